''' <summary>
''' Graph options form: ticking an axis check box disables that axis's min and max boxes, and the
''' defaults button resets the display list, both check boxes, the limits and the footnote.
''' </summary>
Public Class frmGraphOptions
    Private Sub chkX_CheckedChanged(sender As Object, e As EventArgs) Handles chkX.CheckedChanged
        txtMinX.Enabled = Not chkX.Checked
        txtMaxX.Enabled = Not chkX.Checked
    End Sub

    Private Sub chkY_CheckedChanged(sender As Object, e As EventArgs) Handles chkY.CheckedChanged
        txtMinY.Enabled = Not chkY.Checked
        txtMaxY.Enabled = Not chkY.Checked
    End Sub

    Private Sub btnDefaults_Click(sender As Object, e As EventArgs) Handles btnDefaults.Click
        For i = 0 To lstDisplay.Items.Count - 1
            ' Choose picks the i-th of six defaults, so only items 2 and 3 end up checked; past
            ' the sixth, Choose returns Nothing and CBool gives False.
            lstDisplay.SetItemCheckState(i, IIf(CBool(Choose(i + 1, False, False, True, True, False, False)), CheckState.Checked, CheckState.Unchecked))
        Next i
        ' If chkX was unchecked, this raises chkX_CheckedChanged, which disables the X limit
        ' boxes.
        chkX.Checked = 1
        txtMinX.Text = 0
        txtMaxX.Text = 0
        chkY.Checked = 1
        txtMinY.Text = 0
        txtMaxY.Text = 0
        txtFootnote.Text = ""
    End Sub
End Class
