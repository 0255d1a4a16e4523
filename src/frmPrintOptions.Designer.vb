<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintOptions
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
        Me.grpOutput = New System.Windows.Forms.GroupBox()
        Me.optThisGrid = New System.Windows.Forms.RadioButton()
        Me.optThisTab = New System.Windows.Forms.RadioButton()
        Me.optAllTabs = New System.Windows.Forms.RadioButton()
        Me.chkAllGraphs = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpOutput.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpOutput
        '
        Me.grpOutput.Controls.Add(Me.optThisGrid)
        Me.grpOutput.Controls.Add(Me.optThisTab)
        Me.grpOutput.Controls.Add(Me.optAllTabs)
        Me.grpOutput.Controls.Add(Me.chkAllGraphs)
        Me.grpOutput.Location = New System.Drawing.Point(12, 8)
        Me.grpOutput.Name = "grpOutput"
        Me.grpOutput.Size = New System.Drawing.Size(300, 126)
        Me.grpOutput.TabIndex = 0
        Me.grpOutput.TabStop = False
        Me.grpOutput.Text = "Output"
        '
        'optThisGrid
        '
        Me.optThisGrid.Location = New System.Drawing.Point(12, 20)
        Me.optThisGrid.Name = "optThisGrid"
        Me.optThisGrid.Size = New System.Drawing.Size(280, 22)
        Me.optThisGrid.TabIndex = 0
        Me.optThisGrid.TabStop = True
        Me.optThisGrid.Text = "This &grid only"
        Me.optThisGrid.UseVisualStyleBackColor = True
        '
        'optThisTab
        '
        Me.optThisTab.Location = New System.Drawing.Point(12, 44)
        Me.optThisTab.Name = "optThisTab"
        Me.optThisTab.Size = New System.Drawing.Size(280, 22)
        Me.optThisTab.TabIndex = 1
        Me.optThisTab.TabStop = True
        Me.optThisTab.Text = "This &tab"
        Me.optThisTab.UseVisualStyleBackColor = True
        '
        'optAllTabs
        '
        Me.optAllTabs.Location = New System.Drawing.Point(12, 68)
        Me.optAllTabs.Name = "optAllTabs"
        Me.optAllTabs.Size = New System.Drawing.Size(280, 22)
        Me.optAllTabs.TabIndex = 2
        Me.optAllTabs.TabStop = True
        Me.optAllTabs.Text = "&All tabs"
        Me.optAllTabs.UseVisualStyleBackColor = True
        '
        'chkAllGraphs
        '
        Me.chkAllGraphs.Location = New System.Drawing.Point(30, 92)
        Me.chkAllGraphs.Name = "chkAllGraphs"
        Me.chkAllGraphs.Size = New System.Drawing.Size(262, 22)
        Me.chkAllGraphs.TabIndex = 3
        Me.chkAllGraphs.Text = "Include the g&raphs"
        Me.chkAllGraphs.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(154, 144)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(76, 27)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(236, 144)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(76, 27)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmPrintOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(324, 183)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpOutput)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print"
        Me.grpOutput.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpOutput As System.Windows.Forms.GroupBox
    Friend WithEvents optThisGrid As System.Windows.Forms.RadioButton
    Friend WithEvents optThisTab As System.Windows.Forms.RadioButton
    Friend WithEvents optAllTabs As System.Windows.Forms.RadioButton
    Friend WithEvents chkAllGraphs As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
