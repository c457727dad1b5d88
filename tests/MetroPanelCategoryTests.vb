Imports MetroSuite

Public Class MetroPanelCategoryTests

    <Fact>
    Public Sub PanelsDrawTheirLineAndBorderAndTheirHoverColours()
        ' Both panel types are driven late-bound through Object, because they share Style and
        ' ColorScheme by name only.
        For Each panel As Object In {New MetroPanelCategoryH(), New MetroPanelCategoryV()}
            panel.Style = Style.Soap
            ' The line runs along the top of the horizontal panel and down the left edge of the
            ' vertical one.
            Dim linePoint = If(TypeOf panel Is MetroPanelCategoryH, New Point(150, 1), New Point(1, 50))
            Dim normal = Snapshot(panel)
            Assert.Equal(Argb(Color.FromArgb(21, 159, 79)), Argb(normal.GetPixel(linePoint.X, linePoint.Y)))
            ' Width - 1 is the right border and Width - 5 the inside fill; the hover checks below
            ' use the same two points.
            Assert.Equal(Argb(Color.FromArgb(210, 210, 210)), Argb(normal.GetPixel(panel.Width - 1, 50)))
            Assert.Equal(Argb(Color.FromArgb(215, 215, 215)), Argb(normal.GetPixel(panel.Width - 5, 58)))

            ' Hovering turns the border into the line colour and lightens the fill from 215 to
            ' 225.
            Raise(panel, "OnMouseEnter", EventArgs.Empty)
            Dim hover = Snapshot(panel)
            Assert.Equal(Argb(Color.FromArgb(21, 159, 79)), Argb(hover.GetPixel(panel.Width - 1, 50)))
            Assert.Equal(Argb(Color.FromArgb(225, 225, 225)), Argb(hover.GetPixel(panel.Width - 5, 58)))
        Next
    End Sub

    <Fact>
    Public Sub LightAndDarkSetTheirColoursAndCostumKeepsThem()
        For Each panel As Object In {New MetroPanelCategoryH(), New MetroPanelCategoryV()}
            ' A new panel already has the Light border, and one sized to nothing still paints.
            Assert.Equal(Argb(Color.FromArgb(98, 98, 98)), Argb(Snapshot(panel).GetPixel(panel.Width - 1, 50)))
            ' A zero width and an empty clip rectangle must still paint without throwing.
            panel.Width = 0
            Using g = Graphics.FromImage(New Bitmap(1, 1))
                Raise(panel, "OnPaint", New PaintEventArgs(g, Rectangle.Empty))
            End Using
            panel.Style = Style.Dark
            Assert.Equal(Color.FromArgb(40, 40, 40), panel.BackColor)
            panel.ColorScheme.LineColor = Color.Red
            ' Costum keeps a line colour set by hand, while Light resets it to the default accent.
            panel.Style = Style.Costum
            Assert.Equal(Color.Red, panel.ColorScheme.LineColor)
            panel.Style = Style.Light
            Assert.Equal(Color.White, panel.BackColor)
            Assert.Equal(Color.FromArgb(0, 164, 240), panel.ColorScheme.LineColor)
        Next
    End Sub

End Class
