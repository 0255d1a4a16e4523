''' <summary>
''' Help > About LtBod... (modLtBod.HelpMenu): the program's name, version and date from modLtBod's
''' VERSION and VERSION_DATE constants, and an OK button.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblVersion.Text = String.Format("Version {0}   ({1})", VERSION, VERSION_DATE)
    End Sub

End Class
