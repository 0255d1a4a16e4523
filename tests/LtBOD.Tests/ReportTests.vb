Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The report window's standard analysis, opened as frmMain.AnalyzeSimple opens it, with lab
''' points computed from known parameters.
''' </summary>
Public Class ReportTests
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>A one-test project whose BOD points follow F(t) at 2, 4, ... 2n days, shown in a new report window.</summary>
    Private Shared Function OpenReport(F As Func(Of Double, Double), Optional n As Integer = 20) As frmReport
        Dim p As New clsProject
        With p.ProjectData
            .Name = "Fit Test"
            .DataTypeBOD = clsProject.enumDataType.LabTS1
            .NumBodPoints = n
            ReDim .BodPoint(n)
            For i As Integer = 1 To n
                .BodPoint(i).Elapsed = 2 * i
                .BodPoint(i).BOD = F(2 * i)
                .BodPoint(i).Initials = "" : .BodPoint(i).Remarks = ""
            Next
            .Preferences.EstimateSeeds = False
        End With
        Project = {p} : NumProjects = 1 : ThisProject = p : FileName = "" : FileIsLegacy = False
        Dim frm As New frmReport
        frm.ThisProjectNum = 0
        frm.Show()
        Return frm
    End Function

    Private Shared Function Run(frm As frmReport, name As String, ParamArray args() As Object) As Object
        Return GetType(frmReport).GetMethod(name, Flags).Invoke(frm, args)
    End Function

    Private Shared Function Data(frm As frmReport) As clsProject
        Return CType(GetType(frmReport).GetField("ThisProject", Flags).GetValue(frm), clsProject)
    End Function

    ''' <summary>Chooses a TBOD fit type as the user does in the combo box.</summary>
    Private Shared Function ChooseFit(frm As frmReport, text As String) As clsProject.structBestFit
        frm.cboFitBOD.SelectedIndex = frm.cboFitBOD.FindStringExact(text)
        Run(frm, "cboFit_SelectionChangeCommitted", frm.cboFitBOD, EventArgs.Empty)
        Return Data(frm).ProjectData.Component(1)
    End Function

    Private Shared Sub Seeds(frm As frmReport, BODu As Double, KRate As Double, Kn As Double, A As Double, Lag As Double)
        With Data(frm).ProjectData.Preferences
            .BODu.Seed = BODu : .KRate.Seed = KRate : .Kn.Seed = Kn : .A.Seed = A : .Lag.Seed = Lag
        End With
    End Sub

    ''' <summary>
    ''' Each fit type finds again the parameters its points were computed from; a slider
    ''' moves the curve off the fit, Recalc Best Fit brings it back, and Show Results reports it.
    ''' </summary>
    <Fact>
    Public Sub EachFitTypeFindsItsParametersAgain()
        Dim frm = OpenReport(Function(t) clsProject.FirstOrder(t, 20, 0.1))
        Seeds(frm, 15, 0.05, 0.05, 2, 5)
        Dim c = ChooseFit(frm, "First Order Fit")
        Assert.True(c.IsNLFit)
        Assert.Equal(20, c.BODu, 2)
        Assert.Equal(0.1, c.KRate, 3)
        ' The drawn curve spans the test, to the last point's 40 days.
        Dim curve = frm.chtData.Series.Cast(Of C1.Win.Chart.Series)().First(Function(x) x.Name = "TBOD Curve Fit")
        Assert.Equal(40, CType(curve.DataSource, List(Of clsChartData)).Max(Function(pt) pt.X), 6)

        ' A slider moves BODu and the curve is no longer the best fit; Recalc Best Fit refits.
        frm.ds1Bod.Value = 25
        Assert.False(Data(frm).ProjectData.Component(1).IsNLFit)
        Assert.Equal(25, Data(frm).ProjectData.Component(1).BODu, 2)
        frm.btnBestFitBod.PerformClick()
        Assert.Equal(20, Data(frm).ProjectData.Component(1).BODu, 2)
        Dim shown = Dialogs.Answering(DialogResult.OK, Sub() frm.btnShowFitBod.PerformClick())
        Assert.Contains("FO Ult = 20.00", shown.Single())
        frm.Dispose()

        frm = OpenReport(Function(t) clsProject.LaggedFirstOrder(t, 20, 0.1, 3))
        Seeds(frm, 15, 0.05, 0.05, 2, 2)
        c = ChooseFit(frm, "Lagged First Order Fit")
        Assert.Equal(20, c.BODu, 2) : Assert.Equal(0.1, c.KRate, 3) : Assert.Equal(3, c.Lag, 2)
        frm.Dispose()

        frm = OpenReport(Function(t) clsProject.Logistics(t, 20, 0.2, 5))
        Seeds(frm, 15, 0.05, 0.15, 4, 5)
        c = ChooseFit(frm, "Logistics Fit")
        Assert.Equal(20, c.BODu, 2) : Assert.Equal(0.2, c.Kn, 3) : Assert.Equal(5, c.A, 2)
        frm.Dispose()

        frm = OpenReport(Function(t) clsProject.FirstOrder(t, 10, 0.15) + clsProject.Logistics(t, 20, 0.2, 8))
        Seeds(frm, 12, 0.12, 0.18, 7, 5)
        c = ChooseFit(frm, "First Order + Logistics Fit")
        Assert.Equal(10, c.BODu, 1) : Assert.Equal(0.15, c.KRate, 2)
        Assert.Equal(20, c.BODu2, 1) : Assert.Equal(0.2, c.Kn, 2) : Assert.Equal(8, c.A, 1)
        frm.Dispose()

        frm = OpenReport(Function(t) clsProject.FirstOrder(t, 10, 0.15) + clsProject.FirstOrder(t, 20, 0.03))
        Data(frm).ProjectData.Preferences.MaxIterations = 1000
        Seeds(frm, 12, 0.1, 0.05, 2, 5)
        c = ChooseFit(frm, "Dual First Order Fit")
        ' The two first-order parts may come back in either order.
        Dim parts = {Tuple.Create(Math.Round(c.BODu, 1), Math.Round(c.KRate, 2)), Tuple.Create(Math.Round(c.BODu2, 1), Math.Round(c.KRate2, 2))}.OrderBy(Function(x) x.Item2).ToArray()
        Assert.Equal(Tuple.Create(20.0, 0.03), parts(0))
        Assert.Equal(Tuple.Create(10.0, 0.15), parts(1))
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' A fit that cannot move (a BODu seed of 0 leaves KRate without a derivative) keeps the seeds
    ''' and Show Results reports that it stopped after one iteration; the iteration limit of
    ''' Tools > Options stops a fit that has not converged, and its BODu limit holds one.
    ''' </summary>
    <Fact>
    Public Sub FitsThatCannotConvergeReportTheirIterations()
        Dim frm = OpenReport(Function(t) clsProject.FirstOrder(t, 20, 0.1))
        Seeds(frm, 0, 0.05, 0.05, 2, 5)
        Dim c = ChooseFit(frm, "First Order Fit")
        Assert.Equal(0, c.BODu, 6) : Assert.Equal(0.05, c.KRate, 6)
        Assert.Equal(1, c.NumIter)
        Dim shown = Dialogs.Answering(DialogResult.OK, Sub() frm.btnShowFitBod.PerformClick())
        Assert.Contains("required 1 iterations", shown.Single())

        ' Tools > Options: the iteration limit set in frmPreferences is what the next fit uses.
        ThisProject.ProjectData.Preferences.MaxIterations = 100
        Dialogs.Answering(DialogResult.OK, Sub() frm.msToolsOptions.PerformClick(),
            Function(f)
                Dim pref = TryCast(f, frmPreferences)
                If pref Is Nothing Then Return False
                pref.txtMaxIterations.Text = "2"
                pref.btnOK.PerformClick()
                Return True
            End Function)
        Assert.Equal(2, Data(frm).ProjectData.Preferences.MaxIterations)
        Seeds(frm, 15, 0.05, 0.05, 2, 5)
        c = ChooseFit(frm, "First Order Fit")
        Assert.Equal(2, c.NumIter)
        Assert.NotEqual(20, Math.Round(c.BODu, 2))
        frm.Dispose()

        ' A fit held at the BODu maximum of Tools > Options ends with its steps heavily damped;
        ' its standard deviations are still those of the fit, not near zero.
        frm = OpenReport(Function(t) clsProject.FirstOrder(t, 20, 0.1) + (CInt(t / 2) Mod 3 - 1) * 0.5, 12)
        Seeds(frm, 15, 0.05, 0.05, 2, 5)
        Data(frm).ProjectData.Preferences.BODu.Maximum = 19.5
        c = ChooseFit(frm, "First Order Fit")
        Assert.Equal(19.5, c.BODu, 2)
        Assert.Equal(0.5, c.SDevBODu, 1)
        frm.Dispose()

        ' Fewer points than parameters: the fit runs without an error.
        frm = OpenReport(Function(t) clsProject.Logistics(t, 20, 0.2, 5), 2)
        Seeds(frm, 15, 0.05, 0.15, 4, 5)
        shown = Dialogs.Answering(DialogResult.OK, Sub() c = ChooseFit(frm, "Logistics Fit"))
        Assert.Empty(shown)
        Assert.True(c.IsNLFit)
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Jobs 2 and 3: a log entry and a fit are saved back into the project by Save Analysis
    ''' Results and survive writing and reading the file; Clear Log, Reset Data and Show Prior
    ''' Analysis; closing asks to save only when there is something to save.
    ''' </summary>
    <Fact>
    Public Sub LogAndAnalysisAreSavedBackAndReset()
        Dim frm = OpenReport(Function(t) clsProject.FirstOrder(t, 20, 0.1))
        Seeds(frm, 15, 0.05, 0.05, 2, 5)
        ChooseFit(frm, "First Order Fit")
        Dim entryName = "first fit"
        Dim addEntry = Function(f As Form)
                           Dim box = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                           If box Is Nothing Then Return False
                           box.Text = entryName
                           f.DialogResult = DialogResult.OK
                           Return True
                       End Function
        Dialogs.Answering(DialogResult.OK, Sub() frm.btnLogEntryBod.PerformClick(), addEntry)
        Assert.Equal(1, Data(frm).ProjectData.NumLogEntries)
        Assert.Equal("first fit", Data(frm).ProjectData.BestFitLog(0).Name)

        Dim asked = Dialogs.Answering(DialogResult.Yes, Sub() frm.msFileSaveAnalysis.PerformClick())
        Assert.Single(asked)
        Dim bod = Path.Combine(Path.GetTempPath(), "report.bod")
        Dim written, read As Boolean
        Dim msgs = Dialogs.Answering(DialogResult.OK, Sub()
                                                        written = WriteProject(bod)
                                                        read = ReadProject(bod)
                                                    End Sub)
        Assert.Empty(msgs)
        Assert.True(written) : Assert.True(read)
        File.Delete(bod)
        With Project(0).ProjectData
            Assert.Equal(1, .NumLogEntries)
            Assert.Equal("first fit", .BestFitLog(0).Name)
            Assert.Equal(clsProject.enumFitMethod.FirstOrder, .Component(1).Fitmethod)
            Assert.Equal(20, .Component(1).BODu, 2)
        End With

        ' Clear Log empties the log; Reset Data clears the fits; Show Prior Analysis brings back
        ' what was saved into the project.
        frm.TabMain.SelectedTab = frm.tpLog
        Assert.Equal(1, frm.fgLog.Rows.Count - frm.fgLog.Rows.Fixed)
        ' A second entry takes the next row; the first keeps its own.
        entryName = "second fit"
        frm.TabMain.SelectedTab = frm.tpGraphs
        Dialogs.Answering(DialogResult.OK, Sub() frm.btnLogEntryBod.PerformClick(), addEntry)
        frm.TabMain.SelectedTab = frm.tpLog
        Assert.Equal({"1", "first fit", "2", "second fit"}, {frm.fgLog(1, 0), frm.fgLog(1, 1), frm.fgLog(2, 0), frm.fgLog(2, 1)}.Select(Function(o) CStr(o)))
        Dialogs.Answering(DialogResult.Yes, Sub() frm.btnClearLog.PerformClick())
        Assert.Equal(0, Data(frm).ProjectData.NumLogEntries)
        Dialogs.Answering(DialogResult.Yes, Sub() frm.msFileReset.PerformClick())
        Assert.Equal(clsProject.enumFitMethod.None, Data(frm).ProjectData.Component(1).Fitmethod)
        ThisProject = Project(0)
        frm.msFileShowPrior.PerformClick()
        Assert.Equal(clsProject.enumFitMethod.FirstOrder, Data(frm).ProjectData.Component(1).Fitmethod)
        Assert.Equal(1, Data(frm).ProjectData.NumLogEntries)

        ' Saved: closing asks nothing. After a new fit, Cancel keeps the window open.
        ChooseFit(frm, "Logistics Fit")
        asked = Dialogs.Answering(DialogResult.Cancel, Sub() frm.Close())
        Assert.Single(asked)
        Assert.False(frm.IsDisposed)
        Dialogs.Answering(DialogResult.No, Sub() frm.Close())
        Assert.True(frm.IsDisposed)
    End Sub

    ''' <summary>The Kinetic Models and Procedures tabs load their pages from the help folder.</summary>
    <Fact>
    Public Sub InformationTabsLoadTheirPages()
        Dim frm = OpenReport(Function(t) clsProject.FirstOrder(t, 20, 0.1))
        ' Load takes the help folder beside the running program, here the test runner's.
        GetType(frmReport).GetField("DocDir", Flags).SetValue(frm, Path.GetDirectoryName(GetType(frmReport).Assembly.Location) & "\help\")
        Dim shown = Dialogs.Answering(DialogResult.OK,
            Sub()
                frm.TabMain.SelectedTab = frm.tpKineticModels
                frm.TabMain.SelectedTab = frm.tpProcedures
            End Sub)
        Assert.Empty(shown)
        Assert.NotEqual("", frm.rtxtInfo.Text)
        Assert.NotEqual("", frm.rtxtProcedures.Text)
        frm.Dispose()
    End Sub
End Class
