Imports System.Text.RegularExpressions

Namespace ControlExtensionCollection

''' <summary>RichtextBox-Extension 
''' </summary>
''' <remarks> -> Syntax-Highlighting</remarks>
Public Class SyntaxHighlighting

#Region "'Spezielle' Objekte"

    ''' <summary>Bündelt einen Text mit einer Farbe</summary>
    ''' <remarks>Kann in Listen oder Arrays verwendet werden</remarks>
    <System.ComponentModel.Browsable(True)>
    Public Structure WORD
        ''' <summary>Spezifische Farbe</summary>
        ''' <remarks>Beispiel: System.Drawing.Color.Red</remarks>
        Public cColor As Color

        ''' <summary>Anzuzeigender Text</summary>
        Public strText As String
    End Structure

#End Region

#Region "HighlightWords"
    ''' <summary>Markiert definierte Worte einer Liste oder eines Arrays</summary>
    ''' <param name="rtb">RichTextBox selbst</param>
    ''' <param name="lWords">Liste oder Array mit Worten und Farbe</param>
    ''' <remarks>Jedes Wort kann seine eigene Farbe haben</remarks>
    Public Shared Sub HighlightWords(ByVal rtb As RichTextBox,
                                     ByVal lWords As List(Of WORD))

        ' Words are applied in list order, so where two patterns overlap, the colour of the later
        ' one stays. The selection is left on the last match.
        For Each wWord As WORD In lWords

            ' strText is used as a regex pattern, not as literal text. Characters such as "." or
            ' "(" act as regex syntax, and an invalid pattern throws ArgumentException. Lowering
            ' both sides makes the search case-insensitive. String.ToLower maps char by char, so
            ' the match indices still fit rtb.Text.
            For Each _match As Match In Regex.Matches(rtb.Text.ToLower(), wWord.strText.ToLower())
                rtb.Select(_match.Index, _match.Length)
                rtb.SelectionColor = wWord.cColor
            Next

        Next

    End Sub


    ''' <summary>Markiert definierte Worte einer Liste oder eines Arrays</summary>
    ''' <param name="rtb">RichTextBox selbst</param>
    ''' <param name="lWords">Liste oder Array mit Worten</param>
    ''' <param name="cColor">Farbe die für die Worte verwendet wird</param>
    Public Shared Sub HighlightWords(ByVal rtb As RichTextBox,
                                     ByVal lWords As List(Of String),
                                     ByVal cColor As Color)

        ' Same rules as the WORD overload, except that one colour is used for every entry.
        For Each strWord As String In lWords

            For Each _match As Match In Regex.Matches(rtb.Text.ToLower(), strWord.ToLower())
                rtb.Select(_match.Index, _match.Length)
                rtb.SelectionColor = cColor
            Next

        Next

    End Sub


    ''' <summary>Markiert definierte Worte einer Liste oder eines Arrays</summary>
    ''' <param name="rtb">RichTextBox selbst</param>
    ''' <param name="lWords">Liste oder Array mit Worten</param>
    ''' <param name="cColor">Farbe die für die Worte verwendet wird</param>
    ''' <param name="fFont">Markierter Text wird mit dieser Schriftart dargestellt</param>
    Public Shared Sub HighlightWords(ByVal rtb As RichTextBox,
                                     ByVal lWords As List(Of String),
                                     ByVal cColor As Color,
                                     ByVal fFont As Font)

        ' Same rules as the WORD overload. Each match also gets fFont.
        For Each strWord As String In lWords

            For Each _match As Match In Regex.Matches(rtb.Text.ToLower(), strWord.ToLower())
                rtb.Select(_match.Index, _match.Length)
                rtb.SelectionColor = cColor
                rtb.SelectionFont = fFont
            Next

        Next

    End Sub
#End Region

#Region "HighlightFromTo"
    ''' <summary>Markiert Text zwischen zwei Zeichen</summary>
    ''' <param name="rtb">RichTextBox selbst</param>
    ''' <param name="cStart">Start-Zeichen</param>
    ''' <param name="cEnd">End-Zeichen</param>
    ''' <param name="cColor">Farbe die für die Worte verwendet wird</param>
    ''' <param name="bInvolveChars">Start und End Zeichen ebenfall einfärben</param>
    Public Shared Sub HighlightFromTo(ByVal rtb As RichTextBox,
                                      ByVal cStart As Char,
                                      ByVal cEnd As Char,
                                      ByVal cColor As System.Drawing.Color,
                                      Optional ByVal bInvolveChars As Boolean = False)

        ' If either marker char is missing from the text, nothing is coloured.
        If rtb.Text.Contains(cStart.ToString) = True Then
            If rtb.Text.Contains(cEnd.ToString) = True Then

                Dim s As Integer
                Dim e As Integer

                If bInvolveChars = True Then

                    s = rtb.Text.IndexOf(cStart)
                    e = rtb.Text.IndexOf(cEnd, s + 1) + 1

                Else

                    ' e is searched after s, so an end char before the first start char is skipped,
                    ' and a start char that equals cEnd (a quote mark) is not taken as its own end.
                    s = rtb.Text.IndexOf(cStart)
                    e = rtb.Text.IndexOf(cEnd, s + 1)

                End If

                ' If no end char follows a start char, e is -1 (0 with bInvolveChars) and the
                ' negative SelectionLength throws. The Catch then ends the pass quietly, and the
                ' colours already set are kept.
                Try

                    While s >= 0
                        rtb.SelectionStart = s
                        ' The selection runs from the start char up to, but not including, the end
                        ' char. Example: in "a[bc]d" with '[' and ']', s = 1 and e = 4, so "[bc"
                        ' is coloured. With bInvolveChars, e = 5 and "[bc]" is coloured.
                        rtb.SelectionLength = e - s
                        rtb.SelectionColor = cColor

                        If bInvolveChars = True Then

                            s = rtb.Text.IndexOf(cStart, e)
                            e = If(s >= 0, rtb.Text.IndexOf(cEnd, s + 1) + 1, -1)

                        Else

                            ' The next search begins after the previous end char, so pairs are
                            ' handled left to right without overlap. The loop ends once no further
                            ' start char is found.
                            s = rtb.Text.IndexOf(cStart, e + 1)
                            e = If(s >= 0, rtb.Text.IndexOf(cEnd, s + 1), -1)

                        End If

                    End While

                Catch ex As Exception
                    'nichts passieren lassen
                End Try

            End If
        End If

    End Sub

    ''' <summary>Markiert Text zwischen zwei Zeichen</summary>
    ''' <param name="rtb">RichTextBox selbst</param>
    ''' <param name="cStart">Start-Zeichen</param>
    ''' <param name="cEnd">End-Zeichen</param>
    ''' <param name="cColor">Farbe die für die Worte verwendet wird</param>
    ''' <param name="fFont">Markierter Text wird mit dieser Schriftart dargestellt</param>
    ''' <param name="bInvolveChars">Start und End Zeichen ebenfall einfärben</param>
    Public Shared Sub HighlightFromTo(ByVal rtb As RichTextBox,
                                      ByVal cStart As Char,
                                      ByVal cEnd As Char,
                                      ByVal cColor As System.Drawing.Color,
                                      ByVal fFont As Font,
                                      Optional ByVal bInvolveChars As Boolean = False)

        ' Same steps as the overload above, with fFont also applied to each range.
        If rtb.Text.Contains(cStart.ToString) = True Then
            If rtb.Text.Contains(cEnd.ToString) = True Then

                Dim s As Integer
                Dim e As Integer

                If bInvolveChars = True Then

                    s = rtb.Text.IndexOf(cStart)
                    e = rtb.Text.IndexOf(cEnd, s + 1) + 1

                Else

                    s = rtb.Text.IndexOf(cStart)
                    e = rtb.Text.IndexOf(cEnd, s + 1)

                End If

                Try

                    While s >= 0
                        rtb.SelectionStart = s
                        rtb.SelectionLength = e - s
                        rtb.SelectionColor = cColor
                        rtb.SelectionFont = fFont

                        If bInvolveChars = True Then

                            s = rtb.Text.IndexOf(cStart, e)
                            e = If(s >= 0, rtb.Text.IndexOf(cEnd, s + 1) + 1, -1)

                        Else

                            s = rtb.Text.IndexOf(cStart, e + 1)
                            e = If(s >= 0, rtb.Text.IndexOf(cEnd, s + 1), -1)

                        End If

                    End While

                Catch ex As Exception
                    'nichts passieren lassen
                End Try

            End If
        End If

    End Sub
#End Region

End Class 'RTB Extension

End Namespace
