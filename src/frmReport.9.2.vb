' Builds and edits the working data for the curve-fitted components on the report form. Each
' handler changes either the project's component array or the fgMulti grid, then calls SaveForm
' and/or LoadForm so the grid, chart and stored component stay in step. The residual workflow goes
' as follows: btnDataset starts a single component from the raw TBOD or NBOD points. btnShift then
' saves that component and derives a new one by moving the axis origin. The Adv menu items trim,
' extend or re-zero the current grid rows before they are stored again.
Option Strict Off
Option Explicit On

Imports System.Math
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    Private Sub btnDataset_Click(sender As Object, e As EventArgs) Handles btnDataset.Click
        ' Discards every existing component and starts over with exactly one, so any earlier
        ' residual components are lost.
        With ThisProject.ProjectData
            Dim Prefs As clsProject.structPreferences = .Preferences
            .Component = New clsProject.structBestFit(0) {}
            .NumComponents = 1
            With .Component(0)
                If optTBOD.Checked Then
                    .Name = "Initial dataset based on TBOD (fit curve to define component)"
                    .NumPoints = ThisProject.ProjectData.NumBodPoints
                    ' Points are stored 1-based, so slot 0 is left unused and the array gets
                    ' NumPoints+1 slots.
                    ReDim .DataPoint(.NumPoints)
                    For I As Short = 1 To .NumPoints
                        .DataPoint(I).Elapsed = ThisProject.ProjectData.BodPoint(I).Elapsed
                        .DataPoint(I).BOD = ThisProject.ProjectData.BodPoint(I).BOD
                    Next
                    ' Fitmethod None marks the component as not yet fitted, and every coefficient
                    ' starts from its preference seed. The second-stage BODu2/KRate2 reuse the
                    ' BODu/KRate seeds.
                    .Fitmethod = clsProject.enumFitMethod.None
                    .BODu = Prefs.BODu.Seed
                    .KRate = Prefs.KRate.Seed
                    .BODu2 = Prefs.BODu.Seed
                    .KRate2 = Prefs.KRate.Seed
                    .Kn = Prefs.Kn.Seed
                    .A = Prefs.A.Seed
                    .Lag = Prefs.Lag.Seed
                Else
                    .Name = "Initial dataset based on NBOD (fit curve to define component)"
                    .NumPoints = ThisProject.ProjectData.NumNitPoints
                    ReDim .DataPoint(.NumPoints)
                    For I As Short = 1 To .NumPoints
                        .DataPoint(I).Elapsed = ThisProject.ProjectData.NitPoint(I).Elapsed
                        .DataPoint(I).BOD = ThisProject.ProjectData.NitPoint(I).BOD
                    Next
                    .Fitmethod = clsProject.enumFitMethod.None
                    .BODu = Prefs.BODu.Seed
                    .KRate = Prefs.KRate.Seed
                    .BODu2 = Prefs.BODu.Seed
                    .KRate2 = Prefs.KRate.Seed
                    .Kn = Prefs.Kn.Seed
                    .A = Prefs.A.Seed
                    .Lag = Prefs.Lag.Seed
                End If
            End With
            ' The combo is rebuilt to match the single new component before LoadForm redraws from
            ' it.
            With cboComponent
                .Items.Clear()
                .Items.Add(ThisProject.ProjectData.Component(0).Name)
                .SelectedIndex = 0
            End With
            LoadForm()
        End With
    End Sub

    Private Sub mnuAdvEnable_Click(sender As Object, e As EventArgs) Handles mnuAdvEnable.Click
        With mnuAdvEnable
            .Checked = Not .Checked
            EditingEnabled = .Checked
            ' Setting PointIndex to -1 drops the chart's highlighted-point style once editing is
            ' switched off.
            If Not EditingEnabled Then chtMulti.ChartGroups(0).ChartData.PointStylesList(0).PointIndex = -1
            fgMulti.AllowEditing = EditingEnabled
        End With
    End Sub

    Private Sub mnuAdvKeepDelete_Click(sender As Object, e As EventArgs) Handles mnuAdvKeep.Click, mnuAdvDelete.Click
        Dim KeepPoint As Boolean = (CType(sender, MenuItem).Text = mnuAdvKeep.Text)
        Dim Range As String
        With fgMulti
            ' Turns the grid selection into range text, e.g. Row 7 with RowSel 3 gives "3-7".
            Range = CStr(Min(.Row, .RowSel))
            If .RowSel <> .Row Then Range &= "-" & CStr(Max(.Row, .RowSel))
            ' The prompt only appears when keeping with at most two rows selected. A wider
            ' selection is taken as the range without asking, and an empty reply cancels.
            If Abs(.Row - .RowSel) <= 1 And KeepPoint Then
                Range = InputBox("Enter the data point numbers in this residual dataset that you wish to " & IIf(KeepPoint, "keep", "delete") & ". The revised working dataset will be used for non-linear curve fitting for this component only and this action will not permanently modify your original data.", IIf(KeepPoint, "Keep", "Delete") & " Range of Data Points", Range)
                If Range = "" Then Exit Sub
            End If
        End With
        Dim ErrorTxt As String = "Invalid point range entered: point numbers must be separated by commas and hyphens."
        Dim Vals As String()
        ' Each comma-separated token is either one point number or a "from-to" pair. Val returning
        ' 0 for a token (non-numeric text or point 0) makes the whole entry invalid.
        Vals = Range.Split(",")
        For x As Short = 0 To Vals.Length - 1
            Dim Vals2() As String = Vals(x).Split("-")
            If Vals2.Length = 1 Then
                If Val(Vals2(0)) = 0 Then
                    ErrorMsg(ErrorTxt)
                    Exit Sub
                Else
                    ' Marked rows get "*" in the fixed column 0, and the loop below acts on those
                    ' marks.
                    fgMulti.SetData(Vals2(0), 0, "*")
                End If
            ElseIf Vals2.Length = 2 Then
                If Val(Vals2(0)) = 0 Or Val(Vals2(1)) = 0 Then
                    ErrorMsg(ErrorTxt)
                    Exit Sub
                Else
                    For I As Short = Vals2(0) To Vals2(1)
                        fgMulti.SetData(I, 0, "*")
                    Next I
                End If
            Else
                ErrorMsg(ErrorTxt)
                Exit Sub
            End If
        Next x

        With fgMulti
            ' Walks from the last row upward so that removing a row never shifts the index of a
            ' row still to be checked. Keep removes unmarked rows, and delete removes marked ones.
            For I As Short = .Rows.Count - 1 To 1 Step -1
                If KeepPoint Then
                    If .GetDataDisplay(I, 0) <> "*" Then .Rows.Remove(I)
                Else
                    If .GetDataDisplay(I, 0) = "*" Then .Rows.Remove(I)
                End If
            Next I
        End With

        ThisProject.ProjectData.Modified = True
        ' SaveForm writes the trimmed grid back into the component, and LoadForm then redraws the
        ' grid and chart from it.
        SaveForm()
        LoadForm()
    End Sub

    Private Sub mnuAdvInsert_Click(sender As Object, e As EventArgs) Handles mnuAdvInsert.Click
        With fgMulti
            ' The appended row starts at Elapsed 200 and BOD 100 as editable placeholders for a
            ' simulated ultimate point.
            .Rows.Add()
            .SetData(.Rows.Count - 1, 1, 200)
            .SetData(.Rows.Count - 1, 2, 100)
        End With
        ThisProject.ProjectData.Modified = True
        SaveForm()
        LoadForm()
        MessageBox.Show("A new data point has been appended to this dataset. You may edit the Elapsed time and BOD value to simulate an ultimate data point.", "Insert BODu Data Point", MessageBoxButtons.OK)
    End Sub

    Private Sub btnShift_Click(sender As Object, e As EventArgs) Handles btnShift.Click
        Dim NewName As String
        Dim S As String
        With ThisProject.ProjectData
            SaveForm()
            ' Only a component whose fit method index is not 0 is offered for saving. Otherwise
            ' NewName stays empty and the current residual component is overwritten in place
            ' instead of a new one being appended.
            If cboFitMulti.SelectedIndex <> 0 Then
                ' The suggested name is numbered by component count: "TBOD"/"NBOD" for the first
                ' component, "Resid" after that, followed by the fit description.
                S = CStr(.NumComponents) & ". " & IIf(.NumComponents = 1, IIf(optTBOD.Checked, "T", "N") & "BOD", "Resid") & ": " & ThisProject.FitDesc(.Component(.NumComponents - 1).Fitmethod)
                NewName = InputBox("This allows you to save this component and calculate residuals for a new component. Please type the desired name for the current component to be saved:", "Save and Shift Axis to Calculate Residuals", S)
                If NewName.Trim = "" Then Exit Sub
            End If
            Dim MaxPtNum As Short = .Component(.NumComponents - 1).NumPoints
            S = InputBox("The new component's residuals will be computed by shifting the x and y axes. Enter either the data point to be used as the axis origin of the new component or enter a comma-separated pair of numbers like 'Elapsed, BOD' to exactly specify the coordinates of the axis origin:", "Save and Shift Axis to Calculate Residuals", CStr(MaxPtNum))
            If S.Trim = "" Then Exit Sub
            Dim Origin As String() = S.Split(",")
            Dim O As clsProject.structTimeSeriesPoint
            ' A single number between 1 and NumPoints picks that data point as the origin. Two
            ' non-negative numbers give the origin's Elapsed and BOD directly.
            If Origin.Length = 1 And Val(Origin(0)) >= 1 And Val(Origin(0)) <= .Component(.NumComponents - 1).NumPoints Then
                O = .Component(.NumComponents - 1).DataPoint(CInt(Val(Origin(0))))
            ElseIf Origin.Length = 2 AndAlso Val(Origin(0)) >= 0 AndAlso Val(Origin(1)) >= 0 Then
                O.Elapsed = Origin(0)
                O.BOD = Origin(1)
            Else
                ErrorMsg("Invalid format for entry of new origin point.")
                Exit Sub
            End If
            ' The current component's own AxisOrigin is read here, before the new origin is
            ' assigned below.
            Dim CurOrigin As clsProject.structBestFit = .Component(.NumComponents - 1)
            If NewName <> "" Then
                .Component(.NumComponents - 1).Name = NewName
                cboComponent.Items(.NumComponents - 1) = NewName
                .NumComponents += 1
                ReDim Preserve .Component(.NumComponents - 1)
            End If
            With .Component(.NumComponents - 1)
                .Name = "Current Residuals (fit curve to define component)"
                .Fitmethod = clsProject.enumFitMethod.None
                ' Offsets build up across shifts, so the stored origin is in the raw data's
                ' coordinates. For example, a previous origin of (5, 100) plus a chosen point (3,
                ' 20) gives (8, 120).
                O.Elapsed += CurOrigin.AxisOrigin.Elapsed
                O.BOD += CurOrigin.AxisOrigin.BOD
                .HasShiftedAxis = True
                .AxisOrigin = O
                ' Room for the (0,0) origin point plus every raw BOD point, at 1-based indices.
                ReDim .DataPoint(ThisProject.ProjectData.NumBodPoints + 1)
                .NumPoints = 1
                .DataPoint(.NumPoints).Elapsed = 0
                .DataPoint(.NumPoints).BOD = 0
                With ThisProject.ProjectData
                    Dim NewElapsed As Single
                    Dim NewBOD As Single
                    For I As Short = 1 To .NumBodPoints
                        ' Residuals are always rebuilt from the raw BOD points, not from the
                        ' current component. Points within 0.01 of the origin's Elapsed or earlier
                        ' are skipped, since the origin itself is already stored as (0,0). With
                        ' origin (8, 120), a raw point (10, 150) becomes (2, 30).
                        If .BodPoint(I).Elapsed > O.Elapsed + 0.01 Then
                            NewElapsed = .BodPoint(I).Elapsed
                            NewBOD = .BodPoint(I).BOD
                            With .Component(.NumComponents - 1)
                                .NumPoints += 1
                                .DataPoint(.NumPoints).Elapsed = NewElapsed - O.Elapsed
                                .DataPoint(.NumPoints).BOD = NewBOD - O.BOD
                            End With
                        End If
                    Next
                End With
            End With
            ' The combo only grows when a component was actually saved. Otherwise its existing
            ' last entry already represents the overwritten residual component.
            If NewName <> "" Then
                cboComponent.Items.Add(.Component(.NumComponents - 1).Name)
                cboComponent.SelectedIndex = cboComponent.Items.Count - 1
            End If
            LoadForm()
        End With
    End Sub

    Private Sub mnuAdvShift_Click(sender As Object, e As EventArgs) Handles mnuAdvShift.Click
        Dim S As String = InputBox("The current residuals will be adjusted by resetting the origin to a desired point number. Enter either the data point to be used as the axis origin of the this component:", "Reset Origin", CStr(1))
        If IsNumeric(S) Then
            With fgMulti
                ' The chosen row's Elapsed and BOD are subtracted from every row, so that row
                ' becomes (0,0). For example, with row (4, 50) chosen, a row (6, 70) becomes (2,
                ' 20).
                Dim dE As Single = Val(.GetData(CInt(S), 1))
                Dim dBOD As Single = Val(.GetData(CInt(S), 2))
                For I As Short = 1 To .Rows.Count - 1
                    .SetData(I, 1, .GetData(I, 1) - dE)
                    .SetData(I, 2, .GetData(I, 2) - dBOD)
                Next
                ' Rows that now have negative Elapsed, i.e. those earlier than the new origin, are
                ' dropped, scanning bottom-up so the removals don't shift later indices.
                For I As Short = .Rows.Count - 1 To 1 Step -1
                    If .GetData(I, 1) < 0 Then .Rows.Remove(I)
                Next
            End With
            ThisProject.ProjectData.Modified = True
            SaveForm()
            LoadForm()
        End If
    End Sub

    Private Sub btnResetData_Click(sender As Object, e As EventArgs) Handles btnResetData.Click
        AskResetData()
    End Sub

    Private Sub tsBtn_Click(sender As Object, e As EventArgs) Handles tsBtnClose.Click, tsBtnPreview.Click, tsBtnPrint.Click, tsBtnMult.Click, tsBtnCalc.Click, tsBtnHelp.Click, tsBtnPrior.Click
        ' Each toolbar button just triggers its matching menu item, so the actual behaviour lives
        ' only in the menu handlers.
        If sender Is tsBtnClose Then
            msFileClose.PerformClick()
        ElseIf sender Is tsBtnCalc Then
            msToolsCalculator.PerformClick()
        ElseIf sender Is tsBtnHelp Then
            msHelpWhatsThis.PerformClick()
        ElseIf sender Is tsBtnMult Then
            msReportsMultiple.PerformClick()
        ElseIf sender Is tsBtnPreview Then
            msFilePreview.PerformClick()
        ElseIf sender Is tsBtnPrint Then
            msFilePrint.PerformClick()
        ElseIf sender Is tsBtnPrior Then
            msFileShowPrior.PerformClick()
        End If
    End Sub

End Class
