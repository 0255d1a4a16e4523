<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblUpdateLocation = New System.Windows.Forms.Label()
        Me.txtUpdateLocation = New System.Windows.Forms.TextBox()
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblUpdateLocation
        '
        Me.lblUpdateLocation.Location = New System.Drawing.Point(12, 9)
        Me.lblUpdateLocation.Name = "lblUpdateLocation"
        Me.lblUpdateLocation.Size = New System.Drawing.Size(400, 32)
        Me.lblUpdateLocation.TabIndex = 0
        Me.lblUpdateLocation.Text = "&Update location (a folder or a web address holding version.txt and the installer):"
        '
        'txtUpdateLocation
        '
        Me.txtUpdateLocation.Location = New System.Drawing.Point(12, 44)
        Me.txtUpdateLocation.Name = "txtUpdateLocation"
        Me.txtUpdateLocation.Size = New System.Drawing.Size(400, 20)
        Me.txtUpdateLocation.TabIndex = 1
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.Location = New System.Drawing.Point(12, 74)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(400, 20)
        Me.chkAutoUpdate.TabIndex = 2
        Me.chkAutoUpdate.Text = "&Check for updates automatically when LtBod starts"
        Me.chkAutoUpdate.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(254, 106)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(76, 27)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(336, 106)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(76, 27)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmUpdateOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(424, 145)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkAutoUpdate)
        Me.Controls.Add(Me.txtUpdateLocation)
        Me.Controls.Add(Me.lblUpdateLocation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdateOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Updates"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUpdateLocation As System.Windows.Forms.Label
    Friend WithEvents txtUpdateLocation As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
