' Configures the report form's FlexChart and handles the curve-fit, log and component buttons.
' SetupChart styles a chart's header, axes, plot area, legend, footer and tooltips from the
' project name and the current GraphOptions entry. It then empties the series and both annotation
' layers, so callers add fresh data afterwards. The button handlers read and change
' ThisProject.ProjectData: the component fits, the best-fit log, and residual components made by
' subtracting fitted curves from the lab BOD points. The fit and new-component handlers call
' SaveForm first, and every handler that edits ProjectData directly ends with LoadForm so the form
' shows the new state.
Imports C1.Chart
Imports C1.Win.Chart
Imports C1.Win.Chart.Annotation

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Styling comes from GraphOptions indexed by GraphOptionType, so the caller must set that
    ''' index before calling; ShowLegend only decides whether the legend sits at the bottom or is
    ''' hidden.
    ''' </summary>
    Private Sub SetupChart(cht As C1.Win.Chart.FlexChart, ShowLegend As Boolean)

        With cht
            'Chart marginal text
            With .Header
                .Content = ThisProject.ProjectData.Name
                .Style.Font = New Font(cht.Font.FontFamily, 11, FontStyle.Bold)
            End With

            With .AxisX
                .Title = "Elapsed Time, days"
                .TitleStyle.Font = New Font(cht.Font.FontFamily, 10)
                .AxisLine = True
                .MajorTickMarks = TickMark.Outside
                .MajorGrid = True
                .MajorGridStyle.LinePattern = LinePatternEnum.Solid
                .MajorGridStyle.StrokeColor = Color.Gray
            End With
            With .AxisY
                .Title = "BOD, mg/L"
                .TitleStyle.Font = New Font(cht.Font.FontFamily, 10)
                .AxisLine = True
                .MajorTickMarks = TickMark.Outside
                .MajorGrid = True
                .MajorGridStyle.LinePattern = LinePatternEnum.Solid
                .MajorGridStyle.StrokeColor = Color.Gray
            End With

            With .PlotStyle
                .LinePattern = LinePatternEnum.No
                .StrokeColor = Color.Black
                ' IIf returns Object, so the chosen system colour is cast back to Color; Info
                ' gives the tinted background and Window the plain one.
                .FillColor = CType(IIf(GraphOptions(GraphOptionType).Colored_background, SystemColors.Info, SystemColors.Window), Color)
            End With

            'Legend
            With .Legend
                .Position = CType(IIf(ShowLegend, Position.Bottom, Position.None), C1.Chart.Position)
                .BorderStyle.StrokeColor = Color.Black
                .Orientation = C1.Chart.Orientation.Horizontal
            End With

            With .Footer
                .Content = GraphOptions(GraphOptionType).Footnote
                .HorizontalAlignment = HorizontalAlignment.Left
            End With

            ' The tooltip template prints the series name and both coordinates to two decimals,
            ' for example "TBOD: (X=5.00; Y=12.34)"; when flyovers are off the content is left as
            ' it is.
            If GraphOptions(GraphOptionType).Display_flyovers Then .ToolTip.Content = "{seriesName}: (X={X:N2}; Y={Y:N2})"

            ' Clearing the series and both annotation layers here means each redraw starts empty
            ' rather than stacking on the previous plot.
            .Series.Clear()
            lyrData.Annotations.Clear()
            lyrMulti.Annotations.Clear()
        End With

    End Sub

    ''' <summary>
    ''' Maps a series to the fit-method text of its combo box and turns that text into a fit method;
    ''' unmatched text gives None.
    ''' </summary>
    Private Function GetFitMethod(ByVal DataSeries As clsProject.enumDataSeries) As clsProject.enumFitMethod

        Dim strMethod As String
        ' Choose is 1-based, so series 0 reads the nitrogen combo, 1 the BOD combo and 2 the
        ' multi-component combo.
        strMethod = CStr(Choose(DataSeries + 1, cboFitNit.Text, cboFitBOD.Text, cboFitMulti.Text))
        ' This test must precede the plain "First*" test, because text such as "First Order plus
        ' Logistics" also matches "First*" and would otherwise be read as plain first order.
        If strMethod Like "First*Logistics*" Then
            Return clsProject.enumFitMethod.FirstOrderPlusLogistics
        ElseIf strMethod Like "First*" Then
            Return clsProject.enumFitMethod.FirstOrder
        ElseIf strMethod Like "Log*" Then
            Return clsProject.enumFitMethod.Logistics
        ElseIf strMethod Like "Dual*" Then
            Return clsProject.enumFitMethod.DualFirstOrder
        ElseIf strMethod Like "Lagged*" Then
            Return clsProject.enumFitMethod.LaggedFirstOrder
        Else
            Return clsProject.enumFitMethod.None
        End If

    End Function

    ''' <summary>
    ''' Appends a named snapshot of one component's current fit to BestFitLog and refreshes the
    ''' form.
    ''' </summary>
    Private Sub AddBestFitLogEntry(DataSeries As clsProject.enumDataSeries)

        Dim intComponent As Integer, strNewRec As String

        strNewRec = InputBox("This will add an entry to the Analysis Log detailing the " _
            & "current fit parameters. Please enter any remarks below:", "Add Log Entry", "Remarks")
        ' InputBox returns an empty string both when the user clears the text and when they press
        ' Cancel, so either case adds nothing.
        If strNewRec = "" Then Exit Sub
        ' Series 2 and above take the component selected in the combo; series 0 and 1 map to the
        ' nitrogen and total-BOD components.
        If DataSeries >= 3 Then
            intComponent = cboComponent.SelectedIndex
        Else
            intComponent = CType(Choose(DataSeries + 1, clsProject.enumDataSeries.Nitrogen, clsProject.enumDataSeries.TotalBOD,
                cboComponent.SelectedIndex), Integer)
        End If
        With ThisProject.ProjectData
            ' The count is raised first, so the new entry sits at index NumLogEntries - 1; with 3
            ' entries the count becomes 4 and the new record is BestFitLog(3).
            .NumLogEntries += 1
            ReDim Preserve .BestFitLog(.NumLogEntries - 1)
            ' The log stores what the component's Copy returns, then renames it with the user's
            ' remarks.
            .BestFitLog(.NumLogEntries - 1) = .Component(intComponent).Copy
            With .BestFitLog(.NumLogEntries - 1)
                .Name = strNewRec
                If IsMultiComponent Then
                    .FitTo = cboComponent.Text
                Else
                    ' Outside multi-component mode the entry records which curve it came from:
                    ' NBOD for series 0, TBOD for 1, Component for 2.
                    .FitTo = CStr(Choose(DataSeries + 1, "NBOD", "TBOD", "Component"))
                End If
            End With
        End With

        LoadForm()

    End Sub

    Private Sub AskResetData()

        If MessageBox.Show("Are you sure you want to reset the analysis data back to " _
            & "the original processed lab data, clear all curve fits, and empty the " _
            & "contents of the log? If you do, all edits to the data will be lost.",
            "Reset Data", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            ResetData()

        End If

    End Sub

    Private Sub btnAdvancedEditing_Click(sender As Object, e As EventArgs) Handles btnAdvancedEditing.Click

        With btnAdvancedEditing
            ' Opens the advanced-editing menu at the button's centre; the point is relative to the
            ' button, so a 100 by 30 button shows it at (50, 15).
            Me.mnuAdvancedEditing.Show(btnAdvancedEditing, New Point(CInt(.Width / 2), CInt(.Height / 2)))
        End With

    End Sub

    Private Sub btnBestFit_Click(sender As Object, e As EventArgs) _
        Handles btnBestFitNit.Click, btnBestFitBod.Click, btnBestFitMulti.Click

        ' The form is saved before any fit runs. The multi-component button, and any sender other
        ' than the two series buttons, falls through to CalcNLFitMulti.
        SaveForm()
        If sender Is btnBestFitBod Then
            CalcNLFit(clsProject.enumDataSeries.TotalBOD)
        ElseIf sender Is btnBestFitNit Then
            CalcNLFit(clsProject.enumDataSeries.Nitrogen)
        Else
            CalcNLFitMulti()
        End If

    End Sub

    Private Sub btnClearLog_Click(sender As Object, e As EventArgs) Handles btnClearLog.Click

        If MessageBox.Show("Are you sure you want to permanently clear the log?",
            "Clear Log", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Only the count is reset; the form then reloads to show an empty log.
            ThisProject.ProjectData.NumLogEntries = 0
            LoadForm()
        End If

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        With ThisProject.ProjectData
            ' Every result except Cancel deletes, including OK.
            If MessageBox.Show("Do you want to permanently remove this component from your " _
                & "analysis?", "Delete Component", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.Cancel Then
                ' Only the last component is removed: ReDim Preserve keeps the first NumComponents
                ' entries, so with 4 components the array shrinks to indices 0 to 2.
                .NumComponents -= 1
                ReDim Preserve .Component(.NumComponents - 1)
                ' The new last item is selected first: Mono clears the selection when the selected
                ' item is removed, and the SelectedIndexChanged it raises would reload the form.
                cboComponent.SelectedIndex = .NumComponents - 1
                cboComponent.Items.RemoveAt(cboComponent.Items.Count - 1)
                ' After removal the last remaining item is selected again.
                cboComponent.SelectedIndex = cboComponent.Items.Count - 1
                LoadForm()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Fixes either the total-BOD or the nitrogen fit as a separate component and turns the
    ''' total-BOD series into the residual that remains.
    ''' </summary>
    Private Sub btnFixAndFit_Click(sender As Object, e As EventArgs) Handles btnFixAndFit.Click

        Dim blnUseBod As Boolean
        Dim blnDone As Boolean
        With ThisProject.ProjectData
            Dim Fit1 As clsProject.enumFitMethod = .Component(clsProject.enumDataSeries.TotalBOD).Fitmethod
            Dim Fit0 As clsProject.enumFitMethod = .Component(clsProject.enumDataSeries.Nitrogen).Fitmethod
            Dim Fit2 As clsProject.enumFitMethod = .Component(clsProject.enumDataSeries.NodTotalBOD).Fitmethod

            Dim fixfit As frmFixAndFit = New frmFixAndFit
            ' TBOD can be fixed only when it has a fit. NBOD can be fixed only when nitrogen has a
            ' fit and the NodTotalBOD slot has none yet. Once both exist, the TBOD button is
            ' relabelled to fix the current curve.
            If Fit1 <> clsProject.enumFitMethod.None Then fixfit.btnTBOD.Enabled = True
            If Fit0 <> clsProject.enumFitMethod.None And Fit2 = clsProject.enumFitMethod.None Then fixfit.btnNBOD.Enabled = True
            If Fit1 <> clsProject.enumFitMethod.None And Fit2 <> clsProject.enumFitMethod.None Then fixfit.btnTBOD.Text = "Fix &Current"
            ' No (Fix TBOD) fixes the TBOD curve and Yes (Fix NBOD) fixes the nitrogen curve. Any
            ' other result, including closing the dialog, changes nothing.
            Select Case fixfit.ShowDialog(Me)
                Case DialogResult.No
                    blnUseBod = True
                    blnDone = True
                Case DialogResult.Yes
                    blnUseBod = False
                    blnDone = True
                Case Else
                    blnDone = False
            End Select
            ' The dialog is disposed as soon as its result has been read, because ShowDialog forms
            ' are not disposed on close.
            fixfit.Dispose()
            If blnDone Then
                Dim curve1 As clsProject.structBestFit
                ' The chosen curve is captured before the TBOD points are overwritten below, so
                ' its predictions come from the fit as it stood.
                If blnUseBod Then
                    curve1 = .Component(clsProject.enumDataSeries.TotalBOD)
                Else
                    curve1 = .Component(clsProject.enumDataSeries.Nitrogen)
                End If
                ' The fixed curve is stored in the NodTotalBOD slot, which is what later runs of
                ' the enabling tests above check.
                .Component(clsProject.enumDataSeries.NodTotalBOD) = curve1.Copy()
                With .Component(clsProject.enumDataSeries.TotalBOD)
                    Dim i As Integer
                    For i = 1 To .NumPoints
                        ' Residuals are taken from the original BodPoint values, not the current
                        ' TBOD points, so repeated fixes do not compound. Points are 1-based; for
                        ' example, a lab BOD of 12.0 with a prediction of 8.5 leaves 3.5.
                        .DataPoint(i).BOD = ThisProject.ProjectData.BodPoint(i).BOD - curve1.Predicted(.DataPoint(i).Elapsed)
                    Next i
                    ' The residual series has no fit yet, so its method is reset to None.
                    .Fitmethod = clsProject.enumFitMethod.None
                End With
                LoadForm()
                EnableFixAndFit()
                ' The residuals can now be saved, so the save-residuals menu item is enabled.
                msFileSaveResiduals.Enabled = True
            End If
        End With

    End Sub

    Private Sub btnLogEntryBod_Click(sender As Object, e As EventArgs) Handles btnLogEntryBod.Click

        AddBestFitLogEntry(clsProject.enumDataSeries.TotalBOD)

    End Sub

    Private Sub btnLogEntryMulti_Click(sender As Object, e As EventArgs) Handles btnLogEntryMulti.Click

        ' The combo index is passed as a series, so index 0 or 1 is logged as nitrogen or total
        ' BOD, and higher indices log the selected component.
        AddBestFitLogEntry(CType(cboComponent.SelectedIndex, clsProject.enumDataSeries))

    End Sub

    Private Sub btnLogEntryNit_Click(sender As Object, e As EventArgs) Handles btnLogEntryNit.Click

        AddBestFitLogEntry(clsProject.enumDataSeries.Nitrogen)

    End Sub

    ''' <summary>
    ''' Names the current last component and appends a new one holding the residuals left after all
    ''' fits so far.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click

        With ThisProject.ProjectData
            SaveForm()

            Dim strDefault As String
            ' The default name is numbered by component count. With one component it is labelled
            ' TBOD or NBOD according to optTBOD, otherwise "Resid"; for example, 2 components give
            ' "2. Resid: " followed by the last fit's description.
            strDefault = .NumComponents & ". " _
                & IIf(.NumComponents = 1, IIf(optTBOD.Checked, "T", "N") & "BOD", "Resid") & ": " _
                & ThisProject.FitDesc(.Component(.NumComponents - 1).Fitmethod)

            strDefault = InputBox("This allows you to save this component and " _
            & "calculate residuals for a new component. Please type the desired name " _
            & "for the current component to be saved:", "Save and Subtract to Calculate Residuals",
                                  strDefault)
            ' Cancel or a blank name leaves every component unchanged.
            If strDefault.Trim <> "" Then
                .Component(.NumComponents - 1).Name = strDefault
                cboComponent.Items(.NumComponents - 1) = strDefault
                .NumComponents += 1
                ' Growing the array by one leaves the earlier components intact and adds an empty
                ' last slot for the residuals.
                ReDim Preserve .Component(.NumComponents - 1)
                With .Component(.NumComponents - 1)
                    .Name = "Current Residuals (fit curve to define component)"
                    .NumPoints = ThisProject.ProjectData.NumBodPoints
                    .Fitmethod = clsProject.enumFitMethod.None
                    ' The points array is sized NumPoints, giving indices 0 to NumPoints, and the
                    ' loop fills 1 to NumPoints to match the 1-based BodPoint indexing.
                    ReDim .DataPoint(.NumPoints)
                    For i As Integer = 1 To .NumPoints
                        .DataPoint(i).Elapsed = ThisProject.ProjectData.BodPoint(i).Elapsed
                        .DataPoint(i).BOD =
                            ThisProject.ProjectData.BodPoint(i).BOD - ThisProject.CumulativePredicted(.DataPoint(i).Elapsed)
                    Next i
                End With
                cboComponent.Items.Add(.Component(.NumComponents - 1).Name)
                ' The new component is selected so the form loads its residuals for fitting.
                cboComponent.SelectedIndex = cboComponent.Items.Count - 1
                LoadForm()
            End If
        End With

    End Sub

    Private Sub btnShowFit_Click(sender As Object, e As EventArgs) _
        Handles btnShowFitNit.Click, btnShowFitBod.Click, btnShowFitMulti.Click
        'Shows the fit parameters and goodness of fit for the current component

        Dim strResults As String
        Dim intComponent As clsProject.enumDataSeries
        Dim DataCurve As clsProject.structBestFit
        Dim AAD As Double, RMSE As Double, StDev As Double, Bias As Double

        'Figure out which data series this is
        With CType(sender, Button)

            ' The series is read from the button name's suffix, so renaming btnShowFitNit or
            ' btnShowFitBod would route them to the combo-selected component instead.
            If .Name Like "*Nit" Then
                intComponent = clsProject.enumDataSeries.Nitrogen
            ElseIf .Name Like "*Bod" Then
                intComponent = clsProject.enumDataSeries.TotalBOD
            Else
                intComponent = CType(cboComponent.SelectedIndex, clsProject.enumDataSeries)
            End If
        End With

        'Get the correct structure
        DataCurve = ThisProject.ProjectData.Component(intComponent)

        'Get residuals from curve fit
        ThisProject.GoodnessOfFit(intComponent, AAD, RMSE, StDev, Bias)

        'Number of points
        strResults = $"Number of points: {DataCurve.NumPoints}\n\nParameter Values:\n\n"

        'Parameter values
        Select Case DataCurve.Fitmethod
            Case clsProject.enumFitMethod.FirstOrder
                strResults &= $"  FO Ult = {DataCurve.BODu:0.00}\n" _
                & $"  FO KRate = {DataCurve.KRate:0.000}\n" _
                & $"  FO f-ratio = {DataCurve.fRatio:0.00}"
            Case clsProject.enumFitMethod.Logistics
                strResults &= $"  Logis Ult = {DataCurve.BODu:0.00}\n" _
                & $"  Logis Kn = {DataCurve.Kn:0.000}\n" _
                & $"  Logis A = {DataCurve.A:0.000}"
            Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                strResults &= $"  FO Ult = {DataCurve.BODu:0.00}\n" _
                & $"  FO KRate = {DataCurve.KRate:0.000}\n" _
                & $"  FO f-ratio = {DataCurve.fRatio:0.00}\n"
                ' Both combined methods keep their second ultimate in BODu2; the logistic shape
                ' values Kn and A are shared with the single logistic case.
                strResults &= $"  Logis Ult = {DataCurve.BODu2:0.00}\n" _
                & $"  Logis Kn = {DataCurve.Kn:0.000}\n" _
                & $"  Logis A = {DataCurve.A:0.000}"
            Case clsProject.enumFitMethod.DualFirstOrder
                strResults &= $"  FO1 Ult = {DataCurve.BODu:0.00}\n" _
                & $"  FO1 KRate = {DataCurve.KRate:0.000}\n" _
                & $"  FO1 f-ratio = {DataCurve.fRatio:0.00}\n"
                strResults &= $"  FO2 Ult = {DataCurve.BODu2:0.00}\n" _
                & $"  FO2 KRate = {DataCurve.KRate2:0.000}\n" _
                & $"  FO2 f-ratio = {DataCurve.fRatio2:0.00}"
            Case clsProject.enumFitMethod.LaggedFirstOrder
                strResults &= $"  FO Ult = {DataCurve.BODu:0.00}\n" _
                & $"  FO KRate = {DataCurve.KRate:0.000}\n" _
                & $"  FO f-ratio = {DataCurve.fRatio:0.00}\n" _
                & $"  Lag = {DataCurve.Lag:0.00}"
        End Select

        'Std. deviations of parameters; first nonlinear
        strResults &= "\n\nStandard Deviations of Parameter Values:\n\n"
        ' Parameter standard deviations exist only after a nonlinear fit, and no f-ratio deviation
        ' is shown for any method.
        If DataCurve.IsNLFit Then
            Select Case DataCurve.Fitmethod
                Case clsProject.enumFitMethod.FirstOrder
                    strResults &= $"  FO Ult = {DataCurve.SDevBODu:0.00}\n" _
                    & $"  FO KRate = {DataCurve.SDevKRate:0.000}"
                Case clsProject.enumFitMethod.Logistics
                    strResults &= $"  Logis Ult = {DataCurve.SDevBODu:0.00}\n" _
                    & $"  Logis Kn = {DataCurve.SDevKn:0.000}\n" _
                    & $"  Logis A = {DataCurve.SDevA:0.000}"
                Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                    strResults &= $"  FO Ult = {DataCurve.SDevBODu:0.00}\n" _
                    & $"  FO KRate = {DataCurve.SDevKRate:0.000}\n"
                    strResults &= $"  Logis Ult = {DataCurve.SDevBODU2:0.00}\n" _
                    & $"  Logis Kn = {DataCurve.SDevKn:0.000}\n" _
                    & $"  Logis A = {DataCurve.SDevA:0.000}"
                Case clsProject.enumFitMethod.DualFirstOrder
                    strResults &= $"  FO1 Ult = {DataCurve.SDevBODu:0.00}\n" _
                    & $"  FO1 KRate = {DataCurve.SDevKRate:0.000}\n"
                    strResults &= $"  FO2 Ult = {DataCurve.SDevBODU2:0.00}\n" _
                    & $"  FO2 KRate = {DataCurve.SDevKRate2:0.000}"
                Case clsProject.enumFitMethod.LaggedFirstOrder
                    strResults &= $"  FO Ult = {DataCurve.SDevBODu:0.00}\n" _
                    & $"  FO KRate = {DataCurve.SDevKRate:0.000}\n" _
                    & $"  Lag = {DataCurve.SDevLag:0.00}"
            End Select
        Else
            ' After a manual fit the same layout is kept, with N/A in place of each value.
            Select Case DataCurve.Fitmethod
                Case clsProject.enumFitMethod.FirstOrder
                    strResults &= "  FO Ult = N/A\n" _
                    & "  FO KRate = N/A"
                Case clsProject.enumFitMethod.Logistics
                    strResults &= "  Logis Ult = N/A\n" _
                    & "  Logis Kn = N/A\n" _
                    & "  Logis A = N/A"
                Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                    strResults &= "  FO Ult = N/A\n" _
                    & "  FO KRate = N/A\n"
                    strResults &= "  Logis Ult = N/A\n" _
                    & "  Logis Kn = N/A\n" _
                    & "  Logis A = N/A"
                Case clsProject.enumFitMethod.DualFirstOrder
                    strResults &= "  FO1 Ult = N/A\n" _
                    & "  FO1 KRate = N/A\n"
                    strResults &= "  FO2 Ult = N/A\n" _
                    & "  FO2 KRate = N/A"
                Case clsProject.enumFitMethod.LaggedFirstOrder
                    strResults &= "  FO Ult = N/A\n" _
                    & "  FO KRate = N/A\n" _
                    & "  Lag = N/A"
            End Select
        End If

        'Goodness of fit
        strResults &= $"\n\nGoodness of fit of residuals:\n\n" _
            & $"  Avg Abs Dev = {AAD:0.00000}\n" _
            & $"  RMS Error = {RMSE:0.00000}\n" _
            & $"  Std Dev = {StDev:0.00000}"

        'How many iterations, or was curve fit done using the non-linear routine
        If DataCurve.IsNLFit Then
            ' The iteration count is reported only for nonlinear fits; manual fits get an
            ' explanatory note instead.
            strResults &= $"\n\nNon-linear solution required {DataCurve.NumIter} iterations."
        Else
            strResults &= "\n\nLast curve fit was performed manually\n(did not use the non-linear fit algorithm)."
        End If

        'Now show results in a message box
        MessageBox.Show(strResults.Replace("\n", vbCr), "Curve Fit Results")

    End Sub

End Class
