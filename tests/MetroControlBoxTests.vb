Imports MetroSuite

Public Class MetroControlBoxTests

    <Fact>
    Public Sub ItsBoxesMaximiseRestoreMinimiseAndCloseItsFormAndRaiseTheSharedEvents()
        ' The 400 x 300 size is the restore size that the maximise box must bring back later.
        Dim form As New Form With {.Size = New Size(400, 300)}
        Dim box As New MetroControlBox()
        form.Controls.Add(box)
        Dim raised As New List(Of String)
        ' The events are Shared, so each handler filters on the sender, which keeps boxes from
        ' other tests out of the list.
        Dim onMin As MetroControlBox.MinimizeClickedEventHandler = Sub(sender, e) If sender Is box Then raised.Add("min")
        Dim onMax As MetroControlBox.MaximizeClickedEventHandler = Sub(sender, e) If sender Is box Then raised.Add("max")
        Dim onClose As MetroControlBox.CloseClickedEventHandler = Sub(sender, e) If sender Is box Then raised.Add("close")
        AddHandler MetroControlBox.MinimizeClicked, onMin
        AddHandler MetroControlBox.MaximizeClicked, onMax
        AddHandler MetroControlBox.CloseClicked, onClose
        ' Try/Finally removes the shared handlers even when an assertion fails, so later tests do
        ' not see them.
        Try
            ' x 53 hits the maximise box, x 18 the minimise box and x 90 the close box.
            Raise(box, "OnMouseUp", Mouse(53, 13))
            Assert.Equal(FormWindowState.Maximized, form.WindowState)
            ' The size changed while the form was maximised must not survive the restore: the
            ' second click returns to 400 x 300.
            form.Size = New Size(1000, 700)
            Raise(box, "OnMouseUp", Mouse(53, 13))
            Assert.Equal(FormWindowState.Normal, form.WindowState)
            Assert.Equal(New Size(400, 300), form.Size)

            Raise(box, "OnMouseUp", Mouse(18, 13))
            Assert.Equal(FormWindowState.Minimized, form.WindowState)

            ' The form is shown first so the close click can be seen through Visible turning
            ' False.
            form.Show()
            Raise(box, "OnMouseUp", Mouse(90, 13))
            Assert.False(form.Visible)
            ' One event per click in click order, with maximise raised for both maximise and
            ' restore.
            Assert.Equal({"max", "max", "min", "close"}, raised)
        Finally
            RemoveHandler MetroControlBox.MinimizeClicked, onMin
            RemoveHandler MetroControlBox.MaximizeClicked, onMax
            RemoveHandler MetroControlBox.CloseClicked, onClose
        End Try
    End Sub

    <Fact>
    Public Sub ABoxThatIsOffDoesNothingAndIsBlankedOut()
        Dim form As New Form()
        ' Close and minimise are turned off, so clicks on them must change nothing.
        Dim box As New MetroControlBox With {.BoxClose = False, .BoxMinimize = False}
        form.Controls.Add(box)
        form.Show()
        Raise(box, "OnMouseUp", Mouse(90, 13))
        Raise(box, "OnMouseUp", Mouse(18, 13))
        Assert.True(form.Visible)
        Assert.Equal(FormWindowState.Normal, form.WindowState)
        Dim look = Snapshot(box)
        ' The close box's area is painted in BackColor, so the turned-off box does not show.
        Assert.Equal(Argb(box.BackColor), Argb(look.GetPixel(90, 11)))
        ' The form was shown, so it is closed here so that it does not stay open after the test.
        form.Close()
    End Sub

    <Fact>
    Public Sub ItKeepsItsSizeAttachesToTheTopRightAndHoversInItsStyle()
        Dim box As New MetroControlBox With {.Size = New Size(88, 20)}
        ' The 88 x 20 size is ignored and the box keeps 110 x 26.
        Assert.Equal(New Size(110, 26), box.Size)
        box.AttachToForm = True
        ' AttachToForm stays False while the box has no parent form.
        Assert.False(box.AttachToForm)

        Dim form As New Form With {.Size = New Size(800, 600)}
        form.Controls.Add(box)
        box.AttachToForm = True
        Assert.True(box.AttachToForm)
        ' Once attached, the box moves to (689, 2), near the top right corner of the
        ' 800-pixel-wide form.
        Assert.Equal(New Point(689, 2), box.Location)

        box.Style = Design.Style.Dark
        ' Moving the mouse to (100, 3) hovers the close box, which takes the Dark hover colour,
        ' while (3, 3) keeps the Dark background and (18, 14) hits the white minimise glyph.
        Raise(box, "OnMouseMove", Mouse(100, 3))
        Dim look = Snapshot(box)
        Assert.Equal(Argb(Color.FromArgb(63, 63, 65)), Argb(look.GetPixel(100, 3)))
        Assert.Equal(Argb(Color.FromArgb(40, 40, 40)), Argb(look.GetPixel(3, 3)))
        Assert.Equal(Argb(Color.White), Argb(look.GetPixel(18, 14)))
    End Sub

End Class
