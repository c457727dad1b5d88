Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class MetroHexaChart
    Inherits Windows.Forms.Control



#Region "Initialisierung"
    Public Sub New()
        ' Painting happens in one pass into an off-screen buffer to avoid flicker. ResizeRedraw
        ' repaints the whole control on resize, and SupportsTransparentBackColor allows a
        ' BackColor with alpha.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        DoubleBuffered = True
        UpdateStyles()
        ' Sets the field, not the property, so the colour switch does not run. The scheme's field
        ' initialisers already hold the Light colours.
        _Style = Design.Style.Light


        Font = New Font("Segoe UI", 9)
        Me.ForeColor = Color.Black
        Me.BackColor = Color.White
        Me.Size = New Size(125, 160)
        ' Empty strings so a tooltip is never shown with Nothing.
        _HexagonDescriptions(0) = ""
        _HexagonDescriptions(1) = ""
        _HexagonDescriptions(2) = ""
        _HexagonDescriptions(3) = ""
        _HexagonDescriptions(4) = ""
        _HexagonDescriptions(5) = ""
        Invalidate()
    End Sub
#End Region


#Region "Functions"
    ''' <summary>
    ''' perc is a percentage along p1→p2, and values above 100 extend past p2. Coordinates are
    ''' rounded to integers. Example: p1 (0,0), p2 (100,60), perc 115 gives (115,69).
    ''' </summary>
    Private Function GetPointOnLine(ByVal p1 As Point, ByVal p2 As Point, ByVal perc As Integer) As Point
        Dim x As Single = (p2.X - p1.X) * (perc / 100) + p1.X
        Dim y As Single = (p2.Y - p1.Y) * (perc / 100) + p1.Y

        Dim pt As Point = New Point(x, y)

        Return pt
    End Function

#End Region

#Region "Privates"

    ''' <summary>
    ''' For each of the six corners, the points at 33% and 66% form the two inner rings, and the
    ''' point at 115% lies outside the hexagon as the description point. points must hold at least
    ''' six entries.
    ''' </summary>
    Private Sub DrawInnerStructure(ByVal g As Graphics, ByVal mid As Point, ByVal points() As Point)
        Dim drawPoints As New List(Of Point)
        Dim drawPoints2 As New List(Of Point)
        Dim drawPoints3 As New List(Of Point)
        _DescriptionRects.Clear()
        For i = 0 To 5
            Dim Pi As Point = GetPointOnLine(mid, points(i), 33)
            drawPoints.Add(Pi)

            Pi = GetPointOnLine(mid, points(i), 66)
            drawPoints2.Add(Pi)

            If _DrawInnerStructure Then g.DrawLine(New Pen(ColorScheme._InnerStructureColor, _HexagonLineWidth - 2), mid, points(i))


            Pi = GetPointOnLine(mid, points(i), 115)
            drawPoints3.Add(Pi)

        Next

        For Each _point In drawPoints3
            ' The hit box is 10x10 around the point, much larger than the drawn dot, so the
            ' tooltip is easy to reach.
            _DescriptionRects.Add(New Rectangle(_point.X - 5, _point.Y - 5, 10, 10))
            If _DrawOuterPoints Then
                g.DrawEllipse(New Pen(ColorScheme._OuterPointsColor, 2), New Rectangle(_point.X - 1, _point.Y - 1, 1, 1))
            End If

        Next

        If _DrawInnerStructure Then
            Dim pointsArray() As Point = drawPoints2.ToArray
            Dim pointArray() As Point = drawPoints.ToArray
            g.DrawPolygon(New Pen(ColorScheme._InnerStructureColor, _HexagonLineWidth - 2), pointArray)
            g.DrawPolygon(New Pen(ColorScheme._InnerStructureColor, _HexagonLineWidth - 2), pointsArray)
        End If


    End Sub

    ''' <summary>
    ''' All tooltip handling, including legend descriptions, runs only while ShowPointDescriptions
    ''' is True.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If _ShowPointDescriptions Then
            Dim ptr() As Rectangle = _DescriptionRects.ToArray
            Dim d = -1
            If _MouseIsOverDataDesc = -1 Then
                If ptr(0).Contains(e.Location) Then
                    d = 0
                ElseIf ptr(1).Contains(e.Location) Then
                    d = 1
                ElseIf ptr(2).Contains(e.Location) Then
                    d = 2
                ElseIf ptr(3).Contains(e.Location) Then
                    d = 3
                ElseIf ptr(4).Contains(e.Location) Then
                    d = 4
                ElseIf ptr(5).Contains(e.Location) Then
                    d = 5
                Else
                    d = -1
                End If

                If d = -1 Then
                    tt.Hide(Me)
                    _ToolTipIsActive = False
                Else

                    ' Shown once on entering a point. Leaving all points hides it and clears the
                    ' flag so the next point can show.
                    If Not _ToolTipIsActive Then
                        _ToolTipIsActive = True
                        tt.Show(_HexagonDescriptions(d), Me)


                    End If
                End If

            End If

            ' Any exception in the legend part is swallowed, and the Invalidate below is then
            ' skipped for that move.
            Try
                If _DrawDataNames Then
                    Dim rcs() As Rectangle = _DataRects.ToArray()

                    If _MouseIsOverDataDesc = -1 Then
                        For i = 0 To rcs.Length - 1
                            If rcs(i).Contains(e.Location) Then
                                _MouseIsOverDataDesc = i
                                If Not _ToolTipIsActive Then
                                    _ToolTipIsActive = True
                                    tt.Show(Me.Data(i).Description, Me)
                                End If
                                Exit For
                            End If
                        Next
                    End If

                    If Not _MouseIsOverDataDesc = -1 Then
                        If Not rcs(_MouseIsOverDataDesc).Contains(e.Location) Then
                            _MouseIsOverDataDesc = -1
                            tt.Hide(Me)
                            _ToolTipIsActive = False

                        End If
                    End If
                End If


                ' Repaints on every mouse move while descriptions are enabled.
                Invalidate()
            Catch ex As Exception

            End Try


        End If
        ' Always runs, so MouseMove handlers are raised even when tooltips are disabled.
        MyBase.OnMouseMove(e)
    End Sub

#End Region

End Class
