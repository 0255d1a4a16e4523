Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Tools > Calculator, the Other Files tab, the information pages, the Help menu's
''' documents, context help, technical support, About and the update check.
''' </summary>
Public Class ToolsHelpTests

    Private Shared Function Invoke(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Private Shared Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "ltbod14_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Tools > Calculator: the tabs load in order (Mono refused the old reassignment), the BOD
    ''' tab computes BODt for day 5, the f ratio converter and both DO saturation methods compute,
    ''' and opening it leaves the project's other files alone.
    ''' </summary>
    <Fact>
    Public Sub CalculatorTabsCompute()
        NumOtherProjectFiles = 1
        OtherProjectFiles = {"", "/tmp/notes.txt"}
        modLtBod.ThisProject = New clsProject
        Dim calc As New frmCalculator
        calc.Show()
        Assert.Equal({"tpBod", "tpFvsK", "tpDoSat"}, calc.tabMain.TabPages.Cast(Of TabPage).Select(Function(p) p.Name).ToArray())
        ' First order, BODu 50, k 0.05 at 5 days: 50 (1 - e^-0.25).
        Assert.Equal(11.06, calc.dsBODt.Value, 2)
        calc.txtKRate.Text = "0.23"
        Invoke(calc, "txtKRate_Validated", calc, EventArgs.Empty)
        Assert.Equal("1.463", calc.txtfRatio.Text)
        calc.txtTemp.Text = "25" : calc.txtDO.Text = "5" : calc.txtSalinityChloride.Text = "0" : calc.txtElev.Text = "0"
        calc.optDOAPHA.Checked = True
        Invoke(calc, "CalcDoSat")
        Assert.Equal({"8.26", "60.50", "3.26"}, {calc.txtDoSat.Text, calc.txtPctSat.Text, calc.txtDoDef.Text})
        calc.optDOASCE.Checked = True
        calc.optSalCustom.Checked = True
        Invoke(calc, "CalcDoSat")
        Assert.Equal("8.18", calc.txtDoSat.Text)
        ' Lagged first order with a lag of 2 days: 50% exerted is half the ultimate, whatever the lag.
        calc.cboFitBod.SelectedIndex = calc.cboFitBod.FindString("Lagged")
        calc.ds3Bod.Value = 2
        calc.dsPctExert.Value = 50
        Invoke(calc, "ds1_ValueChangedByUser", calc.dsPctExert, EventArgs.Empty)
        Assert.Equal(calc.ds1Bod.Value / 2, calc.dsBODt.Value, 2)
        Assert.Equal(50.0, calc.dsPctExert.Value, 1)
        calc.Close()
        Assert.Equal(1, NumOtherProjectFiles)
    End Sub

    ''' <summary>
    ''' Other Files: files are added and dropped with their icons (Shell32 is missing under Mono),
    ''' removed and reported when missing; a new test (as Lab Test > New, an analysis or the
    ''' calculator make) keeps the list, and the list goes out and comes back with the project file.
    ''' </summary>
    <Fact>
    Public Sub OtherFilesListAndProjectFile()
        Dim main As New frmMain
        Dim handle As IntPtr = main.lvFileList.Handle
        Dim d As String = TempDir()
        Dim a As String = Path.Combine(d, "a.txt"), b As String = Path.Combine(d, "b.csv")
        File.WriteAllText(a, "a") : File.WriteAllText(b, "b")
        modLtBod.ThisProject = New clsProject
        Dialogs.Answering(DialogResult.OK, Sub()
                                               Invoke(main, "AddOtherFile", a)
                                               Invoke(main, "lvFileList_DragDrop", main.lvFileList, New DragEventArgs(
                                                   New DataObject(DataFormats.FileDrop, {b}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                                           End Sub)
        Assert.Equal({a, b}, main.lvFileList.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).ToArray())
        Assert.Equal(2, main.ilSmallIcons.Images.Count)
        main.lvFileList.Items(0).Selected = True
        Invoke(main, "RemoveOtherFiles")
        Assert.Equal(1, main.lvFileList.Items.Count)
        Assert.Equal(0, main.lvFileList.Items(0).ImageIndex)
        File.Delete(b)
        main.lvFileList.Items(0).Selected = True
        Dim msgs = Dialogs.Answering(DialogResult.OK, Sub() Invoke(main, "OpenOtherFiles"))
        Assert.Contains("could not be found", msgs.Single())
        main.Dispose()

        NumOtherProjectFiles = 2
        OtherProjectFiles = {"", a, b}
        NumProjects = 1 : FileIsLegacy = False
        Project = {New clsProject}
        Project(0).ProjectData.Name = "T"
        Assert.Equal(2, NumOtherProjectFiles)
        Dim fn As String = Path.Combine(d, "p.bod")
        Assert.True(WriteProject(fn))
        NumOtherProjectFiles = 0
        Assert.True(ReadProject(fn))
        Assert.Equal({a, b}, OtherProjectFiles.Skip(1).Take(NumOtherProjectFiles).ToArray())
        Directory.Delete(d, True)
    End Sub

    ''' <summary>
    ''' General tab: an information page loads its RTF file from the help folder.
    ''' </summary>
    <Fact>
    Public Sub InformationPageLoadsItsFile()
        Dim main As New frmMain
        GetType(frmMain).GetField("DocDir", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main,
            Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "help") & Path.DirectorySeparatorChar)
        main.tabInfo.SelectedIndex = 2
        Dialogs.Answering(DialogResult.OK, Sub() Invoke(main, "tabInfo_SelectedIndexChanged", main.tabInfo, EventArgs.Empty))
        Assert.Equal("LtBod Primer", main.rtxtPrimer.Text.Trim())
        main.Dispose()
    End Sub

    ''' <summary>
    ''' Help documents go to the system's viewer (xdg-open under Mono, with the help folder's
    ''' backslashes made slashes); a missing file or a missing viewer is reported.
    ''' </summary>
    <Fact>
    Public Sub HelpDocumentsOpenWithTheViewer()
        Dim d As String = TempDir(), bin As String = Path.Combine(d, "bin"), log As String = Path.Combine(d, "log")
        Directory.CreateDirectory(bin)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & log & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
        File.WriteAllText(Path.Combine(d, "Version History.txt"), "v")
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Try
            Dim opened = Function()
                             For i As Integer = 1 To 100
                                 If File.Exists(log) AndAlso New FileInfo(log).Length > 0 Then Exit For
                                 Threading.Thread.Sleep(50)
                             Next
                             Dim text = File.ReadAllText(log).Trim()
                             File.Delete(log)
                             Return text
                         End Function
            Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
            VersionFile = d & "\Version History.txt"
            Dialogs.Answering(DialogResult.OK, Sub() HelpMenu("&Version History...", Nothing))
            Assert.Equal(Path.Combine(d, "Version History.txt"), opened())

            ' Amplified LtBod Test Method, from both windows' Help menus: the help folder's document.
            Dim helpDir = Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "help")
            ManualFileEPA = helpDir & "\LtBod TALVONOR.pdf"
            For Each item In {New frmMain().msHelpAmplified, New frmReport().msHelpAmplified}
                Dialogs.Answering(DialogResult.OK, Sub() item.PerformClick())
                Assert.Equal(Path.Combine(helpDir, "LtBod TALVONOR.pdf"), opened())
            Next

            Environment.SetEnvironmentVariable("PATH", d)
            Dim msgs = Dialogs.Answering(DialogResult.OK, Sub() HelpMenu("&Version History...", Nothing))
            Assert.Contains("appropriate application", msgs.Single())
            WorksheetFile2 = Path.Combine(d, "missing.pdf")
            msgs = Dialogs.Answering(DialogResult.OK, Sub() HelpMenu("&DO Lab Data", Nothing))
            Assert.Contains("Desired file not found: " & WorksheetFile2, msgs.Single())
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
            Directory.Delete(d, True)
        End Try
    End Sub

    ''' <summary>
    ''' Help > Enable Context-Sensitive Help toggles the help button, Technical Support shows its
    ''' message and About shows the version and date.
    ''' </summary>
    <Fact>
    Public Sub ContextHelpSupportAndAbout()
        Dim main As New frmMain
        main.msHelpWhatsThis.PerformClick()
        Assert.True(main.msHelpWhatsThis.Checked)
        Assert.True(main.HelpButton)
        Assert.False(main.MinimizeBox)
        main.msHelpWhatsThis.PerformClick()
        Assert.False(main.msHelpWhatsThis.Checked)
        Assert.False(main.HelpButton)
        Assert.True(main.MaximizeBox)
        Dim msgs = Dialogs.Answering(DialogResult.OK, Sub() HelpMenu("&Technical Support...", main))
        Assert.Contains("Technical support is being provided by", msgs.Single())
        Dim about As String = Nothing
        Dialogs.Answering(DialogResult.OK, Sub() HelpMenu("&About LtBod...", main),
            Function(f)
                about = CType(f, frmAbout).lblVersion.Text
                f.DialogResult = DialogResult.OK
                Return True
            End Function)
        Assert.Equal("Version 4.00   (11/01/2022)", about)
        main.Dispose()
    End Sub

    ''' <summary>
    ''' Configure Updates keeps the location and the flag; Check for Updates reports the latest
    ''' version, fetches a newer one when accepted (with the progress bar of a read project still
    ''' at its point count) and reports a location it can't read.
    ''' </summary>
    <Fact>
    Public Sub UpdatesConfigureAndCheck()
        Dim main As New frmMain
        ThisFrmMain = main
        Dim d As String = TempDir()
        Try
            Dialogs.Answering(DialogResult.OK, Sub() HelpMenu("C&onfigure Updates...", main),
                Function(f)
                    CType(f, frmUpdateOptions).txtUpdateLocation.Text = d
                    CType(f, frmUpdateOptions).chkAutoUpdate.Checked = True
                    f.DialogResult = DialogResult.OK
                    Return True
                End Function)
            Assert.Equal(d, UpdateLocation)
            Assert.Equal({d, "True"}, {GetSetting(REGAPP, "Updates", "Location"), GetSetting(REGAPP, "Updates", "AutoUpdates")})

            File.WriteAllText(Path.Combine(d, "version.txt"), "4.00" & vbLf & "Setup.exe" & vbLf)
            Dim cmd As String = ""
            Dim msgs = Dialogs.Answering(DialogResult.Yes, Sub() Assert.False(Updates.UpdatesInstalled(UpdateLocation, True, cmd)))
            Assert.Contains("latest version", msgs.Single())

            File.WriteAllText(Path.Combine(d, "version.txt"), "4.10" & vbLf & "Setup.exe" & vbLf)
            File.WriteAllBytes(Path.Combine(d, "Setup.exe"), New Byte(200000) {})
            main.ProgressBar.Maximum = 20
            msgs = Dialogs.Answering(DialogResult.Yes, Sub() Assert.True(Updates.UpdatesInstalled(UpdateLocation, True, cmd)))
            Assert.Contains("Version 4.10", msgs.Single())
            Assert.Equal(200001, New FileInfo(cmd).Length)
            File.Delete(cmd)

            msgs = Dialogs.Answering(DialogResult.OK, Sub() Assert.False(Updates.UpdatesInstalled(Path.Combine(d, "none"), True, cmd)))
            Assert.Contains("Unable to check for updates", msgs.Single())
        Finally
            DeleteSetting(REGAPP, "Updates")
            Directory.Delete(d, True)
            main.Dispose()
        End Try
    End Sub
End Class
