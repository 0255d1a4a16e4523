' Handles the report form's life cycle, its context menus, printed or exported output, and mouse
' and keyboard work on the charts for long-term BOD analysis, in a standard mode or in a
' multi-component mode chosen by IsMultiComponent. Load builds a local working copy of the project
' data, arranges the tabs and restores the saved layout, and Closed saves that layout again. The
' chart handlers share SelectedSeriesIndex, SelectedPointIndex and Dragging: a press on the point
' that is already selected starts a drag, each move writes the pointer's data coordinates into the
' project data and reloads the form, and the release ends the drag. DrawCurve adds fitted and
' predicted curves as extra chart series, while GetFootnote and GetLabel turn the fit parameters
' into text.
#Region " Imports "

Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports C1.Win.FlexGrid
Imports C1.Win.Chart
Imports LtBod.clsProject

#End Region

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

#Region " Methods "

    ''' <summary>
    ''' Both options buttons apply the options for the current GraphOptionType and then redraw the
    ''' chart, so a changed option shows at once.
    ''' </summary>
    Private Sub btnOptions_Click(sender As Object, e As EventArgs) _
        Handles btnOptionsMulti.Click, btnOptions.Click
        SetGraphOptions(GraphOptionType)
        DrawGraph()
    End Sub

    ''' <summary>
    ''' Any use of the delete-rows menu item marks the form as modified.
    ''' </summary>
    Private Sub ContextMenuDeleteRows_Popup(sender As Object, e As EventArgs) _
        Handles mnuDeleteRows.Click
        Modified = True
    End Sub

    ''' <summary>
    ''' SaveForm runs first, and then the window position and both splitter widths are stored under
    ''' the form's Name so the next load can restore them.
    ''' </summary>
    Private Sub frmReport_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Clean up
        SaveForm()
        SaveWindowPos("LTBOD", Me)
        SaveSetting("LTBOD", Name, "Splitter", Panel1.Width)
        SaveSetting("LTBOD", Name, "SplitterTab", pnlRight.Width)
    End Sub

    ''' <summary>
    ''' Initializing stays True until the very end of the load and is set back to False only after
    ''' LoadForm has run.
    ''' </summary>
    Private Sub frmReport_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load
        Initializing = True
        ' Each chart gets its own annotation layer, created before any drawing takes place.
        lyrData = New C1.Win.Chart.Annotation.AnnotationLayer(chtData)
        lyrMulti = New C1.Win.Chart.Annotation.AnnotationLayer(chtMulti)
        ' The main tab control stays hidden while its pages are rebuilt and is shown again just
        ' before LoadForm.
        TabMain.Visible = False
        
        ' Set form position
        GetWindowPos("LTBOD", Me)

        ' Set main splitter
        Panel1.Width = GetSetting("LTBOD", Name, "Splitter", Panel1.Width)

        ' Default to standard graph, or advanced if we have more than 1 component
        GraphOptionType = IIf(IsMultiComponent, enumGraphOptions.AdvGraph, enumGraphOptions.StdGraph)

        ' Make local working copy of project data
        ThisProject = New clsProject
        ' The form edits a copy of the shared project data, so changes stay local to this form
        ' until code outside this event writes them back.
        ThisProject.ProjectData = modLtBod.ThisProject.ProjectData.Copy
        ' The copy's component count is set to zero here, and the multi-component branch below
        ' fills the component list only when that count is positive; otherwise it calls ResetData.
        ThisProject.ProjectData.NumComponents = 0

        ' Set up tab panels
        With TabMain.TabPages
            .Clear()
            ' The first tab depends on the mode: tpMulti for multi-component projects and tpGraphs
            ' for standard ones, followed by the same four tabs in both modes.
            .Add(IIf(IsMultiComponent, tpMulti, tpGraphs))
            .Add(tpTables)
            .Add(tpLog)
            .Add(tpKineticModels)
            .Add(tpProcedures)
        End With
        With tabDataSeries
            ' Cleared and added in order as TabMain above, since Mono's TabPages(i) = page fails
            ' for a page that the control already holds.
            .TabPages.Clear()
            .TabPages.Add(tpTBOD)
            .TabPages.Add(tpNBOD)
        End With
        ' The chart context menu is attached to whichever chart matches the current mode.
        SetupChartContextMenu(IIf(IsMultiComponent, chtMulti, chtData), False, True)

        ' Update Help text 
        If Debugger.IsAttached Then
            ' With a debugger attached, help documents come from a fixed development folder;
            ' otherwise they come from the help folder under the startup path.
            DocDir = "D:\Projects-TALVONOR 2022\LtBod\document\"
        Else
            DocDir = Application.StartupPath & "\help\"
        End If
        ' Selecting the first entry in the info list happens after DocDir is set, so any handler
        ' that reads DocDir already sees the right folder.
        cboInfo.SelectedIndex = 0        

        ' Tooltips and help text are replaced across the form's controls in a single pass.
        ReplaceTooltipAndHelpText(Me, ToolTip, HelpProvider)
        
        ' Set chart images to default
        InitStyle(IIf(IsMultiComponent, chtMulti, chtData))
        
        ' Copy components into combobox and select the first one
        ' Also, copy in data if visible
        If IsMultiComponent Then
            With ThisProject.ProjectData
            ' When the project has no nitrogen points, the NBOD option is disabled.
            If .NumNitPoints = 0 Then optNBOD.Enabled = False
            If .NumComponents > 0 Then
                cboComponent.Items.Clear()
                For i As Integer = 0 To .NumComponents - 1
                    cboComponent.Items.Add(.Component(i).Name)
                Next
                ' Selecting index 0 picks the first component after the list is filled.
                cboComponent.SelectedIndex = 0
            Else ' We don't have any components yet
                ResetData()
            End If
            End With
            ' Both the TBOD and NBOD series are set to show by default in multi-component mode.
            chkShowTBOD.Checked = True
            chkShowNBOD.Checked = True

            ' In multi-component mode the single-series report menu items are hidden, and in
            ' standard mode the multi-BOD report item is hidden instead.
            msReportsNBOD.Visible = False
            msReportsTBOD.Visible = False
            msReportsSep.Visible = False
            msReportsMultiple.Visible = False

            Me.Text = $"Advanced LtBod Analysis - [{ThisProject.ProjectData.Name}]"
        Else
            msReportsMultiBOD.Visible = False
            Me.Text = $"Standard LtBod Analysis - [{ThisProject.ProjectData.Name}]"
        End If

        TabMain.Visible = True
        ' LoadForm runs only after the tabs, combo box and title are in place.
        LoadForm()

        Initializing = False
    End Sub

    Private Sub mnuPopup_Popup(sender As Object, e As EventArgs) _
        Handles mnuPopup.Opening
        ' Which menu items are visible depends on the name of the control that opened the menu:
        ' names beginning with "fg" get delete-rows and show-graph, "chtGrid" gets return, and
        ' every other control gets graph options.
        With mnuPopup.SourceControl
            Select Case True
                Case .Name Like "fg*"
                    mnuDeleteRows.Visible = True
                    mnuGraphOptions.Visible = False
                    mnuShowGraph.Visible = True
                    mnuReturn.Visible = False
                Case .Name = "chtGrid"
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
        End With
    End Sub

    ''' <summary>
    ''' The output runs in a fixed order: options dialog, then graph, tables, multi-component grids,
    ''' and finally the log. Each section is added when its tab is selected or when the all-tabs
    ''' option applies.
    ''' </summary>
    Private Sub Output(outputTo As enumOutput)
        Try
            Dim frmPrintOptions As New frmPrintOptions
            With frmPrintOptions
                .OutputTo = outputTo
                .IsGrid = False
                .TabName = TabMain.SelectedTab.Text
                ' Cancelling disposes the options dialog and leaves without creating the print
                ' form.
                If .ShowDialog(Me) = DialogResult.Cancel Then .Dispose() : Exit Sub
            End With

            Dim frmPrint As New frmPrint
            ' Set up form
            frmPrint.Initialize(True)
            ' TabMain stays hidden while the content is collected and is shown again before
            ' printing.
            TabMain.Visible = False
            
            ' Kinetic graph
            If TabMain.SelectedTab Is tpGraphs Or frmPrintOptions.optAllTabs.Checked = True And _
                Not IsMultiComponent Then
                ' Images are left out of Excel and file output, and only grid contents go there.
                If frmPrintOptions.OutputTo <> enumOutput.outputExcel And frmPrintOptions.OutputTo <> enumOutput.outputFile Then
                    ' Don't output graph if saving to Excel or file
                    frmPrint.AddImage(chtData, "Long-Term BOD Analysis")
                End If
            End If

            ' Standard tables (TBOD, NBOD)
            If TabMain.SelectedTab Is tpTables Or frmPrintOptions.optAllTabs.Checked = True And Not IsMultiComponent Then
                ' Choose picks the TBOD pair when i is 1 and the NBOD pair when i is 2, so both
                ' table tabs go through the same test.
                For i As Integer = 1 To 2
                    Dim tp As TabPage = CType(Choose(i, tpTBodTable, tpNBodTable), TabPage)
                    Dim g As MyFlexGrid = CType(Choose(i, fgBOD, fgNit), MyFlexGrid)
                    ' With the this-grid option checked, only the table on the selected sub-tab is
                    ' added; with it unchecked, both tables are.
                    If tabTables.SelectedTab Is tp Or frmPrintOptions.optThisGrid.Checked = False Then
                        frmPrint.AddGridContents(tp.Text, g, 0, False)
                    End If
                Next
            End If

            ' Advanced grid
            If TabMain.SelectedTab Is tpMulti Or frmPrintOptions.optAllTabs.Checked = True And IsMultiComponent Then
                ' The current component selection is remembered so it can be restored after the
                ' loop switches cboComponent to each component in turn before capturing chtMulti
                ' and fgMulti.
                Dim intSelection As Integer = cboComponent.SelectedIndex
                For i As Integer = 0 To cboComponent.Items.Count - 1
                    If i = intSelection Or frmPrintOptions.optThisGrid.Checked = False Then
                        cboComponent.SelectedIndex = i
                        If frmPrintOptions.OutputTo <> enumOutput.outputExcel And frmPrintOptions.OutputTo <> enumOutput.outputFile Then
                            frmPrint.AddImage(chtMulti, ThisProject.ProjectData.Component(i).Name)
                        End If
                        frmPrint.AddGridContents(ThisProject.ProjectData.Component(i).Name, fgMulti, 0, False)
                    End If
                Next
                ' The user's original component selection is restored after the loop.
                cboComponent.SelectedIndex = intSelection
            End If

            ' Log
            If TabMain.SelectedTab Is tpLog Or frmPrintOptions.optAllTabs.Checked = True Then
                frmPrint.AddGridContents("Analysis Log", fgLog, 0, False)
                ' A signature and date line is appended after the analysis log.
                frmPrint.AddGridContents("", "Signature: ______________________________________   Date: _____________________", 1, 1, 0)
            End If
            
            TabMain.Visible = True
            ' The print form is printed to the chosen target, then closed and disposed; the
            ' options dialog is disposed after it.
            If frmPrint IsNot Nothing Then
                frmPrint.Print(frmPrintOptions.OutputTo)
                frmPrint.Close()
                frmPrint.Dispose()
                frmPrint = Nothing
            End If
            frmPrintOptions.Dispose()
            frmPrintOptions = Nothing
        Catch ex As Exception
            ' Any failure while building or printing is reported through ErrorMsg.
            ErrorMsg("", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-line summary of a fitted series, ending in a newline; when Fitmethod is 0 the
    ''' function leaves early and returns Nothing.
    ''' </summary>
    Private Function GetFootnote(DataSeries As enumDataSeries) As String
        ' Only legal when we've done the fit
        With ThisProject.ProjectData.Component(DataSeries)
            If .Fitmethod = 0 Then Exit Function
            ' Choose maps a DataSeries value of 0 to "N" and 1 to "T", which gives the NBOD or
            ' TBOD prefix in front of the fit description.
            GetFootnote &= Choose(DataSeries + 1, "N", "T") & "BOD " & ThisProject.FitDesc(.Fitmethod) & ":  "
            ' GoodnessOfFit is called for the series before any parameters are formatted and
            ' before RMSError is read.
            ThisProject.GoodnessOfFit(DataSeries)
            Select Case .Fitmethod
                Case enumFitMethod.FirstOrder
                    ' Rates use three decimals and the other values use two; for example, a BODu
                    ' of 123.456 prints as 123.46.
                    GetFootnote &= $"BODu={.BODu:0.00}; KRate={.KRate:0.000}; f-ratio={.fRatio:0.00}"
                Case enumFitMethod.Logistics
                    GetFootnote &= $"BODu={.BODu:0.00}; Kn={.Kn:0.000}; A={.A:0.000}"
                Case enumFitMethod.FirstOrderPlusLogistics
                    GetFootnote &= $"FO BODu={.BODu:0.00}; KRate={.KRate:0.000}; f-ratio={.fRatio:0.00}; Logis BODu={.BODu2:0.00}; Kn={.Kn:0.000}; A={.A:0.000}"
                Case enumFitMethod.DualFirstOrder
                    GetFootnote &= $"BODu1={.BODu:0.00}; KRate1={.KRate:0.000}; f-ratio1={.fRatio:0.00}; BODu2={.BODu2:0.00}; KRate2={.KRate2:0.000}; f-ratio2={.fRatio2:0.00}"
                Case enumFitMethod.LaggedFirstOrder
                    GetFootnote &= $"BODu={.BODu:0.00}; KRate={.KRate:0.000}; f-ratio={.fRatio:0.00}; Lag={.Lag:0.000}"
            End Select
            GetFootnote &= $"; RMS Error={.RMSError:0.00}" & ControlChars.NewLine
        End With
    End Function

    ''' <summary>
    ''' Returns a short chart label with f-ratio and RMS values. Fit methods not listed, including
    ''' 0, give an empty string; for example, a dual first-order fit with f-ratios 0.8 and 0.15
    ''' gives "f1 = 0.80; f2 = 0.15; RMS = …".
    ''' </summary>
    Private Function GetLabel(DataSeries As enumDataSeries) As String
        With ThisProject.ProjectData.Component(DataSeries)
            Select Case .Fitmethod
                Case enumFitMethod.FirstOrder, enumFitMethod.FirstOrderPlusLogistics, enumFitMethod.LaggedFirstOrder
                    Return $"FO f-ratio = {.fRatio:0.00}; RMS = {.RMSError:0.00}"
                Case enumFitMethod.DualFirstOrder
                    Return $"f1 = {.fRatio:0.00}; f2 = {.fRatio2:0.00}; RMS = {.RMSError:0.00}"
                Case enumFitMethod.Logistics
                    Return $"RMS = {.RMSError:0.00}"
                Case Else
                    Return ""
            End Select
        End With
    End Function

    Private Sub cht_MouseMove(sender As Object, e As MouseEventArgs) _
        Handles chtMulti.MouseMove, chtData.MouseMove
        '' Draggable point - chtMulti and chtData

        ' Set flyover tooltip
        Dim cht As C1.Win.Chart.FlexChart = CType(sender, C1.Win.Chart.FlexChart)
        With cht
            ConvertToFlexChartMarker(0)
            ' With flyovers turned off in the graph options, the tooltip is cleared and the rest
            ' of the handler, including dragging, is skipped.
            If Not GraphOptions(GraphOptionType).Display_flyovers Then
                ToolTip.SetToolTip(cht, "")
                Exit Sub
            End If
            ' Get coordinates for data point
            Dim Result = .HitTest(e.Location)
            Dim x As Double = Result.X
            Dim y As Double = Result.Y
            Dim SeriesIndex As Integer = .Series.IndexOf(Result.Series)
            Dim PointIndex As Integer = Result.PointIndex
            Dim Distance As Double = Result.Distance

            ' ConvertBack turns the pointer's pixel position into data units, and these values
            ' become the new BOD and elapsed time while dragging.
            Dim mouseX As Double = .AxisX.ConvertBack(e.Location.X)
            Dim mouseY As Double = .AxisY.ConvertBack(e.Location.Y)

            ' Check if the point lies within the axis limits
            If Result.X >= .AxisX.Min AndAlso x <= .AxisX.Max AndAlso
                y >= .AxisY.Min AndAlso y <= .AxisY.Max AndAlso e.Button <> MouseButtons.None Then
                ' show values of x,y in status bar
                StatusBarPanelText.Text = $"Elapsed Time = {x:0.00} days; BOD = {y:0.00} mg/L"
            End If

            ' Dragging is set by chtMulti_MouseDown and cleared on mouse up, so each move during a
            ' drag writes one new value.
            If Dragging Then
                With .Series.Item(SeriesIndex)
                    If IsMultiComponent Then
                        With ThisProject.ProjectData
                            If cboComponent.SelectedIndex <> -1 Then
                                ' Chart point indexes start at 0 and DataPoint indexes start at 1,
                                ' which is why 1 is added to SelectedPointIndex.
                                .Component(cboComponent.SelectedIndex).DataPoint(SelectedPointIndex + 1).BOD = mouseY
                            End If
                        End With
                    Else
                        ' Update TBOD or NBOD data and reset Elapsed time limits
                        Dim DataSeries As enumDataSeries
                        ' The target series is chosen by the chart series name: any name
                        ' containing "TBOD" updates total BOD, and any other name updates
                        ' nitrogen.
                        If .Name Like "*TBOD*" Then
                            DataSeries = enumDataSeries.TotalBOD
                        Else
                            DataSeries = enumDataSeries.Nitrogen
                        End If
                        ThisProject.ProjectData.Component(DataSeries).DataPoint(SelectedPointIndex + 1).BOD = mouseY
                        ' The first point (index 0) keeps its elapsed time; every other point has
                        ' its new time clamped between its neighbours so the points stay in order.
                        If PointIndex <> 0 Then
                            If PointIndex = .DataSource.Count - 1 Then
                                ' The last point can only be limited below. For example, with the
                                ' previous point at 20 days and the mouse at 18, the time becomes
                                ' Max(20, 18) = 20.
                                ThisProject.ProjectData.Component(DataSeries).DataPoint(PointIndex + 1).Elapsed =
                                    Max({Val(.DataSource(PointIndex - 1).X), mouseX})
                            Else
                                ' An inner point is clamped on both sides. For example, with
                                ' neighbours at 5 and 10 and the mouse at 12, Min(10, 12) = 10 and
                                ' then Max(5, 10) = 10.
                                ThisProject.ProjectData.Component(DataSeries).DataPoint(PointIndex + 1).Elapsed =
                                    Max({Val(.DataSource(PointIndex - 1).X),
                                    Min({Val(.DataSource(PointIndex + 1).X), mouseX})})
                            End If
                        End If
                    End If
                End With
                ' Update form and redraw grid and graph
                LoadForm()
                ' LoadForm reloads the grid from the edited data, and the refresh then repaints
                ' the chart with the moved point.
                cht.Refresh()
                Modified = True
            End If
        End With
    End Sub

    Private Sub chtMulti_KeyUp(sender As Object, e As KeyEventArgs) Handles chtMulti.KeyUp
        ' No keys act while editing is disabled.
        If Not EditingEnabled Then Exit Sub
        With CType(sender, C1.Win.Chart.FlexChart)
            Select Case e.KeyCode
                Case Keys.Escape
                    ' Escape clears the selection and status text, then redraws so the highlight
                    ' disappears.
                    SetSelected(-1, -1)
                    StatusBarPanelText.Text = ""
                    DrawGraph()
                Case Keys.Delete
                    ' With no point selected there is nothing to delete.
                    If SelectedSeriesIndex = -1 Then Exit Sub
                    ' This assumes the series DataSource is a List(Of clsChartData); the cast
                    ' fails for any other type. The point's grid row goes too, since the redraw
                    ' saves the component from the grid. Selection is cleared afterwards because the
                    ' removed index no longer refers to the same point.
                    CType(.Series.Item(SelectedSeriesIndex).DataSource, List(Of clsChartData)).RemoveAt(SelectedPointIndex)
                    fgMulti.Rows.Remove(SelectedPointIndex + 1)
                    SetSelected(-1, -1)
                    StatusBarPanelText.Text = ""
                    LoadForm()
                    Modified = True
            End Select
        End With
    End Sub

    ''' <summary>
    ''' A press starts a drag only when it lands within 5 units of the point that is already
    ''' selected. Any other press toggles the selection: it selects the hit point when nothing is
    ''' selected and clears the selection otherwise.
    ''' </summary>
    Private Sub chtMulti_MouseDown(sender As Object, e As MouseEventArgs) _
        Handles chtMulti.MouseDown
        '' Mouse click - chtMulti
        If Not EditingEnabled Then Exit Sub
        With CType(sender, C1.Win.Chart.FlexChart)
            ' Get coordinates and test hit point
            Dim hti = .HitTest(e.Location)
            Dim x As Double = hti.X
            Dim y As Double = hti.Y
            Dim SeriesIndex As System.Int32 = .Series.IndexOf(hti.Series)
            Dim PointIndex As System.Int32 = hti.PointIndex
            Dim Distance As Double = hti.Distance
            ' Ensure that all conditions are satisfied
            If PointIndex <> -1 And
               PointIndex = SelectedPointIndex And
               SeriesIndex = SelectedSeriesIndex And
               Distance < 5 And
               Distance <> -1 Then
                ' The handler exits early here so the selection is kept for the drag that follows.
                Dragging = True
                Exit Sub
            End If
            Dragging = False
            ' Set the selected index if none
            If SelectedSeriesIndex = -1 Then
                ' When nothing lies under the pointer, HitTest gives series index -1, and
                ' SetSelected then clears rather than selects.
                SetSelected(SeriesIndex, PointIndex)
            Else
                SetSelected(-1, -1)
            End If
        End With
    End Sub

    ''' <summary>
    ''' On release, Dragging is cleared, and the hit point is selected only when the click landed
    ''' within 5 screen pixels of it.
    ''' </summary>
    Private Sub chtMulti_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles chtMulti.MouseUp
        '' Mouse release - chtMulti
        ' Get coordinates and hit point information
        If Not EditingEnabled Then Exit Sub
        With CType(sender, C1.Win.Chart.FlexChart)
            Dim Result = .HitTest(e.Location)
            Dim x As Double = Result.X
            Dim y As Double = Result.Y
            Dim SeriesIndex As Integer = .Series.IndexOf(Result.Series)
            Dim PointIndex As Integer = Result.PointIndex
            Dim Distance As Double = Result.Distance
            ' Convert turns the hit point back into pixels so the distance to the click can be
            ' measured in screen pixels, for example (3, 4) pixels away gives √(9 + 16) = 5.
            Dim ScreenX As Double = .AxisX.Convert(x)
            Dim ScreenY As Double = .AxisY.Convert(y)
            Dim ScreenDistance As Double = Math.Sqrt((e.Location.X - ScreenX) ^ 2 + (e.Location.Y - ScreenY) ^ 2)

            ' Releasing over a different point or series first drops the old selection.
            If PointIndex <> SelectedPointIndex Or SeriesIndex <> SelectedSeriesIndex Then
                SetSelected(-1, -1)
                StatusBarPanelText.Text = ""
            End If
            ' If click was within 5 pixels of a data point, then select the data point
            If ScreenDistance > 5 Or Distance = -1 Then
                SetSelected(-1, -1)
                StatusBarPanelText.Text = ""
            Else
                ' A valid hit selects the point and then highlights the matching grid row.
                SetSelected(SeriesIndex, PointIndex)
                ' Select the row in the grid as well
                With fgMulti
                    ' Row selection mode is switched on just for this call and then set back to
                    ' RowRange so the user can still select ranges in the grid.
                    .SelectionMode = SelectionModeEnum.Row
                    Dim crg As CellRange
                    ' Grid row 0 is the header, so chart point n maps to row n + 1; the range
                    ' covers columns 1 through the last one.
                    crg.r1 = PointIndex + 1
                    crg.r2 = crg.r1
                    crg.c1 = 1
                    crg.c2 = fgMulti.Cols.Count - 1
                    .Select(crg, True)
                    .SelectionMode = SelectionModeEnum.RowRange
                    StatusBarPanelText.Text = "Click and drag to move data point; press ESC to reset or DEL to delete."
                End With
            End If
            Dragging = False
        End With
    End Sub

    ''' <summary>
    ''' Any seriesIndex of -1 clears both indexes whatever pointIndex is. SelectedSeries is updated
    ''' only when a selection is made, and every call ends with a full redraw.
    ''' </summary>
    Private Sub SetSelected(seriesIndex As Integer, pointIndex As Integer)
        '' Set selected series and point index and then redraw graph
        If seriesIndex = -1 Then
            SelectedSeriesIndex = -1
            SelectedPointIndex = -1
        Else
            SelectedSeriesIndex = seriesIndex
            SelectedPointIndex = pointIndex
            SelectedSeries = chtMulti.Series.Item(seriesIndex)
        End If
        DrawGraph()
    End Sub

    Private Sub Series_SymbolRendering(sender As Object, e As RenderSymbolEventArgs)
        ' Only called for chtMulti
        Dim cht As C1.Win.Chart.FlexChart = CType(sender, C1.Win.Chart.FlexChart)
        ' Only symbols of the series at SelectedSeriesIndex get a changed style; symbols of all
        ' other series render unchanged.
        If SelectedSeriesIndex <> -1 AndAlso cht.Series.IndexOf(e.Series) = SelectedSeriesIndex Then
            ' Fill marker
            If SelectedPointIndex <> -1 Then
                ' Highlight the selected point with a black dot
                e.Engine.SetFill(Brushes.Black)
                ' A thicker outline makes the highlighted marker stand out from the normal
                ' markers.
                e.Engine.SetStrokeThickness(3)
            Else
                ' Reset to original style
                e.Engine.SetFill(e.Series.Style.FillColor)
                ' With no point selected, the series' own fill and stroke width are restored.
                e.Engine.SetStrokeThickness(e.Series.Style.StrokeWidth)
            End If
        End If
        cht = Nothing
    End Sub

    ''' <summary>
    ''' Adds a point-marker series for the fitted or predicted curve. For dual first-order and
    ''' first-order-plus-logistics fits it also adds a solid line for the first part and a dash-dot
    ''' line for the second.
    ''' </summary>
    Private Sub DrawCurve(thisComponentNum As enumDataSeries, thisLabel As String,
                          thisColor As Color, Optional rtAxis As Boolean = False)
        '' Add best fit or prediction curve to graph
        Try
            ' The monochrome option overrides the colour passed in for every series drawn here.
            If GraphOptions(GraphOptionType).Monochrome_plots Then thisColor = Color.Black
            Dim BFC As structBestFit

            Dim s As New C1.Win.Chart.Series      ' Data points
            Dim sFOLine As C1.Win.Chart.Series = Nothing  ' First order fit
            Dim sLogisLine As C1.Win.Chart.Series = Nothing  ' Logistics fit

            Dim FLine As List(Of clsChartData) = New List(Of clsChartData)
            Dim sLine As List(Of clsChartData) = New List(Of clsChartData)
            Dim tLine As List(Of clsChartData) = New List(Of clsChartData)

            ' The target chart follows the mode: chtMulti for multi-component projects and chtData
            ' otherwise.
            Dim cht As C1.Win.Chart.FlexChart = CType(IIf(IsMultiComponent, chtMulti, chtData), C1.Win.Chart.FlexChart)

            ' Continue drawing LtBod markers and line
            s.DataSource = FLine
            s.BindingX = "X"
            s.Binding = "Y"
            cht.Series.Add(s)
            ' In multi-component mode the cumulative curve comes straight from CumulativePredicted
            ' rather than from a single component's fit.
            If IsMultiComponent And thisComponentNum = enumDataSeries.Cumulative Then
                ' Cumulative BOD fit
                With s
                    .Name = thisLabel
                    .Style.StrokeColor = thisColor
                    .Style.StrokeWidth = 1
                    .Style.LinePattern = C1.Chart.LinePatternEnum.None
                    .ChartType = C1.Chart.ChartType.Scatter
                End With
                For i As Integer = 1 To 101
                    Dim elapsed As Double
                    With ThisProject.ProjectData
                        ' Time runs in 101 evenly spaced samples from 0 to the last BOD point; for
                        ' example, a last time of 50 days gives steps of 0.5 days.
                        elapsed = (i - 1) / 100 * .BodPoint(.NumBodPoints).Elapsed
                    End With
                    Dim BOD As Double = ThisProject.CumulativePredicted(elapsed)
                    FLine.Add(New clsChartData(elapsed, BOD, 0))
                Next
            Else
                With ThisProject.ProjectData
                    If thisComponentNum = enumDataSeries.Cumulative Then
                        ' In standard mode the cumulative curve is based on component 1 and adds
                        ' component 2's prediction below.
                        BFC = .Component(1)
                    Else
                        BFC = .Component(thisComponentNum)
                    End If
                End With
                ' An unfitted component gets no curve points.
                If BFC.Fitmethod = 0 Then Exit Sub
                ' Labeled First Order plot for graph 
                If thisComponentNum <> enumDataSeries.Cumulative AndAlso
                    ItemIn(BFC.Fitmethod, enumFitMethod.DualFirstOrder, enumFitMethod.FirstOrderPlusLogistics) Then
                    ' Add FO plot to graph 
                    sFOLine = New C1.Win.Chart.Series
                    sFOLine.ChartType = C1.Chart.ChartType.Scatter
                    sFOLine.DataSource = sLine
                    sFOLine.BindingX = "X"
                    sFOLine.Binding = "Y"
                    With sFOLine.Style
                        .StrokeColor = thisColor
                        .LinePattern = C1.Chart.LinePatternEnum.Solid
                    End With
                    cht.Series.Add(sFOLine)
                    ' Add Logistic line to graph
                    sLogisLine = New C1.Win.Chart.Series
                    sLogisLine.ChartType = C1.Chart.ChartType.Scatter
                    sLogisLine.DataSource = tLine
                    sLogisLine.BindingX = "X"
                    sLogisLine.Binding = "Y"
                    With sLogisLine.Style
                        .StrokeColor = thisColor
                        .LinePattern = C1.Chart.LinePatternEnum.DashDot
                    End With
                    cht.Series.Add(sLogisLine)
                End If
                ' Add complete curve to graph
                With s
                    .Name = thisLabel
                    .Style.StrokeColor = thisColor
                    .Style.StrokeWidth = 1
                    .Style.LinePattern = C1.Chart.LinePatternEnum.None
                    .ChartType = C1.Chart.ChartType.Scatter
                End With

                ' The cumulative curve takes 303 samples, three for each time step, while a single
                ' component takes 101.
                For i As Integer = 1 To (101) * IIf(thisComponentNum = enumDataSeries.Cumulative, 3, 1)
                    Dim elapsed As Double
                    Dim BOD As Double
                    If thisComponentNum = enumDataSeries.Cumulative Then ' Overall BOD fit
                        ' Three samples per step: ((i - 1) \ 3) scaled by the last elapsed time.
                        elapsed = ((i - 1) \ 3) * BFC.DataPoint(BFC.NumPoints).Elapsed / 100
                        ' Of each three samples, the middle one plots component 1 alone and the
                        ' other two plot the sum with component 2. For example, samples 1 to 3 all
                        ' use time 0 and samples 4 to 6 use last/100.
                        If ((i - 1) Mod 3) = 1 Then ' Leading predictions with no components underneath
                            BOD = BFC.Predicted(elapsed)
                        Else
                            BOD = BFC.Predicted(elapsed) + ThisProject.ProjectData.Component(2).Predicted(elapsed)
                        End If
                    Else                                                 ' Specific component 
                        Dim chtElapsed As Double
                        With ThisProject.ProjectData
                            ' When a later component starts at a non-zero origin, this curve stops
                            ' at its own last data point; otherwise it spans the full time of the
                            ' last BOD point.
                            If thisComponentNum < (.NumComponents - 1) AndAlso
                            .Component(thisComponentNum + 1).AxisOrigin.Elapsed <> 0 Then
                                chtElapsed = BFC.DataPoint(BFC.NumPoints).Elapsed
                            Else
                                chtElapsed = .BodPoint(.NumBodPoints).Elapsed
                            End If
                        End With
                        ' For example, a span of 30 days gives samples every 0.3 days, from 0 up
                        ' to 30.
                        elapsed = (i - 1) * chtElapsed / 100
                        BOD = BFC.Predicted(elapsed)
                        ' The separate parts are computed only when the extra series were created
                        ' above. The first part is always first-order, and the second part is
                        ' first-order or logistic depending on the fit method.
                        If sFOLine IsNot Nothing Then
                            Dim BOD1 As Double = FirstOrder(elapsed, BFC.BODu, BFC.KRate)
                            sLine.Add(New clsChartData(elapsed, BOD1, 0))
                            Dim BOD2 As Double
                            If BFC.Fitmethod = enumFitMethod.DualFirstOrder Then
                                BOD2 = FirstOrder(elapsed, BFC.BODu2, BFC.KRate2)
                            Else
                                BOD2 = Logistics(elapsed, BFC.BODu2, BFC.Kn, BFC.A)
                            End If
                            tLine.Add(New clsChartData(elapsed, BOD2, 0))
                        End If
                    End If
                    FLine.Add(New clsChartData(elapsed, BOD, 0))
                Next
            End If
            cht = Nothing
        Catch ex As Exception
            ' Errors while building the curve are reported through ErrorMsg, and any series
            ' already added stay on the chart.
            ErrorMsg("", ex)
        End Try
    End Sub

#End Region

End Class
