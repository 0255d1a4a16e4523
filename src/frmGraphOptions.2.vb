''' <summary>
''' Keeps the graph options form consistent: checking an axis box disables that axis's min and max
''' text boxes, and the defaults button resets the display list, both axis settings and the
''' footnote.
''' </summary>
Public Class frmGraphOptions

    Private Sub chkX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkX.CheckedChanged
        txtMinX.Enabled = Not chkX.Checked
        txtMaxX.Enabled = Not chkX.Checked
    End Sub

    Private Sub chkY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkY.CheckedChanged
        txtMinY.Enabled = Not chkY.Checked
        txtMaxY.Enabled = Not chkY.Checked
    End Sub

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        Dim i As Int16
        For i = 0 To lstDisplay.Items.Count - 1
            ' Choose picks by position, so only the third and fourth list items end up checked.
            ' For example, i = 2 gives Choose(3, …) = True, which becomes Checked.
            lstDisplay.SetItemCheckState(i, IIf(Choose((i + 1), False, False, True, True, False, False), Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked))
        Next i
        ' Setting the box raises CheckedChanged when its value changes, which disables txtMinX and
        ' txtMaxX. The zeros below are then stored but not editable.
        chkX.Checked = True
        txtMinX.Text = 0
        txtMaxX.Text = 0
        chkY.Checked = True
        txtMinY.Text = 0
        txtMaxY.Text = 0
        txtFootnote.Text = ""
    End Sub

End Class
