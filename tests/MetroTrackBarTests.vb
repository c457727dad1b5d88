Imports MetroSuite

Public Class MetroTrackBarTests

    <Fact>
    Public Sub SoundFeaturesSetAndReadTheVolumeThroughWinmm()
        ' SoundFeatures is used through the class, without an instance; a volume of 30 must read
        ' back as exactly 30.
        MetroTrackBar.SoundFeatures.SetAppVolumeToValue(30)
        Assert.Equal(30, MetroTrackBar.SoundFeatures.GetAppVolume())
        Dim track As New MetroTrackBar()
        ' SetValueToAppVolume copies the current volume into the bar's Value.
        MetroTrackBar.SoundFeatures.SetValueToAppVolume(track)
        Assert.Equal(30, track.Value)
    End Sub

    <Fact>
    Public Sub ADragSetsTheValue()
        Dim track As New MetroTrackBar()
        ' A press at x = 50 followed by a move to x = 100 gives 50 in the default 0 to 100 range.
        Raise(track, "OnMouseDown", Mouse(50, 10))
        Raise(track, "OnMouseMove", Mouse(100, 10))
        Assert.Equal(50, track.Value)
        ' Moves past either end clamp the value to 0 and 100.
        Raise(track, "OnMouseMove", Mouse(-20, 10))
        Assert.Equal(0, track.Value)
        Raise(track, "OnMouseMove", Mouse(400, 10))
        Assert.Equal(100, track.Value)
        ' Once the button is released, moves leave Value alone.
        Raise(track, "OnMouseUp", Mouse(400, 10))
        Raise(track, "OnMouseMove", Mouse(100, 10))
        Assert.Equal(100, track.Value)
        ' At Value 100 the switch is drawn at the right end, so pixel (196, 10) is in SwitchColor.
        Assert.Equal(Argb(track.ColorScheme.SwitchColor), Argb(Snapshot(track).GetPixel(196, 10)))
    End Sub

    <Fact>
    Public Sub MinimumMaximumAndValueKeepEachOtherInRange()
        Dim track As New MetroTrackBar()
        ' A Value outside Minimum to Maximum is clamped to the nearer bound.
        track.Value = 150
        Assert.Equal(100, track.Value)
        track.Value = -5
        Assert.Equal(0, track.Value)
        ' Lowering Maximum below Minimum pulls Minimum and Value down with it, and raising Minimum
        ' above Maximum pushes Maximum and Value up.
        track.Maximum = -10
        Assert.Equal((-10, -10), (track.Minimum, track.Value))
        track.Minimum = 20
        Assert.Equal((20, 20), (track.Maximum, track.Value))
    End Sub

    <Fact>
    Public Sub FixedLayoutHoldsItsSizeAndFreeLayoutFillsTheHeight()
        Dim track As New MetroTrackBar()
        track.SwitchWidth = 20
        ' In the fixed layout, SwitchWidth stays 6 whatever is set.
        Assert.Equal(6, track.SwitchWidth)
        ' Near the top edge at x = 99, the fixed layout draws no switch, while the free layout
        ' below fills the height with it.
        Assert.NotEqual(Argb(track.ColorScheme.SwitchColor), Argb(Snapshot(track).GetPixel(99, 1)))

        track.UseFixedSize = False
        track.SwitchWidth = 20
        Assert.Equal(20, track.SwitchWidth)
        Assert.False(track.UseSwitchBorders)
        Assert.Equal(Argb(track.ColorScheme.SwitchColor), Argb(Snapshot(track).GetPixel(99, 1)))

        ' Turning the fixed layout back on from 350x40 keeps the width, sets the height to 20 and
        ' SwitchWidth back to 6.
        track.Size = New Size(350, 40)
        track.UseFixedSize = True
        Assert.Equal((New Size(350, 20), 6), (track.Size, track.SwitchWidth))

        track.Style = Style.Dark
        Assert.Equal(Color.FromArgb(51, 51, 51), track.ColorScheme.SwitchColor)
        Assert.False(track.UseSwitchBorders)
        track.ColorScheme.LeftColor = Color.Red
        ' The Costum style keeps a colour set by hand instead of replacing it.
        track.Style = Style.Costum
        Assert.Equal(Color.Red, track.ColorScheme.LeftColor)
    End Sub

End Class
