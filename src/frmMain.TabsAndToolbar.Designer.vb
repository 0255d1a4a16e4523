Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tpTestDesign As System.Windows.Forms.TabPage
    Friend WithEvents tpWatermark As System.Windows.Forms.TabPage
    Friend WithEvents txtConcentration As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxRows As System.Windows.Forms.TextBox
    Friend WithEvents txtNtoNBOD As System.Windows.Forms.TextBox
    Friend WithEvents txtProjComments As System.Windows.Forms.TextBox
    Friend WithEvents txtProjDesc1 As System.Windows.Forms.TextBox
    Friend WithEvents txtProjDesc2 As System.Windows.Forms.TextBox
    Friend WithEvents txtProjDesc3 As System.Windows.Forms.TextBox
    Friend WithEvents txtProjDesc4 As System.Windows.Forms.TextBox
    Friend WithEvents txtProjName As System.Windows.Forms.TextBox
    Friend WithEvents btnOptions As System.Windows.Forms.Button
    Friend WithEvents rtxtDataEntry As System.Windows.Forms.RichTextBox
    Friend WithEvents ImageList32 As System.Windows.Forms.ImageList
    Friend WithEvents ToolbarMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnOpenLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnMult As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnRun As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnRunMult As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnCalc As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboVersion As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents MenuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents msFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileOpenLast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msFileText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileSetup As System.Windows.Forms.ToolStripMenuItem

End Class
