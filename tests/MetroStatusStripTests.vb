Imports MetroSuite

Public Class MetroStatusStripTests

    <Fact>
    Public Sub ItsAccentFollowsStatusAndStyle()
        Dim strip As New MetroStatusStrip()
        ' Each status must paint its own accent, which is checked at (5, 5).
        For Each status In {(MetroStatusStrip.CurrentStatus.Busy, Color.FromArgb(202, 81, 0)),
                            (MetroStatusStrip.CurrentStatus.Finished, Color.FromArgb(104, 33, 122)),
                            (MetroStatusStrip.CurrentStatus.Normal, Color.FromArgb(0, 164, 240))}
            strip.Status = status.Item1
            Assert.Equal(Argb(status.Item2), Argb(Snapshot(strip).GetPixel(5, 5)))
        Next

        ' Dark changes the text colour, but Busy keeps its own accent.
        strip.Style = Design.Style.Dark
        Assert.Equal(SystemColors.ControlDark, strip.ForeColor)
        strip.Status = MetroStatusStrip.CurrentStatus.Busy
        Assert.Equal(Argb(Color.FromArgb(202, 81, 0)), Argb(Snapshot(strip).GetPixel(5, 5)))

        ' Only Custom status together with Custom style uses the AccentColor set by hand.
        strip.AccentColor = Color.Red
        strip.Status = MetroStatusStrip.CurrentStatus.Custom
        strip.Style = Design.Style.Custom
        Assert.Equal(Argb(Color.Red), Argb(Snapshot(strip).GetPixel(5, 5)))
    End Sub

End Class
