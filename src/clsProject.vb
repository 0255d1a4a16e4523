' Keeps one long-term BOD lab test in the ProjectData record and carries it through loading,
' processing, curve evaluation and reporting. ReadModelData parses a sequential text file into a
' temporary structProject and copies it into ProjectData only after every section has been read,
' while WriteModelData writes the same fields back in the same order. CalcProcess turns raw lab
' readings into elapsed days, corrected DO and BOD, calling CalcSaltCF first so the salinity
' factor is current. The fitted curves in Component feed Predicted, CumulativePredicted,
' GoodnessOfFit and CalcSeeds, and BuildReport lays readings and fit results into grids through
' GetReportHdg and GetReportVar. Reading and fit-point arrays are filled from index 1, leaving
' index 0 unused.
Imports System.Math
Imports C1.Win.FlexGrid
Imports MSForms = System.Windows.Forms

''' <summary>
''' Each instance keeps its own ProjectData, and the instance routines below read and write that
''' field instead of taking a project as an argument; the curve formula functions are Shared and
''' need no instance.
''' </summary>
Friend Class clsProject

    'Data type codes:
    Public Enum enumDataType
        ''' <summary>
        ''' The numeric values are stored in the file and read back by Input, so they must not be
        ''' renumbered. WriteModelData also uses the value as a 1-based Choose index: StandardLab
        ''' (2) prints "Standard Form Lab Data", LabTS1 and LabTS2 print "Lab Time Series", None and
        ''' Synthetic print "?". CalcProcess derives values only for StandardLab, LabTS1 and LabTS2.
        ''' </summary>
        Null = 0
        None = 1
        StandardLab = 2
        LabTS1 = 3 '               Timeseries with only constant temperature & flow
        LabTS2 = 4 '               Timeseries with measured temperature and flow
        Synthetic = 5 '           Sythetically generated series
    End Enum

    ''' <summary>
    ''' The values double as indexes into the Var(22) flag array in BuildReport, so the column order
    ''' of tabular reports follows this order (for example Elapsed, 15, comes after TotalNitrogen,
    ''' 14) and Null, 23, lies outside that array. GetReportVar treats DateTime (1) through Remarks
    ''' (18) as per-reading values and BestElapsed (19) through DiffBOD (22) as values of a fitted
    ''' component.
    ''' </summary>
    Public Enum enumReportVars
        DataNum = 0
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
        BestElapsed
        BestBOD
        CalcBOD
        DiffBOD
        Null
    End Enum

    ''' <summary>
    ''' Each value selects one branch of the Select Case in BuildReport; GeneralInput, BestFitRpt,
    ''' BestFitRptMulti and AnalysisLog build their own output, while the others only choose columns
    ''' and a point count for the shared tabular section.
    ''' </summary>
    Public Enum enumReports
        GeneralInput = 0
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
    ''' The value indexes SalinityDesc and picks the formula in CalcSaltCF; it is stored in the file
    ''' as the first field of the salinity line.
    ''' </summary>
    Public Enum enumSalinityType '             Variable indicating how conductivity or salinity is defined
        None = 0 '                Salinity not considered
        Conductivity = 1 '        Raw conductivity data
        Salinity = 2 '            Raw Salinity data is given
        Factor = 3 '              Salinity correction factor is given directly
    End Enum

    ''' <summary>
    ''' Values 0 to 2 are used directly as indexes into Component: 0 nitrogen, 1 total BOD, 2 the
    ''' fixed curve. Multi and NodTotalBOD share the value 2, so a comparison against either cannot
    ''' tell them apart. The negative values are not valid Component indexes. GetReportHdg passes
    ''' the value plus one to Choose, giving "Nitrogenous" for 0 and "Total" for 1.
    ''' </summary>
    Friend Enum enumDataSeries
        OrigNitrogen = -3
        OrigTotalBOD = -2
        Cumulative = -1
        Nitrogen = 0
        TotalBOD = 1
        Multi = 2
        NodTotalBOD = 2 'the curve fixed by Fix & Fit in the standard analysis (Component(2))
    End Enum

    ''' <summary>
    ''' The value indexes FitDesc (0 to 5) and is stored numerically in the file; BuildReport also
    ''' uses it as a 1-based Choose index to pick which rate and shape parameters to show, so the
    ''' order must stay fixed.
    ''' </summary>
    Friend Enum enumFitMethod
        None = 0
        FirstOrder = 1
        Logistics = 2
        FirstOrderPlusLogistics = 3
        DualFirstOrder = 4
        LaggedFirstOrder = 5
    End Enum

    ''' <summary>
    ''' One pair of elapsed days and BOD; fit data points and the shifted-axis origin both use it.
    ''' </summary>
    Friend Structure structTimeSeriesPoint
        Public Elapsed As Double
        Public BOD As Double
    End Structure

    ''' <summary>
    ''' One total-BOD lab reading. DateTime, Temp, DoLab, Reaerated, DoReaer, Initials and Remarks
    ''' come from entry or the file; for StandardLab data CalcProcess overwrites Elapsed, DoTotal
    ''' and BOD from them, while for the time-series types Elapsed is kept as read and CalcProcess
    ''' derives DoTotal or BOD from the other.
    ''' </summary>
    Friend Structure structBodPoint
        Public DateTime As Date
        Public Temp As Double
        Public DoLab As Double
        Public Reaerated As Boolean
        Public DoReaer As Double
        Public Elapsed As Double
        Public DoTotal As Double
        Public BOD As Double
        Public Initials As String
        Public Remarks As String
    End Structure

    ''' <summary>
    ''' One nitrogen reading. For StandardLab nitrogen data CalcProcess fills Elapsed from DateTime
    ''' and SumNit and BOD from TKN and NO3; NH3 is stored and reported but enters no calculation
    ''' here.
    ''' </summary>
    Friend Structure structNitPoint
        Public DateTime As Date
        Public TKN As Double
        Public NH3 As Double
        Public NO3 As Double
        Public Elapsed As Double
        Public SumNit As Double
        Public BOD As Double
        Public Initials As String
        Public Remarks As String
    End Structure

    ''' <summary>
    ''' Type chooses which of Temp, Cond, Salinity or SCFUser CalcSaltCF uses. SCF is the computed
    ''' factor; it is written into a text field of the file but not read back, so after
    ''' ReadModelData it stays 0 until CalcSaltCF runs.
    ''' </summary>
    Friend Structure structSalinity
        Public Type As enumSalinityType
        Public Temp As Double
        Public Cond As Double
        Public Salinity As Double
        Public SCFUser As Double
        Public SCF As Double
    End Structure

    ''' <summary>
    ''' A fitted curve: the model selected by Fitmethod, its parameters, the points it was fitted to
    ''' and its statistics. The file stores only the name, method, seven parameters and data points
    ''' for components, and additionally FitTo, IsNLFit, RMSError and StdDev for log entries; the
    ''' remaining statistics and the shifted-axis fields are zero right after ReadModelData.
    ''' </summary>
    Friend Structure structBestFit
        Public Name As String
        Public FitTo As String
        Public Fitmethod As enumFitMethod

        Public BODu As Double '                        Parameter 1 for all equations
        Public BODu2 As Double '                       Parameter 5 for multicomponent fits
        Public KRate As Double '                       Parameter 2 for first order and lagged first order
        Public KRate2 As Double '                      Parameter 6 for multicomponent fits
        Public Kn As Double '                          Parameter 2 for logistic fits
        Public A As Double '                           Parameter 3 for logistic fits
        Public Lag As Double '                         Parameter 4 for lagged fits

        ''' <summary>
        ''' Read by CumulativePredicted, which evaluates a shifted component from AxisOrigin instead
        ''' of from time zero.
        ''' </summary>
        Public HasShiftedAxis As Boolean '             Indicates data shift to new origin for fits to partial data
        Public AxisOrigin As structTimeSeriesPoint '   Origin of shifted axis for fits to partial data
        Public MaxElapsed As Double '                  Maximum elapsed time for fit (BODu has been scaled to this value)

        Public IsNLFit As Boolean '                    True if an iterative procedure is used to fit the model
        Public NumIter As Integer '                    No. of iterations needed to fit a nonlinear model
        Public SDevBODu As Double '                    Standard deviation of the fit parameter 1
        Public SDevBODU2 As Double '                   Standard deviation of the fit parameter 5
        Public SDevKRate As Double '                   Standard deviation of the fit parameter 2
        Public SDevKRate2 As Double '                  Standard deviation of the fit parameter 6
        Public SDevKn As Double '                      Standard deviation of the fit parameter 2 for logistic fits
        Public SDevA As Double '                       Standard deviation of the fit parameter 3 for logistic fits
        Public SDevLag As Double '                     Standard deviation of the fit parameter 4 for lagged fits
        Public AvgDev As Double '                      Average deviation of the observations from the model
        Public RMSError As Double '                    Root mean square error of the observations from the model
        Public StdDev As Double '                      Standard deviation of the observations from the model
        ''' <summary>
        ''' GoodnessOfFit(DataSeries) sets this to 1 / (1 - Exp(-5 * KRate)), for example 1.58 for
        ''' KRate 0.2, and BuildReport divides BODu by it to obtain the 5-day value.
        ''' </summary>
        Public fRatio As Double '                      Unitless factor that normalizes values to 5-day BOD, e.g. exp(-5*Krate) 
        Public fRatio2 As Double '                     fRatio associated with second component in multicomponent fit

        Public NumPoints As Integer '                  No. of points used in the best fit (defines limits of DataPoint array)
        ''' <summary>
        ''' Element 0 is allocated but unused: ReadModelData and Copy size the array to NumPoints +
        ''' 1 and the readers loop from 1 to NumPoints.
        ''' </summary>
        Public DataPoint() As structTimeSeriesPoint '  Data points used for fit (each datapoint has an elapsed time and BOD)

        ''' <summary>
        ''' Assigning Me copies every value field but leaves DataPoint pointing at the same array,
        ''' so the array is replaced with a new one of NumPoints + 1 elements and filled from the
        ''' source. When the source array is Nothing the copy still gets a zeroed array; the source
        ''' array must hold at least NumPoints + 1 elements for Array.Copy to succeed.
        ''' </summary>
        Public Function Copy() As structBestFit
            Dim U As structBestFit

            U = Me
            ReDim U.DataPoint(NumPoints)
            If Not DataPoint Is Nothing Then
                Array.Copy(DataPoint, U.DataPoint, NumPoints + 1)
            End If
            Return U
        End Function

        ''' <summary>
        ''' Evaluates the stored model at t days through the shared formula functions; two-part
        ''' methods add their parts, e.g. DualFirstOrder with BODu 10, KRate 0.1, BODu2 5, KRate2
        ''' 0.5 at t = 5 gives 3.93 + 4.59 = 8.52. None and any value outside the enum give 0.
        ''' </summary>
        Friend Function Predicted(t As Double) As Double
            Select Case Fitmethod
                Case enumFitMethod.None
                    Return 0
                Case enumFitMethod.FirstOrder
                    Return FirstOrder(t, BODu, KRate)
                Case enumFitMethod.Logistics
                    Return Logistics(t, BODu, Kn, A)
                Case enumFitMethod.FirstOrderPlusLogistics
                    ' The logistic part uses BODu2 with Kn and A, while BODu with KRate belongs to
                    ' the first-order part.
                    Return FirstOrder(t, BODu, KRate) + Logistics(t, BODu2, Kn, A)
                Case enumFitMethod.DualFirstOrder
                    Return FirstOrder(t, BODu, KRate) + FirstOrder(t, BODu2, KRate2)
                Case enumFitMethod.LaggedFirstOrder
                    Return LaggedFirstOrder(t, BODu, KRate, Lag)
            End Select
            Return 0
        End Function

    End Structure

    ''' <summary>
    ''' A seed and bounds for one fit parameter; Initialize takes them in the order seed, minimum,
    ''' maximum, whereas the file stores minimum, maximum, seed.
    ''' </summary>
    Friend Structure structParameterRange
        Public Seed As Double
        Public Minimum As Double
        Public Maximum As Double

        Public Sub Initialize(s As Double, min As Double, max As Double)
            Seed = s
            Minimum = min
            Maximum = max
        End Sub

    End Structure

    ''' <summary>
    ''' The complete in-memory test: settings, both reading series, the fitted components and the
    ''' fit log. NumBodPoints, NumNitPoints, NumComponents and NumLogEntries are kept apart from the
    ''' arrays, and the loops over the data rely on these counts rather than on array lengths.
    ''' </summary>
    Friend Structure structProject
        Public Name As String '                Name of project
        Public Description() As String '       Longer description
        Public Comments As String '            Longer description
        Public ModelDate As Date '             Date of model
        Public Preferences As structPreferences  ' Fit preferences
        Public ReportHeading() As String '     Field investigation location
        Public ReportHeadingLinked As Boolean ' Linked to Description(0)
        Public DataTypeBOD As enumDataType '   - see enumDataType 
        Public DataTypeNit As enumDataType '
        Public ShowProcessed As Boolean '      Show processed from original data files
        Public Salinity As structSalinity '    Selects whether salinity or conductivity used for BOD determination
        Public NtoNBOD As Double '             Ratio to convert nitrogen oxidized to BOD oxidized
        Public SetupDO As Double '             Initial D.O. of BOD samples
        Public DSTAdjust As Boolean '          True if input concentrations are adjusted to local time
        Public MaxGridRows As Integer '        Browse grid size for all views (set in options)
        Public NumBodPoints As Integer '       No. of Total BOD observations
        Public NumNitPoints As Integer '       No. of Nitrogenous BOD observations
        ''' <summary>
        ''' Filled from index 1 to NumBodPoints; index 0 exists but the loops in this class skip it.
        ''' </summary>
        Public BodPoint() As structBodPoint '  Total BOD data points
        Public NitPoint() As structNitPoint '  Nitrogenous BOD data points
        Public Errors As structErrors '        Data values outside these limits are flagged
        ''' <summary>
        ''' ReadModelData sizes Component to exactly NumComponents entries (0 to NumComponents - 1),
        ''' so code that reads Component(1) or Component(2) needs NumComponents of at least 2 or 3.
        ''' </summary>
        Public NumComponents As Integer '      No. of total BOD components in best fit
        Public Component() As structBestFit '  Best fit component. Component(0)-Nitrogen, (1),(2)-TBOD
        Public NumLogEntries As Integer '      Number of BestFit log entries
        Public BestFitLog() As structBestFit ' BestFit log entries list

        Public FileName As String '            Name of file where project is stored
        Public Modified As Boolean '           Indicates if the model has changed

        ''' <summary>
        ''' Resets the project to a new, empty test. Only the fields assigned here are reset; the
        ''' ones it leaves alone, such as the salinity values other than Type,
        ''' Preferences.Fitmethod, NumLogEntries and BestFitLog, keep whatever they held, which for
        ''' a freshly declared structure is zero or Nothing.
        ''' </summary>
        Public Sub Initialize()
            Dim u As Integer

            Name = "New Lab Test"
            ReDim Description(3)
            ReDim ReportHeading(3)
            For u = 0 To 3
                Description(u) = ""
                ReportHeading(u) = ""
            Next u
            ReportHeadingLinked = True
            Comments = ""
            ModelDate = Date.Now

            ' Default seeds and bounds for the fit parameters, given as seed, minimum, maximum;
            ' for example BODu starts at 50 within 0 to 200. ReadModelData overwrites the five
            ' ranges for files of version 3.0 or later but never EstimateSeeds or MaxIterations,
            ' which the file does not store.
            With Preferences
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

            ' Both reading arrays get a single element 0 so later code can index them without a
            ' Nothing check; the counts of 0 keep the loops from touching it.
            NumBodPoints = 0
            NumNitPoints = 0
            ReDim BodPoint(0)
            BodPoint.Initialize()
            ReDim NitPoint(0)
            NitPoint.Initialize()
            Errors.Initialize()
            FileName = ""
            Modified = False

            ' Component keeps one empty element while NumComponents is 0, so Component(0) can be
            ' read but Component(1) and Component(2) cannot until the array is resized.
            NumComponents = 0
            ReDim Component(0)
        End Sub

        ''' <summary>
        ''' Returns a copy whose top-level arrays are separate from this one's. U = Me first copies
        ''' every field, array references included, and each ReDim below then gives the copy a new
        ''' array before the elements are copied across.
        ''' </summary>
        Public Function Copy() As structProject
            Dim U As structProject

            U.Initialize()
            U = Me
            ReDim U.Description(UBound(Description) + 1)
            Array.Copy(Description, U.Description, Description.Length)
            ReDim U.ReportHeading(UBound(ReportHeading))
            Array.Copy(ReportHeading, U.ReportHeading, ReportHeading.Length)

            ReDim U.BodPoint(BodPoint.Length)
            Array.Copy(BodPoint, U.BodPoint, BodPoint.Length)

            ReDim U.NitPoint(NitPoint.Length)
            Array.Copy(NitPoint, U.NitPoint, NitPoint.Length)

            ' With NumComponents 0 the ReDim to -1 gives an empty array and Array.Copy copies
            ' nothing.
            ReDim U.Component(NumComponents - 1)
            Array.Copy(Component, U.Component, NumComponents)

            Return U
        End Function

    End Structure

    ''' <summary>
    ''' A named range check for one lab quantity. SegmentList collects the text of flagged entries
    ''' and is shown by GetErrorList, which strips its last two characters, so each entry added must
    ''' end with a two-character separator such as ", ".
    ''' </summary>
    Friend Structure structBounds
        Public Name As String
        Public CheckIt As Boolean
        Public LBound As Double
        Public UBound As Double
        Public SegmentList As String

        Public Sub Initialize(Nm As String, Chk As Boolean, LB As Double, UB As Double)

            Name = Nm
            CheckIt = Chk
            LBound = LB
            UBound = UB
            SegmentList = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Holds the bounds used to flag lab data. GetErrorList reports LabDO, LabTemp and Duration;
    ''' BuildReport compares readings against the LabDO and LabTemp bounds when counting exceedances
    ''' for its footer.
    ''' </summary>
    Friend Structure structErrors
        Public LabDO As structBounds
        Public Duration As structBounds
        Public LabTemp As structBounds
        Public Reserved As structBounds

        ''' <summary>
        ''' Sets names, check flags and bounds: lab DO from 3, days between reaerations from 90, lab
        ''' temperature from 19.5 to 20.5.
        ''' </summary>
        Public Sub Initialize()

            LabDO.Initialize("Lab Dissolved Oxygen", True, 3, 9999)
            Duration.Initialize("Days Btwn Reaeration", True, 3 * 30, 9999)
            LabTemp.Initialize("Lab Temperature", True, 19.5, 20.5)
            Reserved.Initialize("Reserved", False, 0, 0)
        End Sub

        ''' <summary>
        ''' Empties only the collected segment lists, leaving names, flags and bounds in place so a
        ''' new check can run against the same limits.
        ''' </summary>
        Public Sub Clear()
            LabDO.SegmentList = ""
            Duration.SegmentList = ""
            LabTemp.SegmentList = ""
        End Sub

    End Structure

    ''' <summary>
    ''' Fit settings. Only the five parameter ranges are written to and read from the file;
    ''' Fitmethod, EstimateSeeds and MaxIterations come from Initialize. CalcSeeds returns a
    ''' modified copy of this structure rather than changing it.
    ''' </summary>
    Friend Structure structPreferences
        Public Fitmethod As enumFitMethod
        Public EstimateSeeds As Boolean
        Public MaxIterations As Integer
        Public BODu As structParameterRange
        Public KRate As structParameterRange
        Public Kn As structParameterRange
        Public A As structParameterRange
        Public Lag As structParameterRange
    End Structure

    '''''''SUPPORT DEFINITIONS '''''''''''''''''''

    Private Const DoInit As Double = 8
    ''' <summary>
    ''' Indexed by enumSalinityType, so the four entries must stay in the order of its values 0 to
    ''' 3.
    ''' </summary>
    Friend SalinityDesc() As String = {"No Salinity Correction", "Corrected Using Conductivity", "Corrected Using Salinity", "Correction Factor Entered Directly"}
    ''' <summary>
    ''' Indexed by enumFitMethod values 0 to 5; WriteModelData writes the entry next to the numeric
    ''' code and BuildReport uses it as a column or row label.
    ''' </summary>
    Friend FitDesc() As String = {"No Curve Fits", "First Order Fit", "Logistics Fit", "First Order + Logistics Fit", "Dual First Order Fit", "Lagged First Order Fit"}

    '''''''''''''' SUPPORT ROUTINES '''''''''''''

    Public ProjectData, LastProjectData As structProject

    Friend NumPriorRuns As Integer

    ''' <summary>
    ''' Both records get arrays and defaults at construction, so reports and calculations can index
    ''' the arrays before any file is loaded.
    ''' </summary>
    Friend Sub New()

        ProjectData.Initialize()
        LastProjectData.Initialize()
        NumPriorRuns = 0
    End Sub

    ''' <summary>
    ''' Loads a project from the sequential file already opened on handle fil, reading label and
    ''' value fields in the order WriteModelData writes them. Everything goes into tempProject, so a
    ''' failure part way through leaves ProjectData as it was. On success the file stays open; on
    ''' failure it is closed here and False is returned.
    ''' </summary>
    Friend Function ReadModelData(fil As Integer, Optional ProgressBar As System.Windows.Forms.ProgressBar = Nothing) As Boolean
        Dim u As Integer, DataIn As String
        Dim tempProject As structProject
        Dim Day As Integer
        Dim Month As Integer
        Dim Year As Integer, SampleTime As String
        Dim ReportSection As String = "", ReportItem As String = ""
        Dim VersionNumber As String, VersionNum As Double

        ' ReportSection and ReportItem are updated as reading proceeds so the error message can
        ' name the last section heading and field label read before a failure.
        Try
            tempProject.Initialize()

            '       CASE 1: Initial section with Name, description and test settings
            ReportSection = "Initial section with name, description, and test settings"
            ' Each setting line is a label field followed by its value; the label lands in
            ' ReportItem and is otherwise ignored, so changed label text does not affect loading
            ' but a changed field count does.
            Input(fil, ReportItem)
            Input(fil, tempProject.Name)
            tempProject.Name = tempProject.Name.Trim()
            Input(fil, ReportItem)
            Input(fil, tempProject.FileName)
            tempProject.FileName = tempProject.FileName.Trim()
            Input(fil, ReportItem)
            Input(fil, DataIn)
            ' An unparseable date leaves ModelDate at the Date.Now set by Initialize instead of
            ' failing the load.
            If IsDate(DataIn) Then tempProject.ModelDate = CDate(DataIn)

            Input(fil, ReportItem)
            Input(fil, VersionNumber)
            ' Val takes the leading number, so both the unquoted 2.1 and the quoted "4.00" that
            ' WriteModelData writes parse; text with no leading number gives 0 and is handled as
            ' an old-format file.
            VersionNum = Val(VersionNumber)

            Input(fil, ReportItem)
            Input(fil, tempProject.DataTypeBOD)

            Input(fil, ReportItem)
            Input(fil, tempProject.NumBodPoints)
            Input(fil, ReportItem)
            Input(fil, tempProject.NumNitPoints)
            ' Consumes the empty field that WriteModelData writes after the two counts.
            Input(fil, DataIn)

            ' The bar's maximum is the total of both point counts, and each point read in the two
            ' data loops adds one; DoEvents lets the bar repaint before reading continues.
            If ProgressBar IsNot Nothing Then
                ProgressBar.Value = 0
                ProgressBar.Maximum = tempProject.NumBodPoints + tempProject.NumNitPoints
                ProgressBar.Visible = True
                System.Windows.Forms.Application.DoEvents()
            End If

            ' The four description lines are present in every version.
            For u = 0 To 3
                Input(fil, tempProject.Description(u))
            Next

            ' Version 3.0 and later files carry comments, report headings, processing options, fit
            ' preferences, best-fit components and the log; WriteModelData writes these only when
            ' Version2 is False, labelling the file 4.00.
            If VersionNum >= 3.0 Then
                Input(fil, tempProject.Comments)
                For u = 0 To 3
                    Input(fil, tempProject.ReportHeading(u))
                Next
                Input(fil, ReportItem)
                Input(fil, tempProject.ReportHeadingLinked)

                Input(fil, ReportItem)
                Input(fil, tempProject.ShowProcessed)

                Input(fil, ReportItem)
                Input(fil, tempProject.NtoNBOD)

                Input(fil, ReportItem)
                Input(fil, tempProject.DSTAdjust)

                Input(fil, ReportItem)
                Input(fil, tempProject.DataTypeNit)

                With tempProject.Preferences
                    ' Blank field, section title, blank field: the title is kept in ReportSection
                    ' for error reporting; the same three-field pattern opens each later section.
                    Input(fil, DataIn)
                    Input(fil, ReportSection)
                    Input(fil, DataIn)

                    ' Each range line holds a label and then minimum, maximum and seed, in that
                    ' order.
                    With .BODu
                        Input(fil, ReportItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With

                    With .KRate
                        Input(fil, ReportItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With

                    With .Kn
                        Input(fil, ReportItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With

                    With .A
                        Input(fil, ReportItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With

                    With .Lag
                        Input(fil, ReportItem)
                        Input(fil, .Minimum)
                        Input(fil, .Maximum)
                        Input(fil, .Seed)
                    End With
                End With

                Input(fil, DataIn)
                Input(fil, ReportSection)
                Input(fil, DataIn)
                Input(fil, ReportItem)

                'This data applies only to Total BOD
                Input(fil, tempProject.NumComponents)
                ' Component is sized to exactly NumComponents entries; with 0 the ReDim to -1
                ' gives an empty array and the loop does not run. Day is reused here as a plain
                ' counter.
                ReDim tempProject.Component(tempProject.NumComponents - 1)
                For Day = 0 To tempProject.NumComponents - 1
                    With tempProject.Component(Day)
                        Input(fil, DataIn)
                        Input(fil, ReportItem)
                        Input(fil, .Name)
                        Input(fil, ReportItem)
                        Input(fil, .Fitmethod)

                        ' This field holds the FitDesc text written after the numeric method code
                        ' and is discarded.
                        Input(fil, DataIn)
                        Input(fil, ReportItem)
                        Input(fil, .BODu)
                        Input(fil, ReportItem)
                        Input(fil, .KRate)
                        Input(fil, ReportItem)
                        Input(fil, .BODu2)
                        Input(fil, ReportItem)
                        Input(fil, .KRate2)
                        Input(fil, ReportItem)
                        Input(fil, .Kn)
                        Input(fil, ReportItem)
                        Input(fil, .A)
                        Input(fil, ReportItem)
                        Input(fil, .Lag)
                        Input(fil, ReportItem)
                        Input(fil, .NumPoints)
                        ' Points are stored from index 1; each point line starts with its index,
                        ' which is read into ReportItem and dropped, followed by elapsed days and
                        ' BOD.
                        ReDim .DataPoint(.NumPoints)
                        For Month = 1 To .NumPoints
                            With .DataPoint(Month)
                                Input(fil, ReportItem)
                                Input(fil, .Elapsed)
                                Input(fil, .BOD)
                            End With
                        Next Month
                    End With
                Next Day

                Input(fil, DataIn)
                Input(fil, ReportSection)
                Input(fil, DataIn)
                Input(fil, ReportItem)

                ' Log entries are indexed from 0, unlike data points, and carry no data points;
                ' each has a name, method, seven parameters, fit target, the nonlinear flag, RMS
                ' error and standard deviation.
                Input(fil, tempProject.NumLogEntries)
                ReDim tempProject.BestFitLog(tempProject.NumLogEntries - 1)
                For Day = 0 To tempProject.NumLogEntries - 1
                    With tempProject.BestFitLog(Day)
                        Input(fil, DataIn)
                        Input(fil, ReportItem)
                        Input(fil, .Name)
                        Input(fil, ReportItem)
                        Input(fil, .Fitmethod)
                        Input(fil, DataIn)
                        Input(fil, ReportItem)
                        Input(fil, .BODu)
                        Input(fil, ReportItem)
                        Input(fil, .KRate)
                        Input(fil, ReportItem)
                        Input(fil, .BODu2)
                        Input(fil, ReportItem)
                        Input(fil, .KRate2)
                        Input(fil, ReportItem)
                        Input(fil, .Kn)
                        Input(fil, ReportItem)
                        Input(fil, .A)
                        Input(fil, ReportItem)
                        Input(fil, .Lag)
                        Input(fil, ReportItem)
                        Input(fil, .FitTo)
                        Input(fil, ReportItem)
                        Input(fil, .IsNLFit)
                        Input(fil, ReportItem)
                        Input(fil, .RMSError)
                        Input(fil, ReportItem)
                        Input(fil, .StdDev)
                    End With
                Next Day

            Else ' VersionNum < 3.00

                ' Older files have no separate headings, so the four headings mirror the
                ' descriptions and stay linked, and nitrogen data is taken to use the BOD format.
                ' Comments, preferences, components and the log keep the defaults from Initialize.
                For u = 0 To 3
                    tempProject.ReportHeading(u) = tempProject.Description(u)
                Next u
                tempProject.ReportHeadingLinked = True
                tempProject.DataTypeNit = tempProject.DataTypeBOD

            End If

            '       Salinity correction factor data
            Input(fil, DataIn)
            ' The salinity section is read for every version.
            Input(fil, ReportSection)
            Input(fil, DataIn)
            With tempProject.Salinity
                ' The first field of the salinity line is the numeric type; the descriptive SCF
                ' text after it is read into DataIn and dropped, so SCF is recomputed by
                ' CalcSaltCF rather than loaded.
                Input(fil, .Type)
                Input(fil, DataIn)
                Input(fil, ReportItem)
                Input(fil, .Temp)
                Input(fil, ReportItem)
                Input(fil, .Cond)
                Input(fil, ReportItem)
                Input(fil, .Salinity)
                Input(fil, ReportItem)
                Input(fil, .SCFUser)
            End With

            '       Now read B data -- DO-BOD data
            Input(fil, DataIn)
            Input(fil, ReportSection)
            Input(fil, DataIn)
            ' The two column header rows are consumed whole with LineInput, so their field
            ' contents need not match the data layout.
            DataIn = LineInput(fil) 'header lines
            DataIn = LineInput(fil)
            ' Index 0 stays unused; readings 1 to NumBodPoints are read.
            ReDim tempProject.BodPoint(tempProject.NumBodPoints)
            For DataNum As Integer = 1 To tempProject.NumBodPoints
                With tempProject.BodPoint(DataNum)
                    ' The row number is read into u only to build ReportItem, so an error message
                    ' names the row; u is then reused as scratch for the numeric time and the
                    ' reaeration flag.
                    Input(fil, u)
                    ReportItem = "Data point " & u
                    Input(fil, Day)
                    Input(fil, Month)
                    Input(fil, Year)
                    ' The file carries the time twice; this numeric copy is discarded and the
                    ' four-character text copy read next builds DateTime.
                    Input(fil, u)
                    Input(fil, SampleTime)
                    Input(fil, .Temp)
                    Input(fil, .DoLab)
                    ' Any nonzero flag counts as reaerated.
                    Input(fil, u)
                    .Reaerated = (u <> 0)
                    Input(fil, .DoReaer)

                    ' These three values are read as text and converted with Val, which gives 0
                    ' for text without a leading number instead of raising an error.
                    Input(fil, DataIn)
                    .Elapsed = Val(DataIn)
                    Input(fil, DataIn)
                    .BOD = Val(DataIn)
                    Input(fil, DataIn)
                    .DoTotal = Val(DataIn)

                    ' Initials and remarks exist from version 3.01; multiplying by 100 and
                    ' rounding compares integers, so 3.0 gives 300 and 2.1 gives 210 and skip
                    ' them, while 3.01 gives 301 and 4.00 gives 400 and read them.
                    If CInt(VersionNum * 100) >= 301 Then
                        Input(fil, .Initials)
                        Input(fil, .Remarks)
                    End If
                    ' When the file has no such fields the strings stay Nothing; setting them to
                    ' empty strings keeps later string handling from meeting Nothing.
                    If .Initials Is Nothing Then .Initials = ""
                    If .Remarks Is Nothing Then .Remarks = ""

                    ' A time written as "830" becomes "0830", giving 8 hours and 30 minutes added
                    ' to midnight of the sample day.
                    SampleTime = SampleTime.PadLeft(4, "0"c)
                    .DateTime = DateSerial(Year, Month, Day).AddHours(CInt(SampleTime.Substring(0, 2))).AddMinutes(CInt(SampleTime.Substring(2, 2)))
                    ' The first reading's lab DO becomes the setup DO; CalcProcess assigns the
                    ' same value again for standard lab data.
                    If DataNum = 1 Then tempProject.SetupDO = .DoLab

                    If ProgressBar IsNot Nothing Then ProgressBar.Value += 1
                End With
            Next DataNum

            '       now read in nitrogeneous data
            If tempProject.NumNitPoints > 0 Or VersionNum > 3.0 Then
                ' The nitrogen section is parsed only when there are nitrogen points or the
                ' version is above 3.0; WriteModelData always writes this section's header, so in
                ' a 4.00 file with no points the header is still consumed here.
                Input(fil, DataIn)
                Input(fil, ReportSection)
                Input(fil, DataIn)
                DataIn = LineInput(fil) 'header lines
                DataIn = LineInput(fil)
                ' Index 0 stays unused; readings 1 to NumNitPoints are read.
                ReDim tempProject.NitPoint(tempProject.NumNitPoints)
                For DataNum As Integer = 1 To tempProject.NumNitPoints
                    With tempProject.NitPoint(DataNum)
                        Input(fil, u)
                        ReportItem = "Data point " & u
                        Input(fil, Day)
                        Input(fil, Month)
                        Input(fil, Year)
                        Input(fil, u)
                        Input(fil, SampleTime)
                        ' TKN, NH3 and NO3 go through Val as the BOD values do, while Elapsed is
                        ' read directly.
                        Input(fil, DataIn)
                        .TKN = Val(DataIn)
                        Input(fil, DataIn)
                        .NH3 = Val(DataIn)
                        Input(fil, DataIn)
                        .NO3 = Val(DataIn)
                        Input(fil, .Elapsed)
                        ' This time text is not padded, so it relies on the four-digit form
                        ' WriteModelData writes, such as "0930".
                        .DateTime = DateSerial(Year, Month, Day).AddHours(CInt(SampleTime.Substring(0, 2))).AddMinutes(CInt(SampleTime.Substring(2, 2)))
                        If CInt(VersionNum * 100) >= 301 Then
                            Input(fil, .Initials)
                            Input(fil, .Remarks)
                        End If
                        If .Initials Is Nothing Then .Initials = ""
                        If .Remarks Is Nothing Then .Remarks = ""

                        If ProgressBar IsNot Nothing Then ProgressBar.Value += 1
                    End With
                Next DataNum
            End If

            ' Copy gives ProjectData arrays of its own; the file name kept is FileName rather than
            ' the name stored inside the file, and Modified is cleared because the data now
            ' matches the file.
            ProjectData = tempProject.Copy()
            ProjectData.FileName = FileName
            ProjectData.Modified = False

        Catch e As Exception
            ' Closes the handle, reports the last section and item read, hides the progress bar
            ' and sets NumProjects to 0 before returning False; ProjectData keeps its previous
            ' contents.
            FileClose(fil)
            ErrorMsg("An error occurred while reading the file: " & FileName & ". The last successfully read sections of the file, just prior to the error, were:" & vbCr & vbCr &
                     "Section: " & ReportSection & vbCr &
                     "Item: " & ReportItem, e)
            If ProgressBar IsNot Nothing Then ProgressBar.Visible = False
            NumProjects = 0
            Return False
        End Try

        ' Reached only after a successful read; the file handle is not closed here.
        If ProgressBar IsNot Nothing Then ProgressBar.Visible = False
        Return True
    End Function

    ' WriteModelData
    '   Purpose:
    '       This subroutine writes an LTBOD3 model file
    '   Inputs:
    '       Data in model variable
    '      ProgressBar- an optional progress bar used for long datasets
    Friend Function WriteModelData(fil As Integer, Optional Version2 As Boolean = False, Optional ProgressBar As System.Windows.Forms.ProgressBar = Nothing) As Boolean
        Dim un1 As Integer, un2 As Integer

        ' Writes ProjectData as fields in the order ReadModelData expects, so any change on one
        ' side must be mirrored on the other. With Version2 True the file is labelled 2.1 and
        ' omits everything from the comments through the log entries, plus the initials and
        ' remarks of each reading, which is what ReadModelData skips for versions below 3.0 and
        ' 3.01.
        Try
            With ProjectData

                '       Display PROGRESS dialog box
                If ProgressBar IsNot Nothing Then
                    ' Maximum is the sum of both point counts, matching one increment per reading
                    ' written.
                    ProgressBar.Value = 0
                    ProgressBar.Visible = True
                    ProgressBar.Minimum = 0
                    ProgressBar.Maximum = .NumBodPoints + .NumNitPoints
                End If

                '       CASE 1: Initial section with name, description and state settings
                WriteLine(fil, "Informal LTBOD Name   = ", .Name.Replace("""", "''"))
                ' Double quotes inside the name and file name are replaced by two single quotes,
                ' so each value is written as one quoted field without embedded quotes.
                WriteLine(fil, "Last File Name Used   = ", .FileName.Replace("""", "''"))
                ' Written as month-day-year text; ReadModelData accepts it only if IsDate can
                ' parse it.
                WriteLine(fil, "Last File Save Date   = ", Format(.ModelDate, "MM-dd-yyyy"))
                ' IIf returns either the number 2.1 or the string "4.00"; the reader takes both as
                ' text and converts them with Val, so 2.1 selects the older layout and 4.00 the
                ' full one.
                WriteLine(fil, "LTBOD Version Number  = ", IIf(Version2, 2.1, "4.00"))
                WriteLine(fil, "BOD Data Format       = ", .DataTypeBOD)

                ' The counts tell ReadModelData how many data rows to read, so they must equal the
                ' number of readings held in BodPoint and NitPoint from index 1.
                WriteLine(fil, "No. LTBOD Data Points =", .NumBodPoints)
                WriteLine(fil, "No. Nitrogen Tests    =", .NumNitPoints)
                WriteLine(fil, "")

                For un1 = 0 To 3
                    WriteLine(fil, .Description(un1))
                Next

                ' The block below exists only in the 3.0 and later layout.
                If Version2 = False Then
                    WriteLine(fil, .Comments)
                    For un1 = 0 To 3
                        WriteLine(fil, .ReportHeading(un1))
                    Next
                    ' Booleans are written as integers: CInt(True) is -1 and CInt(False) is 0.
                    WriteLine(fil, "Report Headings Linked=", CInt(.ReportHeadingLinked))
                    WriteLine(fil, "Show Processed Data   =", CInt(.ShowProcessed))
                    WriteLine(fil, "N to NBOD Conversion  =", .NtoNBOD)
                    WriteLine(fil, "DST Adjustment        =", CInt(.DSTAdjust))
                    WriteLine(fil, "Nitrogen Data Format  = ", .DataTypeNit)

                    With .Preferences
                        WriteLine(fil, "")
                        WriteLine(fil, "Preferences")
                        WriteLine(fil, "")

                        With .BODu
                            ' The minimum, maximum, seed order must match the order ReadModelData
                            ' reads.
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

                    'This data applies only to Total BOD
                    WriteLine(fil, "Number of Components  =", .NumComponents)
                    ' Only the name, method, seven parameters and data points of each component
                    ' are saved; fRatio, AvgDev, RMSError and the shifted-axis fields are not, so
                    ' they are zero right after ReadModelData, and GoodnessOfFit(DataSeries) sets
                    ' the statistics and fRatio values.
                    For un1 = 0 To .NumComponents - 1
                        With .Component(un1)
                            WriteLine(fil, "")
                            WriteLine(fil, "Name          =", .Name)
                            ' The numeric method code is followed by its FitDesc text; the reader
                            ' takes the code and discards the text.
                            WriteLine(fil, "Fit Method    =", .Fitmethod, FitDesc(.Fitmethod))

                            WriteLine(fil, "BODu          =", .BODu)
                            WriteLine(fil, "KRate         =", .KRate)
                            WriteLine(fil, "BODu2         =", .BODu2)
                            WriteLine(fil, "KRate2        =", .KRate2)
                            WriteLine(fil, "Kn            =", .Kn)
                            WriteLine(fil, "A             =", .A)
                            WriteLine(fil, "Lag           =", .Lag)

                            WriteLine(fil, "Num Points    =", .NumPoints)
                            For un2 = 1 To .NumPoints
                                ' Each point line is its index followed by elapsed days and BOD;
                                ' index 0 is not written.
                                WriteLine(fil, un2, .DataPoint(un2).Elapsed, .DataPoint(un2).BOD)
                            Next un2
                        End With

                    Next un1

                    WriteLine(fil, "")
                    WriteLine(fil, "Log Entries")
                    WriteLine(fil, "")

                    'This data applies only to Total BOD
                    WriteLine(fil, "Number of Log Entries =", .NumLogEntries)
                    For un1 = 0 To .NumLogEntries - 1
                        With .BestFitLog(un1)
                            WriteLine(fil, "")
                            ' The log entry name is written under a "Remarks" label; ReadModelData
                            ' ignores labels, so only the field order matters.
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

                    Next

                End If

                '    Single CASE 2: Salinity correction factor (SCF) data
                WriteLine(fil, "")
                ' The section title is read back into ReportSection.
                WriteLine(fil, "A.  Salinity Correction Factor Data")
                WriteLine(fil, "")
                With .Salinity
                    ' The numeric Type comes first so ReadModelData can read it directly; the
                    ' second field is descriptive text, e.g. "SCF = 1  DO will NOT be corrected
                    ' for salinity" when no correction is selected, and is discarded on reading.
                    WriteLine(fil, .Type, "SCF = " & .SCF & "  DO will " & IIf(.Type = enumSalinityType.None, "NOT ", "") & "be corrected for salinity")
                    WriteLine(fil, "Sample Temperature     = ", .Temp)
                    WriteLine(fil, "Conductivity @ 25 degC = ", .Cond)
                    WriteLine(fil, "Salinity, mg/L         = ", .Salinity)
                    WriteLine(fil, "SCF User Defined Value = ", .SCFUser)
                End With

                '       CASE 3 Now output B data -- LTBOD (DO vs TIME) data
                WriteLine(fil, "")
                ' Choose uses the data type as a 1-based index, so StandardLab (2) prints
                ' "Standard Form Lab Data" and both time-series types print "Lab Time Series"; the
                ' line is only a heading and is not parsed on reading.
                WriteLine(fil, "B. DO/BOD Data Form: " & Choose(.DataTypeBOD, "?", "Standard Form Lab Data", "Lab Time Series", "Lab Time Series", "?"))
                WriteLine(fil, "")

                'Record lab data in the PARAM2 format
                WriteLine(fil, "DATA", "DAY ", "MONTH", "YEAR", "TIME", "TIME", "TEMP", "DO ", "REAER", "DOr", "eTIME", "BODt", "DOt")
                ' The reader skips these two header rows with LineInput.
                WriteLine(fil, " No.", "1/31", " 1/12", "dddd", "24hr", "$$$$", "degC", "mg/l", " 0/1 ", "mg/l", "days", "mg/l", "mg/l")

                Dim min As String
                Dim sampleTime As String
                For un1 = 1 To .NumBodPoints
                    With .BodPoint(un1)
                        ' The time is formatted as four digits, e.g. 08:05 gives "0805"; it is
                        ' written once as the number 805 and once as quoted text, and
                        ' ReadModelData rebuilds DateTime from the text so the leading zero
                        ' survives.
                        min = .DateTime.Hour.ToString("00") & .DateTime.Minute.ToString("00")
                        If Version2 Then
                            ' The Version2 row stops after DoTotal, matching a reader that skips
                            ' initials and remarks below version 3.01.
                            WriteLine(fil, un1, .DateTime.Day, .DateTime.Month, .DateTime.Year, Val(min), min, .Temp, .DoLab, IIf(.Reaerated, 1, 0), .DoReaer, .Elapsed, .BOD, .DoTotal)
                        Else
                            WriteLine(fil, un1, .DateTime.Day, .DateTime.Month, .DateTime.Year, Val(min), min, .Temp, .DoLab, IIf(.Reaerated, 1, 0), .DoReaer, .Elapsed, .BOD, .DoTotal, .Initials, .Remarks)
                        End If
                        If ProgressBar IsNot Nothing Then ProgressBar.Value += 1
                    End With
                Next un1

                '       Now output C data -- Nitrogeneous data
                WriteLine(fil, "")
                ' Uses the nitrogen data type with the same Choose mapping as the BOD heading.
                WriteLine(fil, "C. Nitrogen Series Data:" & Choose(.DataTypeNit, "?", "Standard Form Lab Data", "Lab Time Series", "Lab Time Series", "?"))
                WriteLine(fil, "")
                WriteLine(fil, "DATA", "DAY ", "MONTH", "YEAR", "TIME", "TIME", "TKN", "NH3", "NO3", "eTIME")
                WriteLine(fil, " No.", "1/31", " 1/12", "dddd", "24hr", "$$$$", "mg/l", "mg/l", "mg/l", "days")
                For un1 = 1 To .NumNitPoints
                    With .NitPoint(un1)
                        ' The same four-digit time as the BOD rows, which the nitrogen reader
                        ' needs because it does not pad.
                        sampleTime = .DateTime.Hour.ToString("00") & .DateTime.Minute.ToString("00")
                        If Version2 Then
                            WriteLine(fil, un1, .DateTime.Day, .DateTime.Month, .DateTime.Year, Val(sampleTime), sampleTime, .TKN, .NH3, .NO3, .Elapsed)
                        Else
                            WriteLine(fil, un1, .DateTime.Day, .DateTime.Month, .DateTime.Year, Val(sampleTime), sampleTime, .TKN, .NH3, .NO3, .Elapsed, .Initials, .Remarks)
                        End If
                        If ProgressBar IsNot Nothing Then ProgressBar.Value += 1
                    End With
                Next un1

                '       UPDATE Internal program variables to indicate that this file has been saved
                .FileName = FileName
                ' Clearing Modified marks the project as matching the file; these updates happen
                ' only after every section is written, so a failure leaves the previous file name
                ' and flag in place.
                .Modified = False

                '       REMOVE PROGRESS dialog box
                If ProgressBar IsNot Nothing Then ProgressBar.Visible = False
                Return True

            End With

        Catch e As Exception

            ' On failure the handle is closed and False returned; on success it is left open.
            ErrorMsg("An error occurred while saving the file.", e)
            FileClose(fil)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds one line per range check whose SegmentList is not empty, in the order LabDO, LabTemp,
    ''' Duration, joined with CR-LF; an empty result means nothing was flagged. Each SegmentList
    ''' loses its last two characters, so a list "3, 7, " is shown as "3, 7".
    ''' </summary>
    Friend Function GetErrorList() As String
        Dim Txt As String = ""
        Dim u As Integer
        Dim errs As structBounds
        With ProjectData.Errors
            For u = 1 To 3
                ' Choose returns the chosen structure as an Object, and assigning it to errs
                ' unboxes a copy, so errs never changes the stored bounds.
                errs = Choose(u, .LabDO, .LabTemp, .Duration)
                If errs.SegmentList <> "" Then
                    If Txt <> "" Then Txt &= vbCrLf
                    Txt &= String.Format("{0} is outside valid bounds ({1} to {2}) in the following Segments: {3}", errs.Name, errs.LBound, errs.UBound, errs.SegmentList.Substring(0, errs.SegmentList.Length - 2))
                End If
                errs = Nothing
            Next
        End With
        Return Txt
    End Function

    ''' <summary>
    ''' Recomputes every derived value from the raw readings in ProjectData: the salinity factor,
    ''' elapsed days, total DO and BOD, and nitrogen BOD. It returns True on success; on an
    ''' exception the error is shown and the function ends without assigning a result, so it returns
    ''' False.
    ''' </summary>
    Friend Function CalcProcess() As Boolean
        '   CalcProcess
        '       Prior and recent are the same in 3.0, and focus is no longer on only new data --
        '       calc always processes the entire dataset because screens display cumulative data

        Try

            With ProjectData
                Dim u As Integer

                '           1. Calculate salinity correction factor
                CalcSaltCF()

                '           2. Calculate elapsed time between samples in time series
                '           BODs and nitrogen observations separately
                Dim PrevTime As Double, ElapsedTime As Double
                ' Elapsed time is measured in days from the first reading, using OLE dates in
                ' which one day is 1.0; for example 09:00 on one day and 15:00 five days later
                ' gives 5.25. Only standard lab data is timed here; time-series data keeps the
                ' Elapsed read from the file.
                If .DataTypeBOD = enumDataType.StandardLab AndAlso .NumBodPoints > 0 Then
                    PrevTime = .BodPoint(1).DateTime.ToOADate()
                    ' With DSTAdjust on, a reading that falls in daylight saving time under this
                    ' computer's time zone is moved back one hour (1/24 day); a daylight-time
                    ' reading ten days after a standard-time first reading at the same clock time
                    ' therefore gets 10 - 1/24 = 9.958 days.
                    If .DSTAdjust And TimeZone.CurrentTimeZone.IsDaylightSavingTime(.BodPoint(1).DateTime) Then PrevTime -= 1 / 24
                    For u = 1 To .NumBodPoints
                        ElapsedTime = .BodPoint(u).DateTime.ToOADate()
                        If .DSTAdjust And TimeZone.CurrentTimeZone.IsDaylightSavingTime(.BodPoint(u).DateTime) Then ElapsedTime -= 1 / 24
                        ' The first reading always gets 0.
                        .BodPoint(u).Elapsed = ElapsedTime - PrevTime
                    Next u
                End If

                ' Nitrogen readings are timed the same way from their own first reading,
                ' independent of the BOD series.
                If .DataTypeNit = enumDataType.StandardLab AndAlso .NumNitPoints > 0 Then
                    PrevTime = .NitPoint(1).DateTime.ToOADate()
                    If .DSTAdjust And TimeZone.CurrentTimeZone.IsDaylightSavingTime(.NitPoint(1).DateTime) Then PrevTime -= 1 / 24
                    For u = 1 To .NumNitPoints
                        ElapsedTime = .NitPoint(u).DateTime.ToOADate()
                        If .DSTAdjust And TimeZone.CurrentTimeZone.IsDaylightSavingTime(.NitPoint(u).DateTime) Then ElapsedTime -= 1 / 24
                        .NitPoint(u).Elapsed = ElapsedTime - PrevTime
                    Next u
                End If

                '           3. Calculate total DO & BOD
                Dim DOAdjust As Double, Value As Double, NumReaer As Integer
                ' DOAdjust accumulates the oxygen added at reaerations so later readings are
                ' measured on one continuous scale.
                DOAdjust = 0
                NumReaer = 0
                For u = 1 To .NumBodPoints
                    Select Case .DataTypeBOD
                        Case enumDataType.StandardLab
                            ' For standard lab data BOD is the corrected setup DO minus the
                            ' corrected DO remaining, less the oxygen added earlier. With SCF 1,
                            ' readings of 8, then 5 with reaeration to 8, then 6 give BOD 0, 3,
                            ' and 8 - (6 - 3) = 5.
                            If u = 1 Then .SetupDO = .BodPoint(u).DoLab
                            Value = .Salinity.SCF * .SetupDO
                            .BodPoint(u).DoTotal = .Salinity.SCF * .BodPoint(u).DoLab - DOAdjust
                            .BodPoint(u).BOD = Value - .BodPoint(u).DoTotal
                            ' The reaeration is added to DOAdjust after the current reading is
                            ' computed, so it affects only later readings; the amount is the
                            ' salinity-corrected rise from DoLab to DoReaer.
                            If .BodPoint(u).Reaerated Then
                                NumReaer += 1
                                DOAdjust += .Salinity.SCF * (.BodPoint(u).DoReaer - .BodPoint(u).DoLab)
                            End If

                        ' For LabTS1 BOD is given and DoTotal is derived from the starting DO
                        ' DoInit (8) plus the first BOD, e.g. a first BOD of 0 and a reading of 3
                        ' give DoTotal 5.
                        Case enumDataType.LabTS1
                            Value = DoInit + .BodPoint(1).BOD
                            .BodPoint(u).DoTotal = Value - .BodPoint(u).BOD

                        ' For LabTS2 DoTotal is given and BOD is the drop from the first reading,
                        ' e.g. 9 then 6 gives 3; the next line recomputes DoTotal as 9 - 3,
                        ' returning the value read. Other data types leave the readings unchanged.
                        Case enumDataType.LabTS2
                            Value = .BodPoint(1).DoTotal
                            .BodPoint(u).BOD = Value - .BodPoint(u).DoTotal
                            .BodPoint(u).DoTotal = Value - .BodPoint(u).BOD

                    End Select
                Next u

                'If this is a standard lab, then BOD for sample 1 is automatically set to zero
                If .DataTypeBOD = enumDataType.StandardLab AndAlso .NumBodPoints > 0 Then .BodPoint(1).BOD = 0

                ' Nitrogen BOD is the rise in NO3 since the first reading times NtoNBOD; NO3
                ' rising from 0.5 to 2.0 with the default 4.57 gives 6.86, and the first reading
                ' always gets 0.
                If .DataTypeNit = enumDataType.StandardLab Then
                    '            4. Calculate total nitrogen
                    For DataNum As Integer = 1 To .NumNitPoints
                        With .NitPoint(DataNum)
                            ' SumNit adds TKN and NO3 only.
                            .SumNit = .TKN + .NO3
                            .BOD = (.NO3 - ProjectData.NitPoint(1).NO3) * ProjectData.NtoNBOD
                        End With
                    Next
                End If

                Return True

            End With

        Catch ex As Exception
            ' Any exception is shown through ErrorMsg; values computed before it stay in
            ' ProjectData.
            ErrorMsg("", ex)
        End Try

    End Function

    ''' <summary>
    ''' Sets Salinity.SCF from the selected input and stores the result, clamped to 0..1, in
    ''' SCFUser. With conductivity 1000 at 20 degC, den is 42.1^2 = 1772.41 and SCF = 1 - (0.003439
    ''' + 0.000204) * 1 = 0.9964. With salinity 10000 at 20 degC, den is 0.1706, coef is -0.0586 and
    ''' SCF is 0.9987 * 0.9431 = 0.942.
    ''' </summary>
    Friend Sub CalcSaltCF()

        Dim den As Double, coef As Double

        With ProjectData.Salinity
            Select Case .Type
                Case enumSalinityType.None
                    .SCF = 1
                Case enumSalinityType.Conductivity
                    ' The temperature term is floored at 0.1 before squaring, so a temperature at
                    ' or below -22.0 cannot make the denominator zero.
                    den = (Max(0.1, 22.1 + .Temp)) ^ 2
                    .SCF = 1 - (0.003439 + 0.361 / den) * .Cond / 1000
                Case enumSalinityType.Salinity
                    ' The floor of 0.1 applies only when 0.1455 + 0.001255 * Temp drops below 0.1,
                    ' that is below about -36 degC.
                    den = Max(0.1, 0.1455 + 0.001255 * .Temp)
                    coef = -0.001 * (.Salinity / 1000 / den)
                    ' Capping coef at 88 bounds the exponential at Exp(88); with positive salinity
                    ' coef is negative and the cap does not apply.
                    If coef > 88 Then coef = 88
                    .SCF = 0.9987 * Exp(coef)
                Case enumSalinityType.Factor
                    ' For a directly entered factor SCF takes SCFUser unchanged, even outside
                    ' 0..1.
                    .SCF = .SCFUser
            End Select
            ' This runs for every type, so SCFUser is overwritten with the clamped result: None
            ' sets it to 1, and a user factor of 1.2 stays 1.2 in SCF but is stored back as 1.
            .SCFUser = Max(Min(1, .SCF), 0)
        End With

    End Sub

    ''' <summary>
    ''' Returns the column heading for a report variable in the same "upper|lower" form as the
    ''' headings BuildReport passes to SetHeadings; callers join columns with "~".
    ''' </summary>
    Friend Function GetReportHdg(VarNum As enumReportVars, Optional ThisComponentNum As enumDataSeries = enumDataSeries.Nitrogen) As String

        With ProjectData
            Select Case VarNum
                Case enumReportVars.DataNum
                    Return "Data|No."
                Case enumReportVars.DateTime
                    Return "Date-time"
                Case enumReportVars.Month
                    Return "Month"
                Case enumReportVars.Day
                    Return "Day"
                Case enumReportVars.Year
                    Return "Year"
                Case enumReportVars.Time
                    Return "Time|24hr"
                Case enumReportVars.Elapsed
                    Return "Elapsed|Time, days"

                Case enumReportVars.Temp
                    Return "Temp|" & ChrW(176) & "C"
                Case enumReportVars.DoLab
                    Return "Lab DO|mg/L"
                Case enumReportVars.Reaerated
                    Return "Reaer?"
                Case enumReportVars.DoReaer
                    Return "DO-Reaer|mg/L"
                Case enumReportVars.DoTotal
                    Return "Adj. DO|mg/L"
                Case enumReportVars.BOD
                    ' ThisComponentNum plus one picks the prefix: Nitrogen (0) gives "Nitrogenous"
                    ' and TotalBOD (1) gives "Total"; any other series, such as Multi, makes
                    ' Choose return Nothing and the heading is just "|BOD, mg/L".
                    Return Choose(ThisComponentNum + 1, "Nitrogenous", "Total") & "|BOD, mg/L"

                Case enumReportVars.TKN
                    Return "TKN|mg/L as N"
                Case enumReportVars.NH3
                    Return "NH3|mg/L as N"
                Case enumReportVars.NO3
                    Return "NO3|mg/L as N"
                Case enumReportVars.TotalNitrogen
                    Return "Total Nitrogen|mg/L as N"

                Case enumReportVars.Initials
                    Return "|Initials"
                Case enumReportVars.Remarks
                    Return "|Remarks"

                Case enumReportVars.BestElapsed
                    Return "Elapsed|Time, days"
                Case enumReportVars.BestBOD
                    Return "Resid BOD|mg/L"

                Case enumReportVars.CalcBOD
                    Return "Best Fit|BOD, mg/L"
                Case enumReportVars.DiffBOD
                    Return "Difference|mg/L"

                Case enumReportVars.Null
                    Return Nothing

                Case Else
                    Return "UNKNOWN!"
            End Select
        End With

    End Function

    ''' <summary>
    ''' Returns one cell of a tabular report as formatted text. DataNum is the row index from 1;
    ''' ThisComponentNum picks the nitrogen or total BOD series for the shared per-reading fields
    ''' and the Component for the best-fit fields.
    ''' </summary>
    Friend Function GetReportVar(VarNum As enumReportVars, Optional DataNum As Integer = 0,
                                 Optional ThisComponentNum As enumDataSeries = enumDataSeries.Nitrogen) As String
        Dim DateTime As Date, Elapsed As Double, BOD As Double
        Dim Initials As String, Remarks As String

        Dim RetVals As String = ""
        With ProjectData

            ' Values 1 to 18 (DateTime through Remarks) fetch the reading at DataNum, from
            ' NitPoint for the nitrogen series and from BodPoint for any other series; DataNum
            ' itself (0) and the best-fit values skip this, so a call for them does not touch the
            ' reading arrays.
            If VarNum > 0 And VarNum < enumReportVars.BestElapsed Then
                If ThisComponentNum = enumDataSeries.Nitrogen Then
                    With .NitPoint(DataNum)
                        DateTime = .DateTime
                        Elapsed = .Elapsed
                        BOD = .BOD
                        Initials = .Initials
                        Remarks = .Remarks
                    End With
                Else
                    With .BodPoint(DataNum)
                        DateTime = .DateTime
                        Elapsed = .Elapsed
                        BOD = .BOD
                        Initials = .Initials
                        Remarks = .Remarks
                    End With
                End If
            End If

            '       Caution: rounding is used here as well as in the printing components. 
            '       Note that using Format can round or truncate in the same installation. ("000" and "0.000", vs. "Fixed")

            Select Case VarNum
                Case enumReportVars.DataNum
                    RetVals = DataNum
                Case enumReportVars.DateTime
                    RetVals = DateTime
                Case enumReportVars.Month
                    RetVals = DateTime.Month
                Case enumReportVars.Day
                    RetVals = DateTime.Day
                Case enumReportVars.Year
                    RetVals = DateTime.Year
                Case enumReportVars.Time
                    RetVals = DateTime.Hour & ":" & DateTime.Minute
                Case enumReportVars.Elapsed
                    RetVals = Elapsed

                Case enumReportVars.Temp
                    ' The lab-only fields Temp through DoTotal always come from BodPoint, and TKN
                    ' through TotalNitrogen always from NitPoint, whatever series is passed.
                    RetVals = .BodPoint(DataNum).Temp  'C format
                Case enumReportVars.DoLab
                    RetVals = .BodPoint(DataNum).DoLab
                Case enumReportVars.Reaerated
                    RetVals = IIf(.BodPoint(DataNum).Reaerated, "yes", "no")
                Case enumReportVars.DoReaer
                    ' A reading without reaeration shows "- - -", which is not numeric and so
                    ' bypasses the number formatting below.
                    RetVals = IIf(.BodPoint(DataNum).Reaerated, .BodPoint(DataNum).DoReaer, "- - -")
                Case enumReportVars.DoTotal
                    RetVals = .BodPoint(DataNum).DoTotal

                Case enumReportVars.BOD
                    RetVals = BOD

                Case enumReportVars.TKN
                    RetVals = .NitPoint(DataNum).TKN
                Case enumReportVars.NH3
                    RetVals = .NitPoint(DataNum).NH3
                Case enumReportVars.NO3
                    RetVals = .NitPoint(DataNum).NO3
                Case enumReportVars.TotalNitrogen
                    ' The sum is shown only when both TKN and NO3 are nonzero; TKN 3 with NO3 0
                    ' shows 0.00.
                    RetVals = IIf(.NitPoint(DataNum).TKN <> 0 And .NitPoint(DataNum).NO3 <> 0,
                                                .NitPoint(DataNum).TKN + .NitPoint(DataNum).NO3, 0)

                Case enumReportVars.Initials
                    RetVals = Initials
                Case enumReportVars.Remarks
                    RetVals = Remarks

                Case enumReportVars.BestElapsed
                    ' The best-fit values index Component(ThisComponentNum).DataPoint, whose count
                    ' can differ from the reading arrays.
                    RetVals = .Component(ThisComponentNum).DataPoint(DataNum).Elapsed
                Case enumReportVars.BestBOD
                    RetVals = .Component(ThisComponentNum).DataPoint(DataNum).BOD
                Case enumReportVars.CalcBOD
                    With .Component(ThisComponentNum)
                        ' CalcBOD is the fitted curve at the point's elapsed time and DiffBOD is
                        ' curve minus measurement, so a positive difference means the curve lies
                        ' above the data.
                        RetVals = .Predicted(.DataPoint(DataNum).Elapsed)
                    End With
                Case enumReportVars.DiffBOD
                    With .Component(ThisComponentNum)
                        RetVals = .Predicted(.DataPoint(DataNum).Elapsed) - .DataPoint(DataNum).BOD
                    End With
                Case enumReportVars.Null
                Case Else
            End Select

            ' Numeric results are formatted by kind: temperature with one decimal, row number and
            ' date parts with none, everything else with two, so a BOD of 3.456 becomes "3.46".
            If IsNumeric(RetVals) Then
                Select Case VarNum
                    Case enumReportVars.Null
                        RetVals = String.Format("{0:0.000}", Val(RetVals))
                    Case enumReportVars.Temp
                        RetVals = String.Format("{0:0.0}", Val(RetVals))
                    Case enumReportVars.DataNum, enumReportVars.Month, enumReportVars.Day, enumReportVars.Year
                        RetVals = String.Format("{0:0}", Val(RetVals))
                    Case enumReportVars.Time
                        RetVals = String.Format("{0}", RetVals)
                    Case Else
                        RetVals = String.Format("{0:0.00}", Val(RetVals))
                End Select
            Else
                Select Case VarNum
                    Case enumReportVars.DateTime
                        ' Non-numeric results pass unchanged except the date-time, which is
                        ' reformatted as month/day/year with 24-hour time.
                        RetVals = Format(CDate(RetVals), "MM/dd/yy HH:mm")
                End Select
            End If

            Return RetVals

        End With

    End Function

    ''' <summary>
    ''' Builds each report in arReportNum into fgDest and, when Output is not outputNone, copies the
    ''' grid, text blocks and chart images into a frmPrint form that is printed and disposed after
    ''' the last report. Tabular reports only set column flags and a point count inside the Select
    ''' Case and share the grid-building code after it; GeneralInput, BestFitRpt, BestFitRptMulti
    ''' and AnalysisLog build their own output.
    ''' </summary>
    Friend Sub BuildReport(arReportNum() As enumReports, fgDest As MyFlexGrid, Output As enumOutput, Optional SourceForm As MSForms.Form = Nothing,
                           Optional ThisComponentNum As enumDataSeries = enumDataSeries.Nitrogen)
        'Purpose: build report arReportNum in grid fgDest for component ThisComponentNum.
        'Note that array arReportNum is used in order to get around a VB bug -- when
        'nested subs both pass a variable byref (arReportNum) VB assumes that array to be constant
        'and constantly resizes it to whatever is set at the bottom level sub.


        Dim rep As frmPrint, Ttle As String
        Dim NumPoints As Integer

        Dim Skip As Boolean, CompTtle As String
        Dim BestFit1 As Double = 0, MeasBOD As Double = 0, BestFitBod As Double

        Dim fgClone As C1FlexGrid, NewRow As Integer
        Dim Elapsed As Double, ObsBOD As Double, obs As Integer, u As Integer
        Dim MB5 As Double, MBU As Double, ML As Double

        Dim Var1 As Integer, Var2 As Integer, Var3 As Integer, Var4 As Integer, Var5 As Integer
        Dim ReportHdg As String, RowNum As Integer, NumCols As Integer
        Dim ReportVar1 As String = "", ReportVar2 As String = "", ReportVar3 As String = ""
        Dim ReportVar4 As String = "", ReportVar5 As String = "", ReportVar6 As String = ""
        Dim ReportVar7 As String = "", ReportVar8 As String = "", ReportVar9 As String = ""
        Dim SSE As Double, RMS As Double, StdDev As Double, fRatio As Double
        Dim Report As enumReports
        Dim RealResid As Double, DiffResid As Double, Col2 As Integer, Col3 As Integer
        Dim qAvgDev As Double, qRMsError As Double, MultiAvgDev As Double, MultiRMsError As Double
        Dim ReportHdr As Boolean, ReportFt As Boolean
        Try
            ' Header and footer flags are read from stored application settings once per call and
            ' default to True.
            ReportHdr = GetSetting("LTBOD", "Reports", "Print Header", True)
            ReportFt = GetSetting("LTBOD", "Reports", "Print Footer", True)

            'Print a text header line
            If Output <> enumOutput.outputNone Then
                ' The print form exists only when output is requested; its report header, when
                ' enabled, is added before any report.
                rep = New frmPrint()
                rep.Initialize(True)
                If ReportHdr Then
                    ReportHdg = ""
                    NewRow = 0
                    ' Up to four heading lines come from ReportHeading, or from Description when
                    ' the headings are linked; blank lines are skipped and NewRow counts those
                    ' kept, so "Plant A", "", "Run 2", "" give "Plant A|Run 2|" and 2 rows.
                    For Var1 = 0 To 3
                        If Not ProjectData.ReportHeadingLinked Then
                            If ProjectData.ReportHeading(Var1).Trim <> "" Then
                                ReportHdg &= ProjectData.ReportHeading(Var1) & "|"
                                NewRow += 1
                            End If
                        Else
                            If ProjectData.Description(Var1).Trim <> "" Then
                                ReportHdg &= ProjectData.Description(Var1) & "|"
                                NewRow += 1
                            End If
                        End If
                    Next
                    rep.AddGridContents("", ReportHdg, NewRow, 1, 0)
                End If
            End If

            'For each report in the list...
            For Each Report In arReportNum

                ' This loop runs exactly once; ReportPass is 0 and is used later as the chart
                ' combo index.
                For ReportPass As Integer = 0 To 0
                    ' A Dim with bounds inside the loop allocates a fresh all-False array for
                    ' every report, so columns chosen for one report do not carry into the next;
                    ' indexes 0 to 22 match enumReportVars DataNum through DiffBOD.
                    Dim Var(22) As Boolean

                    ReportVar1 = ""
                    With ProjectData

                        Select Case Report

                            ' Builds two text blocks in which "~" separates label and value and
                            ' "|" ends a row; NewRow must equal the number of rows in the second
                            ' block, so each appended line raises it by the rows it adds.
                            Case enumReports.GeneralInput ':
                                rep.AddGridContents("General Settings Report", "", 0, 1, 0)
                                rep.AddGridContents("Test Name and Description", $"~Test Name:~{ ProjectData.Name }|" &
                                                                         $"~Description:~{ ProjectData.Description(0) }|" &
                                                                         $"~~{ ProjectData.Description(1) }|" &
                                                                         $"~~{ ProjectData.Description(2) }|" &
                                                                         $"~~{ ProjectData.Description(3) }|" &
                                                                         $"~Comments:~{ ProjectData.Comments }|" &
                                                                         $"~TBOD Points:~{ ProjectData.NumBodPoints }|" &
                                                                         $"~Nitrogen Points:~{ ProjectData.NumNitPoints }||" &
                                                                         $"~LtBod Program Version:~4.00 (Release { FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMajorPart }.{ FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMinorPart }.{ FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileBuildPart })",
                                              10, 8, 0)
                                ReportVar1 = $"~BOD Data Entry Type:~{ IIf(.DataTypeBOD = enumDataType.StandardLab, "Standard Form", "Time Series of BOD Data") }|"
                                ReportVar1 &= $"~Nitrogen Data Entry Type:~{ IIf(.DataTypeNit = enumDataType.StandardLab, "Standard Form", "Time Series of BOD Data") }|"
                                NewRow = 2
                                If .DataTypeBOD = enumDataType.StandardLab Then
                                    ReportVar1 &= $"~Daylight Saving Time Adjust.:~{ OnOff(.DSTAdjust) }|"
                                    ReportVar1 &= $"~Show Processed Data:~{ OnOff(.ShowProcessed) }|"
                                    NewRow += 2
                                End If
                                ReportVar1 &= $"|~Salinity Correction Method:~{ SalinityDesc(.Salinity.Type) }|"
                                NewRow += 2
                                If ItemIn(.Salinity.Type, enumSalinityType.Conductivity, enumSalinityType.Salinity) Then
                                    ' The custom format keeps the surrounding text literal and
                                    ' replaces only the 0.0 placeholder, so 20 gives "~Water
                                    ' Temperature (°C):~20.0|".
                                    ReportVar1 &= .Salinity.Temp.ToString("~Water Temperature (" & ChrW(176) & "C):~0.0|")
                                    NewRow += 1
                                End If
                                If .Salinity.Type = enumSalinityType.Conductivity Then
                                    ReportVar1 &= .Salinity.Cond.ToString("~Conductivity at 25" & ChrW(176) & "C (uMhos):~0|")
                                    NewRow += 1
                                ElseIf .Salinity.Type = enumSalinityType.Salinity Then
                                    ReportVar1 &= .Salinity.Salinity.ToString("~Salinity at 25" & ChrW(176) & "C (mg/L):~0|")
                                    NewRow += 1
                                End If
                                ReportVar1 &= .NtoNBOD.ToString("~Oxygen/Nitrogen Ratio:~0.00|")
                                NewRow += 1
                                ReportVar1 &= .MaxGridRows.ToString("|~Maximum Rows in Data Grids:~0|")
                                NewRow += 3
                                rep.AddGridContents("Test Options", ReportVar1, NewRow, 3, 0)

                            ' Forcing ThisComponentNum to TotalBOD makes GetReportVar read
                            ' BodPoint. Standard lab data adds the raw lab columns; time-series
                            ' data shows only row number, elapsed time, BOD, initials and remarks.
                            Case enumReports.BodLabDataInput
                                Ttle = "Long-Term BOD Lab Data"
                                ThisComponentNum = enumDataSeries.TotalBOD
                                NumPoints = .NumBodPoints
                                Var(enumReportVars.DataNum) = True
                                If .DataTypeBOD = enumDataType.StandardLab Then
                                    Var(enumReportVars.DateTime) = True
                                    Var(enumReportVars.Temp) = True
                                    Var(enumReportVars.DoLab) = True
                                    Var(enumReportVars.Reaerated) = True
                                    Var(enumReportVars.DoReaer) = True
                                    Var(enumReportVars.DoTotal) = True
                                End If
                                Var(enumReportVars.Elapsed) = True
                                Var(enumReportVars.BOD) = True
                                Var(enumReportVars.Initials) = True
                                Var(enumReportVars.Remarks) = True

                            ' Forcing ThisComponentNum to Nitrogen makes GetReportVar read
                            ' NitPoint; standard lab data adds the date and nitrogen columns.
                            Case enumReports.NitLabDataInput
                                Ttle = "Nitrogen Lab Data"
                                ThisComponentNum = enumDataSeries.Nitrogen
                                NumPoints = .NumNitPoints
                                Var(enumReportVars.DataNum) = True
                                If .DataTypeNit = enumDataType.StandardLab Then
                                    Var(enumReportVars.DateTime) = True
                                    Var(enumReportVars.TKN) = True
                                    Var(enumReportVars.NH3) = True
                                    Var(enumReportVars.NO3) = True
                                    Var(enumReportVars.TotalNitrogen) = True
                                End If
                                Var(enumReportVars.Elapsed) = True
                                Var(enumReportVars.BOD) = True
                                Var(enumReportVars.Initials) = True
                                Var(enumReportVars.Remarks) = True

                            ' Rows come from Component(1).DataPoint, and the predicted and
                            ' difference columns appear only when Component(1) has a fit method;
                            ' the series test in each flag is always true here because
                            ' ThisComponentNum was just set.
                            Case enumReports.BodRpt
                                Ttle = "Calculated Total BOD Results"
                                ThisComponentNum = enumDataSeries.TotalBOD
                                NumPoints = .Component(ThisComponentNum).NumPoints
                                Var(enumReportVars.DataNum) = True

                                Var(enumReportVars.BestElapsed) = True
                                Var(enumReportVars.BestBOD) = True
                                Var(enumReportVars.CalcBOD) = ThisComponentNum = enumDataSeries.TotalBOD AndAlso .Component(1).Fitmethod <> enumFitMethod.None
                                Var(enumReportVars.DiffBOD) = ThisComponentNum = enumDataSeries.TotalBOD AndAlso .Component(1).Fitmethod <> enumFitMethod.None

                            ' The same layout for Component(0), the nitrogen curve.
                            Case enumReports.NitRpt
                                Ttle = "Calculated Nitrogenous BOD Results"
                                ThisComponentNum = enumDataSeries.Nitrogen
                                NumPoints = .Component(ThisComponentNum).NumPoints
                                Var(enumReportVars.DataNum) = True
                                Var(enumReportVars.BestElapsed) = True
                                Var(enumReportVars.BestBOD) = True
                                Var(enumReportVars.CalcBOD) = ThisComponentNum = enumDataSeries.Nitrogen AndAlso .Component(0).Fitmethod <> enumFitMethod.None
                                Var(enumReportVars.DiffBOD) = ThisComponentNum = enumDataSeries.Nitrogen AndAlso .Component(0).Fitmethod <> enumFitMethod.None

                            Case enumReports.BestFitRpt
                                ' With no components the print form is closed and the Sub ends
                                ' here, so no later report in arReportNum is built and nothing is
                                ' printed.
                                If .NumComponents = 0 Then
                                    If rep IsNot Nothing Then rep.Close() : rep.Dispose()
                                    Exit Sub
                                End If

                                ' The result is a grid of per-reading rows followed by eight
                                ' summary rows. ReportVar1 collects the column headings while
                                ' ReportVar2 to ReportVar9 each collect one summary row, with one
                                ' "~"-separated cell per column: curve name, BOD5, BODu, f-ratio,
                                ' rate, lag or A, RMS and average absolute deviation.
                                If ThisComponentNum = enumDataSeries.Multi Then
                                    Ttle = "Current Multi-Component BOD Fit Results"
                                Else
                                    Ttle = $"Current BOD Fit Results: { .Component(ThisComponentNum).Name }"
                                End If

                                ReportVar1 = "Data|No.~Elapsed|Time, days~Meas. BOD|mg/L"
                                ReportVar2 = "~Curve Fit =~"
                                ReportVar3 = "~BOD5 ="
                                ReportVar4 = "~BODu ="
                                ReportVar5 = "~f-Ratio ="
                                ReportVar6 = "~KRate or Kn ="
                                ReportVar7 = "~Lag or A ="
                                ReportVar8 = "~RMS ="
                                ReportVar9 = "~Avg Abs Dev ="

                                'Calculate the BOD5 on a per-point basis
                                If ThisComponentNum = enumDataSeries.TotalBOD Or ThisComponentNum = enumDataSeries.Multi Then
                                    ' The measured 5-day BOD is interpolated within the first pair
                                    ' of readings that spans day 5: with (4 days, 6) and (6 days,
                                    ' 10), frac is 0.5 and BOD5 is 8.00. The last reading's BOD is
                                    ' shown as BODu, and the ratio cell divides the fitted total
                                    ' of Component(1) by that BOD5, e.g. 20 / 8 = 2.50. If no pair
                                    ' spans day 5 these measured cells are not added.
                                    For u = 1 To .NumBodPoints - 1
                                        Dim frac As Double = (5 - .BodPoint(u).Elapsed) / (.BodPoint(u + 1).Elapsed - .BodPoint(u).Elapsed)
                                        If frac >= 0 And frac <= 1.0# Then
                                            Dim CurBod5 As Double = .BodPoint(u).BOD + frac * (.BodPoint(u + 1).BOD - .BodPoint(u).BOD)
                                            Dim CurBodU As Double
                                            ReportVar3 &= $"~{CurBod5:0.00}"
                                            ReportVar4 &= .BodPoint(.NumBodPoints).BOD.ToString("~0.00")
                                            ' Component(1) is read last, so its BODu + BODu2 is
                                            ' the value used for the ratio.
                                            With .Component(2)
                                                CurBodU = .BODu + .BODu2
                                            End With
                                            With .Component(1)
                                                CurBodU = .BODu + .BODu2
                                            End With
                                            ReportVar5 &= $"~{CurBodU / CurBod5:0.00}"
                                            ReportVar6 &= "~"
                                            ReportVar7 &= "~"
                                            ReportVar8 &= "~"
                                            ReportVar9 &= "~"
                                            Exit For
                                        End If
                                    Next u
                                Else
                                    ' The nitrogen series uses the same interpolation with
                                    ' Component(0).
                                    For u = 1 To .NumNitPoints - 1
                                        Dim frac As Double = (5 - .NitPoint(u).Elapsed) / (.NitPoint(u + 1).Elapsed - .NitPoint(u).Elapsed)
                                        If frac >= 0 And frac <= 1.0# Then
                                            Dim CurBod5 As Double = .NitPoint(u).BOD + frac * (.NitPoint(u + 1).BOD - .NitPoint(u).BOD)
                                            Dim CurBodU As Double
                                            ReportVar3 &= $"~{CurBod5:0.00}"
                                            ReportVar4 &= .NitPoint(.NumNitPoints).BOD.ToString("~0.00")
                                            With .Component(0)
                                                CurBodU = .BODu + .BODu2
                                            End With
                                            ReportVar5 &= $"~{CurBodU / CurBod5:0.00}"
                                            ReportVar6 &= "~"
                                            ReportVar7 &= "~"
                                            ReportVar8 &= "~"
                                            ReportVar9 &= "~"
                                            Exit For
                                        End If
                                    Next u
                                End If

                                'Increment for elapsed time and total and observed BOD
                                Dim NumIncl As Integer = 0
                                ' NumIncl counts the curve columns added to each row: one per
                                ' component with a fit and one more for each two-part method. Skip
                                ' becomes True when the fixed Component(2) has a fit, and only
                                ' then are the fitted component's RMS and average deviation cells
                                ' filled.
                                Skip = False
                                ' For the total-BOD series the fixed curve's columns come first,
                                ' then the fitted component's; the multi-component series adds no
                                ' curve columns here. BestFit1 sums the 5-day values and MeasBOD
                                ' the BODu values of all parts shown.
                                If ThisComponentNum <> enumDataSeries.Multi Then
                                    If ThisComponentNum = enumDataSeries.TotalBOD Then
                                        With .Component(2)
                                            If .Fitmethod <> enumFitMethod.None Then
                                                ReportVar1 &= "~Fixed|" : NumIncl += 1 : Skip = True
                                            End If
                                            Select Case .Fitmethod
                                                Case enumFitMethod.FirstOrder
                                                    ReportVar2 &= "~" & FitDesc(.Fitmethod) : ReportVar1 &= "FO"
                                                    BestFit1 += .Predicted(5) : MeasBOD += .BODu : ReportVar3 &= $"~{ .Predicted(5):0.00}"
                                                    ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .KRate:0.000}" : ReportVar5 &= $"~{ .fRatio:0.00}"
                                                    ReportVar7 &= "~" : ReportVar8 &= $"~{ .RMSError:0.000}" : ReportVar9 &= $"~{ .AvgDev:0.000}"
                                                Case enumFitMethod.Logistics
                                                    ReportVar2 &= "~" & FitDesc(.Fitmethod) : ReportVar1 &= "Logis"
                                                    BestFit1 += .Predicted(5) : MeasBOD += .BODu : ReportVar3 &= $"~{ .Predicted(5):0.00}"
                                                    ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .Kn:0.000}" : ReportVar5 &= "~"
                                                    ReportVar7 &= $"~{ .A:0.000}" : ReportVar8 &= $"~{ .RMSError:0.000}" : ReportVar9 &= $"~{ .AvgDev:0.000}"
                                                Case enumFitMethod.FirstOrderPlusLogistics
                                                    ReportVar2 &= "~First Order" : ReportVar1 &= "FO~Fixed|Logis" : NumIncl += 1
                                                    ' For two-part and lagged methods the 5-day value is
                                                    ' BODu / fRatio; since fRatio is 1 / (1 - Exp(-5 *
                                                    ' KRate)), BODu 20 with KRate 0.1 gives 20 / 2.54 =
                                                    ' 7.87. fRatio is set by GoodnessOfFit(DataSeries)
                                                    ' and is not stored in the file.
                                                    BestFit1 += .BODu / .fRatio : MeasBOD += .BODu : ReportVar3 &= $"~{ .BODu / .fRatio:0.00}"
                                                    ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .KRate:0.000}" : ReportVar5 &= $"~{ .fRatio:0.00}"
                                                    ReportVar7 &= "~" : ReportVar8 &= $"~{ .RMSError:0.000}" : ReportVar9 &= $"~{ .AvgDev:0.000}"

                                                    ReportVar2 &= "~Logistics"
                                                    ' The logistic part of the fixed curve is evaluated
                                                    ' directly at day 5 with BODu2, Kn and A.
                                                    BestFit1 += Logistics(5, .BODu2, .Kn, .A) : MeasBOD += .BODu2 : ReportVar3 &= $"~{ Logistics(5, .BODu2, .Kn, .A):0.00}"
                                                    ReportVar4 &= $"~{ .BODu2:0.00}" : ReportVar6 &= $"~{ .Kn:0.000}" : ReportVar5 &= "~"
                                                    ReportVar7 &= $"~{ .A:0.000}" : ReportVar8 &= "~" : ReportVar9 &= "~"
                                                Case enumFitMethod.DualFirstOrder
                                                    ReportVar2 &= "~First Order 1" : ReportVar1 &= "FO~Fixed|FO" : NumIncl += 1
                                                    BestFit1 += .BODu / .fRatio : MeasBOD += .BODu : ReportVar3 &= $"~{ .BODu / .fRatio:0.00}"
                                                    ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .KRate:0.000}" : ReportVar5 &= $"~{ .fRatio:0.00}"
                                                    ReportVar7 &= "~" : ReportVar8 &= $"~{ .RMSError:0.000}" : ReportVar9 &= $"~{ .AvgDev:0.000}"

                                                    ReportVar2 &= "~First Order 2"
                                                    ' The second first-order part uses fRatio2, computed
                                                    ' from KRate2 the same way.
                                                    BestFit1 += .BODu2 / .fRatio2 : MeasBOD += .BODu2 : ReportVar3 &= $"~{ .BODu2 / .fRatio2:0.00}"
                                                    ReportVar4 &= $"~{ .BODu2:0.00}" : ReportVar6 &= $"~{ .KRate2:0.000}" : ReportVar5 &= $"~{ .fRatio2:0.00}"
                                                    ReportVar7 &= "~" : ReportVar8 &= "~" : ReportVar9 &= "~"
                                                Case enumFitMethod.LaggedFirstOrder
                                                    ReportVar2 &= "~" & FitDesc(.Fitmethod) : ReportVar1 &= "Lagged FO"
                                                    BestFit1 += .BODu / .fRatio : MeasBOD += .BODu : ReportVar3 &= $"~{ .BODu / .fRatio:0.00}"
                                                    ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .KRate:0.000}" : ReportVar5 &= $"~{ .fRatio:0.00}"
                                                    ReportVar7 &= $"~{ .Lag:0.000}" : ReportVar8 &= $"~{ .RMSError:0.000}" : ReportVar9 &= $"~{ .AvgDev:0.000}"
                                            End Select
                                        End With
                                    End If

                                    ' The fitted component's cells follow the same pattern as the
                                    ' fixed curve's.
                                    With .Component(ThisComponentNum)
                                        If .Fitmethod <> enumFitMethod.None Then
                                            ReportVar1 &= "~Fitted|" : NumIncl += 1
                                        End If

                                        Select Case .Fitmethod
                                            Case enumFitMethod.FirstOrder
                                                ReportVar2 &= "~" & FitDesc(.Fitmethod) : ReportVar1 &= "FO"
                                                BestFit1 += .Predicted(5) : MeasBOD += .BODu : ReportVar3 &= $"~{ .Predicted(5):0.00}"
                                                ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .KRate:0.000}" : ReportVar5 &= $"~{ .fRatio:0.00}"
                                                ReportVar7 &= "~" : ReportVar8 &= IIf(Skip, $"~{ .RMSError:0.000}", "~") : ReportVar9 &= IIf(Skip, $"~{ .AvgDev:0.000}", "~")
                                            Case enumFitMethod.Logistics
                                                ReportVar2 &= "~" & FitDesc(.Fitmethod) : ReportVar1 &= "Logis"
                                                BestFit1 += .Predicted(5) : MeasBOD += .BODu : ReportVar3 &= $"~{ .Predicted(5):0.00}"
                                                ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .Kn:0.000}" : ReportVar5 &= "~"
                                                ReportVar7 &= $"~{ .A:0.000}" : ReportVar8 &= IIf(Skip, $"~{ .RMSError:0.000}", "~") : ReportVar9 &= IIf(Skip, $"~{ .AvgDev:0.000}", "~")
                                            Case enumFitMethod.FirstOrderPlusLogistics
                                                ReportVar2 &= "~First Order" : ReportVar1 &= "FO~Fitted|Logis" : NumIncl += 1
                                                BestFit1 += .BODu / .fRatio : MeasBOD += .BODu : ReportVar3 &= $"~{ .BODu / .fRatio:0.00}"
                                                ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .KRate:0.000}" : ReportVar5 &= $"~{ .fRatio:0.00}"
                                                ReportVar7 &= "~" : ReportVar8 &= IIf(Skip, $"~{ .RMSError:0.000}", "~") : ReportVar9 &= IIf(Skip, $"~{ .AvgDev:0.000}", "~")

                                                ReportVar2 &= "~Logistics"
                                                BestFit1 += Logistics(5, .BODu2, .Kn, .A) : MeasBOD += .BODu2 : ReportVar3 &= $"~{ Logistics(5, .BODu2, .Kn, .A):0.00}"
                                                ReportVar4 &= $"~{ .BODu2:0.00}" : ReportVar6 &= $"~{ .Kn:0.000}" : ReportVar5 &= "~"
                                                ReportVar7 &= $"~{ .A:0.000}" : ReportVar8 &= "~" : ReportVar9 &= "~"
                                            Case enumFitMethod.DualFirstOrder
                                                ReportVar2 &= "~First Order 1" : ReportVar1 &= "FO~Fitted|FO" : NumIncl += 1
                                                BestFit1 += .BODu / .fRatio : MeasBOD += .BODu : ReportVar3 &= $"~{ .BODu / .fRatio:0.00}"
                                                ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .KRate:0.000}" : ReportVar5 &= $"~{ .fRatio:0.00}"
                                                ReportVar7 &= "~" : ReportVar8 &= IIf(Skip, $"~{ .RMSError:0.000}", "~") : ReportVar9 &= IIf(Skip, $"~{ .AvgDev:0.000}", "~")
                                                ReportVar2 &= "~First Order 2"
                                                BestFit1 += .BODu2 / .fRatio2 : MeasBOD += .BODu2 : ReportVar3 &= $"~{ .BODu2 / .fRatio2:0.00}"
                                                ReportVar4 &= $"~{ .BODu2:0.00}" : ReportVar6 &= $"~{ .KRate2:0.000}" : ReportVar5 &= $"~{ .fRatio2:0.00}"
                                                ReportVar7 &= "~" : ReportVar8 &= "~" : ReportVar9 &= "~"
                                            Case enumFitMethod.LaggedFirstOrder
                                                ReportVar2 &= "~" & FitDesc(.Fitmethod) : ReportVar1 &= "Lagged FO"
                                                BestFit1 += .BODu / .fRatio : MeasBOD += .BODu : ReportVar3 &= $"~{ .BODu / .fRatio:0.00}"
                                                ReportVar4 &= $"~{ .BODu:0.00}" : ReportVar6 &= $"~{ .KRate:0.000}" : ReportVar5 &= $"~{ .fRatio:0.00}"
                                                ReportVar7 &= $"~{ .Lag:0.000}" : ReportVar8 &= IIf(Skip, $"~{ .RMSError:0.000}", "~") : ReportVar9 &= IIf(Skip, $"~{ .AvgDev:0.000}", "~")
                                        End Select
                                    End With
                                End If

                                'Put in totals line
                                If NumIncl >= 2 Then
                                    ' With two or more curve columns a total column is added: BOD5
                                    ' is the sum of the parts' 5-day values, BODu the sum of their
                                    ' BODu, and the f-ratio their quotient, e.g. (20 + 5) / (7.87
                                    ' + 2.0) = 2.53.
                                    ReportVar2 &= "~"
                                    ReportVar1 &= "~Best Fit|BOD, mg/L"
                                    ReportVar3 &= $"~{ BestFit1:0.00}"
                                    ReportVar4 &= $"~{ MeasBOD:0.00}"
                                    ReportVar6 &= "~"
                                    ReportVar5 &= $"~{ MeasBOD / BestFit1:0.00}"
                                    ReportVar7 &= "~"
                                    ReportVar8 &= "~"
                                    ReportVar9 &= "~"
                                End If
                                ' Any fitted column gets a difference column after it.
                                If NumIncl >= 1 Then ReportVar1 &= "~Difference|mg/L"
                                fgDest.SetHeadings(ReportVar1)

                                ' Rows come from the raw readings, BodPoint for the total-BOD
                                ' series and NitPoint otherwise, not from the component's fit
                                ' points, so the curves are evaluated at the measured elapsed
                                ' times.
                                For PointNum As Integer = 1 To CInt(IIf(ThisComponentNum = enumDataSeries.TotalBOD, .NumBodPoints, .NumNitPoints))

                                    'Print predicted data
                                    If ThisComponentNum = enumDataSeries.TotalBOD Then
                                        With .BodPoint(PointNum)
                                            ReportVar1 = $"{PointNum}~{ .Elapsed:0.00}~{ .BOD:0.00}"
                                            Elapsed = .Elapsed
                                        End With
                                        ' Cells for the fixed curve, and then for the fitted
                                        ' component, are added in the same order as their
                                        ' headings, one per curve part.
                                        With .Component(2)
                                            Select Case .Fitmethod
                                                Case enumFitMethod.FirstOrder
                                                    ReportVar1 &= $"~{ FirstOrder(Elapsed, .BODu, .KRate):0.00}"
                                                Case enumFitMethod.Logistics
                                                    ReportVar1 &= $"~{ Logistics(Elapsed, .BODu, .Kn, .A):0.00}"
                                                Case enumFitMethod.FirstOrderPlusLogistics
                                                    ReportVar1 &= $"~{ FirstOrder(Elapsed, .BODu, .KRate):0.00}~{ Logistics(Elapsed, .BODu2, .Kn, .A):0.00}"
                                                Case enumFitMethod.DualFirstOrder
                                                    ReportVar1 &= $"~{ FirstOrder(Elapsed, .BODu, .KRate):0.00}~{ FirstOrder(Elapsed, .BODu2, .KRate2):0.00}"
                                                Case enumFitMethod.LaggedFirstOrder
                                                    ReportVar1 &= $"~{ LaggedFirstOrder(Elapsed, .BODu, .KRate, .Lag):0.00}"
                                            End Select
                                        End With
                                    Else
                                        With .NitPoint(PointNum)
                                            ReportVar1 = $"{PointNum}~{ .Elapsed:0.00}~{ .BOD:0.00}"
                                            Elapsed = .Elapsed
                                        End With
                                    End If

                                    With .Component(ThisComponentNum)
                                        Select Case .Fitmethod
                                            Case enumFitMethod.FirstOrder
                                                ReportVar1 &= $"~{ FirstOrder(Elapsed, .BODu, .KRate):0.00}"
                                            Case enumFitMethod.Logistics
                                                ReportVar1 &= $"~{ Logistics(Elapsed, .BODu, .Kn, .A):0.00}"
                                            Case enumFitMethod.FirstOrderPlusLogistics
                                                ReportVar1 &= $"~{ FirstOrder(Elapsed, .BODu, .KRate):0.00}~{ Logistics(Elapsed, .BODu2, .Kn, .A):0.00}"
                                            Case enumFitMethod.DualFirstOrder
                                                ReportVar1 &= $"~{ FirstOrder(Elapsed, .BODu, .KRate):0.00}~{ FirstOrder(Elapsed, .BODu2, .KRate2):0.00}"
                                            Case enumFitMethod.LaggedFirstOrder
                                                ReportVar1 &= $"~{ LaggedFirstOrder(Elapsed, .BODu, .KRate, .Lag):0.00}"
                                        End Select
                                    End With

                                    If ThisComponentNum = enumDataSeries.TotalBOD Then
                                        ' The total predicted BOD adds Component(2) and
                                        ' Component(1); a component without a fit contributes 0
                                        ' through Predicted. The difference is predicted minus
                                        ' measured.
                                        BestFitBod = .Component(2).Predicted(Elapsed) + .Component(1).Predicted(Elapsed)
                                        DiffResid = BestFitBod - .BodPoint(PointNum).BOD
                                    Else
                                        BestFitBod = .Component(0).Predicted(Elapsed)
                                        DiffResid = BestFitBod - .NitPoint(PointNum).BOD
                                    End If
                                    qAvgDev += Abs(DiffResid)
                                    qRMsError += DiffResid ^ 2
                                    ' The total cell appears only with two or more curve columns
                                    ' and the difference with at least one, keeping each row
                                    ' aligned with the headings.
                                    If NumIncl >= 2 Then ReportVar1 &= $"~{ BestFitBod:0.00}"
                                    If NumIncl >= 1 Then ReportVar1 &= $"~{ DiffResid:0.00}"
                                    fgDest.AddRow(ReportVar1)
                                Next PointNum

                                'Put in totals line
                                If NumIncl >= 1 Then
                                    ' The statistics over all rows divide by the reading count:
                                    ' residuals 1, -1 and 2 give RMS sqrt(6 / 3) = 1.414 and
                                    ' average absolute deviation 4 / 3 = 1.333.
                                    ReportVar3 &= "~"
                                    ReportVar4 &= "~"
                                    ReportVar6 &= "~"
                                    ReportVar5 &= "~"
                                    ReportVar7 &= "~"
                                    ReportVar8 &= $"~{ Sqrt(qRMsError / IIf(ThisComponentNum = enumDataSeries.TotalBOD, .NumBodPoints, .NumNitPoints)):0.000}"
                                    ReportVar9 &= $"~{ qAvgDev / IIf(ThisComponentNum = enumDataSeries.TotalBOD, .NumBodPoints, .NumNitPoints):0.000}"
                                End If
                                ' Summary rows are added with average absolute deviation before
                                ' RMS, following the labels held in ReportVar9 and ReportVar8.
                                fgDest.AddRow("") 'Blank row after data
                                fgDest.AddRow(ReportVar2)
                                fgDest.AddRow(ReportVar3)
                                fgDest.AddRow(ReportVar4)
                                fgDest.AddRow(ReportVar5)
                                fgDest.AddRow(ReportVar6)
                                fgDest.AddRow(ReportVar7)
                                fgDest.AddRow(ReportVar9)
                                fgDest.AddRow(ReportVar8)
                                fgDest.AutoSizeCol(1)
                                If Output <> enumOutput.outputNone Then rep.AddGridContents(Ttle, fgDest, 0, False) : rep.fgPrint.AutoSizeCol(2)
                                ' The chart image comes from SourceForm cast to frmReport, so when
                                ' footers are enabled SourceForm must be that form.
                                If Output <> enumOutput.outputNone AndAlso ReportFt Then rep.AddImage(CType(SourceForm, frmReport).chtData, Ttle)

                            ' Lays the grid out cell by cell: rows 1 to NumBodPoints hold the
                            ' readings and the last eight rows the summary. Column 0 is the row
                            ' number, columns 1 and 2 the measured series, then total predicted
                            ' and difference when the last component has a fit, then one block per
                            ' component.
                            Case enumReports.BestFitRptMulti
                                Ttle = "Current Multi-Component BOD Fit Results"

                                ReportVar1 = "Data|No.~Elapsed|Time, days~Meas. BOD|mg/L"
                                ' Whether the total-predicted columns exist depends on the last
                                ' component's method, which needs NumComponents of at least 1.
                                With .Component(.NumComponents - 1)
                                    If .Fitmethod <> enumFitMethod.None Then ReportVar1 &= "~Total Predicted|BOD, mg/L~Difference|mg/L"
                                End With

                                ' Headings are built in exactly the column order the SetData calls
                                ' below use: each component adds elapsed time and residual BOD,
                                ' its curve column or columns, and a difference column when it has
                                ' a fit.
                                For CompNum As Integer = 0 To .NumComponents - 1
                                    With .Component(CompNum)
                                        CompTtle = $"Comp. {CompNum + 1}"
                                        ReportVar1 &= $"~{CompTtle}|Elapsed Time~{CompTtle}|Resid BOD"
                                        Select Case .Fitmethod
                                            Case enumFitMethod.FirstOrderPlusLogistics
                                                ReportVar1 &= $"~{CompTtle}|First Order~{CompTtle}|Logistics"
                                            Case enumFitMethod.DualFirstOrder
                                                ReportVar1 &= $"~{CompTtle}|First Order 1~{CompTtle}|First Order 2"
                                            Case enumFitMethod.None
                                            Case Else
                                                ReportVar1 &= $"~{CompTtle}|{ FitDesc(.Fitmethod) }"
                                        End Select

                                        If .Fitmethod <> enumFitMethod.None Then
                                            ReportVar1 &= $"~{CompTtle}|Difference"
                                        End If
                                    End With
                                Next CompNum
                                fgDest.SetHeadings(ReportVar1)

                                ' Ten extra rows give a heading row, a blank row and eight summary
                                ' rows: with 12 readings the grid has 22 rows, row 13 is blank and
                                ' rows 14 to 21 hold the summary.
                                fgDest.Rows.Count = .NumBodPoints + 10
                                For PointNum As Integer = 1 To .NumBodPoints
                                    fgDest.SetData(PointNum, 0, PointNum)
                                Next PointNum
                                ' Summary labels go in column 1 in the order the value cells below
                                ' use: curve, BOD5, BODu, f-ratio, rate, lag or A, average
                                ' deviation, RMS.
                                RowNum = fgDest.Rows.Count - 8
                                For u = 1 To 8
                                    fgDest.SetData(RowNum, 1, Choose(u, "Curve Fit", "BOD5", "BODu",
                                        "f-Ratio", "KRate or Kn", "Lag or A", "Avg Abs Dev", "RMS") & " =")
                                    RowNum += 1
                                Next u

                                Col2 = 1
                                For PointNum As Integer = 1 To .NumBodPoints
                                    Elapsed = .BodPoint(PointNum).Elapsed
                                    ObsBOD = .BodPoint(PointNum).BOD

                                    ' MB5, MBU and ML hold the measured 5-day BOD, the last
                                    ' reading's BOD and their ratio; they keep their values across
                                    ' iterations and are written once after the loop.
                                    If PointNum < .NumBodPoints Then
                                        Dim frac As Double = (5 - Elapsed) / (.BodPoint(PointNum + 1).Elapsed - Elapsed)
                                        If frac >= 0 And frac <= 1.0# Then
                                            MB5 = ObsBOD + frac * (.BodPoint(PointNum + 1).BOD - ObsBOD)
                                            MBU = .BodPoint(.NumBodPoints).BOD
                                            ML = MBU / MB5
                                        End If
                                    End If

                                    fgDest.SetData(PointNum, Col2 + 0, Elapsed.ToString("0.00"))
                                    fgDest.SetData(PointNum, Col2 + 1, ObsBOD.ToString("0.00"))

                                    ' The total is the sum of every component's Predicted at the
                                    ' measured elapsed time, and the statistics accumulate
                                    ' predicted minus measured.
                                    If .Component(.NumComponents - 1).Fitmethod <> enumFitMethod.None Then
                                        BestFitBod = 0
                                        For CompNum As Integer = 0 To .NumComponents - 1
                                            With .Component(CompNum)
                                                BestFitBod += .Predicted(Elapsed)
                                            End With
                                        Next CompNum
                                        DiffResid = BestFitBod - ObsBOD
                                        MultiAvgDev += Abs(DiffResid)
                                        MultiRMsError += DiffResid ^ 2
                                        fgDest.SetData(PointNum, Col2 + 2, BestFitBod.ToString("0.00"))
                                        fgDest.SetData(PointNum, Col2 + 3, DiffResid.ToString("0.00"))
                                    End If
                                Next PointNum
                                ' The measured BOD5, BODu and ratio go in the second to fourth
                                ' summary rows under the measured BOD column, and the total fit's
                                ' average deviation and RMS in the last two rows under the
                                ' difference column.
                                RowNum = fgDest.Rows.Count - 8
                                fgDest.SetData(RowNum + 1, Col2 + 1, MB5.ToString("0.00"))
                                fgDest.SetData(RowNum + 2, Col2 + 1, MBU.ToString("0.00"))
                                fgDest.SetData(RowNum + 3, Col2 + 1, ML.ToString("0.00"))
                                ' Col2 advances past the columns written so far, so each block
                                ' starts at the next free column.
                                Col2 += 2

                                If .Component(.NumComponents - 1).Fitmethod <> enumFitMethod.None Then
                                    fgDest.SetData(RowNum + 6, Col2 + 1, (MultiAvgDev / .NumBodPoints).ToString("0.000"))
                                    fgDest.SetData(RowNum + 7, Col2 + 1, (Sqrt(MultiRMsError / .NumBodPoints)).ToString("0.000"))
                                    Col2 += 2
                                End If

                                For CompNum As Integer = 0 To .NumComponents - 1
                                    With .Component(CompNum)

                                        ' GoodnessOfFit(CompNum) refreshes the component's AvgDev,
                                        ' RMSError, fRatio and fRatio2 before they are placed in
                                        ' its summary cells.
                                        If .Fitmethod <> enumFitMethod.None Then
                                            'Find the SSE of this component
                                            GoodnessOfFit(CompNum)
                                        End If

                                        ' Each component block uses that component's own fit
                                        ' points, whose count can differ from the readings. MB5,
                                        ' MBU and ML are recomputed from those points; when no
                                        ' pair spans day 5 the values from the previous block
                                        ' remain.
                                        For obs = 1 To .NumPoints
                                            Elapsed = .DataPoint(obs).Elapsed
                                            If obs < .NumPoints Then
                                                Dim frac As Double = (5 - Elapsed) / (.DataPoint(obs + 1).Elapsed - Elapsed)
                                                If frac >= 0 And frac <= 1.0# Then
                                                    MB5 = .DataPoint(obs).BOD + frac * (.DataPoint(obs + 1).BOD - .DataPoint(obs).BOD)
                                                    MBU = .DataPoint(.NumPoints).BOD
                                                    ML = MBU / MB5
                                                End If
                                            End If

                                            fgDest.SetData(obs, Col2 + 0, Elapsed.ToString("0.00"))
                                            fgDest.SetData(obs, Col2 + 1, .DataPoint(obs).BOD.ToString("0.00"))

                                            Select Case .Fitmethod
                                                Case enumFitMethod.FirstOrderPlusLogistics
                                                    fgDest.SetData(obs, Col2 + 2, FirstOrder(Elapsed, .BODu, .KRate).ToString("0.00"))
                                                    fgDest.SetData(obs, Col2 + 3, Logistics(Elapsed, .BODu2, .Kn, .A).ToString("0.00"))
                                                Case enumFitMethod.DualFirstOrder
                                                    fgDest.SetData(obs, Col2 + 2, FirstOrder(Elapsed, .BODu, .KRate).ToString("0.00"))
                                                    fgDest.SetData(obs, Col2 + 3, FirstOrder(Elapsed, .BODu2, .KRate2).ToString("0.00"))
                                                Case enumFitMethod.None
                                                Case Else
                                                    fgDest.SetData(obs, Col2 + 2, .Predicted(Elapsed).ToString("0.00"))
                                            End Select
                                            RealResid = .Predicted(Elapsed) - .DataPoint(obs).BOD
                                            ' The residual goes after the one or two curve
                                            ' columns, so its offset depends on the method.
                                            If .Fitmethod = enumFitMethod.FirstOrderPlusLogistics OrElse .Fitmethod = enumFitMethod.DualFirstOrder Then
                                                fgDest.SetData(obs, Col2 + 4, RealResid.ToString("0.00"))
                                            ElseIf .Fitmethod <> enumFitMethod.None Then
                                                fgDest.SetData(obs, Col2 + 3, RealResid.ToString("0.00"))
                                            End If
                                        Next obs
                                        Dim BgStyle As CellStyle = fgDest.Styles.Add("BG")
                                        BgStyle.BackColor = Color.LightYellow

                                        ' The first six summary rows of the block hold curve name,
                                        ' 5-day BOD, BODu, f-ratio, rate and lag or A; Col3
                                        ' records the block's last column for the statistics and
                                        ' shading.
                                        RowNum = fgDest.Rows.Count - 8
                                        For u = 1 To 6
                                            Select Case .Fitmethod
                                                Case enumFitMethod.None
                                                    Col3 = Col2 + 1
                                                Case enumFitMethod.FirstOrderPlusLogistics
                                                    fgDest.SetData(RowNum, Col2 + 2, Choose(u, "First Order Fit", (.BODu / .fRatio).ToString("0.00"), .BODu.ToString("0.00"), .fRatio.ToString("0.00"), .KRate.ToString("0.000"), ""))
                                                    fgDest.SetData(RowNum, Col2 + 3, Choose(u, "Logistics Fit", Logistics(5, .BODu2, .Kn, .A).ToString("0.00"), .BODu2.ToString("0.00"), "", .Kn.ToString("0.000"), .A.ToString("0.000")))
                                                    Col3 = Col2 + 4
                                                Case enumFitMethod.DualFirstOrder
                                                    fgDest.SetData(RowNum, Col2 + 2, Choose(u, "First Order Fit", (.BODu / .fRatio).ToString("0.00"), .BODu.ToString("0.00"), .fRatio.ToString("0.00"), .KRate.ToString("0.000"), ""))
                                                    fgDest.SetData(RowNum, Col2 + 3, Choose(u, "First Order Fit", (.BODu2 / .fRatio2).ToString("0.00"), .BODu2.ToString("0.00"), .fRatio2.ToString("0.00"), .KRate2.ToString("0.000"), ""))
                                                    Col3 = Col2 + 4
                                                Case Else
                                                    ' Choose on the method picks the rate and shape
                                                    ' cells: FirstOrder shows KRate, Logistics shows Kn
                                                    ' and A, LaggedFirstOrder shows KRate and Lag, and
                                                    ' Logistics has no f-ratio.
                                                    fgDest.SetData(RowNum, Col2 + 2, Choose(u, FitDesc(.Fitmethod), .Predicted(5).ToString("0.00"), .BODu.ToString("0.00"), IIf(.Fitmethod = enumFitMethod.Logistics,
                                                     "", .fRatio.ToString("0.00")), Choose(.Fitmethod, .KRate.ToString("0.000"), .Kn.ToString("0.000"), "", "", .KRate.ToString("0.000")),
                                                     Choose(.Fitmethod, "", .A.ToString("0.000"), "", "", .Lag.ToString("0.000"))))
                                                    Col3 = Col2 + 3
                                            End Select
                                            RowNum += 1
                                        Next u
                                        ' Average deviation and RMS go in the last two grid rows
                                        ' under the block's difference column.
                                        If .Fitmethod <> enumFitMethod.None Then
                                            fgDest.SetData(fgDest.Rows.Count - 2, Col3, .AvgDev.ToString("0.000"))
                                            fgDest.SetData(fgDest.Rows.Count - 1, Col3, .RMSError.ToString("0.000"))
                                        End If

                                        RowNum = fgDest.Rows.Count - 8
                                        fgDest.SetData(RowNum + 1, Col2 + 1, MB5.ToString("0.00"))
                                        fgDest.SetData(RowNum + 2, Col2 + 1, MBU.ToString("0.00"))
                                        fgDest.SetData(RowNum + 3, Col2 + 1, ML.ToString("0.00"))

                                        ' Even-numbered components (0, 2, ...) are shaded from row
                                        ' 1 to the bottom so adjacent blocks can be told apart.
                                        If CompNum Mod 2 = 0 Then
                                            Dim CellRng As CellRange = fgDest.GetCellRange(1, Col2, fgDest.Rows.Count - 1, Col3)
                                            CellRng.Style = BgStyle
                                        End If
                                        ' Col2 advances by the block width: 2 columns without a
                                        ' fit, 5 for two-part methods and 4 for the rest, matching
                                        ' the headings built above.
                                        Select Case .Fitmethod
                                            Case enumFitMethod.None
                                                Col2 = Col2 + 2
                                            Case enumFitMethod.FirstOrderPlusLogistics, enumFitMethod.DualFirstOrder
                                                Col2 = Col2 + 5
                                            Case Else
                                                Col2 = Col2 + 4
                                        End Select
                                    End With
                                Next CompNum

                                fgDest.AutoSizeCol(1)
                                If Output <> enumOutput.outputNone Then rep.AddGridContents(Ttle, fgDest, 0, False) : rep.fgPrint.AutoSizeCol(2)

                            ' Uses the caller's ThisComponentNum and lists that component's fit
                            ' points.
                            Case enumReports.BestFit
                                Var(enumReportVars.DataNum) = True
                                NumPoints = .Component(ThisComponentNum).NumPoints
                                Var(enumReportVars.BestElapsed) = True
                                Var(enumReportVars.BestBOD) = True

                            ' The original series shows only elapsed time and BOD for every
                            ' reading.
                            Case enumReports.Bod
                                Ttle = "Original Total BOD Data"
                                ThisComponentNum = enumDataSeries.TotalBOD
                                NumPoints = .NumBodPoints
                                Var(enumReportVars.DataNum) = True
                                Var(enumReportVars.Elapsed) = True
                                Var(enumReportVars.BOD) = True

                            Case enumReports.Nit
                                Ttle = "Original Nitrogenous BOD Data"
                                ThisComponentNum = enumDataSeries.Nitrogen
                                NumPoints = .NumNitPoints
                                Var(enumReportVars.DataNum) = True
                                Var(enumReportVars.Elapsed) = True
                                Var(enumReportVars.BOD) = True

                            ' Copies the log grid of SourceForm, which must be a frmReport, into
                            ' the print form, then triples the height of the rows just added,
                            ' wraps column 2 and widens column 3 so long entries fit.
                            Case enumReports.AnalysisLog ' Copies fgLog grid
                                With CType(SourceForm, frmReport)
                                    fgClone = .fgLog
                                End With
                                rep.AddGridContents("Analysis Log", CType(fgClone, MyFlexGrid), 0, False)
                                With rep.fgPrint
                                    For u = .Rows.Count - fgClone.Rows.Count To .Rows.Count - 1
                                        .Rows(u).Height = .Rows.DefaultSize * 3
                                    Next
                                    Dim WrapStyle As CellStyle = .Styles.Add("Wordwrap")
                                    WrapStyle.WordWrap = True
                                    .Cols(2).Style = WrapStyle
                                    If .Cols.Count > 3 Then .Cols(3).Width = .Cols.DefaultSize * 1.5
                                End With
                                ' A signature line is added after the log.
                                rep.AddGridContents("", "Signature: ______________________________________   Date: _____________________", 1, 1, 0)
                        End Select

                        '                   Print grid if not a general input sheet
                        If Not ItemIn(Report, enumReports.GeneralInput, enumReports.AnalysisLog, enumReports.BestFitRpt, enumReports.BestFitRptMulti) Then
                            'first find out how many columns there are
                            For Var1 = 0 To Var.Length - 1
                                ' Headings are joined with "~" in enum order, and NumCols counts
                                ' the selected columns.
                                If Var(Var1) Then
                                    ReportVar1 &= IIf(ReportVar1 = "", "", "~") & GetReportHdg(Var1, ThisComponentNum)
                                    NumCols += 1
                                End If
                            Next Var1
                            ' With one column or none the grid is cleared and the Sub returns, so
                            ' no later report in arReportNum is built and nothing is printed.
                            If NumCols <= 1 Then
                                fgDest.Clear()
                                Exit Sub
                            End If

                            'Set the report variables as column headings, if not empty
                            If ReportVar1 <> "" Then
                                fgDest.SetHeadings(ReportVar1)
                                Col2 = 0
                                ' Col2 follows the same enum order as the headings, so it is the
                                ' grid column of each selected variable; the date-time column is
                                ' widened and the reaeration DO column right-aligned because it
                                ' may hold "- - -".
                                For RptVar As enumReportVars = enumReportVars.DataNum To CType(Var.Length - 1, enumReportVars)
                                    If Var(RptVar) Then
                                        If RptVar = enumReportVars.DateTime Then
                                            fgDest.Cols(Col2).WidthDisplay = fgDest.Cols.DefaultSize * 1.25
                                        End If
                                        If RptVar = enumReportVars.DoReaer Then
                                            fgDest.Cols(Col2).TextAlign = TextAlignEnum.RightCenter
                                        End If
                                        Col2 += 1
                                    End If
                                Next RptVar
                            End If

                            'Print the variables for each datapoint
                            For DataNum As Integer = 1 To NumPoints
                                ' Each row joins the GetReportVar results for the selected
                                ' variables in enum order, so the cells line up with the headings.
                                ReportVar1 = ""
                                For Var1 = 0 To Var.Length - 1
                                    If Var(Var1) Then ReportVar1 &= IIf(ReportVar1 = "", "", "~") & GetReportVar(Var1, DataNum, ThisComponentNum)
                                Next Var1
                                If ReportVar1 <> "" Then fgDest.AddRow(ReportVar1)
                            Next DataNum

                            'Display a goodness of fit
                            If Report = enumReports.NitRpt OrElse Report = enumReports.BodRpt Then
                                ' The statistics come from the ByRef GoodnessOfFit overload; its
                                ' first output is the average absolute deviation, received here in
                                ' SSE.
                                With ProjectData.Component(ThisComponentNum)
                                    If .Fitmethod <> enumFitMethod.None Then
                                        GoodnessOfFit(ThisComponentNum, SSE, RMS, StdDev, fRatio)
                                        fgDest.AddRow("~~~Avg Abs Dev:~" & SSE.ToString("0.00"))
                                        fgDest.AddRow("~~~RMS:~" & RMS.ToString("0.00"))
                                        fgDest.AddRow("~~~Std Dev:~" & StdDev.ToString("0.00"))
                                        fgDest.AddRow("~~~f Ratio:~" & fRatio.ToString("0.00"))
                                    End If
                                End With
                            End If

                            If Output = enumOutput.outputNone Then
                                fgDest.Cols(1).Width = -1
                            Else

                                rep.AddGridContents(Ttle, fgDest, 0, arReportNum.Length > 1)
                                rep.fgPrint.AutoSizeCol(2)

                                If ReportFt Then
                                    Select Case Report
                                        Case enumReports.GeneralInput
                                        Case enumReports.BodLabDataInput
                                            If .DataTypeBOD = enumDataType.StandardLab Then
                                                With ProjectData
                                                    ' For standard lab BOD data the footer counts
                                                    ' reaerations and readings outside the LabTemp and
                                                    ' LabDO bounds; the comparisons are strict, so with
                                                    ' default bounds a temperature of 20.5 passes and
                                                    ' 20.6 is counted.
                                                    For Var1 = 1 To .NumBodPoints
                                                        If .BodPoint(Var1).Reaerated Then Var5 += 1
                                                        If .BodPoint(Var1).Temp < .Errors.LabTemp.LBound Or .BodPoint(Var1).Temp > .Errors.LabTemp.UBound Then Var3 += 1
                                                        If .BodPoint(Var1).DoLab < .Errors.LabDO.LBound Or .BodPoint(Var1).DoLab > .Errors.LabDO.UBound Then Var4 += 1
                                                    Next Var1
                                                End With
                                                ReportVar1 = $"Data Points: {ProjectData.NumBodPoints}; Reaerations: {Var5}; Temp Exceedances: {Var3}; DO Exceedances: {Var4}"
                                            Else
                                                ReportVar1 = $"Data Points: {ProjectData.NumBodPoints}"
                                            End If
                                            rep.AddGridContents("", ReportVar1, 1, 6, 0)
                                        Case enumReports.NitLabDataInput
                                            If .DataTypeNit = enumDataType.StandardLab Then
                                                With ProjectData
                                                    ' For nitrogen the footer counts readings with a
                                                    ' nonzero TKN.
                                                    For Var1 = 1 To .NumNitPoints
                                                        If .NitPoint(Var1).TKN <> 0 Then Var2 += 1
                                                    Next Var1
                                                End With
                                                ReportVar1 = $"Data Points: {ProjectData.NumNitPoints}; TKN Measurements: {Var2}"
                                            Else
                                                ReportVar1 = $"Data Points: {ProjectData.NumNitPoints}"
                                            End If
                                            rep.AddGridContents("", ReportVar1, 1, 6, 0)
                                        Case enumReports.BestFitRpt
                                        Case Else
                                    End Select

                                    If Report = enumReports.BestFitRpt Then
                                        With CType(SourceForm, frmReport)
                                            Var1 = .cboComponent.SelectedIndex
                                            .cboComponent.SelectedIndex = ReportPass
                                            rep.AddImage(.chtMulti, Ttle)
                                            .cboComponent.SelectedIndex = Var1
                                        End With
                                    End If
                                End If
                            End If 'print grid
                        End If

                        '                   Go to top of grid. This is here to make scrolling consistent -- that is, 
                        '                   scrolling back to top of last report shows top of last report, not some 
                        '                   random point in the middle
                        With fgDest
                            ' Moving to row 1, column 1 returns the view to the top of the report
                            ' just built.
                            If .Rows.Count > 1 And .Cols.Count > 1 Then .Row = 1 : .Col = 1
                        End With

                    End With 'projectData
                Next ReportPass

            Next Report

            ' After all reports a footer with the file name and test name is added, and the form
            ' is printed to Output, closed and disposed.
            If Output <> enumOutput.outputNone Then
                rep.AddGridContents("", "Filename: " & FileName & "; Test Name: " & ProjectData.Name,
                                    1, 8, 0)
                rep.Print(Output)
                rep.Close()
                rep.Dispose()

                rep = Nothing
            End If


        Catch e As Exception
            ' Errors are shown through ErrorMsg and the Sub ends.
            ErrorMsg("", e)
        End Try

    End Sub

    ''' <summary>
    ''' Evaluates Component(DataSeries) of ProjectData at t days with the same method rules as
    ''' structBestFit.Predicted; GoodnessOfFit calls it with t = 1.0E+99 to get the ultimate BOD.
    ''' </summary>
    Friend Function Predicted(t As Double, DataSeries As enumDataSeries) As Double
        Dim bod As Double

        With ProjectData.Component(DataSeries)
            Select Case .Fitmethod
                Case enumFitMethod.None
                    bod = 0
                Case enumFitMethod.FirstOrder
                    bod = FirstOrder(t, .BODu, .KRate)
                Case enumFitMethod.Logistics
                    bod = Logistics(t, .BODu, .Kn, .A)
                Case enumFitMethod.FirstOrderPlusLogistics
                    bod = FirstOrder(t, .BODu, .KRate) + Logistics(t, .BODu2, .Kn, .A)
                Case enumFitMethod.DualFirstOrder
                    bod = FirstOrder(t, .BODu, .KRate) + FirstOrder(t, .BODu2, .KRate2)
                Case enumFitMethod.LaggedFirstOrder
                    bod = LaggedFirstOrder(t, .BODu, .KRate, .Lag)
            End Select
        End With

        Return bod
    End Function

    ''' <summary>
    ''' BODu * (1 - e^(-KRate * t)) is 0 at t = 0 and approaches BODu for positive KRate; BODu 20
    ''' with KRate 0.1 gives 7.87 at 5 days.
    ''' </summary>
    Friend Shared Function FirstOrder(tDays As Double, BODu As Double, KRate As Double) As Double
        Return BODu * (1 - System.Math.Exp(-KRate * tDays))
    End Function

    ''' <summary>
    ''' BODu / (1 + e^(A - Kn * t)) reaches half of BODu at t = A / Kn, e.g. day 4 for A 2 and Kn
    ''' 0.5, and starts at BODu / (1 + e^A), about 0.12 of BODu for A 2. For very large t with
    ''' positive Kn the exponential underflows to 0 and the result is BODu.
    ''' </summary>
    Friend Shared Function Logistics(tDays As Double, BODu As Double, Kn As Double, A As Double) As Double
        Return BODu / (1.0# + System.Math.Exp(A - Kn * tDays))
    End Function

    ''' <summary>
    ''' No BOD is exerted before the lag; afterwards the first-order curve starts at the lag, so lag
    ''' 2, BODu 20 and KRate 0.1 give 7.87 at 7 days.
    ''' </summary>
    Friend Shared Function LaggedFirstOrder(tDays As Double, BODu As Double, KRate As Double, Lag As Double) As Double
        If tDays < Lag Then
            Return 0
        Else
            Return FirstOrder(tDays - Lag, BODu, KRate)
        End If
    End Function

    ''' <summary>
    ''' Adds the predictions of the components in index order. A component with a shifted axis
    ''' contributes nothing before its origin, and from its origin on sets the running total to the
    ''' origin BOD plus its own prediction measured from the origin; an origin at (10 days, 12) with
    ''' a prediction of 3 five days later gives 15 at day 15.
    ''' </summary>
    Friend Function CumulativePredicted(t As Double) As Double
        'PURPOSE:  Calculates the cumulative predicted BOD of all Components (1-n)
        'at time t

        Dim Total As Double, u As Integer

        With ProjectData
            Total = 0
            For u = 0 To .NumComponents - 1
                If .Component(u).HasShiftedAxis Then
                    If t >= .Component(u).AxisOrigin.Elapsed Then
                        Total = .Component(u).AxisOrigin.BOD + .Component(u).Predicted(t - (.Component(u).AxisOrigin.Elapsed))
                    End If
                Else
                    Total = Total + .Component(u).Predicted(t)
                End If
            Next u
        End With

        CumulativePredicted = Total
    End Function

    ''' <summary>
    ''' Compares Component(DataSeries) with its own fit points, using residual = predicted -
    ''' measured, and returns the statistics through the ByRef arguments without changing the
    ''' component. Residuals 1, -1 and 2 give sample standard deviation sqrt((3 * 6 - 4) / 6) =
    ''' 1.53, average absolute deviation 1.33 and RMS 1.41.
    ''' </summary>
    Friend Sub GoodnessOfFit(DataSeries As enumDataSeries, ByRef AvgDev As Double, ByRef RMSError As Double, ByRef StdDev As Double, ByRef fRatio As Double)
        Try
            'PURPOSE:  Calculates the goodness of fit statistics of the BestFit to an observed data series
            Dim DevUN As Double, SumDevs As Double, SumDevs2 As Double, DevSum As Double, Measured As Double, Elapsed As Double

            DevSum = 0
            SumDevs = 0
            SumDevs2 = 0
            With ProjectData.Component(DataSeries)
                For DataNum As Integer = 1 To .NumPoints
                    Measured = .DataPoint(DataNum).BOD
                    Elapsed = .DataPoint(DataNum).Elapsed
                    DevUN = .Predicted(Elapsed) - Measured
                    SumDevs += DevUN
                    SumDevs2 += DevUN * DevUN
                    DevSum += System.Math.Abs(DevUN)
                Next DataNum

                ' With a single point the standard deviation is 0 / 0, which gives NaN for Double
                ' rather than an exception.
                StdDev = System.Math.Sqrt((.NumPoints * SumDevs2 - SumDevs * SumDevs) / (.NumPoints * (.NumPoints - 1)))
                AvgDev = DevSum / .NumPoints
                RMSError = System.Math.Sqrt(SumDevs2 / .NumPoints)

                ' fRatio is ultimate BOD over 5-day BOD; for the lagged method the 5 days are
                ' counted from the lag. For a first-order fit this equals 1 / (1 - e^(-5 *
                ' KRate)), the value the other overload stores.
                If .Fitmethod = enumFitMethod.LaggedFirstOrder Then
                    fRatio = Predicted(1.0E+99, DataSeries) / .Predicted(5 + .Lag)
                Else
                    fRatio = Predicted(1.0E+99, DataSeries) / .Predicted(5)
                End If
            End With

        Catch e As Exception
            ErrorMsg("", e)
        End Try

    End Sub

    ''' <summary>
    ''' The same residual statistics as the ByRef overload, but written into the component itself,
    ''' together with fRatio and fRatio2, which come from KRate and KRate2 whatever the method; a
    ''' rate of 0 makes the divisor 0 and the ratio infinite. It has no error handler, so exceptions
    ''' reach the caller.
    ''' </summary>
    Friend Sub GoodnessOfFit(DataSeries As enumDataSeries)
        'PURPOSE:  Calculates the AvgDev, RMSError & standard deviation of the BestFit to an observed data series
        Dim Dev As Double, SumDev As Double, SumDev2 As Double, DevSum As Double, Measured As Double, Elapsed As Double

        SumDev = 0
        SumDev2 = 0
        DevSum = 0
        With ProjectData.Component(DataSeries)
            For DataNum As Integer = 1 To .NumPoints
                Measured = .DataPoint(DataNum).BOD
                Elapsed = .DataPoint(DataNum).Elapsed
                Dev = .Predicted(Elapsed) - Measured
                SumDev += Dev
                SumDev2 += Dev * Dev
                DevSum += Math.Abs(Dev)
            Next DataNum

            .StdDev = Math.Sqrt((.NumPoints * SumDev2 - SumDev * SumDev) / (.NumPoints * (.NumPoints - 1)))
            .AvgDev = DevSum / .NumPoints
            .RMSError = Math.Sqrt(SumDev2 / .NumPoints)
            .fRatio = 1 / (1 - Math.Exp(-5 * .KRate))
            .fRatio2 = 1 / (1 - Math.Exp(-5 * .KRate2))
        End With

    End Sub

    ''' <summary>
    ''' Returns starting values and bounds for fitting Component(DataSeries), starting from a copy
    ''' of Preferences and replacing only the parameters the selected method uses, and only when the
    ''' estimates are positive. Two least-squares lines over the fit points give the estimates; when
    ''' EstimateSeeds is off Preferences is returned as is.
    ''' </summary>
    Friend Function CalcSeeds(DataSeries As enumDataSeries) As structPreferences
        Dim Sum_x As Double, sum_y As Double, Sum_xy As Double, Sum_x2 As Double, u As Integer
        Dim LSum_x As Double, LSum_y As Double, LSum_xy As Double, LSum_x2 As Double
        Dim HoldVar As Double, ilog As Double
        Dim Elapsed As Double, BodLogged As Double, BODObs As Double, UBod5 As Double
        Dim KStart As Double, BODuStart As Double, ACalc As Double, BCalc As Double, RSquare As Double

        With ProjectData
            If Not .Preferences.EstimateSeeds Then Return .Preferences
        End With

        With ProjectData.Component(DataSeries)
            For u = 1 To .NumPoints
                With .DataPoint(u)
                    Elapsed = .Elapsed
                    ' First line: y = (t / BOD) ^ (1/3) against t, with a zero BOD replaced by
                    ' 0.0001; 5 days with BOD 8 gives 0.855.
                    BodLogged = (Elapsed / IIf(.BOD = 0, 0.0001, .BOD)) ^ (1.0# / 3.0#)
                    Sum_x += Elapsed
                    sum_y += BodLogged
                    Sum_xy += (Elapsed * BodLogged)
                    Sum_x2 += (Elapsed * Elapsed)
                End With
            Next u

            ' Slope BCalc and intercept ACalc of that line; the intercept is kept away from 0
            ' before it becomes a divisor.
            BCalc = (Sum_xy - Sum_x * sum_y / .NumPoints) / (Sum_x2 - Sum_x * Sum_x / .NumPoints)
            ACalc = sum_y / .NumPoints - BCalc * Sum_x / .NumPoints
            If ACalc = 0 Then ACalc = 0.0001
            ' KStart is proportional to the slope-to-intercept ratio BCalc / ACalc.
            KStart = (2.61 * BCalc / ACalc / 0.434)

            ' BODuStart scales the last point's BOD up to the ultimate value a first-order curve
            ' with KStart would reach: a last BOD of 20 at 20 days with KStart 0.1 gives 20 /
            ' 0.865 = 23.1. A zero factor falls back to 1.
            RSquare = (1 - Exp(-KStart * .DataPoint(.NumPoints).Elapsed))
            If RSquare = 0 Then BODuStart = 1 Else BODuStart = .DataPoint(.NumPoints).BOD / RSquare

            ' Second line: ln(last BOD / BOD - 1) against t, which is linear as A - Kn * t for the
            ' logistic formula, taking the last point's BOD as the ultimate value.
            UBod5 = .DataPoint(.NumPoints).BOD
            For u = 1 To .NumPoints
                With .DataPoint(u)
                    Elapsed = .Elapsed
                    BODObs = .BOD
                    ' A zero BOD is replaced before dividing, and ratios at or below 1 are raised
                    ' to 1.0001 so the logarithm has a positive argument; the last point always
                    ' hits this and contributes ln(0.0001), about -9.21.
                    ilog = BODObs
                    If ilog = 0 Then ilog = 0.0001
                    ilog = UBod5 / ilog
                    If ilog <= 1 Then ilog = 1.0001
                    ilog -= 1
                    ilog = Math.Log(ilog)
                    LSum_x += Elapsed
                    LSum_y += ilog
                    LSum_xy += (Elapsed * ilog)
                    LSum_x2 += (Elapsed * Elapsed)
                End With
            Next u

            ' HoldVar is the common denominator of the least-squares slope and intercept, kept
            ' away from 0. In this line BCalc is the intercept and ACalc the negated slope, so
            ' they estimate A and Kn of the logistic formula.
            HoldVar = .NumPoints * LSum_x2 - LSum_x * LSum_x
            If HoldVar = 0 Then HoldVar = 0.00001
            BCalc = (LSum_x2 * LSum_y - LSum_x * LSum_xy) / HoldVar
            ACalc = -(.NumPoints * LSum_xy - LSum_x * LSum_y) / HoldVar

            ' CalcSeeds starts as a copy of the preferences, so any parameter not set below keeps
            ' its preference value.
            CalcSeeds = ProjectData.Preferences
            Select Case .Fitmethod
                Case enumFitMethod.FirstOrder
                    ' First order: BODu is seeded from BODuStart with bounds 0 to three times it,
                    ' and KRate from KStart with bounds 0 to twice it; both estimates must be
                    ' positive.
                    If BODuStart > 0 And KStart > 0 Then
                        With CalcSeeds.BODu
                            .Seed = BODuStart
                            .Minimum = 0
                            .Maximum = BODuStart * 3
                        End With
                        With CalcSeeds.KRate
                            .Seed = KStart
                            .Minimum = 0
                            .Maximum = KStart * 2
                        End With
                    End If

                Case enumFitMethod.Logistics
                    ' Logistic: the last BOD seeds BODu with bounds 0 to three times it, and Kn
                    ' and A take the second line's estimates while keeping the preference bounds.
                    If UBod5 > 0 And BCalc > 0 And ACalc > 0 Then
                        With CalcSeeds.BODu
                            .Seed = UBod5
                            .Minimum = 0
                            .Maximum = UBod5 * 3
                        End With
                        With CalcSeeds.Kn
                            .Seed = IIf(ACalc < 0, ProjectData.Preferences.Kn.Seed, ACalc)
                            .Minimum = ProjectData.Preferences.Kn.Minimum
                            .Maximum = ProjectData.Preferences.Kn.Maximum
                        End With
                        With CalcSeeds.A
                            .Seed = IIf(BCalc < 0, ProjectData.Preferences.A.Seed, BCalc)
                            .Minimum = ProjectData.Preferences.A.Minimum
                            .Maximum = ProjectData.Preferences.A.Maximum
                        End With
                    End If

                Case enumFitMethod.DualFirstOrder
                    ' structPreferences has no ranges for BODu2 or KRate2, so only the first part
                    ' is seeded; it gets half the estimated ultimate BOD and the preference
                    ' bounds.
                    If BODuStart > 0 And KStart > 0 Then
                        With CalcSeeds.BODu
                            .Seed = BODuStart / 2
                            .Minimum = ProjectData.Preferences.BODu.Minimum
                            .Maximum = ProjectData.Preferences.BODu.Maximum
                        End With
                        With CalcSeeds.KRate
                            .Seed = KStart
                            .Minimum = ProjectData.Preferences.KRate.Minimum
                            .Maximum = ProjectData.Preferences.KRate.Maximum
                        End With
                    End If

                ' Lagged first order is seeded like first order and takes the Lag range from
                ' Preferences unchanged.
                Case enumFitMethod.LaggedFirstOrder
                    If BODuStart > 0 And KStart > 0 Then
                        With CalcSeeds.BODu
                            .Seed = BODuStart
                            .Minimum = 0
                            .Maximum = BODuStart * 3
                        End With
                        With CalcSeeds.KRate
                            .Seed = KStart
                            .Minimum = 0
                            .Maximum = KStart * 2
                        End With
                        CalcSeeds.Lag = ProjectData.Preferences.Lag
                    End If

                ' First order plus logistic needs all five estimates positive; it seeds BODu and
                ' KRate from the first line and Kn and A from the second, all within the
                ' preference bounds.
                Case enumFitMethod.FirstOrderPlusLogistics
                    If UBod5 > 0 And BCalc > 0 And ACalc > 0 And BODuStart > 0 And KStart > 0 Then
                        With CalcSeeds.BODu
                            .Seed = BODuStart
                            .Minimum = ProjectData.Preferences.BODu.Minimum
                            .Maximum = ProjectData.Preferences.BODu.Maximum
                        End With
                        With CalcSeeds.KRate
                            .Seed = KStart
                            .Minimum = ProjectData.Preferences.KRate.Minimum
                            .Maximum = ProjectData.Preferences.KRate.Maximum
                        End With
                        With CalcSeeds.Kn
                            .Seed = IIf(ACalc < 0, ProjectData.Preferences.Kn.Seed, ACalc)
                            .Minimum = ProjectData.Preferences.Kn.Minimum
                            .Maximum = ProjectData.Preferences.Kn.Maximum
                        End With
                        With CalcSeeds.A
                            .Seed = IIf(BCalc < 0, ProjectData.Preferences.A.Seed, BCalc)
                            .Minimum = ProjectData.Preferences.A.Minimum
                            .Maximum = ProjectData.Preferences.A.Maximum
                        End With
                    End If
            End Select
        End With
    End Function

End Class
