' Extends a C1 FlexGrid with helpers that fill it from tilde-separated strings (a pipe marks a
' line break inside a cell) and read values back with type conversion. Rows can be loaded as
' headings, data rows, notes or property rows. One click handler serves every item of the grid's
' context menu: it maps the caption to a ContextMenuEventArgs type, raises BeforeContextMenu so
' the host can cancel, runs the edit, search, export, print or graph action, then raises
' AfterContextMenu. The graph action lays a chart over the grid in its place and hides the grid;
' HideChart reverses this, and SetRow calls it first so the grid is visible again before it is
' refilled. PrintChart hands its chart to the PrintPage handler through the cht field.
Imports System.ComponentModel
Imports C1.Win.FlexGrid

Public Class MyFlexGrid
    ''' <summary>
    ''' Chart currently being printed; PrintChart sets it before printing starts because
    ''' pd_PrintChart receives only the page arguments and reads the chart from here.
    ''' </summary>
    Private cht As C1.Win.C1Chart.C1Chart
    ''' <summary>
    ''' Chart shown in place of the grid by the graph menu item, or Nothing while the grid is
    ''' showing; its Tag holds the grid it covers so HideChart can restore it.
    ''' </summary>
    Private chtGrid As C1.Win.C1Chart.C1Chart
    ''' <summary>
    ''' Rebuilt by every SetupChartContextMenu call, so it and the WithEvents items below always
    ''' refer to the menu of the chart set up most recently; mnu_Click finds the clicked chart
    ''' through its SourceControl.
    ''' </summary>
    Friend WithEvents ContextMenuCht As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuChtReturn As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChtSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChtCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChtExcel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChtPrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChtMove As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Raised before any context-menu action runs; a handler can read ContextMenuType and set
    ''' Cancel to stop the action entirely.
    ''' </summary>
    Friend Event BeforeContextMenu(ByVal sender As Object, ByVal e As ContextMenuEventArgs)
    ''' <summary>
    ''' Raised after an action finishes, but not when the action leaves early through Exit Sub
    ''' (empty Find input, invalid series step, declined overwrite, non-numeric graph column). Cut
    ''' raises it twice, and Delete raises it once typed as Cut and once with its own arguments.
    ''' </summary>
    Friend Event AfterContextMenu(ByVal sender As Object, ByVal e As ContextMenuEventArgs)

    ''' <summary>
    ''' Uses the designer-built ContextMenuFG as the grid menu; Tab moves to the next column and
    ''' Enter to the next row.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Me.ContextMenu = Me.ContextMenuFG
        Me.KeyActionTab = KeyActionEnum.MoveAcross
        Me.KeyActionEnter = KeyActionEnum.MoveDown

    End Sub

    ''' <summary>
    ''' Creates and disposes a Graphics for this control on every call, so sizes come out in this
    ''' control's display units; callers add 10% margin by multiplying by 1.1.
    ''' </summary>
    Friend Function MeasureText(ByVal Text As String, ByVal Fnt As Font) As SizeF
        Using g As Graphics = Me.CreateGraphics
            Return g.MeasureString(Text, Fnt)
        End Using
    End Function

    ''' <summary>
    ''' Rebuilds the grid as a single bold, centred, word-wrapped header row with one column per
    ''' tilde field, discarding all data rows. For example "Branch~Name|Long" gives two columns, the
    ''' second heading showing "Name" above "Long".
    ''' </summary>
    Friend Sub SetHeadings(ByVal Value As String)
        Dim Values() As String = Value.Split("~"c)
        Dim sty As CellStyle
        Dim rng As CellRange

        Me.Cols.Count = Values.Length
        Me.Cols.Fixed = 1

        Me.Rows.Count = 1
        Me.Rows.Fixed = 1
        ' Height is measured for two text lines, enough for a heading with one pipe; a heading
        ' with more line breaks is clipped.
        Me.Rows(0).HeightDisplay = MeasureText("A" & vbLf & "B", Me.Font).Height * 1.1

        sty = Me.Styles.Add("Hdr")
        sty.WordWrap = True
        sty.TextAlign = TextAlignEnum.CenterCenter
        sty.Font = New Font(Me.Font, FontStyle.Bold)
        Me.Rows(0).Style = sty
        Me.Rows(0).StyleFixed = sty

        ' Column 0 fits the bold word "Branch"; column 1 is sized for 25 characters of the normal
        ' font, wide enough for a typical name.
        Me.Cols(0).WidthDisplay = MeasureText("Branch", sty.Font).Width * 1.1
        Me.Cols(0).TextAlign = TextAlignEnum.CenterCenter
        ' Guard needed because a single heading leaves only column 0.
        If Me.Cols.Count > 1 Then Me.Cols(1).WidthDisplay = MeasureText("1234567890123456789012345", Me.Styles.Normal.Font).Width * 1.1

        For i As Integer = 0 To Me.Cols.Count - 1
            ' Headings use a line feed for the pipe, while AddRow uses a carriage return.
            Me(0, i) = Values(i).Replace("|", vbLf)
        Next

    End Sub

    ''' <summary>
    ''' Appends one row and fills it left to right from the tilde fields; fewer fields than columns
    ''' leave the remaining cells empty, and the row count grows by one per call.
    ''' </summary>
    Friend Sub AddRow(ByVal Value As String)
        Dim Values() As String = Value.Split("~"c)

        Me.Rows.Count += 1
        For i As Integer = 0 To UBound(Values)
            Me(Me.Rows.Count - 1, i) = Values(i).Replace("|", vbCr)
        Next

    End Sub

    ''' <summary>
    ''' Appends a borderless full-width row with "Note:" in column 0 and the text in column 1; needs
    ''' at least two columns.
    ''' </summary>
    Friend Sub AddNote(ByVal Value As String)
        Dim RowIndex As Integer
        Dim rng As CellRange
        Dim sty As CellStyle

        Me.Rows.Count += 1
        RowIndex = Me.Rows.Count - 1
        rng = Me.GetCellRange(RowIndex, 0, RowIndex, Me.Cols.Count - 1)
        sty = Me.Styles.Add("Note", Me.Styles.Normal)
        sty.Border.Style = BorderStyleEnum.None
        rng.Style = sty
        ' Row 1 is the first data row, or the note row itself when there are no data rows, in
        ' which case the height is multiplied by its own current height.
        Me.Rows(RowIndex).HeightDisplay = Me.Rows(1).HeightDisplay * 1.5
        ' Spill merging lets the long note text run on into the empty cells to its right instead
        ' of being cut at the column edge.
        Me.AllowMerging = AllowMergingEnum.Spill

        Me(RowIndex, 0) = "Note:"
        Me(RowIndex, 1) = Value

    End Sub

    ''' <summary>
    ''' Builds a two-column property sheet of caption and value rows. The first call must pass Reset
    ''' = True: that is where the header and the "Cat" and "RO" styles are created, and later
    ''' IsReadOnly or IsNode rows look those styles up by name.
    ''' </summary>
    Friend Sub AddPropRow(ByVal Caption As String, Optional ByVal Value As String = "", Optional ByVal IsNode As Boolean = False, Optional ByVal NodeLevel As Integer = 0, Optional ByVal Reset As Boolean = False, Optional ByVal IsReadOnly As Boolean = False)
        If Reset Then
            Me.Rows.Count = 1
            Me.Rows.Fixed = 1
            Me(0, 0) = "Item"
            Me(0, 1) = "Value"

            Dim sty As CellStyle
            sty = Me.Styles.Add("Cat")
            sty.BackColor = SystemColors.Control
            sty.ForeColor = SystemColors.MenuText
            ' This changes the Normal style, so the alignment applies to every cell of the grid,
            ' not just property rows.
            Me.Styles.Normal.TextAlign = TextAlignEnum.LeftBottom
            Me.Styles.Add("RO").ForeColor = SystemColors.GrayText

        End If

        ' Each call appends exactly one row at the bottom, after any reset.
        Me.Rows.Count += 1
        Me(Me.Rows.Count - 1, 0) = Caption
        Me(Me.Rows.Count - 1, 1) = Value
        If IsReadOnly Then
            Me.Rows(Me.Rows.Count - 1).AllowEditing = False
            Me.Rows(Me.Rows.Count - 1).Style = Me.Styles("RO")
        End If

        ' A node row takes the "Cat" style even when it is also read-only; editing stays disabled
        ' either way. Nodes at level 0 stay expanded, while deeper nodes start collapsed.
        If IsNode Then
            Me.Rows(Me.Rows.Count - 1).Style = Me.Styles("Cat")
            Me.Rows(Me.Rows.Count - 1).IsNode = IsNode
            With Me.Rows(Me.Rows.Count - 1).Node
                .Level = NodeLevel
                If NodeLevel > 0 Then .Collapsed = True
            End With
        End If

    End Sub

    ''' <summary>
    ''' Finds the first row whose column 0 equals Caption and writes its converted value into the
    ''' ByRef Value; when no row matches, Value is left as the caller passed it. With NodeCaption,
    ''' the search starts on the row just after the first row with that caption.
    ''' </summary>
    Friend Sub GetPropRow(ByVal Caption As String, ByRef Value As String, Optional ByVal LookupArray() As String = Nothing, Optional ByVal ReturnString As Boolean = False, Optional ByVal NodeCaption As String = "")
        Dim i As Integer
        Dim row As Integer

        If Me.Rows.Count > 1 Then
            ' If NodeCaption is given but not found, row stays 0 and the search below starts at
            ' the header row.
            If NodeCaption <> "" Then
                For i = 1 To Me.Rows.Count - 1
                    If Me(i, 0) = NodeCaption Then
                        row = i + 1
                        Exit For
                    End If
                Next
            Else
                row = 1
            End If

            For i = row To Me.Rows.Count - 1
                If CStr(Me(i, 0)) = Caption Then
                    ' Checks in order: ReturnString gives the raw text; "True"/"False" are kept;
                    ' "Yes"/"No" become "True"/"False"; a LookupArray gives the matching index as
                    ' text ("-1" if absent); otherwise Val gives the leading number, so "12.5 m"
                    ' becomes "12.5" and "abc" becomes "0".
                    If ReturnString Then
                        Value = CStr(Me(i, 1))
                        Exit Sub
                    ElseIf Me(i, 1) = "True" Or Me(i, 1) = "False" Then
                        Value = CStr(Me(i, 1))
                        Exit Sub
                    ElseIf Me(i, 1) = "Yes" Then
                        Value = CStr(True)
                        Exit Sub
                    ElseIf Me(i, 1) = "No" Then
                        Value = CStr(False)
                        Exit Sub
                    ElseIf Not LookupArray Is Nothing Then
                        Value = CStr(Array.IndexOf(LookupArray, Me(i, 1)))
                        Exit Sub
                    Else
                        Value = CStr(Val(Me(i, 1)))
                        Exit Sub
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes one row at RowNum and then increments the ByRef RowNum, so callers can loop with the
    ''' same variable. The row must already exist, because this never changes Rows.Count. RowNum 0
    ''' also sets up the header and the column count, which equals the number of items.
    ''' </summary>
    Friend Sub SetRow(ByRef RowNum As Integer, ByVal ParamArray sItem() As String)
        Dim sty As CellStyle

        ' Any chart covering the grid is removed first, so the grid is visible and current while
        ' it is refilled.
        HideChart()

        If RowNum = 0 Then
            Me.AutoClipboard = True
            Me.Cols.Count = UBound(sItem) + 1

            sty = Me.Styles.Add("Hdr")
            sty.WordWrap = True
            sty.TextAlign = TextAlignEnum.CenterBottom

            Me.Rows(0).Style = sty
            Me.Rows(0).StyleFixed = sty

            For i As Integer = 0 To Me.Cols.Count - 1
                Me.Cols(i).TextAlign = IIf(i = 0, TextAlignEnum.CenterCenter, TextAlignEnum.GeneralCenter)
                Me.Cols(i).AllowSorting = False
                Me.Cols(i).Visible = True
                ' Column 1, columns with a combo list and read-only columns are typed String, and
                ' all others Single. Because ComboList and AllowEditing are read now, they must be
                ' set before the header call: a column 3 given ComboList "A|B" afterwards would
                ' still be Single.
                Me.Cols(i).DataType = IIf(i = 1 Or Me.Cols(i).ComboList <> "" Or Not Me.Cols(i).AllowEditing, GetType(String), GetType(Single))
            Next

            ' Like with a trailing * is a prefix match, so "Segment ID" or "Data 2" qualify. Such
            ' grids freeze two columns (one for the grid named fgSections) so identifiers stay
            ' visible when scrolling.
            If sItem(0) Like "Reach*" Or sItem(0) Like "Branch*" Or sItem(0) Like "Segment*" Or sItem(0) Like "Section*" Or sItem(0) Like "Data*" Or sItem(0) Like "WTF*" Or sItem(0) Like "O2*" Then
                Me.Cols.Fixed = IIf(Me.Name = "fgSections", 1, 2)
                Me.Cols(0).WidthDisplay = MeasureText("Segment", Me.Styles.Normal.Font).Width * 1.1
                Me.Cols(1).WidthDisplay = MeasureText("1234567890123456789012345", Me.Styles.Normal.Font).Width * 1.1
                Me.Cols(0).TextAlign = TextAlignEnum.CenterCenter
            End If

            ' Room for two header lines, matching the pipe-to-line-feed conversion below.
            Me.Rows(0).HeightDisplay = MeasureText("Line 1" & vbLf & "Line 2", Me.Styles.Normal.Font).Height * 1.1

            ' Moves the cursor to the first editable cell; the row is only set when data rows
            ' exist, so an empty grid is not given an out-of-range row.
            If Me.Rows.Count > Me.Rows.Fixed Then Me.Row = Me.Rows.Fixed
            Me.Col = Me.Cols.Fixed
        End If

        For i As Integer = 0 To UBound(sItem)
            ' Only header cells turn pipes into line feeds; data cells are written as given.
            If RowNum = 0 Then sItem(i) = sItem(i).Replace("|", vbLf)
            SetData(RowNum, i, sItem(i), False)
        Next

        RowNum += 1

    End Sub

    ''' <summary>
    ''' Makes one column non-editable and greys the cells of data rows present now. Needs at least
    ''' one data row; rows added later keep default colours, though AllowEditing on the column still
    ''' blocks editing.
    ''' </summary>
    Friend Sub SetReadOnlyColumn(ByVal Col As Integer)

        If Me.Rows.Count >= 2 Then
            Me.Cols(Col).AllowEditing = False
            Me.Cols(Col).Width = -1
            Dim rng As CellRange = Me.GetCellRange(1, Col, Me.Rows.Count - 1, Col)
            Dim sty As CellStyle = rng.StyleNew
            sty.ForeColor = SystemColors.GrayText
            sty.TextAlign = TextAlignEnum.GeneralCenter
            rng.Style = sty
        End If

    End Sub

    ''' <summary>
    ''' Reads one cell and advances the ByRef ColNum, so repeated calls walk along a row;
    ''' IncrementRow also moves RowNum down without resetting ColNum. String columns return the raw
    ''' value, others go through Val (an empty cell gives 0), and a LookupArray returns the index or
    ''' -1.
    ''' </summary>
    Friend Function GetCell(ByRef RowNum As Integer, ByRef ColNum As Integer, Optional ByVal LookupArray() As String = Nothing, Optional ByVal IncrementRow As Boolean = False) As Object
        If LookupArray Is Nothing Then
            If Me.Cols(ColNum).DataType Is GetType(String) Then
                GetCell = Me(RowNum, ColNum)
            Else
                GetCell = Val(Me(RowNum, ColNum))
            End If
        Else
            GetCell = Array.IndexOf(LookupArray, Me(RowNum, ColNum))
        End If
        ColNum += 1
        If IncrementRow Then RowNum += 1
    End Function

    ''' <summary>
    ''' Despite its name, this handles Click for every grid menu item. The caption is normalized by
    ''' removing accelerator ampersands and "..." (for example "&amp;Find..." becomes "Find"), and
    ''' the action is chosen from that caption. strSearch is Static, so the last search text
    ''' persists across Find, Find Next and Search.
    ''' </summary>
    Private Sub mnuFG_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFGCopy.Click, mnuFGCut.Click, mnuFGDelete.Click, mnuFGDeleteRows.Click, mnuFGExcel.Click, mnuFGFill.Click, mnuFGSeries.Click, mnuFGFindNext.Click, mnuFGFind.Click, mnuFGInsert.Click, mnuFGMultiply.Click, mnuFGAdd.Click, mnuFGAppend.Click, mnuFGReplace.Click, mnuFGPrint.Click, mnuFGPaste.Click, mnuFGSort.Click, mnuFGSelectAll.Click, mnuFGShowGraph.Click
        Dim Caption As String = CType(sender, MenuItem).Text
        Static strSearch As String = ""
        Dim eCa As ContextMenuEventArgs

        Caption = Caption.Replace("&", "")
        Caption = Caption.Replace("...", "")

        eCa = New ContextMenuEventArgs

        ' No type is assigned for Sort, so its event arguments keep the default ContextMenuType.
        If Caption = "Fill" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Fill
        If Caption = "Cut" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Cut
        If Caption = "Copy" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Copy
        If Caption = "Paste" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Paste
        If Caption = "Delete" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Delete
        If Caption = "Select All" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.SelectAll
        ' Any caption starting with "Find" (Find or Find Next) maps to Find, and the "Search..."
        ' item maps to Replace.
        If Caption Like "Find*" Then
            eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Find
        ElseIf Caption Like "Search*" Then
            eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Replace
        End If
        If Caption = "Add" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Add
        If Caption = "Multiply" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Multiply
        If Caption = "Series" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Series
        If Caption = "Append Rows" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.AppendRows
        If Caption = "Insert Rows" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.InsertRows
        If Caption = "Delete Rows" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.DeleteRows
        If Caption = "Print" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Print
        If Caption Like "*Excel*" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Excel
        If Caption Like "*Graph*" Then eCa.ContextMenuType = ContextMenuEventArgs.ContextMenuTypeEnum.Graph

        RaiseEvent BeforeContextMenu(Me, eCa)

        If Not eCa.Cancel Then

            With Me

                ' Actions run only when no cell editor is open; otherwise the click does nothing
                ' and AfterContextMenu is not raised.
                If .Editor Is Nothing Then
                    Cursor.Current = Cursors.WaitCursor

                    If Caption = "Fill" Then
                        Dim rng As CellRange = .Selection
                        For r As Integer = rng.TopRow To rng.BottomRow
                            For c As Integer = rng.LeftCol To rng.RightCol
                                ' Every selected cell takes the value of the cursor cell, which
                                ' lies inside the selection, so a column can be filled from its
                                ' top cell.
                                .Item(r, c) = .Item(.Row, .Col)
                            Next
                        Next
                    ElseIf Caption = "Cut" Then
                        ' The selection text goes to the clipboard before the cells are cleared,
                        ' so it can be pasted back.
                        System.Windows.Forms.Clipboard.SetDataObject(.Clip)
                        Dim rng As CellRange = .Selection
                        For r As Integer = rng.TopRow To rng.BottomRow
                            For c As Integer = rng.LeftCol To rng.RightCol
                                .Item(r, c) = Nothing
                            Next
                        Next
                        RaiseEvent AfterContextMenu(Me, eCa)
                    ElseIf Caption = "Copy" Then
                        ' Separators are switched to ~ and | so that line feeds inside cells (such
                        ' as two-line headings) can be turned into spaces without being confused
                        ' with row breaks. The text is then rebuilt with tabs and carriage returns
                        ' for spreadsheets, and the grid's own separators are restored.
                        .ClipSeparators = "~|"
                        System.Windows.Forms.Clipboard.SetDataObject(.Clip.Replace(vbLf, " ").Replace("~", vbTab).Replace("|", vbCr))
                        .ClipSeparators = vbTab & vbCr
                    ElseIf Caption = "Paste" Then
                        ' Converts CRLF to CR to match the grid's row separator, and drops one
                        ' trailing CR so a block copied from a spreadsheet does not add an empty
                        ' row; the length test keeps a lone CR intact.
                        Dim s As String = CType(System.Windows.Forms.Clipboard.GetDataObject.GetData("System.String", True), String)
                        s = Replace(s, vbCrLf, vbCr)
                        If s Like "*" & vbCr And Len(s) > 1 Then s = s.Substring(0, s.Length - 1)
                        Dim Buff As String = s
                        ' With a single cell selected, the paste block's size is counted (rows by
                        ' CR, columns by tabs in the first line), the selection is stretched to
                        ' that size but clipped to the grid's edges, Clip is assigned, and the
                        ' selection collapses back. For example "1\t2\r3\t4" at row 5, column 2
                        ' sets RowSel 6 and ColSel 3.
                        If .Col = .ColSel And .Row = .RowSel Then
                            Dim iRowCount As Long = 1
                            Dim iColCount As Long = 1
                            For i As Integer = 1 To Len(Buff)
                                If Mid(Buff, i, 1) = vbCr Then iRowCount += 1
                                If iRowCount = 1 AndAlso Mid(Buff, i, 1) = vbTab Then iColCount += 1
                            Next
                            .RowSel = Min(New Single() {.Rows.Count - 1, .Row + iRowCount - 1})
                            .ColSel = Min(New Single() {.Cols.Count - 1, .Col + iColCount - 1})
                            .Clip = Buff
                            .RowSel = .Row
                            .ColSel = .Col
                        Else
                            ' With several cells selected, a single value (no tab, at most one CR)
                            ' is written into every selected cell; anything larger is pasted as a
                            ' block through Clip.
                            Dim iReturnCount As Integer = 0
                            For i As Integer = 1 To Len(Buff)
                                If Mid(Buff, i, 1) = vbCr Then iReturnCount += 1
                                If iReturnCount = 2 Then Exit For
                            Next
                            If InStr(Buff, vbTab) = 0 And iReturnCount <= 1 Then
                                For r As Integer = Min({.Row, .RowSel}) To Max({.Row, .RowSel})
                                    Dim iColInc As Integer = Min({.Col, .ColSel})
                                    Dim iColDecrement As Integer = Max({.Col, .ColSel})
                                    While iColInc <= iColDecrement
                                        .Item(r, iColInc) = Replace(Buff, vbCr, "")
                                        iColInc += 1
                                    End While
                                Next
                            Else
                                .Clip = Buff
                            End If
                        End If
                    ElseIf Caption = "Delete" Then
                        ' Clears only non-fixed cells in the selection and, unlike Cut, leaves the
                        ' clipboard unchanged.
                        Dim RowIndex As Integer = Max({.Selection.TopRow, .Rows.Fixed})
                        While RowIndex <= .Selection.BottomRow
                            Dim ColIndex As Integer = Max({.Selection.LeftCol, .Cols.Fixed})
                            While ColIndex <= .Selection.RightCol
                                .Item(RowIndex, ColIndex) = Nothing
                                ColIndex += 1
                            End While
                            RowIndex += 1
                        End While
                        RaiseEvent AfterContextMenu(Me, New ContextMenuEventArgs(ContextMenuEventArgs.ContextMenuTypeEnum.Cut))
                    ElseIf Caption = "Select All" Then
                        ' Selects every non-fixed cell.
                        .Select(.Rows.Fixed, .Cols.Fixed, .Rows.Count - 1, .Cols.Count - 1, False)
                    ElseIf Caption Like "Find*" Then
                        Dim r, c As Integer
                        If Caption = "Find" Then
                            strSearch = InputBox("Enter the string to find. The case will be ignored. You may enter wildcard characters to broaden the search (for example, '*Test*' will match 'MyTEST' and 'Testing'):", "Find", strSearch)
                            ' An empty entry, which is also what Cancel returns, ends without
                            ' searching.
                            If strSearch = "" Then Exit Sub
                            r = .Rows.Fixed
                            c = .Cols.Fixed
                        Else
                            r = .Row + 1
                            c = .Col
                            If r > .Rows.Count - 1 Then
                                r = .Rows.Fixed
                                c = c + 1
                                If c > .Cols.Count - 1 Then Exit Sub
                            End If
                        End If
                        For iCol As Integer = c To .Cols.Count - 1
                            For iRow As Integer = CInt(IIf(iCol = c, r, .Rows.Fixed)) To .Rows.Count - 1
                                ' Both sides are upper-cased, so Like matches ignore case while
                                ' keeping wildcards; a pattern without wildcards must match the
                                ' whole cell, so "test" matches "TEST" but not "MyTEST".
                                If UCase(.Item(iRow, iCol)) Like UCase(strSearch) Then
                                    .Select(iRow, iCol, True)
                                    Exit Sub
                                End If
                            Next
                        Next
                        MessageBox.Show("No more occurrences of '" & strSearch & "' were found.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf Caption Like "Search*" Then
                        ' Offers the last search text with wildcards removed, then replaces it
                        ' case-sensitively wherever it occurs inside non-fixed cells, selecting
                        ' each changed cell and counting them.
                        strSearch = InputBox("Enter the exact string to search for. The case will NOT be ignored (for example, if you enter 'abc' as the search string and 'XYZ' as the replace string, a cell like 'Testabc' will be changed to 'TestXYZ'):", "Search", strSearch.Replace("*", ""))
                        If strSearch = "" Then Exit Sub
                        Dim strRep As String = InputBox("Now enter the string to replace it with. Note that ALL occurrences of '" & strSearch & "' throughout the entire grid will be replaced without confirmation.", "Replace", strSearch)
                        ' An empty replacement cancels, so this cannot be used to erase text.
                        If strRep = "" Then Exit Sub
                        Dim iCount As Integer = 0
                        For r As Integer = .Rows.Fixed To .Rows.Count - 1
                            For c As Integer = .Cols.Fixed To .Cols.Count - 1
                                If .Item(r, c) IsNot Nothing AndAlso .Item(r, c) Like "*" & strSearch & "*" Then
                                    .Select(r, c, True)
                                    .Item(r, c) = CStr(.Item(r, c)).Replace(strSearch, strRep)
                                    iCount += 1
                                End If
                            Next
                        Next
                        MessageBox.Show("A total of " & iCount & " replacements were made.", "Search & Replace", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf Caption Like "Sort*" Then
                        ' Scans up from the bottom for the last non-empty cell in the cursor
                        ' column and sorts ascending from the first data row down to it, so
                        ' trailing empty rows stay at the end.
                        For r As Integer = .Rows.Count - 1 To 1 Step -1
                            If .GetData(r, .Col) IsNot Nothing Then
                                Dim rng As CellRange = .GetCellRange(.Rows.Fixed, .Col, r, .Col)
                                .Sort(SortFlags.Ascending, rng)
                                Exit For
                            End If
                        Next
                    ElseIf Caption = "Add" Then
                        ' Val turns non-numeric input into 0, so adding leaves cells unchanged and
                        ' multiplying sets them to 0.
                        Dim strAdd As String = InputBox("Enter the number to add to each selected cell (enter negative value to subtract):", "Add To Selected Values", "0")
                        Dim rng As CellRange = .Selection
                        For r As Integer = rng.TopRow To rng.BottomRow
                            For c As Integer = rng.LeftCol To rng.RightCol
                                .Item(r, c) = .Item(r, c) + Val(strAdd)
                            Next
                        Next
                    ElseIf Caption = "Multiply" Then
                        Dim strMult As String = InputBox("Enter the number to multiply by each selected cell:", "Multiply By Selected Values", "1")
                        Dim rng As CellRange = .Selection
                        For r As Integer = rng.TopRow To rng.BottomRow
                            For c As Integer = rng.LeftCol To rng.RightCol
                                .Item(r, c) = .Item(r, c) * Val(strMult)
                            Next
                        Next
                    ElseIf Caption = "Series" Then
                        ' Builds the series in the cursor column from the cursor cell down to
                        ' RowSel. Dates step by hours converted to minutes: a start of 00:00 with
                        ' step 1.5 gives 03:00 two rows down. Numbers add step times the row
                        ' offset, rounded to 6 places: 10 with step 0.1 gives 10.3 three rows
                        ' down.
                        If IsDate(.Item(.Row, .Col)) Then
                            Dim strSeries As String = InputBox("Enter the number of hours between values in the series:", "Create Series", "1")
                            If Not IsNumeric(strSeries) Then
                                ErrorMsg("You must enter a valid number of hours.", Nothing)
                                Exit Sub
                            End If
                            Dim dblHr As Double = Val(strSeries)
                            Dim rng As CellRange = .Selection
                            For r As Integer = rng.TopRow To rng.BottomRow
                                For c As Integer = rng.LeftCol To rng.RightCol
                                    For Row As Integer = .Row + 1 To .RowSel
                                        .Item(Row, .Col) = DateAdd(DateInterval.Minute, dblHr * 60 * (Row - .Row), CDate(.Item(.Row, .Col)))
                                    Next
                                Next
                            Next
                        ElseIf IsNumeric(.Item(.Row, .Col)) Then
                            Dim strSeries As String = InputBox("Enter the number to increment values in the series:", "Create Series", "1")
                            If Not IsNumeric(strSeries) Then
                                ErrorMsg("You must enter a valid number.", Nothing)
                                Exit Sub
                            End If
                            Dim dblHr As Double = Val(strSeries)
                            Dim rng As CellRange = .Selection
                            For r As Integer = rng.TopRow To rng.BottomRow
                                For c As Integer = rng.LeftCol To rng.RightCol
                                    For Row As Integer = .Row + 1 To .RowSel
                                        .Item(Row, .Col) = Math.Round(.Item(.Row, .Col) + (dblHr * (Row - .Row)), 6)
                                    Next
                                Next
                            Next
                        Else
                            ErrorMsg("You must select a range of cells in a single column beginning with a valid date or number before a series can be created.", Nothing)
                            Exit Sub
                        End If
                    ElseIf Caption = "Append Rows" Then
                        ' Val makes non-numeric input 0; for 5, five rows are added and the first
                        ' new row is selected.
                        Dim iRows As Integer = Val(InputBox("Enter the number of rows to append to the bottom of the grid:", "Append Rows", "0"))
                        .Rows.Count = .Rows.Count + iRows
                        .Select(.Rows.Count - iRows - 1, .Cols.Fixed, True)
                    ElseIf Caption = "Insert Rows" Then
                        ' Inserts as many blank rows as are selected, above the selection. The
                        ' grid grows first, then every column (fixed ones included) is copied
                        ' bottom-up so no source row is overwritten before it is read. For
                        ' example, selecting rows 3-4 moves old rows 3 onward down by two and
                        ' clears rows 3-4.
                        Dim iRows As Integer = .Selection.BottomRow - .Selection.TopRow + 1
                        .Rows.Count = .Rows.Count + iRows
                        For r As Integer = .Rows.Count - 1 To .Selection.TopRow Step -1
                            For c As Integer = 0 To .Cols.Count - 1
                                If r > .Selection.TopRow + iRows - 1 Then
                                    .Item(r, c) = .Item(r - iRows, c)
                                Else
                                    .Item(r, c) = Nothing
                                End If
                            Next
                        Next
                    ElseIf Caption = "Delete Rows" Then
                        ' Copies each later row up over the selected rows, top-down, then
                        ' truncates the grid by the number of selected rows.
                        Dim iRows As Integer = .Selection.BottomRow - .Selection.TopRow + 1
                        For r As Integer = .Selection.TopRow To .Rows.Count - 1 - iRows
                            For c As Integer = 0 To .Cols.Count - 1
                                .Item(r, c) = .Item(r + iRows, c)
                            Next
                        Next
                        .Rows.Count = .Rows.Count - iRows
                    ElseIf Caption = "Print" Then
                        ' Sends the whole grid to frmPrint and opens it in preview.
                        Dim TmpForm As New frmPrint
                        TmpForm.Initialize(True)
                        TmpForm.AddGridContents("", CType(Me, MyFlexGrid), 0, False)
                        TmpForm.Print(modLtBod.enumOutput.outputPreview)
                    ElseIf Caption Like "*Excel*" Then
                        ' Overwrite is checked by hand after FixFilename, so the test applies to
                        ' the adjusted name; an existing file is deleted before SaveExcel writes
                        ' it with fixed cells, and the result is then opened.
                        Dim dlg As New SaveFileDialog
                        With dlg
                            .DefaultExt = "XLS"
                            .Filter = "Excel Files (*.xls)|*.xls"
                            .AddExtension = True
                            .ValidateNames = True
                            .OverwritePrompt = False
                            If .ShowDialog = DialogResult.OK Then
                                FixFilename(.FileName)
                                If Dir(.FileName) <> "" Then
                                    If MessageBox.Show(dlg.FileName & " already exists." & vbCr & "Replace existing file?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                                        Exit Sub
                                    Else
                                        Kill(.FileName)
                                    End If
                                End If
                                CType(Me, MyFlexGrid).SaveExcel(dlg.FileName, "DalreVik Data", FileFlags.IncludeFixedCells)
                                LaunchFile(.FileName)
                            End If
                        End With
                        dlg = Nothing
                    ElseIf Caption Like "*Graph*" Then
                        ' Any earlier chart is removed first; combo-list columns are refused
                        ' because they do not hold numbers.
                        HideChart()
                        If CType(Me, MyFlexGrid).Cols(CType(Me, MyFlexGrid).Col).ComboList <> "" Then
                            ErrorMsg("You must select a column containing numeric data before displaying a graph.", Nothing)
                            Exit Sub
                        End If

                        chtGrid = New C1.Win.C1Chart.C1Chart
                        ' IsFgChart True gives the chart a "Return to Spreadsheet" item, which
                        ' calls HideChart.
                        SetupChartContextMenu(chtGrid, True)

                        With chtGrid
                            With .Style.Border
                                .BorderStyle = C1.Win.C1Chart.BorderStyleEnum.ThickInsetBorder
                                .Thickness = 2
                            End With
                            .Style.BackColor = SystemColors.Window
                            .ChartArea.PlotArea.BackColor = SystemColors.Info
                            With .ChartArea.AxisY.GridMajor
                                .Visible = True
                                .Pattern = C1.Win.C1Chart.LinePatternEnum.Dash
                            End With
                            ' The chart takes the grid's parent, bounds, anchor, dock and z-order
                            ' slot so it covers the grid exactly; the grid is hidden, and Tag
                            ' keeps it for HideChart.
                            .Parent = CType(Me, MyFlexGrid).Parent
                            .Location = CType(Me, MyFlexGrid).Location
                            .Size = CType(Me, MyFlexGrid).Size
                            .Anchor = CType(Me, MyFlexGrid).Anchor
                            .Dock = CType(Me, MyFlexGrid).Dock
                            CType(Me, MyFlexGrid).Parent.Controls.SetChildIndex(chtGrid, CType(Me, MyFlexGrid).Parent.Controls.GetChildIndex(CType(Me, MyFlexGrid)))
                            CType(Me, MyFlexGrid).Visible = False
                            .Tag = CType(Me, MyFlexGrid)

                            .ChartGroups(0).ChartData.SeriesList.AddNewSeries()
                            ' Values equal to Hole are not plotted, so non-numeric cells, which
                            ' are given 9999 below, leave gaps instead of showing as zero.
                            .ChartGroups(0).ChartData.Hole = 9999

                            With .ChartGroups(0).ChartData.SeriesList(0)
                                .PointData.Length = 0

                                ' X is the row number starting at 1, one point per grid row below
                                ' the header, with column 0's text as the X-axis labels.
                                For r As Integer = 1 To CType(Me, MyFlexGrid).Rows.Count - 1
                                    .PointData.Length += 1
                                    .X(.PointData.Length - 1) = r
                                    .Y(.PointData.Length - 1) = IIf(Not IsNumeric(CType(Me, MyFlexGrid)(r, CType(Me, MyFlexGrid).Col)), 9999, Val(CType(Me, MyFlexGrid)(r, CType(Me, MyFlexGrid).Col)))
                                Next
                            End With

                            With .ChartArea.AxisX.ValueLabels
                                For r As Integer = 1 To CType(Me, MyFlexGrid).Rows.Count - 1
                                    .Add(r, CType(Me, MyFlexGrid)(r, 0))
                                Next
                            End With

                            ' Axis titles come from the header cells of the plotted column and of
                            ' column 0.
                            .ChartArea.AxisY.Text = CType(Me, MyFlexGrid)(0, CType(Me, MyFlexGrid).Col)
                            .ChartArea.AxisX.Text = CType(Me, MyFlexGrid)(0, 0)

                            .ChartArea.AxisX.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                            .ChartArea.AxisX.TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                            .Visible = True
                        End With
                    End If

                    Cursor.Current = Cursors.Default
                    RaiseEvent AfterContextMenu(Me, eCa)
                    eCa = Nothing
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Creates new menu items on every call and assigns them to the WithEvents fields, which moves
    ''' the mnu_Click handlers onto the new items. Only the menu of the chart set up last therefore
    ''' responds. Grid charts get Return, Copy, Excel and Print; other charts get Copy, Excel and
    ''' Print, plus Move when ShowMoveItem is set.
    ''' </summary>
    <DebuggerStepThrough()> Public Sub SetupChartContextMenu(ByVal cht As C1.Win.C1Chart.C1Chart, ByVal IsFgChart As Boolean, Optional ByVal ShowMoveItem As Boolean = False)

        mnuChtReturn = New MenuItem("&Return to Spreadsheet")
        mnuChtSep = New MenuItem("-")
        mnuChtCopy = New MenuItem("&Copy")
        mnuChtExcel = New MenuItem("Export to &Excel...")
        mnuChtPrint = New MenuItem("&Print...")
        mnuChtMove = New MenuItem("&Move Data Point...")

        If IsFgChart Then
            ContextMenuCht = New ContextMenu(New MenuItem() {mnuChtReturn, mnuChtSep, mnuChtCopy, mnuChtExcel, mnuChtPrint})
            mnuChtReturn.DefaultItem = True
        Else
            If ShowMoveItem Then
                ContextMenuCht = New ContextMenu(New MenuItem() {mnuChtCopy, mnuChtExcel, mnuChtPrint, mnuChtSep, mnuChtMove})
            Else
                ContextMenuCht = New ContextMenu(New MenuItem() {mnuChtCopy, mnuChtExcel, mnuChtPrint})
            End If
            mnuChtCopy.DefaultItem = True
        End If
        cht.ContextMenu = ContextMenuCht
    End Sub

    Private Sub mnu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuChtCopy.Click, mnuChtExcel.Click, mnuChtPrint.Click, mnuChtReturn.Click, mnuChtMove.Click
        Dim Caption As String = CType(sender, MenuItem).Text
        Caption = Caption.Replace("&", "")
        Caption = Caption.Replace("...", "")
        ' SourceControl is the chart that was right-clicked, so one handler serves any chart
        ' carrying this menu.
        With CType(ContextMenuCht.SourceControl, C1.Win.C1Chart.C1Chart)

            If Caption Like "Copy*" Then
                System.Windows.Forms.Clipboard.SetDataObject("")
                ' The border is turned off while the image is saved, so the copied picture has no
                ' frame, and is then put back.
                Dim bs As Integer = .Style.Border.BorderStyle
                .Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.NoBorders
                .SaveImage(Imaging.ImageFormat.Bmp)
                .Style.Border.BorderStyle = bs

            ElseIf Caption Like "*Excel*" Then
                Dim dlg As New SaveFileDialog
                With dlg
                    .DefaultExt = "XLS"
                    .Filter = "Excel Files (*.xls)|*.xls"
                    .AddExtension = True
                    .ValidateNames = True
                    .OverwritePrompt = False
                    If .ShowDialog = DialogResult.OK Then
                        ' Same overwrite handling as the grid's Excel export, before clsExcel
                        ' writes the chart data and is closed.
                        FixFilename(.FileName)
                        If Dir(.FileName) <> "" Then
                            If MessageBox.Show(dlg.FileName & " already exists." & vbCr & "Replace existing file?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                                Exit Sub
                            Else
                                Kill(.FileName)
                            End If
                        End If

                        Dim Xls As New clsExcel(dlg.FileName)
                        Xls.ExportC1Chart(CType(ContextMenuCht.SourceControl, C1.Win.C1Chart.C1Chart), "")
                        Xls.Close()

                    End If
                End With
                dlg = Nothing

            ElseIf Caption = "Print" Then
                ' Goes to modCommon.PrintChart, not this class's PrintChart.
                modCommon.PrintChart(ContextMenuCht.SourceControl, True)

            ElseIf Caption Like "*Spreadsheet*" Then
                HideChart()

            ElseIf Caption Like "*Move*" Then

            End If
        End With
    End Sub

#Region "  Chart  "
    ''' <summary>
    ''' Does nothing when no chart is shown. Otherwise it reveals the grid stored in the chart's
    ''' Tag, gives it focus, and disposes the chart so a new one can be built.
    ''' </summary>
    <DebuggerStepThrough()> Public Sub HideChart()
        If Not chtGrid Is Nothing Then
            chtGrid.Visible = False
            With CType(chtGrid.Tag, C1FlexGrid)
                .Visible = True
                .Select()
            End With
            chtGrid.Dispose()
            chtGrid = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Stores the chart in cht for pd_PrintChart and prints one page with the shared page and
    ''' printer settings; in preview, the dialog is reopened for as long as it returns Retry.
    ''' </summary>
    Public Sub PrintChart(ByVal ThisCht As C1.Win.C1Chart.C1Chart, ByVal ShowPreview As Boolean)
        Dim pd As New Printing.PrintDocument

        AddHandler pd.PrintPage, AddressOf pd_PrintChart

        cht = ThisCht

        pd.DefaultPageSettings = PageSettings
        pd.PrinterSettings = PrinterSettings

        If ShowPreview Then
            Dim dlg As New MyPrintPreviewDialog
            dlg.Document = pd
            Do
            Loop Until dlg.ShowDialog() <> DialogResult.Retry
            dlg.Dispose()
            dlg = Nothing
        Else
            pd.Print()
        End If
        pd.Dispose()

    End Sub

    ''' <summary>
    ''' Scales the chart to the margin bounds while keeping its aspect ratio, centred. For a wider
    ''' chart (800x400, ratio 2) on a 600x800 page (ratio 0.75), height = 800 / 2 * 0.75 = 300, top
    ''' offset = 250. For a 400x800 chart (ratio 0.5), width = 600 * 0.5 / 0.75 = 400, left offset
    ''' 100.
    ''' </summary>
    <DebuggerStepThrough()> Private Sub pd_PrintChart(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim fntPrintFont As Drawing.Font
        Dim fntBrush As Drawing.Brush
        Dim fntSizeF As SizeF
        Dim strPrintString As String
        Dim rclPageBounds As Rectangle = ev.MarginBounds
        Dim rclDrawBounds As Rectangle
        Dim sngRatio As Single = cht.Width / cht.Height
        Dim sngPrintRatio As Single = rclPageBounds.Width / rclPageBounds.Height
        Dim sngNewY As Single
        Dim sngNewX As Single
        Dim sngNewWidth As Single
        Dim sngNewHeight As Single

        If sngRatio > sngPrintRatio Then
            sngNewHeight = rclPageBounds.Height / sngRatio * sngPrintRatio
            sngNewY = rclPageBounds.Y + ((rclPageBounds.Height - sngNewHeight) / 2)
            rclDrawBounds = New Rectangle(rclPageBounds.X, sngNewY, rclPageBounds.Width, sngNewHeight)
        Else
            sngNewWidth = rclPageBounds.Width * sngRatio / sngPrintRatio
            sngNewX = rclPageBounds.X + ((rclPageBounds.Width - sngNewWidth) / 2)
            rclDrawBounds = New Rectangle(sngNewX, rclPageBounds.Y, sngNewWidth, rclPageBounds.Height)
        End If

        fntPrintFont = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)
        fntBrush = Brushes.Black

        strPrintString = FileName

        ' Header text sits just above the top margin (file name left, project name right), and the
        ' time and page number sit just below the bottom margin.
        fntSizeF = ev.Graphics.MeasureString(strPrintString, fntPrintFont)
        ev.Graphics.DrawString(strPrintString, fntPrintFont, fntBrush, rclPageBounds.Left, rclPageBounds.Top - fntSizeF.Height)
        strPrintString = ThisProject.ProjectData.Name
        fntSizeF = ev.Graphics.MeasureString(strPrintString, fntPrintFont)
        ev.Graphics.DrawString(strPrintString, fntPrintFont, fntBrush, rclPageBounds.Right - fntSizeF.Width, rclPageBounds.Top - fntSizeF.Height)

        strPrintString = DateTime.Now
        fntSizeF = ev.Graphics.MeasureString(strPrintString, fntPrintFont)
        ev.Graphics.DrawString(strPrintString, fntPrintFont, fntBrush, rclPageBounds.Left, rclPageBounds.Bottom)

        strPrintString = "Page 1 of 1"
        fntSizeF = ev.Graphics.MeasureString(strPrintString, fntPrintFont)
        ev.Graphics.DrawString(strPrintString, fntPrintFont, fntBrush, rclPageBounds.Right - fntSizeF.Width, rclPageBounds.Bottom)

        ' The border is hidden only while the chart is drawn to the page, then restored for the
        ' screen.
        Dim bs As Integer = cht.Style.Border.BorderStyle
        cht.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.NoBorders
        cht.Draw(ev.Graphics, rclDrawBounds)
        cht.Style.Border.BorderStyle = bs

        fntPrintFont.Dispose()

        ev.HasMorePages = False
    End Sub
#End Region

    ''' <summary>
    ''' Editing items and their separator are hidden when the grid is read-only; Copy, Find, Select
    ''' All, Print, Excel and Graph stay available.
    ''' </summary>
    Private Sub ContextMenuFG_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuFG.Popup
        mnuFGAdd.Visible = Me.AllowEditing
        mnuFGAppend.Visible = Me.AllowEditing
        mnuFGCut.Visible = Me.AllowEditing
        mnuFGDelete.Visible = Me.AllowEditing
        mnuFGDeleteRows.Visible = Me.AllowEditing
        mnuFGFill.Visible = Me.AllowEditing
        mnuFGInsert.Visible = Me.AllowEditing
        mnuFGMultiply.Visible = Me.AllowEditing
        mnuFGPaste.Visible = Me.AllowEditing
        mnuFGReplace.Visible = Me.AllowEditing
        mnuFGSort.Visible = Me.AllowEditing
        mnuFGSeries.Visible = Me.AllowEditing
        mnuSep12.Visible = Me.AllowEditing

    End Sub

End Class
