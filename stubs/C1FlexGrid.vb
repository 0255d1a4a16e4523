' Stand-in for the ComponentOne FlexGrid grid control (namespace C1.Win.FlexGrid: C1FlexGrid with its rows, columns,
' cells, ranges, styles, cell editors and events), written from the calls the program makes. The grid keeps its cells,
' draws them with scroll bars, lets the user select and type in them, sorts, copies, prints through a PrintDocument
' and saves/loads .xlsx files through EPPlus.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports OfficeOpenXml

Namespace C1.Win.FlexGrid

#Region "Enums"
    Public Enum AllowDraggingEnum : None : End Enum
    Public Enum AllowMergingEnum : None : Spill : End Enum
    Public Enum AllowResizingEnum : None : End Enum
    Public Enum AllowSortingEnum : None : End Enum
    Public Enum AutoSizeFlags : None : SameSize : End Enum
    Public Enum BorderDirEnum : Both : Horizontal : Vertical : End Enum
    Public Enum BorderStyleEnum : None : Flat : End Enum
    Public Enum ClearFlags : All = 7 : End Enum
    Public Enum ColumnPickerSearchMode : [Default] : Contains : End Enum
    Public Enum DrawModeEnum : Normal : OwnerDraw : End Enum
    <Flags> Public Enum FileFlags : None = 0 : IncludeFixedCells = 1 : SelectedRowsOnly = 2 : End Enum
    Public Enum HighLightEnum : Always : Never : End Enum
    Public Enum KeyActionEnum : None : MoveDown : MoveAcross : End Enum
    <Flags> Public Enum PrintGridFlags : None = 0 : FitToPageWidth = 1 : End Enum
    Public Enum SelectionModeEnum : [Default] : Row : RowRange : End Enum
    <Flags> Public Enum SortFlags : Ascending = 1 : End Enum

    ' Value \ 3 is the horizontal part (left, center, right, general), value Mod 3 the vertical one (top, center, bottom).
    Public Enum TextAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterCenter = 4
        CenterBottom = 5
        RightCenter = 7
        RightBottom = 8
        GeneralCenter = 10
        GeneralBottom = 11
    End Enum

    Namespace Util.BaseControls
        Public Enum BorderStyleEnum : None : FixedSingle : End Enum
    End Namespace
#End Region

#Region "Event arguments"
    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs
        Public Property Cancel As Boolean
        Public Sub New(row As Integer, col As Integer)
            MyBase.New(row, col)
        End Sub
    End Class

    ''' <summary>
    ''' These arguments carry only the cell, the Graphics and the bounds. The C1FlexGrid arguments
    ''' also give the cell's Text and Style and a DrawCell method for drawing chosen parts of the
    ''' cell.
    ''' </summary>
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
        Public Property Handled As Boolean
        Public Sub New(row As Integer, col As Integer, g As Graphics, bounds As Rectangle)
            Me.Row = row : Me.Col = col : Me.Graphics = g : Me.Bounds = bounds
        End Sub
    End Class
#End Region

#Region "Styles"
    ''' <summary>A named or unnamed cell style. Values not set here come from the style it is based on, then Normal.</summary>
    Public Class CellStyle
        Friend Owner As CellStyleCollection, BasedOn As CellStyle, BuiltIn As Boolean
        Friend ReadOnly Vals As New Dictionary(Of String, Object)
        Private ReadOnly _border As CellBorder

        Friend Sub New(owner As CellStyleCollection, basedOn As CellStyle)
            Me.Owner = owner : Me.BasedOn = basedOn : _border = New CellBorder(Me)
        End Sub

        ''' <summary>A value set on this style or on the user styles it is based on (built-in styles excluded).</summary>
        Friend Function Find(key As String) As Object
            If Vals.ContainsKey(key) Then Return Vals(key)
            If BasedOn IsNot Nothing AndAlso Not BasedOn.BuiltIn Then Return BasedOn.Find(key)
            Return Nothing
        End Function

        Friend Function GetVal(key As String) As Object
            Dim v = Find(key), s As CellStyle = Me
            If v IsNot Nothing Then Return v
            While s IsNot Nothing AndAlso Not s.BuiltIn
                s = s.BasedOn
            End While
            If s Is Nothing Then s = Owner.Normal
            While s IsNot Nothing
                If s.Vals.ContainsKey(key) Then Return s.Vals(key)
                s = s.BasedOn
            End While
            Return If(key = "Font", Owner.Grid.Font, Nothing)
        End Function

        Friend Sub SetVal(key As String, value As Object)
            Vals(key) = value
            Owner.Grid.Invalidate()
        End Sub

        Public Property BackColor As Color
            Get
                Return GetVal("BackColor")
            End Get
            Set(value As Color)
                SetVal("BackColor", value)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return GetVal("ForeColor")
            End Get
            Set(value As Color)
                SetVal("ForeColor", value)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return GetVal("Font")
            End Get
            Set(value As Font)
                SetVal("Font", value)
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return GetVal("TextAlign")
            End Get
            Set(value As TextAlignEnum)
                SetVal("TextAlign", value)
            End Set
        End Property

        Public Property WordWrap As Boolean
            Get
                Return GetVal("WordWrap")
            End Get
            Set(value As Boolean)
                SetVal("WordWrap", value)
            End Set
        End Property

        ''' <summary>Space between the cell edges and its text.</summary>
        Public Property Margins As Margins
            Get
                Return GetVal("Margins")
            End Get
            Set(value As Margins)
                SetVal("Margins", value)
            End Set
        End Property

        Public ReadOnly Property Border As CellBorder
            Get
                Return _border
            End Get
        End Property
    End Class

    ''' <summary>The border lines of a style: lines on the right (Vertical), at the bottom (Horizontal) or both.</summary>
    Public Class CellBorder
        Private ReadOnly s As CellStyle
        Friend Sub New(style As CellStyle)
            s = style
        End Sub

        Public Property Style As BorderStyleEnum
            Get
                Return s.GetVal("BorderStyle")
            End Get
            Set(value As BorderStyleEnum)
                s.SetVal("BorderStyle", value)
            End Set
        End Property

        Public Property Direction As BorderDirEnum
            Get
                Return s.GetVal("BorderDir")
            End Get
            Set(value As BorderDirEnum)
                s.SetVal("BorderDir", value)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return s.GetVal("BorderWidth")
            End Get
            Set(value As Integer)
                s.SetVal("BorderWidth", value)
            End Set
        End Property
    End Class

    Public Class CellStyleCollection
        Friend ReadOnly Grid As C1FlexGridBase
        Private ReadOnly named As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property Normal As CellStyle
        Public ReadOnly Property EmptyArea As CellStyle
        Friend ReadOnly Fixed As CellStyle

        Friend Sub New(grid As C1FlexGridBase)
            Me.Grid = grid
            Normal = BuiltIn(Nothing, SystemColors.Window, SystemColors.WindowText, Color.Silver)
            Normal.Vals("TextAlign") = TextAlignEnum.GeneralCenter
            Normal.Vals("WordWrap") = False
            Normal.Vals("Margins") = New Margins(2, 2, 1, 1)
            Normal.Vals("BorderStyle") = BorderStyleEnum.Flat
            Normal.Vals("BorderDir") = BorderDirEnum.Both
            Normal.Vals("BorderWidth") = 1
            Fixed = BuiltIn(Normal, SystemColors.Control, SystemColors.ControlText, SystemColors.ControlDark)
            EmptyArea = BuiltIn(Normal, SystemColors.AppWorkspace, SystemColors.WindowText, SystemColors.ControlDark)
        End Sub

        Private Function BuiltIn(basedOn As CellStyle, back As Color, fore As Color, line As Color) As CellStyle
            Dim s As New CellStyle(Me, basedOn) With {.BuiltIn = True}
            s.Vals("BackColor") = back : s.Vals("ForeColor") = fore : s.Vals("LineColor") = line
            Return s
        End Function

        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                named.TryGetValue(name, s)
                Return s
            End Get
        End Property

        ''' <summary>Adds (or replaces) a named style based on basedOn, or on Normal.</summary>
        Public Function Add(name As String, Optional basedOn As CellStyle = Nothing) As CellStyle
            Dim s = NewStyle(basedOn)
            named(name) = s
            Return s
        End Function

        Friend Function NewStyle(basedOn As CellStyle) As CellStyle
            Return New CellStyle(Me, If(basedOn, Normal))
        End Function
    End Class

    Public Class ColumnPickerInfo
        Public Property SearchMode As ColumnPickerSearchMode
        Public Property ShowColumnMenuItem As Boolean = True
        Public Property ShowToolButton As Boolean = True
    End Class
#End Region

#Region "Rows, columns and ranges"
    Public Class Column
        Private ReadOnly grid As C1FlexGridBase
        Private _width As Integer = -1, _visible As Boolean = True
        Friend StyleFixed As CellStyle
        Public Property AllowEditing As Boolean = True
        Public Property AllowSorting As Boolean = True
        Public Property ComboList As String = ""
        Public Property DataType As Type
        Public Property EditMask As String = ""
        Public Property Style As CellStyle

        Friend Sub New(grid As C1FlexGridBase)
            Me.grid = grid
        End Sub

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : grid.Invalidate()
            End Set
        End Property

        ''' <summary>-1 means the collection's DefaultSize.</summary>
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : grid.Invalidate()
            End Set
        End Property

        Public Property WidthDisplay As Integer
            Get
                Return If(_width < 0, grid.Cols.DefaultSize, _width)
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return If(Style, grid.Styles.Normal).TextAlign
            End Get
            Set(value As TextAlignEnum)
                If Style Is Nothing Then Style = grid.Styles.NewStyle(Nothing)
                Style.TextAlign = value
            End Set
        End Property

        Public Property TextAlignFixed As TextAlignEnum
            Get
                Return If(StyleFixed, grid.Styles.Fixed).TextAlign
            End Get
            Set(value As TextAlignEnum)
                If StyleFixed Is Nothing Then StyleFixed = grid.Styles.NewStyle(Nothing)
                StyleFixed.TextAlign = value
            End Set
        End Property
    End Class

    Public Class Node
        Private ReadOnly grid As C1FlexGridBase
        Private _collapsed As Boolean
        Public Property Level As Integer
        Friend Sub New(grid As C1FlexGridBase)
            Me.grid = grid
        End Sub

        ''' <summary>A collapsed node hides the rows below it up to the next node of the same or a lower level.</summary>
        Public Property Collapsed As Boolean
            Get
                Return _collapsed
            End Get
            Set(value As Boolean)
                _collapsed = value : grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class Row
        Private ReadOnly grid As C1FlexGridBase
        Private _height As Integer = -1, _node As Node
        Friend ReadOnly Data As New Dictionary(Of Integer, Object)
        Friend CellStyles As Dictionary(Of Integer, CellStyle)
        Public Property AllowEditing As Boolean = True
        Public Property IsNode As Boolean
        Public Property Style As CellStyle
        Public Property StyleFixed As CellStyle

        Friend Sub New(grid As C1FlexGridBase)
            Me.grid = grid
        End Sub

        ''' <summary>-1 means the collection's DefaultSize.</summary>
        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                _height = value : grid.Invalidate()
            End Set
        End Property

        Public Property HeightDisplay As Integer
            Get
                Return If(_height < 0, grid.Rows.DefaultSize, _height)
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property

        Public ReadOnly Property Node As Node
            Get
                If _node Is Nothing Then _node = New Node(grid)
                Return _node
            End Get
        End Property
    End Class

    ''' <summary>What the rows and the columns share: the list, the fixed count and the default size.</summary>
    Public MustInherit Class GridLineCollection(Of T)
        Protected ReadOnly grid As C1FlexGridBase
        Friend ReadOnly List As New List(Of T)
        Protected _fixed As Integer = 1, _size As Integer

        Friend Sub New(grid As C1FlexGridBase, size As Integer)
            Me.grid = grid
            _size = size
        End Sub

        Public MustOverride Property Count As Integer

        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                If value > List.Count Then Count = value
                _fixed = Math.Max(0, value) : grid.Changed()
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return _size
            End Get
            Set(value As Integer)
                _size = value : grid.Invalidate()
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return List(index)
            End Get
        End Property
    End Class

    Public Class RowCollection
        Inherits GridLineCollection(Of Row)

        Friend Sub New(grid As C1FlexGridBase)
            MyBase.New(grid, 18)
        End Sub

        ''' <summary>Setting it adds empty rows at the bottom or drops the last ones.</summary>
        Public Overrides Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                value = Math.Max(0, value)
                While List.Count < value
                    List.Add(New Row(grid))
                End While
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                _fixed = Math.Min(_fixed, value)
                grid.Changed()
            End Set
        End Property

        Public Function Add() As Row
            Count += 1
            Return List(List.Count - 1)
        End Function

        Public Sub Remove(index As Integer)
            List.RemoveAt(index)
            _fixed = Math.Min(_fixed, List.Count)
            grid.Changed()
        End Sub
    End Class

    Public Class ColumnCollection
        Inherits GridLineCollection(Of Column)

        Friend Sub New(grid As C1FlexGridBase)
            MyBase.New(grid, 75)
        End Sub

        ''' <summary>Setting it adds empty columns at the right or drops the last ones with their cells.</summary>
        Public Overrides Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                value = Math.Max(0, value)
                While List.Count < value
                    List.Add(New Column(grid))
                End While
                If List.Count > value Then
                    List.RemoveRange(value, List.Count - value)
                    For Each rw In grid.Rows.List
                        For Each k In rw.Data.Keys.Where(Function(c) c >= value).ToList()
                            rw.Data.Remove(k)
                        Next
                        If rw.CellStyles IsNot Nothing Then
                            For Each k In rw.CellStyles.Keys.Where(Function(c) c >= value).ToList()
                                rw.CellStyles.Remove(k)
                            Next
                        End If
                    Next
                End If
                _fixed = Math.Min(_fixed, value)
                grid.Changed()
            End Set
        End Property
    End Class

    ''' <summary>A block of cells from (r1, c1) to (r2, c2); the corners may be given in any order.</summary>
    Public Structure CellRange
        Friend Grid As C1FlexGridBase
        Public r1, c1, r2, c2 As Integer

        Friend Sub New(grid As C1FlexGridBase, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Me.Grid = grid : r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub

        Public ReadOnly Property TopRow As Integer
            Get
                Return Math.Min(r1, r2)
            End Get
        End Property

        Public ReadOnly Property BottomRow As Integer
            Get
                Return Math.Max(r1, r2)
            End Get
        End Property

        Public ReadOnly Property LeftCol As Integer
            Get
                Return Math.Min(c1, c2)
            End Get
        End Property

        Public ReadOnly Property RightCol As Integer
            Get
                Return Math.Max(c1, c2)
            End Get
        End Property

        ''' <summary>The style of the top-left cell; setting it gives every cell of the range that style.</summary>
        Public Property Style As CellStyle
            Get
                Return Grid.GetCellStyle(TopRow, LeftCol)
            End Get
            Set(value As CellStyle)
                For r = TopRow To BottomRow
                    For c = LeftCol To RightCol
                        Grid.SetCellStyle(r, c, value)
                    Next
                Next
            End Set
        End Property

        ''' <summary>A new unnamed style (based on the range's present style) given to every cell of the range.</summary>
        Public ReadOnly Property StyleNew As CellStyle
            Get
                Dim s = Grid.Styles.NewStyle(Style)
                For r = TopRow To BottomRow
                    For c = LeftCol To RightCol
                        Grid.SetCellStyle(r, c, s)
                    Next
                Next
                Return s
            End Get
        End Property

        Public Property Clip As String
            Get
                Return Grid.RangeClip(Me, Grid.ColSep, Grid.RowSep)
            End Get
            Set(value As String)
                Grid.SetRangeClip(Me, value)
            End Set
        End Property
    End Structure
#End Region

#Region "Grid"
    ''' <summary>The grid control: cells, selection, drawing, scrolling, keyboard and mouse, and the cell editor.</summary>
    Public Class C1FlexGridBase
        Inherits Control

        Private ReadOnly _rows As RowCollection, _cols As ColumnCollection, _styles As CellStyleCollection
        Private _row, _col, _rowSel, _colSel As Integer
        Private topRow, leftCol, cw, ch As Integer  ' first scrollable row/column shown; size of the cell area
        Private ReadOnly vBar As New VScrollBar, hBar As New HScrollBar
        Private syncing, dragging, ending As Boolean
        Private _clipSep As String = vbTab & vbCr, _colInfo As String = ""
        Private _editor As Control, editRow, editCol As Integer

        Public Event AfterEdit(sender As Object, e As RowColEventArgs)
        Public Event SetupEditor(sender As Object, e As RowColEventArgs)
        Public Event ValidateEdit(sender As Object, e As ValidateEditEventArgs)
        Public Event OwnerDrawCell(sender As Object, e As OwnerDrawCellEventArgs)
        Public Event RowColChange As EventHandler

        Public Property AllowEditing As Boolean = True
        ''' <summary>
        ''' AllowDragging, AllowMerging, AllowResizing and AllowSorting are only stored here.
        ''' Nothing reads the first three or the fourth, and AllowMerging counts only as Spill,
        ''' which lets text run into empty neighbours. In C1FlexGrid these settings let the user
        ''' drag, resize, sort by header click and merge cells. In this stub a header click only
        ''' selects the row or column.
        ''' </summary>
        Public Property AllowDragging As AllowDraggingEnum
        Public Property AllowMerging As AllowMergingEnum
        Public Property AllowResizing As AllowResizingEnum
        Public Property AllowSorting As AllowSortingEnum
        Public Property AutoClipboard As Boolean
        Public Property DrawMode As DrawModeEnum
        Public Property ExtendLastCol As Boolean
        Public Property HighLight As HighLightEnum
        Public Property KeyActionEnter As KeyActionEnum = KeyActionEnum.MoveDown
        Public Property KeyActionTab As KeyActionEnum
        Public Property SelectionMode As SelectionModeEnum
        ''' <summary>
        ''' Stored but never read: the stub always draws text with Graphics.DrawString. In
        ''' C1FlexGrid this property chooses between that and TextRenderer drawing.
        ''' </summary>
        Public Property UseCompatibleTextRendering As Boolean
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Public Property ScrollBars As ScrollBars = System.Windows.Forms.ScrollBars.Both
        ''' <summary>
        ''' Only holds the settings: the stub shows no column picker or tool button, unlike
        ''' C1FlexGrid, which uses these values for its column picker.
        ''' </summary>
        Public ReadOnly Property ColumnPickerInfo As New ColumnPickerInfo
        Public ReadOnly Property PrintParameters As GridPrinter

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            _styles = New CellStyleCollection(Me)
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            _rows.Count = 50 : _cols.Count = 10
            _row = 1 : _col = 1 : _rowSel = 1 : _colSel = 1
            vBar.Visible = False : hBar.Visible = False
            AddHandler vBar.ValueChanged, Sub() BarMoved(True)
            AddHandler hBar.ValueChanged, Sub() BarMoved(False)
            Controls.Add(vBar) : Controls.Add(hBar)
            PrintParameters = New GridPrinter(Me)
        End Sub

#Region "Collections and cells"
        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        ''' <summary>"count,fixed,,,,default width,Columns:" then tab-separated "n{Caption:"text";}" entries.</summary>
        Public Property ColumnInfo As String
            Get
                Return _colInfo
            End Get
            Set(value As String)
                _colInfo = If(value, "")
                Dim parts = _colInfo.Split(New String() {"Columns:"}, 2, StringSplitOptions.None), head = parts(0).Split(","c)
                If head.Length > 1 Then _cols.Count = CInt(Val(head(0))) : _cols.Fixed = CInt(Val(head(1)))
                If head.Length > 5 AndAlso Val(head(5)) > 0 Then _cols.DefaultSize = CInt(Val(head(5)))
                If parts.Length < 2 OrElse _rows.Count = 0 Then Return
                For Each entry In parts(1).Split(ControlChars.Tab)
                    Dim b = entry.IndexOf("{"c), k = entry.IndexOf("Caption:""")
                    If b > 0 AndAlso k > b Then
                        Dim c = CInt(Val(entry.Substring(0, b))), s = entry.Substring(k + 9)
                        If c < _cols.Count Then SetData(0, c, s.Substring(0, Math.Max(0, s.IndexOf(""""c))), False)
                    End If
                Next
            End Set
        End Property

        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(value As Object)
                SetData(row, col, value)
            End Set
        End Property

        Public Function GetData(row As Integer, col As Integer) As Object
            Dim v As Object = Nothing
            If row >= 0 AndAlso row < _rows.Count Then _rows.List(row).Data.TryGetValue(col, v)
            Return v
        End Function

        ''' <summary>Stores a value; with coerce it is first converted to the column's DataType where it converts.</summary>
        Public Function SetData(row As Integer, col As Integer, value As Object, Optional coerce As Boolean = True) As Boolean
            If row < 0 OrElse row >= _rows.Count OrElse col < 0 OrElse col >= _cols.Count Then
                Throw New ArgumentOutOfRangeException(NameOf(row), $"Cell ({row}, {col}) is outside the grid.")
            End If
            ' A value that fails to convert is stored unchanged, because CoerceValue gives back
            ' its input on any exception. SetData then still returns True. C1FlexGrid instead
            ' reports a failed conversion rather than keeping the raw value.
            If coerce Then value = CoerceValue(value, _cols(col).DataType)
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                _rows.List(row).Data.Remove(col)
            Else
                _rows.List(row).Data(col) = value
            End If
            Invalidate()
            Return True
        End Function

        Private Shared Function CoerceValue(v As Object, t As Type) As Object
            If v Is Nothing OrElse t Is Nothing OrElse t Is GetType(Object) OrElse t.IsInstanceOfType(v) Then Return v
            If TypeOf v Is String AndAlso CStr(v).Trim() = "" Then Return If(t Is GetType(String), v, Nothing)
            Try
                Return Convert.ChangeType(v, t, Globalization.CultureInfo.CurrentCulture)
            Catch
                Return v
            End Try
        End Function

        Public Function GetDataDisplay(row As Integer, col As Integer) As String
            Dim v = GetData(row, col)
            Return If(v Is Nothing, "", Convert.ToString(v, Globalization.CultureInfo.CurrentCulture))
        End Function

        ''' <summary>Clears the cell values.</summary>
        Public Sub Clear()
            For Each rw In _rows.List
                rw.Data.Clear()
            Next
            Invalidate()
        End Sub

        ''' <summary>Clears the cell values and the cell styles.</summary>
        Public Sub Clear(flags As ClearFlags)
            ' The flags argument is ignored: cell values and every cell style are always cleared.
            ' C1FlexGrid clears only the parts the flags name, though All, the only value defined
            ' here, asks for all of them.
            Clear()
            For Each rw In _rows.List
                rw.CellStyles = Nothing
            Next
        End Sub

        Public Function GetCellRange(row As Integer, col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function

        Public Function GetCellRange(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        Public Sub SetCellStyle(row As Integer, col As Integer, style As CellStyle)
            If row < 0 OrElse row >= _rows.Count Then Return
            Dim rw = _rows.List(row)
            If rw.CellStyles Is Nothing Then rw.CellStyles = New Dictionary(Of Integer, CellStyle)
            If style Is Nothing Then rw.CellStyles.Remove(col) Else rw.CellStyles(col) = style
            Invalidate()
        End Sub

        Friend Function GetCellStyle(row As Integer, col As Integer) As CellStyle
            Dim s As CellStyle = Nothing
            If row >= 0 AndAlso row < _rows.Count AndAlso _rows.List(row).CellStyles IsNot Nothing Then _rows.List(row).CellStyles.TryGetValue(col, s)
            Return s
        End Function

        Friend Function IsFixed(row As Integer, col As Integer) As Boolean
            Return row < _rows.Fixed OrElse col < _cols.Fixed
        End Function

        ''' <summary>A style value of one cell: its own style, then its row's, then its column's, then Fixed or Normal.</summary>
        Friend Function StyleVal(row As Integer, col As Integer, key As String) As Object
            Dim fx = IsFixed(row, col), rw = _rows.List(row), cm = _cols.List(col)
            For Each s In {GetCellStyle(row, col), If(fx, rw.StyleFixed, Nothing), rw.Style, If(fx, cm.StyleFixed, Nothing), cm.Style}
                Dim v = s?.Find(key)
                If v IsNot Nothing Then Return v
            Next
            Return If(fx, _styles.Fixed, _styles.Normal).GetVal(key)
        End Function

        ''' <summary>Called by the collections when rows or columns come or go.</summary>
        Friend Sub Changed()
            If _rows Is Nothing OrElse _cols Is Nothing Then Return
            _row = Math.Min(_row, _rows.Count - 1) : _rowSel = Math.Min(_rowSel, _rows.Count - 1)
            _col = Math.Min(_col, _cols.Count - 1) : _colSel = Math.Min(_colSel, _cols.Count - 1)
            If _editor IsNot Nothing AndAlso (editRow >= _rows.Count OrElse editCol >= _cols.Count) Then EndEdit(True)
            Invalidate()
        End Sub
#End Region

#Region "Selection and clipboard"
        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                MoveTo(value, _col, value, _col)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(value As Integer)
                MoveTo(_row, value, _row, value)
            End Set
        End Property

        Public Property RowSel As Integer
            Get
                Return _rowSel
            End Get
            Set(value As Integer)
                MoveTo(_row, _col, value, _colSel)
            End Set
        End Property

        Public Property ColSel As Integer
            Get
                Return _colSel
            End Get
            Set(value As Integer)
                MoveTo(_row, _col, _rowSel, value)
            End Set
        End Property

        Public ReadOnly Property Selection As CellRange
            Get
                Dim s As New CellRange(Me, _row, _col, _rowSel, _colSel)
                If SelectionMode <> SelectionModeEnum.Default Then s.c1 = _cols.Fixed : s.c2 = _cols.Count - 1
                Return s
            End Get
        End Property

        Public Overloads Sub [Select](row As Integer, col As Integer, Optional show As Boolean = False)
            [Select](row, col, row, col, show)
        End Sub

        Public Overloads Sub [Select](row As Integer, col As Integer, rowSel As Integer, colSel As Integer, Optional show As Boolean = False)
            MoveTo(row, col, rowSel, colSel)
            If show Then ShowCell(rowSel, colSel)
        End Sub

        Public Overloads Sub [Select](range As CellRange, Optional show As Boolean = False)
            [Select](range.r1, range.c1, range.r2, range.c2, show)
        End Sub

        ''' <summary>Moves the cursor cell (row, col) and the other corner of the selection; raises RowColChange on a move.</summary>
        Private Sub MoveTo(r As Integer, c As Integer, rs As Integer, cs As Integer)
            If SelectionMode = SelectionModeEnum.Row Then rs = r
            Dim moved = r <> _row OrElse c <> _col
            _row = r : _col = c : _rowSel = rs : _colSel = cs
            Invalidate()
            If moved Then RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Column then row separator used by Clip (first and second character).</summary>
        Public Property ClipSeparators As String
            Get
                Return _clipSep
            End Get
            Set(value As String)
                _clipSep = If(String.IsNullOrEmpty(value), vbTab & vbCr, value)
            End Set
        End Property

        Friend ReadOnly Property ColSep As String
            Get
                Return _clipSep.Substring(0, 1)
            End Get
        End Property

        Friend ReadOnly Property RowSep As String
            Get
                Return If(_clipSep.Length > 1, _clipSep.Substring(1, 1), vbCr)
            End Get
        End Property

        ''' <summary>The selected cells as text, columns and rows joined by ClipSeparators; setting it fills the selection.</summary>
        Public Property Clip As String
            Get
                Return RangeClip(Selection, ColSep, RowSep)
            End Get
            Set(value As String)
                SetRangeClip(Selection, value)
            End Set
        End Property

        Friend Function RangeClip(rg As CellRange, colSep As String, rowSep As String) As String
            Dim sb As New Text.StringBuilder
            For r = rg.TopRow To Math.Min(rg.BottomRow, _rows.Count - 1)
                If r > rg.TopRow Then sb.Append(rowSep)
                For c = rg.LeftCol To Math.Min(rg.RightCol, _cols.Count - 1)
                    If c > rg.LeftCol Then sb.Append(colSep)
                    sb.Append(GetDataDisplay(r, c))
                Next
            Next
            Return sb.ToString()
        End Function

        Friend Sub SetRangeClip(rg As CellRange, text As String)
            Dim lines = If(text, "").Split(RowSep(0))
            For i = 0 To lines.Length - 1
                Dim r = rg.TopRow + i
                If r > rg.BottomRow OrElse r >= _rows.Count Then Exit For
                Dim cells = lines(i).TrimStart(ControlChars.Lf).Split(ColSep(0))
                For j = 0 To cells.Length - 1
                    Dim c = rg.LeftCol + j
                    If c > rg.RightCol OrElse c >= _cols.Count Then Exit For
                    SetData(r, c, cells(j))
                Next
            Next
        End Sub
#End Region

#Region "Layout and drawing"
        ''' <summary>Which rows are hidden under a collapsed node.</summary>
        Private Function HiddenRows() As Boolean()
            Dim h(_rows.Count - 1) As Boolean, hideBelow = -1
            For i = 0 To _rows.Count - 1
                Dim rw = _rows.List(i)
                If rw.IsNode Then
                    If hideBelow >= 0 AndAlso rw.Node.Level > hideBelow Then h(i) = True : Continue For
                    hideBelow = If(rw.Node.Collapsed, rw.Node.Level, -1)
                Else
                    h(i) = hideBelow >= 0
                End If
            Next
            Return h
        End Function

        Private Function Ext(rowsAxis As Boolean, i As Integer, hidden As Boolean()) As Integer
            If rowsAxis Then Return If(hidden(i), 0, Math.Max(0, _rows.List(i).HeightDisplay))
            Return If(_cols.List(i).Visible, Math.Max(0, _cols.List(i).WidthDisplay), 0)
        End Function

        ''' <summary>{index, position, extent} of the fixed rows (or columns), then of the others from first on, while they fit in size.</summary>
        Private Function Strip(rowsAxis As Boolean, first As Integer, size As Integer, hidden As Boolean()) As List(Of Integer())
            Dim res As New List(Of Integer()), pos = 0, i = 0
            Dim n = If(rowsAxis, _rows.Count, _cols.Count), nf = Math.Min(n, If(rowsAxis, _rows.Fixed, _cols.Fixed))
            While i < n AndAlso pos < size
                If i = nf Then i = Math.Max(i, first)
                If i >= n Then Exit While
                Dim e = Ext(rowsAxis, i, hidden)
                If e > 0 OrElse Not rowsAxis Then res.Add({i, pos, e})
                pos += e : i += 1
            End While
            If Not rowsAxis AndAlso ExtendLastCol AndAlso res.Count > 0 AndAlso res.Last()(0) = n - 1 Then
                res.Last()(2) = Math.Max(res.Last()(2), size - res.Last()(1))
            End If
            Return res
        End Function

        Private Function RowStrip() As List(Of Integer())
            Return Strip(True, topRow, ch, HiddenRows())
        End Function

        Private Function ColStrip() As List(Of Integer())
            Return Strip(False, leftCol, cw, Nothing)
        End Function

        ''' <summary>Works out the cell area and shows the scroll bars that are needed.</summary>
        Private Sub UpdateScrollBars()
            If syncing Then Return
            syncing = True
            Dim hidden = HiddenRows(), totH = 0, totW = 0
            For i = 0 To _rows.Count - 1 : totH += Ext(True, i, hidden) : Next
            For i = 0 To _cols.Count - 1 : totW += Ext(False, i, hidden) : Next
            Dim w = ClientSize.Width, h = ClientSize.Height
            Dim canV = (ScrollBars And System.Windows.Forms.ScrollBars.Vertical) <> 0, canH = (ScrollBars And System.Windows.Forms.ScrollBars.Horizontal) <> 0
            Dim needV = canV AndAlso totH > h, needH = canH AndAlso totW > w - If(needV, vBar.Width, 0)
            If needH AndAlso Not needV Then needV = canV AndAlso totH > h - hBar.Height
            cw = w - If(needV, vBar.Width, 0) : ch = h - If(needH, hBar.Height, 0)
            topRow = SetBar(vBar, needV, True, ch, topRow, hidden)
            leftCol = SetBar(hBar, needH, False, cw, leftCol, hidden)
            vBar.SetBounds(cw, 0, vBar.Width, ch) : hBar.SetBounds(0, ch, cw, hBar.Height)
            syncing = False
        End Sub

        Private Function SetBar(bar As ScrollBar, need As Boolean, rowsAxis As Boolean, size As Integer, first As Integer, hidden As Boolean()) As Integer
            Dim n = If(rowsAxis, _rows.Count, _cols.Count), nf = Math.Min(n, If(rowsAxis, _rows.Fixed, _cols.Fixed))
            Dim avail = size, lastFirst = n, used = 0
            For i = 0 To nf - 1 : avail -= Ext(rowsAxis, i, hidden) : Next
            While lastFirst > nf AndAlso used + Ext(rowsAxis, lastFirst - 1, hidden) <= avail
                lastFirst -= 1 : used += Ext(rowsAxis, lastFirst, hidden)
            End While
            If lastFirst >= n Then lastFirst = Math.Max(nf, n - 1)
            first = If(lastFirst <= nf, nf, Math.Max(nf, Math.Min(first, lastFirst)))
            bar.Visible = need AndAlso lastFirst > nf
            If bar.Visible Then
                bar.Minimum = nf : bar.Maximum = n - 1 : bar.LargeChange = Math.Max(1, n - lastFirst) : bar.SmallChange = 1
                bar.Value = first
            End If
            Return first
        End Function

        Private Sub BarMoved(vertical As Boolean)
            If syncing Then Return
            EndEdit(False)
            If vertical Then topRow = vBar.Value Else leftCol = hBar.Value
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            UpdateScrollBars()
            Using b As New SolidBrush(_styles.EmptyArea.BackColor)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
            DrawCells(e.Graphics, RowStrip(), ColStrip(), True)
            If HighLight <> HighLightEnum.Never AndAlso _editor Is Nothing AndAlso _row >= 0 AndAlso _col >= 0 Then
                Dim rc = CellRect(_row, _col)
                If Not rc.IsEmpty Then
                    Using p As New Pen(SystemColors.Highlight, 2)
                        e.Graphics.DrawRectangle(p, rc.X + 1, rc.Y + 1, rc.Width - 2, rc.Height - 2)
                    End Using
                End If
            End If
            If BorderStyle <> Util.BaseControls.BorderStyleEnum.None Then
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            End If
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Draws the given cells: backgrounds and borders first, then texts, so text may spill over empty cells.</summary>
        Friend Sub DrawCells(g As Graphics, rl As List(Of Integer()), cl As List(Of Integer()), screen As Boolean)
            Dim sel = Selection
            For Each ri In rl
                For Each ci In cl
                    Dim r = ri(0), c = ci(0), rc As New Rectangle(ci(1), ri(1), ci(2), ri(2))
                    Using b As New SolidBrush(If(Highlighted(r, c, sel, screen), SystemColors.Highlight, CType(StyleVal(r, c, "BackColor"), Color)))
                        g.FillRectangle(b, rc)
                    End Using
                    If CType(StyleVal(r, c, "BorderStyle"), BorderStyleEnum) <> BorderStyleEnum.None AndAlso rc.Width > 0 Then
                        Dim dir As BorderDirEnum = StyleVal(r, c, "BorderDir")
                        Using p As New Pen(CType(StyleVal(r, c, "LineColor"), Color), Math.Max(1, CInt(StyleVal(r, c, "BorderWidth"))))
                            If dir <> BorderDirEnum.Horizontal Then g.DrawLine(p, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
                            If dir <> BorderDirEnum.Vertical Then g.DrawLine(p, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
                        End Using
                    End If
                Next
            Next
            For Each ri In rl
                For k = 0 To cl.Count - 1
                    Dim r = ri(0), c = cl(k)(0), rc As New Rectangle(cl(k)(1), ri(1), cl(k)(2), ri(2))
                    Dim s = GetDataDisplay(r, c), fnt As Font = StyleVal(r, c, "Font")
                    If s <> "" AndAlso AllowMerging = AllowMergingEnum.Spill AndAlso Not CBool(StyleVal(r, c, "WordWrap")) Then
                        Dim need = g.MeasureString(s, fnt).Width + 6, j = k + 1
                        While rc.Width < need AndAlso j < cl.Count AndAlso GetDataDisplay(r, cl(j)(0)) = ""
                            rc.Width += cl(j)(2) : j += 1
                        End While
                    End If
                    ' Unlike C1FlexGrid, the event comes after the background and border of every
                    ' cell are already painted. Setting Handled therefore skips only the tree
                    ' button and the text, not the cell's background.
                    If DrawMode = DrawModeEnum.OwnerDraw Then
                        Dim oe As New OwnerDrawCellEventArgs(r, c, g, rc)
                        RaiseEvent OwnerDrawCell(Me, oe)
                        If oe.Handled Then Continue For
                    End If
                    If c = 0 AndAlso _rows.List(r).IsNode Then
                        Dim x = rc.X + 3 + _rows.List(r).Node.Level * 10, y = rc.Y + (rc.Height - 9) \ 2
                        g.DrawRectangle(SystemPens.ControlDark, x, y, 8, 8)
                        g.DrawLine(SystemPens.ControlText, x + 2, y + 4, x + 6, y + 4)
                        If _rows.List(r).Node.Collapsed Then g.DrawLine(SystemPens.ControlText, x + 4, y + 2, x + 4, y + 6)
                        rc = Rectangle.FromLTRB(x + 12, rc.Top, rc.Right, rc.Bottom)
                    End If
                    If s <> "" Then DrawText(g, s, r, c, rc, fnt, Highlighted(r, c, sel, screen))
                Next
            Next
        End Sub

        Private Function Highlighted(r As Integer, c As Integer, sel As CellRange, screen As Boolean) As Boolean
            Return screen AndAlso HighLight <> HighLightEnum.Never AndAlso Not IsFixed(r, c) AndAlso Not (r = _row AndAlso c = _col) AndAlso
                r >= sel.TopRow AndAlso r <= sel.BottomRow AndAlso c >= sel.LeftCol AndAlso c <= sel.RightCol
        End Function

        Private Sub DrawText(g As Graphics, s As String, r As Integer, c As Integer, rc As Rectangle, fnt As Font, hl As Boolean)
            Dim ta As Integer = CType(StyleVal(r, c, "TextAlign"), TextAlignEnum), h = ta \ 3, m As Margins = StyleVal(r, c, "Margins")
            If h = 3 Then h = If(IsNumeric(GetData(r, c)), 2, 0)
            Using sf As New StringFormat With {.Alignment = CType(h, StringAlignment), .LineAlignment = CType(ta Mod 3, StringAlignment)},
                    b As New SolidBrush(If(hl, SystemColors.HighlightText, CType(StyleVal(r, c, "ForeColor"), Color)))
                If Not CBool(StyleVal(r, c, "WordWrap")) Then sf.FormatFlags = StringFormatFlags.NoWrap
                g.DrawString(s, fnt, b, New RectangleF(rc.X + m.Left, rc.Y + m.Top, rc.Width - m.Left - m.Right, rc.Height - m.Top - m.Bottom), sf)
            End Using
        End Sub

        Private Function CellRect(r As Integer, c As Integer) As Rectangle
            UpdateScrollBars()
            Dim a = RowStrip().Find(Function(t) t(0) = r), b = ColStrip().Find(Function(t) t(0) = c)
            If a Is Nothing OrElse b Is Nothing Then Return Rectangle.Empty
            Return New Rectangle(b(1), a(1), Math.Min(b(2), cw - b(1)), Math.Min(a(2), ch - a(1)))
        End Function

        Private Sub HitTest(pt As Point, ByRef r As Integer, ByRef c As Integer)
            r = -1 : c = -1
            If pt.X >= cw OrElse pt.Y >= ch Then Return
            For Each t In RowStrip()
                If pt.Y >= t(1) AndAlso pt.Y < t(1) + t(2) Then r = t(0)
            Next
            For Each t In ColStrip()
                If pt.X >= t(1) AndAlso pt.X < t(1) + t(2) Then c = t(0)
            Next
        End Sub

        ''' <summary>Scrolls so that the cell is wholly in view.</summary>
        Private Sub ShowCell(r As Integer, c As Integer)
            UpdateScrollBars()
            If r >= _rows.Fixed AndAlso r < _rows.Count Then
                If r < topRow Then topRow = r
                While topRow < r AndAlso Not RowStrip().Exists(Function(t) t(0) = r AndAlso t(1) + t(2) <= ch)
                    topRow += 1
                End While
            End If
            If c >= _cols.Fixed AndAlso c < _cols.Count Then
                If c < leftCol Then leftCol = c
                While leftCol < c AndAlso Not ColStrip().Exists(Function(t) t(0) = c AndAlso t(1) + t(2) <= cw)
                    leftCol += 1
                End While
            End If
            UpdateScrollBars()
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateScrollBars()
            If _editor IsNot Nothing Then _editor.Bounds = CellRect(editRow, editCol)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub
#End Region

#Region "Mouse and keyboard"
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Not Focused AndAlso _editor Is Nothing Then Focus()
            If e.Button <> MouseButtons.Left OrElse Not EndEdit(False) Then Return
            Dim r, c As Integer
            HitTest(e.Location, r, c)
            If r < 0 OrElse c < 0 Then Return
            Dim rw = _rows.List(r)
            If c = 0 AndAlso rw.IsNode AndAlso e.X < CellRect(r, 0).X + 14 + rw.Node.Level * 10 Then
                rw.Node.Collapsed = Not rw.Node.Collapsed : UpdateScrollBars() : Return
            End If
            If r < _rows.Fixed AndAlso c >= _cols.Fixed AndAlso _rows.Count > _rows.Fixed Then
                MoveTo(_rows.Fixed, c, _rows.Count - 1, c)              ' column header: the whole column
            ElseIf c < _cols.Fixed AndAlso r >= _rows.Fixed AndAlso _cols.Count > _cols.Fixed Then
                MoveTo(r, _cols.Fixed, r, _cols.Count - 1)              ' row header: the whole row
            ElseIf Not IsFixed(r, c) Then
                If (ModifierKeys And Keys.Shift) <> 0 Then MoveTo(_row, _col, r, c) Else MoveTo(r, c, r, c)
                dragging = True
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not dragging OrElse e.Button <> MouseButtons.Left Then Return
            Dim r, c As Integer
            HitTest(e.Location, r, c)
            If r >= _rows.Fixed AndAlso c >= _cols.Fixed AndAlso (r <> _rowSel OrElse c <> _colSel) Then MoveTo(_row, _col, r, c)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            dragging = False
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            Dim r, c As Integer
            HitTest(PointToClient(MousePosition), r, c)
            If r = _row AndAlso c = _col Then BeginEdit(Nothing)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not vBar.Visible OrElse Not EndEdit(False) Then Return
            topRow -= Math.Sign(e.Delta) * 3
            UpdateScrollBars() : Invalidate()
        End Sub

        ''' <summary>Typed characters start an edit, so they reach the grid before any label's mnemonic.</summary>
        Protected Overrides Function IsInputChar(charCode As Char) As Boolean
            Return True
        End Function

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.Escape
                    Return True
                Case Keys.Tab
                    Return KeyActionTab <> KeyActionEnum.None AndAlso (keyData And (Keys.Control Or Keys.Alt)) = 0
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim page = Math.Max(1, RowStrip().Count - _rows.Fixed - 1)
            Select Case e.KeyCode
                Case Keys.Up : MoveBy(-1, 0, e.Shift)
                Case Keys.Down : MoveBy(1, 0, e.Shift)
                Case Keys.Left : MoveBy(0, -1, e.Shift)
                Case Keys.Right : MoveBy(0, 1, e.Shift)
                Case Keys.PageUp : MoveBy(-page, 0, e.Shift)
                Case Keys.PageDown : MoveBy(page, 0, e.Shift)
                Case Keys.Home : MoveBy(0, -_cols.Count, e.Shift)
                Case Keys.End : MoveBy(0, _cols.Count, e.Shift)
                Case Keys.Tab : KeyAction(KeyActionTab, e.Shift)
                Case Keys.Enter : KeyAction(KeyActionEnter, e.Shift)
                Case Keys.F2 : BeginEdit(Nothing)
                ' Only Ctrl+C is handled, copying the selection with tabs and CRLF rather than
                ' ClipSeparators. With AutoClipboard on, C1FlexGrid also handles cut, paste and
                ' delete keys.
                Case Keys.C
                    If Not (e.Control AndAlso AutoClipboard) Then Return
                    Clipboard.SetDataObject(RangeClip(Selection, vbTab, vbCrLf), True)
                Case Else
                    Return
            End Select
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Return
            BeginEdit(e.KeyChar.ToString())
            e.Handled = True
        End Sub

        Private Sub MoveBy(dr As Integer, dc As Integer, extend As Boolean)
            If _rows.Count <= _rows.Fixed OrElse _cols.Count <= _cols.Fixed Then Return
            Dim hidden = HiddenRows(), stepR = If(dr < 0, -1, 1)
            Dim r = Math.Max(_rows.Fixed, Math.Min(_rows.Count - 1, If(extend, _rowSel, _row) + dr))
            Dim c = Math.Max(_cols.Fixed, Math.Min(_cols.Count - 1, If(extend, _colSel, _col) + dc))
            While hidden(r) AndAlso r + stepR >= _rows.Fixed AndAlso r + stepR < _rows.Count
                r += stepR
            End While
            If extend Then MoveTo(_row, _col, r, c) Else MoveTo(r, c, r, c)
            ShowCell(r, c)
        End Sub

        Private Sub KeyAction(action As KeyActionEnum, back As Boolean)
            If action = KeyActionEnum.MoveDown Then
                MoveBy(If(back, -1, 1), 0, False)
            ElseIf action = KeyActionEnum.MoveAcross Then
                Dim r = _row, c = _col + If(back, -1, 1)
                If c >= _cols.Count Then c = _cols.Fixed : r += 1
                If c < _cols.Fixed Then c = _cols.Count - 1 : r -= 1
                If r >= _rows.Fixed AndAlso r < _rows.Count Then MoveTo(r, c, r, c) : ShowCell(r, c)
            End If
        End Sub
#End Region

#Region "Cell editor"
        ''' <summary>The cell editor while a cell is being edited, else Nothing.</summary>
        Public ReadOnly Property Editor As Control
            Get
                Return _editor
            End Get
        End Property

        ''' <summary>Commits an open edit.</summary>
        Public Sub FinishEditing()
            EndEdit(False)
        End Sub

        Private Function CanEdit(r As Integer, c As Integer) As Boolean
            Return AllowEditing AndAlso r >= _rows.Fixed AndAlso r < _rows.Count AndAlso c >= _cols.Fixed AndAlso c < _cols.Count AndAlso
                _rows.List(r).AllowEditing AndAlso _cols.List(c).AllowEditing
        End Function

        ''' <summary>Opens a TextBox (ComboBox for a ComboList, MaskedTextBox for an EditMask) over the cursor cell.</summary>
        Private Sub BeginEdit(typed As String)
            Dim r = _row, c = _col
            If _editor IsNot Nothing OrElse Not CanEdit(r, c) Then Return
            ShowCell(r, c)
            Dim cm = _cols.List(c), ed As Control
            If cm.ComboList <> "" Then
                Dim cb As New ComboBox With {.DropDownStyle = If(cm.ComboList.StartsWith("|"), ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)}
                cb.Items.AddRange(cm.ComboList.TrimStart("|"c).Split("|"c))
                ed = cb
            ElseIf cm.EditMask <> "" Then
                ed = New MaskedTextBox With {.Mask = cm.EditMask, .Culture = Globalization.CultureInfo.InvariantCulture}
            Else
                ed = New TextBox
            End If
            ed.Font = StyleVal(r, c, "Font")
            ed.Bounds = CellRect(r, c)
            If TypeOf ed Is ComboBox AndAlso CType(ed, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList Then
                Dim cb = CType(ed, ComboBox)
                cb.SelectedIndex = If(typed Is Nothing, cb.FindStringExact(GetDataDisplay(r, c)), cb.FindString(typed))
            Else
                ed.Text = If(typed, GetDataDisplay(r, c))
            End If
            _editor = ed : editRow = r : editCol = c
            Controls.Add(ed)
            RaiseEvent SetupEditor(Me, New RowColEventArgs(r, c))
            ed.Focus()
            If TypeOf ed Is MaskedTextBox Then
                Dim mb = CType(ed, MaskedTextBox)
                If typed Is Nothing Then mb.SelectAll() Else mb.SelectionStart = mb.MaskedTextProvider.LastAssignedPosition + 1
            ElseIf TypeOf ed Is TextBoxBase Then
                Dim tb = CType(ed, TextBoxBase)
                If typed Is Nothing Then tb.SelectAll() Else tb.SelectionStart = tb.TextLength
            End If
            AddHandler ed.PreviewKeyDown, Sub(s, pe) pe.IsInputKey = pe.IsInputKey OrElse pe.KeyCode = Keys.Tab OrElse pe.KeyCode = Keys.Enter OrElse pe.KeyCode = Keys.Escape
            AddHandler ed.KeyDown, AddressOf EditorKeyDown
            AddHandler ed.Leave, Sub() If Not ending AndAlso _editor Is ed Then EndEdit(False)
        End Sub

        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Escape : EndEdit(True)
                Case Keys.Enter : If EndEdit(False) Then KeyAction(KeyActionEnter, e.Shift)
                Case Keys.Tab : If EndEdit(False) Then KeyAction(If(KeyActionTab = KeyActionEnum.None, KeyActionEnum.MoveAcross, KeyActionTab), e.Shift)
                Case Keys.Up, Keys.Down
                    If TypeOf sender Is ComboBox Then Return
                    If EndEdit(False) Then MoveBy(If(e.KeyCode = Keys.Up, -1, 1), 0, False)
                Case Else
                    Return
            End Select
            e.Handled = True : e.SuppressKeyPress = True
        End Sub

        ''' <summary>Closes the editor: on commit ValidateEdit may cancel (the editor stays), else the text is stored and AfterEdit raised.</summary>
        Private Function EndEdit(cancel As Boolean) As Boolean
            If _editor Is Nothing OrElse ending Then Return True
            Dim r = editRow, c = editCol, ed = _editor
            If Not cancel Then
                Dim ve As New ValidateEditEventArgs(r, c)
                RaiseEvent ValidateEdit(Me, ve)
                If ve.Cancel Then Return False
            End If
            Dim txt = ed.Text
            If TypeOf ed Is MaskedTextBox Then
                Dim mb = CType(ed, MaskedTextBox)
                mb.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                If mb.Text.Trim() = "" Then txt = ""
            End If
            ending = True
            _editor = Nothing
            Focus()
            Controls.Remove(ed) : ed.Dispose()
            ending = False
            Invalidate()
            If cancel OrElse r >= _rows.Count OrElse c >= _cols.Count Then Return True
            SetData(r, c, txt)
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
            Return True
        End Function
#End Region
    End Class

    ''' <summary>The grid with its printing, file, sorting and sizing services.</summary>
    Public Class C1FlexGrid
        Inherits C1FlexGridBase
        Implements ISupportInitialize

        ''' <summary>
        ''' Empty body: the stub repaints as each property is set during initialisation. C1FlexGrid
        ''' holds such updates back until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Public Sub AutoSizeCol(col As Integer)
            AutoSizeCols(0, col, Rows.Count - 1, col, 0, AutoSizeFlags.None)
        End Sub

        Public Sub AutoSizeCols(Optional extraSpace As Integer = 0)
            AutoSizeCols(0, 0, Rows.Count - 1, Cols.Count - 1, extraSpace, AutoSizeFlags.None)
        End Sub

        ''' <summary>Widens or narrows columns c1..c2 to their widest text in rows r1..r2 (SameSize: all to the widest).</summary>
        Public Sub AutoSizeCols(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, extraSpace As Integer, flags As AutoSizeFlags)
            Dim widths As New Dictionary(Of Integer, Integer), most = 0
            Using g = CreateGraphics()
                For c = Math.Max(0, col1) To Math.Min(col2, Cols.Count - 1)
                    Dim w = 0
                    For r = Math.Max(0, row1) To Math.Min(row2, Rows.Count - 1)
                        Dim s = GetDataDisplay(r, c), m As Margins = StyleVal(r, c, "Margins")
                        If s <> "" Then w = Math.Max(w, CInt(Math.Ceiling(g.MeasureString(s, CType(StyleVal(r, c, "Font"), Font)).Width)) + m.Left + m.Right + 4)
                    Next
                    If w > 0 Then widths(c) = w + extraSpace : most = Math.Max(most, w + extraSpace)
                Next
            End Using
            For Each kv In widths
                Cols(kv.Key).Width = If(flags = AutoSizeFlags.SameSize, most, kv.Value)
            Next
        End Sub

        Public Sub Sort(flags As SortFlags, col As Integer)
            SortRows(flags, Rows.Fixed, Rows.Count - 1, col, col)
        End Sub

        Public Sub Sort(flags As SortFlags, range As CellRange)
            SortRows(flags, range.TopRow, range.BottomRow, range.LeftCol, range.RightCol)
        End Sub

        ''' <summary>Reorders whole rows r1..r2 by the values in columns c1..c2 (stable; empty cells first when ascending).</summary>
        Private Sub SortRows(flags As SortFlags, r1 As Integer, r2 As Integer, c1 As Integer, c2 As Integer)
            r2 = Math.Min(r2, Rows.Count - 1)
            If r2 <= r1 OrElse r1 < 0 Then Return
            Dim sign = If((flags And SortFlags.Ascending) <> 0, 1, -1)
            Dim part = Rows.List.GetRange(r1, r2 - r1 + 1).Select(Function(rw, i) New With {rw, i}).ToList()
            part.Sort(Function(a, b)
                          For c = c1 To c2
                              Dim v1 As Object = Nothing, v2 As Object = Nothing
                              a.rw.Data.TryGetValue(c, v1) : b.rw.Data.TryGetValue(c, v2)
                              Dim d = CompareValues(v1, v2)
                              If d <> 0 Then Return sign * d
                          Next
                          Return a.i.CompareTo(b.i)
                      End Function)
            For k = 0 To part.Count - 1
                Rows.List(r1 + k) = part(k).rw
            Next
            Invalidate()
        End Sub

        Private Shared Function CompareValues(a As Object, b As Object) As Integer
            If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, If(b Is Nothing, 0, -1), 1)
            If IsNumeric(a) AndAlso IsNumeric(b) Then Return CDbl(a).CompareTo(CDbl(b))
            If IsDate(a) AndAlso IsDate(b) Then Return CDate(a).CompareTo(CDate(b))
            ' Text always compares without regard to case and by the current culture. C1FlexGrid
            ' compares case by case unless the sort flags ask it to ignore case.
            Return String.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>Writes the cells to an .xlsx sheet: the scrollable cells, all cells with IncludeFixedCells, or the selection with SelectedRowsOnly.</summary>
        Public Sub SaveExcel(fileName As String, sheetName As String, flags As FileFlags)
            Dim all = (flags And FileFlags.IncludeFixedCells) <> 0
            Dim r1 = If(all, 0, Rows.Fixed), c1 = If(all, 0, Cols.Fixed), r2 = Rows.Count - 1, c2 = Cols.Count - 1
            If (flags And FileFlags.SelectedRowsOnly) <> 0 Then
                Dim s = Selection
                r1 = s.TopRow : r2 = s.BottomRow : c1 = s.LeftCol : c2 = s.RightCol
            End If
            If File.Exists(fileName) Then File.Delete(fileName)
            Using pkg As New ExcelPackage(New FileInfo(fileName))
                Dim ws = pkg.Workbook.Worksheets.Add(If(String.IsNullOrEmpty(sheetName), "Sheet1", sheetName))
                For r = r1 To r2
                    For c = c1 To c2
                        Dim v = GetData(r, c)
                        If v Is Nothing Then Continue For
                        ws.Cells(r - r1 + 1, c - c1 + 1).Value = v
                        If TypeOf v Is Date Then ws.Cells(r - r1 + 1, c - c1 + 1).Style.Numberformat.Format = "mm/dd/yy hh:mm"
                    Next
                Next
                For c = c1 To c2
                    ws.Column(c - c1 + 1).Width = Math.Max(1, Cols(c).WidthDisplay / 7.0)
                Next
                pkg.Save()
            End Using
        End Sub

        ''' <summary>Loads the first sheet of an .xlsx file: its cell A1 goes to the first scrollable cell.</summary>
        Public Sub LoadExcel(fileName As String)
            Using pkg As New ExcelPackage(New FileInfo(fileName))
                Dim ws = pkg.Workbook.Worksheets(1), d = ws.Dimension
                Dim nr = If(d Is Nothing, 0, d.End.Row), nc = If(d Is Nothing, 0, d.End.Column)
                Clear()
                Rows.Count = Rows.Fixed + nr : Cols.Count = Cols.Fixed + nc
                For r = 1 To nr
                    For c = 1 To nc
                        Dim cell = ws.Cells(r, c), v = cell.Value
                        If TypeOf v Is Double AndAlso IsDate(cell.Text) AndAlso Not IsNumeric(cell.Text) Then v = DateTime.FromOADate(CDbl(v))
                        SetData(Rows.Fixed + r - 1, Cols.Fixed + c - 1, v, False)
                    Next
                Next
            End Using
        End Sub

        Public Sub PrintGrid(docName As String, flags As PrintGridFlags, header As String, footer As String)
            With PrintParameters
                .PrintGridFlags = flags : .Header = header : .Footer = footer
                .PrintDocument.DocumentName = docName
                .PrintDocument.Print()
            End With
        End Sub
    End Class

    ''' <summary>Printing settings and the PrintDocument that pages the grid's cells (fixed rows repeat on each page).</summary>
    Public Class GridPrinter
        Private ReadOnly grid As C1FlexGridBase
        Private WithEvents doc As PrintDocument
        Private pages As List(Of Integer()), pageIndex As Integer
        ''' <summary>Header and footer: left, centre and right parts separated by tabs; {0} is the page, {1} the page count.</summary>
        Public Property Header As String = ""
        Public Property Footer As String = ""
        Public Property PrintGridFlags As PrintGridFlags

        Friend Sub New(grid As C1FlexGridBase)
            Me.grid = grid
        End Sub

        Public ReadOnly Property PrintDocument As PrintDocument
            Get
                If doc Is Nothing Then doc = New PrintDocument
                Return doc
            End Get
        End Property

        Private Sub doc_BeginPrint(sender As Object, e As PrintEventArgs) Handles doc.BeginPrint
            pages = Nothing : pageIndex = 0
        End Sub

        Private Sub doc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles doc.PrintPage
            ' Mono's libgdiplus puts text on a printer page at 100/72 of its place, so the page is drawn
            ' on a bitmap (two pixels a unit) and printed as an image.
            ' Mono gives a landscape page the portrait bounds, and margin bounds laid out for the
            ' portrait sheet, so the margin box is taken from the page and its margins.
            Dim pb = e.PageBounds, m = e.PageSettings.Margins
            If e.PageSettings.Landscape AndAlso pb.Width < pb.Height Then pb = New Rectangle(pb.X, pb.Y, pb.Height, pb.Width)
            Dim bmp As New Bitmap(pb.Width * 2, pb.Height * 2), g = Graphics.FromImage(bmp)
            g.Clear(Color.White) : g.ScaleTransform(2, 2)
            Dim mb As New Rectangle(pb.X + m.Left, pb.Y + m.Top, pb.Width - m.Left - m.Right, pb.Height - m.Top - m.Bottom)
            Dim rows = grid.Rows, cols = grid.Cols
            Dim cl As New List(Of Integer()), x = 0
            For c = 0 To cols.Count - 1
                Dim w = If(cols(c).Visible, cols(c).WidthDisplay, 0)
                cl.Add({c, x, w}) : x += w
            Next
            Dim sc = If((PrintGridFlags And PrintGridFlags.FitToPageWidth) <> 0 AndAlso x > mb.Width, mb.Width / CSng(x), 1.0F)
            Dim avail = mb.Height / sc, fixedH = 0
            For r = 0 To rows.Fixed - 1 : fixedH += rows(r).HeightDisplay : Next
            If pages Is Nothing Then
                pages = New List(Of Integer())
                Dim first = rows.Fixed
                While first < rows.Count
                    Dim last = first, h = fixedH + rows(first).HeightDisplay
                    While last + 1 < rows.Count AndAlso h + rows(last + 1).HeightDisplay <= avail
                        last += 1 : h += rows(last).HeightDisplay
                    End While
                    pages.Add({first, last}) : first = last + 1
                End While
                If pages.Count = 0 Then pages.Add({rows.Fixed, rows.Fixed - 1})
            End If
            Dim pg = pages(pageIndex), rl As New List(Of Integer()), y = 0
            For r = 0 To rows.Count - 1
                If r < rows.Fixed OrElse (r >= pg(0) AndAlso r <= pg(1)) Then rl.Add({r, y, rows(r).HeightDisplay}) : y += rows(r).HeightDisplay
            Next
            Dim st = g.Save()
            g.TranslateTransform(mb.Left, mb.Top) : g.ScaleTransform(sc, sc)
            g.SetClip(New RectangleF(0, 0, mb.Width / sc, mb.Height / sc))
            grid.DrawCells(g, rl, cl, False)
            g.Restore(st)
            PrintBand(g, Header, mb, mb.Top - grid.Font.Height - 4)
            PrintBand(g, Footer, mb, mb.Bottom + 4)
            g.Dispose() : e.Graphics.DrawImage(bmp, pb) : bmp.Dispose()
            pageIndex += 1
            e.HasMorePages = pageIndex < pages.Count
        End Sub

        Private Sub PrintBand(g As Graphics, text As String, mb As Rectangle, y As Integer)
            If String.IsNullOrEmpty(text) Then Return
            Dim parts = text.Split(ControlChars.Tab)
            For i = 0 To Math.Min(2, parts.Length - 1)
                Dim s = parts(i)
                Try
                    s = String.Format(s, pageIndex + 1, pages.Count)
                Catch ex As FormatException
                End Try
                Using sf As New StringFormat With {.Alignment = CType(i, StringAlignment)}
                    g.DrawString(s, grid.Font, Brushes.Black, New RectangleF(mb.Left, y, mb.Width, grid.Font.Height + 2), sf)
                End Using
            Next
        End Sub
    End Class
#End Region

End Namespace
