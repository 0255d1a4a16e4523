' Runs the main project window of the Long-Term BOD Analysis Editor. It switches the tab pages,
' menus and toolbar between a no-file state and an open-project state, loads saved settings at
' startup and writes them back on close, and sends edits, graph requests and analysis runs to the
' shared Project array and to the test currently shown in ThisProject. Initialize must run before
' the form is used, because it creates colfrmReport, the MRU list, the page settings and the graph
' defaults that the close handlers and analysis methods read. Switching tests or tabs calls
' SaveForm before LoadForm or DrawGraph, so control values are written back before other data is
' displayed.
Option Explicit On
Option Strict On

Imports LtBOD.modCommon
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'MDIChild form variables

    Private Sub EnableMenus(ByVal tf As Boolean)

        ' Switches the window between its no-file state (tf False) and its open-project state (tf
        ' True). The tab strip is rebuilt while LockWindow is in effect, menu and toolbar items
        ' follow tf, and bEnableEvents and bNewReport are set last, after UnlockWindow.
        LockWindow(tabMain.Handle)

        'Remove all tabs except information
        tabMain.TabPages.Clear()
        ' The information tab is always present. Clear followed by Add rebuilds the page order, so
        ' with tf True the indexes are Information 0, General 1, Settings 2, Lab Data 3, Graphs 4
        ' and Project 5, which tabMain_SelectedIndexChanged relies on.
        tabMain.TabPages.Add(tpInformation)

        If tf Then
            tabMain.TabPages.Add(tpGeneral)
            tabMain.TabPages.Add(tpSettings)
            tabMain.TabPages.Add(tpLabData)
            tabMain.TabPages.Add(tpGraphs)
            tabMain.TabPages.Add(tpProject)
        End If

        tabMain.SelectedIndex = 1
        SetupEventHandler(Me)

        'Enable childsafe menu items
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
        ' New test stays available even with no file open. Remove and Order need at least two
        ' tests: with NumProjects = 1 both are disabled, and with 2 both are enabled whatever tf
        ' is.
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

        'Enable childsafe toolbar drop-downs
        cboVersion.Enabled = tf
        lblVersion.Enabled = tf
        ' Shows the position of the selected test: SelectedIndex 2 with 5 items gives "Test Name
        ' (3/5):", and with nothing selected (-1) the plain label is used. IIf evaluates both
        ' branches, so the Format call runs either way.
        lblVersion.Text = IIf(cboVersion.SelectedIndex = -1, "Test Name:", String.Format("Test Name ({0}/{1}):", cboVersion.SelectedIndex + 1, cboVersion.Items.Count)).ToString

        'Enable childsafe toolbar buttons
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

        ' bEnableEvents follows tf, and bNewReport is raised on every call, after the window is
        ' unlocked.
        bEnableEvents = tf
        bNewReport = True

    End Sub

    ''' <summary>
    ''' Persists the window position, the MRU list, the page margins and orientation, and each
    ''' graph's options under the "LTBOD" application name. These are the same section and key names
    ''' Initialize reads, so the names here and there must stay matched.
    ''' </summary>
    Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        'Persist window position on screen
        SaveWindowPos("LTBOD", Me)
        mru.SaveToRegistry()

        'Save page settings, graph options
        With PageSettings
            ' Margins are stored as text and parsed with Val in Initialize. A missing value falls
            ' back to 50, or to 100 for Bottom.
            SaveSetting("LTBOD", "PageSettings", "Left", CStr(.Margins.Left))
            SaveSetting("LTBOD", "PageSettings", "Right", CStr(.Margins.Right))
            SaveSetting("LTBOD", "PageSettings", "Top", CStr(.Margins.Top))
            SaveSetting("LTBOD", "PageSettings", "Bottom", CStr(.Margins.Bottom))
            SaveSetting("LTBOD", "PageSettings", "Landscape", CStr(.Landscape))
        End With

        ' Walks every enum value from DataGraph through NitrateGraph, so GraphOptions needs an
        ' entry for each. The section name comes from the enum member name, e.g.
        ' "GraphOptions_DataGraph", so renaming a member leaves its saved settings unread.
        For G As enumGraphOptions = enumGraphOptions.DataGraph To enumGraphOptions.NitrateGraph
            With GraphOptions(CInt(G))
                Dim strKey As String = "GraphOptions_" & [Enum].GetName(GetType(enumGraphOptions), G)
                SaveSetting("LTBOD", strKey, "Display_flyovers", CStr(.Display_flyovers))
                SaveSetting("LTBOD", strKey, "Colored_background", CStr(.Colored_background))
                SaveSetting("LTBOD", strKey, "Monochrome_plots", CStr(.Monochrome_plots))
                SaveSetting("LTBOD", strKey, "AutoX", CStr(.AutoX))
                SaveSetting("LTBOD", strKey, "MinX", CStr(.MinX))
                SaveSetting("LTBOD", strKey, "MaxX", CStr(.MaxX))
                SaveSetting("LTBOD", strKey, "AutoY", CStr(.AutoY))
                SaveSetting("LTBOD", strKey, "MinY", CStr(.MinY))
                SaveSetting("LTBOD", strKey, "MaxY", CStr(.MaxY))
                SaveSetting("LTBOD", strKey, "Footnote", .Footnote)
            End With
        Next

    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing is cancelled only when the user picks Cancel in the save prompt. Yes saves, No
        ' discards, and both let the form close.
        If Not SaveIfModified() Then e.Cancel = True
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Starts an external command after the form has closed, and only when ShutdownCommandline
        ' holds text. The started process is not waited on.
        If (ShutdownCommandline <> "") Then
            Dim sh As Process
            sh = Process.Start(ShutdownCommandline)
        End If
    End Sub

    Private Sub frmMain_KeyPress(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        'Catch enter key so that pressing enter in text fields in the ProjComments tab
        'does not close the tab and move to the next.
        If e.KeyChar = vbCr AndAlso Not ActiveControl Is Nothing AndAlso (ActiveControl.GetType Is GetType(TextBox)) AndAlso _
            ActiveControl.Name <> txtProjComments.Name Then
            ' Marks Enter as handled in every plain TextBox except txtProjComments, so the
            ' comments box can still take new lines. The type test is exact, so subclasses of
            ' TextBox are not matched.
            e.Handled = True
        End If

    End Sub

    Private Sub frmMain_KeyUp(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        'If enter was pressed and not in a text window, move to next control instead of beeping
        If Not ActiveControl Is Nothing AndAlso e.KeyCode = Keys.Enter AndAlso Not (ActiveControl.GetType Is GetType(MyFlexGrid)) AndAlso _
            Not (ActiveControl.Parent.GetType Is GetType(MyFlexGrid)) AndAlso ActiveControl.Name <> txtProjComments.Name Then
            ' Moves forward on Enter and backward on Shift+Enter, counting only tab stops,
            ' descending into containers and wrapping past the last control. Grids, their in-cell
            ' editors (controls whose Parent is a MyFlexGrid) and the comments box are left to
            ' handle Enter themselves.
            Me.SelectNextControl(ActiveControl, Not e.Shift, True, True, True)
        End If

    End Sub

    ''' <summary>
    ''' Prepares the form at startup: it creates the report collection, formats the tabs, reads
    ''' saved settings, sets the document paths and opens a project named on the command line.
    ''' EnableMenus(False) runs before any file is read, and a successful read then moves to the
    ''' General tab.
    ''' </summary>
    Friend Sub Initialize()

        colfrmReport = New Collection

        Dim I As Short

        'Allow multi-line tab names
        With tabMain
            For I = 0 To CShort(.TabPages.Count - 1)
                ' A "|" in a designer tab caption becomes a line break, so "Lab|Data" is drawn on
                ' two lines by TabMain_DrawItem.
                .TabPages.Item(I).Text = .TabPages.Item(I).Text.Replace("|", Environment.NewLine)
            Next
        End With

        'Set tab order on the main information tab
        With CType(tabInfo, TabControl)
            ' Fixes each page to an index, giving the order that tabInfo_SelectedIndexChanged maps
            ' to its RichTextBox and file arrays. Index 0 is the watermark page, which has no
            ' file.
            .TabPages.Item(0) = tpWatermark
            .TabPages.Item(1) = tpIntroduction
            .TabPages.Item(2) = tpPrimer
            .TabPages.Item(3) = tpLabProcedures
            .TabPages.Item(4) = tpTestDesign
            .TabPages.Item(5) = tpDataEntry
            .TabPages.Item(6) = tpReading
        End With

        'Show application menu but no tabs
        EnableMenus(False)

        'Get window position and restore it
        GetWindowPos("LTBOD", Me)

        'Set up MRU
        mru = New clsMruStripMenu(msFileMru, _
                    New clsMruStripMenu.ClickedHandler(AddressOf mnuFileMRU1_Click), _
                    "Software\VB and VBA Program Settings\LTBOD", _
                    9)
        ' The MRU list holds at most 9 entries and uses the same registry path under which
        ' SaveSetting stores "LTBOD" values. It is filled here, and mru.SaveToRegistry in
        ' frmMain_Closed writes it back.
        mru.LoadFromRegistry()

        'Set up page settings
        PageSettings = New PageSettings
        PrinterSettings = New PrinterSettings
        With PageSettings
            ' Margins are in hundredths of an inch, so the defaults give half-inch side and top
            ' margins and a one-inch bottom margin. Val returns 0 for text that does not start
            ' with a number, while CBool on the Landscape value throws if the stored text is not a
            ' Boolean.
            .Margins.Left = CInt(Val(GetSetting("LTBOD", "PageSettings", "Left", CStr(50))))
            .Margins.Right = CInt(Val(GetSetting("LTBOD", "PageSettings", "Right", CStr(50))))
            .Margins.Top = CInt(Val(GetSetting("LTBOD", "PageSettings", "Top", CStr(50))))
            .Margins.Bottom = CInt(Val(GetSetting("LTBOD", "PageSettings", "Bottom", CStr(100))))
            .Landscape = CBool(GetSetting("LTBOD", "PageSettings", "Landscape", CStr(False)))
        End With

        'Get report options
        OutputTo = CType(GetSetting("LTBOD", "Reports", "Output", CStr(0)), enumOutput)

        'Load graph defaults
        For G As enumGraphOptions = enumGraphOptions.DataGraph To enumGraphOptions.NitrateGraph
            ' Mirrors the save loop in frmMain_Closed. The defaults are flyovers and colored
            ' background on, monochrome off, both axes automatic with limits of 0, and no
            ' footnote.
            With GraphOptions(CInt(G))
                Dim strKey As String = "GraphOptions_" & [Enum].GetName(GetType(enumGraphOptions), G)
                .Display_flyovers = CBool(GetSetting("LTBOD", strKey, "Display_flyovers", "True"))
                .Colored_background = CBool(GetSetting("LTBOD", strKey, "Colored_background", "True"))
                .Monochrome_plots = CBool(GetSetting("LTBOD", strKey, "Monochrome_plots", "False"))
                .AutoX = CBool(GetSetting("LTBOD", strKey, "AutoX", "True"))
                .MinX = CSng(Val(GetSetting("LTBOD", strKey, "MinX", CStr(0))))
                .MaxX = CSng(Val(GetSetting("LTBOD", strKey, "MaxX", CStr(0))))
                .AutoY = CBool(GetSetting("LTBOD", strKey, "AutoY", "True"))
                .MinY = CSng(Val(GetSetting("LTBOD", strKey, "MinY", CStr(0))))
                .MaxY = CSng(Val(GetSetting("LTBOD", strKey, "MaxY", CStr(0))))
                .Footnote = GetSetting("LTBOD", strKey, "Footnote", "")
            End With
        Next

        'need to fix escape codes for tabs
        For Each tsHeading As ToolStripItem In msHelp.DropDownItems
            ' Designer menu text holds a literal backslash followed by t, which is replaced here
            ' by a real tab character.
            tsHeading.Text = tsHeading.Text.Replace("\t", vbTab)
        Next

        ReplaceTooltipAndHelpText(Me, ToolTip, HelpProvider)

        SetupEventHandler(Me)

        'Set paths for object sources
        If Debugger.IsAttached Then
            HelpDir = "C:\Projects-Upgrade\04119-1\html help\LtBod\"
            DocDir = "C:\Projects-Upgrade\04119-1\document\"
        Else
            ' Without a debugger attached, help and documents are looked up in a help folder under
            ' the executable's directory, and HelpDir and DocDir both point there.
            HelpDir = Application.StartupPath & "\help\"
            DocDir = Application.StartupPath & "\help\"
        End If

        'Set paths to help and manual files
        HelpFile = HelpDir & "LtBod.chm"
        ' Every document path is built from DocDir, so the branch above must run first.
        VersionFile = DocDir & "Version History.txt"
        ManualFileEPA = DocDir & "LtBod EPD.pdf"
        ManualFileEPD = DocDir & "EPD-LtbodTestSpecifications.pdf"
        ManualFileStdMethods = DocDir & "StdMeth20thEdition.pdf"
        ManualFileNCDENR = DocDir & "NC SOP 5 LtBod Procedure.pdf"
        WorksheetFile1 = DocDir & "LtBodAnalysisWorksheet.pdf"
        WorksheetFile2 = DocDir & "LtBod-DoLabData.pdf"
        WorksheetFile3 = DocDir & "LtBod-NitrLabData.pdf"
        WorksheetFile4 = DocDir & "LtBodLabSampleSubmittalForm.xlt"

        'Clear combo box in case there something from designer
        cboVersion.Items.Clear()

        'Set up flyovers for charts
        SetupChartContextMenu(chtData, False, False)

        'Set initial status bar
        StatusBarPanelText.Text = "Select File|Open to open an existing project or Lab Test | Create New to create a new one."
        ' The owner-drawn style makes the panel raise StatusBar1.DrawItem, where Reposition lays
        ' the progress bar over it.
        StatusBarPanelProgress.Style = StatusBarPanelStyle.OwnerDraw

        'Go to the Information tab
        tabMain.Select()

        'Check command line
        FileName = Command().Replace("""", "")
        ' FileName holds the command-line text with the quotes removed, so a quoted path
        ' containing spaces becomes a plain file name. An empty command line skips loading.
        If FileName <> "" Then
            WriteProgress(0, 100, "", Me)
            ' On a successful read, the test list is filled, the file joins the MRU list and the
            ' General tab is shown. On failure, CloseFile resets the window, and it first runs the
            ' save prompt if any test is flagged as modified.
            If ReadProject(FileName, ProgressBar, StatusBarPanelText, False) Then
                'Create dropdowns
                FillProjectList()
                'Add it to the most recently used list
                mru.AddFile(FileName)
                'Go to the general tab
                tabMain.SelectedIndex = 1
                'Display file
                StatusBarPanelText.Text = String.Format("This Project file contains {0} lab tests", NumProjects)
            Else
                CloseFile()
            End If
            ' Progress is reported from 0 to 100 around the read, whatever its outcome.
            WriteProgress(100, 100, "", Nothing)
        End If

        lstParameters.SetItemChecked(0, True)

    End Sub

    ''' <summary>
    ''' Runs each time the owner-drawn status panel is painted. It moves the ProgressBar into
    ''' StatusBar1 and sizes it to the panel's bounds, so the bar tracks the panel on every repaint.
    ''' </summary>
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles StatusBar1.DrawItem
        ProgressBar.Parent = StatusBar1
        ProgressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
        ProgressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first from CtlParent and puts the error icon at the top-right
    ''' of every control whose name starts with "fg", at any depth. The recursion runs for every
    ''' child, not just for the matches.
    ''' </summary>
    Private Sub SetFGErrorProviderAlignment(ByVal CtlParent As Control)

        Dim Ctl As Control
        For Each Ctl In CtlParent.Controls
            If Ctl.Name Like "fg*" Then
                ErrorProvider.SetIconAlignment(Ctl, ErrorIconAlignment.TopRight)
            End If
            SetFGErrorProviderAlignment(Ctl)
        Next Ctl
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowNone.Click, btnShowAll.Click

        ' One handler serves both buttons, and the sender decides the state: Show All checks every
        ' parameter and Show None unchecks them all. The graph is then redrawn once.
        Dim bShow As Boolean = (CType(sender, Button) Is btnShowAll)

        For i As Short = 0 To CShort(lstParameters.Items.Count - 1)
            lstParameters.SetItemChecked(i, bShow)
        Next

        DrawGraph()

    End Sub

    Private Sub btnSortBod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        fgBOD.Sort(SortFlags.Ascending, 1)

    End Sub

    Private Sub cboVersion_SelectedIndexChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles cboVersion.SelectedIndexChanged

        'Bypass if there is only one test
        If cboVersion.Items.Count <= 1 Then Exit Sub

        ' With one test or none the handler has already returned, leaving iLastVersion and the
        ' label unchanged. iLastVersion is -1 until a test has been shown; otherwise SaveForm
        ' writes the controls back before ThisProject is reassigned, so edits stay with the test
        ' that was displayed.
        If iLastVersion <> -1 Then SaveForm()

        'Go to the new dataset
        If cboVersion.SelectedIndex <> -1 Then
            ' Project is indexed in the same order as the items in cboVersion, so selecting the
            ' third entry loads Project(2) into the controls.
            ThisProject = Project(cboVersion.SelectedIndex)
            LoadForm(False, Nothing)
            cboVersion.ToolTipText = ThisProject.ProjectData.Name
        End If

        ' This is recorded even when the selection is -1, and in that case the next change skips
        ' SaveForm.
        iLastVersion = CShort(cboVersion.SelectedIndex)

        lblVersion.Text = IIf(cboVersion.SelectedIndex = -1, "Test Name:", String.Format("Test Name ({0}/{1}):", cboVersion.SelectedIndex + 1, cboVersion.Items.Count)).ToString

    End Sub

    ''' <summary>
    ''' Enables the salinity correction options only while the box is checked. On checking, it
    ''' selects salinity measurement as the default, which also raises opt_CheckedChanged.
    ''' </summary>
    Private Sub chkSalinity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSalinity.CheckedChanged

        Dim bChecked As Boolean = chkSalinity.Checked

        'Adjust visibility of controls
        With Me
            optSampleConductivityMeasurement.Enabled = bChecked
            optSampleSalinityMeasurement.Enabled = bChecked
            optEnterCorrectionFactorDirectly.Enabled = bChecked
            lblConcentration.Enabled = bChecked
            txtConcentration.Enabled = bChecked
            lblTemperature.Enabled = bChecked
            lblTemperature.Enabled = bChecked

            'Default selection is to sample water body
            If bChecked Then optSampleSalinityMeasurement.Checked = True

        End With

    End Sub

    Private Sub chtData_MouseMove(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.MouseEventArgs) Handles chtData.MouseMove
        'add tooltip, if showing tooltips

        Dim cdsChart As C1.Win.C1Chart.ChartDataSeries
        Dim pi As Integer
        Dim s As Integer
        Dim i As Integer

        ' Flyovers follow the data graph's options at index 0. When they are off, the tooltip is
        ' cleared so no old value stays showing.
        If Not GraphOptions(0).Display_flyovers Then
            ToolTip.SetToolTip(chtData, "")
            Exit Sub
        End If

        ' Finds the data point nearest the cursor along Y: pi receives the series index and s the
        ' point index, while i is the distance value tested below.
        chtData.ChartGroups(0).CoordToDataIndex(e.X, e.Y, C1.Win.C1Chart.CoordinateFocusEnum.YCoord, pi, s, i)
        ' A distance above 5, or -1 (no point found), clears the tooltip. Otherwise the tooltip
        ' shows the series label with the point to two decimals, so X 2 and Y 3.5 appear as
        ' (2.00,3.50).
        If i > 5 Or i = -1 Then
            ToolTip.SetToolTip(chtData, "")
        Else
            cdsChart = chtData.ChartGroups(0).ChartData.SeriesList(pi)
            ToolTip.SetToolTip(chtData, String.Format("{0}: ({1:0.00},{2:0.00})", _
                                                      cdsChart.Label, _
                                                      cdsChart.X(s), _
                                                      cdsChart.Y(s)))
        End If

    End Sub

    ''' <summary>
    ''' Redraws the graph whenever the legend or axes option, the parameter list or the test
    ''' selection changes.
    ''' </summary>
    Private Sub lstParameters_SelectedIndexChanged(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) Handles chkLegend.CheckedChanged, chkAxes.CheckedChanged, _
                                                                                        lstParameters.SelectedValueChanged, lstParameters.SelectedIndexChanged, _
                                                                                        lstTests.SelectedValueChanged

        DrawGraph()

    End Sub


    Private Sub lstTests_SelectedIndexChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles lstTests.SelectedIndexChanged
        DrawGraph()
    End Sub

    ''' <summary>
    ''' Keeps the salinity inputs in step with the selected option and fills them from ThisProject's
    ''' salinity data, so ThisProject must already be set. Temperature is usable only when salinity
    ''' is on and the correction factor is not entered directly. The concentration box changes
    ''' meaning with the option: direct entry shows SCFUser under "Correction Factor:", salinity
    ''' shows Salinity, and conductivity shows Cond.
    ''' </summary>
    Private Sub opt_CheckedChanged(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles chkSalinity.CheckedChanged, _
                                                                       optEnterCorrectionFactorDirectly.CheckedChanged, _
                                                                       optSampleSalinityMeasurement.CheckedChanged, _
                                                                       optSampleConductivityMeasurement.CheckedChanged

        With ThisProject.ProjectData.Salinity

            Dim bChecked As Boolean = chkSalinity.Checked

            lblTemperature.Enabled = bChecked
            txtTemperature.Enabled = bChecked
            lblConcentration.Enabled = bChecked
            txtConcentration.Enabled = bChecked

            If bChecked Then
                bChecked = Not optEnterCorrectionFactorDirectly.Checked
                lblTemperature.Enabled = bChecked
                txtTemperature.Enabled = bChecked
                txtTemperature.Text = CStr(.Temp)

                If optEnterCorrectionFactorDirectly.Checked Then
                    lblConcentration.Text = "Correction Factor:"
                    txtConcentration.Text = CStr(.SCFUser)
                ElseIf optSampleSalinityMeasurement.Checked Then
                    lblConcentration.Text = "Salinity at 25°C (mg/L):"
                    txtConcentration.Text = CStr(.Salinity)
                Else
                    lblConcentration.Text = "Conductivity at 25°C (uMhos):"
                    txtConcentration.Text = CStr(.Cond)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Draws each tab caption centered in blue, 2 pixels below the top of its bounds, with a font
    ''' and format that are created and disposed on every paint. Line breaks placed in captions by
    ''' Initialize are honored, which gives multi-line tabs.
    ''' </summary>
    Private Sub TabMain_DrawItem(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tabMain.DrawItem

        Dim bounds As Rectangle = e.Bounds
        Dim layoutRectangle As New RectangleF(bounds.X, bounds.Y + 2, bounds.Width, bounds.Height - 2)
        Dim headerText As String = tabMain.TabPages(e.Index).Text
        Dim format As New StringFormat
        format.Alignment = StringAlignment.Center
        Dim headerFont As New Font("Microsoft Sans Serif", 10, FontStyle.Regular)

        e.Graphics.DrawString(headerText, headerFont, Brushes.Blue, layoutRectangle, format)
        headerFont.Dispose()
        format.Dispose()

    End Sub

    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, _
                                             ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged

        'Skip blocked event
        If Not ThisProject Is Nothing Then

            'Go to the appropriate tab
            With tabMain
                ' In the order EnableMenus builds, index 3 is the Lab Data tab and index 4 the
                ' Graphs tab. Both save the current controls first. Lab Data then reloads the
                ' form, while Graphs checks the current test in lstTests and redraws.
                If ItemIn(.SelectedIndex, 3) Then
                    'Lab data tab
                    SaveForm()
                    LoadForm(False, Nothing)
                ElseIf ItemIn(.SelectedIndex, 4) Then
                    'Graphs tab
                    SaveForm()
                    If cboVersion.SelectedIndex <> -1 Then
                        With lstTests
                            .ClearSelected()
                            .SetItemChecked(cboVersion.SelectedIndex, True)
                            DrawGraph()
                        End With
                    End If
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Applies SetGraphOptions to the data graph, then redraws so the chosen options take effect.
    ''' </summary>
    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click

        'Set the graph options
        SetGraphOptions(enumGraphOptions.DataGraph)
        DrawGraph()

    End Sub

    Private Sub tabInfo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfo.SelectedIndexChanged

        ' Both arrays are indexed by tabInfo's page index, so they must stay in the page order set
        ' in Initialize. Index 0 has no box and no file.
        Dim infotext() As RichTextBox = {Nothing, rtxtIntroduction, rtxtPrimer, rtxtProcedures, rtxtTestDesign, rtxtDataEntry, rtxtReading, rtxtDataDescription}
        Dim infofile() As String = {"", "LtBodIntroduction", "LtBodPrimer", "LtBodLabProcedures", "LtBodTestDesign", "LtBodDataEntry", "LtBodReadingList", "LtBodDataDescription"}
        Dim textfile As String

        If CType(tabInfo, TabControl).SelectedIndex <= 0 Then Exit Sub
        ' Each page loads its RTF file only once, and a box that already has text is not reloaded.
        ' Selecting index 2, for example, loads DocDir & "LtBodPrimer.rtf" into rtxtPrimer. A file
        ' that cannot be loaded is reported and the box stays empty, so the next visit tries
        ' again.
        If Not String.IsNullOrEmpty(infotext(CType(tabInfo, TabControl).SelectedIndex).Text) Then Exit Sub

        textfile = DocDir & infofile(CType(tabInfo, TabControl).SelectedIndex) & ".rtf"
        Try
            infotext(CType(tabInfo, TabControl).SelectedIndex).LoadFile(textfile)
        Catch Exc As Exception
            ErrorMsg("Unable to load help text file: " & textfile, Exc)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False as soon as any test's CalcProcess fails, so later tests are not run and
    ''' ThisProject is not reassigned. The snapshot in LastProjectData is taken before SaveForm, so
    ''' it holds the data as it stood before the controls were written back.
    ''' </summary>
    Private Function CalcModel() As Boolean
        'Calculate model
        'Returns False if an error occurred, True otherwise

        'Make a copy of the project data in case the user wants to re-run it to compare
        ThisProject.LastProjectData = ThisProject.ProjectData.Copy

        'Copy to the data structure
        SaveForm()

        'Run the model for all tests
        Dim I As Short
        For I = 0 To CShort(NumProjects - 1)
            If Not Project(I).CalcProcess Then
                CalcModel = False
                Exit Function
            End If
        Next

        'Replace current data with one just run
        ThisProject = Project(cboVersion.SelectedIndex)

        'Indicate success
        CalcModel = True

    End Function

    ''' <summary>
    ''' Maps a fit-method caption to the enum by prefix pattern. Order matters: "First*Logistics*"
    ''' is tested before "First*", because a caption such as "First Order + Logistics" matches both.
    ''' A caption that matches no pattern returns the enum type's default value.
    ''' </summary>
    Private Function GetFitMethod(ByVal s As String) As clsProject.enumFitMethod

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
    ''' Returns False only when the user picks Cancel, and True whenever closing or replacing the
    ''' project may go ahead. An open grid edit is committed first so the Modified flags include it.
    ''' If any test is flagged, Yes calls SaveFile and No skips saving, and both return True. An
    ''' exception is reported and also yields True, so an error never blocks closing.
    ''' </summary>
    Private Function SaveIfModified() As Boolean

        Try

            'If the current field is in a grid, finish entering so data is saved properly
            If TypeOf (ActiveControl.Parent) Is MyFlexGrid Then
                CType(ActiveControl.Parent, MyFlexGrid).FinishEditing()
            End If

            'Detect if anything was modified
            Dim bModified As Boolean = False
            Dim I As Short
            For I = 0 To CShort(NumProjects - 1)
                If Project(I).ProjectData.Modified Then bModified = True
            Next

            If bModified Then
                Select Case MessageBox.Show("The contents of the project have changed." & ControlChars.Cr & ControlChars.Cr & "Do you want to save the changes?", _
                                            "LtBod", _
                                            MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Case DialogResult.Yes
                        SaveFile()
                        SaveIfModified = True
                    Case DialogResult.No
                        SaveIfModified = True
                    Case DialogResult.Cancel
                        SaveIfModified = False
                End Select
            Else
                SaveIfModified = True
            End If

        Catch Exc As Exception
            ErrorMsg("An error occurred in SaveIfModified", Exc)
            Return True
        End Try

    End Function
    ''' <summary>
    ''' Recalculates every test and opens a report window, flagged IsMultiComponent, for the
    ''' selected test. LastProjectData is set here only before the first run, and NumPriorRuns grows
    ''' only when CalcModel succeeds, so a failed run shows no report.
    ''' </summary>
    Private Sub AnalyzeMulti()

        If ThisProject.NumPriorRuns = 0 Then ThisProject.LastProjectData = ThisProject.ProjectData.Copy

        If Not CalcModel() Then Exit Sub

        ThisProject.NumPriorRuns += 1S

        If Not bMultiErrorFlag And Trim(ThisProject.GetErrorList) <> "" Then
        End If

        'Display report
        Dim F As New frmReport
        F.IsMultiComponent = True
        F.ThisProjectNum = CShort(cboVersion.SelectedIndex)
        F.Show()
        ' Report windows are kept in colfrmReport, created in Initialize, so they stay tracked
        ' after this method returns.
        colfrmReport.Add(F)

    End Sub

    ''' <summary>
    ''' Follows the same sequence as AnalyzeMulti, but for the single-component report: the new
    ''' report form is passed to LoadForm(True, F) before it is shown.
    ''' </summary>
    Private Sub AnalyzeSimple()

        'Run process calculations now individually
        If ThisProject.NumPriorRuns = 0 Then ThisProject.LastProjectData = ThisProject.ProjectData.Copy
        If Not CalcModel() Then Exit Sub

        ThisProject.NumPriorRuns += 1S

        If Not bSimpleErrorFlag And Trim(ThisProject.GetErrorList) <> "" Then
        End If

        'Display BOD report
        Dim F As New frmReport
        F.ThisProjectNum = CShort(cboVersion.SelectedIndex)
        With F
            LoadForm(True, F)
            .Show()
        End With
        colfrmReport.Add(F)

    End Sub


    ''' <summary>
    ''' Resets to the no-file state only when SaveIfModified returns True; after Cancel, the
    ''' project, the lists and the menus are left as they were. Otherwise it closes the report
    ''' windows, clears the project data, empties both test lists, resets the caption and status
    ''' text, and calls EnableMenus(False), which leaves only the information tab.
    ''' </summary>
    Private Sub CloseFile()

        If SaveIfModified() Then

            'Close active report forms
            CloseReportForms()

            'Initialize parameters
            FileName = ""
            ' NumProjects of 0 with Project set to Nothing marks the no-file state, and
            ' EnableMenus then disables Remove and Order because NumProjects is not above 1.
            NumProjects = 0
            Project = Nothing

            'Reload parameter list
            cboVersion.Items.Clear()
            lstTests.Items.Clear()

            'Set initial caption
            Me.Text = "Long-Term BOD Analysis Editor"

            'Set initial status bar
            StatusBarPanelText.Text = "Select File|Open to open an existing project or Lab Test|Create New to create a new one."

            'Disable menus
            EnableMenus(False)

        End If

    End Sub
End Class
