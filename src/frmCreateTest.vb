''' <summary>
''' Sets up the dialog for adding a test to the current project. On load, it fills the notes box
''' with guidance that reports the project's test count from modLtBod.NumProjects and defaults the
''' test name. It also keeps the DST and salinity options enabled only while the standard option is
''' checked.
''' </summary>
Public Class frmCreateTest

    Private Sub frmCreateTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        ' Visual Basic literals treat \n as two plain characters, so Replace first turns each one
        ' into CrLf; String.Format then puts modLtBod.NumProjects into the {0} placeholder.
        Me.txtNotes.Text = String.Format(("This allows you to add another test to the current project file, " & _
                                "which currently contains {0} tests. It is usually convenient to store " & _
                                "multiple long-term BOD tests in a single project file, but you can save " & _
                                "tests in individual project files if you wish. You can choose to " & _
                                "manually enter data into a lab test or import data from a text or Excel " & _
                                "file at this time.\n\nIf you later want to add more data to an " & _
                                "existing test, just open the appropriate project file, select the " & _
                                "desired test, and just type in the new data. You can also import " & _
                                "additional data and append it to an existing test by selecting 'Lab Test " & _
                                "| Import Lab Test Data'.\n\nNote that you can also add and save tests to " & _
                                "other LtBod project files ('Lab Test | Add...' and 'Save...')").Replace("\n", ControlChars.CrLf), _
                                modLtBod.NumProjects)

        Me.txtName.Text = "New Test"

    End Sub

    Private Sub optTimeSeries_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles optTimeSeries.CheckedChanged

        ' This runs only when optTimeSeries changes state, yet both check boxes follow
        ' optStandard. When optStandard is unchecked, DST and salinity are both disabled.
        Me.chkDST.Enabled = Me.optStandard.Checked
        Me.chkSalinity.Enabled = Me.optStandard.Checked

    End Sub
End Class
