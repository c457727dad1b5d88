Imports MetroSuite

Public Class MetroButtonTests

    <Fact>
    Public Sub PaintsFillBorderAndTextAndItsHoverAndPressedLooks()
        Dim button As New MetroButton With {.Text = "OK"}
        ' A distinct hover fill makes the hover snapshot tell apart from the White normal fill.
        button.ColorScheme.HoverFillColor = Color.Yellow

        Dim normal = Snapshot(button)
        ' Pixel (3, 3) lies inside the fill and (0, 0) on the border, so one snapshot checks both.
        Assert.Equal(Argb(Color.White), Argb(normal.GetPixel(3, 3)))
        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(normal.GetPixel(0, 0)))
        Assert.True(Darkest(normal) < 100, "the text is drawn in black")

        Raise(button, "OnMouseEnter", EventArgs.Empty)
        Dim hover = Snapshot(button)
        Assert.Equal(Argb(Color.Yellow), Argb(hover.GetPixel(3, 3)))
        Assert.Equal(Argb(Color.FromArgb(0, 164, 240)), Argb(hover.GetPixel(0, 0)))

        ' The press follows the hover, so the pressed fill has to replace the hover fill, and the
        ' text turns White for contrast.
        Raise(button, "OnMouseDown", Mouse(3, 3))
        Dim pressed = Snapshot(button)
        Assert.Equal(Argb(Color.FromArgb(101, 101, 101)), Argb(pressed.GetPixel(3, 3)))
        Assert.Equal(Color.White, button.ForeColor)
    End Sub

    ''' <summary>
    ''' Returns the lowest red value along the middle row, skipping two pixels at each side so the
    ''' border is not counted; it stays 255 if the bitmap is under five pixels wide, because the
    ''' loop then never runs.
    ''' </summary>
    Private Function Darkest(ByVal bmp As Bitmap) As Integer
        Dim least = 255
        For x = 2 To bmp.Width - 3
            least = Math.Min(least, CInt(bmp.GetPixel(x, bmp.Height \ 2).R))
        Next
        Return least
    End Function

    <Fact>
    Public Sub LightAndDarkRecolourItWhileOtherStylesKeepItsColours()
        Dim button As New MetroButton()
        button.Style = Design.Style.Dark
        Assert.Equal(Argb(Color.FromArgb(40, 40, 40)), Argb(button.ColorScheme.FillColor))
        Assert.Equal(Argb(Color.FromArgb(153, 153, 153)), Argb(button.ForeColor))

        ' A fill set by hand survives a switch to Green, because only Light and Dark overwrite the
        ' colour scheme.
        button.ColorScheme.FillColor = Color.Green
        button.Style = Design.Style.Green
        Assert.Equal(Color.Green, button.ColorScheme.FillColor)

        button.Style = Design.Style.Light
        Assert.Equal(Color.White, button.ColorScheme.FillColor)
        Assert.Equal(Color.Black, button.ForeColor)
    End Sub

End Class
