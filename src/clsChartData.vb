''' <summary>
''' One point of a chart series. A series' BindingX ("X") and Binding ("Y") name these properties,
''' and its DataSource is a List(Of clsChartData).
''' </summary>
Public Class clsChartData
    Public Property X As Double
    Public Property Y As Double
    Public Property Z As Double

    Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Me.X = X
        Me.Y = Y
        Me.Z = Z
    End Sub
End Class
