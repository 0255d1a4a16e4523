''' <summary>
''' Tells the handlers of MyFlexGrid's BeforeContextMenu and AfterContextMenu events which grid
''' menu item was chosen. A BeforeContextMenu handler sets Cancel to skip the built-in action.
''' </summary>
Public Class ContextMenuEventArgs
    Inherits EventArgs

    Public Enum ContextMenuTypeEnum
        None
        Cut
        Copy
        Paste
        Delete
        SelectAll
        Find
        Replace
        Fill
        Series
        Multiply
        Add
        AppendRows
        InsertRows
        DeleteRows
        Excel
        Print
        Graph
    End Enum

    Public Property ContextMenuType As ContextMenuTypeEnum
    Public Property Cancel As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal ContextMenuType As ContextMenuTypeEnum)
        Me.ContextMenuType = ContextMenuType
    End Sub
End Class
