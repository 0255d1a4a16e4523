' Sets up the main form's shared event wiring, field validation, toolbar routing and startup work.
' SetupEventHandler walks a control tree and attaches the common KeyPress, Validated, AfterEdit
' and Click handlers by control type. The Validating handlers block focus from leaving a field
' until its text passes a rule, and a valid project name is saved and the project list rebuilt.
' Toolbar buttons forward to menu items so the menus hold the actual logic. Once the form is
' shown, stored settings decide whether to check for updates, and the form closes if updates were
' installed.
Imports System.Drawing.Printing

Imports C1.Win.FlexGrid

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Wire up Event Handlers"

    ''' <summary>
    ''' Recurses through every nested container, so calling it once on the form covers all child
    ''' controls; calling it again on the same control attaches each handler a second time.
    ''' </summary>
    Private Sub SetupEventHandler(ByVal ctrl As Control)
        If TypeOf ctrl Is TextBox Then
            AddHandler ctrl.KeyPress, AddressOf Controls_KeyPress
            AddHandler ctrl.Validated, AddressOf Controls_Validated
        End If
        If TypeOf ctrl Is MyFlexGrid Then
            AddHandler CType(ctrl, MyFlexGrid).AfterEdit, AddressOf Controls_AfterEdit
            AddHandler ctrl.Validated, AddressOf Controls_Validated
        End If
        ' A control that is neither type still has its children visited by the loop below.
        If TypeOf ctrl Is RadioButton Or TypeOf ctrl Is CheckBox Then
            AddHandler ctrl.Click, AddressOf Controls_Click
        End If
        For Each c As Control In ctrl.Controls
            SetupEventHandler(c)
        Next
    End Sub
#End Region

#Region "Validation Event Handlers"

    Private Sub txtNonEmpty_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtProjName.Validating
        'not nothing;
        If sender.text.trim.length = 0 Then
            ErrorProvider.SetError(sender, "You must enter a non-empty string.")
            e.Cancel = True
        End If
    End Sub

    Private Sub txtNonNeg_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Or does not short-circuit, but Val returns 0 for non-numeric text rather than failing;
        ' for example "0" passes here while "-3" and "abc" are refused.
        If Not IsNumeric(sender.Text) Or Val(sender.text) < 0 Then
            ErrorProvider.SetError(sender, "You must enter a non-negative numeric value.")
            e.Cancel = True
        End If
    End Sub

    Private Sub txtPos_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNtoNBOD.Validating, txtMaxRows.Validating, txtTemperature.Validating, txtConcentration.Validating
        ' Same check as above but zero is also refused, so "0" fails and "0.5" passes.
        If Not IsNumeric(sender.Text) Or Val(sender.text) <= 0 Then
            ErrorProvider.SetError(sender, "You must enter a positive numeric value.")
            e.Cancel = True
        End If
    End Sub

    Private Sub txtProjName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProjName.Validated
        ' The index is kept because the list is rebuilt after saving, so the same version position
        ' is selected again afterwards.
        Dim selindex As Short = cboVersion.SelectedIndex
        SaveForm()
        FillProjectList()
        cboVersion.SelectedIndex = selindex
    End Sub
#End Region

    ''' <summary>
    ''' Menus start disabled, unless Initialize has already opened a project from the command line.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnableMenus(NumProjects > 0)
    End Sub

    Private Sub tsBtn_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnCalc.Click, _
    tsBtnClose.Click, tsBtnExcel.Click, tsBtnHelp.Click, tsBtnMult.Click, _
    tsBtnNew.Click, tsBtnOpen.Click, tsBtnOpenLast.Click, tsBtnPreview.Click, tsBtnPrint.Click, _
    tsBtnRun.Click, tsBtnRunMult.Click, tsBtnSave.Click
        ' Every toolbar button reuses its menu item's handler through PerformClick; a sender not
        ' matched below does nothing.
        If sender Is tsBtnCalc Then
            msToolsCalculator.PerformClick()
        ElseIf sender Is tsBtnClose Then
            msFileClose.PerformClick()
        ElseIf sender Is tsBtnExcel Then
            msFileExcel.PerformClick()
        ElseIf sender Is tsBtnHelp Then
            msHelpWhatsThis.PerformClick()
        ElseIf sender Is tsBtnMult Then
            msReportsMultiple.PerformClick()
        ElseIf sender Is tsBtnNew Then
            msVersionNew.PerformClick()
        ElseIf sender Is tsBtnOpen Then
            msFileOpen.PerformClick()
        ElseIf sender Is tsBtnOpenLast Then
            msFileOpenLast.PerformClick()
        ElseIf sender Is tsBtnRunMult Then
            msAnalyzeMulti.PerformClick()
        ElseIf sender Is tsBtnPreview Then
            msFilePreview.PerformClick()
        ElseIf sender Is tsBtnPrint Then
            msFilePrint.PerformClick()
        ElseIf sender Is tsBtnRun Then
            msAnalyzeSimple.PerformClick()
        ElseIf sender Is tsBtnSave Then
            msFileSave.PerformClick()
        End If
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Lets the form finish drawing before the update check below, which runs on the UI thread.
        Application.DoEvents()
        UpdateLocation = GetSetting("LTBOD", "Updates", "Location", "http://updates.example/Download/")
        ' GetSetting returns the stored string, which is converted to Boolean here; when nothing
        ' is stored, updates stay off.
        AutoUpdates = GetSetting("LTBOD", "Updates", "AutoUpdates", False)
        If AutoUpdates Then
            ' A True result means updates were installed, so the main form closes instead of
            ' continuing.
            If Updates.UpdatesInstalled(UpdateLocation, False, ShutdownCommandline) Then
                Me.Close()
            End If
        End If
    End Sub

End Class
