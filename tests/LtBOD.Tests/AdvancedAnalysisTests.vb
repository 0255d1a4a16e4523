Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The report window's advanced analysis (multi-component fits, advanced editing, the
''' chart's point editing), Fix &amp; Fit and the saving of residuals, as the menus and buttons run them.
''' </summary>
Public Class AdvancedAnalysisTests

    ''' <summary>A lab test of 12 TBOD points (a fast and a slow first-order part) and 6 NBOD points.</summary>
    Private Function NewProject() As clsProject
        Dim p As New clsProject
        With p.ProjectData
            .Name = "Advanced"
            .DataTypeBOD = clsProject.enumDataType.LabTS1
            Dim Days() As Double = {0, 1, 2, 3, 5, 7, 10, 14, 20, 28, 40, 60}
            .NumBodPoints = Days.Length
            ReDim .BodPoint(.NumBodPoints)
            For i As Integer = 1 To .NumBodPoints
                .BodPoint(i).Elapsed = Days(i - 1)
                .BodPoint(i).BOD = 30 * (1 - Math.Exp(-0.12 * Days(i - 1))) + 25 * (1 - Math.Exp(-0.02 * Days(i - 1)))
            Next
            Dim NitDays() As Double = {0, 5, 10, 20, 40, 60}
            .NumNitPoints = NitDays.Length
            ReDim .NitPoint(.NumNitPoints)
            For i As Integer = 1 To .NumNitPoints
                .NitPoint(i).Elapsed = NitDays(i - 1)
                .NitPoint(i).BOD = 20 * (1 - Math.Exp(-0.03 * NitDays(i - 1)))
            Next
        End With
        modLtBod.ThisProject = p
        Project = {p}
        NumProjects = 1
        GraphOptions(enumGraphOptions.AdvGraph).Display_flyovers = True
        Return p
    End Function

    ''' <summary>Opens the report window as Analysis > Standard (F5) or Advanced Analysis (F6) does.</summary>
    Private Function OpenReport(Multi As Boolean) As frmReport
        Dim f As New frmReport With {.IsMultiComponent = Multi}
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Opens Advanced Analysis on a new test and selects the TBOD or the NBOD dataset.</summary>
    Private Function OpenDataset(Tbod As Boolean) As frmReport
        NewProject()
        Dim f = OpenReport(True)
        If Tbod Then f.optTBOD.Checked = True Else f.optNBOD.Checked = True
        f.btnDataset.PerformClick()
        Return f
    End Function

    Private Function Data(f As frmReport) As clsProject.structProject
        Return CType(GetType(frmReport).GetField("ThisProject", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), clsProject).ProjectData
    End Function

    ''' <summary>Closes the window, answering No to saving the analysis.</summary>
    Private Sub Close(f As frmReport)
        Dialogs.Answering(DialogResult.No, Sub() f.Dispose())
    End Sub

    Private Sub Run(f As frmReport, Name As String, ParamArray Args() As Object)
        GetType(frmReport).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Args)
    End Sub

    Private Function Mouse(f As frmReport, Elapsed As Double, BOD As Double, Optional Clicks As Integer = 1) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, Clicks, CInt(f.chtMulti.AxisX.Convert(Elapsed)), CInt(f.chtMulti.AxisY.Convert(BOD)), 0)
    End Function

    ''' <summary>Picks a fit in a fit-method box as the user does, which fits the curve; returns the messages shown.</summary>
    Private Function Choose(f As frmReport, Box As ComboBox, Fit As String) As List(Of String)
        Box.SelectedIndex = Box.Items.IndexOf(Fit)
        Return Dialogs.Answering(DialogResult.OK, Sub() Run(f, If(Box Is f.cboFitMulti, "cboFitMulti_SelectionChangeCommitted", "cboFit_SelectionChangeCommitted"), Box, EventArgs.Empty))
    End Function

    ''' <summary>
    ''' Clicks Fix &amp; Fit..., then the dialog's button that Pick gives; returns the TBOD button's
    ''' text and whether the TBOD and NBOD buttons were enabled.
    ''' </summary>
    Private Function FixAndFit(f As frmReport, Pick As Func(Of frmFixAndFit, Button)) As String
        Dim State As String = ""
        Dialogs.Answering(DialogResult.Cancel, Sub() Run(f, "btnFixAndFit_Click", f.btnFixAndFit, EventArgs.Empty),
                          Function(d)
                              Dim x = CType(d, frmFixAndFit)
                              State = $"{x.btnTBOD.Text} {x.btnTBOD.Enabled} {x.btnNBOD.Enabled}"
                              Pick(x).PerformClick()
                              Return True
                          End Function)
        Return State
    End Function

    ''' <summary>Answers the input boxes in turn with the given texts (Nothing keeps the default).</summary>
    Private Function Typing(ParamArray Texts() As String) As Func(Of Form, Boolean)
        Dim Answers As New Queue(Of String)(Texts)
        Return Function(f)
                   Dim Box = AllControls(f).OfType(Of TextBox)().FirstOrDefault()
                   If Box Is Nothing OrElse Answers.Count = 0 Then Return False
                   Dim Text As String = Answers.Dequeue()
                   If Text IsNot Nothing Then Box.Text = Text
                   f.DialogResult = DialogResult.OK
                   Return True
               End Function
    End Function

    Private Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>
    ''' The TBOD dataset becomes component 0, a first-order fit is calculated, Save &amp;
    ''' Subtract adds the residuals as a new component, Save &amp; Shift Axis adds one shifted to a
    ''' chosen point, and Remove Current takes the last one off again, grid and combo following.
    ''' </summary>
    <Fact>
    Public Sub ComponentsAreFittedSubtractedShiftedAndRemoved()
        Dim f = OpenDataset(True)
        Assert.Equal(1, Data(f).NumComponents)
        Assert.Equal(13, f.fgMulti.Rows.Count)
        Assert.Equal(10.0, Val(f.fgMulti.GetData(7, 1)))
        Assert.Empty(Choose(f, f.cboFitMulti, "First Order Fit"))
        With Data(f).Component(0)
            Assert.Equal(clsProject.enumFitMethod.FirstOrder, .Fitmethod)
            Assert.True(.IsNLFit)
            Assert.InRange(.BODu, 45.0, 60.0)
        End With

        Dialogs.Answering(DialogResult.OK, Sub() f.btnNew.PerformClick(), Typing({Nothing}))
        Assert.Equal(2, Data(f).NumComponents)
        Assert.Equal({"1. TBOD: First Order Fit", "Current Residuals (fit curve to define component)"}, f.cboComponent.Items.Cast(Of String)())
        Assert.Equal(1, f.cboComponent.SelectedIndex)
        With Data(f)
            Assert.Equal(.BodPoint(7).BOD - .Component(0).Predicted(10), .Component(1).DataPoint(7).BOD, 0.006)
            Assert.Equal(.Component(1).DataPoint(7).BOD, Val(f.fgMulti.GetData(7, 2)), 0.006)
        End With

        ' Remove Current asks first, then the residual component and its combo item go.
        Dialogs.Answering(DialogResult.OK, Sub() f.btnDelete.PerformClick())
        Assert.Equal(1, Data(f).NumComponents)
        Assert.Equal(0, f.cboComponent.SelectedIndex)
        Assert.Equal(1, f.cboComponent.Items.Count)

        ' Save & Shift Axis, origin at point 8 (14 days): later points are measured from it.
        Dialogs.Answering(DialogResult.OK, Sub() f.btnShift.PerformClick(), Typing("Fast", "8"))
        With Data(f)
            Assert.Equal(2, .NumComponents)
            Assert.Equal("Fast", .Component(0).Name)
            Assert.True(.Component(1).HasShiftedAxis)
            Assert.Equal(5, .Component(1).NumPoints)
            Assert.Equal(20 - 14.0, .Component(1).DataPoint(2).Elapsed, 6)
            Assert.Equal(.BodPoint(9).BOD - .BodPoint(8).BOD, .Component(1).DataPoint(2).BOD, 0.006)
        End With
        Close(f)
    End Sub

    ''' <summary>
    ''' The NBOD dataset takes the nitrogen points; Remove Current on the only component leaves
    ''' none, and the dataset can be chosen again.
    ''' </summary>
    <Fact>
    Public Sub NbodDatasetAndRemovingTheOnlyComponent()
        Dim f = OpenDataset(False)
        With Data(f).Component(0)
            Assert.Equal(6, .NumPoints)
            Assert.Equal(Data(f).NitPoint(4).BOD, .DataPoint(4).BOD, 0.006)
        End With
        Dialogs.Answering(DialogResult.OK, Sub() f.btnDelete.PerformClick())
        Assert.Equal(0, Data(f).NumComponents)
        Assert.True(f.grpComponent.Visible)
        Close(f)
    End Sub

    ''' <summary>
    ''' Advanced Editing's menu offers Enable, which lets the grid be edited; Delete drops
    ''' the selected rows, Keep Range keeps the ones typed, Insert BODu Point appends (200, 100) and
    ''' Reset Origin shifts the points to the chosen one, dropping those before it.
    ''' </summary>
    <Fact>
    Public Sub AdvancedEditingActsOnTheData()
        Dim f = OpenDataset(True)
        Assert.True(f.mnuAdvEnable.Available)
        f.mnuAdvEnable.PerformClick()
        Assert.True(f.mnuAdvEnable.Checked)
        Assert.True(f.fgMulti.AllowEditing)

        f.fgMulti.Select(2, 1, 4, 2)
        f.mnuAdvDelete.PerformClick()
        Assert.Equal({0.0, 5, 7, 10, 14, 20, 28, 40, 60}, Data(f).Component(0).DataPoint.Skip(1).Take(Data(f).Component(0).NumPoints).Select(Function(d) d.Elapsed))

        f.fgMulti.Select(1, 1, 1, 1)
        Dialogs.Answering(DialogResult.OK, Sub() f.mnuAdvKeep.PerformClick(), Typing("2-4,7"))
        Assert.Equal({5.0, 7, 10, 28}, Data(f).Component(0).DataPoint.Skip(1).Take(Data(f).Component(0).NumPoints).Select(Function(d) d.Elapsed))

        Dim Texts = Dialogs.Answering(DialogResult.OK, Sub() f.mnuAdvInsert.PerformClick())
        Assert.Single(Texts)
        With Data(f).Component(0)
            Assert.Equal(5, .NumPoints)
            Assert.Equal(200.0, .DataPoint(5).Elapsed)
            Assert.Equal(100.0, .DataPoint(5).BOD)
        End With

        Dim Bod2 As Double = Data(f).Component(0).DataPoint(2).BOD
        Dialogs.Answering(DialogResult.OK, Sub() f.mnuAdvShift.PerformClick(), Typing("2"))
        With Data(f).Component(0)
            Assert.Equal(4, .NumPoints)
            Assert.Equal(0.0, .DataPoint(1).Elapsed)
            Assert.Equal(0.0, .DataPoint(1).BOD, 0.006)
            Assert.Equal(193.0, .DataPoint(4).Elapsed)
            Assert.Equal(100 - Bod2, .DataPoint(4).BOD, 0.006)
        End With
        Close(f)
    End Sub

    ''' <summary>
    ''' On the chart: with editing enabled a click selects the point (and its grid row), a
    ''' drag moves it to the mouse's BOD, Esc clears the selection and Del removes the point.
    ''' </summary>
    <Fact>
    Public Sub ChartPointIsSelectedDraggedAndDeleted()
        Dim f = OpenDataset(True)
        f.chkShowTBOD.Checked = False
        f.mnuAdvEnable.PerformClick()
        Dim Bod11 As Double = Data(f).BodPoint(11).BOD
        Run(f, "chtMulti_MouseDown", f.chtMulti, Mouse(f, 40, Bod11))
        Run(f, "chtMulti_MouseUp", f.chtMulti, Mouse(f, 40, Bod11))
        Assert.Equal(11, f.fgMulti.Row)
        Assert.StartsWith("Click and drag", f.StatusBarPanelText.Text)

        Run(f, "chtMulti_MouseDown", f.chtMulti, Mouse(f, 40, Bod11))
        Dim Target = Mouse(f, 40, 30, 0)
        Dim Perpixel As Double = Math.Abs(f.chtMulti.AxisY.ConvertBack(0) - f.chtMulti.AxisY.ConvertBack(1))
        Run(f, "cht_MouseMove", f.chtMulti, Target)
        Run(f, "chtMulti_MouseUp", f.chtMulti, Target)
        Assert.Equal(30, Data(f).Component(0).DataPoint(11).BOD, 2 * Perpixel)
        Assert.Equal(40.0, Data(f).Component(0).DataPoint(11).Elapsed)

        Run(f, "chtMulti_KeyUp", f.chtMulti, New KeyEventArgs(Keys.Escape))
        Assert.Equal(-1, CInt(GetType(frmReport).GetField("SelectedSeriesIndex", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
        ' Delete with no point selected deletes nothing.
        Run(f, "chtMulti_KeyUp", f.chtMulti, New KeyEventArgs(Keys.Delete))
        Assert.Equal(12, Data(f).Component(0).NumPoints)

        Dim Moved As Double = Data(f).Component(0).DataPoint(11).BOD
        Run(f, "chtMulti_MouseDown", f.chtMulti, Mouse(f, 40, Moved))
        Run(f, "chtMulti_MouseUp", f.chtMulti, Mouse(f, 40, Moved))
        Run(f, "chtMulti_KeyUp", f.chtMulti, New KeyEventArgs(Keys.Delete))
        With Data(f).Component(0)
            Assert.Equal(11, .NumPoints)
            Assert.Equal(60.0, .DataPoint(11).Elapsed)
        End With
        Assert.Equal(12, f.fgMulti.Rows.Count)
        Close(f)
    End Sub

    ''' <summary>
    ''' Fix TBOD fixes the TBOD curve as NodTotalBOD and leaves its residuals as the TBOD
    ''' data to fit; the fitted residuals then go to a new time-series test (File > Save Current
    ''' Residuals...).
    ''' </summary>
    <Fact>
    Public Sub FixTbodThenFitAndSaveTheResiduals()
        Dim p = NewProject()
        ThisFrmMain = New frmMain
        Dim f = OpenReport(False)
        Choose(f, f.cboFitBOD, "First Order Fit")
        Dim Fixed = Data(f).Component(clsProject.enumDataSeries.TotalBOD).Copy()
        Assert.Equal("Fix &TBOD True False", FixAndFit(f, Function(x) x.btnTBOD))
        With Data(f)
            Assert.Equal(Fixed.BODu, .Component(clsProject.enumDataSeries.NodTotalBOD).BODu)
            Assert.Equal(clsProject.enumFitMethod.FirstOrder, .Component(clsProject.enumDataSeries.NodTotalBOD).Fitmethod)
            Assert.Equal(clsProject.enumFitMethod.None, .Component(clsProject.enumDataSeries.TotalBOD).Fitmethod)
            Assert.Equal(p.ProjectData.BodPoint(7).BOD - Fixed.Predicted(10), .Component(1).DataPoint(7).BOD, 6)
        End With
        Assert.True(f.msFileSaveResiduals.Enabled)

        Choose(f, f.cboFitBOD, "First Order Fit")
        Assert.Equal(clsProject.enumFitMethod.FirstOrder, Data(f).Component(clsProject.enumDataSeries.TotalBOD).Fitmethod)

        Dialogs.Answering(DialogResult.OK, Sub() f.msFileSaveResiduals.PerformClick(), Typing({Nothing}))
        Assert.Equal(2, NumProjects)
        With Project(1).ProjectData
            Assert.Equal("Analysis Residuals", .Name)
            Assert.Equal(clsProject.enumDataType.LabTS1, .DataTypeBOD)
            Assert.Equal(12, .NumBodPoints)
            Assert.Equal(Data(f).Component(1).DataPoint(7).BOD, .BodPoint(7).BOD)
        End With
        Assert.Equal(2, ThisFrmMain.cboVersion.Items.Count)
        Close(f)
        ThisFrmMain.Dispose()
    End Sub

    ''' <summary>
    ''' Fix NBOD fixes the nitrogen curve: the TBOD data become TBOD minus it. Once a curve is
    ''' fixed and the residuals fitted, NBOD can't be fixed and Fix TBOD reads "Fix Current";
    ''' Cancel changes nothing.
    ''' </summary>
    <Fact>
    Public Sub FixNbodAndTheDialogsBranches()
        Dim p = NewProject()
        Dim f = OpenReport(False)
        Choose(f, f.cboFitNit, "First Order Fit")
        Dim Nit = Data(f).Component(clsProject.enumDataSeries.Nitrogen).Copy()
        Assert.Equal("Fix &TBOD False True", FixAndFit(f, Function(x) x.btnNBOD))
        With Data(f)
            Assert.Equal(Nit.BODu, .Component(clsProject.enumDataSeries.NodTotalBOD).BODu)
            Assert.Equal(p.ProjectData.BodPoint(9).BOD - Nit.Predicted(20), .Component(1).DataPoint(9).BOD, 6)
        End With

        Choose(f, f.cboFitBOD, "First Order Fit")
        Dim Before As Double = Data(f).Component(1).DataPoint(9).BOD
        Assert.Equal("Fix &Current True False", FixAndFit(f, Function(x) x.btnCancel))
        Assert.Equal(Before, Data(f).Component(1).DataPoint(9).BOD)
        Assert.Equal(clsProject.enumFitMethod.FirstOrder, Data(f).Component(1).Fitmethod)
        Close(f)
    End Sub

End Class
