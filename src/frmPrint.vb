' Builds a printable report in one grid. Each call adds a heading followed by a block of text, a
' copy of another grid laid out as a bordered table, or a chart image, and then Print sends the
' result to preview, printer, a text file or an Excel workbook. Initialize must run first, because
' the other methods use the named styles it creates and AddImage stores into colImages. Column 0
' is kept at zero width, so content starts in column 1. Images are stored in colImages under their
' heading and drawn by the owner-draw handler.
Imports C1.Win.FlexGrid
Public Class frmPrint
    ''' <summary>
    ''' Images keyed by section heading, filled by AddImage and looked up by fgPrint_OwnerDrawCell
    ''' when each image cell is painted.
    ''' </summary>
    Private colImages As Collection

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub Initialize(Optional ByVal WideCols As Boolean = True)
        Dim FgStyle As CellStyle
        ' Starts with an empty three-column grid; the additions below grow rows and columns as
        ' needed.
        Me.Visible = False
        With Me.fgPrint
            .BorderStyle = C1.Win.FlexGrid.Util.BaseControls.BorderStyleEnum.None
            .Cols.Fixed = 0
            .Rows.Fixed = 0
            .Rows.Count = 0
            .Cols.Count = 3
            .AllowMerging = AllowMergingEnum.Spill

            .Styles.Normal.Border.Style = BorderStyleEnum.None

            FgStyle = .Styles.Add("Hdg")
            FgStyle.Font = New System.Drawing.Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
            FgStyle.TextAlign = TextAlignEnum.LeftTop

            FgStyle = .Styles.Add("Txt")
            FgStyle.TextAlign = TextAlignEnum.LeftTop

            FgStyle = .Styles.Add("UL")
            FgStyle.Font = New System.Drawing.Font(.Font.FontFamily, 9, FontStyle.Underline, GraphicsUnit.Point)
            FgStyle.TextAlign = TextAlignEnum.LeftCenter

            FgStyle = .Styles.Add("Hdr")
            FgStyle.WordWrap = True
            FgStyle.TextAlign = TextAlignEnum.CenterCenter
            FgStyle.BackColor = System.Drawing.Color.White
            FgStyle.Font = New System.Drawing.Font(FgStyle.Font, FontStyle.Bold)
            FgStyle.Border.Style = BorderStyleEnum.Flat
            FgStyle.Border.Direction = BorderDirEnum.Vertical
            FgStyle.Border.Width = 1

            FgStyle = .Styles.Add("Tbl")
            FgStyle.Border.Style = BorderStyleEnum.None
            FgStyle.Border.Direction = BorderDirEnum.Horizontal
            FgStyle.Border.Width = 1

            FgStyle = .Styles.Add("TblTop")
            FgStyle.Border.Style = BorderStyleEnum.Flat
            FgStyle.Border.Width = 1
            FgStyle.Border.Direction = BorderDirEnum.Vertical

            FgStyle = .Styles.Add("TblBot")
            FgStyle.Border.Style = BorderStyleEnum.Flat
            FgStyle.Border.Width = 1
            FgStyle.Border.Direction = BorderDirEnum.Vertical

            FgStyle = .Styles.Add("TblLeft")
            FgStyle.Border.Style = BorderStyleEnum.None
            FgStyle.Border.Width = 1
            FgStyle.Border.Direction = BorderDirEnum.Both

            FgStyle = .Styles.Add("Note")
            FgStyle.Border.Style = BorderStyleEnum.None

            ' Column 0 is hidden, so every later range starts at column 1 plus any shift.
            .Cols(0).WidthDisplay = 0
            If WideCols Then
                ' FgStyle is still the last style added ("Note"), so both widths are measured in
                ' that style's font with ten percent of slack.
                .Cols(1).WidthDisplay = .CreateGraphics.MeasureString("Segment", FgStyle.Font).Width * 1.1
                .Cols(2).WidthDisplay = Me.CreateGraphics.MeasureString("12345678901234567890", FgStyle.Font).Width * 1.1
            End If
            .AllowMerging = AllowMergingEnum.Spill

        End With
        colImages = New Collection
    End Sub

    Friend Sub AddGridContents(ByVal SectionHeading As String, ByVal Text As String _
                , ByVal NumRows As Integer, ByVal NumCols As Integer, Optional ByVal ColShift As Integer = 0)
        Dim RowNum As Integer, cellRange As CellRange
        With Me.fgPrint
            ' Skips one blank spacer row unless the grid is still empty.
            RowNum = .Rows.Count + IIf(.Rows.Count = 0, 0, 1)
            ' One extra column allows for the hidden column 0, so NumCols=4 with ColShift=1 needs
            ' at least 6 columns.
            .Cols.Count = Max(.Cols.Count, NumCols + 1 + ColShift)
            ' Worked example with 10 existing rows and NumRows=5: RowNum=11, the count becomes 16
            ' and then 18 below, with the heading in row 11, row 12 blank and contents in rows 13
            ' to 17. With an empty grid the heading is in row 0 and contents fill rows 2 to 6.
            .Rows.Count += NumRows + IIf(.Rows.Count = 0, 0, 1)
            'add heading only if it's not blank
            If (SectionHeading.Trim <> "") Or True Then
                ' One row for the heading and one blank row beneath it.
                .Rows.Count += 2
                .Rows(RowNum).Style = .Styles("Hdg")
                .Rows(RowNum).HeightDisplay = .CreateGraphics.MeasureString(SectionHeading, _
                                                                            .Styles("Hdg").Font).Height * 1.1
                .Item(RowNum, 1) = SectionHeading
                RowNum += 2
            End If

            'add contents
            If NumRows Then
                cellRange = .GetCellRange(RowNum, 1 + ColShift, RowNum + NumRows - 1, NumCols + ColShift)
                cellRange.Style = .Styles("Txt")
                ' Text must use "~" between columns and "|" between rows. The default tab/CR
                ' separators are put back afterwards so later Clip calls behave normally.
                .ClipSeparators = "~|"
                cellRange.Clip = Text
                .ClipSeparators = "" & vbTab & vbCr & ""
            End If
        End With
    End Sub

    Friend Sub AddGridContents(ByVal SectionHeading As String, ByVal fgSource As MyFlexGrid _
                               , Optional ByVal ColShift As Integer = 0, Optional ByVal SkipColResize As Boolean = False)
        Dim NumRows As Integer, sourceRange As CellRange, NumCols As Integer
        Dim SourceText As String, destRow As Integer, col As Integer
        Dim maxLength As Single, flexGrid As MyFlexGrid, row As Integer
        Dim CellStyle As CellStyle, tmpBorder As Integer, maxWidth As Single

        With fgSource
            NumRows = .Rows.Count
            NumCols = .Cols.Count
            .ClipSeparators = "~|"
            ' Takes every source cell, fixed rows included, so the source's header row becomes the
            ' first table row.
            SourceText = .GetCellRange(0, 0, NumRows - 1, NumCols - 1).Clip
            .ClipSeparators = "" & vbTab & vbCr & ""
        End With

        ' A source with only its header row adds nothing to the report.
        If NumRows <= 1 Then Exit Sub
        ' Same row calculation as the other overload, so destRow is the heading row it is about to
        ' fill.
        destRow = Me.fgPrint.Rows.Count + IIf(Me.fgPrint.Rows.Count = 0, 0, 1)
        AddGridContents(SectionHeading, SourceText, NumRows, NumCols, ColShift)

        With Me.fgPrint
            ' Moves to the blank row under the heading, which becomes the table's top border line.
            destRow += 1


            'Make top border stick out
            sourceRange = .GetCellRange(destRow, 1 + ColShift, destRow, NumCols + ColShift)
            sourceRange.Style = .Styles("TblTop")

            destRow += 1
            ' Data rows start one row below the header row.
            sourceRange = .GetCellRange(destRow + 1, 1 + ColShift, .Rows.Count - 1, NumCols + ColShift)
            sourceRange.Style = .Styles("Tbl")
            ' The header row is made tall enough for two wrapped lines.
            .Rows(destRow).HeightDisplay = .CreateGraphics.MeasureString("A" & vbLf & "B", .Styles("Hdr").Font).Height * 1.1
            'Format column header
            sourceRange = .GetCellRange(destRow, 1 + ColShift, destRow, NumCols + ColShift)
            sourceRange.Style = .Styles("Hdr")

            'Format frozen columns
            sourceRange = .GetCellRange(destRow, 0, .Rows.Count - 1, 0)
            sourceRange.Style = .Styles("TblLeft")

            If Not SkipColResize Then
                ' Columns 1 and 3 are sized individually without ColShift, and columns from
                ' 4+ColShift to the table's last column are given one shared width.
                .AutoSizeCol(1)
                If .Cols.Count >= 4 Then .AutoSizeCol(3)
                .AutoSizeCols(destRow, 4 + ColShift, .Rows.Count - 1, NumCols + ColShift, 0, AutoSizeFlags.SameSize)
            End If

            For col = 1 + ColShift To NumCols + ColShift
                maxLength = 0
                Dim IsNum As Boolean = False
                For row = destRow + 1 To .Rows.Count - 1
                    ' A column counts as numeric if any single data cell is numeric.
                    If IsNumeric(.Item(row, col)) Then
                        IsNum = True
                    End If
                    maxLength = Max(maxLength, .MeasureText(.Item(row, col), .Font).Width)
                Next row
                If IsNum Then
                    'numbers go to the right
                    CellStyle = .Styles.Add(SectionHeading & " col" & col)
                    CellStyle.TextAlign = TextAlignEnum.RightCenter
                    ' Right alignment keeps the digits lined up, and the right margin of half the
                    ' spare width moves the block toward the centre. For example, width 100 and
                    ' widest value 60 gives a right margin of 20.
                    CellStyle.Margins = New Drawing.Printing.Margins(1, Max(0, (.Cols(col).WidthDisplay - maxLength) / 2), 1, 1)
                    sourceRange = .GetCellRange(destRow + 1, col, .Rows.Count - 1, col)
                    sourceRange.Style = CellStyle
                ElseIf (col > 2 + ColShift) And (maxLength < .Cols(col).WidthDisplay) Then
                    'non-first columns are centered for non-numbers
                    CellStyle = .Styles.Add(SectionHeading & " col" & col)
                    CellStyle.TextAlign = TextAlignEnum.CenterCenter
                    sourceRange = .GetCellRange(destRow + 1, col, .Rows.Count - 1, col)
                    sourceRange.Style = CellStyle
                End If
            Next col

            'Auto-resize text columns
            maxWidth = 0
            For col = 3 + ColShift To .Cols.Count - 1
                'loop through text columns
                For row = destRow To .Rows.Count - 1

                    Dim textWidth As Single = .MeasureText(.Item(row, col), .Font).Width
                    If textWidth > maxWidth Then maxWidth = textWidth

                Next row
            Next col

            'Make bottom border stick out
            .Rows.Count += 1
            sourceRange = .GetCellRange(.Rows.Count - 1, 1 + ColShift, .Rows.Count - 1, NumCols + ColShift)
            sourceRange.Style = .Styles("TblBot")


        End With

    End Sub

    Friend Sub AddImage(ByVal img As Drawing.Image, ByVal SectionHeading As String)
        With Me.fgPrint
            .DrawMode = DrawModeEnum.OwnerDraw
            ' Leaves one blank row before the image section, then takes four rows.
            Dim NewRowNum As Integer = .Rows.Count + 1
            .Rows.Count += 4
            ' At least 11 columns so the spilled heading and image have room across the page.
            .Cols.Count = Max(.Cols.Count, 11)
            .Rows(NewRowNum).Style = .Styles("Hdg")
            .Rows(NewRowNum).HeightDisplay = _
                .CreateGraphics.MeasureString(SectionHeading, .Styles("Hdg").Font).Height * 2
            .Item(NewRowNum, 0) = SectionHeading
            ' The row is made tall enough for the heading above the image, since the handler draws
            ' both inside this one cell.
            .Rows(NewRowNum).HeightDisplay += img.Height
            ' Collection keys must be unique, so adding a second image with the same heading fails
            ' here.
            colImages.Add(img, SectionHeading)
            ' The cell ends up as "Heading~Heading~". The owner-draw handler recognises it by the
            ' "~" and takes the text between the first two tildes as the image key.
            .Item(NewRowNum, 0) &= String.Format("~{0}~", SectionHeading)
        End With
    End Sub

    Friend Sub AddImage(ByVal chtSource As C1.Win.C1Chart.C1Chart, ByVal SectionHeading As String)
        Dim tmpBorder As Integer
        ' The chart's border is set to solid only while its image is captured, and the original
        ' style is put back afterwards.
        tmpBorder = chtSource.Style.Border.BorderStyle
        chtSource.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Solid
        AddImage(chtSource.GetImage(New Size(Me.fgPrint.Cols.DefaultSize * 8, _
                                             Me.fgPrint.Rows.DefaultSize * 20)), _
                 SectionHeading)
        chtSource.Style.Border.BorderStyle = tmpBorder
    End Sub

    Friend Sub AddImage(ByVal chtSource As C1.Win.Chart.FlexChart, ByVal SectionHeading As String)
        ' Image is 8 default columns wide and 20 default rows tall, as for the older chart.
        AddImage(FlexChartImage(chtSource, New Size(Me.fgPrint.Cols.DefaultSize * 8, Me.fgPrint.Rows.DefaultSize * 20)), SectionHeading)
    End Sub

    Private Sub fgPrint_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.FlexGrid.OwnerDrawCellEventArgs) Handles fgPrint.OwnerDrawCell
        With e
            Dim strValue As String = fgPrint.Item(.Row, .Col)
            ' Only cells whose text contains "~" are treated as image cells. Every other cell is
            ' left to default drawing.
            If strValue IsNot Nothing AndAlso strValue Like "*~*" Then
                'get value
                strValue = strValue.Split("~")(1)
                Dim img As Image = CType(colImages(strValue), Image)
                ' The image is anchored to the bottom-left of the cell and the heading is drawn at
                ' the top, which fills the height set in AddImage.
                .Graphics.DrawImage(img, New Rectangle(.Bounds.Left, .Bounds.Bottom - img.Height, _
                                 img.Width, img.Height))
                .Graphics.DrawString(strValue.Split("~")(0), Me.fgPrint.Styles("Hdg").Font, Brushes.Black _
                         , .Bounds.Left, .Bounds.Top)
                ' Handled stops the grid from also painting the raw "Heading~Heading~" text.
                .Handled = True
            End If
        End With
    End Sub

    Friend Sub Print(ByVal outputTo As enumOutput)
        Dim r As Integer, c As Integer
        Dim cellRange As CellRange
        Dim flexGrid As MyFlexGrid
        Dim charsPerRow As Integer

        With fgPrint
            'Replace _ with underlining
            For r = 0 To .Rows.Count - 1
                For c = 0 To .Cols.Count - 1
                    ' A leading underscore marks a cell for underlining. Replace then removes
                    ' every underscore in the cell, not only the first.
                    If .Item(r, c) Like "_*" Then
                        cellRange = .GetCellRange(r, c)
                        cellRange.Style = fgPrint.Styles("UL")
                        .Item(r, c) = CStr(.Item(r, c)).Replace("_", "")
                    End If
                Next c
            Next r

            Select Case outputTo
                Case enumOutput.outputPreview, enumOutput.outputPrint
                    .Styles.EmptyArea.Border.Style = BorderStyleEnum.None
                    With .PrintParameters
                        .PrintDocument.DefaultPageSettings = PageSettings
                        .PrintDocument.PrinterSettings = PrinterSettings

                        ' The tabs split the footer into sections, placing the current time at the
                        ' left and the page count at the right.
                        .Footer = Now & vbTab & vbTab & ("Page {0} of {1}")
                        .PrintGridFlags = C1.Win.FlexGrid.PrintGridFlags.FitToPageWidth

                        If outputTo = enumOutput.outputPreview Then
                            Dim previewDlg As New MyPrintPreviewDialog
                            previewDlg.Document = .PrintDocument
                            ' The preview is shown again for as long as the dialog closes with
                            ' Retry.
                            Do
                            Loop While previewDlg.ShowDialog = Windows.Forms.DialogResult.Retry
                            previewDlg.Dispose()
                        Else
                            fgPrint.PrintGrid("LtBod Report", C1.Win.FlexGrid.PrintGridFlags.FitToPageWidth, .Header, .Footer)
                        End If
                    End With

                Case enumOutput.outputFile
                    Dim str As String = "", fileNumber As Integer, lines() As String
                    ' With exactly two command-line arguments, the second one is used as the
                    ' output path and its quotes are stripped, so no dialog is shown.
                    If My.Application.CommandLineArgs.Count = 2 Then
                        str = My.Application.CommandLineArgs(1).Replace("""", "")
                    Else
                        With New SaveFileDialog
                            .DefaultExt = "txt"
                            .Filter = "Text document (*.txt)|*.txt"
                            .AddExtension = True
                            .ValidateNames = True
                            .OverwritePrompt = True
                            If .ShowDialog = Windows.Forms.DialogResult.Cancel Then
                                Exit Sub
                            Else
                                str = .FileName
                            End If
                        End With
                    End If

                    ' Columns are joined with tabs and rows with "|", so splitting on "|" gives
                    ' one text line per grid row.
                    .ClipSeparators = vbTab & "|"
                    .Select(0, 0, .Rows.Count - 1, .Cols.Count - 1)
                    fileNumber = FreeFile()
                    FileOpen(fileNumber, str, OpenMode.Output, OpenAccess.Write)
                    ' Line breaks inside a cell become spaces, so each row stays on a single line
                    ' of the file.
                    lines = .Clip.Replace(vbCr, " ").Split((New Char() {"|"c}))
                    For r = 0 To lines.Length - 1
                        ' An empty character array makes TrimEnd strip trailing whitespace left by
                        ' empty cells.
                        PrintLine(fileNumber, lines(r).TrimEnd(New Char() {}))
                    Next r
                    FileClose(fileNumber)
                Case enumOutput.outputExcel
                    With New SaveFileDialog
                        .DefaultExt = "xls"
                        .Filter = "Excel spreadsheet (*.xls)|*.xls"
                        .AddExtension = True
                        .ValidateNames = True
                        .OverwritePrompt = True
                        If .ShowDialog = Windows.Forms.DialogResult.Cancel Then
                            Exit Sub
                        End If

                        ' Any existing file is deleted before saving.
                        If Dir(.FileName) <> "" Then Kill(.FileName)
                        ' The selection starts at column 1 so the hidden column 0 is left out of
                        ' the workbook.
                        fgPrint.Select(0, 1, fgPrint.Rows.Count - 1, fgPrint.Cols.Count - 1)

                        Try
                            ' The saved file is opened only if the save succeeds. Any exception
                            ' from saving or opening is reported in a message box, and the print
                            ' grid is unchanged.
                            fgPrint.SaveExcel(.FileName, "LtBod", FileFlags.SelectedRowsOnly)
                            LaunchFile(.FileName)
                        Catch ex As Exception
                            MessageBox.Show("Unable to save output to Excel; detailed error message was:" & vbCr & vbCr & ex.ToString, "Error", MessageBoxButtons.OK)
                        End Try
                    End With
            End Select
        End With
    End Sub
End Class
