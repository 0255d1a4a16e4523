Option Explicit On

Imports System.IO
Imports C1.Win.C1FlexGrid

Module modLtBod
    'CONSTANTS FOR THIS PROGRAM
    Friend Const REGAPP As String = "LTBOD"
    Friend Const VERSION_DATE As String = "10/25/2004" 'Version release date
    Friend Const VERSION As String = "3.01"  'Version. Also change in vbp file, and setup.icw, and main form, and any references in Help (Add 0.01 to version number for intermediate versions. Add 0.20 for program with a completely new user interface.)
    Friend Const Dashes As String = "- - -"
    Friend Const InvalidExcelChars As String = ":\/?[]"

    'DIRECTORIES AND PATHS
    Friend HelpFile As String
    Friend ManualFileTALVONOR As String
    Friend ManualFileEPA As String
    Friend ManualFileStdMethods As String
    Friend ManualFileNCDENR As String
    Friend WorksheetFile1 As String
    Friend WorksheetFile2 As String
    Friend WorksheetFile3 As String
    Friend WorksheetFile4 As String
    Friend VersionFile As String

    'Page settings
    Public PageSettings As System.Drawing.Printing.PageSettings
    Public PrinterSettings As System.Drawing.Printing.PrinterSettings
    Public Enum enumOutput
        outputPreview = 0
        outputPrint = 1
        outputExcel = 2
        outputFile = 3
        outputNone = 4
    End Enum
    Public OutputTo As enumOutput

    'Updates
    Friend WithEvents Updates As New clsUpdates("LtBod", "www.updates.example")
    Friend UpdateLocation As String 'web file
    Friend AutoUpdates As Boolean
    Friend ShutdownCommandline As String = ""

    'PROJECTS
    Friend NumProjects As Short
    ''' <summary>
    ''' Project is 0-based and holds NumProjects entries.
    ''' </summary>
    Friend Project() As clsProject  'individual projects (tests)-- a model run
    Friend ThisProject As clsProject
    Friend FileName As String  'project file name
    Friend FileIsLegacy As Boolean  'true if read in from SAG file
    Friend NumOtherProjectFiles As Short
    Friend OtherProjectFiles() As String  'from legacy SAG file

    'MAIN FORM
    Friend ThisFrmMain As frmMain

    'GRAPH OPTIONS
    Friend Structure GraphOptionsStruct
        Dim Display_flyovers As Boolean
        Dim Colored_background As Boolean
        Dim Monochrome_plots As Boolean
        Dim ForceMinYZero As Boolean
        Dim LabelPoints As Boolean
        Dim SupressOtherComponents As Boolean 'If other components exist, remove them from graph
        Dim AutoX As Boolean
        Dim MinX As Single
        Dim MaxX As Single
        Dim AutoY As Boolean
        Dim MinY As Single
        Dim MaxY As Single
        Dim Footnote As String
    End Structure
    Public Enum enumGraphOptions
        DataGraph = 0
        StdGraph = 1
        AdvGraph = 2
    End Enum
    ''' <summary>
    ''' The array is indexed by enumGraphOptions, so bound 2 gives one entry per graph kind.
    ''' </summary>
    Public GraphOptions(2) As GraphOptionsStruct  'index above

    Friend Sub Main()
        '-----------------------------------------------------
        ' DESCRIPTION:
        ' Sub Main-- start here.
        '
        ' ASSUMPTIONS:
        ' This is called when the program is started
        '
        ' ARGUMENTS: none
        '
        ' LOCAL VARIABLES:
        ' SplashForm - form to display at startup
        '-----------------------------------------------------
        If System.Diagnostics.Debugger.IsAttached = False Then AddHandler Application.ThreadException, AddressOf modCommon.OnThreadException

        Application.EnableVisualStyles()
        Dim SplashForm As New frmSplash
        SplashForm.Show()
        ' This lets the splash form paint before Initialize, which may take a while.
        Application.DoEvents()

        ThisFrmMain = New frmMain
        ThisFrmMain.Initialize()

        SplashForm.Close()
        ' ShowDialog keeps Main running until the main form closes. When it returns, the program
        ' ends.
        ThisFrmMain.ShowDialog()

    End Sub

    Friend Function WriteVersion(Optional ByVal ThisFileName As String = "", Optional ByVal VersionNum As Short = -1, Optional ByVal ProgressBar As System.Windows.Forms.ProgressBar = Nothing, Optional ByVal Version2 As Boolean = False) As Boolean
        '-----------------------------------------------------
        ' DESCRIPTION:
        ' This function writes a project file in pieces: the header
        ' (when a file name is given), one test (when only VersionNum
        ' is given), or the closing list of other project files
        ' (when VersionNum is -1). With Version2, one test is written
        ' to its own file.
        '
        ' Arguments:
        ' ThisFileName- name of file to write
        ' VersionNum- index of this version in the model run
        ' Version2- true if writing a Version 2.1 compatable file
        '
        ' Local Variables:
        ' FF- free file number (kept between calls)
        '-----------------------------------------------------
        Static FF As Short

        If Version2 Then
            'Write only one project
            FF = CShort(FreeFile())
            FileOpen(FF, ThisFileName, OpenMode.Output)
            WriteVersion = Project(VersionNum).WriteModelData(FF, Version2, ProgressBar)
            FileClose(FF)
            Exit Function
        Else 'Not necessary for version 2.1
            If VersionNum = -1 Then
                'Write the list of other project files and close the file
                WriteLine(FF, "")
                WriteLine(FF, "")
                WriteLine(FF, NumOtherProjectFiles, " = Other Project Files")
                WriteLine(FF, "")
                For x As Short = 1 To NumOtherProjectFiles
                    WriteLine(FF, OtherProjectFiles(x))
                Next
                FileClose(FF)
            Else
                If ThisFileName <> "" Then
                    FF = CShort(FreeFile())
                    FileOpen(FF, ThisFileName, OpenMode.Output)
                    WriteLine(FF, "PROJECT: ", "Multi-test project")
                    WriteLine(FF, "DATE: ", Format(Date.Now, "MM-dd-yyyy"))
                    WriteLine(FF, VERSION, " = LtBod Version Number")
                    WriteLine(FF, VersionNum, " = Number of Tests That Follow")
                    WriteLine(FF, "")
                ElseIf Not Project(VersionNum).WriteModelData(FF, Version2, ProgressBar) Then
                    WriteVersion = False
                    Exit Function
                End If
            End If
        End If

        WriteVersion = True
    End Function

    Friend Function WriteProject(ByVal ThisFileName As String, Optional ByVal Version2 As Boolean = False, Optional ByVal ProgressBar As System.Windows.Forms.ProgressBar = Nothing, Optional ByVal StatusbarPanel As System.Windows.Forms.StatusBarPanel = Nothing) As Boolean
        '-----------------------------------------------------
        ' DESCRIPTION:
        ' This sub writes the active project to a file
        '
        ' ASSUMPTIONS:
        '
        ' ARGUMENTS:
        ' ThisFileName- Name of the file
        ' Version2- True to write Version 2.1-type file
        '
        ' LOCAL VARIABLES:
        ' FF- free file number to write file
        '-----------------------------------------------------
        Dim FF As Short

        ' The 2.1 format holds one test, so only ThisProject is written. FileIsLegacy is then set
        ' so that the next normal save asks before upgrading the file.
        If Version2 Then
            If MessageBox.Show("LtBod Version 2.1 has fewer features than Version 3.01 and this may cause the two programs to compute different results." & IIf(NumProjects = 1, "", " In addition, only the current test in this project (" & ThisProject.ProjectData.Name & ") can be saved.") & vbCr & vbCr & "Do you want to continue?", "Save Project", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                FF = CShort(FreeFile())
                FileOpen(FF, ThisFileName, OpenMode.Output)
                If StatusbarPanel IsNot Nothing Then StatusbarPanel.Text = String.Format("Saving version ""{0}"" to legacy file {1}...", ThisProject.ProjectData.Name, FileName)
                If Not ThisProject.WriteModelData(FF, Version2, ProgressBar) Then
                    FileClose(FF)
                    Return False
                End If
                FileClose(FF)
                FileIsLegacy = True
            End If
        Else
            ' Saving a legacy file in the current format replaces it. Cancel returns before
            ' anything is written.
            If FileIsLegacy Then
                If MessageBox.Show("The legacy file called " & FileName & " is about to be upgraded to the current version. " & vbCr & vbCr & "Are you sure you want to continue?", "Notice", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            End If
            'Write number of versions
            WriteVersion(ThisFileName, NumProjects, ProgressBar)
            'Write each project
            For x As Short = 0 To NumProjects - 1S
                If StatusbarPanel IsNot Nothing Then StatusbarPanel.Text = String.Format("Saving version ""{0}"" to {1}...", Project(x).ProjectData.Name, FileName)
                If Not WriteVersion("", x, ProgressBar) Then Return False
            Next
            'Write project info
            WriteVersion("", -1, ProgressBar)
            FileIsLegacy = False
        End If

        FileName = ThisFileName
        Return True
    End Function

    Friend Function ReadProject(ByVal ThisFileName As String, Optional ByVal ProgressBar As System.Windows.Forms.ProgressBar = Nothing, Optional ByVal StatusBarPanel As System.Windows.Forms.StatusBarPanel = Nothing, Optional ByVal AddVersions As Boolean = False) As Boolean
        '-----------------------------------------------------
        ' DESCRIPTION:
        ' This sub reads a project from a file
        '
        ' ARGUMENTS:
        ' ThisFileName- Name of the file to read
        ' AddVersions- true if adding another test to the model run being read
        '
        ' LOCAL VARIABLES:
        ' FF- free file number to read file
        '-----------------------------------------------------
        Dim FF As Short
        Dim nstr As String 'Number of tests or version number
        Dim UnusedStr As String
        Dim strVersionNumber As String
        Dim NumVersions As Short
        Dim VersionNumber As Single 'This will be the number of the program and not the comparable version of this program (i.e. 2.1 instead of 3.01) because this will only read the version number from legacy files.

        'Check to see if file is there
        If My.Computer.FileSystem.FileExists(ThisFileName) = False Then
            ErrorMsg("The specified file was not found: " & ThisFileName, Nothing)
            Return False
        End If

        'Store filename (not when adding versions)
        If Not AddVersions Then FileName = ThisFileName

        FF = CShort(FreeFile())
        Try 'Check for errors on file input
            FileOpen(FF, ThisFileName, OpenMode.Input)

            'Read version number
            Input(FF, UnusedStr)
            Input(FF, UnusedStr)
            Input(FF, UnusedStr)
            Input(FF, UnusedStr)
            Input(FF, strVersionNumber)
            Input(FF, UnusedStr)
            VersionNumber = CSng(Val(strVersionNumber))
            ' A file whose fifth field reads below 3 is taken as the legacy single-test format.
            ' Val returns 0 for text that does not start with a number, so a file with a
            ' non-numeric fifth field also goes down this path. VERSION must stay at 3 or above,
            ' or files written by this program will be read back as legacy.
            If VersionNumber < 3 Then
                'Legacy file
                FileClose(FF)
                ' The legacy reader expects the file from its first field, so the file is reopened
                ' to undo the six fields already consumed.
                FileOpen(FF, ThisFileName, OpenMode.Input)
                If AddVersions Then
                    NumProjects += 1S
                    ReDim Preserve Project(NumProjects - 1)
                Else
                    NumProjects = 1
                    ReDim Project(0)
                End If
                If StatusBarPanel IsNot Nothing Then StatusBarPanel.Text = String.Format("Loading legacy test from {0}...", ThisFileName)
                Project(NumProjects - 1) = New clsProject
                If Not Project(NumProjects - 1).ReadModelData(FF, ProgressBar) Then
                    FileClose(FF)
                    Return False
                End If
                If AddVersions Then CheckDuplicateName()
            Else
                'Read new file. Note that nstr may be the number of projects or the version number while UnusedStr may be the project title
                Input(FF, nstr)
                Input(FF, UnusedStr)
                Input(FF, UnusedStr)
                If AddVersions Then
                    ReDim Preserve Project(NumProjects - 1 + CShort(Val(nstr)))
                    For x As Short = NumProjects To CShort(NumProjects + CShort(Val(nstr)) - 1S)
                        If StatusBarPanel IsNot Nothing Then StatusBarPanel.Text = String.Format("Loading test {0} or {1} from {2}...", x + 1, UBound(Project) + 1, ThisFileName)
                        Project(x) = New clsProject
                        If Not Project(x).ReadModelData(FF, ProgressBar) Then
                            FileClose(FF)
                            Return False
                        End If
                        NumProjects += 1S
                        CheckDuplicateName()
                    Next
                Else
                    NumProjects = CShort(Val(nstr))
                    ReDim Project(0 To NumProjects - 1)
                    For x As Short = 0 To NumProjects - 1S
                        If StatusBarPanel IsNot Nothing Then StatusBarPanel.Text = String.Format("Loading test {0} or {1} from {2}...", x + 1, NumProjects, ThisFileName)
                        Project(x) = New clsProject
                        If Not Project(x).ReadModelData(FF, ProgressBar) Then
                            FileClose(FF)
                            Return False
                        End If
                    Next
                    ' This reads the closing block written by WriteVersion with VersionNum = -1:
                    ' two blank lines, the count, its label, one more blank line, then the names.
                    ' It is read only when replacing the project, so when tests are added the
                    ' existing list of other project files is kept.
                    Input(FF, UnusedStr)
                    Input(FF, UnusedStr)
                    Input(FF, NumOtherProjectFiles)
                    Input(FF, UnusedStr)
                    ' OtherProjectFiles is used from index 1 to NumOtherProjectFiles, and index 0
                    ' is never filled. With a count of 0 the loop does not run.
                    ReDim OtherProjectFiles(NumOtherProjectFiles)
                    Input(FF, UnusedStr)
                    For x As Short = 1 To NumOtherProjectFiles
                        Input(FF, OtherProjectFiles(x))
                    Next
                End If
            End If

            FileClose(FF)
            ' When tests are added, this flag follows the file just read, not the tests loaded
            ' earlier.
            FileIsLegacy = (VersionNumber < 3) 'This applies to the read project (if only one was read) or the only project (if more than one was read)
            Return True
        Catch ex As Exception
            ErrorMsg("Error while reading beginning of SAG file; the file is invalid.", ex)
            Return False
        Finally 'Should execute whether errors occur or not
            FileClose(FF)
        End Try

    End Function

    Friend Sub CheckDuplicateName()
        '-----------------------------------------------------
        ' DESCRIPTION:
        ' This will check if the last read version has a duplicate name, and rename it if it has one.
        '
        ' Note that version names should look like:
        ' [Project name]--Test x
        ' where x is a number
        '-----------------------------------------------------
        With Project(NumProjects - 1).ProjectData
            Dim NewNumber As Short = 1S
            Dim OrgName As String = .Name
            Dim DuplicateName As Boolean = False
            For x As Short = 0S To CShort(NumProjects - 2S)
                ' A name counts as a duplicate when it equals an earlier name or starts with an
                ' earlier name followed by "--Test". Only the last project is checked, against all
                ' the ones before it.
                If .Name = Project(x).ProjectData.Name Or .Name Like Project(x).ProjectData.Name & "--Test*" Then DuplicateName = True
                With Project(x).ProjectData
                    If .Name Like "*--Test*" Then
                        ' Only the last two characters of a "--Test" name are read as its number.
                        ' NewNumber starts at 1, so the first duplicate gets "--Test 2". If
                        ' "River--Test 3" exists, a new duplicate gets "--Test 4".
                        NewNumber = CShort(Max(NewNumber, Val(.Name.Substring(.Name.Length - 2S))))
                    End If
                End With
            Next
            If DuplicateName Then
                .Name &= "--Test " & (NewNumber + 1S)
                MessageBox.Show("To avoid duplicate names, """ & OrgName & """ was changed to """ & .Name & """", "Notice", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End With
    End Sub

    Friend Sub Import(ByVal FileName As String, ByVal ImportFormat As Short, ByVal SkipFirstLine As Boolean)
        '-----------------------------------------------------
        ' DESCRIPTION:
        ' Imports a file into the data or nitrogen records
        '
        ' ASSUMPTIONS:
        '
        ' ARGUMENTS:
        '
        ' LOCAL VARIABLES:
        ' FF- free file to import file. Executing subs will check
        '     for existence of file, then open it, and then close when finished
        ' Vals() - File is comma (or tab) delimited; Vals() contains each variable
        ' S- Line number being imported; mostly just for the user for troubleshooting
        '-----------------------------------------------------
        Dim FF As Short, LineString As String, Vals() As String, S As Short
        Dim DataTypeConflict As Boolean  'True if the new data format conflicts with the one already used
        Dim DataFileName As String = FileName.Substring(FileName.LastIndexOf("\") + 1)
        Dim EndOfFile As Boolean
        Dim ExcelGrid As C1FlexGrid 'grid used to import from Excel worksheets
        Dim UsingWorksheet As Boolean
        With ThisProject.ProjectData

            'Check that this project is the same type as the data being imported
            DataTypeConflict = False
            ' Formats 0–2 are elapsed-time DO series, 3–7 standard lab DO, 8 standard lab DO with
            ' nitrogen columns, 9 elapsed-time nitrification, and 10 and above standard lab
            ' nitrogen. A test that already holds points of the other type is refused. A test with
            ' no points simply takes on the new type.
            Select Case ImportFormat
                Case 0 To 2 'DO data
                    If .DataTypeBOD <> clsProject.enumDataType.LabTS1 And .NumBodPoints > 0 Then DataTypeConflict = True
                    If Not DataTypeConflict Then .DataTypeBOD = clsProject.enumDataType.LabTS1
                Case 9 'Nitrification
                    If .DataTypeNit <> clsProject.enumDataType.LabTS1 And .NumNitPoints > 0 Then DataTypeConflict = True
                    If Not DataTypeConflict Then .DataTypeNit = clsProject.enumDataType.LabTS1
                Case 3 To 7 'Standard Lab DO
                    If .DataTypeBOD <> clsProject.enumDataType.StandardLab And .NumBodPoints > 0 Then DataTypeConflict = True
                    If Not DataTypeConflict Then .DataTypeBOD = clsProject.enumDataType.StandardLab
                Case 8 'Standard Lab DO and nitrification
                    If .DataTypeBOD <> clsProject.enumDataType.StandardLab And .NumBodPoints > 0 Then DataTypeConflict = True
                    If Not DataTypeConflict Then .DataTypeBOD = clsProject.enumDataType.StandardLab
                    If .DataTypeNit <> clsProject.enumDataType.StandardLab And .NumNitPoints > 0 Then DataTypeConflict = True
                    If Not DataTypeConflict Then .DataTypeNit = clsProject.enumDataType.StandardLab
                Case Else 'Standard Lab Nit and Nit TS
                    If .DataTypeNit <> clsProject.enumDataType.StandardLab And .NumNitPoints > 0 Then DataTypeConflict = True
                    If Not DataTypeConflict Then .DataTypeNit = clsProject.enumDataType.StandardLab
            End Select
            If DataTypeConflict Then
                MessageBox.Show("You cannot import data in this format because it is inconsistent with the data format already being used for this test. For example, if the test is already set up to record data using the standard lab data format, you cannot import data that is in a time series format.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            .Comments &= "Data imported from " & DataFileName & vbCrLf

            FF = CShort(FreeFile())

            'SET UP FILE TO READ
            UsingWorksheet = (FileName.ToUpper Like "*.XLS")
            If UsingWorksheet Then
                ExcelGrid = New C1FlexGrid
                ExcelGrid.LoadExcel(FileName)
                ' Grid row 0 and column 0 are never read. Grid column x goes into Vals(x - 1), so
                ' Vals has Cols.Count - 1 entries.
                ReDim Vals(0 To ExcelGrid.Cols.Count - 2)
            Else 'Not worksheet
                FileOpen(FF, FileName, OpenMode.Input, OpenAccess.Read)
            End If

            S = 1S
            Try

                If SkipFirstLine Then
                    If UsingWorksheet Then
                        ' For a worksheet, skipping the header means starting at grid row 2
                        ' instead of 1.
                        S += 1S
                    Else
                        LineString = LineInput(FF) 'Lines are comma seperated values, like date, DO, temp, ...
                    End If
                End If

                ' The end test comes after the body, so the body always runs at least once. A text
                ' file with nothing left to read fails on its first LineInput and is reported
                ' through the Catch.
                Do
                    'SPLIT INTO INDIVIDUAL VARIABLES
                    If UsingWorksheet Then
                        For x As Short = 1S To CShort(ExcelGrid.Cols.Count - 1)
                            Vals(x - 1) = CStr(ExcelGrid.GetData(S, x))
                        Next
                    Else
                        LineString = LineInput(FF)
                        Vals = LineString.Split(CChar(IIf(FileName.ToUpper Like "*.TXT", vbTab, ",")))
                    End If

                    'BREAKDOWN VALUES INTO APPROPRIATE CONSTITUENT
                    'Deal with numerical data
                    If ImportFormat <= 2 AndAlso UBound(Vals) >= 0 AndAlso IsNumeric(Vals(0)) Then
                        .NumBodPoints += 1S
                        ' Point arrays are 1-based. The count is raised first and the array is
                        ' then grown to that index, so index 0 stays unused and point N sits at
                        ' index N.
                        ReDim Preserve .BodPoint(.NumBodPoints)
                        With .BodPoint(.NumBodPoints)
                            .Elapsed = CSng(Val(Vals(0)))
                            ' Elapsed days become a date counted from 1/1/2000. For example, 2.5
                            ' days gives 1/3/2000 12:00.
                            .DateTime = CDate("1/1/2000 00:00").AddDays(.Elapsed)
                        End With
                    ElseIf ImportFormat >= 3 AndAlso ImportFormat <= 8 AndAlso UBound(Vals) >= 1 AndAlso (IsDate(Vals(0)) And IsNumeric(Vals(1))) Then
                        .NumBodPoints += 1S
                        ReDim Preserve .BodPoint(.NumBodPoints)
                        .BodPoint(.NumBodPoints).DateTime = CDate(Vals(0))
                    End If
                    If ImportFormat = 8 AndAlso UBound(Vals) >= 7 AndAlso IsDate(Vals(0)) AndAlso IsNumeric(Vals(7)) Then
                        .NumNitPoints += 1S
                        ReDim Preserve .NitPoint(.NumNitPoints)
                        .NitPoint(.NumNitPoints).DateTime = CDate(Vals(0))
                    End If
                    If ImportFormat = 9 AndAlso IsNumeric(Vals(0)) AndAlso UBound(Vals) >= 1 AndAlso IsNumeric(Vals(1)) Then
                        .NumNitPoints += 1S
                        ReDim Preserve .NitPoint(.NumNitPoints)
                        With .NitPoint(.NumNitPoints)
                            .Elapsed = CSng(Val(Vals(0)))
                            .DateTime = CDate("1/1/2000 00:00").AddDays(.Elapsed)
                        End With
                    ElseIf ImportFormat >= 10 AndAlso UBound(Vals) >= 3 AndAlso IsDate(Vals(0)) AndAlso IsNumeric(Vals(3)) Then
                        .NumNitPoints += 1S
                        ReDim Preserve .NitPoint(.NumNitPoints)
                        .NitPoint(.NumNitPoints).DateTime = CDate(Vals(0))
                    End If

                    'Now add the data
                    Select Case ImportFormat
                        Case 0, 3 'DO (mg/L)
                            With .BodPoint(.NumBodPoints)
                                If UBound(Vals) >= 1 Then 'Date/time, DO, ...
                                    .DoLab = CSng(Val(Vals(1)))
                                    ' BOD is the drop from the first point's DO. With a first DO
                                    ' of 8.2 and this DO of 6.0, BOD is 2.2, and the first point
                                    ' itself gets 0. All temperatures here are fixed at 20.
                                    .BOD = ThisProject.ProjectData.BodPoint(1).DoLab - .DoLab
                                    .Temp = 20
                                End If
                            End With
                        Case 1, 4 'BOD (negative dl)
                            With .BodPoint(.NumBodPoints)
                                If UBound(Vals) >= 1 Then 'Date/time, DO, ...
                                    .BOD = CSng(Val(Vals(1)))
                                    ' In this format DO is stored as the negative of the BOD read.
                                    .DoLab = -.BOD
                                    .Temp = 20
                                End If
                            End With
                        Case 2, 5 'DO and BOD (reaerated bottle)
                            With .BodPoint(.NumBodPoints)
                                If UBound(Vals) >= 2 Then 'Date/time, DO, BOD, ...
                                    .DoLab = CSng(Val(Vals(1)))
                                    .BOD = CSng(Val(Vals(2)))
                                    .Temp = 20
                                End If
                            End With
                        ' Standard lab column order is: date, temperature, DO, reaerated flag,
                        ' reaerated DO. Format 7 adds remarks in column 5. Format 8 has TKN, NH3
                        ' and NO3 in columns 5–7 and remarks in column 8.
                        Case 6, 7, 8 'STD LAB
                            If UBound(Vals) >= 4 AndAlso IsDate(Vals(0)) AndAlso IsNumeric(Vals(2)) Then
                                With .BodPoint(.NumBodPoints)
                                    .Temp = CSng(Val(Vals(1)))
                                    .DoLab = CSng(Val(Vals(2)))
                                    .Reaerated = YesNo(Vals(3))
                                    .DoReaer = CSng(Val(Vals(4)))
                                    If UBound(Vals) >= 5 AndAlso ImportFormat = 7 Then
                                        .Remarks = Vals(5)
                                    End If
                                    If UBound(Vals) >= 8 AndAlso ImportFormat = 8 Then
                                        .Remarks = Vals(8)
                                    End If
                                End With
                            End If
                            If ImportFormat = 8 AndAlso UBound(Vals) >= 8 AndAlso IsDate(Vals(0)) AndAlso IsNumeric(Vals(7)) Then
                                With .NitPoint(.NumNitPoints)
                                    .TKN = CSng(Val(Vals(5)))
                                    .NH3 = CSng(Val(Vals(6)))
                                    .NO3 = CSng(Val(Vals(7)))
                                    .Remarks = Vals(8)
                                End With
                            End If
                        Case 9 'Nit TS
                            With .NitPoint(.NumNitPoints)
                                If UBound(Vals) >= 1 Then 'Date/time, nitified BOD, ...
                                    ' The nitrified BOD value is kept as BOD and also as a
                                    ' negative NO3.
                                    .NO3 = CSng(-Val(Vals(1)))
                                    .BOD = CSng(Val(Vals(1)))
                                End If
                            End With
                        Case 10, 11 'Std lab nit
                            With .NitPoint(.NumNitPoints)
                                ' Columns are date, TKN, ammonia and NO3. Format 11 adds remarks
                                ' in column 4.
                                If UBound(Vals) >= 3 Then 'Date/time, TKN, Ammon, NO3, Remarks
                                    .TKN = CSng(Val(Vals(1)))
                                    .NH3 = CSng(Val(Vals(2)))
                                    .NO3 = CSng(Val(Vals(3)))
                                    If ImportFormat = 11 AndAlso UBound(Vals) >= 4 Then
                                        .Remarks = Vals(4)
                                    End If
                                End If
                            End With
                    End Select

                    S += 1S

                    If UsingWorksheet Then
                        EndOfFile = S > ExcelGrid.Rows.Count - 1
                    Else
                        EndOfFile = EOF(FF)
                    End If

                Loop Until EndOfFile
                Select Case ImportFormat
                    Case 0 To 8 'BOD start (not continuation run or nitrificiation)
                        ' Setup DO is taken from the first BOD point only after every line has
                        ' been read, so it reflects the first imported row.
                        If .NumBodPoints > 0 Then .SetupDO = .BodPoint(1).DoLab
                End Select

            Catch Ex As Exception
                MessageBox.Show("Error occurred while importing file " & FileName & "while reading line number " & S & IIf(UsingWorksheet, "", "; last line read was:" & vbCr & vbCr & LineString) & vbCr & vbCr & "Detailed error message was: " & vbCr & vbCr & Ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Finally
                FileClose(FF)
            End Try
        End With
    End Sub

    Friend Sub HelpMenu(ByVal Caption As String, ByVal ParentForm As Form)
        '-----------------------------------------------------
        ' DESCRIPTION:
        ' Displays the help topic related to the caption
        '
        ' ASSUMPTIONS:
        ' Help file exists
        '
        ' ARGUMENTS:
        ' Caption - Menu item to check for
        ' ParentForm - Form to display help menus on if neccesary
        '-----------------------------------------------------
        Caption = Caption.Replace("&", "")
        ' Tests run in order and the first match wins. "*Configure*" comes before "*Updates*", so
        ' a caption containing both opens the settings instead of checking for updates. The four
        ' worksheet patterns match only at the start of the caption.
        If Caption Like "*About*" Then
            Dim AboutForm As New frmAbout
            AboutForm.ShowDialog(ParentForm)
            AboutForm.Dispose()
        ElseIf Caption Like "*What's*" Then
            Microsoft.VisualBasic.Compatibility.VB6.Support.WhatsThisMode(ParentForm)
        ElseIf Caption Like "*Contents*" Then
            Help.ShowHelp(ParentForm, HelpFile)
        ElseIf Caption Like "*Specifications*" Then
            LaunchFile(ManualFileTALVONOR)
        ElseIf Caption Like "*(TALVONOR)*" Then
            LaunchFile(ManualFileEPA)
        ElseIf Caption Like "*Standard Methods*" Then
            LaunchFile(ManualFileStdMethods)
        ElseIf Caption Like "*NCDENR*" Then
            LaunchFile(ManualFileNCDENR)
        ElseIf Caption Like "Analysis*" Then
            LaunchFile(WorksheetFile1)
        ElseIf Caption Like "DO*" Then
            LaunchFile(WorksheetFile2)
        ElseIf Caption Like "Nit*" Then
            LaunchFile(WorksheetFile3)
        ElseIf Caption Like "Lab Sample*" Then
            LaunchFile(WorksheetFile4)
        ElseIf Caption Like "*Support*" Then
            TechSupport()
        ElseIf Caption Like "*Version*" Then
            LaunchFile(VersionFile)
        ElseIf Caption Like "*Configure*" Then
            Dim UpdateOptionsForm As New frmUpdateOptions
            UpdateOptionsForm.txtUpdateLocation.Text = UpdateLocation
            UpdateOptionsForm.chkAutoUpdate.Checked = AutoUpdates
            If UpdateOptionsForm.ShowDialog(ThisFrmMain) = System.Windows.Forms.DialogResult.OK Then
                UpdateLocation = UpdateOptionsForm.txtUpdateLocation.Text
                AutoUpdates = UpdateOptionsForm.chkAutoUpdate.Checked
                ' The settings are kept under REGAPP in the "Updates" section. AutoUpdates is
                ' stored as the text "True" or "False".
                SaveSetting(REGAPP, "Updates", "Location", UpdateLocation)
                SaveSetting(REGAPP, "Updates", "AutoUpdates", CStr(AutoUpdates))
            End If
            UpdateOptionsForm = Nothing
        ElseIf Caption Like "*Updates*" Then
            ' When an update has been installed, the main form is closed, and this ends Main.
            If Updates.UpdatesInstalled(UpdateLocation, True, ShutdownCommandline) Then ThisFrmMain.Close()
        End If
    End Sub

    Friend Sub SetGraphOptions(ByVal GraphType As enumGraphOptions)
        '-----------------------------------------------------
        ' DESCRIPTION:
        ' Sets graph options such as number or colors used.
        ' Options are displayed on the frmGraphOptions.
        '
        ' ARGUMENTS:
        ' GraphType - graph whose options are set
        '-----------------------------------------------------

        Dim FrmDisplayOptions As New frmGraphOptions
        ' GraphOptions is an array, so With works on the stored element itself and the assignments
        ' below change the kept options. Copying the element to a local variable would lose them.
        ' Cancel leaves everything unchanged.
        With GraphOptions(GraphType)
            For x As Short = 0 To FrmDisplayOptions.lstDisplay.Items.Count - 1
                ' Choose is 1-based, so list item x maps to argument x + 1. The order here must
                ' match the Select Case below and the order of items in lstDisplay.
                FrmDisplayOptions.lstDisplay.SetItemChecked(x, CBool(Choose(x + 1, .SupressOtherComponents, .LabelPoints, .Display_flyovers, .Colored_background, .Monochrome_plots, .ForceMinYZero)))
            Next
            FrmDisplayOptions.chkX.Checked = .AutoX
            FrmDisplayOptions.txtMinX.Text = CStr(.MinX)
            FrmDisplayOptions.txtMaxX.Text = CStr(.MaxX)
            FrmDisplayOptions.chkY.Checked = .AutoY
            FrmDisplayOptions.txtMinY.Text = CStr(.MinY)
            FrmDisplayOptions.txtMaxY.Text = CStr(.MaxY)
            FrmDisplayOptions.txtFootnote.Text = .Footnote
            If FrmDisplayOptions.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                For x As Short = 0 To FrmDisplayOptions.lstDisplay.Items.Count - 1
                    Select Case x
                        Case 0 : .SupressOtherComponents = FrmDisplayOptions.lstDisplay.GetItemChecked(x)
                        Case 1 : .LabelPoints = FrmDisplayOptions.lstDisplay.GetItemChecked(x)
                        Case 2 : .Display_flyovers = FrmDisplayOptions.lstDisplay.GetItemChecked(x)
                        Case 3 : .Colored_background = FrmDisplayOptions.lstDisplay.GetItemChecked(x)
                        Case 4 : .Monochrome_plots = FrmDisplayOptions.lstDisplay.GetItemChecked(x)
                        Case 5 : .ForceMinYZero = FrmDisplayOptions.lstDisplay.GetItemChecked(x)
                        Case Else
                    End Select
                Next
                .AutoX = FrmDisplayOptions.chkX.Checked
                If IsNumeric(FrmDisplayOptions.txtMinX.Text) Then .MinX = CSng(FrmDisplayOptions.txtMinX.Text)
                If IsNumeric(FrmDisplayOptions.txtMaxX.Text) Then .MaxX = CSng(FrmDisplayOptions.txtMaxX.Text)
                .AutoY = FrmDisplayOptions.chkY.Checked
                If IsNumeric(FrmDisplayOptions.txtMinY.Text) Then .MinY = CSng(FrmDisplayOptions.txtMinY.Text)
                If IsNumeric(FrmDisplayOptions.txtMaxY.Text) Then .MaxY = CSng(FrmDisplayOptions.txtMaxY.Text)
                .Footnote = FrmDisplayOptions.txtFootnote.Text
            End If
        End With
    End Sub

    Private Sub Updates_Progress(ByVal Value As Integer, ByVal MaxValue As Integer, ByVal Text As String) Handles Updates.Progress
        WriteProgress(Value, MaxValue, Text, ThisFrmMain)
    End Sub

    Private Sub Updates_ProgressComplete() Handles Updates.ProgressComplete
        WriteProgress(-1, 100, "", Nothing)
    End Sub

End Module
