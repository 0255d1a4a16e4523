<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents fgPrint As LtBOD.MyFlexGrid

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.fgPrint = New LtBOD.MyFlexGrid()
        CType(Me.fgPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fgPrint
        '
        Me.fgPrint.AllowEditing = False
        Me.fgPrint.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgPrint.BackColor = System.Drawing.SystemColors.Window
        Me.fgPrint.BorderStyle = C1.Win.FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgPrint.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.fgPrint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fgPrint.HighLight = C1.Win.FlexGrid.HighLightEnum.Never
        Me.fgPrint.Location = New System.Drawing.Point(16, 8)
        Me.fgPrint.Name = "fgPrint"
        Me.fgPrint.Size = New System.Drawing.Size(704, 448)
        Me.fgPrint.TabIndex = 0
        '
        'frmPrint
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(728, 462)
        Me.Controls.Add(Me.fgPrint)
        Me.Name = "frmPrint"
        Me.Text = "frmPrint"
        CType(Me.fgPrint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
