' Stand-in for the older ComponentOne C1Chart control (namespace C1.Win.C1Chart), which no registry here serves.
' It carries only the members that frmCalculator, MyFlexGrid, modCommon, frmPrint and clsExcel use. The chart
' keeps its series, axes, header and legend and draws them plainly: axes scaled to Min/Max or to the data,
' each series as lines and/or symbols. Draw, GetImage and SaveImage give the same picture, and
' CoordToDataCoord uses the same scaling. PropBag (the designer's saved settings) is kept, not parsed.
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms

Namespace C1.Win.C1Chart

    Public Enum BorderStyleEnum
        ' modCommon sets 1 where MyFlexGrid sets NoBorders for the same job.
        NoBorders = 1
        Solid = 2
        ThickInsetBorder = 3
    End Enum

    ' Numbered as System.Drawing.Drawing2D.DashStyle, so a pattern converts straight to a pen's dash style.
    Public Enum LinePatternEnum
        Solid = 0
        Dash = 1
        Dot = 2
        DashDot = 3
        DashDotDot = 4
        None = 5
    End Enum

    ' The callers name only None; the shapes 1 to 15 they use by number (see DrawSymbol).
    Public Enum SymbolShapeEnum
        None = 0
    End Enum

    Public Enum TickMarksEnum
        None = 0
        Outside = 1
        Inside = 2
        Cross = 3
    End Enum

    ' 0 (the default) annotates an axis with numbers.
    Public Enum AnnotationMethodEnum
        ValueLabels = 1
    End Enum

    Public Enum AttachMethodEnum
        DataIndex = 1
    End Enum

    ''' <summary>The chart control. Data changes repaint it at once; style settings show at its next paint.</summary>
    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Private Const TickLen As Single = 5
        Private mInitializing As Boolean

        Public ReadOnly Property ChartGroups As ChartGroupsCollection
        Public ReadOnly Property ChartArea As ChartArea
        Public ReadOnly Property Header As New Title
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property Style As New Style(Nothing)
        Public ReadOnly Property ChartLabels As New ChartLabels
        Public Property PropBag As String = ""

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            ChartGroups = New ChartGroupsCollection(Me)
            ChartArea = New ChartArea(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInitializing = False
            Invalidate()
        End Sub

        Friend Sub Changed()
            If Not mInitializing Then Invalidate()
        End Sub

        ''' <summary>
        ''' Series of the second group are scaled by AxisY and drawn against it just like those of
        ''' the first group, both here and in Axis.Prepare, unlike the real C1Chart, which ties the
        ''' second chart group to its Y2 axis.
        ''' </summary>
        Friend Iterator Function AllSeries() As IEnumerable(Of ChartDataSeries)
            For i As Integer = 0 To 1
                For Each s As ChartDataSeries In ChartGroups(i).ChartData.SeriesList.Items
                    Yield s
                Next
            Next
        End Function

        ''' <summary>Draws the chart into rect of any Graphics (a printer page, for instance).</summary>
        Public Sub Draw(ByVal g As Graphics, ByVal rect As Rectangle)
            Render(g, rect)
        End Sub

        ''' <summary>The chart drawn on a new bitmap of the given size.</summary>
        Public Function GetImage(ByVal size As Size) As Image
            Dim bmp As New Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height))
            Using g As Graphics = Graphics.FromImage(bmp)
                Render(g, New Rectangle(Point.Empty, bmp.Size))
            End Using
            Return bmp
        End Function

        ''' <summary>Puts the chart, at its size on screen and in the given format, on the clipboard.</summary>
        Public Sub SaveImage(ByVal format As ImageFormat)
            Using bmp As Image = GetImage(Size), ms As New MemoryStream()
                bmp.Save(ms, format)
                ms.Position = 0
                Clipboard.SetImage(New Bitmap(Image.FromStream(ms)))
            End Using
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Render(e.Graphics, ClientRectangle)
            MyBase.OnPaint(e)
        End Sub

        ' The places worked out for one picture.
        Private Class Frame
            Public Box, Head, Leg As RectangleF
            Public Plot As Rectangle
        End Class

        ' The plot rectangle of the chart as it stands on screen.
        Friend Function PlotOnScreen() As Rectangle
            Using g As Graphics = CreateGraphics()
                Return PlaceParts(g, ClientRectangle).Plot
            End Using
        End Function

        Private Function PlaceParts(ByVal g As Graphics, ByVal r As Rectangle) As Frame
            Dim ax As Axis = ChartArea.AxisX, ay As Axis = ChartArea.AxisY
            ax.Prepare()
            ay.Prepare()
            Dim fr As New Frame
            Dim pad As Single = 4 + If(Style.Border.BorderStyle = BorderStyleEnum.Solid, Style.Border.Thickness, If(Style.Border.BorderStyle = BorderStyleEnum.ThickInsetBorder, 2, 0))
            fr.Box = New RectangleF(r.X + pad, r.Y + pad, r.Width - 2 * pad, r.Height - 2 * pad)
            If Header.Visible AndAlso Header.Text <> "" Then
                Dim h As Single = g.MeasureString(Header.Text, Header.Style.Font, CInt(Math.Max(1, fr.Box.Width))).Height
                fr.Head = New RectangleF(fr.Box.X, fr.Box.Y, fr.Box.Width, h)
                fr.Box.Y += h + 4
                fr.Box.Height -= h + 4
            End If
            If Legend.Visible Then
                Using f As Font = LegendFont()
                    Dim sz As SizeF = LegendSize(g, f)
                    fr.Leg = New RectangleF(fr.Box.Right - sz.Width, fr.Box.Y + (fr.Box.Height - sz.Height) / 2, sz.Width, sz.Height)
                    fr.Box.Width -= sz.Width + 6
                End Using
            End If
            ' Room for the annotations and titles of the axes
            Dim yw As Single = 0, xw As Single = 0
            For Each kv As KeyValuePair(Of Double, String) In ay.Annotations()
                yw = Math.Max(yw, g.MeasureString(kv.Value, ay.Font).Width)
            Next
            For Each kv As KeyValuePair(Of Double, String) In ax.Annotations()
                xw = g.MeasureString(kv.Value, ax.Font).Width
            Next
            Dim fhx As Single = ax.Font.GetHeight(g), fhy As Single = ay.Font.GetHeight(g)
            Dim left As Single = yw + TickLen + 4 + If(ay.Text <> "", fhy + 4, 0)
            Dim bottom As Single = fhx + TickLen + 4 + If(ax.Text <> "", fhx + 4, 0)
            Dim top As Single = fhy / 2, right As Single = Math.Max(4, xw / 2)
            fr.Plot = Rectangle.Round(New RectangleF(fr.Box.X + left, fr.Box.Y + top,
                Math.Max(1, fr.Box.Width - left - right), Math.Max(1, fr.Box.Height - top - bottom)))
            Return fr
        End Function

        Private Sub Render(ByVal g As Graphics, ByVal r As Rectangle)
            Dim fr As Frame = PlaceParts(g, r)
            Dim p As Rectangle = fr.Plot
            Dim state As GraphicsState = g.Save()
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using b As New SolidBrush(If(Style.BackColor.IsEmpty, BackColor, Style.BackColor))
                g.FillRectangle(b, r)
            End Using
            Select Case Style.Border.BorderStyle
                Case BorderStyleEnum.Solid
                    Using pen As New Pen(ForeColor, Math.Max(1, Style.Border.Thickness))
                        pen.Alignment = PenAlignment.Inset
                        g.DrawRectangle(pen, r.X, r.Y, r.Width - 1, r.Height - 1)
                    End Using
                Case BorderStyleEnum.ThickInsetBorder
                    ControlPaint.DrawBorder3D(g, r, Border3DStyle.Sunken)
            End Select
            Using ink As New SolidBrush(ForeColor), fg As New Pen(ForeColor)
                If Not fr.Head.IsEmpty Then
                    Using sf As New StringFormat With {.Alignment = StringAlignment.Center}
                        g.DrawString(Header.Text, Header.Style.Font, ink, fr.Head, sf)
                    End Using
                End If
                If Not ChartArea.PlotArea.BackColor.IsEmpty Then
                    Using b As New SolidBrush(ChartArea.PlotArea.BackColor)
                        g.FillRectangle(b, p)
                    End Using
                End If
                PaintAxis(g, ChartArea.AxisX, True, fr, ink, fg)
                PaintAxis(g, ChartArea.AxisY, False, fr, ink, fg)
                Dim clip As GraphicsState = g.Save()
                g.SetClip(p, CombineMode.Intersect)
                For Each s As ChartDataSeries In AllSeries()
                    PaintSeries(g, s, p)
                Next
                g.Restore(clip)
                g.DrawRectangle(fg, p)
                If Not fr.Leg.IsEmpty Then PaintLegend(g, fr.Leg, ink, fg)
            End Using
            g.Restore(state)
        End Sub

        Private Sub PaintAxis(ByVal g As Graphics, ByVal ax As Axis, ByVal isX As Boolean, ByVal fr As Frame, ByVal ink As Brush, ByVal fg As Pen)
            Dim p As Rectangle = fr.Plot, fnt As Font = ax.Font, fh As Single = fnt.GetHeight(g)
            If ax.GridMinor.Visible OrElse ax.TickMinor <> TickMarksEnum.None Then
                For Each v As Double In Axis.Ticks(ax.Lo, ax.Hi, ax.Minor)
                    Mark(g, ax.Frac(v), isX, p, ax.GridMinor, ax.TickMinor, TickLen / 2, fg)
                Next
            End If
            For Each kv As KeyValuePair(Of Double, String) In ax.Annotations()
                Dim pos As Single = Mark(g, ax.Frac(kv.Key), isX, p, ax.GridMajor, ax.TickMajor, TickLen, fg)
                If Single.IsNaN(pos) Then Continue For
                Dim sz As SizeF = g.MeasureString(kv.Value, fnt)
                If isX Then
                    g.DrawString(kv.Value, fnt, ink, pos - sz.Width / 2, p.Bottom + TickLen + 2)
                Else
                    g.DrawString(kv.Value, fnt, ink, p.Left - TickLen - 2 - sz.Width, pos - sz.Height / 2)
                End If
            Next
            If ax.Text = "" Then Exit Sub
            Dim tw As Single = g.MeasureString(ax.Text, fnt).Width
            If isX Then
                g.DrawString(ax.Text, fnt, ink, p.Left + (p.Width - tw) / 2, p.Bottom + TickLen + 4 + fh)
            Else
                ' Written upwards along the left edge
                Dim st As GraphicsState = g.Save()
                g.TranslateTransform(fr.Box.X, p.Top + (p.Height + tw) / 2)
                g.RotateTransform(-90)
                g.DrawString(ax.Text, fnt, ink, 0, 0)
                g.Restore(st)
            End If
        End Sub

        ' Draws the grid line and tick at fraction f of an axis; gives its position, or NaN when off the axis.
        Private Function Mark(ByVal g As Graphics, ByVal f As Double, ByVal isX As Boolean, ByVal p As Rectangle, ByVal grid As ChartGridStyle,
                              ByVal tick As TickMarksEnum, ByVal len As Single, ByVal fg As Pen) As Single
            If f < -0.0001 OrElse f > 1.0001 Then Return Single.NaN
            Dim pos As Single = CSng(If(isX, p.Left + f * p.Width, p.Bottom - f * p.Height))
            If grid.Visible Then
                Using pen As Pen = MakePen(grid.Color, 1, grid.Pattern)
                    If isX Then g.DrawLine(pen, pos, p.Top, pos, p.Bottom) Else g.DrawLine(pen, p.Left, pos, p.Right, pos)
                End Using
            End If
            Dim outer As Single = If(tick = TickMarksEnum.Outside OrElse tick = TickMarksEnum.Cross, len, 0)
            Dim inner As Single = If(tick = TickMarksEnum.Inside OrElse tick = TickMarksEnum.Cross, len, 0)
            If tick <> TickMarksEnum.None Then
                If isX Then g.DrawLine(fg, pos, p.Bottom + outer, pos, p.Bottom - inner) Else g.DrawLine(fg, p.Left - outer, pos, p.Left + inner, pos)
            End If
            Return pos
        End Function

        Private Sub PaintSeries(ByVal g As Graphics, ByVal s As ChartDataSeries, ByVal p As Rectangle)
            ' Holes split a series into runs drawn apart.
            Dim runs As New List(Of PointF()), run As New List(Of PointF)
            For i As Integer = 0 To s.Length - 1
                If s.IsPoint(i) Then
                    run.Add(New PointF(p.Left + Squeeze(ChartArea.AxisX.Frac(s.XV(i))) * p.Width,
                                       p.Bottom - Squeeze(ChartArea.AxisY.Frac(s.YV(i))) * p.Height))
                ElseIf run.Count > 0 Then
                    runs.Add(run.ToArray())
                    run.Clear()
                End If
            Next
            If run.Count > 0 Then runs.Add(run.ToArray())
            If s.LineStyle.Pattern <> LinePatternEnum.None Then
                Using pen As Pen = MakePen(s.LineStyle.Color, s.LineStyle.Thickness, s.LineStyle.Pattern)
                    For Each pts As PointF() In runs
                        If pts.Length > 1 Then g.DrawLines(pen, pts)
                    Next
                End Using
            End If
            If s.SymbolStyle.Shape <> SymbolShapeEnum.None Then
                For Each pts As PointF() In runs
                    For Each pt As PointF In pts
                        DrawSymbol(g, pt, s.SymbolStyle.Shape, s.SymbolStyle.Size, s.LineStyle.Color)
                    Next
                Next
            End If
        End Sub

        ' Keeps far-off points within what GDI+ can draw.
        Private Shared Function Squeeze(ByVal f As Double) As Single
            Return CSng(Math.Max(-10, Math.Min(11, f)))
        End Function

        Private Shared Function MakePen(ByVal c As Color, ByVal width As Integer, ByVal pattern As LinePatternEnum) As Pen
            Dim pen As New Pen(c, Math.Max(1, width))
            If pattern <> LinePatternEnum.None Then pen.DashStyle = CType(pattern, DashStyle)
            Return pen
        End Function

        ' Shapes as clsExcel reads them: 1/12 box, 2/11 circle, 3/5/13/15 triangle, 4/14 diamond, 6 star,
        ' 7/8 dash, 9 plus, 10 cross. The first number of a pair is filled, the second open.
        Private Shared Sub DrawSymbol(ByVal g As Graphics, ByVal pt As PointF, ByVal shape As Integer, ByVal size As Integer, ByVal c As Color)
            Dim h As Single = Math.Max(2, size) / 2.0F, x As Single = pt.X, y As Single = pt.Y
            Dim poly As PointF() = Nothing, filled As Boolean = True
            Using pen As New Pen(c), br As New SolidBrush(c)
                Select Case shape
                    Case 1, 12
                        poly = {New PointF(x - h, y - h), New PointF(x + h, y - h), New PointF(x + h, y + h), New PointF(x - h, y + h)}
                        filled = shape = 1
                    Case 2
                        g.FillEllipse(br, x - h, y - h, 2 * h, 2 * h)
                    Case 11
                        g.DrawEllipse(pen, x - h, y - h, 2 * h, 2 * h)
                    Case 3, 5
                        poly = {New PointF(x, y - h), New PointF(x + h, y + h), New PointF(x - h, y + h)}
                        filled = shape = 3
                    Case 13, 15
                        poly = {New PointF(x, y + h), New PointF(x + h, y - h), New PointF(x - h, y - h)}
                        filled = shape = 13
                    Case 4, 14
                        poly = {New PointF(x, y - h), New PointF(x + h, y), New PointF(x, y + h), New PointF(x - h, y)}
                        filled = shape = 4
                    Case 7
                        g.DrawLine(pen, x - h, y, x + h, y)
                    Case 8
                        g.DrawLine(pen, x, y - h, x, y + h)
                End Select
                If shape = 6 OrElse shape = 9 Then
                    g.DrawLine(pen, x - h, y, x + h, y)
                    g.DrawLine(pen, x, y - h, x, y + h)
                End If
                If shape = 6 OrElse shape = 10 Then
                    g.DrawLine(pen, x - h, y - h, x + h, y + h)
                    g.DrawLine(pen, x - h, y + h, x + h, y - h)
                End If
                If poly IsNot Nothing Then
                    If filled Then g.FillPolygon(br, poly) Else g.DrawPolygon(pen, poly)
                End If
            End Using
        End Sub

        Private Function LegendFont() As Font
            Return New Font(Font.FontFamily, If(Legend.Size > 0, Legend.Size, Font.Size))
        End Function

        Private Function LegendSize(ByVal g As Graphics, ByVal f As Font) As SizeF
            Dim w As Single = 0, n As Integer = 0
            If Legend.Text <> "" Then
                w = g.MeasureString(Legend.Text, f).Width
                n = 1
            End If
            For Each s As ChartDataSeries In AllSeries()
                w = Math.Max(w, 28 + g.MeasureString(s.Label, f).Width)
                n += 1
            Next
            Return New SizeF(w + 8, n * f.GetHeight(g) + 8)
        End Function

        Private Sub PaintLegend(ByVal g As Graphics, ByVal r As RectangleF, ByVal ink As Brush, ByVal fg As Pen)
            Using f As Font = LegendFont()
                Dim h As Single = f.GetHeight(g), y As Single = r.Y + 4
                g.DrawRectangle(fg, r.X, r.Y, r.Width, r.Height)
                If Legend.Text <> "" Then
                    g.DrawString(Legend.Text, f, ink, r.X + 4, y)
                    y += h
                End If
                For Each s As ChartDataSeries In AllSeries()
                    Dim mid As Single = y + h / 2
                    If s.LineStyle.Pattern <> LinePatternEnum.None Then
                        Using pen As Pen = MakePen(s.LineStyle.Color, s.LineStyle.Thickness, s.LineStyle.Pattern)
                            g.DrawLine(pen, r.X + 4, mid, r.X + 26, mid)
                        End Using
                    End If
                    If s.SymbolStyle.Shape <> SymbolShapeEnum.None Then DrawSymbol(g, New PointF(r.X + 15, mid), s.SymbolStyle.Shape, s.SymbolStyle.Size, s.LineStyle.Color)
                    g.DrawString(s.Label, f, ink, r.X + 30, y)
                    y += h
                Next
            End Using
        End Sub
    End Class

    Public Class ChartGroupsCollection
        Private ReadOnly mGroups As ChartGroup()

        Friend Sub New(ByVal chart As C1Chart)
            mGroups = {New ChartGroup(chart), New ChartGroup(chart)}
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartGroup
            Get
                Return mGroups(index)
            End Get
        End Property
    End Class

    Public Class ChartGroup
        Private ReadOnly mChart As C1Chart
        Public ReadOnly Property ChartData As ChartData

        Friend Sub New(ByVal chart As C1Chart)
            mChart = chart
            ChartData = New ChartData(chart)
        End Sub

        ''' <summary>The data values under a point of the control (client pixels).</summary>
        Public Sub CoordToDataCoord(ByVal x As Integer, ByVal y As Integer, ByRef dataX As Single, ByRef dataY As Single)
            Dim p As Rectangle = mChart.PlotOnScreen()
            dataX = CSng(mChart.ChartArea.AxisX.Value((x - p.Left) / p.Width))
            dataY = CSng(mChart.ChartArea.AxisY.Value((p.Bottom - y) / p.Height))
        End Sub
    End Class

    Public Class ChartData
        Friend ReadOnly Chart As C1Chart
        Private mHole As Double = Double.MaxValue
        Public ReadOnly Property SeriesList As ChartDataSeriesCollection

        Friend Sub New(ByVal chart As C1Chart)
            Me.Chart = chart
            SeriesList = New ChartDataSeriesCollection(Me)
        End Sub

        ''' <summary>A value that marks a missing point: such points are left out and break the line.</summary>
        Public Property Hole As Double
            Get
                Return mHole
            End Get
            Set(ByVal value As Double)
                mHole = value
                Chart.Changed()
            End Set
        End Property
    End Class

    Public Class ChartDataSeriesCollection
        Private ReadOnly mData As ChartData
        Friend ReadOnly Items As New List(Of ChartDataSeries)

        Friend Sub New(ByVal data As ChartData)
            mData = data
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartDataSeries
            Get
                Return Items(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function AddNewSeries() As ChartDataSeries
            Dim s As New ChartDataSeries(mData, Items.Count)
            Items.Add(s)
            mData.Chart.Changed()
            Return s
        End Function

        Public Sub Clear()
            Items.Clear()
            mData.Chart.Changed()
        End Sub
    End Class

    Public Class ChartDataSeries
        Private Shared ReadOnly Palette As Color() = {Color.Blue, Color.Red, Color.Green, Color.DarkOrange, Color.Purple, Color.Brown, Color.Teal, Color.Magenta}
        Friend ReadOnly Data As ChartData
        Friend XV As Double() = {}, YV As Double() = {}

        Public Property Label As String
        Public ReadOnly Property X As ChartDataArray
        Public ReadOnly Property Y As ChartDataArray
        Public ReadOnly Property PointData As ChartPointData
        Public ReadOnly Property LineStyle As New ChartLineStyle
        Public ReadOnly Property SymbolStyle As New ChartSymbolStyle

        Friend Sub New(ByVal data As ChartData, ByVal n As Integer)
            Me.Data = data
            X = New ChartDataArray(Me, True)
            Y = New ChartDataArray(Me, False)
            PointData = New ChartPointData(Me)
            Label = "Series " & (n + 1)
            LineStyle.Color = Palette(n Mod Palette.Length)
            SymbolStyle.Shape = CType(n Mod 15 + 1, SymbolShapeEnum)
        End Sub

        Friend Property Length As Integer
            Get
                Return XV.Length
            End Get
            Set(ByVal value As Integer)
                ReDim Preserve XV(value - 1)
                ReDim Preserve YV(value - 1)
                Data.Chart.Changed()
            End Set
        End Property

        ' A point to plot: neither value is the hole value, and both are finite.
        Friend Function IsPoint(ByVal i As Integer) As Boolean
            Return XV(i) <> Data.Hole AndAlso YV(i) <> Data.Hole AndAlso Math.Abs(XV(i)) <= Double.MaxValue AndAlso Math.Abs(YV(i)) <= Double.MaxValue
        End Function
    End Class

    ''' <summary>The X or the Y values of a series; its length follows PointData.Length.</summary>
    Public Class ChartDataArray
        Private ReadOnly mSeries As ChartDataSeries, mIsX As Boolean

        Friend Sub New(ByVal series As ChartDataSeries, ByVal isX As Boolean)
            mSeries = series
            mIsX = isX
        End Sub

        Default Public Property Item(ByVal index As Integer) As Double
            Get
                Return If(mIsX, mSeries.XV, mSeries.YV)(index)
            End Get
            Set(ByVal value As Double)
                Dim a As Double() = If(mIsX, mSeries.XV, mSeries.YV)
                a(index) = value
                mSeries.Data.Chart.Changed()
            End Set
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return mSeries.Length
            End Get
        End Property
    End Class

    ''' <summary>The points of a series as (x, y) pairs, and their number.</summary>
    Public Class ChartPointData
        Private ReadOnly mSeries As ChartDataSeries

        Friend Sub New(ByVal series As ChartDataSeries)
            mSeries = series
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As PointF
            Get
                Return New PointF(CSng(mSeries.XV(index)), CSng(mSeries.YV(index)))
            End Get
        End Property

        Public Property Length As Integer
            Get
                Return mSeries.Length
            End Get
            Set(ByVal value As Integer)
                mSeries.Length = value
            End Set
        End Property
    End Class

    Public Class ChartLineStyle
        Public Property Color As Color = Color.Blue
        Public Property Pattern As LinePatternEnum = LinePatternEnum.Solid
        Public Property Thickness As Integer = 1
    End Class

    Public Class ChartSymbolStyle
        Public Property Shape As SymbolShapeEnum
        Public Property Size As Integer = 5
    End Class

    Public Class ChartArea
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property PlotArea As New PlotArea

        Friend Sub New(ByVal chart As C1Chart)
            AxisX = New Axis(chart, True)
            AxisY = New Axis(chart, False)
        End Sub

        ''' <summary>0 is the X axis, 1 the Y axis.</summary>
        Public ReadOnly Property Axes(ByVal index As Integer) As Axis
            Get
                ' Any index other than 0 gives AxisY in this stub, so index 2 returns the Y axis
                ' rather than the Y2 axis that the real control gives for it.
                Return If(index = 0, AxisX, AxisY)
            End Get
        End Property
    End Class

    Public Class PlotArea
        Public Property BackColor As Color = Color.Empty
    End Class

    ''' <summary>
    ''' An axis. Min, Max, UnitMajor and UnitMinor read back the scale in use: what was set, or else what the
    ''' data give, widened to whole major units. IsLogarithmic is kept; the scale drawn stays linear.
    ''' </summary>
    Public Class Axis
        Private ReadOnly mChart As C1Chart, mIsX As Boolean
        Private mMin, mMax As Double?
        Private mUnitMajor, mUnitMinor As Double
        Private mFont As Font
        Friend Lo, Hi, Major, Minor As Double

        Public Property Text As String = ""
        Public ReadOnly Property GridMajor As New ChartGridStyle
        Public ReadOnly Property GridMinor As New ChartGridStyle
        Public Property TickMajor As TickMarksEnum = TickMarksEnum.Outside
        Public Property TickMinor As TickMarksEnum = TickMarksEnum.Outside
        Public Property IsLogarithmic As Boolean
        Public Property Reversed As Boolean
        Public Property AnnoMethod As AnnotationMethodEnum
        Public ReadOnly Property ValueLabels As ValueLabelsCollection

        Friend Sub New(ByVal chart As C1Chart, ByVal isX As Boolean)
            mChart = chart
            mIsX = isX
            ValueLabels = New ValueLabelsCollection(chart)
        End Sub

        Public Property Font As Font
            Get
                Return If(mFont, mChart.Font)
            End Get
            Set(ByVal value As Font)
                mFont = value
            End Set
        End Property

        Public Property Min As Double
            Get
                Prepare()
                Return Lo
            End Get
            Set(ByVal value As Double)
                mMin = value
                mChart.Changed()
            End Set
        End Property

        Public Property Max As Double
            Get
                Prepare()
                Return Hi
            End Get
            Set(ByVal value As Double)
                mMax = value
                mChart.Changed()
            End Set
        End Property

        Public Property UnitMajor As Double
            Get
                Prepare()
                Return Major
            End Get
            Set(ByVal value As Double)
                mUnitMajor = value
                mChart.Changed()
            End Set
        End Property

        Public Property UnitMinor As Double
            Get
                Prepare()
                Return Minor
            End Get
            Set(ByVal value As Double)
                mUnitMinor = value
                mChart.Changed()
            End Set
        End Property

        ' Works out Lo, Hi, Major and Minor from the settings and the data.
        Friend Sub Prepare()
            Dim dlo As Double = Double.MaxValue, dhi As Double = Double.MinValue
            For Each s As ChartDataSeries In mChart.AllSeries()
                Dim v As Double() = If(mIsX, s.XV, s.YV)
                For i As Integer = 0 To v.Length - 1
                    If s.IsPoint(i) Then dlo = Math.Min(dlo, v(i)) : dhi = Math.Max(dhi, v(i))
                Next
            Next
            If dlo > dhi Then dlo = 0 : dhi = 1
            Lo = mMin.GetValueOrDefault(dlo)
            Hi = mMax.GetValueOrDefault(dhi)
            If Hi <= Lo Then
                If mMax.HasValue AndAlso Not mMin.HasValue Then Lo = Hi - 1 Else Hi = Lo + 1
            End If
            Major = If(mUnitMajor > 0, mUnitMajor, NiceStep((Hi - Lo) / 6))
            If Not mMin.HasValue Then Lo = Math.Floor(Lo / Major + 0.000001) * Major
            If Not mMax.HasValue Then Hi = Math.Ceiling(Hi / Major - 0.000001) * Major
            Minor = If(mUnitMinor > 0, mUnitMinor, Major / If(Math.Round(Major / 10 ^ Math.Floor(Math.Log10(Major))) = 2, 4, 5))
        End Sub

        ' 1, 2 or 5 times a power of ten, at least raw
        Private Shared Function NiceStep(ByVal raw As Double) As Double
            If Not raw > 0 Then Return 1
            Dim p As Double = 10 ^ Math.Floor(Math.Log10(raw)), f As Double = raw / p
            Return p * If(f <= 1, 1, If(f <= 2, 2, If(f <= 5, 5, 10)))
        End Function

        Friend Shared Function Ticks(ByVal lo As Double, ByVal hi As Double, ByVal stp As Double) As List(Of Double)
            Dim t As New List(Of Double)
            If stp <= 0 OrElse (hi - lo) / stp > 500 Then Return t
            For k As Double = Math.Ceiling(lo / stp - 0.000001) To Math.Floor(hi / stp + 0.000001)
                t.Add(k * stp)
            Next
            Return t
        End Function

        ' Where along the axis a value lies: 0 at its start, 1 at its end.
        Friend Function Frac(ByVal v As Double) As Double
            Dim f As Double = (v - Lo) / (Hi - Lo)
            Return If(Reversed, 1 - f, f)
        End Function

        Friend Function Value(ByVal f As Double) As Double
            Return Lo + If(Reversed, 1 - f, f) * (Hi - Lo)
        End Function

        ' The major positions with their text: numbers, or the value labels.
        Friend Function Annotations() As List(Of KeyValuePair(Of Double, String))
            If AnnoMethod = AnnotationMethodEnum.ValueLabels Then
                Return ValueLabels.Items.Where(Function(kv) Frac(kv.Key) >= -0.0001 AndAlso Frac(kv.Key) <= 1.0001).ToList()
            End If
            Return Ticks(Lo, Hi, Major).Select(Function(v) New KeyValuePair(Of Double, String)(v, v.ToString("G6"))).ToList()
        End Function
    End Class

    Public Class ChartGridStyle
        Public Property Visible As Boolean
        Public Property Color As Color = Color.LightGray
        Public Property Pattern As LinePatternEnum = LinePatternEnum.Solid
    End Class

    Public Class ValueLabelsCollection
        Private ReadOnly mChart As C1Chart
        Friend ReadOnly Items As New List(Of KeyValuePair(Of Double, String))

        Friend Sub New(ByVal chart As C1Chart)
            mChart = chart
        End Sub

        Public Sub Add(ByVal value As Double, ByVal text As String)
            Items.Add(New KeyValuePair(Of Double, String)(value, text))
            mChart.Changed()
        End Sub
    End Class

    Public Class Title
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public ReadOnly Property Style As New Style(New Font(SystemFonts.DefaultFont.FontFamily, 11, FontStyle.Bold))
    End Class

    Public Class Legend
        Public Property Visible As Boolean
        Public Property Text As String = ""
        ''' <summary>The size of the legend's text, in points.</summary>
        Public Property Size As Single = 8.25F
    End Class

    Public Class Style
        Public Property Font As Font
        Public Property BackColor As Color = Color.Empty
        Public ReadOnly Property Border As New Border

        Public Sub New(ByVal font As Font)
            Me.Font = font
        End Sub
    End Class

    Public Class Border
        Public Property BorderStyle As BorderStyleEnum = BorderStyleEnum.NoBorders
        Public Property Thickness As Integer = 1
    End Class

    Public Class ChartLabels
        Public ReadOnly Property LabelsCollection As New LabelsCollection
    End Class

    ''' <summary>
    ''' No member of this stub adds a label, so the list stays empty, Count is 0 and RemoveAll
    ''' clears nothing. Render never reads ChartLabels either, unlike the real control, which adds
    ''' chart labels and draws them on the chart.
    ''' </summary>
    Public Class LabelsCollection
        Implements IEnumerable
        Private ReadOnly mItems As New List(Of Label)

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        Public Sub RemoveAll()
            mItems.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mItems.GetEnumerator()
        End Function
    End Class

    Public Class Label
        Public Property AttachMethod As AttachMethodEnum
        Public ReadOnly Property AttachMethodData As New AttachMethodData
        Public Property Text As String = ""
    End Class

    Public Class AttachMethodData
        Public Property SeriesIndex As Integer
        Public Property PointIndex As Integer
    End Class

End Namespace
