Imports System.Windows.Forms

''' <summary>
''' Answers the modal dialogs that the program opens while a test runs: a Windows Forms timer,
''' which ticks inside the modal loop, closes each message box with the given answer (and keeps
''' its text) and hands each other dialog to the test's own handler.
''' </summary>
Friend Module Dialogs
    Friend Messages As New List(Of String)
    Private Answer As DialogResult = DialogResult.OK
    Private OnDialog As Func(Of Form, Boolean)
    Private WithEvents Ticker As New Timer With {.Interval = 50}

    ''' <summary>
    ''' Runs the action; message boxes get Answer, other dialogs go to Handler (when it returns
    ''' True the dialog has been dealt with). Returns the texts of the message boxes seen.
    ''' </summary>
    Friend Function Answering(ByVal Answer As DialogResult, ByVal Action As Action, Optional ByVal Handler As Func(Of Form, Boolean) = Nothing) As List(Of String)
        Messages = New List(Of String)
        Dialogs.Answer = Answer
        OnDialog = Handler
        Ticker.Start()
        Try
            Action()
        Finally
            Ticker.Stop()
        End Try
        Return Messages
    End Function

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse Not f.Modal Then Continue For
            Dim textField = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If textField IsNot Nothing Then
                Messages.Add(CStr(textField.GetValue(f)))
                f.DialogResult = Answer
            ElseIf OnDialog IsNot Nothing AndAlso OnDialog(f) Then
            Else
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub
End Module
