''' <summary>
''' Chooses what an output covers (frmMain.Output, frmReport.Output). The caller sets OutputTo,
''' IsGrid and TabName before ShowDialog; Cancel means no output. The choices are
''' optThisGrid, which is "This grid only" when IsGrid and otherwise "This tab (TabName)";
''' optThisTab, "This tab (TabName)", shown only when IsGrid; and optAllTabs, "All tabs", with
''' chkAllGraphs to take the graphs along.
''' </summary>
Public Class frmPrintOptions

    Friend Property OutputTo As enumOutput = enumOutput.outputPreview
    Friend Property IsGrid As Boolean
    Friend Property TabName As String = ""

    Private Sub frmPrintOptions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Select Case OutputTo
            Case enumOutput.outputPreview : Me.Text = "Print Preview"
            Case enumOutput.outputPrint : Me.Text = "Print"
            Case enumOutput.outputExcel : Me.Text = "Send to Excel"
            Case enumOutput.outputFile : Me.Text = "Send to Text File"
            Case Else : Me.Text = "Output"
        End Select
        Dim ThisTab As String = "This &tab (" & Trim(TabName) & ")"
        optThisTab.Visible = IsGrid
        optThisTab.Text = ThisTab
        optThisGrid.Text = If(IsGrid, "This &grid only", ThisTab)
        If IsGrid Then optThisTab.Checked = True Else optThisGrid.Checked = True
        ' Graphs are images, which a text file can't hold.
        chkAllGraphs.Checked = OutputTo <> enumOutput.outputFile
        chkAllGraphs.Enabled = optAllTabs.Checked
    End Sub

    Private Sub optAllTabs_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optAllTabs.CheckedChanged
        chkAllGraphs.Enabled = optAllTabs.Checked
    End Sub

End Class
