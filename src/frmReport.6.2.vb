' Sets up the report form's BOD chart from the saved graph options and handles the buttons that
' fit, log, split and report curve fits for the project's data series. The Nitrogen, TotalBOD and
' Component series are picked by enum value, and through Choose that value selects a matching
' combo box, label or array slot. Edits go to ThisProject.ProjectData, whose Component and
' BestFitLog arrays are resized with ReDim Preserve so their upper bound is always the matching
' counter minus one. The cboComponent list is kept in step with the Component array, and most
' edits end with LoadForm to redraw the form. Residual components are made by subtracting a fitted
' prediction from the raw BodPoint values, so each new component fits only what earlier fits left
' unexplained.
Imports C1.Win.C1Chart

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    ' Shared form-wide variables

#Region " Form Preparation and Presentation "

    Private Sub SetupChart(ByVal cht As C1Chart, ByVal ShowLegend As Boolean)
        ' Set the chart options to match the options currently set in the Options\Graphs dialog
        With cht
            ' The multi-component legend checkbox applies while IsMultiComponent is set, and the
            ' single-series checkbox applies otherwise.
            .Legend.Visible = CBool(IIf(IsMultiComponent, chkLegendMulti.Checked, chkLegend.Checked))
            .Legend.Compass = CompassEnum.North
            .Header.Visible = True
            .Header.Text = ThisProject.ProjectData.Name
            .ChartArea.AxisY.Text = "BOD, mg/L"
            .ChartArea.AxisY2.Text = "NBOD, mg/L"
            .ChartArea.AxisY2.Rotation = RotationEnum.Rotate270
            .ChartArea.AxisX.Text = "Elapsed Time, days"
            ' Labels and the series of both chart groups are removed, so whatever calls this must
            ' add its series again afterwards.
            .ChartLabels.LabelsCollection.RemoveAll()
            .ChartGroups(0).ChartData.SeriesList.Clear()
            .ChartGroups(1).ChartData.SeriesList.Clear()
            ' Every axis and background setting comes from the GraphOptions entry selected by
            ' GraphOptionType.
            If modLtBod.GraphOptions(GraphOptionType).AutoX Then
                .ChartArea.AxisX.AutoMax = True
                .ChartArea.AxisX.AutoMin = True
            Else
                .ChartArea.AxisX.AutoMin = False
                .ChartArea.AxisX.AutoMax = False
                .ChartArea.AxisX.Min = modLtBod.GraphOptions(GraphOptionType).MinX
                .ChartArea.AxisX.Max = modLtBod.GraphOptions(GraphOptionType).MaxX
            End If
            If modLtBod.GraphOptions(GraphOptionType).AutoY Then
                .ChartArea.AxisY.AutoMax = True
                ' With AutoY and ForceMinYZero both set, only the Y maximum scales itself, while
                ' the minimum is pinned at 0 so the BOD axis always starts at zero.
                If modLtBod.GraphOptions(GraphOptionType).ForceMinYZero Then
                    .ChartArea.AxisY.AutoMin = False
                    .ChartArea.AxisY.Min = 0
                Else
                    .ChartArea.AxisY.AutoMin = True
                End If
            Else
                .ChartArea.AxisY.AutoMax = False
                .ChartArea.AxisY.AutoMin = False
                .ChartArea.AxisY.Min = modLtBod.GraphOptions(GraphOptionType).MinY
                .ChartArea.AxisY.Max = modLtBod.GraphOptions(GraphOptionType).MaxY
            End If
            If modLtBod.GraphOptions(GraphOptionType).Colored_background Then
                .ChartArea.PlotArea.BackColor = SystemColors.Info
            Else
                .ChartArea.PlotArea.BackColor = SystemColors.Window
            End If
        End With
    End Sub

    Private Function GetFitMethod(ByVal DataSeries As clsProject.enumDataSeries) As clsProject.enumFitMethod
        ' return the currently selected fit method for the given data series
        Dim FitString As String
        ' Choose is 1-based, so DataSeries + 1 picks the Nit, BOD or multi combo box in that
        ' order.
        FitString = CStr(Choose(DataSeries + 1, cboFitNit.Text, cboFitBOD.Text, cboFitMulti.Text))
        ' The combined pattern must be tested before "First*", because a text such as "First Order
        ' + Logistics" would also match "First*" and be read as plain FirstOrder. Text matching no
        ' pattern gives None.
        If FitString Like "First*Logistics*" Then
            GetFitMethod = clsProject.enumFitMethod.FirstOrderPlusLogistics
        ElseIf FitString Like "First*" Then
            GetFitMethod = clsProject.enumFitMethod.FirstOrder
        ElseIf FitString Like "Log*" Then
            GetFitMethod = clsProject.enumFitMethod.Logistics
        ElseIf FitString Like "Dual*" Then
            GetFitMethod = clsProject.enumFitMethod.DualFirstOrder
        ElseIf FitString Like "Lagged*" Then
            GetFitMethod = clsProject.enumFitMethod.LaggedFirstOrder
        Else
            GetFitMethod = clsProject.enumFitMethod.None
        End If
    End Function

    Private Sub AddBestFitLogEntry(ByVal DataSeries As clsProject.enumDataSeries)
        Dim NewEntry As String
        ' InputBox returns an empty string on Cancel, so cancelling, or clearing the default
        ' "Remarks", adds no entry.
        NewEntry = InputBox("This will add an entry to the Analysis Log detailing the current fit parameters. Please enter any remarks below:", "Add Log Entry", "Remarks")
        If NewEntry <> "" Then
            With ThisProject.ProjectData
                Dim Index As Short
                ' Min caps the series at Component, so a multi-component index passed in from
                ' btnLogEntryMulti still reaches the Choose branch that reads
                ' cboComponent.SelectedIndex, and the entry copies the component selected in the
                ' combo.
                Index = CShort(Choose(Math.Min(CInt(DataSeries), CInt(clsProject.enumDataSeries.Component)) + 1, clsProject.enumDataSeries.Nitrogen, clsProject.enumDataSeries.TotalBOD, cboComponent.SelectedIndex))
                .NumLogEntries += 1
                ' After the counter is incremented, ReDim Preserve makes the upper bound
                ' NumLogEntries - 1, which keeps the counter equal to the array length. For
                ' example, with 3 entries the new one goes at index 3.
                ReDim Preserve .BestFitLog(.NumLogEntries - 1)
                ' The log entry stores the result of Copy() on the component, not the component
                ' reference, so later fits of that component are stored separately from the logged
                ' parameters.
                .BestFitLog(.NumLogEntries - 1) = .Component(Index).Copy()
                With .BestFitLog(.NumLogEntries - 1)
                    .Name = NewEntry
                    If IsMultiComponent Then
                        .FitTo = cboComponent.Text
                    Else
                        ' Without multiple components, the entry is labelled by series position:
                        ' NBOD, TBOD or Component.
                        .FitTo = CStr(Choose(DataSeries + 1, "NBOD", "TBOD", "Component"))
                    End If
                End With
                LoadForm()
            End With
        End If
    End Sub

    Private Sub AskResetData()
        ' Asks the user if he or she wishes to completely reset the
        ' data back to its original state, and deleting any data fits,
        ' advanced editing changes, etc...
        Dim Answer As DialogResult
        Answer = MessageBox.Show("Are you sure you want to reset the analysis data back to the original processed lab data, clear all curve fits, and empty the contents of the log? If you do, all edits to the data will be lost.", "Reset Data", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Only a Yes answer resets anything, and No leaves the data untouched.
        If Answer = DialogResult.Yes Then ResetData()
    End Sub
#End Region

#Region " Form Event Handlers "

    Private Sub btnAdvancedEditing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdvancedEditing.Click
        With btnAdvancedEditing
            ' The point is relative to the button, so the menu opens at the button's centre.
            mnuAdvancedEditing.Show(btnAdvancedEditing, New Point(CInt(.Width / 2), CInt(.Height / 2)))
        End With
    End Sub

    Private Sub btnBestFit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBestFitBod.Click, btnBestFitMulti.Click, btnBestFitNit.Click
        SaveForm()
        ' The Bod and Nit buttons fit their own series, and any other sender, which here can only
        ' be the multi button, goes to CalcNLFitMulti.
        If CType(sender, Button) Is btnBestFitBod Then
            CalcNLFit(clsProject.enumDataSeries.TotalBOD)
        ElseIf CType(sender, Button) Is btnBestFitNit Then
            CalcNLFit(clsProject.enumDataSeries.Nitrogen)
        Else
            CalcNLFitMulti()
        End If
    End Sub

    Private Sub btnClearLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearLog.Click
        If MessageBox.Show("Are you sure you want to permanently clear the log?", "Clear Log", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Only the count is reset, and the BestFitLog array keeps its size until the next
            ' added entry ReDims it down to one element.
            ThisProject.ProjectData.NumLogEntries = 0
            LoadForm()
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        With ThisProject.ProjectData
            ' Any answer other than Cancel counts as OK.
            If MessageBox.Show("Do you want to permanently remove this component from your analysis?", "Delete Component", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.Cancel Then
                ' The last component is always the one removed, whatever the combo currently
                ' shows, and the last combo item goes with it so that combo indices still match
                ' Component indices.
                .NumComponents -= 1
                ReDim Preserve .Component(.NumComponents - 1)
                cboComponent.Items.RemoveAt(cboComponent.Items.Count - 1)
                cboComponent.SelectedIndex = cboComponent.Items.Count - 1
                LoadForm()
            End If
        End With
    End Sub

    Private Sub btnFixAndFit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFixAndFit.Click
        Dim Answer As DialogResult
        Dim UseTbod As Boolean
        Dim blnFitTbod As Boolean
        Dim blnFitNbod As Boolean
        Dim blnResids As Boolean
        With ThisProject.ProjectData
            ' Each flag records whether a series already has a fit, and these flags decide which
            ' choices the dialog enables.
            blnFitTbod = (.Component(clsProject.enumDataSeries.TotalBOD).Fitmethod <> clsProject.enumFitMethod.None)
            blnFitNbod = (.Component(clsProject.enumDataSeries.Nitrogen).Fitmethod <> clsProject.enumFitMethod.None)
            blnResids = (.Component(clsProject.enumDataSeries.Component).Fitmethod <> clsProject.enumFitMethod.None)
            Dim Dlg As New frmFixAndFit
            If blnFitTbod Then Dlg.btnTBOD.Enabled = True
            If blnFitNbod And (blnResids = False) Then Dlg.btnNBOD.Enabled = True
            If blnFitTbod And blnResids Then
                ' When both TBOD and the Component slot have fits, the TBOD button is relabelled
                ' "Fix &Current".
                Dlg.btnTBOD.Text = "Fix &Current"
            End If
            Answer = Dlg.ShowDialog(Me)
            Dlg.Dispose()
            ' Yes uses the TBOD fit and No uses the NBOD fit, while any other result leaves
            ' without changing the data.
            If Answer = DialogResult.Yes Then
                UseTbod = True
            ElseIf Answer = DialogResult.No Then
                UseTbod = False
            Else
                Exit Sub
            End If
            Dim Source As clsProject.structBestFit
            Source = .Component(CInt(IIf(UseTbod, clsProject.enumDataSeries.TotalBOD, clsProject.enumDataSeries.Nitrogen)))
            ' The Component slot is overwritten with a copy of the source fit, which carries over
            ' its points and NumPoints before the BOD values are replaced.
            .Component(clsProject.enumDataSeries.Component) = Source.Copy()
            With .Component(clsProject.enumDataSeries.Component)
                Dim i As Short
                For i = 1 To .NumPoints
                    ' Each residual is the raw BOD minus the source curve's prediction at that
                    ' point's elapsed time. For example, a raw 10.0 mg/L at day 5 with a predicted
                    ' 8.5 gives 1.5. Data points are indexed from 1.
                    .DataPoint(i).BOD = CSng(ThisProject.ProjectData.BodPoint(i).BOD - Source.Predicted(.DataPoint(i).Elapsed))
                Next i
                ' Clearing the fit method leaves the residual component unfitted until the user
                ' fits it.
                .Fitmethod = clsProject.enumFitMethod.None
            End With
            LoadForm()
            EnableFixAndFit()
            msFileSaveResiduals.Enabled = True
        End With
    End Sub

    Private Sub btnLogEntryBod_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogEntryBod.Click
        AddBestFitLogEntry(clsProject.enumDataSeries.TotalBOD)
    End Sub

    Private Sub btnLogEntryMulti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogEntryMulti.Click
        AddBestFitLogEntry(CType(cboComponent.SelectedIndex, clsProject.enumDataSeries))
    End Sub

    Private Sub btnLogEntryNit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogEntryNit.Click
        AddBestFitLogEntry(clsProject.enumDataSeries.Nitrogen)
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        With ThisProject.ProjectData
            SaveForm()
            Dim Name As String
            ' The suggested name is built from the count and fit. With one component and optTBOD
            ' checked it becomes "1. TBOD: " plus the fit description, and later components get
            ' "Resid", as in "2. Resid: …".
            Name = CStr(.NumComponents) & ". " & IIf(.NumComponents = 1, IIf(optTBOD.Checked, "T", "N") & "BOD", "Resid") & ": " & ThisProject.FitDesc(.Component(.NumComponents - 1).Fitmethod)
            Name = InputBox("This allows you to save this component and calculate residuals for a new component. Please type the desired name for the current component to be saved:", "Save and Subtract to Calculate Residuals", Name)
            ' A cancelled or blank name aborts, and then no component is added.
            If Name.Trim <> "" Then
                .Component(.NumComponents - 1).Name = Name
                cboComponent.Items(.NumComponents - 1) = Name
                .NumComponents += 1
                ' The array grows by one, and the new last slot becomes the component that holds
                ' the residuals.
                ReDim Preserve .Component(.NumComponents - 1)
                With .Component(.NumComponents - 1)
                    .Name = "Current Residuals (fit curve to define component)"
                    .NumPoints = ThisProject.ProjectData.NumBodPoints
                    .Fitmethod = 0
                    ' DataPoint gets upper bound NumPoints, so indices 1 through NumPoints match
                    ' BodPoint numbering and slot 0 is never filled.
                    ReDim .DataPoint(.NumPoints)
                    Dim i As Short
                    For i = 1 To .NumPoints
                        .DataPoint(i).Elapsed = ThisProject.ProjectData.BodPoint(i).Elapsed
                        ' The residual subtracts the summed prediction of all components from the
                        ' raw BOD. This differs from Fix and Fit, which subtracts a single source
                        ' curve.
                        .DataPoint(i).BOD = CSng(ThisProject.ProjectData.BodPoint(i).BOD - ThisProject.CumulativePredicted(.DataPoint(i).Elapsed))
                    Next i
                End With
                ' The combo gets the matching entry and selects it, so the selected index points
                ' at the new component.
                cboComponent.Items.Add(.Component(.NumComponents - 1).Name)
                cboComponent.SelectedIndex = cboComponent.Items.Count - 1
                LoadForm()
            End If
        End With
    End Sub

    Private Sub btnShowFit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowFitBod.Click, btnShowFitMulti.Click, btnShowFitNit.Click
        Dim DataSeries As clsProject.enumDataSeries
        With CType(sender, Button)
            ' The series is chosen by the button name's suffix. Names ending in neither "Nit" nor
            ' "Bod" use the combo's selected index as the series.
            If .Name Like "*Nit" Then
                DataSeries = clsProject.enumDataSeries.Nitrogen
            ElseIf .Name Like "*Bod" Then
                DataSeries = clsProject.enumDataSeries.TotalBOD
            Else
                DataSeries = CType(cboComponent.SelectedIndex, clsProject.enumDataSeries)
            End If
        End With
        With ThisProject.ProjectData.Component(DataSeries)
            Dim AvgAbsDev As Single
            Dim RmsError As Single
            Dim StdDev As Single
            Dim OtherStat As Single
            Dim Results As String
            ' GoodnessOfFit is given the four statistic variables, and the first three of them are
            ' printed at the end of the report.
            ThisProject.GoodnessOfFit(DataSeries, AvgAbsDev, RmsError, StdDev, OtherStat)
            ' VB string literals keep "\n" as two plain characters and String.Format leaves them
            ' as they are, so the report uses them as markers that are turned into carriage
            ' returns just before display.
            Results = String.Format("Number of points: {0}\n\nParameter Values:\n\n", .NumPoints)
            Select Case .Fitmethod
                Case clsProject.enumFitMethod.FirstOrder
                    Results += String.Format("  FO Ult = {0:0.00}\n  FO KRate = {1:0.000}\n  FO f-ratio = {2:0.00}", _
                            .BODu, _
                            .KRate, _
                            .fRatio)
                Case clsProject.enumFitMethod.Logistics
                    Results += String.Format("  Logis Ult = {0:0.00}\n  Logis Kn = {1:0.000}\n  Logis A = {2:0.000}", _
                            .BODu, _
                            .Kn, _
                            .A)
                ' This method reports its logistic ultimate from BODu2 and uses the first-order
                ' fields for the first part.
                Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                    Results += String.Format("  FO Ult = {0:0.00}\n  FO KRate = {1:0.000}\n  FO f-ratio = {2:0.00}\n", _
                            .BODu, _
                            .KRate, _
                            .fRatio)
                    Results += String.Format("  Logis Ult = {0:0.00}\n  Logis Kn = {1:0.000}\n  Logis A = {2:0.000}", _
                            .BODu2, _
                            .Kn, _
                            .A)
                Case clsProject.enumFitMethod.DualFirstOrder
                    Results += String.Format("  FO1 Ult = {0:0.00}\n  FO1 KRate = {1:0.000}\n  FO1 f-ratio = {2:0.00}\n", _
                            .BODu, _
                            .KRate, _
                            .fRatio)
                    Results += String.Format("  FO2 Ult = {0:0.00}\n  FO2 KRate = {1:0.000}\n  FO2 f-ratio = {2:0.00}", _
                            .BODu2, _
                            .KRate2, _
                            .fRatio2)
                Case clsProject.enumFitMethod.LaggedFirstOrder
                    Results += String.Format("  FO Ult = {0:0.00}\n  FO KRate = {1:0.000}\n  FO f-ratio = {2:0.00}\n  Lag = {3:0.00}", _
                       .BODu, _
                       .KRate, _
                       .fRatio, _
                       .Lag)
            End Select
            Results = Results + "\n\nStandard Deviations of Parameter Values:\n\n"
            ' Standard deviations are listed only after a non-linear fit, and for a manual fit
            ' every parameter reads N/A. The f-ratio never gets a deviation line.
            If .IsNLFit Then
                Select Case .Fitmethod
                    Case clsProject.enumFitMethod.FirstOrder
                        Results += String.Format("  FO Ult = {0:0.00}\n  FO KRate = {1:0.000}", _
                            .SDevBODu, _
                            .SDevKRate)
                    Case clsProject.enumFitMethod.Logistics
                        Results += String.Format("  Logis Ult = {0:0.00}\n  Logis Kn = {1:0.000}\n  Logis A = {2:0.000}", _
                            .SDevBODu, _
                            .SDevKn, _
                            .SDevA)
                    Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                        Results += String.Format("  FO Ult = {0:0.00}\n  FO KRate = {1:0.000}\n", _
                            .SDevBODu, _
                            .SDevKRate)
                        Results += String.Format("  Logis Ult = {0:0.00}\n  Logis Kn = {1:0.000}\n  Logis A = {2:0.000}", _
                            .SDevBODU2, _
                            .SDevKn, _
                            .SDevA)
                    Case clsProject.enumFitMethod.DualFirstOrder
                        Results += String.Format("  FO1 Ult = {0:0.00}\n  FO1 KRate = {1:0.000}\n", _
                            .SDevBODu, _
                            .SDevKRate)
                        Results += String.Format("  FO2 Ult = {0:0.00}\n  FO2 KRate = {1:0.000}", _
                            .SDevBODU2, _
                            .SDevKRate2)
                    Case clsProject.enumFitMethod.LaggedFirstOrder
                        Results += String.Format("  FO Ult = {0:0.00}\n  FO KRate = {1:0.000}\n  Lag = {2:0.00}", _
                            .SDevBODu, _
                            .SDevKRate, _
                            .SDevLag)
                End Select
            Else
                Select Case .Fitmethod
                    Case clsProject.enumFitMethod.FirstOrder
                        Results += "  FO Ult = N/A\n  FO KRate = N/A"
                    Case clsProject.enumFitMethod.Logistics
                        Results += "  Logis Ult = N/A\n  Logis Kn = N/A\n  Logis A = N/A"
                    Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                        Results += "  FO Ult = N/A\n  FO KRate = N/A\n"
                        Results += "  Logis Ult = N/A\n  Logis Kn = N/A\n  Logis A = N/A"
                    Case clsProject.enumFitMethod.DualFirstOrder
                        Results += "  FO1 Ult = N/A\n  FO1 KRate = N/A\n"
                        Results += "  FO2 Ult = N/A\n  FO2 KRate = N/A"
                    Case clsProject.enumFitMethod.LaggedFirstOrder
                        Results += "  FO Ult = N/A\n  FO KRate = N/A\n  Lag = N/A"
                End Select
            End If
            Results += String.Format("\n\nGoodness of fit of residuals:\n\n" + _
                "  Avg Abs Dev = {0:0.00000}\n" + _
                "  RMS Error = {1:0.00000}\n" + _
                "  Std Dev = {2:0.00000}", _
                AvgAbsDev, _
                RmsError, _
                StdDev)
            If .IsNLFit Then
                Results += String.Format("\n\nNon-linear solution required {0} iterations.", .NumIter)
            Else
                Results += "\n\nLast curve fit was performed manually\n(did not use the non-linear fit algorithm)."
            End If
            ' Each "\n" marker becomes vbCr here so the message box shows separate lines.
            MessageBox.Show(Results.Replace("\n", vbCr), "Curve Fit Results")
        End With
    End Sub

#End Region

End Class
