Imports MetroSuite

''' <summary>
''' At 48 x 48 the 24-unit square is scaled by 2: the circle's top is at (23, 2), and the arrow's
''' upper arm crosses y 18 at x 20 when it points left and at x 26 when it points right.
''' </summary>
Public Class MetroNavigationButtonTests

    <Fact>
    Public Sub NormalHoverPressedAndDisabledLooksDifferWhereTheCircleIs()
        ' At 48 x 48 the coordinates given in the class summary apply.
        Dim button As New MetroNavigationButton With {.Size = New Size(48, 48)}
        Dim normal = Snapshot(button).GetPixel(23, 2)
        Raise(button, "OnMouseEnter", EventArgs.Empty)
        Dim hover = Snapshot(button).GetPixel(23, 2)
        ' The press follows the hover, so the pressed colour must replace the hover colour.
        Raise(button, "OnMouseDown", Mouse(24, 24))
        Dim pressed = Snapshot(button).GetPixel(23, 2)
        ' Disabling after the press must still switch to the disabled colour.
        button.Enabled = False
        Dim disabled = Snapshot(button).GetPixel(23, 2)

        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(normal))
        Assert.Equal(Argb(Color.FromArgb(0, 164, 240)), Argb(hover))
        Assert.Equal(Argb(Color.FromArgb(54, 116, 178)), Argb(pressed))
        Assert.Equal(Argb(Color.FromArgb(200, 200, 200)), Argb(disabled))
    End Sub

    <Fact>
    Public Sub RightMirrorsTheArrowAndRaisesArrowDirectionChangedOnce()
        Dim button As New MetroNavigationButton With {.Size = New Size(48, 48)}
        Dim changes = 0
        ' Counting the events shows that setting the same direction twice raises the event only
        ' once.
        AddHandler button.ArrowDirectionChanged, Sub() changes += 1
        Dim left = Snapshot(button)
        button.ArrowDirection = ArrowDirection.Right
        button.ArrowDirection = ArrowDirection.Right
        Dim right = Snapshot(button)

        Assert.Equal(1, changes)
        ' A dark pixel at x 20 and a light one at x 26 mark a left arrow; Right swaps them.
        Assert.True(left.GetPixel(20, 18).R < 150)
        Assert.True(left.GetPixel(26, 18).R > 200)
        Assert.True(right.GetPixel(26, 18).R < 150)
        Assert.True(right.GetPixel(20, 18).R > 200)
    End Sub

    <Fact>
    Public Sub AccentColorSetsThePressedShadeAndStyleBlueItsColours()
        Dim button As New MetroNavigationButton()
        button.ColorScheme.AccentColor = Color.FromArgb(0, 164, 240)
        ' PressedColor follows the accent colour set last, not the first one.
        button.ColorScheme.AccentColor = Color.FromArgb(20, 200, 100)
        Assert.Equal(Color.FromArgb(30, 150, 50), button.ColorScheme.PressedColor)

        ' Style Blue replaces both the accent and the pressed colour, whatever was set before.
        button.Style = Design.Style.Blue
        Assert.Equal(Color.FromArgb(0, 122, 204), button.ColorScheme.AccentColor)
        Assert.Equal(Color.FromArgb(54, 116, 178), button.ColorScheme.PressedColor)
    End Sub

End Class
