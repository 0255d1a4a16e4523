' Stand-in for Microsoft Excel automation (Microsoft.Office.Interop.Excel), as clsExcel drives it.
' GetObject/CreateObject("Excel.Application") make the Application below through its ProgId. Workbooks keep
' their worksheets, cells, chart sheets and series; SaveAs writes a real workbook through EPPlus and
' Workbooks.Open reads one back. Display settings (fonts, gridlines, markers, ...) are kept as set.
Imports System.IO
Imports Microsoft.VisualBasic
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing.Chart

Namespace Microsoft.Office.Interop.Excel

	Public Enum Constants
		xlSolid
	End Enum
	Public Enum XlAxisCrosses
		xlAxisCrossesAutomatic
		xlAxisCrossesMaximum
	End Enum
	Public Enum XlAxisGroup
		xlPrimary
	End Enum
	Public Enum XlAxisType
		xlCategory
		xlValue
	End Enum
	' Named as EPPlus's eChartType with an "xl" in front, so SaveAs maps them by name.
	Public Enum XlChartType
		xlXYScatter
		xlXYScatterLines
		xlXYScatterLinesNoMarkers
	End Enum
	Public Enum XlFileFormat
		xlExcel7
	End Enum
	Public Enum XlLineStyle
		xlContinuous
		xlDash
		xlDashDot
		xlDashDotDot
		xlDot
	End Enum
	' Named as EPPlus's eMarkerStyle after "xlMarkerStyle", so SaveAs maps them by name.
	Public Enum XlMarkerStyle
		xlMarkerStyleAutomatic
		xlMarkerStyleCircle
		xlMarkerStyleDash
		xlMarkerStyleDiamond
		xlMarkerStyleNone
		xlMarkerStylePlus
		xlMarkerStyleSquare
		xlMarkerStyleStar
		xlMarkerStyleTriangle
		xlMarkerStyleX
	End Enum
	Public Enum XlScaleType
		xlScaleLinear
		xlScaleLogarithmic
	End Enum
	Public Enum XlTickMark
		xlTickMarkCross
		xlTickMarkInside
		xlTickMarkNone
		xlTickMarkOutside
	End Enum

	<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ProgId("Excel.Application")>
	Public Class Application
		Public Property Visible As Boolean
		Public ReadOnly Property Workbooks As Workbooks
		Friend ActiveWorkbook As Workbook
		Public Sub New()
			Workbooks = New Workbooks(Me)
		End Sub
		''' <summary>The active cell of the active workbook's active worksheet; Nothing while a chart sheet is active.</summary>
		Public ReadOnly Property ActiveCell As Range
			Get
				Dim s As Worksheet = If(ActiveWorkbook Is Nothing, Nothing, TryCast(ActiveWorkbook.ActiveSheet, Worksheet))
				If s Is Nothing Then Return Nothing
				Return New Range(s, s.ActiveRow, s.ActiveCol, s.ActiveRow, s.ActiveCol)
			End Get
		End Property
		''' <summary>Ends this instance: its workbooks are let go, unsaved changes with them.</summary>
		Public Sub Quit()
			ActiveWorkbook = Nothing
		End Sub
	End Class

	Public Class Workbooks
		Private ReadOnly App As Application
		Friend Sub New(ByVal App As Application)
			Me.App = App
		End Sub
		''' <summary>A new workbook with three empty worksheets, the first one active.</summary>
		Public Function Add() As Workbook
			Dim b As New Workbook
			For i As Integer = 1 To 3
				b.Items.Add(New Worksheet(b, "Sheet" & i))
			Next
			b.SheetNumber = 3
			b.ActiveSheet = b.Items(0)
			App.ActiveWorkbook = b
			Return b
		End Function
		''' <summary>Reads a workbook file through EPPlus: worksheets with their cells, chart sheets with their series.</summary>
		Public Function Open(ByVal Filename As String) As Workbook
			Dim b As New Workbook
			Using p As New ExcelPackage(New FileInfo(Filename))
				For Each w As ExcelWorksheet In p.Workbook.Worksheets
					If TypeOf w Is ExcelChartsheet Then
						b.Items.Add(New Chart(b) With {.Name = w.Name})
					Else
						Dim s As New Worksheet(b, w.Name)
						b.Items.Add(s)
						For Each c As ExcelRangeBase In w.Cells
							If c.Value IsNot Nothing Then s.Cells(Worksheet.Key(c.Start.Row, c.Start.Column)) = c.Value
						Next
					End If
				Next
				' Series ranges may name any sheet, so they are joined up once all sheets exist. They are read from the
				' chart's XML, as EPPlus gives no addresses for the series of a scatter chart it has loaded.
				For Each w As ExcelChartsheet In p.Workbook.Worksheets.OfType(Of ExcelChartsheet)
					Dim ch As Chart = b.Items.OfType(Of Chart).First(Function(x) x.Name = w.Name)
					Dim ns As New System.Xml.XmlNamespaceManager(w.Chart.ChartXml.NameTable)
					ns.AddNamespace("c", "http://schemas.openxmlformats.org/drawingml/2006/chart")
					For Each e As System.Xml.XmlNode In w.Chart.ChartXml.SelectNodes("//c:ser", ns)
						Dim s As Series = ch.mSeries.NewSeries()
						s.Name = e.SelectSingleNode("c:tx", ns)?.InnerText
						s.XValues = b.RangeOf(e.SelectSingleNode("c:xVal//c:f", ns)?.InnerText)
						s.Values = b.RangeOf(e.SelectSingleNode("c:yVal//c:f", ns)?.InnerText)
						[Enum].TryParse("xl" & w.Chart.ChartType.ToString(), s.ChartType)
					Next
				Next
			End Using
			If b.Items.Count > 0 Then b.ActiveSheet = b.Items(0)
			App.ActiveWorkbook = b
			Return b
		End Function
	End Class

	Public Class Workbook
		' Worksheets and chart sheets in tab order, as Excel's Sheets collection holds them.
		Friend ReadOnly Items As New List(Of Object)
		Friend ActiveSheet As Object
		Friend SheetNumber, ChartNumber As Integer
		Public ReadOnly Property Worksheets As Sheets
		Public ReadOnly Property Charts As Charts
		Friend Sub New()
			Worksheets = New Sheets(Me)
			Charts = New Charts(Me)
		End Sub
		''' <summary>Puts a new sheet before the active one (at the end when there is none) and makes it active.</summary>
		Friend Sub Insert(ByVal Sheet As Object)
			Dim i As Integer = If(ActiveSheet Is Nothing, Items.Count, Items.IndexOf(ActiveSheet))
			Items.Insert(i, Sheet)
			ActiveSheet = Sheet
		End Sub
		Friend Sub Remove(ByVal Sheet As Object)
			Dim i As Integer = Items.IndexOf(Sheet)
			Items.Remove(Sheet)
			If ActiveSheet Is Sheet Then ActiveSheet = If(Items.Count = 0, Nothing, Items(Math.Min(i, Items.Count - 1)))
		End Sub
		''' <summary>The Range for an address such as 'Data'!$A$2:$A$11, or Nothing when its sheet is not here.</summary>
		Friend Function RangeOf(ByVal Address As String) As Range
			If String.IsNullOrEmpty(Address) Then Return Nothing
			Dim i As Integer = Address.LastIndexOf("!"c)
			Dim n As String = Address.Substring(0, Math.Max(i, 0)).Trim("'"c).Replace("''", "'")
			Dim a As New ExcelAddress(Address.Substring(i + 1))
			Dim s As Worksheet = Items.OfType(Of Worksheet).FirstOrDefault(Function(x) x.Name = n)
			Return If(s Is Nothing, Nothing, New Range(s, a.Start.Row, a.Start.Column, a.End.Row, a.End.Column))
		End Function
		''' <summary>Writes the sheets, their cells and the chart sheets through EPPlus (an .xlsx package, whatever the name).</summary>
		Public Sub SaveAs(ByVal Filename As String, ByVal FileFormat As XlFileFormat)
			Using p As New ExcelPackage()
				For Each o As Object In Items
					If TypeOf o Is Worksheet Then
						Dim w As ExcelWorksheet = p.Workbook.Worksheets.Add(DirectCast(o, Worksheet).Name)
						For Each kv As KeyValuePair(Of Long, Object) In DirectCast(o, Worksheet).Cells
							w.Cells(CInt(kv.Key >> 15), CInt(kv.Key And &H7FFF)).Value = kv.Value
						Next
					Else
						DirectCast(o, Chart).Save(p)
					End If
				Next
				p.SaveAs(New FileInfo(Filename))
			End Using
		End Sub
	End Class

	''' <summary>The worksheets of a workbook (chart sheets are left out), numbered from 1.</summary>
	Public Class Sheets
		Private ReadOnly Book As Workbook
		Friend Sub New(ByVal Book As Workbook)
			Me.Book = Book
		End Sub
		Public ReadOnly Property Count As Integer
			Get
				Return Book.Items.OfType(Of Worksheet).Count
			End Get
		End Property
		Default Public ReadOnly Property Item(ByVal Index As Integer) As Worksheet
			Get
				Return Book.Items.OfType(Of Worksheet).ElementAt(Index - 1)
			End Get
		End Property
		Public Function Add() As Worksheet
			Book.SheetNumber += 1
			Dim s As New Worksheet(Book, "Sheet" & Book.SheetNumber)
			Book.Insert(s)
			Return s
		End Function
	End Class

	Public Class Charts
		Private ReadOnly Book As Workbook
		Friend Sub New(ByVal Book As Workbook)
			Me.Book = Book
		End Sub
		Public Function Add() As Chart
			Book.ChartNumber += 1
			Dim c As New Chart(Book) With {.Name = "Chart" & Book.ChartNumber}
			Book.Insert(c)
			Return c
		End Function
	End Class

	Public Class Worksheet
		Friend ReadOnly Book As Workbook
		' Cell values by Key(row, column); empty cells are absent.
		Friend ReadOnly Cells As New Dictionary(Of Long, Object)
		Friend ActiveRow As Integer = 1, ActiveCol As Integer = 1
		Public Property Name As String
		Friend Sub New(ByVal Book As Workbook, ByVal Name As String)
			Me.Book = Book
			Me.Name = Name
		End Sub
		Friend Shared Function Key(ByVal Row As Integer, ByVal Col As Integer) As Long
			Return (CLng(Row) << 15) Or Col
		End Function
		''' <summary>A cell or block by its A1 address, such as "A1" or "D1:E11".</summary>
		Public ReadOnly Property Range(ByVal Cell1 As String) As Range
			Get
				' As Excel does, corners given in either order make the same block ("A2:A1" is A1:A2).
				Dim c As String() = Cell1.Split(":"c)
				Dim a As New ExcelCellAddress(c(0)), z As New ExcelCellAddress(c(c.Length - 1))
				Return New Range(Me, Math.Min(a.Row, z.Row), Math.Min(a.Column, z.Column), Math.Max(a.Row, z.Row), Math.Max(a.Column, z.Column))
			End Get
		End Property
		''' <summary>
		''' Pastes the clipboard's text from the destination's top left cell: tabs part the columns, line breaks
		''' (CR, LF or CR/LF) the rows. Numbers become numbers and empty fields clear their cells. The destination's
		''' top left cell becomes the active cell.
		''' </summary>
		Public Sub Paste(ByVal Destination As Range)
			Dim t As String = System.Windows.Forms.Clipboard.GetText().Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
			If t.EndsWith(vbLf) Then t = t.Substring(0, t.Length - 1)
			If t <> "" Then
				Dim lines() As String = t.Split(CChar(vbLf))
				For r As Integer = 0 To lines.Length - 1
					Dim fields() As String = lines(r).Split(CChar(vbTab))
					For c As Integer = 0 To fields.Length - 1
						Dim k As Long = Key(Destination.Row1 + r, Destination.Col1 + c)
						Dim d As Double
						If fields(c) = "" Then
							Cells.Remove(k)
						ElseIf Double.TryParse(fields(c), d) Then
							Cells(k) = d
						Else
							Cells(k) = fields(c)
						End If
					Next
				Next
			End If
			ActiveRow = Destination.Row1
			ActiveCol = Destination.Col1
		End Sub
		Public Sub Delete()
			Book.Remove(Me)
		End Sub
	End Class

	Public Class Range
		Friend ReadOnly Sheet As Worksheet, Row1, Col1, Row2, Col2 As Integer
		Friend Sub New(ByVal Sheet As Worksheet, ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer)
			Me.Sheet = Sheet : Me.Row1 = Row1 : Me.Col1 = Col1 : Me.Row2 = Row2 : Me.Col2 = Col2
		End Sub
		Public ReadOnly Property Row As Integer
			Get
				Return Row1
			End Get
		End Property
		''' <summary>Makes the top left cell the sheet's active cell, and the sheet the active one.</summary>
		Public Sub Activate()
			Sheet.ActiveRow = Row1
			Sheet.ActiveCol = Col1
			Sheet.Book.ActiveSheet = Sheet
		End Sub
		''' <summary>The sheet-qualified address EPPlus charts take, such as 'Data'!A2:A11.</summary>
		Friend ReadOnly Property Address As String
			Get
				Return "'" & Sheet.Name.Replace("'", "''") & "'!" & New ExcelAddress(Row1, Col1, Row2, Col2).Address
			End Get
		End Property
	End Class

	Public Class Chart
		Friend ReadOnly Book As Workbook
		Friend ReadOnly mSeries As New SeriesCollection
		Private ReadOnly mAxes As New Dictionary(Of XlAxisType, Axis)
		Public Property Name As String
		Public Property SizeWithWindow As Boolean
		Public Property HasTitle As Boolean
		Public Property HasLegend As Boolean = True
		Public ReadOnly Property ChartTitle As New ChartTitle
		Public ReadOnly Property Legend As New Legend
		Public ReadOnly Property PlotArea As New PlotArea
		Friend Sub New(ByVal Book As Workbook)
			Me.Book = Book
		End Sub
		''' <summary>The series collection, or with an index (from 1) one series of it.</summary>
		Public Function SeriesCollection(Optional ByVal Index As Object = Nothing) As Object
			If Index Is Nothing Then Return mSeries
			Return mSeries(CInt(Index))
		End Function
		Public Function Axes(ByVal Type As XlAxisType, ByVal AxisGroup As XlAxisGroup) As Axis
			If Not mAxes.ContainsKey(Type) Then mAxes(Type) = New Axis
			Return mAxes(Type)
		End Function
		Public Sub Activate()
			Book.ActiveSheet = Me
		End Sub
		''' <summary>Adds this chart to the package as a chart sheet holding one scatter chart of the series.</summary>
		Friend Sub Save(ByVal p As ExcelPackage)
			Dim t As eChartType = eChartType.XYScatterLines
			If mSeries.List.Count > 0 Then t = [Enum].Parse(GetType(eChartType), mSeries.List(0).ChartType.ToString().Substring(2))
			Dim c As ExcelScatterChart = DirectCast(p.Workbook.Worksheets.AddChart(Name, t).Chart, ExcelScatterChart)
			For Each s As Series In mSeries.List
				Dim y As Range = TryCast(s.Values, Range), x As Range = TryCast(s.XValues, Range)
				If y Is Nothing Then Continue For
				Dim e As ExcelScatterChartSerie = DirectCast(c.Series.Add(y.Address, If(x, y).Address), ExcelScatterChartSerie)
				e.Header = s.Name
				Dim m As eMarkerStyle
				If [Enum].TryParse(s.MarkerStyle.ToString().Substring(13), m) Then e.Marker = m
				If s.MarkerSize > 0 Then e.MarkerSize = s.MarkerSize
				If s.Border.Color IsNot Nothing Then e.LineColor = ColorTranslator.FromWin32(CInt(s.Border.Color))
			Next
			If HasTitle Then
				c.Title.Text = ChartTitle.Text
				c.Title.Font.Bold = ChartTitle.Font.Bold
				If IsNumeric(ChartTitle.Font.Size) Then c.Title.Font.Size = CSng(ChartTitle.Font.Size)
			End If
			If Not HasLegend Then c.Legend.Remove()
			For Each kv As KeyValuePair(Of XlAxisType, Axis) In mAxes
				Dim a As ExcelChartAxis = If(kv.Key = XlAxisType.xlCategory, c.XAxis, c.YAxis)
				With kv.Value
					If .HasTitle Then a.Title.Text = .AxisTitle.Text
					If Not Double.IsNaN(.MinimumScale) Then a.MinValue = .MinimumScale
					If Not Double.IsNaN(.MaximumScale) Then a.MaxValue = .MaximumScale
					If .ScaleType = XlScaleType.xlScaleLogarithmic Then a.LogBase = 10
					If .MajorUnit > 0 Then a.MajorUnit = .MajorUnit
					If .ReversePlotOrder Then a.Orientation = eAxisOrientation.MaxMin
				End With
			Next
		End Sub
	End Class

	''' <summary>A chart's series, numbered from 1.</summary>
	Public Class SeriesCollection
		Friend ReadOnly List As New List(Of Series)
		Public ReadOnly Property Count As Integer
			Get
				Return List.Count
			End Get
		End Property
		Default Public ReadOnly Property Item(ByVal Index As Integer) As Series
			Get
				Return List(Index - 1)
			End Get
		End Property
		Public Function NewSeries() As Series
			Dim s As New Series(Me)
			List.Add(s)
			Return s
		End Function
	End Class

	Public Class Series
		Private ReadOnly Owner As SeriesCollection
		Public Property Name As String
		''' <summary>A Range, or the values themselves.</summary>
		Public Property XValues As Object
		Public Property Values As Object
		Public Property AxisGroup As XlAxisGroup
		Public Property ChartType As XlChartType
		Public Property MarkerStyle As XlMarkerStyle
		Public Property MarkerSize As Integer
		Public ReadOnly Property Border As New Border
		Public ReadOnly Property Points As New Points
		Friend Sub New(ByVal Owner As SeriesCollection)
			Me.Owner = Owner
		End Sub
		Public Sub Delete()
			Owner.List.Remove(Me)
		End Sub
	End Class

	''' <summary>A series' points, numbered from 1; each is made when first asked for and then kept.</summary>
	Public Class Points
		Private ReadOnly mPoints As New Dictionary(Of Integer, Point)
		Default Public ReadOnly Property Item(ByVal Index As Integer) As Point
			Get
				If Not mPoints.ContainsKey(Index) Then mPoints(Index) = New Point
				Return mPoints(Index)
			End Get
		End Property
	End Class

	Public Class Point
		Public Property HasDataLabel As Boolean
		Public ReadOnly Property DataLabel As New DataLabel
	End Class

	Public Class DataLabel
		Public Property Text As String
	End Class

	Public Class Border
		''' <summary>An Excel colour, red + green * 256 + blue * 65536; Nothing until set.</summary>
		Public Property Color As Object
		''' <summary>A Constants or XlLineStyle value; Nothing until set.</summary>
		Public Property LineStyle As Object
		Public Property Weight As Object
	End Class

	Public Class Font
		Public Property Bold As Boolean
		Public Property Size As Object
	End Class

	Public Class ChartTitle
		Public Property Text As String
		Public ReadOnly Property Font As New Font
	End Class

	Public Class AxisTitle
		Inherits ChartTitle
	End Class

	Public Class Legend
		Public ReadOnly Property Font As New Font
	End Class

	Public Class Interior
		Public Property Color As Integer
	End Class

	Public Class PlotArea
		Public ReadOnly Property Interior As New Interior
	End Class

	Public Class Gridlines
		Public ReadOnly Property Border As New Border
	End Class

	Public Class Axis
		Public Property HasTitle As Boolean
		Public ReadOnly Property AxisTitle As New AxisTitle
		Public Property HasMajorGridlines As Boolean
		Public Property HasMinorGridlines As Boolean
		Public ReadOnly Property MajorGridlines As New Gridlines
		Public ReadOnly Property MinorGridlines As New Gridlines
		Public Property MajorTickMark As XlTickMark
		Public Property MinorTickMark As XlTickMark
		Public Property MajorUnit As Double
		Public Property MinorUnit As Double
		''' <summary>NaN until set: Excel's automatic scale.</summary>
		Public Property MinimumScale As Double = Double.NaN
		Public Property MaximumScale As Double = Double.NaN
		Public Property ScaleType As XlScaleType
		Public Property ReversePlotOrder As Boolean
		Public Property Crosses As XlAxisCrosses
	End Class

End Namespace
