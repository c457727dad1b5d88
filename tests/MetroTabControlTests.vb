Imports MetroSuite

Public Class MetroTabControlTests

    ''' <summary>
    ''' TwoPages builds a 400x200 tab control with two pages, each holding one label, and puts it on
    ''' a 500x300 form that is shown; the form comes back through ByRef so each test can close it
    ''' when it ends.
    ''' </summary>
    Private Function TwoPages(ByRef form As Form) As MetroTabControl
        Dim tabs As New MetroTabControl With {.Size = New Size(400, 200)}
        tabs.TabPages.Add("Seite 1")
        tabs.TabPages.Add("Seite 2")
        tabs.TabPages(0).Controls.Add(New Label With {.Text = "Eins"})
        tabs.TabPages(1).Controls.Add(New Label With {.Text = "Zwei"})
        form = New Form With {.Size = New Size(500, 300)}
        form.Controls.Add(tabs)
        form.Show()
        Return tabs
    End Function

    <Fact>
    Public Sub DrawsItsTabStripOnTheLeftInItsStyle()
        Dim form As Form = Nothing
        Dim tabs = TwoPages(form)
        ' All three shades of each tab state get one colour, so a sampled pixel can be compared
        ' with a single value wherever it falls in the tab.
        tabs.ColorScheme.SelectedTabColor1 = Color.Yellow
        tabs.ColorScheme.SelectedTabColor2 = Color.Yellow
        tabs.ColorScheme.SelectedTabColor3 = Color.Yellow
        tabs.ColorScheme.NotSelectedTabColor1 = Color.Lime
        tabs.ColorScheme.NotSelectedTabColor2 = Color.Lime
        tabs.ColorScheme.NotSelectedTabColor3 = Color.Lime
        Dim look = Snapshot(tabs)
        ' Each tab is drawn in its rectangle widened 2 px up and to the left, as OnPaint does.
        Dim selected = tabs.GetTabRect(0), other = tabs.GetTabRect(1)
        ' For example, if GetTabRect(0) is (2, 2, 100, 30), drawn is (0, 0, 103, 29): Right
        ' becomes 103, one pixel past the tab's own right edge.
        Dim drawn As New Rectangle(selected.X - 2, selected.Y - 2, selected.Width + 3, selected.Height - 1)
        Assert.Equal(TabAlignment.Left, tabs.Alignment)
        Assert.Equal(Argb(Color.Yellow), Argb(look.GetPixel(drawn.X + 12, drawn.Y + 12)))
        ' The column at drawn.Right, 20 px below its top, is expected in the colour 0, 164, 240
        ' beside the selected tab.
        Assert.Equal(Argb(Color.FromArgb(0, 164, 240)), Argb(look.GetPixel(drawn.Right, drawn.Y + 20)))
        ' The unselected tab is sampled inside its plain rectangle, where the Lime not-selected
        ' colour is expected.
        Assert.Equal(Argb(Color.Lime), Argb(look.GetPixel(other.X + 10, other.Y + 12)))

        tabs.Style = MetroTabControl.eStyle.Dark
        ' The page's BackColor is checked only after this repaint, so the Dark style is expected
        ' to reach the selected page by the time it is drawn.
        Snapshot(tabs)
        Assert.Equal(Color.FromArgb(40, 40, 40), tabs.SelectedTab.BackColor)
        form.Close()
    End Sub

    <Fact>
    Public Sub AChangeOfPageSlidesToItAndGivesBackThePagesControls()
        Dim form As Form = Nothing
        Dim tabs = TwoPages(form)
        tabs.SelectedIndex = 1
        Assert.Same(tabs.TabPages(1), tabs.SelectedTab)
        tabs.SelectedIndex = 0
        Assert.Same(tabs.TabPages(0), tabs.SelectedTab)
        ' After sliding back to page 0, its label must be visible again, so the slide has to hand
        ' the page's controls back.
        Assert.True(tabs.TabPages(0).Controls(0).Visible)
        tabs.SelectedIndex = 1
        Assert.True(tabs.TabPages(1).Controls(0).Visible)

        ' Deselecting and Selecting reach their handlers, and a cancelled change keeps the page.
        Dim seen As New List(Of String)
        ' Deselecting only records its call, while Selecting records and cancels, so the change
        ' back to page 0 must not happen.
        AddHandler tabs.Deselecting, Sub(sender, e) seen.Add("Deselecting")
        AddHandler tabs.Selecting, Sub(sender, e)
                                       seen.Add("Selecting")
                                       e.Cancel = True
                                   End Sub
        tabs.SelectedIndex = 0
        ' Both events fire, in this order: Deselecting before Selecting.
        Assert.Equal({"Deselecting", "Selecting"}, seen)
        Assert.Same(tabs.TabPages(1), tabs.SelectedTab)
        form.Close()
    End Sub

End Class
