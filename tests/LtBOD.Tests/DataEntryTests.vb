Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Data entry jobs: create a lab test, type in the grids and the option fields, the grids' context
''' menu, Lab Test > Import Lab Test Data and Tools > Synthetic Data.
''' </summary>
Public Class DataEntryTests

    ''' <summary>A started main window holding one new test, as Create New leaves it.</summary>
    Private Shared Function NewMain() As frmMain
        ' Builds the main window that the dialogs and handlers below work through, then puts in
        ' place the shared globals the tests read: one project, which is also the current one.
        Dim main As New frmMain
        ThisFrmMain = main
        ' Initialize runs inside Dialogs.Answering so that any message box it raises is answered
        ' with OK rather than blocking the test.
        Dialogs.Answering(DialogResult.OK, Sub() main.Initialize())
        NumProjects = 1
        Project = {New clsProject}
        ThisProject = Project(0)
        ThisProject.ProjectData.Name = "Lab1"
        modLtBod.FileName = Path.Combine(Path.GetTempPath(), "dataentry.bod")
        ' The list is filled only after the project globals are set, so the version combo shows
        ' the single test named Lab1.
        main.FillProjectList()
        Return main
    End Function

    ''' <summary>
    ''' Calls a private instance handler of frmMain by name through reflection; an exception the
    ''' handler throws comes back wrapped in TargetInvocationException.
    ''' </summary>
    Private Shared Function Run(main As frmMain, name As String, ParamArray args() As Object) As Object
        Return GetType(frmMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, args)
    End Function

    ''' <summary>Clicks the menu item; its dialog of type T is filled by Fill and closed with OK.</summary>
    Private Shared Sub RunDialog(Of T As Form)(item As ToolStripMenuItem, fill As Action(Of T))
        Dialogs.Answering(DialogResult.OK, Sub() item.PerformClick(),
            Function(f)
                ' Returning False for forms of any other type leaves them unfilled and not closed
                ' by this callback.
                If TypeOf f IsNot T Then Return False
                fill(CType(f, T))
                f.DialogResult = DialogResult.OK
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' Cell c of the argument list goes to grid column c + 1. An empty string skips its cell, so
    ''' the cell keeps what it already held.
    ''' </summary>
    Private Shared Sub TypeRow(fg As MyFlexGrid, row As Integer, ParamArray cells() As String)
        For c As Integer = 0 To cells.Length - 1
            If cells(c) <> "" Then fg(row, c + 1) = cells(c)
        Next
    End Sub

    <Fact>
    Public Sub CreateNewMakesATestOfTheChosenType()
        Dim main = NewMain()
        RunDialog(Of frmCreateTest)(main.msVersionNew, Sub(dlg)
                                                           dlg.txtName.Text = "Series"
                                                           dlg.optTimeSeries.Checked = True
                                                       End Sub)
        ' The new test is added after the one NewMain made and becomes the current project, so it
        ' sits at index 1.
        Assert.Equal(2, NumProjects)
        Assert.Same(Project(1), ThisProject)
        Assert.Equal("Series", ThisProject.ProjectData.Name)
        Assert.Equal(clsProject.enumDataType.LabTS1, ThisProject.ProjectData.DataTypeBOD)
        Assert.Equal("Series", main.cboVersion.Text)
        main.Dispose()
    End Sub

    ''' <summary>
    ''' Typed points give elapsed days and BOD; clearing the salinity box switches the correction
    ''' off, and the N:NBOD ratio field scales the nitrogenous BOD.
    ''' </summary>
    <Fact>
    Public Sub TypedDataGiveTheDerivedColumnsAndTheOptionsRule()
        Dim main = NewMain()
        ' Salinity correction is on for the first save. It lowers the first reading's DoTotal
        ' below the 8.5 typed in.
        main.chkSalinity.Checked = True
        main.txtTemperature.Text = "20"
        main.txtConcentration.Text = "5000"
        TypeRow(main.fgBOD, 1, "01/01/24 08:00", "20", "8.5")
        TypeRow(main.fgBOD, 2, "01/03/24 08:00", "20", "7.0", "Yes", "8.6")
        ' The third row is taken five days after the first, which gives the asserted elapsed time
        ' of 5.0. Its temperature of 25, against 20 in the other rows, is the one exceedance
        ' reported after LoadForm.
        TypeRow(main.fgBOD, 3, "01/06/24 08:00", "25", "6.0")
        TypeRow(main.fgNit, 1, "01/01/24 08:00", "3", "2", "0.5")
        TypeRow(main.fgNit, 2, "01/06/24 08:00", "2", "1", "1.5")
        ' The ratio of 4 scales the nitrogen change. Between the two nitrogen rows the first
        ' column drops by 1 and the third rises by 1, and the asserted BOD is 4.0.
        main.txtNtoNBOD.Text = "4"
        Run(main, "SaveForm")
        With ThisProject.ProjectData
            Assert.Equal(3, .NumBodPoints)
            Assert.Equal(clsProject.enumSalinityType.Salinity, .Salinity.Type)
            Assert.Equal(5.0, .BodPoint(3).Elapsed, 3)
            Assert.True(.BodPoint(1).DoTotal < 8.5)
            Assert.Equal(4.0, .NitPoint(2).BOD, 3)
        End With
        Run(main, "LoadForm", False, Nothing)
        Assert.Equal("4", main.txtNtoNBOD.Text)
        Assert.Contains("Temp Exceedances: 1", main.lblBOD.Text)

        ' With the correction off, DoTotal equals the typed DO. The 1.5 BOD matches 8.5 minus 7.0.
        ' The 4.4 matches 6.0 less the 1.6 that reaeration added (8.6 minus 7.0).
        main.chkSalinity.Checked = False
        Run(main, "SaveForm")
        With ThisProject.ProjectData
            Assert.Equal(clsProject.enumSalinityType.None, .Salinity.Type)
            Assert.Equal(8.5, .BodPoint(1).DoTotal, 3)
            Assert.Equal(1.5, .BodPoint(2).BOD, 3)
            Assert.Equal(4.4, .BodPoint(3).DoTotal, 3)
        End With

        ' Under a day-first locale the grids' month-first dates keep their day.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Month 16 cannot be read day-first, so the asserted 15 days and the month-first date show
        ' that the grid text is not parsed by the thread culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        TypeRow(main.fgBOD, 3, "01/16/24 08:00")
        TypeRow(main.fgNit, 2, "01/16/24 08:00")
        Run(main, "SaveForm")
        ' The culture is restored so that the tests that run after this one on the same thread do
        ' not run under en-GB.
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Assert.Equal(15.0, ThisProject.ProjectData.BodPoint(3).Elapsed, 3)
        Assert.Equal(#1/16/2024 8:00:00 AM#, ThisProject.ProjectData.NitPoint(2).DateTime)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub ValidationsRejectEmptyNamesAndNonPositiveValues()
        Dim main = NewMain()
        ' Puts the text in the box, runs the validating handler with a fresh CancelEventArgs and
        ' reports whether the handler set Cancel.
        Dim Rejects = Function(handler As String, box As TextBox, text As String) As Boolean
                          box.Text = text
                          Dim e As New CancelEventArgs
                          Run(main, handler, box, e)
                          Return e.Cancel
                      End Function
        ' Text made only of spaces counts as empty.
        Assert.True(Rejects("txtNonEmpty_Validating", main.txtProjName, "   "))
        Assert.False(Rejects("txtNonEmpty_Validating", main.txtProjName, "Lab1"))
        ' Zero, a negative number and non-numeric text are all rejected. A positive decimal
        ' passes.
        Assert.True(Rejects("txtPos_Validating", main.txtNtoNBOD, "0"))
        Assert.True(Rejects("txtPos_Validating", main.txtTemperature, "-2"))
        Assert.True(Rejects("txtPos_Validating", main.txtConcentration, "abc"))
        Assert.False(Rejects("txtPos_Validating", main.txtNtoNBOD, "4.57"))
        main.Dispose()
    End Sub

    ''' <summary>Fill, insert and delete rows act on the cells; Show Graph puts a chart in the grid's place.</summary>
    <Fact>
    Public Sub GridContextMenuActsOnTheCells()
        Dim main = NewMain()
        Dim fg = main.fgBOD
        TypeRow(fg, 1, "01/01/24 08:00", "20", "8.5")
        TypeRow(fg, 2, "01/03/24 08:00", "", "7.0")
        ' Selects the temperature cells of rows 1 and 2. Fill then copies 20 into row 2, whose
        ' temperature was left blank.
        fg.Select(1, 2, 2, 2, False)
        fg.mnuFGFill.PerformClick()
        Assert.Equal(20.0, ThisProject.ProjectData.BodPoint(2).Temp)
        fg.Select(1, 1, 1, 1, False)
        ' After the insert at row 1 there are three points, and the first reading's time is found
        ' at point 2.
        fg.mnuFGInsert.PerformClick()
        Assert.Equal(3, ThisProject.ProjectData.NumBodPoints)
        Assert.Equal(#1/1/2024 8:00:00 AM#, ThisProject.ProjectData.BodPoint(2).DateTime)
        fg.Select(1, 1, 2, 1, False)
        ' Deleting rows 1 and 2 leaves one point, the reading whose DO is 7.0.
        fg.mnuFGDeleteRows.PerformClick()
        Assert.Equal(1, ThisProject.ProjectData.NumBodPoints)
        Assert.Equal(7.0, ThisProject.ProjectData.BodPoint(1).DoLab)
        ' Rows selected upwards go the same way: the selection, not the rows below it.
        TypeRow(fg, 2, "01/05/24 08:00", "", "6.0")
        TypeRow(fg, 3, "01/07/24 08:00", "", "5.0")
        ' The selection runs from row 3 up to row 2. Those two rows are deleted and row 1 stays.
        fg.Select(3, 1, 2, 1, False)
        fg.mnuFGDeleteRows.PerformClick()
        Assert.Equal(1, ThisProject.ProjectData.NumBodPoints)
        Assert.Equal(7.0, ThisProject.ProjectData.BodPoint(1).DoLab)
        fg.Select(1, 3, 1, 3, False)
        fg.mnuFGShowGraph.PerformClick()
        ' The chart is added beside the grid in the grid's parent and is linked to the grid
        ' through its Tag.
        Assert.Contains(fg.Parent.Controls.Cast(Of Control), Function(c) TypeOf c Is C1.Win.C1Chart.C1Chart AndAlso c.Tag Is fg)
        main.Dispose()
    End Sub

    ''' <summary>The menu item reaches the dialog, whose preview shows the file; OK imports it.</summary>
    <Fact>
    Public Sub ImportMenuPreviewsAndImportsTheFile()
        Dim main = NewMain()
        Dim file = Path.Combine(Path.GetTempPath(), "dataentry-lab.txt")
        ' A tab-separated file with a header line and two readings. The second reading is
        ' reaerated and has no remarks.
        IO.File.WriteAllText(file, "Date	Temp	DO	Reaer	rDO	Remarks" & vbCrLf & "01/01/24 08:00	20	8.5	No		start" & vbCrLf & "01/03/24 08:00	20	7.0	Yes	8.6	" & vbCrLf)
        Dim preview As String = ""
        RunDialog(Of frmImport)(main.msVersionImport, Sub(dlg)
                                                          dlg.txtImportFile.Text = file
                                                          dlg.lstFormats.SelectedIndex = 7
                                                          ' The preview holds the header in row 1 from column
                                                          ' 0. The second reading's reaeration DO lands at row
                                                          ' 3, column 4.
                                                          preview = dlg.fgPreview(1, 0) & "|" & dlg.fgPreview(3, 4)
                                                      End Sub)
        Assert.Equal("Date|8.6", preview)
        With ThisProject.ProjectData
            Assert.Equal(2, .NumBodPoints)
            Assert.True(.BodPoint(2).Reaerated)
            Assert.Equal(8.6, .BodPoint(2).DoReaer, 3)
            Assert.Equal("start", .BodPoint(1).Remarks)
        End With
        main.Dispose()
    End Sub

    ''' <summary>
    ''' Comma-separated elapsed times ending in a note line, an .xlsx of nitrogen readings, a
    ''' format that clashes with the test's data type, and lab rows with nitrogen readings but no
    ''' remarks column.
    ''' </summary>
    <Fact>
    Public Sub ImportFormatsReadTextAndWorkbooks()
        ' Sets up the globals directly; the imports below write into ThisProject without a main
        ' window.
        NumProjects = 1
        Project = {New clsProject}
        ThisProject = Project(0)
        Dim csv = Path.Combine(Path.GetTempPath(), "dataentry-ts.csv")
        ' The note line that follows the two numeric rows is not imported, so two points remain.
        ' The BOD of 1.5 matches 9.0 minus 7.5.
        IO.File.WriteAllText(csv, "0,9.0" & vbCrLf & "2.5,7.5" & vbCrLf & "end of test,checked" & vbCrLf)
        Import(csv, 0, False)
        With ThisProject.ProjectData
            Assert.Equal(clsProject.enumDataType.LabTS1, .DataTypeBOD)
            Assert.Equal(2, .NumBodPoints)
            Assert.Equal(1.5, .BodPoint(2).BOD, 3)
            ' The elapsed time of 2.5 days becomes a clock time 2.5 days after a fixed base, as
            ' the asserted date shows.
            Assert.Equal(#1/3/2000 12:00:00 PM#, .BodPoint(2).DateTime)
        End With

        ' Format 5 on the same file produces exactly one message and leaves the two existing
        ' points as they were.
        Dim msgs = Dialogs.Answering(DialogResult.OK, Sub() Import(csv, 5, False))
        Assert.Single(msgs)
        Assert.Equal(2, ThisProject.ProjectData.NumBodPoints)

        Dim xlsx = Path.Combine(Path.GetTempPath(), "dataentry-nit.xlsx")
        Dim grid As New C1.Win.FlexGrid.C1FlexGrid
        ' Row 0 and column 0 of the workbook grid are left empty. Each data row holds a date and
        ' three nitrogen readings.
        grid.Rows.Count = 3 : grid.Cols.Count = 5
        grid(1, 1) = "01/01/24 08:00" : grid(1, 2) = 3.0 : grid(1, 3) = 2.0 : grid(1, 4) = 0.5
        grid(2, 1) = "01/06/24 08:00" : grid(2, 2) = 2.0 : grid(2, 3) = 1.0 : grid(2, 4) = 1.5
        grid.SaveExcel(xlsx, "Sheet1", C1.Win.FlexGrid.FileFlags.None)
        Using dlg As New frmImport
            ' The dialog is shown inside Answering so that any message raised while the file is
            ' previewed is answered with OK.
            Dialogs.Answering(DialogResult.OK, Sub()
                                                   dlg.Show()
                                                   dlg.txtImportFile.Text = xlsx
                                                   dlg.lstFormats.SelectedIndex = 10
                                               End Sub)
            Assert.Equal("1.5", CStr(dlg.fgPreview(3, 3)))
        End Using
        ' The import sets the nitrogen data type. The second row's last value, 1.5, becomes NO3
        ' and its first value, 2.0, becomes TKN.
        Import(xlsx, 10, False)
        With ThisProject.ProjectData
            Assert.Equal(clsProject.enumDataType.StandardLab, .DataTypeNit)
            Assert.Equal(2, .NumNitPoints)
            Assert.Equal(1.5, .NitPoint(2).NO3, 3)
            Assert.Equal(2.0, .NitPoint(2).TKN, 3)
        End With

        ' A fresh project, so that both the lab readings and the nitrogen readings below come from
        ' this one line only.
        Project = {New clsProject}
        ThisProject = Project(0)
        Dim lab = Path.Combine(Path.GetTempPath(), "dataentry-labnit.txt")
        ' One tab-separated line with no header and no remarks column. The same row supplies the
        ' lab DO and the nitrogen readings.
        IO.File.WriteAllText(lab, String.Join(vbTab, "01/01/24 08:00", "20", "8.5", "No", "", "3.0", "2.0", "0.5") & vbCrLf)
        Import(lab, 8, False)
        Assert.Equal(8.5, ThisProject.ProjectData.BodPoint(1).DoLab, 3)
        Assert.Equal(3.0, ThisProject.ProjectData.NitPoint(1).TKN, 3)
    End Sub

    <Fact>
    Public Sub SyntheticDataMakesATimeSeriesTest()
        Dim main = NewMain()
        ' Eleven points over 20 days: the first point has zero BOD and the last falls at 20 days.
        RunDialog(Of frmSynthetic)(main.msToolsSynthetic, Sub(dlg)
                                                              dlg.txtSynthNumPoints.Text = "11"
                                                              dlg.txtSynthDuration.Text = "20"
                                                          End Sub)
        Assert.Equal(2, NumProjects)
        With ThisProject.ProjectData
            Assert.Equal(clsProject.enumDataType.LabTS1, .DataTypeBOD)
            Assert.Equal(11, .NumBodPoints)
            Assert.Equal(0.0, .BodPoint(1).BOD)
            Assert.Equal(20.0, .BodPoint(11).Elapsed, 3)
            ' The last BOD is checked against a range rather than an exact value.
            Assert.InRange(.BodPoint(11).BOD, 30.0, 70.0)
        End With
        main.Dispose()
    End Sub
End Class
