Imports MetroSuite.ControlExtensionCollection

''' <summary>
''' Example of the MetroSuite library: each of its controls once on one form.
''' </summary>
Public Class ExampleForm
    Inherits Form

    ''' <summary>
    ''' Entry point for the example; Application.Run shows the form and returns only after it
    ''' closes.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New ExampleForm())
    End Sub

    ''' <summary>
    ''' Builds every control in code with fixed pixel positions inside the 720 by 520 client area,
    ''' then adds them all to the form in one call.
    ''' </summary>
    Public Sub New()
        Text = "MetroSuite"
        ClientSize = New Size(720, 520)
        BackColor = Color.White

        Dim header As New MetroLabelHeader With {.Text = "MetroSuite", .Location = New Point(10, 5), .AutoSize = True}
        Dim label As New MetroLabel With {.Text = "MetroLabel", .UseHoverMode = True, .Location = New Point(10, 50), .AutoSize = True}
        Dim link As New MetroLinkLabel With {.Text = "MetroLinkLabel", .Location = New Point(120, 50), .AutoSize = True}
        Dim german As New MetroButton With {.Text = "Info (Deutsch)", .Location = New Point(10, 80)}
        ' Each info button passes its own Language value to Features.GetInformation on every
        ' click.
        AddHandler german.Click, Sub() Features.GetInformation(Features.Language.German)
        Dim english As New MetroButton With {.Text = "Info (English)", .Location = New Point(125, 80)}
        AddHandler english.Click, Sub() Features.GetInformation(Features.Language.English)
        Dim combo As New MetroComboBox With {.Location = New Point(10, 120), .Width = 220}
        combo.Items.AddRange({"Eins", "Zwei", "Drei"})
        Dim switch As New MetroSwitch With {.Location = New Point(10, 160), .Size = New Size(90, 30)}
        Dim navigation As New MetroNavigationButton With {.Location = New Point(120, 160), .Size = New Size(32, 32)}
        Dim track As New MetroTrackBar With {.Location = New Point(10, 205)}
        ' Called through the MetroTrackBar type with the new track bar as its argument, before the
        ' bar joins the form.
        MetroTrackBar.SoundFeatures.SetValueToAppVolume(track)
        Dim line As New Separator With {.Location = New Point(10, 240), .Width = 220}
        Dim panelH As New MetroPanelCategoryH With {.Location = New Point(10, 255), .Width = 220, .Style = Style.Light}
        Dim panelV As New MetroPanelCategoryV With {.Location = New Point(10, 330), .Width = 220, .Style = Style.Light}
        Dim chart As New MetroHexaChart With {.Location = New Point(260, 50)}
        ' Data is a fixed collection, so the sample set is added to it rather than assigned; it
        ' carries six values.
        chart.Data.Add(New MetroHexaChartData With {.Name = "Daten", .Description = "Ein Datensatz", .Values = {80, 60, 90, 40, 70, 50}})
        Dim picture As New MetroPicturebox With {.Location = New Point(400, 40), .Size = New Size(170, 170), .ImageMode = PictureBoxSizeMode.CenterImage,
                                                 .Image = SystemIcons.Information.ToBitmap(), .DrawTextbox = True, .Text = "MetroPicturebox"}
        Dim tabs As New MetroTabControl With {.Location = New Point(260, 230), .Size = New Size(440, 160)}
        tabs.TabPages.Add("Seite 1")
        tabs.TabPages.Add("Seite 2")
        Dim code As New RichTextBox With {.Location = New Point(260, 400), .Size = New Size(440, 50), .Text = "Dim text As String = ""[MetroSuite]"""}
        ' Highlighting waits for the Shown event, which fires once, when the form is first
        ' displayed.
        AddHandler Shown, Sub()
                              SyntaxHighlighting.HighlightWords(code, New List(Of String) From {"dim", "as", "string"}, Color.Blue)
                              ' Colours the bracketed part of the sample text, using '[' and ']'
                              ' as the start and end characters.
                              SyntaxHighlighting.HighlightFromTo(code, "["c, "]"c, Color.Brown)
                          End Sub
        Dim strip As New MetroStatusStrip()
        strip.Items.Add("MetroStatusStrip")
        Dim box As New MetroControlBox()

        ' All eighteen controls go in with one call; their order here sets their z-order, with the
        ' first in front.
        Controls.AddRange({header, label, link, german, english, combo, switch, navigation, track, line, panelH, panelV,
                           chart, picture, tabs, code, strip, box})
        ' Set after AddRange, so by this point the box's Parent is this form.
        box.AttachToForm = True
    End Sub

End Class
