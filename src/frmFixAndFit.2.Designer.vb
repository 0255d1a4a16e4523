<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFixAndFit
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblNotes = New System.Windows.Forms.Label
        Me.btnTBOD = New System.Windows.Forms.Button
        Me.btnNBOD = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblNotes
        '
        Me.lblNotes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNotes.BackColor = System.Drawing.SystemColors.Info
        Me.lblNotes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNotes.Location = New System.Drawing.Point(8, 8)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(416, 112)
        Me.lblNotes.TabIndex = 0
        Me.lblNotes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnTBOD
        '
        Me.btnTBOD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTBOD.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnTBOD.Enabled = False
        Me.btnTBOD.Location = New System.Drawing.Point(64, 130)
        Me.btnTBOD.Name = "btnTBOD"
        Me.btnTBOD.Size = New System.Drawing.Size(96, 22)
        Me.btnTBOD.TabIndex = 1
        Me.btnTBOD.Text = "Fix &TBOD"
        Me.btnTBOD.UseVisualStyleBackColor = True
        '
        'btnNBOD
        '
        Me.btnNBOD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNBOD.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnNBOD.Enabled = False
        Me.btnNBOD.Location = New System.Drawing.Point(168, 130)
        Me.btnNBOD.Name = "btnNBOD"
        Me.btnNBOD.Size = New System.Drawing.Size(96, 22)
        Me.btnNBOD.TabIndex = 2
        Me.btnNBOD.Text = "Fix &NBOD"
        Me.btnNBOD.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(272, 130)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 22)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmFixAndFit
        '
        Me.AcceptButton = Me.btnNBOD
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(432, 160)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNBOD)
        Me.Controls.Add(Me.btnTBOD)
        Me.Controls.Add(Me.lblNotes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFixAndFit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fix and Fit"
        Me.ResumeLayout(False)

    End Sub

End Class
