' Loads and saves the report form's fitting controls against the project's component data.
' LoadForm copies ThisProject.ProjectData into the controls. On the multi-component tab it sets up
' the grid and sliders for the selected component; otherwise it seeds and shows the Nitrogen and
' TotalBOD fits. Both paths then fill the fit log grid and redraw the graph. SaveForm goes the
' other way, writing the chosen fit method and slider values (and, on the multi tab, the grid's
' points) back into the components, with ds1 to ds5 mapped to parameters in the same order as
' LoadForm. The shared Initializing flag, set for the whole of LoadForm, makes SaveForm return
' without writing while the controls are being filled.
Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes every control from ThisProject; with no project loaded it only updates the status
    ''' bar text. Initializing stays True until the log grid is filled, and DrawGraph runs last so
    ''' the graph follows the reloaded values.
    ''' </summary>
    Private Sub LoadForm()
        StatusBarPanelText.Text = FileName

        If ThisProject Is Nothing Then Exit Sub
        Initializing = True

        If IsMultiComponent Then 'Multi-component report tab
            Dim bHasComponents As Boolean
            bHasComponents = ThisProject.ProjectData.NumComponents > 0
            grpComponent.Enabled = True
            ' The component group is visible only when there are no components, the same condition
            ' the NumComponents = 0 block further down uses to show it again.
            grpComponent.Visible = bHasComponents = False

            'Determine the combos and grids that should be made visible
            cboFitMulti.Visible = bHasComponents
            grpFitMulti.Visible = bHasComponents
            fgMulti.Visible = bHasComponents

            'Determine if the Multi combination data (last entry in combo) is selected
            bHasComponents = cboComponent.SelectedIndex = cboComponent.Items.Count - 1
            ' bHasComponents now holds whether the last combo entry is selected, not whether
            ' components exist; the controls below are usable only then, and grid editing also
            ' needs the advanced-editing menu checked.
            grpFitMulti.Enabled = bHasComponents
            fgMulti.AllowEditing = bHasComponents And mnuAdvEnable.Checked
            GrpShow.Enabled = bHasComponents
            btnOptionsMulti.Enabled = bHasComponents
            btnAdvancedEditing.Enabled = bHasComponents

            'Show the data sliders only if the fit method has been selected
            grpFitMulti.Visible = (cboFitMulti.SelectedIndex <> 0)
            ' The line above reassigns the visibility set earlier, so the group follows the fit
            ' selection alone; the NumComponents = 0 block below hides it again. Example: group
            ' Top 50 and Height 100 put the grid at 154, and with GrpShow.Top 400 its height
            ' becomes 400 - 154 - 8 = 238; with no fit the grid starts at 50 instead.
            If cboFitMulti.SelectedIndex <> 0 Then
                fgMulti.Top = grpFitMulti.Top + grpFitMulti.Height + 4
            Else
                fgMulti.Top = grpFitMulti.Top
            End If

            'Set the grid's height to fill the space between the top of the grid and the top 
            'of the detailed and summary reports group box.
            fgMulti.Height = GrpShow.Top - fgMulti.Top - 8

            ' With an empty combo SelectedIndex and Count - 1 are both -1, so the count test is
            ' what keeps Delete disabled.
            btnDelete.Enabled = cboComponent.Items.Count > 0 And cboComponent.SelectedIndex = (cboComponent.Items.Count - 1)
            ' Counts shifted-axis components across the whole Component array; only whether the
            ' count is zero matters below.
            Dim nHasShiftedAxis As Short = 0
            For Each comp As clsProject.structBestFit In ThisProject.ProjectData.Component
                If comp.HasShiftedAxis Then nHasShiftedAxis += 1
            Next
            ' New needs a fit method chosen (index above 0), the combined last entry selected and
            ' no shifted-axis component; Shift only needs the combo to have entries.
            btnNew.Enabled = cboFitMulti.SelectedIndex > 0 And cboComponent.SelectedIndex = (cboComponent.Items.Count - 1) And nHasShiftedAxis = 0
            btnShift.Enabled = cboComponent.Items.Count > 0

            'FITTING STARTS HERE
            With ThisProject.ProjectData
                If .NumComponents > 0 Then
                    ' A selected component with no points triggers ResetData before its stored fit
                    ' method is turned into the combo's text by FitDesc.
                    If .Component(cboComponent.SelectedIndex).NumPoints = 0 Then ResetData()
                    With .Component(cboComponent.SelectedIndex)
                        cboFitMulti.Text = ThisProject.FitDesc(.Fitmethod)
                    End With

                End If


                If ThisProject.ProjectData.NumComponents > 0 Then
                    With fgMulti
                        Dim rptItems As clsProject.enumReports() = {clsProject.enumReports.BestFit}
                        Dim CurrentGridRow, CurrentGridCol As Short
                        ' The current cell is saved before BuildReport refills the grid, and it is
                        ' restored afterward only if that row still exists.
                        CurrentGridRow = fgMulti.Row
                        CurrentGridCol = fgMulti.Col

                        fgMulti.Visible = False
                        ' The selected combo index is cast to enumDataSeries and passed as the
                        ' data series for the report.
                        ThisProject.BuildReport(rptItems, fgMulti, enumOutput.outputNone, Me, CType(cboComponent.SelectedIndex, clsProject.enumDataSeries))
                        fgMulti.AutoSizeCols()
                        fgMulti.Visible = True
                        If CurrentGridRow <= fgMulti.Rows.Count - 1 Then
                            fgMulti.Row = CurrentGridRow
                            fgMulti.Col = CurrentGridCol
                        End If
                    End With
                End If

                ' All five sliders are hidden first; the Select Case further down initializes only
                ' those the fit method uses, and the rest stay hidden.
                ds1Multi.Visible = False : ds2Multi.Visible = False : ds3Multi.Visible = False : ds4Multi.Visible = False : ds5Multi.Visible = False
                grpFitMulti.Text = cboFitMulti.Text
                ' With no components the fit combo, group and grid are hidden and the component
                ' group shown, overriding the visibility set earlier in this branch.
                If ThisProject.ProjectData.NumComponents = 0 Then
                    cboFitMulti.Visible = False
                    grpFitMulti.Visible = False
                    fgMulti.Visible = False
                    grpComponent.Visible = True
                End If

            End With


            With ThisProject
                If .ProjectData.NumComponents > 0 Then
                    Dim BestFit As clsProject.structBestFit
                    BestFit = .ProjectData.Component(cboComponent.SelectedIndex)
                    Dim Seed As clsProject.structPreferences
                    ' On this tab slider ranges come from CalcSeeds for the selected component,
                    ' while the BestFit tab takes them from the project Preferences.
                    Seed = ThisProject.CalcSeeds(cboComponent.SelectedIndex)
                    With BestFit
                        ' Each Initialize gets a caption, a format, the component's current value,
                        ' a Minimum and Maximum from the seeds, and a last value with as many
                        ' decimals as the format, e.g. "{0:0.000}" with 0.001. The ds1 to ds5
                        ' order per method must match the order SaveForm reads them back.
                        Select Case GetFitMethod(clsProject.enumDataSeries.Multi)
                            Case clsProject.enumFitMethod.FirstOrder
                                ds1Multi.Initialize("FO Ult:", "{0:0.00}", .BODu, Seed.BODu.Minimum, Seed.BODu.Maximum, 0.01)
                                ds2Multi.Initialize("FO Rate:", "{0:0.000}", .KRate, Seed.KRate.Minimum, Seed.KRate.Maximum, 0.001)
                            Case clsProject.enumFitMethod.Logistics
                                ds1Multi.Initialize("Logis Ult:", "{0:0.00}", .BODu, Seed.BODu.Minimum, Seed.BODu.Maximum, 0.01)
                                ds2Multi.Initialize("Logis Kn:", "{0:0.000}", .Kn, Seed.Kn.Minimum, Seed.Kn.Maximum, 0.001)
                                ds3Multi.Initialize("Logis A:", "{0:0.000}", .A, Seed.A.Minimum, Seed.A.Maximum, 0.001)
                            Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                                ds1Multi.Initialize("FO Ult:", "{0:0.00}", .BODu, Seed.BODu.Minimum, Seed.BODu.Maximum, 0.01)
                                ds2Multi.Initialize("FO KRate:", "{0:0.000}", .KRate, Seed.KRate.Minimum, Seed.KRate.Maximum, 0.001)
                                ' The second ultimate, BODu2, uses the BODu bounds; DualFirstOrder
                                ' likewise gives KRate2 the KRate bounds.
                                ds3Multi.Initialize("Logis Ult:", "{0:0.00}", .BODu2, Seed.BODu.Minimum, Seed.BODu.Maximum, 0.01)
                                ds4Multi.Initialize("Logis Kn:", "{0:0.000}", .Kn, Seed.Kn.Minimum, Seed.Kn.Maximum, 0.001)
                                ds5Multi.Initialize("Logis A:", "{0:0.000}", .A, Seed.A.Minimum, Seed.A.Maximum, 0.001)
                            Case clsProject.enumFitMethod.DualFirstOrder
                                ds1Multi.Initialize("FO1 Ult:", "{0:0.00}", .BODu, Seed.BODu.Minimum, Seed.BODu.Maximum, 0.01)
                                ds2Multi.Initialize("FO1 KRate:", "{0:0.000}", .KRate, Seed.KRate.Minimum, Seed.KRate.Maximum, 0.001)
                                ds3Multi.Initialize("FO2 Ult:", "{0:0.00}", .BODu2, Seed.BODu.Minimum, Seed.BODu.Maximum, 0.01)
                                ds4Multi.Initialize("FO2 KRate:", "{0:0.000}", .KRate2, Seed.KRate.Minimum, Seed.KRate.Maximum, 0.001)
                            Case clsProject.enumFitMethod.LaggedFirstOrder
                                ds1Multi.Initialize("FO Ult:", "{0:0.00}", .BODu, Seed.BODu.Minimum, Seed.BODu.Maximum, 0.01)
                                ds2Multi.Initialize("FO KRate:", "{0:0.000}", .KRate, Seed.KRate.Minimum, Seed.KRate.Maximum, 0.001)
                                ds3Multi.Initialize("FO Lag:", "{0:0.0}", .Lag, Seed.Lag.Minimum, Seed.Lag.Maximum, 0.1)
                        End Select

                    End With
                    ' Both summary grids are built with the Nitrogen series; fgBOD gets the
                    ' multi-component best-fit report and fgNit the standard one.
                    fgBOD.Visible = True : fgNit.Visible = True
                    Dim rptItems As clsProject.enumReports() = {clsProject.enumReports.BestFitRptMulti}
                    ThisProject.BuildReport(rptItems, fgBOD, enumOutput.outputNone, Me, clsProject.enumDataSeries.Nitrogen)
                    rptItems = {clsProject.enumReports.BestFitRpt}
                    ThisProject.BuildReport(rptItems, fgNit, enumOutput.outputNone, Me, clsProject.enumDataSeries.Nitrogen)
                Else
                    ' Without components neither summary grid is shown.
                    fgBOD.Visible = False : fgNit.Visible = False
                End If
            End With

        Else 'BestFit reports tab
            With ThisProject
                With .ProjectData
                    ' Seed values and slider ranges on this tab both come from the project
                    ' Preferences.
                    Dim Seed As clsProject.structPreferences = .Preferences
                    ' ResetData runs when there are fewer than two components or when both of the
                    ' first two have no points; otherwise existing data is kept.
                    If .NumComponents < 2 OrElse (.Component(1).NumPoints = 0 And .Component(0).NumPoints = 0) Then ResetData()
                    ' Walks the enum range from Nitrogen to TotalBOD inclusive; e.g. a BODu of
                    ' 12.5 is kept while a Kn of 0 becomes Seed.Kn.Seed, so nonzero values are
                    ' never replaced.
                    For compindex As clsProject.enumDataSeries = clsProject.enumDataSeries.Nitrogen To clsProject.enumDataSeries.TotalBOD
                        With .Component(compindex)
                            'Seed only those variables that are zero
                            If .BODu = 0.0# Then .BODu = Seed.BODu.Seed
                            If .KRate = 0.0# Then .KRate = Seed.KRate.Seed
                            ' KRate2 has no seed of its own and takes the KRate seed.
                            If .KRate2 = 0.0# Then .KRate2 = Seed.KRate.Seed
                            If .Kn = 0.0# Then .Kn = Seed.Kn.Seed
                            If .A = 0.0# Then .A = Seed.A.Seed
                            If .Lag = 0.0# Then .Lag = Seed.Lag.Seed
                        End With
                    Next
                End With
                ' Component(0) drives the Nitrogen fit combo and Component(1) the BOD one; a combo
                ' whose series has no points is disabled, and nothing in LoadForm re-enables it.
                cboFitNit.Text = .FitDesc(.ProjectData.Component(0).Fitmethod)
                If .ProjectData.NumNitPoints = 0 Then
                    cboFitNit.Enabled = False
                End If
                ' Show fitting controls only if fit-type has been selected
                cboFitBOD.Text = .FitDesc(.ProjectData.Component(1).Fitmethod)
                If .ProjectData.NumBodPoints = 0 Then
                    cboFitBOD.Enabled = False
                End If
                grpBOD.Visible = (cboFitBOD.SelectedIndex <> 0)

                ' As on the multi tab, all five BOD sliders are hidden and only those the fit
                ' method uses are initialized below.
                ds1Bod.Visible = False : ds2Bod.Visible = False : ds3Bod.Visible = False : ds4Bod.Visible = False : ds5Bod.Visible = False
                grpBOD.Text = cboFitBOD.Text
                Dim BestFit As clsProject.structBestFit
                ' Slider values come from the TotalBOD component and ranges from Preferences; the
                ' per-method order here and in the Nitrogen block must match SaveForm's.
                BestFit = .ProjectData.Component(clsProject.enumDataSeries.TotalBOD)
                With .ProjectData.Preferences
                    Select Case GetFitMethod(clsProject.enumDataSeries.TotalBOD)
                        Case clsProject.enumFitMethod.FirstOrder
                            ds1Bod.Initialize("FO Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("FO KRate:", "{0:0.000}", BestFit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                        Case clsProject.enumFitMethod.Logistics
                            ds1Bod.Initialize("Logis Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("Logis Kn:", "{0:0.000}", BestFit.Kn, .Kn.Minimum, .Kn.Maximum, 0.001)
                            ds3Bod.Initialize("Logis A:", "{0:0.000}", BestFit.A, .A.Minimum, .A.Maximum, 0.001)
                        Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                            ds1Bod.Initialize("FO Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("FO KRate:", "{0:0.000}", BestFit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Bod.Initialize("Logis Ult:", "{0:0.00}", BestFit.BODu2, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds4Bod.Initialize("Logis Kn:", "{0:0.000}", BestFit.Kn, .Kn.Minimum, .Kn.Maximum, 0.001)
                            ds5Bod.Initialize("Logis A:", "{0:0.000}", BestFit.A, .A.Minimum, .A.Maximum, 0.001)
                        Case clsProject.enumFitMethod.DualFirstOrder
                            ds1Bod.Initialize("FO1 Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("FO1 KRate:", "{0:0.000}", BestFit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Bod.Initialize("FO2 Ult:", "{0:0.00}", BestFit.BODu2, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds4Bod.Initialize("FO2 KRate:", "{0:0.000}", BestFit.KRate2, .KRate.Minimum, .KRate.Maximum, 0.001)
                        Case clsProject.enumFitMethod.LaggedFirstOrder
                            ds1Bod.Initialize("FO Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Bod.Initialize("FO KRate:", "{0:0.000}", BestFit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Bod.Initialize("FO Lag:", "{0:0.0}", BestFit.Lag, .Lag.Minimum, .Lag.Maximum, 0.1)
                    End Select
                End With

                ' The Nitrogen group follows its combo the same way: hidden while index 0 is
                ' selected.
                grpNit.Visible = (cboFitNit.SelectedIndex <> 0)
                ds1Nit.Visible = False : ds2Nit.Visible = False : ds3Nit.Visible = False : ds4Nit.Visible = False : ds5Nit.Visible = False
                grpNit.Text = cboFitNit.Text
                BestFit = .ProjectData.Component(clsProject.enumDataSeries.Nitrogen)
                With .ProjectData.Preferences
                    Select Case GetFitMethod(clsProject.enumDataSeries.Nitrogen)
                        Case clsProject.enumFitMethod.FirstOrder
                            ds1Nit.Initialize("FO Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("FO KRate:", "{0:0.000}", BestFit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                        Case clsProject.enumFitMethod.Logistics
                            ds1Nit.Initialize("Logis Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("Logis Kn:", "{0:0.000}", BestFit.Kn, .Kn.Minimum, .Kn.Maximum, 0.001)
                            ds3Nit.Initialize("Logis A:", "{0:0.000}", BestFit.A, .A.Minimum, .A.Maximum, 0.001)
                        Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                            ds1Nit.Initialize("FO Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("FO KRate:", "{0:0.000}", BestFit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Nit.Initialize("Logis Ult:", "{0:0.00}", BestFit.BODu2, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds4Nit.Initialize("Logis Kn:", "{0:0.000}", BestFit.Kn, .Kn.Minimum, .Kn.Maximum, 0.001)
                            ds5Nit.Initialize("Logis A:", "{0:0.000}", BestFit.A, .A.Minimum, .A.Maximum, 0.001)
                        Case clsProject.enumFitMethod.DualFirstOrder
                            ds1Nit.Initialize("FO1 Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("FO1 KRate:", "{0:0.000}", BestFit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Nit.Initialize("FO2 Ult:", "{0:0.00}", BestFit.BODu2, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds4Nit.Initialize("FO2 KRate:", "{0:0.000}", BestFit.KRate2, .KRate.Minimum, .KRate.Maximum, 0.001)
                        Case clsProject.enumFitMethod.LaggedFirstOrder
                            ds1Nit.Initialize("FO Ult:", "{0:0.00}", BestFit.BODu, .BODu.Minimum, .BODu.Maximum, 0.01)
                            ds2Nit.Initialize("FO KRate:", "{0:0.000}", BestFit.KRate, .KRate.Minimum, .KRate.Maximum, 0.001)
                            ds3Nit.Initialize("FO Lag:", "{0:0.0}", BestFit.Lag, .Lag.Minimum, .Lag.Maximum, 0.1)
                    End Select
                End With

                Dim rptItems As clsProject.enumReports() = {clsProject.enumReports.BestFitRpt}
                ' In this branch IsMultiComponent is False, so the IIf passes TotalBOD; IIf
                ' returns Object, which is converted to the parameter type.
                .BuildReport(rptItems, fgBOD, enumOutput.outputNone, Me, IIf(IsMultiComponent, clsProject.enumDataSeries.Multi, clsProject.enumDataSeries.TotalBOD))

                rptItems = {clsProject.enumReports.BestFitRpt}
                ' fgNit shows the same report for the Nitrogen series.
                .BuildReport(rptItems, fgNit, enumOutput.outputNone, Me, clsProject.enumDataSeries.Nitrogen)

            End With
        End If

        ' The fit log grid is rebuilt from BestFitLog on both tabs, after the tab-specific
        ' controls.
        With fgLog
            .Visible = False 'Must turn off visible to do AutoSizeCols
            ' Enter moves down a column and Tab moves across a row while editing the log.
            .KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveDown
            .KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
            ' Sixteen headings; each SetRow call below passes, after its leading n, sixteen values
            ' in this same order.
            .SetHeadings("Fit|No.~ |Remarks~Curve|Fit~Fit|To~FO|Ult.~FO|KRate~FO|f-Ratio~FO|Lag~FO 2|Ult.~FO 2|KRate~FO 2|f-Ratio~Logis|Ult.~Logis|Kn~Logis|A~Resid.|RMS~Resid.|Std Dev")
            ' One grid row per log entry plus the heading row; with no entries only the heading
            ' row remains and the loop below does nothing.
            .Rows.Count = ThisProject.ProjectData.NumLogEntries + 1
            Dim wrapstyle As C1.Win.C1FlexGrid.CellStyle
            wrapstyle = .Styles.Add("Wordwrap")
            wrapstyle.WordWrap = True
            ' Column 1 wraps its text, and the triple row height set in the loop leaves room for
            ' it; column 2 gets 1.5 times the default width.
            .Cols(1).Style = wrapstyle
            .Cols(2).Width = .Cols.DefaultSize * 1.5
            ' Auto-sizes columns 3 to the last over rows 0 to 1, skipping hidden ones; it runs
            ' before the loop writes the entries, so only the cells filled at this point count.
            .AutoSizeCols(0, 3, 1, .Cols.Count - 1, 0, C1.Win.C1FlexGrid.AutoSizeFlags.IgnoreHidden)
            Dim n As Short
            n = 1
            Dim sEmpty As String = ""

            ' Grid row fl shows log entry fl - 1, since row 0 holds the headings.
            For fl As Short = 1 To .Rows.Count - 1
                .Rows(fl).Height = .Rows.DefaultSize * 3
                With ThisProject.ProjectData.BestFitLog(fl - 1)
                    ' Each case writes the method's own parameters into its columns and sEmpty
                    ' into every other parameter column; e.g. a Logistics row leaves the seven FO
                    ' and FO 2 columns blank and puts BODu under Logis Ult.
                    Select Case .Fitmethod
                        Case clsProject.enumFitMethod.FirstOrder
                            fgLog.SetRow(n, n, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, .BODu.ToString("0.00"), .KRate.ToString("0.000"), .fRatio.ToString("0.00"), sEmpty, sEmpty, sEmpty, sEmpty, sEmpty, sEmpty, sEmpty, .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                        Case clsProject.enumFitMethod.Logistics
                            fgLog.SetRow(n, n, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, sEmpty, sEmpty, sEmpty, sEmpty, sEmpty, sEmpty, sEmpty, .BODu.ToString("0.00"), .Kn.ToString("0.000"), .A.ToString("0.000"), .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                        Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                            ' Here BODu goes under FO Ult and BODu2 under Logis Ult.
                            fgLog.SetRow(n, n, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, .BODu.ToString("0.00"), .KRate.ToString("0.000"), .fRatio.ToString("0.00"), sEmpty, sEmpty, sEmpty, sEmpty, .BODu2.ToString("0.00"), .Kn.ToString("0.000"), .A.ToString("0.000"), .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                        Case clsProject.enumFitMethod.DualFirstOrder
                            fgLog.SetRow(n, n, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, .BODu.ToString("0.00"), .KRate.ToString("0.000"), .fRatio.ToString("0.00"), sEmpty, .BODu2.ToString("0.00"), .KRate2.ToString("0.000"), .fRatio2.ToString("0.00"), sEmpty, sEmpty, sEmpty, .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                        Case clsProject.enumFitMethod.LaggedFirstOrder
                            fgLog.SetRow(n, n, .Name, ThisProject.FitDesc(.Fitmethod), .FitTo, .BODu.ToString("0.00"), .KRate.ToString("0.000"), .fRatio.ToString("0.00"), .Lag.ToString("0.00"), sEmpty, sEmpty, sEmpty, sEmpty, sEmpty, sEmpty, .RMSError.ToString("0.000"), .StdDev.ToString("0.000"))
                    End Select
                End With
            Next
            .Visible = True
        End With
        ' Clearing the flag lets SaveForm write again before DrawGraph draws from the reloaded
        ' data.
        Initializing = False

        DrawGraph()
    End Sub

    ''' <summary>
    ''' Copies the form's fit choices back into ThisProject.ProjectData: the selected component on
    ''' the multi tab, otherwise the Nitrogen and TotalBOD components. Parameters the chosen method
    ''' has no slider for keep their previous values.
    ''' </summary>
    Private Sub SaveForm()
        ' Returns without writing while LoadForm is filling the controls.
        If Initializing Then Exit Sub
        With ThisProject.ProjectData
            If IsMultiComponent Then
                ' With no components there is nothing to write on the multi tab.
                If .NumComponents > 0 Then
                    ' Writes into the component chosen in the combo; each method reads its sliders
                    ' in the same order LoadForm initialized them.
                    With .Component(cboComponent.SelectedIndex)
                        .Fitmethod = GetFitMethod(clsProject.enumDataSeries.Multi)
                        Select Case .Fitmethod
                            Case clsProject.enumFitMethod.FirstOrder
                                .BODu = ds1Multi.Value
                                .KRate = ds2Multi.Value
                            Case clsProject.enumFitMethod.Logistics
                                .BODu = ds1Multi.Value
                                .Kn = ds2Multi.Value
                                .A = ds3Multi.Value
                            Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                                .BODu = ds1Multi.Value
                                .KRate = ds2Multi.Value
                                .BODu2 = ds3Multi.Value
                                .Kn = ds4Multi.Value
                                .A = ds5Multi.Value
                            Case clsProject.enumFitMethod.DualFirstOrder
                                .BODu = ds1Multi.Value
                                .KRate = ds2Multi.Value
                                .BODu2 = ds3Multi.Value
                                .KRate2 = ds4Multi.Value
                            Case clsProject.enumFitMethod.LaggedFirstOrder
                                .BODu = ds1Multi.Value
                                .KRate = ds2Multi.Value
                                .Lag = ds3Multi.Value
                        End Select

                        ' ReDim without Preserve discards the old points, so the grid becomes
                        ' their only source. Grid row nRow goes to DataPoint(nRow); e.g. a heading
                        ' row plus 3 data rows gives Rows.Count 4, an array of 0 to 4, NumPoints 3
                        ' and DataPoint(1) to DataPoint(3) filled.
                        ReDim .DataPoint(fgMulti.Rows.Count)
                        .NumPoints = 0
                        For nRow As Int16 = 1 To fgMulti.Rows.Count - 1
                            .NumPoints += 1
                            ' Val reads only the leading number of the cell text, and text without
                            ' one reads as 0; column 1 goes to Elapsed and column 2 to BOD.
                            .DataPoint(nRow).Elapsed = Val(fgMulti.GetData(nRow, 1))
                            .DataPoint(nRow).BOD = Val(fgMulti.GetData(nRow, 2))
                        Next
                    End With
                End If
            Else
                ' The non-multi tab always writes both the Nitrogen and TotalBOD components, each
                ' from its own fit combo and slider set.
                With .Component(clsProject.enumDataSeries.Nitrogen)
                    .Fitmethod = GetFitMethod(clsProject.enumDataSeries.Nitrogen)
                    Select Case .Fitmethod
                        Case clsProject.enumFitMethod.FirstOrder
                            .BODu = ds1Nit.Value
                            .KRate = ds2Nit.Value
                        Case clsProject.enumFitMethod.Logistics
                            .BODu = ds1Nit.Value
                            .Kn = ds2Nit.Value
                            .A = ds3Nit.Value
                        Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                            .BODu = ds1Nit.Value
                            .KRate = ds2Nit.Value
                            .BODu2 = ds3Nit.Value
                            .Kn = ds4Nit.Value
                            .A = ds5Nit.Value
                        Case clsProject.enumFitMethod.DualFirstOrder
                            .BODu = ds1Nit.Value
                            .KRate = ds2Nit.Value
                            .BODu2 = ds3Nit.Value
                            .KRate2 = ds4Nit.Value
                        Case clsProject.enumFitMethod.LaggedFirstOrder
                            .BODu = ds1Nit.Value
                            .KRate = ds2Nit.Value
                            .Lag = ds3Nit.Value
                    End Select

                End With
                With .Component(clsProject.enumDataSeries.TotalBOD)
                    .Fitmethod = GetFitMethod(clsProject.enumDataSeries.TotalBOD)
                    Select Case .Fitmethod
                        Case clsProject.enumFitMethod.FirstOrder
                            .BODu = ds1Bod.Value
                            .KRate = ds2Bod.Value
                        Case clsProject.enumFitMethod.Logistics
                            .BODu = ds1Bod.Value
                            .Kn = ds2Bod.Value
                            .A = ds3Bod.Value
                        Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                            .BODu = ds1Bod.Value
                            .KRate = ds2Bod.Value
                            .BODu2 = ds3Bod.Value
                            .Kn = ds4Bod.Value
                            .A = ds5Bod.Value
                        Case clsProject.enumFitMethod.DualFirstOrder
                            .BODu = ds1Bod.Value
                            .KRate = ds2Bod.Value
                            .BODu2 = ds3Bod.Value
                            .KRate2 = ds4Bod.Value
                        Case clsProject.enumFitMethod.LaggedFirstOrder
                            .BODu = ds1Bod.Value
                            .KRate = ds2Bod.Value
                            .Lag = ds3Bod.Value
                    End Select
                End With
            End If
        End With

    End Sub
End Class
