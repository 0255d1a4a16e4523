''' <summary>
''' Splash form whose constructor only runs the designer-generated initialization.
''' </summary>
Public Class frmSplash

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
