Imports MetroSuite

Public Class MetroHexaChartTests

    ''' <summary>
    ''' A default 125 x 160 chart: centre (60, 60), top corner (60, 10), legend from y 120.
    ''' </summary>
    Private Function ChartWithHalfValues() As MetroHexaChart
        ' Data points and the shadow are turned off so that pixels can be compared exactly against
        ' flat colours.
        Dim chart As New MetroHexaChart With {.DrawDataPoints = False, .DrawDataShadow = False}
        ' All six values are 50, so the data hexagon's top corner lies halfway between the centre
        ' at y 60 and the structure's top corner at y 10, which is y 35.
        chart.Data.Add(New MetroHexaChartData With {.Name = "A", .Description = "Erster", .Values = {50, 50, 50, 50, 50, 50},
                                                    .FillColor = Color.Red, .BorderColor = Color.Blue})
        Return chart
    End Function

    <Fact>
    Public Sub DrawsItsHexagonStructureDataAndLegend()
        Dim chart = ChartWithHalfValues()
        Dim look = Snapshot(chart)
        ' (60, 11) is on the structure line just below the top corner, and (60, 22) is inside the
        ' structure's fill.
        Assert.Equal(Argb(Color.FromArgb(200, 200, 200)), Argb(look.GetPixel(60, 11)))
        Assert.Equal(Argb(Color.FromArgb(240, 240, 240)), Argb(look.GetPixel(60, 22)))
        Assert.Equal(Argb(Color.Blue), Argb(look.GetPixel(60, 35)))
        ' (69, 45) falls inside the data hexagon and (75, 30) outside it, so only the first is
        ' red.
        Assert.Equal(Argb(Color.Red), Argb(look.GetPixel(69, 45)))
        Assert.NotEqual(Argb(Color.Red), Argb(look.GetPixel(75, 30)))
        ' x 13 at the middle of the first legend row hits the entry's marker, drawn in its border
        ' colour.
        Assert.Equal(Argb(Color.Blue), Argb(look.GetPixel(13, 120 + chart.Font.Height \ 2)))

        ' Without the filled data the same inside point loses its red.
        chart.DrawFilledData = False
        Assert.NotEqual(Argb(Color.Red), Argb(Snapshot(chart).GetPixel(69, 45)))
    End Sub

    <Fact>
    Public Sub AMouseMoveOverThePaintedChartShowsItsTooltipsWithoutThrowing()
        Dim chart = ChartWithHalfValues()
        Dim form As New Form()
        form.Controls.Add(chart)
        form.Show()
        ' Refresh paints the chart before the mouse moves, since the tooltip lookup runs against
        ' the painted chart.
        chart.Refresh()
        ' The three moves hit the top corner, the legend row and the centre; the test passes if
        ' none of them throws.
        Raise(chart, "OnMouseMove", Mouse(60, 3))
        Raise(chart, "OnMouseMove", Mouse(40, 120 + chart.Font.Height \ 2))
        Raise(chart, "OnMouseMove", Mouse(60, 60))
        form.Close()
    End Sub

    <Fact>
    Public Sub AChangeToDataRepaintsIt()
        Dim chart = ChartWithHalfValues()
        Dim repaints = 0
        AddHandler chart.Invalidated, Sub() repaints += 1
        Dim form As New Form()
        form.Controls.Add(chart)
        form.Show()
        ' The count is reset after Show, so only the invalidations caused by the data changes are
        ' counted.
        repaints = 0
        chart.Data.Add(New MetroHexaChartData())
        ' Each change to Data invalidates the chart exactly once.
        Assert.Equal(1, repaints)
        chart.Data.RemoveAt(0)
        Assert.Equal(2, repaints)
        form.Close()
    End Sub

    <Fact>
    Public Sub TheDataCollectionReportsEachItemAddedAndRemoved()
        Dim data As New MetroHexaChartDataCollection()
        Dim added As New List(Of MetroHexaChartData), removing As New List(Of MetroHexaChartData)
        AddHandler data.ItemAdded, Sub(sender, e) added.Add(e.Item)
        AddHandler data.ItemRemoving, Sub(sender, e)
                                          ' ItemRemoving is raised while the item is still in the
                                          ' collection.
                                          Assert.Contains(e.Item, data)
                                          removing.Add(e.Item)
                                      End Sub
        Dim first As New MetroHexaChartData(), second As New MetroHexaChartData()
        data.Add(first)
        data.Add(second)
        data.Remove(first)
        ' Clear reports only second, because first was already removed.
        data.Clear()
        Assert.Equal({first, second}, added)
        Assert.Equal({first, second}, removing)
    End Sub

End Class
