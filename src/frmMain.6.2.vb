' Runs the main window's menu commands for a lab-test project file: opening, creating, importing,
' adding, saving, removing, reordering and generating synthetic tests, plus building input
' reports. Tests are kept in the shared Project array, with NumProjects as the live count and
' ThisProject as the test being edited. Several handlers call SaveForm before changing that state,
' then refresh through FillProjectList or LoadForm and set the Modified flag. Menu items are
' mostly dispatched by their caption text with ampersands and ellipses removed, so renaming a
' caption changes which branch runs. Dialogs are created for each use, read after ShowDialog
' returns, and then disposed.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Customized Menu, ToolBar and StatusBar"
#End Region

#Region "Ribbon Toolbars"
#End Region

#Region "MRU"
#End Region

#Region "Report Forms Collection"
    ' Collection to store report form references
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Closes and disposes every report window held in colfrmReport, then replaces the collection
    ''' with an empty one so that no disposed form stays referenced. OpenFile runs it before reading
    ''' a new project.
    ''' </summary>
    Private Sub CloseReportForms()
        ' Purpose : This procedure resets all of the dynamically created
        '           form references in the colfrmReport collection.

        ' Passed  : Nothing
        ' Returns : Nothing

        ' Declare variables
        Dim itmX As System.Windows.Forms.Form      ' Reference to a form in the colfrmReport
        ' collection.

        ' Close and dispose of each form.
        For Each itmX In colfrmReport
            ' Close raises the form's closing events before Dispose releases its resources. The
            ' loop runs over the old collection, which is only replaced after the loop ends.
            itmX.Close()
            itmX.Dispose()
        Next itmX

        ' Start a new report form reference collection.
        colfrmReport = New Collection
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Adds one lab test using the choices made in frmCreateTest. Cancel leaves the project
    ''' untouched. Any other result appends a clsProject, makes it ThisProject, copies the name,
    ''' data type and enabled options, and reloads the screen. A Yes result also opens the import
    ''' dialog once the new test exists.
    ''' </summary>
    Private Sub CreateTest()
        Dim ret As DialogResult
        Dim frmCreateTest As frmCreateTest

        ' SaveForm runs before the dialog and before ThisProject is repointed, so the test on
        ' screen is handled while it is still the current one.
        SaveForm()
        frmCreateTest = New frmCreateTest
        ret = frmCreateTest.ShowDialog(Me)
        ' Only Cancel aborts. OK and Yes both continue, and Yes is tested again at the end to
        ' chain into ImportFile.
        If ret = Windows.Forms.DialogResult.Cancel Then
            ' Canceleled, clean up
            frmCreateTest.Dispose()
            Exit Sub
        End If
        ' Grows the shared array by one and keeps the existing tests. For example, when
        ' NumProjects goes from 2 to 3, the array covers indices 0..2 and the new test is at index
        ' 2.
        NumProjects = NumProjects + 1
        ReDim Preserve Project(NumProjects - 1)
        Project(NumProjects - 1) = New clsProject
        ThisProject = Project(NumProjects - 1)
        ' Get project name & data type - data type could decide a lot
        ThisProject.ProjectData.Name = frmCreateTest.txtName.Text
        ' Set the Standard Lab data type and set option to DST Adjust
        ThisProject.ProjectData.DataTypeBOD = IIf(frmCreateTest.optStandard.Checked, _
          clsProject.enumDataType.StandardLab, clsProject.enumDataType.LabTS1)
        ' The DST and salinity settings are copied only when the dialog left those checkboxes
        ' enabled. Otherwise the new clsProject keeps the values it started with.
        If frmCreateTest.chkDST.Enabled = True Then
            '   Current daylight savings time then adjust for it.
            ThisProject.ProjectData.DSTAdjust = frmCreateTest.chkDST.Checked
        End If
        If frmCreateTest.chkSalinity.Enabled = True Then
            ThisProject.ProjectData.Salinity.Type = IIf(frmCreateTest.chkSalinity.Checked, _
              clsProject.enumSalinityType.Salinity, clsProject.enumSalinityType.None)
        End If
        ' CheckDuplicateName runs after the name is assigned and before the list is refilled, so
        ' the list shows the name as it stands after that check.
        CheckDuplicateName()
        LoadForm(False, Nothing)
        FillProjectList()
        ' After FillProjectList, the last entry of the version selector belongs to the test just
        ' appended. Tab index 1 is then brought to the front.
        cboVersion.SelectedIndex = cboVersion.Items.Count - 1
        tabMain.SelectedIndex = 1
        ' A project that has never been saved gets the default name LtBod1.bod, which gives later
        ' saves a target.
        If FileName = "" Then FileName = "LtBod1.bod"
        ThisProject.ProjectData.Modified = True
        frmCreateTest.Dispose()
        ' The dialog was disposed on the line above, but ret was captured earlier, so the Yes test
        ' still works.
        If ret = Windows.Forms.DialogResult.Yes Then ImportFile()
        frmCreateTest = Nothing
        StatusBarPanelText.Text = "This Project file contains " & _
          NumProjects & " lab tests"
        EnableMenus(True)
    End Sub


    ''' <summary>
    ''' Shows frmImport modally. On OK, the current screen is saved, modLtBod.Import reads the
    ''' chosen file using the selected format position and the skip-first-line option, and LoadForm
    ''' redraws the screen. Any other result only disposes the dialog.
    ''' </summary>
    Private Sub ImportFile()
        Dim ret As DialogResult
        Dim frmImport As frmImport

        frmImport = New frmImport
        ret = frmImport.ShowDialog(Me)
        If ret = Windows.Forms.DialogResult.OK Then
            SaveForm()
            ' Import receives the list's SelectedIndex as it stands, so the order of entries in
            ' lstFormats decides which format number is passed.
            modLtBod.Import(frmImport.txtImportFile.Text, frmImport.lstFormats.SelectedIndex, _
                            frmImport.chkSkipFirstLine.Checked)
            frmImport.Dispose()
            'clear screen and re-load (me)
            LoadForm(False, Nothing)
        Else
            frmImport.Dispose()
            Exit Sub
        End If
        frmImport = Nothing
    End Sub


    ''' <summary>
    ''' Central dispatcher for the File and Analyze menus. The caption is stripped of '&amp;' and
    ''' '...' and matched against fixed strings; for example, "&amp;Open Project..." becomes "Open
    ''' Project". A caption that matches no Case only clears the status text.
    ''' </summary>
    Private Sub mnu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
msFileOpen.Click, msFileOpenLast.Click, msFileSave.Click, msFileSaveAs.Click, msFileClose.Click, msFileText.Click, _
msFileExcel.Click, msFileSetup.Click, msFilePreview.Click, msFilePrint.Click, msFileExit.Click, _
msVersionNew.Click, msVersionRemove.Click, msVersionOrder.Click, msVersionAdd.Click, msVersionSave.Click, _
msAnalyzeSimple.Click, msAnalyzeMulti.Click

        StatusBarPanelText.Text = ""
        ' Get rid of ellipsis and ampersand
        Dim CurrentItem As String = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text.Replace("&", "").Replace("...", "")
        Select Case CurrentItem
            Case "New Project" : NewFile()
            Case "Open Project" : OpenFile()
            Case "Import Lab Test Data" : ImportFile()
            Case "Close Project" : CloseFile()
            Case "Save Project" : SaveFile()
            Case "Save Project As" : SaveFileAs()
            ' Tab index 4 is the page this handler opens for the Graphical command.
            Case "Graphical" : tabMain.SelectedIndex = 4
            Case "Standard Analysis" : AnalyzeSimple()
            Case "Advanced Analysis" : AnalyzeMulti()
            Case "Page Setup" : PageSetup()
            ' The four output commands share Output and differ only in the enumOutput destination
            ' they pass.
            Case "Print Preview" : Output(enumOutput.outputPreview)
            Case "Send to Text File" : Output(enumOutput.outputFile)
            Case "Send to Excel" : Output(enumOutput.outputExcel)
            Case "Print" : Output(enumOutput.outputPrint)
            Case "Preferences" : Preferences()
            Case "Exit LtBod" : Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only for items attached to it with AddHandler. All it does
    ''' is blank the status text.
    ''' </summary>
    Private Sub mnu_Click_Handler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This handlers are to initialize the StatusBar Text Field to Empty
        StatusBarPanelText.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the calculator modally. The result is not used, and the form is disposed as soon as it
    ''' closes.
    ''' </summary>
    Private Sub mnuCalculator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msToolsCalculator.Click
        Dim ret As DialogResult
        Dim frmCalculator As frmCalculator

        frmCalculator = New frmCalculator
        ret = frmCalculator.ShowDialog(Me)
        frmCalculator.Dispose()
    End Sub

    ''' <summary>
    ''' Simulates a click on the first MRU dropdown entry, so opening the last file takes the same
    ''' path as choosing that entry. Nothing happens when the list is empty.
    ''' </summary>
    Private Sub mnuFileOpenLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileOpenLast.Click
        If msFileMru.DropDownItems.Count > 0 Then
            ' MRU Clicked
            msFileMru.DropDownItems(0).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Reopens a recently used file. Number is not used in the body, and the FileName parameter
    ''' shadows any wider FileName inside this method. If SaveIfModified returns False, the whole
    ''' operation is abandoned.
    ''' </summary>
    Private Sub mnuFileMRU1_Click(ByVal Number As Integer, ByVal FileName As String)

        StatusBarPanelText.Text = ""
        If SaveIfModified() Then
            Dim ipos As Integer

            Me.Cursor = Cursors.WaitCursor
            SaveForm()
            ' User selected one of the most recently used files
            ipos = _
            If(ReadProject(FileName, ProgressBar, StatusBarPanelText, False), 1, 0)
            ' The Boolean from ReadProject becomes 1 or 0, and If ipos treats any non-zero Integer
            ' as True. On success, the list is refilled and the file moves to the top of the MRU.
            ' On failure, CloseFile runs.
            If ipos Then
                FillProjectList()
                ' Move current file to top of MRU
                mru.AddFile(FileName)
                tabMain.SelectedIndex = 1
                StatusBarPanelText.Text = "This Project file contains " & _
                  NumProjects & " lab tests"
            Else
                CloseFile()
            End If
            ' The cursor is reset on both branches, inside the same block that set the wait
            ' cursor.
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' All Help and worksheet items share this handler. The raw caption, with ampersands still in
    ''' it, is passed to HelpMenu together with this form, and HelpMenu chooses the action.
    ''' </summary>
    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
msHelpContents.Click, msHelpWhatsThis.Click, msHelpAmplified.Click, msHelpSpecifications.Click, msHelpStdMethods.Click, _
msHelpSOP.Click, msHelpTechSupport.Click, _
msHelpVersionHistory.Click, msHelpConfigure.Click, msHelpUpdates.Click, msHelpAbout.Click, msWSAnalysis.Click, _
msWSDO.Click, msWSNit.Click, msWSSubmittal.Click, msHelpWorksheets.Click

        StatusBarPanelText.Text = ""
        HelpMenu(CType(sender, System.Windows.Forms.ToolStripMenuItem).Text, Me)

    End Sub

    Private Sub mnuInfoCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInfoCopy.Click

        Dim obj As Object

        ' Takes the text of whichever control has focus, cast to RichTextBox, and puts that string
        ' on the clipboard.
        obj = CType(ActiveControl, System.Windows.Forms.RichTextBox).Text
        Clipboard.SetDataObject(obj)

    End Sub

    ''' <summary>
    ''' Builds one input report for the clicked Reports item. The item is identified by comparing
    ''' its caption with each known item's caption. The chosen report is wrapped in a one-element
    ''' array because BuildReport takes a list of reports.
    ''' </summary>
    Private Sub mnuRpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msReportsGeneral.Click, msReportsBodData.Click, msReportsNitData.Click
        ' This reports from the menu highlighted (Input Reports)
        ' To view logs or other types of output use the Multiple Reports option
        Dim thisSelection As clsProject.enumReports
        Dim rsel As clsProject.enumReports()
        Dim fgReport As MyFlexGrid
        Dim mnu As System.Windows.Forms.ToolStripMenuItem

        SaveForm()
        fgReport = New MyFlexGrid
        mnu = CType(sender, System.Windows.Forms.ToolStripMenuItem)
        Select Case CStr(mnu.Text)
            Case msReportsGeneral.Text : thisSelection = clsProject.enumReports.GeneralInput
            Case msReportsBodData.Text : thisSelection = clsProject.enumReports.BodLabDataInput
            Case msReportsNitData.Text : thisSelection = clsProject.enumReports.NitLabDataInput
        End Select

        ' Build rsel array
        rsel = New clsProject.enumReports() {thisSelection}
        ' The output destination comes from the registry value LTBOD/Reports/Output, defaulting to
        ' "0" when it is absent. This form is passed as the owner.
        ThisProject.BuildReport(rsel, fgReport, GetSetting("LTBOD", "Reports", _
           "Output", CStr(0)), Me, clsProject.enumDataSeries.Nitrogen)

    End Sub

    ''' <summary>
    ''' Lets the user tick several input reports. Check states are loaded from, and saved back to,
    ''' the registry under "Input &lt;label&gt;". With Combine checked, all ticked reports go to a
    ''' single BuildReport call with no owner. Otherwise, each ticked report is built separately
    ''' with this form as owner.
    ''' </summary>
    Private Sub mnuRptMult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msReportsMultiple.Click
        Dim thisSelection As frmMultipleReports
        Dim fgReport As MyFlexGrid
        Dim sSelection As String
        Dim ischk As Boolean
        Dim RptList() As clsProject.enumReports
        Dim counter As Short
        Dim idx As Short
        ' These labels are also the registry key suffixes, and their positions fix the report
        ' mapping used by Choose: 0 is General, 1 is BOD, 2 is Nitrogen.
        Dim LISTLBL() As String = {"General Settings", "BOD Lab Data", "Nitrogen Lab Data"}

        thisSelection = New frmMultipleReports
        With thisSelection
            For idx = 0 To UBound(LISTLBL)
                ' Add report name from LISTLBL array translating to reports enum
                sSelection = LISTLBL(idx)
                ischk = CBool(GetSetting("LTBOD", "Reports", "Input " & sSelection, _
                CStr(False)))
                ' Add report name from LISTLBL array
                .lstReports.Items.Add(sSelection, ischk)
            Next idx
            '   Show form as modal
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                fgReport = New MyFlexGrid
                With thisSelection.lstReports
                    If thisSelection.chkCombine.Checked Then
                        '   Combined checkbox is checked, dimension the report enumeration to
                        '   reflect the number of reports selected
                        ReDim RptList(.CheckedItems.Count - 1)

                        '   .Checked property indicates current state and .SelectedIndex indicates the
                        '   current item. Multiple items can be selected by using the shift button
                        '   but those items are not necessarily checked (use SetSelected method to check).
                        counter = 0
                        For idx = 0 To .Items.Count - 1
                            ' Save check state to registry
                            SaveSetting("LTBOD", "Reports", "Input " & .Items(idx), _
                                CStr(.GetItemChecked(idx)))
                            If .GetItemChecked(idx) Then
                                ' Choose is 1-based, hence idx + 1. For example, idx 1 picks the
                                ' second argument, BodLabDataInput.
                                RptList(counter) = Choose(idx + 1, _
                                clsProject.enumReports.GeneralInput, clsProject.enumReports.BodLabDataInput, _
                              clsProject.enumReports.NitLabDataInput)

                                counter += 1
                            End If
                        Next idx
                        ThisProject.BuildReport(RptList, fgReport, OutputTo, Nothing, clsProject.enumDataSeries.Nitrogen)

                    Else
                        '   Combined checkbox is not checked, dimension the report enumeration to
                        '   one for one by report type.
                        ReDim RptList(0)

                        '   .Checked property indicates current state and .SelectedIndex indicates the
                        '   current item. Multiple items can be selected by using the shift button
                        '   but those items are not necessarily checked (use SetSelected method to check).
                        For idx = 0 To .Items.Count - 1
                            ' Save check state to registry
                            SaveSetting("LTBOD", "Reports", "Input " & .Items(idx), _
                                CStr(.GetItemChecked(idx)))
                            If .GetItemChecked(idx) Then
                                ' Slot 0 of RptList is overwritten for each ticked item, and
                                ' BuildReport runs once per item. Three ticks therefore give three
                                ' separate reports.
                                RptList(0) = Choose(idx + 1, _
                                clsProject.enumReports.GeneralInput, clsProject.enumReports.BodLabDataInput, _
                              clsProject.enumReports.NitLabDataInput)
                                ThisProject.BuildReport(RptList, fgReport, OutputTo, Me, clsProject.enumDataSeries.Nitrogen)

                            End If
                        Next idx
                    End If
                End With
            End If
            ' The dialog is disposed whether or not OK was pressed. fgReport is created only on
            ' OK.
            thisSelection.Dispose()
        End With
        thisSelection = Nothing
    End Sub

    Private Sub mnuRptOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msReportsOptions.Click
        Dim ret As System.Windows.Forms.DialogResult
        Dim frmReportOptions As frmReportOptions

        frmReportOptions = New frmReportOptions
        ret = frmReportOptions.ShowDialog(Me)
        frmReportOptions.Dispose()
    End Sub

    ''' <summary>
    ''' Creates a new test filled with generated data. The chosen fit method and its parameters go
    ''' into Component(1). Evenly spaced times are derived from the duration and point count, and
    ''' BOD at each time comes from ThisProject.Predicted. Optional random spacing and error are
    ''' then added, and the points are copied into Component(1).DataPoint.
    ''' </summary>
    Private Sub mnuSynthetic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msToolsSynthetic.Click
        Dim frmSynthetic As frmSynthetic
        Dim idx As Short
        Dim rInc As Single
        Dim lfn As String
        Dim myrandom As Random

        frmSynthetic = New frmSynthetic
        With frmSynthetic
            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                '   Create a new project
                NumProjects = NumProjects + 1
                ' Get new project name
                ReDim Preserve Project(NumProjects - 1)
                Project(NumProjects - 1) = New clsProject
                Project(NumProjects - 1).ProjectData.Name = .txtSynthTestName.Text
                CheckDuplicateName()
                FillProjectList()
                ' The new entry is selected in the version selector before the writes below, which
                ' all go through ThisProject.
                cboVersion.SelectedIndex = NumProjects - 1
                If FileName = "" Then FileName = "LtBod1.bod"
                ThisProject.ProjectData.Modified = True
                myrandom = New Random

                '   Define the test description
                With ThisProject.ProjectData
                    .Description(0) = "Synthetic Time Series Created by LtBod Version 3.01"
                    .Description(1) = "Duration = " & frmSynthetic.txtSynthDuration.Text & "; " & _
                        "Number of Points = " & frmSynthetic.txtSynthNumPoints.Text
                    .Description(2) = "Data Point Spacing = " & frmSynthetic.cboSynthSpacing.Text
                    .Description(3) = "Random Dist. Type = " & frmSynthetic.cboSynthDistType.Text & _
                        "; Max. Error = " & frmSynthetic.txtSynthMaxError.Text
                    .DataTypeBOD = clsProject.enumDataType.LabTS1
                    '   Dimension BOD Points array
                    .NumBodPoints = CShort(Val(frmSynthetic.txtSynthNumPoints.Text))
                    ' The array is sized NumBodPoints + 1. Index 0 stays unused, and points occupy
                    ' 1..NumBodPoints, matching the loop below.
                    ReDim .BodPoint(.NumBodPoints)
                    '   Calculate the increment in time between data points
                    rInc = CSng(Val(frmSynthetic.txtSynthDuration.Text) / (.NumBodPoints - 1))
                    ' In VB, "\n" is plain two-character text, not a newline. It passes through
                    ' String.Format unchanged and is converted to vbNewLine when Comments is set.
                    lfn = "Generated from this curve fit:\n\n"
                    .NumComponents = 3
                    ' Three component slots, 0 to 2, are allocated, but only Component(1) is
                    ' filled here.
                    ReDim .Component(2)
                    With .Component(1)
                        lfn &= frmSynthetic.cboSynth.Text & "\n"
                        '   Select the .Fitmethod enumeration from the selected curve fit
                        .Fitmethod = GetFitMethod(frmSynthetic.cboSynth.Text)
                        ' A method not listed here leaves the parameters unset and adds nothing
                        ' after the fit name in the comment text.
                        Select Case .Fitmethod
                            Case clsProject.enumFitMethod.FirstOrder
                                .BODu = frmSynthetic.ds1Synth.Value
                                .KRate = frmSynthetic.ds2Synth.Value
                                lfn &= String.Format("BODu = {0:0.00}\nKRate = {1:0.000}", .BODu, .KRate)
                            Case clsProject.enumFitMethod.Logistics
                                .BODu = frmSynthetic.ds1Synth.Value
                                .Kn = frmSynthetic.ds2Synth.Value
                                .A = frmSynthetic.ds3Synth.Value
                                lfn &= String.Format("BODu = {0:0.00}\nKn = {1:0.000}\nA = {2:0.000}", _
                                    .BODu, .Kn, .A)
                            Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                                .BODu = frmSynthetic.ds1Synth.Value
                                .KRate = frmSynthetic.ds2Synth.Value
                                .BODu2 = frmSynthetic.ds3Synth.Value
                                .Kn = frmSynthetic.ds4Synth.Value
                                .A = frmSynthetic.ds5Synth.Value
                                lfn &= String.Format("FO BODu = {0:0.00}\nKRate = {1:0.000}\nLog BODu = {2:0.00}\nKn = {3:0.000}\nA = {4:0.000}", _
                                    .BODu, .KRate, .BODu2, .Kn, .A)
                            Case clsProject.enumFitMethod.DualFirstOrder
                                .BODu = frmSynthetic.ds1Synth.Value
                                .KRate = frmSynthetic.ds2Synth.Value
                                .BODu2 = frmSynthetic.ds3Synth.Value
                                .KRate2 = frmSynthetic.ds4Synth.Value
                                lfn &= String.Format("BODu = {0:0.00}\nKRate1 = {1:0.000}\nBODu2 = {2:0.00}\nKRate2 = {3:0.000}", _
                                    .BODu, .KRate, .BODu2, .KRate2)
                            Case clsProject.enumFitMethod.LaggedFirstOrder
                                .BODu = frmSynthetic.ds1Synth.Value
                                .KRate = frmSynthetic.ds2Synth.Value
                                .Lag = frmSynthetic.ds3Synth.Value
                                lfn &= String.Format("BODu = {0:0.00}\nKRate = {1:0.000}\nLag = {2:0.00}", _
                                    .BODu, .KRate, .Lag)

                        End Select
                    End With
                    .Comments = lfn.Replace("\n", vbNewLine)
                    ' Transfer from .BodPoint() to .DataPoint()
                    .Component(1).NumPoints = .NumBodPoints
                    ReDim .Component(1).DataPoint(.NumBodPoints)
                    ' Point 1 is forced to time 0 and BOD 0. Each later point starts at (idx - 1)
                    ' * rInc; for example, idx 4 with rInc 2.0 gives 6.0.
                    For idx = 1 To .NumBodPoints
                        With .BodPoint(idx)
                            If idx = 1 Then
                                .Elapsed = 0
                                .BOD = 0
                            Else
                                .Elapsed = (idx - 1) * rInc
                                ' BOD is predicted at the evenly spaced time, before any random
                                ' shift is applied to Elapsed, so the spacing jitter does not
                                ' change the predicted value.
                                .BOD = CSng(ThisProject.Predicted(.Elapsed, clsProject.enumDataSeries.TotalBOD))
                                If frmSynthetic.cboSynthSpacing.Text = "Random" Then
                                    ' Random spacing moves the time by (u - 0.5) * rInc, which
                                    ' stays within half an interval either way. With rInc 2.0, the
                                    ' shift lies in [-1.0, 1.0).
                                    .Elapsed += (myrandom.NextDouble() - 0.5) * _
                                    rInc
                                End If
                                '   Apply the requested distribution and max error
                                If frmSynthetic.cboSynthDistType.Text = "Uniform" Then
                                    ' Uniform error adds (u - 0.5) times the max error. With a max
                                    ' error of 0.4, the added value lies in [-0.2, 0.2).
                                    .BOD += (myrandom.NextDouble() - 0.5) * _
                                    Val(frmSynthetic.txtSynthMaxError.Text)
                                Else
                                    ' Any other distribution choice adds NormalInv of the uniform
                                    ' draw, scaled by the max error value.
                                    .BOD += NormalInv(myrandom.NextDouble()) * _
                                    Val(frmSynthetic.txtSynthMaxError.Text)
                                End If
                            End If
                        End With
                        '   Copy from Bodpoint to Component Datapoint
                        .Component(1).DataPoint(idx).Elapsed = .BodPoint(idx).Elapsed
                        ' Each point is mirrored into Component(1).DataPoint at the same index, so
                        ' both arrays hold identical times and BOD values.
                        .Component(1).DataPoint(idx).BOD = .BodPoint(idx).BOD

                    Next idx
                End With
                LoadForm(False, Nothing)
            End If
            .Dispose()
        End With
        frmSynthetic = Nothing
    End Sub

    ''' <summary>
    ''' Handles the lab-test menu. The stripped caption is matched with Like patterns in a fixed
    ''' sequence: Create, Add, Save, Remove, Order. A caption containing one of these words anywhere
    ''' triggers that branch. The status bar shows the test count after whichever branch ran.
    ''' </summary>
    Private Sub mnuVersions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
msVersionNew.Click, msVersionRemove.Click, msVersionOrder.Click, msVersionImport.Click, msVersionAdd.Click, msVersionSave.Click
        StatusBarPanelText.Text = ""
        ' Get rid of ellipsis and ampersand
        Dim CurrentItem As String = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text.Replace("&", "").Replace("...", "")
        If CurrentItem Like "*Create*" Then
            ' Create New Lab Test
            CreateTest()
        ElseIf CurrentItem Like "*Add*" Then
            ' add projects from another file
            With OpenFileDialog
                .DefaultExt = "BOD"
                .Filter = "LtBod Files (*.bod)|*.bod"
                .CheckFileExists = True
                .AddExtension = True
                .Multiselect = False
                .ValidateNames = True
                If .ShowDialog() = DialogResult.OK Then
                    ' Here the last ReadProject argument is True, whereas opening a project passes
                    ' False. On success, the list is refilled and the project is marked modified.
                    ' On failure, CloseFile runs.
                    If modLtBod.ReadProject(.FileName, ProgressBar, StatusBarPanelText, True) Then
                        FillProjectList()
                        StatusBarPanelText.Text = ""
                        ThisProject.ProjectData.Modified = True
                    Else
                        CloseFile()
                    End If
                End If
            End With
        ElseIf CurrentItem Like "*Save*" Then
            ' save selected lab tests
            Dim ret As System.Windows.Forms.DialogResult
            With SaveFileDialog
                .DefaultExt = "BOD"
                ' Filter index 2 selects the LtBod 2.20 format, which is tested below through
                ' SaveFileDialog.FilterIndex.
                .Filter = "LtBod Files (*.bod)|*.bod|DOS LtBod Version 2.20 Files (*.bod)|*.bod"
                .AddExtension = True
                .ValidateNames = True
                If .ShowDialog() = DialogResult.OK Then
                    ' The target name is captured before frmVersions opens. Later WriteVersion
                    ' calls in the same save pass an empty name.
                    Dim fn As Object = .FileName
                    Dim frmVersions As New frmVersions
                    With frmVersions
                        .Text = "Save Lab Tests"
                        .Reorder = False
                        ret = .ShowDialog(Me)
                        If ret = Windows.Forms.DialogResult.OK Then
                            If .lstVersions.SelectedItems.Count = 0 Then
                                MessageBox.Show("You must select at least one test to save.", "Save Test(s) to BOD File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                .Dispose()
                                Exit Sub
                            Else
                                If SaveFileDialog.FilterIndex = 2 Then
                                    ' The 2.20 format takes only one test. If more than one is
                                    ' selected, only the error is shown and nothing is written. If
                                    ' exactly one is selected, that test's index is written with
                                    ' the last argument True.
                                    If .lstVersions.SelectedItems.Count > 1 Then MessageBox.Show("You must select only one test to save to a LtBod 2.2 format file.", "Save Test(s) to BOD File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    If .lstVersions.SelectedItems.Count = 1 Then WriteVersion(fn, .lstVersions.SelectedIndex, ProgressBar, True)
                                Else
                                    ' Write on first iteration, increment on subsequent iterations
                                    WriteVersion(fn, .lstVersions.SelectedItems.Count, ProgressBar, False)
                                    For i As Short = 0 To .lstVersions.SelectedIndices.Count - 1
                                        WriteVersion("", .lstVersions.SelectedIndices(i), ProgressBar, False)
                                    Next i
                                    ' Use Number = -1 to close file
                                    WriteVersion("", -1, ProgressBar, False)
                                End If
                            End If
                        End If
                        ' De-allocate
                        .Dispose()
                    End With
                    frmVersions = Nothing
                End If
            End With
        ElseIf CurrentItem Like "*Remove*" Then
            ' remove selected lab tests
            ' Clear the current selection on the toolbar control:
            cboVersion.SelectedIndex = -1

            Dim ret As System.Windows.Forms.DialogResult
            Dim i As Short
            Dim frmVersions As New frmVersions

            With frmVersions
                .Text = "Remove Lab Tests"
                .Reorder = False
                ret = .ShowDialog(Me)
                If ret = Windows.Forms.DialogResult.OK Then
                    ' Make sure the user does not delete all tests in the project.
                    If .lstVersions.SelectedItems.Count = NumProjects Then
                        MessageBox.Show("You cannot remove all tests in a project.", _
                          "Remove Tests", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        .Dispose()
                        Exit Sub
                    End If

                    ' Remove selected tests.
                    For i = (.lstVersions.SelectedIndices.Count - 1) To 0 Step -1
                        ' Each removal is confirmed separately, with No as the default button.
                        ' Answering No keeps that test and moves on to the next one.
                        If MessageBox.Show("This will permanently remove the test named " _
                          & .lstVersions.SelectedItems.Item(i) & "; are you sure you want to continue?", _
                          "Remove Versions", MessageBoxButtons.YesNo, _
                          MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                            ' The index comes from the leading number in the entry's text, taken
                            ' as 1-based; an entry starting "3" gives 2. Each later ProjectData is
                            ' copied down one slot and NumProjects drops by one, but the array
                            ' itself is not shrunk.
                            Dim temp As Short = Val(.lstVersions.SelectedItems.Item(i)) - 1
                            Dim j As Short
                            For j = temp To NumProjects - 2
                                Project(j).ProjectData = Project(j + 1).ProjectData.Copy()
                            Next
                            NumProjects = NumProjects - 1
                        End If
                    Next i
                    FillProjectList()
                    ThisProject.ProjectData.Modified = True
                End If
            End With
            ' remove tests from existing project
            frmVersions.Dispose()
            frmVersions = Nothing

        ElseIf CurrentItem Like "*Order*" Then
            ' reorder the project lab tests
            ' re-order projects
            Dim oldPoints As clsProject()
            Dim frmVersions As New frmVersions

            With frmVersions
                .Text = "Reorder Lab Tests"
                .Reorder = True
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' The current array is set aside and rebuilt in the list's order. The first
                    ' two characters of each entry give its old 1-based position; for example, an
                    ' entry starting "03" placed first puts oldPoints(2) into Project(0).
                    ReDim oldPoints(NumProjects - 1)
                    ' Array.Copy copies references, so the same clsProject objects are moved into
                    ' their new slots rather than duplicated.
                    Array.Copy(Project, oldPoints, NumProjects)
                    ReDim Project(NumProjects - 1)
                    For i As Short = 0 To NumProjects - 1
                        Dim j As Short = Val(CType(frmVersions.lstVersions.Items(i), String).Substring(0, 2)) - 1
                        Project(i) = oldPoints(j)
                    Next i

                    FillProjectList()
                    ThisProject.ProjectData.Modified = True
                End If
            End With
            frmVersions.Dispose()
            frmVersions = Nothing
        End If
        StatusBarPanelText.Text = "This Project file contains " & NumProjects & " lab tests"
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when tests are loaded. No cancels; Yes closes the current project
    ''' before CreateTest starts a new one.
    ''' </summary>
    Private Sub NewFile()
        If NumProjects > 0 Then
            If MessageBox.Show("This will clear the existing project and " & _
                "create a new, empty project. Are you sure you want to " & _
                "continue?", "New Project", MessageBoxButtons.YesNo, _
                MessageBoxIcon.Exclamation) = DialogResult.No Then Exit Sub
            CloseFile()
        End If
        CreateTest()
    End Sub

    ''' <summary>
    ''' Opens a project file. The filter offers .bod, .fit and .wrk files, but only names ending in
    ''' .BOD (compared in upper case) are read; any other name reports an error. Unsaved changes are
    ''' offered for saving first, and declining leaves the current project as it was.
    ''' </summary>
    Private Sub OpenFile()
        With OpenFileDialog
            .DefaultExt = "bod"
            .Filter = "LtBod Files (*.bod)|*.bod|Original Time Series Files (*.fit)|*.fit|" & _
              "Modified Time Series Files (*.wrk)|*.wrk|All LtBod Files (*.bod,*.fit,*.wrk)|" & _
              "*.bod;*.fit;*.wrk"
            .CheckFileExists = True
            .AddExtension = True
            .Multiselect = False
            .ValidateNames = True
            If .ShowDialog() = DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                If .FileName.ToUpper Like "*.BOD" Then
                    ' The colon puts both statements on the If line, so the cursor is restored
                    ' before Exit Sub when the save prompt is declined.
                    If Not SaveIfModified() Then Me.Cursor = Cursors.Default : Exit Sub
                    Dim ipos As Integer
                    ' Open report windows are closed before the new project replaces the loaded
                    ' data.
                    CloseReportForms()
                    SaveForm()
                    ipos = _
                    If(ReadProject(.FileName, ProgressBar, StatusBarPanelText, False), 1, 0)
                    If ipos Then
                        FillProjectList()
                        ' Move current file to top of MRU
                        mru.AddFile(.FileName)
                        EnableMenus(True)
                        tabMain.SelectedIndex = 1
                    Else
                        CloseFile()
                    End If
                Else
                    ErrorMsg("Cannot load this type of file.", Nothing)
                End If
                ' The test count is shown after both success and failure. After CloseFile, it
                ' reflects whatever value NumProjects has then.
                StatusBarPanelText.Text = "This Project file contains " & _
                  NumProjects & " lab tests"
                Me.Cursor = Cursors.Default
            End If
        End With
    End Sub

#End Region

End Class
