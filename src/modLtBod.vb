Imports System.Drawing.Printing
Imports System.IO

Module modLtBod

    Friend Const REGAPP As String = "LTBOD" 'name used in registry of saved settings
    Friend Const VERSION_DATE As String = "11/01/2022" 'date displayed in About Box
    Friend Const VERSION As String = "4.00" 'Version to write to SAG file
    Friend Const Dashes As String = "- - -"
    Friend Const InvalidExcelChars As String = ":\/?[]"
    Friend Const FontScaleFactor As Single = 1 'scale of chart fonts in charts exported to Excel

    Friend Introduction As String
    Friend ManualFileTALVONOR As String
    Friend ManualFileEPA As String
    Friend ManualFileStdMethods As String
    Friend ManualFileNCDENR As String
    Friend WorksheetFile1 As String
    Friend WorksheetFile2 As String
    Friend WorksheetFile3 As String
    Friend WorksheetFile4 As String
    Friend VersionFile As String

    Public PageSettings As PageSettings 'Values for the page setup dialog
    Public PrinterSettings As PrinterSettings 'Object containing current printer information
    Public OutputTo As enumOutput 'Location where output is going

    Friend WithEvents Updates As New clsUpdates("LtBod", "www.updates.example")
    Friend UpdateLocation As String
    Friend AutoUpdates As Boolean
    Friend ShutdownCommandline As String = ""

    Friend NumProjects As Integer 'Number of WST records in this SAG file. Each WST record represents a Project.
    Friend Project() As clsProject 'Each item is one Project (one WST record)
    Friend ThisProject As clsProject 'Project Data for the currently selected project (one WST record)
    Friend FileName As String 'name of the SAG file
    Friend FileIsLegacy As Boolean 'True if file was opened or saved in a legacy SAG file

    'Other Project Files 
    Friend NumOtherProjectFiles As Integer 'Number of other project files (not including this one)
    Friend OtherProjectFiles() As String 'list of other project files (first item has index 1)

    'Pointers to Other Forms
    Friend ThisFrmMain As frmMain  'frmMNgr form that starts the program

    ''' <summary>
    ''' Four entries, indexed by enumGraphOptions: data, standard, advanced and MDL student curve graphs.
    ''' </summary>
    Public GraphOptions(3) As GraphOptionsStruct

    Friend Structure GraphOptionsStruct 'Options for displaying graphs of various types
        Dim Display_flyovers As Boolean
        Dim Colored_background As Boolean
        Dim Monochrome_plots As Boolean
        Dim ForceMinYZero As Boolean
        Dim LabelPoints As Boolean
        Dim SupressOtherComponents As Boolean
        Dim AutoX As Boolean
        Dim MinX As Double 'fixed axis minima
        Dim MaxX As Double 'fixed axis maxima
        Dim AutoY As Boolean
        Dim MinY As Double 'fixed axis minima
        Dim MaxY As Double 'fixed axis maxima
        Dim Footnote As String  'fixed axis footnote
    End Structure

    Public Enum enumGraphOptions
        DataGraph = 0 'options for data graph
        StdGraph = 1  'options for standard graph
        AdvGraph = 2  'options for advanced graphs
        MDLStudentCurveGraph = 3 'options for MDL student curve graphs
    End Enum

    Public Enum enumOutput
        outputPreview = 0
        outputPrint = 1
        outputExcel = 2
        outputFile = 3
        outputNone = 4
    End Enum

    ''' <summary>
    ''' Program starts in Main, which just shows the manager form.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Main()

        ' Mono's Form would rescale each form at load by its own font's measure against the
        ' designer's AutoScaleBaseSize, by a different ratio in width and height; this keeps the
        ' forms as designed (Windows does not read the variable).
        Environment.SetEnvironmentVariable("MONO_MWF_SCALING", "disable")

        'Set error handler
        If Not Debugger.IsAttached Then
            ' The handler is added only without a debugger, so unhandled UI exceptions still break
            ' in the debugger.
            AddHandler Application.ThreadException, AddressOf OnThreadException
        End If

        Dim Dlg As frmSplash
        Application.EnableVisualStyles() 'Enable Windows XP style icons, menus, etc

        'Display a splash screen:
        Dlg = New frmSplash
        Dlg.Show()
        ' DoEvents lets the splash screen paint before Initialize blocks the UI thread.
        Application.DoEvents()

        'create FrmMain:
        ThisFrmMain = New frmMain
        ThisFrmMain.Initialize()

        'hide SplashScreen:
        Dlg.Close()

        'show FrmMain:
        ThisFrmMain.ShowDialog()

    End Sub

#Region "File Reading and Writing---------------------------------------------------"

    ''' <summary>
    ''' Writes LtBod information for one project to file (a SAG file)
    ''' </summary>
    ''' <returns>true if function completed successfully</returns>
    ''' <remarks></remarks>
    Friend Function WriteVersion(Optional ThisFileName As String = "", Optional VersionNum As Integer = -1,
                                 Optional ProgressBar As ProgressBar = Nothing, Optional Version2 As Boolean = False,
                                 Optional ActiveNum As Integer = 0) As Boolean
        ' File is Static because a save is spread over several calls. The call with a file name
        ' opens the file and writes the header, calls with "" and an index append one project
        ' each, and the call with VersionNum = -1 writes the trailer and closes it. Calls out of
        ' that order write to whatever number File still holds.
        Static File As Integer 'file number is kept between calls
        If Version2 Then
            File = FreeFile()
            FileOpen(File, ThisFileName, OpenMode.Output)
            Dim Result As Boolean = Project(VersionNum).WriteModelData(File, Version2, ProgressBar)
            FileClose(File)
            Return Result
        Else
            If VersionNum = -1 Then
                WriteLine(File, "")
                WriteLine(File, "")
                ' Trailer layout: two blank lines, the count with its remark, one blank line, then
                ' one name per line. ReadProject reads it back field by field in this exact order.
                WriteLine(File, NumOtherProjectFiles, " = Other Project Files")
                WriteLine(File, "")
                For i As Integer = 1 To NumOtherProjectFiles
                    WriteLine(File, OtherProjectFiles(i))
                Next
                FileClose(File)
            ElseIf ThisFileName <> "" Then
                File = FreeFile()
                FileOpen(File, ThisFileName, OpenMode.Output)
                WriteLine(File, "PROJECT: ", "Multi-test project")
                WriteLine(File, "DATE: ", Format(Date.Now, "MM-dd-yyyy"))
                WriteLine(File, VERSION, " = LtBod Version Number")
                WriteLine(File, VersionNum, " = Number of Tests That Follow")
                ' This line is read back only when the file's version is 4 or higher, so older
                ' files keep ActiveVersion at its passed-in value.
                WriteLine(File, ActiveNum, " = Active Model Version") '(added in version 4.0)
                WriteLine(File, "") 'additional codes can go here...
            ElseIf Not Project(VersionNum).WriteModelData(File, Version2, ProgressBar) Then
                Return False
            End If
            Return True
        End If

    End Function

    ''' <summary>
    ''' Writes LtBod information for all projects to file (a SAG file)
    ''' </summary>
    ''' <returns>true if function completed successfully</returns>
    ''' <remarks></remarks>
    Friend Function WriteProject(ThisFileName As String, Optional Version2 As Boolean = False, Optional ProgressBar As ProgressBar = Nothing,
                                 Optional StatusbarPanel As ToolStripLabel = Nothing, Optional ActiveProject As Integer = 0) As Boolean
        Dim File As Integer
        If Version2 Then
            ' A version 2.1 file holds a single test, so only ThisProject is written, and the file
            ' is then marked legacy.
            If MessageBox.Show("LtBod Version 2.1 has fewer features than Version 4.00 and this may cause the two programs to compute different results." &
                                IIf(NumProjects = 1, "", " In addition, only the current test in this project (" & ThisProject.ProjectData.Name & ") can be saved.") & vbCr & vbCr &
                                "Do you want to continue?",
                                 "Save Project", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then Return False
            File = FreeFile()
            FileOpen(File, ThisFileName, OpenMode.Output)
            If StatusbarPanel IsNot Nothing Then
                StatusbarPanel.Text = String.Format("Saving version ""{0}"" to legacy file {1}...", ThisProject.ProjectData.Name, FileName)
            End If
            If Not ThisProject.WriteModelData(File, Version2, ProgressBar) Then
                FileClose(File)
                Return False
            End If
            FileClose(File)
            FileIsLegacy = True
        Else
            ' Saving in the current format over a legacy file asks first. Cancelling returns False
            ' before anything is written.
            If FileIsLegacy AndAlso MessageBox.Show("The legacy file called " & FileName &
                                                    " is about to be upgraded to the current version. " & vbCr & vbCr &
                                                    "Are you sure you want to continue?", "Notice", MessageBoxButtons.OKCancel,
                                                    MessageBoxIcon.Exclamation) = DialogResult.Cancel Then Return False
            'Write first project to file, saying how many more follow:
            WriteVersion(ThisFileName, NumProjects, ProgressBar, False, ActiveProject)

            'Now write all projects to file:
            For i As Integer = 0 To NumProjects - 1
                If StatusbarPanel IsNot Nothing Then
                    StatusbarPanel.Text = String.Format("Saving version ""{0}"" to {1}...", Project(i).ProjectData.Name, FileName)
                End If
                If Not WriteVersion("", i, ProgressBar) Then Return False
            Next
            'Write other terminating data to file:
            WriteVersion("", -1, ProgressBar)
            FileIsLegacy = False
        End If
        ' FileName is updated only after a successful save, so the status text above still shows
        ' the previous name.
        FileName = ThisFileName 'project name is set to the file it was last saved in
        Return True
    End Function

    ''' <summary>
    ''' Reads LtBod project data from file (a SAG file)
    ''' </summary>
    ''' <param name="ThisFileName"></param>
    ''' <param name="AddVersions">If True, then data read in from this file are appended to a previous list, including a "reset project" command. If False, project data
    ''' from other versions are overwritten.(Optional, Default False)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ReadProject(ThisFileName As String, Optional ProgressBar As ProgressBar = Nothing,
                                Optional StatusBarPanel As ToolStripStatusLabel = Nothing,
                                    Optional AddVersions As Boolean = False,
                                    Optional ByRef ActiveVersion As Integer = 0) As Boolean
        'if AddVersions is True, then the version is incremented by the number of versions loaded, starting with this number,
        ' the active version may also be increased
        ' the number of projects in this current file is incremented,
        '  and the other project files indicated in the loaded file are ignored

        If Not My.Computer.FileSystem.FileExists(ThisFileName) Then ErrorMsg("The specified file was not found: " & ThisFileName, Nothing) : Return False

        'get filename to compare data read in with that specified
        If Not AddVersions Then FileName = ThisFileName

        'open file
        Dim File As Integer = FreeFile()
        Dim Line As String = ""
        Dim VersionStr As String = ""
        Dim NumProjectsStr As String = ""
        Try
            FileOpen(File, ThisFileName, OpenMode.Input)

            'read lines (dummy)
            'first line is blank:
            Input(File, Line)
            '(second line has LtBod PROJECT: field
            Input(File, Line)
            'third line has Project date, but also needs to be read in here:
            Input(File, Line)
            'third line is blank:
            Input(File, Line)
            ' Input reads one comma-delimited field per call, not one line. The four reads above
            ' take the two fields of the PROJECT line and the two of the DATE line written by
            ' WriteVersion, so the version number is the next field.
            Input(File, VersionStr)
            'next line is remark:
            Input(File, Line)

            Dim Version As Double = Val(VersionStr)

            'First check if file is the older type, with only 1 project per file and other information at
            ' the bottom of the version-to-use section:
            If Version < 3 Then
                ' Version < 3 files hold one project starting at the top. Reopening restarts
                ' reading from the first field, so ReadModelData sees the whole file.
                FileClose(File)
                FileOpen(File, ThisFileName, OpenMode.Input)

                'Increment number of projects only if not adding versions:
                If AddVersions Then
                    NumProjects += 1
                    ReDim Preserve Project(NumProjects - 1)
                Else
                    NumProjects = 1
                    ReDim Project(0)
                    NumOtherProjectFiles = 0
                End If
                If StatusBarPanel IsNot Nothing Then StatusBarPanel.Text = String.Format("Loading legacy test from {0}...", ThisFileName)
                'Read in Project Information
                Project(NumProjects - 1) = New clsProject
                If Not Project(NumProjects - 1).ReadModelData(File, ProgressBar) Then FileClose(File) : Return False

                If AddVersions Then CheckDuplicateName() 'make sure unique name is used

                'In this old style of file (version<3) the EOF is immediately after the project data
            Else
                Input(File, NumProjectsStr)
                'Next is blank line:
                Input(File, Line)

                If Version >= 4 Then
                    'Next line has the active version (skip remark after):
                    Dim ActiveVersionStr As String = ""
                    Input(File, ActiveVersionStr)
                    Input(File, Line)
                    If IsNumeric(ActiveVersionStr) Then ActiveVersion = CInt(Val(ActiveVersionStr))
                End If

                ' Consumes the blank line that ends the header, so the next read starts at the
                ' first project's data.
                Input(File, Line)
                ' When appending, the trailer of this file is never read, so its other project
                ' file list is ignored and the current one is kept.
                If AddVersions Then 'read in additional versions as supplemental to what is already in this object
                    Dim NumProjectsToAdd As Integer = CInt(Val(NumProjectsStr))
                    ReDim Preserve Project(NumProjects + NumProjectsToAdd - 1)
                    For i As Integer = NumProjects To NumProjects + NumProjectsToAdd - 1
                        If StatusBarPanel IsNot Nothing Then StatusBarPanel.Text = $"Loading test {i + 1} or {Project.Length} from {ThisFileName}..."

                        Project(i) = New clsProject
                        If Not Project(i).ReadModelData(File, ProgressBar) Then FileClose(File) : Return False
                        'increment number of projects, so CheckDuplicateName checks the test just read
                        NumProjects += 1
                        CheckDuplicateName() 'make sure unique name is used
                    Next
                Else 'read all data in from this file, discarding the other projects if this file is already open
                    'number of models in the next section:
                    NumProjects = CInt(Val(NumProjectsStr))
                    ReDim Project(NumProjects - 1)

                    'read each model in the file:
                    For i As Integer = 0 To NumProjects - 1
                        If StatusBarPanel IsNot Nothing Then StatusBarPanel.Text = $"Loading test {i + 1} or {NumProjects} from {ThisFileName}..."

                        'dimension new project and read data in to it:
                        Project(i) = New clsProject
                        If Not Project(i).ReadModelData(File, ProgressBar) Then FileClose(File) : Return False
                    Next

                    'read rest of file:
                    Input(File, Line)
                    Input(File, Line)
                    Input(File, NumOtherProjectFiles)
                    Input(File, Line)
                    ReDim OtherProjectFiles(NumOtherProjectFiles)
                    Input(File, Line)
                    'Other project files:
                    For i As Integer = 1 To NumOtherProjectFiles
                        Input(File, OtherProjectFiles(i))
                    Next
                End If
            End If

            FileClose(File)
            ' Loading any file of version 3 or later clears the legacy flag. A later normal save
            ' then upgrades without the legacy prompt.
            FileIsLegacy = (Version < 3)
            Return True

        Catch ex As Exception
            ErrorMsg("Error while reading beginning of SAG file; the file is invalid.", ex)
            Return False
        Finally
            FileClose(File)
        End Try

    End Function

    ''' <summary>
    ''' Makes sure that a project has a unique name, by changing the name if necessary. This procedure is called after the
    ''' new project (being checked for duplication) has already been added to ther list. (it's the last one)
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CheckDuplicateName()
        ' The project to check is assumed to be the last one, so NumProjects must already count it
        ' before this is called.
        Dim This As clsProject = Project(NumProjects - 1)
        Dim maxNum As Integer = 1
        Dim OriginalName As String = This.ProjectData.Name

        'new code returns base name if names match or differ from this name by adding "--Test X" where X is a number.
        Dim DuplicateNameEncountered As Boolean = False
        For i As Integer = 0 To NumProjects - 2
            ' Or evaluates both sides. A name is a duplicate if it equals an earlier name or is
            ' that name with a "--Test" suffix.
            If This.ProjectData.Name = Project(i).ProjectData.Name Or This.ProjectData.Name Like Project(i).ProjectData.Name & "--Test*" Then DuplicateNameEncountered = True
            With Project(i).ProjectData
                If .Name Like "*--Test*" Then
                    ' Only the last two characters are parsed. For example, "Run--Test 3" gives "
                    ' 3", Val gives 3, and a new duplicate becomes "--Test 4".
                    maxNum = CInt(Max(maxNum, Val(.Name.Substring(.Name.Length - 2))))
                End If
            End With
        Next
        If DuplicateNameEncountered Then
            This.ProjectData.Name = This.ProjectData.Name & "--Test " & CStr(maxNum + 1)
            MessageBox.Show("To avoid duplicate names, """ & OriginalName & """ was changed to """ & This.ProjectData.Name & """", "Notice", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Friend Sub Import(FileName As String, ImportFormat As Integer, SkipFirstLine As Boolean)

        With ThisProject.ProjectData

            Dim FileTitle As String = FileName.Substring(FileName.LastIndexOf("\") + 1)

            'First, check that this data format doesn't conflict with the existing data:
            Dim BadFormat As Boolean = False
            ' Format codes: 0 to 2 are DO time series, 3 to 7 are DO lab data, 8 is DO plus
            ' nitrogen lab data, 9 is nitrogen time series, and 10 or higher is nitrogen lab data.
            Select Case ImportFormat
                Case 0 To 2 'dissolved oxygen data, time series format
                    ' A test that already has points of another data type rejects the import. With
                    ' no points, the type is simply switched to the one this format needs.
                    If .DataTypeBOD <> clsProject.enumDataType.LabTS1 And .NumBodPoints > 0 Then BadFormat = True
                    If Not BadFormat Then .DataTypeBOD = clsProject.enumDataType.LabTS1
                Case 3 To 7 'dissolved oxygen data, lab measurements
                    If .DataTypeBOD <> clsProject.enumDataType.StandardLab And .NumBodPoints > 0 Then BadFormat = True
                    If Not BadFormat Then .DataTypeBOD = clsProject.enumDataType.StandardLab
                Case 8 'dissolved oxygen and nitrogen data, lab measurements
                    If .DataTypeBOD <> clsProject.enumDataType.StandardLab And .NumBodPoints > 0 Then BadFormat = True
                    If Not BadFormat Then .DataTypeBOD = clsProject.enumDataType.StandardLab
                    If .DataTypeNit <> clsProject.enumDataType.StandardLab And .NumNitPoints > 0 Then BadFormat = True
                    If Not BadFormat Then .DataTypeNit = clsProject.enumDataType.StandardLab
                Case 9 'nitrogen data, time series
                    If .DataTypeNit <> clsProject.enumDataType.LabTS1 And .NumNitPoints > 0 Then BadFormat = True
                    If Not BadFormat Then .DataTypeNit = clsProject.enumDataType.LabTS1
                Case Else 'nitrogen data, lab measurements
                    If .DataTypeNit <> clsProject.enumDataType.StandardLab And .NumNitPoints > 0 Then BadFormat = True
                    If Not BadFormat Then .DataTypeNit = clsProject.enumDataType.StandardLab
            End Select
            If BadFormat Then
                MessageBox.Show("You cannot import data in this format because it is inconsistent with the data format already being used for this test. For example, if the test is already set up to record data using the standard lab data format, you cannot import data that is in a time series format.",
                                "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            .Comments = .Comments & "Data imported from " & FileTitle & vbCrLf


            'open file
            Dim File As Integer = FreeFile()
            Dim Excel As Boolean = FileName.ToUpper Like "*.XLSX"

            'open spreadsheet, if in this format:
            Dim Grid As C1.Win.FlexGrid.C1FlexGrid
            Dim InputLine() As String
            If Excel Then
                Grid = New C1.Win.FlexGrid.C1FlexGrid
                Grid.LoadExcel(FileName)
                ' Grid column 0 is the fixed header column, so data columns 1 to Cols.Count - 1
                ' map to InputLine(0) onward. Row 0 is the fixed row, so RowNum starts at 1.
                ReDim InputLine(Grid.Cols.Count - 2)
            Else
                FileOpen(File, FileName, OpenMode.Input, OpenAccess.Read)
            End If

            Dim RowNum As Integer = 1
            Dim Line As String
            Try
                'skip first line(s) or not
                If SkipFirstLine Then
                    If Excel Then
                        RowNum += 1
                    Else
                        Line = LineInput(File)
                    End If
                End If

                Do
                    Dim PointsBefore As Integer = .NumBodPoints + .NumNitPoints
                    If Excel Then
                        For i As Integer = 1 To Grid.Cols.Count - 1
                            InputLine(i - 1) = Grid.GetData(RowNum, i)
                        Next
                    Else
                        Line = LineInput(File)
                        ' Files ending in .TXT are split on tabs, and every other text file is
                        ' split on commas.
                        InputLine = Line.Split(IIf(FileName.ToUpper Like "*.TXT", vbTab, ",")) 'tab-delimited file
                    End If

                    If ImportFormat <= 2 AndAlso UBound(InputLine) >= 0 AndAlso IsNumeric(InputLine(0)) Then 'ok for elapsed time import
                        .NumBodPoints += 1
                        ' Point arrays are 1-based. Index 0 is left unused, so the newest point is
                        ' always at index NumBodPoints.
                        ReDim Preserve .BodPoint(.NumBodPoints)
                        With .BodPoint(.NumBodPoints)
                            .Elapsed = Val(InputLine(0))
                            ' Elapsed days are turned into a date counted from 1 January 2000. For
                            ' example, 2.5 days gives 3 January 2000 at 12:00.
                            .DateTime = CDate("1/1/2000 00:00").AddDays(.Elapsed)
                        End With
                    ElseIf ImportFormat >= 3 AndAlso ImportFormat <= 8 AndAlso UBound(InputLine) >= 1 AndAlso (IsDate(InputLine(0)) And IsNumeric(InputLine(1))) Then ' has to be at least two values on this line, not including date/time:
                        .NumBodPoints += 1
                        ReDim Preserve .BodPoint(.NumBodPoints)
                        .BodPoint(.NumBodPoints).DateTime = CDate(InputLine(0))
                    End If

                    If ImportFormat = 8 AndAlso UBound(InputLine) >= 7 AndAlso IsDate(InputLine(0)) AndAlso IsNumeric(InputLine(7)) Then 'adding nitrogen values:
                        .NumNitPoints += 1
                        ReDim Preserve .NitPoint(.NumNitPoints)
                        .NitPoint(.NumNitPoints).DateTime = CDate(InputLine(0))
                    End If

                    If ImportFormat = 9 AndAlso IsNumeric(InputLine(0)) AndAlso UBound(InputLine) >= 1 AndAlso IsNumeric(InputLine(1)) Then  ' Has to have at least two values; nitrogen time series
                        .NumNitPoints += 1
                        ReDim Preserve .NitPoint(.NumNitPoints)
                        With .NitPoint(.NumNitPoints)
                            .Elapsed = Val(InputLine(0))
                            .DateTime = CDate("1/1/2000 00:00").AddDays(.Elapsed)
                        End With
                    ElseIf ImportFormat >= 10 AndAlso UBound(InputLine) >= 3 AndAlso IsDate(InputLine(0)) AndAlso IsNumeric(InputLine(3)) Then  ' Has to have at least two values; nitrogen lab data
                        .NumNitPoints += 1
                        ReDim Preserve .NitPoint(.NumNitPoints)
                        .NitPoint(.NumNitPoints).DateTime = CDate(InputLine(0))
                    End If

                    ' A line that added no point (a heading or a note) sets no values.
                    Select Case If(.NumBodPoints + .NumNitPoints > PointsBefore, ImportFormat, -1)
                        Case 0, 3 'records date/time (first column) and DOLAB at time 1.
                            With .BodPoint(.NumBodPoints)
                                If UBound(InputLine) >= 1 Then
                                    .DoLab = Val(InputLine(1))
                                    ' BOD is the drop from the first point's DO. The first row
                                    ' therefore gets BOD 0, and a row reading 2 below the first
                                    ' gets BOD 2.
                                    .BOD = ThisProject.ProjectData.BodPoint(1).DoLab - .DoLab
                                    .Temp = 20
                                End If
                            End With
                        Case 1, 4 'records date/time (first column) and BOD at time 1.
                            With .BodPoint(.NumBodPoints)
                                If UBound(InputLine) >= 1 Then
                                    .BOD = Val(InputLine(1))
                                    ' DoLab is stored as the negative of BOD, so first DO minus
                                    ' this DO still equals the BOD difference. For example, BOD 3
                                    ' is stored as DoLab -3.
                                    .DoLab = -.BOD
                                    .Temp = 20
                                End If
                            End With
                        Case 2, 5 'records elapsed time (1st column) and DOLAB (2nd column).
                            With .BodPoint(.NumBodPoints)
                                If UBound(InputLine) >= 2 Then
                                    .DoLab = Val(InputLine(1))
                                    .BOD = Val(InputLine(2))
                                    .Temp = 20
                                End If
                            End With
                        ' Format 8 column layout: 0 date, 1 temp, 2 DoLab, 3 reaerated flag, 4
                        ' DoReaer, 5 TKN, 6 NH3, 7 NO3, 8 remarks. Format 7 has its remark in
                        ' column 5.
                        Case 6 To 8 'records date/time, temp, D0Lab, DoReaer, Remark, and NIT measurements
                            If UBound(InputLine) >= 4 AndAlso IsDate(InputLine(0)) AndAlso IsNumeric(InputLine(2)) Then
                                With .BodPoint(.NumBodPoints)
                                    .Temp = Val(InputLine(1))
                                    .DoLab = Val(InputLine(2))
                                    .Reaerated = YesNo(InputLine(3))
                                    .DoReaer = Val(InputLine(4))
                                    If UBound(InputLine) >= 5 AndAlso ImportFormat = 7 Then .Remarks = InputLine(5)
                                    If UBound(InputLine) >= 8 AndAlso ImportFormat = 8 Then .Remarks = InputLine(8)
                                End With
                            End If
                            If ImportFormat = 8 AndAlso UBound(InputLine) >= 7 AndAlso IsDate(InputLine(0)) AndAlso IsNumeric(InputLine(7)) Then
                                With .NitPoint(.NumNitPoints)
                                    .TKN = Val(InputLine(5))
                                    .NH3 = Val(InputLine(6))
                                    .NO3 = Val(InputLine(7))
                                    If UBound(InputLine) >= 8 Then .Remarks = InputLine(8)
                                End With
                            End If
                        Case 9 'records date and time, and Y value
                            With .NitPoint(.NumNitPoints)
                                If UBound(InputLine) >= 1 Then
                                    ' Nitrogen time series values are stored as BOD, with NO3
                                    ' holding the same value negated.
                                    .NO3 = -Val(InputLine(1))
                                    .BOD = Val(InputLine(1))
                                End If
                            End With
                        Case 10, 11 'records date and time, TKN, NH3, NO3, and remark as columns 1, 2, 3, 4, 5.
                            With .NitPoint(.NumNitPoints)
                                If UBound(InputLine) >= 3 Then
                                    .TKN = Val(InputLine(1))
                                    .NH3 = Val(InputLine(2))
                                    .NO3 = Val(InputLine(3))
                                    If ImportFormat = 11 AndAlso UBound(InputLine) >= 4 Then .Remarks = InputLine(4)
                                End If
                            End With
                    End Select

                    RowNum += 1
                Loop Until If(Excel, RowNum > Grid.Rows.Count - 1, EOF(File))
                Select Case ImportFormat 'Set DO set point to saturation level (as set above)
                    Case 0 To 8
                        ' For DO formats the set point becomes the first point's DoLab. For
                        ' formats 1 and 4 that is the negated first BOD.
                        If .NumBodPoints > 0 Then .SetupDO = .BodPoint(1).DoLab
                End Select
            Catch ex As Exception
                MessageBox.Show("Error occurred while importing file " & FileName & "while reading line number " & CStr(RowNum) &
                                IIf(Excel, "", "; last line read was:" & vbCr & vbCr & Line) & vbCr & vbCr &
                                "Detailed error message was: " & vbCr & vbCr & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                FileClose(File)
            End Try

        End With
    End Sub

#End Region

    Friend Sub HelpMenu(Caption As String, ParentForm As System.Windows.Forms.Form)
        Try
            ' Ampersands are removed because menu captions use them to mark access keys, and they
            ' would otherwise break the Like patterns.
            Caption = Caption.Replace("&", "")
            ' Tests run in this order and the first match wins. A caption containing more than one
            ' keyword takes the earlier branch, and "Analysis*", "DO*", "Nit*" and "Lab Sample*"
            ' match only at the start.
            If Caption Like "*About*" Then
                Dim Dlg As New frmAbout
                Dlg.ShowDialog(ParentForm)
                Dlg.Dispose()

            ElseIf Caption Like "*Introduction*" Then
                StartProcess(Introduction, Nothing)
            ElseIf Caption Like "*Specifications*" Then
                StartProcess(ManualFileTALVONOR, Nothing)
            ElseIf Caption Like "*(TALVONOR)*" OrElse Caption Like "Amplified*" Then
                StartProcess(ManualFileEPA, Nothing)
            ElseIf Caption Like "*Standard Methods*" Then
                StartProcess(ManualFileStdMethods, Nothing)
            ElseIf Caption Like "*NCDENR*" Then
                StartProcess(ManualFileNCDENR, Nothing)
            ElseIf Caption Like "Analysis*" Then
                StartProcess(WorksheetFile1, Nothing)
            ElseIf Caption Like "DO*" Then
                StartProcess(WorksheetFile2, Nothing)
            ElseIf Caption Like "Nit*" Then
                StartProcess(WorksheetFile3, Nothing)
            ElseIf Caption Like "Lab Sample*" Then
                StartProcess(WorksheetFile4, Nothing)
            ElseIf Caption Like "*Support*" Then
                TechSupport()
            ElseIf Caption Like "*Version*" Then
                StartProcess(VersionFile, Nothing)
            ElseIf Caption Like "*Configure*" Then
                Dim frmUpdateOptions As New frmUpdateOptions
                frmUpdateOptions.txtUpdateLocation.Text = UpdateLocation
                frmUpdateOptions.chkAutoUpdate.Checked = AutoUpdates
                If frmUpdateOptions.ShowDialog(ThisFrmMain) = Windows.Forms.DialogResult.OK Then
                    UpdateLocation = frmUpdateOptions.txtUpdateLocation.Text
                    AutoUpdates = frmUpdateOptions.chkAutoUpdate.Checked
                    ' Settings are saved under REGAPP, so these must use the same section and key
                    ' names wherever they are read back.
                    SaveSetting(REGAPP, "Updates", "Location", UpdateLocation)
                    SaveSetting(REGAPP, "Updates", "AutoUpdates", CStr(AutoUpdates))
                End If
                frmUpdateOptions = Nothing
            ElseIf Caption Like "*Updates*" Then
                ' When updates are installed, the main form is closed, which ends the modal loop
                ' in Main and exits the program.
                If Updates.UpdatesInstalled(UpdateLocation, True, ShutdownCommandline) Then
                    ThisFrmMain.Close()
                End If
            End If
        Catch ex As Exception
            ErrorMsg("", ex)

        End Try

    End Sub

    Friend Sub SetGraphOptions(GraphType As enumGraphOptions)
        Dim Dlg As New frmGraphOptions

        ' GraphType selects one of the three entries in GraphOptions. Changes are written only
        ' when the dialog returns OK.
        With GraphOptions(CInt(GraphType))
            For i As Integer = 0 To Dlg.lstDisplay.Items.Count - 1
                ' Choose is 1-based, hence i + 1. The order here must match the Select Case below,
                ' or checkboxes will load into one option and save into another.
                Dlg.lstDisplay.SetItemChecked(i, Choose(i + 1, .SupressOtherComponents, .LabelPoints, .Display_flyovers, .Colored_background, .Monochrome_plots, .ForceMinYZero))
            Next
            Dlg.chkX.Checked = .AutoX
            Dlg.txtMinX.Text = CStr(.MinX)
            Dlg.txtMaxX.Text = CStr(.MaxX)
            Dlg.chkY.Checked = .AutoY
            Dlg.txtMinY.Text = CStr(.MinY)
            Dlg.txtMaxY.Text = CStr(.MaxY)
            Dlg.txtFootnote.Text = .Footnote

            If Dlg.ShowDialog() = DialogResult.OK Then
                For i As Integer = 0 To Dlg.lstDisplay.Items.Count - 1
                    Select Case i
                        Case 0
                            .SupressOtherComponents = Dlg.lstDisplay.GetItemChecked(i)
                        Case 1
                            .LabelPoints = Dlg.lstDisplay.GetItemChecked(i)
                        Case 2
                            .Display_flyovers = Dlg.lstDisplay.GetItemChecked(i)
                        Case 3
                            .Colored_background = Dlg.lstDisplay.GetItemChecked(i)
                        Case 4
                            .Monochrome_plots = Dlg.lstDisplay.GetItemChecked(i)
                        Case 5
                            .ForceMinYZero = Dlg.lstDisplay.GetItemChecked(i)
                    End Select
                Next
                .AutoX = Dlg.chkX.Checked
                If IsNumeric(Dlg.txtMinX.Text) Then .MinX = CDbl(Dlg.txtMinX.Text)
                If IsNumeric(Dlg.txtMaxX.Text) Then .MaxX = CDbl(Dlg.txtMaxX.Text)
                .AutoY = Dlg.chkY.Checked
                If IsNumeric(Dlg.txtMinY.Text) Then .MinY = CDbl(Dlg.txtMinY.Text)
                If IsNumeric(Dlg.txtMaxY.Text) Then .MaxY = CDbl(Dlg.txtMaxY.Text)
                .Footnote = Dlg.txtFootnote.Text
            End If
        End With

    End Sub

#Region "Updates----------------------------------------------------------------------"

    ''' <summary>
    ''' Progress events from the update check are forwarded to the main form's progress display.
    ''' Value -1 on completion clears it.
    ''' </summary>
    Private Sub Updates_Progress(Value As Integer, MaxValue As Integer, Text As String) Handles Updates.Progress
        WriteProgress(Value, MaxValue, Text, ThisFrmMain)
    End Sub

    Private Sub Updates_ProgressComplete() Handles Updates.ProgressComplete
        WriteProgress(-1, 100, "", Nothing)
    End Sub

#End Region


End Module
