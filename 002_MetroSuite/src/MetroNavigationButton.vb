' Draws a round navigation button with a left- or right-pointing arrow, scaled to the largest
' centred square that fits the control. The mouse overrides move a private state between Normal,
' Hover and Pressed and invalidate, and OnPaint picks one of four Draw methods from that state,
' forcing the disabled look while Enabled is False. Colours come from a nested MainColorScheme,
' which Style can overwrite with a preset. The arrow is one GraphicsPath built in the constructor
' and mirrored at paint time for ArrowDirection.Right.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports MetroSuite.Design

''' <summary>
''' Ein NavigationButton im Metro-look.
''' </summary>
<ToolboxBitmap(GetType(MetroNavigationButton), "MetroNavigationButton.bmp")> _
<DesignerCategory("Code")> _
<Designer(GetType(MetroNavigationButtonDesigner))> _
<Description("Ein NavigationButton im Metro-look.")> _
Public Class MetroNavigationButton
    Inherits Control

    Private _ArrowDirection As ArrowDirection
    Private _ColorScheme As MainColorScheme
    ''' <summary>
    ''' Gibt die Ausrichtung des Pfeils an.
    ''' </summary>
    <DefaultValue(ArrowDirection.Left)> _
    <Browsable(True)> _
    <Category("Appearance")> _
    <Description("Gibt die Ausrichtung des Pfeils an.")> _
    Public Property ArrowDirection() As ArrowDirection
        Get
            Return _ArrowDirection
        End Get
        Set(ByVal value As ArrowDirection)
            ' Returning early on an equal value skips both the repaint and the
            ' ArrowDirectionChanged event, so handlers fire only on a real change.
            If value = _ArrowDirection Then
                Return
            End If
            _ArrowDirection = value

            Invalidate()
            OnArrowDirectionChanged(EventArgs.Empty)
        End Set
    End Property
    ''' <summary>
    ''' Beeinhaltet alle Design-Eigenschaften.
    ''' </summary>
    <Category("Appearance")> _
     <[ReadOnly](False)> _
     <Browsable(True)> _
     <TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
     <Description("Beeinhaltet alle Design-Eigenschaften.")> _
     Public Property ColorScheme() As MainColorScheme
        Get
            Return _ColorScheme
        End Get
        Set(ByVal value As MainColorScheme)
            ' There is no Invalidate here, so a replaced scheme shows at the next repaint; the
            ' Draw methods dereference it directly, so it must not be Nothing.
            _ColorScheme = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Normal, the enum's first value, and is never set to Disabled; OnPaint substitutes
    ''' Disabled from Enabled instead.
    ''' </summary>
    Private state As ButtonState

    <Category("Appearance")> _
    <Description("Wird ausgelöst sobald die Pfeilausrichtung verändert wurde.")> _
    Public Event ArrowDirectionChanged As EventHandler

    Private _Style As Design.Style
    <Description("Das Farbschema der MetroNavigationButton-Komponente.")> _
    <DefaultValue(Design.Style.Custom)> _
    <Browsable(True)> _
    <Category("Appearance")> _
    Public Property [Style]() As Design.Style
        Get
            Return _Style
        End Get
        Set(ByVal value As Design.Style)
            If value = _Style Then
                Return
            End If
            _Style = value
            ' The Blue preset writes the public backing fields directly, so AccentColor's setter
            ' does not run and PressedColor takes the explicit value here instead of a derived
            ' shade.
            Select Case _Style
                Case Design.Style.Blue
                    ColorScheme._BorderDisabledColor = Color.FromArgb(200, 200, 200)
                    ColorScheme._ArrowDisabledColor = Color.FromArgb(200, 200, 200)
                    ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)
                    ColorScheme._ArrowColor = Color.FromArgb(98, 98, 98)
                    ColorScheme._HoverArrowColor = Color.White
                    ColorScheme._AccentColor = Color.FromArgb(0, 122, 204)
                    ColorScheme._PressedColor = Color.FromArgb(54, 116, 178)
                Case Design.Style.Orange
            End Select
            Invalidate()
        End Set
    End Property

    Protected Overridable Sub OnArrowDirectionChanged(e As EventArgs)
        RaiseEvent ArrowDirectionChanged(Me, e)
    End Sub
    ''' <summary>
    ''' The Draw methods read the public underscore fields, not the properties; the properties add
    ''' only change checks and, for AccentColor, the derived pressed colour.
    ''' </summary>
    Public Class MainColorScheme
        <Browsable(True)> _
        <Category("Appearance")> _
        <Description("Die Farbe des Akzents.")> _
        Public Property AccentColor() As Color
            Get
                Return _AccentColor
            End Get
            Set(value As Color)
                If _AccentColor = value Then
                    Return
                End If
                _AccentColor = value
                ' Setting the accent overwrites PressedColor, so a custom PressedColor must be set
                ' after AccentColor. With the default accent (0, 164, 240) the shade is (50, 114,
                ' 190).
                _PressedColor = SetShade(_AccentColor, -50)
            End Set
        End Property
        ''' <summary>
        ''' Adds Offset to R, G and B; a channel below zero is replaced by its magnitude and one
        ''' above 255 is capped. Alpha is not carried over, so the result is opaque.
        ''' </summary>
        Private Function SetShade(InputColor As Color, Offset As Integer) As Color
            Dim newR As Integer = InputColor.R + Offset
            Dim newG As Integer = InputColor.G + Offset
            Dim newB As Integer = InputColor.B + Offset

            If newR < 0 Then
                newR = newR * -1
            End If
            If newG < 0 Then
                newG = newG * -1
            End If
            If newB < 0 Then
                newB = newB * -1
            End If

            Return Color.FromArgb(Math.Min(255, newR), Math.Min(255, newG), Math.Min(255, newB))
        End Function
        ''' <summary>
        ''' These defaults match the Blue preset except the accent, which here is (0, 164, 240)
        ''' instead of (0, 122, 204).
        ''' </summary>
        Public _BorderDisabledColor As Color = Color.FromArgb(200, 200, 200)
        <Browsable(True)> _
        <Category("Appearance")> _
        <Description("Die Umrandungsfarbe der Komponente wenn sie deaktiviert ist.")> _
        Public Property BorderDisabledColor() As Color
            Get
                Return _BorderDisabledColor
            End Get
            Set(value As Color)
                _BorderDisabledColor = value
            End Set
        End Property
        Public _BorderColor As Color = Color.FromArgb(98, 98, 98)
        <Browsable(True)> _
        <Category("Appearance")> _
        <Description("Die Umrandungsfarbe der Komponente.")> _
        Public Property BorderColor() As Color
            Get
                Return _BorderColor
            End Get
            Set(value As Color)
                _BorderColor = value
            End Set
        End Property
        Public _AccentColor As Color = Color.FromArgb(0, 164, 240)
        Public _HoverArrowColor As Color = Color.White
        Public _ArrowColor As Color = Color.FromArgb(98, 98, 98)
        Public _ArrowDisabledColor As Color = Color.FromArgb(200, 200, 200)
        Public _PressedColor As Color = Color.FromArgb(54, 116, 178)
        <Browsable(True)> _
        <Category("Appearance")> _
        <Description("Die Farbe des Pfeils.")> _
        Public Property ArrowColor() As Color
            Get
                Return _ArrowColor
            End Get
            Set(value As Color)
                If _ArrowColor = value Then
                    Return
                End If
                _ArrowColor = value
            End Set
        End Property
        <Browsable(True)> _
        <Category("Appearance")> _
        <Description("Die Farbe des Pfeils wenn er deaktiviert ist.")> _
        Public Property ArrowDisabledColor() As Color
            Get
                Return _ArrowDisabledColor
            End Get
            Set(value As Color)
                If _ArrowDisabledColor = value Then
                    Return
                End If
                _ArrowDisabledColor = value
            End Set
        End Property

        <Browsable(True)> _
        <Category("Appearance")> _
        <Description("Die Akzentfarbe bei aktivem Pressed-Effekt.")> _
        Public Property PressedColor() As Color
            Get
                Return _PressedColor
            End Get
            Set(value As Color)
                If value = _PressedColor Then
                    Return
                End If
                _PressedColor = value
            End Set
        End Property
        <Browsable(True)> _
         <Category("Appearance")> _
         <Description("Die Farbe des Pfeils bei aktivem Hover-Effekt.")> _
         Public Property HoverArrowColor() As Color
            Get
                Return _HoverArrowColor
            End Get
            Set(value As Color)
                If value = _HoverArrowColor Then
                    Return
                End If
                _HoverArrowColor = value
            End Set
        End Property
        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' Both live in the 24-unit square of OnPaint: the circle is centred on (11.5, 11.5) and the
    ''' arrow points left; DrawNormal and the others mirror it for ArrowDirection.Right.
    ''' </summary>
    Private circleRect As New RectangleF(1, 1, 21, 21)
    Private arrowPath As New GraphicsPath()
    Public Sub New()
        ' The scheme exists before the Style setter or any Draw method can read it.
        ColorScheme = New MainColorScheme()
        ' Chevron through (12, 7), the tip (7.5, 11.5) and (12, 16), in the 24-unit space of
        ' OnPaint.
        arrowPath.AddLines({New PointF(12, 7), New PointF(7.5F, 11.5F), New PointF(12, 16)})
        ' Starting a new figure keeps the shaft from the tip to (16.5, 11.5) from being joined to
        ' the chevron's last point.
        arrowPath.StartFigure()
        arrowPath.AddLine(7.5F, 11.5F, 16.5F, 11.5F)

    End Sub


    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.PixelOffsetMode = PixelOffsetMode.HighQuality

        ' Drawing uses a 24-unit square scaled to the shorter side and centred on the longer one.
        ' For a 48 × 30 control, diameter is 30, scale 1.25, and the offset is 9 pixels
        ' horizontally and 0 vertically.
        Dim diameter As Integer = Math.Min(Width, Height)
        Dim scale As Single = CSng(diameter) / 24.0F

        g.Transform = New Matrix(scale, 0, 0, scale, CSng(Width - diameter) / 2.0F, CSng(Height - diameter) / 2.0F)


        ' A disabled control gets the disabled look whatever the pointer state; state is kept, so
        ' the earlier look returns once Enabled is True.
        Select Case If(Enabled, state, ButtonState.Disabled)
            Case ButtonState.Normal
                DrawNormal(g, ArrowDirection)
            Case ButtonState.Hover
                DrawHover(g, ArrowDirection)
            Case ButtonState.Pressed
                DrawPressed(g, ArrowDirection)
            Case ButtonState.Disabled
                DrawDisabled(g, ArrowDirection)
        End Select

        MyBase.OnPaint(e)
    End Sub

    Private Sub DrawNormal(g As Graphics, direction As ArrowDirection)
        g.DrawEllipse(New Pen(ColorScheme._BorderColor, 1.5F), circleRect)
        ' The mirror x' = 23 − x flips about the circle's centre 11.5; MultiplyTransform prepends
        ' by default, so it acts in 24-unit space before scaling. The tip at 7.5 moves to 15.5 and
        ' the shaft end at 16.5 to 6.5. The circle is drawn first and is symmetric anyway.
        If direction = ArrowDirection.Right Then
            g.MultiplyTransform(New Matrix(-1, 0, 0, 1, 23, 0))
        End If
        g.DrawPath(New Pen(ColorScheme._ArrowColor, 2.0F), arrowPath)
    End Sub

    Private Sub DrawHover(g As Graphics, direction As ArrowDirection)
        ' Hover fills a disc half a unit larger on each side (22 units across) instead of stroking
        ' the border, with the arrow in the hover arrow colour.
        g.FillEllipse(New SolidBrush(ColorScheme._AccentColor), New RectangleF(circleRect.X - 0.5F, circleRect.Y - 0.5F, circleRect.Width + 1, circleRect.Height + 1))
        If direction = ArrowDirection.Right Then
            g.MultiplyTransform(New Matrix(-1, 0, 0, 1, 23, 0))
        End If
        g.DrawPath(New Pen(ColorScheme._HoverArrowColor, 2.0F), arrowPath)
    End Sub

    Private Sub DrawPressed(g As Graphics, direction As ArrowDirection)
        ' Same shape as DrawHover; only the fill colour differs.
        g.FillEllipse(New SolidBrush(ColorScheme._PressedColor), New RectangleF(circleRect.X - 0.5F, circleRect.Y - 0.5F, circleRect.Width + 1, circleRect.Height + 1))
        If direction = ArrowDirection.Right Then
            g.MultiplyTransform(New Matrix(-1, 0, 0, 1, 23, 0))
        End If
        g.DrawPath(New Pen(ColorScheme._HoverArrowColor, 2.0F), arrowPath)
    End Sub

    Private Sub DrawDisabled(g As Graphics, direction As ArrowDirection)
        g.DrawEllipse(New Pen(ColorScheme._BorderDisabledColor, 1.5F), circleRect)
        If direction = ArrowDirection.Right Then
            g.MultiplyTransform(New Matrix(-1, 0, 0, 1, 23, 0))
        End If
        g.DrawPath(New Pen(ColorScheme._ArrowDisabledColor, 2.0F), arrowPath)
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        ' Each mouse override sets state and invalidates before calling the base.
        state = ButtonState.Hover
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        state = ButtonState.Normal
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        state = ButtonState.Pressed
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Release returns to Hover on the assumption the pointer is still over the control;
    ''' OnMouseLeave sets Normal when it leaves.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        state = ButtonState.Hover
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' State is untouched; the repaint lets OnPaint switch to or from the disabled look.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub

    Private Enum ButtonState
        Normal
        Hover
        Pressed
        Disabled
    End Enum
End Class
