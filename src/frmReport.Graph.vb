' Builds the report form's graph by adding one FlexChart series per data set or curve fit, drawing
' on chtMulti in multi-component mode and chtData otherwise. DrawGraph saves the form, sets up the
' chart, then decides from the tab, check boxes, combo selection and GraphOptions which series to
' request and in what colour. It calls DrawCurve for fitted curves first and DrawData for measured
' points afterwards, so the series collection and legend follow that order. Each DrawData call
' reads 1-based points from ThisProject.ProjectData, binds them to a new series, optionally adds
' point-number annotations, and re-runs SetAxisLimits.
Imports C1.Win.Chart
Imports C1.Win.Chart.Annotation
Imports C1.Chart
Imports C1.Chart.Annotation

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call adds exactly one new series to the active chart, so repeated calls stack series.
    ''' The axis limits are recalculated after every addition.
    ''' </summary>
    Private Sub DrawData(
        thisComponentNum As clsProject.enumDataSeries,
        thisLabel As String,
        thisColor As Color,
        Optional rtAxis As Boolean = False,
        Optional LabelPoints As Boolean = False
        )
        ' **********************************************************************************************************************
        ' Purpose:  Draw BOD data or sample on a graph
        '
        ' Passed:   thisComponentNum    Number of data series to graph (_NIT, _BOD, _MULTI, etc)
        '           thisLabel           Char string for plot legend
        '           thisColor           Color to be used for plot
        '           rtAxis              True to use right Y axis for plot
        '           LabelPoints         True to label points on plot
        ' **********************************************************************************************************************
        Try

            Dim NumPoints As Integer
            '  set the number of points to be drawn
            With ThisProject.ProjectData
                ' Picks the point count from the field matching the series: raw nitrogen and raw
                ' or cumulative BOD use the project-level counts, and fitted components use their
                ' own count.
                Select Case thisComponentNum
                    Case clsProject.enumDataSeries.OrigNitrogen
                        NumPoints = .NumNitPoints
                    Case clsProject.enumDataSeries.OrigTotalBOD
                        NumPoints = .NumBodPoints
                    Case clsProject.enumDataSeries.Cumulative
                        NumPoints = .NumBodPoints
                    Case clsProject.enumDataSeries.Nitrogen
                        ' IIf evaluates both arguments, so the Nitrogen component entry is read
                        ' even when the model is not multi-component.
                        NumPoints = IIf(IsMultiComponent, .Component(thisComponentNum).NumPoints, .NumNitPoints)
                    Case clsProject.enumDataSeries.TotalBOD
                        NumPoints = .Component(thisComponentNum).NumPoints
                    Case Else
                        NumPoints = .Component(thisComponentNum).NumPoints
                End Select

                ' if printing Monochrome_plots, draw everything black and white/
                If GraphOptions(GraphOptionType).Monochrome_plots Then thisColor = Color.Black

                Dim thisSeries As New Series()
                Dim ChartData As New List(Of clsChartData)

                ' The chart and its annotation layer are chosen together, so point labels always
                ' land on the same chart as the series.
                Dim FC As FlexChart = IIf(IsMultiComponent, chtMulti, chtData)
                Dim lyr As AnnotationLayer = IIf(IsMultiComponent, lyrMulti, lyrData)

                ' The series is added before it is filled because the label annotations below need
                ' its position in FC.Series.
                FC.Series.Add(thisSeries)
                With thisSeries
                    ' The series is bound by property name to the X and Y members of clsChartData.
                    ' The list is filled after binding.
                    .DataSource = ChartData
                    .BindingX = "X"
                    .Binding = "Y"
                    .Name = thisLabel
                    .ChartType = ChartType.Line

                    Dim StyleBase = .SymbolStyle
                    StyleBase.StrokeColor = thisColor
                    StyleBase.FillColor = thisColor
                    .SymbolSize = 4
                    .SymbolMarker = SymbolMarker.Circle

                    ' Project point arrays are 1-based, so the loop runs 1 to NumPoints. A count
                    ' of zero adds an empty series.
                    For PointIndex As Integer = 1 To NumPoints
                        Dim Elapsed As Double
                        Dim BOD As Double
                        '   collect the base or sample NIT data points
                        With ThisProject.ProjectData
                            Select Case thisComponentNum
                                Case clsProject.enumDataSeries.OrigNitrogen
                                    With .NitPoint(PointIndex)
                                        Elapsed = .Elapsed
                                        BOD = .BOD
                                    End With
                                Case clsProject.enumDataSeries.OrigTotalBOD
                                    With .BodPoint(PointIndex)
                                        Elapsed = .Elapsed    ' Drawing BOD sample from database
                                        BOD = .BOD
                                    End With
                                Case clsProject.enumDataSeries.Cumulative
                                Case Else ' Drawing a component curve
                                    With .Component(thisComponentNum).DataPoint(PointIndex)
                                        Elapsed = .Elapsed
                                        BOD = .BOD
                                    End With
                            End Select

                            ' The third clsChartData argument is always 0 here.
                            ChartData.Add(New clsChartData(Elapsed, BOD, 0))
                            If LabelPoints Then
                                ' add a pt label
                                Dim aT As Text = New Text() With {.Content = CStr(PointIndex)}
                                 With aT
                                     .Position = AnnotationPosition.Top
                                     .PointIndex = PointIndex - 1
                                     ' Relative attachment ties the label to a series point rather
                                     ' than to fixed chart coordinates, so it moves with the axis
                                     ' scaling.
                                     .Attachment = AnnotationAttachment.Relative
                                     .SeriesIndex = FC.Series.IndexOf(thisSeries)
                                     .Style.StrokeColor = thisColor
                                 End With
                                lyr.Annotations.Add(aT)
                            End If
                        End With
                    Next
                End With
                ' set the Y axis for these points, if requested
                If rtAxis Then
                    ' A fresh right-hand axis is created for each series that asks for it. It
                    ' always carries the NBOD title and no grid, so the left axis keeps the
                    ' gridlines.
                    With thisSeries
                        .AxisY = New Axis With {
                            .Position = Position.Right,
                            .AxisLine = True,
                            .MajorGrid = False,
                            .Title = "NBOD, mg/L"
                        }
                    End With
                End If
                ' Called after every series so the limits account for all series added so far.
                SetAxisLimits(FC, False)
            End With
        Catch ex As Exception
            ' Any failure is reported through ErrorMsg and the rest of this series is abandoned.
            ' Series already added stay on the chart.
            ErrorMsg("", ex)
        End Try
    End Sub

    Private Sub DrawGraph()
        Try
            ' SaveForm runs before any drawing, so the graph reflects the form's current values.
            SaveForm()

            If IsMultiComponent Then ' Multicomponent model graph
                ' SetupChart is passed the chart and the state of its legend check box before any
                ' series are added.
                SetupChart(chtMulti, chkLegendMulti.Checked)
                With ThisProject.ProjectData
                    ' draw component percent curves
                    If .NumComponents > 0 AndAlso chkShowTBOD.Checked AndAlso .Component(cboComponent.SelectedIndex).Fitmethod <> clsProject.enumFitMethod.None Then
                        DrawCurve(clsProject.enumDataSeries.Cumulative, "Cumulative Curve Fit", Color.DarkGray, False)
                    End If
                    ' Enum values double as component indexes and combo item indexes, so
                    ' cboComponent's item order must match the component order. The selected
                    ' component is drawn red and the others light gray, unless
                    ' SupressOtherComponents hides them.
                    For thisCOMP As clsProject.enumDataSeries = clsProject.enumDataSeries.Nitrogen To .NumComponents - 1
                        If .Component(thisCOMP).Fitmethod <> clsProject.enumFitMethod.None Then
                            If thisCOMP = cboComponent.SelectedIndex Then
                                ' The last argument puts only the Nitrogen curve on the right
                                ' axis, and only when chkAxesMulti is checked.
                                DrawCurve(thisCOMP, cboComponent.Items(thisCOMP) & " Curve Fit", Color.Red, thisCOMP = clsProject.enumDataSeries.Nitrogen And chkAxesMulti.Checked)
                            ElseIf Not GraphOptions(GraphOptionType).SupressOtherComponents Then ' draw other component curves in grey
                                DrawCurve(thisCOMP, cboComponent.Items(thisCOMP) & " Curve Fit", Color.LightGray, thisCOMP = clsProject.enumDataSeries.Nitrogen And chkAxesMulti.Checked)
                            End If

                        End If
                    Next
                    ' draw original TBOD data
                    If chkShowTBOD.Checked Then
                        DrawData(clsProject.enumDataSeries.OrigTotalBOD, "Original TBOD Data", Color.DarkGray)
                    End If

                    ' draw NBOD original data (only if single comp w\nitrogen is selected, probably needs to be changed when REAL multi-component model is added in)
                    If chkShowNBOD.Checked Then
                        ' Raw NBOD goes on the right axis whenever chkAxesMulti is checked,
                        ' matching the Nitrogen curve.
                        DrawData(clsProject.enumDataSeries.OrigNitrogen, "Original NBOD Data", Color.DarkGray, chkAxesMulti.Checked)
                    End If

                    ' draw component data series
                    For thisCOMP As clsProject.enumDataSeries = clsProject.enumDataSeries.Nitrogen To .NumComponents - 1
                        If thisCOMP = cboComponent.SelectedIndex Then
                            ' For the selected component the right axis is chosen by "NBOD"
                            ' appearing in its combo text, not by its index. Only the selected
                            ' component gets point labels, and only if LabelPoints is set.
                            DrawData(thisCOMP, cboComponent.Items(thisCOMP), Color.Red, CBool(cboComponent.Items(thisCOMP).contains("NBOD") AndAlso chkAxesMulti.Checked),
                                    GraphOptions(GraphOptionType).LabelPoints)
                        ElseIf Not GraphOptions(GraphOptionType).SupressOtherComponents Then
                            ' Unselected components never get point labels.
                            DrawData(thisCOMP, cboComponent.Items(thisCOMP), Color.LightGray,
                                thisCOMP = clsProject.enumDataSeries.Nitrogen And chkAxesMulti.Checked, False)
                        End If
                    Next
                    ' add the name of the selected component for the footnote
                    If cboComponent.SelectedIndex <> -1 Then
                        ' The footer is a leading line break, then the selected component's
                        ' footnote, then the user footnote. It is skipped when nothing is
                        ' selected, leaving the previous footer text.
                        chtMulti.Footer.Content = vbCrLf & GetFootnote(cboComponent.SelectedIndex) & GraphOptions(GraphOptionType).Footnote
                        chtMulti.Footer.HorizontalAlignment = HorizontalAlignment.Center
                    End If
                    If ThisProject.ProjectData.NumComponents > 0 Then
                        lblFitMulti.Text = GetLabel(cboComponent.SelectedIndex)
                    End If
                End With
            Else ' Single component model graph
                ' FC is assigned here but the single-component branch refers to chtData directly.
                Dim FC As FlexChart = chtData
                SetupChart(chtData, chkLegend.Checked)
                ' The NBOD curve is drawn only when component 2 has no fit method and other
                ' components are not suppressed.
                If ThisProject.ProjectData.Component(2).Fitmethod = clsProject.enumFitMethod.None And Not GraphOptions(GraphOptionType).SupressOtherComponents Then 'draw component curves 
                    ' Choose is 1-based, so tab 0 gives DarkGray and tab 1 gives Blue.
                    DrawCurve(clsProject.enumDataSeries.Nitrogen, "NBOD Curve Fit", Choose(tabDataSeries.SelectedIndex + 1, Color.DarkGray, Color.Blue), False)
                End If
                ' The first tab shows the TBOD fits: the cumulative fit, the residual fit and the
                ' fixed component.
                If tabDataSeries.SelectedIndex = 0 Then
                    DrawCurve(clsProject.enumDataSeries.Cumulative, "TBOD Curve Fit", Color.DarkGray, False)
                    DrawCurve(clsProject.enumDataSeries.TotalBOD, "Residuals Curve Fit", Color.Red, False)
                    DrawCurve(clsProject.enumDataSeries.Multi, "Fixed Component", Color.DarkGray, False)
                End If
                ' Sample NBOD points are shown on the NBOD tab, or on any tab when chkShowNit is
                ' checked. They get point labels if LabelPoints is set.
                If tabDataSeries.SelectedIndex = 1 Or chkShowNit.Checked Then
                    DrawData(clsProject.enumDataSeries.OrigNitrogen, "Sample NBOD", Color.Blue, , GraphOptions(GraphOptionType).LabelPoints)
                End If
                ' Sample TBOD points are shown on the first tab, or on any tab when chkShowBod is
                ' checked.
                If tabDataSeries.SelectedIndex = 0 Or chkShowBod.Checked Then
                    DrawData(clsProject.enumDataSeries.OrigTotalBOD, "Sample TBOD", Color.DarkGray)
                End If
                If tabDataSeries.SelectedIndex = 0 Then
                    ' Residual points appear only on the first tab.
                    DrawData(clsProject.enumDataSeries.TotalBOD, "Residuals", Color.Red, , GraphOptions(GraphOptionType).LabelPoints)
                End If

                ' Resetting the footer to a single line break discards any text from a previous
                ' draw before the footnotes are appended.
                chtData.Footer.Content = vbCrLf
                ' Walks the enum values from Nitrogen up to 1, appending each footnote. The
                ' Nitrogen value fills lblFitNit and every other value fills lblFitBod.
                For thisCOMP As clsProject.enumDataSeries = clsProject.enumDataSeries.Nitrogen To 1
                    chtData.Footer.Content &= GetFootnote(thisCOMP)
                    If thisCOMP = clsProject.enumDataSeries.Nitrogen Then
                        lblFitNit.Text = GetLabel(thisCOMP)
                    Else
                        lblFitBod.Text = GetLabel(thisCOMP)
                    End If
                Next
                chtData.Footer.Content &= GraphOptions(GraphOptionType).Footnote
                chtData.Footer.HorizontalAlignment = HorizontalAlignment.Center
                ' The tooltip shows the series name and both coordinates to two decimals. When
                ' flyovers are off, the tooltip content is left untouched.
                If GraphOptions(GraphOptionType).Display_flyovers Then
                    chtData.ToolTip.Content = "{seriesName}: (X={X:N2}; Y={Y:N2})"
                End If
            End If
        Catch ex As Exception
            ' Errors from any drawing step stop the remaining steps. Series already added stay on
            ' the chart.
            ErrorMsg("", ex)
        End Try
    End Sub


End Class
