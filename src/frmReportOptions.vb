''' <summary>
''' Lets the user choose report options: whether the four report heading lines follow the project
''' description, and whether to print a header and footer. Load reads the link flag from project
''' data and the print flags from saved settings, then fills the heading boxes. OK writes everything
''' back. The module flag records whether a heading was typed into, and this decides whether the
''' project is marked modified.
''' </summary>
Public Class frmReportOptions

    Private mHeaderEdited As Boolean

    Private Sub frmReportOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' done at runtime so that the text displays properly in Designer.
        lblNotes.Text = lblNotes.Text.Replace("\n", vbCrLf)

        chkLinkHeader.Checked = ThisProject.ProjectData.ReportHeadingLinked

        ' Setting Checked above raises CheckedChanged only when the value actually changes, so
        ' this call makes sure the boxes are filled either way.
        SetHeaders()

        Dim recall As Integer = GetSetting("LTBOD", "Reports", "Output", 0)
        ' Defaults to True when nothing has been saved yet.
        chkPrintHeader.Checked = GetSetting("LTBOD", "Reports", "Print Header", True)
        chkPrintFooter.Checked = GetSetting("LTBOD", "Reports", "Print Footer", True)
    End Sub

    Private Sub btnPageSetup_Click(sender As System.Object, e As System.EventArgs) Handles btnPageSetup.Click

        PageSetup()

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        SaveSettings()

    End Sub

    Private Sub SaveSettings()

        ThisProject.ProjectData.ReportHeadingLinked = chkLinkHeader.Checked

        If Not ThisProject.ProjectData.ReportHeadingLinked Then
            For i As Integer = 0 To 3
                ' Choose is 1-based, so i + 1 maps 0..3 to the boxes. For example, i = 2 gives
                ' txtHeader3.
                Dim tb As TextBox = Choose(i + 1, txtHeader1, txtHeader2, txtHeader3, txtHeader4)
                ThisProject.ProjectData.ReportHeading(i) = tb.Text
            Next
            ' Linked headings are never stored here, and the project counts as modified only after
            ' a keypress in a heading box.
            If mHeaderEdited Then ThisProject.ProjectData.Modified = True
        End If

        SaveSetting("LTBOD", "Reports", "Print Header", chkPrintHeader.Checked)
        SaveSetting("LTBOD", "Reports", "Print Footer", chkPrintFooter.Checked)
    End Sub


    ''' <summary>
    ''' One handler serves all four heading boxes.
    ''' </summary>
    Private Sub txtHeader1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHeader1.KeyPress, txtHeader2.KeyPress, txtHeader3.KeyPress, txtHeader4.KeyPress
        mHeaderEdited = True
    End Sub

    Private Sub chkLinkHeader_CheckedChanged(sender As Object, e As EventArgs) Handles chkLinkHeader.CheckedChanged
        SetHeaders()
    End Sub

    Private Sub SetHeaders()
        For i As Integer = 0 To 3
            Dim tb As TextBox = Choose(i + 1, txtHeader1, txtHeader2, txtHeader3, txtHeader4)
            ' Enabled also serves as the "unlinked" test below. Each toggle reloads the text from
            ' project data.
            tb.Enabled = Not chkLinkHeader.Checked
            If tb.Enabled Then
                tb.Text = ThisProject.ProjectData.ReportHeading(i)
            Else ' match the model version description if it is linked.
                tb.Text = ThisProject.ProjectData.Description(i)
            End If
        Next
    End Sub

End Class
