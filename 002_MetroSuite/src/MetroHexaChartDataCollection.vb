Imports System.Collections.ObjectModel



''' <summary>
''' Raises ItemRemoving before an entry leaves and ItemAdded after one enters, for Add, Insert,
''' Remove, indexer set and Clear.
''' </summary>
Public Class MetroHexaChartDataCollection
    Inherits Collection(Of MetroHexaChartData)

    Public Event ItemAdded As EventHandler(Of MetroHexaChartDataCollectionEventArgs)

    Public Event ItemRemoving As EventHandler(Of MetroHexaChartDataCollectionEventArgs)

    ''' <summary>
    ''' An empty collection clears without raising events. Handlers run inside the For Each, so
    ''' they must not change the collection.
    ''' </summary>
    Protected Overrides Sub ClearItems()
        'loop throught the collection and fire an itemremoving event foreach item
        For Each item As MetroHexaChartData In Me
            RaiseEvent ItemRemoving(Me, New MetroHexaChartDataCollectionEventArgs(item))
        Next
        'clear the collection
        MyBase.ClearItems()
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As MetroHexaChartData)
        ' Inserted first, so ItemAdded handlers already find the item in the collection.
        MyBase.InsertItem(index, item)
        'fire added event
        RaiseEvent ItemAdded(Me, New MetroHexaChartDataCollectionEventArgs(item))
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        'fire removing event before item is actually removed
        RaiseEvent ItemRemoving(Me, New MetroHexaChartDataCollectionEventArgs(Me(index)))
        MyBase.RemoveItem(index)
    End Sub

    ''' <summary>
    ''' A replacement is reported as removal of the old entry, then addition of the new one.
    ''' </summary>
    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As MetroHexaChartData)
        'fire removing event before item is actually removed
        RaiseEvent ItemRemoving(Me, New MetroHexaChartDataCollectionEventArgs(Me(index)))
        MyBase.SetItem(index, item)
        'fire added event
        RaiseEvent ItemAdded(Me, New MetroHexaChartDataCollectionEventArgs(item))
    End Sub


End Class
