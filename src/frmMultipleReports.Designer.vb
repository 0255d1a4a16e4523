<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMultipleReports
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents frameOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPageSetup As System.Windows.Forms.Button
    Friend WithEvents btnMultiple As System.Windows.Forms.Button
    Friend WithEvents lstReports As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optPreview As System.Windows.Forms.RadioButton
    Friend WithEvents optPrint As System.Windows.Forms.RadioButton
    Friend WithEvents optFile As System.Windows.Forms.RadioButton
    Friend WithEvents optExcel As System.Windows.Forms.RadioButton
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnNone As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents chkCombine As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMultipleReports))
        Me.frameOptions = New System.Windows.Forms.GroupBox()
        Me.lstReports = New System.Windows.Forms.CheckedListBox()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.btnMultiple = New System.Windows.Forms.Button()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPageSetup = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optPreview = New System.Windows.Forms.RadioButton()
        Me.optPrint = New System.Windows.Forms.RadioButton()
        Me.optFile = New System.Windows.Forms.RadioButton()
        Me.optExcel = New System.Windows.Forms.RadioButton()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.chkCombine = New System.Windows.Forms.CheckBox()
        Me.frameOptions.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'frameOptions
        '
        Me.frameOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frameOptions.Controls.Add(Me.lstReports)
        Me.frameOptions.Controls.Add(Me.btnAll)
        Me.frameOptions.Controls.Add(Me.btnNone)
        Me.frameOptions.Location = New System.Drawing.Point(8, 136)
        Me.frameOptions.Name = "frameOptions"
        Me.frameOptions.Size = New System.Drawing.Size(312, 168)
        Me.frameOptions.TabIndex = 2
        Me.frameOptions.TabStop = False
        Me.frameOptions.Text = "Output &Multiple Reports:"
        '
        'lstReports
        '
        Me.lstReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstReports.CheckOnClick = True
        Me.HelpProvider1.SetHelpString(Me.lstReports, resources.GetString("lstReports.HelpString"))
        Me.lstReports.IntegralHeight = False
        Me.lstReports.Location = New System.Drawing.Point(8, 16)
        Me.lstReports.Name = "lstReports"
        Me.HelpProvider1.SetShowHelp(Me.lstReports, True)
        Me.lstReports.Size = New System.Drawing.Size(224, 144)
        Me.lstReports.TabIndex = 0
        '
        'btnAll
        '
        Me.btnAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpString(Me.btnAll, "Check all reports in the list to the left.")
        Me.btnAll.Location = New System.Drawing.Point(240, 16)
        Me.btnAll.Name = "btnAll"
        Me.HelpProvider1.SetShowHelp(Me.btnAll, True)
        Me.btnAll.Size = New System.Drawing.Size(64, 20)
        Me.btnAll.TabIndex = 1
        Me.btnAll.Text = "&All"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'btnNone
        '
        Me.btnNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpString(Me.btnNone, "Uncheck all reports in the list to the left.")
        Me.btnNone.Location = New System.Drawing.Point(240, 40)
        Me.btnNone.Name = "btnNone"
        Me.HelpProvider1.SetShowHelp(Me.btnNone, True)
        Me.btnNone.Size = New System.Drawing.Size(64, 20)
        Me.btnNone.TabIndex = 2
        Me.btnNone.Text = "&None"
        Me.btnNone.UseVisualStyleBackColor = True
        '
        'btnMultiple
        '
        Me.btnMultiple.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMultiple.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.HelpProvider1.SetHelpString(Me.btnMultiple, "Click this button to output each report you checked on the left. Each report will be sent to the destination selected under ""Send to:"".")
        Me.btnMultiple.Location = New System.Drawing.Point(280, 312)
        Me.btnMultiple.Name = "btnMultiple"
        Me.HelpProvider1.SetShowHelp(Me.btnMultiple, True)
        Me.btnMultiple.Size = New System.Drawing.Size(72, 24)
        Me.btnMultiple.TabIndex = 5
        Me.btnMultiple.Text = "&Print"
        Me.btnMultiple.UseVisualStyleBackColor = True
        '
        'lblNotes
        '
        Me.lblNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNotes.BackColor = System.Drawing.SystemColors.Info
        Me.lblNotes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpProvider1.SetHelpString(Me.lblNotes, "Read this to learn about outputting multiple reports.")
        Me.lblNotes.Location = New System.Drawing.Point(8, 8)
        Me.lblNotes.Name = "lblNotes"
        Me.HelpProvider1.SetShowHelp(Me.lblNotes, True)
        Me.lblNotes.Size = New System.Drawing.Size(424, 120)
        Me.lblNotes.TabIndex = 0
        Me.lblNotes.Text = resources.GetString("lblNotes.Text")
        Me.lblNotes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(360, 312)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPageSetup
        '
        Me.btnPageSetup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpString(Me.btnPageSetup, resources.GetString("btnPageSetup.HelpString"))
        Me.btnPageSetup.Location = New System.Drawing.Point(8, 312)
        Me.btnPageSetup.Name = "btnPageSetup"
        Me.HelpProvider1.SetShowHelp(Me.btnPageSetup, True)
        Me.btnPageSetup.Size = New System.Drawing.Size(88, 24)
        Me.btnPageSetup.TabIndex = 4
        Me.btnPageSetup.Text = "Page Se&tup..."
        Me.btnPageSetup.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.AutoSize = True
        Me.GroupBox1.Controls.Add(Me.optPreview)
        Me.GroupBox1.Controls.Add(Me.optPrint)
        Me.GroupBox1.Controls.Add(Me.optFile)
        Me.GroupBox1.Controls.Add(Me.optExcel)
        Me.GroupBox1.Location = New System.Drawing.Point(325, 135)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(107, 133)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Send to:"
        '
        'optPreview
        '
        Me.optPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optPreview.AutoSize = True
        Me.optPreview.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpString(Me.optPreview, "Select where you want your output to be sent.")
        Me.optPreview.Location = New System.Drawing.Point(8, 24)
        Me.optPreview.Name = "optPreview"
        Me.HelpProvider1.SetShowHelp(Me.optPreview, True)
        Me.optPreview.Size = New System.Drawing.Size(93, 18)
        Me.optPreview.TabIndex = 0
        Me.optPreview.Text = "Print Pre&view"
        '
        'optPrint
        '
        Me.optPrint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optPrint.AutoSize = True
        Me.optPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpString(Me.optPrint, "Select where you want your output to be sent.")
        Me.optPrint.Location = New System.Drawing.Point(8, 48)
        Me.optPrint.Name = "optPrint"
        Me.HelpProvider1.SetShowHelp(Me.optPrint, True)
        Me.optPrint.Size = New System.Drawing.Size(61, 18)
        Me.optPrint.TabIndex = 1
        Me.optPrint.Text = "P&rinter"
        '
        'optFile
        '
        Me.optFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optFile.AutoSize = True
        Me.optFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpString(Me.optFile, "Select where you want your output to be sent.")
        Me.optFile.Location = New System.Drawing.Point(8, 72)
        Me.optFile.Name = "optFile"
        Me.HelpProvider1.SetShowHelp(Me.optFile, True)
        Me.optFile.Size = New System.Drawing.Size(71, 18)
        Me.optFile.TabIndex = 2
        Me.optFile.Text = "Te&xt File"
        '
        'optExcel
        '
        Me.optExcel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optExcel.AutoSize = True
        Me.optExcel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpString(Me.optExcel, "Select where you want your output to be sent.")
        Me.optExcel.Location = New System.Drawing.Point(8, 96)
        Me.optExcel.Name = "optExcel"
        Me.HelpProvider1.SetShowHelp(Me.optExcel, True)
        Me.optExcel.Size = New System.Drawing.Size(57, 18)
        Me.optExcel.TabIndex = 3
        Me.optExcel.Text = "&Excel"
        '
        'chkCombine
        '
        Me.chkCombine.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCombine.Location = New System.Drawing.Point(328, 274)
        Me.chkCombine.Name = "chkCombine"
        Me.chkCombine.Size = New System.Drawing.Size(104, 30)
        Me.chkCombine.TabIndex = 3
        Me.chkCombine.Text = "&Combine into single report"
        '
        'frmMultipleReports
        '
        Me.AcceptButton = Me.btnMultiple
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(442, 344)
        Me.Controls.Add(Me.chkCombine)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.frameOptions)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPageSetup)
        Me.Controls.Add(Me.btnMultiple)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMultipleReports"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Output Multiple Reports"
        Me.frameOptions.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
