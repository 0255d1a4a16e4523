' Copies what the user has entered on the main form into the project's data, keeps the list of
' other project files, and handles edits in the BOD and nitrogen grids. Grid edits and most grid
' context-menu commands call SaveForm and then LoadForm, so every change goes through the project
' data and CalcProcess before the grids are redrawn. In the file list, each item's Tag holds the
' full path, and its ImageIndex equals its item index in both image lists; SaveForm copies those
' paths into OtherProjectFiles. The event handlers set the project's Modified flag.
Imports C1.Win.FlexGrid

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Private Subs "

    ' Transfers the form controls to the class structure
    Private Sub SaveForm()
        ' Both guards come before anything is written, so an unsaved project keeps its data
        ' unchanged and CalcProcess is not run.
        If ThisProject Is Nothing Then Exit Sub
        With ThisProject.ProjectData
            If FileName = "" Then Exit Sub ' A default project has not been saved yet, so no sense saving

            .Name = txtProjName.Text
            .Description(0) = txtProjDesc1.Text
            .Description(1) = txtProjDesc2.Text
            .Description(2) = txtProjDesc3.Text
            .Description(3) = txtProjDesc4.Text
            .Comments = txtProjComments.Text

            ' sRow and sCol are handed to GetCell on every read and are never stepped directly
            ' except at the column skips below, so the order of the reads must follow the grid's
            ' column order.
            Dim sRow As Short = 1
            Dim sCol As Short
            Dim strCell As String
            Dim sLast As Short
            ' To find the number of data points from the BOD grid,
            ' start at the last row and search for the first non-blank cell,
            ' then clears the data array and then resizes the data array. We
            ' do not start at row 1 as the user may add new data to the -midle-
            ' of the list for calculating things like growth rate.
            With fgBOD
                .FinishEditing()
                ThisProject.ProjectData.NumBodPoints = 0
                ' Scans from the bottom up so that blank rows in the middle still count as points.
                ' For example, with rows 1 to 9 and the last filled first cell in row 6,
                ' NumBodPoints becomes 6. If no row has data, the count stays 0, the old array is
                ' kept and no points are read.
                For sLast = .Rows.Count - 1 To 1 Step -1
                    strCell = .GetCell(sLast, 1, Nothing, False)
                    If Not strCell Is Nothing Then
                        ThisProject.ProjectData.NumBodPoints = sLast
                        ' An array bound of sLast gives slots 0 to sLast; slot 0 is never filled
                        ' because points are 1-based. Because the array is new, every field starts
                        ' at its default.
                        ThisProject.ProjectData.BodPoint = New clsProject.structBodPoint(sLast) {}
                        Exit For
                    End If
                Next sLast
            End With
            Dim sPoint As Short
            For sPoint = 1 To .NumBodPoints
                With .BodPoint(sPoint)
                    sCol = 1
                    If ThisProject.ProjectData.DataTypeBOD = clsProject.enumDataType.StandardLab Then
                        ' A cell that neither format can read still gets a fixed placeholder date,
                        ' so every point has a DateTime.
                        strCell = fgBOD.GetCell(sRow, sCol, Nothing, False) ' Column 1 = DateTime
                        ' In the invariant culture "03/04/95 14:30" parses as 4 March 1995 14:30,
                        ' with two-digit years taken as 1930 to 2029. IsDate is used only when
                        ' this exact format fails.
                        If Date.TryParseExact(strCell, "MM/dd/yy HH:mm", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, .DateTime) Then
                            ' The grid shows dates month first, whatever the locale.
                        ElseIf IsDate(strCell) Then
                            .DateTime = strCell
                        Else
                            .DateTime = "01/01/2000 00:00"
                        End If

                        .Temp = Val(fgBOD.GetCell(sRow, sCol, Nothing, False)) ' Column 2 = Spec TEMP
                        .DoLab = Val(fgBOD.GetCell(sRow, sCol, Nothing, False)) ' Column 3 = DO Lab
                        ' When column 4 is empty, Reaerated keeps its default of False from the
                        ' freshly allocated array.
                        If fgBOD.GetData(sRow, sCol) Is Nothing Then
                            ' column 4 is empty and we can just advance down two, skipping it and column 5
                            sCol += 1
                        Else
                            .Reaerated = CStr(fgBOD.GetCell(sRow, sCol, Nothing, False)).ToUpper = "YES" ' Column 4 = Reaeration Y/N
                        End If
                        .DoReaer = Val(fgBOD.GetCell(sRow, sCol, Nothing, False)) ' Column 5 = DO Reaer
                        ' This reads the ShowProcessed value already stored in the project, not
                        ' the checkbox, which is copied only further down. The skip therefore
                        ' follows the column layout the grid was last loaded with.
                        If ThisProject.ProjectData.ShowProcessed Then sCol += 3 ' Skip expected, delta 1, and delta 2 values
                    Else
                        .Elapsed = Val(fgBOD.GetCell(sRow, sCol, Nothing, False)) ' Column 2 = Day
                        .BOD = Val(fgBOD.GetCell(sRow, sCol, Nothing, False)) ' Column 3 = BOD
                    End If
                    .Initials = fgBOD.GetCell(sRow, sCol, Nothing, False)
                    ' This is the only read that passes True, and it is the last read for the row.
                    .Remarks = fgBOD.GetCell(sRow, sCol, Nothing, True)
                    ' BOD fields cannot be null, since we get null reference errors reading them
                    If .Initials Is Nothing Then .Initials = ""
                    If .Remarks Is Nothing Then .Remarks = ""
                End With
            Next sPoint

            ' To find the number of data points from the Nitrogen grid,
            ' start at the last row and search for the first non-blank cell,
            ' then clears the data array and then resizes the data array.
            With fgNit
                .FinishEditing()
                ThisProject.ProjectData.NumNitPoints = 0
                For sNitLast As Short = .Rows.Count - 1 To 1 Step -1
                    strCell = .GetCell(sNitLast, 1, Nothing, False)
                    If Not strCell Is Nothing Then
                        ThisProject.ProjectData.NumNitPoints = sNitLast
                        ThisProject.ProjectData.NitPoint = New clsProject.structNitPoint(sNitLast) {}
                        Exit For
                    End If
                Next sNitLast
            End With

            ' The row counter is set back to the first data row for the second grid.
            sRow = 1
            For sNitPoint As Short = 1 To .NumNitPoints
                With .NitPoint(sNitPoint)
                    sCol = 1
                    ' The first cell is read once, before the data-type test, so both branches can
                    ' use it: as a date for lab data, or as the elapsed value otherwise.
                    strCell = fgNit.GetCell(sRow, sCol, Nothing, False)
                    If ThisProject.ProjectData.DataTypeNit = clsProject.enumDataType.StandardLab Then
                        If Date.TryParseExact(strCell, "MM/dd/yy HH:mm", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, .DateTime) Then
                            ' The grid shows dates month first, whatever the locale.
                        ElseIf IsDate(strCell) Then
                            .DateTime = strCell
                        Else
                            .DateTime = "01/01/2000 00:00"
                        End If
                        .TKN = Val(fgNit.GetCell(sRow, sCol, Nothing, False)) ' Column 2
                        .NH3 = Val(fgNit.GetCell(sRow, sCol, Nothing, False)) ' Column 3
                        .NO3 = Val(fgNit.GetCell(sRow, sCol, Nothing, False)) ' Column 4
                        If ThisProject.ProjectData.ShowProcessed Then sCol += 3 ' Skip expecteds, delta 1, delta 2
                    Else
                        .Elapsed = Val(strCell)
                        .BOD = Val(fgNit.GetCell(sRow, sCol, Nothing, False))
                    End If
                    .Initials = fgNit.GetCell(sRow, sCol, Nothing, False)
                    .Remarks = fgNit.GetCell(sRow, sCol, Nothing, True)
                    ' Nit fields cannot be null, since we get null reference errors reading them
                    If .Initials Is Nothing Then .Initials = ""
                    If .Remarks Is Nothing Then .Remarks = ""
                End With
            Next sNitPoint

            .ShowProcessed = chkShowProcessed.Checked

            .DSTAdjust = chkDST.Checked ' Adjust the time for DST (only valid for the old 1995 data)

            ' Save the salinity settings into the Salinity structure
            If Me.optSampleSalinityMeasurement.Checked = True Then .Salinity.Type = clsProject.enumSalinityType.Salinity
            If Me.optSampleConductivityMeasurement.Checked = True Then .Salinity.Type = clsProject.enumSalinityType.Conductivity
            If Me.optEnterCorrectionFactorDirectly.Checked = True Then .Salinity.Type = clsProject.enumSalinityType.Factor
            If Me.chkSalinity.Checked = False Then .Salinity.Type = clsProject.enumSalinityType.None
            ' The temperature is always stored. The one concentration box is routed to SCFUser,
            ' Salinity or Cond. The Else branch also catches the case where no option button is
            ' checked.
            With .Salinity
                .Temp = Val(txtTemperature.Text)
                If Me.optEnterCorrectionFactorDirectly.Checked = True Then
                    .SCFUser = Val(txtConcentration.Text)
                ElseIf Me.optSampleSalinityMeasurement.Checked = True Then
                    .Salinity = Val(txtConcentration.Text)
                Else
                    .Cond = Val(txtConcentration.Text)
                End If
            End With

            ' Val reads leading digits and ignores the rest, so "12abc" gives 12 and "abc" gives
            ' 0; neither throws.
            .MaxGridRows = Val(txtMaxRows.Text)
            .NtoNBOD = Val(txtNtoNBOD.Text)
            ' Load Bounds DateGrid into the Errors structure
            With fgBounds
                sRow = 1
                With ThisProject.ProjectData.Errors
                    With .LabDO
                        ' Unlike Val, CSng throws InvalidCastException on text such as "abc", and
                        ' that exception ends SaveForm here. The three blocks read in order, so
                        ' the bounds grid rows must be DO, temperature and duration.
                        .LBound = CSng(fgBounds.GetCell(sRow, 1, Nothing, False))
                        .UBound = CSng(fgBounds.GetCell(sRow, 2, Nothing, True))
                    End With

                    With .LabTemp
                        .LBound = CSng(fgBounds.GetCell(sRow, 1, Nothing, False))
                        .UBound = CSng(fgBounds.GetCell(sRow, 2, Nothing, True))
                    End With

                    With .Duration
                        .LBound = CSng(fgBounds.GetCell(sRow, 1, Nothing, False))
                        .UBound = CSng(fgBounds.GetCell(sRow, 2, Nothing, True))
                    End With
                End With
            End With

            NumOtherProjectFiles = Me.lvFileList.Items.Count
            ' The array is resized to the item count so that indexes 1 to the count are available;
            ' slot 0 is unused. An empty list leaves one unused slot and the loop does not run.
            ReDim OtherProjectFiles(NumOtherProjectFiles)
            Dim sFile As Short
            For sFile = 1 To NumOtherProjectFiles
                ' The Tag holds the full path, not the displayed text, which may be only the file
                ' name.
                OtherProjectFiles(sFile) = CStr(lvFileList.Items(sFile - 1).Tag)
            Next sFile

            ' Runs after every field has been copied, so the calculations see the new grid data
            ' and settings.
            ThisProject.CalcProcess()
        End With
    End Sub

#Region " Other Project Files "

    Private Sub AddOtherFile(ByRef strFile As String)
        Dim sIndex As Short
        ' The count before the add is the new item's index, and it is also the index its images
        ' get in both image lists.
        sIndex = lvFileList.Items.Count

        ' Load the file's large and small icons
        Dim obj As Icon
        obj = ExtractIcon.GetIcon(strFile, False)
        If obj Is Nothing Then Exit Sub
        ' The bitmap is made before the icon handle is released by DisposeIcon.
        Dim bIcon As Bitmap = Bitmap.FromHicon(obj.Handle)
        ilLargeIcons.Images.Add(bIcon)
        ExtractIcon.DisposeIcon(obj)
        obj = ExtractIcon.GetIcon(strFile, True)
        If obj Is Nothing Then
            ' If the small icon cannot be loaded, the large one just added is removed, so both
            ' image lists keep the same count as the items.
            ilLargeIcons.Images.RemoveAt(ilLargeIcons.Images.Count - 1)
            Exit Sub
        End If
        bIcon = Bitmap.FromHicon(obj.Handle)
        ilSmallIcons.Images.Add(bIcon)
        ExtractIcon.DisposeIcon(obj)

        Dim sFileName As String
        Dim sep As Short
        If lvFileList.View = View.LargeIcon Then
            ' In large icon view, show only the file name without its path.
            sep = InStrRev(strFile, "\")
            ' InStrRev gives the 1-based position of the last backslash, which is the 0-based
            ' start of the name. For "C:\data\run.txt" it returns 8, and Substring(8) gives
            ' "run.txt". With no backslash it returns 0 and the whole string is kept.
            sFileName = strFile.Substring(sep)
        Else
            sFileName = strFile
        End If

        lvFileList.Items.Add(sFileName)
        With lvFileList.Items(sIndex)
            .Tag = strFile
            .ImageIndex = sIndex
        End With
    End Sub

    Private Sub AddOtherFiles()
        With OpenFileDialog
            .Filter = "All files (*.*)|*.*"
            .CheckFileExists = True
            .Multiselect = True
            If .ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' A cancelled dialog returns here, so nothing is added and the project is
            ' not marked modified.
            If .FileNames.Length = 0 Then Exit Sub
            Dim s As Short
            For s = 0 To UBound(.FileNames)
                ' Dir returns an empty string for a path that is not found, so files deleted after
                ' being picked are skipped.
                If Dir(.FileNames(s)) <> "" Then AddOtherFile(.FileNames(s))
            Next s
        End With
        ' This is reached only after the dialog returns OK.
        ThisProject.ProjectData.Modified = True
    End Sub

    Private Sub lvFileList_DoubleClick(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles lvFileList.DoubleClick
        OpenOtherFiles()
    End Sub

    Private Sub lvFileList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFileList.DragDrop
        ' The drag-enter handler accepts any drag, so data that is not a file drop is filtered out
        ' here.
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Exit Sub
        Dim Files() As String
        Files = e.Data.GetData(DataFormats.FileDrop)
        Dim sFile As Short
        Try
            For sFile = 0 To UBound(Files)
                AddOtherFile(Files(sFile))
            Next sFile
            ' This is set only if every dropped file was handled without an exception. Files added
            ' before a failure stay in the list.
            ThisProject.ProjectData.Modified = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub lvFileList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFileList.DragEnter
        ' Always offers Copy, so the cursor shows a drop is allowed for any data.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub lvFileList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvFileList.KeyUp
        If e.KeyCode = Keys.Enter Then OpenOtherFiles()
    End Sub

    Private Sub mnuOtherOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOtherOpen.Click, mnuOtherAdd.Click, mnuOtherRemove.Click
        ' The three menu items share this handler and are told apart by their captions. Like with
        ' * matches the word anywhere, and Open is tested first, then Add, then Remove.
        Dim s As String = CType(sender, ToolStripMenuItem).Text
        If s Like "*Open*" Then
            OpenOtherFiles()
            Exit Sub
        End If
        If s Like "*Add*" Then
            AddOtherFiles()
            Exit Sub
        End If
        If s Like "*Remove*" Then
            RemoveOtherFiles()
            Exit Sub
        End If
    End Sub

    Private Sub OpenOtherFiles()
        ' Acts only when exactly one item is selected; zero or several selections do nothing.
        If lvFileList.SelectedItems.Count <> 1 Then Exit Sub
        Dim sFile As String = CStr(lvFileList.SelectedItems(0).Tag)
        If Dir(sFile) = "" Then
            MessageBox.Show("The file " & sFile & " could not be found; it must have been moved, deleted, or renamed. " & _
                "You should remove the file from the list.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The list is disabled while the file is being opened, so it cannot trigger another open
        ' in the meantime.
        lvFileList.Enabled = False
        Try
            OpenWithViewer(sFile)
        Catch ex As Exception
            MessageBox.Show("No program is associated with this file extension. Attempting to open with WordPad.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The path is wrapped in quotes so that paths containing spaces reach WordPad as one
            ' argument.
            Shell("write.exe """ & sFile & """", AppWinStyle.NormalFocus)
        End Try

        lvFileList.Enabled = True
    End Sub

    Private Sub RemoveOtherFiles()
        With lvFileList
            Dim s As Short
            ' Remove the name and image (if large and small icons exist)
            For s = .SelectedItems.Count - 1 To 0 Step -1
                Dim sItem As Short = CShort(.SelectedItems(s).Index)
                .Items.RemoveAt(sItem)
                ilLargeIcons.Images.RemoveAt(sItem)
                ilSmallIcons.Images.RemoveAt(sItem)
            Next s

            ' ReIndex the items
            For s = 0 To .Items.Count - 1
                ' After removals, the images shift down with the items. For example, if item 1 of
                ' 4 is removed, the old item 2 moves to index 1 and still has ImageIndex 2, so it
                ' is reset to 1.
                .Items(s).ImageIndex = s
            Next s
        End With

        ThisProject.ProjectData.Modified = True
    End Sub

    Private Sub tbProjectFiles_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tbProjectFiles.ItemClicked
        Dim sChar As Short
        ' The toolbar buttons are told apart by their Tag strings; an unknown tag does nothing.
        Select Case e.ClickedItem.Tag
            Case "Add"
                AddOtherFiles()
            Case "Remove"
                RemoveOtherFiles()
            Case "Open"
                OpenOtherFiles()
            Case "LgIcons"
                With lvFileList
                    Dim sFile As Short
                    For sFile = 0 To .Items.Count - 1
                        With .Items(sFile)
                            sChar = InStrRev(CStr(.Tag), "\")
                            ' When the Tag has no backslash, sChar is 0 and Substring(0) would
                            ' also give the whole path, so IIf evaluating both branches does no
                            ' harm.
                            .Text = IIf(sChar = 0, .Tag, CType(.Tag, String).Substring(sChar))
                        End With
                    Next sFile
                    .View = View.LargeIcon
                End With
            Case "SmIcons"
                With lvFileList
                    Dim sFile As Short
                    For sFile = 0 To .Items.Count - 1
                        With .Items(sFile)
                            ' The small-icon and list views show the full path, matching what
                            ' AddOtherFile shows in views other than large icon.
                            .Text = CStr(.Tag)
                        End With
                    Next sFile
                    .View = View.SmallIcon
                End With
            Case "List"
                With lvFileList
                    Dim sFile As Short
                    For sFile = 0 To .Items.Count - 1
                        With .Items(sFile)
                            .Text = CStr(.Tag)
                        End With
                    Next sFile
                    .View = View.List
                End With
            Case "Details"
                ' Details keeps whatever text the items already have.
                lvFileList.View = View.Details
        End Select
    End Sub

#End Region


    ''' <summary>
    ''' Checks data rows only, skipping header row 0, and returns True at the first cell that is
    ''' empty or only spaces. A grid with no data rows returns False.
    ''' </summary>
    Private Function HasBlankCell(ByVal fg As MyFlexGrid, ByVal col As Short) As Boolean
        Dim r As Short
        For r = 1 To fg.Rows.Count - 1
            If Trim(fg(r, col)) = "" Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' This handler and the three after it have no Handles clause, so they run only for controls
    ''' attached to them with AddHandler.
    ''' </summary>
    Private Sub Controls_AfterEdit(ByVal sender As Object, _
                  ByVal e As C1.Win.FlexGrid.RowColEventArgs)
        ' When the user enters some text, we know the form has been modified
        ErrorProvider.SetError(CType(sender, Control), "")
        ThisProject.ProjectData.Modified = True
    End Sub

    Private Sub Controls_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the user checks a box, we know the form has been modified
        ThisProject.ProjectData.Modified = True
    End Sub

    Private Sub Controls_KeyPress(ByVal sender As Object, _
                      ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' When the user enters some text, we know the form has been modified
        ErrorProvider.SetError(CType(sender, Control), "")
        ThisProject.ProjectData.Modified = True
    End Sub

    Private Sub Controls_Validated(ByVal sender As Object, _
                   ByVal e As System.EventArgs)
        ' If the control has been fixed and validated,
        ' then there is no error to display
        ErrorProvider.SetError(CType(sender, Control), "")
    End Sub

    ''' <summary>
    ''' Any menu command that changes cell contents or rows is pushed through the project data and
    ''' redrawn at once. Other menu types change nothing.
    ''' </summary>
    Private Sub fg_AfterContextMenu(ByVal sender As Object, ByVal e As ContextMenuEventArgs) Handles fgBOD.AfterContextMenu, fgNit.AfterContextMenu
        Select Case e.ContextMenuType
            Case ContextMenuEventArgs.ContextMenuTypeEnum.Fill, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.Cut, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.Paste, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.Delete, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.Replace, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.Add, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.Multiply, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.Series, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.AppendRows, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.InsertRows, _
                 ContextMenuEventArgs.ContextMenuTypeEnum.DeleteRows
                ThisProject.ProjectData.Modified = True
                SaveForm()
                LoadForm(False, Nothing)
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' After the save-and-reload round trip, the cursor is put back on the edited cell and the grid
    ''' gets focus again.
    ''' </summary>
    Private Sub fg_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.FlexGrid.RowColEventArgs) Handles fgBOD.AfterEdit, fgNit.AfterEdit
        SaveForm()
        LoadForm(False, Nothing)
        Dim fg As MyFlexGrid = CType(sender, MyFlexGrid)
        fg.Row = e.Row
        fg.Col = e.Col
        fg.Focus()
    End Sub

    ''' <summary>
    ''' Handles only the BOD grid. With the icon aligned middle-left and padded by minus its own
    ''' width, the error icon is drawn inside the editor's left edge instead of outside it.
    ''' </summary>
    Private Sub fg_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.FlexGrid.RowColEventArgs) Handles fgBOD.SetupEditor
        Dim oControl As Control = CType(sender, MyFlexGrid).Editor
        With ErrorProvider
            .SetIconAlignment(oControl, ErrorIconAlignment.MiddleLeft)
            .SetIconPadding(oControl, -.Icon.Width)
            .SetError(oControl, "")
        End With
    End Sub

    ''' <summary>
    ''' Handles only the BOD grid, and picks the rule from the column heading and type.
    ''' </summary>
    Private Sub fg_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.FlexGrid.ValidateEditEventArgs) Handles fgBOD.ValidateEdit
        Dim oControl As Control = CType(sender, MyFlexGrid).Editor
        Dim fg As MyFlexGrid = CType(sender, MyFlexGrid)
        Dim strHeading As String
        strHeading = fg(0, e.Col)
        ' Line feeds in a multi-line heading become spaces, so the Like test and the error message
        ' read it as one line.
        strHeading = strHeading.Replace(vbLf, " ")
        Dim strError As String = ""
        If strHeading Like "*Date*" Then
            strError = IIf(Not IsDate(oControl.Text), "You must enter date as mm/dd/yy hh:mm", "")
        Else
            If fg.Cols(e.Col).ComboList <> "" Or fg.Cols(e.Col).DataType Is GetType(String) Then
                strError = ""
            Else
                ' Val gives 0 for text like "abc", so non-numeric entries fail along with zero and
                ' negative numbers, while "5kg" reads as 5 and passes.
                strError = IIf(Val(oControl.Text) <= 0, "You must enter a positive number", "")
            End If
        End If
        If strError = "" Then
            ' No errors, show the validated control and reset the text
            ErrorProvider.SetError(oControl, strError)
            oControl.Text = oControl.Text.Replace(vbCrLf, "")
            ' Accept the edit
            e.Cancel = False
        Else
            ' Validation failed, reset the user's text
            ErrorProvider.SetError(oControl, strError & " for " & vbCrLf & strHeading & " - press ESC to cancel edit")
            ' Stop editing with bad data
            e.Cancel = True
            ' Setting Cancel keeps the editor open, and the text is cleared so the user starts
            ' over.
            oControl.Text = ""
        End If
        fg = Nothing
        ' This is set even when validation fails.
        ThisProject.ProjectData.Modified = True
    End Sub
#End Region ' Private Sub

End Class
