' Constructs the report form via InitializeComponent and, when disposed, frees its components
' container before the base form's own cleanup.
Imports C1.Win.Chart
Imports C1.Win.Chart.Annotation

Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    Dim SelectedSeriesIndex As Integer = -1
    Dim SelectedPointIndex As Integer = -1
    Dim Dragging As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is freed only on explicit disposal; a finalizer call skips the managed
        ' objects.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
