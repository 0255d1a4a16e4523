' Drives a hidden Excel instance through COM to build an .xls workbook from chart data and grid
' text. Each constructor attaches to or starts Excel, then creates or opens a workbook and fixes
' its file name, either from a save dialog or from the caller. Later calls add worksheets and
' chart sheets, paste tab-separated text into them through the Windows clipboard, and rebuild a
' C1Chart or FlexChart as a native Excel scatter chart. AddSheet and AddChart set the shared Sheet
' and Chart fields that every later paste or export writes to, so the order of calls decides where
' data lands. Show makes Excel visible, and Close saves again under the stored name and quits
' Excel.
Imports Microsoft.Office.Interop

Public Class clsExcel
	''' <summary>
	''' Sheet and Chart always refer to the worksheet and chart sheet added most recently;
	''' ExportC1Chart, PasteToSheet and AddGridContents work only on these.
	''' </summary>
	Dim App As Object, Book As Object, Sheet As Object, Chart As Object
	''' <summary>
	''' Stays empty when the save dialog is cancelled, and Close then skips its save.
	''' </summary>
	Dim mFileName As String
	Public Sub New()
		Try
			' Each constructor tries GetObject first and falls back to CreateObject, reporting
			' through ErrorMsg only when both fail.
			App = GetObject("", "Excel.Application")
		Catch ex As Exception
			Try
				App = CreateObject("Excel.Application")
			Catch ex2 As Exception
				ErrorMsg("Unable to connect to Microsoft Excel application. Please check to make sure it is installed on your computer.")
			End Try
		End Try
		' Excel stays hidden until Show is called.
		App.Visible = False
		Book = App.Workbooks.Add()
		' Counts down so that deleting a sheet does not shift the indices still to be visited;
		' stopping at 2 keeps sheet 1, since a workbook must keep at least one sheet.
		For i As Integer = Book.Worksheets.Count To 2 Step -1
			Book.Worksheets(i).delete()
		Next
		Dim s As New SaveFileDialog
		s.DefaultExt = "XLS"
		s.Filter = "Excel Files (*.xls)|*.xls"
		s.AddExtension = True
		s.ValidateNames = True
		' Any result other than Cancel counts as accepted; on Cancel the workbook is left unsaved
		' and mFileName stays empty.
		If s.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
			mFileName = s.FileName
			s = Nothing
			' Removes an existing file of that name before SaveAs writes the new one.
			If Dir(mFileName) <> "" Then Kill(mFileName)
			' The xlExcel7 format matches the .xls filter, and Close saves in the same format.
			Book.SaveAs(mFileName, Excel.XlFileFormat.xlExcel7)
		End If
	End Sub
	Public Sub New(ByVal FileName As String)
		Try
			App = GetObject("", "Excel.Application")
		Catch ex As Exception
			Try
				App = CreateObject("Excel.Application")
			Catch ex2 As Exception
				ErrorMsg("Unable to connect to Microsoft Excel application. Please check to make sure it is installed on your computer.")
			End Try
		End Try
		App.Visible = False
		mFileName = FileName
		' An existing file is opened as is; otherwise a new one-sheet workbook is created and
		' saved at once under the given name.
		If Dir(mFileName) <> "" Then
			Book = App.Workbooks.Open(mFileName)
		Else
			Book = CType(App.Workbooks, Excel.Workbooks).Add()
			For i As Integer = Book.Worksheets.Count To 2 Step -1
				Book.Worksheets(i).Delete()
			Next
			Book.SaveAs(mFileName, Excel.XlFileFormat.xlExcel7)
		End If
	End Sub
	Public Sub New(ByVal NewFileName As String, ByVal NewSheetName As String)
		Try
			App = GetObject("", "Excel.Application")
		Catch ex As Exception
			Try
				App = CreateObject("Excel.Application")
			Catch ex2 As Exception
				ErrorMsg("Unable to connect to Microsoft Excel application. Please check to make sure it is installed on your computer.")
			End Try
		End Try
		App.Visible = False
		mFileName = NewFileName
		' Any existing file of this name is always replaced.
		If Dir(mFileName) <> "" Then Kill(mFileName)
		Book = App.Workbooks.Add()
		AddSheet(NewSheetName)
		' Worksheets.Add places the new sheet before the active first sheet, so keeping only
		' sheets 1 and 2 keeps the named sheet that Sheet points to.
		For i As Integer = Book.Worksheets.Count To 3 Step -1
			Book.Worksheets(i).delete()
		Next
		Book.SaveAs(mFileName, Excel.XlFileFormat.xlExcel7)
	End Sub
	Public Sub New(ByVal C1Chart As C1.Win.C1Chart.C1Chart)
		Try
			App = GetObject("", "Excel.Application")
		Catch ex As Exception
			Try
				App = CreateObject("Excel.Application")
			Catch ex2 As Exception
				ErrorMsg("Unable to connect to Microsoft Excel application. Please check to make sure it is installed on your computer.")
			End Try
		End Try
		App.Visible = False
		Book = App.Workbooks.Add()
		' The export runs before the trim, and its data sheet is inserted at the front, so the
		' loop deletes only the default sheets; the chart sheet is in Charts, not Worksheets, and
		' is untouched.
		ExportC1Chart(C1Chart)
		For i As Integer = Book.Worksheets.Count To 2 Step -1
			Book.Worksheets(i).delete()
		Next
		Dim s As New SaveFileDialog
		s.DefaultExt = "XLS"
		s.Filter = "Excel Files (*.xls)|*.xls"
		s.AddExtension = True
		s.ValidateNames = True
		If s.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
			mFileName = s.FileName
			s = Nothing
			If Dir(mFileName) <> "" Then Kill(mFileName)
			Book.SaveAs(mFileName, Excel.XlFileFormat.xlExcel7)
		End If
	End Sub
	Public ReadOnly Property FileName() As String
		Get
			Return mFileName
		End Get
	End Property

	Public Sub Show()
		App.Visible = True
	End Sub

	''' <summary>
	''' Replaces each of the characters : \ / ? [ ] with an underscore and keeps at most 31
	''' characters, e.g. "Run 1/2 [A]" becomes "Run 1_2 _A_".
	''' </summary>
	Public Sub AddSheet(ByVal SheetName As String)
		Sheet = Book.Worksheets.Add()
		For i As Integer = 0 To ":\/?[]".Length - 1
			SheetName = SheetName.Replace(CStr(":\/?[]"(i)), "_")
		Next
		Sheet.Name = SheetName.Substring(0, Min(SheetName.Length, 31))
	End Sub
	''' <summary>
	''' Adds a chart sheet and removes every series Excel may have put on it, so ExportC1Chart
	''' starts from an empty chart; the name is only truncated, not cleaned of characters.
	''' </summary>
	Public Sub AddChart(ByVal ChartName As String)
		Chart = Book.Charts.Add()
		Chart.Name = ChartName.Substring(0, Min(ChartName.Length, 31))
		Chart.SizeWithWindow = True
		For i As Integer = Chart.SeriesCollection.Count To 1 Step -1
			Chart.SeriesCollection(i).Delete()
		Next
		Chart.Activate()
	End Sub

	''' <summary>
	''' Works in two passes: all series data is pasted onto a new data sheet first, then a chart
	''' sheet is added whose series point at those cell ranges.
	''' </summary>
	Public Sub ExportC1Chart(ByVal C1Chart As C1.Win.C1Chart.C1Chart, Optional ByVal SheetNamePrefix As String = "")
		With C1Chart
			' With prefix "Run" the sheets are named "Run Data" and "Run Chart"; with no prefix,
			' "Data" and "Chart".
			AddSheet(SheetNamePrefix & IIf(SheetNamePrefix = "", "", " ") & "Data")
			With .ChartGroups(0).ChartData
				' Each series takes three columns, X, Y and a blank spacer, starting at column
				' i*3+1; series 1 thus fills D and E, with its header in row 1 and points from row
				' 2.
				For i As Integer = 0 To .SeriesList.Count - 1
					With .SeriesList(i)
						Dim s As String = .Label & " X" & ControlChars.Tab & .Label & " Y" & ControlChars.Cr
						For j As Integer = 0 To .X.Length - 1
							' Hole values are written as empty cells so Excel leaves a gap; tabs
							' split columns and carriage returns split rows when the text is
							' pasted.
							s &= .PointData(j).x & ControlChars.Tab & IIf(.PointData(j).y = C1Chart.ChartGroups(0).ChartData.Hole, "", .PointData(j).y) & ControlChars.Cr
						Next
						' Replaces whatever the clipboard held before.
						System.Windows.Forms.Clipboard.SetDataObject(s)
						Sheet.Paste(Sheet.Range(RangeRef(1, i * 3 + 1, .X.Length + 1, i * 3 + 2)))
					End With
				Next
			End With
			AddChart(SheetNamePrefix & IIf(SheetNamePrefix = "", "", " ") & "Chart")
			With .ChartGroups(0).ChartData
				' ExcelIndex keeps, for each C1 series, the number Excel gives its series, which
				' is needed because skipped series shift Excel's numbering.
				Dim ExcelIndex(.SeriesList.Count - 1) As Integer
				For i As Integer = 0 To .SeriesList.Count - 1
					With .SeriesList(i)
						Dim IsOk As Boolean = False
						' A series whose points are all holes gets no Excel series; with three
						' series where only the second is all holes, ExcelIndex ends as {1, 0, 2}.
						For j As Integer = 0 To .PointData.Length - 1
							If .Y(j) <> C1Chart.ChartGroups(0).ChartData.Hole Then IsOk = True
						Next
						If IsOk Then
							Dim ser As Excel.Series = CType(Chart.SeriesCollection.newseries, Excel.Series)
							ExcelIndex(i) = Chart.SeriesCollection.Count
							ser.Name = .Label
							' Ranges start at row 2 to skip the header; for series 0 with 10
							' points, X is A2:A11 and Y is B2:B11.
							ser.XValues = Sheet.Range(RangeRef(2, i * 3 + 1, .X.Length + 1, i * 3 + 1))
							ser.Values = Sheet.Range(RangeRef(2, i * 3 + 2, .X.Length + 1, i * 3 + 2))
							ser.AxisGroup = Excel.XlAxisGroup.xlPrimary
							' Without symbols the series is drawn as lines only; with symbols it
							' becomes a scatter with or without lines, and the marker style is
							' then refined below.
							If .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None Then
								ser.ChartType = Excel.XlChartType.xlXYScatterLinesNoMarkers
								ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleNone
								ser.Border.LineStyle = Excel.Constants.xlSolid
							Else
								' must set to Scatter first so shape is set correctly
								If .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.None Then
									' no line
									ser.ChartType = Excel.XlChartType.xlXYScatter
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleAutomatic
								Else
									ser.ChartType = Excel.XlChartType.xlXYScatterLines
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleNone
									ser.Border.LineStyle = Excel.Constants.xlSolid
								End If
							End If
							' Each listed symbol shape is mapped to an Excel marker style; a shape
							' not listed keeps the marker chosen above, and the size is copied in
							' every case.
							If .SymbolStyle.Shape <> C1.Win.C1Chart.SymbolShapeEnum.None Then
								If .SymbolStyle.Shape = CType(1, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleSquare
								ElseIf .SymbolStyle.Shape = CType(11, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleCircle
								ElseIf .SymbolStyle.Shape = CType(9, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStylePlus
								ElseIf .SymbolStyle.Shape = CType(10, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleX
								ElseIf .SymbolStyle.Shape = CType(4, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleDiamond
								ElseIf .SymbolStyle.Shape = CType(2, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleCircle
								ElseIf .SymbolStyle.Shape = CType(8, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleDash
								ElseIf .SymbolStyle.Shape = CType(5, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleTriangle
								ElseIf .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleNone
								ElseIf .SymbolStyle.Shape = CType(14, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleDiamond
								ElseIf .SymbolStyle.Shape = CType(15, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleTriangle
								ElseIf .SymbolStyle.Shape = CType(13, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleTriangle
								ElseIf .SymbolStyle.Shape = CType(12, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleSquare
								ElseIf .SymbolStyle.Shape = CType(6, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleStar
								ElseIf .SymbolStyle.Shape = CType(3, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleTriangle
								ElseIf .SymbolStyle.Shape = CType(7, C1.Win.C1Chart.SymbolShapeEnum) Then
									ser.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleDash
								End If
								ser.MarkerSize = .SymbolStyle.Size
							End If
							' Line colour, pattern and thickness are copied only when the series
							' draws a line.
							If .LineStyle.Pattern <> C1.Win.C1Chart.LinePatternEnum.None Then
								ser.Border.Color = ColorTranslator.ToWin32(.LineStyle.Color)
								ser.Border.LineStyle = ExcelLineStyle(.LineStyle.Pattern)
								ser.Border.Weight = .LineStyle.Thickness
							End If
						End If
					End With
				Next
				If C1Chart.ChartLabels.LabelsCollection.Count > 0 Then
					For Each L As C1.Win.C1Chart.Label In C1Chart.ChartLabels.LabelsCollection
						If L.AttachMethod = C1.Win.C1Chart.AttachMethodEnum.DataIndex Then
							With L.AttachMethodData
								' Excel numbers series from 1 in the order they were added.
								' ExcelIndex holds that number for each C1 series, or 0 when the
								' series was skipped as all holes.
								If ExcelIndex(.SeriesIndex) > 0 Then
									Dim pts As Excel.Points = CType(Chart.SeriesCollection(ExcelIndex(.SeriesIndex)).Points, Excel.Points)
									' Excel numbers points from 1, C1 from 0, hence the +1.
									pts.Item(.PointIndex + 1).HasDataLabel = True
									pts.Item(.PointIndex + 1).DataLabel.Text = L.Text
								End If
							End With
						End If
					Next
				End If
			End With
			' Pass 0 copies the C1 X axis onto Excel's category axis and pass 1 the Y axis onto
			' the value axis, as ChartArea.Axes uses the same order.
			For I As Integer = 0 To 1
				Dim xa As Excel.Axis = CType(Chart.Axes(IIf(I = 0, Excel.XlAxisType.xlCategory, Excel.XlAxisType.xlValue), Excel.XlAxisGroup.xlPrimary), Excel.Axis)
				With .ChartArea.Axes(I)
					xa.HasTitle = True
					xa.AxisTitle.Text = .Text
					xa.AxisTitle.Font.Size = .Font.Size
					xa.AxisTitle.Font.Bold = .Font.Bold
					xa.HasMajorGridlines = .GridMajor.Visible
					xa.HasMinorGridlines = .GridMinor.Visible
					If .GridMajor.Visible Then
						xa.MajorGridlines.Border.LineStyle = ExcelLineStyle(.GridMajor.Pattern)
						xa.MajorGridlines.Border.Color = ColorTranslator.ToWin32(.GridMajor.Color)
					End If
					If .GridMinor.Visible Then
						xa.MinorGridlines.Border.LineStyle = ExcelLineStyle(.GridMinor.Pattern)
						xa.MinorGridlines.Border.Color = ColorTranslator.ToWin32(.GridMinor.Color)
					End If
					xa.ScaleType = IIf(.IsLogarithmic, Excel.XlScaleType.xlScaleLogarithmic, Excel.XlScaleType.xlScaleLinear)
					' Copying Min and Max fixes Excel's axis to the C1 range instead of its own
					' automatic scaling.
					xa.MinimumScale = .Min
					xa.MaximumScale = .Max
					If .TickMajor = C1.Win.C1Chart.TickMarksEnum.Cross Then
						xa.MajorTickMark = Excel.XlTickMark.xlTickMarkCross
					ElseIf .TickMajor = C1.Win.C1Chart.TickMarksEnum.Inside Then
						xa.MajorTickMark = Excel.XlTickMark.xlTickMarkInside
					ElseIf .TickMajor = C1.Win.C1Chart.TickMarksEnum.None Then
						xa.MajorTickMark = Excel.XlTickMark.xlTickMarkNone
					ElseIf .TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside Then
						xa.MajorTickMark = Excel.XlTickMark.xlTickMarkOutside
					End If
					If .TickMinor = C1.Win.C1Chart.TickMarksEnum.Cross Then
						xa.MinorTickMark = Excel.XlTickMark.xlTickMarkCross
					ElseIf .TickMinor = C1.Win.C1Chart.TickMarksEnum.Inside Then
						xa.MinorTickMark = Excel.XlTickMark.xlTickMarkInside
					ElseIf .TickMinor = C1.Win.C1Chart.TickMarksEnum.None Then
						xa.MinorTickMark = Excel.XlTickMark.xlTickMarkNone
					ElseIf .TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside Then
						xa.MinorTickMark = Excel.XlTickMark.xlTickMarkOutside
					End If
					' The minor unit is set only when minor ticks are shown.
					If .TickMinor <> C1.Win.C1Chart.TickMarksEnum.None Then xa.MinorUnit = .UnitMinor
					xa.MajorUnit = .UnitMajor
					xa.ReversePlotOrder = .Reversed
				End With
			Next
			' With a reversed X axis, the value axis is made to cross at the category maximum, the
			' end that reversal places at the start of the axis.
			If .ChartArea.AxisX.Reversed Then
				Chart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).Crosses = Excel.XlAxisCrosses.xlAxisCrossesMaximum
			End If
			' A title is shown only when the header is both visible and non-empty.
			Chart.HasTitle = .Header.Visible And .Header.Text <> ""
			If Chart.HasTitle Then
				Chart.ChartTitle.Text = .Header.Text
				Chart.ChartTitle.Font.Bold = .Header.Style.Font.Bold
				Chart.ChartTitle.Font.Size = .Header.Style.Font.Size
			End If
			Chart.PlotArea.Interior.Color = ColorTranslator.ToWin32(.ChartArea.PlotArea.BackColor)
			' The legend needs both text and visibility; only its font size is carried over.
			Chart.HasLegend = .Legend.Text <> "" And .Legend.Visible
			If Chart.HasLegend Then
				Chart.Legend.Font.Size = .Legend.Size
			End If
		End With
	End Sub
	''' <summary>
	''' The FlexChart form of the export: a data sheet with each series' points, then a chart sheet
	''' of scatter series with the chart's titles. Text annotations of the layer that are attached
	''' to a data point become data labels; title fonts are scaled by FontScaleFactor.
	''' </summary>
	Public Sub ExportC1Chart(ByVal FlexChart As C1.Win.Chart.FlexChart, ByVal FontScaleFactor As Single, Optional ByVal SheetNamePrefix As String = "", Optional ByVal Layer As C1.Win.Chart.Annotation.AnnotationLayer = Nothing)
		With FlexChart
			AddSheet(SheetNamePrefix & IIf(SheetNamePrefix = "", "", " ") & "Data")
			For i As Integer = 0 To .Series.Count - 1
				' Each FlexChart series must be bound to a List(Of clsChartData); unlike the
				' C1Chart form, no hole values are blanked here.
				Dim pts As List(Of clsChartData) = .Series(i).DataSource
				Dim s As String = .Series(i).Name & " X" & ControlChars.Tab & .Series(i).Name & " Y" & ControlChars.Cr
				For Each pt As clsChartData In pts
					s &= pt.X & ControlChars.Tab & pt.Y & ControlChars.Cr
				Next
				System.Windows.Forms.Clipboard.SetDataObject(s)
				' Uses the same three-column layout as the C1Chart export, with one header row
				' above pts.Count points.
				Sheet.Paste(Sheet.Range(RangeRef(1, i * 3 + 1, pts.Count + 1, i * 3 + 2)))
			Next
			AddChart(SheetNamePrefix & IIf(SheetNamePrefix = "", "", " ") & "Chart")
			For i As Integer = 0 To .Series.Count - 1
				Dim n As Integer = CType(.Series(i).DataSource, List(Of clsChartData)).Count
				' Every series is added, so Excel numbers them in the same order as FlexChart,
				' which the annotation step relies on.
				Dim ser As Excel.Series = CType(Chart.SeriesCollection.newseries, Excel.Series)
				ser.Name = .Series(i).Name
				ser.XValues = Sheet.Range(RangeRef(2, i * 3 + 1, n + 1, i * 3 + 1))
				ser.Values = Sheet.Range(RangeRef(2, i * 3 + 2, n + 1, i * 3 + 2))
				ser.AxisGroup = Excel.XlAxisGroup.xlPrimary
				' Scatter maps to markers only, Line to lines only, and every other chart type to
				' lines with markers.
				Select Case .Series(i).ChartType
					Case C1.Chart.ChartType.Scatter
						ser.ChartType = Excel.XlChartType.xlXYScatter
					Case C1.Chart.ChartType.Line
						ser.ChartType = Excel.XlChartType.xlXYScatterLinesNoMarkers
					Case Else
						ser.ChartType = Excel.XlChartType.xlXYScatterLines
				End Select
				ser.Border.Color = ColorTranslator.ToWin32(.Series(i).Style.StrokeColor)
			Next
			If Layer IsNot Nothing Then
				For Each L As C1.Win.Chart.Annotation.Text In Layer.Annotations
					If L.Attachment = C1.Chart.Annotation.AnnotationAttachment.DataIndex Then
						' Excel point indices start at 1; FlexChart point indices start at 0.
						Dim pts As Excel.Points = CType(Chart.SeriesCollection(L.SeriesIndex + 1).Points, Excel.Points)
						pts.Item(L.PointIndex + 1).HasDataLabel = True
						pts.Item(L.PointIndex + 1).DataLabel.Text = L.Content
					End If
				Next
			End If
			For I As Integer = 0 To 1
				Dim xa As Excel.Axis = CType(Chart.Axes(IIf(I = 0, Excel.XlAxisType.xlCategory, Excel.XlAxisType.xlValue), Excel.XlAxisGroup.xlPrimary), Excel.Axis)
				With CType(IIf(I = 0, .AxisX, .AxisY), C1.Win.Chart.Axis)
					xa.HasTitle = True
					xa.AxisTitle.Text = .Title
					' Axis titles take the chart font size times FontScaleFactor, e.g. 9 × 1.5 =
					' 13.5.
					xa.AxisTitle.Font.Size = FlexChart.Font.Size * FontScaleFactor
					xa.HasMajorGridlines = .MajorGrid
					' NaN means FlexChart scales that end itself, so Excel's automatic bound is
					' left in place.
					If Not Double.IsNaN(.Min) Then xa.MinimumScale = .Min
					If Not Double.IsNaN(.Max) Then xa.MaximumScale = .Max
				End With
			Next
			Chart.HasTitle = .Header.Content <> ""
			If Chart.HasTitle Then
				Chart.ChartTitle.Text = .Header.Content
				' The chart title is 1.2 times the axis title size, e.g. 13.5 × 1.2 = 16.2.
				Chart.ChartTitle.Font.Size = FlexChart.Font.Size * FontScaleFactor * 1.2
			End If
			' A legend appears unless FlexChart's legend position is None.
			Chart.HasLegend = .Legend.Position <> C1.Chart.Position.None
		End With
	End Sub
	''' <summary>
	''' Saves the workbook under the chosen file name (nothing when the save dialog was cancelled)
	''' and ends the hidden Excel instance.
	''' </summary>
	Public Sub Close()
		If mFileName <> "" Then Book.SaveAs(mFileName, Excel.XlFileFormat.xlExcel7)
		App.Quit()
	End Sub
	''' <summary>
	''' Maps a C1 line pattern to an Excel line style for series lines and gridlines.
	''' </summary>
	Private Function ExcelLineStyle(ByVal p As C1.Win.C1Chart.LinePatternEnum) As Excel.XlLineStyle
		Select Case p
			Case C1.Win.C1Chart.LinePatternEnum.Dash
				Return Excel.XlLineStyle.xlDash
			Case C1.Win.C1Chart.LinePatternEnum.DashDot
				Return Excel.XlLineStyle.xlDashDot
			Case C1.Win.C1Chart.LinePatternEnum.DashDotDot
				Return Excel.XlLineStyle.xlDashDotDot
			Case C1.Win.C1Chart.LinePatternEnum.Dot
				Return Excel.XlLineStyle.xlDot
			Case Else
				' Solid, and None on a gridline that is visible, give a solid line.
				Return Excel.XlLineStyle.xlContinuous
		End Select
	End Function
	''' <summary>
	''' Builds an A1-style reference: col 1 gives "A", col 28 gives Int(27/26) = 1 → "A" plus 27 Mod
	''' 26 = 1 → "B", so "AB" with the row appended.
	''' </summary>
	Private Function CellRef(ByVal row As Integer, ByVal col As Integer) As String
		Dim s As String = IIf(Int((col - 1) / 26) = 0, "", Chr(65 + Int((col - 1) / 26) - 1))
		Return s & Chr(65 + ((col - 1) Mod 26)) & row
	End Function
	''' <summary>
	''' With both end arguments 0 it returns a single cell, otherwise a range, e.g. RangeRef(2, 4,
	''' 11, 4) gives "D2:D11".
	''' </summary>
	Private Function RangeRef(ByVal row1 As Integer, ByVal col1 As Integer, Optional ByVal row2 As Integer = 0, Optional ByVal col2 As Integer = 0) As String
		Return CellRef(row1, col1) & IIf(row2 = 0 And col2 = 0, "", ":" & CellRef(row2, col2))
	End Function
	''' <summary>
	''' Pastes the clipboard's current contents at A1 of the current Sheet, and does nothing before
	''' any sheet has been added.
	''' </summary>
	Public Sub PasteToSheet(ByVal IsText As Boolean)
		If Sheet IsNot Nothing Then
			Dim s As String = CStr(System.Windows.Forms.Clipboard.GetDataObject.GetData(CStr(IIf(IsText, "System.String", "System.Bitmap")), True))
			Sheet.Paste(Sheet.Range("A1"))
		End If
	End Sub

	''' <summary>
	''' Text uses "~" between columns and "|" between rows, so "a~b|c~d" fills a 2×2 block. Starting
	''' at the active cell's row, the heading goes in column A, the data two rows lower at column
	''' ColShift+1, and the active cell ends two blank rows below the data. With the active row at 1
	''' and 3 rows, the heading lands in row 1, the data in rows 3 to 5, and the next call starts at
	''' row 8.
	''' </summary>
	Public Sub AddGridContents(ByVal SectionHeading As String, ByVal Text As String, ByVal NumRows As Integer, ByVal NumCols As Integer, Optional ByVal ColShift As Integer = 0)
		With Sheet
			Dim RowStart As Integer = App.ActiveCell.Row

			' write section heading
			System.Windows.Forms.Clipboard.SetDataObject(SectionHeading)
			Sheet.Paste(Sheet.Range(RangeRef(RowStart, 1)))
			RowStart += 2

			' Line feeds inside cells become spaces before "|" is turned into CR LF; in the other
			' order every new row break would be blanked too.
			Text = Text.Replace(ControlChars.Lf, " ").Replace("~", ControlChars.Tab).Replace("|", ControlChars.Cr & ControlChars.Lf)
			System.Windows.Forms.Clipboard.SetDataObject(Text)

			' copy data lines to grid
			Sheet.Range(CellRef(RowStart, ColShift + 1)).Activate()
			' The active cell is moved to the block's corner before pasting so that the following
			' move can set where the next section starts.
			Sheet.Paste(Sheet.Range(RangeRef(RowStart, ColShift + 1, RowStart + NumRows - 1, ColShift + NumCols)))
			Sheet.Range(CellRef(RowStart + NumRows + 2, ColShift + 1)).Activate()
		End With
	End Sub

	''' <summary>
	''' Copies the whole grid, fixed rows and columns included, as clip text with "~" and "|"
	''' separators to match the text form of AddGridContents, then collapses the selection to cell
	''' 0,0; the grid keeps those separators afterwards.
	''' </summary>
	Friend Sub AddGridContents(ByVal SectionHeading As String, ByVal fgSource As MyFlexGrid, Optional ByVal ColShift As Integer = 0)
		Dim fgs As C1.Win.FlexGrid.C1FlexGridBase = fgSource
		Dim NumRows As Integer = fgs.Rows.Count
		Dim NumCols As Integer = fgs.Cols.Count
		fgs.Select(0, 0, NumRows - 1, NumCols - 1)
		fgs.ClipSeparators = "~|"
		Dim str As String = fgs.Clip
		fgs.Select(0, 0, True)
		AddGridContents(SectionHeading, str, NumRows, NumCols, ColShift)
	End Sub
End Class
