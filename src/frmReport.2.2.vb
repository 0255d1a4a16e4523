Imports C1.Win.C1FlexGrid
Partial Public Class frmReport
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    ''' <summary>
    ''' InitializeComponent must run before any control field is used; assigning the WithEvents
    ''' fields there is what attaches their Handles clauses.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only dispose managed components on an explicit Dispose; components stays Nothing when
        ' the designer created none.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always runs so the base form releases its controls and window handle.
        MyBase.Dispose(disposing)
    End Sub

End Class
