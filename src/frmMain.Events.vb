' Handles the main form's lifetime and user input. Initialize builds the tabs, restores window,
' printer and graph settings from the registry, and opens a project named on the command line.
' frmMain_Closed writes the same settings back under the same keys. EnableMenus rebuilds the main
' tab set and switches menu and toolbar items as a file opens or closes. The change handlers for
' the test list and the main tabs call SaveForm before ThisProject changes or the page is redrawn,
' so edits land in the test they were made in.
Imports System.ComponentModel
Imports C1.Win.Chart.Annotation
Imports C1.Win.FlexGrid
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Rebuilds the main tabs and sets the enabled state of every file-dependent command from tf.
    ''' tpInformation is always shown; with tf the pages follow in this order, which gives General
    ''' index 1, Settings 2, LabData 3, Graphs 4 and Project 5, the indexes
    ''' tabMain_SelectedIndexChanged tests for.
    ''' </summary>
    Private Sub EnableMenus(tf As Boolean)
        Try
            ' Redraw of the tab control is held off while its pages are removed and added again,
            ' and resumed by UnlockWindow below.
            LockWindow(tabMain.Handle)
            ' Focus leaves the pages first: Mono's TabControl reads its selected tab while it removes the
            ' page holding the focus, and fails when that index is already gone.
            tabMain.Focus()
            tabMain.TabPages.Clear()
            tabMain.TabPages.Add(tpInformation)
            If tf = True Then
                tabMain.TabPages.Add(tpGeneral)
                tabMain.TabPages.Add(tpSettings)
                tabMain.TabPages.Add(tpLabData)
                tabMain.TabPages.Add(tpGraphs)
                tabMain.TabPages.Add(tpProject)
            End If
            tabMain.SelectedIndex = 1

            SetupEventHandler(Me)

            msFileText.Enabled = tf
            msFileExcel.Enabled = tf
            msFileSetup.Enabled = tf
            msFilePreview.Enabled = tf
            msFilePrint.Enabled = tf
            msFileSave.Enabled = tf
            msFileSaveAs.Enabled = tf
            msFileClose.Enabled = tf

            msAnalyzeSimple.Enabled = tf
            msAnalyzeMulti.Enabled = tf

            ' New stays enabled with no file open so a first test can be created; Remove and Order
            ' need at least two tests.
            msVersionNew.Enabled = True
            msVersionImport.Enabled = tf
            msVersionRemove.Enabled = (NumProjects > 1)
            msVersionOrder.Enabled = (NumProjects > 1)
            msVersionAdd.Enabled = tf
            msVersionSave.Enabled = tf

            msReportsGeneral.Enabled = tf
            msReportsBodData.Enabled = tf
            msReportsNitData.Enabled = tf
            msReportsMultiple.Enabled = tf
            msReportsOptions.Enabled = tf

            msToolsSynthetic.Enabled = tf

            cboVersion.Enabled = tf
            lblVersion.Enabled = tf
            ' For example, with the third of five tests selected the label reads "Test Name
            ' (3/5):".
            lblVersion.Text = IIf(cboVersion.SelectedIndex = -1, "Test Name:", String.Format("Test Name ({0}/{1}):", cboVersion.SelectedIndex + 1, cboVersion.Items.Count))

            tsBtnRunMult.Enabled = tf
            tsBtnClose.Enabled = tf
            tsBtnExcel.Enabled = tf
            tsBtnPreview.Enabled = tf
            tsBtnPrint.Enabled = tf
            tsBtnRun.Enabled = tf
            tsBtnMult.Enabled = tf
            tsBtnSave.Enabled = tf
            tsBtnRunMult.Enabled = tf
            UnlockWindow()

            ReadingButtonsEnabled = tf
            PrevReadingButtonsEnabled = True


        Catch ex As Exception
            ErrorMsg("", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Persists window position, the recent-files list, page margins and orientation, and each
    ''' graph's options. The keys and ranges must match the reads in Initialize, or a setting will
    ''' not come back on the next start.
    ''' </summary>
    Private Sub frmMain_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Try
            Dim pgSettings As PageSettings
            SaveWindowPos("LTBOD", Me)
            mru.SaveToRegistry()

            pgSettings = PageSettings
            SaveSetting("LTBOD", "PageSettings", "Left", pgSettings.Margins.Left)
            SaveSetting("LTBOD", "PageSettings", "Right", pgSettings.Margins.Right)
            SaveSetting("LTBOD", "PageSettings", "Top", pgSettings.Margins.Top)
            SaveSetting("LTBOD", "PageSettings", "Bottom", pgSettings.Margins.Bottom)
            SaveSetting("LTBOD", "PageSettings", "Landscape", pgSettings.Landscape)

            ' Loops over every enumGraphOptions value from DataGraph through MDLStudentCurveGraph,
            ' using the enum name in the registry section, as in "GraphOptions_DataGraph".
            For ix As enumGraphOptions = enumGraphOptions.DataGraph To enumGraphOptions.MDLStudentCurveGraph
                With GraphOptions(ix)
                    Dim key As String = "GraphOptions_" & [Enum].GetName(GetType(enumGraphOptions), ix)
                    SaveSetting("LTBOD", key, "Display_flyovers", .Display_flyovers)
                    SaveSetting("LTBOD", key, "Colored_background", .Colored_background)
                    SaveSetting("LTBOD", key, "Monochrome_plots", .Monochrome_plots)
                    SaveSetting("LTBOD", key, "AutoX", .AutoX)
                    SaveSetting("LTBOD", key, "MinX", .MinX)
                    SaveSetting("LTBOD", key, "MaxX", .MaxX)
                    SaveSetting("LTBOD", key, "AutoY", .AutoY)
                    SaveSetting("LTBOD", key, "MinY", .MinY)
                    SaveSetting("LTBOD", key, "MaxY", .MaxY)
                    SaveSetting("LTBOD", key, "Footnote", .Footnote)

                End With
            Next 'for enumGraphOptions

        Catch ex As Exception
            ErrorMsg("", ex)
        End Try
    End Sub

    Private Sub frmMain_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Mono validates every field of the form before closing and comes here already cancelled
        ' when one fails (the empty concentration box of salinity off), so the answer is set
        ' either way.
        e.Cancel = Not SaveIfModified()
    End Sub

    ''' <summary>
    ''' Runs after the form is gone; a non-empty ShutdownCommandline is started as a separate
    ''' process.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If ShutdownCommandline <> "" Then
            Process.Start(ShutdownCommandline)
        End If
    End Sub

    Private Sub frmMain_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress

        ' Enter is swallowed in a plain TextBox, matched by exact type, except the comments box,
        ' which keeps Enter for new lines.
        If e.KeyChar = vbCr AndAlso ActiveControl IsNot Nothing AndAlso ActiveControl.GetType Is GetType(TextBox) AndAlso ActiveControl.Name <> txtProjComments.Name Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Makes Enter act like Tab, and Shift+Enter like Shift+Tab. The grids, their in-cell editors
    ''' (whose parent is the grid) and the comments box are left out, because they use Enter
    ''' themselves.
    ''' </summary>
    Private Sub frmMain_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        If ActiveControl Is Nothing Then Exit Sub
        If (e.KeyCode = Keys.Enter) And
                Not (ActiveControl.GetType Is GetType(MyFlexGrid) Or ActiveControl.Parent.GetType Is GetType(MyFlexGrid) Or
                ActiveControl.Name = txtProjComments.Name) Then _
            SelectNextControl(ActiveControl, Not e.Shift, True, True, True)

    End Sub

    ''' <summary>
    ''' Sets up the form once at start-up, then opens the project named on the command line, if any.
    ''' A failure anywhere ends the remaining steps and only shows the error.
    ''' </summary>
    Friend Sub Initialize()
        Dim i As Integer

        Try

            colfrmReport = New Collection

            'change the vertical bar into a Carriage Return
            For i = 0 To tabMain.TabPages.Count - 1
                tabMain.TabPages(i).Text = tabMain.TabPages(i).Text.Replace("|", Environment.NewLine)
            Next i

            Dim tabInf = Me.tabInfo
            ' The order of these pages fixes the indexes used by the arrays in
            ' tabInfo_SelectedIndexChanged.
            ' Each page is taken out and added at the end, since Mono's TabPages(i) = page
            ' fails for a page that the control already holds.
            For Each tp As TabPage In {tpWatermark, tpIntroduction, tpPrimer, tpLabProcedures, tpTestDesign, tpDataEntry, tpReading}
                tabInf.TabPages.Remove(tp)
                tabInf.TabPages.Add(tp)
            Next
            ' Starts with only the Information page and file commands disabled, until a project is
            ' loaded.
            EnableMenus(False)
            GetWindowPos("LTBOD", Me)

            ' Keeps up to 9 recent files in the same registry area used by GetSetting and
            ' SaveSetting; picking one calls mnuFileMRU1_Click.
            mru = New clsMruStripMenu(msFileMru, AddressOf mnuFileMRU1_Click, "Software\VB and VBA Program Settings\LtBod", 9)
            mru.LoadFromRegistry()

            PageSettings = New PageSettings
            PrinterSettings = New PrinterSettings

            ' Get Printer settings out of registry
            With PageSettings
                ' The defaults apply when no value is stored: 50 for left, right and top, 100 for
                ' bottom. Val turns the stored strings into numbers.
                .Margins.Left = Val(GetSetting("LTBOD", "PageSettings", "Left", 50))
                .Margins.Right = Val(GetSetting("LTBOD", "PageSettings", "Right", 50))
                .Margins.Top = Val(GetSetting("LTBOD", "PageSettings", "Top", 50))
                .Margins.Bottom = Val(GetSetting("LTBOD", "PageSettings", "Bottom", 100))
                .Landscape = GetSetting("LTBOD", "PageSettings", "Landscape", False)
            End With


            ' Graphic Options
            OutputTo = CType((GetSetting("LTBOD", "Reports", "Output", CStr(0))), enumOutput)

            For ix As enumGraphOptions = enumGraphOptions.DataGraph To enumGraphOptions.MDLStudentCurveGraph
                With GraphOptions(ix)
                    Dim key As String = "GraphOptions_" & [Enum].GetName(GetType(enumGraphOptions), ix)
                    ' The defaults are written as strings and converted on assignment, so a first
                    ' run shows flyovers and a colored background, plotting in color with
                    ' automatic axes.
                    .Display_flyovers = GetSetting("LTBOD", key, "Display_flyovers", "True")
                    .Colored_background = GetSetting("LTBOD", key, "Colored_background", "True")
                    .Monochrome_plots = GetSetting("LTBOD", key, "Monochrome_plots", "False")
                    .AutoX = GetSetting("LTBOD", key, "AutoX", "True")
                    .MinX = Val(GetSetting("LTBOD", key, "MinX", 0))
                    .MaxX = Val(GetSetting("LTBOD", key, "MaxX", 0))
                    .AutoY = GetSetting("LTBOD", key, "AutoY", "True")
                    .MinY = Val(GetSetting("LTBOD", key, "MinY", 0))
                    .MaxY = Val(GetSetting("LTBOD", key, "MaxY", 0))
                    .Footnote = GetSetting("LTBOD", key, "Footnote", "")

                End With
            Next

            For Each c As ToolStripItem In msHelp.DropDownItems
                ' Turns the two characters \t written in the Help menu texts into a real tab
                ' character.
                c.Text = c.Text.Replace("\t", vbTab)
            Next

            ReplaceTooltipAndHelpText(Me, ToolTip, HelpProvider)

            SetupEventHandler(Me)

            ' Help and document folders come from fixed development paths under the debugger, and
            ' otherwise from the help folder beside the executable. Every document path below is
            ' built from DocDir.
            If Debugger.IsAttached Then
                HelpDir = "D:\Projects-TALVONOR 2022\HTML Help\LtBod\"
                DocDir = "D:\Projects-TALVONOR 2022\LtBod\document\"
            Else
                HelpDir = Application.StartupPath & "\help\"
                DocDir = Application.StartupPath & "\help\"
            End If

            Introduction = DocDir & "LtBod Introduction.pdf"
            VersionFile = DocDir & "Version History.txt"
            ManualFileEPA = DocDir & "LtBod TALVONOR.pdf"
            ManualFileTALVONOR = DocDir & "TALVONOR-LtbodTestSpecifications.pdf"
            ManualFileStdMethods = DocDir & "StdMeth20thEdition.pdf"
            ManualFileNCDENR = DocDir & "NC SOP 5 LtBod Procedure.pdf"
            WorksheetFile1 = DocDir & "LtBodAnalysisWorksheet.pdf"
            WorksheetFile2 = DocDir & "LtBod-DoLabData.pdf"
            WorksheetFile3 = DocDir & "LtBod-NitrLabData.pdf"
            WorksheetFile4 = DocDir & "LtBodLabSampleSubmittalForm.xlt"

            cboVersion.Items.Clear()
            SetupChartContextMenu(chtData, False, False)
            StatusBarPanelText.Text =
                "Select File|Open to open an existing project or Lab Test | Create New to create a new one."

            tabMain.Select()

            lyrData = New AnnotationLayer(chtData)

            ' Command() gives the raw command-line text; quotes are stripped so that a quoted path
            ' with spaces can be opened.
            FileName = Command().Replace("""", "")
            If FileName <> "" Then
                WriteProgress(0, 100, "", Me)
                Dim ActiverLow As Integer = 0
                ' ActiverLow is passed in and receives the index of the test to make active. The
                ' bounds check below keeps an out-of-range index from being selected.
                If ReadProject(FileName, ProgressBar, StatusBarPanelText, False, ActiverLow) Then
                    ' The list is filled first, so the active test can be selected in it.
                    FillProjectList()
                    If cboVersion.Items.Count > 0 AndAlso ActiverLow <= cboVersion.Items.Count - 1 Then
                        cboVersion.SelectedIndex = ActiverLow
                        ThisProject = Project(ActiverLow)
                    End If
                    mru.AddFile(FileName)

                    tabMain.SelectedIndex = 1
                    StatusBarPanelText.Text = String.Format("This Project file contains {0} lab tests", NumProjects)

                Else
                    ' A failed read closes whatever was partly loaded, so the form goes back to
                    ' its no-file state.
                    CloseFile()
                End If
                WriteProgress(100, 100, "", Nothing)
            End If

            ' The first parameter is checked by default, so the data graph shows something on
            ' first display.
            lstParameters.SetItemChecked(0, True)

        Catch ex As Exception
            ErrorMsg("", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Walks the whole control tree recursively, including inside fg controls, and puts error icons
    ''' at the top right of every control whose name starts with "fg".
    ''' </summary>
    Private Sub SetFGErrorProviderAlignment(ByVal CtlParent As Control)
        For Each ctl As Control In CtlParent.Controls
            If ctl.Name Like "fg*" Then ErrorProvider.SetIconAlignment(ctl, ErrorIconAlignment.TopRight)
            SetFGErrorProviderAlignment(ctl)
        Next ctl
    End Sub

    ''' <summary>
    ''' Shared by both buttons: Show All checks every parameter and Show None clears them all. The
    ''' graph is then drawn once, after all items are changed.
    ''' </summary>
    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShowAll.Click, btnShowNone.Click
        Dim i As Integer,
            tf As Boolean = CType(sender, Button) Is btnShowAll

        For i = 0 To lstParameters.Items.Count - 1
            lstParameters.SetItemChecked(i, tf)
        Next

        DrawGraph()
    End Sub

    Private Sub btnSortBod_Click(sender As Object, e As EventArgs)

        ' Sorts the BOD grid ascending on column 1.
        fgBOD.Sort(SortFlags.Ascending, 1)

    End Sub

    ''' <summary>
    ''' With zero or one test there is nothing to switch to, so the handler returns before saving or
    ''' updating the label.
    ''' </summary>
    Private Sub cboVersion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboVersion.SelectedIndexChanged
        If cboVersion.Items.Count <= 1 Then
            Exit Sub
        End If

        ' The form is saved into the test shown until now before ThisProject is replaced; in the
        ' other order, the edits would be written into the newly chosen test. ActiveVersionNumber
        ' is -1 when no test was loaded yet.
        If ActiveVersionNumber <> -1 Then SaveForm()

        If cboVersion.SelectedIndex <> -1 Then
            ThisProject = Project(cboVersion.SelectedIndex)
            LoadForm(False, Nothing)
            cboVersion.ToolTipText = ThisProject.ProjectData.Name
        End If
        ActiveVersionNumber = cboVersion.SelectedIndex

        lblVersion.Text = IIf(cboVersion.SelectedIndex = -1, "Test Name:", String.Format("Test Name ({0}/{1}):", cboVersion.SelectedIndex + 1, cboVersion.Items.Count))
    End Sub

    Private Sub cboVersion_Click(sender As Object, e As EventArgs) Handles cboVersion.Click
        ' Any click on the test list marks the current test modified, even without a change of
        ' selection.
        ThisProject.ProjectData.Modified = True
    End Sub

    ''' <summary>
    ''' Enables the salinity controls to match the check box; switching salinity on selects the
    ''' salinity-measurement option as the default.
    ''' </summary>
    Private Sub chkSalinity_CheckedChanged(sender As Object, e As EventArgs) Handles chkSalinity.CheckedChanged
        Dim val As Boolean
        val = chkSalinity.Checked
        optSampleConductivityMeasurement.Enabled = val
        optSampleSalinityMeasurement.Enabled = val
        optEnterCorrectionFactorDirectly.Enabled = val
        lblConcentration.Enabled = val
        txtConcentration.Enabled = val
        lblTemperature.Enabled = val
        lblTemperature.Enabled = val
        If val Then optSampleSalinityMeasurement.Checked = True
    End Sub

    Private Sub lstParameters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTests.SelectedValueChanged, lstParameters.SelectedValueChanged, lstParameters.SelectedIndexChanged, chkLegend.CheckedChanged, chkAxes.CheckedChanged
        DrawGraph()
    End Sub

    Private Sub lstTests_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTests.SelectedIndexChanged
        DrawGraph()
    End Sub

    ''' <summary>
    ''' Also runs on the salinity check box. It refreshes the label and value of the concentration
    ''' box from the stored salinity data of ThisProject for the chosen option: SCFUser for a direct
    ''' correction factor, Salinity for a salinity reading and Cond otherwise. Temperature can be
    ''' edited only when the factor is not entered directly.
    ''' </summary>
    Private Sub opt_CheckedChanged(sender As Object, e As EventArgs) Handles optEnterCorrectionFactorDirectly.CheckedChanged, optSampleSalinityMeasurement.CheckedChanged, optSampleConductivityMeasurement.CheckedChanged, chkSalinity.CheckedChanged
        Dim tf As Boolean

        With ThisProject.ProjectData.Salinity
            tf = chkSalinity.Checked
            lblTemperature.Enabled = tf
            txtTemperature.Enabled = tf
            lblConcentration.Enabled = tf
            txtConcentration.Enabled = tf
            If tf Then
                tf = Not optEnterCorrectionFactorDirectly.Checked
                lblTemperature.Enabled = tf
                txtTemperature.Enabled = tf
                txtTemperature.Text = .Temp
                If optEnterCorrectionFactorDirectly.Checked Then
                    lblConcentration.Text = "Correction Factor:"
                    txtConcentration.Text = .SCFUser
                ElseIf optSampleSalinityMeasurement.Checked Then
                    lblConcentration.Text = "Salinity at 25°C (mg/L):"
                    txtConcentration.Text = .Salinity
                Else
                    lblConcentration.Text = "Conductivity at 25°C (uMhos):"
                    txtConcentration.Text = .Cond
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Owner-draws each tab header as centered blue text in Segoe UI 10. The area is moved down 2
    ''' pixels, and the font and format are disposed after each draw.
    ''' </summary>
    Private Sub TabMain_DrawItem(sender As Object, e As DrawItemEventArgs) Handles tabMain.DrawItem

        ' Get the item from the collection.
        Dim thisTab As TabPage, r As Rectangle = e.Bounds
        thisTab = tabMain.TabPages(e.Index)
        Dim rectf As New RectangleF(r.X, r.Y + 2, r.Width, r.Height - 2)

        ' Get the real bounds for the tab rectangle.
        Dim tabTextArea As RectangleF = rectf

        ' Find out what the tab is.
        Dim headerText As String = thisTab.Text

        ' Draw the text.
        Using stringF As New StringFormat()
            stringF.Alignment = StringAlignment.Center
            Using f As New Font("Segoe UI", 10, FontStyle.Regular)
                e.Graphics.DrawString(headerText, f, Brushes.Blue, tabTextArea, stringF)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Does nothing until a project is loaded. Index 3 is the lab data page and index 4 the graphs
    ''' page, by the order EnableMenus adds them.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged
        If ThisProject Is Nothing Then Exit Sub

        If ItemIn(tabMain.SelectedIndex, 3) Then
            SaveForm()
            ' Saving and then loading at once refreshes the page from the project data just saved.
            LoadForm(False, Nothing)
        ElseIf ItemIn(tabMain.SelectedIndex, 4) Then
            SaveForm()
            If cboVersion.SelectedIndex <> -1 Then
                With lstTests
                    ' ClearSelected drops the highlight only; checks set before on other tests
                    ' stay, and the current test is checked in addition.
                    .ClearSelected()
                    .SetItemChecked(cboVersion.SelectedIndex, True)
                End With
                DrawGraph()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user edit the data graph's options, then redraws with them.
    ''' </summary>
    Private Sub btnOptions_Click(sender As Object, e As EventArgs) Handles btnOptions.Click
        SetGraphOptions(enumGraphOptions.DataGraph)
        DrawGraph()
    End Sub

    ''' <summary>
    ''' Loads the help text of an information page only on its first visit. Both arrays are indexed
    ''' by tab index, and index 0 has no text. A failed load leaves the box empty, so the next visit
    ''' tries again.
    ''' </summary>
    Private Sub tabInfo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabInfo.SelectedIndexChanged
        Dim textboxes = New RichTextBox() {Nothing, rtxtIntroduction, rtxtPrimer, rtxtProcedures, rtxtTestDesign, rtxtDataEntry, rtxtReading, rtxtDataDescription},
            rtfFiles = New String() {"", "LtBodIntroduction", "LtBodPrimer", "LtBodLabProcedures", "LtBodTestDesign", "LtBodDataEntry", "LtBodReadingList", "LtBodDataDescription"}
        If tabInfo.SelectedIndex > 0 Then
            Dim rtf As RichTextBox = textboxes(tabInfo.SelectedIndex)
            If String.IsNullOrEmpty(rtf.Text) Then
                Dim filn As String = DocDir & rtfFiles(tabInfo.SelectedIndex) & ".rtf"
                Try
                    ' The box is writable only for the load and made read-only again after it.
                    rtf.ReadOnly = False
                    rtf.LoadFile(filn)
                    rtf.ReadOnly = True
                Catch ex As Exception
                    ErrorMsg("Unable to load help text file: " & filn, ex)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form is first saved into the current test, after a copy of its data is kept in
    ''' LastProjectData. Every test is then recalculated in list order, stopping with False at the
    ''' first one whose CalcProcess fails. On success the selected test is made current again.
    ''' </summary>
    Private Function CalcModel() As Boolean
        Dim rv As Boolean,
            ix As Integer

        ThisProject.LastProjectData = ThisProject.ProjectData _
                                          .Copy()
        SaveForm()

        For ix = 0 To NumProjects - 1
            rv = Project(ix).CalcProcess()
            If Not rv Then
                CalcModel = False
                Exit Function
            End If
        Next


        ThisProject = Project(cboVersion.SelectedIndex)
        CalcModel = True
    End Function


    ''' <summary>
    ''' Maps a fit-method text by prefix pattern. "First*Logistics*" must be tested before "First*",
    ''' which would match it too. Text matching no pattern leaves the enum's default zero value.
    ''' </summary>
    Private Function GetFitMethod(s As String) As clsProject.enumFitMethod

        If s Like "First*Logistics*" Then
            GetFitMethod = clsProject.enumFitMethod.FirstOrderPlusLogistics
        ElseIf s Like "First*" Then
            GetFitMethod = clsProject.enumFitMethod.FirstOrder
        ElseIf s Like "Log*" Then
            GetFitMethod = clsProject.enumFitMethod.Logistics
        ElseIf s Like "Dual*" Then
            GetFitMethod = clsProject.enumFitMethod.DualFirstOrder
        ElseIf s Like "Lagged*" Then
            GetFitMethod = clsProject.enumFitMethod.LaggedFirstOrder
        End If

    End Function


    ''' <summary>
    ''' Returns True when closing may go on: nothing changed, the user chose Yes (after saving) or
    ''' No. Cancel returns False, and frmMain_Closing cancels the close.
    ''' </summary>
    Private Function SaveIfModified() As Boolean
        Dim rv As DialogResult

        Try
            ' A grid edit still in progress is committed first, so its change counts toward
            ' Modified.
            If ActiveControl IsNot Nothing AndAlso TypeOf ActiveControl.Parent Is MyFlexGrid Then DirectCast(ActiveControl.Parent, MyFlexGrid).FinishEditing()
            Dim ProjectModified As Boolean = False
            ' Tests are checked one by one; any single modified test is enough to ask.
            For ix As Integer = 0 To NumProjects - 1
                With Project(ix)
                    If .ProjectData.Modified Then ProjectModified = True
                End With
            Next ix

            If ProjectModified Then
                rv = MessageBox.Show("The contents of the project have changed." & vbCr & vbCr &
                      "Do you want to save the changes?", "LtBod", MessageBoxButtons.YesNoCancel,
                      MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

                Select Case rv
                    Case DialogResult.Yes
                        SaveFile()
                        Return True
                    Case DialogResult.No
                        Return True
                    Case DialogResult.Cancel
                        Return False
                End Select
            Else
                Return True
            End If

        Catch ex As Exception
            ErrorMsg("An error occurred in SaveIfModified", ex)
            ' An error here still allows the close to go on.
            Return True
        End Try

    End Function

End Class
