' Fills the main form from ThisProject.ProjectData: the project text fields, the option
' checkboxes, the BOD and nitrogen data grids, the graph, the bounds grid and the list of other
' project files. CalcProcess runs before the grids are filled, so the processed columns and the
' graph use current values. Both grids are built by one loop that picks a grid and then a column
' layout from the data type and the ShowProcessed flag. The layout stays suspended while
' everything is rebuilt, and it is resumed both at the end and in the error handler. Any exception
' goes to ErrorMsg.
Option Explicit On
Option Infer Off

Imports System.Math
Imports C1.Win.FlexGrid
Imports LtBod.clsProject


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    '--------------------------------------------------------------------
    ' Purpose: Load form objects with structure data.
    '--------------------------------------------------------------------
    Private Sub LoadForm(Optional ByVal SkipComboBoxes As Boolean = False, Optional ByVal frm As frmReport = Nothing)

        ' These counters feed the two status labels. The temperature, DO and reaeration counts
        ' grow only in the BOD lab branch, and the TKN count grows only in the nitrogen lab
        ' branch.
        Dim iTempExceedances As Integer = 0
        Dim iDoExceedances As Integer = 0
        Dim iReaerations As Integer = 0
        Dim iNumTkn As Integer = 0

        Try
            With ThisProject.ProjectData
                ' A project with no Description array is treated as nothing to show. The exit
                ' comes before SuspendLayout, so no ResumeLayout is owed here.
                If .Description Is Nothing Then Exit Sub

                SuspendLayout()

                'Set overall label
                StatusBarPanelText.Text = .Name

                'Load project items
                txtProjName.Text = .Name
                ' Description must have at least four entries; a shorter array throws here and
                ' goes to the Catch block.
                txtProjDesc1.Text = .Description(0)
                txtProjDesc2.Text = .Description(1)
                txtProjDesc3.Text = .Description(2)
                txtProjDesc4.Text = .Description(3)
                txtProjComments.Text = .Comments

                ' The processed-data and DST options apply only to raw lab data, so they are
                ' enabled when either the BOD or the nitrogen data type is StandardLab.
                chkShowProcessed.Enabled = (.DataTypeBOD = enumDataType.StandardLab Or .DataTypeNit = enumDataType.StandardLab)
                chkDST.Enabled = chkShowProcessed.Enabled
                chkShowProcessed.Checked = .ShowProcessed
                chkDST.Checked = .DSTAdjust

                ' For the None salinity type the checkbox is cleared and all three option buttons
                ' are unchecked; for any other type exactly one button matches.
                chkSalinity.Checked = .Salinity.Type <> enumSalinityType.None
                optSampleSalinityMeasurement.Checked = .Salinity.Type = enumSalinityType.Salinity
                optSampleConductivityMeasurement.Checked = .Salinity.Type = enumSalinityType.Conductivity
                optEnterCorrectionFactorDirectly.Checked = .Salinity.Type = enumSalinityType.Factor

                ' MaxGridRows is written to the text box first because the grid row counts below
                ' are read back from txtMaxRows with Val.
                txtMaxRows.Text = CStr(.MaxGridRows)
                txtNtoNBOD.Text = CStr(.NtoNBOD)

                'Update to make sure data are calculated
                ThisProject.CalcProcess()

                ' NumRows is set to 0 for the header and to 1 before the clean-up loop, and it is
                ' passed to every SetRow call; the row each call fills comes from SetRow's
                ' handling of this argument.
                Dim NumRows As Integer
                Dim nGrid As Integer
                For nGrid = 1 To 2
                    Dim CurFG As MyFlexGrid
                    ' Choose returns fgBOD when nGrid is 1 and fgNit when it is 2; it returns
                    ' Object, so the result is cast back to MyFlexGrid.
                    CurFG = CType(Choose(nGrid, fgBOD, fgNit), MyFlexGrid)

                    With CurFG
                        .KeyActionEnter = KeyActionEnum.MoveAcross
                        .mnuFGAppend.Enabled = False

                        ' All content is cleared and the column count is set to 0. After this, the
                        ' header SetRow call below is the only thing that gives the grid its
                        ' columns, and the later loops index those columns.
                        .Clear(ClearFlags.All)
                        NumRows = 0
                        .Cols.Count = 0

                        ' Each grid gets room for every point or for the Max Rows value, whichever
                        ' is larger, plus the header row. For example, 30 points with "50" entered
                        ' gives 51 rows. Text that is not numeric gives Val 0, so the grid then
                        ' has points + 1 rows.
                        If nGrid = 1 Then

                            'MAKE SURE GRID HAS SPACE SO THAT VALIDATION WORKS...IF NECESSARY EXPAND NUMBER OF GRID ROWS
                            .Rows.Count = CInt(Max(ThisProject.ProjectData.NumBodPoints, Val(txtMaxRows.Text)) + 1)

                            ' In the processed lab layout, columns 6 to 8 (elapsed time, total DO,
                            ' total BOD) come from CalcProcess and are read-only. Column 4 takes
                            ' Yes/No from a combo list in both lab layouts.
                            If ThisProject.ProjectData.DataTypeBOD = enumDataType.StandardLab Then
                                If ThisProject.ProjectData.ShowProcessed Then
                                    .SetRow(NumRows, "Data|No.", "Date-Time", "Temp|°C", "DO|mg/L", "Reaer|yes/no", "DOr|mg/L", "Elapsed Time|days", "Total DO|mg/L", "Total BOD|mg/L", "Initials", "Remarks")
                                    .SetReadOnlyColumn(6)
                                    .SetReadOnlyColumn(7)
                                    .SetReadOnlyColumn(8)
                                Else
                                    .SetRow(NumRows, "Data|No.", "Date-Time", "Temp|°C", "DO|mg/L", "Reaer|yes/no", "DOr|mg/L", "Initials", "Remarks")
                                End If

                                'Use combo box for reaerated? answer=========================================================
                                .Cols(4).ComboList = "Yes|No"
                            Else
                                .SetRow(NumRows, "Data|No.", "Elapsed Time|days", "Total BOD|mg/L", "Initials", "Remarks")
                            End If

                            ' Lab data put a date-time in column 1, entered as masked text and
                            ' shown at 1.25 times the default width.
                            If ThisProject.ProjectData.DataTypeBOD = enumDataType.StandardLab Then
                                With .Cols(1)
                                    .DataType = GetType(String)
                                    .EditMask = "99/99/99 99:99"
                                    .TextAlign = TextAlignEnum.RightCenter
                                    .WidthDisplay = CInt(fgBOD.Cols.DefaultSize * 1.25)
                                End With
                            Else
                                ' Without lab data, column 1 holds elapsed days, so it keeps the
                                ' default width.
                                .Cols(1).Width = .Cols.DefaultSize
                            End If
                        Else
                            'MAKE SURE GRID HAS SPACE SO THAT VALIDATION WORKS...IF NECESSARY EXPAND NUMBER OF GRID ROWS
                            .Rows.Count = CInt(Max(ThisProject.ProjectData.NumNitPoints, Val(txtMaxRows.Text)) + 1)

                            ' In the processed nitrogen layout, columns 5 to 7 (total nitrogen,
                            ' elapsed time, nitrogenous BOD) are computed and read-only.
                            If ThisProject.ProjectData.DataTypeNit = enumDataType.StandardLab Then
                                If ThisProject.ProjectData.ShowProcessed Then
                                    .SetRow(NumRows, "Data|No.", "Date-time", "TKN|mg/L as N", "NH3|mg/L as N", "NO3|mg/L as N", "Total Nitrogen|mg/L as N", "Elapsed Time|days", "Nitrogenous|BOD, mg/L", "Initials", "Remarks")
                                    .SetReadOnlyColumn(5)
                                    .SetReadOnlyColumn(6)
                                    .SetReadOnlyColumn(7)
                                Else
                                    .SetRow(NumRows, "Data|No.", "Date-time", "TKN|mg/L as N", "NH3|mg/L as N", "NO3|mg/L as N", "Initials", "Remarks")
                                End If
                            Else
                                .SetRow(NumRows, "Data|No.", "Elapsed Time|days", "Nitrogenous|BOD, mg/L", "Initials", "Remarks")
                            End If

                            If ThisProject.ProjectData.DataTypeNit = enumDataType.StandardLab Then
                                With .Cols(1)
                                    .DataType = GetType(String)
                                    .EditMask = "99/99/99 99:99"
                                    .TextAlign = TextAlignEnum.RightCenter
                                    .WidthDisplay = CInt(fgBOD.Cols.DefaultSize * 1.25)
                                End With
                            Else
                                .Cols(1).Width = .Cols.DefaultSize
                            End If
                        End If

                        ' Column 0 holds the point number and stays fixed while scrolling.
                        .Cols.Fixed = 1

                        Dim ColIndex As Integer
                        ' This formats every column except the last two (Initials, Remarks). For
                        ' example, the unprocessed BOD lab layout has 8 columns, so columns 1 to 5
                        ' are formatted. The combo column is centered as text, and the other
                        ' columns are right-aligned.
                        For ColIndex = 1 To .Cols.Count - 3
                            If .Cols(ColIndex).ComboList = "" Then
                                .Cols(ColIndex).TextAlign = TextAlignEnum.RightCenter
                            Else
                                .Cols(ColIndex).DataType = GetType(String)
                                .Cols(ColIndex).TextAlign = TextAlignEnum.CenterCenter
                            End If
                        Next

                        ' The last two columns are always Initials and Remarks, whatever the
                        ' layout, so they are typed as text; Remarks is double width.
                        .Cols(.Cols.Count - 2).DataType = GetType(String)
                        .Cols(.Cols.Count - 1).DataType = GetType(String)
                        .Cols(.Cols.Count - 1).Width = .Cols.DefaultSize * 2

                        ' The red styles copy the column 1 (date) and column 2 (number) styles and
                        ' differ only in fore color. Flagged cells below use them.
                        .Styles.Add("RedDate", .Cols(1).Style).ForeColor = Color.Red
                        .Styles.Add("RedNumber", .Cols(2).Style).ForeColor = Color.Red
                    End With

                    ' The inner With CurFG has ended, so .NumBodPoints and .BodPoint refer to
                    ' ProjectData again.
                    If nGrid = 1 Then
                        For X As Integer = 1 To .NumBodPoints
                            With .BodPoint(X)
                                If ThisProject.ProjectData.DataTypeBOD = enumDataType.StandardLab Then
                                    If ThisProject.ProjectData.ShowProcessed Then
                                        ' IIf evaluates both branches, and DoReaer is shown only
                                        ' for reaerated points; for other points that cell is left
                                        ' empty.
                                        CurFG.SetRow(NumRows, X,
                                                     Format(.DateTime, "MM/dd/yy HH:mm"),
                                                     .Temp, .DoLab,
                                                     IIf(.Reaerated, "Yes", "No"),
                                                     IIf(.Reaerated, .DoReaer, Nothing),
                                                     .Elapsed.ToString("0.00"),
                                                     .DoTotal.ToString("0.00"),
                                                     .BOD.ToString("0.00"),
                                                     .Initials,
                                                     .Remarks)
                                    Else
                                        CurFG.SetRow(NumRows, X,
                                                     Format(.DateTime, "MM/dd/yy HH:mm"),
                                                     .Temp, .DoLab,
                                                     IIf(.Reaerated, "Yes", "No"),
                                                     IIf(.Reaerated, .DoReaer, Nothing),
                                                     .Initials,
                                                     .Remarks)
                                    End If
                                    ' Reaerated points are counted for the label. A date-time
                                    ' equal to 1/1/2000 00:00 turns the date cell red.
                                    If .Reaerated Then iReaerations += 1

                                    'Verify date
                                    If .DateTime = CDate("1/1/2000 00:00") Then
                                        CurFG.SetCellStyle(X, 1, CurFG.Styles("RedDate"))
                                    End If

                                    'Highlight anomalous data 
                                    If .Temp < ThisProject.ProjectData.Errors.LabTemp.LBound Or
                                        .Temp > ThisProject.ProjectData.Errors.LabTemp.UBound Then
                                        CurFG.SetCellStyle(X, 2, CurFG.Styles("RedNumber"))
                                        iTempExceedances += 1
                                    End If
                                    ' The bound checks use strict comparisons, so a value equal to
                                    ' a bound is not flagged. With LabDO bounds 0 and 10, a DoLab
                                    ' of 10 stays black and 10.1 turns column 3 red. Temperature
                                    ' flags column 2 in the same way.
                                    If .DoLab < ThisProject.ProjectData.Errors.LabDO.LBound Or
                                        .DoLab > ThisProject.ProjectData.Errors.LabDO.UBound Then
                                        CurFG.SetCellStyle(X, 3, CurFG.Styles("RedNumber"))
                                        iDoExceedances += 1
                                    End If
                                Else
                                    ' Non-lab BOD rows show only elapsed days and BOD, both with
                                    ' two decimals, plus Initials and Remarks.
                                    CurFG.SetRow(NumRows, X, .Elapsed.ToString("0.00"), .BOD.ToString("0.00"), .Initials, .Remarks)
                                End If
                            End With
                        Next

                        If ThisProject.ProjectData.DataTypeBOD = enumDataType.StandardLab Then
                            ' The exceedance and reaeration counts only have meaning for lab data,
                            ' so the label shows just the point count otherwise.
                            lblBOD.Text = $"Data Points: {.NumBodPoints}; Reaerations: {iReaerations}; Temp Exceedances: {iTempExceedances}; DO Exceedances: {iDoExceedances}"
                        Else
                            lblBOD.Text = $"Data Points: {.NumBodPoints}"
                        End If

                    Else
                        ' Nitrogen rows follow the same pattern, with values from NitPoint.
                        For X As Integer = 1 To .NumNitPoints
                            With .NitPoint(X)
                                If ThisProject.ProjectData.DataTypeNit = enumDataType.StandardLab Then
                                    If ThisProject.ProjectData.ShowProcessed Then
                                        Dim dblTotal As Double
                                        ' Total nitrogen is shown only when both TKN and NO3 are
                                        ' positive. For example, TKN 2.5 and NO3 1.2 give 3.7; a
                                        ' TKN of 0 leaves the total cell blank. TKN and NH3 values
                                        ' that are not positive are also shown blank.
                                        If .TKN > 0 And .NO3 > 0 Then
                                            dblTotal = .TKN + .NO3
                                        Else
                                            dblTotal = 0
                                        End If
                                        CurFG.SetRow(NumRows, X,
                                                     Format(.DateTime, "MM/dd/yy HH:mm"),
                                                     IIf(.TKN > 0, .TKN, Nothing),
                                                     IIf(.NH3 > 0, .NH3, Nothing),
                                                     .NO3,
                                                     IIf(dblTotal > 0, dblTotal, Nothing),
                                                     .Elapsed.ToString("0.00"),
                                                     .BOD.ToString("0.00"),
                                                     .Initials,
                                                     .Remarks)
                                    Else
                                        ' The unprocessed layout marks a missing TKN with "- - -"
                                        ' instead of a blank cell.
                                        CurFG.SetRow(NumRows, X,
                                                     Format(.DateTime, "MM/dd/yy HH:mm"),
                                                     IIf(.TKN > 0, .TKN, "- - -"),
                                                     .NH3,
                                                     .NO3,
                                                     .Initials,
                                                     .Remarks)
                                    End If

                                    ' Only positive TKN values count as measurements in the label.
                                    If .TKN > 0 Then iNumTkn += 1

                                    'Verify date
                                    If .DateTime = CDate("1/1/2000 00:00") Then
                                        CurFG.SetCellStyle(X, 1, CurFG.Styles("RedDate"))
                                    End If
                                Else
                                    CurFG.SetRow(NumRows, X, .Elapsed.ToString("0.00"), .BOD.ToString("0.00"), .Initials, .Remarks)
                                End If
                            End With
                        Next

                        If ThisProject.ProjectData.DataTypeNit = enumDataType.StandardLab Then
                            lblNit.Text = $"Data Points: {.NumNitPoints}; TKN Measurements: {iNumTkn}"
                        Else
                            lblNit.Text = $"Data Points: {.NumNitPoints}"
                        End If
                    End If

                    'Clean up
                    NumRows = 1

                    ' The clean-up pass calls SetRow on every non-header row, including the
                    ' padding rows added beyond the loaded points.
                    For lRow As Integer = 1 To CurFG.Rows.Count - 1
                        CurFG.SetRow(NumRows, lRow)
                    Next
                Next

                ' The graph is drawn only after CalcProcess and after both grids are filled.
                DrawGraph()

                'MAKE LIMITS GRID
                With fgBounds
                    ' The bounds grid has a header row plus one row each for the DO, temperature
                    ' and duration bounds, and one fixed label column.
                    .Cols.Count = 3
                    .Cols.Fixed = 1
                    .Rows.Count = 4
                    .Rows.Fixed = 1
                    Dim I As Integer = 0
                    .SetRow(I, "Variable", "Lower Bound", "Upper Bound")
                    .Cols(0).TextAlign = TextAlignEnum.CenterBottom
                    .Cols(0).TextAlignFixed = TextAlignEnum.CenterBottom
                    .Cols(1).TextAlign = TextAlignEnum.GeneralBottom
                    .Cols(2).TextAlign = TextAlignEnum.GeneralBottom
                    With ThisProject.ProjectData.Errors
                        fgBounds.SetRow(I, "Lab Dissolved Oxygen (mg/L)", .LabDO.LBound, .LabDO.UBound)
                        fgBounds.SetRow(I, "Lab Temperature (°C)", .LabTemp.LBound, .LabTemp.UBound)
                        fgBounds.SetRow(I, "Test Duration (days)", .Duration.LBound, .Duration.UBound)
                    End With
                    ' Column 0 is auto-sized after the rows are filled, so it fits the longest
                    ' variable label.
                    .AutoSizeCol(0)
                End With

                'MAKE FILE LIST
                Dim nFile As Integer, strFileTest As String
                ' The list view and both image lists are cleared before the list is rebuilt, so
                ' reloading does not duplicate entries.
                lvFileList.Items.Clear()
                ilLargeIcons.Images.Clear()
                ilSmallIcons.Images.Clear()
                nFile = 1
                ' OtherProjectFiles is 1-based. Dir returns an empty string for a missing file,
                ' and an exception from Dir is treated the same way. When the user removes an
                ' entry, the later entries shift left and nFile is not advanced, so the entry that
                ' moved into that slot is checked next. For example, with 3 files where file 2 is
                ' missing, the old file 3 becomes file 2, the count drops to 2, and slot 2 is
                ' checked again.
                Do Until nFile > NumOtherProjectFiles
                    Try
                        strFileTest = CStr(Dir(OtherProjectFiles(nFile)))
                    Catch ex As Exception
                        strFileTest = ""
                    End Try
                    If strFileTest = "" Then
                        If MessageBox.Show(Text:="Unable to find file named " & OtherProjectFiles(nFile) & "; it may have been deleted or moved. Do you want to remove it from your ""Other Project Files"" list?", Caption:="Error", buttons:=MessageBoxButtons.YesNo, icon:=MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                            ' Removing an entry changes project data, so the project is marked
                            ' modified.
                            ThisProject.ProjectData.Modified = True
                            NumOtherProjectFiles -= 1
                            For k As Integer = nFile To NumOtherProjectFiles
                                OtherProjectFiles(k) = OtherProjectFiles(k + 1)
                            Next
                        Else
                            nFile += 1
                        End If
                    Else
                        AddOtherFile(OtherProjectFiles(nFile))
                        nFile += 1
                    End If
                Loop

                ' The title gets the file name only when one is set.
                Me.Text = "Long-Term BOD Analysis Editor" & IIf(FileName = "", "", " - " & FileName)

                ResumeLayout(True)
            End With

        Catch ex As Exception
            ' Layout is resumed before the error is reported, so a failed load does not leave the
            ' form suspended.
            ResumeLayout(True)
            ErrorMsg("", ex)
        End Try
    End Sub
End Class
