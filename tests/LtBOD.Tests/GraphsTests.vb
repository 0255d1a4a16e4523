Imports System.Reflection
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports C1.Win.Chart

''' <summary>
''' The Graphs tab of the main window: DrawGraph's series from the tests' own numbers, the options
''' that change the drawing, Graph Options..., and the chart's context menu.
''' </summary>
Public Class GraphsTests

    ''' <summary>A standard-lab test: BOD readings (day of January 2024, lab DO, reaerated-to DO, temperature) and nitrogen readings (day, TKN, NH3, NO3).</summary>
    Private Shared Function MakeTest(name As String, bod As Double()(), nit As Double()()) As clsProject
        Dim t As New clsProject
        With t.ProjectData
            .Name = name
            .NumBodPoints = bod.Length
            ReDim .BodPoint(bod.Length)
            For j As Integer = 1 To bod.Length
                .BodPoint(j).DateTime = New Date(2024, 1, CInt(bod(j - 1)(0)), 9, 0, 0)
                .BodPoint(j).DoLab = bod(j - 1)(1)
                .BodPoint(j).Reaerated = bod(j - 1)(2) > 0
                .BodPoint(j).DoReaer = bod(j - 1)(2)
                .BodPoint(j).Temp = bod(j - 1)(3)
            Next
            .NumNitPoints = nit.Length
            ReDim .NitPoint(nit.Length)
            For j As Integer = 1 To nit.Length
                .NitPoint(j).DateTime = New Date(2024, 1, CInt(nit(j - 1)(0)), 9, 0, 0)
                .NitPoint(j).TKN = nit(j - 1)(1)
                .NitPoint(j).NH3 = nit(j - 1)(2)
                .NitPoint(j).NO3 = nit(j - 1)(3)
            Next
        End With
        Return t
    End Function

    ''' <summary>A main window with two tests open (as File > Open leaves it), on the Graphs tab.</summary>
    Private Shared Function OpenTwoTests() As frmMain
        Dim main As New frmMain
        ThisFrmMain = main
        Dialogs.Answering(DialogResult.OK, Sub() main.Initialize())
        Project = {MakeTest("Test A", {({15, 8.5, 0, 20}), ({20, 4.0, 8.5, 20}), ({30, 6.0, 0, 20})}, {({15, 2.5, 1.2, 0.2}), ({30, 1.5, 0.4, 1.2})}),
                   MakeTest("Test B", {({1, 8.0, 0, 20}), ({6, 4.8, 0, 21})}, {})}
        NumProjects = 2
        modLtBod.FileName = "" : FileIsLegacy = False
        main.FillProjectList()
        GetType(frmMain).GetMethod("EnableMenus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {True})
        GraphOptions(0) = New GraphOptionsStruct With {.AutoX = True, .AutoY = True, .Display_flyovers = True, .Colored_background = True, .Footnote = ""}
        Return main
    End Function

    Private Shared Sub Draw(main As frmMain)
        Dim msgs = Dialogs.Answering(DialogResult.OK, Sub() GetType(frmMain).GetMethod("DrawGraph", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, Nothing))
        Assert.Empty(msgs)
    End Sub

    ''' <summary>A button's Click handler, as clicking it does (the window isn't shown in tests).</summary>
    Private Shared Sub Click(main As frmMain, handler As String, button As Button, Optional onDialog As Func(Of Form, Boolean) = Nothing)
        Assert.Empty(Dialogs.Answering(DialogResult.OK, Sub() GetType(frmMain).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {button, EventArgs.Empty}), onDialog))
    End Sub

    Private Shared Sub Check(main As frmMain, params As Integer(), tests As Integer())
        For p As Integer = 0 To main.lstParameters.Items.Count - 1
            main.lstParameters.SetItemChecked(p, params.Contains(p))
        Next
        For i As Integer = 0 To main.lstTests.Items.Count - 1
            main.lstTests.SetItemChecked(i, tests.Contains(i))
        Next
        Draw(main)
    End Sub

    Private Shared Function Points(s As Series) As List(Of clsChartData)
        Return CType(s.DataSource, List(Of clsChartData))
    End Function

    <Fact>
    Public Sub DrawGraphPlotsEachCheckedSeriesFromTheTestsDerivedValues()
        Dim main As frmMain = OpenTwoTests()
        ' TBOD, NO3, Lab DO of both tests.
        Check(main, {0, 2, 5}, {0, 1})
        Dim names = main.chtData.Series.Select(Function(s) s.Name).ToList()
        Assert.Equal({"TBOD @ Test A", "NO3 @ Test A", "Lab DO @ Test A", "DO Limits", "TBOD @ Test B", "NO3 @ Test B", "Lab DO @ Test B", "DO Limits"}, names)
        For i As Integer = 0 To 1
            With Project(i).ProjectData
                Dim tbod = Points(main.chtData.Series(i * 4)), no3 = Points(main.chtData.Series(i * 4 + 1))
                Assert.Equal(Enumerable.Range(1, .NumBodPoints).Select(Function(j) .BodPoint(j).Elapsed), tbod.Select(Function(pt) pt.X))
                Assert.Equal(Enumerable.Range(1, .NumBodPoints).Select(Function(j) .BodPoint(j).BOD), tbod.Select(Function(pt) pt.Y))
                Assert.Equal(Enumerable.Range(1, .NumNitPoints).Select(Function(j) .NitPoint(j).NO3), no3.Select(Function(pt) pt.Y))
            End With
        Next
        ' The project's own numbers: days 0, 5, 15; BOD 0, 4.5, 8.5 - (6.0 - 4.5).
        Assert.Equal({0.0, 5.0, 15.0}, Points(main.chtData.Series(0)).Select(Function(pt) Math.Round(pt.X, 6)))
        Assert.Equal({0.0, 4.5, 7.0}, Points(main.chtData.Series(0)).Select(Function(pt) pt.Y))
        ' Lab DO steps up to the reaerated value at day 5; the DO limit runs to the last day.
        Assert.Equal({8.5, 4.0, 8.5, 6.0}, Points(main.chtData.Series(2)).Select(Function(pt) pt.Y))
        Assert.Equal({3.0, 3.0}, Points(main.chtData.Series(3)).Select(Function(pt) pt.Y))
        Assert.Equal(15.0, Math.Round(Points(main.chtData.Series(3))(1).X, 6))
        Assert.Equal("Elapsed Time, days", main.chtData.AxisX.Title)
        ' None unchecks every parameter; All draws all eight, and the limits, of both tests.
        Click(main, "btnShow_Click", main.btnShowNone)
        Assert.Equal(0, main.lstParameters.CheckedItems.Count)
        Click(main, "btnShow_Click", main.btnShowAll)
        Assert.Equal(2 * (8 + 2), main.chtData.Series.Count)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub LegendRightAxisAndLimitLinesFollowTheirControls()
        Dim main As frmMain = OpenTwoTests()
        main.chkLegend.Checked = False
        main.chkAxes.Checked = False
        ' TBOD and TKN of Test A, and Temp with its limits.
        Check(main, {0, 4, 7}, {0})
        Assert.Equal(C1.Chart.Position.None, main.chtData.Legend.Position)
        Assert.True(main.chtData.Series.All(Function(s) s.AxisY Is Nothing))
        Assert.Equal("TBOD (mg/L), TKN (mg/L as N), Temp (°C)", main.chtData.AxisY.Title)
        Dim limits As Series = main.chtData.Series(3)
        Assert.Equal("Temp Limits", limits.Name)
        Assert.Equal(C1.Chart.ChartType.Line, limits.ChartType)
        Assert.Equal(C1.Chart.LinePatternEnum.Dash, limits.Style.LinePattern)
        Assert.Equal({19.5, 19.5, Double.NaN, 20.5, 20.5}, Points(limits).Select(Function(pt) pt.Y))
        Dialogs.Answering(DialogResult.OK, Sub() main.chkLegend.Checked = True)
        Dialogs.Answering(DialogResult.OK, Sub() main.chkAxes.Checked = True)
        Assert.Equal(C1.Chart.Position.Right, main.chtData.Legend.Position)
        Dim tkn As Series = main.chtData.Series(1)
        Assert.Equal("TKN", tkn.Name)
        Assert.NotNull(tkn.AxisY)
        Assert.Equal(C1.Chart.Position.Right, tkn.AxisY.Position)
        Assert.Equal("TKN (mg/L as N)", tkn.AxisY.Title)
        Assert.Null(main.chtData.Series(0).AxisY)
        Assert.Equal("TBOD (mg/L), Temp (°C)", main.chtData.AxisY.Title)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub GraphOptionsChangeTheDrawing()
        Dim main As frmMain = OpenTwoTests()
        Check(main, {0, 5}, {0, 1})
        Assert.Equal(Color.Blue, main.chtData.Series(0).Style.StrokeColor)
        Assert.Equal(C1.Chart.LinePatternEnum.Solid, main.chtData.Series(0).Style.LinePattern)
        Assert.Equal(C1.Chart.LinePatternEnum.Dash, main.chtData.Series(3).Style.LinePattern)
        Assert.Equal(SystemColors.Info, main.chtData.PlotStyle.FillColor)
        Assert.True(Double.IsNaN(main.chtData.AxisX.Min))
        Assert.NotEqual(vbNullChar, main.chtData.ToolTip.Content)
        ' Graph Options... as a user sets it: point numbers, monochrome, Y from zero, X fixed 2 to 12,
        ' flyovers and coloured background off, a footnote.
        Click(main, "btnOptions_Click", main.btnOptions,
            Function(f)
                Dim dlg = TryCast(f, frmGraphOptions)
                If dlg Is Nothing Then Return False
                For i As Integer = 0 To 5
                    dlg.lstDisplay.SetItemChecked(i, {1, 4, 5}.Contains(i))
                Next
                dlg.chkX.Checked = False
                dlg.txtMinX.Text = "2"
                dlg.txtMaxX.Text = "12"
                dlg.txtFootnote.Text = "My note"
                dlg.DialogResult = DialogResult.OK
                Return True
            End Function)
        With GraphOptions(0)
            Assert.True(.LabelPoints And .Monochrome_plots And .ForceMinYZero And .AutoY)
            Assert.False(.SupressOtherComponents Or .Display_flyovers Or .Colored_background Or .AutoX)
        End With
        Assert.Equal(2.0, main.chtData.AxisX.Min)
        Assert.Equal(12.0, main.chtData.AxisX.Max)
        Assert.Equal("My note", main.chtData.Footer.Content)
        Assert.Equal(SystemColors.Window, main.chtData.PlotStyle.FillColor)
        Assert.Equal(vbNullChar, main.chtData.ToolTip.Content)
        Assert.True(main.chtData.Series.All(Function(s) s.Style.StrokeColor = Color.Black))
        Assert.Equal(0.0, main.chtData.AxisY.Min)
        ' Point numbers: the third Lab DO reading of Test A sits after its reaerated point.
        Dim layer = CType(GetType(frmMain).GetField("lyrData", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), Annotation.AnnotationLayer)
        Dim labDO = layer.Annotations.Where(Function(a) a.SeriesIndex = 1).ToList()
        Assert.Equal({"1", "2", "3"}, labDO.Select(Function(a) a.Content))
        Assert.Equal({0, 1, 3}, labDO.Select(Function(a) a.PointIndex))
        ' Force Y to zero keeps a lower minimum and skips the NaN gap of the temperature limits.
        Project(0).ProjectData.BodPoint(3).DoLab = 13.5
        Check(main, {0, 7}, {0})
        Assert.Equal(-0.5, main.chtData.AxisY.Min)
        ' A limit box left blank keeps the limit it had.
        Click(main, "btnOptions_Click", main.btnOptions,
            Function(f)
                Dim dlg = TryCast(f, frmGraphOptions)
                If dlg Is Nothing Then Return False
                dlg.txtMinX.Text = "" : dlg.txtMaxX.Text = "14"
                dlg.DialogResult = DialogResult.OK
                Return True
            End Function)
        Assert.Equal(2.0, main.chtData.AxisX.Min)
        Assert.Equal(14.0, main.chtData.AxisX.Max)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub ChartMenuCopiesExportsAndPrints()
        Dim main As frmMain = OpenTwoTests()
        ' The menu is used on the chart on screen, so the window is shown on the Graphs tab, at a
        ' size of its own (the saved window size is whatever the last run left).
        main.Size = New Size(1000, 700)
        main.Show()
        main.tabMain.SelectedTab = main.tpGraphs
        Application.DoEvents()
        ' NO3 of Test B has no points.
        Check(main, {0, 2}, {0, 1})
        Dim items = main.chtData.ContextMenu.MenuItems.Cast(Of MenuItem)().ToList()
        Assert.Equal({"&Copy", "Export to &Excel...", "&Print..."}, items.Select(Function(m) m.Text))
        ' The menu's handler finds the chart through SourceControl, which showing the menu sets.
        main.chtData.ContextMenu.GetType().GetField("src_control", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main.chtData.ContextMenu, main.chtData)
        ' (Mono's clipboard can't hand an image back to the process that put it there.)
        Clipboard.SetText("before")
        Assert.Empty(Dialogs.Answering(DialogResult.OK, Sub() items(0).PerformClick()))
        Assert.True(Clipboard.ContainsImage())
        ' The picture that Copy and Print take holds the whole chart, scaled: its bottom right
        ' corner lies outside the plot's coloured background, as the chart's own does.
        Dim img = FlexChartImage(main.chtData, New Size(main.chtData.Width \ 2, main.chtData.Height \ 2))
        Assert.Equal(New Size(main.chtData.Width \ 2, main.chtData.Height \ 2), img.Size)
        Assert.NotEqual(SystemColors.Info.ToArgb(), img.GetPixel(img.Width - 2, img.Height - 2).ToArgb())
        ' Export to Excel: the save dialog can't be driven, so the branch's own calls with a file name.
        Dim xls As String = Path.Combine(Path.GetTempPath(), "graphs-chart.xls")
        File.Delete(xls)
        With New clsExcel(xls)
            .ExportC1Chart(CObj(main.chtData), FontScaleFactor)
            .Close()
        End With
        Assert.True(File.Exists(xls))
        ' Print...: the preview shows the chart's page; its Print item sends it to the printer.
        Dim printedWith As Object = Nothing
        Assert.Empty(Dialogs.Answering(DialogResult.OK, Sub() items(2).PerformClick(),
            Function(f)
                Dim dlg = TryCast(f, MyPrintPreviewDialog)
                If dlg Is Nothing Then Return False
                ' Wait until the preview has drawn the page.
                If TypeOf dlg.Document.PrintController Is Drawing.Printing.StandardPrintController Then Return True
                AddHandler dlg.Document.PrintPage, Sub(s, e) printedWith = dlg.Document.PrintController
                dlg.mnuPreview_Click(New MenuItem("&Print"), EventArgs.Empty)
                Return True
            End Function))
        Assert.IsType(Of Drawing.Printing.StandardPrintController)(printedWith)
        main.Dispose()
    End Sub
End Class
