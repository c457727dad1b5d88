Imports MetroSuite

Public Class SeparatorTests

    <Fact>
    Public Sub DrawsATwoToneLineHeldAtTwoPixels()
        Dim line As New Separator With {.Width = 200}
        ' A horizontal line holds its height at 2, whatever is set.
        line.Height = 10
        Assert.Equal(2, line.Height)
        Dim look = Snapshot(line)
        ' The default style draws a gray top row over a white bottom row.
        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(look.GetPixel(50, 0)))
        Assert.Equal(Argb(Color.White), Argb(look.GetPixel(50, 1)))

        line.Style = eStyle.Dark
        look = Snapshot(line)
        ' The Dark style draws 51, 51, 51 over 98, 98, 98.
        Assert.Equal(Argb(Color.FromArgb(51, 51, 51)), Argb(look.GetPixel(50, 0)))
        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(look.GetPixel(50, 1)))
    End Sub

    <Fact>
    Public Sub OrientationSwapsLengthAndThickness()
        Dim line As New Separator With {.Width = 200}
        ' Turning vertical swaps length and thickness, so 200x2 becomes 2x200.
        line.Orientation = Separator.enmOrientation.Vertical
        Assert.Equal(New Size(2, 200), line.Size)
        line.Width = 30
        ' A vertical line holds its width at 2 instead of its height.
        Assert.Equal(2, line.Width)
        Dim look = Snapshot(line)
        ' The two tones now run by column: gray at x = 0, white at x = 1.
        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(look.GetPixel(0, 50)))
        Assert.Equal(Argb(Color.White), Argb(look.GetPixel(1, 50)))
        line.Orientation = Separator.enmOrientation.Horizontal
        Assert.Equal(New Size(200, 2), line.Size)
        ' Setting the orientation it already has leaves the size as it is.
        line.Orientation = Separator.enmOrientation.Horizontal
        Assert.Equal(New Size(200, 2), line.Size)
    End Sub

End Class
