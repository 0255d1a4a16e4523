Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports OfficeOpenXml

''' <summary>
''' Output jobs: reports and grids sent to a text file, an Excel workbook, a preview and a
''' printer; page setup; multiple reports and report options.
''' </summary>
Public Class OutputTests

    ''' <summary>A project of one test with two BOD points and a report heading.</summary>
    Private Shared Function MakeProject() As clsProject
        Dim p As New clsProject
        With p.ProjectData
            .Name = "Test Z"
            .Description(0) = "Lab of the test"
            .ReportHeading(0) = "Own heading"
            .NumBodPoints = 2
            ReDim .BodPoint(2)
            .BodPoint(1).DateTime = #1/15/2024 9:00:00 AM# : .BodPoint(1).Temp = 20 : .BodPoint(1).DoLab = 8.5
            .BodPoint(2).DateTime = #1/20/2024 9:00:00 AM# : .BodPoint(2).Temp = 20 : .BodPoint(2).DoLab = 4.25
            .BodPoint(2).Elapsed = 5 : .BodPoint(2).BOD = 4.25
        End With
        ReDim Project(0) : Project(0) = p
        ThisProject = p : NumProjects = 1 : modLtBod.FileName = "z.bod"
        Return p
    End Function

    ''' <summary>Answers a save dialog with the file name given.</summary>
    Friend Shared Function SaveTo(path As String) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim all = AllControls(f)
                   Dim save = all.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save")
                   If save Is Nothing Then Return False
                   all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   save.PerformClick()
                   Return True
               End Function
    End Function

    Private Shared Function AllControls(c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each ch As Control In c.Controls
            l.Add(ch) : l.AddRange(AllControls(ch))
        Next
        Return l
    End Function

    Private Shared Function TempFile(ext As String) As String
        Return Path.Combine(Path.GetTempPath(), "ltbod13_" & Guid.NewGuid().ToString("N") & ext)
    End Function

    ''' <summary>
    ''' Reports > Long-Term BOD Lab Data to a text file holds the heading, the title, the points
    ''' and the footer line; Report Options' heading and footer choices change it.
    ''' </summary>
    <Fact>
    Public Sub LabDataReportToTextFileFollowsReportOptions()
        Dim p = MakeProject()
        Dim hdr = GetSetting("LTBOD", "Reports", "Print Header", "True"), ft = GetSetting("LTBOD", "Reports", "Print Footer", "True")
        Try
            SaveSetting("LTBOD", "Reports", "Print Header", "True") : SaveSetting("LTBOD", "Reports", "Print Footer", "True")
            Dim f1 = TempFile(".txt")
            Dialogs.Answering(DialogResult.OK, Sub() p.BuildReport({clsProject.enumReports.BodLabDataInput}, New MyFlexGrid, enumOutput.outputFile), SaveTo(f1))
            Dim t = File.ReadAllText(f1)
            Assert.Contains("Lab of the test", t)
            Assert.Contains("Long-Term BOD Lab Data", t)
            Assert.Contains("01/20/24 09:00", t)
            Assert.Contains("4.25", t)
            Assert.Contains("Data Points: 2", t)
            Assert.Contains("Test Name: Test Z", t)

            ' Report Options: own heading lines, no footer items.
            Dialogs.Answering(DialogResult.OK, Sub() Call New frmReportOptions().ShowDialog(),
                Function(f)
                    Dim o = CType(f, frmReportOptions)
                    o.chkLinkHeader.Checked = False
                    o.txtHeader2.Text = "Second line"
                    o.chkPrintFooter.Checked = False
                    o.btnOK.PerformClick()
                    Return True
                End Function)
            Assert.False(p.ProjectData.ReportHeadingLinked)
            Dim f2 = TempFile(".txt")
            Dialogs.Answering(DialogResult.OK, Sub() p.BuildReport({clsProject.enumReports.BodLabDataInput}, New MyFlexGrid, enumOutput.outputFile), SaveTo(f2))
            t = File.ReadAllText(f2)
            Assert.Contains("Own heading", t)
            Assert.Contains("Second line", t)
            Assert.DoesNotContain("Lab of the test", t)
            Assert.DoesNotContain("Data Points:", t)
            File.Delete(f1) : File.Delete(f2)
        Finally
            SaveSetting("LTBOD", "Reports", "Print Header", hdr) : SaveSetting("LTBOD", "Reports", "Print Footer", ft)
        End Try
    End Sub

    ''' <summary>
    ''' Reports > Multiple Reports, combined, sent to Excel: one workbook holds the general
    ''' settings and the lab data, cell by cell.
    ''' </summary>
    <Fact>
    Public Sub MultipleReportsCombinedToExcel()
        MakeProject()
        Dim main As New frmMain
        Dim xls = TempFile(".xls"), out = GetSetting("LTBOD", "Reports", "Output", "0")
        Try
            Dialogs.Answering(DialogResult.OK,
                Sub() GetType(frmMain).GetMethod("mnuRptMult_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {Nothing, EventArgs.Empty}),
                Function(f)
                    If TypeOf f Is frmMultipleReports Then
                        Dim m = CType(f, frmMultipleReports)
                        m.lstReports.SetItemChecked(0, True) : m.lstReports.SetItemChecked(1, True) : m.lstReports.SetItemChecked(2, False)
                        m.optExcel.Checked = True : m.chkCombine.Checked = True
                        m.btnMultiple.PerformClick()
                        Return True
                    End If
                    Return SaveTo(xls)(f)
                End Function)
            Using pk As New ExcelPackage(New FileInfo(xls))
                Dim ws = pk.Workbook.Worksheets("LtBod")
                Dim cells = ws.Cells.Where(Function(c) c.Value IsNot Nothing).Select(Function(c) c.Text).ToList()
                Assert.Contains("General Settings Report", cells)
                Assert.Contains("Test Z", cells)
                Assert.Contains("Long-Term BOD Lab Data", cells)
                Assert.Contains("4.25", cells)
                Assert.DoesNotContain("Nitrogen Lab Data", cells)
            End Using
            File.Delete(xls)
        Finally
            SaveSetting("LTBOD", "Reports", "Output", out)
            main.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The graph sent to Excel: clsExcel writes the FlexChart's points on a data sheet and
    ''' keeps the chart's title.
    ''' </summary>
    <Fact>
    Public Sub ChartToExcelWorkbook()
        Dim xls = TempFile(".xls")
        Dim cht As New C1.Win.Chart.FlexChart
        Dim s As New C1.Win.Chart.Series With {.Name = "TBOD", .BindingX = "X", .Binding = "Y"}
        s.DataSource = New List(Of clsChartData) From {New clsChartData(0, 0, 0), New clsChartData(5, 4.5, 0)}
        cht.Series.Add(s)
        cht.Header.Content = "Laboratory Data"
        Dim xl As New clsExcel(xls)
        xl.ExportC1Chart(cht, 1, "", Nothing)
        xl.Close()
        Using pk As New ExcelPackage(New FileInfo(xls))
            Dim ws = pk.Workbook.Worksheets("Data")
            Assert.Equal("TBOD X", ws.Cells(1, 1).Text)
            Assert.Equal(5.0, CDbl(ws.Cells(3, 1).Value))
            Assert.Equal(4.5, CDbl(ws.Cells(3, 2).Value))
        End Using
        File.Delete(xls)
    End Sub

    ''' <summary>Gives the printed page a landscape sheet of the paper's size to draw on.</summary>
    Private Class LandscapeSheet
        Inherits PrintController
        Friend Page As Bitmap
        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            Dim p = e.PageSettings.PaperSize
            Page = New Bitmap(Math.Max(p.Width, p.Height), Math.Min(p.Width, p.Height))
            Dim g = Graphics.FromImage(Page)
            g.Clear(Color.White)
            Return g
        End Function
    End Class

    ''' <summary>
    ''' Print Preview and Print: the report's page follows File > Page Setup (margins,
    ''' orientation); the preview's Page Setup shows it again, and its Print then closes it; the
    ''' landscape page with a wide left margin keeps its footer inside the right margin.
    ''' </summary>
    <Fact>
    Public Sub PreviewAndPrintFollowPageSetup()
        PageSettings = New PageSettings : PrinterSettings = New PrinterSettings
        PageSettings.Landscape = True : PageSettings.Margins = New Margins(157, 40, 60, 80)
        Dim rep As New frmPrint
        rep.Initialize(True)
        rep.AddGridContents("Section heading", "~Name:~Value 12.5|", 1, 2)
        Dim doc As PrintDocument = Nothing, shown = 0, lastHandle = IntPtr.Zero
        Dialogs.Answering(DialogResult.OK, Sub() rep.Print(enumOutput.outputPreview),
            Function(f)
                Dim dlg = TryCast(f, MyPrintPreviewDialog)
                If dlg Is Nothing Then Return False
                If dlg.Handle = lastHandle Then Return True
                lastHandle = dlg.Handle : shown += 1 : doc = dlg.Document
                Dim item = If(shown = 1, "&Page Setup...", If(shown = 2, "&Print", Nothing))
                If item Is Nothing Then dlg.DialogResult = DialogResult.Cancel Else dlg.BeginInvoke(Sub() dlg.mnuPreview_Click(New MenuItem(item), EventArgs.Empty))
                Return True
            End Function)
        Assert.Equal(2, shown)
        Assert.True(doc.DefaultPageSettings.Landscape)
        Assert.Equal(80, doc.DefaultPageSettings.Margins.Bottom)

        ' Print: the page as the printer gets it. The footer's page number ends at the right margin.
        Dim sheet As New LandscapeSheet
        rep.fgPrint.PrintParameters.PrintDocument.PrintController = sheet
        rep.Print(enumOutput.outputPrint)
        Dim bmp = sheet.Page, right = bmp.Width - 40, footerTop = bmp.Height - 80
        Assert.True(Dark(bmp, 157, right, 60, footerTop) > 50, "no text on the printed page")
        Assert.True(Dark(bmp, right - 100, right, footerTop, footerTop + 25) > 0, "no page number at the right margin")
        Assert.Equal(0, Dark(bmp, right + 2, bmp.Width - 1, 0, bmp.Height - 1))
        rep.Dispose()
    End Sub

    ''' <summary>The dark pixels of a page in the box given.</summary>
    Private Shared Function Dark(bmp As Bitmap, x0 As Integer, x1 As Integer, y0 As Integer, y1 As Integer) As Integer
        Dim n = 0
        For y = y0 To y1
            For x = x0 To x1
                If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>
    ''' The Graphs tab printed on its own (PrintChart): the landscape page holds the chart and the
    ''' footer line inside its margins, and the docked chart keeps its place in the window.
    ''' </summary>
    <Fact>
    Public Sub GraphPrintedOnItsOwnPage()
        MakeProject()
        PageSettings = New PageSettings : PrinterSettings = New PrinterSettings
        PageSettings.Landscape = True : PageSettings.Margins = New Margins(157, 40, 60, 80)
        Dim frm As New Form With {.Size = New Size(600, 400)}
        Dim cht As New C1.Win.Chart.FlexChart With {.Dock = DockStyle.Fill}
        cht.Header.Content = "Laboratory Data"
        frm.Controls.Add(cht)
        Dim doc As PrintDocument = Nothing
        Dialogs.Answering(DialogResult.OK, Sub() PrintChart(cht, True),
            Function(f)
                doc = CType(f, MyPrintPreviewDialog).Document
                Return False
            End Function)
        Dim sheet As New LandscapeSheet
        doc.PrintController = sheet
        doc.Print()
        ' The footer line lies below the chart, its page number ending at the right margin.
        Dim bmp = sheet.Page, right = bmp.Width - 40, footerTop = bmp.Height - 80
        Assert.True(Dark(bmp, 157, right, footerTop, footerTop + 25) > 20, "no footer line on the graph's page")
        Assert.True(Dark(bmp, right - 100, right, footerTop, footerTop + 25) > 0, "no page number at the right margin")
        Assert.Equal(0, Dark(bmp, right + 2, bmp.Width - 1, 0, bmp.Height - 1))
        Assert.Equal(DockStyle.Fill, cht.Dock)
        Assert.Equal(frm.ClientSize, cht.Size)
        frm.Dispose()
    End Sub

    ''' <summary>The page setup is kept when the main window closes and read back at the next start.</summary>
    <Fact>
    Public Sub PageSetupKeptForNextStart()
        Dim keys = {"Left", "Right", "Top", "Bottom", "Landscape"}
        Dim old = keys.Select(Function(k) GetSetting("LTBOD", "PageSettings", k, "")).ToArray()
        Dim main As New frmMain
        ThisFrmMain = main
        Dialogs.Answering(DialogResult.OK, Sub() main.Initialize())
        modLtBod.FileName = "" : FileIsLegacy = False
        PageSettings.Margins = New Margins(33, 44, 55, 66) : PageSettings.Landscape = True
        GetType(frmMain).GetMethod("frmMain_Closed", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {main, EventArgs.Empty})
        main.Dispose()
        PageSettings = Nothing
        Dim main2 As New frmMain
        ThisFrmMain = main2
        Dialogs.Answering(DialogResult.OK, Sub() main2.Initialize())
        modLtBod.FileName = "" : FileIsLegacy = False
        Assert.Equal(44, PageSettings.Margins.Right)
        Assert.Equal(66, PageSettings.Margins.Bottom)
        Assert.True(PageSettings.Landscape)
        For i = 0 To keys.Length - 1
            If old(i) = "" Then DeleteSetting("LTBOD", "PageSettings", keys(i)) Else SaveSetting("LTBOD", "PageSettings", keys(i), old(i))
        Next
        main2.Dispose()
    End Sub
End Class
