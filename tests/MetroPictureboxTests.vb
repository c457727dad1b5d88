Imports MetroSuite

Public Class MetroPictureboxTests

    ''' <summary>
    ''' Returns a size x size bitmap filled with a single colour, which makes the image easy to find
    ''' in snapshots.
    ''' </summary>
    Private Function Square(ByVal size As Integer, ByVal colour As Color) As Bitmap
        Dim bmp As New Bitmap(size, size)
        Using g = Graphics.FromImage(bmp)
            g.Clear(colour)
        End Using
        Return bmp
    End Function

    <Fact>
    Public Sub DrawsGlowImageCaptionStripAndBorders()
        ' DoGlowAnimation is off so the snapshot shows a fixed look, not a frame of the animation.
        Dim picture As New MetroPicturebox With {.Size = New Size(100, 100), .Image = Square(20, Color.Red), .DrawTextbox = True,
                                                 .Text = "Bild", .DrawBorders = True, .DoGlowAnimation = False, .BackColor = Color.White}
        picture.ColorScheme.TextboxColor = Color.Yellow
        Dim look = Snapshot(picture)
        ' (15, 15) lies on the image, (20, 60) on the yellow caption strip and (10, 40) on the
        ' image frame's border.
        Assert.Equal(Argb(Color.Red), Argb(look.GetPixel(15, 15)))
        Assert.Equal(Argb(Color.Yellow), Argb(look.GetPixel(20, 60)))
        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(look.GetPixel(10, 40)))
        ' The glow is darker at x 8, nearer the frame, than at the outer edge at x 1.
        Assert.True(look.GetPixel(8, 40).R < look.GetPixel(1, 40).R, "the glow darkens the edge")
    End Sub

    <Fact>
    Public Sub ImageModesPlaceTheImage()
        Dim picture As New MetroPicturebox With {.Size = New Size(100, 100), .Image = Square(20, Color.Red), .DoGlowAnimation = False}
        ' CenterImage places the 20-pixel image at (100 - 20) / 2 = 40 on both axes, so (50, 50)
        ' is red.
        picture.ImageMode = PictureBoxSizeMode.CenterImage
        Dim look = Snapshot(picture)
        Assert.Equal(New Point(40, 40), picture.ImageLocation)
        Assert.Equal(Argb(Color.Red), Argb(look.GetPixel(50, 50)))

        ' StretchImage puts the image at (10, 10) and stretches it far enough to cover (85, 85).
        picture.ImageMode = PictureBoxSizeMode.StretchImage
        look = Snapshot(picture)
        Assert.Equal(New Point(10, 10), picture.ImageLocation)
        Assert.Equal(Argb(Color.Red), Argb(look.GetPixel(85, 85)))

        ' Normal leaves the 20-pixel image at its own size, so (85, 85) is no longer covered.
        picture.ImageMode = PictureBoxSizeMode.Normal
        look = Snapshot(picture)
        Assert.NotEqual(Argb(Color.Red), Argb(look.GetPixel(85, 85)))

        ' Zoom fits a wide image into the frame with its proportions, and the control keeps its size.
        picture.Image = New Bitmap(Square(20, Color.Red), 40, 20)
        picture.ImageMode = PictureBoxSizeMode.Zoom
        look = Snapshot(picture)
        Assert.Equal(New Size(100, 100), picture.Size)
        Assert.Equal(Argb(Color.Red), Argb(look.GetPixel(50, 50)))
        Assert.NotEqual(Argb(Color.Red), Argb(look.GetPixel(50, 20)))
    End Sub

    <Fact>
    Public Sub SetImageEffectTurnsAndFlipsTheImageAsRotateFlipWould()
        ' Red left half, blue right half, a green corner at the top left.
        Dim source As New Bitmap(40, 20)
        Using g = Graphics.FromImage(source)
            g.FillRectangle(Brushes.Red, 0, 0, 20, 20)
            g.FillRectangle(Brushes.Blue, 20, 0, 20, 20)
            g.FillRectangle(Brushes.Lime, 0, 0, 8, 8)
        End Using
        ' SetImageEffect takes a file path, so the source is saved as a PNG first.
        Dim path = IO.Path.GetTempFileName() & ".png"
        source.Save(path, Imaging.ImageFormat.Png)

        ' Where the green corner ends up after each effect.
        For Each effect In {(MetroPicturebox.ImageEffects.Rotate90, New Size(20, 40), New Point(16, 3)),
                            (MetroPicturebox.ImageEffects.Rotate180, New Size(40, 20), New Point(36, 16)),
                            (MetroPicturebox.ImageEffects.Rotate270, New Size(20, 40), New Point(3, 36)),
                            (MetroPicturebox.ImageEffects.FlipHorizontally, New Size(40, 20), New Point(36, 3)),
                            (MetroPicturebox.ImageEffects.FlipVertically, New Size(40, 20), New Point(3, 16))}
            Dim picture As New MetroPicturebox()
            picture.SetImageEffect(path, effect.Item1)
            Dim actual = DirectCast(picture.Image, Bitmap)
            Assert.Equal(effect.Item2, actual.Size)
            ' Four points, each three pixels in from a corner, are checked; only the expected one
            ' may be Lime.
            For Each pt In {New Point(3, 3), New Point(actual.Width - 4, 3), New Point(3, actual.Height - 4), New Point(actual.Width - 4, actual.Height - 4)}
                Assert.Equal(pt = effect.Item3, Argb(actual.GetPixel(pt.X, pt.Y)) = Argb(Color.Lime))
            Next
        Next

        ' The mirror lies upside down in the band below the image, under the band's gradient.
        Dim reflected As New MetroPicturebox()
        ' Reflection returns a 40 x 120 band with the original at the top, so (3, 3) stays pure
        ' Lime.
        reflected.SetImageEffect(path, MetroPicturebox.ImageEffects.Reflection)
        Dim band = DirectCast(reflected.Image, Bitmap)
        Assert.Equal(New Size(40, 120), band.Size)
        Assert.Equal(Argb(Color.Lime), Argb(band.GetPixel(3, 3)))
        ' In the upside-down mirror the image's bottom row, which is red, comes first, and the
        ' green corner lands further down, faded by the gradient.
        Dim mirrored = band.GetPixel(3, 36), top = band.GetPixel(3, 23)
        Assert.True(mirrored.G > mirrored.R AndAlso mirrored.G > mirrored.B AndAlso Argb(mirrored) <> Argb(Color.Lime), "green near the band's bottom left")
        Assert.True(top.R > top.G, "red at the band's top left")
        ' The saved PNG is deleted once every effect has been checked.
        IO.File.Delete(path)
    End Sub

    <Fact>
    Public Sub HoverTakesTheAnimationColourAndTheGlowFadesIn()
        Dim picture As New MetroPicturebox With {.Size = New Size(100, 100), .UseHoverEffect = True}
        ' (50, 89) lies near the bottom edge, where the glow appears.
        Dim before = Snapshot(picture).GetPixel(50, 89)
        Raise(picture, "OnMouseEnter", EventArgs.Empty)
        ' The timer is stopped so the test drives the animation itself through Tick and the
        ' snapshot does not depend on timing.
        picture.StopTimer()
        Assert.Equal(picture.ColorScheme.GlowAnimationColor, picture.ColorScheme.BorderColor)
        Assert.Equal(picture.ColorScheme.GlowAnimationColor, picture.ForeColor)
        ' Forty ticks give the glow time to fade in fully.
        For i = 1 To 40
            picture.Tick()
        Next
        Dim after = Snapshot(picture).GetPixel(50, 89)
        Assert.True(after.B > after.R AndAlso Argb(after) <> Argb(before), "the glow shows in the animation colour")

        ' Leaving resets the border to grey and the text to black at once, without waiting for the
        ' animation.
        Raise(picture, "OnMouseLeave", EventArgs.Empty)
        picture.StopTimer()
        Assert.Equal(Color.FromArgb(98, 98, 98), picture.ColorScheme.BorderColor)
        Assert.Equal(Color.Black, picture.ForeColor)
    End Sub

End Class
