' Handles the main form's output, save and charting actions: Output collects the contents of the
' chosen tab, or of all tabs, into a frmPrint, and finishes by printing, previewing or saving it,
' or by exporting to Excel. SendGrid passes grids to that form and DrawGraph rebuilds chtData from
' the checked tests and parameters. SaveForm is called first in Output and in both save routines
' so that edits on the form reach the project data before anything is written. FillProjectList
' fills cboVersion and lstTests in Project array order, and DrawGraph and Output depend on that
' order by using a list position as a Project index.
Imports C1.Win.C1Chart

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Menu Subroutines "

    Private Sub Output(ByVal outputTo As enumOutput)

        'i.e. send output to printer / print preview / or file
        'check if this is done from the editor or graph tab
        Dim e As clsExcel

        SaveForm()

        Dim frmP As New frmPrintOptions
        frmP.OutputTo = outputTo
        ' The print options dialog treats only tab index 3, the DO/BOD and Nitrogen grids tab, as
        ' a grid tab.
        frmP.IsGrid = (tabMain.SelectedIndex = 3)
        frmP.TabName = tabMain.SelectedTab.Text
        ' Cancelling returns before the printer form exists and before tabMain is hidden, so there
        ' is nothing to restore.
        If frmP.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' The dialog may change the destination, so every later branch reads the value the user
        ' picked.
        outputTo = frmP.OutputTo


        Dim Printer As New frmPrint
        Printer.Initialize(True)

        ' The tabs stay hidden while grids are resized and the chart is redrawn for output; they
        ' are shown again after all sections are added.
        tabMain.Visible = False


        'if this is on the editor grid then send the information from here directly to frmprint
        If tabMain.SelectedIndex = 1 Or frmP.optAllTabs.Checked Then

            With ThisProject.ProjectData
                Printer.AddGridContents("Sample Name and Description", "~Sample Name:~" & .Name & "|" & _
                                        "~Description:~" & .Description(0) & "|~~" & .Description(1) & "|~~" & .Description(2) & "|~~" & .Description(3) & "|" & _
                                        "~Comments:~" & .Comments & "|~DO/BOD Points:~" & .NumBodPoints & "|~Nitrogen Points:~" & _
                                        .NumNitPoints & "|", 11, 8, 0)
            End With

        End If

        If tabMain.SelectedIndex = 2 Or frmP.optAllTabs.Checked Then
            'main options screen
            With ThisProject.ProjectData
                Printer.AddGridContents("General Settings", "~Adjust for Daylight Saving Time:~" & modCommon.OnOff(.DSTAdjust) & "|~Oxygen Consumed by Nitrogen Ratio:~" & Format$(.NToNBOD, "0.00"), 2, 3, 0)
                With .Salinity
                    ' .Type runs from 0 to 3 and Choose picks the matching template, method name
                    ' and values. For example, Type 1 gives "Sample Conductivity" with Temperature
                    ' and Conductivity rows filled from .Temp and .Cond, while {3} and {4} become
                    ' empty strings.
                    Printer.AddGridContents("Salinity Correction Method", String.Format("~Method Used:~{0}" & Choose(.Type + 1, "{1}{2}{3}{4}", "|~Temperature:~{1}|~Conductivity (mg/L):~{2}{3}{4}", "|~Temperature:~{1}|~Salinity (mg/L):~{2}{3}{4}", "{1}{2}{3}|~Correction Factor:~{4}"), _
                                                                  Choose(.Type + 1, "No Correction", "Sample Conductivity", "Sample Salinity", "Correction Factor Entered"), _
                                                                  Choose(.Type + 1, "", .Temp, .Temp, ""), _
                                                                  Choose(.Type + 1, "", .Cond, "", ""), _
                                                                  Choose(.Type + 1, "", .Salinity, "", ""), _
                                                                  Choose(.Type + 1, "", "", "", .SCFUser)), 2, 3, 0)
                End With
                'other project files
                Dim OPF As String = ""
                For A As Short = 1 To NumOtherProjectFiles
                    OPF &= "~" & OtherProjectFiles(A) & "|"
                Next
                If OPF = "" Then OPF = "~None"
                ' Max keeps the value at 1 or more, so an empty list still lines up with the
                ' single "~None" entry.
                Printer.AddGridContents("Other Project Files", OPF, modCommon.Max(1, NumOtherProjectFiles), 2, 0)
                Printer.AddGridContents("Errors/Warnings", fgBounds, 1, False)

            End With

        End If

        If tabMain.SelectedIndex = 3 Or frmP.optAllTabs.Checked Then

            For A As Short = 1 To 2

                ' A = 1 selects the BOD grid and its point count, and A = 2 selects the nitrogen
                ' grid and its count.
                Dim fg As MyFlexGrid = Choose(A, fgBOD, fgNit)
                With ThisProject.ProjectData
                    ' The row count is set to the number of data points plus one header row, so
                    ' unused rows are not output. LoadForm below restores the grid afterwards.
                    fg.Rows.Count = Choose(A, .NumBodPoints, .NumNitPoints) + 1
                End With

                ' No category combo is passed, so SendGrid adds each grid once. The all-categories
                ' flag is True unless the user chose only this grid.
                SendGrid(Choose(A, "DO/BOD Data", "Nitrogen Data"), Choose(A, fgBOD, fgNit), Printer, Not frmP.optThisGrid.Checked, Nothing, 0)
            Next

            'reset the grid
            LoadForm(False, Nothing)
        End If

        If tabMain.SelectedIndex = 4 Or (frmP.optAllTabs.Checked And frmP.chkAllGraphs.Checked) Then

            With lstTests
                ' When no test is checked, the current project is checked so the graph has data.
                If .CheckedIndices.Count = 0 Then
                    ' cboVersion and lstTests hold the projects in the same order, so the current
                    ' version's index checks the matching test.
                    .ClearSelected()
                    .SetItemChecked(cboVersion.SelectedIndex, True)
                End If
            End With

            DrawGraph()
            If frmP.optThisGrid.Checked Then

                ' When only the graph is wanted, the chart is sent straight to its destination.
                ' The printer form is disposed and set to Nothing so that the final print block is
                ' skipped.
                Printer.Dispose()
                Printer = Nothing

                Select Case outputTo

                    Case enumOutput.outputExcel

                        e = New clsExcel()
                        e.ExportC1Chart(chtData, "")
                        e.Close()
                    Case enumOutput.outputPreview
                        PrintChart(chtData, True)
                    Case enumOutput.outputPrint
                        PrintChart(chtData, False)

                    Case enumOutput.outputFile
                        ' Text file output cannot hold a chart, so the user is told and nothing is
                        ' written.
                        MessageBox.Show("Cannot send chart image to a text file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Select

            Else

                ' When all tabs are output, the chart goes to Excel on its own. For any other
                ' destination it is added as an image to the same printer form as the other
                ' sections.
                If outputTo = enumOutput.outputExcel Then e = New clsExcel()
                If outputTo = enumOutput.outputExcel Then
                    e.ExportC1Chart(chtData, "Laboratory Data")
                Else
                    Printer.AddImage(chtData, "Laboratory Data")
                End If
                If outputTo = enumOutput.outputExcel Then e.Close()

            End If


        End If


        tabMain.Visible = True

        ' Printer is Nothing only after the graph-only path, which has already sent its output.
        If Not Printer Is Nothing Then
            Printer.Print(outputTo)
            Printer.Close()
            Printer.Dispose()
            Printer = Nothing
        End If

        frmP.Dispose()
        frmP = Nothing

    End Sub

    Private Sub Preferences()

        Dim frmP As New frmPreferences
        frmP.ShowDialog(Me)
        'nothing needs to be done when returning here.
    End Sub
    Private Sub SaveFile()


        Me.Cursor = Cursors.WaitCursor
        'go save.
        SaveForm()
        'if the project hasn't been saved then do a save as
        If FileName = "" Or FileName Like "LtBod*.bod" Then

            SaveFileAs()

        Else

            ' The False argument selects the normal format; SaveFileAs passes True for the DOS
            ' format. The file is added to the recent list only if the write succeeds.
            If WriteProject(FileName, False, ProgressBar, StatusBarPanelText) Then
                mru.AddFile(FileName)
            End If

        End If

        StatusBarPanelText.Text = ""
        Me.Cursor = Cursors.Default

    End Sub
    Private Sub SaveFileAs()

        With SaveFileDialog

            .DefaultExt = "BOD"
            .Filter = "LtBod Files (*.BOD)|*.bod|DOS LtBod Version 2.20 Files (*.bod)|*.bod"
            .AddExtension = True
            .ValidateNames = True

            If .ShowDialog() = DialogResult.OK Then

                ' Form edits are copied back into the project after the dialog closes and before
                ' the write.
                SaveForm()

                Select Case .FilterIndex

                    ' FilterIndex is 1-based, and 2 is the DOS version 2.20 format. The file is
                    ' written and added to the recent list, but FileName is left unchanged, so the
                    ' title below keeps the previous name.
                    Case 2

                        If WriteProject(.FileName, True, ProgressBar, StatusBarPanelText) Then
                            mru.AddFile(.FileName)

                        End If
                    Case 1

                        If WriteProject(.FileName, False, ProgressBar, StatusBarPanelText) Then
                            mru.AddFile(.FileName)
                            ' Only a save in the native format makes the new path the project's
                            ' file name for later plain saves.
                            FileName = .FileName
                        End If

                End Select

                Me.Text = "Long-Term BOD Analysis Editor - " & FileName

                StatusBarPanelText.Text = ""

            End If

        End With


    End Sub
    Private Sub SendGrid(ByVal Title As String, ByVal fg As MyFlexGrid, ByVal frm As frmPrint, ByVal AllCategories As Boolean, ByVal cboCategory As ComboBox, Optional ByVal ColShift As Short = 0)

        If AllCategories And Not cboCategory Is Nothing Then

            ' Each category except the last item in the list is selected in turn and the grid is
            ' added under a "Title--Category" heading. With four items, indices 0, 1 and 2 are
            ' sent.
            For i As Short = 0 To cboCategory.Items.Count - 2

                cboCategory.SelectedIndex = i
                Dim Title2 As String = Title & "--" & cboCategory.Text
                frm.AddGridContents(Title2, fg, ColShift, False)

            Next i

            ' The combo returns to the first category after the loop.
            cboCategory.SelectedIndex = 0

        Else

            If Not cboCategory Is Nothing Then Title &= "--" & cboCategory.Text
            frm.AddGridContents(Title, fg, ColShift, False)

        End If

    End Sub

    Private Sub DrawGraph()

        If NumProjects <> 0 Then

            'calculate the processes for all projects
            For A As Short = 1 To NumProjects
                ' Processes are recalculated for every project, not only the checked ones, before
                ' any series is built.
                Project(A - 1).CalcProcess()
            Next

            Dim cht As C1Chart = chtData

            'make sure things are selected to see the graph
            If lstParameters.CheckedItems.Count = 0 Or _
               lstTests.CheckedItems.Count = 0 Then

                ' The chart is hidden and left unbuilt when no parameter or no test is checked.
                cht.Visible = False
                Exit Sub

            Else

                cht.Visible = True

            End If

            cht.ChartArea.AxisY2.Visible = False

            ' Any checked parameter whose name contains "N" counts as a nitrogen term and shows
            ' the secondary Y axis.
            For Each o As String In lstParameters.CheckedItems
                If o Like "*N*" Then
                    cht.ChartArea.AxisY2.Visible = True
                End If
            Next

            cht.Legend.Visible = chkLegend.Checked
            ' With more than one test the legend goes below the plot, where longer "parameter @
            ' test" labels fit.
            cht.Legend.Compass = IIf(lstTests.CheckedItems.Count > 1, CompassEnum.South, CompassEnum.East)
            cht.Header.Visible = True
            cht.Header.Text = "Laboratory Data"

            cht.ChartArea.AxisY.Text = ""
            cht.ChartArea.AxisY.Min = 0
            cht.ChartArea.AxisX.Text = "Elapsed Time, days"

            'remove all and start over
            cht.ChartLabels.LabelsCollection.RemoveAll()
            cht.ChartGroups(0).ChartData.SeriesList.Clear()
            ' In C1Chart, 9999 is the hole value, so points with that Y are not drawn. The limit
            ' series below use this to break their line.
            cht.ChartGroups(0).ChartData.SetHole(9999)
            cht.ChartGroups(1).ChartData.SeriesList.Clear()

            If chkAxes.Checked Then
                ' The second chart group gets its own hole value and an untitled, rotated axis
                ' only when separate axes are turned on; otherwise every series goes into group 0.
                cht.ChartGroups(1).ChartData.SetHole(9999)
                cht.ChartArea.AxisY2.GridMajor.Visible = False
                cht.ChartArea.AxisY2.Text = ""
                cht.ChartArea.AxisY2.Rotation = RotationEnum.Rotate270
            End If

            'set the options for each graph
            'this loop only applies to the first option, until multiple graphs per page is added here.
            With GraphOptions(0)

                chtData.Footer.Text = .Footnote

                If .AutoX Then
                    chtData.ChartArea.AxisX.AutoMax = True
                    chtData.ChartArea.AxisX.AutoMin = True
                Else

                    chtData.ChartArea.AxisX.AutoMin = False
                    chtData.ChartArea.AxisX.AutoMax = False
                    chtData.ChartArea.AxisX.Min = .MinX
                    chtData.ChartArea.AxisX.Max = .MaxX

                End If

                ' AutoMin is turned off here and turned on again only for automatic Y scaling.
                ' With a manual scale, MinY and MaxY set the range instead of the zero set above.
                chtData.ChartArea.AxisY.AutoMin = False

                If .AutoY Then

                    chtData.ChartArea.AxisY.AutoMax = True
                    chtData.ChartArea.AxisY.AutoMin = True

                Else

                    chtData.ChartArea.AxisY.AutoMax = False
                    chtData.ChartArea.AxisY.Min = .MinY
                    chtData.ChartArea.AxisY.Max = .MaxY

                End If

                If .Colored_background Then
                    chtData.ChartArea.PlotArea.BackColor = SystemColors.Info
                Else
                    chtData.ChartArea.PlotArea.BackColor = SystemColors.Window
                End If


            End With

            ' Colors are indexed by parameter position B, not by test, so a parameter keeps its
            ' color across tests. Tests are told apart by line pattern.
            Dim Colors() As Color = New Color() {Color.Blue, Color.Red, Color.Green, Color.Magenta, Color.Tan, _
                                                 Color.DarkBlue, Color.DarkRed, Color.DarkGreen, Color.DarkMagenta, Color.Brown, _
                                                 Color.Cyan, Color.DarkCyan}

            'add the data there.
            Dim TestIndex As Short = -1

            For A As Short = 0 To lstTests.Items.Count - 1

                If lstTests.GetItemChecked(A) Then

                    ' TestIndex counts only checked tests. If tests 0 and 2 are checked, they get
                    ' patterns 0 and 1.
                    TestIndex += 1
                    Dim i As Short = 0

                    For B As Short = 0 To lstParameters.Items.Count - 1

                        'get the seleccion and new series if checked.
                        If lstParameters.GetItemChecked(B) Then

                            'go to the graph options section of the grid to find the settings.
                            'if monochrome then set the color to black. otherwise pick from the list.
                            Dim Left As Boolean = CStr(lstParameters.Items(B)).IndexOf("N") = -1

                            i += 1
                            Dim c As Color = IIf(GraphOptions(0).Monochrome_plots, Color.Black, Colors(B))

                            'left side only if they are both BOD terms, otherwise always go left.
                            If Left Or Not chkAxes.Checked Then
                                ' Axis titles build up as comma-separated parameter names.
                                ' Right-side names go to AxisY2 only when separate axes are on.
                                cht.ChartArea.AxisY.Text &= IIf(cht.ChartArea.AxisY.Text = "", "", ", ") & lstParameters.Items(B)
                            Else
                                cht.ChartArea.AxisY2.Text &= IIf(cht.ChartArea.AxisY2.Text = "", "", ", ") & lstParameters.Items(B)
                            End If

                            Dim sstyle As SymbolShapeEnum = IIf(Left, SymbolShapeEnum.Box, SymbolShapeEnum.Dot)
                            Dim SData As ChartDataSeries = chtData.ChartGroups(IIf(Left Or Not chkAxes.Checked, 0, 1)).ChartData.SeriesList.AddNewSeries

                            With SData

                                .Label = lstParameters.Items(B)

                                'cut off the unit from the label.
                                Dim ind As Short = .Label.IndexOf("(")
                                ' The unit is cut off at the character before "(". For "BOD
                                ' (mg/L)" the index is 4, so Substring(0, 3) gives "BOD" without
                                ' the trailing space.
                                .Label = .Label.Substring(0, ind - 1)

                                'add test label if more than one
                                If lstTests.CheckedItems.Count > 1 Then .Label &= " @ " & lstTests.Items(A)

                                With .LineStyle
                                    .Color = c
                                    ' Patterns repeat every six checked tests.
                                    .Pattern = CShort(TestIndex Mod 6)
                                End With

                                With .SymbolStyle
                                    .OutlineColor = c
                                    .Color = c
                                    .Size = 4
                                    .Shape = sstyle
                                End With


                                'get the data to plot
                                .PointData.Length = IIf(Left, Project(A).ProjectData.NumBodPoints, Project(A).ProjectData.NumNitPoints)
                                Dim cnt As Short = 0 'counter of all the points the datasets
                                ' Project(A) uses the lstTests position A, which matches the
                                ' Project array because FillProjectList fills both in the same
                                ' order.
                                For j As Short = 1 To IIf(Left, Project(A).ProjectData.NumBodPoints, Project(A).ProjectData.NumNitPoints)

                                    If Not Left Then

                                        With Project(A).ProjectData.NitPoint(j)
                                            SData.X(cnt) = .Elapsed
                                            ' The parameter position picks the field. Positions 1
                                            ' to 4 read nitrogen values, so B = 2 plots .NO3.
                                            ' Positions 0, 5, 6 and 7 are BOD-side and read as 0
                                            ' here.
                                            SData.Y(cnt) = Choose(B + 1, 0, .BOD, .NO3, .NH3, .TKN, 0, 0, 0)
                                        End With

                                    Else

                                        With Project(A).ProjectData.BodPoint(j)
                                            SData.X(cnt) = .Elapsed
                                            SData.Y(cnt) = Choose(B + 1, .BOD, 0, 0, 0, 0, .DoLab, .DoTotal, .Temp)
                                            ' For Lab DO (B = 5), a reaerated point adds a second
                                            ' point at the same elapsed time with the reaerated
                                            ' DO, so the line jumps straight up. The array is
                                            ' lengthened by one for each such point.
                                            If B = 5 And .Reaerated Then ' want the re-aerated on the dose after too
                                                SData.PointData.Length += 1
                                                cnt += 1
                                                SData.X(cnt) = .Elapsed
                                                SData.Y(cnt) = .DoReaer
                                            End If
                                        End With

                                    End If

                                    cnt += 1

                                    ' Each label shows the data point number j. It is attached to
                                    ' the series just added, at index cnt - 1, which for a
                                    ' reaerated point is the extra reaeration point.
                                    If GraphOptions(0).LabelPoints Then

                                        With chtData.ChartLabels.LabelsCollection.AddNewLabel

                                            .Text = CStr(j)
                                            .Compass = LabelCompassEnum.East
                                            .AttachMethod = AttachMethodEnum.DataIndex
                                            With .AttachMethodData
                                                .GroupIndex = IIf(Left Or Not chkAxes.Checked, 0, 1)
                                                .SeriesIndex = chtData.ChartGroups(.GroupIndex).ChartData.SeriesList.Count - 1
                                                .PointIndex = cnt - 1
                                            End With
                                            .Visible = True
                                            .Connected = False
                                            .Style.ForeColor = c

                                        End With

                                    End If

                                Next j

                            End With

                            'add the temp limits data if checked
                            Dim IsTemp As Boolean = lstParameters.Items(B) Like "Temp*"
                            Dim IsDO As Boolean = lstParameters.Items(B) Like "Lab DO*"

                            If IsTemp Or IsDO Then

                                ' Limit series always go to group 0, the left axis, in the
                                ' parameter's color.
                                SData = chtData.ChartGroups(0).ChartData.SeriesList.AddNewSeries

                                With SData
                                    .Label = IIf(IsTemp, "Temp Limits", "DO Limits")
                                    With .LineStyle
                                        .Color = c
                                        .Pattern = LinePatternEnum.DashDot
                                    End With
                                    .SymbolStyle.Shape = SymbolShapeEnum.None
                                    .PointData.Length = IIf(IsTemp, 5, 2)

                                    Dim X As Single

                                    With Project(A).ProjectData
                                        ' The limits span from time zero to the elapsed time of
                                        ' the project's last BOD point.
                                        X = .BodPoint(.NumBodPoints).Elapsed
                                    End With

                                    For k As Short = 0 To .PointData.Length - 1
                                        With IIf(IsTemp, Project(A).ProjectData.Errors.LabTemp, Project(A).ProjectData.Errors.LabDO)
                                            ' Temperature uses five points: (0,L), (X,L),
                                            ' (X,9999), (X,U), (0,U). The 9999 hole separates the
                                            ' lower line from the upper line. DO uses only the
                                            ' first two points, a lower-bound line.
                                            SData.X(k) = Choose(k + 1, 0, X, X, X, 0)
                                            SData.Y(k) = Choose(k + 1, .LBound, .LBound, 9999, .UBound, .UBound)
                                        End With
                                    Next k
                                End With
                            End If
                        End If

                    Next B

                End If

            Next A

        End If

    End Sub
#End Region

    Friend Sub FillProjectList()

        Dim A As Short

        'add the projects columns in the Overall tab
        With cboVersion
            ' cboVersion and lstTests are refilled in Project array order, which later code relies
            ' on when it uses a list index as a Project index.
            .Items.Clear()
            For A = 0 To NumProjects - 1
                .Items.Add(Project(A).ProjectData.Name)
            Next
            ' A selection is set only when there are projects, since an empty combo cannot take
            ' index 0.
            If NumProjects > 0 Then .SelectedIndex = 0
        End With

        'while we are at it, add to the project selection combobox in the grid tabs too
        With lstTests
            .Items.Clear()
            For A = 0 To NumProjects - 1
                .Items.Add(Project(A).ProjectData.Name)
            Next
        End With

        'copy the project that is selected to make a copy for editing in the objects for this screen
        ThisProject = Project(0)

        'loads the information on the EditForm for the first project
        LoadForm(False, Nothing)

        'jump to the data screen
        tabMain.SelectedIndex = 1

        'Enable the menus
        EnableMenus(True)
    End Sub


End Class
