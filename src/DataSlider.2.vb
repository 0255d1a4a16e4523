''' <summary>
''' A user control that edits one Single value through a text box and a trackbar. The trackbar holds
''' only integers, so values cross over scaled by TrackbarMult. Text changes push the clamped value
''' onto the trackbar, and trackbar scrolls rewrite the text, each raising events. The text box and
''' label widths are recomputed when the range or format changes, and Initialize sets everything in
''' one call.
''' </summary>
Public Class DataSlider

    ''' <summary>
    ''' Scale between Single values and integer trackbar positions; for example, 0.25 is stored as
    ''' 2500, so the resolution is 0.0001.
    ''' </summary>
    Private Const TrackbarMult As Integer = 10000
    Private m_TextFormat As String

    Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Event ValueChangedByUser(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Property Minimum() As Single
        Get
            Return TrackBar.Minimum / TrackbarMult
        End Get
        Set(ByVal value As Single)
            ' The scaled Single is converted with rounding when it is assigned to the Integer
            ' trackbar property.
            TrackBar.Minimum = value * TrackbarMult
            SetTextBoxSize()
        End Set
    End Property

    Public Property Maximum() As Single
        Get
            Return TrackBar.Maximum / TrackbarMult
        End Get
        Set(ByVal value As Single)
            TrackBar.Maximum = value * TrackbarMult
            SetTextBoxSize()
        End Set
    End Property

    Public Property SmallChange() As Single
        Get
            Return TrackBar.SmallChange / TrackbarMult
        End Get
        Set(ByVal value As Single)
            TrackBar.SmallChange = value * TrackbarMult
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
        ' With no format yet, the range values cannot be formatted for measuring, so the layout is
        ' left unchanged.
        If m_TextFormat Is Nothing Then
            Exit Sub
        End If
        Dim g As System.Drawing.Graphics
        g = TextBox.CreateGraphics
        ' The width starts from a sample text plus a 20% margin, then grows to fit the formatted
        ' minimum and maximum, so it never drops below the sample width.
        TextBox.Width = g.MeasureString( _
         "00.000", _
         TextBox.Font).Width * 1.2
        TextBox.Width = Max(TextBox.Width, _
                g.MeasureString(String.Format(m_TextFormat, TrackBar.Minimum / TrackbarMult), TextBox.Font).Width * 1.2)
        TextBox.Width = Max(TextBox.Width, _
                g.MeasureString(String.Format(m_TextFormat, TrackBar.Maximum / TrackbarMult), TextBox.Font).Width * 1.2)
        ' The text box is right-aligned against the trackbar's left edge, and the label takes all
        ' the space to its left.
        TextBox.Left = TrackBar.Left - TextBox.Width
        Label.Width = TextBox.Left
        g.Dispose()
    End Sub

    Public Property LabelText() As String
        Get
            Return Label.Text
        End Get
        Set(ByVal Value As String)
            Label.Text = Value
        End Set
    End Property

    Public Property Value() As Single
        Get
            ' Val reads the leading number and returns 0 for non-numeric text, so this getter does
            ' not throw on bad input.
            Return Val(TextBox.Text)
        End Get
        Set(ByVal Value As Single)
            TextBox.Text = String.Format(m_TextFormat, Value)
        End Set
    End Property

    Public Sub Initialize(ByVal LabelText As String, ByVal TextFormat As String, ByVal Value As Single, ByVal Minimum As Single, ByVal Maximum As Single, ByVal SmallChange As Single)
        Label.Text = LabelText
        m_TextFormat = TextFormat
        TrackBar.Minimum = Minimum * TrackbarMult
        TrackBar.Maximum = Maximum * TrackbarMult
        TrackBar.SmallChange = SmallChange * TrackbarMult
        ' LargeChange is 5% of the range; for 0 to 10 that is 0.5, stored as 5000.
        TrackBar.LargeChange = (Maximum - Minimum) * TrackbarMult * 0.05
        SetTextBoxSize()
        TextBox.Text = String.Format(m_TextFormat, Value)
        Visible = True
    End Sub


    Private Sub DataSlider_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An unset or empty format defaults to two decimals, so 3.14159 shows as "3.14".
        If m_TextFormat = "" Then m_TextFormat = "{0:0.00}"
    End Sub


    Private Sub TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox.TextChanged
        ' The value is clamped because the trackbar rejects positions outside its range; typing 15
        ' with a maximum of 10 puts the thumb at 100000 while the text stays 15. ValueChanged
        ' fires on every text change, including changes made in code.
        TrackBar.Value = Min(TrackBar.Maximum, Max(TrackBar.Minimum, Val(TextBox.Text) * TrackbarMult))
        RaiseEvent ValueChanged(Me, New EventArgs)
    End Sub


    Private Sub TextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.Validated
        ' This event fires after the text box passes validation on losing focus, not on each
        ' keystroke.
        RaiseEvent ValueChangedByUser(Me, New EventArgs)
    End Sub


    Private Sub TrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar.Scroll
        ' Writing the text triggers TextChanged, which sets the trackbar to the same value and
        ' raises ValueChanged before ValueChangedByUser.
        TextBox.Text = String.Format(m_TextFormat, TrackBar.Value / TrackbarMult)
        RaiseEvent ValueChangedByUser(Me, New EventArgs)
    End Sub
End Class
