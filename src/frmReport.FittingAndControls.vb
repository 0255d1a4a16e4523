' Fits BOD curve parameters by non-linear regression and wires the report form's combos, check
' boxes and sliders to refitting and redrawing. CalcNLFit serves the single-component TotalBOD and
' Nitrogen series, and CalcNLFitMulti serves the component picked in cboComponent. Each one copies
' the component's data points into 1-based arrays, sets start values and bounds according to the
' fit method, calls NLFIT, and writes Seed and StdDev back into ThisProject.ProjectData.Component.
' Changing a fit combo reseeds the parameters and refits. Moving a slider clears IsNLFit so that a
' check-box toggle will not refit over a hand-set curve.
Imports LtBod.clsProject
Imports C1.Win.Chart
Imports C1.Chart

Partial Public Class frmReport
  Inherits System.Windows.Forms.Form

#Region " Private Member Variables "

#End Region

#Region " Form Level Calculations "
  ''' <summary>
  ''' Refits one single-component series in place: it reads the component, builds the NLFIT inputs,
  ''' and writes the fitted values and standard deviations back to Component(1) for TotalBOD and to
  ''' Component(0) for any other series.
  ''' </summary>
  Friend Sub CalcNLFit(ByVal DataSeries As enumDataSeries)

    Try

      ' SaveForm runs before anything is read, so the fit uses project data that matches the form,
      ' and LoadForm at the end shows the results.
      SaveForm()

      Dim s As Long
      Dim NumParameters, i As Integer
      Dim x(), y() As Double
      Dim Min(), Max(), Seed(), FitParameter(), StdDev() As Double
      Dim NumPoints As Long
      Dim ThisComponent As structBestFit
      Dim tempPreferences As structPreferences

      With ThisProject.ProjectData
        ' Choose is 1-based, so a series value of 0 reads Component(0) and a value of 1 reads
        ' Component(1).
        ThisComponent = CType(Choose(CInt(DataSeries) + 1, .Component(0), .Component(1)), structBestFit)
        tempPreferences = .Preferences
      End With

      With ThisProject.ProjectData

        ' FitMethod and MaxIterations are assigned before NLFIT is called; the multi path compares
        ' the returned count with MaxIterations to detect non-convergence.
        FitMethod = GetFitMethod(DataSeries)
        MaxIterations = .Preferences.MaxIterations

        With ThisComponent

          ' Fitmethod values 1 to 5 give 2, 3, 5, 4 and 3 parameters, matching the Select Case
          ' blocks below (FirstOrder 2, Logistics 3, FirstOrderPlusLogistics 5, DualFirstOrder 4,
          ' LaggedFirstOrder 3). Any other value makes Choose return Nothing, which converts to 0
          ' parameters.
          NumParameters = Choose(.Fitmethod, 2, 3, 5, 4, 3)

          NumPoints = .NumPoints
          ' Every array is sized to its count and used from index 1. Element 0 is left unused, so
          ' NumPoints = 6 gives seven slots with data in 1 to 6.
          ReDim x(NumPoints)
          ReDim y(NumPoints)
          ReDim FitParameter(NumParameters)
          ReDim Min(NumParameters)
          ReDim Max(NumParameters)
          ReDim Seed(NumParameters)
          ReDim StdDev(NumParameters)

          ' Elapsed becomes the independent x value and BOD the observed y value for each point.
          For i = 1 To NumPoints
            With .DataPoint(i)
              x(i) = .Elapsed
              y(i) = .BOD
            End With
          Next

          Select Case .Fitmethod

            Case enumFitMethod.FirstOrder

              For i = 1 To NumParameters
                ' Start values are rounded to two decimals before fitting, so a current KRate of
                ' 0.23456 starts the search at 0.23. Bounds come from the project Preferences, not
                ' from CalcSeeds as in the multi path.
                FitParameter(i) = System.Math.Round(Choose(i, .BODu, .KRate), 2)
                Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum)
                Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum)
              Next

            Case enumFitMethod.Logistics

              For i = 1 To NumParameters
                FitParameter(i) = System.Math.Round(Choose(i, .BODu, .Kn, .A), 2)
                Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.Kn.Minimum, tempPreferences.A.Minimum)
                Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.Kn.Maximum, tempPreferences.A.Maximum)
              Next

            Case enumFitMethod.FirstOrderPlusLogistics

              For i = 1 To NumParameters
                FitParameter(i) = System.Math.Round(Choose(i, .BODu, .KRate, .BODu2, .Kn, .A), 2)
                ' The second ultimate BOD, BODu2, has no bounds of its own and reuses the BODu
                ' minimum and maximum, just as KRate2 reuses the KRate bounds in the dual
                ' first-order case.
                Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum, tempPreferences.BODu.Minimum, tempPreferences.Kn.Minimum, tempPreferences.A.Minimum)
                Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum, tempPreferences.BODu.Maximum, tempPreferences.Kn.Maximum, tempPreferences.A.Maximum)
              Next

            Case enumFitMethod.DualFirstOrder

              For i = 1 To NumParameters
                FitParameter(i) = System.Math.Round(Choose(i, .BODu, .KRate, .BODu2, .KRate2), 2)
                Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum)
                Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum)
              Next

            Case enumFitMethod.LaggedFirstOrder

              For i = 1 To NumParameters
                FitParameter(i) = System.Math.Round(Choose(i, .BODu, .KRate, .Lag), 2)
                Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum, tempPreferences.Lag.Minimum)
                Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum, tempPreferences.Lag.Maximum)
              Next

          End Select

        End With

        ' After the call, Seed holds the fitted parameters and StdDev their standard deviations,
        ' both in the same index order as FitParameter, and s holds the iteration count.
        NLFIT(NumParameters, NumPoints, x, y, FitParameter, Max, Min, Seed, StdDev, s)

        ' The write-back order must mirror the FitParameter order set up above for each method, or
        ' fitted values land in the wrong fields.
        If DataSeries = enumDataSeries.TotalBOD Then

          With .Component(1)
            .IsNLFit = True
            .NumIter = s

            Select Case .Fitmethod

              Case enumFitMethod.FirstOrder
                .BODu = Seed(1)
                .KRate = Seed(2)
                .SDevBODu = StdDev(1)
                .SDevKRate = StdDev(2)

              Case enumFitMethod.Logistics
                .BODu = Seed(1)
                .Kn = Seed(2)
                .A = Seed(3)
                .SDevBODu = StdDev(1)
                .SDevKn = StdDev(2)
                .SDevA = StdDev(3)

              Case enumFitMethod.FirstOrderPlusLogistics
                .BODu = Seed(1)
                .KRate = Seed(2)
                .BODu2 = Seed(3)
                .Kn = Seed(4)
                .A = Seed(5)
                .SDevBODu = StdDev(1)
                .SDevKRate = StdDev(2)
                .SDevBODU2 = StdDev(3)
                .SDevKn = StdDev(4)
                .SDevA = StdDev(5)

              Case enumFitMethod.DualFirstOrder
                .BODu = Seed(1)
                .KRate = Seed(2)
                .BODu2 = Seed(3)
                .KRate2 = Seed(4)
                .SDevBODu = StdDev(1)
                .SDevKRate = StdDev(2)
                .SDevBODU2 = StdDev(3)
                .SDevKRate2 = StdDev(4)

              Case enumFitMethod.LaggedFirstOrder
                .BODu = Seed(1)
                .KRate = Seed(2)
                .Lag = Seed(3)
                .SDevBODu = StdDev(1)
                .SDevKRate = StdDev(2)
                .SDevLag = StdDev(3)

            End Select
          End With
        Else
          With .Component(0)
            .IsNLFit = True
            .NumIter = s

            Select Case .Fitmethod

              Case enumFitMethod.FirstOrder
                .BODu = Seed(1)
                .KRate = Seed(2)
                .SDevBODu = StdDev(1)
                .SDevKRate = StdDev(2)

              Case enumFitMethod.Logistics
                .BODu = Seed(1)
                .Kn = Seed(2)
                .A = Seed(3)
                .SDevBODu = StdDev(1)
                .SDevKn = StdDev(2)
                .SDevA = StdDev(3)

              Case enumFitMethod.FirstOrderPlusLogistics
                .BODu = Seed(1)
                .KRate = Seed(2)
                .BODu2 = Seed(3)
                .Kn = Seed(4)
                .A = Seed(5)
                .SDevBODu = StdDev(1)
                .SDevKRate = StdDev(2)
                .SDevBODU2 = StdDev(3)
                .SDevKn = StdDev(4)
                .SDevA = StdDev(5)

              Case enumFitMethod.DualFirstOrder
                .BODu = Seed(1)
                .KRate = Seed(2)
                .BODu2 = Seed(3)
                .KRate2 = Seed(4)
                .SDevBODu = StdDev(1)
                .SDevKRate = StdDev(2)
                .SDevBODU2 = StdDev(3)
                .SDevKRate2 = StdDev(4)

              Case enumFitMethod.LaggedFirstOrder
                .BODu = Seed(1)
                .KRate = Seed(2)
                .Lag = Seed(3)
                .SDevBODu = StdDev(1)
                .SDevKRate = StdDev(2)
                .SDevLag = StdDev(3)

            End Select

          End With

        End If

      End With

      ' LoadForm is skipped if anything above throws, so the form keeps its old display after an
      ' error.
      LoadForm()

    Catch Ex As Exception
      ' Any failure, including one inside NLFIT, is reported here; nothing is written back when
      ' NLFIT itself throws.
      ErrorMsg("", Ex)
    End Try

  End Sub

  ''' <summary>
  ''' Fits the component picked in cboComponent using bounds from CalcSeeds. It warns when the
  ''' iteration cap is hit, when a parameter ends at a bound, or when only one iteration ran, and it
  ''' stores the results in every case.
  ''' </summary>
  Friend Sub CalcNLFitMulti()

    Try

      SaveForm()

      Dim NumParameters, i As Integer
      Dim x(), y() As Double
      Dim Min(), Max(), Seed(), FitParameter(), StdDev() As Double
      Dim NumIter, NumPoints As Long
      Dim Converge As Boolean

      Dim ThisComponent As structBestFit = ThisProject.ProjectData.Component(cboComponent.SelectedIndex)

      With ThisComponent

        ' The bounds come from CalcSeeds for this component index rather than from the saved
        ' Preferences, so they can depend on the component's own data.
        Dim tempPreferences As clsProject.structPreferences = ThisProject.CalcSeeds(CType(cboComponent.SelectedIndex, enumDataSeries))

        FitMethod = GetFitMethod(enumDataSeries.Multi)

        NumParameters = Choose(.Fitmethod, 2, 3, 5, 4, 3)

        NumPoints = .NumPoints
        ReDim x(NumPoints)
        ReDim y(NumPoints)
        ReDim FitParameter(NumParameters)
        ReDim Min(NumParameters)
        ReDim Max(NumParameters)
        ReDim Seed(NumParameters)
        ReDim StdDev(NumParameters)

        For i = 1 To NumPoints
          With .DataPoint(i)
            x(i) = .Elapsed
            y(i) = .BOD
          End With
        Next

        .IsNLFit = True
        .NumIter = NumIter

        Select Case .Fitmethod

          Case enumFitMethod.FirstOrder

            For i = 1 To NumParameters
              ' Unlike CalcNLFit, the start values here are passed without rounding.
              FitParameter(i) = Choose(i, .BODu, .KRate)
              Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum)
              Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum)
            Next

          Case enumFitMethod.Logistics

            For i = 1 To NumParameters
              FitParameter(i) = Choose(i, .BODu, .Kn, .A)
              Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.Kn.Minimum, tempPreferences.A.Minimum)
              Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.Kn.Maximum, tempPreferences.A.Maximum)
            Next

          Case enumFitMethod.FirstOrderPlusLogistics

            For i = 1 To NumParameters
              FitParameter(i) = Choose(i, .BODu, .KRate, .BODu2, .Kn, .A)
              Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum, tempPreferences.BODu.Minimum, tempPreferences.Kn.Minimum, tempPreferences.A.Minimum)
              Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum, tempPreferences.BODu.Maximum, tempPreferences.Kn.Maximum, tempPreferences.A.Maximum)
            Next

          Case enumFitMethod.DualFirstOrder

            For i = 1 To NumParameters
              FitParameter(i) = Choose(i, .BODu, .KRate, .BODu2, .KRate2)
              Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum)
              Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum)
            Next

          Case enumFitMethod.LaggedFirstOrder

            For i = 1 To NumParameters
              FitParameter(i) = Choose(i, .BODu, .KRate, .Lag)
              Min(i) = Choose(i, tempPreferences.BODu.Minimum, tempPreferences.KRate.Minimum, tempPreferences.Lag.Minimum)
              Max(i) = Choose(i, tempPreferences.BODu.Maximum, tempPreferences.KRate.Maximum, tempPreferences.Lag.Maximum)
            Next

        End Select

        ' FitMethod and MaxIterations are set again just before NLFIT, so both hold their current
        ' values when the fit runs and when the results are checked.
        FitMethod = GetFitMethod(enumDataSeries.Multi)
        MaxIterations = ThisProject.ProjectData.Preferences.MaxIterations

        NLFIT(NumParameters, NumPoints, x, y, FitParameter, Max, Min, Seed, StdDev, NumIter)

        ' VB string literals have no escape sequences, so each literal \n is swapped for a
        ' carriage return by Replace to make line breaks in the message box.
        Dim BackupPlannedMessage As String = ("\n\nTry the following approaches to achieve an acceptable curve fit:\n\n" & _
                                             " - Adjust or delete outlier data points\n" & _
                                             " - Try a different curve fit (fewer parameters are easier to fit)\n" & _
                                             " - Adjust your seed, minimum and maximum values using Tools | Options\n" & _
                                             " - Try to get a good starting 'eye-ball' fit before recalculating").Replace("\n", vbCr)

        ' check to see if we have reached the maximum iteration count
        If NumIter = MaxIterations Then
          ' A returned count equal to MaxIterations is treated as running out of iterations rather
          ' than as converging on the last step.
          MessageBox.Show("The non-linear curve-fit algorithm was unable to converge on a solution in the maximum number of iterations (" & MaxIterations & ")." & BackupPlannedMessage, "Non-Linear Curve Fit Non-Convergence Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' check to see if one of the parameters is pressed up against its min or max
        For i = 1 To NumParameters
          ' A parameter within 0.0001 of a bound counts as pinned: with Min(1) = 10, a fitted BODu
          ' of 10.00005 sets Converge. Despite its name, Converge is True when the fit hit a
          ' limit.
          If Math.Abs(Seed(i) - Min(i)) < 0.0001 Or Math.Abs(Seed(i) - Max(i)) < 0.0001 Then
            Converge = True
          End If
        Next

        ' check to see whether 1 or fewer iterations were used. this normally
        ' indicates that a solution was not found. this usually happens when the
        ' program encounters a singular matrix during an iteration. this is particularly
        ' problematic when using the logistics or first + logistics functions. sometimes
        ' in this type of failure, a solution is found that is very reasonable. In other cases
        ' the parameters are set to their min or max values, or the curve-fit is only a
        ' vertical offset of the best-fitting first-order curve fit. try the fit again,
        ' or use just first order or first + first order
        If Converge Or NumIter = 1 Then
          ' The two warnings are independent, so one fit can show both message boxes in turn.
          ' Neither stops the results from being saved below.
          MessageBox.Show("The non-linear curve-fit algorithm stopped after " & NumIter & " iterations with one or more parameters set to the minimum or maximum allowable value, indicating that an acceptable solution could not be found." & BackupPlannedMessage, "Non-Linear Curve Fit Non-Convergence Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' update the structure with the point values
        With ThisProject.ProjectData.Component(cboComponent.SelectedIndex)
          ' Results are written straight into the project component, not into ThisComponent, even
          ' when a warning was shown, so the user sees the pinned or partial fit.
          .IsNLFit = True
          .NumIter = NumIter

          Select Case .Fitmethod

            Case enumFitMethod.FirstOrder
              .BODu = Seed(1)
              .KRate = Seed(2)
              .SDevBODu = StdDev(1)
              .SDevKRate = StdDev(2)

            Case enumFitMethod.Logistics
              .BODu = Seed(1)
              .Kn = Seed(2)
              .A = Seed(3)
              .SDevBODu = StdDev(1)
              .SDevKn = StdDev(2)
              .SDevA = StdDev(3)

            Case enumFitMethod.FirstOrderPlusLogistics
              .BODu = Seed(1)
              .KRate = Seed(2)
              .BODu2 = Seed(3)
              .Kn = Seed(4)
              .A = Seed(5)
              .SDevBODu = StdDev(1)
              .SDevKRate = StdDev(2)
              .SDevBODU2 = StdDev(3)
              .SDevKn = StdDev(4)
              .SDevA = StdDev(5)

            Case enumFitMethod.DualFirstOrder
              .BODu = Seed(1)
              .KRate = Seed(2)
              .BODu2 = Seed(3)
              .KRate2 = Seed(4)
              .SDevBODu = StdDev(1)
              .SDevKRate = StdDev(2)
              .SDevBODU2 = StdDev(3)
              .SDevKRate2 = StdDev(4)

            Case enumFitMethod.LaggedFirstOrder
              .BODu = Seed(1)
              .KRate = Seed(2)
              .Lag = Seed(3)
              .SDevBODu = StdDev(1)
              .SDevKRate = StdDev(2)
              .SDevLag = StdDev(3)

          End Select
        End With

      End With

      ' The form is refreshed from the updated component so the new parameters and curve appear.
      LoadForm()

    Catch Ex As Exception
      ErrorMsg("", Ex)
    End Try

  End Sub

#End Region

#Region " Control Events "

#Region " Charting Combo Events "

  ''' <summary>
  ''' Both events are handled, so one user pick can run LoadForm twice.
  ''' </summary>
  Private Sub cboComponent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboComponent.SelectedIndexChanged, cboComponent.SelectionChangeCommitted
    LoadForm()
  End Sub

#End Region

#Region " Data Combo "
  Private Sub cboFit_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFitBOD.SelectionChangeCommitted, cboFitNit.SelectionChangeCommitted

    ' determine whether we are selecting a nit or a BOD fit
    Dim DataSeries As enumDataSeries
    ' The sender's control name decides the series: the BOD combo maps to TotalBOD and any other
    ' sender to Nitrogen.
    If CType(sender, ComboBox).Name = cboFitBOD.Name Then
      DataSeries = enumDataSeries.TotalBOD
    Else
      DataSeries = enumDataSeries.Nitrogen
    End If

    ' load the new fit method into the structure
    ThisProject.ProjectData.Component(DataSeries).Fitmethod = GetFitMethod(DataSeries)

    ' reload the seed values for the new fit method 
    If CInt(DataSeries) = 0 Then
      ' When the series value is 0, Component(1) is rebuilt from the project's BOD points with
      ' fresh seeds and no fit method, and Component(2) is also cleared to no fit method.
      With ThisProject.ProjectData

        Dim tempPreferences As structPreferences = ThisProject.CalcSeeds(DataSeries)

        With .Component(1)
          .Name = "TBOD Data"
          .NumPoints = ThisProject.ProjectData.NumBodPoints
          ' DataPoint is resized to NumPoints and used from index 1, matching how BodPoint is
          ' indexed in the copy loop.
          ReDim .DataPoint(.NumPoints)
          For i As Integer = 1 To .NumPoints
            .DataPoint(i).Elapsed = ThisProject.ProjectData.BodPoint(i).Elapsed
            .DataPoint(i).BOD = ThisProject.ProjectData.BodPoint(i).BOD
          Next
          ' Fit methods are reset to None so that no fitted curve from the old method stays on
          ' these components.
          .Fitmethod = enumFitMethod.None
          .BODu = tempPreferences.BODu.Seed
          .KRate = tempPreferences.KRate.Seed
          .BODu2 = tempPreferences.BODu.Seed
          .KRate2 = tempPreferences.KRate.Seed
          .Kn = tempPreferences.Kn.Seed
          .A = tempPreferences.A.Seed
          .Lag = tempPreferences.Lag.Seed
        End With
        .Component(2).Fitmethod = enumFitMethod.None

      End With
    End If


    ' EnableFixAndFit runs after the new method is stored in the component, so it sees the current
    ' selection.
    EnableFixAndFit()

    With ThisProject.ProjectData.Component(DataSeries)

      Dim tempPreferences As structPreferences = ThisProject.CalcSeeds(DataSeries)

      ' All seven parameters are reset to their seeds, whatever the new method uses; BODu2 and
      ' KRate2 take the same seeds as BODu and KRate. The new fit then starts from seeds, not from
      ' the previous method's results.
      .BODu = tempPreferences.BODu.Seed
      .BODu2 = tempPreferences.BODu.Seed
      .KRate = tempPreferences.KRate.Seed
      .KRate2 = tempPreferences.KRate.Seed
      .Kn = tempPreferences.Kn.Seed
      .A = tempPreferences.A.Seed
      .Lag = tempPreferences.Lag.Seed

    End With

    ' update the combo boxes on the screen
    LoadForm()

    ' re-calculate parameters (fit button not used in this application)
    If ThisProject.ProjectData.Component(DataSeries).Fitmethod <> enumFitMethod.None Then
      ' A refit is run only for a real method, because CalcNLFit has no parameter set for None.
      CalcNLFit(DataSeries)
    End If

    ' The project is marked modified even when None was chosen and nothing was fitted.
    Modified = True

  End Sub

  Private Sub cboFitMulti_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFitMulti.SelectionChangeCommitted

    ' The same reseed-then-refit sequence as the single-series combo, applied to the component
    ' picked in cboComponent.
    With ThisProject.ProjectData.Component(cboComponent.SelectedIndex)

      ' load the new value of the curve fit
      .Fitmethod = GetFitMethod(enumDataSeries.Multi)

      ' Seeds come from CalcSeeds for the selected component index, the same source CalcNLFitMulti
      ' uses for its bounds.
      Dim tempPreferences As structPreferences = ThisProject.CalcSeeds(CType(cboComponent.SelectedIndex, enumDataSeries))

      ' reload the seed values for the new fit method
      .BODu = tempPreferences.BODu.Seed
      .KRate = tempPreferences.KRate.Seed
      .KRate2 = tempPreferences.KRate.Seed
      .BODu2 = tempPreferences.BODu.Seed
      .Kn = tempPreferences.Kn.Seed
      .A = tempPreferences.A.Seed
      .Lag = tempPreferences.Lag.Seed

      ' update the combo boxes on the screen
      LoadForm()

      ' re-calculate parameters (fit button not used in this application)
      If .Fitmethod <> enumFitMethod.None Then CalcNLFitMulti()

    End With

    ' Modified is set whether or not a fit ran.
    Modified = True

  End Sub

#End Region

  ''' <summary>
  ''' Draws an illustrative curve for the fit type chosen in cboInfo, using fixed example parameters
  ''' instead of project data.
  ''' </summary>
  Private Sub cboInfo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInfo.SelectedIndexChanged

    Dim chtInfo As FlexChart = Me.chtInfo

    Dim s As Series

    ' Series are rebuilt from scratch on each change, so earlier curves never stay on the chart.
    chtInfo.Series.Clear()
    s = New Series
    Dim InfoData As New List(Of clsChartData)
    chtInfo.Series.Add(s)
    ' The series is bound to the list before the points are added; the list is filled in place
    ' afterwards.
    s.DataSource = InfoData
    s.BindingX = "X"
    s.Binding = "Y"
    s.ChartType = ChartType.Line
    With s.Style
      .StrokeColor = Color.Blue
      .StrokeWidth = 3
      .LinePattern = LinePatternEnum.Solid
    End With

    ' These example values give BODu 80, first-order rate 0.025, logistic rate 0.07 and shape A 3,
    ' used for every curve on this chart.
    Dim BODu As Double = 80
    Dim KRate As Double = 0.025
    Dim Kn As Double = 0.07
    Dim A As Double = 3

    Dim i As Integer
    Dim TimeSlice As Double
    Dim Amt As Double

    ' Eleven samples at TimeSlice 0, 10, ... 100: i = 1 gives 0 and i = 11 gives (11 - 1) * 10 =
    ' 100.
    For i = 1 To 11
      TimeSlice = (i - 1) * 10
      ' An index outside 0 to 4, such as -1 with nothing selected, matches no case, so Amt keeps
      ' its default of 0 and the line is flat.
      Select Case cboInfo.SelectedIndex
        Case 0
          Amt = FirstOrder(TimeSlice, BODu, KRate)
        Case 1
          Amt = Logistics(TimeSlice, BODu, Kn, A)
        Case 2
          ' The combined curve splits BODu as 33% first-order (26.4) and 67% logistic (53.6), so
          ' the parts add up to 80.
          Amt = FirstOrder(TimeSlice, BODu * 0.33, KRate) + Logistics(TimeSlice, BODu * 0.67, Kn, A)
        Case 3
          ' Dual first order uses the same 33%/67% split, with the second part decaying at half
          ' the rate (0.0125).
          Amt = FirstOrder(TimeSlice, 0.33 * BODu, KRate) + FirstOrder(TimeSlice, 0.67 * BODu, KRate / 2)
        Case 4
          ' Uses a fixed example lag of 20 time units.
          Amt = LaggedFirstOrder(TimeSlice, BODu, KRate, 20)
      End Select

      InfoData.Add(New clsChartData(TimeSlice, Amt, 0))

    Next

    ' For the two combined types, two dashed part curves are added, red for the first part and
    ' green for the second, which sum to the solid blue total.
    If ItemIn(cboInfo.SelectedIndex, {2, 3}) Then
      For i = 1 To 2
        Dim s2 As New Series
        Dim PartData As New List(Of clsChartData)
        chtInfo.Series.Add(s2)
        s2.DataSource = PartData
        s2.BindingX = "X"
        s2.Binding = "Y"
        s2.ChartType = ChartType.Line
        With s2.Style
          .StrokeColor = Choose(i, Color.Red, Color.Green)
          .StrokeWidth = 1
          .LinePattern = LinePatternEnum.Dash
        End With
        ' The parameters are set again to the same example values before each part curve is built.
        BODu = 80
        KRate = 0.025
        Kn = 0.07
        A = 3
        For k As Integer = 1 To 11
          TimeSlice = (k - 1) * 10
          Select Case cboInfo.SelectedIndex
            Case 2
              If i = 1 Then Amt = FirstOrder(TimeSlice, BODu * 0.33, KRate) _
                              Else Amt = Logistics(TimeSlice, BODu * 0.67, Kn, A)
            Case 3
              If i = 1 Then Amt = FirstOrder(TimeSlice, 0.33 * BODu, KRate) _
                              Else Amt = FirstOrder(TimeSlice, 0.67 * BODu, KRate / 2)
          End Select

          ' Each part uses the same 11 time points as the total, so at any x the red and green
          ' values add up to the blue one.
          PartData.Add(New clsChartData(TimeSlice, Amt, 0))

        Next
      Next
    End If

  End Sub

  Private Sub chk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowTBOD.CheckedChanged, chkShowNBOD.CheckedChanged, _
                                                                                          chkShowNit.CheckedChanged, chkAxesMulti.CheckedChanged, chkShowBod.CheckedChanged
    If ThisProject Is Nothing Then Exit Sub
    ' In single-component mode a checkbox toggle refits TotalBOD before redrawing, but only when
    ' a fit method is chosen and the curve has not been set by hand.
    If Not IsMultiComponent AndAlso ThisProject.ProjectData.Component(enumDataSeries.TotalBOD).IsNLFit _
       AndAlso ThisProject.ProjectData.Component(enumDataSeries.TotalBOD).Fitmethod <> enumFitMethod.None Then CalcNLFit(enumDataSeries.TotalBOD)
    ' The graph is redrawn on every toggle, whether or not a refit ran.
    DrawGraph()
  End Sub

  Private Sub chkShowNBOD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowNBOD.CheckedChanged
    ' NBOD must be shown before the multi-axis option can be used. Unchecking NBOD clears
    ' chkAxesMulti, which raises its CheckedChanged event and so triggers a redraw through
    ' chk_CheckedChanged.
    If chkShowNBOD.Checked Then
      chkAxesMulti.Enabled = True
    Else
      chkAxesMulti.Checked = False
      chkAxesMulti.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Click and CheckedChanged both fire on a mouse click, so one click can redraw the graph twice.
  ''' </summary>
  Private Sub chkLegend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLegendMulti.Click, chkLegend.Click, chkLegendMulti.CheckedChanged, chkLegend.CheckedChanged
    DrawGraph()
  End Sub

  Private Sub ds1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ds1Bod.ValueChanged, ds2Bod.ValueChanged, _
                                                                                            ds3Bod.ValueChanged, ds4Bod.ValueChanged, ds5Bod.ValueChanged, _
                                                                                            ds1Nit.ValueChanged, ds2Nit.ValueChanged, _
                                                                                            ds3Nit.ValueChanged, ds4Nit.ValueChanged, ds5Nit.ValueChanged, _
                                                                                            ds1Multi.ValueChanged, ds2Multi.ValueChanged, _
                                                                                            ds3Multi.ValueChanged, ds4Multi.ValueChanged, ds5Multi.ValueChanged

    ' if an event, we should ignore
    If ThisProject Is Nothing = True Or Not CType(sender, DataSlider).Visible Or Initializing = True Then Exit Sub

    ' load a reference to the data slider that called the event
    Dim oDs As DataSlider = CType(sender, DataSlider)

    Dim DataSeries As enumDataSeries
    ' Slider names ending in "Nit" or "Bod" pick the single-series component; any other slider
    ' refers to the component selected in cboComponent.
    If oDs.Name Like "*Nit" Then
      DataSeries = enumDataSeries.Nitrogen
    ElseIf oDs.Name Like "*Bod" Then
      DataSeries = enumDataSeries.TotalBOD
    Else
      DataSeries = CType(cboComponent.SelectedIndex, enumDataSeries)
    End If

    ' Clearing IsNLFit marks the curve as set by hand, so chk_CheckedChanged will not refit over
    ' it until a fit is run again.
    ThisProject.ProjectData.Component(DataSeries).IsNLFit = False

    ' update the chart
    DrawGraph()

    ' set the modified flage
    Modified = True

  End Sub

#End Region

End Class
