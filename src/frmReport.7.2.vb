' Fits curve parameters to a component's data points (Elapsed against BOD) by calling NLFIT, and
' reacts to the fit-method combo boxes that start those fits. A combo handler sets the component's
' Fitmethod and resets its parameters to seeds from CalcSeeds. It then calls LoadForm and, unless
' the method is None, calls CalcNLFit or CalcNLFitMulti. Each fit routine calls SaveForm, packs
' points, seeds and bounds into 1-based arrays, and sets the shared FitMethod and MaxIterations
' before NLFIT runs. It then writes Param and StdDev back as Single values, sets IsNLFit and
' NumIter, and calls LoadForm. Only the multi-component path warns about non-convergence and
' parameters stuck at a bound.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Microsoft.Office.Interop
Imports System.Math
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a fit for one series. Choose is 1-based, so a DataSeries of 0 reads Component(0) and 1
    ''' reads Component(1). Results go to Component(1) for TotalBOD and to Component(0) for any
    ''' other series. The shown callers only reach this when the component's Fitmethod is not None.
    ''' </summary>
    Friend Sub CalcNLFit(ByVal DataSeries As clsProject.enumDataSeries)

        Dim NumParam As Integer, NumIter As Long, NumPoints As Long
        Dim Julian() As Double, BOD() As Double
        Dim Seed() As Double, MinVal() As Double, MaxVal() As Double
        Dim Param() As Double, StdDev() As Double
        Dim i As Short
        Dim BestFit As clsProject.structBestFit
        Dim Preferences As clsProject.structPreferences

        ' SaveForm runs before any component or preference value is read, so the fit starts from
        ' what the form last held.
        SaveForm()

        With ThisProject.ProjectData
            ' DataSeries + 1 maps the series onto Choose's 1-based argument list. Any value
            ' outside 0..1 makes Choose return Nothing.
            BestFit = CType(Choose(DataSeries + 1, .Component(0), .Component(1)), clsProject.structBestFit)
            Preferences = .Preferences
        End With

        With ThisProject.ProjectData
            ' FitMethod and MaxIterations are not passed to NLFIT as arguments, so they must be
            ' set here before the call.
            FitMethod = GetFitMethod(DataSeries)
            MaxIterations = .Preferences.MaxIterations

            With BestFit
                ' The count for each fit method must match the parameter list built in the Select
                ' below. For example, Logistics gives 3 (BODu, Kn, A) and FirstOrderPlusLogistics
                ' gives 5. A Fitmethod outside 1..5 makes Choose return Nothing, and CInt turns
                ' that into 0.
                NumParam = CInt(Choose(.Fitmethod, 2, 3, 5, 4, 3))

                NumPoints = .NumPoints
                ' Every array gets an upper bound of N and is filled from index 1, so element 0 is
                ' never used.
                ReDim Seed(NumParam), MinVal(NumParam), MaxVal(NumParam), Param(NumParam), StdDev(NumParam), Julian(NumPoints), BOD(NumPoints)

                For i = 1 To NumPoints
                    With .DataPoint(i)
                        Julian(i) = .Elapsed
                        BOD(i) = .BOD
                    End With
                Next i

                'Set data for NLFit
                Select Case .Fitmethod
                    Case clsProject.enumFitMethod.FirstOrder
                        For i = 1 To NumParam
                            ' Seeds are rounded to two decimals before fitting, so a stored KRate
                            ' of 0.2346 starts NLFIT at 0.23. CalcNLFitMulti passes seeds
                            ' unrounded.
                            Seed(i) = Round(Choose(i, .BODu, .KRate), 2)
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.KRate.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.KRate.Maximum)
                        Next
                    Case clsProject.enumFitMethod.Logistics
                        For i = 1 To NumParam
                            Seed(i) = Round(Choose(i, .BODu, .Kn, .A), 2)
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.Kn.Minimum, Preferences.A.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.Kn.Maximum, Preferences.A.Maximum)
                        Next
                    Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                        For i = 1 To NumParam
                            Seed(i) = Round(Choose(i, .BODu, .KRate, .BODu2, .Kn, .A), 2)
                            ' The second BODu term (BODu2) reuses the BODu bounds. The preferences
                            ' have no separate range for it.
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.KRate.Minimum, Preferences.BODu.Minimum, Preferences.Kn.Minimum, Preferences.A.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.KRate.Maximum, Preferences.BODu.Maximum, Preferences.Kn.Maximum, Preferences.A.Maximum)
                        Next
                    Case clsProject.enumFitMethod.DualFirstOrder
                        For i = 1 To NumParam
                            Seed(i) = Round(Choose(i, .BODu, .KRate, .BODu2, .KRate2), 2)
                            ' KRate2 and BODu2 share the bounds of KRate and BODu, so both terms
                            ' of the dual fit search the same ranges.
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.KRate.Minimum, Preferences.BODu.Minimum, Preferences.KRate.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.KRate.Maximum, Preferences.BODu.Maximum, Preferences.KRate.Maximum)
                        Next
                    Case clsProject.enumFitMethod.LaggedFirstOrder
                        For i = 1 To NumParam
                            Seed(i) = Round(Choose(i, .BODu, .KRate, .Lag), 2)
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.KRate.Minimum, Preferences.Lag.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.KRate.Maximum, Preferences.Lag.Maximum)
                        Next
                End Select
            End With

            'Call NLFit
            NLFIT(NumParam, NumPoints, Julian, BOD, Seed, MaxVal, MinVal, Param, StdDev, NumIter)

            'Save outputs from NLFit
            If DataSeries = clsProject.enumDataSeries.TotalBOD Then
                ' Which component is written depends only on whether the series is TotalBOD. The
                ' Select uses the Fitmethod stored on that component, so the Param slots line up
                ' only if it matches the method used to build the arrays.
                With .Component(1)
                    .IsNLFit = True
                    ' CShort raises an OverflowException if the iteration count is above 32767.
                    .NumIter = CShort(NumIter)

                    Select Case .Fitmethod
                        Case clsProject.enumFitMethod.FirstOrder
                            ' Results are narrowed from Double to Single when stored. The slot
                            ' order mirrors the Seed order above: Param(1) is always BODu, and
                            ' later slots depend on the method.
                            .BODu = CSng(Param(1))
                            .KRate = CSng(Param(2))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKRate = CSng(StdDev(2))
                        Case clsProject.enumFitMethod.Logistics
                            .BODu = CSng(Param(1))
                            .Kn = CSng(Param(2))
                            .A = CSng(Param(3))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKn = CSng(StdDev(2))
                            .SDevA = CSng(StdDev(3))
                        Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                            .BODu = CSng(Param(1))
                            .KRate = CSng(Param(2))
                            .BODu2 = CSng(Param(3))
                            .Kn = CSng(Param(4))
                            .A = CSng(Param(5))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKRate = CSng(StdDev(2))
                            .SDevBODU2 = CSng(StdDev(3))
                            .SDevKn = CSng(StdDev(4))
                            .SDevA = CSng(StdDev(5))
                        Case clsProject.enumFitMethod.DualFirstOrder
                            .BODu = CSng(Param(1))
                            .KRate = CSng(Param(2))
                            .BODu2 = CSng(Param(3))
                            .KRate2 = CSng(Param(4))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKRate = CSng(StdDev(2))
                            .SDevBODU2 = CSng(StdDev(3))
                            .SDevKRate2 = CSng(StdDev(4))
                        Case clsProject.enumFitMethod.LaggedFirstOrder
                            .BODu = CSng(Param(1))
                            .KRate = CSng(Param(2))
                            .Lag = CSng(Param(3))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKRate = CSng(StdDev(2))
                            .SDevLag = CSng(StdDev(3))
                    End Select
                End With
            Else
                ' This branch receives the results for every series other than TotalBOD.
                With .Component(0)
                    .IsNLFit = True
                    .NumIter = CShort(NumIter)

                    Select Case .Fitmethod
                        Case clsProject.enumFitMethod.FirstOrder
                            .BODu = CSng(Param(1))
                            .KRate = CSng(Param(2))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKRate = CSng(StdDev(2))
                        Case clsProject.enumFitMethod.Logistics
                            .BODu = CSng(Param(1))
                            .Kn = CSng(Param(2))
                            .A = CSng(Param(3))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKn = CSng(StdDev(2))
                            .SDevA = CSng(StdDev(3))
                        Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                            .BODu = CSng(Param(1))
                            .KRate = CSng(Param(2))
                            .BODu2 = CSng(Param(3))
                            .Kn = CSng(Param(4))
                            .A = CSng(Param(5))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKRate = CSng(StdDev(2))
                            .SDevBODU2 = CSng(StdDev(3))
                            .SDevKn = CSng(StdDev(4))
                            .SDevA = CSng(StdDev(5))
                        Case clsProject.enumFitMethod.DualFirstOrder
                            .BODu = CSng(Param(1))
                            .KRate = CSng(Param(2))
                            .BODu2 = CSng(Param(3))
                            .KRate2 = CSng(Param(4))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKRate = CSng(StdDev(2))
                            .SDevBODU2 = CSng(StdDev(3))
                            .SDevKRate2 = CSng(StdDev(4))
                        Case clsProject.enumFitMethod.LaggedFirstOrder
                            .BODu = CSng(Param(1))
                            .KRate = CSng(Param(2))
                            .Lag = CSng(Param(3))
                            .SDevBODu = CSng(StdDev(1))
                            .SDevKRate = CSng(StdDev(2))
                            .SDevLag = CSng(StdDev(3))
                    End Select
                End With
            End If
        End With
        ' LoadForm runs only after the new parameters and deviations are stored, so anything it
        ' reads sees the fitted values.
        LoadForm()
    End Sub

    ''' <summary>
    ''' This handler is wired to two events, so a single user pick can trigger LoadForm twice.
    ''' </summary>
    Private Sub cboComponent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboComponent.SelectedIndexChanged, cboComponent.SelectionChangeCommitted
        LoadForm()
    End Sub

    ''' <summary>
    ''' Both the BOD and Nitrogen fit combos share this handler. The sender's Name tells which
    ''' series changed.
    ''' </summary>
    Private Sub cboFit_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFitBOD.SelectionChangeCommitted, _
      cboFitNit.SelectionChangeCommitted
        Dim DataSeries As clsProject.enumDataSeries

        If CType(sender, ComboBox).Name = CType(cboFitBOD, ComboBox).Name Then
            DataSeries = clsProject.enumDataSeries.TotalBOD
        Else
            DataSeries = clsProject.enumDataSeries.Nitrogen
        End If
        ' The new method is stored on Component(DataSeries) before the reseeding and the fit
        ' below, which both depend on it.
        ThisProject.ProjectData.Component(CInt(DataSeries)).Fitmethod = GetFitMethod(DataSeries)

        'Initialize Component 1 to equal Total BOD data if necessary
        If DataSeries = clsProject.enumDataSeries.TotalBOD Then
            With ThisProject.ProjectData
                ' For TotalBOD, Component(1) is rebuilt from the project's BOD points so that it
                ' holds the full data set again.
                Dim Preferences As clsProject.structPreferences = ThisProject.CalcSeeds(DataSeries)
                With .Component(1)
                    .Name = "TBOD Data"
                    .NumPoints = ThisProject.ProjectData.NumBodPoints
                    ' ReDim drops the old points. Points are copied from index 1 to match the
                    ' 1-based use in the fit routines.
                    ReDim .DataPoint(.NumPoints)
                    For i As Short = 1 To .NumPoints
                        .DataPoint(i).Elapsed = ThisProject.ProjectData.BodPoint(i).Elapsed
                        .DataPoint(i).BOD = ThisProject.ProjectData.BodPoint(i).BOD
                    Next
                    ' Component(1) is reset to no fit and given seed values, so any earlier fit
                    ' results on it are replaced.
                    .Fitmethod = clsProject.enumFitMethod.None
                    .BODu = Preferences.BODu.Seed
                    .KRate = Preferences.KRate.Seed
                    .BODu2 = Preferences.BODu.Seed
                    .KRate2 = Preferences.KRate.Seed
                    .Kn = Preferences.Kn.Seed
                    .A = Preferences.A.Seed
                    .Lag = Preferences.Lag.Seed
                End With
                ' Component(2)'s fit is cleared whenever the TotalBOD method changes.
                .Component(2).Fitmethod = clsProject.enumFitMethod.None
            End With
        End If

        ' EnableFixAndFit runs after the fit method and component data are updated and before the
        ' seeds are reset.
        EnableFixAndFit()

        With ThisProject.ProjectData.Component(CInt(DataSeries))
            ' All parameters are reset to seeds, including those the chosen method doesn't use, so
            ' a fit never starts from values left by an earlier method. BODu2 and KRate2 take the
            ' same seeds as BODu and KRate.
            Dim Preferences As clsProject.structPreferences = ThisProject.CalcSeeds(DataSeries)

            .BODu = Preferences.BODu.Seed
            .BODu2 = Preferences.BODu.Seed
            .KRate = Preferences.KRate.Seed
            .KRate2 = Preferences.KRate.Seed
            .Kn = Preferences.Kn.Seed
            .A = Preferences.A.Seed
            .Lag = Preferences.Lag.Seed
        End With

        LoadForm()

        ' The fit runs only when a real method is chosen. Picking None just shows the seeded
        ' values.
        If ThisProject.ProjectData.Component(CInt(DataSeries)).Fitmethod <> clsProject.enumFitMethod.None Then CalcNLFit(DataSeries)
        ' Modified is set even when no fit runs, because the method and seeds changed.
        Modified = True
    End Sub

    Private Sub cboFitMulti_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFitMulti.SelectionChangeCommitted
        ' The component being edited is the one selected in cboComponent, used directly as an
        ' index into Component.
        With ThisProject.ProjectData.Component(CInt(cboComponent.SelectedIndex))

            .Fitmethod = GetFitMethod(clsProject.enumDataSeries.Multi)

            ' The component index is cast to enumDataSeries, so component N gets the seeds and
            ' bounds that CalcSeeds gives for series value N.
            Dim Preferences As clsProject.structPreferences = ThisProject.CalcSeeds(CType(cboComponent.SelectedIndex, clsProject.enumDataSeries))

            .BODu = Preferences.BODu.Seed
            .KRate = Preferences.KRate.Seed
            .KRate2 = Preferences.KRate.Seed
            .BODu2 = Preferences.BODu.Seed
            .Kn = Preferences.Kn.Seed
            .A = Preferences.A.Seed
            .Lag = Preferences.Lag.Seed

            ' LoadForm shows the seeds before the fit replaces them. If the method is None, the
            ' seeds are what remain.
            LoadForm()
            ' CalcNLFitMulti calls SaveForm first, so the seeds just loaded into the form are what
            ' it reads back.
            If .Fitmethod <> clsProject.enumFitMethod.None Then CalcNLFitMulti()
        End With

        Modified = True
    End Sub

    ''' <summary>
    ''' Fits the component selected in cboComponent. Its bounds come from CalcSeeds for the matching
    ''' series rather than from the stored preferences. Warnings about non-convergence or
    ''' bound-limited parameters are shown, but the results are stored and displayed either way.
    ''' </summary>
    Friend Sub CalcNLFitMulti()
        Dim NumParam As Integer, NumIter As Long, NumPoints As Long
        Dim Julian() As Double, BOD() As Double
        Dim Seed() As Double, MinVal() As Double, MaxVal() As Double
        Dim Param() As Double, StdDev() As Double
        Dim i As Short
        Dim IterError As String
        Dim AtMaxOrMin As Boolean

        SaveForm()

        ' BestFit supplies the points, seeds and Fitmethod. Results are written back through
        ' Component(cboComponent.SelectedIndex) further down.
        Dim BestFit As clsProject.structBestFit = ThisProject.ProjectData.Component(cboComponent.SelectedIndex)
        'Need to get preferences for the series that corresponds to the currently selected Component index
        Dim Preferences As clsProject.structPreferences = ThisProject.CalcSeeds(CType(cboComponent.SelectedIndex, clsProject.enumDataSeries))
        ' FitMethod is set here and again just before NLFIT. Both times it comes from the Multi
        ' series' combo.
        FitMethod = GetFitMethod(clsProject.enumDataSeries.Multi)
        With ThisProject.ProjectData
            With BestFit
                ' This uses the same method-to-count table as CalcNLFit: 2, 3, 5, 4 or 3
                ' parameters for methods 1 to 5.
                NumParam = CInt(Choose(.Fitmethod, 2, 3, 5, 4, 3))

                NumPoints = .NumPoints
                ReDim Seed(NumParam), MinVal(NumParam), MaxVal(NumParam), Param(NumParam), StdDev(NumParam), Julian(NumPoints), BOD(NumPoints)

                For i = 1 To NumPoints
                    With .DataPoint(i)
                        Julian(i) = .Elapsed
                        BOD(i) = .BOD
                    End With
                Next i

                Select Case .Fitmethod
                    Case clsProject.enumFitMethod.FirstOrder
                        For i = 1 To NumParam
                            ' Unlike CalcNLFit, the seeds are passed unrounded, so the fit starts
                            ' exactly from the stored values.
                            Seed(i) = Choose(i, .BODu, .KRate)
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.KRate.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.KRate.Maximum)
                        Next
                    Case clsProject.enumFitMethod.Logistics
                        For i = 1 To NumParam
                            Seed(i) = Choose(i, .BODu, .Kn, .A)
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.Kn.Minimum, Preferences.A.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.Kn.Maximum, Preferences.A.Maximum)
                        Next
                    Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                        For i = 1 To NumParam
                            Seed(i) = Choose(i, .BODu, .KRate, .BODu2, .Kn, .A)
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.KRate.Minimum, _
                               Preferences.BODu.Minimum, Preferences.Kn.Minimum, Preferences.A.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.KRate.Maximum, _
                            Preferences.BODu.Maximum, Preferences.Kn.Maximum, Preferences.A.Maximum)
                        Next
                    Case clsProject.enumFitMethod.DualFirstOrder
                        For i = 1 To NumParam
                            Seed(i) = Choose(i, .BODu, .KRate, .BODu2, .KRate2)
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.KRate.Minimum, _
                            Preferences.BODu.Minimum, Preferences.KRate.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.KRate.Maximum, _
                            Preferences.BODu.Maximum, Preferences.KRate.Maximum)
                        Next
                    Case clsProject.enumFitMethod.LaggedFirstOrder
                        For i = 1 To NumParam
                            Seed(i) = Choose(i, .BODu, .KRate, .Lag)
                            MinVal(i) = Choose(i, Preferences.BODu.Minimum, Preferences.KRate.Minimum, _
                            Preferences.Lag.Minimum)
                            MaxVal(i) = Choose(i, Preferences.BODu.Maximum, Preferences.KRate.Maximum, _
                            Preferences.Lag.Maximum)
                        Next
                End Select
            End With

            ' MaxIterations is read from the project preferences, not from the CalcSeeds result.
            ' The convergence test below compares against it.
            FitMethod = GetFitMethod(clsProject.enumDataSeries.Multi)
            MaxIterations = .Preferences.MaxIterations
            ' Note the argument order: MaxVal comes before MinVal. Param, StdDev and NumIter are
            ' read as outputs afterwards.
            NLFIT(NumParam, NumPoints, Julian, BOD, Seed, MaxVal, MinVal, Param, StdDev, NumIter)

            'Test for convergence
            IterError = ("\n\nTry the following approaches to achieve an acceptable curve fit:" & _
                    "\n\n - Adjust or delete outlier data points" & _
                    "\n - Try a different curve fit (fewer parameters are easier to fit)" & _
                    "\n - Adjust your seed, minimum and maximum values using Tools | Options" & _
                    "\n - Try to get a good starting 'eye-ball' fit before recalculating").Replace("\n", vbCr)

            ' When NumIter equals the limit, the fit is treated as not having converged. The
            ' message ends with the advice text, whose "\n" markers were replaced by vbCr, because
            ' VB string literals do not interpret "\n".
            If NumIter = MaxIterations Then
                'All iterations used - most likely a non-convergence - curve fit not acceptable
                MessageBox.Show("The non-linear curve-fit algorithm was unable to converge on a solution in the maximum number of iterations (" & _
                CStr(MaxIterations) & ")." & IterError, "Non-Linear Curve Fit Non-Convergence Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'Test for a parameter that is at the maximum or minimum
            For i = 1 To NumParam
                ' A parameter counts as being at a limit when it lies within 0.0001 of the bound
                ' passed to NLFIT. For example, a minimum of 0.01 and a result of 0.01005 differ
                ' by 0.00005, which sets the flag. Or evaluates both sides, and once the flag is
                ' set, later parameters cannot clear it.
                If Abs(Param(i) - MinVal(i)) < 0.0001 Or Abs(Param(i) - MaxVal(i)) < 0.0001 Then
                    AtMaxOrMin = True
                End If
            Next

            ' Stopping after a single iteration also triggers this warning. Both this and the
            ' earlier message can appear for the same fit.
            If AtMaxOrMin Or NumIter = 1 Then
                MessageBox.Show("The non-linear curve-fit algorithm stopped after " & CStr(NumIter) & _
                " iterations with one or more parameters set to the minimum or maximum allowable value, indicating that an acceptable solution could not be found." & IterError, _
                "Non-Linear Curve Fit Non-Convergence Error", MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation)
            End If

            'Save outputs from NLFit
            With .Component(cboComponent.SelectedIndex)
                ' Results are saved even after a warning, so an unacceptable fit still replaces
                ' the component's parameters and sets IsNLFit.
                .IsNLFit = True
                .NumIter = CShort(NumIter)

                Select Case .Fitmethod
                    Case clsProject.enumFitMethod.FirstOrder
                        .BODu = CSng(Param(1))
                        .KRate = CSng(Param(2))
                        .SDevBODu = CSng(StdDev(1))
                        .SDevKRate = CSng(StdDev(2))
                    Case clsProject.enumFitMethod.Logistics
                        .BODu = CSng(Param(1))
                        .Kn = CSng(Param(2))
                        .A = CSng(Param(3))
                        .SDevBODu = CSng(StdDev(1))
                        .SDevKn = CSng(StdDev(2))
                        .SDevA = CSng(StdDev(3))
                    Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                        .BODu = CSng(Param(1))
                        .KRate = CSng(Param(2))
                        .BODu2 = CSng(Param(3))
                        .Kn = CSng(Param(4))
                        .A = CSng(Param(5))
                        .SDevBODu = CSng(StdDev(1))
                        .SDevKRate = CSng(StdDev(2))
                        .SDevBODU2 = CSng(StdDev(3))
                        .SDevKn = CSng(StdDev(4))
                        .SDevA = CSng(StdDev(5))
                    Case clsProject.enumFitMethod.DualFirstOrder
                        .BODu = CSng(Param(1))
                        .KRate = CSng(Param(2))
                        .BODu2 = CSng(Param(3))
                        .KRate2 = CSng(Param(4))
                        .SDevBODu = CSng(StdDev(1))
                        .SDevKRate = CSng(StdDev(2))
                        .SDevBODU2 = CSng(StdDev(3))
                        .SDevKRate2 = CSng(StdDev(4))
                    Case clsProject.enumFitMethod.LaggedFirstOrder
                        .BODu = CSng(Param(1))
                        .KRate = CSng(Param(2))
                        .Lag = CSng(Param(3))
                        .SDevBODu = CSng(StdDev(1))
                        .SDevKRate = CSng(StdDev(2))
                        .SDevLag = CSng(StdDev(3))
                End Select
            End With
        End With

        ' LoadForm refreshes the form after the selected component has received the new parameters
        ' and standard deviations.
        LoadForm()
    End Sub

End Class
