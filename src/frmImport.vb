Imports C1.Win.FlexGrid
Imports System.Windows.Forms


''' <summary>
'''Form to read preview file and import data qualified by possible file formats.
''' </summary>
''' <remarks></remarks>
Public Class frmImport
    ''' <summary>
    ''' Set up list of possible file formats and help text for definitions.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With lstFormats
            .Items.Clear()
            ' The item text is also split on "|" to build the preview headings, so keeping these
            ' fields in step with the column counts in FillPreview is required.
            .Items.Add(" 1. Elapsed   | cDO")
            .Items.Add(" 2. Elapsed   | BOD")
            .Items.Add(" 3. Elapsed   | cDO  | BOD")
            .Items.Add(" 4. Date-time | cDO")
            .Items.Add(" 5. Date-time | BOD")
            .Items.Add(" 6. Date-time | cDO  | BOD")
            .Items.Add(" 7. Date-time | Temp | DO  | Reaer? | rDO")
            .Items.Add(" 8. Date-time | Temp | DO  | Reaer? | rDO | Remarks")
            .Items.Add(" 9. Date-time | Temp | DO  | Reaer? | rDO | TKN | NH3 | NO3 | Remarks")
            .Items.Add("10. Elapsed   | NBOD")
            .Items.Add("11. Date-time | TKN  | NH3 | NO3")
            .Items.Add("12. Date-time | TKN  | NH3 | NO3    | Remarks")
            ' Setting the index raises SelectedIndexChanged, whose FillPreview call exits at once
            ' while no file is named.
            .SelectedIndex = 0
        End With
        ToolTip1.SetToolTip(lstFormats, "Press F1 or click 'Definitions' button for legend")

        Dim myStr As String
        myStr = "Legend:\n\n" & _
                    "Elapsed = elapsed time, days\n" & _
                    "cDO = corrected DO, mg/L\n" & _
                    "BOD = exerted BOD, mg/L\n\n" & _
                    "Date-time = mm/dd/yy hh:mm\n" & _
                    "Temp = sample temperature, deg C\n" & _
                    "DO = sample DO, mg/L\n" & _
                    "Reaer? = reaerated, t/f or y/n\n" & _
                    "rDO = sample DO after reaeration, mg/L\n" & _
                    "Remarks = any text\n" & _
                    "TKN = total nitrogen, mg/L as N\n" & _
                    "NH3 = ammonia, mg/L as N\n" & _
                    "NO3 = nitrate, mg/L as N\n" & _
                    "NBOD = nitrogenous BOD, mg/L\n\n" & _
                    "Import files may be in comma-delimited (CSV),\ntab-delimited (TXT), or Excel (XLS) format."
        ' VB string literals do not expand "\n", so the markers are replaced with carriage returns
        ' here.
        HelpProvider1.SetHelpString(lstFormats, myStr.Replace("\n", vbCr))
    End Sub

    ''' <summary>
    ''' Update preview grid with currently selected format.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstFormats_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFormats.SelectedIndexChanged
        FillPreview()
    End Sub

    ''' <summary>
    ''' User clicked 'Browse' button.  Specify name and location of file to import.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fName As New OpenFileDialog
        With fName
            .FileName = ""
            .DefaultExt = "bod"
            .Filter = "Import Files (*.txt,*.csv,*.xlsx)|*.txt;*.csv;*.xlsx"
            .CheckFileExists = True
            .AddExtension = True
            .Multiselect = False
            .ValidateNames = True
            .CheckFileExists = True
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' The filter can be overridden by typing a pattern, so the extension is checked
                ' again. A name typed without an extension gets ".bod" added, which fails this
                ' check.
                If Not (.FileName.ToUpper Like "*.TXT" Or .FileName.ToUpper Like "*.CSV" Or .FileName.ToUpper Like "*.XLSX") Then
                    ErrorMsg("Cannot import this type of file.")
                    Exit Sub
                Else
                    txtImportFile.Text = .FileName
                    FillPreview()
                End If
            End If
            fName.Dispose()
            fName = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Fill preview grid with the first few lines of the user-specified file,
    ''' formatted according to the selected import format.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillPreview()
        Dim ifile As String = txtImportFile.Text
        ' Exits silently when no file is named or the file is missing, leaving the grid and
        ' buttons unchanged.
        If Dir(ifile) = "" Or ifile = "" Then Exit Sub
        With fgPreview
            .Clear()
            ' Choose is 1-based, so the list index is shifted by one. Each count must equal the
            ' number of "|" fields in the matching list item; format 9 has 9 fields and gets 9
            ' columns.
            .Cols.Count = Choose(lstFormats.SelectedIndex + 1, 2, 2, 3, 2, 2, 3, 5, 6, 9, 2, 4, 5)
            .Rows.Count = 20
            Dim s() As String = CStr(lstFormats.SelectedItem).Split("|")
            For i As Short = 0 To .Cols.Count - 1
                If i = 0 Then
                    ' Removes the number prefix, so " 1. Elapsed" becomes "Elapsed".
                    .Item(0, i) = s(i).Trim.Substring(3)
                Else
                    .Item(0, i) = s(i).Trim
                End If
            Next
            Dim hFile As Short = FreeFile()
            Dim thisLine As Short = 1
            If ifile.ToUpper Like "*.XLSX" Then
                Dim xls As C1FlexGrid
                Try
                    xls = New C1FlexGrid
                    xls.LoadExcel(ifile)
                Catch ex As Exception
                    ' A file that cannot be opened closes the whole dialog, not just the preview.
                    ErrorMsg("Error while trying to open " & ifile, ex)
                    Me.Close()
                    Exit Sub
                End Try
                ' If the first cell is neither a date nor a number, it is taken as a heading.
                ' Setting Checked raises CheckedChanged, which runs FillPreview again before this
                ' pass continues.
                If Not (IsDate(xls.GetData(1, 1)) Or IsNumeric(xls.GetData(1, 1))) Then
                    chkSkipFirstLine.Checked = True
                End If
                .Rows.Count = xls.Rows.Count
                ' When there is no heading row, one extra row is added so the first file row moves
                ' down to grid row 2, below the two fixed rows.
                If Not chkSkipFirstLine.Checked Then .Rows.Count += 1
                For i As Short = IIf(chkSkipFirstLine.Checked, 1, 2) To .Rows.Count - 1
                    For j As Short = 0 To Min(xls.Cols.Count - 1, .Cols.Count) - 1
                        ' With headings, grid row i takes sheet row i, so the file's headings show
                        ' in fixed row 1. Without them, grid row 2 takes sheet row 1. Column j
                        ' takes sheet column j+1, which skips sheet column 0.
                        .Item(i, j) = xls.GetData(IIf(chkSkipFirstLine.Checked, i, i - 1), j + 1)
                    Next
                Next
                xls.Clear()
                xls.Dispose()
                xls = Nothing
            Else
                Try
                    ' Shared: checking the headings box below runs FillPreview again while the file
                    ' is open, and Mono's default share refuses that second open.
                    FileOpen(hFile, ifile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                Catch ex As Exception
                    ErrorMsg("Error while trying to open " & ifile, ex)
                    Me.Close()
                    Exit Sub
                End Try
                ' Stops at grid row 19, so the preview shows the first lines of the file only.
                While Not EOF(hFile) And thisLine <= .Rows.Count - 1
                    ' Files ending in .txt are split on tabs, and all other text files on commas.
                    s = LineInput(hFile).Split(IIf(ifile.ToUpper Like "*.TXT", vbTab, ","))
                    If thisLine = 1 Then
                        If Not (IsDate(s(0)) Or IsNumeric(s(0))) Then chkSkipFirstLine.Checked = True
                        ' Without a heading line, the first line is written to row 2 rather than
                        ' into the fixed heading row 1.
                        If Not chkSkipFirstLine.Checked Then thisLine += 1
                    End If
                    For j As Short = 0 To Min(s.Length, .Cols.Count) - 1
                        .Item(thisLine, j) = s(j).Replace("""", "")
                    Next
                    thisLine += 1
                End While
                FileClose(hFile)
            End If
            .AutoSizeCols()
        End With
        ' OK and View are enabled only after a preview has been loaded.
        btnOK.Enabled = True
        btnView.Enabled = True
    End Sub

    ''' <summary>
    ''' User manually typed a file name instead of browsing.  If file can't be found, raise an error.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtImportFile_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtImportFile.Validating
        If Dir(txtImportFile.Text) = "" Then
            ErrorMsg("Cannot find file: " & txtImportFile.Text)
            ' Keeps focus in the box until a file that exists is named.
            e.Cancel = True
            btnOK.Enabled = False
            btnView.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' User entered a new file location.  Update the preview.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtImportFile_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportFile.Validated
        FillPreview()
    End Sub
    ''' <summary>
    ''' User wants to see the legend and corresponding format codes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        MessageBox.Show(HelpProvider1.GetHelpString(lstFormats), "Import Format Definitions")
    End Sub
    ''' <summary>
    ''' User toggled the "has header" checkbox.  Update the preview.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkSkipFirstLine_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSkipFirstLine.CheckedChanged
        FillPreview()
    End Sub
    ''' <summary>
    ''' User clicked 'View' button.  Display the file in its default application, 
    ''' for example, Notepad if its a text file; Excel if its an Excel file.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        LaunchFile(txtImportFile.Text)
    End Sub
End Class
