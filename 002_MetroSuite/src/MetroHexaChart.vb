' Paints the hexagon chart and drives its hover tooltips. OnPaint computes six corners from
' HexagonGap and HexagonSideLength, then draws the shadow, inner structure and outline. Next it
' draws one polygon per data set, with vertices a percentage of the way to each corner, and last
' the legend. Painting also refills the two hit-rectangle lists that OnMouseMove reads, so a paint
' must happen before mouse moves are tested. While point descriptions are on, each mouse move
' invalidates the control again so both lists stay current.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class MetroHexaChart
    Inherits Windows.Forms.Control



#Region "Initialisierung"
    Public Sub New()
        ' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer makes OnPaint draw
        ' everything into a back buffer with no separate background erase. ResizeRedraw repaints
        ' on every resize, because the legend width follows Width.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        DoubleBuffered = True
        UpdateStyles()
        _Style = Design.Style.Light


        Font = New Font("Segoe UI", 9)
        Me.ForeColor = Color.Black
        Me.BackColor = Color.White
        Me.Size = New Size(125, 160)
        ' Gives each corner an empty description, so the tooltip lookup has text to show before
        ' HexagonDescriptions is assigned.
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
    ''' Returns the point perc percent of the way from p1 to p2: 0 gives p1, 100 gives p2 and larger
    ''' values run past p2. In VB the / operator yields a Double, so 33 becomes 0.33 rather than 0.
    ''' For p1 = (60, 60), p2 = (60, 10) and perc 33, y = -50 * 0.33 + 60 = 43.5, and the conversion
    ''' to Integer rounds that half to the even 44.
    ''' </summary>
    Private Function GetPointOnLine(ByVal p1 As Point, ByVal p2 As Point, ByVal perc As Integer) As Point
        Dim x As Single = (p2.X - p1.X) * (perc / 100) + p1.X
        Dim y As Single = (p2.Y - p1.Y) * (perc / 100) + p1.Y

        Return New Point(x, y)
    End Function

#End Region

#Region "Zeichnen"
    ''' <summary>
    ''' The hexagon stands on a corner: its centre lies HexagonGap + HexagonSideLength from the top
    ''' and left edges, and corner i is the one 60° * i clockwise from the top. The legend follows
    ''' one HexagonGap below the bottom corner.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        Dim mid As New Point(_HexagonGap + _HexagonSideLength, _HexagonGap + _HexagonSideLength)
        Dim points(5) As Point
        For i = 0 To 5
            ' Subtracting 90 degrees moves the start from the right to the top, and screen y grows
            ' downward, so increasing i runs clockwise. With gap 10 and side 50, corner 1 at -30
            ' degrees is (60 + 43.3, 60 - 25), which rounds to (103, 35).
            Dim angle As Double = (i * 60 - 90) * Math.PI / 180
            points(i) = New Point(CInt(mid.X + _HexagonSideLength * Math.Cos(angle)), CInt(mid.Y + _HexagonSideLength * Math.Sin(angle)))
        Next

        ' Each layer is drawn over the previous one: shadow, then spokes and rings, then the
        ' outline.
        If _DrawHexagonShadow Then g.DrawPolygon(New Pen(ColorScheme._ShadowColor, _HexagonShadowWidth), points)
        DrawInnerStructure(g, mid, points)
        g.DrawPolygon(New Pen(ColorScheme._HexagonColor, _HexagonLineWidth), points)

        ' Each value is a percentage of the way from the centre to its corner.
        For Each d As MetroHexaChartData In _data
            ' Data sets without values are skipped. Values accepts only six-element arrays, so
            ' indexes 0 to 5 always exist here.
            If d.Values Is Nothing Then Continue For
            Dim dataPoints(5) As Point
            For i = 0 To 5
                dataPoints(i) = GetPointOnLine(mid, points(i), d.Values(i))
            Next

            If _DrawDataShadow Then g.DrawPolygon(New Pen(ColorScheme._ShadowColor, _DataLineWidth + 3), dataPoints)
            If _DrawFilledData Then
                Dim fill As Brush = New SolidBrush(d.FillColor)
                ' The gradient spans the hexagon's whole bounding square from top to bottom. A
                ' data polygon's colors therefore depend on where it lies inside the hexagon, not
                ' on its own size.
                If d.UseGradient Then fill = New LinearGradientBrush(New Rectangle(_HexagonGap, _HexagonGap, 2 * _HexagonSideLength, 2 * _HexagonSideLength), d.FillColor, d.GradientColor, LinearGradientMode.Vertical)
                ' This is checked after the gradient, so if both flags were set the hatch would
                ' win. MetroHexaChartData clears one flag whenever the other is turned on.
                If d.UseFillStyle Then fill = New HatchBrush(d.FillStyle, d.FillColor, Color.Transparent)
                g.FillPolygon(fill, dataPoints)
            End If
            If _DrawDataBorders Then g.DrawPolygon(New Pen(d.BorderColor, _DataLineWidth), dataPoints)
            If _DrawDataPoints Then
                For Each pt As Point In dataPoints
                    ' Each vertex gets a 6 pixel dot centred on it.
                    g.FillEllipse(New SolidBrush(d.PointColor), pt.X - 3, pt.Y - 3, 6, 6)
                Next
            End If
        Next

        ' One legend line a data set, in the order of Data, so that entry i of _DataRects is Data(i).
        _DataRects.Clear()
        ' With gap 10 and side 50, the legend starts at y = 60 + 50 + 10 = 120. Each line is one
        ' font height tall and as wide as the control minus 20. The 8 pixel color square is
        ' centred vertically, and the name starts 12 pixels to its right.
        If _DrawDataNames Then
            Dim top As Integer = mid.Y + _HexagonSideLength + _HexagonGap
            For Each d As MetroHexaChartData In _data
                Dim entry As New Rectangle(_HexagonGap, top, Width - 2 * _HexagonGap, Font.Height)
                g.FillRectangle(New SolidBrush(d.BorderColor), entry.X, entry.Y + (entry.Height - 8) \ 2, 8, 8)
                g.DrawString(d.Name, Font, New SolidBrush(ForeColor), entry.X + 12, entry.Y)
                _DataRects.Add(entry)
                top += entry.Height
            Next
        End If

        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Only adding and removing entries repaints the chart. Changing a property of an existing
    ''' MetroHexaChartData raises neither event, so the change appears at the next repaint triggered
    ''' some other way.
    ''' </summary>
    Private Sub Data_Changed(ByVal sender As Object, ByVal e As MetroHexaChartDataCollectionEventArgs) Handles _data.ItemAdded, _data.ItemRemoving
        Invalidate()
    End Sub
#End Region

#Region "Privates"

    ''' <summary>
    ''' Draws the spokes and the rings at 33 and 66 percent of the radius. It always rebuilds
    ''' _DescriptionRects from points 115 percent of the way out, even when the structure or outer
    ''' points are hidden. For the top corner (60, 10) and centre (60, 60), the outer point lies
    ''' about 7.5 pixels above the corner, and its hit square is 10 by 10 around it.
    ''' </summary>
    Private Sub DrawInnerStructure(ByVal g As Graphics, ByVal mid As Point, ByVal points() As Point)
        Dim innerPoints As New List(Of Point)
        Dim middlePoints As New List(Of Point)
        Dim outerPoints As New List(Of Point)
        ' The structure pen is HexagonLineWidth minus 2 wide, which is 3 with the default of 5.
        Dim structurePen As New Pen(ColorScheme._InnerStructureColor, _HexagonLineWidth - 2), pointPen As New Pen(ColorScheme._OuterPointsColor, 2)
        _DescriptionRects.Clear()
        For i = 0 To 5
            Dim pt As Point = GetPointOnLine(mid, points(i), 33)
            innerPoints.Add(pt)

            pt = GetPointOnLine(mid, points(i), 66)
            middlePoints.Add(pt)

            If _DrawInnerStructure Then g.DrawLine(structurePen, mid, points(i))


            pt = GetPointOnLine(mid, points(i), 115)
            outerPoints.Add(pt)

        Next

        For Each _point In outerPoints
            _DescriptionRects.Add(New Rectangle(_point.X - 5, _point.Y - 5, 10, 10))
            If _DrawOuterPoints Then
                ' A 1 by 1 ellipse drawn with a 2 pixel pen appears as a small dot.
                g.DrawEllipse(pointPen, New Rectangle(_point.X - 1, _point.Y - 1, 1, 1))
            End If

        Next

        If _DrawInnerStructure Then
            g.DrawPolygon(structurePen, innerPoints.ToArray)
            g.DrawPolygon(structurePen, middlePoints.ToArray)
        End If
        structurePen.Dispose() : pointPen.Dispose()


    End Sub

    ''' <summary>
    ''' Expects six entries in _DescriptionRects, so it relies on a paint having happened first.
    ''' Corner hit tests run only while no legend line is hovered, and the first matching square in
    ''' corner order wins. Leaving all six squares hides the tooltip.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If _ShowPointDescriptions Then
            Dim pointRects() As Rectangle = _DescriptionRects.ToArray
            Dim d = -1
            If _MouseIsOverDataDesc = -1 Then
                If pointRects(0).Contains(e.Location) Then
                    d = 0
                ElseIf pointRects(1).Contains(e.Location) Then
                    d = 1
                ElseIf pointRects(2).Contains(e.Location) Then
                    d = 2
                ElseIf pointRects(3).Contains(e.Location) Then
                    d = 3
                ElseIf pointRects(4).Contains(e.Location) Then
                    d = 4
                ElseIf pointRects(5).Contains(e.Location) Then
                    d = 5
                Else
                    d = -1
                End If

                If d = -1 Then
                    tt.Hide(Me)
                    _ToolTipIsActive = False
                Else

                    ' Showing only when no tooltip is active stops an open tooltip from being
                    ' shown again on every move inside the same square.
                    If Not _ToolTipIsActive Then
                        _ToolTipIsActive = True
                        tt.Show(_HexagonDescriptions(d), Me)


                    End If
                End If

            End If

            ' Any exception thrown inside this block is discarded, and MyBase.OnMouseMove still
            ' runs afterwards.
            Try
                If _DrawDataNames Then
                    Dim dataRects() As Rectangle = _DataRects.ToArray()

                    ' The index found here is kept until the pointer leaves that same rectangle.
                    ' Data(i) and dataRects(i) must therefore share one order, which OnPaint
                    ' provides by building the rectangles from Data in sequence.
                    If _MouseIsOverDataDesc = -1 Then
                        For i = 0 To dataRects.Length - 1
                            If dataRects(i).Contains(e.Location) Then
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
                        If Not dataRects(_MouseIsOverDataDesc).Contains(e.Location) Then
                            _MouseIsOverDataDesc = -1
                            tt.Hide(Me)
                            _ToolTipIsActive = False

                        End If
                    End If
                End If


                ' Repaints on every move while descriptions are on, which also rebuilds both hit
                ' lists before the next move.
                Invalidate()
            Catch ex As Exception

            End Try


        End If
        MyBase.OnMouseMove(e)
    End Sub

#End Region

End Class
