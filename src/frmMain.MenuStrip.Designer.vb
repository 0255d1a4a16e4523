Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents msFilePreview As ToolStripMenuItem
    Friend WithEvents msFilePrint As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents msFileMru As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents msFileExit As ToolStripMenuItem
    Friend WithEvents msVersion As ToolStripMenuItem
    Friend WithEvents msVersionNew As ToolStripMenuItem
    Friend WithEvents msVersionRemove As ToolStripMenuItem
    Friend WithEvents msVersionOrder As ToolStripMenuItem
    Friend WithEvents msVersionImport As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripSeparator
    Friend WithEvents msVersionAdd As ToolStripMenuItem
    Friend WithEvents msVersionSave As ToolStripMenuItem
    Friend WithEvents msAnalyze As ToolStripMenuItem
    Friend WithEvents msAnalyzeSimple As ToolStripMenuItem
    Friend WithEvents msAnalyzeMulti As ToolStripMenuItem
    Friend WithEvents msReports As ToolStripMenuItem
    Friend WithEvents msReportsGeneral As ToolStripMenuItem
    Friend WithEvents msReportsBodData As ToolStripMenuItem
    Friend WithEvents msReportsNitData As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripSeparator
    Friend WithEvents msReportsMultiple As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripSeparator
    Friend WithEvents msReportsOptions As ToolStripMenuItem
    Friend WithEvents msTools As ToolStripMenuItem
    Friend WithEvents msToolsCalculator As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents msToolsSynthetic As ToolStripMenuItem
    Friend WithEvents msHelp As ToolStripMenuItem
    Friend WithEvents msHelpWhatsThis As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripSeparator
    Friend WithEvents msHelpAmplified As ToolStripMenuItem
    Friend WithEvents msHelpSpecifications As ToolStripMenuItem
    Friend WithEvents msHelpWorksheets As ToolStripMenuItem
    Friend WithEvents msHelpStdMethods As ToolStripMenuItem
    Friend WithEvents msHelpSOP As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As ToolStripSeparator
    Friend WithEvents msHelpTechSupport As ToolStripMenuItem
    Friend WithEvents msHelpVersionHistory As ToolStripMenuItem
    Friend WithEvents msHelpConfigure As ToolStripMenuItem
    Friend WithEvents msHelpUpdates As ToolStripMenuItem
End Class
