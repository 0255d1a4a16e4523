''' <summary>
''' A dialog that lists each project as its 1-based number and name, in one of two modes chosen by
''' Reorder when it loads. In reorder mode a single entry moves one place at a time via the Move
''' buttons. Otherwise several entries can be selected, the buttons are hidden, the form narrows to
''' the list, and a double-click closes it with OK.
''' </summary>
Public Class frmVersions
    Friend Reorder As Boolean

    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click, btnMoveDown.Click
        ' Direction comes from the button caption: text ending in "Up" moves up, and any other
        ' caption moves down.
        If CType(sender, Button).Text Like "*Up" Then
            MoveIt(-1)
        Else
            MoveIt(+1)
        End If
    End Sub

    Private Sub MoveIt(ByVal UpDown As Integer)
        With lstVersions
            If .SelectedItems.Count = 1 Then
                ' At either end the target falls outside the list, so nothing changes.
                Dim index As Integer = .SelectedIndex + UpDown
                If index >= 0 And index <= .Items.Count - 1 Then
                    Dim it As String = CStr(.SelectedItem)
                    .Items.RemoveAt(.SelectedIndex)
                    .Items.Insert(index, it)
                    ' Reselecting keeps repeated clicks moving the same entry.
                    .SelectedIndex = index
                End If
            End If
        End With
    End Sub

    Private Sub frmVersions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With lstVersions
            For i As Integer = 0 To NumProjects - 1
                .Items.Add(CStr(i + 1) & ". " & Project(i).ProjectData.Name)
            Next
            If Reorder Then
                lblInstructions.Text = "Reorder your entries by selecting one and then clicking the 'Move Up' and 'Move Down' buttons."
                .SelectionMode = SelectionMode.One
            Else
                lblInstructions.Text = "Select the desired entry or entries in the list below; use the Cntl and Shift keys when clicking to select multiple items."
                .SelectionMode = SelectionMode.MultiExtended
                btnMoveUp.Visible = False
                btnMoveDown.Visible = False
                ' The client width becomes the list width plus an equal margin on both sides.
                Me.ClientSize = New Size(.Width + .Left * 2, Me.ClientSize.Height)
            End If
        End With
    End Sub

    Private Sub lstVersions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstVersions.DoubleClick
        If Not Reorder Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
