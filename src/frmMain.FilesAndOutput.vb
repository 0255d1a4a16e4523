' Runs the main form's file and output commands: creating, opening and saving LtBod project (.bod)
' files, managing the lab tests held in the Project array, and building print, preview, file or
' Excel reports from the form's tabs. File commands take a path from a common dialog, pass it to
' ReadProject or WriteProject, then refresh the screen through FillProjectList, the status bar and
' the most-recently-used list. The test commands work on the NumProjects count and the Project
' array shared with the rest of the form, and set ThisProject.ProjectData.Modified so a later save
' prompt sees the change. SaveForm is called before writing or reporting so that the screen's
' current edits are held in the project data first.
Imports C1.Win.Chart
Imports C1.Win.Chart.Annotation
Imports System.Drawing.Printing
Imports C1.Win.FlexGrid
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves six menu items and picks its action from the item's caption, not from the
    ''' sender object. A caption that matches none of the patterns below runs only the status bar
    ''' update at the end.
    ''' </summary>
    Private Sub mnuVersions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        msVersionNew.Click, msVersionAdd.Click, msVersionSave.Click, msVersionRemove.Click, _
        msVersionOrder.Click, msVersionImport.Click

        Try
            ' This entire routine is entered when the user selects a menu or subitem function. The user
            ' may backup at any time by selecting Cancel or clicking the 'X' icon on the dialog screen.

            StatusBarPanelText.Text = ""
            ' Removing the "&" access-key marker and any "..." lets the Like patterns test only
            ' the visible words; for example "&Add Tests..." becomes "Add Tests".
            Dim MenuText As String = CType(sender, ToolStripMenuItem).Text.Replace("&", "").Replace("...", "")
            ' The patterns are tested in this order, so a caption containing two of the words
            ' takes the first branch that matches.
            If MenuText Like "*Create*" Then
                ' Create a New Versions
                CreateTest() '---1.--

            ElseIf MenuText Like "*Add*" Then
                ' Add Versions
                With OpenFileDialog
                    .DefaultExt = "BOD"
                    .Filter = "LtBod Files (*.bod)|*.bod"
                    .CheckFileExists = True
                    .AddExtension = True
                    .Multiselect = False
                    .ValidateNames = True
                    .ShowHelp = True     '---1.05---
                    ' The dialog starts in the folder of the open project only when a project file
                    ' name is known.
                    If Not FileName = "" Then .InitialDirectory = System.IO.Path.GetDirectoryName(FileName)
                    If .ShowDialog() = DialogResult.OK Then
                        ' Read added data.
                        If ReadProject(.FileName, ProgressBar, StatusBarPanelText, True, 0) Then
                            FillProjectList()
                            StatusBarPanelText.Text = ""
                            ' Marking the current test as modified makes the new tests count as
                            ' unsaved work.
                            ThisProject.ProjectData.Modified = True
                        Else
                            CloseFile()
                        End If
                    End If
                End With

            ElseIf MenuText Like "*Save*" Then
                With SaveFileDialog
                    .DefaultExt = "BOD"
                    .Filter = "LtBod Files (*.bod)|*.bod|DOS LtBod Version 2.20 Files (*.bod)|*.bod"
                    .AddExtension = True
                    .ValidateNames = True
                    If Not FileName = "" Then .InitialDirectory = System.IO.Path.GetDirectoryName(FileName)
                    ' The target file is chosen first and the tests second, so cancelling the test
                    ' list after picking a file writes nothing.
                    If .ShowDialog = DialogResult.OK Then
                        ' Change this screen to be a Save Project.
                        ' Display the names of all the versions that are available, have
                        ' the user select a version (or versions if Windows version), and
                        ' write that version to the disk.
                        Dim fn As String = .FileName
                        Dim Dlg As New frmVersions
                        Dlg.Text = "Save Lab Tests"
                        Dlg.Reorder = False         '---1.10----
                        If Dlg.ShowDialog(Me) = DialogResult.OK Then
                            ' The dialog is disposed before each early exit because the Dispose
                            ' call further down is skipped by Exit Sub.
                            If Dlg.lstVersions.SelectedItems.Count = 0 Then
                                MessageBox.Show("You must select at least one test to save.", "Save Test(s) to BOD File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Dlg.Dispose()
                                Exit Sub
                            End If
                            ' Filter index 2 is the DOS 2.20 format. It takes exactly one test,
                            ' written in a single call with the selected index and True.
                            If SaveFileDialog.FilterIndex = 2 Then
                                If Dlg.lstVersions.SelectedItems.Count > 1 Then
                                    MessageBox.Show("You must select only one test to save to a LtBod 2.2 format file.", "Save Test(s) to BOD File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Dlg.Dispose()
                                    Exit Sub
                                End If
                                WriteVersion(fn, Dlg.lstVersions.SelectedIndex, ProgressBar, True, 0) '-----v1.05----
                            Else
                                ' A multi-test write is a sequence of calls: one with the file
                                ' name and the number of selected tests, one per selected index
                                ' with an empty name, and a last one with index -1. Selecting
                                ' tests at indices 0 and 2 gives the calls (fn, 2), ("", 0), ("",
                                ' 2), ("", -1).
                                WriteVersion(fn, Dlg.lstVersions.SelectedItems.Count, ProgressBar, False, 0)  '----v1.05----
                                For i = 0 To Dlg.lstVersions.SelectedIndices.Count - 1
                                    WriteVersion("", Dlg.lstVersions.SelectedIndices(i), ProgressBar, False, 0)  '----v1.05----
                                Next
                                WriteVersion("", -1, ProgressBar, False, 0)   '----v1.05----
                            End If
                        End If
                        Dlg.Dispose()
                        Dlg = Nothing
                    End If
                End With

            ElseIf MenuText Like "*Remove*" Then
                ' Remove one or more tests from the project.
                ' You may not remove all the tests.
                cboVersion.SelectedIndex = -1
                Dim Dlg As New frmVersions
                Dlg.Text = "Remove Lab Tests"
                Dlg.Reorder = False
                If Dlg.ShowDialog(Me) = DialogResult.OK Then
                    ' For all of the test selected for examination (in reverse order)
                    ' ask if it is ok to remove it.
                    If Dlg.lstVersions.SelectedItems.Count = NumProjects Then
                        MessageBox.Show("You cannot remove all tests in a project.", "Remove Tests", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Dlg.Dispose()
                        Exit Sub
                    End If
                    ' Selections are handled from last to first, so shifting later entries down
                    ' does not move a test that is still waiting to be handled.
                    For i = Dlg.lstVersions.SelectedIndices.Count - 1 To 0 Step -1
                        If MessageBox.Show("This will permanently remove the test named " & Dlg.lstVersions.SelectedItems(i) & "; are you sure you want to continue?", "Remove Versions", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                            ' The array index comes from the leading number of the list text, read
                            ' by Val; an item starting with "3" gives index 2.
                            Dim Idx As Integer = Val(Dlg.lstVersions.SelectedItems(i)) - 1
                            Dim j As Integer
                            ' Each later test's ProjectData is copied one slot down over the
                            ' removed one. The count then drops by one, so the stale last slot
                            ' lies outside the range in use.
                            For j = Idx To NumProjects - 2
                                Project(j).ProjectData = Project(j + 1).ProjectData.Copy()
                            Next j
                            NumProjects = NumProjects - 1
                        End If
                    Next i
                    ' Restructure the project file.
                    FillProjectList()
                    ThisProject.ProjectData.Modified = True
                End If
                Dlg.Dispose()
                Dlg = Nothing

            ElseIf MenuText Like "*Order*" Then
                ' Reorder tests in this Project file.
                Dim Dlg As New frmVersions
                Dlg.Text = "Reorder Lab Tests"
                Dlg.Reorder = True
                If Dlg.ShowDialog(Me) = DialogResult.OK Then
                    ' Temp holds the current references so that Project can be rebuilt from them
                    ' in the new order.
                    Dim Temp(NumProjects - 1) As clsProject
                    Array.Copy(Project, Temp, NumProjects)
                    ' ReDim without Preserve empties the array and sizes it to exactly NumProjects
                    ' slots before it is refilled from Temp.
                    ReDim Project(NumProjects - 1)
                    For i As Integer = 0 To NumProjects - 1
                        ' The first two characters of each list item give that test's original
                        ' one-based number. For example, an item "03 ..." placed at position 0
                        ' moves Temp(2) to Project(0). Here whole objects move by reference, while
                        ' Remove copies ProjectData.
                        Dim Idx As Integer = Val(CStr(Dlg.lstVersions.Items(i)).Substring(0, 2)) - 1
                        Project(i) = Temp(Idx)
                    Next
                    FillProjectList()
                    ThisProject.ProjectData.Modified = True
                End If
                Dlg.Dispose()
                Dlg = Nothing
            End If

            ' This runs after every branch that does not exit early or throw, so the count shown
            ' always reflects any removals.
            StatusBarPanelText.Text = String.Format("This Project file contains {0} lab tests", NumProjects)


        Catch ex As Exception
            ErrorMsg("", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Confirmation is asked for only when tests are loaded. Answering No leaves the current
    ''' project untouched; otherwise it is closed before the new test is created.
    ''' </summary>
    Private Sub NewFile()
        If NumProjects > 0 Then
            Dim msg As String = "This will clear the existing project and create a new, empty project. Are you sure you want to continue?"
            If MessageBox.Show(msg, "New Project", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub
            CloseFile()
        End If

        CreateTest()    '--v3.--

    End Sub

    Private Sub OpenFile()
        Try
            With New OpenFileDialog()
                .DefaultExt = "bod"
                ' The filter offers .fit and .wrk files, but only .bod files are loaded below; the
                ' other types reach the error message.
                .Filter = "LtBod Files (*.bod)|*.bod|Original Time Series Files (*.fit)|*.fit|Modified Time Series Files (*.wrk)|*.wrk|All LtBod Files (*.bod,*.fit,*.wrk)|*.bod;*.fit;*.wrk"
                .CheckFileExists = True
                .AddExtension = True
                .Multiselect = False
                .ValidateNames = True
                .ShowHelp = True
                If Not FileName = "" Then .InitialDirectory = System.IO.Path.GetDirectoryName(FileName)
                If .ShowDialog(Me) = DialogResult.OK Then
                    Me.Cursor = Cursors.WaitCursor
                    ' Process according to which file type was selected.
                    If .FileName.ToUpper Like "*.BOD" Then
                        ' If SaveIfModified returns False, the open is abandoned and the current
                        ' project is kept, and the wait cursor is reset first.
                        If Not SaveIfModified() Then   '---1.15---
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                        '--v507--
                        ' Read LtBod output file. Save the current form, flag to read version.
                        CloseReportForms()      ' Close forms if opened so far.
                        ' load current Project before loading the next one. Modifications will be discarded.
                        SaveForm()
                        ' Version starts at 0 and is used as the selected test only when it lies
                        ' within the combo box's item range.
                        Dim Version As Integer = 0
                        If ReadProject(.FileName, ProgressBar, StatusBarPanelText, False, Version) Then
                            ' File successfully opened.
                            FillProjectList()
                            ' Default to last version when new file is opened.
                            If (cboVersion.Items.Count > 0) And (Version <= cboVersion.Items.Count - 1) Then
                                cboVersion.SelectedIndex = Version
                                ThisProject = Project(Version)
                            End If
                            mru.AddFile(.FileName)
                            ' Enable Save, Save As, and Print menu items.
                            EnableMenus(True)
                            ' A successful open switches the main tabs to index 1, the page that
                            ' the report's sample section also prints from.
                            tabMain.SelectedIndex = 1
                        Else
                            CloseFile()   '---1.50---
                        End If
                    Else
                        ErrorMsg("Cannot load this type of file.", Nothing)
                    End If
                    StatusBarPanelText.Text = String.Format("This Project file contains {0} lab tests", NumProjects)
                    Me.Cursor = Cursors.Default     ' Set status cursor back to default.
                End If
            End With

        Catch Ex As Exception
            ErrorMsg("", Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one report from the tabs the user picks. Each section is added when its tab is the
    ''' current one or when the All Tabs option is checked. The report is then sent to the chosen
    ''' destination, except when a single chart goes out directly.
    ''' </summary>
    Private Sub Output(ByVal outputTo As enumOutput)
        Dim xl As clsExcel
        Try
            ' Saving the form first puts on-screen edits into ThisProject before they are
            ' formatted.
            SaveForm()
            Dim Dlg As New frmPrintOptions
            Dlg.OutputTo = outputTo
            ' This section of the code is the first work area for Output items.
            Dlg.IsGrid = tabMain.SelectedIndex = 3
            Dlg.TabName = tabMain.SelectedTab.Text
            ' Cancelling here exits before the tabs are hidden or any grid is changed.
            If Dlg.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
            ' The destination can be changed in the dialog, and everything below uses the dialog's
            ' choice.
            outputTo = Dlg.OutputTo
            ' prepare the report, then destroy them. It is not really saved.
            Dim frmPrint As New frmPrint()

            frmPrint.Initialize(True)
            ' The tabs stay hidden while grids and the chart are reformatted for the report. They
            ' are shown again both after the report and in the Catch block.
            tabMain.Visible = False ' To make options invisible.
            ' print out the current tab
            If (tabMain.SelectedIndex = 1) Or (Dlg.optAllTabs.Checked) Then
                With ThisProject.ProjectData
                    frmPrint.AddGridContents("Sample Name and Description", (String.Format("~Sample Name:~{0}|" & "~Description:~{1}|" & "~~{2}|" & "~~{3}|" & "~~{4}|" & "~Comments:~{5}|" & "~DO/BOD Points:~{6}|" & "~Nitrogen Points:~{7}|", _
                    .Name, .Description(0), .Description(1), .Description(2), .Description(3), .Comments, .NumBODPoints, .NumNitPoints)), 11, 8, 0)
                End With
            End If

            If (tabMain.SelectedIndex = 2) Or (Dlg.optAllTabs.Checked) Then
                With ThisProject.ProjectData
                    frmPrint.AddGridContents("General Settings",
                        (String.Format("~Adjust for Daylight Saving Time:~{0}" & "|~Oxygen Consumed by Nitrogen Ratio:~{1:0.00}",
                        OnOff(.DSTAdjust), .NtoNBOD)), 2, 3, 0)

                    ' Type + 1 picks the same position in every Choose, which gives each salinity
                    ' method its own layout and values. For example, Type 3 ("Correction Factor
                    ' Entered") prints only the method name and .SCFUser. Type is therefore
                    ' expected to be 0 to 3.
                    With .Salinity
                        frmPrint.AddGridContents("Salinity Correction Method", String.Format("~Method Used:~{0}" & _
                            Choose(.Type + 1, "{1}{2}{3}{4}", "|~Temperature:~{1}" & "|~Conductivity (mg/L):~{2}{3}{4}",
                                "|~Temperature:~{1}" & "|~Salinity (mg/L):~{2}{3}{4}", "{1}{2}{3}|~Correction Factor:~{4}"),
                            Choose(.Type + 1, "No Correction", "Sample Conductivity", "Sample Salinity", "Correction Factor Entered"),
                            Choose(.Type + 1, "", .Temp, .Temp, ""),
                            Choose(.Type + 1, "", .Cond, "", ""),
                            Choose(.Type + 1, "", .Salinity, "", ""),
                            Choose(.Type + 1, "", "", "", .SCFUser)), 2, 3, 0)
                    End With
                    'Other Project Files.
                    Dim s As String = ""
                    ' OtherProjectFiles is read from index 1 up to NumOtherProjectFiles.
                    For i As Integer = 1 To NumOtherProjectFiles
                        s &= "~" & OtherProjectFiles(i) & "|"
                    Next
                    If s = "" Then
                        s = "~None"
                    End If
                    ' The row count is taken as at least 1, so the "None" line still gets a row
                    ' when there are no other files.
                    frmPrint.AddGridContents("Other Project Files", s, Max({1, NumOtherProjectFiles}), 2, 0)
                    'Errors/Warnings
                    frmPrint.AddGridContents("Errors/Warnings", fgBounds, 1, False)
                End With
            End If

            If (tabMain.SelectedIndex = 3) Or (Dlg.optAllTabs.Checked) Then
                For grid = 1 To 2
                    Dim fg As MyFlexGrid = Choose(grid, fgBOD, fgNit) '---1.10----
                    With ThisProject.ProjectData
                        ' Each grid is cut to a header row plus one row per data point before it
                        ' is sent; 24 BOD points give 25 rows.
                        fg.Rows.Count = Choose(grid, .NumBODPoints, .NumNitPoints) + 1
                    End With

                    ' SendGrid receives no category combo box here, so it always adds the grid as
                    ' a single section under this title.
                    SendGrid(Choose(grid, "DO/BOD Data", "Nitrogen Data"), Choose(grid, fgBOD, fgNit), frmPrint, Not Dlg.optThisGrid.Checked, Nothing, 0)
                Next
                'Formatting.  Same as Forms.frmMain.cmdOK_Click.
                LoadForm(False, Nothing)
            End If

            ' The graph is added when the graph tab is current, or when both All Tabs and All
            ' Graphs are checked.
            If (tabMain.SelectedIndex = 4) Or (Dlg.optAllTabs.Checked And Dlg.chkAllGraphs.Checked) Then
                '-----v1.05----
                If Me.lstTests.CheckedIndices.Count = 0 Then
                    lstTests.ClearSelected()
                    lstTests.SetItemChecked(cboVersion.SelectedIndex, True)
                End If
                ' Formatting.
                DrawGraph()
                ' With the This Grid option, the chart goes out on its own. The report form is
                ' closed and set to Nothing so the final print step below is skipped, and a text
                ' file destination is refused.
                If Dlg.optThisGrid.Checked Then
                    frmPrint.Close()
                    frmPrint = Nothing
                    Select Case outputTo
                        Case enumOutput.outputExcel
                            xl = New clsExcel()
                            xl.ExportC1Chart(chtData, FontScaleFactor, "", lyrData)
                            xl.Close()
                        Case enumOutput.outputPreview
                            PrintChart(chtData, True)  ' Preview window
                        Case enumOutput.outputPrint
                            PrintChart(chtData, False) ' Print window.
                        Case enumOutput.outputFile
                            MessageBox.Show("Cannot send chart image to a text file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                Else
                    ' For a multi-section report, Excel receives the chart directly, while every
                    ' other destination gets it as an image section in the report.
                    If outputTo = enumOutput.outputExcel Then xl = New clsExcel()
                    If outputTo = enumOutput.outputExcel Then
                        xl.ExportC1Chart(chtData, FontScaleFactor, "", lyrData)
                    Else
                        frmPrint.AddImage(chtData, "Laboratory Data")
                    End If
                    If outputTo = enumOutput.outputExcel Then xl.Close()
                End If
            End If

            tabMain.Visible = True ' Make options visible.
            ' End of form setting up the report.
            If Not frmPrint Is Nothing Then
                frmPrint.Print(outputTo)
                frmPrint.Close()
                frmPrint.Dispose()
                frmPrint = Nothing
            End If
            Dlg.Dispose()
            Dlg = Nothing
        Catch Ex As Exception
            tabMain.Visible = True ' Make options visible.
            ErrorMsg("", Ex)
        End Try
    End Sub

    Private Sub Preferences()
        Dim Dlg As New frmPreferences
        Dlg.ShowDialog(Me)
    End Sub


    ''' <summary>
    ''' An empty FileName, or one matching "LtBod*.bod", is sent through Save As so the user chooses
    ''' a name. Otherwise the project is written in place with the current version index, and the
    ''' name is added to the recent-files list only if the write succeeds.
    ''' </summary>
    Private Sub SaveFile()
        Me.Cursor = Cursors.WaitCursor
        SaveForm()
        If FileName = "" Or FileName Like "LtBod*.bod" Then
            SaveFileAs()
        Else
            If WriteProject(FileName, False, ProgressBar, StatusBarPanelText, cboVersion.SelectedIndex) Then
                mru.AddFile(FileName)
            End If
        End If
        StatusBarPanelText.Text = ""
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub SaveFileAs()
        Try
            With SaveFileDialog
                .DefaultExt = "BOD"
                .Filter = "LtBod Files (*.BOD)|*.bod|DOS LtBod Version 2.20 Files (*.bod)|*.bod"
                .AddExtension = True
                .ValidateNames = True
                .OverwritePrompt = True
                If Not FileName = "" Then .InitialDirectory = System.IO.Path.GetDirectoryName(FileName)
                If .ShowDialog = DialogResult.OK Then
                    '---story 48----
                    SaveForm()
                    ' Index 1 writes the full project and adopts the new path as FileName. Index 2
                    ' writes the DOS-compatible file with index 0 and leaves FileName unchanged,
                    ' so a later Save still targets the previous file.
                    Select Case .FilterIndex
                        Case 1  ' .BOD version file to save with formatting changes.
                            If WriteProject(.FileName, False, ProgressBar, StatusBarPanelText, cboVersion.SelectedIndex) Then
                                mru.AddFile(.FileName)
                                FileName = .FileName
                            End If
                        Case 2  ' DOS-compatiblity .BOD file.
                            If WriteProject(.FileName, True, ProgressBar, StatusBarPanelText, 0) Then
                                mru.AddFile(.FileName)
                            End If
                    End Select
                    ' The title uses FileName, so after a DOS-format save it still shows the
                    ' earlier project name.
                    Me.Text = "Long-Term BOD Analysis Editor - " & FileName    '--v507--
                    StatusBarPanelText.Text = ""    '--v507--
                End If
            End With
        Catch Ex As Exception
            ErrorMsg("", Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a grid to the report. With AllCategories and a combo box, it selects each category in
    ''' turn so the grid shows that category before adding it. The loop stops before the combo's
    ''' last item and then returns the combo to the first category. Otherwise it adds one section,
    ''' with the current category's text appended to the title when a combo box is given.
    ''' </summary>
    Private Sub SendGrid(ByVal Title As String, ByVal fg As MyFlexGrid, ByVal frm As frmPrint, ByVal AllCategories As Boolean, ByVal cboCategory As ComboBox, Optional ByVal ColShift As Integer = 0)
        Try
            If AllCategories And cboCategory IsNot Nothing Then
                For i As Integer = 0 To cboCategory.Items.Count - 2
                    cboCategory.SelectedIndex = i
                    Dim s As String = Title & "--" & cboCategory.Text
                    frm.AddGridContents(s, fg, ColShift, False)
                Next i
                cboCategory.SelectedIndex = 0   ' Set to first category.
            Else
                If cboCategory IsNot Nothing Then
                    Title = Title & "--" & cboCategory.Text
                End If
                frm.AddGridContents(Title, fg, ColShift, False)
            End If
        Catch ex As Exception
            ErrorMsg("", ex)
        End Try
    End Sub

End Class
