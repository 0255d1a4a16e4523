' Print preview dialog that adds a context menu (Print, Page Setup, Close) and makes Esc close it.
' It restores its window position and zoom from the "LTBOD" settings when built, and SavePosition
' writes them back whenever it closes. Page Setup ends the modal showing with Retry, so the caller
' can show the preview again with the new page settings.
Imports System.Windows.Forms
Public Class MyPrintPreviewDialog
    Inherits PrintPreviewDialog
    Public Sub New()
        MyBase.New()
        Dim mPrint As New MenuItem("&Print", AddressOf mnuPreview_Click, Shortcut.CtrlP)
        mPrint.DefaultItem = True
        Dim mSeparator As New MenuItem("-")
        Dim mPageSetup As New MenuItem("&Page Setup...", AddressOf mnuPreview_Click)
        Dim mClose As New MenuItem("&Close", AddressOf mnuPreview_Click)
        Dim cm As ContextMenu = New ContextMenu(New MenuItem() {mPrint, mSeparator, mPageSetup, mClose})

        Me.ContextMenu = cm
        AddHandler Me.KeyPress, AddressOf PreviewKeyPress
        ' KeyPreview lets the form see Esc before the focused preview control does.
        Me.KeyPreview = True
        ' Closed fires for every way out (Print, Retry, Close, Esc), so settings are saved each
        ' time.
        AddHandler Me.Closed, AddressOf SavePosition
        ' Mono's ShowDialog keeps the last showing's result, so the Retry of a Page Setup would
        ' show the preview again after each later Print or Close.
        AddHandler Me.VisibleChanged, Sub() If Visible Then DialogResult = System.Windows.Forms.DialogResult.None
        Text = "DalreVik Print Preview"
        ' When nothing is saved yet, the defaults are 1.0 zoom and AutoZoom on.
        Me.PrintPreviewControl.Zoom = CDbl(GetSetting("LTBOD", "PrintPreview", "Zoom", CStr(1#)))
        Me.PrintPreviewControl.AutoZoom = CBool(GetSetting("LTBOD", "PrintPreview", "AutoZoom", CStr(True)))

        ' Manual start position keeps the form from overriding the restored Left and Top.
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        GetWindowPos("LTBOD", "", Me.Left, Me.Top, Me.Width, Me.Height, Me.WindowState)

    End Sub
    Private Sub SavePosition(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveWindowPos("LTBOD", "", Me.Left, Me.Top, Me.Width, Me.Height, Me.WindowState)
        SaveSetting("LTBOD", "PrintPreview", "Zoom", CStr(Me.PrintPreviewControl.Zoom))
        SaveSetting("LTBOD", "PrintPreview", "AutoZoom", CStr(Me.PrintPreviewControl.AutoZoom))
    End Sub
    Public Sub mnuPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Strips "..." and "&", so "&Page Setup..." becomes "Page Setup" to match the cases below.
        Dim mitemText As String = CType(sender, MenuItem).Text.Replace("...", "").Replace("&", "")
        Select Case mitemText
            Case "Print"
                ' Mono's preview control leaves its preview controller on the document.
                Me.Document.PrintController = New System.Drawing.Printing.StandardPrintController
                Me.Document.Print()
                Me.Close()
            Case "Page Setup"
                PageSetup()
                ' On a modal form, setting DialogResult closes it and returns Retry from
                ' ShowDialog.
                Me.DialogResult = System.Windows.Forms.DialogResult.Retry

            Case "Close"
                Me.Close()
        End Select
    End Sub
    Private Sub PreviewKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Chr(27) is the Escape key.
        If e.KeyChar = Chr(27) Then Me.Close()
    End Sub
End Class
