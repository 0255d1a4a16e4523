Imports System.Windows.Forms

Public Class StartTests
    ''' <summary>
    ''' As Sub Main does: a new frmMain and Initialize. The runner's own command line reaches
    ''' Initialize as a project name, which it can't read; with no project open the window shows
    ''' the information tab only and the project commands are off.
    ''' </summary>
    <Fact>
    Public Sub MainWindowStartsWithNoProject()
        Dim main As New frmMain
        ThisFrmMain = main
        Dialogs.Answering(DialogResult.OK, Sub() main.Initialize())
        modLtBod.FileName = "" : FileIsLegacy = False
        Assert.Equal(1, main.tabMain.TabPages.Count)
        Assert.Same(main.tpInformation, main.tabMain.TabPages(0))
        Assert.False(main.msFileSave.Enabled)
        Assert.False(main.msAnalyzeSimple.Enabled)
        Assert.True(main.msVersionNew.Enabled)
        Assert.Equal(0, main.cboVersion.Items.Count)
        Assert.Equal(7, main.tabInfo.TabPages.Count)
        Assert.Same(main.tpPrimer, main.tabInfo.TabPages(2))
        main.Dispose()
    End Sub
End Class
