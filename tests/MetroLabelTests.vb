Imports MetroSuite

Public Class MetroLabelTests

    <Fact>
    Public Sub LabelsTakeTheirHoverColourWhenHoveredOrPressedOnlyInHoverMode()
        ' The two label types are handled late-bound through Object, because they share these
        ' properties by name only.
        For Each label As Object In {New MetroLabel(), New MetroLabelHeader()}
            label.ForeColorHover = Color.Red
            label.ForeColorNormal = Color.Blue
            label.UseHoverMode = True
            Raise(label, "OnMouseEnter", EventArgs.Empty)
            ' Each snapshot paints the label before its ForeColor is read.
            Snapshot(label)
            Assert.Equal(Color.Red, label.ForeColor)
            Raise(label, "OnMouseLeave", EventArgs.Empty)
            Snapshot(label)
            Assert.Equal(Color.Blue, label.ForeColor)
            ' Pressing brings back the hover colour even after the mouse has left.
            Raise(label, "OnMouseDown", Mouse(1, 1))
            Snapshot(label)
            Assert.Equal(Color.Red, label.ForeColor)

            label.UseHoverMode = False
            ' With hover mode off, a ForeColor set by hand stays when the mouse enters.
            label.ForeColor = Color.Green
            Raise(label, "OnMouseEnter", EventArgs.Empty)
            Snapshot(label)
            Assert.Equal(Color.Green, label.ForeColor)
        Next
    End Sub

    <Fact>
    Public Sub TheLinkLabelDrawsItsLinkInBlue()
        Dim link As New MetroLinkLabel With {.Text = "MetroSuite", .AutoSize = True}
        Dim form As New Form()
        form.Controls.Add(link)
        ' The form is shown so the link label is laid out and painted at its auto size before the
        ' snapshot.
        form.Show()
        Dim look = Snapshot(link)
        form.Close()
        Dim blue = 0
        For x = 0 To look.Width - 1
            For y = 0 To look.Height - 1
                Dim c = look.GetPixel(x, y)
                ' Counts strongly blue pixels; more than ten shows that the link text is drawn in
                ' blue and is not just a stray edge pixel.
                If c.B > 200 AndAlso c.R < 60 Then blue += 1
            Next
        Next
        Assert.True(blue > 10)
    End Sub

End Class
