<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSynthetic
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpSynthChar = New System.Windows.Forms.GroupBox()
        Me.txtSynthTestName = New System.Windows.Forms.TextBox()
        Me.lblSynthTestName = New System.Windows.Forms.Label()
        Me.txtSynthMaxError = New System.Windows.Forms.TextBox()
        Me.lblSynthMaxError = New System.Windows.Forms.Label()
        Me.cboSynthDistType = New System.Windows.Forms.ComboBox()
        Me.lblSynthDistType = New System.Windows.Forms.Label()
        Me.cboSynthSpacing = New System.Windows.Forms.ComboBox()
        Me.lblSynthSpacing = New System.Windows.Forms.Label()
        Me.txtSynthNumPoints = New System.Windows.Forms.TextBox()
        Me.lblSynthNumPoints = New System.Windows.Forms.Label()
        Me.txtSynthDuration = New System.Windows.Forms.TextBox()
        Me.lblSynthDuration = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtDesriptionSynth = New System.Windows.Forms.TextBox()
        Me.grpSynth = New System.Windows.Forms.GroupBox()
        Me.ds3Synth = New DataSlider()
        Me.ds1Synth = New DataSlider()
        Me.ds5Synth = New DataSlider()
        Me.ds4Synth = New DataSlider()
        Me.ds2Synth = New DataSlider()
        Me.cboSynth = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpSynthChar.SuspendLayout()
        Me.grpSynth.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSynthChar
        '
        Me.grpSynthChar.Controls.Add(Me.txtSynthTestName)
        Me.grpSynthChar.Controls.Add(Me.lblSynthTestName)
        Me.grpSynthChar.Controls.Add(Me.txtSynthMaxError)
        Me.grpSynthChar.Controls.Add(Me.lblSynthMaxError)
        Me.grpSynthChar.Controls.Add(Me.cboSynthDistType)
        Me.grpSynthChar.Controls.Add(Me.lblSynthDistType)
        Me.grpSynthChar.Controls.Add(Me.cboSynthSpacing)
        Me.grpSynthChar.Controls.Add(Me.lblSynthSpacing)
        Me.grpSynthChar.Controls.Add(Me.txtSynthNumPoints)
        Me.grpSynthChar.Controls.Add(Me.lblSynthNumPoints)
        Me.grpSynthChar.Controls.Add(Me.txtSynthDuration)
        Me.grpSynthChar.Controls.Add(Me.lblSynthDuration)
        Me.grpSynthChar.Location = New System.Drawing.Point(200, 96)
        Me.grpSynthChar.Name = "grpSynthChar"
        Me.grpSynthChar.Size = New System.Drawing.Size(314, 176)
        Me.grpSynthChar.TabIndex = 2
        Me.grpSynthChar.TabStop = False
        Me.grpSynthChar.Text = "Synthetic Series Characteristics"
        '
        'txtSynthTestName
        '
        Me.txtSynthTestName.Location = New System.Drawing.Point(112, 147)
        Me.txtSynthTestName.Name = "txtSynthTestName"
        Me.txtSynthTestName.Size = New System.Drawing.Size(192, 20)
        Me.txtSynthTestName.TabIndex = 11
        Me.txtSynthTestName.Text = "Synthetic Test Data"
        '
        'lblSynthTestName
        '
        Me.lblSynthTestName.Location = New System.Drawing.Point(8, 147)
        Me.lblSynthTestName.Name = "lblSynthTestName"
        Me.lblSynthTestName.Size = New System.Drawing.Size(104, 20)
        Me.lblSynthTestName.TabIndex = 10
        Me.lblSynthTestName.Text = "&Name of New Test:"
        Me.lblSynthTestName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSynthMaxError
        '
        Me.txtSynthMaxError.Location = New System.Drawing.Point(232, 121)
        Me.txtSynthMaxError.Name = "txtSynthMaxError"
        Me.txtSynthMaxError.Size = New System.Drawing.Size(72, 20)
        Me.txtSynthMaxError.TabIndex = 9
        Me.txtSynthMaxError.Text = "0.1"
        '
        'lblSynthMaxError
        '
        Me.lblSynthMaxError.Location = New System.Drawing.Point(8, 123)
        Me.lblSynthMaxError.Name = "lblSynthMaxError"
        Me.lblSynthMaxError.Size = New System.Drawing.Size(216, 16)
        Me.lblSynthMaxError.TabIndex = 8
        Me.lblSynthMaxError.Text = "&Maximum Error per Data Point (mg/L):"
        '
        'cboSynthDistType
        '
        Me.cboSynthDistType.Items.AddRange(New Object() {"Uniform", "Normal"})
        Me.cboSynthDistType.Location = New System.Drawing.Point(232, 94)
        Me.cboSynthDistType.Name = "cboSynthDistType"
        Me.cboSynthDistType.Size = New System.Drawing.Size(72, 21)
        Me.cboSynthDistType.TabIndex = 7
        '
        'lblSynthDistType
        '
        Me.lblSynthDistType.Location = New System.Drawing.Point(8, 94)
        Me.lblSynthDistType.Name = "lblSynthDistType"
        Me.lblSynthDistType.Size = New System.Drawing.Size(216, 21)
        Me.lblSynthDistType.TabIndex = 6
        Me.lblSynthDistType.Text = "&Random Distribution Type:"
        Me.lblSynthDistType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSynthSpacing
        '
        Me.cboSynthSpacing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSynthSpacing.Items.AddRange(New Object() {"Uniform", "Random"})
        Me.cboSynthSpacing.Location = New System.Drawing.Point(232, 70)
        Me.cboSynthSpacing.Name = "cboSynthSpacing"
        Me.cboSynthSpacing.Size = New System.Drawing.Size(72, 21)
        Me.cboSynthSpacing.TabIndex = 5
        '
        'lblSynthSpacing
        '
        Me.lblSynthSpacing.Location = New System.Drawing.Point(8, 70)
        Me.lblSynthSpacing.Name = "lblSynthSpacing"
        Me.lblSynthSpacing.Size = New System.Drawing.Size(216, 21)
        Me.lblSynthSpacing.TabIndex = 4
        Me.lblSynthSpacing.Text = "Data Point &Spacing:"
        Me.lblSynthSpacing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSynthNumPoints
        '
        Me.txtSynthNumPoints.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSynthNumPoints.Location = New System.Drawing.Point(232, 46)
        Me.txtSynthNumPoints.Name = "txtSynthNumPoints"
        Me.txtSynthNumPoints.Size = New System.Drawing.Size(74, 20)
        Me.txtSynthNumPoints.TabIndex = 3
        Me.txtSynthNumPoints.Text = "50"
        '
        'lblSynthNumPoints
        '
        Me.lblSynthNumPoints.Location = New System.Drawing.Point(8, 48)
        Me.lblSynthNumPoints.Name = "lblSynthNumPoints"
        Me.lblSynthNumPoints.Size = New System.Drawing.Size(216, 16)
        Me.lblSynthNumPoints.TabIndex = 2
        Me.lblSynthNumPoints.Text = "&Number of Data Points in Series:"
        '
        'txtSynthDuration
        '
        Me.txtSynthDuration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSynthDuration.Location = New System.Drawing.Point(232, 22)
        Me.txtSynthDuration.Name = "txtSynthDuration"
        Me.txtSynthDuration.Size = New System.Drawing.Size(74, 20)
        Me.txtSynthDuration.TabIndex = 1
        Me.txtSynthDuration.Text = "120"
        '
        'lblSynthDuration
        '
        Me.lblSynthDuration.Location = New System.Drawing.Point(8, 24)
        Me.lblSynthDuration.Name = "lblSynthDuration"
        Me.lblSynthDuration.Size = New System.Drawing.Size(216, 16)
        Me.lblSynthDuration.TabIndex = 0
        Me.lblSynthDuration.Text = "&Duration of Test (days):"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(360, 280)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 22)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtDesriptionSynth
        '
        Me.txtDesriptionSynth.BackColor = System.Drawing.SystemColors.Info
        Me.txtDesriptionSynth.Location = New System.Drawing.Point(8, 8)
        Me.txtDesriptionSynth.Multiline = True
        Me.txtDesriptionSynth.Name = "txtDesriptionSynth"
        Me.txtDesriptionSynth.ReadOnly = True
        Me.txtDesriptionSynth.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDesriptionSynth.Size = New System.Drawing.Size(506, 80)
        Me.txtDesriptionSynth.TabIndex = 0
        Me.txtDesriptionSynth.TabStop = False
        '
        'grpSynth
        '
        Me.grpSynth.Controls.Add(Me.ds3Synth)
        Me.grpSynth.Controls.Add(Me.ds1Synth)
        Me.grpSynth.Controls.Add(Me.ds5Synth)
        Me.grpSynth.Controls.Add(Me.ds4Synth)
        Me.grpSynth.Controls.Add(Me.ds2Synth)
        Me.grpSynth.Location = New System.Drawing.Point(8, 128)
        Me.grpSynth.Name = "grpSynth"
        Me.grpSynth.Size = New System.Drawing.Size(184, 144)
        Me.grpSynth.TabIndex = 3
        Me.grpSynth.TabStop = False
        Me.grpSynth.Text = "Fit Type..."
        '
        'ds3Synth
        '
        Me.ds3Synth.LabelText = "KRate:"
        Me.ds3Synth.Location = New System.Drawing.Point(8, 64)
        Me.ds3Synth.Maximum = 0.1!
        Me.ds3Synth.Minimum = 0.0R
        Me.ds3Synth.Name = "ds3Synth"
        Me.ds3Synth.Size = New System.Drawing.Size(168, 20)
        Me.ds3Synth.SmallChange = 0.0001!
        Me.ds3Synth.TabIndex = 2
        Me.ds3Synth.TextFormat = "{0:0.00}"
        Me.ds3Synth.Value = 0.1!
        '
        'ds1Synth
        '
        Me.ds1Synth.LabelText = "Weight:"
        Me.ds1Synth.Location = New System.Drawing.Point(8, 16)
        Me.ds1Synth.Maximum = 1.0R
        Me.ds1Synth.Minimum = 0.0R
        Me.ds1Synth.Name = "ds1Synth"
        Me.ds1Synth.Size = New System.Drawing.Size(168, 20)
        Me.ds1Synth.SmallChange = 1.0R
        Me.ds1Synth.TabIndex = 0
        Me.ds1Synth.TextFormat = "{0:0.00}"
        Me.ds1Synth.Value = 0.5R
        '
        'ds5Synth
        '
        Me.ds5Synth.LabelText = "A:"
        Me.ds5Synth.Location = New System.Drawing.Point(8, 112)
        Me.ds5Synth.Maximum = 0.1!
        Me.ds5Synth.Minimum = 0.0R
        Me.ds5Synth.Name = "ds5Synth"
        Me.ds5Synth.Size = New System.Drawing.Size(168, 20)
        Me.ds5Synth.SmallChange = 0.0001!
        Me.ds5Synth.TabIndex = 4
        Me.ds5Synth.TextFormat = "{0:0.00}"
        Me.ds5Synth.Value = 0.1!
        '
        'ds4Synth
        '
        Me.ds4Synth.LabelText = "Kn:"
        Me.ds4Synth.Location = New System.Drawing.Point(8, 88)
        Me.ds4Synth.Maximum = 0.1!
        Me.ds4Synth.Minimum = 0.0R
        Me.ds4Synth.Name = "ds4Synth"
        Me.ds4Synth.Size = New System.Drawing.Size(168, 20)
        Me.ds4Synth.SmallChange = 0.0001!
        Me.ds4Synth.TabIndex = 3
        Me.ds4Synth.TextFormat = "{0:0.00}"
        Me.ds4Synth.Value = 0.1!
        '
        'ds2Synth
        '
        Me.ds2Synth.LabelText = "NBODu:"
        Me.ds2Synth.Location = New System.Drawing.Point(8, 40)
        Me.ds2Synth.Maximum = 100.0R
        Me.ds2Synth.Minimum = 0.0R
        Me.ds2Synth.Name = "ds2Synth"
        Me.ds2Synth.Size = New System.Drawing.Size(168, 20)
        Me.ds2Synth.SmallChange = 0.0001!
        Me.ds2Synth.TabIndex = 1
        Me.ds2Synth.TextFormat = "{0:0.00}"
        Me.ds2Synth.Value = 63.16!
        '
        'cboSynth
        '
        Me.cboSynth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSynth.Items.AddRange(New Object() {"First Order", "Logistics", "First Order + Logistics", "Dual First Order", "Lagged First Order"})
        Me.cboSynth.Location = New System.Drawing.Point(8, 96)
        Me.cboSynth.Name = "cboSynth"
        Me.cboSynth.Size = New System.Drawing.Size(184, 21)
        Me.cboSynth.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(440, 280)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 22)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSynthetic
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(522, 312)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpSynthChar)
        Me.Controls.Add(Me.txtDesriptionSynth)
        Me.Controls.Add(Me.grpSynth)
        Me.Controls.Add(Me.cboSynth)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSynthetic"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Synthetic Data Series"
        Me.grpSynthChar.ResumeLayout(False)
        Me.grpSynthChar.PerformLayout()
        Me.grpSynth.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSynthChar As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtSynthMaxError As System.Windows.Forms.TextBox
    Friend WithEvents lblSynthMaxError As System.Windows.Forms.Label
    Friend WithEvents cboSynthDistType As System.Windows.Forms.ComboBox
    Friend WithEvents lblSynthDistType As System.Windows.Forms.Label
    Friend WithEvents cboSynthSpacing As System.Windows.Forms.ComboBox
    Friend WithEvents lblSynthSpacing As System.Windows.Forms.Label
    Friend WithEvents txtSynthNumPoints As System.Windows.Forms.TextBox
    Friend WithEvents lblSynthNumPoints As System.Windows.Forms.Label
    Friend WithEvents txtSynthDuration As System.Windows.Forms.TextBox
    Friend WithEvents lblSynthDuration As System.Windows.Forms.Label
    Friend WithEvents txtDesriptionSynth As System.Windows.Forms.TextBox
    Friend WithEvents grpSynth As System.Windows.Forms.GroupBox
    Friend WithEvents ds3Synth As DataSlider
    Friend WithEvents ds1Synth As DataSlider
    Friend WithEvents ds5Synth As DataSlider
    Friend WithEvents ds4Synth As DataSlider
    Friend WithEvents ds2Synth As DataSlider
    Friend WithEvents cboSynth As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblSynthTestName As System.Windows.Forms.Label
    Friend WithEvents txtSynthTestName As System.Windows.Forms.TextBox
End Class
