''' <summary>
''' Lets the user choose whether the four report heading lines follow the project description or are
''' typed separately, and whether headers and footers print. Loading reads the project and saved
''' settings, SetHeaders fills the heading boxes, and OK writes them back through SaveSettings.
''' </summary>
Public Class frmReportOptions

    Private Sub frmReportOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load


        ' The label text holds a literal \n marker, which becomes a real line break here.
        lblNotes.Text = lblNotes.Text.Replace("\n", vbCrLf)
        chkLinkHeader.Checked = ThisProject.ProjectData.ReportHeadingLinked
        ' Setting Checked above raises CheckedChanged only when the value changes, so this call
        ' fills the boxes either way.
        SetHeaders()

        Dim iReportPrintType As Integer
        iReportPrintType = GetSetting("LTBOD", "Reports", "Output", 0)

        ' Both print options default to True when nothing has been saved yet.
        chkPrintHeader.Checked = GetSetting("LTBOD", "Reports" _
            , "Print Header", True)
        chkPrintFooter.Checked = GetSetting("LTBOD", "Reports" _
            , "Print Footer", True)
    End Sub

    Private Sub btnPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageSetup.Click
        PageSetup()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SaveSettings()
    End Sub

    Private Sub SaveSettings()
        Dim iPos As Integer

        ThisProject.ProjectData.ReportHeadingLinked = chkLinkHeader.Checked
        ' While linked, the project's heading list keeps its last unlinked text.
        If Not ThisProject.ProjectData.ReportHeadingLinked Then
            'copy values from text boxes to project
            For iPos = 0 To 3
                Dim txtBox As TextBox
                ' Choose is 1-based, so index 0 picks txtHeader1 and 3 picks txtHeader4.
                txtBox = Choose(iPos + 1, txtHeader1, txtHeader2, txtHeader3, txtHeader4)
                ThisProject.ProjectData.ReportHeading.Item(iPos) = txtBox.Text
                txtBox = Nothing
            Next
        End If
        SaveSetting("LTBOD", "Reports" _
            , "Print Header", chkPrintHeader.Checked)
        SaveSetting("LTBOD", "Reports" _
            , "Print Footer", chkPrintFooter.Checked)
    End Sub

    Private Sub txtHeader1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHeader1.KeyPress, txtHeader2.KeyPress, txtHeader3.KeyPress, txtHeader4.KeyPress
        ' Any key in a heading box marks the project changed, even before OK.
        ThisProject.ProjectData.Modified = True
    End Sub

    Private Sub chkLinkHeader_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLinkHeader.CheckedChanged
        SetHeaders()
    End Sub

    Private Sub SetHeaders()
        Dim iPos As Integer
        For iPos = 0 To 3
            Dim txtBox As TextBox
            txtBox = Choose(iPos + 1, txtHeader1, txtHeader2, txtHeader3, txtHeader4)
            ' Toggling reloads the text from the project, replacing typed but unsaved edits.
            txtBox.Enabled = Not chkLinkHeader.Checked
            If txtBox.Enabled Then
                txtBox.Text = ThisProject.ProjectData.ReportHeading.Item(iPos)
            Else
                txtBox.Text = ThisProject.ProjectData.Description.Item(iPos)
            End If
            txtBox = Nothing
        Next
    End Sub
End Class
