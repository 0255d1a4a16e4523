Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Net

Module modCommon

    ''' <summary>
    ''' This puts a blank line between paragraphs of message text.
    ''' </summary>
    Public Const CrCr As String = vbCrLf & vbCrLf

    ''' <summary>
    ''' The field order and Integer sizes must match the Win32 RECT that GetMenuItemRect fills, so
    ''' the fields must not be reordered.
    ''' </summary>
    Public Structure WinRect
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
    End Structure
    Public Declare Function GetMenuItemRect Lib "user32.dll" ( _
        ByVal hWnd As IntPtr, _
        ByVal hMenu As IntPtr, _
        ByVal uItem As Integer, _
        ByRef lprcItem As WinRect) As Boolean

    Private Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWnd As IntPtr) As Long
    ''' <summary>
    ''' Windows allows only one locked window at a time. Every call must be paired with
    ''' UnlockWindow, or that window stops repainting.
    ''' </summary>
    ''' <summary>
    ''' Where user32.dll has no LockWindowUpdate (Mono off Windows), drawing is simply not held back.
    ''' </summary>
    Public Sub LockWindow(ByVal hWnd As IntPtr)
        Try
            LockWindowUpdate(hWnd)
        Catch ex As TypeLoadException
        End Try
    End Sub
    Public Sub UnlockWindow()
        LockWindow(IntPtr.Zero)
    End Sub

#Region " Error Handling "

    <DebuggerStepThrough()> _
    Public Sub ErrorMsg(Optional ByVal ErrorText As String = "", Optional ex As Exception = Nothing)
        'Beep to get the user's attention
        Beep()

        'Tell Windows to revert back to the usual mouse pointer (it may be set to a usual pointer
        'by sub Main, or to the hourglass by sub Read.
        System.Windows.Forms.Application.UseWaitCursor = False

        ' This generic text is used only when the caller passes no text of its own.
        If ErrorText = "" Then ErrorText = "An error has occurred which prevented the current " & _
            "operation from successfully completing. The error may be due to invalid input on " & _
            "your part or a programming issue. The detailed error message shown below may indicate " & _
            "the problem. You can retry the operation, paying careful attention to the steps leading " & _
            "up to the problem, then send an email message, along with supporting information, to " & _
            "someone who may be able to assist you (see 'Mail Tech Support' on the main form's Help menu)."

        'Assemble the complete error message for displaying
        Dim s As String = "An error has occurred in " & System.Windows.Forms.Application.ProductName & _
            " (Version " & System.Windows.Forms.Application.ProductVersion & ")." & vbCrLf & vbCrLf & ErrorText

        ' ex.ToString includes the exception type and stack trace, so the user can pass the full
        ' detail on.
        If Not ex Is Nothing Then s &= vbCrLf & vbCrLf & _
            "The detailed error message was: " & vbCrLf & vbCrLf & ex.ToString

        'Show the message box
        MessageBox.Show(s, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

#End Region

#Region " Window Position "

    <DebuggerStepThrough()> _
    Public Sub GetWindowPos(ByRef RegAppName As String, ByVal FormName As String, _
            ByRef x As Integer, ByRef y As Integer, ByRef w As Integer, _
            ByRef h As Integer, ByRef WindowState As FormWindowState)

        'Get the right and bottom coords of the working area of the screen(s)
        Dim i As Integer, iRightMost As Integer, iBottomMost As Integer
        Dim scr As Screen
        ' The extents start at 0 and only grow, so screens placed left of or above the primary
        ' screen do not pull the limits negative.
        For Each scr In Screen.AllScreens
            With scr.WorkingArea
                iRightMost = Max(iRightMost, .Right)
                iBottomMost = Max(iBottomMost, .Bottom)
            End With
        Next

        ' This section name must match the one used in SaveWindowPos, or an unnamed form saves and
        ' restores under different sections.
        If FormName = "" Then FormName = "PrintPreview"
        ' Each value falls back to what the caller passed in when nothing has been saved yet. The
        ' stored strings are converted back to Integer implicitly.
        w = GetSetting(RegAppName, FormName, "W", CStr(w))
        h = GetSetting(RegAppName, FormName, "H", CStr(h))
        x = GetSetting(RegAppName, FormName, "X", CStr(x))
        y = GetSetting(RegAppName, FormName, "Y", CStr(y))
        ' This pulls the window back so its far edge fits inside the combined working area. For
        ' example, with a right-most edge of 1920, a saved X of 1800 and a width of 400 give an X
        ' of 1520. The Max with 0 runs afterwards, so a window wider than the area keeps its left
        ' edge at 0.
        If x + w > iRightMost Then
            x = iRightMost - w
        End If
        x = Max(0, x)
        If y + h > iBottomMost Then
            y = iBottomMost - h
        End If
        y = Max(0, y)
        ' Maximized is stored as 1 or 0 by SaveWindowPos. Any value other than 1 leaves the
        ' caller's WindowState unchanged.
        i = GetSetting(RegAppName, FormName, "Maximized", 0)
        If i = 1 Then WindowState = FormWindowState.Maximized

    End Sub

    <DebuggerStepThrough()> _
    Public Sub GetWindowPos(ByRef RegAppName As String, ByRef f As Form)

        'Restore the saved current and maximized positions of the specified form, the Name value being used
        'as the section from which to read
        With f
            ' The form's properties are passed ByRef, so Visual Basic copies the restored values
            ' back into Left, Top, Width, Height and WindowState when the call returns.
            GetWindowPos(RegAppName, .Name, .Left, .Top, .Width, .Height, .WindowState)
        End With

    End Sub

    <DebuggerStepThrough()> _
    Public Sub SaveWindowPos(ByRef RegAppName As String, ByVal FormName As String, _
            ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, _
            ByVal h As Integer, ByRef WindowState As FormWindowState)

        If FormName = "" Then FormName = "PrintPreview"

        'If the passed window position is not greater than the current screen resolution, save it as
        'the last known good (current) position.
        If WindowState = FormWindowState.Normal Then
            ' Bounds are written only for a normal window. A maximized or minimized window
            ' therefore keeps its last normal bounds for when it is restored.
            SaveSetting(RegAppName, FormName, "W", CStr(w))
            SaveSetting(RegAppName, FormName, "H", CStr(h))
            SaveSetting(RegAppName, FormName, "X", CStr(x))
            SaveSetting(RegAppName, FormName, "Y", CStr(y))
        End If

        'Save whether or not it's maximized
        SaveSetting(RegAppName, FormName, "Maximized", _
            CStr(IIf(WindowState = FormWindowState.Maximized, 1, 0)))

    End Sub

    <DebuggerStepThrough()> _
    Public Sub SaveWindowPos(ByRef RegAppName As String, ByRef f As Form)

        'Save the current and maximized positions of the specified form, the Name value being used
        'as the section under which to save
        With f
            SaveWindowPos(RegAppName, .Name, .Left, .Top, .Width, .Height, .WindowState)
        End With

    End Sub

#End Region

#Region " Min, Max functions "

    <DebuggerStepThrough()> _
    Friend Function Min(ByVal ParamArray List() As Integer) As Integer
        ' List(0) is read unconditionally, so at least one argument is required. String
        ' comparisons follow the file's Option Compare setting.
        Dim minval As Integer = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) < minval Then minval = List(i)
        Next
        Return minval
    End Function
    Friend Function Min(ByVal ParamArray List() As Double) As Double
        Dim minval As Double = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) < minval Then minval = List(i)
        Next
        Return minval
    End Function
    Friend Function Min(ByVal ParamArray List() As Single) As Single
        Dim minval As Double = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) < minval Then minval = List(i)
        Next
        Return minval
    End Function
    Friend Function Min(ByVal ParamArray List() As String) As String
        Dim minval As String = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) < minval Then minval = List(i)
        Next
        Return minval
    End Function
    <DebuggerStepThrough()> _
    Friend Function Min(ByVal ParamArray List() As Date) As Date
        Dim minval As String = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) < CDate(minval) Then minval = List(i)
        Next
        Return CDate(minval)
    End Function

    <DebuggerStepThrough()> _
    Friend Function Max(ByVal ParamArray List() As Integer) As Integer
        Dim maxval As Integer = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) > maxval Then maxval = List(i)
        Next
        Return maxval
    End Function
    <DebuggerStepThrough()> _
    Friend Function Max(ByVal ParamArray List() As Double) As Double
        Dim maxval As Double = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) > maxval Then maxval = List(i)
        Next
        Return maxval
    End Function
    <DebuggerStepThrough()> _
    Friend Function Max(ByVal ParamArray List() As Single) As Single
        Dim maxval As Single = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) > maxval Then maxval = List(i)
        Next
        Return maxval
    End Function
    <DebuggerStepThrough()> _
    Friend Function Max(ByVal ParamArray List() As String) As String
        Dim maxval As String = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) > maxval Then maxval = List(i)
        Next
        Return maxval
    End Function
    <DebuggerStepThrough()> _
    Friend Function Max(ByVal ParamArray List() As Date) As Date
        Dim maxval As String = List(0)
        For i As Short = 1 To UBound(List)
            If List(i) > CDate(maxval) Then maxval = List(i)
        Next
        Return CDate(maxval)
    End Function

#End Region

    <DebuggerStepThrough()> _
    Public Function ItemIn(ByVal Target As Object, ByVal ParamArray Items() As Object) As Boolean
        For Each val As Object In Items
            ' Target and each item are compared as Objects with Visual Basic's late-bound
            ' equality, so values of different types are converted before comparing.
            If Target = val Then Return True
        Next
        Return False
    End Function

#Region " Graphics Support Functions "

    <DebuggerStepThrough()> _
    Friend Sub DrawText(ByVal g As Graphics, _
            ByVal Text As String, ByVal X As Integer, ByVal Y As Integer, _
            Optional ByVal AngleCCW As Single = 0, _
            Optional ByVal HorizontalAlignment As StringAlignment = StringAlignment.Near, _
            Optional ByVal VerticalAlignment As StringAlignment = StringAlignment.Near, _
            Optional ByVal Font As Font = Nothing, _
            Optional ByVal Brush As Brush = Nothing)

        'Set default Font and Brush
        Dim OwnFont As Boolean = Font Is Nothing
        Dim OwnBrush As Boolean = Brush Is Nothing
        If OwnFont Then Font = New Font("Arial", 10)
        If OwnBrush Then Brush = New SolidBrush(Color.Black)

        'Save Graphics state
        Dim state As GraphicsState = g.Save

        'Setting the origin
        g.TranslateTransform(X, Y, MatrixOrder.Append)

        'Rotate string by the angle
        g.RotateTransform(-AngleCCW)

        'Draw string (it will be drawn with an angle)
        Dim sf As New System.Drawing.StringFormat
        sf.Alignment = HorizontalAlignment
        sf.LineAlignment = VerticalAlignment
        ' The translation is appended and the rotation prepended, so the text turns about (X, Y)
        ' and the alignment applies relative to that point. The angle is negated because GDI+
        ' rotates clockwise with y pointing down, and AngleCCW is counterclockwise.
        g.DrawString(Text, Font, Brush, 0, 0, sf)

        'Return Graphics state
        g.Restore(state)
        sf.Dispose()
        If OwnFont Then Font.Dispose()
        If OwnBrush Then Brush.Dispose()

    End Sub

    <DebuggerStepThrough()> _
    Friend Sub DrawText(ByVal g As Graphics, _
            ByVal Text As String, ByVal Pt As PointF, _
            Optional ByVal AngleCCW As Single = 0, _
            Optional ByVal HorizontalAlignment As StringAlignment = StringAlignment.Near, _
            Optional ByVal VerticalAlignment As StringAlignment = StringAlignment.Near, _
            Optional ByVal Font As Font = Nothing, _
            Optional ByVal Brush As Brush = Nothing)
        ' CInt rounds the point to the nearest whole pixel.
        DrawText(g, Text, CInt(Pt.X), CInt(Pt.Y), AngleCCW, HorizontalAlignment, VerticalAlignment, Font, Brush)
    End Sub


#End Region

#Region " String/Value Conversions "

    <DebuggerStepThrough()> _
    Friend Function YesNo(ByVal TF As Boolean) As String
        Return IIf(TF, "Yes", "No")
    End Function
    <DebuggerStepThrough()> _
    Friend Function YesNo(ByVal YN As String) As Boolean
        ' The comparison ignores case. Any other text, including "Y", reads as False.
        Return (YN.ToUpper = "YES")
    End Function
    <DebuggerStepThrough()> _
    Friend Function OnOff(ByVal TF As Boolean) As String
        Return IIf(TF, "On", "Off")
    End Function
    <DebuggerStepThrough()> _
    Friend Function OnOff(ByVal Flag As Boolean, ByVal Value As Single) As String
        Return IIf(Flag, Value, "       Off")
    End Function
    <DebuggerStepThrough()> _
    Friend Function OnOff(ByVal YN As String) As Boolean
        ' The comparison ignores case. Any text other than "on" reads as False.
        Return (YN.ToUpper = "ON")
    End Function
#End Region

#Region " Chart functions "

    <DebuggerStepThrough()> _
    Public Sub SetupChartContextMenu(ByVal cht As Control, _
            ByVal IsFgChart As Boolean, Optional ByVal ShowMoveItem As Boolean = False)

        'Set up a new chart context menu for right-click option to return for retest
        Dim mnuBack As New MenuItem("&Return to Spreadsheet")
        Dim mnuSep As New MenuItem("-")
        Dim mnuCopy As New MenuItem("&Copy")
        Dim mnuExcel As New MenuItem("Export to &Excel...")
        Dim mnuPrint As New MenuItem("&Print...")
        Dim mnuMove As New MenuItem("&Move Data Point...")
        Dim mnu As ContextMenu
        If IsFgChart Then
            mnu = New ContextMenu(New MenuItem() {mnuBack, mnuSep, mnuCopy, mnuExcel, mnuPrint})
            mnuBack.DefaultItem = True
        Else
            If ShowMoveItem Then
                mnu = New ContextMenu(New MenuItem() {mnuCopy, mnuExcel, mnuPrint, mnuSep, mnuMove})
            Else
                mnu = New ContextMenu(New MenuItem() {mnuCopy, mnuExcel, mnuPrint})
            End If
            mnuCopy.DefaultItem = True
        End If
        cht.ContextMenu = mnu

        'Set up the menu handlers
        AddHandler mnuBack.Click, AddressOf mnu_Click
        ' The Move item's handler is attached even when that item is not on the menu.
        AddHandler mnuCopy.Click, AddressOf mnu_Click
        AddHandler mnuExcel.Click, AddressOf mnu_Click
        AddHandler mnuPrint.Click, AddressOf mnu_Click
        AddHandler mnuMove.Click, AddressOf mnu_Click

    End Sub

    Private Sub mnu_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim mi As MenuItem = DirectCast(sender, MenuItem)
        Dim sSelItem As String = mi.Text
        ' Dispatch below depends on the menu captions. For example, "Export to &Excel..." becomes
        ' "Export to Excel", so renaming a caption changes which branch runs.
        sSelItem = sSelItem.Replace("&", "")
        sSelItem = sSelItem.Replace("...", "")
        ' One handler serves every chart. The chart is found through the control that opened the
        ' context menu.
        ' The chart is an older C1Chart or a FlexChart; their members are reached late-bound.
        Dim cht As Object = mi.GetContextMenu.SourceControl
        With cht
            If sSelItem Like "Copy*" And TypeOf cht Is C1.Win.Chart.FlexChart Then
                Clipboard.SetImage(FlexChartImage(cht, cht.Size))
            ElseIf sSelItem Like "Copy*" Then
                Clipboard.SetDataObject("")
                Dim BorderStyle As Integer = .Style.Border.BorderStyle
                ' Border style 1 is applied only for the copy, and the chart's own style is put
                ' back afterwards.
                .Style.Border.BorderStyle = 1
                .SaveImage(System.Drawing.Imaging.ImageFormat.Bmp)
                .Style.Border.BorderStyle = BorderStyle

            ElseIf sSelItem Like "*Excel*" Then

                'Show the Save dialog box
                Dim dlg As New SaveFileDialog
                With dlg
                    .DefaultExt = "XLS"
                    .Filter = "Excel Files (*.xls)|*.xls"
                    .AddExtension = True
                    .ValidateNames = True
                    ' Overwriting is confirmed below instead, after FixFilename, because the fixed
                    ' name can differ from the one picked in the dialog.
                    .OverwritePrompt = False
                End With
                If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                    'Fix the extension of the file name
                    FixFilename(dlg.FileName)

                    'If the file exists, delete it
                    If Dir(dlg.FileName) <> "" Then
                        If MessageBox.Show(dlg.FileName & " already exists." & vbCr & _
                                "Replace existing file?", "Warning", _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then _
                                Exit Sub
                        ' If the old file cannot be deleted, the export is abandoned and no file
                        ' is written.
                        Try
                            Kill(dlg.FileName)
                        Catch ex As Exception
                            ErrorMsg("Unable to delete Excel file: " & dlg.FileName & "; the file may be locked.")
                            Exit Sub
                        End Try
                    End If

                    'Export the chart to the Excel file
                    With New clsExcel(dlg.FileName)
                        If TypeOf cht Is C1.Win.Chart.FlexChart Then .ExportC1Chart(cht, FontScaleFactor) Else .ExportC1Chart(cht)
                        .Close()
                    End With

                    'Launch the Excel file
                    LaunchFile(dlg.FileName)

                End If
                dlg = Nothing


            ElseIf sSelItem = "Print" Then

                ' This is an exact match, so the caption must reduce to "Print" once the ampersand
                ' and ellipsis are stripped.
                PrintChart(cht, True)

            ElseIf sSelItem Like "*Spreadsheet*" Then

                HideChart()

            ElseIf sSelItem Like "*Move*" Then

                'Moving data points is not supported

            End If
        End With

    End Sub

    <DebuggerStepThrough()> _
    Public Sub HideChart()

        If Not chtGrid Is Nothing Then
            chtGrid.Visible = False
            ' The chart's Tag holds the grid it covers. Setting the field to Nothing makes a
            ' second call do nothing.
            Dim grid As C1.Win.FlexGrid.C1FlexGrid = chtGrid.Tag
            grid.Visible = True
            grid.Select()
            chtGrid.Dispose()
            chtGrid = Nothing
        End If

    End Sub

    Private cht As Object 'the C1Chart or FlexChart being printed
    Private chtGrid As C1.Win.C1Chart.C1Chart
    Public Sub PrintChart(ByVal ThisCht As Control, ByVal ShowPreview As Boolean)

        Dim pd As New System.Drawing.Printing.PrintDocument
        AddHandler pd.PrintPage, New System.Drawing.Printing.PrintPageEventHandler(AddressOf pd_PrintChartOnBitmap)

        ' pd_PrintChart has no other way to reach the chart, so it reads this module field. The
        ' field must be set before any page is printed.
        cht = ThisCht

        ' PageSetup edits these same settings objects, so choices made there carry over to
        ' printing.
        pd.DefaultPageSettings = PageSettings
        pd.PrinterSettings = PrinterSettings
        If ShowPreview Then
            With New MyPrintPreviewDialog
                .Document = pd
                ' A Retry result from the preview dialog shows it again. Any other result ends the
                ' loop.
                Do
                Loop Until .ShowDialog() <> DialogResult.Retry
            End With
        Else
            pd.Print()
        End If

    End Sub

    ''' <summary>
    ''' Mono's libgdiplus puts text on a printer page at 100/72 of its place, so the page is drawn
    ''' on a bitmap (two pixels a unit) and printed as an image.
    ''' </summary>
    Private Sub pd_PrintChartOnBitmap(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        ' Mono gives a landscape page the portrait bounds, and margin bounds laid out for the
        ' portrait sheet, so the margin box is taken from the page and its margins.
        Dim Page As Rectangle = ev.PageBounds, M As System.Drawing.Printing.Margins = ev.PageSettings.Margins
        If ev.PageSettings.Landscape AndAlso Page.Width < Page.Height Then Page = New Rectangle(0, 0, Page.Height, Page.Width)
        Dim MarginBox As New Rectangle(M.Left, M.Top, Page.Width - M.Left - M.Right, Page.Height - M.Top - M.Bottom)
        Using bmp As New Bitmap(Page.Width * 2, Page.Height * 2), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White) : g.ScaleTransform(2, 2)
            Dim PageArgs As New System.Drawing.Printing.PrintPageEventArgs(g, MarginBox, Page, ev.PageSettings)
            pd_PrintChart(sender, PageArgs)
            ev.Graphics.DrawImage(bmp, Page)
            ev.HasMorePages = PageArgs.HasMorePages
        End Using
    End Sub

    <DebuggerStepThrough()> _
    Private Sub pd_PrintChart(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        'Margin bounds
        Dim rcMargin As Drawing.Rectangle = ev.MarginBounds

        'Adjust the rectangle to maintain picture's aspect ratio
        Dim imageAspect As Single = cht.Width / cht.Height
        Dim bodyAspect As Single = rcMargin.Width / rcMargin.Height
        Dim DestRect As Rectangle
        ' This fits the chart inside the margins at its own aspect ratio and centres it on the
        ' other axis. For example, an 800x400 chart (ratio 2) in a 600x800 margin (ratio 0.75)
        ' gets a height of 800 / 2 * 0.75 = 300 and is moved down by (800 - 300) / 2 = 250.
        If imageAspect > bodyAspect Then

            'The chart is wider than the page, but not as tall (e.g. portrait chart on landscape page)
            Dim new_hgt As Single = rcMargin.Height / imageAspect * bodyAspect
            Dim new_y As Single = _
                rcMargin.Y + (rcMargin.Height - new_hgt) / 2
            DestRect = New Rectangle( _
                rcMargin.X, new_y, rcMargin.Width, new_hgt)

        Else

            'The chart is taller and skinnier than the page (e.g. landscape chart on portrait page)
            Dim new_wid As Single = rcMargin.Width * imageAspect / bodyAspect
            ' For example, a 400x800 chart (ratio 0.5) in a 600x800 margin gets a width of 600 *
            ' 0.5 / 0.75 = 400 and is moved right by 100.
            Dim new_x As Single = _
                rcMargin.X + (rcMargin.Width - new_wid) / 2
            DestRect = New Rectangle(new_x, rcMargin.Y, new_wid, rcMargin.Height)

        End If

        'Define font
        Dim printFont As New System.Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)

        'Define brush
        Dim printBrush As Brush = Brushes.Black

        'Page info
        Dim txt As String
        Dim txtSize As SizeF

        'File name
        txt = FileName
        txtSize = ev.Graphics.MeasureString(txt, printFont)
        ' Header text is drawn just above the top margin and footer text at the bottom margin, so
        ' it lies outside the rectangle the chart is drawn into.
        ev.Graphics.DrawString(txt, printFont, printBrush, rcMargin.Left, _
            rcMargin.Top - txtSize.Height)

        'Project name
        txt = ThisProject.ProjectData.Name
        txtSize = ev.Graphics.MeasureString(txt, printFont)
        ev.Graphics.DrawString(txt, printFont, printBrush, _
            rcMargin.Right - txtSize.Width, rcMargin.Top - txtSize.Height)

        'Date and time
        txt = Now()
        txtSize = ev.Graphics.MeasureString(txt, printFont)
        ev.Graphics.DrawString(txt, printFont, printBrush, _
            rcMargin.Left, rcMargin.Bottom)

        'Page number
        txt = "Page 1 of 1"
        txtSize = ev.Graphics.MeasureString(txt, printFont)
        ev.Graphics.DrawString(txt, printFont, printBrush, _
            rcMargin.Right - txtSize.Width, rcMargin.Bottom)

        If TypeOf cht Is C1.Win.Chart.FlexChart Then
            ev.Graphics.DrawImage(FlexChartImage(cht, DestRect.Size), DestRect)
            ev.HasMorePages = False
            Exit Sub
        End If

        'Save the line style
        Dim BorderStyle As C1.Win.C1Chart.BorderStyleEnum = cht.Style.Border.BorderStyle

        'Draw the plot
        cht.Style.Border.BorderStyle = 1
        cht.Draw(ev.Graphics, DestRect)

        cht.Style.Border.BorderStyle = BorderStyle
        ' The chart always prints on a single page, which matches the fixed "Page 1 of 1" footer.
        ev.HasMorePages = False

    End Sub

    ''' <summary>
    ''' The FlexChart's picture at the given size, drawn as the chart paints itself.
    ''' </summary>
    Friend Function FlexChartImage(ByVal Chart As C1.Win.Chart.FlexChart, ByVal ImageSize As Size) As Bitmap
        Dim OldSize As Size = Chart.Size, OldDock As DockStyle = Chart.Dock
        Dim bmp As New Bitmap(ImageSize.Width, ImageSize.Height)
        ' A docked chart would keep the size of its container, so it is undocked while drawn.
        Chart.Dock = DockStyle.None
        Chart.Size = ImageSize
        Chart.DrawToBitmap(bmp, New Rectangle(Point.Empty, ImageSize))
        Chart.Size = OldSize
        Chart.Dock = OldDock
        Return bmp
    End Function

    ''' <summary>
    ''' Axes whose limits are NaN scale to all series drawn so far; ForceMinYZero starts such a
    ''' Y axis at zero unless the data go below it.
    ''' </summary>
    Friend Sub SetAxisLimits(ByVal Chart As C1.Win.Chart.FlexChart, ByVal ForceMinYZero As Boolean)
        If Not ForceMinYZero OrElse Not Double.IsNaN(Chart.AxisY.Min) Then Exit Sub
        Dim MinY As Double = 0
        For Each s As C1.Win.Chart.Series In Chart.Series
            If s.DataSource IsNot Nothing Then
                For Each pt As clsChartData In s.DataSource
                    If pt.Y < MinY Then MinY = pt.Y
                Next
            End If
        Next
        Chart.AxisY.Min = MinY
    End Sub

    ''' <summary>
    ''' Line pattern for the n-th test's series, cycling as the older chart's patterns 0 to 5 did.
    ''' </summary>
    Friend Function ConvertToFlexChartLineStyle(ByVal Index As Integer) As C1.Chart.LinePatternEnum
        Return Choose(Index Mod 6 + 1, C1.Chart.LinePatternEnum.Solid, C1.Chart.LinePatternEnum.Dash, C1.Chart.LinePatternEnum.Dot,
                      C1.Chart.LinePatternEnum.DashDot, C1.Chart.LinePatternEnum.DashDotDot, C1.Chart.LinePatternEnum.LongDash)
    End Function

    ''' <summary>
    ''' Symbol for the n-th data series: circles for even numbers (BOD), boxes for odd (nitrogen).
    ''' </summary>
    Friend Function ConvertToFlexChartMarker(ByVal Index As Integer) As C1.Chart.SymbolMarker
        Return IIf(Index Mod 2 = 0, C1.Chart.SymbolMarker.Circle, C1.Chart.SymbolMarker.Box)
    End Function

#End Region

    <DebuggerStepThrough()> _
    Friend Sub ReplaceTooltipAndHelpText(ByVal CtlParent As Control, _
            ByVal Tool As ToolTip, ByVal Help As HelpProvider)

        'This function replaces the underlying literal \n and \t in tooltip or helpstring text
        'with carriage return and horizontal tab characters, allowing the programmer to add
        'these characters when typing the text into the properties window, where it's a single
        'long string.

        For Each ctl As Control In CtlParent.Controls

            If Not Tool Is Nothing Then
                Dim sTT As String = Tool.GetToolTip(ctl)
                sTT = sTT.Replace("\n", Environment.NewLine)
                sTT = sTT.Replace("\t", vbTab)
                Tool.SetToolTip(ctl, sTT)
            End If

            ' The name prefix decides the cast. A control named lbl... must be a Label, and one
            ' named txt... must be a TextBox, or the cast throws.
            If ctl.Name Like "lbl*" Then
                DirectCast(ctl, Label).Text = _
                    DirectCast(ctl, Label).Text.Replace("\n", Environment.NewLine)
            End If
            If ctl.Name Like "txt*" Then
                DirectCast(ctl, TextBox).Text = _
                    DirectCast(ctl, TextBox).Text.Replace("\n", Environment.NewLine)
            End If

            If Not Help Is Nothing Then
                Dim sHTS As String = Help.GetHelpString(ctl)
                ' A control with no help string returns Nothing, which is skipped.
                If Not sHTS Is Nothing Then
                    sHTS = sHTS.Replace("\n", Environment.NewLine)
                    sHTS = sHTS.Replace("\t", vbTab)
                    Help.SetHelpString(ctl, sHTS)
                End If
            End If

            'Pass this routine down through the control hierarchy, to catch those
            'on tab pages within tab controls, etc.
            ReplaceTooltipAndHelpText(ctl, Tool, Help)

        Next

    End Sub

#Region " LtBOD Helper Functions "

    Friend Sub PageSetup()

        Dim dlg As New PageSetupDialog
        With dlg
            .PageSettings = PageSettings
            .PrinterSettings = PrinterSettings
            .AllowPrinter = True
            .ShowDialog()
        End With
    End Sub

    Friend Sub FixFilename(ByRef FileName As String)

        'Keep the chosen folder, and of the file name only the part before its first dot and the last extension
        Dim s As String() = IO.Path.GetFileName(FileName).Split(".")
        FileName = IO.Path.Combine(IO.Path.GetDirectoryName(FileName), s(0) & "." & s(s.Length - 1))

    End Sub

    Friend Function LaunchFile(ByVal FileName As String) As Boolean

        'Open the file
        Try
            ' A missing file is reported through ErrorMsg. Any failure to start the file is
            ' treated as no application being associated with it. Both cases return False.
            If Dir(FileName) = "" Then
                ErrorMsg("Desired file not found: " & FileName)
                Return False
            End If
            OpenWithViewer(FileName)
            Return True
        Catch ex As Exception
            MessageBox.Show("You must have the appropriate application installed on " & _
                "your computer to view the document: " & FileName & vbCr & vbCr & _
                "For example, to view a PDF document, you must have Adobe Acrobat Reader installed.", _
                "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Opens a document with its viewer. Mono on Linux does not reach the desktop's viewer through
    ''' Process.Start of a document, so there it goes to xdg-open, with backslashes made slashes.
    ''' </summary>
    Friend Sub OpenWithViewer(ByVal FileName As String)
        If System.IO.Path.DirectorySeparatorChar = "\"c Then
            Process.Start(FileName)
        Else
            Process.Start("xdg-open", """" & FileName.Replace("\", "/") & """")
        End If
    End Sub

    ''' <summary>
    ''' Opens a document of the Help menu with the system's viewer; a missing file or a missing
    ''' viewer is reported as LaunchFile reports it. Every caller passes Nothing as Arguments.
    ''' </summary>
    Friend Sub StartProcess(ByVal FileName As String, ByVal Arguments As String)
        LaunchFile(FileName)
    End Sub

    Friend Sub TechSupport()

        'Show a message about technical support issues
        MessageBox.Show(("This program was developed by Sam Sample, Ph.D., P.E. of Sample Engineering for " & _
            "the Example Agency. Technical support is being provided by:" & _
            "\n\nJane Doe" & _
            "\njane.doe@agency.example" & _
            "\n555-0100" & _
            "\n\nThe mailing address is:" & _
            "\n\nExample Agency" & _
            "\nWater Branch" & _
            "\n100 Example Road" & _
            "\nSuite 100" & _
            "\nAnytown, ST 00000" & _
            "\n555-0101" & _
            "\n\nIf you have questions about program usage, please first refer to the online " & _
            "help and associated technical documents. Software errors can be addressed best " & _
            "by sending an email to Jane Doe containing the error message and particulars " & _
            "about steps to reproduce." & _
            "\n\nNote that this software is provided AS-IS and the Division and developer assume " & _
            "no responsibility or liability for the application of the software.").Replace("\n", vbCr). _
            Replace("\t", vbTab), "Technical Support", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Public Sub KeyUp_Handler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            Cancelled = True
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Cancelled is set by KeyUp_Handler on Escape and cleared when a progress run starts at 0.
    ''' </summary>
    Public Cancelled As Boolean
    Public Function WriteProgress(ByVal Value As Long, Optional ByVal MaxValue As Long = 100, _
            Optional ByVal StatusText As String = "", Optional ByVal frm As frmMain = Nothing) As Boolean

        ' These Statics persist across calls. Once a form has been passed in, every later call
        ' uses it until another form is passed. Until then, calls do nothing and return True.
        Static MainForm As frmMain
        Static LastValue As Integer
        Static PrevStatusText As String

        'Set the MainForm to use a specific form's progressbar (maybe)
        If frm Is Nothing = False Then MainForm = frm

        'Don't bother if MainForm hasn't been set or if the progress bar is invisible
        If MainForm Is Nothing Then Return True
        WriteProgress = True 'assume processing will continue

        'Translate the incoming value to within a 0 to 100 scale
        Dim iVal As Integer = Max(0, Min(100, CInt(Value * 100 / (MaxValue + 0.000001))))

        ' iVal is Value as a percentage of MaxValue, clamped to 0..100. The tiny addend keeps a
        ' MaxValue of 0 from dividing by zero. For example, Value 50 with MaxValue 200 gives 25,
        ' and Value 200 gives 99.99995, which CInt rounds to 100 and so ends the activity.
        With MainForm

            ' This test must come before the iVal = 0 branch. A negative Value is clamped to an
            ' iVal of 0 and would otherwise restart the activity instead of ending it.
            If iVal = 100 Or Value < 0 Then

                'Value of 100 signals that the activity is done; Value less than zero signals the
                'activity is going to be interrupted, but we don't want to record the cancel flag.
                .Cursor = Cursors.Default
                .ProgressBar.Visible = False
                .StatusBarPanelText.Text = PrevStatusText

            ElseIf iVal = 0 Then

                'Value of 0 signals the activity is starting
                Cancelled = False
                ' KeyPreview lets the form see Escape before the focused control does, which
                ' KeyUp_Handler needs in order to set Cancelled.
                .KeyPreview = True
                RemoveHandler .KeyUp, AddressOf modCommon.KeyUp_Handler
                AddHandler .KeyUp, New System.Windows.Forms.KeyEventHandler(AddressOf modCommon.KeyUp_Handler)
                .Cursor = Cursors.WaitCursor
                ' Reading or writing a project sets the bar's Maximum to its point count.
                .ProgressBar.Maximum = 100
                .ProgressBar.Value = 0
                With .StatusBarPanelText
                    If StatusText <> "" Then
                        'Store the previous status text for later replacement
                        PrevStatusText = .Text
                        .Text = StatusText
                    End If
                End With
                .ProgressBar.Visible = True

            Else

                ' The bar is redrawn and DoEvents called only when the whole percentage changes,
                ' so there are at most about 100 pumps per activity. DoEvents is what lets the
                ' Escape key reach KeyUp_Handler while the caller's loop is busy.
                If iVal <> LastValue Then
                    'Value between 0 and 100 signals current progress
                    .ProgressBar.Value = iVal
                    If StatusText <> "" Then .StatusBarPanelText.Text = StatusText
                    Application.DoEvents()
                End If

                ' Cancellation is checked on every call, even when the percentage has not changed.
                ' It ends the activity the same way a finish does.
                If Cancelled Then
                    .Cursor = Cursors.Default
                    .ProgressBar.Visible = False
                    .StatusBarPanelText.Text = PrevStatusText
                    ' A False return tells the caller to stop. LastValue is left at the last drawn
                    ' percentage because the function exits before it is updated.
                    WriteProgress = False
                    Exit Function
                End If

            End If
        End With

        'Save the current value
        LastValue = iVal

    End Function

    ''' <summary>
    ''' The exception is shown, and the application keeps running once the box is closed.
    ''' </summary>
    Friend Sub OnThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        MessageBox.Show(e.Exception.ToString, "Unhanded Exception", MessageBoxButtons.OK, MessageBoxIcon.Stop)
    End Sub

    ''' <summary>
    ''' With no arguments, String.Format is skipped, so literal braces pass through unchanged. An
    ''' escaped backslash is held as a backtick while the codes are replaced. For example, "C:\\new"
    ''' becomes "C:`new", avoids the \n match, and ends as "C:\new". Any backtick already in the
    ''' text also comes out as a backslash.
    ''' </summary>
    Friend Function StringFormat(ByVal FormatString As String, ByVal ParamArray Arguments() As Object) As String

        'If no arguments are passed, don't bother with string.Format or it will throw an error
        If Arguments.Length = 0 Then
            StringFormat = FormatString
        Else
            StringFormat = String.Format(FormatString, Arguments)
        End If

        'Allow room for user-entered boldface and backslash codes by converting the escaped backslash to
        'an unused character, then restoring it at the end of the routine.
        StringFormat = StringFormat.Replace("\\", "`")

        'Replace \t and \n with actual tab and carriage return characters
        StringFormat = StringFormat.Replace("\n", vbCr). _
            Replace("\t", vbTab).Replace("\b", "•")

        'Return the original escaped backslash
        StringFormat = StringFormat.Replace("`", "\")

    End Function

    Friend Sub CheckRegistered()
        ' The setting is stored as the text of a Boolean and converted implicitly. Once it is
        ' True, the prompt no longer appears at startup.
        If GetSetting("LTBOD", "General", "IsRegistered", CStr(False)) = False Then HelpRegister()
    End Sub

    Friend Sub HelpRegister()

        Try

            Dim s As String = ""
            If GetSetting("LTBOD", "General", "IsRegistered", CStr(False)) Then
                s = "You can now update your software registration information."
            Else
                s = "It appears that this copy of the program has not yet been registered."
            End If
            Select Case MessageBox.Show(StringFormat("{0} Registration will help the developer know his audience " & _
                    "and provide a means to notify you of important software updates. Do you want to register at this " & _
                    "time?\n\n" & _
                    "\t\b Click 'Yes' to open your web browser to display a registration form which may be " & _
                    "filled out.\n" & _
                    "\t\b Click 'No' to skip registration at this time (you will be reminded again next " & _
                    "time you start the program).\n" & _
                    "\t\b Click 'Cancel' to bypass software registration permanently (you can later " & _
                    "register using the Help menu).", s), "Register Software", MessageBoxButtons.YesNoCancel, _
                    MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                Case DialogResult.Yes
                    Process.Start("http://registration.example/tinc?key=YOUR_FORM_KEY&formname=Register_Software")
                    ' The copy is marked registered as soon as the browser is launched, whether or
                    ' not the form is then submitted.
                    SaveSetting("LTBOD", "General", "IsRegistered", CStr(True))
                Case DialogResult.No
                    SaveSetting("LTBOD", "General", "IsRegistered", CStr(False))
                Case DialogResult.Cancel
                    ' Cancel also stores True, which stops the startup prompt. Registration stays
                    ' reachable from the Help menu.
                    SaveSetting("LTBOD", "General", "IsRegistered", CStr(True))
            End Select

        Catch ex As Exception
            ErrorMsg(, ex)
        End Try

    End Sub

    Public Sub SetDefaultProxy()

        ' This applies to every later WebRequest in the process. It uses the system proxy with the
        ' logged-on user's credentials.
        Dim prox As IWebProxy = WebRequest.GetSystemWebProxy
        prox.Credentials = CredentialCache.DefaultCredentials
        WebRequest.DefaultWebProxy = prox

    End Sub

    Friend Function TestNull(ByVal Value As Object, ByVal DefaultValue As Object) As Object
        ' DBNull, Nothing, an empty string, the default DateTime and a number equal to
        ' Single.MinValue all count as missing and yield DefaultValue. IsNumeric also accepts
        ' numeric strings, so "0" is returned as is.
        If IsDBNull(Value) OrElse IsNothing(Value) OrElse (TypeOf (Value) Is String AndAlso _
                String.IsNullOrEmpty(Value)) OrElse (TypeOf (Value) Is DateTime AndAlso _
                CDate(Value) = Nothing) OrElse (IsNumeric(Value) AndAlso Val(Value) = Single.MinValue) Then
            Return DefaultValue
        Else
            Return Value
        End If
    End Function
#End Region

#Region " Drawing Bicycle "

    ''' <summary>
    ''' This class maps between user coordinates and pixels inside clipRect. For example, a clip of
    ''' 0..200 pixels with a user range of 0..10 maps user 5 to pixel 100. A user top larger than
    ''' the user bottom flips the Y axis. With a top of 10 and a bottom of 0 over 100 pixels, y = 10
    ''' maps to 0 and y = 0 maps to 100.
    ''' </summary>
    <DebuggerStepThrough()> _
    Friend Class clsScaledPicture

        Private clipRect As Rectangle
        Private userRect As RectangleF

        ''' <summary>
        ''' Both rectangles stay empty until SetClip and SetUser are called. Until then, Single
        ''' division by the zero sizes yields NaN or Infinity rather than an error.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal clipLeft As Integer, ByVal clipTop As Integer, _
                ByVal clipRight As Integer, ByVal clipBottom As Integer)
            clipRect = New Rectangle(clipLeft, clipTop, _
                clipRight - clipLeft, clipBottom - clipTop)
            userRect = New RectangleF(clipRect.X, clipRect.Y, _
                clipRect.Width, clipRect.Height)
        End Sub

        ''' <summary>
        ''' With no user rectangle given, user units equal pixels and the mapping is the identity.
        ''' </summary>
        Public Sub New(ByVal clipRectangle As Rectangle)
            clipRect = clipRectangle
            userRect = New RectangleF(clipRect.X, clipRect.Y, _
                clipRect.Width, clipRect.Height)
        End Sub

        Public Sub New(ByVal clipLeft As Integer, ByVal clipTop As Integer, _
                ByVal clipRight As Integer, ByVal clipBottom As Integer, _
                ByVal userLeft As Single, ByVal userTop As Single, _
                ByVal userRight As Single, ByVal userBottom As Single)
            clipRect = New Rectangle(clipLeft, clipTop, _
                clipRight - clipLeft, clipBottom - clipTop)
            userRect = New RectangleF(userLeft, userTop, _
                userRight - userLeft, userBottom - userTop)
        End Sub

        Public Sub New(ByVal clipRectangle As Rectangle, _
                ByVal userRectangle As RectangleF)
            clipRect = clipRectangle
            userRect = userRectangle
        End Sub

        ' Set the clip rectangle.
        Public Sub SetClip(ByVal clipLeft As Integer, ByVal clipTop As Integer, _
                ByVal clipRight As Integer, ByVal clipBottom As Integer)
            clipRect = New Rectangle(clipLeft, clipTop, _
                clipRight - clipLeft, clipBottom - clipTop)
        End Sub

        Public Sub SetClip(ByVal clipRectangle As Rectangle)
            clipRect = clipRectangle
        End Sub

        ' Set the user rectangle.
        Public Sub SetUser(ByVal userLeft As Single, ByVal userTop As Single, _
                ByVal userRight As Single, ByVal userBottom As Single)
            userRect = New RectangleF(userLeft, userTop, _
                userRight - userLeft, userBottom - userTop)
        End Sub

        Public Sub SetUser(ByVal userRectangle As RectangleF)
            userRect = userRectangle
        End Sub

        ' Scale the indicated coordinate.
        Public Function ScaleX(ByVal X As Single, _
                Optional ByVal ScaleOption As ScaleUnits = ScaleUnits.UserToPixels) As Single
            Select Case ScaleOption
                Case ScaleUnits.UserToPixels
                    ScaleX = (X - userRect.Left) * clipRect.Width _
                        / userRect.Width + clipRect.Left
                Case ScaleUnits.PixelsToUser
                    ScaleX = (X - clipRect.Left) * userRect.Width _
                        / clipRect.Width + userRect.Left
            End Select
            Return ScaleX
        End Function

        Public Function ScaleY(ByVal Y As Single, _
                Optional ByVal ScaleOption As ScaleUnits = ScaleUnits.UserToPixels) As Single
            Select Case ScaleOption
                Case ScaleUnits.UserToPixels
                    ScaleY = (Y - userRect.Top) * clipRect.Height _
                        / userRect.Height + clipRect.Top
                Case ScaleUnits.PixelsToUser
                    ScaleY = (Y - clipRect.Top) * userRect.Height _
                        / clipRect.Height + userRect.Top
            End Select
            Return ScaleY
        End Function

        ' Scale the distance.
        Public Function ScaleDistX(ByVal X As Single, _
                Optional ByVal ScaleOption As ScaleUnits = ScaleUnits.UserToPixels) As Single
            Select Case ScaleOption
                Case ScaleUnits.UserToPixels
                    ' Distances are scaled without the origin offset. The sign follows the
                    ' direction of the rectangles, so a flipped axis gives a negative distance.
                    ScaleDistX = X * clipRect.Width / userRect.Width
                Case ScaleUnits.PixelsToUser
                    ScaleDistX = X * userRect.Width / clipRect.Width
            End Select
            Return ScaleDistX
        End Function

        Public Function ScaleDistY(ByVal Y As Single, _
                Optional ByVal ScaleOption As ScaleUnits = ScaleUnits.UserToPixels) As Single
            Select Case ScaleOption
                Case ScaleUnits.UserToPixels
                    ScaleDistY = Y * clipRect.Height / userRect.Height
                Case ScaleUnits.PixelsToUser
                    ScaleDistY = Y * userRect.Height / clipRect.Height
            End Select
            Return ScaleDistY
        End Function

        ' Scale the point.
        Public Function ScalePt(ByVal X As Single, ByVal Y As Single, _
                Optional ByVal ScaleOption As ScaleUnits = ScaleUnits.UserToPixels) As PointF
            Select Case ScaleOption
                Case ScaleUnits.UserToPixels
                    Return New PointF((X - userRect.Left) * clipRect.Width _
                        / userRect.Width + clipRect.Left, _
                        (Y - userRect.Top) * clipRect.Height _
                        / userRect.Height + clipRect.Top)
                Case ScaleUnits.PixelsToUser
                    Return New PointF((X - clipRect.Left) * userRect.Width _
                        / clipRect.Width + userRect.Left, _
                        (Y - clipRect.Top) * userRect.Height _
                        / clipRect.Height + userRect.Top)
            End Select
        End Function

        Public Function ScalePt(ByVal Pt As PointF, _
                Optional ByVal ScaleOption As ScaleUnits = ScaleUnits.UserToPixels) As PointF
            Return ScalePt(Pt.X, Pt.Y, ScaleOption)
        End Function

        ''' <summary>
        ''' Rectangle.Contains excludes the right and bottom edges.
        ''' </summary>
        Public Function IsInClipRect(ByVal XPixels As Integer, ByVal YPixels As Integer) As Boolean
            Return clipRect.Contains(XPixels, YPixels)
        End Function

        ' Values which specify how to convert user and pixel coordinates.
        Public Enum ScaleUnits
            UserToPixels
            PixelsToUser
        End Enum

    End Class

#End Region

End Module
