' Draws the laboratory data chart from the loaded projects and fills the project selectors.
' FillProjectList puts each project's name into the version combo and the tests checklist in the
' same order, so a checked test at index i is read from Project(i) when DrawGraph runs. DrawGraph
' recalculates every project and rebuilds the chart's series, limit lines and point labels from
' the checked tests and parameters. It applies the settings held in GraphOptions(0). Parameters
' are told apart by colour and marker, and tests by line pattern.
Option Explicit On
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports C1.Win.Chart.Annotation
Imports LtBod.modLtBod

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Private Variables"
#End Region

    ''' <summary>
    ''' Rebuilds the whole chart on each call. Any exception is passed to ErrorMsg instead of being
    ''' raised to the caller.
    ''' </summary>
    Private Sub DrawGraph()
        Try
            If NumProjects = 0 Then Exit Sub
            Dim p As Integer, i As Integer
            ' Project is zero-based while p counts from 1 to NumProjects, hence p - 1.
            ' Recalculating first means the points read below are current.
            For p = 1 To NumProjects
                Project(p - 1).CalcProcess()
            Next
            ' Labels from the previous draw are removed before the early exit below, so a hidden
            ' chart keeps no stale annotations.
            lyrData.Annotations.Clear()
            With chtData
                .ChartType = C1.Chart.ChartType.LineSymbols
                ' When no test or no parameter is checked, the chart is hidden and left otherwise
                ' unchanged.
                If lstParameters.CheckedItems.Count = 0 Or lstTests.CheckedItems.Count = 0 Then
                    chtData.Visible = False
                    Exit Sub
                Else
                    chtData.Visible = True
                End If
                With .AxisX
                    .AxisLine = True
                    .MajorGrid = True
                    .MajorGridStyle.LinePattern = C1.Chart.LinePatternEnum.Solid
                    .Title = "Elapsed Time, days"
                End With
                With .AxisY
                    .AxisLine = True
                    .MajorGrid = True
                    .MajorGridStyle.LinePattern = C1.Chart.LinePatternEnum.Solid
                    .Title = ""
                End With
                ' Non-BOD parameters use this right-hand axis only when chkAxes is checked. It is
                ' created fresh on each draw and reaches the chart only through a series assigned
                ' to it.
                Dim secondaryAxis As New C1.Win.Chart.Axis With {
                    .Position = C1.Chart.Position.Right,
                    .AxisLine = True,
                    .MajorGrid = False,
                    .Title = ""
                }
                With .Legend
                    .Position = IIf(chkLegend.Checked, C1.Chart.Position.Right, C1.Chart.Position.None)
                    .BorderStyle.LinePattern = C1.Chart.LinePatternEnum.Custom
                    .BorderStyle.StrokeColor = Color.Black
                End With
                With .Header
                    .Content = "Laboratory Data"
                    .Style.Font = New Font(chtData.Font, FontStyle.Bold)
                End With
                .Series.Clear()
                Dim thisGopt As GraphOptionsStruct = GraphOptions(0)
                With chtData
                    .Footer.Content = thisGopt.Footnote

                    ' NaN lets the chart choose the range from the data. Otherwise the fixed
                    ' limits from the options are used.
                    If thisGopt.AutoX Then
                        .AxisX.Max = Double.NaN
                        .AxisX.Min = Double.NaN
                    Else
                        .AxisX.Max = thisGopt.MaxX
                        .AxisX.Min = thisGopt.MinX
                    End If
                    If thisGopt.AutoY Then
                        .AxisY.Max = Double.NaN
                        .AxisY.Min = Double.NaN
                    Else
                        .AxisY.Min = thisGopt.MinY
                        .AxisY.Max = thisGopt.MaxY
                    End If

                    If thisGopt.Colored_background Then
                        .PlotStyle.FillColor = SystemColors.Info
                    Else
                        .PlotStyle.FillColor = SystemColors.Window
                    End If
                End With
                ' This array is indexed by the parameter's list position p, not by test, so the
                ' same parameter keeps the same colour in every test.
                Dim dlgClr() As Color = {
                    Color.Blue, Color.Red, Color.Green, Color.Magenta, Color.Tan,
                    Color.DarkBlue, Color.DarkRed, Color.DarkGreen, Color.DarkMagenta, Color.Brown, Color.Cyan, Color.DarkCyan
                }
                ' Counts checked tests from 0 and picks the line pattern through Mod 6, so the
                ' first and seventh checked tests share a pattern.
                Dim colorIndex As Integer = -1
                For i = 0 To lstTests.Items.Count - 1
                    If lstTests.GetItemChecked(i) Then
                        colorIndex += 1
                        Dim ct As Integer = 0
                        For p = 0 To lstParameters.Items.Count - 1
                            If lstParameters.GetItemChecked(p) Then
                                ' A parameter counts as BOD-type when its text has no capital N.
                                ' This choice decides which point set is read, the marker shape
                                ' and the axis used.
                                Dim isBOD As Boolean = Not lstParameters.Items(p).ToString().Contains("N")
                                ct += 1
                                Dim sc As Color = IIf(GraphOptions(0).Monochrome_plots, Color.Black, dlgClr(p))
                                If isBOD Or Not chkAxes.Checked Then
                                    ' Titles build up as a comma-separated list: two BOD-type
                                    ' parameters A and B give the left axis the title "A, B".
                                    .AxisY.Title += IIf(chtData.AxisY.Title = "", "", ", ") & lstParameters.Items(p)
                                Else
                                    secondaryAxis.Title += IIf(secondaryAxis.Title = "", "", ", ") & lstParameters.Items(p)
                                End If
                                Dim pt As C1.Chart.SymbolMarker = IIf(isBOD, C1.Chart.SymbolMarker.Circle, C1.Chart.SymbolMarker.Box)

                                Dim ser As New C1.Win.Chart.Series
                                Dim tempData As New List(Of clsChartData)
                                ' The series is added before its labels are built so that
                                ' IndexOf(ser) below finds it.
                                chtData.Series.Add(ser)
                                With ser
                                    .Name = lstParameters.Items(p)
                                    Dim pos As Integer = .Name.IndexOf("(")
                                    ' Keeps the text before the character that precedes "(": "BOD
                                    ' (mg/L)" becomes "BOD", which drops the space and the units.
                                    .Name = .Name.Substring(0, pos - 1)
                                    ' The test name is appended only when several tests are shown,
                                    ' which keeps legend entries distinct.
                                    If lstTests.CheckedItems.Count > 1 Then
                                        .Name += " @ " & lstTests.Items(i)
                                    End If
                                    If chkAxes.Checked AndAlso Not isBOD Then
                                        .AxisY = secondaryAxis
                                    End If
                                    With .Style
                                        .StrokeColor = sc
                                        .StrokeWidth = 1
                                        .LinePattern = ConvertToFlexChartLineStyle(colorIndex Mod 6)
                                    End With
                                    With .SymbolStyle
                                        .StrokeColor = sc
                                        .FillColor = sc
                                    End With
                                    .SymbolMarker = pt
                                    .SymbolSize = 4

                                    ' Points are one-based. The count comes from the BOD or the
                                    ' nitrogen point set, matching isBOD.
                                    For j As Integer = 1 To IIf(isBOD, Project(i).ProjectData.NumBodPoints, Project(i).ProjectData.NumNitPoints)
                                        ' Choose(p + 1, ...) maps list position to a field, so the
                                        ' parameter list order is fixed. Positions 1 to 4 read
                                        ' BOD, NO3, NH3 and TKN from nitrogen points, and
                                        ' positions 0, 5, 6 and 7 read BOD, DoLab, DoTotal and
                                        ' Temp from BOD points. Any other position plots 0.
                                        If Not isBOD Then
                                            With Project(i).ProjectData.NitPoint(j)
                                                tempData.Add(New clsChartData(
                                                    .Elapsed,
                                                    Choose(p + 1, 0, .BOD, .NO3, .NH3, .TKN, 0, 0, 0),
                                                    0))
                                            End With
                                        Else
                                            With Project(i).ProjectData.BodPoint(j)
                                                tempData.Add(New clsChartData(
                                                    .Elapsed,
                                                    Choose(p + 1, .BOD, 0, 0, 0, 0, .DoLab, .DoTotal, .Temp),
                                                    0))
                                                ' At position 5, a reaerated point gets a second
                                                ' point at the same elapsed time holding the
                                                ' reaerated value, so the line jumps vertically
                                                ' there.
                                                If p = 5 And .Reaerated Then
                                                    ' Add extra point with calculated reaeration value
                                                    tempData.Add(New clsChartData(.Elapsed, .DoReaer, 0))
                                                End If
                                            End With
                                        End If
                                        ' Each label shows the one-based point number j and is
                                        ' attached by data index to this series.
                                        If GraphOptions(0).LabelPoints Then
                                            Dim anText As New C1.Win.Chart.Annotation.Text
                                            With anText
                                                .Style.StrokeColor = sc
                                                .Content = j
                                                .Position = C1.Chart.Annotation.AnnotationPosition.Top
                                                .Attachment = C1.Chart.Annotation.AnnotationAttachment.DataIndex
                                                .SeriesIndex = chtData.Series.IndexOf(ser)
                                                ' Point j's own index, before any reaerated point added after it.
                                                .PointIndex = tempData.Count - IIf(p = 5 AndAlso Project(i).ProjectData.BodPoint(j).Reaerated, 2, 1)
                                                lyrData.Annotations.Add(anText)
                                            End With
                                        End If
                                    Next 'j
                                    ' clsChartData objects are bound through their X and Y
                                    ' properties.
                                    .DataSource = tempData
                                    .BindingX = "X"
                                    .Binding = "Y"

                                End With
                                ' Limit lines are drawn as their own series, added after the data
                                ' series, in the same colour but dashed.
                                If lstParameters.Items(p) Like "Temp*" Or lstParameters.Items(p) Like "Lab DO*" Then
                                    ' Add error lines as different series
                                    Dim tb As Boolean = lstParameters.Items(p) Like "Temp*"
                                    Dim ls As New C1.Win.Chart.Series
                                    Dim limitData As New List(Of clsChartData)
                                    With ls
                                        .Name = IIf(tb, "Temp Limits", "DO Limits")
                                        With .Style
                                            .StrokeColor = sc
                                            .LinePattern = C1.Chart.LinePatternEnum.Dash
                                        End With
                                        .ChartType = C1.Chart.ChartType.Line
                                        ' The lines run from time 0 to the elapsed time of the
                                        ' test's last BOD point.
                                        Dim ptmax As Double = Project(i).ProjectData.BodPoint(Project(i).ProjectData.NumBodPoints).Elapsed
                                        ' Temperature gets five points: (0,LBound),
                                        ' (ptmax,LBound), (ptmax,NaN), (ptmax,UBound) and
                                        ' (0,UBound). The NaN breaks the line, so the lower and
                                        ' upper limits draw as two separate horizontal lines. DO
                                        ' takes only the first two points, giving the lower limit
                                        ' line alone.
                                        For n As Integer = 0 To IIf(tb, 5, 2) - 1
                                            Dim s = IIf(tb, Project(i).ProjectData.Errors.LabTemp, Project(i).ProjectData.Errors.LabDO)
                                            limitData.Add(New clsChartData(
                                                Choose(n + 1, 0, ptmax, ptmax, ptmax, 0),
                                                Choose(n + 1, s.LBound, s.LBound, Double.NaN, s.UBound, s.UBound),
                                                0))
                                        Next
                                        .DataSource = limitData
                                        .BindingX = "X"
                                        .Binding = "Y"
                                    End With
                                    chtData.Series.Add(ls)
                                End If
                            End If
                        Next
                    End If
                Next
                If GraphOptions(0).Display_flyovers Then
                    ' {X:N1} shows elapsed time with one decimal and {Y:N2} shows the value with
                    ' two decimals.
                    chtData.ToolTip.Content = "Elapsed Time = {X:N1}" & vbCr & "{seriesName} = {Y:N2}"
                Else
                    chtData.ToolTip.Content = vbNullChar
                End If
            End With
            ' Axis limits are applied last, after every series is bound, with ForceMinYZero passed
            ' through.
            SetAxisLimits(chtData, GraphOptions(0).ForceMinYZero)

        Catch ex As Exception
            ErrorMsg("", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both lists are filled in Project order, which DrawGraph depends on when it reads Project(i)
    ''' for checked test i.
    ''' </summary>
    Friend Sub FillProjectList()

        With cboVersion
            .Items.Clear()
            For i As Integer = 0 To NumProjects - 1
                .Items.Add(Project(i).ProjectData.Name)
            Next
            ' The first version is selected only when one exists, because setting SelectedIndex to
            ' 0 on an empty list throws.
            If NumProjects > 0 Then .SelectedIndex = 0
        End With

        With lstTests
            .Items.Clear()
            For i As Integer = 0 To NumProjects - 1
                .Items.Add(Project(i).ProjectData.Name)
            Next
        End With

        ' The first project becomes current and the form is loaded with it before the view
        ' switches to the second tab and the menus are enabled.
        ThisProject = Project(0)
        LoadForm(False, Nothing)

        tabMain.SelectedIndex = 1

        EnableMenus(True)
    End Sub

End Class
