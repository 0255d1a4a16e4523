Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Windows.Forms
Imports OfficeOpenXml

''' <summary>
''' The report window's Reports menu (current TBOD/NBOD results, calculated
''' results, analysis log) and its File output items (text file, Excel, preview, print).
''' </summary>
Public Class ReportWindowOutputTests
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>A test of 10 points on a first-order curve (BODu 20, KRate 0.1), opened in the report window and fitted.</summary>
    Private Shared Function OpenFitted(Multi As Boolean) As frmReport
        Dim p As New clsProject
        With p.ProjectData
            .Name = "Out Test"
            .DataTypeBOD = clsProject.enumDataType.LabTS1
            .NumBodPoints = 10
            ReDim .BodPoint(10)
            For i As Integer = 1 To 10
                .BodPoint(i).Elapsed = 3 * i
                .BodPoint(i).BOD = clsProject.FirstOrder(3 * i, 20, 0.1)
                .BodPoint(i).Initials = "" : .BodPoint(i).Remarks = ""
            Next
        End With
        Project = {p} : NumProjects = 1 : ThisProject = p : FileName = "out.bod" : FileIsLegacy = False
        PageSettings = New PageSettings : PrinterSettings = New PrinterSettings
        Dim f As New frmReport With {.IsMultiComponent = Multi}
        f.ThisProjectNum = 0
        f.Show()
        If Multi Then f.optTBOD.Checked = True : f.btnDataset.PerformClick()
        Dim box = If(Multi, f.cboFitMulti, f.cboFitBOD)
        box.SelectedIndex = box.FindStringExact("First Order Fit")
        GetType(frmReport).GetMethod(If(Multi, "cboFitMulti_SelectionChangeCommitted", "cboFit_SelectionChangeCommitted"), Flags).Invoke(f, {box, EventArgs.Empty})
        Return f
    End Function

    ''' <summary>The cells of the grid that a print preview pages, as "~" and "|" separated text.</summary>
    Private Shared Function PreviewText(dlg As Form) As String
        Dim doc = CType(dlg, PrintPreviewDialog).Document
        Dim h = doc.GetType().GetFields(Flags).Select(Function(x) TryCast(x.GetValue(doc), PrintPageEventHandler)).First(Function(d) d IsNot Nothing)
        Dim g = CType(h.Target.GetType().GetField("grid", Flags).GetValue(h.Target), C1.Win.FlexGrid.C1FlexGridBase)
        g.ClipSeparators = "~|"
        Return g.GetCellRange(0, 0, g.Rows.Count - 1, g.Cols.Count - 1).Clip
    End Function

    ''' <summary>Runs a menu item whose output ends in a print preview; returns what the preview shows.</summary>
    Private Shared Function Previewed(item As ToolStripMenuItem, Optional Options As Func(Of Form, Boolean) = Nothing) As String
        Dim text As String = Nothing
        Dialogs.Answering(DialogResult.OK, Sub() item.PerformClick(),
            Function(d)
                If TypeOf d Is PrintPreviewDialog Then text = PreviewText(d) : Return False
                Return Options IsNot Nothing AndAlso Options(d)
            End Function)
        Return text
    End Function

    ''' <summary>Answers frmPrintOptions with All tabs, then a save dialog with the file given.</summary>
    Private Shared Function AllTabsTo(path As String) As Func(Of Form, Boolean)
        Return Function(d)
                   If TypeOf d Is frmPrintOptions Then
                       CType(d, frmPrintOptions).optAllTabs.Checked = True
                       d.DialogResult = DialogResult.OK
                       Return True
                   End If
                   Return path IsNot Nothing AndAlso OutputTests.SaveTo(path)(d)
               End Function
    End Function

    ''' <summary>
    ''' Reports menu: Current TBOD Results shows the fit's table and summary, Analysis Log the log's
    ''' entries, and, in the advanced window, Calculated Results the multi-component table.
    ''' </summary>
    <Fact>
    Public Sub ReportsMenuShowsResultsAndLog()
        Dim f = OpenFitted(False)
        Dim t = Previewed(f.msReportsTBOD)
        Assert.Contains("Current BOD Fit Results: TBOD Data", t)
        Assert.Contains("First Order Fit", t)
        Assert.Contains("~20.00~", t)
        Assert.Contains("Test Name: Out Test", t)
        Assert.Contains("Current BOD Fit Results: NBOD Data", Previewed(f.msReportsNBOD))
        ' Multiple Reports, Calculated TBOD Results: a row for each point, then the fit's statistics.
        t = Previewed(f.msReportsMultiple, Function(d)
                                               Dim m = TryCast(d, frmMultipleReports)
                                               If m Is Nothing Then Return False
                                               m.lstReports.SetItemChecked(0, True) : m.lstReports.SetItemChecked(1, False)
                                               m.optPreview.Checked = True : m.btnMultiple.PerformClick()
                                               Return True
                                           End Function)
        Assert.Contains("Calculated Total BOD Results", t)
        Assert.Contains("~19.00~", t)
        Assert.Contains("~Avg Abs Dev:~", t)

        Dialogs.Answering(DialogResult.OK, Sub() f.btnLogEntryBod.PerformClick(),
            Function(d)
                Dim box = d.Controls.OfType(Of TextBox)().FirstOrDefault()
                If box Is Nothing Then Return False
                box.Text = "logged fit" : d.DialogResult = DialogResult.OK
                Return True
            End Function)
        t = Previewed(f.msReportsLog)
        Assert.Contains("Analysis Log", t)
        Assert.Contains("logged fit", t)
        Dialogs.Answering(DialogResult.No, Sub() f.Dispose())

        f = OpenFitted(True)
        t = Previewed(f.msReportsMultiBOD)
        Assert.Contains("Current Multi-Component BOD Fit Results", t)
        Assert.Contains("~20.00~", t)
        Dialogs.Answering(DialogResult.No, Sub() f.Dispose())
    End Sub

    ''' <summary>
    ''' File menu with All tabs: the text file and the Excel workbook hold both tables under their
    ''' headings; the preview adds the graph; Print sends the same pages to the printer.
    ''' </summary>
    <Fact>
    Public Sub FileItemsWriteAllTabs()
        Dim f = OpenFitted(False)
        Dim txt = Path.Combine(Path.GetTempPath(), "ltbod13r_" & Guid.NewGuid().ToString("N") & ".txt")
        Dialogs.Answering(DialogResult.OK, Sub() f.msFileText.PerformClick(), AllTabsTo(txt))
        Dim lines = File.ReadAllLines(txt)
        Assert.Contains("TBOD Fit Results", lines(0))
        Assert.Contains(lines, Function(l) l.Trim() = "NBOD Fit Results")
        Assert.Contains(lines, Function(l) l.Contains("First Order Fit"))

        Dim xls = Path.ChangeExtension(txt, ".xls")
        Dialogs.Answering(DialogResult.OK, Sub() f.msFileExcel.PerformClick(), AllTabsTo(xls))
        Using pk As New ExcelPackage(New FileInfo(xls))
            Dim cells = pk.Workbook.Worksheets("LtBod").Cells.Where(Function(c) c.Value IsNot Nothing).Select(Function(c) c.Text).ToList()
            Assert.Contains("TBOD Fit Results", cells)
            Assert.Contains("First Order Fit", cells)
        End Using

        Dim t = Previewed(f.msFilePreview, AllTabsTo(Nothing))
        Assert.Contains("Long-Term BOD Analysis", t)
        Assert.Contains("TBOD Fit Results", t)

        ' Print: the pages go to a file instead of the printer.
        Dim ps = Path.ChangeExtension(txt, ".ps")
        PrinterSettings.PrintToFile = True : PrinterSettings.PrintFileName = ps
        Dialogs.Answering(DialogResult.OK, Sub() f.msFilePrint.PerformClick(), AllTabsTo(Nothing))
        Assert.True(File.Exists(ps) AndAlso New FileInfo(ps).Length > 0, "nothing printed")
        PrinterSettings = New PrinterSettings
        Dialogs.Answering(DialogResult.No, Sub() f.Dispose())
        File.Delete(txt) : File.Delete(xls) : File.Delete(ps)
    End Sub
End Class
