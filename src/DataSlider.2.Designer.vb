Partial Class DataSlider
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label = New System.Windows.Forms.Label
        Me.TextBox = New System.Windows.Forms.TextBox
        Me.TrackBar = New System.Windows.Forms.TrackBar
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label
        '
        Me.Label.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label.Location = New System.Drawing.Point(0, 2)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(64, 16)
        Me.Label.TabIndex = 0
        Me.Label.Text = "Label:"
        Me.Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox
        '
        Me.TextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox.Location = New System.Drawing.Point(64, 0)
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Size = New System.Drawing.Size(24, 20)
        Me.TextBox.TabIndex = 1
        Me.TextBox.Text = "0.00"
        '
        'TrackBar
        '
        Me.TrackBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar.AutoSize = False
        Me.TrackBar.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TrackBar.Location = New System.Drawing.Point(88, 2)
        Me.TrackBar.Maximum = 100
        Me.TrackBar.Name = "TrackBar"
        Me.TrackBar.Size = New System.Drawing.Size(72, 16)
        Me.TrackBar.TabIndex = 2
        Me.TrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'DataSlider
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TrackBar)
        Me.Controls.Add(Me.TextBox)
        Me.Controls.Add(Me.Label)
        Me.Name = "DataSlider"
        Me.Size = New System.Drawing.Size(160, 20)
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
