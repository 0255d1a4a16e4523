Partial Class frmReport
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton

    Friend WithEvents msHelpContents As System.Windows.Forms.ToolStripMenuItem

End Class
