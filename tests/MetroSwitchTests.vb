Imports MetroSuite

Public Class MetroSwitchTests

    ''' <summary>
    ''' Subscribes to the shared StatusChanged event, presses the switch the given number of times
    ''' and returns the positions reported for this switch alone, in order.
    ''' </summary>
    Private Function ClickAndWatch(ByVal switch As MetroSwitch, ByVal clicks As Integer) As List(Of MetroSwitchEventArgs.EventResult)
        Dim seen As New List(Of MetroSwitchEventArgs.EventResult)
        ' The sender check keeps events from other switches out of the list.
        Dim handler As MetroSwitch.StatusChangedEventHandler = Sub(sender, e) If sender Is switch Then seen.Add(e.Result)
        AddHandler MetroSwitch.StatusChanged, handler
        For i = 1 To clicks
            Raise(switch, "OnMouseDown", Mouse(5, 5))
        Next
        ' The handler is removed before returning, so later clicks and other tests are not
        ' recorded.
        RemoveHandler MetroSwitch.StatusChanged, handler
        Return seen
    End Function

    <Fact>
    Public Sub AClickRaisesStatusChangedWithTheNewPosition()
        Dim switch As New MetroSwitch With {.Size = New Size(90, 30)}
        ' A first click from the starting Left position moves to Middle.
        Assert.Equal(New MetroSwitchEventArgs.EventResult() {MetroSwitchEventArgs.EventResult.Middle}, ClickAndWatch(switch, 1).ToArray())
        Assert.Equal(MetroSwitch.CurrentStatus.Middle, switch.Status)
        ' At Middle the knob sits at the centre, (45, 15).
        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(Snapshot(switch).GetPixel(45, 15)))
    End Sub

    <Fact>
    Public Sub ClicksCycleThroughThreePositionsOrTwoWithoutTheMiddle()
        Dim switch As New MetroSwitch With {.Size = New Size(90, 30)}
        ' With the middle position on, clicks cycle Middle, Right, Left.
        Assert.Equal(New MetroSwitchEventArgs.EventResult() {MetroSwitchEventArgs.EventResult.Middle, MetroSwitchEventArgs.EventResult.Right, MetroSwitchEventArgs.EventResult.Left},
                     ClickAndWatch(switch, 3).ToArray())

        switch.UseMiddleStatus = False
        ' Without the middle position, clicks alternate between Right and Left, starting from
        ' Left.
        Assert.Equal(New MetroSwitchEventArgs.EventResult() {MetroSwitchEventArgs.EventResult.Right, MetroSwitchEventArgs.EventResult.Left}, ClickAndWatch(switch, 2).ToArray())

        switch.MoveOnClick = False
        ' With MoveOnClick off, a click raises nothing and the switch stays at Left.
        Assert.Empty(ClickAndWatch(switch, 1))
        Assert.Equal(MetroSwitch.CurrentStatus.Left, switch.Status)
    End Sub

    <Fact>
    Public Sub ItsKnobAndTrackAreDrawnInItsStyle()
        Dim switch As New MetroSwitch With {.Size = New Size(90, 30), .Style = Design.Style.Dark}
        Dim left = Snapshot(switch)
        ' On the left the knob covers (6, 15) while (60, 15) shows the Dark track; at Right the
        ' two swap sides.
        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(left.GetPixel(6, 15)))
        Assert.Equal(Argb(Color.FromArgb(40, 40, 40)), Argb(left.GetPixel(60, 15)))
        switch.Status = MetroSwitch.CurrentStatus.Right
        Dim right = Snapshot(switch)
        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(right.GetPixel(83, 15)))
        Assert.Equal(Argb(Color.FromArgb(40, 40, 40)), Argb(right.GetPixel(30, 15)))
    End Sub

End Class
