''' <summary>
''' Explains how fixing the current curve fit turns TBOD minus the fitted estimate into a new
''' residual series that can be fitted again; its load handler fills the notes label with that
''' explanation.
''' </summary>
Public Class frmFixAndFit

    Private Sub frmFixAndFit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Visual Basic string literals have no escape sequences, so each \n is two ordinary
        ' characters; Replace swaps them for ControlChars.CrLf so the label shows paragraph
        ' breaks.
        Me.lblNotes.Text = ("This feature allows you to FIX the current curve fit and compute " & _
                                "residuals for further analysis and curve fitting. For example, if you fit " & _
                                "a curve to NBOD data, this will compute a new data series of residual BOD " & _
                                "values equal to TBOD minus the current curve fit BOD estimate. The new " & _
                                "residual series is displayed on the screen and it is ready to have " & _
                                "another curve FIT to it.\n\n" & _
                                "Click the button below to select which component you want to fix. If the " & _
                                "button is disabled, it means that there is no fitted curve available to " & _
                                "fix for that component.").Replace("\n", ControlChars.CrLf)

    End Sub

End Class
