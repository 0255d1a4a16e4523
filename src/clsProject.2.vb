' Keeps one long-term BOD lab test in ProjectData and provides everything done with it: reading
' and writing the comma-delimited project file, turning raw lab readings into elapsed times and
' BOD values, computing the salinity correction, evaluating fitted curves and their statistics,
' estimating fit seeds and laying out report grids. ReadModelData parses into a scratch
' structProject and copies it into ProjectData only after the whole file has been read.
' WriteModelData emits the same records in the order the reader expects. CalcProcess fills
' Elapsed, DoTotal and BOD from the lab readings. BuildReport, GetReportVar and the fit statistics
' then read those values together with the fitted parameters in ProjectData.Component, indexed by
' enumDataSeries. The nested structures and enums define that shared state, and several enum
' values double as array indexes.
Imports C1.Win.C1FlexGrid

Friend Class clsProject

    ' Initial DO assumed for lab time series data.
    Private Const DoInit As Double = 8.0R

    ''' <summary>
    ''' The working test. ReadModelData replaces it as a whole and WriteModelData saves it.
    ''' CalcProcess and CalcSaltCF update it in place, and every report and statistic in this class
    ''' reads it.
    ''' </summary>
    Public ProjectData As structProject
    ''' <summary>
    ''' New initializes this alongside ProjectData and no other code in this class reads or writes
    ''' it. NumPriorRuns is likewise only reset in New.
    ''' </summary>
    Public LastProjectData As structProject
    Friend NumPriorRuns As Short

    ''' <summary>
    ''' Indexed by enumSalinityType (None = 0 through Factor = 3), so the four entries must stay in
    ''' enum order. BuildReport uses it for the salinity method line of the general report.
    ''' </summary>
    Friend SalinityDesc As String() _
          = {"No Salinity Correction", "Corrected Using Conductivity", _
             "Corrected Using Salinity", "Correction Factor Entered Directly"}

    ''' <summary>
    ''' Indexed by enumFitMethod values 0 to 5. For example, Fitmethod 2 gives "Logistics Fit".
    ''' WriteModelData puts this text after each fit method number, and the reports use it as the
    ''' curve name.
    ''' </summary>
    Friend FitDesc As String() _
          = {"No Curve Fits", "First Order Fit", "Logistics Fit", "First Order + Logistics Fit", _
             "Dual First Order Fit", "Lagged First Order Fit"}


    ''' <summary>
    ''' Both project structures start from the structProject.Initialize defaults. A new instance
    ''' therefore has four empty description lines, point arrays holding only the unused slot 0, no
    ''' components and StandardLab data types.
    ''' </summary>
    Friend Sub New()

        ' Each Initialize call also resets NumOtherProjectFiles and OtherProjectFiles, which are
        ' not members of the structure.
        ProjectData.Initialize()
        LastProjectData.Initialize()
        NumPriorRuns = 0

    End Sub

    ''' <summary>
    ''' Reads an open file number in strict record order, either the layout WriteModelData writes or
    ''' the older pre-3 layout. Most values are preceded by a label record that is read into
    ''' LineItem and discarded. Sections are marked by blank, title, blank triples, and the title
    ''' lands in CurrentSection. Everything goes into a local structProject, so ProjectData keeps
    ''' its old contents if any Input fails. On failure the file is closed, an error naming the last
    ''' section and item is shown, NumProjects is zeroed and False is returned. On success the file
    ''' is left open for the caller.
    ''' </summary>
    Friend Function ReadModelData(ByVal fil As Short, Optional ByVal ProgressBar As ProgressBar = Nothing) As Boolean

        Dim Newstruct As structProject
        Dim InputStr As String
        Dim MaxRows As Short
        Dim LineItem As String
        ' Holds the last section title read, or the initial description text. It is shown in the
        ' error message so a failing position in the file can be found.
        Dim CurrentSection As String

        Try

            ' Starts from the defaults. Anything an older file lacks (comments, preferences,
            ' components, log entries) keeps its Initialize value.
            Newstruct.Initialize()

            CurrentSection = "Initial section with name, description, and test settings"

            ' Version number from the file, parsed with Val. The writer emits 2.1 or 3.01. A value
            ' of 3 or more turns on the version 3 sections, and 3.01 or more adds the Initials and
            ' Remarks columns.
            Dim fileType As Single

            'Read name record.
            Input(fil, LineItem)
            Input(fil, Newstruct.Name)
            Newstruct.Name = Newstruct.Name.Trim

            Input(fil, LineItem)
            Input(fil, Newstruct.FileName)
            Newstruct.FileName = Newstruct.FileName.Trim

            Input(fil, LineItem)
            Input(fil, InputStr)
            ' A date that IsDate rejects leaves ModelDate at its Initialize value, the current
            ' time, instead of failing the load.
            If IsDate(InputStr) Then
                Newstruct.ModelDate = CDate(InputStr)
            End If

            Input(fil, LineItem)
            Input(fil, InputStr)
            fileType = Val(InputStr)

            Input(fil, LineItem)
            Input(fil, Newstruct.DataTypeBOD)

            Input(fil, LineItem)
            Input(fil, Newstruct.NumBodPoints)

            Input(fil, LineItem)
            Input(fil, Newstruct.NumNitPoints)


            'Added in 2.1
            Input(fil, InputStr)


            ' The bar gets one step per BOD row and per nitrogen row, matching the increments in
            ' the two read loops. DoEvents lets it repaint before the read continues.
            If Not ProgressBar Is Nothing Then
                ProgressBar.Value = 0
                ProgressBar.Maximum = Newstruct.NumBodPoints + Newstruct.NumNitPoints
                ProgressBar.Visible = True
                System.Windows.Forms.Application.DoEvents()
            End If

            ' Read description.
            For col As Short = 0 To 3
                ' The four description lines are read without labels, matching the four bare
                ' records WriteModelData writes after the blank record.
                Input(fil, Newstruct.Description(col))
            Next col


            ' Everything from Comments through the log entries exists only in files of version 3
            ' and later. Older files take the Else branch, which derives the missing headings and
            ' the nitrogen data type instead.
            If fileType >= 3 Then
                'Added in Version 3
                Input(fil, Newstruct.Comments)

                For col As Short = 0 To 3
                    Input(fil, Newstruct.ReportHeading(col))
                Next col
                Input(fil, LineItem)
                Input(fil, Newstruct.ReportHeadingLinked)

                Input(fil, LineItem)
                Input(fil, Newstruct.ShowProcessed)

                Input(fil, LineItem)
                Input(fil, Newstruct.NtoNBOD)

                Input(fil, LineItem)
                Input(fil, Newstruct.DSTAdjust)

                Input(fil, LineItem)
                Input(fil, Newstruct.DataTypeNit)

                ' The Preferences block opens with a blank, title, blank triple. Each parameter
                ' line holds a label, then minimum, maximum and seed, which is the order
                ' WriteModelData writes them.
                With Newstruct.Preferences
                    Input(fil, InputStr)
                    Input(fil, CurrentSection)
                    Input(fil, InputStr)
                    With .BODu
                        Input(fil, LineItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With
                    With .KRate
                        Input(fil, LineItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With
                    With .Kn
                        Input(fil, LineItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With
                    With .A
                        Input(fil, LineItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With
                    With .Lag
                        Input(fil, LineItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With
                End With

                Input(fil, InputStr)
                Input(fil, CurrentSection)
                Input(fil, InputStr)

                Input(fil, LineItem)
                ' Components are stored zero-based. A count of 0 makes ReDim allocate an empty
                ' array, and the loop below then reads nothing.
                Input(fil, Newstruct.NumComponents)

                ReDim Newstruct.Component(Newstruct.NumComponents - 1)
                For i As Short = 0 To Newstruct.NumComponents - 1
                    With Newstruct.Component(i)
                        ' Each component starts with the blank record WriteModelData writes before
                        ' its Name line.
                        Input(fil, InputStr)
                        Input(fil, LineItem)
                        Input(fil, .Name)
                        Input(fil, LineItem)
                        Input(fil, .Fitmethod)
                        ' The fit method line carries the method number followed by its FitDesc
                        ' text. The number goes into Fitmethod and InputStr swallows the text.
                        Input(fil, InputStr)
                        Input(fil, LineItem)
                        Input(fil, .BODu)
                        Input(fil, LineItem)
                        Input(fil, .KRate)
                        Input(fil, LineItem)
                        Input(fil, .BODu2)
                        Input(fil, LineItem)
                        Input(fil, .KRate2)
                        Input(fil, LineItem)
                        Input(fil, .Kn)
                        Input(fil, LineItem)
                        Input(fil, .A)
                        Input(fil, LineItem)
                        Input(fil, .Lag)
                        Input(fil, LineItem)
                        Input(fil, .NumPoints)
                        ' Component data points are one-based, so the array gets NumPoints + 1
                        ' slots and slot 0 stays unused. Each row holds the point number, consumed
                        ' as the label, followed by elapsed time and BOD.
                        ReDim .DataPoint(.NumPoints)
                        For j As Short = 1 To .NumPoints
                            With .DataPoint(j)
                                Input(fil, LineItem)
                                Input(fil, .Elapsed)
                                Input(fil, .BOD)
                            End With
                        Next j
                    End With
                Next i

                Input(fil, InputStr)
                Input(fil, CurrentSection)
                Input(fil, InputStr)
                Input(fil, LineItem)
                ' Log entries use the same zero-based layout and record order as components, minus
                ' the point table but plus FitTo, IsNLFit, RMSError and StdDev. WriteModelData
                ' writes each entry's Name under a Remarks label, and here it is read back into
                ' Name.
                Input(fil, Newstruct.NumLogEntries)

                ReDim Newstruct.BestFitLog(Newstruct.NumLogEntries - 1)
                For j As Short = 0 To Newstruct.NumLogEntries - 1
                    With Newstruct.BestFitLog(j)
                        Input(fil, InputStr)
                        Input(fil, LineItem)
                        Input(fil, .Name)
                        Input(fil, LineItem)
                        Input(fil, .Fitmethod)
                        Input(fil, InputStr)
                        Input(fil, LineItem)
                        Input(fil, .BODu)
                        Input(fil, LineItem)
                        Input(fil, .KRate)
                        Input(fil, LineItem)
                        Input(fil, .BODu2)
                        Input(fil, LineItem)
                        Input(fil, .KRate2)
                        Input(fil, LineItem)
                        Input(fil, .Kn)
                        Input(fil, LineItem)
                        Input(fil, .A)
                        Input(fil, LineItem)
                        Input(fil, .Lag)
                        Input(fil, LineItem)
                        Input(fil, .FitTo)
                        Input(fil, LineItem)
                        Input(fil, .IsNLFit)
                        Input(fil, LineItem)
                        Input(fil, .RMSError)
                        Input(fil, LineItem)
                        Input(fil, .StdDev)
                    End With
                Next j

            Else
                'Previous to 3.0
                For i As Short = 0 To 3
                    ' Version 2 files have no separate report headings. The headings are copied
                    ' from the descriptions and stay linked, and the nitrogen series takes the BOD
                    ' series' data type.
                    Newstruct.ReportHeading(i) = Newstruct.Description(i)
                Next i
                Newstruct.ReportHeadingLinked = True
                Newstruct.DataTypeNit = Newstruct.DataTypeBOD


            End If

            ' Section A. The salinity type is the first field of its line, and the descriptive SCF
            ' text that follows goes into InputStr and is dropped. SCF itself is therefore never
            ' restored from the file; CalcSaltCF rebuilds it from the type and the inputs read
            ' below.
            Input(fil, InputStr)
            Input(fil, CurrentSection)
            Input(fil, InputStr)
            With Newstruct.Salinity
                Input(fil, .Type)

                Input(fil, InputStr)
                Input(fil, LineItem)
                Input(fil, .Temp)

                Input(fil, LineItem)
                Input(fil, .Cond)

                Input(fil, LineItem)
                Input(fil, .Salinity)

                Input(fil, LineItem)
                Input(fil, .SCFUser)

                ' Consumes the blank record, the B. section title and the blank record that
                ' precede the BOD table.
                Input(fil, InputStr)
                Input(fil, CurrentSection)
                Input(fil, InputStr)
            End With

            ' Skip header data.
            InputStr = LineInput(fil)
            ' The two LineInput calls skip the column-name row and the unit row of the BOD table
            ' as whole lines, because those rows are not label and value pairs.
            InputStr = LineInput(fil)

            ' Read BOD measurements.
            ReDim Newstruct.BodPoint(Newstruct.NumBodPoints)
            ' BOD rows are one-based like the rest of the class; slot 0 of the array keeps its
            ' default value.
            For row As Short = 1 To Newstruct.NumBodPoints
                With Newstruct.BodPoint(row)
                    ' Each row opens with its row number, which is kept only to label the item for
                    ' the error message. The second MaxRows read below swallows the numeric copy
                    ' of the time, and the text copy in Data4Time is the one used.
                    Input(fil, MaxRows)
                    LineItem = "Data point " & MaxRows

                    Dim DataDay As Short
                    Dim DataMonth As Short
                    Dim DataYear As Short

                    Input(fil, DataDay)
                    Input(fil, DataMonth)
                    Input(fil, DataYear)

                    Input(fil, MaxRows)

                    Dim Data4Time As String
                    Input(fil, Data4Time)

                    Dim Reaer As Short


                    Input(fil, .Temp)
                    Input(fil, .DoLab)
                    ' WriteModelData stores the reaeration flag as 0 or 1, and CBool maps any
                    ' nonzero value to True.
                    Input(fil, Reaer) : .Reaerated = CBool(Reaer)
                    Input(fil, .DoReaer)
                    ' Elapsed, BOD and DoTotal go through Val, so an empty or non-numeric field
                    ' becomes 0 instead of raising an error.
                    Input(fil, InputStr) : .Elapsed = Val(InputStr)
                    Input(fil, InputStr) : .BOD = Val(InputStr)
                    Input(fil, InputStr) : .DoTotal = Val(InputStr)
                    ' Initials and Remarks exist from 3.01 on. Multiplying by 100 and rounding
                    ' with CInt compares whole numbers, so a Single holding an inexact 3.01 still
                    ' gives 301, while 3 gives 300 and 2.1 gives 210.
                    If CInt(fileType * 100) >= 301 Then
                        Input(fil, .Initials)
                        Input(fil, .Remarks)
                    End If
                    ' These strings stay Nothing for older files, and are forced to empty strings
                    ' so later concatenation and display always see text.
                    If .Initials Is Nothing Then .Initials = ""
                    If .Remarks Is Nothing Then .Remarks = ""

                    ' Pads short times so the first two characters are the hour and the last two
                    ' the minutes. For example, 905 becomes 0905, which is read as 09:05. A longer
                    ' string still has only its first four characters used.
                    Data4Time = Data4Time.PadLeft(4, "0"c)

                    ' An impossible day, month, hour or minute makes the Date constructor throw.
                    ' The error lands in the Catch and aborts the whole load.
                    .DateTime = New Date(DataYear, DataMonth, DataDay, _
                                       CInt(Data4Time.Substring(0, 2)), CInt(Data4Time.Substring(2, 2)), 0)
                    ' The first row's lab DO becomes the setup DO. CalcProcess uses it as the
                    ' starting oxygen for StandardLab data.
                    If row = 1 Then
                        Newstruct.SetupDO = .DoLab
                    End If

                End With
                If Not ProgressBar Is Nothing Then ProgressBar.Value += 1
            Next row

            ' The nitrogen section is read when there are nitrogen rows, and also for any file
            ' newer than version 3. A 3.01 file with zero rows therefore still consumes the
            ' nitrogen section title and column headers.
            If Newstruct.NumNitPoints > 0 Or fileType > 3 Then

                ' Skip header data.
                Input(fil, InputStr)
                Input(fil, CurrentSection)
                Input(fil, InputStr)

                InputStr = LineInput(fil)
                InputStr = LineInput(fil)

                ' Read nitrogen measurements.
                ReDim Newstruct.NitPoint(Newstruct.NumNitPoints)
                ' Nitrogen rows follow the BOD layout without temperature or DO: row number, day,
                ' month, year, numeric time, text time, TKN, NH3, NO3 and elapsed time, then
                ' Initials and Remarks from 3.01 on.
                For row As Short = 1 To Newstruct.NumNitPoints
                    With Newstruct.NitPoint(row)
                        Input(fil, MaxRows)
                        LineItem = "Data point " & MaxRows

                        Dim DataDay As Short
                        Dim DataMonth As Short
                        Dim DataYear As Short
                        Dim datatime As String

                        Input(fil, DataDay)
                        Input(fil, DataMonth)
                        Input(fil, DataYear)

                        Input(fil, MaxRows)
                        Input(fil, datatime)

                        Input(fil, InputStr) : .TKN = Val(InputStr)
                        Input(fil, InputStr) : .NH3 = Val(InputStr)
                        Input(fil, InputStr) : .NO3 = Val(InputStr)
                        Input(fil, .Elapsed)
                        ' Unlike the BOD loop, the time text is not padded here. It needs at least
                        ' four characters, or Substring throws and the load fails.
                        .DateTime = New Date(DataYear, DataMonth, DataDay, _
                                       CInt(datatime.Substring(0, 2)), CInt(datatime.Substring(2, 2)), 0)

                        If CInt(fileType * 100) >= 301 Then
                            Input(fil, .Initials)
                            Input(fil, .Remarks)
                        End If
                        If .Initials Is Nothing Then .Initials = ""
                        If .Remarks Is Nothing Then .Remarks = ""

                        If Not ProgressBar Is Nothing Then ProgressBar.Value += 1
                    End With
                Next row
            End If
            ' Copy gives ProjectData its own description, heading and point arrays instead of
            ' sharing them with the local structure. The loaded test replaces the old one only
            ' here, after every record has parsed.
            ProjectData = Newstruct.Copy()

            ' The file name read from the file is replaced by the FileName value in scope here,
            ' and the freshly loaded test counts as unmodified.
            ProjectData.FileName = FileName
            ProjectData.Modified = False

        Catch ex As Exception
            ' The file is closed only on failure. After a successful read the caller still owns
            ' the open file number.
            FileClose(fil)
            ErrorMsg("An error occurred while reading the file: " & _
                     FileName & ". The last successfully read " & _
                     "sections of the file, just prior to the " & _
                     "error, were:" & vbCr & vbCr & _
                     "Section: " & CurrentSection & vbCr & _
                      "Item: " & LineItem, ex)
            If Not ProgressBar Is Nothing Then
                ProgressBar.Visible = False
            End If
            NumProjects = 0
            Return False

        End Try

        If Not ProgressBar Is Nothing Then
            ProgressBar.Visible = False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes ProjectData to an already open file number through WriteLine, which quotes strings
    ''' and separates fields with commas. The result is the labelled layout that ReadModelData
    ''' parses record by record. With Version2 the version is written as 2.1, and everything the
    ''' reader expects only from version 3 or 3.01 is left out, including the Initials and Remarks
    ''' columns. On success FileName and Modified are updated and the file stays open. On an
    ''' exception an error is shown, the file is closed and False is returned.
    ''' </summary>
    Friend Function WriteModelData(ByVal fil As Short, _
                                   Optional ByVal Version2 As Boolean = False, _
                                   Optional ByVal ProgressBar As ProgressBar = Nothing) As Boolean
        'Version2 =true hides version 3 stuff for version 2 format

        Try

            With ProjectData

                ' The bar advances once per written BOD row and nitrogen row and is hidden after
                ' the last row.
                If Not ProgressBar Is Nothing Then
                    ProgressBar.Value = 0
                    ProgressBar.Visible = True
                    ProgressBar.Minimum = 0
                    ProgressBar.Maximum = .NumBodPoints + .NumNitPoints
                End If

                ' Embedded double quotes become two single quotes. A double quote inside a written
                ' string would end the quoted field early when Input reads it back.
                WriteLine(fil, "Informal LTBOD Name   = ", _
                          .Name.Replace("""", "''"))
                WriteLine(fil, "Last File Name Used   = ", _
                           .FileName.Replace("""", "''"))
                ' The reader passes this text through IsDate, so a date it cannot parse is skipped
                ' instead of failing the load.
                WriteLine(fil, "Last File Save Date   = ", Format(.ModelDate, "MM-dd-yyyy"))
                ' The reader parses this with Val. 2.1 selects the version 2 layout, while 3.01
                ' enables both the version 3 sections and the Initials and Remarks columns.
                WriteLine(fil, "LTBOD Version Number  = ", IIf(Version2, 2.1, "3.01"))
                WriteLine(fil, "BOD Data Format       = ", .DataTypeBOD)
                WriteLine(fil, "No. LTBOD Data Points =", .NumBodPoints)
                WriteLine(fil, "No. Nitrogen Tests    =", .NumNitPoints)
                ' This blank record is the one ReadModelData consumes right after the nitrogen
                ' count.
                WriteLine(fil, "")
                For col As Short = 0 To 3
                    WriteLine(fil, .Description(col))
                Next col
                If Not Version2 Then
                    WriteLine(fil, .Comments)
                    For col As Short = 0 To 3
                        WriteLine(fil, .ReportHeading(col))
                    Next col

                    ' CInt of a Boolean writes True as -1 and False as 0.
                    WriteLine(fil, "Report Headings Linked=", CInt(.ReportHeadingLinked))

                    WriteLine(fil, "Show Processed Data   =", CInt(.ShowProcessed))

                    WriteLine(fil, "N to NBOD Conversion  =", .NtoNBOD)

                    WriteLine(fil, "DST Adjustment        =", CInt(.DSTAdjust))

                    WriteLine(fil, "Nitrogen Data Format  = ", .DataTypeNit)
                    ' Section titles are wrapped in blank records because the reader always
                    ' consumes a blank, title, blank triple as one group.
                    With .Preferences
                        WriteLine(fil, "")
                        WriteLine(fil, "Preferences")
                        WriteLine(fil, "")
                        With .BODu
                            WriteLine(fil, "BODu  (Min,Max,Seed) =", .Minimum, .Maximum, .Seed)
                        End With
                        With .KRate
                            WriteLine(fil, "KRate (Min,Max,Seed) =", .Minimum, .Maximum, .Seed)
                        End With
                        With .Kn
                            WriteLine(fil, "Kn    (Min,Max,Seed) =", .Minimum, .Maximum, .Seed)
                        End With
                        With .A
                            WriteLine(fil, "A     (Min,Max,Seed) =", .Minimum, .Maximum, .Seed)
                        End With
                        With .Lag
                            WriteLine(fil, "Lag   (Min,Max,Seed) =", .Minimum, .Maximum, .Seed)
                        End With
                    End With
                    WriteLine(fil, "")
                    WriteLine(fil, "Best Fit Components")
                    WriteLine(fil, "")
                    WriteLine(fil, "Number of Components  =", .NumComponents)
                    ' Component data points are written one-based with the point number first; the
                    ' reader discards that number as a label.
                    For i As Short = 0 To .NumComponents - 1
                        With .Component(i)
                            WriteLine(fil, "")
                            WriteLine(fil, "Name          =", .Name)
                            ' The method number is followed by its FitDesc text; the reader keeps
                            ' the number and discards the text. A Fitmethod outside 0 to 5 would
                            ' make FitDesc throw.
                            WriteLine(fil, "Fit Method    =", .Fitmethod, FitDesc(.Fitmethod))
                            WriteLine(fil, "BODu          =", .BODu)
                            WriteLine(fil, "KRate         =", .KRate)
                            WriteLine(fil, "BODu2         =", .BODu2)
                            WriteLine(fil, "KRate2        =", .KRate2)
                            WriteLine(fil, "Kn            =", .Kn)
                            WriteLine(fil, "A             =", .A)
                            WriteLine(fil, "Lag           =", .Lag)
                            WriteLine(fil, "Num Points    =", .NumPoints)
                            For j As Short = 1 To .NumPoints
                                With .DataPoint(j)
                                    WriteLine(fil, j, .Elapsed, .BOD)
                                End With
                            Next j
                        End With
                    Next i
                    WriteLine(fil, "")
                    WriteLine(fil, "Log Entries")
                    WriteLine(fil, "")
                    WriteLine(fil, "Number of Log Entries =", .NumLogEntries)
                    For j As Short = 0 To .NumLogEntries - 1
                        With .BestFitLog(j)
                            WriteLine(fil, "")
                            ' The log entry's Name is written under a Remarks label and is read
                            ' back into Name.
                            WriteLine(fil, "Remarks       =", .Name)
                            WriteLine(fil, "Fit Method    =", .Fitmethod, FitDesc(.Fitmethod))
                            WriteLine(fil, "BODu          =", .BODu)
                            WriteLine(fil, "KRate         =", .KRate)
                            WriteLine(fil, "BODu2         =", .BODu2)
                            WriteLine(fil, "KRate2        =", .KRate2)
                            WriteLine(fil, "Kn            =", .Kn)
                            WriteLine(fil, "A             =", .A)
                            WriteLine(fil, "Lag           =", .Lag)
                            WriteLine(fil, "Fit To        =", .FitTo)
                            WriteLine(fil, "IsNLFit       =", .IsNLFit)
                            WriteLine(fil, "RMS           =", .RMSError)
                            WriteLine(fil, "StdDev        =", .StdDev)

                        End With
                    Next j
                End If

                WriteLine(fil, "")
                WriteLine(fil, "A.  Salinity Correction Factor Data")
                WriteLine(fil, "")
                With .Salinity
                    ' Only the type number on this line is read back. The SCF value and the NOT
                    ' wording, which appears when Type is None, are there only for a person
                    ' reading the file.
                    WriteLine(fil, .Type, "SCF = " & .SCF & "  DO will " & IIf(.Type = enumSalinityType.None, "NOT ", "") & "be corrected for salinity")
                    WriteLine(fil, "Sample Temperature     = ", .Temp)
                    WriteLine(fil, "Conductivity @ 25 degC = ", .Cond)
                    WriteLine(fil, "Salinity, mg/L         = ", .Salinity)
                    WriteLine(fil, "SCF User Defined Value = ", .SCFUser)
                End With

                WriteLine(fil, "")

                ' Choose is one-based over DataTypeBOD: None (1) gives ?, StandardLab (2) gives
                ' Standard Form Lab Data, LabTS1 and LabTS2 give Lab Time Series, and Synthetic
                ' gives ?. Null (0) makes Choose return Nothing, leaving only the label.
                WriteLine(fil, "B. DO/BOD Data Form: " & Choose(.DataTypeBOD, "?", "Standard Form Lab Data", "Lab Time Series", "Lab Time Series", "?"))
                WriteLine(fil, "")
                ' The reader skips these two header rows as whole lines with LineInput, so each
                ' must stay on exactly one line.
                WriteLine(fil, "DATA", "DAY ", "MONTH", "YEAR", "TIME", "TIME", "TEMP", "DO ", "REAER", "DOr", "eTIME", "BODt", "DOt")
                WriteLine(fil, " No.", "1/31", " 1/12", "dddd", "24hr", "$$$$", "degC", "mg/l", " 0/1 ", "mg/l", "days", "mg/l", "mg/l")
                For row As Short = 1 To .NumBodPoints
                    With .BodPoint(row)
                        ' Builds the four-digit 24-hour time; for example, 9:05 becomes 0905. It
                        ' is written both as a number (905) and as text, and the reader rebuilds
                        ' hours and minutes from the text.
                        Dim time4 As String = .DateTime.Hour.ToString("00") & .DateTime.Minute.ToString("00")
                        ' The version 2 row ends after DoTotal. Version 3 rows add Initials and
                        ' Remarks, which the reader expects only when the version is at least
                        ' 3.01.
                        If Version2 Then
                            WriteLine(fil, row, .DateTime.Day, .DateTime.Month, _
                                      .DateTime.Year, Val(time4), time4, .Temp, .DoLab, _
                                      IIf(.Reaerated, 1, 0), .DoReaer, .Elapsed, .BOD, .DoTotal)
                        Else
                            WriteLine(fil, row, .DateTime.Day, .DateTime.Month, .DateTime.Year, _
                                     Val(time4), time4, .Temp, _
                                     .DoLab, IIf(.Reaerated, 1, 0), .DoReaer, .Elapsed, _
                                      .BOD, .DoTotal, .Initials, .Remarks)
                        End If
                        If Not ProgressBar Is Nothing Then ProgressBar.Value += 1
                    End With
                Next row

                WriteLine(fil, "")
                WriteLine(fil, "C. Nitrogen Series Data:" & Choose(.DataTypeNit, "?", "Standard Form Lab Data", "Lab Time Series", "Lab Time Series", "?"))
                WriteLine(fil, "")
                WriteLine(fil, "DATA", "DAY ", "MONTH", "YEAR", "TIME", "TIME", "TKN", "NH3", "NO3", "eTIME")
                WriteLine(fil, " No.", "1/31", " 1/12", "dddd", "24hr", "$$$$", "mg/l", "mg/l", "mg/l", "days")
                For row As Short = 1 To .NumNitPoints
                    With .NitPoint(row)
                        Dim time4 As String = .DateTime.Hour.ToString("00") & .DateTime.Minute.ToString("00")
                        If Version2 Then
                            WriteLine(fil, row, .DateTime.Day, .DateTime.Month, _
                                    .DateTime.Year, Val(time4), time4, .TKN, .NH3, .NO3, .Elapsed)
                        Else
                            WriteLine(fil, row, .DateTime.Day, .DateTime.Month, _
                                        .DateTime.Year, Val(time4), time4, .TKN, _
                                       .NH3, .NO3, .Elapsed, .Initials, .Remarks)
                        End If
                        If Not ProgressBar Is Nothing Then ProgressBar.Value += 1
                    End With
                Next row

                'reflect save status
                .FileName = FileName
                .Modified = False

                If Not ProgressBar Is Nothing Then ProgressBar.Visible = False

            End With

            Return True

        Catch ex As Exception

            ErrorMsg("An error occurred while saving the file.", ex)
            FileClose(fil)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds one line for each bound, in the order LabDO, LabTemp, Duration, whose SegmentList is
    ''' not empty, and joins the lines with CrLf. An empty result means no list holds anything;
    ''' Reserved is never reported.
    ''' </summary>
    Friend Function GetErrorList() As String

        Dim ErrorList As String = ""
        For ErrorToList As Short = 1 To 3
            With ProjectData.Errors
                ' Choose picks the bound by position 1 to 3, and CType unboxes a copy of it, so
                ' nothing here changes ProjectData.Errors.
                With CType(Choose(ErrorToList, .LabDO, .LabTemp, .Duration), structBounds)
                    If .SegmentList <> "" Then
                        If ErrorList <> "" Then
                            ErrorList = ErrorList & vbCrLf
                        End If
                        ' The last two characters of SegmentList are dropped before display. For
                        ' example, a list "1, 3, " prints as 1, 3. A list of a single character
                        ' would make Substring throw.
                        ErrorList = ErrorList & String.Format( _
                           "{0} is outside valid bounds ({1} to {2}) " & _
                           "in the following Segments: {3}", _
                           .Name, .LBound, .UBound, .SegmentList.Substring(0, .SegmentList.Length - 2))
                    End If
                End With
            End With
        Next ErrorToList
        Return ErrorList

    End Function

    ''' <summary>
    ''' Derives processed values in place. It refreshes SCF, converts StandardLab dates to elapsed
    ''' days relative to each series' first point, then fills DoTotal and BOD per point according to
    ''' the BOD data type. For StandardLab nitrogen data it also turns NO3 growth into nitrogenous
    ''' BOD. Points are read one-based, so BodPoint(1) and NitPoint(1) must exist whenever their
    ''' counts are positive. It always returns True.
    ''' </summary>
    Friend Function CalcProcess() As Boolean

        Dim ReaerDO As Single

        ' This will convert date-time based elapsed times to elapsed times
        ' relative to the first point of the series.

        With ProjectData

            ' SCF must be current before the DO loop below multiplies readings by it.
            CalcSaltCF()

            If .DataTypeBOD = enumDataType.StandardLab Then
                If .NumBodPoints > 0 Then
                    ' ToOADate expresses a date in days, so each difference is elapsed days with
                    ' fractions. A point 36 hours after the first gets 1.5.
                    Dim FirstPointOAtime As Double = .BodPoint(1).DateTime.ToOADate
                    ' With DSTAdjust on, any time the local time zone places in daylight saving
                    ' time is moved back one hour (1/24 day). For example, a point 181 days after
                    ' a standard-time first point, but inside daylight saving, gets 181 - 1/24,
                    ' about 180.958 days.
                    If .DSTAdjust And TimeZone.CurrentTimeZone.IsDaylightSavingTime(.BodPoint(1).DateTime) Then FirstPointOAtime -= (1 / 24)
                    For pt As Short = 1 To .NumBodPoints
                        Dim ptOATime As Double = .BodPoint(pt).DateTime.ToOADate
                        If .DSTAdjust And TimeZone.CurrentTimeZone.IsDaylightSavingTime(.BodPoint(pt).DateTime) Then ptOATime -= (1 / 24)
                        .BodPoint(pt).Elapsed = ptOATime - FirstPointOAtime
                    Next pt
                End If
            End If


            If .DataTypeNit = enumDataType.StandardLab Then
                If .NumNitPoints > 0 Then
                    Dim FirstPointOAtime As Double = .NitPoint(1).DateTime.ToOADate
                    If .DSTAdjust And TimeZone.CurrentTimeZone.IsDaylightSavingTime(.NitPoint(1).DateTime) Then FirstPointOAtime -= (1 / 24)
                    For pt As Short = 1 To .NumNitPoints
                        Dim ptOATime As Double = .NitPoint(pt).DateTime.ToOADate
                        If .DSTAdjust And TimeZone.CurrentTimeZone.IsDaylightSavingTime(.NitPoint(pt).DateTime) Then ptOATime -= (1 / 24)
                        .NitPoint(pt).Elapsed = ptOATime - FirstPointOAtime
                    Next pt
                End If
            End If
            'Oxygen added by reaeration, accumulated over the reaeration points.
            ReaerDO = 0

            'Point counter used for reaeration term.
            Dim reaerpt As Short = 0
            Dim totaloxygen As Single


            For row As Short = 1 To .NumBodPoints

                'totaloxygen --- The total amount of oxygen present in the BOD test vessel,
                ' after contributions due to reaeration (if any).

                Select Case .DataTypeBOD

                    ' Worked example with SCF 1 and setup DO 8.0: a row reading 3.0 gets DoTotal
                    ' 3.0 and BOD 5.0. If that row was reaerated to 8.5, ReaerDO grows by 5.5, and
                    ' a later reading of 6.0 then gives DoTotal 0.5 and BOD 7.5. Reaeration is
                    ' added after the row's own values, so it affects only later rows.
                    Case enumDataType.StandardLab
                        ' SetupDO is refreshed from the first row on every run, so edits to that
                        ' row's lab DO carry into the datum.
                        If row = 1 Then .SetupDO = .BodPoint(row).DoLab
                        totaloxygen = .Salinity.SCF * .SetupDO
                        .BodPoint(row).DoTotal = .Salinity.SCF * .BodPoint(row).DoLab - ReaerDO
                        .BodPoint(row).BOD = totaloxygen - .BodPoint(row).DoTotal
                        If .BodPoint(row).Reaerated Then
                            reaerpt += 1
                            ReaerDO += .Salinity.SCF * (.BodPoint(row).DoReaer - .BodPoint(row).DoLab)
                        End If


                    ' If the first BOD is 0, DoTotal is 8.0 minus each row's BOD. If the first BOD
                    ' is 2 and a row's BOD is 5, total oxygen is 10 and DoTotal is 5.
                    Case enumDataType.LabTS1
                        'Time series of BOD; no reaeration data.
                        totaloxygen = DoInit + .BodPoint(1).BOD
                        .BodPoint(row).DoTotal = totaloxygen - .BodPoint(row).BOD

                    ' The entered DO series drives the result. Readings of 8.0 then 5.5 give BOD 0
                    ' and 2.5, and DoTotal keeps the entered values.
                    Case enumDataType.LabTS2

                        'Time series of DO; the first measured value is taken as the datum.
                        totaloxygen = .BodPoint(1).DoTotal
                        .BodPoint(row).BOD = totaloxygen - .BodPoint(row).DoTotal
                        .BodPoint(row).DoTotal = totaloxygen - .BodPoint(row).BOD

                End Select
            Next row

            ' Row 1 BOD is already 0 by the formula, since ReaerDO is still 0 there; this forces
            ' it to exactly 0.
            If .DataTypeBOD = enumDataType.StandardLab Then
                If .NumBodPoints > 0 Then .BodPoint(1).BOD = 0
            End If

            ' Only NO3 growth since the first sample counts. With NtoNBOD 4.57 and NO3 rising from
            ' 0.2 to 1.2 mg/L, BOD is 1.0 × 4.57 = 4.57 mg/L. SumNit is TKN plus NO3.
            If .DataTypeNit = enumDataType.StandardLab Then
                For row As Short = 1 To .NumNitPoints
                    With .NitPoint(row)
                        .SumNit = .TKN + .NO3
                        ' ProjectData is named in full because inside With .NitPoint(row) the dot
                        ' refers to the point, not the project.
                        .BOD = (.NO3 - ProjectData.NitPoint(1).NO3) * ProjectData.NtoNBOD
                    End With
                Next row
            End If

        End With

        Return True

    End Function

    ''' <summary>
    ''' Sets Salinity.SCF from the selected method: 1 for None, a conductivity formula, a salinity
    ''' formula, or the user's factor. CalcProcess calls it before multiplying DO readings by SCF.
    ''' </summary>
    Friend Sub CalcSaltCF()

        With ProjectData.Salinity

            Select Case .Type
                Case enumSalinityType.None
                    .SCF = 1

                ' Example at 20 degrees C and 5000 uMhos: Max(0.1, 42.1) is 42.1, and squared
                ' gives 1772.41. Then 0.361 / 1772.41 ≈ 0.000204, and adding 0.003439 gives
                ' 0.003643. Multiplied by 5000 / 1000 this is 0.0182, so SCF ≈ 0.982.
                Case enumSalinityType.Conductivity
                    ' .Cond is in uMhos measured at 25 degrees C; .Temp in degrees C.
                    Dim DummyVar As Double = Max(0.1, 22.1 + .Temp) ^ 2
                    .SCF = 1 - (0.003439 + 0.361 / DummyVar) * .Cond / 1000


                ' Example at 20 degrees C and 10000 mg/L: 0.1455 + 0.001255 × 20 = 0.1706, and
                ' 10000 / 1000 / 0.1706 ≈ 58.6. The exponent is then ≈ -0.0586, so SCF ≈ 0.9987 ×
                ' 0.943 ≈ 0.942. Zero salinity gives 0.9987, not 1.
                Case enumSalinityType.Salinity
                    Dim DummyVar As Double = Max(0.1, 0.1455 + 0.001255 * .Temp)
                    Dim ExpArg As Double = -0.001 * (.Salinity / 1000 / DummyVar)
                    If ExpArg > 88 Then ExpArg = 88
                    .SCF = 0.9987 * Math.Exp(ExpArg)
                Case enumSalinityType.Factor
                    .SCF = .SCFUser
            End Select

            'Keep in bounds
            .SCFUser = Max(Min(1, .SCF), 0)

        End With


    End Sub

    ''' <summary>
    ''' Returns the column heading for one report variable. A '|' separates the parts of a single
    ''' heading, and BuildReport joins headings with '~' into the string it passes to SetHeadings.
    ''' Null returns Nothing and a value outside the listed cases returns UNKNOWN!.
    ''' </summary>
    Friend Function GetReportHdg(ByVal VarNum As enumReportVars, _
                        Optional ByVal ThisComponentNum As enumDataSeries = enumDataSeries.Nitrogen) As String

        Dim dum1 As String = Nothing

        With ProjectData

            Select Case VarNum
                Case enumReportVars.DataNum
                    dum1 = "Data|No."
                Case enumReportVars.DateTime
                    dum1 = "Date-time"
                Case enumReportVars.Month
                    dum1 = "Month"
                Case enumReportVars.Day
                    dum1 = "Day"
                Case enumReportVars.Year
                    dum1 = "Year"
                Case enumReportVars.Time
                    dum1 = "Time|24hr"
                Case enumReportVars.Elapsed
                    dum1 = "Elapsed|Time, days"
                Case enumReportVars.Temp
                    dum1 = "Temp|" & ChrW(&HB0) & "C"
                Case enumReportVars.DoLab
                    dum1 = "Lab DO|mg/L"
                Case enumReportVars.Reaerated
                    dum1 = "Reaer?"
                Case enumReportVars.DoReaer
                    dum1 = "DO-Reaer|mg/L"
                Case enumReportVars.DoTotal
                    dum1 = "Adj. DO|mg/L"
                Case enumReportVars.BOD
                    ' Choose is one-based: Nitrogen (0) gives Nitrogenous and TotalBOD (1) gives
                    ' Total. Multi, or a negative series, makes Choose return Nothing, leaving
                    ' just |BOD, mg/L.
                    dum1 = Choose(ThisComponentNum + 1, "Nitrogenous", "Total") & "|BOD, mg/L"
                Case enumReportVars.TKN
                    dum1 = "TKN|mg/L as N"
                Case enumReportVars.NH3
                    dum1 = "NH3|mg/L as N"
                Case enumReportVars.NO3
                    dum1 = "NO3|mg/L as N"
                Case enumReportVars.TotalNitrogen
                    dum1 = "Total Nitrogen|mg/L as N"
                Case enumReportVars.Initials
                    dum1 = "|Initials"
                Case enumReportVars.Remarks
                    dum1 = "|Remarks"

                Case enumReportVars.BestElapsed
                    dum1 = "Elapsed|Time, days"
                Case enumReportVars.BestBOD
                    dum1 = "Resid BOD|mg/L"
                Case enumReportVars.CalcBOD
                    dum1 = "Best Fit|BOD, mg/L"
                Case enumReportVars.DiffBOD
                    dum1 = "Difference|mg/L"
                Case enumReportVars.Null
                    dum1 = Nothing
                Case Else
                    dum1 = "UNKNOWN!"

            End Select

        End With

        Return dum1

    End Function


    ''' <summary>
    ''' Returns one report cell as text for variable VarNum at point DataNum. Omitting DataNum
    ''' passes 0, the unused slot of the one-based point arrays. Temp, DoLab, Reaerated, DoReaer and
    ''' DoTotal always read BodPoint, and TKN, NH3, NO3 and TotalNitrogen always read NitPoint,
    ''' whatever the series. The best-fit variables read Component(ThisComponentNum). Numeric
    ''' results are reformatted at the end according to the variable.
    ''' </summary>
    Friend Function GetReportVar(ByVal VarNum As enumReportVars, _
                  Optional ByVal DataNum As Short = Nothing, _
                  Optional ByVal ThisComponentNum As enumDataSeries = enumDataSeries.Nitrogen) As String

        'Assumes data are normalized to the first point of the dataset

        Dim VarString As String = ""
        Dim ThisDateTime As Date
        Dim ThisElapsed As Single
        Dim ThisBOD As Single
        Dim ThisInitials As String
        Dim ThisRemarks As String


        With ProjectData

            ' Point data are loaded only for DateTime through Remarks (1 to 18), from NitPoint for
            ' the nitrogen series and from BodPoint otherwise. DataNum and the best-fit variables
            ' skip this, so a component's point number never indexes the lab point arrays.
            If VarNum > 0 And VarNum < 19 Then
                If ThisComponentNum = enumDataSeries.Nitrogen Then
                    With .NitPoint(DataNum)
                        ThisDateTime = .DateTime
                        ThisElapsed = .Elapsed
                        ThisBOD = .BOD
                        ThisInitials = .Initials
                        ThisRemarks = .Remarks
                    End With
                Else
                    With .BodPoint(DataNum)
                        ThisDateTime = .DateTime
                        ThisElapsed = .Elapsed
                        ThisBOD = .BOD
                        ThisInitials = .Initials
                        ThisRemarks = .Remarks
                    End With
                End If
            End If

            Select Case VarNum
                Case enumReportVars.DataNum : VarString = DataNum
                ' Assigning a Date to a String uses the current culture's text form. The DateTime
                ' branch at the end converts it back with CDate before reformatting.
                Case enumReportVars.DateTime : VarString = ThisDateTime
                Case enumReportVars.Month : VarString = ThisDateTime.Month
                Case enumReportVars.Day : VarString = ThisDateTime.Day
                Case enumReportVars.Year : VarString = ThisDateTime.Year
                ' Hour and minute are joined without padding, so 9:05 becomes 9:5. The Time case
                ' below leaves this text as it is.
                Case enumReportVars.Time : VarString = ThisDateTime.Hour & ":" & ThisDateTime.Minute
                Case enumReportVars.Elapsed : VarString = ThisElapsed
                Case enumReportVars.Temp : VarString = .BodPoint(DataNum).Temp
                Case enumReportVars.DoLab : VarString = .BodPoint(DataNum).DoLab
                Case enumReportVars.Reaerated : VarString = IIf(.BodPoint(DataNum).Reaerated, "yes", "no")
                ' Rows that were not reaerated show - - -, which is not numeric and so skips the
                ' number formatting below.
                Case enumReportVars.DoReaer : VarString = IIf(.BodPoint(DataNum).Reaerated, .BodPoint(DataNum).DoReaer, "- - -")
                Case enumReportVars.DoTotal : VarString = .BodPoint(DataNum).DoTotal
                Case enumReportVars.BOD : VarString = ThisBOD
                Case enumReportVars.TKN : VarString = .NitPoint(DataNum).TKN
                Case enumReportVars.NH3 : VarString = .NitPoint(DataNum).NH3
                Case enumReportVars.NO3 : VarString = .NitPoint(DataNum).NO3
                ' Total nitrogen is shown only when both TKN and NO3 are nonzero. TKN 2.0 and NO3
                ' 0.5 give 2.5, but TKN 2.0 with NO3 0 gives 0.
                Case enumReportVars.TotalNitrogen : VarString = _
                     IIf((.NitPoint(DataNum).TKN <> 0) And (.NitPoint(DataNum).NO3 <> 0), .NitPoint(DataNum).TKN + .NitPoint(DataNum).NO3, 0)
                Case enumReportVars.Initials : VarString = ThisInitials
                Case enumReportVars.Remarks : VarString = ThisRemarks
                ' Best-fit variables index Component by the enumDataSeries value (Nitrogen 0,
                ' TotalBOD 1, Multi 2), and DataNum is that component's one-based point number.
                Case enumReportVars.BestElapsed : VarString = .Component(ThisComponentNum).DataPoint(DataNum).Elapsed
                Case enumReportVars.BestBOD : VarString = .Component(ThisComponentNum).DataPoint(DataNum).BOD
                Case enumReportVars.CalcBOD
                    With .Component(ThisComponentNum)
                        VarString = .Predicted(.DataPoint(DataNum).Elapsed)
                    End With
                Case enumReportVars.DiffBOD
                    With .Component(ThisComponentNum)
                        ' The difference is predicted minus observed, so a positive value means
                        ' the fit lies above the data.
                        VarString = .Predicted(.DataPoint(DataNum).Elapsed) - .DataPoint(DataNum).BOD
                    End With
                Case enumReportVars.Null
            End Select

        End With

        ' Numeric text is reformatted by kind. Temp gets one decimal (20.04 shows 20.0). DataNum,
        ' Month, Day and Year become whole numbers; Month To Year works because those members are
        ' consecutive. Time stays unchanged. Everything else gets two decimals (1.5 shows 1.50).
        ' Non-numeric text such as yes, no or remarks passes through.
        If IsNumeric(VarString) Then
            Select Case VarNum
                Case enumReportVars.Null
                    VarString = String.Format("{0:0.000}", Val(VarString))
                Case enumReportVars.Temp
                    VarString = String.Format("{0:0.0}", Val(VarString))
                Case enumReportVars.DataNum, enumReportVars.Month To enumReportVars.Year
                    VarString = String.Format("{0:0}", Val(VarString))
                Case enumReportVars.Time
                    VarString = String.Format("{0}", VarString)
                Case Else
                    VarString = String.Format("{0:0.00}", Val(VarString))
            End Select
        ElseIf VarNum = enumReportVars.DateTime Then
            ' Dates come out as two-digit month, day and year followed by the 24-hour time.
            VarString = Format(CDate(VarString), "MM/dd/yy HH:mm")
        End If

        Return VarString


    End Function

    ''' <summary>
    ''' Builds each report in arReportNum into fgDest. Unless Output is outputNone, it also copies
    ''' each report into a frmPrint page that is printed, closed and disposed at the end. Most
    ''' reports only set ReportHeading, ReportLen and DataVar, and the shared code after the Select
    ''' writes headings from GetReportHdg and rows from GetReportVar. GeneralInput, BestFitRpt,
    ''' BestFitRptMulti and AnalysisLog lay out their own content instead. Prnt exists only when
    ''' Output is not outputNone, so GeneralInput and AnalysisLog need a print output. AnalysisLog
    ''' and the BestFitRpt chart also need SourceForm to be a frmReport.
    ''' </summary>
    Friend Sub BuildReport(arReportNum() As enumReports, _
                           ByVal fgDest As MyFlexGrid, _
                           ByVal Output As enumOutput, _
                           Optional ByVal SourceForm As Form = Nothing, _
                           Optional ByVal ThisComponentNum As enumDataSeries = enumDataSeries.Nitrogen)

        'Prnt is the print form to print the report to.
        'fgDest is the Flex grid on the form on which to return the report.

        Dim Prnt As frmPrint = Nothing

        Dim ReportHeading As String
        Dim ReportLen As Short
        Dim dum1 As String

        'Running totals used by the best fit report.
        Dim SumBod5 As Single
        Dim SumBODu As Single
        Dim SumAbsDiff As Single
        Dim SumSqDiff As Single

        'Running values used by the multi-component report.
        Dim InterpBOD5 As Single
        Dim observedBOD As Single
        Dim multiBOD As Single
        Dim SumAvgDev As Single
        Dim SumRMS As Single

        'Number of columns shown in the data reports.
        Dim NumColumns As Short


        ' Header and footer printing follow stored user settings and default to on when nothing is
        ' stored.
        Dim PrintHdr As Boolean = GetSetting("LTBOD", "Reports", "Print Header", CStr(True))
        Dim PrintFtr As Boolean = GetSetting("LTBOD", "Reports", "Print Footer", CStr(True))

        ' The page header is made of the non-blank lines among the four report headings, or among
        ' the four descriptions while the headings stay linked, joined with '|'. ColNum counts how
        ' many lines were kept.
        If Output <> enumOutput.outputNone Then
            Prnt = New frmPrint
            Prnt.Initialize(True)
            If PrintHdr Then
                dum1 = ""
                Dim ColNum As Short = 0
                For i As Short = 0 To 3
                    If Not ProjectData.ReportHeadingLinked Then
                        If ProjectData.ReportHeading(i).Trim <> "" Then
                            dum1 = dum1 & ProjectData.ReportHeading(i) & "|"
                            ColNum += 1
                        End If
                    Else
                        If ProjectData.Description(i).Trim <> "" Then
                            dum1 = dum1 & ProjectData.Description(i) & "|"
                            ColNum += 1
                        End If
                    End If
                Next i
                Prnt.AddGridContents("", dum1, ColNum, 1, 0)
            End If
        End If

        For Each ReportNum As enumReports In arReportNum

            ' This loop runs exactly once, with seg 0. DataVar then has one flag per
            ' enumReportVars value from DataNum (0) to DiffBOD (22), and each True entry makes
            ' that variable a column, in enum order.
            For seg As Short = 0 To 0

                'indicates data to print
                Dim DataVar(22) As Boolean

                Dim ReportString As String = ""
                With ProjectData

                    Select Case ReportNum

                        Case enumReports.GeneralInput

                            'One topic, general settings report
                            Prnt.AddGridContents("General Settings Report", "", 0, 1, 0)

                            'Test name and description
                            Prnt.AddGridContents("Test Name and Description", _
                                            String.Format("~Test Name:~{0}|~Description:~{1}|~~{2}|~~{3}|~~{4}|~Comments:~{5}|~TBOD Points:~{6}|~Nitrogen Points:~{7}|" _
                                                        & "|~LtBod Program Version:~{8} (Release {9}.{10}.{11})", _
                                            .Name, _
                                            .Description(0), .Description(1), .Description(2), .Description(3), _
                                            .Comments, _
                                            .NumBodPoints, _
                                            .NumNitPoints, _
                                            "3.01", Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart, _
                                            Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart, _
                                              Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart), 10, 8, 0)

                            'Procedure settings
                            ReportString = String.Format("~BOD Data Entry Type:~{0}|", _
                                                          IIf(.DataTypeBOD = enumDataType.StandardLab, "Standard Form", "Time Series of BOD Data"))
                            ReportString = ReportString & String.Format("~Nitrogen Data Entry Type:~{0}|", _
                                                           IIf(.DataTypeNit = enumDataType.StandardLab, "Standard Form", "Time Series of BOD Data"))
                            Dim ReportLines As Short = 2

                            If .DataTypeBOD = enumDataType.StandardLab Then
                                ReportString = ReportString & String.Format("~Daylight Saving Time Adjust.:~{0}|", OnOff(.DSTAdjust))
                                ReportString = ReportString & String.Format("~Show Processed Data:~{0}|", OnOff(.ShowProcessed))
                                ReportLines += 2
                            End If

                            ReportString = ReportString & String.Format("|~Salinity Correction Method:~{0}|", SalinityDesc(.Salinity.Type))
                            ReportLines += 2

                            ' Water temperature is listed only for the conductivity and salinity
                            ' methods, the two whose SCF formulas in CalcSaltCF use it.
                            If ItemIn(.Salinity.Type, enumSalinityType.Conductivity, enumSalinityType.Salinity) Then
                                ReportString = ReportString & .Salinity.Temp.ToString("~Water Temperature (" & ChrW(&HB0) & "C):~0.0|")
                                ReportLines += 1
                            End If

                            If .Salinity.Type = enumSalinityType.Conductivity Then
                                ReportString = ReportString & .Salinity.Cond.ToString("~Conductivity at 25" & ChrW(&HB0) & "C (uMhos):~0|")
                                ReportLines += 1
                            ElseIf .Salinity.Type = enumSalinityType.Salinity Then
                                ReportString = ReportString & .Salinity.Salinity.ToString("~Salinity at 25" & ChrW(&HB0) & "C (mg/L):~0|")
                                ReportLines += 1
                            End If

                            ReportString = ReportString & .NtoNBOD.ToString("~Oxygen/Nitrogen Ratio:~0.00|")
                            ReportLines += 1
                            ReportString = ReportString & .MaxGridRows.ToString("|~Maximum Rows in Data Grids:~0|")
                            ReportLines += 3

                            Prnt.AddGridContents("Test Options", ReportString, ReportLines, 3, 0)

                        ' Column 0 is always the point number. StandardLab BOD data add date-time,
                        ' temperature, lab DO, reaeration flag, reaerated DO and adjusted DO.
                        ' StandardLab nitrogen data add date-time, TKN, NH3, NO3 and total
                        ' nitrogen. Both then show elapsed time, BOD, initials and remarks. Each
                        ' single-line If runs all its colon-separated assignments only when the
                        ' condition holds.
                        Case enumReports.BodLabDataInput, enumReports.NitLabDataInput
                            'Lab data input forms
                            If ReportNum = enumReports.BodLabDataInput Then
                                ReportHeading = "Long-Term BOD Lab Data"
                                ThisComponentNum = enumDataSeries.TotalBOD
                                ReportLen = .NumBodPoints
                                DataVar(0) = True
                                If .DataTypeBOD = enumDataType.StandardLab Then DataVar(1) = True : DataVar(6) = True : DataVar(7) = True : DataVar(8) = True : DataVar(9) = True : DataVar(10) = True
                            Else
                                ReportHeading = "Nitrogen Lab Data"
                                ThisComponentNum = enumDataSeries.Nitrogen
                                ReportLen = .NumNitPoints
                                DataVar(0) = True
                                If .DataTypeNit = enumDataType.StandardLab Then DataVar(1) = True : DataVar(11) = True : DataVar(12) = True : DataVar(13) = True : DataVar(14) = True
                            End If
                            DataVar(15) = True
                            DataVar(16) = True : DataVar(17) = True : DataVar(18) = True

                        ' The calculated reports list the component's own data points
                        ' (BestElapsed, BestBOD). Best-fit and difference columns are added only
                        ' when that component has a fit method.
                        Case enumReports.BodRpt
                            'BOD Report, only shown when the tbod is run
                            ReportHeading = "Calculated Total BOD Results"
                            ThisComponentNum = enumDataSeries.TotalBOD
                            ReportLen = .Component(ThisComponentNum).NumPoints
                            DataVar(0) = True
                            DataVar(19) = True : DataVar(20) = True
                            DataVar(21) = (.Component(enumDataSeries.TotalBOD).Fitmethod <> enumFitMethod.None)
                            DataVar(22) = (.Component(enumDataSeries.TotalBOD).Fitmethod <> enumFitMethod.None)

                        Case enumReports.NitRpt
                            'Nitrogen Report
                            ReportHeading = "Calculated Nitrogenous BOD Results"
                            ThisComponentNum = enumDataSeries.Nitrogen
                            ReportLen = .Component(ThisComponentNum).NumPoints
                            DataVar(0) = True
                            DataVar(19) = True : DataVar(20) = True
                            DataVar(21) = (.Component(enumDataSeries.Nitrogen).Fitmethod <> enumFitMethod.None)
                            DataVar(22) = (.Component(enumDataSeries.Nitrogen).Fitmethod <> enumFitMethod.None)

                        ' Columns are Data No., Elapsed and Meas. BOD. For TotalBOD they continue
                        ' with the Multi component's curve columns and then the fitted component's
                        ' curve columns. A Best Fit column follows when there are at least two
                        ' curve columns, and a Difference column when there is at least one. Eight
                        ' summary rows follow the data after a blank row. Each summary string
                        ' starts with ~label, so the label sits in column 1 and the observed value
                        ' in the Meas. BOD column.
                        Case enumReports.BestFitRpt

                            'Report to show the current-working best fit
                            'Shows the fitted parameters and the goodness of fit.
                            If .NumComponents = 0 Then
                                If Not Prnt Is Nothing Then
                                    Prnt.Close()
                                    Prnt.Dispose()
                                End If
                                ' NextReport sits after the report loop and the print step. An
                                ' empty component list therefore ends the whole Sub, and any
                                ' reports listed after this one are not built.
                                GoTo NextReport
                            End If

                            If ThisComponentNum = enumDataSeries.Multi Then
                                ReportHeading = "Current Multi-Component BOD Fit Results"
                            Else
                                ReportHeading = "Current BOD Fit Results: " & _
                                    .Component(ThisComponentNum).Name
                            End If

                            ReportString = "Data|No.~Elapsed|Time, days~Meas. BOD|mg/L"
                            Dim CurveFit As String = "~Curve Fit =~"
                            Dim Bod5 As String = "~BOD5 ="
                            Dim BODu As String = "~BODu ="
                            Dim fRat As String = "~f-Ratio ="
                            Dim KRate As String = "~KRate or Kn ="
                            Dim LagandA As String = "~Lag or A ="
                            Dim RMS As String = "~RMS ="
                            Dim AvgAbsDev As String = "~Avg Abs Dev ="

                            'Observed statistics.

                            If ThisComponentNum = enumDataSeries.TotalBOD Or ThisComponentNum = enumDataSeries.Multi Then
                                ' Finds the pair of points whose times bracket day 5 and
                                ' interpolates linearly. For example, points at 4 and 6 days with
                                ' BOD 3.0 and 5.0 give a ratio of 0.5 and a 5-day BOD of 4.0. The
                                ' last point's BOD is shown as the observed ultimate, and the
                                ' f-ratio divides the fitted BODu + BODu2 by the 5-day value.
                                For pt As Short = 1 To .NumBodPoints - 1

                                    'interpolate BOD to 5 days.
                                    Dim Ratio5day As Single = (5 - .BodPoint(pt).Elapsed) / _
                                                              (.BodPoint(pt + 1).Elapsed - .BodPoint(pt).Elapsed)
                                    ' A ratio from 0 to 1 means day 5 lies within this interval,
                                    ' and Exit For keeps the first such interval. When no interval
                                    ' brackets day 5, nothing is appended to the summary strings
                                    ' here.
                                    If Ratio5day >= 0 And Ratio5day <= 1 Then
                                        Dim dum As Object = .BodPoint(pt).BOD + Ratio5day * _
                                                    (.BodPoint(pt + 1).BOD - .BodPoint(pt).BOD)
                                        Bod5 = Bod5 & String.Format("~{0:0.00}", dum)
                                        BODu = BODu & .BodPoint(.NumBodPoints).BOD.ToString("~0.00")
                                        Dim TotalBODu As Single
                                        With .Component(enumDataSeries.Multi)
                                            TotalBODu = .BODu + .BODu2
                                        End With
                                        With .Component(enumDataSeries.TotalBOD)
                                            TotalBODu = .BODu + .BODu2
                                        End With
                                        fRat = fRat & String.Format("~{0:0.00}", TotalBODu / dum)
                                        KRate = KRate & "~"
                                        LagandA = LagandA & "~"
                                        RMS = RMS & "~"
                                        AvgAbsDev = AvgAbsDev & "~"
                                        Exit For
                                    End If
                                Next pt
                            Else
                                'Nitrogen specific fit stats
                                For pt As Short = 1 To .NumNitPoints - 1

                                    'interpolate BOD to 5 days.
                                    Dim Ratio5day As Single = (5 - .NitPoint(pt).Elapsed) / _
                                                              (.NitPoint(pt + 1).Elapsed - .NitPoint(pt).Elapsed)
                                    If Ratio5day >= 0 And Ratio5day <= 1 Then
                                        Dim dum As Object = .NitPoint(pt).BOD + Ratio5day * _
                                                    (.NitPoint(pt + 1).BOD - .NitPoint(pt).BOD)
                                        Bod5 = Bod5 & String.Format("~{0:0.00}", dum)
                                        BODu = BODu & .NitPoint(.NumNitPoints).BOD.ToString("~0.00")
                                        Dim TotalBODu As Single
                                        With .Component(enumDataSeries.Nitrogen)
                                            TotalBODu = .BODu + .BODu2
                                        End With
                                        fRat = fRat & String.Format("~{0:0.00}", TotalBODu / dum)
                                        KRate = KRate & "~"
                                        LagandA = LagandA & "~"
                                        RMS = RMS & "~"
                                        AvgAbsDev = AvgAbsDev & "~"
                                        Exit For
                                    End If
                                Next pt
                            End If

                            Dim FitColNum As Short = 0
                            Dim anyFixed As Boolean = False

                            ' For TotalBOD the Multi component is shown as a fixed part ahead of
                            ' the fitted component, with its own parameters and statistics.
                            ' FitColNum counts the curve columns and anyFixed records that a fixed
                            ' part exists.
                            If ThisComponentNum <> enumDataSeries.Multi Then
                                If ThisComponentNum = enumDataSeries.TotalBOD Then
                                    With .Component(enumDataSeries.Multi)

                                        If .Fitmethod <> enumFitMethod.None Then
                                            'Fixed component.
                                            ReportString = ReportString & "~Fixed|"
                                            FitColNum += 1
                                            anyFixed = True
                                        End If

                                        Select Case .Fitmethod

                                            Case enumFitMethod.FirstOrder
                                                CurveFit = CurveFit & "~" & FitDesc(.Fitmethod)
                                                ReportString = ReportString & "FO"
                                                SumBod5 += .Predicted(5)
                                                SumBODu += .BODu
                                                Bod5 = Bod5 & String.Format("~{0:0.00}", .Predicted(5))
                                                BODu = BODu & String.Format("~{0:0.00}", .BODu)
                                                KRate = KRate & String.Format("~{0:0.000}", .KRate)
                                                fRat = fRat & String.Format("~{0:0.00}", .fRatio)
                                                LagandA = LagandA & "~"
                                                RMS = RMS & String.Format("~{0:0.000}", .RMSError)
                                                AvgAbsDev = AvgAbsDev & String.Format("~{0:0.000}", .AvgDev)

                                            Case enumFitMethod.Logistics
                                                CurveFit = CurveFit & "~" & FitDesc(.Fitmethod)
                                                ReportString = ReportString & "Logis"
                                                SumBod5 += .Predicted(5)
                                                SumBODu += .BODu
                                                Bod5 = Bod5 & String.Format("~{0:0.00}", .Predicted(5))
                                                BODu = BODu & String.Format("~{0:0.00}", .BODu)
                                                KRate = KRate & String.Format("~{0:0.000}", .Kn)
                                                fRat = fRat & "~"
                                                LagandA = LagandA & String.Format("~{0:0.000}", .A)
                                                RMS = RMS & String.Format("~{0:0.000}", .RMSError)
                                                AvgAbsDev = AvgAbsDev & String.Format("~{0:0.000}", .AvgDev)

                                            ' FirstOrderPlusLogistics takes two columns. The
                                            ' first-order part uses BODu and KRate, the logistics
                                            ' part uses BODu2, Kn and A, and the component's RMS
                                            ' and average deviation go under the first column
                                            ' only.
                                            Case enumFitMethod.FirstOrderPlusLogistics
                                                CurveFit &= "~First Order"
                                                ReportString &= "FO~Fixed|Logis"
                                                FitColNum += 1
                                                ' BOD5 shown as BODu / fRatio equals FirstOrder at 5
                                                ' days when fRatio was stored by the one-argument
                                                ' GoodnessOfFit. For example, BODu 10 and KRate 0.2
                                                ' give fRatio ≈ 1.582 and BOD5 ≈ 6.32.
                                                SumBod5 += .BODu / .fRatio
                                                SumBODu += .BODu
                                                Bod5 &= String.Format("~{0:0.00}", .BODu / .fRatio)
                                                BODu &= String.Format("~{0:0.00}", .BODu)
                                                KRate &= String.Format("~{0:0.000}", .KRate)
                                                fRat &= String.Format("~{0:0.00}", .fRatio)
                                                LagandA &= "~"
                                                RMS &= String.Format("~{0:0.000}", .RMSError)
                                                AvgAbsDev &= String.Format("~{0:0.000}", .AvgDev)
                                                CurveFit &= "~Logistics"
                                                SumBod5 += Logistics(5, .BODu2, .Kn, .A)
                                                SumBODu += .BODu2
                                                Bod5 &= String.Format("~{0:0.00}", Logistics(5, .BODu2, .Kn, .A))
                                                BODu &= String.Format("~{0:0.00}", .BODu2)
                                                KRate &= String.Format("~{0:0.000}", .Kn)
                                                fRat &= "~"
                                                LagandA &= String.Format("~{0:0.000}", .A)
                                                RMS &= "~"
                                                AvgAbsDev &= "~"

                                            ' The second first-order curve uses BODu2, KRate2 and
                                            ' fRatio2 in the same way as the first.
                                            Case enumFitMethod.DualFirstOrder
                                                CurveFit &= "~First Order 1"
                                                ReportString &= "FO~Fixed|FO"
                                                FitColNum += 1
                                                SumBod5 += .BODu / .fRatio
                                                SumBODu += .BODu
                                                Bod5 &= String.Format("~{0:0.00}", .BODu / .fRatio)
                                                BODu &= String.Format("~{0:0.00}", .BODu)
                                                KRate &= String.Format("~{0:0.000}", .KRate)
                                                fRat &= String.Format("~{0:0.00}", .fRatio)
                                                LagandA &= "~"
                                                RMS &= String.Format("~{0:0.000}", .RMSError)
                                                AvgAbsDev &= String.Format("~{0:0.000}", .AvgDev)
                                                CurveFit &= "~First Order 2"
                                                SumBod5 += .BODu2 / .fRatio2
                                                SumBODu += .BODu2
                                                Bod5 &= String.Format("~{0:0.00}", .BODu2 / .fRatio2)
                                                BODu &= String.Format("~{0:0.00}", .BODu2)
                                                KRate &= String.Format("~{0:0.000}", .KRate2)
                                                fRat &= String.Format("~{0:0.00}", .fRatio2)
                                                LagandA &= "~"
                                                RMS &= "~"
                                                AvgAbsDev &= "~"

                                            Case enumFitMethod.LaggedFirstOrder
                                                CurveFit = CurveFit & "~" & FitDesc(.Fitmethod)
                                                ReportString = ReportString & "Lagged FO"
                                                SumBod5 += .BODu / .fRatio
                                                SumBODu += .BODu
                                                Bod5 &= String.Format("~{0:0.00}", .BODu / .fRatio)
                                                BODu &= String.Format("~{0:0.00}", .BODu)
                                                KRate &= String.Format("~{0:0.000}", .KRate)
                                                fRat &= String.Format("~{0:0.00}", .fRatio)
                                                LagandA &= String.Format("~{0:0.000}", .Lag)
                                                RMS &= String.Format("~{0:0.000}", .RMSError)
                                                AvgAbsDev &= String.Format("~{0:0.000}", .AvgDev)
                                        End Select

                                    End With
                                End If

                                ' The fitted component's own RMS and average deviation are shown
                                ' only when a fixed part exists. Otherwise those cells stay empty,
                                ' and the overall figures added after the data rows cover the fit.
                                With .Component(ThisComponentNum)
                                    'Print the fitting component.

                                    If .Fitmethod <> enumFitMethod.None Then
                                        'This is a fit.
                                        ReportString &= "~Fitted|"
                                        FitColNum += 1
                                    End If

                                    Select Case .Fitmethod

                                        Case enumFitMethod.FirstOrder
                                            CurveFit = CurveFit & "~" & FitDesc(.Fitmethod)
                                            ReportString = ReportString & "FO"
                                            SumBod5 += .Predicted(5)
                                            SumBODu += .BODu
                                            Bod5 = Bod5 & String.Format("~{0:0.00}", .Predicted(5))
                                            BODu = BODu & String.Format("~{0:0.00}", .BODu)
                                            KRate = KRate & String.Format("~{0:0.000}", .KRate)
                                            fRat = fRat & String.Format("~{0:0.00}", .fRatio)
                                            LagandA = LagandA & "~"
                                            RMS = RMS & IIf(anyFixed, String.Format("~{0:0.000}", .RMSError), "~")
                                            AvgAbsDev = AvgAbsDev & IIf(anyFixed, String.Format("~{0:0.000}", .AvgDev), "~")

                                        Case enumFitMethod.Logistics
                                            CurveFit = CurveFit & "~" & FitDesc(.Fitmethod)
                                            ReportString = ReportString & "Logis"
                                            SumBod5 += .Predicted(5)
                                            SumBODu += .BODu
                                            Bod5 = Bod5 & String.Format("~{0:0.00}", .Predicted(5))
                                            BODu = BODu & String.Format("~{0:0.00}", .BODu)
                                            KRate = KRate & String.Format("~{0:0.000}", .Kn)
                                            fRat = fRat & "~"
                                            LagandA = LagandA & _
                                                      String.Format("~{0:0.000}", .A)
                                            RMS = RMS & IIf(anyFixed, String.Format("~{0:0.000}", .RMSError), "~")
                                            AvgAbsDev = AvgAbsDev & IIf(anyFixed, String.Format("~{0:0.000}", .AvgDev), "~")

                                        Case enumFitMethod.FirstOrderPlusLogistics
                                            CurveFit &= "~First Order"
                                            ReportString &= "FO~Fitted|Logis"
                                            FitColNum += 1
                                            SumBod5 += .BODu / .fRatio
                                            SumBODu += .BODu
                                            Bod5 &= String.Format("~{0:0.00}", .BODu / .fRatio)
                                            BODu &= String.Format("~{0:0.00}", .BODu)
                                            KRate &= String.Format("~{0:0.000}", .KRate)
                                            fRat &= String.Format("~{0:0.00}", .fRatio)
                                            LagandA &= "~"
                                            RMS &= IIf(anyFixed, String.Format("~{0:0.000}", .RMSError), "~")
                                            AvgAbsDev &= IIf(anyFixed, String.Format("~{0:0.000}", .AvgDev), "~")
                                            CurveFit &= "~Logistics"
                                            SumBod5 += Logistics(5, .BODu2, .Kn, .A)
                                            SumBODu += .BODu2
                                            Bod5 &= String.Format("~{0:0.00}", Logistics(5, .BODu2, .Kn, .A))
                                            BODu &= String.Format("~{0:0.00}", .BODu2)
                                            KRate &= String.Format("~{0:0.000}", .Kn)
                                            fRat &= "~"
                                            LagandA &= String.Format("~{0:0.000}", .A)
                                            RMS &= "~"
                                            AvgAbsDev &= "~"

                                        Case enumFitMethod.DualFirstOrder
                                            CurveFit &= "~First Order 1"
                                            ReportString &= "FO~Fitted|FO"
                                            FitColNum += 1
                                            SumBod5 += .BODu / .fRatio
                                            SumBODu += .BODu
                                            Bod5 &= String.Format("~{0:0.00}", .BODu / .fRatio)
                                            BODu &= String.Format("~{0:0.00}", .BODu)
                                            KRate &= String.Format("~{0:0.000}", .KRate)
                                            fRat &= String.Format("~{0:0.00}", .fRatio)
                                            LagandA &= "~"
                                            RMS &= IIf(anyFixed, String.Format("~{0:0.000}", .RMSError), "~")
                                            AvgAbsDev &= IIf(anyFixed, String.Format("~{0:0.000}", .AvgDev), "~")
                                            CurveFit &= "~First Order 2"
                                            SumBod5 += .BODu2 / .fRatio2
                                            SumBODu += .BODu2
                                            Bod5 &= String.Format("~{0:0.00}", .BODu2 / .fRatio2)
                                            BODu &= String.Format("~{0:0.00}", .BODu2)
                                            KRate &= String.Format("~{0:0.000}", .KRate2)
                                            fRat &= String.Format("~{0:0.00}", .fRatio2)
                                            LagandA &= "~"
                                            RMS &= "~"
                                            AvgAbsDev &= "~"

                                        Case enumFitMethod.LaggedFirstOrder
                                            CurveFit = CurveFit & "~" & FitDesc(.Fitmethod)
                                            ReportString &= "Lagged FO"
                                            SumBod5 += .BODu / .fRatio
                                            SumBODu += .BODu
                                            Bod5 &= String.Format("~{0:0.00}", .BODu / .fRatio)
                                            BODu &= String.Format("~{0:0.00}", .BODu)
                                            KRate &= String.Format("~{0:0.000}", .KRate)
                                            fRat &= String.Format("~{0:0.00}", .fRatio)
                                            LagandA &= String.Format("~{0:0.000}", .Lag)
                                            RMS &= IIf(anyFixed, String.Format("~{0:0.000}", .RMSError), "~")
                                            AvgAbsDev &= IIf(anyFixed, String.Format("~{0:0.000}", .AvgDev), "~")

                                    End Select

                                End With
                            End If

                            ' With two or more curve columns, a Best Fit column sums their 5-day
                            ' and ultimate BOD; for example, 6.32 and 2.0 give 8.32. Its f-ratio
                            ' is the summed ultimate over the summed 5-day value.
                            If FitColNum >= 2 Then
                                CurveFit = CurveFit & "~"
                                ReportString = ReportString & "~Best Fit|BOD, mg/L"
                                Bod5 = Bod5 & String.Format("~{0:0.00}", SumBod5)
                                BODu = BODu & String.Format("~{0:0.00}", SumBODu)
                                KRate = KRate & "~"
                                fRat = fRat & String.Format("~{0:0.00}", SumBODu / SumBod5)
                                LagandA = LagandA & "~"
                                RMS = RMS & "~"
                                AvgAbsDev = AvgAbsDev & "~"
                            End If

                            If FitColNum >= 1 Then
                                ReportString = ReportString & "~Difference|mg/L"
                            End If

                            'Create the report in grid form.
                            fgDest.SetHeadings(ReportString)

                            Dim ElapsedT As Single

                            ' Rows run over the BOD points for TotalBOD and over the nitrogen
                            ' points for any other series.
                            For i As Short = 1 To CShort(IIf(ThisComponentNum = enumDataSeries.TotalBOD, .NumBodPoints, .NumNitPoints))

                                If ThisComponentNum = enumDataSeries.TotalBOD Then
                                    With .BodPoint(i)
                                        ReportString = String.Format("{0}~{1:0.00}~{2:0.00}", _
                                            i, .Elapsed, .BOD)
                                        ElapsedT = .Elapsed
                                    End With
                                    'Columns for the fixed component.
                                    With .Component(enumDataSeries.Multi)
                                        ' Per-point values of the fixed Multi component, one
                                        ' column per curve, using the same shared formulas as
                                        ' Predicted.
                                        Select Case .Fitmethod
                                            Case enumFitMethod.FirstOrder
                                                ReportString &= String.Format("~{0:0.00}", _
                                                  FirstOrder(ElapsedT, .BODu, .KRate))
                                            Case enumFitMethod.Logistics
                                                ReportString &= String.Format("~{0:0.00}", _
                                                Logistics(ElapsedT, .BODu, .Kn, .A))
                                            Case enumFitMethod.FirstOrderPlusLogistics
                                                ReportString &= String.Format("~{0:0.00}~{1:0.00}", _
                                                    FirstOrder(ElapsedT, .BODu, .KRate), _
                                                    Logistics(ElapsedT, .BODu2, .Kn, .A))
                                            Case enumFitMethod.DualFirstOrder
                                                ReportString &= String.Format("~{0:0.00}~{1:0.00}", _
                                                    FirstOrder(ElapsedT, .BODu, .KRate), _
                                                    FirstOrder(ElapsedT, .BODu2, .KRate2))
                                            Case enumFitMethod.LaggedFirstOrder
                                                ReportString &= String.Format("~{0:0.00}", _
                                                    LaggedFirstOrder(ElapsedT, .BODu, .KRate, .Lag))
                                        End Select
                                    End With
                                Else
                                    With .NitPoint(i)
                                        ReportString = String.Format("{0}~{1:0.00}~{2:0.00}", _
                                            i, .Elapsed, .BOD)
                                        ElapsedT = .Elapsed
                                    End With
                                End If

                                ' Per-point values of the fitted component's curves, in the same
                                ' column order as its headings.
                                With .Component(ThisComponentNum)
                                    Select Case .Fitmethod
                                        Case enumFitMethod.FirstOrder
                                            ReportString = ReportString & String.Format("~{0:0.00}", _
                                              FirstOrder(ElapsedT, .BODu, .KRate))
                                        Case enumFitMethod.Logistics
                                            ReportString = ReportString & String.Format("~{0:0.00}", _
                                            Logistics(ElapsedT, .BODu, .Kn, .A))
                                        Case enumFitMethod.FirstOrderPlusLogistics
                                            ReportString = ReportString & String.Format("~{0:0.00}~{1:0.00}", _
                                                FirstOrder(ElapsedT, .BODu, .KRate), _
                                                Logistics(ElapsedT, .BODu2, .Kn, .A))
                                        Case enumFitMethod.DualFirstOrder
                                            ReportString = ReportString & String.Format("~{0:0.00}~{1:0.00}", _
                                                FirstOrder(ElapsedT, .BODu, .KRate), _
                                                FirstOrder(ElapsedT, .BODu2, .KRate2))
                                        Case enumFitMethod.LaggedFirstOrder
                                            ReportString = ReportString & String.Format("~{0:0.00}", _
                                                LaggedFirstOrder(ElapsedT, .BODu, .KRate, .Lag))
                                    End Select
                                End With

                                Dim CalcBOD As Single
                                Dim Difference As Single

                                ' For TotalBOD the best fit is the Multi prediction plus the
                                ' TotalBOD prediction; otherwise it is the nitrogen prediction
                                ' alone. The difference is best fit minus measured BOD, and its
                                ' absolute value and square feed the totals for the final
                                ' statistics.
                                If ThisComponentNum = enumDataSeries.TotalBOD Then
                                    'Total BOD is the fixed plus the fitted component.
                                    CalcBOD = .Component(enumDataSeries.Multi).Predicted(ElapsedT) + _
                                                .Component(enumDataSeries.TotalBOD).Predicted(ElapsedT)
                                    Difference = CalcBOD - .BodPoint(i).BOD
                                Else
                                    CalcBOD = .Component(enumDataSeries.Nitrogen).Predicted(ElapsedT)
                                    Difference = CalcBOD - .NitPoint(i).BOD
                                End If
                                SumAbsDiff += Math.Abs(Difference)
                                SumSqDiff += Difference ^ 2

                                ' The Best Fit and Difference cells appear only when their
                                ' headings were added, which keeps every row aligned with the
                                ' heading string.
                                If FitColNum >= 2 Then
                                    ReportString = ReportString & String.Format("~{0:0.00}", CalcBOD)
                                End If
                                If FitColNum >= 1 Then
                                    ReportString = ReportString & String.Format("~{0:0.00}", Difference)
                                End If

                                'Add to report
                                fgDest.AddRow(ReportString)
                            Next i

                            ' The overall statistics go in the last column of the RMS and Avg Abs
                            ' Dev rows. For example, differences 0.5, -0.5 and 1.0 over three
                            ' points give an average absolute deviation of 0.667 and an RMS of
                            ' sqrt(1.5 / 3) = 0.707. The other summary rows just get an empty
                            ' cell.
                            If FitColNum >= 1 Then
                                Bod5 &= "~"
                                BODu &= "~"
                                KRate &= "~"
                                fRat &= "~"
                                LagandA &= "~"
                                RMS &= String.Format("~{0:0.000}", Math.Sqrt(SumSqDiff / IIf(ThisComponentNum = enumDataSeries.TotalBOD, .NumBodPoints, .NumNitPoints)))
                                AvgAbsDev &= String.Format("~{0:0.000}", SumAbsDiff / IIf(ThisComponentNum = enumDataSeries.TotalBOD, .NumBodPoints, .NumNitPoints))
                            End If

                            fgDest.AddRow("")
                            fgDest.AddRow(CurveFit)
                            fgDest.AddRow(Bod5)
                            fgDest.AddRow(BODu)
                            fgDest.AddRow(fRat)
                            fgDest.AddRow(KRate)
                            fgDest.AddRow(LagandA)
                            fgDest.AddRow(AvgAbsDev)
                            fgDest.AddRow(RMS)

                            fgDest.AutoSizeCol(1)

                            ' The chart comes from SourceForm cast to frmReport, so a print output
                            ' with footers needs that form.
                            If Output <> enumOutput.outputNone Then
                                Prnt.AddGridContents(ReportHeading, fgDest, 0, False)
                                Prnt.fgPrint.AutoSizeCol(2)
                                If PrintFtr Then
                                    'Insert a chart representing the goodness of fit to the best fit
                                    Prnt.AddImage(DirectCast(SourceForm, frmReport).chtData, ReportHeading)
                                End If
                            End If

                        ' Lays out all components side by side in one grid of NumBodPoints + 10
                        ' rows. Row 0 holds headings, rows 1 to NumBodPoints hold the points, one
                        ' row stays empty, and the last eight rows hold statistics labelled Curve
                        ' Fit through RMS. For 12 points that gives 22 rows, with the statistics
                        ' in rows 14 to 21.
                        Case enumReports.BestFitRptMulti

                            'Report to show the current multi-component best fit.
                            ReportHeading = "Current Multi-Component BOD Fit Results"

                            ReportString = "Data|No.~Elapsed|Time, days~Meas. BOD|mg/L"
                            ' Whether the Total Predicted and Difference columns appear depends
                            ' only on the last component's fit method. NumComponents must be at
                            ' least 1 for this index to exist.
                            If .Component(.NumComponents - 1).Fitmethod <> enumFitMethod.None Then ReportString = ReportString & "~Total Predicted|BOD, mg/L~Difference|mg/L"

                            ' Each component block holds Elapsed and Resid BOD, then its curve
                            ' columns, then Difference when fitted. FirstOrderPlusLogistics and
                            ' DualFirstOrder have two curve columns, None has none, and the other
                            ' methods have one. Blocks are therefore 2, 4 or 5 columns wide,
                            ' matching the CellCol steps at the end of the component loop.
                            For i As Short = 0 To .NumComponents - 1
                                With .Component(i)
                                    Dim hdg As String = "Comp. " & i + 1
                                    ReportString = ReportString & String.Format("~{0}|Elapsed Time~{0}|Resid BOD", hdg)
                                    Select Case .Fitmethod
                                        Case enumFitMethod.FirstOrderPlusLogistics
                                            ReportString = ReportString & String.Format("~{0}|{1}~{0}|{2}", hdg, "First Order", "Logistics")
                                        Case enumFitMethod.DualFirstOrder
                                            ReportString = ReportString & String.Format("~{0}|{1}~{0}|{2}", hdg, "First Order 1", "First Order 2")
                                        Case enumFitMethod.None
                                        Case Else
                                            ReportString = ReportString & String.Format("~{0}|{1}", hdg, FitDesc(.Fitmethod))
                                    End Select
                                    If .Fitmethod <> enumFitMethod.None Then ReportString = ReportString & String.Format("~{0}|Difference", hdg)
                                End With
                            Next i

                            fgDest.SetHeadings(ReportString)
                            ' Setting Rows.Count here fixes the statistics rows at the bottom.
                            ' SetData below writes by row and column rather than appending rows.
                            fgDest.Rows.Count = .NumBodPoints + 10

                            'Write the point numbers to the Flexgrid.
                            For i As Short = 1 To .NumBodPoints
                                fgDest.SetData(i, 0, i)
                            Next i

                            'Labels of the statistics rows
                            Dim CellRow As Short = fgDest.Rows.Count - 8

                            For i As Short = 1 To 8
                                fgDest.SetData(CellRow, 1, Choose(i, "Curve Fit", "BOD5", "BODu", "f-Ratio", "KRate or Kn", "Lag or A", "Avg Abs Dev", "RMS") & " =")
                                CellRow += 1
                            Next i

                            Dim CellCol As Short = 1
                            ' Without Exit For, the last interval bracketing day 5 wins. When a
                            ' point sits exactly at day 5, the two intervals around it both give
                            ' that point's BOD.
                            For i As Short = 1 To .NumBodPoints

                                Dim PtElapsed As Single = .BodPoint(i).Elapsed
                                Dim PtBOD As Single = .BodPoint(i).BOD
                                If i < .NumBodPoints Then
                                    'interpolate BOD to 5 days.
                                    Dim Ratio5day As Single = (5 - PtElapsed) / _
                                                              (.BodPoint(i + 1).Elapsed - PtElapsed)
                                    If Ratio5day >= 0 And Ratio5day <= 1 Then
                                        InterpBOD5 = PtBOD + Ratio5day * _
                                                    (.BodPoint(i + 1).BOD - PtBOD)
                                        observedBOD = .BodPoint(.NumBodPoints).BOD
                                        multiBOD = observedBOD / InterpBOD5
                                    End If
                                End If

                                'Write data to the proper cells
                                fgDest.SetData(i, CellCol + 0, PtElapsed.ToString("0.00"))
                                fgDest.SetData(i, CellCol + 1, PtBOD.ToString("0.00"))
                                ' Total predicted BOD at each point is the sum of every
                                ' component's prediction at that time. For example, 6.32 + 2.0 =
                                ' 8.32 against a measured 8.0 gives a difference of 0.32.
                                If .Component(.NumComponents - 1).Fitmethod <> enumFitMethod.None Then
                                    Dim TotalBOD As Single = 0
                                    For j As Short = 0 To .NumComponents - 1
                                        With .Component(j)
                                            TotalBOD += .Predicted(PtElapsed)
                                        End With
                                    Next j
                                    Dim Difference As Single = TotalBOD - PtBOD

                                    SumAvgDev += Math.Abs(Difference)
                                    SumRMS += Difference ^ 2

                                    fgDest.SetData(i, CellCol + 2, TotalBOD.ToString("0.00"))
                                    fgDest.SetData(i, CellCol + 3, Difference.ToString("0.00"))
                                End If
                            Next i
                            'Write the observed statistics
                            CellRow = fgDest.Rows.Count - 8
                            ' The observed 5-day BOD, the last measured BOD and their ratio go in
                            ' the measured-BOD column, on the BOD5, BODu and f-Ratio rows (offsets
                            ' 1 to 3 from the first statistics row).
                            fgDest.SetData(CellRow + 1, CellCol + 1, InterpBOD5.ToString("0.00"))
                            fgDest.SetData(CellRow + 2, CellCol + 1, observedBOD.ToString("0.00"))
                            fgDest.SetData(CellRow + 3, CellCol + 1, multiBOD.ToString("0.00"))

                            CellCol += 2


                            ' The overall average absolute deviation and RMS go on the last two
                            ' statistics rows under the Difference column. CellCol then moves past
                            ' Total Predicted and Difference to the first component block.
                            If .Component(.NumComponents - 1).Fitmethod <> enumFitMethod.None Then
                                fgDest.SetData(CellRow + 6, CellCol + 1, _
                                               (SumAvgDev / .NumBodPoints).ToString("0.000"))
                                fgDest.SetData(CellRow + 7, CellCol + 1, _
                                              Math.Sqrt(SumRMS / .NumBodPoints).ToString("0.000"))
                                CellCol += 2
                            End If


                            For i As Short = 0 To .NumComponents - 1
                                With .Component(i)
                                    ' Stores this component's fRatio, fRatio2, AvgDev, RMSError
                                    ' and StdDev first, because the statistics cells written below
                                    ' read them.
                                    If .Fitmethod <> enumFitMethod.None Then GoodnessOfFit(i)

                                    'Fill in the data rows of this component
                                    For j As Short = 1 To .NumPoints
                                        Dim ElapsedDev As Single = .DataPoint(j).Elapsed
                                        ' Each component interpolates its own 5-day BOD from its
                                        ' data points, the same way as the measured series above.
                                        If j < .NumPoints Then
                                            Dim Ratio5day As Single = (5 - ElapsedDev) / _
                                                                               (.DataPoint(j + 1).Elapsed - ElapsedDev)
                                            If Ratio5day >= 0 And Ratio5day <= 1 Then
                                                InterpBOD5 = .DataPoint(j).BOD + Ratio5day * _
                                                           (.DataPoint(j + 1).BOD - .DataPoint(j).BOD)
                                                observedBOD = .DataPoint(.NumPoints).BOD
                                                multiBOD = observedBOD / InterpBOD5
                                            End If
                                        End If
                                        fgDest.SetData(j, CellCol + 0, ElapsedDev.ToString("0.00"))
                                        fgDest.SetData(j, CellCol + 1, .DataPoint(j).BOD.ToString("0.00"))
                                        Select Case .Fitmethod
                                            Case enumFitMethod.FirstOrderPlusLogistics
                                                fgDest.SetData(j, CellCol + 2, FirstOrder(ElapsedDev, .BODu, .KRate).ToString("0.00"))
                                                fgDest.SetData(j, CellCol + 3, Logistics(ElapsedDev, .BODu2, .Kn, .A).ToString("0.00"))
                                            Case enumFitMethod.DualFirstOrder
                                                fgDest.SetData(j, CellCol + 2, FirstOrder(ElapsedDev, .BODu, .KRate).ToString("0.00"))
                                                fgDest.SetData(j, CellCol + 3, FirstOrder(ElapsedDev, .BODu2, .KRate2).ToString("0.00"))
                                            Case enumFitMethod.None
                                            Case Else
                                                fgDest.SetData(j, CellCol + 2, .Predicted(ElapsedDev).ToString("0.00"))
                                        End Select

                                        Dim Difference As Single = .Predicted(ElapsedDev) - .DataPoint(j).BOD
                                        If .Fitmethod <> enumFitMethod.None Then
                                            ' The difference lands after the curve columns: at
                                            ' offset 4 for the two-curve methods and at offset 3
                                            ' for the others.
                                            fgDest.SetData(j, CellCol + CShort(IIf(ItemIn(.Fitmethod, enumFitMethod.FirstOrderPlusLogistics, enumFitMethod.DualFirstOrder), 4, 3)), Difference.ToString("0.00"))
                                        End If

                                    Next j
                                End With

                                'Now, put in the statistics
                                Dim dataRowColor As CellStyle = fgDest.Styles.Add("BG")
                                dataRowColor.BackColor = Color.LightYellow

                                With .Component(i)
                                    CellRow = fgDest.Rows.Count - 8
                                    'Last column used by this component.
                                    Dim LastCol As Short
                                    ' Statistics rows 1 to 6 fill Curve Fit, BOD5, BODu, f-Ratio,
                                    ' rate, and Lag or A. LastCol records the block's last column,
                                    ' where AvgDev and RMS are written on the final two rows.
                                    For j As Short = 1 To 6
                                        Select Case .Fitmethod
                                            Case enumFitMethod.None
                                                LastCol = CellCol + 1
                                            Case enumFitMethod.FirstOrderPlusLogistics
                                                fgDest.SetData(CellRow, CellCol + 2, Choose(j, "First Order Fit", (.BODu / .fRatio).ToString("0.00"), _
                                                                                      .BODu.ToString("0.00"), .fRatio.ToString("0.00"), .KRate.ToString("0.000"), ""))
                                                fgDest.SetData(CellRow, CellCol + 3, Choose(j, "Logistics Fit", Logistics(5, .BODu2, .Kn, .A).ToString("0.00"), _
                                                                                      .BODu2.ToString("0.00"), "", .Kn.ToString("0.000"), .A.ToString("0.000")))
                                                LastCol = CellCol + 4
                                            Case enumFitMethod.DualFirstOrder
                                                fgDest.SetData(CellRow, CellCol + 2, Choose(j, "First Order Fit", (.BODu / .fRatio).ToString("0.00"), _
                                                                                      .BODu.ToString("0.00"), .fRatio.ToString("0.00"), .KRate.ToString("0.000"), ""))
                                                fgDest.SetData(CellRow, CellCol + 3, Choose(j, "First Order Fit", (.BODu2 / .fRatio2).ToString("0.00"), _
                                                                                      .BODu2.ToString("0.00"), .fRatio2.ToString("0.00"), .KRate2.ToString("0.000"), ""))
                                                LastCol = CellCol + 4
                                            ' Choose is one-based over Fitmethod. FirstOrder (1)
                                            ' and LaggedFirstOrder (5) show KRate, and Logistics
                                            ' (2) shows Kn. The last row shows A for Logistics,
                                            ' Lag for LaggedFirstOrder and nothing for FirstOrder.
                                            ' Logistics shows no f-ratio.
                                            Case Else
                                                'Print the main fit based on the parameter name and value.
                                                fgDest.SetData(CellRow, CellCol + 2, Choose(j, FitDesc(.Fitmethod),
                                                                                            .Predicted(5).ToString("0.00"),
                                                                                            .BODu.ToString("0.00"),
                                                                                            IIf(.Fitmethod = enumFitMethod.Logistics, "", .fRatio.ToString("0.00")),
                                                                                            Choose(.Fitmethod,
                                                                                                    .KRate.ToString("0.000"),
                                                                                                    .Kn.ToString("0.000"),
                                                                                                    "",
                                                                                                    "",
                                                                                                    .KRate.ToString("0.000")),
                                                                                            Choose(.Fitmethod,
                                                                                                   "",
                                                                                                   .A.ToString("0.000"),
                                                                                                   "",
                                                                                                   "",
                                                                                                   .Lag.ToString("0.000"))))
                                                LastCol = CellCol + 3
                                        End Select

                                        CellRow += 1

                                    Next j
                                    If .Fitmethod <> enumFitMethod.None Then
                                        'This is a fit.
                                        fgDest.SetData(fgDest.Rows.Count - 2, LastCol, .AvgDev.ToString("0.000"))
                                        fgDest.SetData(fgDest.Rows.Count - 1, LastCol, .RMSError.ToString("0.000"))
                                    End If

                                    CellRow = fgDest.Rows.Count - 8
                                    fgDest.SetData(CellRow + 1, CellCol + 1, InterpBOD5.ToString("0.00"))
                                    fgDest.SetData(CellRow + 2, CellCol + 1, observedBOD.ToString("0.00"))
                                    fgDest.SetData(CellRow + 3, CellCol + 1, multiBOD.ToString("0.00"))

                                    ' Components with an even index (the 1st, 3rd and so on) get a
                                    ' light yellow background over their whole column block, from
                                    ' row 1 to the last row, which sets neighbouring blocks apart.
                                    If i Mod 2 = 0 Then
                                        Dim StripeRange As CellRange = fgDest.GetCellRange(1, CellCol, fgDest.Rows.Count - 1, LastCol)
                                        StripeRange.Style = dataRowColor
                                    End If
                                End With

                                'Move to the columns of the next component.
                                Select Case .Component(i).Fitmethod
                                    Case enumFitMethod.None
                                        CellCol += 2
                                    Case enumFitMethod.FirstOrderPlusLogistics, enumFitMethod.DualFirstOrder
                                        CellCol += 5
                                    Case Else
                                        CellCol += 4
                                End Select

                            Next i


                            fgDest.AutoSizeCol(1)

                            If Output <> enumOutput.outputNone Then
                                Prnt.AddGridContents(ReportHeading, fgDest, 0, False)
                                Prnt.fgPrint.AutoSizeCol(2)
                            End If

                        ' Sets up only the point number, elapsed time and residual BOD columns of
                        ' component ThisComponentNum; no ReportHeading is set.
                        Case enumReports.BestFit
                            'only for internal use to build the best fit report to other reports.
                            DataVar(0) = True
                            ReportLen = .Component(ThisComponentNum).NumPoints
                            DataVar(19) = True : DataVar(20) = True

                        ' The raw reports show only the point number, elapsed time and BOD of the
                        ' lab series.
                        Case enumReports.Bod
                            'Original Total BOD data (raw values)
                            ReportHeading = "Original Total BOD Data"
                            ThisComponentNum = enumDataSeries.TotalBOD
                            ReportLen = .NumBodPoints
                            DataVar(0) = True
                            DataVar(15) = True : DataVar(16) = True

                        Case enumReports.Nit
                            'Original Nitrogenous Data (raw values)
                            ReportHeading = "Original Nitrogenous BOD Data"
                            ThisComponentNum = enumDataSeries.Nitrogen
                            ReportLen = .NumNitPoints
                            DataVar(0) = True
                            DataVar(15) = True : DataVar(16) = True

                        ' Copies the analysis log grid from SourceForm into the print form. It
                        ' then triples the height of each row just added, wraps text in column 2,
                        ' widens column 3 by half and adds a signature line.
                        Case enumReports.AnalysisLog
                            Dim sLog As C1FlexGrid = DirectCast(SourceForm, frmReport).fgLog
                            Prnt.AddGridContents("Analysis Log", DirectCast(sLog, MyFlexGrid), 0, False)
                            Dim pLog As MyFlexGrid = Prnt.fgPrint
                            Dim FirstNewRow As Short = pLog.Rows.Count - sLog.Rows.Count
                            For nrows As Short = FirstNewRow To pLog.Rows.Count - 1
                                pLog.Rows(nrows).Height = pLog.Rows.DefaultSize * 3
                            Next nrows
                            Dim WrapStyle As CellStyle = pLog.Styles.Add("Wordwrap")
                            WrapStyle.WordWrap = True
                            pLog.Cols(2).Style = WrapStyle
                            pLog.Cols(3).Width = pLog.Cols.DefaultSize * 1.5
                            pLog = Nothing

                            Prnt.AddGridContents("", "Signature: ______________________________________   Date: _____________________", 1, 1, 0)

                    End Select

                    'Actually builds the grid.
                    If ItemIn(ReportNum, enumReports.GeneralInput, enumReports.AnalysisLog, enumReports.BestFitRpt, enumReports.BestFitRptMulti) Then GoTo NextObs
                    ' Only reports that set DataVar get here. Headings come from GetReportHdg for
                    ' each flagged variable and are joined with '~'.
                    For i As Short = 0 To DataVar.Length - 1
                        If DataVar(i) Then
                            ReportString = ReportString & IIf(ReportString = "", "", "~") & GetReportHdg(i, ThisComponentNum)
                            NumColumns += 1
                        End If
                    Next i

                    ' With at most one column there is nothing to show. The grid is cleared and
                    ' the Sub returns at once, skipping later reports and the print step.
                    If NumColumns <= 1 Then
                        fgDest.Clear()
                        Exit Sub
                    End If

                    'Set the proper headings on the flexgrids used for reporting.

                    If ReportString <> "" Then
                        fgDest.SetHeadings(ReportString)

                        Dim GridColumn As Short = 0

                        ' GridColumn counts only flagged variables, so it follows each shown
                        ' variable's grid column. The date-time column is widened by a quarter,
                        ' and the reaerated-DO column, which may hold - - -, is right-aligned.
                        For i As enumReportVars = enumReportVars.DataNum To CType(DataVar.Length - 1, enumReportVars)
                            If DataVar(i) Then
                                If i = enumReportVars.DateTime Then
                                    fgDest.Cols(GridColumn).WidthDisplay = fgDest.Cols.DefaultSize * 1.25
                                End If
                                If i = enumReportVars.DoReaer Then
                                    fgDest.Cols(GridColumn).TextAlign = TextAlignEnum.RightCenter
                                End If
                                GridColumn += 1
                            End If
                        Next i

                    End If

                    ' Writes one row per point, 1 to ReportLen. Each row is built from
                    ' GetReportVar for every flagged variable in enum order, so the cells line up
                    ' with the headings.
                    For R As Short = 1 To ReportLen

                        ReportString = ""

                        For i As Short = 0 To DataVar.Length - 1
                            If DataVar(i) Then
                                ReportString = ReportString & IIf(ReportString = "", "", "~") & _
                                                              GetReportVar(CType(i, enumReportVars), R, ThisComponentNum)
                            End If
                        Next i

                        If ReportString <> "" Then fgDest.AddRow(ReportString)

                    Next R


                    ' Only BodRpt and NitRpt reach this block, since the best-fit reports jumped
                    ' to NextObs. The five-argument GoodnessOfFit returns the average absolute
                    ' deviation through its second argument, which is why SumSquares is printed
                    ' under Avg Abs Dev. The leading ~~~ places each label in column 3.
                    Select Case ReportNum
                        Case enumReports.BodRpt, enumReports.NitRpt, enumReports.BestFitRpt, enumReports.BestFitRptMulti
                            If .Component(ThisComponentNum).Fitmethod <> enumFitMethod.None Then
                                Dim SumSquares As Double
                                Dim RMSValue As Double
                                Dim StdDev As Double
                                Dim fRatio As Double

                                GoodnessOfFit(ThisComponentNum, SumSquares, RMSValue, StdDev, fRatio)

                                fgDest.AddRow("~~~Avg Abs Dev:~" & SumSquares.ToString("0.00"))
                                fgDest.AddRow("~~~RMS:~" & RMSValue.ToString("0.00"))
                                fgDest.AddRow("~~~Std Dev:~" & StdDev.ToString("0.00"))
                                fgDest.AddRow("~~~f Ratio:~" & fRatio.ToString("0.00"))
                            End If
                    End Select

                    If Output = enumOutput.outputNone Then
                        fgDest.Cols(1).Width = -1
                    Else
                        'Print the page to Prnt
                        Prnt.AddGridContents(ReportHeading, fgDest, 0, arReportNum.Length > 1)
                        Prnt.fgPrint.AutoSizeCol(2)

                        ' The footer counts points outside the Errors bounds. With the defaults, a
                        ' temperature of 21.0 counts as a temperature exceedance (outside 19.5 to
                        ' 20.5), and a lab DO of 2.5 counts as a DO exceedance (below 3).
                        If PrintFtr Then
                            'Summary line below the grid
                            Select Case ReportNum
                                Case enumReports.GeneralInput
                                Case enumReports.BodLabDataInput
                                    If .DataTypeBOD = enumDataType.StandardLab Then
                                        Dim reaers, tempEx, DOex As Short
                                        For row As Short = 1 To .NumBodPoints
                                            If .BodPoint(row).Reaerated Then reaers += 1
                                            If .BodPoint(row).Temp < .Errors.LabTemp.LBound _
                                                 Or .BodPoint(row).Temp > .Errors.LabTemp.UBound Then
                                                tempEx += 1

                                            End If
                                            If .BodPoint(row).DoLab < .Errors.LabDO.LBound _
                                                Or .BodPoint(row).DoLab > .Errors.LabDO.UBound Then
                                                DOex += 1
                                            End If

                                        Next row
                                        dum1 = String.Format("Data Points: {0}; Reaerations: {1}; " & _
                                             "Temp Exceedances: {2}; DO Exceedances: {3}", _
                                             .NumBodPoints, reaers, tempEx, DOex)
                                    Else
                                        dum1 = String.Format("Data Points: {0}", _
                                              .NumBodPoints)
                                    End If
                                    Prnt.AddGridContents("", dum1, 1, 6, 0)
                                Case enumReports.NitLabDataInput
                                    Dim TKNs As Short
                                    If .DataTypeNit = enumDataType.StandardLab Then

                                        For row As Short = 1 To .NumNitPoints
                                            ' Only nonzero TKN values count as measurements.
                                            If .NitPoint(row).TKN <> 0 Then TKNs += 1
                                        Next row
                                        dum1 = String.Format("Data Points: {0}; " & _
                                                "TKN Measurements: {1}", _
                                                .NumNitPoints, TKNs)
                                    Else
                                        dum1 = String.Format("Data Points: {0}", _
                                             .NumNitPoints)
                                    End If
                                    Prnt.AddGridContents("", dum1, 1, 6, 0)
                                Case enumReports.BestFitRpt
                                    'Insert a chart representing the goodness of fit to the best fit
                                    Dim ReportForm As frmReport = DirectCast(SourceForm, frmReport)
                                    Dim currentItem As Short = ReportForm.cboComponent.SelectedIndex
                                    ReportForm.cboComponent.SelectedIndex = seg
                                    Prnt.AddImage(ReportForm.chtMulti, ReportHeading)
                                    ReportForm.cboComponent.SelectedIndex = currentItem
                                    ReportForm = Nothing
                            End Select
                        End If


                    End If

' Every report ends here. When the grid has rows and columns beyond its headings, the current cell
' is set to row 1, column 1.
NextObs:
                    With fgDest
                        If .Rows.Count > 1 And .Cols.Count > 1 Then
                            .Row = 1 : .Col = 1
                        End If
                    End With

                End With

            Next seg

        Next ReportNum

        ' After all reports, a last line with the file name and test name is added. The pages are
        ' then printed and the print form is closed and disposed.
        If Output <> enumOutput.outputNone Then
            Prnt.AddGridContents("", "Filename: " & FileName & "; Test Name: " & ProjectData.Name, 1, 8, 0)

            Prnt.Print(Output)
            With Prnt
                .Close()
                .Dispose()
            End With
            Prnt = Nothing

        End If

' BestFitRpt jumps here when there are no components, skipping both the remaining reports and the
' print step.
NextReport:

    End Sub

    ''' <summary>
    ''' Evaluates component DataSeries' fitted curve at t days with the same dispatch as
    ''' structBestFit.Predicted: two-curve methods add their parts and None gives 0. DataSeries is
    ''' used directly as the Component index, so only Nitrogen, TotalBOD and Multi (0 to 2) can be
    ''' passed, and only if the array reaches that index.
    ''' </summary>
    Friend Function Predicted(ByVal t As Double, _
                              ByVal DataSeries As enumDataSeries) As Double

        With ProjectData.Component(DataSeries)
            Select Case .Fitmethod
                Case enumFitMethod.None
                    Predicted = 0
                Case enumFitMethod.FirstOrder
                    Predicted = FirstOrder(t, .BODu, .KRate)
                Case enumFitMethod.Logistics
                    Predicted = Logistics(t, .BODu, .Kn, .A)
                Case enumFitMethod.FirstOrderPlusLogistics
                    Predicted = FirstOrder(t, .BODu, .KRate) + Logistics(t, .BODu2, .Kn, .A)
                Case enumFitMethod.DualFirstOrder
                    Predicted = FirstOrder(t, .BODu, .KRate) + FirstOrder(t, .BODu2, .KRate2)
                Case enumFitMethod.LaggedFirstOrder
                    Predicted = LaggedFirstOrder(t, .BODu, .KRate, .Lag)
            End Select
        End With


    End Function

    ''' <summary>
    ''' Exponential approach to BODu. BODu 10 and KRate 0.2 give 6.32 at 5 days and approach 10 as t
    ''' grows; t = 0 gives 0.
    ''' </summary>
    Friend Shared Function FirstOrder(ByVal tDays As Double, ByVal BODu As Double, _
                                ByVal KRate As Double) As Double

        Return BODu * (1 - Math.Exp(-KRate * tDays))

    End Function

    ''' <summary>
    ''' S-shaped curve rising to BODu, reaching half of BODu when Kn × t equals A. BODu 10, Kn 0.5
    ''' and A 2 give 5.0 at 4 days. At t = 0 the value is BODu / (1 + e^A), not 0.
    ''' </summary>
    Friend Shared Function Logistics(ByVal tDays As Double, ByVal BODu As Double, _
                               ByVal Kn As Double, ByVal A As Double) As Double

        Return BODu / (1 + Math.Exp(A - Kn * tDays))

    End Function

    ''' <summary>
    ''' Zero until Lag days, then a first-order curve that starts at the lag. With Lag 2, t = 7 is
    ''' evaluated as FirstOrder at 5 days.
    ''' </summary>
    Friend Shared Function LaggedFirstOrder(ByVal tDays As Double, ByVal BODu As Double, _
                                         ByVal KRate As Double, ByVal Lag As Double) As Double

        If tDays < Lag Then
            Return 0
        Else
            Return FirstOrder(tDays - Lag, BODu, KRate)
        End If

    End Function

    ''' <summary>
    ''' Sums every component's prediction at t. A component with HasShiftedAxis instead sets the
    ''' running total to its AxisOrigin BOD plus its prediction measured from the origin time,
    ''' replacing what earlier components added. Before its origin time such a component contributes
    ''' nothing. With no components the result is 0.
    ''' </summary>
    Friend Function CumulativePredicted(ByVal t As Double) As Double

        'returns the BOD estimated by the best fit functions.
        With ProjectData
            Dim cumBOD As Double
            For i As Short = 0 To .NumComponents - 1
                With .Component(i)
                    If .HasShiftedAxis Then
                        If t >= .AxisOrigin.Elapsed Then
                            cumBOD = .AxisOrigin.BOD + _
                                     .Predicted(t - .AxisOrigin.Elapsed)
                        End If
                    Else
                        cumBOD += .Predicted(t)
                    End If
                End With
            Next i
            Return cumBOD

        End With

    End Function

    ''' <summary>
    ''' Computes statistics of the errors (predicted minus observed) over the component's one-based
    ''' data points and returns them through the ByRef arguments, leaving the component unchanged.
    ''' StdDev is the sample standard deviation sqrt((n × Σe² - (Σe)²) / (n(n - 1))), so it needs at
    ''' least two points; one point gives 0/0, which Double division turns into NaN. Example: errors
    ''' 0.5, -0.5 and 1.0 give Σe = 1.0 and Σe² = 1.5, so StdDev = sqrt(3.5 / 6) ≈ 0.764, AvgDev ≈
    ''' 0.667 and RMS ≈ 0.707.
    ''' </summary>
    Friend Sub GoodnessOfFit(ByVal DataSeries As enumDataSeries, _
                             ByRef AvgDev As Double, _
                             ByRef RMSError As Double, _
                             ByRef StdDev As Double, _
                             ByRef fRatio As Double)

        'Goodness of fit statistics: Std Dev, Avg Dev, RMS, and f-ratio

        With ProjectData.Component(DataSeries)
            Dim SumErr As Double = 0
            Dim SumErrSq As Double = 0
            Dim SumAbsErr As Double = 0
            For i As Short = 1 To .NumPoints
                Dim ObsBOD As Double = .DataPoint(i).BOD
                Dim tElapsed As Double = .DataPoint(i).Elapsed
                Dim PtErr As Double = .Predicted(tElapsed) - ObsBOD
                SumErr += PtErr
                SumErrSq += PtErr * PtErr
                SumAbsErr += Math.Abs(PtErr)
            Next i

            StdDev = Math.Sqrt((.NumPoints * SumErrSq - SumErr * SumErr) / (.NumPoints * (.NumPoints - 1)))
            AvgDev = SumAbsErr / .NumPoints
            RMSError = Math.Sqrt(SumErrSq / .NumPoints)
            ' The f-ratio is the curve's value at a huge time (its ultimate BOD when the rates are
            ' positive) over its value at 5 days, or at 5 days past the lag for LaggedFirstOrder.
            ' For example, FirstOrder with BODu 10 and KRate 0.2 gives 10 / 6.32 ≈ 1.582.
            If .Fitmethod = enumFitMethod.LaggedFirstOrder Then
                fRatio = Predicted(1.0E+99, DataSeries) / .Predicted(5 + .Lag)
            Else
                fRatio = Predicted(1.0E+99, DataSeries) / .Predicted(5)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Same error statistics as the five-argument overload, but written into the component itself,
    ''' where BuildReport reads them. Here fRatio and fRatio2 come only from KRate and KRate2 as 1 /
    ''' (1 - e^(-5k)), whatever the fit method. A rate of 0 divides by zero, which gives infinity in
    ''' Double arithmetic.
    ''' </summary>
    Friend Sub GoodnessOfFit(ByVal DataSeries As enumDataSeries)

        'Stores the goodness of fit statistics in the component.
        Dim PtErr As Double
        Dim SumErr As Double = 0
        Dim SumErrSq As Double = 0
        Dim SumAbsErr As Double = 0
        Dim BODAct As Double
        Dim Elapse As Double
        With ProjectData.Component(DataSeries)
            For i As Short = 1 To .NumPoints
                BODAct = .DataPoint(i).BOD
                Elapse = .DataPoint(i).Elapsed
                PtErr = .Predicted(Elapse) - BODAct
                SumErr += PtErr
                SumErrSq += PtErr * PtErr
                SumAbsErr += Math.Abs(PtErr)
            Next i
            .StdDev = Math.Sqrt((.NumPoints * SumErrSq - SumErr * SumErr) / (.NumPoints * (.NumPoints - 1)))
            .AvgDev = SumAbsErr / .NumPoints
            .RMSError = Math.Sqrt(SumErrSq / .NumPoints)
            'Ratio of ultimate to 5-day BOD.
            .fRatio = 1 / (1 - Math.Exp(-5 * .KRate))
            .fRatio2 = 1 / (1 - Math.Exp(-5 * .KRate2))

        End With

    End Sub

    ''' <summary>
    ''' Returns a copy of Preferences whose seeds and bounds are adjusted to component DataSeries'
    ''' data and fit method; ProjectData.Preferences itself is not changed. With EstimateSeeds off,
    ''' or when a method's sign checks fail, the stored preferences come back unchanged. Both
    ''' regressions always run over the component's one-based points, and each fit method then uses
    ''' the results it needs; None returns the copy as it is.
    ''' </summary>
    Friend Function CalcSeeds(ByVal DataSeries As enumDataSeries) As structPreferences

        'Estimate starting values for the curve fits from the observations
        'by least-squares regressions.
        Dim Slope, intercept, FirstOrderK, BODo, tF As Double

        With ProjectData
            If Not .Preferences.EstimateSeeds Then Return .Preferences
            With .Component(DataSeries)
                'First order: regression of (t/BOD)^(1/3) against t.
                Dim x, SumT, SumLogBOD, SumTLogBOD, SumTSquared As Double
                ' Least-squares line of (t / BOD)^(1/3) against t. A zero BOD is replaced by
                ' 0.0001 in the divisor.
                For i As Short = 1 To .NumPoints
                    With .DataPoint(i)
                        x = .Elapsed
                        'A small value keeps the division away from zero.
                        Dim LogBODi As Double = (x / IIf(.BOD = 0, 0.0001, .BOD)) ^ (1 / 3)
                        SumT = SumT + x
                        SumLogBOD = SumLogBOD + LogBODi
                        SumTLogBOD = SumTLogBOD + x * LogBODi
                        SumTSquared = SumTSquared + x * x
                    End With
                Next i
                Slope = (SumTLogBOD - SumT * SumLogBOD / .NumPoints) / _
                        (SumTSquared - SumT * SumT / .NumPoints)
                intercept = SumLogBOD / .NumPoints - Slope * SumT / .NumPoints
                If intercept = 0 Then intercept = 0.0001
                ' Rate estimate from the line: slope 0.02 and intercept 0.5 give 2.61 × 0.02 / 0.5
                ' / 0.434 ≈ 0.241 per day. A zero intercept was replaced by 0.0001 just above, so
                ' this cannot divide by zero.
                FirstOrderK = 2.61 * Slope / intercept / 0.434
                ' Scales the last observed BOD by the first-order fraction reached by that time.
                ' For example, 9.9 at 20 days with rate 0.241 gives 1 - e^(-4.82) ≈ 0.992, so BODo
                ' ≈ 9.98. A fraction of exactly 0 makes BODo fall back to 1.
                Dim tmp2 As Double = 1 - Math.Exp(-FirstOrderK * .DataPoint(.NumPoints).Elapsed)
                If tmp2 = 0 Then
                    BODo = 1
                Else
                    BODo = .DataPoint(.NumPoints).BOD / tmp2
                End If

                'Logistics: regression of ln(BODmax/BOD - 1) against t, to estimate
                ' Kn and A, taking the last observed BOD as the maximum.
                Dim Eval As Double
                ' The Logistics formula rearranges to ln(BODu / BOD - 1) = A - Kn × t. Ratios at
                ' or below 1, including the last point's own ratio, are lifted to 1.0001 so the
                ' log argument stays positive; such points contribute ln(0.0001) ≈ -9.21.
                tF = .DataPoint(.NumPoints).BOD
                Dim SumT2 As Double = 0
                Dim SumY As Double = 0
                Dim SumTY As Double = 0
                Dim SumTT2 As Double = 0
                For i As Short = 1 To .NumPoints
                    With .DataPoint(i)
                        x = .Elapsed
                        Eval = .BOD
                        If Eval = 0 Then Eval = 0.0001
                        Eval = tF / Eval
                        If Eval <= 1 Then Eval = 1.0001

                        Eval = Eval - 1
                        Eval = Math.Log(Eval)
                        SumT2 += x
                        SumY = SumY + Eval
                        SumTY = SumTY + x * Eval
                        SumTT2 = SumTT2 + x * x
                    End With
                Next i
                Dim LogisticsCorrX As Short = .NumPoints
                ' Standard least-squares intercept and slope of y on t. The slope is negated so
                ' that it equals Kn, and the intercept equals A. A zero denominator, as when all
                ' points share one time, is replaced by 0.00001.
                Dim lssum As Double = LogisticsCorrX * SumTT2 - SumT2 * SumT2
                If lssum = 0 Then lssum = 0.00001
                intercept = (SumTT2 * SumY - SumT2 * SumTY) / lssum
                Slope = -(LogisticsCorrX * SumTY - SumT2 * SumY) / lssum
            End With

            ' Starts from a copy of the stored preferences; below, only the parameters a method
            ' needs are overwritten.
            CalcSeeds = .Preferences

            With .Component(DataSeries)

                Select Case .Fitmethod

                    ' Seeds are used only when both are positive. The bounds become 0 to three
                    ' times the BODu seed and 0 to twice the rate seed; for example, BODo 9.98 and
                    ' rate 0.241 give ranges 0 to 29.9 and 0 to 0.482.
                    Case enumFitMethod.FirstOrder
                        If BODo > 0 And FirstOrderK > 0 Then
                            With CalcSeeds.BODu
                                .Seed = BODo
                                .Minimum = 0
                                .Maximum = 3 * BODo
                            End With

                            With CalcSeeds.KRate
                                .Seed = FirstOrderK
                                .Minimum = 0
                                .Maximum = 2 * FirstOrderK
                            End With

                        End If

                    ' Needs a positive last BOD, intercept and slope. BODu is seeded with the last
                    ' observed BOD and bounded by 0 and three times that value. Kn and A take the
                    ' regression values as seeds and keep the stored bounds.
                    Case enumFitMethod.Logistics
                        If tF > 0 And intercept > 0 And Slope > 0 Then
                            With CalcSeeds.BODu
                                .Seed = tF
                                .Minimum = 0
                                .Maximum = 3 * tF
                            End With

                            With CalcSeeds.Kn
                                .Seed = IIf(Slope < 0, ProjectData.Preferences.Kn.Seed, Slope)
                                .Minimum = ProjectData.Preferences.Kn.Minimum
                                .Maximum = ProjectData.Preferences.Kn.Maximum
                            End With

                            With CalcSeeds.A
                                .Seed = IIf(intercept < 0, ProjectData.Preferences.A.Seed, intercept)
                                .Minimum = ProjectData.Preferences.A.Minimum
                                .Maximum = ProjectData.Preferences.A.Maximum
                            End With

                        End If

                    ' Seeds the first curve with half of BODo and keeps the stored bounds.
                    ' structPreferences has no BODu2 or KRate2 entries, so the second curve gets
                    ' no seeds here.
                    Case enumFitMethod.DualFirstOrder
                        If BODo > 0 And FirstOrderK > 0 Then
                            With CalcSeeds.BODu
                                .Seed = BODo / 2
                                .Minimum = ProjectData.Preferences.BODu.Minimum
                                .Maximum = ProjectData.Preferences.BODu.Maximum
                            End With

                            With CalcSeeds.KRate
                                .Seed = FirstOrderK
                                .Minimum = ProjectData.Preferences.KRate.Minimum
                                .Maximum = ProjectData.Preferences.KRate.Maximum
                            End With

                        End If

                    ' Seeds BODu and KRate the same way as FirstOrder. The lag range is taken
                    ' unchanged from the stored preferences.
                    Case enumFitMethod.LaggedFirstOrder
                        If BODo > 0 And FirstOrderK > 0 Then
                            With CalcSeeds.BODu
                                .Seed = BODo
                                .Minimum = 0
                                .Maximum = 3 * BODo
                            End With

                            With CalcSeeds.KRate
                                .Seed = FirstOrderK
                                .Minimum = 0
                                .Maximum = 2 * FirstOrderK
                            End With
                            CalcSeeds.Lag = ProjectData.Preferences.Lag

                        End If

                    ' Every first-order and logistics check must pass. BODu and KRate then get the
                    ' first-order seeds and Kn and A the logistics seeds, each within the stored
                    ' bounds.
                    Case enumFitMethod.FirstOrderPlusLogistics
                        If tF > 0 And intercept > 0 And Slope > 0 _
                            And BODo > 0 And FirstOrderK > 0 Then
                            With CalcSeeds.BODu
                                .Seed = BODo
                                .Minimum = ProjectData.Preferences.BODu.Minimum
                                .Maximum = ProjectData.Preferences.BODu.Maximum
                            End With

                            With CalcSeeds.KRate
                                .Seed = FirstOrderK
                                .Minimum = ProjectData.Preferences.KRate.Minimum
                                .Maximum = ProjectData.Preferences.KRate.Maximum
                            End With

                            With CalcSeeds.Kn
                                .Seed = IIf(Slope < 0, ProjectData.Preferences.Kn.Seed, Slope)
                                .Minimum = ProjectData.Preferences.Kn.Minimum
                                .Maximum = ProjectData.Preferences.Kn.Maximum
                            End With

                            With CalcSeeds.A
                                .Seed = IIf(intercept < 0, ProjectData.Preferences.A.Seed, intercept)
                                .Minimum = ProjectData.Preferences.A.Minimum
                                .Maximum = ProjectData.Preferences.A.Maximum
                            End With

                        End If

                End Select

            End With

        End With

        Return CalcSeeds

    End Function


    ''' <summary>
    ''' Range checks for lab data. Initialize sets the defaults: lab DO 3 to 9999, days between
    ''' reaerations 90 to 9999, lab temperature 19.5 to 20.5, and a Reserved entry created with
    ''' CheckIt False. Clear empties the three segment lists that GetErrorList reports and leaves
    ''' the bounds in place.
    ''' </summary>
    Friend Structure structErrors

        Public LabDO As structBounds
        Public Duration As structBounds
        Public LabTemp As structBounds
        Public Reserved As structBounds

        Public Sub Initialize()
            LabDO.Initialize("Lab Dissolved Oxygen", True, 3, 9999)
            Duration.Initialize("Days Btwn Reaeration", True, 90, 9999)
            LabTemp.Initialize("Lab Temperature", True, 19.5, 20.5)
            Reserved.Initialize("Reserved", False, 0, 0)
        End Sub

        Public Sub Clear()

            LabDO.SegmentList = ""
            Duration.SegmentList = ""
            LabTemp.SegmentList = ""

        End Sub

    End Structure

    ''' <summary>
    ''' One named range with lower and upper limits. SegmentList collects text that GetErrorList
    ''' shows without its last two characters, and CheckIt holds the flag passed to Initialize.
    ''' </summary>
    Friend Structure structBounds

        Public Name As String
        Public CheckIt As Boolean
        Public LBound As Single
        Public UBound As Single

        Public SegmentList As String

        Public Sub Initialize(ByVal Nm As String, ByVal Chk As Boolean, _
                              ByVal LB As Single, ByVal UB As Single)

            Name = Nm
            CheckIt = Chk
            LBound = LB
            UBound = UB
            SegmentList = ""

        End Sub


    End Structure

    ''' <summary>
    ''' Order matters here. Values 0 to 22 are DataVar indexes in BuildReport, GetReportVar loads
    ''' point data only for 1 to 18, and it formats Month To Year as a range. Inserting or
    ''' reordering members shifts columns and formats.
    ''' </summary>
    Public Enum enumReportVars

        DataNum
        DateTime
        Month
        Day
        Year
        Time
        Temp
        DoLab
        Reaerated
        DoReaer
        DoTotal
        TKN
        NH3
        NO3
        TotalNitrogen
        Elapsed
        BOD
        Initials
        Remarks

        'Only for Best Fit Reports
        BestElapsed
        BestBOD
        CalcBOD
        DiffBOD
        Null

    End Enum


    ''' <summary>
    ''' Report selectors for BuildReport. GeneralInput, AnalysisLog, BestFitRpt and BestFitRptMulti
    ''' build their own layouts, and the others are built from DataVar columns.
    ''' </summary>
    Public Enum enumReports

        GeneralInput
        BodLabDataInput
        NitLabDataInput
        BodRpt
        NitRpt
        Bod
        Nit
        BestFit
        BestFitRpt
        BestFitRptMulti
        AnalysisLog

    End Enum

    ''' <summary>
    ''' Values index SalinityDesc and are stored in the file as numbers, so the order must stay
    ''' fixed.
    ''' </summary>
    Public Enum enumSalinityType
        None
        Conductivity
        Salinity
        Factor
    End Enum

    ''' <summary>
    ''' The nonnegative values double as Component indexes (Nitrogen 0, TotalBOD 1, Multi 2) and,
    ''' plus 1, as the Choose index in GetReportHdg. The negative values cannot be used as Component
    ''' indexes.
    ''' </summary>
    Friend Enum enumDataSeries

        OrigNitrogen = -3
        OrigTotalBOD = -2
        Cumulative = -1
        Nitrogen = 0
        TotalBOD = 1
        Multi = 2

    End Enum

    ''' <summary>
    ''' WriteModelData's Choose is one-based over these values: None maps to ?, StandardLab to
    ''' Standard Form Lab Data, and both lab time-series types to Lab Time Series. The file stores
    ''' the number itself.
    ''' </summary>
    Public Enum enumDataType

        Null = 0
        None = 1
        StandardLab = 2
        LabTS1 = 3
        LabTS2 = 4
        Synthetic = 5

    End Enum

    ''' <summary>
    ''' Values 0 to 5 index FitDesc and are written to the file as numbers. BuildReport's Choose
    ''' over Fitmethod relies on FirstOrder = 1, Logistics = 2 and LaggedFirstOrder = 5.
    ''' </summary>
    Friend Enum enumFitMethod
        None
        FirstOrder
        Logistics
        FirstOrderPlusLogistics
        DualFirstOrder
        LaggedFirstOrder

    End Enum

    ''' <summary>
    ''' Temp, Cond and Salinity are inputs to CalcSaltCF, and SCF is its result; SCF is never read
    ''' back from the file. SCFUser is the factor the Factor method uses, and it is written to and
    ''' read from the file.
    ''' </summary>
    Friend Structure structSalinity

        'Contains parameters concerning salinity corrections

        Public [Type] As enumSalinityType
        Public Temp As Single
        Public Cond As Single
        Public Salinity As Single
        Public SCFUser As Single
        Public SCF As Single

    End Structure

    ''' <summary>
    ''' One fitted component or log entry. Fitmethod selects which of BODu, BODu2, KRate, KRate2,
    ''' Kn, A and Lag Predicted uses. AvgDev through fRatio2 hold goodness-of-fit results, and
    ''' DataPoint is one-based with NumPoints entries.
    ''' </summary>
    Friend Structure structBestFit
        Public Name As String
        Public FitTo As String

        Public Fitmethod As enumFitMethod

        'Fit parameters
        Public BODu As Single
        Public BODu2 As Single
        Public KRate As Single
        Public KRate2 As Single

        Public Kn, A, Lag As Single

        ''' <summary>
        ''' When set, CumulativePredicted measures this component's time from AxisOrigin.Elapsed and
        ''' adds its prediction to AxisOrigin.BOD.
        ''' </summary>
        Public HasShiftedAxis As Boolean
        Public AxisOrigin As structTimeSeriesPoint

        Public MaxElapsed As Single
        Public IsNLFit As Boolean
        Public NumIter As Short
        Public SDevBODu As Single
        Public SDevBODU2 As Single
        Public SDevKRate As Single
        Public SDevKRate2 As Single
        Public SDevKn As Single
        Public SDevA As Single
        Public SDevLag As Single

        Public AvgDev As Single
        Public RMSError As Single

        Public StdDev As Single
        Public fRatio As Single
        Public fRatio2 As Single

        Public NumPoints As Short
        Public DataPoint() As structTimeSeriesPoint

        ''' <summary>
        ''' Copy = Me alone would share the DataPoint array, because arrays are reference types. The
        ''' copy gets a new array of NumPoints + 1 slots with every slot copied, including slot 0. A
        ''' Nothing array yields a new array of default points.
        ''' </summary>
        Public Function Copy() As structBestFit

            Copy = Me
            ReDim Copy.DataPoint(NumPoints)

            If Not DataPoint Is Nothing Then
                Array.Copy(DataPoint, Copy.DataPoint, NumPoints + 1)
            End If

        End Function

        ''' <summary>
        ''' Same formulas as clsProject.Predicted, applied to this instance, so a component value
        ''' can be evaluated without going through ProjectData.
        ''' </summary>
        Friend Function Predicted(ByVal t As Double) As Double

            Select Case Fitmethod
                Case enumFitMethod.None
                    Predicted = 0
                Case enumFitMethod.FirstOrder
                    Predicted = clsProject.FirstOrder(t, BODu, KRate)
                Case enumFitMethod.Logistics
                    Predicted = clsProject.Logistics(t, BODu, Kn, A)
                Case enumFitMethod.FirstOrderPlusLogistics
                    Predicted = clsProject.FirstOrder(t, BODu, KRate) + clsProject.Logistics(t, BODu2, Kn, A)
                Case enumFitMethod.DualFirstOrder
                    Predicted = clsProject.FirstOrder(t, BODu, KRate) + clsProject.FirstOrder(t, BODu2, KRate2)
                Case enumFitMethod.LaggedFirstOrder
                    Predicted = clsProject.LaggedFirstOrder(t, BODu, KRate, Lag)
            End Select


        End Function

    End Structure

    ''' <summary>
    ''' Seed and bounds for each fit parameter. CalcSeeds reads EstimateSeeds and the five ranges;
    ''' MaxIterations is only set, by Initialize, within this class.
    ''' </summary>
    Friend Structure structPreferences

        Public Fitmethod As enumFitMethod
        Public EstimateSeeds As Boolean

        Public MaxIterations As Short
        Public BODu As structParameterRange

        'Rate is shared between FirstOrder and Lagged FirstOrder.
        Public KRate As structParameterRange
        Public Kn As structParameterRange
        Public A As structParameterRange
        Public Lag As structParameterRange

    End Structure

    ''' <summary>
    ''' Initialize takes the seed first, then minimum and maximum, while the file stores minimum,
    ''' maximum, seed.
    ''' </summary>
    Friend Structure structParameterRange
        Public Seed As Single
        Public Minimum As Single
        Public Maximum As Single

        Public Sub Initialize(ByVal s As Single, ByVal min As Single, ByVal max As Single)
            Seed = s
            Minimum = min
            Maximum = max
        End Sub

    End Structure

    ''' <summary>
    ''' One nitrogen sample. SumNit and BOD are derived by CalcProcess for StandardLab data (TKN +
    ''' NO3, and NO3 growth times NtoNBOD) and are not written to the file.
    ''' </summary>
    Friend Structure structNitPoint


        Public DateTime As Date
        Public TKN As Single
        Public NH3 As Single
        Public NO3 As Single
        Public Elapsed As Single

        Public SumNit As Single
        Public BOD As Single
        Public Initials As String
        Public Remarks As String


    End Structure

    ''' <summary>
    ''' One BOD bottle reading. For StandardLab data CalcProcess rebuilds DoTotal and BOD from the
    ''' DO readings. For the time-series types one of the two is entered and the other derived.
    ''' Elapsed, BOD and DoTotal are all written to the file.
    ''' </summary>
    Friend Structure structBodPoint

        'Data from BOD tests.
        Public DateTime As Date
        Public Temp As Single
        Public DoLab As Single
        Public Reaerated As Boolean
        Public DoReaer As Single
        Public Elapsed As Single
        Public DoTotal As Single
        Public BOD As Single
        Public Initials As String
        Public Remarks As String

    End Structure

    Friend Structure structTimeSeriesPoint

        Public Elapsed As Single
        Public BOD As Single

    End Structure
    ''' <summary>
    ''' The whole test as one value type. Assigning it copies scalar fields but shares arrays; Copy
    ''' re-allocates the arrays to make an independent copy. Point arrays are one-based with slot 0
    ''' unused, while Component and BestFitLog are zero-based.
    ''' </summary>
    Friend Structure structProject
        Public Name As String
        Public Description() As String
        Public Comments As String
        Public ModelDate As Date
        Public Preferences As structPreferences

        Public ReportHeading() As String
        Public ReportHeadingLinked As Boolean

        Public DataTypeBOD As enumDataType
        Public DataTypeNit As enumDataType

        Public ShowProcessed As Boolean

        'This applies to the DO originally in the BOD bottle.
        Public Salinity As structSalinity
        ''' <summary>
        ''' Oxygen-to-nitrogen ratio that CalcProcess multiplies NO3 growth by; it defaults to 4.57.
        ''' </summary>
        Public NtoNBOD As Single
        ''' <summary>
        ''' Starting DO for StandardLab BOD data. It is taken from the first point's lab DO on load
        ''' and again in CalcProcess.
        ''' </summary>
        Public SetupDO As Single
        Public DSTAdjust As Boolean
        ''' <summary>
        ''' Defaults to 50 and appears in the GeneralInput report. It is not written to the file.
        ''' </summary>
        Public MaxGridRows As Short
        Public NumBodPoints As Short
        Public NumNitPoints As Short
        Public BodPoint() As structBodPoint
        Public NitPoint() As structNitPoint
        Public Errors As structErrors
        Public NumComponents As Short
        Public Component() As structBestFit
        Public NumLogEntries As Short
        Public BestFitLog() As structBestFit
        Public FileName As String
        Public Modified As Boolean

        ''' <summary>
        ''' Resets every field to the defaults of a new test: preference seeds and bounds, error
        ''' bounds, StandardLab data types, empty point arrays and no components. It also resets
        ''' NumOtherProjectFiles and OtherProjectFiles, which are not members of this structure.
        ''' Every call, including the one inside Copy, therefore touches that outside state.
        ''' </summary>
        Public Sub Initialize()

            Name = "New Lab Test"
            ReDim Description(3)
            ReDim ReportHeading(3)

            For i As Short = 0 To 3
                Description(i) = ""
                ReportHeading(i) = ""
            Next i
            ReportHeadingLinked = True
            Comments = ""
            ModelDate = Date.Now
            With Preferences

                ' Each range is given as seed, minimum, maximum; for example, BODu has seed 50
                ' within 0 to 200, and KRate has 0.05 within 0 to 0.2.
                .BODu.Initialize(50, 0, 200)
                .KRate.Initialize(0.05, 0, 0.2)
                .Kn.Initialize(0.05, 0, 0.5)
                .A.Initialize(2, -5, 50)
                .Lag.Initialize(5, -5, 100)
                .EstimateSeeds = True
                .MaxIterations = 100
            End With
            DataTypeBOD = enumDataType.StandardLab
            DataTypeNit = enumDataType.StandardLab
            ShowProcessed = True

            Salinity.Type = enumSalinityType.None
            NtoNBOD = 4.57
            DSTAdjust = False
            SetupDO = 0

            MaxGridRows = 50

            NumBodPoints = 0
            NumNitPoints = 0
            ' Point arrays hold only the unused slot 0 until data are loaded.
            ReDim BodPoint(0)
            BodPoint.Initialize()
            ReDim NitPoint(0)
            NitPoint.Initialize()

            Errors.Initialize()

            FileName = ""
            Modified = False

            NumOtherProjectFiles = 0
            ReDim OtherProjectFiles(0)

            NumComponents = 0
            ReDim Component(0)

        End Sub

        ''' <summary>
        ''' Initialize runs first, but Copy = Me then overwrites every field, so its lasting effect
        ''' is the reset of NumOtherProjectFiles and OtherProjectFiles. The description, heading and
        ''' point arrays are then re-allocated and copied so the copy owns them. Component is
        ''' re-allocated with NumComponents entries, but each element's DataPoint array still refers
        ''' to the original's. BestFitLog is not re-allocated, so the copy and the original share
        ''' it.
        ''' </summary>
        Public Function Copy() As structProject

            Copy.Initialize()
            Copy = Me
            ReDim Copy.Description(Description.Length)
            Array.Copy(Description, Copy.Description, Description.Length)

            ReDim Copy.ReportHeading(ReportHeading.Length - 1)
            Array.Copy(ReportHeading, Copy.ReportHeading, ReportHeading.Length)
            ReDim Copy.BodPoint(BodPoint.Length)
            Array.Copy(BodPoint, Copy.BodPoint, BodPoint.Length)
            ReDim Copy.NitPoint(NitPoint.Length)
            Array.Copy(NitPoint, Copy.NitPoint, NitPoint.Length)

            ReDim Copy.Component(NumComponents - 1)
            Array.Copy(Component, Copy.Component, NumComponents)

        End Function

    End Structure
End Class
