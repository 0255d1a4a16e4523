''' <summary>
''' Prepares a dialog for adding a test to the project. On load it fills the notes box with help
''' text and proposes a default test name, and toggling the time-series option enables the DST and
''' salinity checkboxes only while the standard option is checked.
''' </summary>
Public Class frmCreateTest

    ''' <summary>
    ''' Replace turns the literal backslash-n pairs, which VB does not treat as escapes, into CRLF
    ''' before String.Format puts NumProjects at {0}.
    ''' </summary>
    Private Sub frmCreateTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initial Notes Text Box
        txtNotes.Text = String.Format(("This allows you to add another test to the current project file, which currently contains {0} tests. It is usually convenient to store multiple long-term BOD tests in a single project file, but you can save tests in individual project files if you wish. You can choose to manually enter data into a lab test or import data from a text or Excel file at this time." & _
             "\n\nIf you later want to add more data to an existing test, just open the appropriate project file, select the desired test, and just type in the new data. You can also import additional data and append it to an existing test by selecting 'Lab Test | Import Lab Test Data'." & _
             "\n\nNote that you can also add and save tests to other LtBod project files ('Lab Test | Add...' and 'Save...')").Replace("\n", vbCrLf), NumProjects)

        txtName.Text = "New Test"

    End Sub

    Private Sub optTimeSeries_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTimeSeries.CheckedChanged

        ' Both checkboxes follow optStandard rather than the control that changed.
        chkDST.Enabled = optStandard.Checked
        chkSalinity.Enabled = optStandard.Checked

    End Sub


End Class
