' Runs the menus, toolbar buttons, grids and tabs of a long-term BOD analysis form, working on
' ThisProject.ProjectData. Most handlers change the project data and then call SaveForm and/or
' LoadForm to move values between the grids and the project, while Modified tracks unsaved grid
' edits. SaveAnalysis runs from the menu and when the form closes, and copies the components and
' the best-fit log back into the matching entry of the global Project array. Report commands pass
' an array of enumReports values to ThisProject.BuildReport. ResetData and btnDataset_Click
' rebuild the Component array from the raw TBOD and NBOD points, using preference seed values.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports c1.Chart
Imports c1.Win.Chart
Imports c1.Win.FlexGrid
Imports C1.Chart.Extended

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

#Region "Global Definitions"

#End Region

#Region "General Procedures"
    ''' <summary>
    ''' Sets the Fix &amp; Fit button and its label from the fit methods stored in the three
    ''' standard components (0 = NBOD, 1 = TBOD, 2 = TBOD residuals), which is the layout ResetData
    ''' builds.
    ''' </summary>
    Private Sub EnableFixAndFit()
        'Enable Fix & Fit button if TBOD and/or NBOD has already been fit
        Dim ReportStr As String
        Dim BestFitBOD As clsProject.enumFitMethod = ThisProject.ProjectData.Component(1).Fitmethod
        Dim BestFitNit As clsProject.enumFitMethod = ThisProject.ProjectData.Component(0).Fitmethod
        Dim BestFitR As clsProject.enumFitMethod = ThisProject.ProjectData.Component(2).Fitmethod

        btnFixAndFit.Enabled = False
        ' And binds tighter than Or, so this is true when TBOD has a fit, or when NBOD has a fit
        ' while the residuals component has none. For example, if all three are fitted, only the
        ' TBOD part holds and the label reads "Avail to Fix: TBOD (...)".
        If BestFitBOD <> 0 Or BestFitNit <> 0 And BestFitR = clsProject.enumFitMethod.None Then
            'Enable use of button based on current data series
            ReportStr = "Avail to Fix: "
            If BestFitBOD <> 0 Then ReportStr &= "TBOD (" & ThisProject.FitDesc(BestFitBOD) & ")"
            If BestFitNit <> 0 And BestFitR = clsProject.enumFitMethod.None Then
                If BestFitBOD <> 0 Then ReportStr &= "; "
                ReportStr &= "NBOD (" & ThisProject.FitDesc(BestFitNit) & ")"
            End If
            btnFixAndFit.Enabled = True
        Else
            ' The doubled && makes the label show a single ampersand instead of treating it as a
            ' mnemonic marker.
            ReportStr = "Fit curve to TBOD or NBOD to enable Fix && Fit"
        End If
        lblFixAndFit.Text = ReportStr
    End Sub
    ''' <summary>
    ''' Shared by all three grids: a save-then-load round trip pushes the edit into the project and
    ''' redraws everything from it, and then focus goes back to the edited grid.
    ''' </summary>
    Private Sub fg_AfterEdit(sender As Object, e As C1.Win.FlexGrid.RowColEventArgs) Handles fgMulti.AfterEdit, fgNit.AfterEdit, fgBOD.AfterEdit
        Dim ThisGrid = CType(sender, MyFlexGrid)
        SaveForm() : LoadForm()
        ThisGrid.Select()
    End Sub
    Private Sub fgBOD_Validated(sender As Object, e As System.EventArgs) Handles fgBOD.Validated
        SaveForm()
    End Sub
    ''' <summary>
    ''' Marks the session as edited, so that SaveAnalysis asks before the form closes.
    ''' </summary>
    Private Sub fgBOD_ValidateEdit(sender As Object, e As C1.Win.FlexGrid.ValidateEditEventArgs) Handles fgBOD.ValidateEdit, fgMulti.ValidateEdit, fgNit.ValidateEdit
        Modified = True
    End Sub
    Private Sub frmReport_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Closing is cancelled only when SaveAnalysis returns False, which happens when the user
        ' picks Cancel in its prompt or an exception is caught there.
        e.Cancel = Not SaveAnalysis()
    End Sub
    Private Sub InitStyle(chtData As FlexChart)
        'Purpose : initialize series style
        For N As Integer = 0 To 1
        Next
    End Sub
    Private Sub mnuFileClose_Click(sender As Object, e As EventArgs) Handles msFileClose.Click
        'Purpose : unload form and return to form1
        Me.Close()
    End Sub
    Private Sub mnuFileExcel_Click(sender As Object, e As EventArgs) Handles msFileExcel.Click
        'Purpose: export analysis report to Excel
        Output(modLtBod.enumOutput.outputExcel)
    End Sub
    Private Sub mnuFilePageSetup_Click(sender As Object, e As EventArgs) Handles msFileSetup.Click
        'Purpose: invoke function to allow user to set landscape or portrait printing
        PageSetup()
    End Sub
    Private Sub mnuFilePreview_Click(sender As Object, e As EventArgs) Handles msFilePreview.Click
        'Purpose: open preview window for printing analysis report
        Output(modLtBod.enumOutput.outputPreview)
    End Sub
    Private Sub mnuFilePrint_Click(sender As Object, e As EventArgs) Handles msFilePrint.Click
        'Purpose: send analysis report directly to printer
        Output(modLtBod.enumOutput.outputPrint)
    End Sub
    Private Sub mnuFileReset_Click(sender As Object, e As System.EventArgs) Handles msFileReset.Click
        ' Delegates to AskResetData; ResetData below does the actual rebuild.
        AskResetData()
    End Sub
    Private Sub mnuFileText_Click(sender As Object, e As System.EventArgs) Handles msFileText.Click
        'Purpose: output analysis report as ascii text file
        Output(modLtBod.enumOutput.outputFile)
    End Sub
    Private Sub mnuFileSaveAnalysis_Click(sender As Object, e As EventArgs) Handles msFileSaveAnalysis.Click
        SaveAnalysis()
    End Sub
    ''' <summary>
    ''' Makes a new test from the residual series. An empty name, or cancelling the InputBox (which
    ''' returns ""), does nothing.
    ''' </summary>
    Private Sub mnuFileSaveResiduals_Click(sender As Object, e As EventArgs) Handles msFileSaveResiduals.Click
        'Purpose : allow user to save residuals to a separate project
        Dim ResidsName As String

        ResidsName = InputBox("This will allow you to generate a long-term BOD test filled with your current residual data. This test can be subsequently analyzed to separate additional LtBod components for an advanced analysis. Please enter the name of the test to be created:", "Save Residuals", "Analysis Residuals")
        If ResidsName <> "" Then
            'create new project
            NumProjects += 1
            ' Grows the global Project array by one slot, keeping the existing entries, and the
            ' new project goes in the last index.
            ReDim Preserve Project(NumProjects - 1)
            Project(NumProjects - 1) = New clsProject
            With Project(NumProjects - 1).ProjectData
                .Name = ResidsName                     'assign new name
                ' Name checking and the project list refresh run right after the name is assigned
                ' and before the data is filled in.
                CheckDuplicateName()                            'check for duplicate name
                ThisFrmMain.FillProjectList()                'add to project list
                If FileName = "" Then FileName = "LtBod1.bod"   'assign a base file name
                With ThisProject.ProjectData.Component(1)       'transfer data to new project
                    With Project(NumProjects - 1).ProjectData
                        .Modified = True
                        .Description(0) = "Residual Time Series Created by LtBod Version 4.00"
                        .Description(1) = "Source Test = " & ThisProject.ProjectData.Name
                        .Description(2) = "Source Analysis = " & ThisProject.ProjectData.Component(1).Name
                        .Description(3) = ""
                        .DataTypeBOD = clsProject.enumDataType.LabTS1
                        ' The point count comes from the source test's NumBodPoints, while the
                        ' values are read from Component(1), so both must hold at least that many
                        ' points.
                        .NumBodPoints = ThisProject.ProjectData.NumBodPoints
                        ' ReDim (N) gives indexes 0..N; the points use 1..N and slot 0 stays
                        ' unused.
                        ReDim .BodPoint(.NumBodPoints)
                        For NumPts As Integer = 1 To .NumBodPoints
                            .BodPoint(NumPts).Elapsed = ThisProject.ProjectData.Component(1).DataPoint(NumPts).Elapsed
                            .BodPoint(NumPts).BOD = ThisProject.ProjectData.Component(1).DataPoint(NumPts).BOD
                        Next NumPts
                    End With
                End With
            End With
        End If
    End Sub

    ''' <summary>
    ''' Replaces the working data with a Copy of modLtBod.ThisProject.ProjectData, throwing away
    ''' changes made in this session, and then refreshes the grids.
    ''' </summary>
    Private Sub mnuFileShowPrior_Click(sender As Object, e As EventArgs) Handles msFileShowPrior.Click
        'Purpose : reload data from the study file & refresh grid
        With ThisProject
            If IsMultiComponent Then
                'load all data
                .ProjectData = modLtBod.ThisProject.ProjectData.Copy
                ' In multi-component mode the component combo is rebuilt from the reloaded names,
                ' and the last component is selected.
                cboComponent.Items.Clear()
                For Series As Integer = 0 To .ProjectData.NumComponents - 1
                    cboComponent.Items.Add(.ProjectData.Component(Series).Name)
                Next Series
                cboComponent.SelectedIndex = ThisProject.ProjectData.NumComponents - 1
            Else
                'load simple data
                .ProjectData = modLtBod.ThisProject.ProjectData.Copy
            End If
        End With
        LoadForm()
    End Sub
    ''' <summary>
    ''' One handler serves every help item; HelpMenu picks what to show from the clicked item's
    ''' caption text, so renaming a menu item changes what it opens.
    ''' </summary>
    Private Sub mnuHelp_Click(sender As Object, e As EventArgs) _
        Handles msHelpAmplified.Click,
            msHelpSpecifications.Click,
            msHelpWorksheets.Click,
            msWSAnalysis.Click, msWSDO.Click, msWSNit.Click, msWSSubmittal.Click,
            msHelpStdMethods.Click,
            msHelpSOP.Click,
            msHelpTechSupport.Click,
            msHelpVersionHistory.Click,
            msHelpConfigure.Click,
            msHelpUpdates.Click,
            msHelpAbout.Click,
            msHelpIntroduction.Click
        'Purpose : display info based on user menu selection
        StatusBarPanelText.Text = ""
        HelpMenu(CType(sender, ToolStripMenuItem).Text, Me)
    End Sub
    ''' <summary>
    ''' Toggles context-help mode. The check state is read before it flips, so entering the mode
    ''' (item was unchecked) hides the minimize and maximize boxes and shows the title-bar Help
    ''' button, which Windows Forms only shows when both boxes are off.
    ''' </summary>
    Private Sub mnuHelpContext_Click(sender As Object, e As EventArgs) Handles msHelpWhatsThis.Click
        Dim Checked As Boolean

        StatusBarPanelText.Text = ""
        Checked = CType(sender, ToolStripMenuItem).Checked
        MinimizeBox = Checked
        MaximizeBox = Checked
        HelpButton = Not Checked
        CType(sender, ToolStripMenuItem).Checked = Not Checked
        ' Keeps the toolbar help button in step with the menu item's new check state.
        tsBtnHelp.Checked = Not Checked
    End Sub
    Private Sub mnuInfoCopy_Click(sender As Object, e As EventArgs) Handles mnuInfoCopy.Click
        'Purpose : copy the text & image to the clipboard
        Clipboard.SetDataObject(rtxtInfo.Text)
    End Sub
    ''' <summary>
    ''' Chooses the report by comparing the clicked item's text with each menu item's text. For the
    ''' log report rptDataSeries keeps its default value.
    ''' </summary>
    Private Sub msReports_Click(sender As Object, e As EventArgs) Handles msReportsTBOD.Click, msReportsNBOD.Click, msReportsLog.Click
        'Purpose : generate report to screen
        Dim ReportGrid As New MyFlexGrid
        Dim Report As clsProject.enumReports
        Dim rptDataSeries As clsProject.enumDataSeries

        Select Case CType(sender, ToolStripMenuItem).Text
            Case msReportsTBOD.Text
                Report = clsProject.enumReports.BestFitRpt
                rptDataSeries = clsProject.enumDataSeries.TotalBOD
            Case msReportsNBOD.Text
                Report = clsProject.enumReports.BestFitRpt
                rptDataSeries = clsProject.enumDataSeries.Nitrogen
            Case msReportsLog.Text
                Report = clsProject.enumReports.AnalysisLog
        End Select
        ' Each click builds into a fresh grid and previews it with this form as the owner.
        ThisProject.BuildReport({Report}, ReportGrid, enumOutput.outputPreview, Me, rptDataSeries)
    End Sub
    ''' <summary>
    ''' Shows a checklist of the two calculated-result reports with their last check states read
    ''' from the "LTBOD\Reports" settings, and writes every item's state back after OK.
    ''' </summary>
    Private Sub msReportsMult_Click(sender As Object, e As EventArgs) Handles msReportsMultiple.Click
        Dim ReportGrid As MyFlexGrid
        Dim List As CheckedListBox
        Dim ReportsList() As clsProject.enumReports
        Dim dlg As New frmMultipleReports

        With dlg
            Dim CheckList As String() = New String() {"Calculated TBOD Results", "Calculated NBOD Results"}
            With .lstReports
                For LoopItem As Integer = 0 To CheckList.Length - 1
                    ' The stored setting is a Boolean written as a string; when nothing is stored,
                    ' it defaults to "False" (unchecked).
                    .Items.Add(CheckList(LoopItem), CBool(GetSetting("LTBOD", "Reports", CheckList(LoopItem), CStr(False))))
                Next LoopItem
            End With
            Select Case .ShowDialog(Me)
                Case DialogResult.OK
                    ReportGrid = New MyFlexGrid()
                    List = .lstReports
                    If .chkCombine.Checked Then
                        'create report as one page combined
                        ReDim ReportsList(List.CheckedItems.Count - 1)

                        Dim J As Integer = 0
                        For I As Integer = 0 To List.Items.Count - 1
                            SaveSetting("LTBOD", "Reports", CStr(List.Items(I)), CStr(List.GetItemChecked(I)))
                            If List.GetItemChecked(I) Then
                                ' Choose is 1-based, so list index 0 maps to BodRpt and index 1
                                ' maps to NitRpt; the list order above must match.
                                ReportsList(J) = CType(Choose(I + 1, clsProject.enumReports.BodRpt, clsProject.enumReports.NitRpt), clsProject.enumReports)
                                J = J + 1
                            End If
                        Next I
                        ThisProject.BuildReport(ReportsList, ReportGrid, OutputTo, Nothing, clsProject.enumDataSeries.Nitrogen)
                    Else
                        'create separate report for each checked item
                        ReDim ReportsList(0)

                        For I As Integer = 0 To List.Items.Count - 1
                            SaveSetting("LTBOD", "Reports", CStr(List.Items(I)), CStr(List.GetItemChecked(I)))
                            If List.GetItemChecked(I) Then
                                ReportsList(0) = CType(Choose(I + 1, clsProject.enumReports.BodRpt, clsProject.enumReports.NitRpt), clsProject.enumReports)
                                ThisProject.BuildReport(ReportsList, ReportGrid, OutputTo, Nothing, clsProject.enumDataSeries.Nitrogen)
                            End If
                        Next I
                    End If
                    List = Nothing
            End Select
            .Dispose()
        End With
        dlg = Nothing
    End Sub
    Private Sub msReportsMultiBOD_Click(sender As Object, e As EventArgs) Handles msReportsMultiBOD.Click
        'Purpose : generate linked lt bod report to screen
        Dim ReportGrid As New MyFlexGrid
        ' IIf returns Object, so the enum is converted through CInt, which Option Strict Off
        ' allows. A multi-component analysis gets the linked multi report.
        Dim Report As clsProject.enumReports = CInt(IIf(IsMultiComponent, clsProject.enumReports.BestFitRptMulti, clsProject.enumReports.BestFitRpt))

        ThisProject.BuildReport({Report}, ReportGrid, enumOutput.outputPreview, Me, clsProject.enumDataSeries.Multi)
    End Sub

    Private Sub msReportsOptions_Click(sender As Object, e As EventArgs) Handles msReportsOptions.Click
        'Purpose : allow user to select report options
        Dim dlg As New frmReportOptions

        ' On OK the heading settings are read back from modLtBod.ThisProject into ThisProject: the
        ' linked flag and the four headings, indexes 0 to 3.
        Select Case dlg.ShowDialog(Me)
            Case DialogResult.OK
                With ThisProject.ProjectData
                    .ReportHeadingLinked = modLtBod.ThisProject.ProjectData.ReportHeadingLinked
                    For N As Int32 = 0 To 3
                        .ReportHeading(N) = modLtBod.ThisProject.ProjectData.ReportHeading(N)
                    Next N
                End With
        End Select
        dlg.Dispose() : dlg = Nothing
    End Sub

    Private Sub mnuToolsCalculator_Click(sender As Object, e As EventArgs) Handles msToolsCalculator.Click
        'Purpose : show the LtBod Calculator
        Dim dlg As New frmCalculator

        dlg.ShowDialog(Me)
        dlg.Dispose()
    End Sub
    Private Sub mnuToolsOptions_Click(sender As Object, e As EventArgs) Handles msToolsOptions.Click, tsBtnOptions.Click
        'Purpose : allow user to select preferences
        Dim dlg As New frmPreferences

        ' Any result other than Cancel applies the preferences read from modLtBod.ThisProject and
        ' reloads the form, so the new settings show at once.
        Select Case dlg.ShowDialog(Me)
            Case DialogResult.Cancel
            Case Else
                ThisProject.ProjectData.Preferences = modLtBod.ThisProject.ProjectData.Preferences
                LoadForm()
        End Select
        dlg.Dispose() : dlg = Nothing
    End Sub
    ''' <summary>
    ''' Both option buttons share this handler, so choosing either TBOD or NBOD enables the dataset
    ''' and advanced-editing buttons.
    ''' </summary>
    Private Sub optTBOD_CheckedChanged(sender As Object, e As EventArgs) Handles optTBOD.CheckedChanged, optNBOD.CheckedChanged
        btnDataset.Enabled = True
        btnAdvancedEditing.Enabled = True
    End Sub
    ''' <summary>
    ''' Returns the analysis to a fresh state. The preferences are captured first so that their seed
    ''' values can start every rebuilt component.
    ''' </summary>
    Private Sub ResetData()
        'Purpose : Reset this project & everything is analysis
        If ThisProject Is Nothing Then Exit Sub
        With ThisProject.ProjectData
            Dim Prefs As clsProject.structPreferences = .Preferences
            If IsMultiComponent Then
                ' Multi-component mode clears the chart selection and leaves one empty component
                ' slot with NumComponents = 0, plus an empty component combo.
                SetSelected(-1, -1)
                ReDim .Component(0) : .NumComponents = 0
                cboComponent.Items.Clear()
            Else
                'store bod data (just the total bod series for conventional programs
                'this will be a custom bod series for advanced programs
                .NumComponents = 3
                ReDim .Component(.NumComponents - 1)
                With .Component(0)
                    .Name = "NBOD Data"
                    .NumPoints = ThisProject.ProjectData.NumNitPoints
                    ReDim .DataPoint(.NumPoints)
                    For NumPts As Integer = 1 To .NumPoints
                        .DataPoint(NumPts).Elapsed = ThisProject.ProjectData.NitPoint(NumPts).Elapsed
                        .DataPoint(NumPts).BOD = ThisProject.ProjectData.NitPoint(NumPts).BOD
                    Next NumPts
                    .Fitmethod = clsProject.enumFitMethod.None
                    .BODu = Prefs.BODu.Seed
                    .KRate = Prefs.KRate.Seed
                    ' The second-stage parameters start from the same seeds as the first stage.
                    .BODu2 = Prefs.BODu.Seed
                    .KRate2 = Prefs.KRate.Seed
                    .Kn = Prefs.Kn.Seed
                    .A = Prefs.A.Seed
                    .Lag = Prefs.Lag.Seed
                End With
                With .Component(1)
                    .Name = "TBOD Data"
                    .NumPoints = ThisProject.ProjectData.NumBodPoints
                    ReDim .DataPoint(.NumPoints)
                    For NumPts As Integer = 1 To .NumPoints
                        .DataPoint(NumPts).Elapsed = ThisProject.ProjectData.BodPoint(NumPts).Elapsed
                        .DataPoint(NumPts).BOD = ThisProject.ProjectData.BodPoint(NumPts).BOD
                    Next NumPts
                    .Fitmethod = clsProject.enumFitMethod.None
                    .BODu = Prefs.BODu.Seed
                    .KRate = Prefs.KRate.Seed
                    .BODu2 = Prefs.BODu.Seed
                    .KRate2 = Prefs.KRate.Seed
                    .Kn = Prefs.Kn.Seed
                    .A = Prefs.A.Seed
                    .Lag = Prefs.Lag.Seed
                End With
                With .Component(2)
                    .Name = "TBOD Residuals"
                    .NumPoints = 0
                    .Fitmethod = clsProject.enumFitMethod.None
                End With
            End If
            ' Clearing the log count empties the analysis log.
            .NumLogEntries = 0
            LoadForm()
            ' These run after LoadForm, so the reset UI state they set is the final one.
            msFileSaveResiduals.Enabled = False
            btnFixAndFit.Enabled = False
            chkShowNit.Checked = False
            chkShowBod.Checked = False
            tabDataSeries.SelectedIndex = 0
            TabMain.SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Returns True when the form may close. Without unsaved edits it returns True at once, with no
    ''' prompt. No returns True without saving, and Cancel returns False.
    ''' </summary>
    Private Function SaveAnalysis() As Boolean
        'purpose : Ask the user if they want to save the current analysis to the project file
        '          if they do, assign the DO & Nit series data for this project to the actual project
        Dim Question As DialogResult
        Dim Msg = "You have performed some curve fits during this analysis session. Do you want to save your current analysis results" & _
                       ", including all curve fit parameters, data edits, and the analysis log" & _
                       ", back to the appropriate Long-term BOD lab test in the editor?\n\n" & _
                       "Note that the original lab data are not altered; instead, a snapshot of your current analysis is incorporated into the Version 3.x Project file along with the lab test data.\n\n" & _
                       "Although you are saving a snapshot of your analysis, you are not actually saving anything to a disk file. " & _
                       "To do that, you must return to the editor and select File | Save."
        ' VB string literals have no escape sequences, so the literal text \n is swapped here for
        ' carriage returns to break the paragraphs.
        Msg = Msg.Replace("\n", Chr(13))
        Try
            If Not Modified Then
                SaveAnalysis = True
                Exit Function
            End If
            Question = MessageBox.Show(Msg, "Save Analysis Results", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            Select Case Question
                Case Windows.Forms.DialogResult.Cancel
                    Return False
                Case Windows.Forms.DialogResult.No
                    Return True
                Case Windows.Forms.DialogResult.Yes
                    'copy data back to the project in work
                    SaveForm()
                    For ProjectNum As Int32 = 0 To NumProjects - 1
                        ' The target is found by project name, and only the first match is
                        ' updated. If no name matches, nothing is copied, but the function still
                        ' returns True.
                        If Project(ProjectNum).ProjectData.Name = ThisProject.ProjectData.Name Then
                            With Project(ProjectNum).ProjectData
                                .NumComponents = ThisProject.ProjectData.NumComponents
                                ReDim .Component(.NumComponents - 1)
                                For I As Integer = 0 To .NumComponents - 1
                                    ' Each component and log entry is stored as a Copy, so later
                                    ' edits in this form do not change the saved snapshot.
                                    .Component(I) = ThisProject.ProjectData.Component(I).Copy
                                Next I
                                .NumLogEntries = ThisProject.ProjectData.NumLogEntries
                                ' With zero log entries this makes an empty array.
                                ReDim .BestFitLog(.NumLogEntries - 1)
                                For I As Integer = 0 To .NumLogEntries - 1
                                    .BestFitLog(I) = ThisProject.ProjectData.BestFitLog(I).Copy
                                Next I
                                .Modified = True
                            End With
                            Exit For
                        End If
                    Next ProjectNum
                    ' Clearing Modified stops the close prompt from asking again for the same
                    ' edits.
                    Modified = False
                    Return True
            End Select
        Catch ex As Exception
            ' After an exception no Return runs, so the function gives its default False and the
            ' form stays open.
            ErrorMsg("", ex)
        End Try
    End Function
    Private Sub tabDataSeries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabDataSeries.SelectedIndexChanged
        'Purpose : paint currently visible "information" pane
        If Not (ThisProject Is Nothing) And Not Initializing Then
            DrawGraph()
        End If
        ' Fix & Fit is enabled when either fit combo is on any entry other than the first.
        btnFixAndFit.Enabled = cboFitNit.SelectedIndex <> 0 Or cboFitBOD.SelectedIndex <> 0
    End Sub
    Private Sub TabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabMain.SelectedIndexChanged
        'First, see if specific data has been loaded for this site. If not, populate
        'buttons, layout panes and the time series grid.
        If (ThisProject Is Nothing) Or Initializing Then Exit Sub
        ' Tab 0 redraws the chart. Tab 1 reloads the tables and shows the same series tab as the
        ' chart side. Tab 2 needs no work here.
        If TabMain.SelectedIndex = 0 Then DrawGraph() : Exit Sub
        If TabMain.SelectedIndex = 1 Then LoadForm() : tabTables.SelectedIndex = tabDataSeries.SelectedIndex : Exit Sub
        If TabMain.SelectedIndex = 3 Then
            With rtxtInfo
                ' The help text loads only once, the first time the box is still empty. ReadOnly
                ' is lifted just for LoadFile and then restored.
                If .Text = "" Then
                    Try
                        .ReadOnly = False
                        ' DocDir is joined directly to the file name, so it must end with a path
                        ' separator.
                        .LoadFile(DocDir & "LtBodKineticModels.rtf")
                        .ReadOnly = True
                    Catch ex As Exception
                        ErrorMsg("Unable to load one or more online help text files (*.rtf) from this directory: " & DocDir, Nothing)
                    End Try
                End If
            End With
            Exit Sub
        End If
        If TabMain.SelectedIndex = 4 Then
            With rtxtProcedures
                If .Text = "" Then
                    Try
                        .ReadOnly = False
                        ' The procedures document depends on the analysis mode. It is loaded only
                        ' once, so the mode in force at the first visit decides which file is
                        ' shown.
                        If IsMultiComponent Then
                            .LoadFile(DocDir & "LtBodProceduresMulti.rtf")
                        Else
                            .LoadFile(DocDir & "LtBodProcedures.rtf")
                        End If
                        .ReadOnly = True
                    Catch ex As Exception
                        ErrorMsg("Unable to load one or more online help text files (*.rtf) from this directory: " & DocDir, Nothing)
                    End Try
                End If
            End With
        End If
    End Sub
#End Region
#Region "Multi-Component Procedures"
    Private Sub btnCalculator_Click(sender As Object, e As EventArgs) Handles btnCalculator.Click
        mnuToolsCalculator_Click(sender, e)
    End Sub
    ''' <summary>
    ''' After the grid's context-menu action, it saves and reloads, and marks the project as
    ''' changed.
    ''' </summary>
    Private Sub fgMulti_AfterContextMenu(sender As Object, e As ContextMenuEventArgs) Handles fgMulti.AfterContextMenu
        Dim ThisGrid = CType(sender, MyFlexGrid)
        ' After an insert, rows whose first cell gives 0 from Val (including blank new rows) are
        ' filled in. Row 1 gets zeros; any later row gets the row above plus 0.01 in columns 0 to
        ' 2, so (3, 2.5, 4) above gives (3.01, 2.51, 4.01).
        If e.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.InsertRows Then
            For RowNum = 1 To ThisGrid.Rows.Count - 1
                If Val(ThisGrid.GetData(RowNum, 0)) = 0 Then
                    For Col As Integer = 0 To 2
                        ThisGrid.SetData(RowNum, Col, IIf(RowNum = 1, 0, Val(ThisGrid.GetData(RowNum - 1, Col)) + 0.01))
                    Next
                End If
            Next
        End If
        ThisProject.ProjectData.Modified = True
        SaveForm()
        LoadForm()
        ThisGrid = Nothing
    End Sub
    ''' <summary>
    ''' While advanced editing is on, moving the grid cursor selects the matching chart point. Row 0
    ''' is the header, and nothing happens when no series is selected.
    ''' </summary>
    Private Sub fgMulti_RowColChange(sender As Object, e As EventArgs) Handles fgMulti.RowColChange
        If Not EditingEnabled Then Exit Sub
        Dim ThisGrid = CType(sender, MyFlexGrid)
        Dim cht = chtMulti

        If Not (SelectedSeriesIndex = -1 Or ThisGrid.Row < 1) Then
            'this point must be the one selected in the gray series
            Dim Elapsed As Double = Val(ThisGrid.GetData(ThisGrid.Row, 1))    'return x value (elapsed time) from TS grid
            Dim BOD As Double = Val(ThisGrid.GetData(ThisGrid.Row, 2))         'return y value (disolved oxygen) from TS grid
            'To what point in which series is the edit grid pointing?
            Dim hit As C1.Chart.HitTestInfo = cht.HitTest(New Point(CInt(cht.AxisX.Convert(Elapsed)), CInt(cht.AxisY.Convert(BOD))), C1.Chart.MeasureOption.XY, -1)
            SetSelected(cht.Series.IndexOf(hit.Series), hit.PointIndex)
            cht = Nothing
        End If
    End Sub
#End Region

#Region "Emsegmented Procedures"
    ''' <summary>
    ''' Replaces all components with a single starting component copied from either the TBOD or the
    ''' NBOD points, depending on the option button, seeded from the preferences.
    ''' </summary>
    Private Sub btnDataset_Click(sender As Object, e As EventArgs) Handles btnDataset.Click
        With ThisProject.ProjectData
            Dim Prefs As clsProject.structPreferences = .Preferences
            ReDim .Component(0) : .NumComponents = 1
            With .Component(0)
                If optTBOD.Checked Then
                    .Name = "Initial dataset based on TBOD (fit curve to define component)"
                    .NumPoints = ThisProject.ProjectData.NumBodPoints
                    ReDim .DataPoint(.NumPoints)
                    For Day As Integer = 1 To .NumPoints
                        .DataPoint(Day).Elapsed = ThisProject.ProjectData.BodPoint(Day).Elapsed
                        .DataPoint(Day).BOD = ThisProject.ProjectData.BodPoint(Day).BOD
                    Next Day
                    .Fitmethod = clsProject.enumFitMethod.None
                    .BODu = Prefs.BODu.Seed : .KRate = Prefs.KRate.Seed
                    .BODu2 = Prefs.BODu.Seed : .KRate2 = Prefs.KRate.Seed
                    .Kn = Prefs.Kn.Seed
                    .A = Prefs.A.Seed
                    .Lag = Prefs.Lag.Seed
                Else
                    .Name = "Initial dataset based on NBOD (fit curve to define component)"
                    .NumPoints = ThisProject.ProjectData.NumNitPoints
                    ReDim .DataPoint(.NumPoints)
                    For Day As Integer = 1 To .NumPoints
                        .DataPoint(Day).Elapsed = ThisProject.ProjectData.NitPoint(Day).Elapsed
                        .DataPoint(Day).BOD = ThisProject.ProjectData.NitPoint(Day).BOD
                    Next Day
                    .Fitmethod = clsProject.enumFitMethod.None
                    .BODu = Prefs.BODu.Seed : .KRate = Prefs.KRate.Seed
                    .BODu2 = Prefs.BODu.Seed : .KRate2 = Prefs.KRate.Seed
                    .Kn = Prefs.Kn.Seed
                    .A = Prefs.A.Seed
                    .Lag = Prefs.Lag.Seed
                End If
            End With
            ' The combo is rebuilt to hold only the new component, and it is selected before
            ' LoadForm reloads the grids.
            With cboComponent
                .Items.Clear()
                .Items.Add(ThisProject.ProjectData.Component(0).Name)
                .SelectedIndex = 0
            End With
            LoadForm()
        End With
    End Sub
    ''' <summary>
    ''' Toggles advanced editing. The menu check state, EditingEnabled and whether the multi grid
    ''' can be edited all follow together, and turning editing off also clears the current point
    ''' selection.
    ''' </summary>
    Private Sub mnuAdvEnable_Click(sender As Object, e As EventArgs) Handles mnuAdvEnable.Click
        Dim SelStyle As c1.Win.Chart.ChartStyle

        With mnuAdvEnable
            .Checked = Not .Checked
            EditingEnabled = .Checked
            If Not EditingEnabled Then SetSelected(-1, -1)
            fgMulti.AllowEditing = EditingEnabled
            SelStyle = chtData.SelectionStyle
            If EditingEnabled Then
                ' Point selection mode, with a 2-pixel black outline on the selected symbol, is
                ' only set while editing is on. Turning editing off sets the selection mode to
                ' None.
                chtData.SelectionMode = c1.Chart.ChartSelectionMode.Point
                SelStyle.StrokeColor = Color.Black         'add a border
                SelStyle.StrokeWidth = 2                    'to the symbol
                chtData.SelectedIndex = 10
            Else
                chtData.SelectionMode = c1.Chart.ChartSelectionMode.None
            End If
            SelStyle = Nothing
        End With
    End Sub
#End Region

End Class
