''' <summary>
''' Fills the notes label on load with help text explaining the fix step and what a disabled fix
''' button means.
''' </summary>
Public Class frmFixAndFit

    ''' <summary>
    ''' VB string literals keep "\n" as two characters, so Replace turns each into a CRLF line
    ''' break.
    ''' </summary>
    Private Sub frmFixAndFit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblNotes.Text = ("This feature allows you to FIX the current curve fit and compute residuals for further analysis and curve fitting. For example, if you fit a curve to NBOD data, this will compute a new data series of residual BOD values equal to TBOD minus the current curve fit BOD estimate. The new residual series is displayed on the screen and it is ready to have another curve FIT to it." & _
                "\n\nClick the button below to select which component you want to fix. " & _
                "If the button is disabled, it means that there is no fitted curve available to fix for that component.").Replace("\n", vbCrLf)

    End Sub

End Class
