Imports C1.Win.FlexGrid
Imports Microsoft.VisualBasic.FileIO
Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Read only by AnalyzeMulti and AnalyzeSimple after a successful calculation. When the
    ''' matching flag is True, the error-list check for that analysis type is skipped.
    ''' </summary>
    Private HideErrorsMulti As Boolean, HideErrorsSimple As Boolean

    ''' <summary>
    ''' Multi-component analysis. It runs CalcModel on the current project and, only if that returns
    ''' True, counts the run and opens a new report window flagged as multi-component. The window is
    ''' added to colfrmReport so CloseReportForms can close it later.
    ''' </summary>
    Private Sub AnalyzeMulti()  'Multiple Component Analysis

        Try
            'create models
            If ThisProject.NumPriorRuns = 0 Then ThisProject.LastProjectData = ThisProject.ProjectData.Copy 'first time store copy of last project
            ' A False result skips everything below: no run is counted and no report window opens.
            If CalcModel() Then


                ThisProject.NumPriorRuns += 1 'increment runs
                If Not HideErrorsMulti And Trim(ThisProject.GetErrorList) <> "" Then
                    'errorbox
                End If

                'get a new child form and load it
                Dim frmChild As New frmReport
                ' This flag is the only difference in how the report is prepared compared with
                ' AnalyzeSimple, which instead calls LoadForm on the child before showing it.
                frmChild.IsMultiComponent = True
                ' The report is tied to the drop-down position rather than to a project object.
                ' This is -1 if no version is selected.
                frmChild.ThisProjectNum = cboVersion.SelectedIndex
                frmChild.Show()

                'add to collection
                colfrmReport.Add(frmChild)

            End If
        Catch ex As Exception
            ' Any exception here reaches ErrorMsg before the report is added to colfrmReport, so a
            ' window that was already shown would not be tracked.
            ErrorMsg(, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Standard (one-component) analysis. It takes the same snapshot, calculation and run-count
    ''' steps as AnalyzeMulti, but passes the new report form through LoadForm(True, ...) before
    ''' showing it and leaves IsMultiComponent unset.
    ''' </summary>
    Private Sub AnalyzeSimple()

        Try
            'one component fit method

            'create models
            If ThisProject.NumPriorRuns = 0 Then ThisProject.LastProjectData = ThisProject.ProjectData.Copy 'first time store copy of last project
            If CalcModel() Then

                ThisProject.NumPriorRuns += 1 'increment runs
                If Not HideErrorsSimple And Trim(ThisProject.GetErrorList) <> "" Then
                    'errorbox
                End If

                'get a new child form and load it
                Dim frmChild As New frmReport
                frmChild.ThisProjectNum = cboVersion.SelectedIndex
                ' Runs before Show so whatever LoadForm puts on the child is in place when the
                ' window first appears.
                LoadForm(True, frmChild)
                frmChild.Show()

                'add to collection
                colfrmReport.Add(frmChild)

            End If

        Catch ex As Exception
            ErrorMsg(, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tears down the open project only when SaveIfModified returns True. It closes report windows
    ''' first, then clears the file name, the project array, the version and test lists and the
    ''' window caption, and finally disables the menus.
    ''' </summary>
    Private Sub CloseFile()
        'close current file
        If SaveIfModified() Then
            ' Focus leaves the project's fields while the project is still loaded, so their Validated
            ' handlers (txtProjName_Validated refills the test list) run before it is dropped.
            tabMain.Focus()
            ' Report windows are closed while the Project array is still populated, before it is
            ' set to Nothing below.
            CloseReportForms()
            FileName = ""
            NumProjects = 0
            Project = Nothing
            NumOtherProjectFiles = 0
            cboVersion.Items.Clear()
            lstTests.Items.Clear()
            Text = "Long-Term BOD Analysis Editor"
            StatusBarPanelText.Text = "Select File|Open to open an existing project or Lab Test|Create New to create a new one."

            'disable menus
            EnableMenus(False)
        Else
            ' A False result from SaveIfModified leaves the project, lists and menus exactly as
            ' they were.
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Each tracked report form is closed and disposed. The collection is then replaced with a new
    ''' empty one, so no disposed form is reachable through colfrmReport afterwards.
    ''' </summary>
    Private Sub CloseReportForms()
        'close all forms in reports collection
        For Each frmChild As Form In colfrmReport
            frmChild.Close()
            frmChild.Dispose()
        Next frmChild
        colfrmReport = New Collection

    End Sub

    Private Sub CreateTest()
        ' The dialog result is kept here because it is checked again after the dialog has been
        ' disposed, to decide whether to chain into ImportFile.
        Dim ans As DialogResult

        Try

            'save existing form data before changing versions
            SaveForm()

            'show form
            Dim NewVersionForm As New frmCreateTest
            ' The dialog can return Cancel, which aborts; any other result creates the test. Yes
            ' additionally triggers an import below.
            ans = NewVersionForm.ShowDialog(Me)
            If ans = DialogResult.Cancel Then
                NewVersionForm.Dispose()
                Exit Sub
            End If

            'either copy from existing or create a new object
            NumProjects += 1
            ' Grows the array by one while keeping existing tests. For example, with NumProjects
            ' going from 2 to 3, the array becomes Project(0..2) and the new test lands in index
            ' 2. From an empty file it becomes Project(0).
            ReDim Preserve Project(NumProjects - 1)
            Project(NumProjects - 1) = New clsProject
            ThisProject = Project(NumProjects - 1)
            ThisProject.ProjectData.Name = NewVersionForm.txtName.Text
            ' IIf evaluates both branches and returns Object, hence the CType back to the enum.
            ' The standard option gives StandardLab; anything else gives LabTS1.
            ThisProject.ProjectData.DataTypeBOD = CType(IIf(NewVersionForm.optStandard.Checked, clsProject.enumDataType.StandardLab, clsProject.enumDataType.LabTS1), clsProject.enumDataType)
            ' DST and salinity are copied only when their checkboxes are enabled. Otherwise the
            ' new clsProject keeps its own defaults for these settings.
            If NewVersionForm.chkDST.Enabled Then ThisProject.ProjectData.DSTAdjust = NewVersionForm.chkDST.Checked
            If NewVersionForm.chkSalinity.Enabled Then ThisProject.ProjectData.Salinity.Type = CType(IIf(NewVersionForm.chkSalinity.Checked, clsProject.enumSalinityType.Salinity, clsProject.enumSalinityType.None), clsProject.enumSalinityType)

            'assign unique name
            CheckDuplicateName()

            'just write over with form default
            LoadForm()

            'Refresh Version drop-down
            FillProjectList()
            ' Selects the last entry of the freshly filled list, and the Data tab index 1 is shown
            ' next.
            cboVersion.SelectedIndex = cboVersion.Items.Count - 1
            tabMain.SelectedIndex = 1

            'New Data is never saved automatically
            If FileName = "" Then FileName = "LtBod1.bod"
            ' The new test is marked unsaved because nothing in this routine writes it to
            ' FileName.
            ThisProject.ProjectData.Modified = True
            NewVersionForm.Dispose()

            ' Yes from the dialog continues straight into ImportFile. Cancelling that import
            ' dialog leaves the new, empty test in place.
            If ans = DialogResult.Yes Then
                ImportFile()
            End If
            NewVersionForm = Nothing

            'update status bar
            StatusBarPanelText.Text = String.Format("This Project file contains {0} lab tests", NumProjects)

            'enable menus
            EnableMenus(True)

        Catch ex As Exception
            ErrorMsg(, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the import dialog and stops on any result other than OK. Otherwise it stores the
    ''' current form data, calls Import with the chosen path, format index and skip-first-line
    ''' option, then reloads the form to show the imported data.
    ''' </summary>
    Private Sub ImportFile()

        Try

            Dim frmImport As New frmImport
            If frmImport.ShowDialog(Me) <> DialogResult.OK Then
                frmImport.Dispose()
                Exit Sub
            End If

            'save existing form data before changing versions
            SaveForm()

            'import file and save
            Import(frmImport.txtImportFile.Text, frmImport.lstFormats.SelectedIndex, frmImport.chkSkipFirstLine.Checked)
            ' Disposed only after its controls have been read for the Import call above.
            frmImport.Dispose()

            'Refresh Version drop-down
            LoadForm()
            frmImport = Nothing

        Catch ex As Exception
            ErrorMsg(, ex)
        End Try


    End Sub

    ''' <summary>
    ''' One handler for most File, Version and Analyze items. It dispatches on the menu caption, not
    ''' on the sender object, so changing a caption's wording breaks its command. msFileOpenLast is
    ''' also handled by mnuFileOpenLast_Click, so both handlers run for that item.
    ''' </summary>
    Private Sub mnu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msFileOpen.Click, msFileOpenLast.Click,
msFileSave.Click, msFileSaveAs.Click, msFileClose.Click, msFileText.Click, msFileExcel.Click, msFileSetup.Click, msFilePreview.Click,
msFilePrint.Click, msFileExit.Click, msVersionNew.Click, msVersionImport.Click, msVersionRemove.Click, msVersionOrder.Click, msVersionAdd.Click,
msVersionSave.Click, msAnalyzeSimple.Click, msAnalyzeMulti.Click

        'Menu Handler for main menus

        Try
            ' Clears any stale status message before the command runs. Commands that report status
            ' set it again.
            StatusBarPanelText.Text = ""
            ' The ampersand accelerator and trailing ellipsis are stripped first, so a caption
            ' such as "Save Project &As..." matches "Save Project As". A caption with no matching
            ' Case does nothing.
            Select Case CType(sender, ToolStripMenuItem).Text.Replace("&", "").Replace("...", "")
                Case "New Project" : NewFile()
                Case "Open Project" : OpenFile()
                Case "Import Lab Test Data" : ImportFile()
                Case "Close Project" : CloseFile()
                Case "Save Project" : SaveFile()
                Case "Save Project As" : SaveFileAs()
                ' Jumps to tab index 4 instead of running a command.
                Case "Graphical" : tabMain.SelectedIndex = 4
                Case "Standard Analysis" : AnalyzeSimple()
                Case "Advanced Analysis" : AnalyzeMulti()
                Case "Page Setup" : PageSetup()
                Case "Print Preview" : Output(enumOutput.outputPreview)
                Case "Send to Text File" : Output(enumOutput.outputFile)
                Case "Send to Excel" : Output(enumOutput.outputExcel)
                Case "Print" : Output(enumOutput.outputPrint)
                Case "Preferences" : Preferences()
                ' Closes the main form itself, which ends the session through the form's own
                ' closing logic.
                Case "Exit LtBod" : Close()
            End Select

        Catch ex As Exception
            ErrorMsg(, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only clears the status bar. It has no Handles clause, so it runs only where it is attached
    ''' with AddHandler.
    ''' </summary>
    Private Sub mnu_Click_Handler(ByVal sender As Object, ByVal e As EventArgs)
        StatusBarPanelText.Text = ""
    End Sub


    ''' <summary>
    ''' Opens the calculator modally and disposes it once the dialog returns.
    ''' </summary>
    Private Sub mnuCalculator_Click(sender As Object, e As EventArgs) Handles msToolsCalculator.Click

        Dim frmChild As New frmCalculator
        frmChild.ShowDialog(Me)
        frmChild.Dispose()

    End Sub

    Private Sub mnuFileOpenLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msFileOpenLast.Click
        ' Replays a click on the first entry of the recent-files submenu. This does nothing when
        ' the list is empty.
        If msFileMru.DropDownItems.Count > 0 Then msFileMru.DropDownItems(0).PerformClick()
    End Sub

    ''' <summary>
    ''' Opens a recent file. It checks SaveIfModified first and keeps the current form data. After a
    ''' successful read it refills the versions, selects the version index returned in NewVersion,
    ''' records the file in the MRU list and shows tab 1. On a failed read it closes the project and
    ''' drops the file from the MRU list.
    ''' </summary>
    Private Sub mnuFileMRU1_Click(ByVal Number As Integer, ByVal FileName As String)
        Dim NewVersion As Integer

        StatusBarPanelText.Text = ""
        If SaveIfModified() Then
            Cursor = Cursors.WaitCursor
            SaveForm()
            If ReadProject(FileName, ProgressBar, StatusBarPanelText, False, NewVersion) Then
                FillProjectList()
                ' Selection happens only when the index is in range. For example, with 3 versions
                ' an index of 2 is selected, while 3 is ignored and the drop-down keeps whatever
                ' FillProjectList left.
                If cboVersion.Items.Count > 0 And NewVersion <= cboVersion.Items.Count - 1 Then
                    cboVersion.SelectedIndex = NewVersion
                    ' ThisProject is set directly here rather than depending on the drop-down's
                    ' selection change.
                    ThisProject = Project(NewVersion)
                End If
                mru.AddFile(FileName)
                tabMain.SelectedIndex = 1
                StatusBarPanelText.Text = String.Format("This Project file contains {0} lab tests", NumProjects)
            Else
                ' CloseFile runs its own SaveIfModified check before clearing state; the bad file
                ' is then removed from the MRU list.
                CloseFile()
                mru.RemoveFile(FileName)
            End If
            Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' All help and worksheet items are routed by their caption text to HelpMenu, with this form as
    ''' the owner.
    ''' </summary>
    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msHelpAmplified.Click, msHelpSpecifications.Click,
 msHelpWorksheets.Click, msHelpStdMethods.Click, msHelpSOP.Click, msHelpTechSupport.Click, msHelpVersionHistory.Click, msHelpConfigure.Click,
  msHelpUpdates.Click, msHelpAbout.Click, msWSAnalysis.Click, msWSDO.Click, msWSNit.Click, msWSSubmittal.Click, msHelpIntroduction.Click
        StatusBarPanelText.Text = ""
        HelpMenu(CType(sender, ToolStripMenuItem).Text, Me)
    End Sub

    ''' <summary>
    ''' Toggles "What's This" mode. WinForms shows the title-bar Help button only when the Minimize
    ''' and Maximize boxes are off, so entering the mode (menu unchecked) turns both boxes off and
    ''' the Help button on. Leaving it reverses this. The toolbar button mirrors the menu check.
    ''' </summary>
    Private Sub mnuHelpContext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msHelpWhatsThis.Click
        StatusBarPanelText.Text = ""
        With CType(sender, ToolStripMenuItem)
            Dim newval As Boolean = .Checked
            MinimizeBox = newval
            MaximizeBox = newval
            HelpButton = Not newval
            .Checked = Not newval
            tsBtnHelp.Checked = Not newval
        End With
    End Sub

    Private Sub mnuInfoCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInfoCopy.Click
        ' Precondition: the focused control must be a RichTextBox. Its entire Text is copied, not
        ' just the selection.
        Clipboard.SetDataObject(CType(ActiveControl, RichTextBox).Text)
    End Sub

    ''' <summary>
    ''' Builds one input report whose type is picked by comparing the sender's caption with the
    ''' three report menu items' captions. The output destination is read from the
    ''' "LTBOD\Reports\Output" setting, defaulting to "0", and is converted to enumOutput.
    ''' </summary>
    Private Sub mnuRpt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msReportsGeneral.Click,
 msReportsBodData.Click, msReportsNitData.Click

        'first save all form data
        SaveForm()

        'create grid and report
        Dim NewGrid As New MyFlexGrid
        Dim report As clsProject.enumReports
        Select Case CType(sender, ToolStripMenuItem).Text
            Case msReportsGeneral.Text : report = clsProject.enumReports.GeneralInput
            Case msReportsBodData.Text : report = clsProject.enumReports.BodLabDataInput
            Case msReportsNitData.Text : report = clsProject.enumReports.NitLabDataInput
        End Select

        'build report
        Dim ReportList() As clsProject.enumReports = {report}
        ThisProject.BuildReport(ReportList, NewGrid, CType(GetSetting("LTBOD", "Reports", "Output", CStr(0)), enumOutput), Me, clsProject.enumDataSeries.Nitrogen)

    End Sub

    ''' <summary>
    ''' Lets the user pick any of the three input reports. Each checkbox starts from its saved
    ''' "Input &lt;name&gt;" setting, and every item's state is saved back after OK. The checked
    ''' reports are then built either as one combined report or as separate reports, all sharing one
    ''' grid.
    ''' </summary>
    Private Sub mnuRptMult_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msReportsMultiple.Click

        Dim i As Integer

        Try

            Dim frmChild As New frmMultipleReports
            With frmChild
                'build list of possible input reports
                With .lstReports
                    Dim strReports() As String = {"General Settings", "BOD Lab Data", "Nitrogen Lab Data"}
                    For i = 0 To strReports.Length - 1
                        ' The stored text goes through CBool. An unsaved item falls back to
                        ' "False" and starts unchecked.
                        .Items.Add(strReports(i), CBool(GetSetting("LTBOD", "Reports", "Input " & strReports(i), CStr(False))))
                    Next i
                End With

                If .ShowDialog(Me) <> DialogResult.OK Then
                    .Dispose()
                    Exit Sub
                End If

                'create grid and report
                Dim NewGrid As New MyFlexGrid
                With frmChild.lstReports
                    If frmChild.chkCombine.Checked Then
                        ' Sized to the number of checked items. With nothing checked the array is
                        ' zero-length and BuildReport receives an empty list.
                        Dim reports(.CheckedItems.Count - 1) As clsProject.enumReports

                        'build array of reports to print
                        Dim n As Integer = 0
                        For i = 0 To .Items.Count - 1
                            ' Every item's state is saved, unchecked ones included, so the next
                            ' dialog restores exactly what was chosen.
                            SaveSetting("LTBOD", "Reports", "Input " & .Items.Item(i), .GetItemChecked(i))
                            If .GetItemChecked(i) Then
                                ' Choose is 1-based, hence i + 1: item 0 gives GeneralInput, 1
                                ' gives BodLabDataInput and 2 gives NitLabDataInput. This order
                                ' must match strReports above.
                                reports(n) = CType(Choose(i + 1, clsProject.enumReports.GeneralInput, clsProject.enumReports.BodLabDataInput, clsProject.enumReports.NitLabDataInput), clsProject.enumReports)
                                n += 1
                            End If
                        Next i

                        'build combined report
                        ThisProject.BuildReport(reports, NewGrid, OutputTo, Nothing, clsProject.enumDataSeries.Nitrogen)

                    Else
                        Dim reports(0) As clsProject.enumReports

                        'individual reports
                        For i = 0 To .Items.Count - 1
                            SaveSetting("LTBOD", "Reports", "Input " & .Items.Item(i), .GetItemChecked(i))
                            If .GetItemChecked(i) Then
                                reports(0) = CType(Choose(i + 1, clsProject.enumReports.GeneralInput, clsProject.enumReports.BodLabDataInput, clsProject.enumReports.NitLabDataInput), clsProject.enumReports)
                                ' The one-element array is overwritten for each checked item. The
                                ' same grid is reused for every report, and Me is passed as owner,
                                ' whereas the combined path passes Nothing.
                                ThisProject.BuildReport(reports, NewGrid, OutputTo, Me, clsProject.enumDataSeries.Nitrogen)
                            End If
                        Next i
                    End If
                End With

                ' Reached only after OK; the cancel path disposes the dialog itself before
                ' exiting.
                .Dispose()

            End With

        Catch ex As Exception
            ErrorMsg(, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the report options dialog modally, then disposes it.
    ''' </summary>
    Private Sub mnuRptOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msReportsOptions.Click

        Dim rptOptionsForm As New frmReportOptions
        rptOptionsForm.ShowDialog(Me)
        rptOptionsForm.Dispose()


    End Sub



    ''' <summary>
    ''' Creates a synthetic test from a chosen curve. It appends a new project, names it uniquely
    ''' and selects it, then writes description lines. It fills Component(1) with the curve
    ''' parameters and generates NumBodPoints points from ThisProject.Predicted, adding optional
    ''' timing jitter and BOD noise. The same points are copied into Component(1).DataPoint.
    ''' </summary>
    Private Sub mnuSynthetic_Click(sender As Object, e As EventArgs) Handles msToolsSynthetic.Click

        Try
            Dim frmChild As New frmSynthetic

            With frmChild

                If .ShowDialog(Me) <> DialogResult.OK Then

                    frmChild.Dispose()
                    Exit Sub

                Else
                    'create new version
                    NumProjects += 1
                    ReDim Preserve Project(NumProjects - 1)
                    Project(NumProjects - 1) = New clsProject
                    Project(NumProjects - 1).ProjectData.Name = .txtSynthTestName.Text
                    CheckDuplicateName()

                    'Refresh Version drop-down
                    FillProjectList()
                    ' CreateTest assigns ThisProject explicitly. This path sets only the drop-down
                    ' index before the code below writes through ThisProject.
                    cboVersion.SelectedIndex = NumProjects - 1

                    'New Data is never saved automatically
                    If FileName = "" Then FileName = "LtBod1.bod"
                    ThisProject.ProjectData.Modified = True

                    'create synthetic time series
                    'create objects for general info and datapoints
                    Dim Rnd As New Random

                    'enter general information
                    With ThisProject.ProjectData

                        'header
                        .Description(0) = "Synthetic Time Series Created by LtBod Version 4.00"
                        .Description(1) = "Duration = " & frmChild.txtSynthDuration.Text & "; Number of Points = " & frmChild.txtSynthNumPoints.Text
                        .Description(2) = "Data Point Spacing = " & frmChild.cboSynthSpacing.Text
                        .Description(3) = "Random Dist. Type = " & frmChild.cboSynthDistType.Text & "; Max. Error = " & frmChild.txtSynthMaxError.Text

                        'general data info
                        .DataTypeBOD = clsProject.enumDataType.LabTS1
                        ' Val yields 0 for non-numeric text, and CInt rounds the result to a whole
                        ' number of points.
                        .NumBodPoints = CInt(Val(frmChild.txtSynthNumPoints.Text))
                        ' ReDim makes indexes 0..NumBodPoints. The loop below fills
                        ' 1..NumBodPoints and leaves index 0 untouched.
                        ReDim .BodPoint(.NumBodPoints)
                        ' Even spacing that puts the last point at the full duration. For example,
                        ' a duration of 20 with 11 points gives a step of 2, so points fall at 0,
                        ' 2, ..., 20. With one point the step is never used, because only the
                        ' origin point is generated.
                        Dim dblElapsedStep As Double = Val(frmChild.txtSynthDuration.Text) / (.NumBodPoints - 1)

                        'add comments and generate data
                        Dim strComments As String = "Generated from this curve fit:\n\n"
                        .NumComponents = 3
                        ' Indexes 0..2 exist, but only Component(1) is filled here.
                        ReDim .Component(2)
                        With .Component(1)
                            ' A literal "\n" is used as a line marker because neither VB strings
                            ' nor String.Format interpret it. It is turned into vbCrLf when
                            ' Comments is assigned.
                            strComments &= frmChild.cboSynth.Text & "\n"
                            .Fitmethod = GetFitMethod(frmChild.cboSynth.Text)
                            ' The meaning of each dialog value depends on the method. ds1 is
                            ' always BODu, ds2 is KRate (or Kn for Logistics), and ds3 is A, BODu2
                            ' or Lag. If the method is none of these five cases, no parameters are
                            ' set and only the caption line is added.
                            Select Case .Fitmethod
                                Case clsProject.enumFitMethod.FirstOrder
                                    .BODu = frmChild.ds1Synth.Value
                                    .KRate = frmChild.ds2Synth.Value
                                    strComments &= String.Format("BODu = {0:0.00}\nKRate = {1:0.000}", .BODu, .KRate)
                                Case clsProject.enumFitMethod.Logistics
                                    .BODu = frmChild.ds1Synth.Value
                                    .Kn = frmChild.ds2Synth.Value
                                    .A = frmChild.ds3Synth.Value
                                    strComments &= String.Format("BODu = {0:0.00}\nKn = {1:0.000}\nA = {2:0.000}", .BODu, .Kn, .A)
                                Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                                    .BODu = frmChild.ds1Synth.Value
                                    .KRate = frmChild.ds2Synth.Value
                                    .BODu2 = frmChild.ds3Synth.Value
                                    .Kn = frmChild.ds4Synth.Value
                                    .A = frmChild.ds5Synth.Value
                                    strComments &= String.Format("FO BODu = {0:0.00}\nKRate = {1:0.000}\nLog BODu = {2:0.00}\nKn = {3:0.000}\nA = {4:0.000}", .BODu, .KRate, .BODu2, .Kn, .A)
                                Case clsProject.enumFitMethod.DualFirstOrder
                                    .BODu = frmChild.ds1Synth.Value
                                    .KRate = frmChild.ds2Synth.Value
                                    .BODu2 = frmChild.ds3Synth.Value
                                    .KRate2 = frmChild.ds4Synth.Value
                                    strComments &= String.Format("BODu = {0:0.00}\nKRate1 = {1:0.000}\nBODu2 = {2:0.00}\nKRate2 = {3:0.000}", .BODu, .KRate, .BODu2, .KRate2)
                                Case clsProject.enumFitMethod.LaggedFirstOrder
                                    .BODu = frmChild.ds1Synth.Value
                                    .KRate = frmChild.ds2Synth.Value
                                    .Lag = frmChild.ds3Synth.Value
                                    strComments &= String.Format("BODu = {0:0.00}\nKRate = {1:0.000}\nLag = {2:0.00}", .BODu, .KRate, .Lag)
                            End Select
                        End With
                        .Comments = strComments.Replace("\n", vbCrLf)
                        .Component(1).NumPoints = .NumBodPoints
                        ReDim .Component(1).DataPoint(.NumBodPoints)
                        For NumPoint As Integer = 1 To .NumBodPoints
                            With .BodPoint(NumPoint)
                                If NumPoint = 1 Then
                                    'set first point to 0
                                    .Elapsed = 0
                                    ' The first point is pinned at the origin with no noise.
                                    .BOD = 0
                                Else
                                    'get next point
                                    .Elapsed = (NumPoint - 1) * dblElapsedStep
                                    ' BOD is computed at the evenly spaced time, before any jitter
                                    ' is applied. With random spacing, a point's BOD therefore
                                    ' belongs to its grid time, not to its shifted time.
                                    .BOD = ThisProject.Predicted(.Elapsed, clsProject.enumDataSeries.TotalBOD)

                                    'add error to elapsed
                                    If frmChild.cboSynthSpacing.Text = "Random" Then .Elapsed += (Rnd.NextDouble - 0.5) * dblElapsedStep

                                    'add error to bod
                                    If frmChild.cboSynthDistType.Text = "Uniform" Then
                                        ' Uniform noise lies in [-E/2, E/2) for a max error E. For
                                        ' example, E = 4 gives offsets between -2 and just under
                                        ' 2.
                                        .BOD += (Rnd.NextDouble - 0.5) * Val(frmChild.txtSynthMaxError.Text)
                                    Else
                                        ' Any other distribution choice scales NormalInv of a
                                        ' uniform draw by the max-error value.
                                        .BOD += modProbability.NormalInv(Rnd.NextDouble) * Val(frmChild.txtSynthMaxError.Text)
                                    End If

                                End If
                            End With

                            'set datapoints to match
                            .Component(1).DataPoint(NumPoint).Elapsed = .BodPoint(NumPoint).Elapsed
                            ' Component(1) holds an exact copy of the generated series, including
                            ' its jitter and noise.
                            .Component(1).DataPoint(NumPoint).BOD = .BodPoint(NumPoint).BOD
                        Next NumPoint
                    End With

                    ' Reloads the form so the new series and comments are displayed.
                    LoadForm()

                End If

            End With

            ' Only the OK path reaches here; the other path disposes the dialog itself before
            ' exiting.
            frmChild.Dispose()

        Catch ex As Exception
            ErrorMsg(, ex)
        End Try

    End Sub


End Class
