Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The project file jobs of the main window's File and Lab Test menus, run through the
''' program's own reading and writing, and its own handlers where they take no file dialog.
''' </summary>
Public Class ProjectFileTests

    ''' <summary>
    ''' A test-made project: "Run A", "Run B" (and "Run C" when asked), each with a description line
    ''' and two DO/BOD points; Run A has one log entry whose four fit values all differ. Returns a
    ''' new temporary file name.
    ''' </summary>
    Private Shared Function MakeProject(Optional ByVal Tests As Integer = 2) As String
        FileIsLegacy = False
        NumOtherProjectFiles = 0
        ReDim OtherProjectFiles(0)
        NumProjects = Tests
        ReDim Project(Tests - 1)
        For i As Integer = 0 To Tests - 1
            Project(i) = New clsProject
            With Project(i).ProjectData
                .Name = "Run " & Chr(65 + i)
                .Description(0) = "Sample " & i
                .NumBodPoints = 2
                ReDim .BodPoint(2)
                For p As Integer = 1 To 2
                    .BodPoint(p).DateTime = New Date(2024, 1, 5 * p, 9, 30, 0)
                    .BodPoint(p).Temp = 20
                    .BodPoint(p).DoLab = 9 - p - i
                    .BodPoint(p).Initials = "AB"
                    .BodPoint(p).Remarks = ""
                Next
            End With
        Next
        With Project(0).ProjectData
            .NumLogEntries = 1
            ReDim .BestFitLog(0)
            .BestFitLog(0).Name = "fit 1"
            .BestFitLog(0).FitTo = "BOD"
            .BestFitLog(0).BODu = 11
            .BestFitLog(0).KRate = 0.22
            .BestFitLog(0).BODu2 = 33
            .BestFitLog(0).KRate2 = 0.44
        End With
        ThisProject = Project(0)
        Return Path.Combine(Path.GetTempPath(), "project_" & Guid.NewGuid().ToString("N") & ".bod")
    End Function

    ''' <summary>As Sub Main does; the runner's command line is no project, so none is open.</summary>
    Private Shared Function NewMain() As frmMain
        Dim main As New frmMain
        ThisFrmMain = main
        Dialogs.Answering(DialogResult.OK, Sub() main.Initialize())
        Return main
    End Function

    ''' <summary>Makes and saves a project, and opens it in a new main window from Recent Files.</summary>
    Private Shared Function OpenInMain(ByRef fn As String, Optional ByVal Tests As Integer = 2, Optional ByVal Active As Integer = 0) As frmMain
        fn = MakeProject(Tests)
        WriteProject(fn, False, Nothing, Nothing, Active)
        Dim main = NewMain()
        Run(main, "mnuFileMRU1_Click", 0, fn)
        Return main
    End Function

    Private Shared Sub Run(ByVal main As frmMain, ByVal Name As String, ParamArray args() As Object)
        GetType(frmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, args)
    End Sub

    Private Shared Function Names() As String()
        Return Project.Take(NumProjects).Select(Function(p) p.ProjectData.Name).ToArray()
    End Function

    <Fact>
    Public Sub SaveProjectAndOpenGiveBackTestsPointsAndLog()
        Dim fn = MakeProject()
        Assert.True(WriteProject(fn, False, Nothing, Nothing, 1))
        Assert.Equal(fn, modLtBod.FileName)
        Assert.False(Project(0).ProjectData.Modified)
        MakeProject(3)
        Dim active As Integer = 0
        ' A day-first locale reads the same dates.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Assert.True(ReadProject(fn, Nothing, Nothing, False, active))
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Assert.Equal(1, active)
        Assert.Equal({"Run A", "Run B"}, Names())
        Assert.False(FileIsLegacy)
        With Project(1).ProjectData
            Assert.Equal("Sample 1", .Description(0))
            Assert.Equal(2, .NumBodPoints)
            Assert.Equal(6.0, .BodPoint(2).DoLab)
            Assert.Equal(New Date(2024, 1, 10, 9, 30, 0), .BodPoint(2).DateTime)
            Assert.Equal("AB", .BodPoint(2).Initials)
        End With
        ' The log entry's fit values come back in the fields they were written from.
        With Project(0).ProjectData.BestFitLog(0)
            Assert.Equal({11, 0.22, 33, 0.44}, { .BODu, .KRate, .BODu2, .KRate2})
            Assert.Equal("fit 1", .Name)
        End With
        File.Delete(fn)
    End Sub

    <Fact>
    Public Sub SaveAsDos21WritesTheCurrentTestToALegacyFile()
        Dim fn = MakeProject()
        ThisProject = Project(1)
        Dim msgs = Dialogs.Answering(DialogResult.Yes, Sub() Assert.True(WriteProject(fn, True)))
        Assert.Contains("only the current test in this project (Run B)", msgs(0))
        Assert.True(FileIsLegacy)
        Assert.True(ReadProject(fn))
        Assert.True(FileIsLegacy)
        Assert.Equal({"Run B"}, Names())
        With Project(0).ProjectData
            Assert.Equal(7.0, .BodPoint(1).DoLab)
            Assert.Equal("", .BodPoint(1).Initials)
            Assert.Equal("Sample 1", .ReportHeading(0))
        End With
        ' Saving it in the current format asks first; Cancel leaves the legacy file as it was.
        Dim before = File.ReadAllText(fn)
        msgs = Dialogs.Answering(DialogResult.Cancel, Sub() Assert.False(WriteProject(fn)))
        Assert.Contains("legacy file", msgs(0))
        Assert.Equal(before, File.ReadAllText(fn))
        File.Delete(fn)
    End Sub

    <Fact>
    Public Sub OpenReportsMissingAndDamagedFiles()
        Dim fn = MakeProject()
        Dim msgs = Dialogs.Answering(DialogResult.OK, Sub() Assert.False(ReadProject(fn)))
        Assert.Contains("not found", msgs(0))
        Assert.Equal(2, NumProjects)
        Assert.True(WriteProject(fn))
        File.WriteAllLines(fn, File.ReadAllLines(fn).Take(30))
        msgs = Dialogs.Answering(DialogResult.OK, Sub() Assert.False(ReadProject(fn)))
        Assert.Contains("error occurred while reading", msgs(0))
        Assert.Equal(0, NumProjects)
        File.Delete(fn)
    End Sub

    <Fact>
    Public Sub RecentFileOpensTheProjectAndDropsAFileThatIsGone()
        Dim fn As String = Nothing
        Dim main = OpenInMain(fn, 2, 1)
        Assert.Equal({"Run A", "Run B"}, main.cboVersion.Items.Cast(Of String)())
        Assert.Equal(1, main.cboVersion.SelectedIndex)
        Assert.Equal("Sample 1", main.txtProjDesc1.Text)
        Assert.Equal(7.0, CDbl(main.fgBOD.GetData(1, 3)))
        Assert.Equal(6, main.tabMain.TabPages.Count)
        Assert.True(main.msFileSave.Enabled)
        Assert.Equal(fn, main.msFileMru.DropDownItems(0).Tag)
        File.Delete(fn)
        Dim msgs = Dialogs.Answering(DialogResult.No, Sub() Run(main, "mnuFileMRU1_Click", 0, fn))
        Assert.Contains("not found", msgs.Last())
        Assert.DoesNotContain(main.msFileMru.DropDownItems.Cast(Of ToolStripItem)(), Function(m) CStr(m.Tag) = fn)
        Assert.Equal(1, main.tabMain.TabPages.Count)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SwitchingTestKeepsTheEditsOfTheTestLeft()
        Dim fn As String = Nothing
        Dim main = OpenInMain(fn)
        main.txtProjDesc2.Text = "edited"
        main.cboVersion.SelectedIndex = 1
        Assert.Equal("edited", Project(0).ProjectData.Description(1))
        Assert.Equal("Sample 1", main.txtProjDesc1.Text)
        main.cboVersion.SelectedIndex = 0
        Assert.Equal("edited", main.txtProjDesc2.Text)
        main.Dispose()
        File.Delete(fn)
    End Sub

    ''' <summary>
    ''' A field of a page holds the focus, as when the user has just typed in it: the pages are
    ''' taken out of the shown window when a project opens or closes, and the name field is
    ''' validated before the project is dropped.
    ''' </summary>
    <Fact>
    Public Sub CloseProjectAsksToSaveAndEmptiesTheWindow()
        Dim fn As String = Nothing
        Dim main = OpenInMain(fn)
        main.Show()
        main.tabMain.SelectedTab = main.tpGeneral
        main.txtProjDesc3.Focus()
        Project(0).ProjectData.Modified = True
        Dim msgs = Dialogs.Answering(DialogResult.No, Sub() Run(main, "mnuFileMRU1_Click", 0, fn))
        Assert.Equal(1, msgs.Count)
        Assert.Equal(6, main.tabMain.TabPages.Count)
        main.tabMain.SelectedTab = main.tpGeneral
        main.txtProjName.Focus()
        main.txtProjName.Text = "Run A2"
        Project(1).ProjectData.Modified = True
        msgs = Dialogs.Answering(DialogResult.Cancel, Sub() main.msFileClose.PerformClick())
        Assert.Contains("Do you want to save the changes?", msgs(0))
        Assert.Equal(6, main.tabMain.TabPages.Count)
        msgs = Dialogs.Answering(DialogResult.Yes, Sub() main.msFileClose.PerformClick())
        Assert.Equal(1, msgs.Count)
        Assert.Equal(0, NumProjects)
        Assert.Equal(1, main.tabMain.TabPages.Count)
        Assert.False(main.msFileClose.Enabled)
        Assert.Equal(0, main.cboVersion.Items.Count)
        main.Dispose()
        Assert.True(ReadProject(fn))
        Assert.Equal({"Run A2", "Run B"}, Names())
        File.Delete(fn)
    End Sub

    <Fact>
    Public Sub AddFromOtherFileAppendsTestsWithUniqueNames()
        Dim other = MakeProject()
        WriteProject(other)
        Dim fn = MakeProject()
        Dim msgs = Dialogs.Answering(DialogResult.OK, Sub() Assert.True(ReadProject(other, Nothing, Nothing, True, 0)))
        Assert.Equal({"Run A", "Run B", "Run A--Test 2", "Run B--Test 3"}, Names())
        Assert.Equal(2, msgs.Count)
        Assert.Equal("Sample 1", Project(3).ProjectData.Description(0))
        ' A DOS 2.1 file adds its single test the same way.
        Dialogs.Answering(DialogResult.Yes, Sub() WriteProject(fn, True))
        Dialogs.Answering(DialogResult.OK, Sub() Assert.True(ReadProject(fn, Nothing, Nothing, True, 0)))
        Assert.Equal("Run A--Test 4", Project(4).ProjectData.Name)
        Assert.Equal(5, NumProjects)
        File.Delete(other)
        File.Delete(fn)
    End Sub

    ''' <summary>
    ''' The calls Lab Test > Save to New LtBod File... makes for the tests chosen in frmVersions
    ''' (here the second), after its file dialog.
    ''' </summary>
    <Fact>
    Public Sub SaveToNewFileWritesTheChosenTestsOnly()
        Dim fn = MakeProject()
        WriteVersion(fn, 1, Nothing, False, 0)
        WriteVersion("", 1, Nothing, False, 0)
        WriteVersion("", -1, Nothing, False, 0)
        Assert.True(ReadProject(fn))
        Assert.Equal({"Run B"}, Names())
        MakeProject()
        WriteVersion(fn, 0, Nothing, True, 0)
        Assert.True(ReadProject(fn))
        Assert.True(FileIsLegacy)
        Assert.Equal({"Run A"}, Names())
        File.Delete(fn)
    End Sub

    <Fact>
    Public Sub RemoveAndChangeOrderFollowInTheListAndTheFile()
        Dim fn As String = Nothing
        Dim main = OpenInMain(fn, 3)
        Dim moved = False
        Dialogs.Answering(DialogResult.OK, Sub() main.msVersionOrder.PerformClick(),
                          Function(f)
                              Dim d = DirectCast(f, frmVersions)
                              If Not moved Then d.lstVersions.SelectedIndex = 2 : d.btnMoveUp.PerformClick() : moved = True
                              d.DialogResult = DialogResult.OK
                              Return True
                          End Function)
        Assert.Equal({"Run A", "Run C", "Run B"}, main.cboVersion.Items.Cast(Of String)())
        Dim msgs = Dialogs.Answering(DialogResult.Yes, Sub() main.msVersionRemove.PerformClick(),
                                     Function(f)
                                         DirectCast(f, frmVersions).lstVersions.SelectedIndex = 0
                                         f.DialogResult = DialogResult.OK
                                         Return True
                                     End Function)
        Assert.Contains("permanently remove the test named 1. Run A", msgs(0))
        Assert.Equal({"Run C", "Run B"}, main.cboVersion.Items.Cast(Of String)())
        Dialogs.Answering(DialogResult.OK, Sub() main.msFileSave.PerformClick())
        main.Dispose()
        Assert.True(ReadProject(fn))
        Assert.Equal({"Run C", "Run B"}, Names())
        File.Delete(fn)
    End Sub

    ''' <summary>
    ''' Initialize opens a project named on the command line before the window loads, as done here;
    ''' showing the window (its Load) keeps the menus of the open project.
    ''' </summary>
    <Fact>
    Public Sub CommandLineProjectKeepsItsMenusWhenTheWindowLoads()
        Dim fn = MakeProject()
        WriteProject(fn)
        Dim main = NewMain()
        Assert.True(ReadProject(fn))
        main.FillProjectList()
        main.Show()
        Assert.Equal(6, main.tabMain.TabPages.Count)
        Assert.True(main.msFileSave.Enabled)
        Assert.True(main.cboVersion.Enabled)
        main.Dispose()
        File.Delete(fn)
    End Sub

    <Fact>
    Public Sub ExitAsksToSaveAndKeepsSettingsForTheNextStart()
        Dim fn As String = Nothing
        Dim main = OpenInMain(fn)
        main.Show()
        Project(1).ProjectData.Modified = True
        Dim msgs = Dialogs.Answering(DialogResult.Cancel, Sub() main.msFileExit.PerformClick())
        Assert.Contains("Do you want to save the changes?", msgs(0))
        Assert.False(main.IsDisposed)
        Dialogs.Answering(DialogResult.No, Sub() main.msFileExit.PerformClick())
        Assert.True(main.IsDisposed)
        Assert.Equal(CStr(main.Width), GetSetting("LTBOD", "frmMain", "W", ""))
        Dim again = NewMain()
        Assert.Equal(fn, again.msFileMru.DropDownItems(0).Tag)
        again.Dispose()
        File.Delete(fn)
    End Sub
End Class
