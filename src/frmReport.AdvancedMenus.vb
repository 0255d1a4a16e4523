' Handlers on the report form that edit the working dataset in the fgMulti grid and build residual
' components. Keeping or deleting point ranges, appending a point and resetting the origin all
' change the grid rows, set the project's Modified flag, and then call SaveForm followed by
' LoadForm. btnShift instead works on ThisProject.ProjectData directly: it can save the last
' component under a name and append a new one whose points are the original BOD points re-measured
' from a shifted origin. Toolbar buttons forward to menu items, and the chart handler draws a
' left-axis title beside the plot.
Imports C1.Chart
Imports C1.Win.Chart
Imports C1.Win.FlexGrid
Imports C1.Win.FlexGrid.Util

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

#Region "Advanced Menu Items"

    ''' <summary>
    ''' One handler serves both Keep and Delete: rows to act on are first marked with "*" in column
    ''' 0, then a bottom-up pass removes either the unmarked rows (keep) or the marked rows
    ''' (delete).
    ''' </summary>
    Private Sub mnuAdvKeepDelete_Click(sender As Object, e As EventArgs) Handles mnuAdvKeep.Click, mnuAdvDelete.Click

        ' Mode is chosen by comparing the clicked item's caption with the Keep item's caption, not
        ' by comparing the sender object.
        Dim KeepRange As Boolean = (DirectCast(sender, ToolStripMenuItem).Text = mnuAdvKeep.Text)
        Dim InputStr As String
        With fgMulti
            ' Default range comes from the grid selection; for example, Row = 7 and RowSel = 3
            ' gives "3-7", and a single selected row gives just "7".
            InputStr = Min(.Row, .RowSel).ToString
            If .RowSel <> .Row Then
                InputStr &= "-" & Max(.Row, .RowSel).ToString
            End If
        End With

        ' The prompt appears only when keeping and the selection spans at most two rows; a delete,
        ' or a keep over a wider selection, uses the selection string directly.
        If Math.Abs(fgMulti.Row - fgMulti.RowSel) <= 1 And KeepRange Then
            InputStr = InputBox("Enter the data point numbers in this residual dataset that you wish to " & IIf(KeepRange, "keep", "delete") & ". You can separate multiple individual point numbers or ranges of point numbers with commas (e.g., 1,5,7-11,15). The revised working dataset will be used for non-linear curve fitting for this component only and this action will not permanently modify your original data.",
                            IIf(KeepRange, "Keep", "Delete") & " Range of Data Points", InputStr)
            ' A cancelled or emptied prompt returns here before any row is marked.
            If InputStr = "" Then Exit Sub
        End If

        Dim FAIL As String = "Invalid point range entered: point numbers must be separated by commas and hyphens."
        ' Each comma-separated token is a single point or an "a-b" range; "1,5,7-9" marks rows 1,
        ' 5, 7, 8 and 9. Row 0 is the header, so valid point numbers run from 1 to Rows.Count - 1.
        For Each esIn As String In InputStr.Split(",")
            Dim ssDash() As String = esIn.Split("-")
            If ssDash.Length = 1 Then
                ' Val returns 0 for non-numeric text, so zero or non-numeric entries fail along
                ' with numbers past the last data row.
                If Val(ssDash(0)) = 0 Or Val(ssDash(0)) > fgMulti.Rows.Count - 1 Then
                    ErrorMsg(FAIL, Nothing) : Exit Sub
                Else
                    fgMulti.SetData(CInt(ssDash(0)), 0, "*")
                End If
            ElseIf ssDash.Length = 2 Then
                ' For a range, only the start's non-zero value and the end's upper bound are
                ' checked; a range whose start exceeds its end, such as 9-4, runs the loop zero
                ' times.
                If Val(ssDash(0)) = 0 Or Val(ssDash(1)) = 0 Or Val(ssDash(1)) > fgMulti.Rows.Count - 1 Then
                    ErrorMsg(FAIL, Nothing) : Exit Sub
                Else
                    For i As Integer = CInt(ssDash(0)) To CInt(ssDash(1))
                        fgMulti.SetData(i, 0, "*")
                    Next
                End If
            Else
                ErrorMsg(FAIL, Nothing) : Exit Sub
            End If
        Next

        With fgMulti
            ' Rows are removed from the bottom up so that each removal leaves the indexes of the
            ' rows still to be visited unchanged.
            For I As Integer = .Rows.Count - 1 To 1 Step -1
                If KeepRange Then
                    If .GetDataDisplay(I, 0) <> "*" Then .Rows.Remove(I)
                Else
                    If .GetDataDisplay(I, 0) = "*" Then .Rows.Remove(I)
                End If
            Next
        End With

        ' The grid edit is followed by SaveForm and then LoadForm, in that order.
        ThisProject.ProjectData.Modified = True
        Call SaveForm()
        Call LoadForm()

    End Sub

    ''' <summary>
    ''' Appends a placeholder point with Elapsed 200 (column 1) and BOD 100 (column 2), which the
    ''' user is told to edit into an ultimate value.
    ''' </summary>
    Private Sub mnuAdvInsert_Click(sender As Object, e As EventArgs) Handles mnuAdvInsert.Click
        With fgMulti
            .Rows.Add()
            .SetData(.Rows.Count - 1, 1, 200)
            .SetData(.Rows.Count - 1, 2, 100)
        End With
        ThisProject.ProjectData.Modified = True
        Call SaveForm()
        Call LoadForm()
        MessageBox.Show("A new data point has been appended to this dataset. You may edit the " &
                        "Elapsed time and BOD value to simulate an ultimate data point.", "Insert BODu Data Point",
                        MessageBoxButtons.OK)
    End Sub

    Private Sub btnShift_Click(sender As Object, e As EventArgs) Handles btnShift.Click
        Dim CompName As String
        With ThisProject.ProjectData

            Call SaveForm()
            ' When the combo is at index 0 no name is asked, so CompName stays Nothing. VB
            ' compares Nothing as equal to "", so the later CompName <> "" tests fail and the last
            ' component is rebuilt in place instead of a new one being appended.
            If cboFitMulti.SelectedIndex <> 0 Then
                ' Default name, for example with one component and optTBOD checked: "1. TBOD: "
                ' followed by the fit description of that component's method.
                CompName = .NumComponents & ". " & IIf(.NumComponents = 1, IIf(optTBOD.Checked, "T", "N") & "BOD", "Resid") & ": " & ThisProject.FitDesc(.Component(.NumComponents - 1).Fitmethod)
                CompName = InputBox("This allows you to save this component and calculate residuals for a new component. Please type the desired name for the current component to be saved:", "Save and Shift Axis to Calculate Residuals", CompName)
                If CompName.Trim = "" Then Exit Sub
            End If

            Dim P As Integer = .Component(.NumComponents - 1).NumPoints
            Dim NewOrigin As clsProject.structTimeSeriesPoint
            Dim InString As String = InputBox("The new component's residuals will be computed by shifting the x and y axes. Enter either the data point to be used as the axis origin of the new component or enter a comma-separated pair of numbers like 'Elapsed, BOD' to exactly specify the coordinates of the axis origin:",
                                              "Save and Shift Axis to Calculate Residuals", P)
            If InString.Trim <> "" Then

                Dim inputs() As String = InString.Split(",")
                ' One number from 1 to NumPoints picks that data point of the last component as
                ' the origin; two non-negative numbers give explicit Elapsed and BOD coordinates.
                If inputs.Length = 1 And Val(inputs(0)) >= 1 And Val(inputs(0)) <= .Component(.NumComponents - 1).NumPoints Then
                    NewOrigin = .Component(.NumComponents - 1).DataPoint(Val(inputs(0)))
                ElseIf inputs.Length = 2 AndAlso Val(inputs(0)) >= 0 AndAlso Val(inputs(1)) >= 0 Then
                    NewOrigin.Elapsed = inputs(0)
                    NewOrigin.BOD = inputs(1)
                Else
                    ErrorMsg("Invalid format for entry of new origin point.", Nothing) : Exit Sub
                End If

                ' Captured before NumComponents can grow, so it refers to the component whose axes
                ' the entered origin is relative to.
                Dim OldComponent As clsProject.structBestFit = .Component(.NumComponents - 1)
                Dim pElapsed As Double, pBOD As Double
                If CompName <> "" Then
                    .Component(.NumComponents - 1).Name = CompName : cboComponent.Items(.NumComponents - 1) = CompName
                    .NumComponents += 1
                    ReDim Preserve .Component(.NumComponents - 1)
                End If
                With .Component(.NumComponents - 1)

                    .Name = "Current Residuals (fit curve to define component)"
                    .Fitmethod = clsProject.enumFitMethod.None
                    ' The entered origin is relative to the old component's shifted axes, so the
                    ' old origin is added to make it absolute; old (2, 50) plus entered (3, 20)
                    ' gives (5, 70).
                    NewOrigin.Elapsed += OldComponent.AxisOrigin.Elapsed
                    NewOrigin.BOD += OldComponent.AxisOrigin.BOD
                    .HasShiftedAxis = True
                    .AxisOrigin = NewOrigin

                    ' Points are 1-based: index 1 holds the (0, 0) origin and up to NumBodPoints
                    ' shifted points follow, so the array needs NumBodPoints + 1 as its upper
                    ' bound.
                    ReDim .DataPoint(ThisProject.ProjectData.NumBodPoints + 1)
                    .NumPoints = 1 : .DataPoint(.NumPoints).Elapsed = 0 : .DataPoint(.NumPoints).BOD = 0

                    With ThisProject.ProjectData
                        For i As Integer = 1 To .NumBodPoints
                            ' Only original points more than 0.01 past the origin's Elapsed are
                            ' kept; with origin (5, 70), the point (8, 120) becomes (3, 50).
                            If .BodPoint(i).Elapsed > NewOrigin.Elapsed + 0.01 Then
                                pElapsed = .BodPoint(i).Elapsed : pBOD = .BodPoint(i).BOD
                                With .Component(.NumComponents - 1)
                                    .NumPoints += 1 : .DataPoint(.NumPoints).Elapsed = pElapsed - NewOrigin.Elapsed
                                    .DataPoint(.NumPoints).BOD = pBOD - NewOrigin.BOD
                                End With
                            End If
                        Next
                    End With

                    ' A newly appended component is added to the combo and selected.
                    If CompName <> "" Then
                        cboComponent.Items.Add(.Name)
                        cboComponent.SelectedIndex = cboComponent.Items.Count - 1
                    End If

                End With

                Call LoadForm()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Subtracts the chosen row's Elapsed and BOD from every row, then drops rows whose Elapsed
    ''' became negative. With chosen row (4, 30), the row (2, 10) becomes (-2, -20) and is removed,
    ''' and the chosen row becomes (0, 0) and stays.
    ''' </summary>
    Private Sub mnuAdvShift_Click(sender As Object, e As EventArgs) Handles mnuAdvShift.Click
        Dim inString As String = InputBox("The current residuals will be adjusted by resetting the origin to a " &
            "desired point number. Enter either the data point to be used as the axis origin of the this component:", "Reset Origin", 1)

        ' A cancelled or non-numeric entry leaves the grid unchanged.
        If Not IsNumeric(inString) Then Exit Sub
        With fgMulti
            Dim dX As Double = Val(.GetData(inString, 1)), dY As Double = Val(.GetData(inString, 2))
            For i As Integer = 1 To .Rows.Count - 1
                .SetData(i, 1, .GetData(i, 1) - dX) : .SetData(i, 2, .GetData(i, 2) - dY)
            Next
            For i As Integer = .Rows.Count - 1 To 1 Step -1
                If .GetData(i, 1) < 0 Then .Rows.Remove(i)
            Next
        End With
        ThisProject.ProjectData.Modified = True
        Call SaveForm()
        Call LoadForm()
    End Sub

    Private Sub btnResetData_Click(sender As Object, e As EventArgs) Handles btnResetData.Click
        AskResetData()
    End Sub

#End Region

    ''' <summary>
    ''' Each toolbar button forwards to its menu item via PerformClick, so the action is defined
    ''' once in the menu handler.
    ''' </summary>
    Private Sub tsBtn_Click(sender As Object, e As EventArgs) Handles tsBtnClose.Click, tsBtnPrint.Click, tsBtnPreview.Click, tsBtnCalc.Click,
        tsBtnHelp.Click, tsBtnMult.Click, tsBtnPrior.Click

        If sender Is tsBtnClose Then msFileClose.PerformClick() : Exit Sub
        If sender Is tsBtnCalc Then msToolsCalculator.PerformClick() : Exit Sub
        If sender Is tsBtnHelp Then msHelpWhatsThis.PerformClick() : Exit Sub
        If sender Is tsBtnMult Then msReportsMultiple.PerformClick() : Exit Sub
        If sender Is tsBtnPreview Then msFilePreview.PerformClick() : Exit Sub
        If sender Is tsBtnPrint Then msFilePrint.PerformClick() : Exit Sub
        If sender Is tsBtnPrior Then msFileShowPrior.PerformClick() : Exit Sub
    End Sub

    ''' <summary>
    ''' For both charts, draws the title of the first series that has a left-side Y axis, placed 50
    ''' units right of the plot area's right edge and 50 below its vertical middle. Exit For ensures
    ''' it is drawn only once.
    ''' </summary>
    Private Sub chtMulti_Rendering(sender As Object, e As RenderEventArgs) Handles chtMulti.Rendering, chtData.Rendering

        Dim AllChart As FlexChart = (CType(sender, FlexChart))
        For Each ser As Series In AllChart.Series
            If ser.AxisY IsNot Nothing Then
                If ser.AxisY.Position = Position.Left Then
                    e.Engine.SetStroke(Brushes.Black)
                    e.Engine.SetFont(AllChart.AxisX.TitleStyle.Font)
                    Dim X As Single = AllChart.PlotRect.Width + AllChart.PlotRect.X + 50,
                        Y As Single = AllChart.PlotRect.Height / 2 + 50
                    e.Engine.DrawStringRotated(ser.AxisY.Title, New C1.Chart._Point(X, Y), New C1.Chart._Point(X, Y), 0)
                    Exit For
                End If
            End If
        Next
    End Sub

    Private Sub SelectedSeries_SymbolRendering(sender As Object, e As RenderSymbolEventArgs) Handles SelectedSeries.SymbolRendering

    End Sub
End Class
