' Plots BOD test results on one of two C1 charts: the multi-component chart when IsMultiComponent
' is set, otherwise the single-data chart. DrawGraph saves the form, then calls SetupChart to
' prepare the chosen chart. It then adds fitted curves through DrawCurve, then sample points
' through DrawData, and finally fills the footer and fit labels. The checkboxes, the component
' combo, the data tab and the current GraphOptions entry decide which series appear, in what
' colour and on which axis group. DrawData reads ThisProject.ProjectData directly and appends one
' scatter series to whichever chart is active.
Option Explicit On

Imports C1.Win.C1Chart
Imports LtBOD.clsProject
Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one triangle-symbol series with no connecting line. thisComponentNum selects both the
    ''' point count and the source collection, and rtAxis places the series in chart group 1 instead
    ''' of group 0.
    ''' </summary>
    Private Sub DrawData(ByVal thisComponentNum As enumDataSeries, ByVal thisLabel As String, ByVal thisColor As Color, Optional ByVal rtAxis As Boolean = False, Optional ByVal LabelPoints As Boolean = False)
        Dim n As Short
        With ThisProject.ProjectData
            Select Case thisComponentNum
                Case enumDataSeries.OrigNitrogen
                    n = .NumNitPoints
                Case enumDataSeries.OrigTotalBOD, enumDataSeries.Cumulative
                    n = .NumBodPoints
                Case enumDataSeries.Nitrogen
                    ' In single-data mode the nitrogen count comes from the raw NBOD sample list,
                    ' but the points are still read from the Nitrogen component below.
                    n = IIf(IsMultiComponent, .Component(thisComponentNum).NumPoints, .NumNitPoints)
                Case enumDataSeries.TotalBOD
                    n = .Component(thisComponentNum).NumPoints
                Case Else
                    n = .Component(thisComponentNum).NumPoints
            End Select
        End With

        ' Monochrome overrides every colour passed in, so selected and unselected series can no
        ' longer be told apart by colour.
        If GraphOptions(GraphOptionType).Monochrome_plots Then thisColor = Color.Black
        Dim tmpChart As C1.Win.C1Chart.C1Chart = CType(IIf(IsMultiComponent, chtMulti, chtData), C1.Win.C1Chart.C1Chart)
        With tmpChart.ChartGroups(CType(IIf(rtAxis, 1, 0), Integer)).ChartData.SeriesList.AddNewSeries
            .Label = thisLabel
            .LineStyle.Pattern = LinePatternEnum.None
            With .SymbolStyle
                .OutlineColor = thisColor
                .Color = thisColor
                .Size = 4
                .Shape = SymbolShapeEnum.Tri
            End With
            ' Project points are numbered from 1 and chart arrays from 0, so point i is stored at
            ' index i - 1. For example, n = 5 fills X(0) through X(4).
            .PointData.Length = n
            For i As Short = 1 To CShort(.PointData.Length)
                Dim Elapsed As Single, BOD As Single
                With ThisProject.ProjectData
                    Select Case thisComponentNum
                        Case enumDataSeries.OrigNitrogen
                            With .NitPoint(i)
                                Elapsed = .Elapsed
                                BOD = .BOD
                            End With
                        Case enumDataSeries.OrigTotalBOD
                            With .BodPoint(i)
                                Elapsed = .Elapsed
                                BOD = .BOD
                            End With
                        Case enumDataSeries.Cumulative
                        Case Else
                            With .Component(thisComponentNum).DataPoint(i)
                                Elapsed = .Elapsed
                                BOD = .BOD
                            End With
                    End Select
                End With
                .X(i - 1) = Elapsed
                .Y(i - 1) = BOD
                If LabelPoints Then
                    With tmpChart.ChartLabels.LabelsCollection.AddNewLabel
                        .Text = i.ToString
                        .Compass = LabelCompassEnum.North
                        .AttachMethod = AttachMethodEnum.DataIndex
                        With .AttachMethodData
                            .GroupIndex = CType(IIf(rtAxis, 1, 0), Integer)
                            ' AddNewSeries appends the new series at the end of the list, so Count
                            ' - 1 is the series being filled. The label stays tied to it by data
                            ' index even if the axes rescale.
                            .SeriesIndex = tmpChart.ChartGroups(.GroupIndex).ChartData.SeriesList.Count - 1
                            .PointIndex = i - 1
                        End With
                        .Visible = True
                        .Connected = False
                        .Style.ForeColor = thisColor
                    End With
                End If
            Next
        End With
    End Sub

    Private Sub DrawGraph()
        ' The form state is saved before any series is built, so the drawing below works from
        ' current settings.
        SaveForm()
        If IsMultiComponent Then
            SetupChart(chtMulti, chkLegendMulti.Checked)
            With ThisProject.ProjectData
                ' The composite curve needs at least one component, TBOD shown, a selection in the
                ' combo, and a fit on the selected component. The -1 check also keeps Component()
                ' from being indexed with no selection.
                If .NumComponents > 0 AndAlso chkShowTBOD.Checked AndAlso cboComponent.SelectedIndex <> -1 AndAlso .Component(cboComponent.SelectedIndex).Fitmethod <> enumFitMethod.None Then
                    'components do not have their own cumulative curve (unless only 1) - so plot composite curve.
                    DrawCurve(enumDataSeries.Cumulative, "Cumulative Curve Fit", Color.DarkGray, False)
                End If
                'Draw component curves - highlight selected (multi) - others grey
                For Component As enumDataSeries = enumDataSeries.Nitrogen To CType(.NumComponents - 1, enumDataSeries)
                    If .Component(Component).Fitmethod <> enumFitMethod.None Then
                        ' This relies on combo item positions matching the component enum values,
                        ' since the same integer both picks the highlight and indexes the combo
                        ' text.
                        If Component = CType(cboComponent.SelectedIndex, enumDataSeries) Then
                            ' Only the Nitrogen component can move to the right-hand axis group,
                            ' and only when chkAxesMulti is checked.
                            DrawCurve(Component, cboComponent.Items(CType(Component, Integer)) & " Curve Fit", Color.Red, (Component = enumDataSeries.Nitrogen And chkAxesMulti.Checked))
                        ElseIf Not GraphOptions(GraphOptionType).SupressOtherComponents Then
                            DrawCurve(Component, cboComponent.Items(CType(Component, Integer)) & " Curve Fit", Color.LightGray, (Component = enumDataSeries.Nitrogen And chkAxesMulti.Checked))
                        End If
                    End If
                Next
            End With
            'Then Draw component data series - highlight selected (multi); others grey
            If chkShowTBOD.Checked Then DrawData(enumDataSeries.OrigTotalBOD, "Original TBOD Data", Color.DarkGray, False, False)
            ' Raw NBOD points follow the Nitrogen component onto the right-hand group, so both
            ' share one scale.
            If chkShowNBOD.Checked Then DrawData(enumDataSeries.OrigNitrogen, "Original NBOD Data", Color.DarkGray, chkAxesMulti.Checked, False)
            With ThisProject.ProjectData
                For Component As enumDataSeries = enumDataSeries.Nitrogen To CType(.NumComponents - 1, enumDataSeries)
                    If Component = CType(cboComponent.SelectedIndex, enumDataSeries) Then
                        ' Point numbers are drawn only for the selected component, and only when
                        ' the graph options ask for them.
                        DrawData(Component, cboComponent.Items(CType(Component, Integer)), Color.Red, (Component = enumDataSeries.Nitrogen And chkAxesMulti.Checked), GraphOptions(GraphOptionType).LabelPoints)
                    ElseIf Not GraphOptions(GraphOptionType).SupressOtherComponents Then
                        DrawData(Component, cboComponent.Items(CType(Component, Integer)), Color.LightGray, (Component = enumDataSeries.Nitrogen And chkAxesMulti.Checked), False)
                    End If
                Next
            End With
            If cboComponent.SelectedIndex <> -1 Then
                chtMulti.Footer.Text = GetFootnote(CType(cboComponent.SelectedIndex, enumDataSeries)) & GraphOptions(GraphOptionType).Footnote
            End If
            ' The fit label is refreshed only when a component is selected, so with no selection
            ' it keeps its previous text.
            If ThisProject.ProjectData.NumComponents > 0 AndAlso cboComponent.SelectedIndex <> -1 Then lblFitMulti.Text = GetLabel(CType(cboComponent.SelectedIndex, enumDataSeries))
        Else
            With chtData
                SetupChart(chtData, chkLegend.Checked)
                'nbod cuve can be overridden by fixed cuve
                If (ThisProject.ProjectData.Component(2).Fitmethod = clsProject.enumFitMethod.None And Not GraphOptions(GraphOptionType).SupressOtherComponents) Then
                    ' Choose is 1-based, so tab 0 gives index 1 (DarkGray) and tab 1 gives index 2
                    ' (Blue). The NBOD curve is therefore highlighted only on the second tab.
                    DrawCurve(enumDataSeries.Nitrogen, "NBOD Curve Fit", _
                                              Choose(CType(tabDataSeries.SelectedIndex + 1, Double), Color.DarkGray, Color.Blue), False)
                End If
                ' On the first tab, the total-BOD curve, the residuals curve and the
                ' fixed-component curve are drawn together.
                If tabDataSeries.SelectedIndex = 0 Then
                    DrawCurve(enumDataSeries.Cumulative, "TBOD Curve Fit", Color.DarkGray, False)
                    DrawCurve(enumDataSeries.TotalBOD, "Residuals Curve Fit", Color.Red, False)
                    DrawCurve(enumDataSeries.Multi, "Fixed Component", Color.DarkGray, False)
                End If
                ' Sample series also appear on the other tab when their checkbox is ticked, so one
                ' tab can show both data sets.
                If (tabDataSeries.SelectedIndex = 1 Or chkShowNit.Checked) Then DrawData(enumDataSeries.OrigNitrogen, "Sample NBOD", Color.Blue, False, GraphOptions(GraphOptionType).LabelPoints)
                If (tabDataSeries.SelectedIndex = 0 Or chkShowBod.Checked) Then DrawData(enumDataSeries.OrigTotalBOD, "Sample TBOD", Color.DarkGray, False, False)
                If tabDataSeries.SelectedIndex = 0 Then DrawData(enumDataSeries.TotalBOD, "Residuals", Color.Red, False, GraphOptions(GraphOptionType).LabelPoints)
                ' The footer is built by appending, so it is cleared first; otherwise each redraw
                ' would repeat the footnotes.
                .Footer.Text = ""
                For listIndex As enumDataSeries = enumDataSeries.Nitrogen To enumDataSeries.TotalBOD
                    .Footer.Text &= GetFootnote(listIndex)
                    ' Value 0 fills the nitrogen label, and every other value overwrites the BOD
                    ' label, so the last value in the range, TotalBOD, decides what lblFitBod
                    ' shows.
                    If listIndex = 0 Then
                        lblFitNit.Text = GetLabel(listIndex)
                    Else
                        lblFitBod.Text = GetLabel(listIndex)
                    End If
                Next
                ' The user's own footnote from GraphOptions always comes after the generated fit
                ' footnotes.
                .Footer.Text &= GraphOptions(GraphOptionType).Footnote
            End With
        End If
    End Sub
End Class
