' Lets the user choose where reports go and whether several are combined, and keeps both choices
' in the stored settings under "LTBOD", "Reports". Loading the form copies the stored values into
' the option buttons and check box. Clicking btnMultiple writes them back, then sets OutputTo from
' the value just saved. The All, None and check-list handlers keep btnMultiple's enabled state
' matched to whether any report is checked.
Option Strict On
Option Explicit On

Public Class frmMultipleReports
	Inherits System.Windows.Forms.Form
	
	Private Sub frmReportOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblNotes.Text = lblNotes.Text.Replace("\n", vbNewLine)
        ' Select current output distination
        Dim dest As enumOutput = CType(CInt(GetSetting("LTBOD", "Reports", "Output", CStr(modLtBod.enumOutput.outputPreview))), enumOutput)
        optPreview.Checked = dest = modLtBod.enumOutput.outputPreview
        optPrint.Checked = dest = modLtBod.enumOutput.outputPrint
        optFile.Checked = dest = modLtBod.enumOutput.outputFile
        optExcel.Checked = dest = modLtBod.enumOutput.outputExcel

        chkCombine.Checked = CBool(GetSetting("LTBOD", "Reports", "CombineMultiple", CStr(False)))

    End Sub

    Private Sub btnPageSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPageSetup.Click
        PageSetup()
    End Sub

    Private Sub btnMultiple_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMultiple.Click
        If optPreview.Checked Then SaveSetting("LTBOD", "Reports", "Output", CStr(modLtBod.enumOutput.outputPreview))
        If optPrint.Checked Then SaveSetting("LTBOD", "Reports", "Output", CStr(modLtBod.enumOutput.outputPrint))
        If optFile.Checked Then SaveSetting("LTBOD", "Reports", "Output", CStr(modLtBod.enumOutput.outputFile))
        If optExcel.Checked Then SaveSetting("LTBOD", "Reports", "Output", CStr(modLtBod.enumOutput.outputExcel))
        ' This reads back the saved setting rather than the buttons, so if no option is checked
        ' OutputTo gets whatever destination was stored before.
        OutputTo = CType(GetSetting("LTBOD", "Reports", "Output", ""), enumOutput)

        SaveSetting("LTBOD", "Reports", "CombineMultiple", CStr(chkCombine.Checked))
    End Sub

    Private Sub btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNone.Click, btnAll.Click
        With lstReports
            For i As Integer = 0 To .Items.Count - 1
                ' A caption containing "All" checks every item; any other caption, such as None,
                ' clears them all.
                .SetItemChecked(i, CType(sender, System.Windows.Forms.Button).Text Like "*All*")
            Next i
        End With
        btnMultiple.Enabled = CType(sender, System.Windows.Forms.Button).Text Like "*All*"
    End Sub

    Private Sub lstReports_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstReports.SelectedValueChanged
        With lstReports
            btnMultiple.Enabled = .CheckedItems.Count > 0
        End With
    End Sub

    Private Sub lstReports_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstReports.ItemCheck
        ' ItemCheck fires before the state changes, so the pending change is counted here.
        Dim count As Integer = lstReports.CheckedItems.Count
        ' Example: with two items checked, unchecking one gives 2 - 1 = 1 and the button stays
        ' enabled; unchecking the last gives 0 and disables it.
        If e.CurrentValue = System.Windows.Forms.CheckState.Unchecked AndAlso e.NewValue <> System.Windows.Forms.CheckState.Unchecked Then count += 1
        If e.CurrentValue <> System.Windows.Forms.CheckState.Unchecked AndAlso e.NewValue = System.Windows.Forms.CheckState.Unchecked Then count -= 1
        btnMultiple.Enabled = count > 0
    End Sub
End Class
