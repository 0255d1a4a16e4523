' Fills the main form from the loaded project data in ThisProject.ProjectData. LoadForm copies the
' project's name, descriptions, comments and options into the controls, then runs
' ThisProject.CalcProcess so the computed columns are current. Next it rebuilds the BOD and
' nitrogen grids in turn, with a column layout chosen by each data type and the ShowProcessed
' flag, and flags out-of-range readings in red. After that it redraws the graph, refills the
' bounds grid from the project's error limits and rebuilds the list of other project files. If the
' user agrees, missing files are dropped from that list.
Imports C1.Win.C1FlexGrid
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private u As Short

    Private Sub LoadForm(Optional ByVal SkipComboBoxes As Boolean = False, Optional ByVal frm As frmReport = Nothing)
        With ThisProject.ProjectData
            ' With no description array there is nothing to show, so the form is left untouched.
            ' The exit comes before SuspendLayout, so layout is never left suspended.
            If .Description Is Nothing Then Exit Sub
            Me.SuspendLayout()
            StatusBarPanelText.Text = .Name
            txtProjName.Text = .Name
            txtProjDesc1.Text = .Description(0)
            txtProjDesc2.Text = .Description(1)
            txtProjDesc3.Text = .Description(2)
            txtProjDesc4.Text = .Description(3)
            txtProjComments.Text = .Comments
            ' The processed-data and DST options only apply to lab data, so they are enabled when
            ' either the BOD or the nitrogen set is StandardLab.
            chkShowProcessed.Enabled = CBool(.DataTypeBOD = clsProject.enumDataType.StandardLab Or .DataTypeNit = clsProject.enumDataType.StandardLab)
            chkDST.Enabled = chkShowProcessed.Enabled
            chkShowProcessed.Checked = .ShowProcessed
            chkDST.Checked = .DSTAdjust
            ' Any nonzero salinity type counts as salinity correction being on. The three option
            ' buttons below then pick the matching input mode.
            chkSalinity.Checked = CBool(.Salinity.Type)
            optSampleSalinityMeasurement.Checked = CBool(.Salinity.Type = clsProject.enumSalinityType.Salinity)
            optSampleConductivityMeasurement.Checked = CBool(.Salinity.Type = clsProject.enumSalinityType.Conductivity)
            optEnterCorrectionFactorDirectly.Checked = CBool(.Salinity.Type = clsProject.enumSalinityType.Factor)
            txtMaxRows.Text = .MaxGridRows
            ' Computes the derived values (elapsed time, total DO, BOD) before the grids are
            ' filled, so the processed columns and the summary labels use fresh results.
            ThisProject.CalcProcess()
            Dim RowNum As Short
            For I As Short = 1 To 2
                ' The first pass builds the BOD grid and the second builds the nitrogen grid. The
                ' same setup code runs for both.
                Dim cellGrid As MyFlexGrid = Choose(I, fgBOD, fgNit)
                With cellGrid
                    .KeyActionEnter = KeyActionEnum.MoveAcross
                    .mnuFGAppend.Enabled = False
                    ' The grid is fully cleared and its columns zeroed so the header SetRow below
                    ' can rebuild the layout for the current data type.
                    .Clear(ClearFlags.All)
                    RowNum = 0
                    .Cols.Count = 0
                    If I = 1 Then
                        ' Leaves room for at least the configured maximum rows plus the header.
                        ' For example, 12 BOD points with a maximum of 50 gives 51 rows, while 60
                        ' points gives 61.
                        .Rows.Count = Max(ThisProject.ProjectData.NumBODPoints, Val(txtMaxRows.Text)) + 1
                        If ThisProject.ProjectData.DataTypeBOD = clsProject.enumDataType.StandardLab Then
                            If ThisProject.ProjectData.ShowProcessed Then
                                .SetRow(RowNum, "Data|No.", "Date-Time", "Temp|°C", "DO|mg/L", "Reaer|yes/no", "DOr|mg/L", "Elapsed Time|days", "Total DO|mg/L", "Total BOD|mg/L", "Initials", "Remarks")
                                ' Columns 6 to 8 (elapsed time, total DO, total BOD) are results
                                ' of CalcProcess, so they cannot be edited.
                                .SetReadOnlyColumn(6)
                                .SetReadOnlyColumn(7)
                                .SetReadOnlyColumn(8)
                            Else
                                .SetRow(RowNum, "Data|No.", "Date-Time", "Temp|°C", "DO|mg/L", "Reaer|yes/no", "DOr|mg/L", "Initials", "Remarks")
                            End If
                            ' Column 4 is the reaeration flag in both lab layouts, so it gets a
                            ' Yes/No drop-down.
                            .Cols.Item(4).ComboList = "Yes|No"
                        Else
                            .SetRow(RowNum, "Data|No.", "Elapsed Time|days", "Total BOD|mg/L", "Initials", "Remarks")
                        End If
                        If ThisProject.ProjectData.DataTypeBOD = clsProject.enumDataType.StandardLab Then
                            ' Column 1 holds the date-time as masked text ("MM/dd/yy HH:mm"),
                            ' which matches the format used when the rows are filled.
                            With .Cols.Item(1)
                                .DataType = GetType(String)
                                .EditMask = "99/99/99 99:99"
                                .TextAlign = TextAlignEnum.RightCenter
                                .WidthDisplay = fgBOD.Cols.DefaultSize * 1.25
                            End With
                        Else
                            .Cols.Item(1).Width = .Cols.DefaultSize
                        End If
                    Else
                        .Rows.Count = Max(ThisProject.ProjectData.NumNitPoints, Val(txtMaxRows.Text)) + 1
                        If ThisProject.ProjectData.DataTypeNit = clsProject.enumDataType.StandardLab Then
                            If ThisProject.ProjectData.ShowProcessed Then
                                .SetRow(RowNum, "Data|No.", "Date-time", "TKN|mg/L as N", "NH3|mg/L as N", "NO3|mg/L as N", "Total Nitrogen|mg/L as N", "Elapsed Time|days", "Nitrogenous|BOD, mg/L", "Initials", "Remarks")
                                ' Columns 5 to 7 (total nitrogen, elapsed time, nitrogenous BOD)
                                ' are computed, so they are read-only.
                                .SetReadOnlyColumn(5)
                                .SetReadOnlyColumn(6)
                                .SetReadOnlyColumn(7)
                            Else
                                .SetRow(RowNum, "Data|No.", "Date-time", "TKN|mg/L as N", "NH3|mg/L as N", "NO3|mg/L as N", "Initials", "Remarks")
                            End If
                        Else
                            .SetRow(RowNum, "Data|No.", "Elapsed Time|days", "Nitrogenous|BOD, mg/L", "Initials", "Remarks")
                        End If
                        If ThisProject.ProjectData.DataTypeNit = clsProject.enumDataType.StandardLab Then
                            With .Cols.Item(1)
                                .DataType = GetType(String)
                                .EditMask = "99/99/99 99:99"
                                .TextAlign = TextAlignEnum.RightCenter
                                .WidthDisplay = fgBOD.Cols.DefaultSize * 1.25
                            End With
                        Else
                            .Cols.Item(1).Width = .Cols.DefaultSize
                        End If
                    End If
                    .Cols.Fixed = 1
                    ' Every column except the last two (Initials, Remarks) is numeric and
                    ' right-aligned. The exception is a column with a combo list, which is held as
                    ' centred text.
                    For J As Short = 1 To .Cols.Count - 3
                        If .Cols.Item(J).ComboList = "" Then
                            .Cols.Item(J).TextAlign = TextAlignEnum.RightCenter
                        Else
                            .Cols.Item(J).DataType = GetType(String)
                            .Cols.Item(J).TextAlign = TextAlignEnum.CenterCenter
                        End If
                    Next
                    .Cols.Item(.Cols.Count - 2).DataType = GetType(String)
                    .Cols.Item(.Cols.Count - 1).DataType = GetType(String)
                    ' Remarks gets a column twice the default width.
                    .Cols.Item(.Cols.Count - 1).Width = .Cols.DefaultSize * 2

                    ' The red styles copy the date and number column styles and change only the
                    ' colour. The data loops below use them to flag cells.
                    .Styles.Add("RedDate", .Cols.Item(1).Style).ForeColor = Color.Red
                    .Styles.Add("RedNumber", .Cols.Item(2).Style).ForeColor = Color.Red
                End With
                If I = 1 Then
                    Dim TotalReaerated, TempExceedances, DOExceedances As Short
                    For J As Short = 1 To .NumBodPoints
                        With .BodPoint(J)
                            If ThisProject.ProjectData.DataTypeBOD = clsProject.enumDataType.StandardLab Then
                                If ThisProject.ProjectData.ShowProcessed Then
                                    ' DOr is left blank unless the point was reaerated. Processed
                                    ' values are written with two decimals.
                                    cellGrid.SetRow(RowNum, J, Format(.DateTime, "MM/dd/yy HH:mm"), .Temp, .DoLab, IIf(.Reaerated, "Yes", "No"), IIf(.Reaerated, .DoReaer, Nothing), .Elapsed.ToString("0.00"), .DoTotal.ToString("0.00"), .BOD.ToString("0.00"), .Initials, .Remarks)
                                Else
                                    cellGrid.SetRow(RowNum, J, Format(.DateTime, "MM/dd/yy HH:mm"), .Temp, .DoLab, IIf(.Reaerated, "Yes", "No"), IIf(.Reaerated, .DoReaer, Nothing), .Initials, .Remarks)
                                End If
                                If .Reaerated Then TotalReaerated += 1
                                ' A date equal to exactly 1/1/2000 00:00 is shown in red.
                                If .DateTime = CDate("1/1/2000 00:00") Then
                                    cellGrid.SetCellStyle(J, 1, cellGrid.Styles("RedDate"))
                                End If
                                ' Temperature (column 2) and lab DO (column 3) outside the
                                ' project's error bounds are coloured red and counted for the
                                ' summary label. A value equal to a bound is not flagged.
                                If .Temp < ThisProject.ProjectData.Errors.LabTemp.LBound Or .Temp > ThisProject.ProjectData.Errors.LabTemp.UBound Then
                                    cellGrid.SetCellStyle(J, 2, cellGrid.Styles("RedNumber"))
                                    TempExceedances += 1
                                End If
                                If .DoLab < ThisProject.ProjectData.Errors.LabDO.LBound Or .DoLab > ThisProject.ProjectData.Errors.LabDO.UBound Then
                                    cellGrid.SetCellStyle(J, 3, cellGrid.Styles("RedNumber"))
                                    DOExceedances += 1
                                End If
                            Else
                                cellGrid.SetRow(RowNum, J, .Elapsed.ToString("0.00"), .BOD.ToString("0.00"), .Initials, .Remarks)
                            End If
                        End With
                    Next
                    If ThisProject.ProjectData.DataTypeBOD = clsProject.enumDataType.StandardLab Then
                        lblBOD.Text = String.Format("Data Points: {0}; Reaerations: {1}; Temp Exceedances: {2}; DO Exceedances: {3}", .NumBODPoints, TotalReaerated, TempExceedances, DOExceedances)
                    Else
                        lblBOD.Text = String.Format("Data Points: {0}", .NumBODPoints)
                    End If
                Else
                    Dim TKNMeas As Short
                    For J As Short = 1 To .NumNitPoints
                        With .NitPoint(J)
                            If ThisProject.ProjectData.DataTypeNit = clsProject.enumDataType.StandardLab Then
                                If ThisProject.ProjectData.ShowProcessed Then
                                    Dim sumNO3NH3 As Single
                                    ' sumNO3NH3 is TKN + NO3 and is shown only when both are
                                    ' positive. For example, TKN 2.5 and NO3 0.4 give 2.9, while
                                    ' TKN 0 leaves the total-nitrogen cell blank.
                                    If .TKN > 0 And .NO3 > 0 Then
                                        sumNO3NH3 = .TKN + .NO3
                                    Else
                                        sumNO3NH3 = 0
                                    End If
                                    cellGrid.SetRow(RowNum, J, Format(.DateTime, "MM/dd/yy HH:mm"), IIf(.TKN > 0, .TKN, Nothing), IIf(.NH3 > 0, .NH3, Nothing), .NO3, IIf(sumNO3NH3 > 0, sumNO3NH3, Nothing), .Elapsed.ToString("0.00"), .BOD.ToString("0.00"), .Initials, .Remarks)
                                Else
                                    ' Without processed columns, a TKN value that is not positive
                                    ' is shown as "- - -" rather than blank.
                                    cellGrid.SetRow(RowNum, J, Format(.DateTime, "MM/dd/yy HH:mm"), IIf(.TKN > 0, .TKN, "- - -"), .NH3, .NO3, .Initials, .Remarks)
                                End If
                                ' Only points with a positive TKN count as TKN measurements in the
                                ' label.
                                If .TKN > 0 Then TKNMeas += 1
                                If .DateTime = CDate("1/1/2000 00:00") Then
                                    cellGrid.SetCellStyle(J, 1, cellGrid.Styles("RedDate"))
                                End If
                            Else
                                cellGrid.SetRow(RowNum, J, .Elapsed.ToString("0.00"), .BOD.ToString("0.00"), .Initials, .Remarks)
                            End If
                        End With
                    Next
                    If ThisProject.ProjectData.DataTypeNit = clsProject.enumDataType.StandardLab Then
                        lblNit.Text = String.Format("Data Points: {0}; TKN Measurements: {1}", .NumNitPoints, TKNMeas)
                    Else
                        lblNit.Text = String.Format("Data Points: {0}", .NumNitPoints)
                    End If
                End If
                ' RowNum is reset to 1 and handed to SetRow on each pass without being incremented
                ' here. This covers every grid row, including the empty rows past the last data
                ' point.
                RowNum = 1
                For J As Short = 1 To cellGrid.Rows.Count - 1
                    cellGrid.SetRow(RowNum, J)
                Next
            Next
            ' The graph is drawn after both grids are rebuilt.
            DrawGraph()
            With fgBounds
                .Cols.Count = 3
                .Cols.Fixed = 1
                ' There is one header row plus one row each for DO, temperature and duration
                ' bounds.
                .Rows.Count = 4
                .Rows.Fixed = 1
                RowNum = 0
                .SetRow(RowNum, "Variable", "Lower Bound", "Upper Bound")
                .Cols.Item(0).TextAlign = TextAlignEnum.CenterBottom
                .Cols.Item(0).TextAlignFixed = TextAlignEnum.CenterBottom
                .Cols.Item(1).TextAlign = TextAlignEnum.GeneralBottom
                .Cols.Item(2).TextAlign = TextAlignEnum.GeneralBottom
                With ThisProject.ProjectData.Errors
                    fgBounds.SetRow(RowNum, "Lab Dissolved Oxygen (mg/L)", .LabDO.LBound, .LabDO.UBound)
                    fgBounds.SetRow(RowNum, "Lab Temperature (°C)", .LabTemp.LBound, .LabTemp.UBound)
                    fgBounds.SetRow(RowNum, "Test Duration (days)", .Duration.LBound, .Duration.UBound)
                End With
                .AutoSizeCol(0)
            End With
            lvFileList.Items.Clear()
            ilLargeIcons.Images.Clear()
            ilSmallIcons.Images.Clear()
            Dim FileNum As Short = 1
            ' A While loop is used because the list can shrink during the pass. FileNum only
            ' advances when the current entry is kept.
            Do While FileNum <= NumOtherProjectFiles
                Dim curFileName As String
                Try
                    ' Dir returns an empty string when the file is not found. Any exception it
                    ' throws is treated the same as a missing file.
                    curFileName = Dir(OtherProjectFiles(FileNum))
                Catch ex As Exception
                    curFileName = ""
                End Try
                If curFileName = "" Then
                    If MessageBox.Show("Unable to find file named " & OtherProjectFiles(FileNum) & "; it may have been deleted or moved. Do you want to remove it from your ""Other Project Files"" list?", "Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                        ' Removing an entry marks the project modified, then shifts the later
                        ' entries down one slot. FileNum stays put, so the entry moved into this
                        ' slot is checked next. For example, with three files and file 2 removed,
                        ' file 3 becomes entry 2 and is tested on the next pass.
                        ThisProject.ProjectData.Modified = True
                        NumOtherProjectFiles -= 1
                        For J As Short = FileNum To NumOtherProjectFiles
                            OtherProjectFiles(J) = OtherProjectFiles(J + 1)
                        Next
                    Else
                        ' If the user keeps a missing file, it stays in the list but is not added
                        ' to the list view.
                        FileNum += 1
                    End If
                Else
                    AddOtherFile(OtherProjectFiles(FileNum))
                    FileNum += 1
                End If
            Loop
            ' The window title shows the file name only when one is set.
            Me.Text = ("Long-Term BOD Analysis Editor" & IIf(FileName = "", "", " - " & FileName))
            Me.ResumeLayout()
        End With
    End Sub
End Class
