Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The windows keep their designed layout under Mono: the main window, started as Sub Main
''' starts it, opens at its saved size; the report window's nitrogen sliders lie in their group.
''' </summary>
Public Class Layout_FormsTests
    ''' <summary>
    ''' Sub Main, with a saved main-window size: the window opens at that size and saves it back
    ''' unchanged when it closes, so it does not shrink from one start to the next.
    ''' </summary>
    <Fact>
    Public Sub MainWindowOpensAndClosesAtItsSavedSize()
        Dim oldW = GetSetting("LTBOD", "frmMain", "W", ""), oldH = GetSetting("LTBOD", "frmMain", "H", "")
        SaveSetting("LTBOD", "frmMain", "W", "1000") : SaveSetting("LTBOD", "frmMain", "H", "600")
        SaveSetting("LTBOD", "frmMain", "Maximized", "0")
        Dim shown As Size
        Try
            Dialogs.Answering(DialogResult.OK, Sub() modLtBod.Main(),
                              Function(f)
                                  If Not TypeOf f Is frmMain Then Return False
                                  shown = f.Size
                                  f.DialogResult = DialogResult.Cancel
                                  Return True
                              End Function)
            Assert.Equal(New Size(1000, 600), shown)
            Assert.Equal("600", GetSetting("LTBOD", "frmMain", "H"))
        Finally
            ' Main's setting would stay for the tests that follow; they run as before.
            Environment.SetEnvironmentVariable("MONO_MWF_SCALING", Nothing)
            ThisFrmMain.Dispose()
            modLtBod.FileName = "" : FileIsLegacy = False
            If oldW = "" Then DeleteSetting("LTBOD", "frmMain") Else SaveSetting("LTBOD", "frmMain", "W", oldW) : SaveSetting("LTBOD", "frmMain", "H", oldH)
        End Try
    End Sub

    ''' <summary>
    ''' A nitrogen fit chosen on the Fit Nitrogenous BOD page, as the user chooses it: its sliders'
    ''' windows are children of the group box's window (not of a hidden holder), so they are seen.
    ''' </summary>
    <Fact>
    Public Sub NitrogenSlidersShowInTheirGroup()
        Dim p As New clsProject
        With p.ProjectData
            .Name = "Nit" : .NumNitPoints = 6
            ReDim .NitPoint(6)
            For i As Integer = 1 To 6
                .NitPoint(i).DateTime = New Date(2024, 1, i * 3) : .NitPoint(i).TKN = 10 - i : .NitPoint(i).NH3 = 5 - i / 2
                .NitPoint(i).Initials = "" : .NitPoint(i).Remarks = ""
            Next
        End With
        Project = {p} : NumProjects = 1 : ThisProject = p : FileName = "" : FileIsLegacy = False
        Dim frm As New frmReport With {.ThisProjectNum = 0}
        frm.Show()
        frm.tabDataSeries.SelectedTab = frm.tpNBOD
        frm.cboFitNit.SelectedIndex = frm.cboFitNit.FindStringExact("First Order Fit")
        GetType(frmReport).GetMethod("cboFit_SelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm.cboFitNit, EventArgs.Empty})
        Application.DoEvents()
        ' Mono's own record of a window's parent window.
        Dim getParent = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("GetParent", BindingFlags.Static Or BindingFlags.NonPublic)
        For Each ds In {frm.ds1Nit, frm.ds2Nit}
            Assert.True(ds.Visible)
            Assert.Equal(frm.grpNit.Handle, CType(getParent.Invoke(Nothing, {ds.Handle, False}), IntPtr))
        Next
        frm.Dispose()
    End Sub
End Class
