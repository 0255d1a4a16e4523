<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents grpDataEntryType As System.Windows.Forms.GroupBox
    Friend WithEvents optStandard As System.Windows.Forms.RadioButton
    Friend WithEvents optTimeSeries As System.Windows.Forms.RadioButton
    Friend WithEvents chkDST As System.Windows.Forms.CheckBox
    Friend WithEvents chkSalinity As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateTest))
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.grpDataEntryType = New System.Windows.Forms.GroupBox()
        Me.optTimeSeries = New System.Windows.Forms.RadioButton()
        Me.optStandard = New System.Windows.Forms.RadioButton()
        Me.chkDST = New System.Windows.Forms.CheckBox()
        Me.chkSalinity = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.grpDataEntryType.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblName.Location = New System.Drawing.Point(10, 141)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(76, 20)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Test &Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.txtName, "Enter a unique name that identifies this new test about to be created. You may a" &
        "lso enter additional descriptions and comments on the General Information tab.")
        Me.txtName.Location = New System.Drawing.Point(96, 141)
        Me.txtName.Name = "txtName"
        Me.HelpProvider.SetShowHelp(Me.txtName, True)
        Me.txtName.Size = New System.Drawing.Size(265, 23)
        Me.txtName.TabIndex = 2
        '
        'grpDataEntryType
        '
        Me.grpDataEntryType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDataEntryType.Controls.Add(Me.optTimeSeries)
        Me.grpDataEntryType.Controls.Add(Me.optStandard)
        Me.grpDataEntryType.Location = New System.Drawing.Point(10, 171)
        Me.grpDataEntryType.Name = "grpDataEntryType"
        Me.grpDataEntryType.Size = New System.Drawing.Size(351, 89)
        Me.grpDataEntryType.TabIndex = 3
        Me.grpDataEntryType.TabStop = False
        Me.grpDataEntryType.Text = "Data Entry Type"
        '
        'optTimeSeries
        '
        Me.HelpProvider.SetHelpString(Me.optTimeSeries, "Elapsed time and computed BOD concentrations are entered")
        Me.optTimeSeries.Location = New System.Drawing.Point(12, 59)
        Me.optTimeSeries.Name = "optTimeSeries"
        Me.HelpProvider.SetShowHelp(Me.optTimeSeries, True)
        Me.optTimeSeries.Size = New System.Drawing.Size(305, 20)
        Me.optTimeSeries.TabIndex = 1
        Me.optTimeSeries.Text = "&Time Series Data of BOD"
        '
        'optStandard
        '
        Me.optStandard.Checked = True
        Me.HelpProvider.SetHelpString(Me.optStandard, "Data are entered as from a standard lab test: date-time, DO, reaeration, etc.")
        Me.optStandard.Location = New System.Drawing.Point(12, 30)
        Me.optStandard.Name = "optStandard"
        Me.HelpProvider.SetShowHelp(Me.optStandard, True)
        Me.optStandard.Size = New System.Drawing.Size(305, 19)
        Me.optStandard.TabIndex = 0
        Me.optStandard.TabStop = True
        Me.optStandard.Text = "&Standard Lab Data Input Form"
        '
        'chkDST
        '
        Me.chkDST.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.chkDST, "If data are entered in local time, check this box to have LtBod convert all date-" &
        "time entries to standard time before computing Elapsed time (normally, enter all" &
        " date-times as standard time)")
        Me.chkDST.Location = New System.Drawing.Point(10, 269)
        Me.chkDST.Name = "chkDST"
        Me.HelpProvider.SetShowHelp(Me.chkDST, True)
        Me.chkDST.Size = New System.Drawing.Size(351, 20)
        Me.chkDST.TabIndex = 4
        Me.chkDST.Text = "&Adjust Date-time Entries for Daylight Saving Time?"
        '
        'chkSalinity
        '
        Me.chkSalinity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.chkSalinity, resources.GetString("chkSalinity.HelpString"))
        Me.chkSalinity.Location = New System.Drawing.Point(10, 299)
        Me.chkSalinity.Name = "chkSalinity"
        Me.HelpProvider.SetShowHelp(Me.chkSalinity, True)
        Me.chkSalinity.Size = New System.Drawing.Size(351, 20)
        Me.chkSalinity.TabIndex = 5
        Me.chkSalinity.Text = "&Correct DO Entries for Salinity?"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.HelpProvider.SetHelpString(Me.btnOK, "This creates an empty test that you can directly type lab readings into")
        Me.btnOK.Location = New System.Drawing.Point(13, 329)
        Me.btnOK.Name = "btnOK"
        Me.HelpProvider.SetShowHelp(Me.btnOK, True)
        Me.btnOK.Size = New System.Drawing.Size(125, 27)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "&Direct Data Entry"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.HelpProvider.SetHelpString(Me.btnImport, "This opens the Import dialog and lets you import lab data in a variety of formats")
        Me.btnImport.Location = New System.Drawing.Point(148, 329)
        Me.btnImport.Name = "btnImport"
        Me.HelpProvider.SetShowHelp(Me.btnImport, True)
        Me.btnImport.Size = New System.Drawing.Size(125, 27)
        Me.btnImport.TabIndex = 7
        Me.btnImport.Text = "&Import from File..."
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(282, 329)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(79, 27)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtNotes
        '
        Me.txtNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.BackColor = System.Drawing.SystemColors.Info
        Me.HelpProvider.SetHelpString(Me.txtNotes, "Read this to learn about creating a new lab test")
        Me.txtNotes.Location = New System.Drawing.Point(10, 10)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ReadOnly = True
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.HelpProvider.SetShowHelp(Me.txtNotes, True)
        Me.txtNotes.Size = New System.Drawing.Size(349, 122)
        Me.txtNotes.TabIndex = 0
        Me.txtNotes.TabStop = False
        '
        'frmCreateTest
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(371, 368)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkSalinity)
        Me.Controls.Add(Me.chkDST)
        Me.Controls.Add(Me.grpDataEntryType)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateTest"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create New Lab Test"
        Me.grpDataEntryType.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
