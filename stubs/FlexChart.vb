' Stand-in for the ComponentOne FlexChart chart control (namespaces C1.Chart, C1.Chart.Annotation,
' C1.Win.Chart and C1.Win.Chart.Annotation), with only the members LtBOD uses. The chart keeps its
' series (bound by reflection to the Binding/BindingX properties of the DataSource items), axes,
' titles, legend and text annotations, and paints them plainly in OnPaint, so DrawToBitmap gives
' its picture. PlotRect, HitTest and Axis.Convert/ConvertBack use the scaling of the painting.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace C1.Chart
    Public Enum AnimationDirection : Y : End Enum
    Public Enum AnimationSettings : None : End Enum
    Public Enum AnimationType : All : End Enum
    Public Enum AxisGroupSeparator : None : End Enum
    Public Enum AxisLabelAlignment : Center : End Enum
    Public Enum ChartSelectionMode : None : Point : End Enum
    ''' <summary>
    ''' Only three chart types exist here, and every series is drawn as a line, as symbols or as
    ''' both. FlexChart's column, bar, area and other types have no counterpart in this stub.
    ''' </summary>
    Public Enum ChartType : Line : LineSymbols : Scatter : End Enum
    Public Enum ContentOptions : WordWrap : End Enum
    Public Enum Easing : Linear : End Enum
    Public Enum ElementSizeType : Percentage : End Enum
    Public Enum LabelOverlapping : Show : End Enum
    Public Enum LabelOverlappingOptions : OutsidePlotArea : End Enum
    Public Enum LabelPosition : None : End Enum
    Public Enum LegendScrollBars : None : End Enum
    Public Enum LinePatternEnum : Solid : Dash : Dot : DashDot : DashDotDot : LongDash : Custom : None : No : End Enum
    Public Enum MeasureOption : XY : End Enum
    Public Enum Orientation : Auto : Horizontal : End Enum
    Public Enum Position : Auto : None : Left : Right : Bottom : End Enum
    Public Enum SymbolMarker : Circle : Box : End Enum
    Public Enum TextWrapping : None : End Enum
    Public Enum TickMark : Outside : End Enum
    Public Enum TimeUnits : Day : End Enum

    Public Class ElementSize
        Public Property SizeType As ElementSizeType
        Public Property Value As Double
    End Class

    ''' <summary>A point given to the render engine.</summary>
    Public Structure _Point
        Friend X As Double, Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    ''' <summary>The data point nearest to a place on the chart (Series Nothing and -1s when none).</summary>
    Public Class HitTestInfo
        Friend Sub New(series As C1.Win.Chart.Series, pointIndex As Integer, distance As Double, x As Double, y As Double)
            Me.Series = series : Me.PointIndex = pointIndex : Me.Distance = distance : Me.X = x : Me.Y = y
        End Sub
        Public ReadOnly Property Series As C1.Win.Chart.Series
        Public ReadOnly Property PointIndex As Integer
        ''' <summary>Distance in pixels from the place to the point.</summary>
        Public ReadOnly Property Distance As Double
        ''' <summary>Data coordinates of the point (of the place when no point was found).</summary>
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
    End Class
End Namespace

Namespace C1.Chart.Annotation
    Public Enum AnnotationAttachment : DataIndex : Relative : End Enum
    Public Enum AnnotationPosition : Top : End Enum
End Namespace

Namespace C1.Win.Chart
    Public Class ChartStyle
        Public Property StrokeColor As Color
        Public Property FillColor As Color
        Public Property StrokeWidth As Single = 1
        Public Property LinePattern As C1.Chart.LinePatternEnum
        Public Property Font As Font

        ''' <summary>A pen for this style, Nothing when it draws no line.</summary>
        Friend Function MakePen(fallback As Color) As Pen
            If LinePattern = C1.Chart.LinePatternEnum.None OrElse LinePattern = C1.Chart.LinePatternEnum.No Then Return Nothing
            Dim p As New Pen(If(StrokeColor.IsEmpty, fallback, StrokeColor), Math.Max(StrokeWidth, 0.5F))
            Select Case LinePattern
                Case C1.Chart.LinePatternEnum.Dash : p.DashStyle = DashStyle.Dash
                Case C1.Chart.LinePatternEnum.Dot : p.DashStyle = DashStyle.Dot
                Case C1.Chart.LinePatternEnum.DashDot : p.DashStyle = DashStyle.DashDot
                Case C1.Chart.LinePatternEnum.DashDotDot : p.DashStyle = DashStyle.DashDotDot
                Case C1.Chart.LinePatternEnum.LongDash : p.DashPattern = {8.0F, 3.0F}
            End Select
            Return p
        End Function
    End Class

    Public Class AnimationOptions
        Public Property Direction As C1.Chart.AnimationDirection
        Public Property Duration As Integer
        Public Property Easing As C1.Chart.Easing
        Public Property Type As C1.Chart.AnimationType
    End Class

    Public Class DataLabelOptions
        Public Property Angle As Integer
        Public Property Border As Boolean
        Public Property ConnectingLine As Boolean
        Public Property Content As String
        Public Property ContentOptions As C1.Chart.ContentOptions
        Public Property MaxAutoLabels As Integer
        Public Property MaxLines As Integer
        Public Property MaxWidth As Integer
        Public Property Offset As Integer
        Public Property Overlapping As C1.Chart.LabelOverlapping
        Public Property OverlappingOptions As C1.Chart.LabelOverlappingOptions
        Public Property Position As C1.Chart.LabelPosition
    End Class

    Public Class ChartOptions
        Public Property ClusterSize As C1.Chart.ElementSize
    End Class

    ''' <summary>The chart's header or footer.</summary>
    Public Class ChartText
        Public Property Content As String
        Public ReadOnly Property Style As New ChartStyle
        Public Property HorizontalAlignment As HorizontalAlignment = HorizontalAlignment.Center
    End Class

    Public Class ChartLegend
        Public ReadOnly Property BorderStyle As New ChartStyle
        ''' <summary>
        ''' ItemMaxWidth, ScrollBars, TextWrapping and Title are stored but never read. This stub
        ''' draws no legend title and neither wraps, scrolls nor narrows items, whereas FlexChart
        ''' applies these settings when they are set.
        ''' </summary>
        Public Property ItemMaxWidth As Integer
        Public Property Orientation As C1.Chart.Orientation
        Public Property Position As C1.Chart.Position = C1.Chart.Position.Right
        Public Property Reversed As Boolean
        Public Property ScrollBars As C1.Chart.LegendScrollBars
        Public Property TextWrapping As C1.Chart.TextWrapping
        Public Property Title As String
    End Class

    ''' <summary>The flyover text: {seriesName}, {X}, {Y}, {X:format}, {Y:format} are filled in.</summary>
    Public Class ChartToolTip
        Public Property Content As String = ""
    End Class

    Public Class Axis
        Public Property AxisLine As Boolean = True
        Public Property Chart As FlexChart
        Public Property DataSource As Object
        ''' <summary>
        ''' GroupProvider, GroupSeparator, GroupTitleAlignment and GroupVisibilityLevel are stored
        ''' but never read, so this stub draws no grouped axis labels. FlexChart draws group titles
        ''' for the axis when a group provider is set.
        ''' </summary>
        Public Property GroupProvider As Object
        Public Property GroupSeparator As C1.Chart.AxisGroupSeparator
        Public Property GroupTitleAlignment As C1.Chart.AxisLabelAlignment
        Public Property GroupVisibilityLevel As Integer
        ''' <summary>
        ''' LabelMin and LabelMax are never read. Ticks fall only on whole multiples of the step, so
        ''' a fixed Min or Max that lies between steps gets no label here, whereas FlexChart labels
        ''' the axis limits when these are True.
        ''' </summary>
        Public Property LabelMax As Boolean
        Public Property LabelMin As Boolean
        Public Property MajorGrid As Boolean
        Public ReadOnly Property MajorGridStyle As New ChartStyle
        Public Property MajorTickMarks As C1.Chart.TickMark
        ''' <summary>Limits of the axis; NaN lets the chart take them from the data.</summary>
        Public Property Min As Double = Double.NaN
        Public Property Max As Double = Double.NaN
        Public Property PlotAreaName As String
        ''' <summary>
        ''' Only None is acted on here. The chart's own Y axis is always drawn at the left, any
        ''' other Y axis at the right and the X axis at the bottom, whatever the value. FlexChart
        ''' places each axis on the side that Position names.
        ''' </summary>
        Public Property Position As C1.Chart.Position
        Public Property TimeUnit As C1.Chart.TimeUnits
        Public Property Title As String = ""
        Public ReadOnly Property TitleStyle As New ChartStyle

        Friend Vertical As Boolean, Lo As Double = 0, Hi As Double = 1, Stp As Double = 0.2, P0 As Double, P1 As Double, LabelW As Single

        ''' <summary>The pixel position (in the chart) of a data value.</summary>
        Public Function Convert(value As Double) As Double
            Chart?.Arrange()
            Return ToPx(value)
        End Function

        ''' <summary>The data value at a pixel position (in the chart).</summary>
        Public Function ConvertBack(value As Double) As Double
            Chart?.Arrange()
            Return Lo + (value - P0) / (P1 - P0) * (Hi - Lo)
        End Function

        Friend Function ToPx(v As Double) As Double
            Return Math.Max(-100000.0, Math.Min(100000.0, P0 + (v - Lo) / (Hi - Lo) * (P1 - P0)))
        End Function

        ''' <summary>Sets the range from the data (lo, hi) where Min/Max are NaN, rounded to a step that
        ''' gives a tick every 40 (vertical) or 70 (horizontal) pixels.</summary>
        Friend Sub Scale(dlo As Double, dhi As Double, pixels As Double)
            Dim autoLo As Boolean = Double.IsNaN(Min), autoHi As Boolean = Double.IsNaN(Max), lo As Double = dlo, hi As Double = dhi
            If Not autoLo Then lo = Min
            If Not autoHi Then hi = Max
            If Double.IsInfinity(lo) Then lo = If(Double.IsInfinity(hi), 0, hi - 1)
            If Double.IsInfinity(hi) Then hi = lo + 1
            If hi <= lo Then
                Dim d As Double = If(lo = 0, 1, Math.Abs(lo) * 0.1)
                If autoHi OrElse Not autoLo Then hi = lo + d Else lo = hi - d
            End If
            Dim raw As Double = (hi - lo) / Math.Max(2, pixels / If(Vertical, 40, 70))
            Dim mag As Double = 10 ^ Math.Floor(Math.Log10(raw)), f As Double = raw / mag
            Stp = mag * If(f <= 1, 1, If(f <= 2, 2, If(f <= 5, 5, 10)))
            If autoLo Then lo = Math.Floor(lo / Stp + 0.000000001) * Stp
            If autoHi Then hi = Math.Ceiling(hi / Stp - 0.000000001) * Stp
            Me.Lo = lo : Me.Hi = hi
        End Sub

        Friend Function Ticks() As List(Of Double)
            Ticks = New List(Of Double)
            For k As Long = CLng(Math.Ceiling(Lo / Stp - 0.000000001)) To CLng(Math.Floor(Hi / Stp + 0.000000001))
                Ticks.Add(If(k = 0, 0, k * Stp))
            Next
        End Function

        Friend Function Label(v As Double) As String
            Return v.ToString("F" & Math.Min(10, Math.Max(0, -CInt(Math.Floor(Math.Log10(Stp) + 0.000000001)))))
        End Function
    End Class

    Public Class RenderEventArgs
        Inherits EventArgs
        Friend Sub New(engine As RenderEngine)
            Me.Engine = engine
        End Sub
        Public ReadOnly Property Engine As RenderEngine
    End Class

    Public Class RenderSymbolEventArgs
        Inherits RenderEventArgs
        Friend Sub New(engine As RenderEngine, series As Series)
            MyBase.New(engine)
            Me.Series = series
        End Sub
        Public ReadOnly Property Series As Series
    End Class

    ''' <summary>Draws on the chart's Graphics with the fill, stroke and font last set.</summary>
    Public Class RenderEngine
        Friend G As Graphics, FillBrush As Brush, StrokeBrush As Brush, Thickness As Single = 1, TextFont As Font

        Friend Sub New(g As Graphics, font As Font, color As Color)
            Me.G = g : TextFont = font : FillBrush = New SolidBrush(color) : StrokeBrush = FillBrush
        End Sub

        Private Shared Function ToBrush(value As Object) As Brush
            If TypeOf value Is Brush Then Return value
            Return New SolidBrush(CType(value, Color))
        End Function

        ''' <summary>value is a Brush or a Color.</summary>
        Public Sub SetFill(value As Object)
            FillBrush = ToBrush(value)
        End Sub

        ''' <summary>value is a Brush or a Color; text is drawn with it too.</summary>
        Public Sub SetStroke(value As Object)
            StrokeBrush = ToBrush(value)
        End Sub

        Public Sub SetStrokeThickness(value As Double)
            Thickness = value
        End Sub

        Public Sub SetFont(font As Font)
            If font IsNot Nothing Then TextFont = font
        End Sub

        ''' <summary>Draws text with its top left at pt, turned by angle degrees about center.</summary>
        Public Sub DrawStringRotated(text As String, pt As C1.Chart._Point, center As C1.Chart._Point, angle As Double)
            Dim st As GraphicsState = G.Save()
            G.TranslateTransform(CSng(center.X), CSng(center.Y))
            G.RotateTransform(CSng(angle))
            G.DrawString(text, TextFont, StrokeBrush, CSng(pt.X - center.X), CSng(pt.Y - center.Y))
            G.Restore(st)
        End Sub

        Friend Sub DrawSymbol(marker As C1.Chart.SymbolMarker, x As Single, y As Single, size As Single)
            Dim r As New RectangleF(x - size / 2, y - size / 2, size, size)
            If marker = C1.Chart.SymbolMarker.Box Then G.FillRectangle(FillBrush, r) Else G.FillEllipse(FillBrush, r)
            If Thickness <= 0 Then Exit Sub
            Using p As New Pen(StrokeBrush, Thickness)
                If marker = C1.Chart.SymbolMarker.Box Then G.DrawRectangle(p, r.X, r.Y, r.Width, r.Height) Else G.DrawEllipse(p, r)
            End Using
        End Sub
    End Class

    Public Class Series
        Public Property AxisY As Axis
        Public Property Binding As String
        Public Property BindingX As String
        ''' <summary>Nothing: the chart's ChartType.</summary>
        Public Property ChartType As C1.Chart.ChartType?
        Public Property DataSource As Object
        Public Property Name As String
        Public ReadOnly Property Style As New ChartStyle
        Public Property SymbolMarker As C1.Chart.SymbolMarker
        Public Property SymbolSize As Integer = 7
        Public ReadOnly Property SymbolStyle As New ChartStyle
        Public Event SymbolRendering(sender As Object, e As RenderSymbolEventArgs)

        Friend Chart As FlexChart, Xs As Double() = {}, Ys As Double() = {}

        Friend Sub OnSymbolRendering(sender As Object, e As RenderSymbolEventArgs)
            RaiseEvent SymbolRendering(sender, e)
        End Sub

        ''' <summary>Reads the points from DataSource (X is the item's index when BindingX is empty).</summary>
        Friend Sub Load()
            Dim x As New List(Of Double), y As New List(Of Double)
            If TypeOf DataSource Is IEnumerable Then
                For Each item As Object In CType(DataSource, IEnumerable)
                    x.Add(If(String.IsNullOrEmpty(BindingX), x.Count, Value(item, BindingX)))
                    y.Add(Value(item, Binding))
                Next
            End If
            Xs = x.ToArray : Ys = y.ToArray
        End Sub

        Private Shared Function Value(item As Object, name As String) As Double
            If item Is Nothing OrElse String.IsNullOrEmpty(name) Then Return Double.NaN
            Dim p As Reflection.PropertyInfo = item.GetType().GetProperty(name)
            Dim v As Object = If(p IsNot Nothing, p.GetValue(item, Nothing), item.GetType().GetField(name)?.GetValue(item))
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Double.NaN
            Return System.Convert.ToDouble(v)
        End Function
    End Class

    Public Class SeriesCollection
        Inherits ObjectModel.Collection(Of Series)
        Private ReadOnly Owner As FlexChart
        Friend Sub New(owner As FlexChart)
            Me.Owner = owner
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            item.Chart = Owner : MyBase.InsertItem(index, item) : Owner.Invalidate()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As Series)
            item.Chart = Owner : MyBase.SetItem(index, item) : Owner.Invalidate()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : Owner.Invalidate()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : Owner.Invalidate()
        End Sub
    End Class

    Public Class FlexChart
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' The animation options and AnimationSettings are stored but never read. This stub paints
        ''' the finished chart at once, with none of the load or update animation that FlexChart can
        ''' play.
        ''' </summary>
        Public ReadOnly Property AnimationLoad As New AnimationOptions
        Public ReadOnly Property AnimationUpdate As New AnimationOptions
        Public Property AnimationSettings As C1.Chart.AnimationSettings
        Public ReadOnly Property AxisX As New Axis With {.Position = C1.Chart.Position.Bottom}
        Public ReadOnly Property AxisY As New Axis With {.Position = C1.Chart.Position.Left, .MajorGrid = True, .Vertical = True}
        Public Property ChartType As C1.Chart.ChartType
        ''' <summary>
        ''' The data label settings are never read, so this stub draws no data labels for any
        ''' Position. FlexChart draws a label at each point when Position is other than None.
        ''' </summary>
        Public ReadOnly Property DataLabel As New DataLabelOptions
        Public ReadOnly Property Header As New ChartText
        Public ReadOnly Property Footer As New ChartText
        Public ReadOnly Property Legend As New ChartLegend
        Public ReadOnly Property Options As New ChartOptions
        ''' <summary>
        ''' PlotMargin is never read. Arrange sizes the plot only from the header, footer, legend
        ''' and axis labels, whereas FlexChart uses a margin that is set to fix the plot area's
        ''' distance from the control's edges.
        ''' </summary>
        Public Property PlotMargin As Padding
        Public ReadOnly Property PlotStyle As New ChartStyle
        Public ReadOnly Property SelectionStyle As New ChartStyle With {.StrokeColor = Color.Red}
        Public Property SelectionMode As C1.Chart.ChartSelectionMode
        Public Property SelectedSeries As Series
        Public Property SelectedIndex As Integer = -1
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property ToolTip As New ChartToolTip
        Public Event Rendering(sender As Object, e As RenderEventArgs)

        Friend ReadOnly Layers As New List(Of Annotation.AnnotationLayer)
        Private Shared ReadOnly Palette As Color() = {Color.SteelBlue, Color.OrangeRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.Sienna}
        Private Shared ReadOnly Meas As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        Private Plot, HeadRect, FootRect, LegendRect As RectangleF, LeftBand As Single
        Private ReadOnly LegendItems As New List(Of KeyValuePair(Of Series, RectangleF))
        Private Secondary As New List(Of Axis)
        Private Tip As System.Windows.Forms.ToolTip, TipText As String = ""

        Public Sub New()
            Series = New SeriesCollection(Me)
            AxisX.Chart = Me : AxisY.Chart = Me
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or
                     ControlStyles.UserPaint Or ControlStyles.Selectable, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>The plot area in the chart's pixels.</summary>
        Public ReadOnly Property PlotRect As RectangleF
            Get
                Arrange()
                Return Plot
            End Get
        End Property

        Private Function YAxisOf(s As Series) As Axis
            Return If(s.AxisY, AxisY)
        End Function
        Private Function KindOf(s As Series) As C1.Chart.ChartType
            Return If(s.ChartType, ChartType)
        End Function
        Private Function ColorOf(s As Series) As Color
            Return If(s.Style.StrokeColor.IsEmpty, Palette(Math.Max(0, Series.IndexOf(s)) Mod Palette.Length), s.Style.StrokeColor)
        End Function
        Private Function TitleFont(a As Axis) As Font
            Return If(a.TitleStyle.Font, Font)
        End Function
        Private Function TitleSize(g As Graphics, a As Axis) As Single
            Return If(String.IsNullOrEmpty(a.Title), 0, TitleFont(a).GetHeight(g) + 4)
        End Function
        Private Function LabelWidth(g As Graphics, a As Axis) As Single
            LabelWidth = 0
            For Each t As Double In a.Ticks()
                LabelWidth = Math.Max(LabelWidth, g.MeasureString(a.Label(t), Font).Width)
            Next
        End Function

        ''' <summary>Takes a header (top) or footer (bottom) band from r.</summary>
        Private Function TakeText(g As Graphics, t As ChartText, ByRef r As RectangleF, top As Boolean) As RectangleF
            If String.IsNullOrEmpty(t.Content) Then Return RectangleF.Empty
            Dim h As Single = g.MeasureString(t.Content, If(t.Style.Font, Font), CInt(r.Width)).Height
            r.Height -= h + 4
            If top Then r.Y += h + 4 : Return New RectangleF(r.X, r.Y - h - 4, r.Width, h)
            Return New RectangleF(r.X, r.Bottom + 4, r.Width, h)
        End Function

        Private Sub Extent(a As Axis, ByRef lo As Double, ByRef hi As Double)
            lo = Double.PositiveInfinity : hi = Double.NegativeInfinity
            For Each s As Series In Series
                Dim vals As Double() = If(a Is AxisX, s.Xs, If(YAxisOf(s) Is a, s.Ys, Nothing))
                If vals Is Nothing Then Continue For
                For Each v As Double In vals
                    If Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v) Then lo = Math.Min(lo, v) : hi = Math.Max(hi, v)
                Next
            Next
        End Sub

        ''' <summary>Lays out header, footer, legend, axes and plot for the present size and data.</summary>
        Friend Sub Arrange()
            Dim g As Graphics = Meas, fh As Single = Font.GetHeight(g)
            Dim r As New RectangleF(6, 4, Math.Max(ClientSize.Width - 12, 40), Math.Max(ClientSize.Height - 8, 40))
            HeadRect = TakeText(g, Header, r, True)
            FootRect = TakeText(g, Footer, r, False)
            For Each s As Series In Series : s.Load() : Next
            ' Legend
            LegendItems.Clear() : LegendRect = RectangleF.Empty
            Dim items As List(Of Series) = Series.Where(Function(s) Not String.IsNullOrEmpty(s.Name)).ToList()
            If Legend.Reversed Then items.Reverse()
            Dim pos As C1.Chart.Position = If(Legend.Position = C1.Chart.Position.Auto, C1.Chart.Position.Right, Legend.Position)
            If pos <> C1.Chart.Position.None AndAlso items.Count > 0 Then
                Dim ih As Single = Math.Max(fh, 12), w As Single = 0, h As Single, x As Single = 0, y As Single = 0
                Dim horiz As Boolean = Legend.Orientation = C1.Chart.Orientation.Horizontal OrElse pos = C1.Chart.Position.Bottom
                Dim ws As List(Of Single) = items.Select(Function(s) 26 + g.MeasureString(s.Name, Font).Width).ToList()
                Dim locs As New List(Of PointF)
                For k As Integer = 0 To items.Count - 1
                    If horiz Then
                        If x > 0 AndAlso x + ws(k) > r.Width - 8 Then x = 0 : y += ih
                        locs.Add(New PointF(x, y)) : x += ws(k) + 8 : w = Math.Max(w, x - 8)
                    Else
                        locs.Add(New PointF(0, k * ih)) : w = Math.Max(w, ws(k)) : y = k * ih
                    End If
                Next
                w += 8 : h = y + ih + 8
                Dim lx As Single = r.Right - w, ly As Single = r.Y + (r.Height - h) / 2
                Select Case pos
                    Case C1.Chart.Position.Left : lx = r.X : r.X += w + 6 : r.Width -= w + 6
                    Case C1.Chart.Position.Bottom : lx = r.X + (r.Width - w) / 2 : ly = r.Bottom - h : r.Height -= h + 6
                    Case Else : r.Width -= w + 6
                End Select
                LegendRect = New RectangleF(lx, ly, w, h)
                For k As Integer = 0 To items.Count - 1
                    LegendItems.Add(New KeyValuePair(Of Series, RectangleF)(items(k), New RectangleF(lx + 4 + locs(k).X, ly + 4 + locs(k).Y, ws(k), ih)))
                Next
            End If
            ' Axes: a first scaling on estimated lengths sizes the labels, the second on the plot's.
            Secondary = Series.Select(Function(s) s.AxisY).Where(Function(a) a IsNot Nothing AndAlso a IsNot AxisY).Distinct().ToList()
            Dim axes As New List(Of Axis) From {AxisX, AxisY}
            axes.AddRange(Secondary)
            Dim ext As New Dictionary(Of Axis, Double())
            For Each a As Axis In axes
                Dim lo, hi As Double
                Extent(a, lo, hi) : ext(a) = {lo, hi}
                If a IsNot AxisX Then a.Vertical = True : a.Chart = Me
                a.Scale(lo, hi, If(a.Vertical, r.Height, r.Width) * 0.8)
            Next
            Dim left As Single = 0, right As Single = 0, bottom As Single = 0
            If AxisY.Position <> C1.Chart.Position.None Then AxisY.LabelW = LabelWidth(g, AxisY) : left = AxisY.LabelW + 8 + TitleSize(g, AxisY)
            For Each a As Axis In Secondary
                If a.Position <> C1.Chart.Position.None Then a.LabelW = LabelWidth(g, a) : right += a.LabelW + 8 + TitleSize(g, a)
            Next
            If AxisX.Position <> C1.Chart.Position.None Then bottom = fh + 8 + TitleSize(g, AxisX)
            If right = 0 Then right = LabelWidth(g, AxisX) / 2
            LeftBand = left
            Plot = New RectangleF(r.X + left, r.Y + fh / 2, Math.Max(r.Width - left - right, 10), Math.Max(r.Height - fh / 2 - bottom, 10))
            For Each a As Axis In axes
                a.Scale(ext(a)(0), ext(a)(1), If(a.Vertical, Plot.Height, Plot.Width))
                If a.Vertical Then a.P0 = Plot.Bottom : a.P1 = Plot.Top Else a.P0 = Plot.Left : a.P1 = Plot.Right
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Arrange()
            Dim eng As New RenderEngine(g, Font, ForeColor)
            RaiseEvent Rendering(Me, New RenderEventArgs(eng))
            Using fore As New SolidBrush(ForeColor), axisPen As New Pen(ForeColor)
                DrawText(g, Header, HeadRect, fore)
                DrawText(g, Footer, FootRect, fore)
                If Not PlotStyle.FillColor.IsEmpty Then
                    Using b As New SolidBrush(PlotStyle.FillColor) : g.FillRectangle(b, Plot) : End Using
                End If
                For Each a As Axis In {AxisX, AxisY}.Concat(Secondary)
                    If a.MajorGrid Then DrawGrid(g, a)
                Next
                If Not PlotStyle.StrokeColor.IsEmpty Then
                    Using p As Pen = PlotStyle.MakePen(PlotStyle.StrokeColor)
                        If p IsNot Nothing Then g.DrawRectangle(p, Plot.X, Plot.Y, Plot.Width, Plot.Height)
                    End Using
                End If
                Dim fh As Single = Font.GetHeight(g)
                If AxisX.Position <> C1.Chart.Position.None Then
                    If AxisX.AxisLine Then g.DrawLine(axisPen, Plot.Left, Plot.Bottom, Plot.Right, Plot.Bottom)
                    For Each t As Double In AxisX.Ticks()
                        Dim x As Single = AxisX.ToPx(t), s As String = AxisX.Label(t)
                        g.DrawLine(axisPen, x, Plot.Bottom, x, Plot.Bottom + 5)
                        g.DrawString(s, Font, fore, x - g.MeasureString(s, Font).Width / 2, Plot.Bottom + 6)
                    Next
                    If AxisX.Title <> "" Then DrawRotated(g, AxisX.Title, TitleFont(AxisX), fore,
                                                        Plot.X + Plot.Width / 2, Plot.Bottom + 8 + fh + TitleSize(g, AxisX) / 2, 0)
                End If
                Dim edge As Single = Plot.Right
                For Each a As Axis In {AxisY}.Concat(Secondary)
                    If a.Position = C1.Chart.Position.None Then Continue For
                    Dim sgn As Integer = If(a Is AxisY, -1, 1), x0 As Single = If(a Is AxisY, Plot.Left, edge)
                    If a.AxisLine Then g.DrawLine(axisPen, x0, Plot.Top, x0, Plot.Bottom)
                    For Each t As Double In a.Ticks()
                        Dim y As Single = a.ToPx(t), s As String = a.Label(t), sw As Single = g.MeasureString(s, Font).Width
                        g.DrawLine(axisPen, x0, y, x0 + 5 * sgn, y)
                        g.DrawString(s, Font, fore, If(sgn < 0, x0 - 7 - sw, x0 + 7), y - fh / 2)
                    Next
                    Dim ts As Single = TitleSize(g, a)
                    If ts > 0 Then DrawRotated(g, a.Title, TitleFont(a), fore, x0 + sgn * (a.LabelW + 8 + ts / 2), Plot.Y + Plot.Height / 2, 90 * sgn)
                    If a IsNot AxisY Then edge += a.LabelW + 8 + ts
                Next
                DrawSeries(g, eng)
                DrawAnnotations(g)
                DrawLegend(g, fore)
            End Using
        End Sub

        Private Sub DrawText(g As Graphics, t As ChartText, r As RectangleF, fore As Brush)
            If r.IsEmpty Then Exit Sub
            Using sf As New StringFormat With {.Alignment = If(t.HorizontalAlignment = HorizontalAlignment.Left, StringAlignment.Near,
                                                           If(t.HorizontalAlignment = HorizontalAlignment.Right, StringAlignment.Far, StringAlignment.Center))}
                g.DrawString(t.Content, If(t.Style.Font, Font), fore, r, sf)
            End Using
        End Sub

        Private Shared Sub DrawRotated(g As Graphics, s As String, f As Font, b As Brush, cx As Single, cy As Single, angle As Single)
            Dim st As GraphicsState = g.Save(), sz As SizeF = g.MeasureString(s, f)
            g.TranslateTransform(cx, cy) : g.RotateTransform(angle)
            g.DrawString(s, f, b, -sz.Width / 2, -sz.Height / 2)
            g.Restore(st)
        End Sub

        Private Sub DrawGrid(g As Graphics, a As Axis)
            Using p As Pen = a.MajorGridStyle.MakePen(Color.LightGray)
                If p Is Nothing Then Exit Sub
                For Each t As Double In a.Ticks()
                    Dim v As Single = a.ToPx(t)
                    If a.Vertical Then g.DrawLine(p, Plot.Left, v, Plot.Right, v) Else g.DrawLine(p, v, Plot.Top, v, Plot.Bottom)
                Next
            End Using
        End Sub

        ''' <summary>Lines (broken at NaN) and symbols of each series, clipped to the plot, then the selection.</summary>
        Private Sub DrawSeries(g As Graphics, eng As RenderEngine)
            Dim st As GraphicsState = g.Save()
            g.SetClip(RectangleF.Inflate(Plot, 4, 4)) : g.SmoothingMode = SmoothingMode.AntiAlias
            For Each s As Series In Series
                Dim ya As Axis = YAxisOf(s), ct As C1.Chart.ChartType = KindOf(s), c As Color = ColorOf(s)
                If ct <> C1.Chart.ChartType.Scatter Then
                    Using p As Pen = s.Style.MakePen(c)
                        Dim run As New List(Of PointF)
                        For i As Integer = 0 To s.Xs.Length
                            If i < s.Xs.Length AndAlso Not Double.IsNaN(s.Xs(i)) AndAlso Not Double.IsNaN(s.Ys(i)) Then
                                run.Add(New PointF(AxisX.ToPx(s.Xs(i)), ya.ToPx(s.Ys(i))))
                            Else
                                If p IsNot Nothing AndAlso run.Count > 1 Then g.DrawLines(p, run.ToArray())
                                run.Clear()
                            End If
                        Next
                    End Using
                End If
                If ct = C1.Chart.ChartType.Line Then Continue For
                Dim fill As Color = If(s.SymbolStyle.FillColor.IsEmpty, If(s.Style.FillColor.IsEmpty, c, s.Style.FillColor), s.SymbolStyle.FillColor)
                Dim stroke As Color = If(s.SymbolStyle.StrokeColor.IsEmpty, c, s.SymbolStyle.StrokeColor)
                For i As Integer = 0 To s.Xs.Length - 1
                    If Double.IsNaN(s.Xs(i)) OrElse Double.IsNaN(s.Ys(i)) Then Continue For
                    eng.SetFill(fill) : eng.SetStroke(stroke) : eng.SetStrokeThickness(s.SymbolStyle.StrokeWidth)
                    s.OnSymbolRendering(Me, New RenderSymbolEventArgs(eng, s))
                    eng.DrawSymbol(s.SymbolMarker, AxisX.ToPx(s.Xs(i)), ya.ToPx(s.Ys(i)), s.SymbolSize)
                Next
            Next
            Dim sel As Series = SelectedSeries
            If SelectionMode = C1.Chart.ChartSelectionMode.Point AndAlso sel IsNot Nothing AndAlso Series.Contains(sel) AndAlso
                SelectedIndex >= 0 AndAlso SelectedIndex < sel.Xs.Length Then
                Using p As New Pen(If(SelectionStyle.StrokeColor.IsEmpty, Color.Red, SelectionStyle.StrokeColor), Math.Max(1, SelectionStyle.StrokeWidth))
                    Dim d As Single = sel.SymbolSize + 4
                    g.DrawEllipse(p, CSng(AxisX.ToPx(sel.Xs(SelectedIndex))) - d / 2, CSng(YAxisOf(sel).ToPx(sel.Ys(SelectedIndex))) - d / 2, d, d)
                End Using
            End If
            g.Restore(st)
        End Sub

        ''' <summary>Text annotations, centred above the point they name.</summary>
        Private Sub DrawAnnotations(g As Graphics)
            For Each layer As Annotation.AnnotationLayer In Layers
                For Each t As Annotation.Text In layer.Annotations
                    If t.SeriesIndex < 0 OrElse t.SeriesIndex >= Series.Count OrElse String.IsNullOrEmpty(t.Content) Then Continue For
                    Dim s As Series = Series(t.SeriesIndex), i As Integer = t.PointIndex
                    If i < 0 OrElse i >= s.Xs.Length Then Continue For
                    Dim x As Single = AxisX.ToPx(s.Xs(i)), y As Single = YAxisOf(s).ToPx(s.Ys(i))
                    If Single.IsNaN(x) OrElse Single.IsNaN(y) OrElse Not RectangleF.Inflate(Plot, 1, 1).Contains(x, y) Then Continue For
                    Dim f As Font = If(t.Style.Font, Font), sz As SizeF = g.MeasureString(t.Content, f)
                    Using b As New SolidBrush(If(t.Style.StrokeColor.IsEmpty, ForeColor, t.Style.StrokeColor))
                        g.DrawString(t.Content, f, b, x - sz.Width / 2, y - s.SymbolSize / 2 - sz.Height)
                    End Using
                Next
            Next
        End Sub

        Private Sub DrawLegend(g As Graphics, fore As Brush)
            If LegendItems.Count = 0 Then Exit Sub
            If Not Legend.BorderStyle.StrokeColor.IsEmpty Then
                Using p As Pen = Legend.BorderStyle.MakePen(Legend.BorderStyle.StrokeColor)
                    If p IsNot Nothing Then g.DrawRectangle(p, LegendRect.X, LegendRect.Y, LegendRect.Width, LegendRect.Height)
                End Using
            End If
            Dim eng As New RenderEngine(g, Font, ForeColor), fh As Single = Font.GetHeight(g)
            For Each kv As KeyValuePair(Of Series, RectangleF) In LegendItems
                Dim s As Series = kv.Key, r As RectangleF = kv.Value, c As Color = ColorOf(s), cy As Single = r.Y + r.Height / 2
                If KindOf(s) <> C1.Chart.ChartType.Scatter Then
                    Using p As Pen = s.Style.MakePen(c)
                        If p IsNot Nothing Then g.DrawLine(p, r.X, cy, r.X + 20, cy)
                    End Using
                End If
                If KindOf(s) <> C1.Chart.ChartType.Line Then
                    eng.SetFill(If(s.SymbolStyle.FillColor.IsEmpty, If(s.Style.FillColor.IsEmpty, c, s.Style.FillColor), s.SymbolStyle.FillColor))
                    eng.SetStroke(If(s.SymbolStyle.StrokeColor.IsEmpty, c, s.SymbolStyle.StrokeColor))
                    eng.DrawSymbol(s.SymbolMarker, r.X + 10, cy, Math.Min(s.SymbolSize, 10))
                End If
                g.DrawString(s.Name, Font, fore, r.X + 24, cy - fh / 2)
            Next
        End Sub

        ''' <summary>The data point nearest to pt (chart pixels) over all series.</summary>
        Public Function HitTest(pt As Point) As C1.Chart.HitTestInfo
            Return HitTest(pt, C1.Chart.MeasureOption.XY, -1)
        End Function

        ''' <summary>The data point nearest to pt in the series of seriesIndex (-1: all series).</summary>
        Public Function HitTest(pt As Point, measure As C1.Chart.MeasureOption, seriesIndex As Integer) As C1.Chart.HitTestInfo
            ' The measure argument is ignored here, and the distance is always the straight-line
            ' pixel distance. That matches MeasureOption.XY in FlexChart, where the other options
            ' measure along one axis only.
            Arrange()
            Dim best As Series = Nothing, bi As Integer = -1, bd As Double = Double.MaxValue
            For k As Integer = 0 To Series.Count - 1
                If seriesIndex >= 0 AndAlso k <> seriesIndex Then Continue For
                Dim s As Series = Series(k), ya As Axis = YAxisOf(s)
                For i As Integer = 0 To s.Xs.Length - 1
                    If Double.IsNaN(s.Xs(i)) OrElse Double.IsNaN(s.Ys(i)) Then Continue For
                    Dim d As Double = Math.Sqrt((AxisX.ToPx(s.Xs(i)) - pt.X) ^ 2 + (ya.ToPx(s.Ys(i)) - pt.Y) ^ 2)
                    If d < bd Then best = s : bi = i : bd = d
                Next
            Next
            If best Is Nothing Then Return New C1.Chart.HitTestInfo(Nothing, -1, -1, AxisX.ConvertBack(pt.X), AxisY.ConvertBack(pt.Y))
            Return New C1.Chart.HitTestInfo(best, bi, bd, best.Xs(bi), best.Ys(bi))
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            If SelectionMode = C1.Chart.ChartSelectionMode.Point Then
                Dim hit As C1.Chart.HitTestInfo = HitTest(e.Location)
                If hit.Series IsNot Nothing AndAlso hit.Distance <= hit.Series.SymbolSize / 2 + 4 Then
                    SelectedSeries = hit.Series : SelectedIndex = hit.PointIndex
                Else
                    SelectedSeries = Nothing : SelectedIndex = -1
                End If
                Invalidate()
            End If
            MyBase.OnMouseDown(e)
        End Sub

        ''' <summary>Shows the ToolTip content for the point under the mouse.</summary>
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim text As String = ""
            If Not String.IsNullOrEmpty(ToolTip.Content) AndAlso ToolTip.Content <> vbNullChar Then
                Dim hit As C1.Chart.HitTestInfo = HitTest(e.Location)
                If hit.Series IsNot Nothing AndAlso hit.Distance <= Math.Max(5, hit.Series.SymbolSize / 2 + 2) Then
                    text = System.Text.RegularExpressions.Regex.Replace(ToolTip.Content.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf), "\{(\w+)(?::([^}]*))?\}",
                        Function(m)
                            Select Case m.Groups(1).Value.ToLower()
                                Case "seriesname" : Return hit.Series.Name
                                Case "x" : Return hit.X.ToString(m.Groups(2).Value)
                                Case "y" : Return hit.Y.ToString(m.Groups(2).Value)
                            End Select
                            Return m.Value
                        End Function)
                End If
            End If
            If text = TipText Then Exit Sub
            If Tip Is Nothing Then Tip = New System.Windows.Forms.ToolTip
            Tip.SetToolTip(Me, text) : TipText = text
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Tip?.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace

Namespace C1.Win.Chart.Annotation
    ''' <summary>A text shown at a data point (series SeriesIndex, point PointIndex) of the chart.</summary>
    Public Class Text
        ''' <summary>
        ''' Attachment and Position are never read. Every text here is placed by SeriesIndex and
        ''' PointIndex and drawn centred above its point, as DataIndex with Top does in FlexChart.
        ''' For other attachments, FlexChart places the text by the annotation's location rather
        ''' than by a data point.
        ''' </summary>
        Public Property Attachment As C1.Chart.Annotation.AnnotationAttachment
        Public Property Content As String
        Public Property PointIndex As Integer
        Public Property Position As C1.Chart.Annotation.AnnotationPosition
        Public Property SeriesIndex As Integer
        Public ReadOnly Property Style As New ChartStyle
    End Class

    Public Class AnnotationCollection
        Inherits ObjectModel.Collection(Of Text)
        Private ReadOnly Owner As FlexChart
        Friend Sub New(owner As FlexChart)
            Me.Owner = owner
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Text)
            MyBase.InsertItem(index, item) : Owner.Invalidate()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : Owner.Invalidate()
        End Sub
    End Class

    ''' <summary>The annotations drawn over a chart.</summary>
    Public Class AnnotationLayer
        Public Sub New(chart As FlexChart)
            Annotations = New AnnotationCollection(chart)
            chart.Layers.Add(Me)
        End Sub
        Public ReadOnly Property Annotations As AnnotationCollection
    End Class
End Namespace
