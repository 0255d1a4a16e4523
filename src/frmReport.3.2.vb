' Drives the long-term BOD analysis report window in two modes. The standard mode shows TBOD and
' N-BOD data on chtData; the multi-component mode shows one component at a time on chtMulti and
' fgMulti. Load sets the mode-dependent tabs, menus and graph option set, and Closed saves the
' layout. Mouse and key handlers on the chart share the selected point held in PointStylesList(0)
' and the Dragging flag: one click selects a point, and a second press on it starts a drag.
' Dragging writes the new values into ThisProject and rebuilds the form through LoadForm.
' DrawCurve adds the fitted curves, and Output sends the selected tabs to frmPrint.
Option Strict Off
Option Explicit On 

Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both option buttons share this handler, so the standard and advanced panels edit the option
    ''' set chosen by GraphOptionType. The chart is then redrawn so the new options show at once.
    ''' </summary>
    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click, btnOptionsMulti.Click
        Call SetGraphOptions(GraphOptionType)
        Call DrawGraph()
    End Sub

    ''' <summary>
    ''' Despite its name, this runs on the Click of mnuDeleteRows, and its only effect here is to
    ''' raise the Modified flag.
    ''' </summary>
    Private Sub ContextMenuDeleteRows_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteRows.Click
        Modified = True
    End Sub

    ''' <summary>
    ''' Settings are stored under the "LTBOD" key and the form's Name. Load reads "Splitter" back
    ''' into Panel1.Width.
    ''' </summary>
    Private Sub frmReport_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Call SaveForm()
        Call SaveWindowPos("LTBOD", Me)
        SaveSetting("LTBOD", Name, "Splitter", Panel1.Width)
        SaveSetting("LTBOD", Name, "SplitterTab", pnlRight.Width)
    End Sub

    Private Sub frmReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Short

        ' Initializing stays True until the very end of Load, after LoadForm, and TabMain is
        ' hidden while the pages are rebuilt.
        Initializing = True
        TabMain.Visible = False
        Call GetWindowPos("LTBOD", Me)
        Panel1.Width = GetSetting("LTBOD", Name, "Splitter", Panel1.Width)

        ' The chosen option set is used elsewhere as the index into GraphOptions. It decides
        ' flyovers and monochrome plotting.
        GraphOptionType = IIf(IsMultiComponent, enumGraphOptions.AdvGraph, enumGraphOptions.StdGraph)

        ' The form works on its own clsProject. Its ProjectData is taken from Copy of the
        ' module-level project's data, and its component count is then cleared.
        ThisProject = New clsProject
        ThisProject.ProjectData = modLtBod.ThisProject.ProjectData.Copy
        ThisProject.ProjectData.NumComponents = 0

        ' The pages are rebuilt in a fixed order. The first page is either the multi-component
        ' page or the graphs page, and Output tests these same page objects to decide what to
        ' print.
        With TabMain.TabPages
            .Clear()
            Call .Add(IIf(IsMultiComponent, tpMulti, tpGraphs))
            Call .Add(tpTables)
            Call .Add(tpLog)
            Call .Add(tpKineticModels)
            Call .Add(tpProcedures)
        End With

        ' This assigns over indexes 0 and 1, so tabDataSeries must already hold at least two
        ' pages.
        With DirectCast(tabDataSeries, TabControl)
            .TabPages(0) = tpTBOD
            .TabPages(1) = tpNBOD
        End With

        Call SetupChartContextMenu(IIf(IsMultiComponent, chtMulti, chtData), False, True)

        '.Set the helpfile directory
        If Debugger.IsAttached Then
            DocDir = "C:\Projects-Upgrade\04119-1\document\"
        Else
            DocDir = Application.StartupPath & "\help\"
        End If

        ' cboInfo must already contain at least one item, or setting index 0 fails.
        cboInfo.SelectedIndex = 0

        Call ReplaceTooltipAndHelpText(Me, ToolTip, HelpProvider)
        Call InitStyle(IIf(IsMultiComponent, chtMulti, chtData))

        ' In advanced mode the standard TBOD/N-BOD report menu items are hidden. In standard mode
        ' only the multi-BOD report item is hidden.
        If IsMultiComponent Then
            With ThisProject.ProjectData

                'Disable N-BOD option when there are no N-BOD points
                If .NumNitPoints = 0 Then optNBOD.Enabled = False

                If .NumComponents > 0 Then
                    Call cboComponent.Items.Clear()
                    For I = 0 To .NumComponents - 1
                        Call cboComponent.Items.Add(.Component(I).Name)
                    Next I
                    ' Selecting the first component shows it in the multi-component views.
                    cboComponent.SelectedIndex = 0
                Else
                    ' This runs when the project has no components to list.
                    Call ResetData()
                End If

                chkShowTBOD.Checked = True
                chkShowNBOD.Checked = True

                msReportsNBOD.Visible = False
                msReportsTBOD.Visible = False
                msReportsSep.Visible = False
                msReportsMultiple.Visible = False

                Text = String.Format("Advanced LtBod Analysis - [{0}]", ThisProject.ProjectData.Name)
            End With
        Else
            msReportsMultiBOD.Visible = False
            Text = String.Format("Standard LtBod Analysis - [{0}]", ThisProject.ProjectData.Name)
        End If

        TabMain.Visible = True


        ' LoadForm runs after TabMain is visible again and before Initializing is cleared.
        Call LoadForm()

        Initializing = False
    End Sub

    ''' <summary>
    ''' Select Case True takes the first case that matches. Controls whose names start with "fg" get
    ''' Delete Rows and Show Graph, chtGrid gets only Return, and every other source, such as the
    ''' charts, gets Graph Options.
    ''' </summary>
    Private Sub mnuPopup_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPopup.Popup
        Dim sourceControl As Control

        sourceControl = mnuPopup.SourceControl
        Select Case True
            Case sourceControl.Name Like "fg*"
                mnuDeleteRows.Visible = True
                mnuGraphOptions.Visible = False
                mnuShowGraph.Visible = True
                mnuReturn.Visible = False
            Case sourceControl.Name = "chtGrid"
                mnuDeleteRows.Visible = False
                mnuGraphOptions.Visible = False
                mnuShowGraph.Visible = False
                mnuReturn.Visible = True
            Case Else
                mnuDeleteRows.Visible = False
                mnuGraphOptions.Visible = True
                mnuShowGraph.Visible = False
                mnuReturn.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' This builds a single frmPrint document from every section chosen in the dialog, then prints
    ''' or exports it to the chosen target. Chart images are left out for Excel and file output,
    ''' because only grid contents go to those targets.
    ''' </summary>
    Private Sub Output(ByVal outputTo As enumOutput)
        Dim dlgPrint As New frmPrintOptions
        Dim frmPrint As frmPrint
        Dim I As Short

        dlgPrint.OutputTo = outputTo
        dlgPrint.IsGrid = False
        dlgPrint.TabName = TabMain.SelectedTab.Text
        If dlgPrint.ShowDialog(Me) <> DialogResult.Cancel Then
            frmPrint = New frmPrint
            Call frmPrint.Initialize(True)
            TabMain.Visible = False

            'Graphs
            If ((TabMain.SelectedTab Is tpGraphs) Or (dlgPrint.optAllTabs.Checked = True And IsMultiComponent = False)) AndAlso (dlgPrint.OutputTo <> enumOutput.outputExcel And dlgPrint.OutputTo <> enumOutput.outputFile) Then
                Call frmPrint.AddImage(chtData, "Long-Term BOD Analysis")
            End If

            'Tables
            If (TabMain.SelectedTab Is tpTables) Or (dlgPrint.optAllTabs.Checked = True And IsMultiComponent = False) Then
                ' Choose is 1-based, so I = 1 pairs tpTBodTable with fgBOD and I = 2 pairs
                ' tpNBodTable with fgNit. A grid is output if its tab is selected, or if "this
                ' grid only" is unchecked.
                For I = 1 To 2
                    Dim tp As TabPage = Choose(I, tpTBodTable, tpNBodTable)
                    Dim fg As MyFlexGrid = Choose(I, fgBOD, fgNit)
                    If (tabTables.SelectedTab Is tp) Or dlgPrint.optThisGrid.Checked = False Then
                        Call frmPrint.AddGridContents(tp.Text, fg, 0, False)
                    End If
                Next I
            End If

            'Multi-component
            If (TabMain.SelectedTab Is tpMulti) Or (dlgPrint.optAllTabs.Checked = True And IsMultiComponent = True) Then
                ' The chart and grid are captured after each change to SelectedIndex, one
                ' component at a time. The user's selection is put back after the loop.
                Dim currentComponent As Short = cboComponent.SelectedIndex
                For componentNum As Short = 0 To cboComponent.Items.Count - 1
                    If componentNum = currentComponent Or dlgPrint.optThisGrid.Checked = False Then
                        cboComponent.SelectedIndex = componentNum
                        If dlgPrint.OutputTo <> enumOutput.outputExcel And dlgPrint.OutputTo <> enumOutput.outputFile Then
                            Call frmPrint.AddImage(chtMulti, ThisProject.ProjectData.Component(componentNum).Name)
                        End If
                        Call frmPrint.AddGridContents(ThisProject.ProjectData.Component(componentNum).Name, fgMulti, 0, False)
                    End If
                Next

                cboComponent.SelectedIndex = currentComponent
            End If

            ' The log is printed in both modes, followed by a signature line through the text
            ' overload of AddGridContents.
            If (TabMain.SelectedTab Is tpLog) Or dlgPrint.optAllTabs.Checked = True Then
                Call frmPrint.AddGridContents("Analysis Log", fgLog, 0, False)
                Call frmPrint.AddGridContents("", "Signature: ______________________________________   Date: _____________________", 1, 1, 0)
            End If

            ' TabMain is shown again before printing. Printing, closing and disposing frmPrint all
            ' happen inside the non-cancel branch.
            TabMain.Visible = True
            If Not frmPrint Is Nothing Then
                Call frmPrint.Print(dlgPrint.OutputTo)
                Call frmPrint.Close()
                Call frmPrint.Dispose()
                frmPrint = Nothing
            End If

        End If

        ' The dialog is disposed on both the print path and the cancel path.
        Call dlgPrint.Dispose()
        dlgPrint = Nothing
    End Sub

    ''' <summary>
    ''' On each owner draw of the status bar panel, the progress bar is reparented and stretched to
    ''' that panel's bounds, so it follows the panel when the bar resizes.
    ''' </summary>
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles StatusBar1.DrawItem
        With ProgressBar
            .Parent = StatusBar1
            .Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
            .Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
        End With
    End Sub

    ''' <summary>
    ''' DataSeries is used both as the component index and to pick the prefix: Choose(DataSeries +
    ''' 1, "N", "T") gives "N" for 0 and "T" for 1. If no fit method is set, nothing is appended and
    ''' the function's default result is returned.
    ''' </summary>
    Private Function GetFootnote(ByVal DataSeries As clsProject.enumDataSeries) As String
        With ThisProject.ProjectData.Component(DataSeries)
            If .Fitmethod <> clsProject.enumFitMethod.NotSet Then
                GetFootnote = GetFootnote & Choose(DataSeries + 1, "N", "T") & "BOD " & ThisProject.FitDesc(.Fitmethod) & ":  "

                ' Goodness of fit is computed before any statistic is formatted, so the values
                ' below come after this call.
                Call ThisProject.GoodnessOfFit(DataSeries)

                ' The format indexes follow the argument order, not the text order. For example,
                ' in FirstOrderPlusLogistics {5} is fRatio. With BODu 12.345, KRate 0.12345 and
                ' fRatio 0.5, FirstOrder gives "BODu=12.35; KRate=0.123; f-ratio=0.50".
                Select Case .Fitmethod
                    Case clsProject.enumFitMethod.FirstOrder : GetFootnote = GetFootnote & String.Format("BODu={0:0.00}; KRate={1:0.000}; f-ratio={2:0.00}", .BODu, .KRate, .fRatio)
                    Case clsProject.enumFitMethod.Logistics : GetFootnote = GetFootnote & String.Format("BODu={0:0.00}; Kn={1:0.000}; A={2:0.000}", .BODu, .Kn, .A)
                    Case clsProject.enumFitMethod.FirstOrderPlusLogistics : GetFootnote = GetFootnote & String.Format("FO BODu={0:0.00}; KRate={1:0.000}; f-ratio={5:0.00}; Logis BODu={2:0.00}; Kn={3:0.000}; A={4:0.000}", .BODu, .KRate, .BODu2, .Kn, .A, .fRatio)
                    Case clsProject.enumFitMethod.DualFirstOrder : GetFootnote = GetFootnote & String.Format("BODu1={0:0.00}; KRate1={1:0.000}; f-ratio1={4:0.00}; BODu2={2:0.00}; KRate2={3:0.000}; f-ratio2={5:0.00}", .BODu, .KRate, .BODu2, .KRate2, .fRatio, .fRatio2)
                    Case clsProject.enumFitMethod.LaggedFirstOrder : GetFootnote = GetFootnote & String.Format("BODu={0:0.00}; KRate={1:0.000}; f-ratio={3:0.00}; Lag={2:0.000}", .BODu, .KRate, .Lag, .fRatio)
                End Select

                ' The closing CR LF lets several footnotes be joined one per line.
                GetFootnote = GetFootnote & String.Format("; RMS Error={0:0.00}", .RMSError) & Chr(13) & Chr(10)
            End If
        End With
    End Function

    ''' <summary>
    ''' This is a shorter label than GetFootnote and does not call GoodnessOfFit, so it shows the
    ''' statistics as last computed. All first-order variants share the single f-ratio form, and an
    ''' unset fit returns "".
    ''' </summary>
    Private Function GetLabel(ByVal DataSeries As clsProject.enumDataSeries) As String
        With ThisProject.ProjectData.Component(DataSeries)
            Select Case .Fitmethod
                Case clsProject.enumFitMethod.FirstOrder, clsProject.enumFitMethod.FirstOrderPlusLogistics, clsProject.enumFitMethod.LaggedFirstOrder
                    GetLabel = String.Format("FO f-ratio = {0:0.00}; RMS = {1:0.00}", .fRatio, .RMSError)
                Case clsProject.enumFitMethod.DualFirstOrder
                    GetLabel = String.Format("f1 = {0:0.00}; f2 = {1:0.00}; RMS = {2:0.00}", .fRatio, .fRatio2, .RMSError)
                Case clsProject.enumFitMethod.Logistics
                    GetLabel = String.Format("RMS = {0:0.00}", .RMSError)
                Case Else
                    GetLabel = ""
            End Select
        End With
    End Function

    ''' <summary>
    ''' The chart's first point style holds the selected series and point, which chtData_MouseUp
    ''' sets. With flyovers off, the tooltip is cleared and the handler returns before the status
    ''' bar or any drag is updated.
    ''' </summary>
    Private Sub cht_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chtData.MouseMove, chtMulti.MouseMove
        Dim thisChart As C1Chart, c As Integer, r As Integer, s As Integer
        Dim coordX As Single, coordY As Single
        Dim ChartDataSeries As ChartDataSeries
        Dim PointStyle As PointStyle

        thisChart = DirectCast(sender, C1Chart)
        With thisChart

            'Get point
            PointStyle = .ChartGroups(0).ChartData.PointStylesList(0)
            If Not GraphOptions(GraphOptionType).Display_flyovers Then
                Call ToolTip.SetToolTip(thisChart, "")
                Exit Sub
            Else
                ' s, r and c receive the nearest series, the nearest point and its distance. The
                ' checks below treat c = -1 or c > 5 as no point under the cursor.
                Call .ChartGroups(0).CoordToDataIndex(e.X, e.Y, CoordinateFocusEnum.XandYCoord, s, r, c)
            End If

            'get coordinates
            Call .ChartGroups(0).CoordToDataCoord(e.X, e.Y, coordX, coordY)
            ' Coordinates are shown only while the cursor lies within both axis ranges; otherwise
            ' the panel shows the file name.
            If coordX >= .ChartArea.AxisX.Min AndAlso coordX <= .ChartArea.AxisX.Max AndAlso coordY >= .ChartArea.AxisY.Min AndAlso coordY <= .ChartArea.AxisY.Max Then
                StatusBarPanelText.Text = String.Format("Elapsed Time = {0:0.00} days; BOD = {1:0.00} mg/L", coordX, coordY)
            Else
                StatusBarPanelText.Text = FileName
            End If

            ' Dragging is set by chtData_MouseDown, only when the press lands on the point that is
            ' already selected.
            If Dragging Then
                ChartDataSeries = .ChartGroups(0).ChartData.SeriesList(PointStyle.SeriesIndex)
                With ChartDataSeries
                    If IsMultiComponent Then
                        With ThisProject.ProjectData.Component(cboComponent.SelectedIndex)
                            ' Project DataPoint arrays are 1-based, while chart points are
                            ' 0-based, hence the + 1. In multi-component mode only BOD moves.
                            .DataPoint(PointStyle.PointIndex + 1).BOD = coordY
                        End With
                    Else
                        Dim DataSeries As clsProject.enumDataSeries
                        ' The series is mapped back to project data by its label: any label
                        ' containing "TBOD" edits the total component, and every other label edits
                        ' the nitrogen component.
                        If .Label Like "*TBOD*" Then
                            DataSeries = clsProject.enumDataSeries.TotalBOD
                        Else
                            DataSeries = clsProject.enumDataSeries.NitBOD
                        End If

                        With ThisProject.ProjectData.Component(DataSeries)
                            .DataPoint(PointStyle.PointIndex + 1).BOD = coordY

                            ' Elapsed time is clamped so the point stays between its neighbours.
                            ' The first point keeps its time. For a middle point with neighbours
                            ' at 5 and 10 days and the cursor at 12, Min(10, 12) = 10 and Max(5,
                            ' 10) = 10, so it stops at 10.
                            If PointStyle.PointIndex = 0 Then
                                'can't move beginning point
                            ElseIf PointStyle.PointIndex = ChartDataSeries.PointData.Length - 1 Then
                                .DataPoint(PointStyle.PointIndex + 1).Elapsed = Max(Val(ChartDataSeries.X(PointStyle.PointIndex - 1)), coordX)
                            Else
                                .DataPoint(PointStyle.PointIndex + 1).Elapsed = Max(Val(ChartDataSeries.X(PointStyle.PointIndex - 1)), Min(Val(ChartDataSeries.X(PointStyle.PointIndex + 1)), coordX))
                            End If
                        End With
                    End If
                    ' LoadForm rebuilds the views from the edited project before the chart is
                    ' refreshed.
                    Call LoadForm()
                    Call thisChart.Refresh()
                    Call ToolTip.SetToolTip(thisChart, "")
                    Modified = True
                End With
            Else
                If c > 5 Or c = -1 Then
                    Call ToolTip.SetToolTip(thisChart, "")
                Else
                    With .ChartGroups(0).ChartData.SeriesList(s)
                        ' The tooltip numbers points from 1. For example, r = 2 shows as "#3".
                        Call ToolTip.SetToolTip(thisChart, String.Format("{0}: (#{3} - {1:0.00},{2:0.00})", .Label, .X(r), .Y(r), r + 1))
                    End With
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Escape drops the selection and redraws. Delete removes the selected point by shifting the
    ''' later project points down one slot and shrinking NumPoints. For example, with 5 points and
    ''' chart index 1, DataPoint(2..4) take the values of (3..5) and NumPoints becomes 4.
    ''' </summary>
    Private Sub chtData_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chtMulti.KeyUp
        Dim thisChart As C1Chart, I As Short
        Dim PointStyle As PointStyle

        If EditingEnabled Then
            thisChart = DirectCast(sender, C1Chart)
            PointStyle = thisChart.ChartGroups(0).ChartData.PointStylesList(0)

            Select Case e.KeyCode
                Case Keys.Escape

                    PointStyle.PointIndex = -1
                    Call ToolTip.SetToolTip(thisChart, "")
                    StatusBarPanelText.Text = ""
                    Call DrawGraph()

                Case Keys.Delete
                    ' Series 0 edits Component(0); any other series index edits Component(1).
                    If PointStyle.SeriesIndex = 0 Then
                        With ThisProject.ProjectData.Component(0)
                            For I = PointStyle.PointIndex + 1 To .NumPoints - 1
                                .DataPoint(I) = .DataPoint(I + 1)
                            Next I
                            .NumPoints -= 1
                        End With
                    Else
                        With ThisProject.ProjectData.Component(1)
                            For I = PointStyle.PointIndex + 1 To .NumPoints - 1
                                .DataPoint(I) = .DataPoint(I + 1)
                            Next I
                            .NumPoints -= 1
                        End With
                    End If

                    PointStyle.PointIndex = -1
                    Call ToolTip.SetToolTip(thisChart, "")
                    StatusBarPanelText.Text = ""
                    Call LoadForm()
                    Modified = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' A press starts a drag only if it falls within 5 pixels of the point already selected in the
    ''' same series. A first click therefore only selects, and a second press drags.
    ''' </summary>
    Private Sub chtData_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chtMulti.MouseDown
        Dim r As Integer, s As Integer, c As Integer
        Dim thisChart As C1Chart
        Dim PointStyle As PointStyle

        If EditingEnabled Then
            thisChart = DirectCast(sender, C1Chart)
            Call thisChart.ChartGroups(0).CoordToDataIndex(e.X, e.Y, CoordinateFocusEnum.XandYCoord, s, r, c)

            PointStyle = thisChart.ChartGroups(0).ChartData.PointStylesList(0)
            If PointStyle.PointIndex <> -1 And r = PointStyle.PointIndex And s = PointStyle.SeriesIndex And c <= 5 And c <> -1 Then
                Dragging = True
            Else
                Dragging = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' On release, a selection that the cursor has left is dropped. If a point lies under the
    ''' cursor, it becomes the selected point and its row in fgMulti is highlighted. Dragging always
    ''' ends here.
    ''' </summary>
    Private Sub chtData_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chtMulti.MouseUp
        Dim thisChart As C1Chart, c As Integer, r As Integer, s As Integer
        Dim PointStyle As PointStyle
        Dim RowRange As CellRange

        If EditingEnabled Then
            thisChart = DirectCast(sender, C1Chart)
            Call thisChart.ChartGroups(0).CoordToDataIndex(e.X, e.Y, CoordinateFocusEnum.XandYCoord, s, r, c)
            PointStyle = thisChart.ChartGroups(0).ChartData.PointStylesList(0)

            If PointStyle.PointIndex <> -1 And (Not (r = PointStyle.PointIndex) Or Not (s = PointStyle.SeriesIndex) Or c > 5 Or c = -1) Then
                PointStyle.PointIndex = -1
                StatusBarPanelText.Text = ""
            End If

            If c > 5 Or c = -1 Then
                PointStyle.PointIndex = -1
                StatusBarPanelText.Text = ""
            Else
                PointStyle.SeriesIndex = s
                PointStyle.PointIndex = r

                ' Selection mode is switched to Row so Select highlights the whole row, then
                ' restored to RowRange. The grid row is r + 1, one past the chart's zero-based
                ' point index.
                With fgMulti
                    .SelectionMode = SelectionModeEnum.Row
                    RowRange.r1 = r + 1
                    RowRange.r2 = RowRange.r1
                    RowRange.c1 = 1
                    RowRange.c2 = fgMulti.Cols.Count - 1
                    Call .Select(RowRange, True)
                    .SelectionMode = SelectionModeEnum.RowRange
                End With
                StatusBarPanelText.Text = "Click and drag to move data point; press ESC to reset or DEL to delete."
            End If
            Dragging = False
        End If
    End Sub

    ''' <summary>
    ''' Curves go to chart group 1 when rtAxis is set and to group 0 otherwise. Every curve is
    ''' sampled at 101 evenly spaced times from 0 to an end time.
    ''' </summary>
    Private Sub DrawCurve(ByVal thisComponentNum As clsProject.enumDataSeries, ByVal thisLabel As String, ByVal thisColor As Color, Optional ByVal rtAxis As Boolean = False)
        Dim X As Single, Y As Single, c As Short, Max As Single
        Dim Low As Single, High As Single
        Dim Fit As clsProject.structBestFit
        Dim ChartDataSeries As ChartDataSeries, Lower As ChartDataSeries, Upper As ChartDataSeries
        Dim thisChart As C1Chart

        'determine thisColor
        If GraphOptions(GraphOptionType).Monochrome_plots Then thisColor = Color.Black

        thisChart = DirectCast(IIf(IsMultiComponent, chtMulti, chtData), C1Chart)
        ' The multi-component cumulative curve spans 0 to the last BOD point's elapsed time. For
        ' example, an end time of 50 days gives a step of 0.5, and each Y value comes from
        ' CumulativePredicted.
        If IsMultiComponent And thisComponentNum = clsProject.enumDataSeries.Cumulative Then        'Cumulative data
            ChartDataSeries = thisChart.ChartGroups(CInt(IIf(rtAxis, 1, 0))).ChartData.SeriesList.AddNewSeries()
            With ChartDataSeries
                .Label = thisLabel
                With .LineStyle
                    .Color = thisColor
                    .Pattern = LinePatternEnum.Solid
                    .Thickness = 1
                End With

                .SymbolStyle.Shape = SymbolShapeEnum.None
                .PointData.Length = 101
                For c = 1 To 101
                    With ThisProject.ProjectData
                        Low = (c - 1) / 100 * .BodPoint(.NumBodPoints).Elapsed
                        High = ThisProject.CumulativePredicted(Low)
                        ChartDataSeries.X(c - 1) = Low
                        ChartDataSeries.Y(c - 1) = High
                    End With
                Next c
            End With
        Else
            With ThisProject.ProjectData
                If thisComponentNum = clsProject.enumDataSeries.Cumulative Then
                    ' A cumulative request without multi-component mode draws on Component(1)'s
                    ' fit. When no fit method is set, nothing is added.
                    Fit = .Component(1)
                Else
                    Fit = .Component(thisComponentNum)
                End If

                If Fit.Fitmethod = clsProject.enumFitMethod.NotSet Then Exit Sub

                If thisComponentNum <> clsProject.enumDataSeries.Cumulative Then
                    ' Two-term fits get two extra unlabelled series: a dashed one for the first
                    ' first-order term, and a dotted one for the second term.
                    If ItemIn(Fit.Fitmethod, {clsProject.enumFitMethod.DualFirstOrder, clsProject.enumFitMethod.FirstOrderPlusLogistics}) Then
                        Lower = thisChart.ChartGroups(CInt(IIf(rtAxis, 1, 0))).ChartData.SeriesList.AddNewSeries()
                        With Lower
                            .LegendEntry = False
                            With .LineStyle
                                .Color = thisColor
                                .Pattern = LinePatternEnum.Dash
                            End With
                            .SymbolStyle.Shape = SymbolShapeEnum.None
                            .PointData.Length = 101
                        End With

                        Upper = thisChart.ChartGroups(CInt(IIf(rtAxis, 1, 0))).ChartData.SeriesList.AddNewSeries()
                        With Upper
                            .LegendEntry = False
                            With .LineStyle
                                .Color = thisColor
                                .Pattern = LinePatternEnum.Dot
                            End With
                            .SymbolStyle.Shape = SymbolShapeEnum.None
                            .PointData.Length = 101
                        End With
                    End If
                End If

                ChartDataSeries = thisChart.ChartGroups(CInt(IIf(rtAxis, 1, 0))).ChartData.SeriesList.AddNewSeries()
                With ChartDataSeries
                    .Label = thisLabel
                    With .LineStyle
                        .Color = thisColor
                        .Pattern = LinePatternEnum.Solid
                        .Thickness = 1
                    End With

                    .SymbolStyle.Shape = SymbolShapeEnum.None

                    .PointData.Length = 101
                    If thisComponentNum = clsProject.enumDataSeries.Cumulative Then
                        ' The cumulative curve uses 303 points, three per time step.
                        .PointData.Length *= 3
                    End If

                    For c = 1 To .PointData.Length
                        If thisComponentNum = clsProject.enumDataSeries.Cumulative Then     'cumulative component
                            ' Integer division repeats each X three times. For c = 1..3, X = 0;
                            ' for c = 4..6, X is one hundredth of the end time. The middle sample
                            ' of each triple is the fit alone, and the other two add
                            ' Component(2)'s prediction.
                            X = (c - 1) \ 3 * Fit.DataPoint(Fit.NumPoints).Elapsed / 100
                            If (c - 1) Mod 3 = 1 Then
                                Y = Fit.Predicted(X)
                            Else
                                Y = Fit.Predicted(X) + ThisProject.ProjectData.Component(2).Predicted(X)
                            End If
                        Else                                                                'other component
                            With ThisProject.ProjectData
                                ' The local Max is this curve's end time. It is the component's
                                ' own last point when the next component has a non-zero axis
                                ' origin, and otherwise the last BOD point.
                                If thisComponentNum < .NumComponents - 1 AndAlso .Component(thisComponentNum + 1).AxisOrigin.Elapsed <> 0 Then
                                    Max = Fit.DataPoint(Fit.NumPoints).Elapsed
                                Else
                                    Max = .BodPoint(.NumBodPoints).Elapsed
                                End If
                            End With

                            X = (c - 1) * Max / 100
                            Y = Fit.Predicted(X)

                            ' Lower and Upper are created above only for two-term fits, so this
                            ' block runs only for those fits.
                            If Not Lower Is Nothing Then
                                Lower.X(c - 1) = X
                                Lower.Y(c - 1) = clsProject.FirstOrder(X, Fit.BODu, Fit.KRate)

                                Upper.X(c - 1) = X
                                If Fit.Fitmethod = clsProject.enumFitMethod.DualFirstOrder Then
                                    Upper.Y(c - 1) = clsProject.FirstOrder(X, Fit.BODu2, Fit.KRate2)
                                Else
                                    ' For first-order plus logistics, the second term is the
                                    ' logistic curve built from BODu2, Kn and A.
                                    Upper.Y(c - 1) = clsProject.Logistics(X, Fit.BODu2, Fit.Kn, Fit.A)
                                End If
                            End If
                        End If

                        .X(c - 1) = X
                        .Y(c - 1) = Y
                    Next c
                End With
            End With
        End If
    End Sub

End Class
