''' <summary>
''' A labelled numeric input control that pairs a text box with a trackbar. The text box holds the
''' value, and the integer trackbar mirrors it scaled by a fixed multiplier. Typing re-parses the
''' text, clamps the trackbar into range and raises ValueChanged. Dragging the trackbar writes
''' formatted text back, which runs the text handler, then raises ValueChangedByUser. Initialize
''' sets the range, steps and format before the first value is written. Changes to the range or
''' format resize the text box so the widest bound fits.
''' </summary>
Public Class DataSlider
    ''' <summary>
    ''' Doubles live on the integer trackbar as value times 10000, keeping four decimals; 2.5 is
    ''' stored as 25000. Values beyond about ±214748.36 cannot pass through CInt and throw
    ''' OverflowException.
    ''' </summary>
    Private Const TrackbarMult As Integer = 10000
    Private m_TextFormat As String
    Public Delegate Sub ValueChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ValueChanged As ValueChangedEventHandler
    Public Delegate Sub ValueChangedByUserEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ValueChangedByUser As ValueChangedByUserEventHandler

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property Minimum() As Double
        Get
            Return TrackBar.Minimum / TrackbarMult
        End Get
        Set(ByVal Value As Double)
            TrackBar.Minimum = CInt(Value * TrackbarMult)
            SetTextBoxSize()
        End Set
    End Property

    Public Property Maximum() As Double
        Get
            Return TrackBar.Maximum / TrackbarMult
        End Get
        Set(ByVal Value As Double)
            TrackBar.Maximum = CInt(Value * TrackbarMult)
            SetTextBoxSize()
        End Set
    End Property

    Public Property SmallChange() As Double
        Get
            Return TrackBar.SmallChange / TrackbarMult
        End Get
        Set(ByVal Value As Double)
            TrackBar.SmallChange = CInt(Value * TrackbarMult)
        End Set
    End Property

    Public Property TextFormat() As String
        Get
            Return m_TextFormat
        End Get
        Set(ByVal Value As String)
            m_TextFormat = Value
            SetTextBoxSize()
        End Set
    End Property

    Private Sub SetTextBoxSize()
        Dim G As Graphics
        If m_TextFormat IsNot Nothing Then
            ' A screen Graphics measures as the box's own would, without making the box's window
            ' before its parent has one (Mono never moves such a window into its parent).
            G = Graphics.FromHwnd(IntPtr.Zero)
            ' Width starts from the sample "00.000" plus a 20% margin, then only grows to fit the
            ' formatted minimum and maximum, so the box never gets narrower than the sample.
            TextBox.Width = CInt(G.MeasureString("00.000", TextBox.Font).Width * 1.2)
            TextBox.Width = CInt(Max(New Double() {TextBox.Width, G.MeasureString(String.Format(m_TextFormat, TrackBar.Minimum / TrackbarMult), TextBox.Font).Width * 1.2}))
            TextBox.Width = CInt(Max(New Double() {TextBox.Width, G.MeasureString(String.Format(m_TextFormat, TrackBar.Maximum / TrackbarMult), TextBox.Font).Width * 1.2}))
            ' The box's right edge stays against the trackbar, and the label takes all the space
            ' to its left.
            TextBox.Left = TrackBar.Left - TextBox.Width
            Label.Width = TextBox.Left
            G.Dispose()
        End If
    End Sub

    Public Property LabelText() As String
        Get
            Return Label.Text
        End Get
        Set(ByVal Value As String)
            Label.Text = Value
        End Set
    End Property

    Public Property Value() As Double
        Get
            Return ParseText()
        End Get
        Set(ByVal Value As Double)
            TextBox.Text = String.Format(m_TextFormat, Value)
        End Set
    End Property

    Private Function ParseText() As Double
        Dim D As Double
        ' Current-culture parsing comes first. Val falls back to reading leading digits with "."
        ' as the decimal point, so "12abc" gives 12 and text with no leading number gives 0.
        If Double.TryParse(TextBox.Text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, D) Then
            Return D
        End If
        Return Val(TextBox.Text)
    End Function

    Public Sub Initialize(ByVal LabelText As String, ByVal TextFormat As String, ByVal Value As Double, ByVal Minimum As Double, ByVal Maximum As Double, ByVal SmallChange As Double)
        Label.Text = LabelText
        m_TextFormat = TextFormat
        TrackBar.Minimum = CInt(Minimum * TrackbarMult)
        TrackBar.Maximum = CInt(Maximum * TrackbarMult)
        TrackBar.SmallChange = CInt(SmallChange * TrackbarMult)
        ' LargeChange is 5% of the range in trackbar units; a range of 0 to 10 gives 100000 × 0.05
        ' = 5000, which is 0.5 in value terms.
        TrackBar.LargeChange = CInt((Maximum - Minimum) * TrackbarMult * 0.05)
        SetTextBoxSize()
        ' Writing the text fires TextChanged, which clamps the trackbar and raises ValueChanged,
        ' so the range must already be set for the clamp to use the new bounds.
        TextBox.Text = String.Format(m_TextFormat, Value)
        MyBase.Visible = True
    End Sub

    Private Sub DataSlider_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The two-decimal default applies only when no format was set; in VB, comparing Nothing to
        ' "" is also true.
        If m_TextFormat = "" Then
            m_TextFormat = "{0:0.00}"
        End If
    End Sub

    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.TextChanged
        ' With a range of 0 to 1, the text "1.5" gives 15000, which is clamped to 10000.
        ' ValueChanged fires for every text change, including ones made in code.
        TrackBar.Value = CInt(Min(New Double() {TrackBar.Maximum, Max(New Double() {TrackBar.Minimum, ParseText() * TrackbarMult})}))
        RaiseEvent ValueChanged(Me, New System.EventArgs)
    End Sub

    Private Sub TextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.Validated
        ' This fires when focus leaves the box and validation succeeds, rather than on each
        ' keystroke.
        RaiseEvent ValueChangedByUser(Me, New System.EventArgs)
    End Sub

    Private Sub TrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar.Scroll
        ' Setting the text here re-enters TextChanged, so one scroll raises both ValueChanged and
        ' ValueChangedByUser.
        TextBox.Text = String.Format(m_TextFormat, TrackBar.Value / TrackbarMult)
        RaiseEvent ValueChangedByUser(Me, New System.EventArgs)
    End Sub

End Class
