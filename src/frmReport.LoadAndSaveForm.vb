' Moves a project's fit settings between the project data and this report form's controls.
' LoadForm fills the fit-method combos, the parameter sliders ds1 to ds5 (label, format, value,
' lower and upper bound, step), the best-fit report grids through ThisProject.BuildReport, and the
' fit log grid, then redraws the graph. SaveForm goes the other way, copying slider values and, in
' multi-component mode, the grid's data points into the component structures. The shared
' Initializing flag links them: LoadForm holds it True while filling controls, and SaveForm
' returns at once while it is set, so a half-filled form is not written back. With
' IsMultiComponent the component picked in cboComponent is edited; otherwise Component(0) holds
' the nitrogen fit and Component(1) the total BOD fit.
Imports LtBod.clsProject
Imports LtBod.modCommon
Imports System.Net.WebRequestMethods
Imports System.Drawing.Printing
Imports C1.Win.FlexGrid
Imports OfficeOpenXml
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports C1.Win

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    Private Sub LoadForm()

        StatusBarPanelText.Text = modLtBod.FileName

        ' The exit comes before Initializing is set, so the flag is left as it was and DrawGraph
        ' is not called.
        If ThisProject Is Nothing Then Exit Sub

        ' Suppresses SaveForm until the flag is cleared just before DrawGraph at the end of this
        ' method.
        Initializing = True

        If IsMultiComponent Then

            Dim fgTmp As MyFlexGrid
            Dim Row As Integer
            Dim Col As Integer
            Dim ReportArray(0) As enumReports

            '..Load Multi
            Dim ComponentExists As Boolean = ThisProject.ProjectData.NumComponents > 0
            grpComponent.Enabled = True
            ' The component group is shown only in an empty project, as the place to start adding
            ' components.
            grpComponent.Visible = Not ComponentExists

            cboFitMulti.Visible = ComponentExists
            grpFitMulti.Visible = ComponentExists
            fgMulti.Visible = ComponentExists
            ' Only the last item in cboComponent may be edited. With 3 items, index 2 gives True
            ' and index 0 gives False. With an empty combo and no selection, -1 = -1 also gives
            ' True.
            Dim CanEdit As Boolean = cboComponent.SelectedIndex = cboComponent.Items.Count - 1
            grpFitMulti.Enabled = CanEdit
            ' Grid editing needs both the last component and the advanced-editing menu item
            ' checked.
            fgMulti.AllowEditing = CanEdit And mnuAdvEnable.Checked
            GrpShow.Enabled = CanEdit
            btnOptionsMulti.Enabled = CanEdit
            btnAdvancedEditing.Enabled = CanEdit
            ' This overrides the visibility set a few lines above. The fit group shows only when a
            ' fit other than combo index 0 is chosen.
            grpFitMulti.Visible = cboFitMulti.SelectedIndex <> 0
            ' The grid sits 4 pixels under the fit group when that group shows, and otherwise
            ' moves up to take its place. Its height then fills down to GrpShow, leaving an
            ' 8-pixel gap.
            If cboFitMulti.SelectedIndex <> 0 Then
                fgMulti.Top = grpFitMulti.Top + grpFitMulti.Height + 4
            Else
                fgMulti.Top = grpFitMulti.Top
            End If
            fgMulti.Height = GrpShow.Top - fgMulti.Top - 8
            ' Delete needs a non-empty list with its last item selected.
            btnDelete.Enabled = cboComponent.Items.Count > 0 And cboComponent.SelectedIndex = cboComponent.Items.Count - 1

            ' Counts components that have a shifted axis. New is enabled only while this count is
            ' zero.
            Dim NumComponentsWShift As Integer = 0 ' Only one Shift allowed
            For Each b As structBestFit In ThisProject.ProjectData.Component
                If b.HasShiftedAxis Then
                    NumComponentsWShift += 1
                End If
            Next

            ' New also needs a fit chosen (index above 0) and the last component selected.
            btnNew.Enabled = cboFitMulti.SelectedIndex > 0 And cboComponent.SelectedIndex = cboComponent.Items.Count - 1 And NumComponentsWShift = 0
            btnShift.Enabled = cboComponent.Items.Count > 0

            With ThisProject.ProjectData
                ' cboComponent.SelectedIndex is used directly as an index into Component, so it
                ' must be valid whenever components exist. A selected component with no points
                ' triggers ResetData before its fit method is read.
                If .NumComponents > 0 Then
                    If .Component(cboComponent.SelectedIndex).NumPoints = 0 Then
                        ResetData()
                    End If
                    With .Component(cboComponent.SelectedIndex)
                        cboFitMulti.Text = ThisProject.FitDesc(.Fitmethod)
                    End With
                End If
            End With

            ' The best-fit table for the selected component is rebuilt into fgMulti (fgTmp is the
            ' same grid). The cursor cell is saved first and restored only if its row still
            ' exists. The column is not range-checked.
            If ThisProject.ProjectData.NumComponents > 0 Then
                fgTmp = fgMulti
                ReportArray(0) = enumReports.BestFit
                Row = fgTmp.Row
                Col = fgTmp.Col
                ' Hidden during the rebuild and autosize, then shown again.
                fgTmp.Visible = False
                ThisProject.BuildReport(ReportArray, fgMulti, enumOutput.outputNone, Me, cboComponent.SelectedIndex)
                fgTmp.AutoSizeCols()
                fgTmp.Visible = True
                If Row <= fgTmp.Rows.Count - 1 Then
                    fgTmp.Row = Row
                    fgTmp.Col = Col
                End If
                fgTmp = Nothing
            End If
            '================================================================================================
            '  Unlike S-N and S-BOD-nT we can have one or more components but no multicomponent fit.
            '  If we have no components then disable Fit, Graphs, etc 
            '================================================================================================

            ds1Multi.Visible = False
            ' All five sliders are hidden first. The Select Case below initializes only the ones
            ' the chosen method uses: two for FirstOrder, three for Logistics and
            ' LaggedFirstOrder, four for DualFirstOrder, five for FirstOrderPlusLogistics.
            ds2Multi.Visible = False
            ds3Multi.Visible = False
            ds4Multi.Visible = False
            ds5Multi.Visible = False

            grpFitMulti.Text = cboFitMulti.Text

            ' With no components, the fit controls are hidden again and the component group shown,
            ' even though cboFitMulti text was copied just above.
            If ThisProject.ProjectData.NumComponents = 0 Then
                cboFitMulti.Visible = False
                grpFitMulti.Visible = False
                fgMulti.Visible = False
                grpComponent.Visible = True
            End If

            '================================================================================================
            '  Now assign the report grids
            '================================================================================================

            With ThisProject
                If .ProjectData.NumComponents > 0 Then
                    Dim b = .ProjectData.Component(cboComponent.SelectedIndex)
                    ' In multi mode the slider bounds come from CalcSeeds for the selected
                    ' component, not from Preferences as in single mode. Second-phase values
                    ' (BODu2, KRate2) reuse the BODu and KRate bounds. Each step argument equals
                    ' one unit of the last decimal in its format, for example 0.001 for "0.000".
                    Dim s = ThisProject.CalcSeeds(cboComponent.SelectedIndex)
                    Select Case GetFitMethod(enumDataSeries.Multi)
                        Case enumFitMethod.FirstOrder
                            ds1Multi.Initialize("FO Ult:", "{0:0.00}", b.BODu, s.BODu.Minimum, s.BODu.Maximum, 0.01)
                            ds2Multi.Initialize("FO Rate:", "{0:0.000}", b.KRate, s.KRate.Minimum, s.KRate.Maximum, 0.001)
                        Case enumFitMethod.Logistics
                            ds1Multi.Initialize("Logis Ult:", "{0:0.00}", b.BODu, s.BODu.Minimum, s.BODu.Maximum, 0.01)
                            ds2Multi.Initialize("Logis Kn:", "{0:0.000}", b.Kn, s.Kn.Minimum, s.Kn.Maximum, 0.001)
                            ds3Multi.Initialize("Logis A:", "{0:0.000}", b.A, s.A.Minimum, s.A.Maximum, 0.001)
                        Case enumFitMethod.FirstOrderPlusLogistics
                            ds1Multi.Initialize("FO Ult:", "{0:0.00}", b.BODu, s.BODu.Minimum, s.BODu.Maximum, 0.01)
                            ds2Multi.Initialize("FO KRate:", "{0:0.000}", b.KRate, s.KRate.Minimum, s.KRate.Maximum, 0.001)
                            ds3Multi.Initialize("Logis Ult:", "{0:0.00}", b.BODu2, s.BODu.Minimum, s.BODu.Maximum, 0.01)
                            ds4Multi.Initialize("Logis Kn:", "{0:0.000}", b.Kn, s.Kn.Minimum, s.Kn.Maximum, 0.001)
                            ds5Multi.Initialize("Logis A:", "{0:0.000}", b.A, s.A.Minimum, s.A.Maximum, 0.001)
                        Case enumFitMethod.DualFirstOrder
                            ds1Multi.Initialize("FO1 Ult:", "{0:0.00}", b.BODu, s.BODu.Minimum, s.BODu.Maximum, 0.01)
                            ds2Multi.Initialize("FO1 KRate:", "{0:0.000}", b.KRate, s.KRate.Minimum, s.KRate.Maximum, 0.001)
                            ds3Multi.Initialize("FO2 Ult:", "{0:0.00}", b.BODu2, s.BODu.Minimum, s.BODu.Maximum, 0.01)
                            ds4Multi.Initialize("FO2 KRate:", "{0:0.000}", b.KRate2, s.KRate.Minimum, s.KRate.Maximum, 0.001)
                        Case enumFitMethod.LaggedFirstOrder
                            ds1Multi.Initialize("FO Ult:", "{0:0.00}", b.BODu, s.BODu.Minimum, s.BODu.Maximum, 0.01)
                            ds2Multi.Initialize("FO KRate:", "{0:0.000}", b.KRate, s.KRate.Minimum, s.KRate.Maximum, 0.001)
                            ds3Multi.Initialize("FO Lag:", "{0:0.0}", b.Lag, s.Lag.Minimum, s.Lag.Maximum, 0.1)
                    End Select

                    ' Both summary grids are filled here, fgBOD with BestFitRptMulti and fgNit
                    ' with BestFitRpt. Both calls pass enumDataSeries.Nitrogen as the series
                    ' argument.
                    fgBOD.Visible = True
                    fgNit.Visible = True
                    Dim ReportArray0(0) As enumReports
                    ReportArray0(0) = enumReports.BestFitRptMulti
                    .BuildReport(ReportArray0, fgBOD, enumOutput.outputNone, Me, enumDataSeries.Nitrogen)
                    Dim ReportArray00(0) As enumReports
                    ReportArray00(0) = enumReports.BestFitRpt
                    .BuildReport(ReportArray00, fgNit, enumOutput.outputNone, Me, enumDataSeries.Nitrogen)
                Else
                    fgBOD.Visible = False
                    fgNit.Visible = False
                End If
            End With

        Else ' Single Component ===================================================================================
            ' .. Load KN (LM850) ====================================================================================

            With ThisProject
                With .ProjectData
                    Dim Prefs As structPreferences = .Preferences
                    ' Fewer than two components, or both components without points, resets the
                    ' data. The code below reads Component(0) and Component(1) without further
                    ' checks, so it relies on both existing after this point.
                    If .NumComponents < 2 OrElse (.Component(1).NumPoints = 0 And .Component(0).NumPoints = 0) Then
                        ResetData()
                    End If
                    'Fix Seeds if missing from Import
                    For Idx As enumDataSeries = enumDataSeries.Nitrogen To 1
                        With .Component(Idx)
                            If .BODu = 0.0 Then .BODu = Prefs.BODu.Seed
                            If .KRate = 0.0 Then .KRate = Prefs.KRate.Seed
                            If .KRate2 = 0.0 Then .KRate2 = Prefs.KRate.Seed
                            If .Kn = 0.0 Then .Kn = Prefs.Kn.Seed
                            If .A = 0.0 Then .A = Prefs.A.Seed
                            If .Lag = 0.0 Then .Lag = Prefs.Lag.Seed
                        End With
                    Next
                End With

                cboFitNit.Text = .FitDesc(.ProjectData.Component(0).Fitmethod)
                ' A series with no data points gets its fit combo disabled, but the rest of its
                ' controls are still loaded.
                If .ProjectData.NumNitPoints = 0 Then cboFitNit.Enabled = False
                cboFitBOD.Text = .FitDesc(.ProjectData.Component(1).Fitmethod)
                If .ProjectData.NumBodPoints = 0 Then cboFitBOD.Enabled = False

                '======== Load Bod =====================
                grpBOD.Visible = cboFitBOD.SelectedIndex <> 0
                ds1Bod.Visible = False
                ds2Bod.Visible = False
                ds3Bod.Visible = False
                ds4Bod.Visible = False
                ds5Bod.Visible = False

                grpBOD.Text = cboFitBOD.Text

                Dim Comp As structBestFit = .ProjectData.Component(1)
                ' Single-mode bounds come from Preferences, and the same slider layout per fit
                ' method is used as in multi mode. SaveForm reads the sliders back in this same
                ' order, so the two mappings must change together.
                With .ProjectData.Preferences
                    Select Case GetFitMethod(enumDataSeries.TotalBOD)
                        Case enumFitMethod.FirstOrder
                            ds1Bod.Initialize("FO Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("FO KRate:", "{0:0.000}", Comp.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                        Case enumFitMethod.Logistics
                            ds1Bod.Initialize("Logis Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("Logis Kn:", "{0:0.000}", Comp.Kn, .Kn.Minimum, .Kn.Maximum, 0.001)
                            ds3Bod.Initialize("Logis A:", "{0:0.000}", Comp.A, .A.Minimum, .A.Maximum, 0.001)
                        Case enumFitMethod.FirstOrderPlusLogistics
                            ds1Bod.Initialize("FO Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("FO KRate:", "{0:0.000}", Comp.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Bod.Initialize("Logis Ult:", "{0:0.00}", Comp.BODu2, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds4Bod.Initialize("Logis Kn:", "{0:0.000}", Comp.Kn, .Kn.Minimum, .Kn.Maximum, 0.001)
                            ds5Bod.Initialize("Logis A:", "{0:0.000}", Comp.A, .A.Minimum, .A.Maximum, 0.001)
                        Case enumFitMethod.DualFirstOrder
                            ds1Bod.Initialize("FO1 Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("FO1 KRate:", "{0:0.000}", Comp.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Bod.Initialize("FO2 Ult:", "{0:0.00}", Comp.BODu2, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds4Bod.Initialize("FO2 KRate:", "{0:0.000}", Comp.KRate2, .KRate.Minimum, .KRate.Maximum, 0.001)
                        Case enumFitMethod.LaggedFirstOrder
                            ds1Bod.Initialize("FO Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("FO KRate:", "{0:0.000}", Comp.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Bod.Initialize("FO Lag:", "{0:0.0}", Comp.Lag, .Lag.Minimum, .Lag.Maximum, 0.1)
                    End Select
                End With

                '======== Load Nitrogen ======================
                grpNit.Visible = cboFitNit.SelectedIndex <> 0
                ds1Nit.Visible = False
                ds2Nit.Visible = False
                ds3Nit.Visible = False
                ds4Nit.Visible = False
                ds5Nit.Visible = False
                grpNit.Text = cboFitNit.Text

                ' Comp is reused for the nitrogen component, which is index 0.
                Comp = .ProjectData.Component(0)
                With .ProjectData.Preferences
                    Select Case GetFitMethod(enumDataSeries.Nitrogen)
                        Case enumFitMethod.FirstOrder
                            ds1Nit.Initialize("FO Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("FO KRate:", "{0:0.000}", Comp.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                        Case enumFitMethod.Logistics
                            ds1Nit.Initialize("Logis Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("Logis Kn:", "{0:0.000}", Comp.Kn, .Kn.Minimum, .Kn.Maximum, 0.001)
                            ds3Nit.Initialize("Logis A:", "{0:0.000}", Comp.A, .A.Minimum, .A.Maximum, 0.001)
                        Case enumFitMethod.FirstOrderPlusLogistics
                            ds1Nit.Initialize("FO Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("FO KRate:", "{0:0.000}", Comp.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Nit.Initialize("Logis Ult:", "{0:0.00}", Comp.BODu2, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds4Nit.Initialize("Logis Kn:", "{0:0.000}", Comp.Kn, .Kn.Minimum, .Kn.Maximum, 0.001)
                            ds5Nit.Initialize("Logis A:", "{0:0.000}", Comp.A, .A.Minimum, .A.Maximum, 0.001)
                        Case enumFitMethod.DualFirstOrder
                            ds1Nit.Initialize("FO1 Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("FO1 KRate:", "{0:0.000}", Comp.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Nit.Initialize("FO2 Ult:", "{0:0.00}", Comp.BODu2, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds4Nit.Initialize("FO2 KRate:", "{0:0.000}", Comp.KRate2, .KRate.Minimum, .KRate.Maximum, 0.001)
                        Case enumFitMethod.LaggedFirstOrder
                            ds1Nit.Initialize("FO Ult:", "{0:0.00}", Comp.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("FO KRate:", "{0:0.000}", Comp.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Nit.Initialize("FO Lag:", "{0:0.0}", Comp.Lag, .Lag.Minimum, .Lag.Maximum, 0.1)
                    End Select
                End With

                '------- Load best fit report: Note distinction between Single BCOD split between N and C---------------------------------
                Dim ReportArray1(0) As enumReports
                ReportArray1(0) = enumReports.BestFitRpt

                ' IIf evaluates both arms and returns Object, hence the CInt. Inside this
                ' single-component branch the test is normally False, so TotalBOD is passed.
                .BuildReport(ReportArray1, fgBOD, enumOutput.outputNone, Me, CInt(IIf(IsMultiComponent, enumDataSeries.Multi, enumDataSeries.TotalBOD)))
                Dim ReportArray2(0) As enumReports
                ReportArray2(0) = enumReports.BestFitRpt

                .BuildReport(ReportArray2, fgNit, enumOutput.outputNone, Me, enumDataSeries.Nitrogen)
            End With

        End If

        ' The fit log grid is built in both modes. It stays hidden while its rows are filled.
        With fgLog
            .Visible = False
            .KeyActionEnter = KeyActionEnum.MoveDown  'moving row by row
            .KeyActionTab = KeyActionEnum.MoveAcross 'moving cell by cell
            ' The heading string has 16 entries separated by "~". This matches the 16 values each
            ' SetRow call below writes after its row argument.
            fgLog.SetHeadings("Fit|No.~ |Remarks~Curve|Fit~Fit|To~FO|Ult.~FO|KRate~FO|f-Ratio~FO|Lag~FO 2|Ult.~FO 2|KRate~FO 2|f-Ratio~Logis|Ult.~Logis|Kn~Logis|A~Resid.|RMS~Resid.|Std Dev")
            '----------- Build Fit Log Report ------------------------------------------------------------
            .Rows.Count = ThisProject.ProjectData.NumLogEntries + 1
            Dim c As CellStyle = .Styles.Add("Wordwrap")
            c.WordWrap = True
            ' Column 1 wraps its text. The rows below are set to three default heights so wrapped
            ' text has room.
            .Cols(1).Style = c
            .Cols(2).Width = CInt(.Cols.DefaultSize * 1.5)
            ' Sizes columns 3 to the last to one common width, judged from rows 0 and 1 before any
            ' data is written.
            .AutoSizeCols(0, 3, 1, .Cols.Count - 1, 0, AutoSizeFlags.SameSize)

            Dim RowNum As Integer = 1
            ' Blank strings fill the parameter columns a fit method does not have. For example,
            ' Logistics leaves all seven FO and FO 2 cells empty.
            Dim EmptyString As String = ""
            For Row = 1 To .Rows.Count - 1
                .Rows(Row).Height = .Rows.DefaultSize * 3
                ' Row - 1 is used because row 0 is the header. A log entry whose method matches
                ' none of the five cases leaves its row blank.
                With ThisProject.ProjectData.BestFitLog(Row - 1)
                    Select Case .Fitmethod
                        Case enumFitMethod.FirstOrder
                            fgLog.SetRow(RowNum, RowNum, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, .BODu.ToString("0.00"), .KRate.ToString("0.000"), .fRatio.ToString("0.00"), EmptyString, EmptyString, EmptyString, EmptyString, EmptyString, EmptyString, EmptyString, .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                        Case enumFitMethod.Logistics
                            fgLog.SetRow(RowNum, RowNum, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, EmptyString, EmptyString, EmptyString, EmptyString, EmptyString, EmptyString, EmptyString, .BODu.ToString("0.00"), .Kn.ToString("0.000"), .A.ToString("0.000"), .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                        Case enumFitMethod.FirstOrderPlusLogistics
                            fgLog.SetRow(RowNum, RowNum, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, .BODu.ToString("0.00"), .KRate.ToString("0.000"), .fRatio.ToString("0.00"), EmptyString, EmptyString, EmptyString, EmptyString, .BODu2.ToString("0.00"), .Kn.ToString("0.000"), .A.ToString("0.000"), .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                        Case enumFitMethod.DualFirstOrder
                            fgLog.SetRow(RowNum, RowNum, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, .BODu.ToString("0.00"), .KRate.ToString("0.000"), .fRatio.ToString("0.00"), EmptyString, .BODu2.ToString("0.00"), .KRate2.ToString("0.000"), .fRatio2.ToString("0.00"), EmptyString, EmptyString, EmptyString, .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                        Case enumFitMethod.LaggedFirstOrder
                            fgLog.SetRow(RowNum, RowNum, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, .BODu.ToString("0.00"), .KRate.ToString("0.000"), .fRatio.ToString("0.00"), .Lag.ToString("0.00"), EmptyString, EmptyString, EmptyString, EmptyString, EmptyString, EmptyString, .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                    End Select
                End With
            Next
            .Visible = True

        End With

        ' Cleared before DrawGraph, so anything triggered by the redraw sees a fully loaded form.
        Initializing = False
        DrawGraph()
    End Sub

    ''' <summary>
    ''' Writes only the parameters of the currently selected fit method. Fields used by other
    ''' methods keep their old values, so switching methods back restores them.
    ''' </summary>
    Private Sub SaveForm()
        Try
            If Initializing Then Exit Sub
            With ThisProject.ProjectData
                If IsMultiComponent Then
                    If .NumComponents > 0 Then
                        With .Component(cboComponent.SelectedIndex)
                            ' The fit method comes from the combo through GetFitMethod, not from
                            ' the stored value, so the slider mapping follows what the user now
                            ' sees.
                            .Fitmethod = GetFitMethod(enumDataSeries.Multi)
                            Select Case .Fitmethod
                                Case enumFitMethod.FirstOrder
                                    .BODu = ds1Multi.Value
                                    .KRate = ds2Multi.Value
                                Case enumFitMethod.Logistics
                                    .BODu = ds1Multi.Value
                                    .Kn = ds2Multi.Value
                                    .A = ds3Multi.Value
                                Case enumFitMethod.FirstOrderPlusLogistics
                                    .BODu = ds1Multi.Value
                                    .KRate = ds2Multi.Value
                                    .BODu2 = ds3Multi.Value
                                    .Kn = ds4Multi.Value
                                    .A = ds5Multi.Value
                                Case enumFitMethod.DualFirstOrder
                                    .BODu = ds1Multi.Value
                                    .KRate = ds2Multi.Value
                                    .BODu2 = ds3Multi.Value
                                    .KRate2 = ds4Multi.Value
                                Case enumFitMethod.LaggedFirstOrder
                                    .BODu = ds1Multi.Value
                                    .KRate = ds2Multi.Value
                                    .Lag = ds3Multi.Value
                            End Select
                            ' The array is declared with upper bound Rows.Count, giving Rows.Count
                            ' + 1 slots. Points go into slots 1 to Rows.Count - 1 to match grid
                            ' rows, and slot 0 stays unused. A header plus 4 rows gives Rows.Count
                            ' 5, slots 0 to 5, and NumPoints 4.
                            .DataPoint = New structTimeSeriesPoint(fgMulti.Rows.Count) {}
                            .NumPoints = 0
                            For Row = 1 To fgMulti.Rows.Count - 1
                                .NumPoints += 1
                                ' Every grid row counts as a point, including blank ones. Val
                                ' turns text that does not start with a number into 0.
                                .DataPoint(Row).Elapsed = Val(fgMulti.GetData(Row, ColNumMulti.ElapsedOcean))
                                .DataPoint(Row).BOD = Val(fgMulti.GetData(Row, ColNumMulti.BODConcOcean))
                            Next
                        End With
                    End If
                Else
                    ' Single mode always saves both components: nitrogen from the Nit sliders and
                    ' total BOD from the Bod sliders.
                    With .Component(0)
                        .Fitmethod = GetFitMethod(enumDataSeries.Nitrogen)
                        Select Case .Fitmethod
                            Case enumFitMethod.FirstOrder
                                .BODu = ds1Nit.Value
                                .KRate = ds2Nit.Value
                            Case enumFitMethod.Logistics
                                .BODu = ds1Nit.Value
                                .Kn = ds2Nit.Value
                                .A = ds3Nit.Value
                            Case enumFitMethod.FirstOrderPlusLogistics
                                .BODu = ds1Nit.Value
                                .KRate = ds2Nit.Value
                                .BODu2 = ds3Nit.Value
                                .Kn = ds4Nit.Value
                                .A = ds5Nit.Value
                            Case enumFitMethod.DualFirstOrder
                                .BODu = ds1Nit.Value
                                .KRate = ds2Nit.Value
                                .BODu2 = ds3Nit.Value
                                .KRate2 = ds4Nit.Value
                            Case enumFitMethod.LaggedFirstOrder
                                .BODu = ds1Nit.Value
                                .KRate = ds2Nit.Value
                                .Lag = ds3Nit.Value
                        End Select
                    End With

                    With .Component(1)
                        .Fitmethod = GetFitMethod(enumDataSeries.TotalBOD)
                        Select Case .Fitmethod
                            Case enumFitMethod.FirstOrder
                                .BODu = ds1Bod.Value
                                .KRate = ds2Bod.Value
                            Case enumFitMethod.Logistics
                                .BODu = ds1Bod.Value
                                .Kn = ds2Bod.Value
                                .A = ds3Bod.Value
                            Case enumFitMethod.FirstOrderPlusLogistics
                                .BODu = ds1Bod.Value
                                .KRate = ds2Bod.Value
                                .BODu2 = ds3Bod.Value
                                .Kn = ds4Bod.Value
                                .A = ds5Bod.Value
                            Case enumFitMethod.DualFirstOrder
                                .BODu = ds1Bod.Value
                                .KRate = ds2Bod.Value
                                .BODu2 = ds3Bod.Value
                                .KRate2 = ds4Bod.Value
                            Case enumFitMethod.LaggedFirstOrder
                                .BODu = ds1Bod.Value
                                .KRate = ds2Bod.Value
                                .Lag = ds3Bod.Value
                        End Select
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any failure is reported through ErrorMsg with an empty message. Fields already
            ' assigned before the failure keep their new values.
            modCommon.ErrorMsg("", ex)
        End Try
    End Sub

End Class
