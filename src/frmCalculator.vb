' Lets a user explore biochemical oxygen demand curves by dragging sliders, convert between a
' first-order rate and its f-ratio, and compute dissolved oxygen saturation, each on its own tab
' page. The BOD tab works on a private project whose single fit component is seeded from
' preferences at load. Slider handlers back-solve related values, then call DrawGraph. DrawGraph
' first calls SaveForm, which copies the sliders into the component and recomputes BODt and the
' percentage sliders from the chosen model, before plotting. The Initializing flag keeps SaveForm
' from reading sliders while LoadForm is still building them.
Imports C1.Win.C1Chart

Public Class frmCalculator
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Cross-hair position on the BOD chart, in days and mg/L, set at the end of SaveForm from the
    ''' Days and BODt sliders; when both are zero, DrawGraph draws no cross-hair.
    ''' </summary>
    Private DrawX As Single
    Private DrawY As Single
    ''' <summary>
    ''' True only during form load, so that SaveForm ignores sliders that LoadForm has not finished
    ''' setting up.
    ''' </summary>
    Private Initializing As Boolean
    ''' <summary>
    ''' This form's own project, separate from modLtBod.ThisProject; only slot 1 of its Component
    ''' array is used for the fit being explored.
    ''' </summary>
    Private ThisProject As clsProject

    ''' <summary>
    ''' The patterns are tested in order, and "First*Logistics*" must come before "First*" because
    ''' the broader pattern would also match the combined method's text. If no pattern matches, the
    ''' function returns the enum's default value. LoadForm sets the combo text from FitDesc, so
    ''' those descriptions must keep matching these patterns.
    ''' </summary>
    Private Function GetFitMethod() As clsProject.enumFitMethod
        'Determine the Fit Method from the list box.  This Sub
        'translates text into enumerated types.  This way, you
        'can change the combo box text without affecting the code
        Dim strTmp As String

        strTmp = cboFitBod.Text
        If strTmp Like "First*Logistics*" Then
            GetFitMethod = clsProject.enumFitMethod.FirstOrderPlusLogistics
        ElseIf strTmp Like "First*" Then
            GetFitMethod = clsProject.enumFitMethod.FirstOrder
        ElseIf strTmp Like "Log*" Then
            GetFitMethod = clsProject.enumFitMethod.Logistics
        ElseIf strTmp Like "Dual*" Then
            GetFitMethod = clsProject.enumFitMethod.DualFirstOrder
        ElseIf strTmp Like "Lagged*" Then
            GetFitMethod = clsProject.enumFitMethod.LaggedFirstOrder
        End If

    End Function
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub
    Private Sub CalcDoSat()
        ' DoDef first holds the measured DO read from txtDO and is then overwritten with the
        ' deficit.
        Dim DoSat As Double
        Dim DoDef As Double
        Dim Temp As Double
        Dim Cl As Double
        Dim PctSat As Double
        Dim Salinity As Double
        Dim Elev As Double
        Dim ElevAdj As Double

        'Calculates and displays dissolved oxygen saturation 
        Try
            'Read & Convert Chloride/Salinity
            If Me.optDOChloride.Checked Then
                'Chloride entered
                Cl = Val(Me.txtSalinityChloride.Text)
            Else
                'Salinity entered, do we need to convert it to chloride
                Salinity = Val(Me.txtSalinityChloride.Text)
                ' The custom conversion is Cl = A * Salinity ^ B, with A and B read from txtA and
                ' txtB.
                If Me.optSalCustom.Checked Then
                    'Easy, user already gave us the conversion coefficients
                    Cl = Val(Me.txtA.Text) * Salinity ^ Val(Me.txtB.Text)
                Else
                    'This works differently than my ASCE equations!!!
                    'This is what APHA Std Methods does
                    Cl = 0.554016620498615 * (Salinity - 30.0#)
                End If
            End If

            'DO Saturation Equation
            Temp = Val(Me.txtTemp.Text)
            ' In the ASCE polynomial at 20 degrees, 14.652 - 8.2044 + 3.1964 - 0.6222 gives about
            ' 9.02 before the chloride factor; with Cl = 0 that factor is 1.
            If Me.optDOASCE.Checked Then
                DoSat = 14.652 - 0.41022 * Temp + 0.007991 * Temp ^ 2 - 0.000077774 * Temp ^ 3
                DoSat = DoSat * (1 - (Cl / 100000.0#))
            Else
                'This equation is more complicated, but knowing the low range
                'of the Cl/Salinity, it drops off the entire term.
                Temp += 273.15
                DoSat = -139.34411 + 157570.1 / Temp - 6.642308 * 10 ^ 7 / Temp ^ 2 + 1.2438 * 10 ^ 10 / Temp ^ 3 - 8.621949 * 10 ^ 11 / Temp ^ 4
                DoSat += (-Cl / 1000.0#) * (0.031929 - 19.428 / Temp + 3867.3 / Temp ^ 2)

                DoSat = Math.Exp(DoSat)
            End If

            'Elevation Correction
            Elev = Val(Me.txtElev.Text)
            If Me.chkDOElev.Checked Then
                ' For Elev = 1000 the factor is 0.99303 ^ 5.167, about 0.964, so a saturation of
                ' 9.02 drops to about 8.70.
                ElevAdj = (1.0# - 0.00000697 * Elev) ^ 5.167
            Else
                ElevAdj = 1.0#
            End If
            DoSat = DoSat * ElevAdj

            'Compute Values
            DoDef = Val(Me.txtDO.Text)
            ' The percent must be taken before DoDef is overwritten on the next line. For example,
            ' with 7 measured against 9.02 saturation, this gives 77.6 % and a deficit of 2.02.
            PctSat = DoDef / DoSat * 100.0#
            DoDef = DoSat - DoDef

            'Display Results
            Me.txtDoSat.Text = DoSat.ToString("0.00")
            Me.txtDoDef.Text = DoDef.ToString("0.00")
            Me.txtPctSat.Text = PctSat.ToString("0.00")
        Catch ex As Exception
            ' Any exception in the calculation blanks all three outputs, so no stale result is
            ' left showing.
            Me.txtDoSat.Text = ""
            Me.txtDoDef.Text = ""
            Me.txtPctSat.Text = ""
        End Try
    End Sub
    Private Sub cboFitBod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFitBod.SelectedIndexChanged

        ' Stores SelectedIndex + 1, so the combo items are expected to be in the same order as the
        ' enum values starting at 1. LoadForm then rebuilds the sliders for the new method and
        ' DrawGraph saves and replots.
        ThisProject.ProjectData.Component(1).Fitmethod = cboFitBod.SelectedIndex + 1

        'Reload the data slider controls
        LoadForm()
        DrawGraph()
    End Sub
    Private Sub cboSolve_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadForm()
        DrawGraph()
    End Sub

    Private Sub chkDOElev_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDOElev.CheckedChanged
        lblElev.Enabled = Me.chkDOElev.Checked
        txtElev.Enabled = Me.chkDOElev.Checked
    End Sub

    ''' <summary>
    ''' Redraws the f-ratio chart: a blue curve over rates 0.005 to 0.5, plus a red dashed
    ''' cross-hair from (0, f) across to (k, f) and down to (k, 0) when both text boxes hold a
    ''' value.
    ''' </summary>
    Private Sub DrawFvsK()
        Dim i As Short

        With chtFvsK
            .ChartGroups(0).ChartData.SeriesList.Clear()
            With .ChartGroups(0).ChartData.SeriesList.AddNewSeries
                With .LineStyle
                    .Color = System.Drawing.Color.Blue
                    .Pattern = LinePatternEnum.Solid
                End With
                .SymbolStyle.Shape = SymbolShapeEnum.None
                .PointData.Length = 100

                ' These are the same 100 rate values that the grid rows are filled with in
                ' frmCalculator_Load.
                For i = 1 To 100
                    .X(i - 1) = i / 200.0#
                    .Y(i - 1) = fRatio(.X(i - 1))
                Next
            End With

            If Me.txtKRate.Text <> "" And Me.txtfRatio.Text <> "" Then
                With .ChartGroups(0).ChartData.SeriesList.AddNewSeries
                    With .LineStyle
                        .Color = Color.Red
                        .Pattern = LinePatternEnum.Dash
                    End With
                    .SymbolStyle.Shape = SymbolShapeEnum.None
                    .PointData.Length = 3
                    .X(0) = 0
                    .Y(0) = Val(Me.txtfRatio.Text)
                    .X(1) = Val(Me.txtKRate.Text)
                    .Y(1) = .Y(0)
                    .X(2) = .X(1)
                    .Y(2) = 0
                End With
            End If
        End With
    End Sub
    ''' <summary>
    ''' f = 1 / (1 - e^(-5k)), capped at 99.99. For k = 0.23, e^-1.15 = 0.3166, so f = 1 / 0.6834 =
    ''' 1.463. f falls as k rises, which is why LoadForm reverses the slider's minimum and maximum.
    ''' </summary>
    Private Function fRatio(ByVal KRate As Single) As Single
        fRatio = Min(99.99, 1.0# / (1.0# - Math.Exp(-5 * KRate)))
    End Function
    ''' <summary>
    ''' Inverse of fRatio: k = ln(1 - 1/f) / -5. For f = 1.463, ln(0.3165) = -1.150, so k = 0.23.
    ''' For f of 1 or less, the logarithm has no finite result.
    ''' </summary>
    Private Function KRate(ByVal fRatio As Single) As Single
        KRate = Math.Log(1 - 1 / fRatio) / -5.0#
    End Function
    Private Sub DrawGraph()
        Dim i, j As Short
        ' SaveForm must run first so that the component and DrawX/DrawY reflect the current slider
        ' values before anything is plotted.
        SaveForm()
        With chtData
            'Turn the legend off, and specify the axis text
            .Legend.Visible = False
            .Header.Visible = False

            'Added 12/29/99.  Peg linear axis minimum at 0
            .ChartArea.AxisY.Text = "BOD, mg/L"
            .ChartArea.AxisY.Min = 0.0#
            .ChartArea.AxisX.Text = "Elapsed Time, days"

            .ChartLabels.LabelsCollection.RemoveAll()
            .ChartGroups(0).ChartData.SeriesList.Clear()
            chtData.ChartArea.PlotArea.BackColor = SystemColors.Info

            With .ChartGroups(0).ChartData.SeriesList.AddNewSeries
                With .LineStyle
                    .Color = System.Drawing.Color.Blue
                    .Pattern = LinePatternEnum.Solid
                    .Thickness = 2
                End With
                .SymbolStyle.Shape = SymbolShapeEnum.None
                ' 201 points over 0 to 120 days gives a step of 0.6 days, matching the 0 to 120
                ' range of the Days slider.
                .PointData.Length = 201

                For i = 1 To CShort(.PointData.Length)
                    .X(i - 1) = (i - 1) * 120.0 / CDbl(.PointData.Length - 1)
                    .Y(i - 1) = ThisProject.Predicted(CDbl(.X(i - 1)), clsProject.enumDataSeries.TotalBOD)
                Next
            End With

            'Draw all curves for Dual and Disperse modes
            If ThisProject.ProjectData.Component(1).Fitmethod = clsProject.enumFitMethod.DualFirstOrder Or _
                ThisProject.ProjectData.Component(1).Fitmethod = clsProject.enumFitMethod.FirstOrderPlusLogistics Then
                ' In the two combined methods, each part is drawn on its own: i = 1 is the red
                ' dotted first-order part, and i = 2 is the green dashed second part. Choose
                ' evaluates all of its arguments, so both formulas are computed on every point.
                For i = 1 To 2
                    With .ChartGroups(0).ChartData.SeriesList.AddNewSeries
                        With .LineStyle
                            .Color = CType(Choose(i, Drawing.Color.Red, Drawing.Color.Green), Drawing.Color)
                            .Pattern = CType(Choose(i, LinePatternEnum.Dot, LinePatternEnum.Dash), LinePatternEnum)
                            .Thickness = 1
                        End With
                        .SymbolStyle.Shape = SymbolShapeEnum.None
                        .PointData.Length = 201

                        Dim s1, s2 As Single
                        For j = 1 To .PointData.Length
                            s1 = (j - 1) * 120.0 / CDbl(.PointData.Length - 1)
                            With ThisProject.ProjectData.Component(1)
                                If .Fitmethod = clsProject.enumFitMethod.DualFirstOrder Then
                                    s2 = CType(Choose(i, _
                                        clsProject.FirstOrder(s1, .BODu, .KRate), _
                                        clsProject.FirstOrder(s1, .BODu2, .KRate2)), Single)
                                Else
                                    s2 = CType(Choose(i, _
                                        clsProject.FirstOrder(s1, .BODu, .KRate), _
                                        clsProject.Logistics(s1, .BODu2, .Kn, .A)), Single)
                                End If
                            End With
                            .X(j - 1) = s1
                            .Y(j - 1) = s2
                        Next
                    End With
                Next
            End If

            'Draw a cross-hair to indicate the requested BODt
            If DrawX <> 0 Or DrawY <> 0 Then
                With .ChartGroups(0).ChartData.SeriesList.AddNewSeries
                    With .LineStyle
                        .Color = Drawing.Color.Red
                        .Pattern = LinePatternEnum.DashDot
                        .Thickness = 1
                    End With
                    .SymbolStyle.Shape = SymbolShapeEnum.None
                    .PointData.Length = 3

                    .X(0) = 0
                    .Y(0) = DrawY
                    .X(1) = DrawX
                    .Y(1) = DrawY
                    .X(2) = DrawX
                    .Y(2) = 0
                End With
            End If

        End With
    End Sub


    ''' <summary>
    ''' One handler serves every slider and chooses what to back-solve by the changed slider's
    ''' LabelText, the text that LoadForm gives it. Labels not matched by any branch, such as the Kn
    ''' and A sliders, go straight to DrawGraph. In every case, SaveForm then recomputes BODt and
    ''' the percentages from the model.
    ''' </summary>
    Private Sub ds1_ValueChangedByUser(ByVal sender As Object, ByVal e As System.EventArgs) Handles ds1Bod.ValueChangedByUser, _
                                ds2Bod.ValueChangedByUser, _
                                ds3Bod.ValueChangedByUser, _
                                ds4Bod.ValueChangedByUser, _
                                ds5Bod.ValueChangedByUser, _
                                dsBODt.ValueChangedByUser, _
                                dsDays.ValueChangedByUser, _
                                dsPctExert.ValueChangedByUser, _
                                dsPctRemain.ValueChangedByUser

        Dim ds As DataSlider = CType(sender, DataSlider)

        'Recompute the BODt based on the day and the rate
        If ds.LabelText Like "*Ult*" Or ds.LabelText Like "*Rate*" Then
            'Recompute BODt
            Select Case GetFitMethod()
                Case clsProject.enumFitMethod.FirstOrder
                    dsBODt.Value = CType(clsProject.FirstOrder(dsDays.Value, ds1Bod.Value, ds2Bod.Value), Single)
                Case clsProject.enumFitMethod.Logistics
                    dsBODt.Value = CType(clsProject.Logistics(dsDays.Value, ds1Bod.Value, ds2Bod.Value, ds3Bod.Value), Single)
                Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                    dsBODt.Value = CType(clsProject.FirstOrder(dsDays.Value, ds1Bod.Value, ds2Bod.Value) + _
                        clsProject.Logistics(dsDays.Value, ds3Bod.Value, ds4Bod.Value, ds5Bod.Value), Single)
                Case clsProject.enumFitMethod.DualFirstOrder
                    dsBODt.Value = CType(clsProject.FirstOrder(dsDays.Value, ds1Bod.Value, ds2Bod.Value) + _
                        clsProject.FirstOrder(dsDays.Value, ds3Bod.Value, ds4Bod.Value), Single)
                Case clsProject.enumFitMethod.LaggedFirstOrder
                    dsBODt.Value = CType(clsProject.LaggedFirstOrder(dsDays.Value, ds1Bod.Value, ds2Bod.Value, ds3Bod.Value), Single)
            End Select
        ElseIf ds.LabelText Like "f Ratio*" Then
            ' Only the first-order layout puts the f-ratio on ds3, so the rate slider is solved
            ' from it with the inverse formula.
            ds2Bod.Value = KRate(ds3Bod.Value)
        ElseIf ds.LabelText = "Days:" Or ds.LabelText = "BODt:" Then
            'Recompute a rate based on the days and the BODt
            Select Case GetFitMethod()
                Case clsProject.enumFitMethod.FirstOrder
                    ' Ultimate BOD = BODt / (1 - e^(-k t)). For BODt = 5, k = 0.23 and t = 5, this
                    ' gives 5 / 0.6834 = 7.32.
                    ds1Bod.Value = CType(dsBODt.Value / (1.0# - Math.Exp(-ds2Bod.Value * dsDays.Value)), Single)
                Case clsProject.enumFitMethod.Logistics
                    ds1Bod.Value = CType(dsBODt.Value * (1.0# + Math.Exp(ds3Bod.Value - ds2Bod.Value * dsDays.Value)), Single)
                Case clsProject.enumFitMethod.LaggedFirstOrder
                    ' The lagged form is solved only after the lag has passed and when BODt is
                    ' non-zero, and the result is limited to the slider's maximum. The other
                    ' methods leave the ultimate slider unchanged here.
                    If dsDays.Value > ds3Bod.Value And dsBODt.Value <> 0 Then
                        ds1Bod.Value = CType(Min(ds1Bod.Maximum, (dsBODt.Value / (1.0# - Math.Exp(-ds2Bod.Value * (dsDays.Value - ds3Bod.Value))))), Single)
                    End If
            End Select
        ElseIf ds.LabelText Like "FO Lag*" Then
            'Force the days value to be bigger than the lag
            dsDays.Minimum = ds3Bod.Value
            dsDays.Value = Max(dsDays.Value, ds3Bod.Value)
        ElseIf ds.LabelText = dsPctExert.LabelText Then
            Select Case GetFitMethod()
                Case clsProject.enumFitMethod.FirstOrder
                    dsBODt.Value = ds1Bod.Value * dsPctExert.Value / 100.0F
                    ' Solving for the rate gives k = -ln(1 - pct/100) / days. For 50 % at 5 days,
                    ' k = 0.693 / 5 = 0.139.
                    ds2Bod.Value = CType(-Math.Log((1.0F - dsBODt.Value / ds1Bod.Value)) / dsDays.Value, Single)
                Case clsProject.enumFitMethod.LaggedFirstOrder
                    dsBODt.Value = ds1Bod.Value * dsPctExert.Value / 100.0F
                    ds2Bod.Value = CType(-Math.Log((1.0F - dsBODt.Value / ds1Bod.Value)) / (dsDays.Value - ds3Bod.Value), Single)
                Case clsProject.enumFitMethod.Logistics
                    dsBODt.Value = ds1Bod.Value * dsPctExert.Value / 100.0F
                    ds2Bod.Value = CType((ds3Bod.Value - Math.Log(ds1Bod.Value / dsBODt.Value - 1.0F)) / dsDays.Value, Single)
                Case Else
                    ' For the two combined methods only BODt is set, from the sum of both
                    ' ultimates; LoadForm disables the percent sliders in those modes.
                    dsBODt.Value = (ds1Bod.Value + ds3Bod.Value) * dsPctExert.Value / 100.0F
            End Select
        ElseIf ds.LabelText = dsPctRemain.LabelText Then
            Select Case GetFitMethod()
                Case clsProject.enumFitMethod.FirstOrder
                    ' Percent remaining is the complement of percent exerted, so 30 % remaining of
                    ' an ultimate of 10 gives BODt = 7.
                    dsBODt.Value = (ds1Bod.Value) * (1.0F - dsPctRemain.Value / 100.0F)
                    ds2Bod.Value = CType(-Math.Log((1.0F - dsBODt.Value / ds1Bod.Value)) / dsDays.Value, Single)
                Case clsProject.enumFitMethod.LaggedFirstOrder
                    dsBODt.Value = ds1Bod.Value * (1.0F - dsPctRemain.Value / 100.0F)
                    ds2Bod.Value = CType(-Math.Log((1.0F - dsBODt.Value / ds1Bod.Value)) / (dsDays.Value - ds3Bod.Value), Single)
                Case clsProject.enumFitMethod.Logistics
                    dsBODt.Value = ds1Bod.Value * (1.0F - dsPctRemain.Value / 100.0F)
                    ds2Bod.Value = CType((ds3Bod.Value - Math.Log(ds1Bod.Value / dsBODt.Value - 1.0F)) / dsDays.Value, Single)
                Case Else
                    dsBODt.Value = (ds1Bod.Value + ds3Bod.Value) * (1.0F - dsPctRemain.Value / 100.0F)
            End Select
        End If

        DrawGraph()
    End Sub
    Private Sub frmCalculator_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        SaveWindowPos("LTBOD", Me)
    End Sub
    Private Sub frmCalculator_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim X, Y As Single
        Dim i As Short

        ' The window position is saved under the same key in frmCalculator_Closed.
        GetWindowPos("LTBOD", Me)

        'Now be sure each tab page is in the desired position
        With Me.tabMain
            ' Re-adding the pages after BOD Kinetics puts the f Ratio tab at index 1 and DO
            ' Saturation at index 2. tabMain_SelectedIndexChanged depends on this order. Each page
            ' is taken out and added at the end, since Mono's TabPages(i) = page fails for a page
            ' the control holds.
            For Each tp As TabPage In {Me.tpFvsK, Me.tpDoSat}
                .TabPages.Remove(tp)
                .TabPages.Add(tp)
            Next
        End With

        ' Everything from here to Initializing = False may raise handlers that call SaveForm; the
        ' flag makes SaveForm return without reading half-built sliders.
        Initializing = True
        ThisProject = New clsProject
        ' The form works on the result of ProjectData.Copy rather than on the module's project
        ' data object.
        If Not modLtBod.ThisProject Is Nothing Then ThisProject.ProjectData = modLtBod.ThisProject.ProjectData.Copy

        ' If no forecast are in the project, then this project originated from BODCALC
        ReDim ThisProject.ProjectData.Component(1)

        With ThisProject.ProjectData.Component(1)
            .BODu = ThisProject.ProjectData.Preferences.BODu.Seed
            .KRate = ThisProject.ProjectData.Preferences.KRate.Seed
            .KRate2 = ThisProject.ProjectData.Preferences.KRate.Seed
            .Kn = ThisProject.ProjectData.Preferences.Kn.Seed
            .A = ThisProject.ProjectData.Preferences.A.Seed
            .Lag = ThisProject.ProjectData.Preferences.Lag.Seed
        End With

        ' When this changes the selection, it raises cboFitBod_SelectedIndexChanged, which runs
        ' LoadForm and DrawGraph while Initializing is still set.
        Me.cboFitBod.SelectedIndex = 0

        Initializing = False
        CalcDoSat()

        Me.fgFvsK.Clear()
        ' The tilde separates the column headings, and AddRow below splits each row the same way.
        Me.fgFvsK.SetHeadings("K Rate~f-Ratio")

        Me.fgFvsK.Cols.Fixed = 2
        fgFvsK.AutoSizeCols(15)
        For i = 1 To 100
            X = i / 200.0#
            Y = fRatio(X)
            fgFvsK.AddRow(String.Format("{0:0.000}~{1:0.000}", X, Y))
        Next

        ' This is the first DrawGraph run with Initializing off, so its SaveForm fills BODt, the
        ' percentages and the cross-hair.
        DrawGraph()
        DrawFvsK()
    End Sub
    Private Sub frmMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Swallows the Enter character in text boxes; the KeyUp handler uses Enter to move focus
        ' instead.
        If e.KeyChar = vbCr And Me.ActiveControl.GetType Is GetType(TextBox) Then e.Handled = True

    End Sub
    Private Sub frmMain_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        'This event handler helps us deal with the tab control.
        'It captures the Ctrl-PageUp/PageDown keystrokes to move
        'between the tabbed pages.  It also captures the Return &
        'Esc keys

        If Me.ActiveControl Is Nothing Then Exit Sub

        ' Enter moves focus to the next control, and Shift+Enter to the previous one, except
        ' inside a FlexGrid, where Enter keeps its normal editing role.
        If e.KeyCode = Keys.Enter And Not (Me.ActiveControl.GetType Is GetType(C1.Win.FlexGrid.C1FlexGrid) Or Me.ActiveControl.Parent.GetType Is GetType(C1.Win.FlexGrid.C1FlexGrid)) Then
            Me.SelectNextControl(Me.ActiveControl, _
                Not e.Shift, True, True, True)
        End If

        'These 2 if fragments allow users to navigate between
        'the pages based on the tab order of the form.
        If e.KeyCode = Keys.PageUp And e.Control Then
            ' Ctrl+PageUp and Ctrl+PageDown step through the tab pages and stop at the first and
            ' last page.
            If Me.tabMain.SelectedIndex <> 0 Then Me.tabMain.SelectedIndex -= 1
        End If
        If e.KeyCode = Keys.PageDown And e.Control Then
            If Me.tabMain.SelectedIndex <> Me.tabMain.TabPages.Count - 1 Then Me.tabMain.SelectedIndex += 1
        End If

        'Implemented an escape out of the form via Esc
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the sliders for the fit method stored in the component. Each slider gets its label,
    ''' format, value, range and step through Initialize. The range comes from the preference
    ''' limits, and the value comes from a snapshot of the component taken before any slider
    ''' changes.
    ''' </summary>
    Private Sub LoadForm()
        'Loads appropriate controls for the selected BODt fit method
        Dim Fit As clsProject.structBestFit

        With ThisProject
            'Set the Fit combo box
            Me.cboFitBod.Text = .FitDesc(.ProjectData.Component(1).Fitmethod)
        End With

        With ThisProject.ProjectData
            Fit = .Component(1)

            'Pointer to the Projent Prefernce Structure
            With .Preferences
                'Hide all data sliders, then show them as needed
                ds1Bod.Visible = False
                ds2Bod.Visible = False
                ds3Bod.Visible = False
                ds4Bod.Visible = False
                ds5Bod.Visible = False

                'If I unhide these controls, then I have to know whick
                'BODt fit method is currently active

                'These four always show
                dsDays.Initialize("Days:", "{0:0.00}", 5.0F, 0.0F, 120.0F, 0.01F)
                dsBODt.Initialize("BODt:", "{0:0.00}", Fit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01F)
                dsPctExert.Initialize("% Exerted:", "{0:0.00}", 50.0F, 0.0F, 100.0F, 1.0F)
                dsPctRemain.Initialize("% Remain:", "{0:0.00}", 50.0F, 0.0F, 100.0F, 1.0F)

                Me.dsBODt.Enabled = True
                Me.dsPctExert.Enabled = True
                Me.dsPctRemain.Enabled = True


                Me.grpBOD.Text = Me.cboFitBod.Text

                Select Case GetFitMethod()
                    Case clsProject.enumFitMethod.FirstOrder
                        ds1Bod.Initialize("FO Ult:", "{0:0.00}", Fit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01F)
                        ds2Bod.Initialize("FO Rate:", "{0:0.000}", Fit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001F)
                        ' The minimum and maximum are passed as fRatio(max rate) and fRatio(min
                        ' rate) because the ratio falls as the rate rises.
                        ds3Bod.Initialize("f Ratio:", "{0:0.00}", fRatio(Fit.KRate), fRatio(.KRate.Maximum), fRatio(.KRate.Minimum), 0.001F)
                    Case clsProject.enumFitMethod.Logistics
                        ds1Bod.Initialize("Logis Ult:", "{0:0.00}", Fit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01F)
                        ds2Bod.Initialize("Logis Kn:", "{0:0.000}", Fit.Kn, .Kn.Minimum, .Kn.Maximum, 0.001F)
                        ds3Bod.Initialize("Logis A:", "{0:0.000}", Fit.A, .A.Minimum, .A.Maximum, 0.001F)
                    Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                        'Since the user could bounce the fit method back and forth, I need
                        'to keep track of the ORIGINAL First Order Seed value for the section
                        ds1Bod.Initialize("FO Ult:", "{0:0.00}", Fit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01F)
                        ds2Bod.Initialize("FO Rate:", "{0:0.000}", Fit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001F)
                        ' The second curve starts at half the seed ultimate, so the two parts
                        ' begin at different sizes.
                        ds3Bod.Initialize("Logis Ult:", "{0:0.00}", Fit.BODu / 2.0F, .BODu.Minimum, .BODu.Maximum, 0.01F)
                        ds4Bod.Initialize("Logis Kn:", "{0:0.000}", Fit.Kn, .Kn.Minimum, .Kn.Maximum, 0.001F)
                        ds5Bod.Initialize("Logis A:", "{0:0.000}", Fit.A, .A.Minimum, .A.Maximum, 0.001F)
                        ' BODt and the percent sliders are disabled in the combined modes because
                        ' the handler only back-solves single-curve methods.
                        dsBODt.Enabled = False
                        dsPctExert.Enabled = False
                        dsPctRemain.Enabled = False
                    Case clsProject.enumFitMethod.DualFirstOrder
                        'Since the user could bounce the fit method back and forth, I need
                        'to keep track of the ORIGINAL First Order Seed value for the section
                        ds1Bod.Initialize("FO1 Ult:", "{0:0.00}", Fit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01F)
                        ds2Bod.Initialize("FO1 Rt:", "{0:0.000}", Fit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001F)
                        ds3Bod.Initialize("FO2 Ult:", "{0:0.00}", Fit.BODu / 2.0F, .BODu.Minimum, .BODu.Maximum, 0.01F)
                        ds4Bod.Initialize("FO2 Rt:", "{0:0.000}", Fit.KRate / 2.0F, .KRate.Minimum, .KRate.Maximum, 0.001F)
                        dsBODt.Enabled = False
                        dsPctExert.Enabled = False
                        dsPctRemain.Enabled = False
                    Case clsProject.enumFitMethod.LaggedFirstOrder
                        ds1Bod.Initialize("FO Ult:", "{0:0.00}", Fit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01F)
                        ds2Bod.Initialize("FO Rate:", "{0:0.000}", Fit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001F)
                        ds3Bod.Initialize("FO Lag:", "{0:0.0}", Fit.Lag, .Lag.Minimum, .Lag.Maximum, 0.1F)
                        ' Days may not go below the lag, the same rule the FO Lag slider's handler
                        ' enforces.
                        dsDays.Minimum = Fit.Lag
                End Select

            End With
        End With
    End Sub
    Private Sub optDOSalinity_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDOSalinity.CheckedChanged
        ' Switches the input label between salinity and chloride, and enables the conversion
        ' choice only when salinity is entered.
        Me.lblSalinityChloride.Text = CStr(IIf(Me.optDOSalinity.Checked, "Salinity", "Chloride") & " (mg/L)")
        Me.grpSalConv.Enabled = Me.optDOSalinity.Checked

    End Sub
    Private Sub optSalCustom_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSalCustom.CheckedChanged
        Me.lblA.Enabled = Me.optSalCustom.Checked
        Me.txtA.Enabled = Me.optSalCustom.Checked
        Me.lblB.Enabled = Me.optSalCustom.Checked
        Me.txtB.Enabled = Me.optSalCustom.Checked

    End Sub
    ''' <summary>
    ''' Puts the component back to the preference seeds and clears the second ultimate, then
    ''' rebuilds the sliders from those values.
    ''' </summary>
    Private Sub ResetData()
        Dim Prefs As clsProject.structPreferences

        With ThisProject.ProjectData
            Prefs = .Preferences
            With .Component(1)
                .BODu = Prefs.BODu.Seed
                .KRate = Prefs.KRate.Seed
                .BODu2 = 0.0F
                .KRate2 = Prefs.KRate.Seed
                .Kn = Prefs.Kn.Seed
                .A = Prefs.A.Seed
                .Lag = Prefs.Lag.Seed
            End With
        End With

        LoadForm()
    End Sub
    ''' <summary>
    ''' Copies the visible sliders into the component for the current method, then recomputes BODt
    ''' at the current Days value and both percent sliders from the model. For example, BODt 5 of an
    ''' ultimate of 8 gives 62.5 % exerted and 37.5 % remaining.
    ''' </summary>
    Private Sub SaveForm()
        'Save data from the slider control to the project data structure
        If Me.Initializing = True Then Exit Sub

        ' Clearing the cross-hair first means that, if the method matches no case, DrawGraph draws
        ' no cross-hair.
        DrawX = 0
        DrawY = 0
        With ThisProject.ProjectData.Component(1)
            .Fitmethod = GetFitMethod()
            Select Case .Fitmethod
                Case clsProject.enumFitMethod.FirstOrder
                    .BODu = ds1Bod.Value
                    .KRate = ds2Bod.Value
                    ' In first-order mode the f-ratio slider is output only: it is reset from the
                    ' rate on every save.
                    .fRatio = fRatio(.KRate)
                    ds3Bod.Value = .fRatio
                    dsBODt.Value = CSng(clsProject.FirstOrder(dsDays.Value, ds1Bod.Value, ds2Bod.Value))
                    dsPctExert.Value = dsBODt.Value / .BODu * 100.0F
                    dsPctRemain.Value = 100.0F - dsPctExert.Value

                Case clsProject.enumFitMethod.Logistics
                    .BODu = ds1Bod.Value
                    .Kn = ds2Bod.Value
                    .A = ds3Bod.Value
                    dsBODt.Value = CSng(clsProject.Logistics(dsDays.Value, ds1Bod.Value, ds2Bod.Value, ds3Bod.Value))
                    dsPctExert.Value = dsBODt.Value / .BODu * 100.0F
                    dsPctRemain.Value = 100.0F - dsPctExert.Value

                Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                    .BODu = ds1Bod.Value
                    .KRate = ds2Bod.Value
                    .BODu2 = ds3Bod.Value
                    .Kn = ds4Bod.Value
                    .A = ds5Bod.Value
                    dsBODt.Value = CSng(clsProject.FirstOrder(dsDays.Value, ds1Bod.Value, ds2Bod.Value) + _
                        clsProject.Logistics(dsDays.Value, ds3Bod.Value, ds4Bod.Value, ds5Bod.Value))
                    ' For the combined methods, the percentage is taken against the sum of both
                    ' ultimates.
                    dsPctExert.Value = dsBODt.Value / (.BODu + .BODu2) * 100.0F
                    dsPctRemain.Value = 100.0F - dsPctExert.Value

                Case clsProject.enumFitMethod.DualFirstOrder
                    .BODu = ds1Bod.Value
                    .KRate = ds2Bod.Value
                    .BODu2 = ds3Bod.Value
                    .KRate2 = ds4Bod.Value
                    dsBODt.Value = CSng(clsProject.FirstOrder(dsDays.Value, ds1Bod.Value, ds2Bod.Value) + _
                        clsProject.FirstOrder(dsDays.Value, ds3Bod.Value, ds4Bod.Value))
                    dsPctExert.Value = dsBODt.Value / (.BODu + .BODu2) * 100.0F
                    dsPctRemain.Value = 100.0F - dsPctExert.Value

                Case clsProject.enumFitMethod.LaggedFirstOrder
                    .BODu = ds1Bod.Value
                    .KRate = ds2Bod.Value
                    .Lag = ds3Bod.Value
                    dsBODt.Value = CSng(clsProject.LaggedFirstOrder(dsDays.Value, ds1Bod.Value, ds2Bod.Value, ds3Bod.Value))
                    dsPctExert.Value = dsBODt.Value / .BODu * 100.0F
                    dsPctRemain.Value = 100.0F - dsPctExert.Value

            End Select

            DrawX = dsDays.Value
            DrawY = dsBODt.Value
        End With

    End Sub
    ''' <summary>
    ''' The DO result is recomputed whenever an input box passes validation or one of these options
    ''' or the elevation box changes.
    ''' </summary>
    Private Sub txt_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtA.Validated, txtB.Validated, txtDO.Validated, txtElev.Validated, txtSalinityChloride.Validated, txtTemp.Validated, optSalAPHA.CheckedChanged, optDOAPHA.CheckedChanged, optDOChloride.CheckedChanged, chkDOElev.CheckedChanged
        CalcDoSat()
    End Sub
    Private Sub txt_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtA.Validating, txtB.Validating, txtDO.Validating, txtElev.Validating, txtSalinityChloride.Validating, txtTemp.Validating

        'Copy and paste this code under every text box's validating event to Validate the control
        'value.

        Dim strContents As String
        Dim aControl As TextBox

        'Is Number less than 0?  If so, don't accept it; set focus back to the control and indicate error
        aControl = CType(eventSender, TextBox)
        strContents = aControl.Text
        ' Val reads only the leading number, so "3.5 mg" is accepted as 3.5. Cancelling on a
        ' negative value keeps focus in the box and shows the error icon.
        If Val(strContents) >= 0 Then
            Me.ErrorProvider.SetError(CType(eventSender, Control), "")
        Else
            Me.ErrorProvider.SetError(CType(eventSender, Control), "You must enter a non-negative number here.")
            eventArgs.Cancel = True
        End If

        'This logic blocks the user from entering an invalid negative number. 
        'Otherwise, the user would have to explicitly blank out the textbox. We want
        'people to be able to type a negative number (like -100) and be able to put in the
        'decimal point at the appropriate time, not AFTER we've validated the entry.
        'include this last bit of logic under every text box's validating code.

        aControl.Text = CStr(Val(strContents))

    End Sub
    Private Sub txtfRatio_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtfRatio.Validated
        ' Each f-ratio and rate box fills the other. Setting Text does not raise Validated, so the
        ' two handlers do not call each other.
        Me.txtKRate.Text = KRate(CType(Val(Me.txtfRatio.Text), Single)).ToString("0.000")
        DrawFvsK()
    End Sub
    Private Sub txtKRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKRate.Validated
        Me.txtfRatio.Text = fRatio(CType(Val(Me.txtKRate.Text), Single)).ToString("0.000")
        DrawFvsK()
    End Sub
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        ' Index 0 is the BOD chart and index 1 is the f-ratio chart, because of the page order set
        ' in frmCalculator_Load; the DO page at index 2 gets no chart menu.
        If tabMain.SelectedIndex = 0 Then SetupChartContextMenu(chtData, False, False)
        If tabMain.SelectedIndex = 1 Then SetupChartContextMenu(chtFvsK, False, False)
    End Sub
    Private Sub mnuInfoCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInfoCopy.Click
        With Me.fgFvsK
            ' The range starts at row 0, so the heading row is copied along with all 100 data
            ' rows.
            Clipboard.SetDataObject(.GetCellRange(0, 0, .Rows.Count - 1, .Cols.Count - 1).Clip)
        End With
    End Sub
    Private Sub chtFvsK_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chtFvsK.MouseMove
        Dim X, Y As Single

        With Me.chtFvsK
            ' Converts the mouse pixel position into chart data units so that X can be read as a
            ' rate.
            .ChartGroups(0).CoordToDataCoord(e.X, e.Y, X, Y)
            ' Only points strictly inside the X axis range update the boxes and the cross-hair.
            If X > .ChartArea.AxisX.Min AndAlso X < .ChartArea.AxisX.Max Then
                'Values within the strip area allow for a interima
                Y = fRatio(X)
                Me.txtKRate.Text = X.ToString("0.000")
                Me.txtfRatio.Text = Y.ToString("0.000")
                DrawFvsK()
            Else
                'Outside the strip area
                Me.txtKRate.Text = ""
                Me.txtfRatio.Text = ""
            End If
        End With

    End Sub

End Class
