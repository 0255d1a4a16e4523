Partial Class frmPreferences
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents fgCurveFit As MyFlexGrid
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents grp As System.Windows.Forms.GroupBox
    Friend WithEvents optThomas As System.Windows.Forms.RadioButton
    Friend WithEvents optTable As System.Windows.Forms.RadioButton
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents lblMaxIterations As System.Windows.Forms.Label
    Friend WithEvents txtMaxIterations As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.fgCurveFit = New LtBOD.MyFlexGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.grp = New System.Windows.Forms.GroupBox
        Me.optTable = New System.Windows.Forms.RadioButton
        Me.optThomas = New System.Windows.Forms.RadioButton
        Me.HelpProvider = New System.Windows.Forms.HelpProvider
        Me.lblMaxIterations = New System.Windows.Forms.Label
        Me.txtMaxIterations = New System.Windows.Forms.TextBox
        CType(Me.fgCurveFit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp.SuspendLayout()
        Me.SuspendLayout()
        '
        'fgCurveFit
        '
        Me.fgCurveFit.AllowDragging = C1.Win.FlexGrid.AllowDraggingEnum.None
        Me.fgCurveFit.AllowResizing = C1.Win.FlexGrid.AllowResizingEnum.None
        Me.fgCurveFit.AllowSorting = C1.Win.FlexGrid.AllowSortingEnum.None
        Me.fgCurveFit.ColumnInfo = "4,1,0,0,0,85,Columns:0{Caption:""Parameter"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""Seed Value"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Caption:""Minimum"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Capti" & _
            "on:""Maximum"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.HelpProvider.SetHelpString(Me.fgCurveFit, resources.GetString("fgCurveFit.HelpString"))
        Me.fgCurveFit.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCurveFit.Location = New System.Drawing.Point(8, 28)
        Me.fgCurveFit.Name = "fgCurveFit"
        Me.fgCurveFit.Rows.Count = 7
        Me.fgCurveFit.Rows.DefaultSize = 17
        Me.fgCurveFit.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.HelpProvider.SetShowHelp(Me.fgCurveFit, True)
        Me.fgCurveFit.Size = New System.Drawing.Size(408, 124)
        Me.fgCurveFit.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Curve Fit Parameters:"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(338, 274)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(258, 274)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grp
        '
        Me.grp.Controls.Add(Me.optTable)
        Me.grp.Controls.Add(Me.optThomas)
        Me.grp.Location = New System.Drawing.Point(8, 164)
        Me.grp.Name = "grp"
        Me.grp.Size = New System.Drawing.Size(408, 72)
        Me.grp.TabIndex = 2
        Me.grp.TabStop = False
        Me.grp.Text = "Initial Seed Selection:"
        '
        'optTable
        '
        Me.HelpProvider.SetHelpString(Me.optTable, "In some cases, the automatic computation of seed values will fail to allow the non" & _
                "-linear curve fitting routine to converge. Select this option to force the use o" & _
                "f values in the above table.")
        Me.optTable.Location = New System.Drawing.Point(10, 48)
        Me.optTable.Name = "optTable"
        Me.HelpProvider.SetShowHelp(Me.optTable, True)
        Me.optTable.Size = New System.Drawing.Size(378, 16)
        Me.optTable.TabIndex = 1
        Me.optTable.Text = "Always &use entries in above table (for non-convergence problems)"
        '
        'optThomas
        '
        Me.HelpProvider.SetHelpString(Me.optThomas, resources.GetString("optThomas.HelpString"))
        Me.optThomas.Location = New System.Drawing.Point(10, 24)
        Me.optThomas.Name = "optThomas"
        Me.HelpProvider.SetShowHelp(Me.optThomas, True)
        Me.optThomas.Size = New System.Drawing.Size(390, 16)
        Me.optThomas.TabIndex = 0
        Me.optThomas.Text = "&Automatically compute using Thomas' method (recommended)"
        '
        'lblMaxIterations
        '
        Me.lblMaxIterations.Location = New System.Drawing.Point(8, 244)
        Me.lblMaxIterations.Name = "lblMaxIterations"
        Me.lblMaxIterations.Size = New System.Drawing.Size(300, 16)
        Me.lblMaxIterations.TabIndex = 3
        Me.lblMaxIterations.Text = "&Maximum Iterations Allowed in Non-linear Curve Fit:"
        Me.lblMaxIterations.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMaxIterations
        '
        Me.txtMaxIterations.Location = New System.Drawing.Point(312, 242)
        Me.txtMaxIterations.Name = "txtMaxIterations"
        Me.txtMaxIterations.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxIterations.TabIndex = 4
        '
        'frmPreferences
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(422, 304)
        Me.Controls.Add(Me.txtMaxIterations)
        Me.Controls.Add(Me.lblMaxIterations)
        Me.Controls.Add(Me.grp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.fgCurveFit)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Analysis Preferences"
        CType(Me.fgCurveFit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
