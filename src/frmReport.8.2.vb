' Handles the user events of the long-term BOD analysis form. Chart, slider, checkbox and tab
' events mostly end in DrawGraph. Grid edits run SaveForm and then LoadForm so that the form's
' data and its display stay in step. Edits set the shared Modified flag, and SaveAnalysis clears
' it after copying the form's ThisProject components and log back into the matching entry of the
' Project array. Menu handlers pass work to Output, BuildReport or dialogs, and some then copy
' settings from modLtBod.ThisProject into the form's own data and reload the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports System.IO
Imports C1.Win.C1Chart
Imports System.ComponentModel
Imports LtBOD.clsProject
Partial Public Class frmReport
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Redraws the explanatory chart for the chosen kinetic model. Each choice plots 11 points at X
    ''' = 0, 10, ..., 100 with fixed parameters A = 80, K = 0.025, Ks = 0.07 and N = 3. Choices 2
    ''' and 3 split A into shares of 0.33 and 0.67, which gives 26.4 and 53.6. Choice 3 gives the
    ''' second term half the rate, so K = 0.0125.
    ''' </summary>
    Private Sub cboInfo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInfo.SelectedIndexChanged
        With chtInfo
            'Remove all existing curves
            .ChartGroups(0).ChartData.SeriesList.Clear()

            Dim Series As ChartDataSeries
            Series = .ChartGroups(0).ChartData.SeriesList.AddNewSeries
            With Series
                .SymbolStyle.Shape = SymbolShapeEnum.None
                .LineStyle.Color = Drawing.Color.Blue
                .LineStyle.Pattern = LinePatternEnum.Solid
                .LineStyle.Thickness = 3

                .PointData.Length = 11
                Dim A As Single = 80
                Dim K As Single = 0.025
                Dim Ks As Single = 0.07
                Dim N As Single = 3
                Dim i As Short
                ' The loop runs 1-based over a 0-based point array, so X is (i - 1) * 10. For
                ' example, i = 4 writes index 3 with X = 30.
                For i = 1 To .PointData.Length
                    .X(i - 1) = (i - 1) * 10
                    Select Case cboInfo.SelectedIndex
                        Case 0
                            .Y(i - 1) = FirstOrder(.X(i - 1), A, K)
                        Case 1
                            .Y(i - 1) = Logistics(.X(i - 1), A, Ks, N)
                        Case 2
                            .Y(i - 1) = FirstOrder(.X(i - 1), A * 0.33, K) + Logistics(.X(i - 1), A * 0.67, Ks, N)
                        Case 3
                            .Y(i - 1) = FirstOrder(.X(i - 1), 0.33 * A, K) + FirstOrder(.X(i - 1), 0.67 * A, K / 2)
                        Case 4
                            ' The last argument, 20, is passed to LaggedFirstOrder along with the
                            ' same A and K as choice 0.
                            .Y(i - 1) = LaggedFirstOrder(.X(i - 1), A, K, 20)
                    End Select
                Next i
            End With

            'Plot the individual components if necessary
            If ItemIn(cboInfo.SelectedIndex, 2, 3) Then
                Dim Juncture As Short
                ' For the composite choices, two thin dashed series are added, one per term of the
                ' blue total. Choose is 1-based, so juncture 1 is red and juncture 2 is green.
                For Juncture = 1 To 2
                    Series = .ChartGroups(0).ChartData.SeriesList.AddNewSeries
                    With Series
                        .SymbolStyle.Shape = SymbolShapeEnum.None
                        .LineStyle.Color = VB.Choose(Juncture, Drawing.Color.Red, Drawing.Color.Green)
                        .LineStyle.Pattern = LinePatternEnum.Dash
                        .LineStyle.Thickness = 1

                        .PointData.Length = 11
                        Dim A As Single = 80
                        Dim K As Single = 0.025
                        Dim Ks As Single = 0.07
                        Dim N As Single = 3
                        Dim i As Short
                        For i = 1 To .PointData.Length
                            .X(i - 1) = (i - 1) * 10
                            Select Case cboInfo.SelectedIndex
                                Case 2
                                    ' Juncture 1 repeats the first term of the total curve and
                                    ' juncture 2 repeats the second, so the two dashed curves add
                                    ' up to the blue one at every X.
                                    If Juncture = 1 Then
                                        .Y(i - 1) = FirstOrder(.X(i - 1), A * 0.33, K)
                                    Else
                                        .Y(i - 1) = Logistics(.X(i - 1), A * 0.67, Ks, N)
                                    End If
                                Case 3
                                    If Juncture = 1 Then
                                        .Y(i - 1) = FirstOrder(.X(i - 1), 0.33 * A, K)
                                    Else
                                        .Y(i - 1) = FirstOrder(.X(i - 1), 0.67 * A, K / 2)
                                    End If
                            End Select
                        Next i
                    End With
                Next Juncture
            End If

        End With
    End Sub


    ''' <summary>
    ''' Shared by the display checkboxes. When the form is not in multi-component mode, the TBOD fit
    ''' is recalculated before the redraw so that the plotted fit matches the current options.
    ''' </summary>
    Private Sub chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowBod.CheckedChanged, chkShowNBOD.CheckedChanged, chkShowTBOD.CheckedChanged, chkShowNit.CheckedChanged, chkAxesMulti.CheckedChanged


        If Not ThisProject Is Nothing Then
            If Not IsMultiComponent Then CalcNLFit(enumDataSeries.TotalBOD)
            DrawGraph()
        End If
    End Sub

    ''' <summary>
    ''' This runs alongside chk_CheckedChanged for the same checkbox. The multi-axis option only
    ''' makes sense while NBOD is shown, so it is unchecked and locked when NBOD is hidden.
    ''' Unchecking it raises its own CheckedChanged and therefore another redraw.
    ''' </summary>
    Private Sub chkShowNBOD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowNBOD.CheckedChanged

        If chkShowNBOD.Checked Then
            chkAxesMulti.Enabled = True
        Else
            chkAxesMulti.Checked = False
            chkAxesMulti.Enabled = False
        End If
    End Sub

    Private Sub chkLegend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLegend.CheckedChanged, chkLegendMulti.CheckedChanged, chkLegendMulti.Click, chkLegend.Click
        DrawGraph()
    End Sub
    Private Sub ds1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ds1Bod.ValueChanged, ds1Nit.ValueChanged, ds1Multi.ValueChanged, ds2Bod.ValueChanged, ds2Nit.ValueChanged, ds2Multi.ValueChanged, ds3Bod.ValueChanged, ds3Nit.ValueChanged, ds3Multi.ValueChanged, ds4Bod.ValueChanged, ds4Multi.ValueChanged, ds4Nit.ValueChanged, ds5Bod.ValueChanged, ds5Multi.ValueChanged, ds5Nit.ValueChanged
        ' Slider changes are ignored before a project is loaded, while the slider is hidden, and
        ' while the form is being initialised.
        If ThisProject Is Nothing Or Not CType(sender, DataSlider).Visible Or Initializing Then Exit Sub
        Dim DataSeries As clsProject.enumDataSeries
        Dim Slider As DataSlider
        Slider = CType(sender, DataSlider)
        ' The series is chosen from the slider's name suffix: "Nit" means nitrogen, "Bod" means
        ' total BOD, and the Multi sliders use the selected component index cast to the series
        ' enum.
        If Slider.Name Like "*Nit" Then
            DataSeries = enumDataSeries.Nitrogen
        ElseIf Slider.Name Like "*Bod" Then
            DataSeries = enumDataSeries.TotalBOD
        Else
            DataSeries = cboComponent.SelectedIndex
        End If
        ' A manual parameter change means the stored values no longer come from a nonlinear fit,
        ' so the flag is cleared before the redraw.
        ThisProject.ProjectData.Component(DataSeries).IsNLFit = False
        DrawGraph()
        Modified = True
    End Sub

    Private Sub EnableFixAndFit()
        Dim FitBodMethod As enumFitMethod = ThisProject.ProjectData.Component(enumDataSeries.TotalBOD).Fitmethod
        Dim FitNitMethod As enumFitMethod = ThisProject.ProjectData.Component(enumDataSeries.Nitrogen).Fitmethod
        Dim FitBodResiduals As enumFitMethod = ThisProject.ProjectData.Component(enumDataSeries.Residuals).Fitmethod
        Dim Caption As String

        ' And binds tighter than Or in the test below. The button is enabled when TBOD has a fit,
        ' or when NBOD has a fit and the residuals component has none. The caption is built by the
        ' same two tests. For example, TBOD fitted and NBOD fitted with a residual fit present
        ' gives "Avail to Fix: TBOD (...)" only.
        btnFixAndFit.Enabled = False
        ' Enable Fix and Refit if either NBOD or TBOD has had a curve fit performed
        If FitBodMethod <> 0 Or FitNitMethod <> 0 And FitBodResiduals = enumFitMethod.None Then
            Caption = "Avail to Fix: "
            If FitBodMethod <> 0 Then
                Caption += "TBOD (" & ThisProject.FitDesc(FitBodMethod) & ")"
            End If
            If FitNitMethod <> 0 And FitBodResiduals = enumFitMethod.None Then
                If FitBodMethod <> 0 Then Caption += "; "
                Caption += "NBOD (" & ThisProject.FitDesc(FitNitMethod) & ")"
            End If
            btnFixAndFit.Enabled = True
        Else
            ' The doubled ampersand makes the label show a single "&" rather than treat it as a
            ' mnemonic marker.
            Caption = "Fit curve to TBOD or NBOD to enable Fix && Fit"
        End If
        lblFixAndFit.Text = Caption

    End Sub


    Private Sub fg_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgBOD.AfterEdit, fgNit.AfterEdit, fgMulti.AfterEdit
        Dim fg As MyFlexGrid
        fg = CType(sender, MyFlexGrid)

        ' Writes the grid's edited values back into the project and then rebuilds every grid and
        ' chart from them. Focus is then returned to the grid that raised the event.
        SaveForm()
        LoadForm()

        fg.Select()
    End Sub

    Private Sub fgBOD_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgBOD.Validated
        SaveForm()
    End Sub
    Private Sub fgBOD_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgBOD.ValidateEdit, fgNit.ValidateEdit, fgMulti.ValidateEdit
        Modified = True
    End Sub

    Private Sub frmReport_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing is cancelled only when SaveAnalysis returns False, which happens when the user
        ' picks Cancel in its prompt.
        e.Cancel = Not SaveAnalysis()
    End Sub

    Private Sub InitStyle(ByVal chtData As C1Chart)
        Dim Group As Short
        Dim Style As PointStyle

        ' One highlight style is added to each of chart groups 0 and 1. Its selection mode is
        ' series plus point index, and its PointIndex starts at -1, the value ResetData also
        ' restores. fgMulti_RowColChange later sets SeriesIndex and PointIndex to mark the point
        ' for the selected grid row.
        For Group = 0 To 1
            Style = chtData.ChartGroups(Group).ChartData.PointStylesList.AddNewPointStyle
            With Style
                .LineStyle.Color = Drawing.Color.Red
                .SymbolStyle.Color = Drawing.Color.LightYellow
                .SymbolStyle.Size = 12
                .SymbolStyle.OutlineColor = Drawing.Color.Red
                .SymbolStyle.OutlineWidth = 2
                .SymbolStyle.Shape = SymbolShapeEnum.Square
                .Selection = PointStyleSelectionEnum.SeriesPointIndex
                .PointIndex = -1
            End With
        Next Group
    End Sub

    
    Private Sub mnuFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileClose.Click
        Close()
    End Sub

    Private Sub mnuFileExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileExcel.Click
        ' Output is called with the target chosen by the menu item; this handler and the preview,
        ' print and text handlers differ only in that value.
        Output(enumOutput.outputExcel)
    End Sub

    Private Sub mnuFilePageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileSetup.Click
        PageSetup()
    End Sub

    Private Sub mnuFilePreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFilePreview.Click
        Output(enumOutput.outputPreview)
    End Sub

    Private Sub mnuFilePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFilePrint.Click
        Output(enumOutput.outputPrint)
    End Sub

    Private Sub mnuFileReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileReset.Click
        AskResetData()
    End Sub

    Private Sub mnuFileText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileText.Click
        Output(enumOutput.outputFile)
    End Sub

    Private Sub mnuFileSaveAnalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileSaveAnalysis.Click
        SaveAnalysis()
    End Sub
    Private Sub mnuFileSaveResiduals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileSaveResiduals.Click
        'Save residuals from the current fixed curve and subsequent fits to a new test.
        'This action is intended to be used to allow analyzing a data series consisting of multiple reactions

        Dim TestName As String, HistData As clsProject.structBestFit
        Dim Point As Short


        ' InputBox returns an empty string when cancelled, which ends the command without creating
        ' anything.
        TestName = InputBox("This will allow you to generate a long-term BOD test filled with your current residual data. This test can be subsequently analyzed to separate additional LtBod components for an advanced analysis. Please enter the name of the test to be created:", "Save Residuals", "Analysis Residuals")
        If TestName = "" Then Exit Sub

        'Create the test by inserting a new project within reach of FrmMain and give it a name:
        NumProjects = NumProjects + 1
        ' NumProjects is raised first, so NumProjects - 1 is the index of the new slot at the end
        ' of the array and earlier projects keep their entries.
        ReDim Preserve Project(NumProjects - 1)
        Project(NumProjects - 1) = New clsProject
        Project(NumProjects - 1).ProjectData.Name = TestName
        CheckDuplicateName()
        ' The main form's project list is refilled so that the new test appears there straight
        ' away.
        ThisFrmMain.FillProjectList()
        If FileName = "" Then FileName = "LtBod1.bod"

        'Fill it with the data points
        HistData = ThisProject.ProjectData.Component(enumDataSeries.Residuals)
        With Project(NumProjects - 1).ProjectData
            .Modified = True
            .Description(0) = "Residual Time Series Created by LtBod Version 3.01"
            .Description(1) = "Source Test = " & ThisProject.ProjectData.Name
            .Description(2) = "Source Analysis = " & HistData.Name
            .Description(3) = ""
            .DataTypeBOD = enumDataType.LabTS1
            ' The point count comes from the source test while the values come from its residuals
            ' component, so that component must hold at least this many points.
            .NumBodPoints = ThisProject.ProjectData.NumBodPoints
            ' Point arrays here are 1-based, and element 0 is left unused. With 8 source points
            ' the array runs 0..8, and residual points 1..8 are copied into slots 1..8.
            ReDim .BodPoint(.NumBodPoints)
            For Point = 1 To .NumBodPoints
                With .BodPoint(Point)
                    .Elapsed = HistData.DataPoint(Point).Elapsed
                    .BOD = HistData.DataPoint(Point).BOD
                End With
            Next Point
        End With
    End Sub

    Private Sub mnuFileShowPrior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileShowPrior.Click
        With ThisProject
            If IsMultiComponent Then
                ' Replaces the form's project data with a copy of the module-level project's data,
                ' so the session's fits and edits are dropped before the reload.
                .ProjectData = modLtBod.ThisProject.ProjectData.Copy
                cboComponent.Items.Clear()
                For Component As Short = 0 To .ProjectData.NumComponents - 1
                    cboComponent.Items.Add(.ProjectData.Component(Component).Name)
                Next
                ' In multi-component mode the component list is rebuilt from the restored data,
                ' and the last component is selected.
                cboComponent.SelectedIndex = ThisProject.ProjectData.NumComponents - 1
            Else
                .ProjectData = modLtBod.ThisProject.ProjectData.Copy
            End If
        End With
        LoadForm()
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msHelpAmplified.Click, msHelpConfigure.Click, msHelpContents.Click, msHelpSOP.Click, msHelpSpecifications.Click, msHelpStdMethods.Click, msHelpTechSupport.Click, msHelpUpdates.Click, msHelpVersionHistory.Click, msHelpWhatsThis.Click, msHelpWorksheets.Click, msHelpAbout.Click, msWSAnalysis.Click, msWSDO.Click, msWSNit.Click, msWSSubmittal.Click
        ' The status text is cleared, and the clicked item's caption is passed on so HelpMenu can
        ' pick the topic by text.
        StatusBarPanelText.Text = ""
        HelpMenu(CType(sender, ToolStripMenuItem).Text, Me)
    End Sub

    Private Sub mnuInfoCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInfoCopy.Click
        Clipboard.SetDataObject(rtxtInfo.Text)

    End Sub

    Private Sub msReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msReportsNBOD.Click, msReportsTBOD.Click, msReportsLog.Click
        Dim fg As New MyFlexGrid
        Dim Report As clsProject.enumReports, DataSeries As clsProject.enumDataSeries
        ' Menu items are matched by their caption text. For the log report, DataSeries is never
        ' assigned and keeps its default enum value.
        Select Case CType(sender, ToolStripMenuItem).Text
            Case msReportsTBOD.Text
                Report = clsProject.enumReports.BestFitRpt
                DataSeries = clsProject.enumDataSeries.TotalBOD
            Case msReportsNBOD.Text
                Report = clsProject.enumReports.BestFitRpt
                DataSeries = clsProject.enumDataSeries.Nitrogen
            Case msReportsLog.Text
                Report = clsProject.enumReports.AnalysisLog
        End Select

        ThisProject.BuildReport(New clsProject.enumReports() {Report}, fg, enumOutput.outputPreview, Me, DataSeries)

    End Sub

    Private Sub msReportsMult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msReportsMultiple.Click
        Dim frm As New frmMultipleReports, lb As CheckedListBox
        Dim Text() As String = {"Calculated TBOD Results", "Calculated NBOD Results"}
        lb = frm.lstReports
        For I As Short = 0 To Text.Length - 1
            ' Each report's checked state is read from the stored settings under
            ' "LTBOD"/"Reports", keyed by the report's caption, and defaults to unchecked.
            lb.Items.Add(Text(I), VB.GetSetting("LTBOD", "Reports", Text(I), False))
        Next
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim fg As New MyFlexGrid, Rpts() As clsProject.enumReports
            lb = frm.lstReports

            If frm.chkCombine.Checked Then
                ' Combined mode builds one array sized to the number of checked items and makes a
                ' single BuildReport call. List position maps through Choose, so item 0 is the BOD
                ' report and item 1 the NBOD report.
                ReDim Rpts(lb.CheckedItems.Count - 1)
                Dim Num As Short = 0
                For i As Short = 0 To lb.Items.Count - 1
                    SaveSetting("LTBOD", "Reports", lb.Items(i), CStr(lb.GetItemChecked(i)))
                    If lb.GetItemChecked(i) Then
                        Rpts(Num) = VB.Choose(i + 1, clsProject.enumReports.BodRpt, clsProject.enumReports.NitRpt)
                        Num += 1
                    End If
                Next
                ThisProject.BuildReport(Rpts, fg, OutputTo, Nothing, clsProject.enumDataSeries.Nitrogen)
            Else
                ' Separate mode reuses one single-element array and one grid, and calls
                ' BuildReport once for each checked report, in list order.
                ReDim Rpts(0)
                For i As Short = 0 To lb.Items.Count - 1
                    VB.SaveSetting("LTBOD", "Reports", lb.Items(i), lb.GetItemChecked(i))
                    If lb.GetItemChecked(i) Then
                        Rpts(0) = VB.Choose(i + 1, clsProject.enumReports.BodRpt, clsProject.enumReports.NitRpt)
                        ThisProject.BuildReport(Rpts, fg, OutputTo, Nothing, clsProject.enumDataSeries.Nitrogen)
                    End If
                Next
            End If
        End If
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub msReportsMultiBOD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msReportsMultiBOD.Click
        Dim fg As New MyFlexGrid
        ' In multi-component mode the multi version of the best-fit report is requested, otherwise
        ' the single-series one.
        Dim rpt0 As clsProject.enumReports = IIf(IsMultiComponent, clsProject.enumReports.BestFitRptMulti, clsProject.enumReports.BestFitRpt)
        ThisProject.BuildReport(New clsProject.enumReports() {rpt0}, fg, enumOutput.outputPreview, Me, clsProject.enumDataSeries.Multi)
    End Sub

    Private Sub msReportsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msReportsOptions.Click

        Dim frm As New frmReportOptions

        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            
            With ThisProject.ProjectData
                ' After OK, the heading link flag and headings 0 to 3 are copied from the
                ' module-level project into the form's data, so reports built here use the same
                ' headings.
                .ReportHeadingLinked = modLtBod.ThisProject.ProjectData.ReportHeadingLinked
                For i As Short = 0 To 3
                    .ReportHeading(i) = modLtBod.ThisProject.ProjectData.ReportHeading(i)
                Next
            End With
        End If
        frm.Dispose()
        frm = Nothing
    End Sub


    Private Sub mnuToolsCalculator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msToolsCalculator.Click
        Dim frm As New frmCalculator

        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

    Private Sub mnuToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msToolsOptions.Click
        Dim frm As New frmPreferences

        ' Any result other than Cancel is treated as accepted. The preferences are then copied
        ' from the module-level project and the form is reloaded with them.
        If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            ThisProject.ProjectData.Preferences = modLtBod.ThisProject.ProjectData.Preferences
            LoadForm()
        End If
        frm.Dispose()
        frm = Nothing
    End Sub


    Private Sub optTBOD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTBOD.CheckedChanged, optNBOD.CheckedChanged
        btnDataset.Enabled = True
        btnAdvancedEditing.Enabled = True
    End Sub

    Private Sub ResetData()
        If Not ThisProject Is Nothing Then
            With ThisProject.ProjectData
                Dim Prefs As clsProject.structPreferences
                Prefs = .Preferences
                ' In multi-component mode the chart highlight is reset, but only if a point style
                ' exists, because indexing an empty style list would fail. The components are then
                ' cut down to one empty slot with a count of zero.
                If Me.IsMultiComponent Then
                    If chtMulti.ChartGroups(0).ChartData.PointStylesList.Count > 0 Then
                        chtMulti.ChartGroups(0).ChartData.PointStylesList(0).PointIndex = -1
                    End If
                    ReDim .Component(0)
                    .NumComponents = 0
                    cboComponent.Items.Clear()
                Else
                    'Get rid of all Components
                    .NumComponents = 3
                    ReDim .Component(.NumComponents - 1)
                    ' Component 0 is rebuilt from the nitrogen points and component 1 from the BOD
                    ' points, both 1-based. Each starts with no fit method, and every parameter is
                    ' set to its preference seed. The first and second ultimate BOD, and both
                    ' rates, share the same seed.
                    With .Component(0)
                        .Name = "NBOD Data"
                        .NumPoints = ThisProject.ProjectData.NumNitPoints
                        ReDim .DataPoint(.NumPoints)
                        For prd As Short = 1 To .NumPoints
                            .DataPoint(prd).Elapsed = ThisProject.ProjectData.NitPoint(prd).Elapsed
                            .DataPoint(prd).BOD = ThisProject.ProjectData.NitPoint(prd).BOD
                        Next
                        .Fitmethod = clsProject.enumFitMethod.None
                        .BODu = Prefs.BODu.Seed
                        .KRate = Prefs.KRate.Seed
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
                        For prd As Short = 1 To .NumPoints
                            .DataPoint(prd).Elapsed = ThisProject.ProjectData.BodPoint(prd).Elapsed
                            .DataPoint(prd).BOD = ThisProject.ProjectData.BodPoint(prd).BOD
                        Next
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
                        .NumPoints = 0 ' This automatically kills all residual points
                    End With
                    .Component(2).Fitmethod = clsProject.enumFitMethod.None

                End If
                ' The analysis log is emptied along with the fits.
                .NumLogEntries = 0

                ' The form is reloaded before the controls below are reset. Unchecking the show
                ' boxes raises chk_CheckedChanged, which redraws with the cleared data.
                LoadForm()
                msFileSaveResiduals.Enabled = False
                btnFixAndFit.Enabled = False
                chkShowNit.Checked = False
                chkShowBod.Checked = False
                tabDataSeries.SelectedIndex = 0
                Me.TabMain.SelectedIndex = 0
            End With
        End If

    End Sub

    Private Function SaveAnalysis() As Boolean
        ' Returning True with no changes lets the form close without a prompt. The message's
        ' literal "\n" markers are swapped for vbCr, because VB string literals have no escape
        ' sequences.
        If Not Modified Then Return True
        ' User already made it clear that he wants to discard results
        Select Case MessageBox.Show("You have performed some curve fits during this analysis session. Do you want to save your current analysis results, including all curve fit parameters, data edits, and the analysis log, back to the appropriate Long-term BOD lab test in the editor?\n\nNote that the original lab data are not altered; instead, a snapshot of your current analysis is incorporated into the Version 3.x Project file along with the lab test data.\n\nAlthough you are saving a snapshot of your analysis, you are not actually saving anything to a disk file. To do that, you must return to the editor and select File | Save.".Replace("\n", vbCr), "Save Analysis Results", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            ' Cancel returns False, which keeps the form open when this is called from the Closing
            ' handler.
            Case Windows.Forms.DialogResult.Cancel
                Return False
            Case Windows.Forms.DialogResult.No
                Return True
            Case Windows.Forms.DialogResult.Yes
                ' Save the graph's curve-fits
                SaveForm()
                ' Now find the project in Project(i) that this was derived from
                For p As Short = 0 To NumProjects - 1
                    ' The source test is found by name, and only the first project with that name
                    ' receives the components and log.
                    If Project(p).ProjectData.Name = ThisProject.ProjectData.Name Then
                        ' Found it
                        With Project(p).ProjectData
                            .NumComponents = ThisProject.ProjectData.NumComponents
                            ' The target arrays are resized to the working counts before each
                            ' entry is copied. With zero log entries, ReDim to -1 leaves an empty
                            ' log array.
                            ReDim .Component(.NumComponents - 1)
                            For c As Short = 0 To .NumComponents - 1
                                .Component(c) = ThisProject.ProjectData.Component(c).Copy
                            Next
                            .NumLogEntries = ThisProject.ProjectData.NumLogEntries
                            ReDim .BestFitLog(.NumLogEntries - 1)
                            For e As Short = 0 To .NumLogEntries - 1
                                .BestFitLog(e) = ThisProject.ProjectData.BestFitLog(e).Copy
                            Next
                            .Modified = True
                        End With
                        Exit For
                    End If
                Next
                ' The session is marked saved once Yes has been handled.
                Modified = False
                Return True
        End Select

    End Function
    Private Sub tabDataSeries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabDataSeries.SelectedIndexChanged
        If Not ThisProject Is Nothing And Not Initializing Then DrawGraph()
        ' The button is enabled when either fit combo is on a choice other than its first entry.
        btnFixAndFit.Enabled = (cboFitNit.SelectedIndex <> 0 Or cboFitBOD.SelectedIndex <> 0)
    End Sub


    Private Sub TabMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabMain.SelectedIndexChanged
        If ThisProject Is Nothing Or Initializing Then Exit Sub
        ' Tab 0 redraws the graph. Tab 1 reloads the tables and opens the table tab that matches
        ' the current series tab. Tabs 3 and 4 load their help text only while the box is empty,
        ' so each file is read once per form.
        If TabMain.SelectedIndex = 0 Then
            DrawGraph()
        ElseIf TabMain.SelectedIndex = 1 Then
            LoadForm()
            tabTables.SelectedIndex = tabDataSeries.SelectedIndex
        ElseIf TabMain.SelectedIndex = 3 Then
            If rtxtInfo.Text = "" Then
                Try
                    ' DocDir is joined without a separator, so it must already end with one. A
                    ' missing file is reported through ErrorMsg and not raised.
                    rtxtInfo.LoadFile(DocDir & "LtBodKineticModels" & ".rtf")
                Catch ex As Exception
                    ErrorMsg("Unable to load one or more online help text files (*.rtf) from this directory: " & DocDir, Nothing)
                End Try
            End If
        ElseIf TabMain.SelectedIndex = 4 Then
            If rtxtProcedures.Text = "" Then
                Try
                    ' Multi-component mode shows a separate procedures document.
                    If IsMultiComponent Then
                        rtxtProcedures.LoadFile(DocDir & "LtBodProceduresMulti" & ".rtf")
                    Else
                        rtxtProcedures.LoadFile(DocDir & "LtBodProcedures" & ".rtf")
                    End If
                Catch ex As Exception
                    ErrorMsg("Unable to load one or more online help text files (*.rtf) from this directory: " & DocDir, Nothing)
                End Try
            End If
        End If
    End Sub

    Private Sub btnCalculator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculator.Click
        ' Runs the same code as the Tools menu item.
        mnuToolsCalculator_Click(sender, e)
    End Sub


    Private Sub fgMulti_AfterContextMenu(ByVal sender As Object, ByVal e As ContextMenuEventArgs) Handles fgMulti.AfterContextMenu
        Dim fg As MyFlexGrid = CType(sender, MyFlexGrid)

        Select Case e.ContextMenuType
            Case ContextMenuEventArgs.ContextMenuTypeEnum.InsertRows
                ' After rows are inserted, any row whose first cell reads as zero is filled in,
                ' since Val of a blank cell is 0. Row 1 gets zeros, and every later row gets the
                ' previous row's values plus 0.01 in columns 0 to 2. Rows are filled top-down, so
                ' two blank rows after a row starting with 5 get 5.01 and then 5.02.
                For Row As Short = 1 To fg.Rows.Count - 1
                    If Val(fg.GetData(Row, 0)) = 0 Then
                        For col As Short = 0 To 2
                            fg.SetData(Row, col, VB.IIf(Row = 1, 0, Val(fg.GetData(Row - 1, col)) + 0.01))
                        Next col
                    End If
                Next Row
            Case Else
        End Select
        ' Every context-menu action is treated as a change, and the grid is then saved and
        ' reloaded.
        ThisProject.ProjectData.Modified = True ' Assume that it was modified
        SaveForm()
        LoadForm()
        fg = Nothing
    End Sub


    Private Sub fgMulti_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgMulti.RowColChange
        ' Nothing happens unless editing is enabled, a highlight style exists and a data row is
        ' selected; row 0 is the header.
        If Not EditingEnabled Then Exit Sub

        Dim fg As MyFlexGrid = sender
        Dim Series As Integer, Point As Integer, PointIndex As Integer
        Dim ax As Integer, ay As Integer
        Dim cg As ChartGroup

        cg = chtMulti.ChartGroups(0)
        With cg
            If .ChartData.PointStylesList.Count = 0 Or fg.Row < 1 Then Exit Sub

            ' The selected row's columns 1 and 2 are used as X and Y and converted to chart
            ' pixels. The nearest data point by Y is then looked up, and highlight style 0 is
            ' moved to that series and point.
            .DataCoordToCoord(Val(fg.GetData(fg.Row, 1)), Val(fg.GetData(fg.Row, 2)), ax, ay)
            .CoordToDataIndex(ax, ay, CoordinateFocusEnum.YCoord, Series, Point, PointIndex)
            .ChartData.PointStylesList(0).SeriesIndex = Series
            .ChartData.PointStylesList(0).PointIndex = Point
        End With
    End Sub

End Class
