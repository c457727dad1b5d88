Imports MetroSuite.ControlExtensionCollection

Public Class SyntaxHighlightingTests

    ''' <summary>
    ''' ColourAt moves the box's selection to the one char it reads, so a later SelectionFont read
    ''' refers to that char.
    ''' </summary>
    Private Function ColourAt(ByVal box As RichTextBox, ByVal index As Integer) As Color
        box.Select(index, 1)
        Return box.SelectionColor
    End Function

    <Fact>
    Public Sub HighlightWordsColoursEveryMatchInAnyCase()
        Dim bold As New Font("Segoe UI", 9, FontStyle.Bold)
        Dim box As New RichTextBox With {.Text = "Dim a As String: DIM b"}
        ' Each WORD pairs a text with its colour, and matching ignores case: "Dim" at 0 and "DIM"
        ' at 17 both turn blue, "String" at 9 red.
        SyntaxHighlighting.HighlightWords(box, New List(Of SyntaxHighlighting.WORD) From {
            New SyntaxHighlighting.WORD With {.strText = "dim", .cColor = Color.Blue},
            New SyntaxHighlighting.WORD With {.strText = "string", .cColor = Color.Red}})
        Assert.Equal({Color.Blue, Color.Blue, Color.Red}, {ColourAt(box, 0), ColourAt(box, 17), ColourAt(box, 9)})
        ' The "a" at 4 lies between the matches and must not take their colour.
        Assert.NotEqual(Color.Blue, ColourAt(box, 4))

        box = New RichTextBox With {.Text = "Dim a As String"}
        ' This overload gives one colour to all words of the list; "As" starts at 6.
        SyntaxHighlighting.HighlightWords(box, New List(Of String) From {"as"}, Color.Green)
        Assert.Equal(Color.Green, ColourAt(box, 6))

        ' The font overload colours "String" and makes it bold, read on char 9 left selected by
        ' ColourAt.
        SyntaxHighlighting.HighlightWords(box, New List(Of String) From {"string"}, Color.Red, bold)
        Assert.Equal(Color.Red, ColourAt(box, 9))
        Assert.True(box.SelectionFont.Bold)
    End Sub

    <Fact>
    Public Sub HighlightFromToColoursEachPairFromItsStartChar()
        Dim bold As New Font("Segoe UI", 9, FontStyle.Bold)
        ' Each check runs once with the plain overload and once with the font overload.
        For Each withFont In {False, True}
            Dim box As New RichTextBox With {.Text = "a[bc]d[ef]g"}
            Dim involved As New RichTextBox With {.Text = "[bc]d[ef]g"}
            If withFont Then
                SyntaxHighlighting.HighlightFromTo(box, "["c, "]"c, Color.Red, bold)
                SyntaxHighlighting.HighlightFromTo(involved, "["c, "]"c, Color.Red, bold, True)
            Else
                SyntaxHighlighting.HighlightFromTo(box, "["c, "]"c, Color.Red)
                SyntaxHighlighting.HighlightFromTo(involved, "["c, "]"c, Color.Red, True)
            End If
            ' In "a[bc]d[ef]g", each colouring starts at "[" and stops before "]": indices 1 to 3
            ' and 6 to 8, leaving both "]" at 4 and 9 uncoloured.
            Dim coloured = Enumerable.Range(0, box.TextLength).Where(Function(i) ColourAt(box, i) = Color.Red).ToArray()
            Assert.Equal({1, 2, 3, 6, 7, 8}, coloured)
            ' With bInvolveChars both chars of each pair are coloured, also for a pair at the start.
            ' Mono reads the last char with the colour of the one before it, so "g" is left out.
            Assert.Equal({0, 1, 2, 3, 5, 6, 7, 8}, Enumerable.Range(0, involved.TextLength - 1).Where(Function(i) ColourAt(involved, i) = Color.Red).ToArray())
            box.Select(2, 1)
            ' Char 2, the "b", is bold only when the font overload was used.
            Assert.Equal(withFont, box.SelectionFont.Bold)

            ' The same char as start and end, such as a quote mark, pairs each opening with the next.
            Dim quoted As New RichTextBox With {.Text = "a ""b"" c ""d"" e"}
            If withFont Then SyntaxHighlighting.HighlightFromTo(quoted, """"c, """"c, Color.Red, bold) Else SyntaxHighlighting.HighlightFromTo(quoted, """"c, """"c, Color.Red)
            ' In this text the quotes sit at 2, 4, 8 and 10, so each opening quote and the letter
            ' after it are coloured (2, 3, 8, 9), but no closing quote.
            Assert.Equal({2, 3, 8, 9}, Enumerable.Range(0, quoted.TextLength).Where(Function(i) ColourAt(quoted, i) = Color.Red).ToArray())
        Next

        ' A start char with no end char after it colours nothing at all.
        Dim unclosed As New RichTextBox With {.Text = "a[bc"}
        SyntaxHighlighting.HighlightFromTo(unclosed, "["c, "]"c, Color.Red)
        Assert.DoesNotContain(Enumerable.Range(0, 4), Function(i) ColourAt(unclosed, i) = Color.Red)
    End Sub

End Class
