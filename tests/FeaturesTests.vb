Imports MetroSuite

Public Class FeaturesTests

    <Fact>
    Public Sub GetInformationOpensTheAboutWindowInGermanOrEnglish()
        ' Both language variants must open their own about window type with the same layout.
        For Each language In {Features.Language.German, Features.Language.English}
            Features.GetInformation(language)
            ' The about window is taken to be the MetroForm opened last, which is the one
            ' GetInformation just created.
            Dim about = Application.OpenForms.OfType(Of MetroForm)().Last()
            Assert.IsType(If(language = Features.Language.German, GetType(Features.frmAbout), GetType(Features.frmAboutE)), about)
            Assert.NotNull(about.Controls.OfType(Of PictureBox)().Single().BackgroundImage)
            Assert.Contains(about.Controls.OfType(Of Label)(), Function(l) l.Text.Contains("www.vb-paradise.de") AndAlso l.Cursor Is Cursors.Hand)
            Dim close = about.Controls.OfType(Of MetroButton)().Single()
            Assert.Equal(New Size(300, 480), about.Size)
            ' The Close button has to fit inside the 300 x 480 window, or it would be cut off.
            Assert.True(about.ClientRectangle.Contains(close.Bounds), "the Close button lies inside the window")
            Assert.Equal(If(language = Features.Language.German, "Schließen", "Close"), close.Text)
            ' Clicking Close must hide the window, and no further call is needed for that.
            Raise(close, "OnClick", EventArgs.Empty)
            Assert.False(about.Visible)
        Next
    End Sub

End Class
