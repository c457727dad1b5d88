Imports MetroSuite

Public Class MetroComboBoxTests

    ''' <summary>
    ''' The box as its OnPaint draws it.
    ''' </summary>
    Private Function PaintBox(ByVal combo As MetroComboBox) As Bitmap
        ' The bitmap has the control's size, and raising OnPaint on it captures the box without
        ' any window being shown.
        Dim bmp As New Bitmap(combo.Width, combo.Height)
        Using g = Graphics.FromImage(bmp)
            Raise(combo, "OnPaint", New PaintEventArgs(g, combo.ClientRectangle))
        End Using
        Return bmp
    End Function

    <Fact>
    Public Sub APressTogglesExpandedAndRaisesExpandedChanged()
        Dim combo As New MetroComboBox()
        Dim raised As New List(Of Boolean)
        ' The handler takes the new expanded state as a Boolean, so the list records each open and
        ' each close in order.
        AddHandler combo.ExpandedChanged, Sub(state) raised.Add(state)

        Raise(combo, "OnMouseDown", Mouse(5, 5))
        ' Expanded reads -1 after the first press and 0 after the second: each press toggles it.
        Assert.Equal(-1, combo.Expanded)
        Assert.True(raised(0))
        Raise(combo, "OnMouseDown", Mouse(5, 5))
        Assert.Equal(0, combo.Expanded)
        Assert.False(raised(1))

        ' Drawing the open list's items keeps it expanded; closing the list ends that.
        combo.Items.Add("Eins")
        ' A third press opens the list again, so drawing an item can be checked against an open
        ' list.
        Raise(combo, "OnMouseDown", Mouse(5, 5))
        ' The small bitmap only gives OnDrawItem a surface to draw item 0 on.
        Using g = Graphics.FromImage(New Bitmap(60, 16))
            Raise(combo, "OnDrawItem", New DrawItemEventArgs(g, combo.Font, New Rectangle(0, 0, 60, 16), 0, DrawItemState.None))
        End Using
        Assert.Equal(-1, combo.Expanded)
        Raise(combo, "OnDropDownClosed", EventArgs.Empty)
        Assert.Equal(0, combo.Expanded)
        ' Open, close, open, close: each toggle raises the event exactly once.
        Assert.Equal({True, False, True, False}, raised)
    End Sub

    <Fact>
    Public Sub DrawsItsBoxAndItemsInItsStyleAndValueSelectsAnItem()
        Dim combo As New MetroComboBox With {.Style = Design.Style.Dark}
        combo.Items.AddRange({"Eins", "Zwei"})
        ' Setting Value to an item's text selects the matching item.
        combo.Value = "Zwei"
        Assert.Equal("Zwei", combo.SelectedItem)

        Dim box = PaintBox(combo)
        ' Pixel (0, 0) is the border and (3, 3) the inside of the Dark box.
        Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(box.GetPixel(0, 0)))
        Assert.Equal(Argb(Color.FromArgb(51, 51, 51)), Argb(box.GetPixel(3, 3)))

        ' A selected item gets the translucent selection colour (alpha 100 in Dark) over white.
        For Each state In {DrawItemState.Selected, DrawItemState.None}
            Dim item As New Bitmap(60, 16)
            Using g = Graphics.FromImage(item)
                g.Clear(Color.White)
                Raise(combo, "OnDrawItem", New DrawItemEventArgs(g, combo.Font, New Rectangle(0, 0, 60, 16), 0, state))
            End Using
            Dim expected = If(state = DrawItemState.Selected, Color.FromArgb(155, 203, 235), Color.FromArgb(51, 51, 51))
            ' Only red and blue are compared, and each may differ by up to 3, which allows for
            ' rounding when the translucent colour is blended over white; pixel (58, 1) sits at
            ' the item's right edge, away from the text.
            Assert.InRange(CInt(item.GetPixel(58, 1).R) - expected.R, -3, 3)
            Assert.InRange(CInt(item.GetPixel(58, 1).B) - expected.B, -3, 3)
        Next
    End Sub

    <Fact>
    Public Sub WhileFocusedItDrawsItsAccentBorder()
        Dim combo As New MetroComboBox()
        ' The border switches to AccentColor on focus and back to BorderColor when focus is lost.
        Assert.Equal(Argb(combo.ColorScheme.BorderColor), Argb(PaintBox(combo).GetPixel(0, 0)))
        Raise(combo, "OnGotFocus", EventArgs.Empty)
        Assert.Equal(Argb(combo.ColorScheme.AccentColor), Argb(PaintBox(combo).GetPixel(0, 0)))
        Raise(combo, "OnLostFocus", EventArgs.Empty)
        Assert.Equal(Argb(combo.ColorScheme.BorderColor), Argb(PaintBox(combo).GetPixel(0, 0)))
    End Sub

End Class
