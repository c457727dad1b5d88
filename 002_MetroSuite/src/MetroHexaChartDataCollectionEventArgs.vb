''' <summary>
''' Carries the data set that a MetroHexaChartDataCollection adds or removes.
''' </summary>
Public Class MetroHexaChartDataCollectionEventArgs
    Inherits EventArgs

    Public ReadOnly Property Item As MetroHexaChartData

    Public Sub New(ByVal item As MetroHexaChartData)
        Me.Item = item
    End Sub

End Class
