' Draws a clickable card panel with an accent line along the top edge, a headline at (8,5) and a
' wrapped subline below it, and fills and borders it according to whether the mouse is outside,
' over or pressing it. The mouse overrides record that state in _mouseState, and OnPaint combines
' it with the colours held in the nested MainColorScheme. Assigning Style writes a fixed set of
' colours into the current scheme object and into BackColor and ForeColor, so the constructor must
' assign it before the hover and border colours hold anything. Every text, font, line and style
' setter repaints through Invalidate.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' DefaultEvent makes Click the handler the designer creates on a double-click, and the toolbox
''' shows Panel's own bitmap.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(Panel)), DefaultEvent("Click")>
Public Class MetroPanelCategoryH
    Inherits Panel

#Region "MouseState"
    ''' <summary>
    ''' Only OnPaint reads this; each mouse override updates it before calling the base handler, so
    ''' subscribers already see the new state.
    ''' </summary>
    Private _mouseState As MouseState = MouseState.None

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        _mouseState = MouseState.Over
        Me.Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        _mouseState = MouseState.None
        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' OnPaint draws Down exactly like Over, so pressing and releasing change no pixels and need no
    ''' Invalidate.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        _mouseState = MouseState.Down
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        _mouseState = MouseState.Over
        MyBase.OnMouseUp(e)
    End Sub

    Enum MouseState
        None = 0
        Over = 1
        Down = 2
    End Enum
#End Region

#Region "Draw Control"
    ''' <summary>
    ''' Order matters: clear, first border pass, fill over the whole client area, accent line, both
    ''' texts, final border pass. The fill covers every pixel drawn before it, so only the final
    ''' pass leaves a visible border.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(Me.BackColor)

        Dim myRec As New Rectangle(New Point(0, 0), Me.Size)
        Dim myBlend As New ColorBlend()
        ' All three stops get the same colour, so the fill is solid: the hover colour for Over and
        ' Down, BackColor for None.
        Select Case _mouseState
            Case MouseState.Down
                myBlend.Colors = New Color(2) {}
                myBlend.Colors(0) = ColorScheme.BackColorHover
                myBlend.Colors(1) = ColorScheme.BackColorHover
                myBlend.Colors(2) = ColorScheme.BackColorHover
                ' Width - 1 and Height - 1 keep the one-pixel outline inside the control: at 275
                ' by 64 it spans pixels 0..274 by 0..63.
                g.DrawRectangle(New Pen(ColorScheme._BorderColorHover), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            Case MouseState.None
                myBlend.Colors = New Color(2) {}
                myBlend.Colors(0) = Me.BackColor
                myBlend.Colors(1) = Me.BackColor
                myBlend.Colors(2) = Me.BackColor
                g.DrawRectangle(New Pen(ColorScheme._BorderColor), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            Case MouseState.Over
                myBlend.Colors = New Color(2) {}
                myBlend.Colors(0) = ColorScheme.BackColorHover
                myBlend.Colors(1) = ColorScheme.BackColorHover
                myBlend.Colors(2) = ColorScheme.BackColorHover
                g.DrawRectangle(New Pen(ColorScheme._BorderColorHover), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
        End Select
        g.DrawRectangle(New Pen(ColorScheme._BorderColorHover), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
        ' One position per colour; a ColorBlend must start at 0 and end at 1.
        myBlend.Positions = New Single() {0F, 0.5F, 1F}
        ' LinearGradientBrush throws ArgumentException when the width or height of myRec is 0, so
        ' a control sized to zero in either direction gets no fill. The two black colors are only
        ' placeholders that InterpolationColors replaces.
        If myRec.Width > 0 AndAlso myRec.Height > 0 Then
            Dim myLinear As New LinearGradientBrush(myRec, Color.Black, Color.Black, 0.0F) With {.InterpolationColors = myBlend}
            g.FillRectangle(myLinear, myRec)
            myLinear.Dispose()
        End If
        ' The pen is centred on y = 1, so at the default LineSize of 4 part of its width lies
        ' above the top edge and is clipped.
        Dim linePen As New Pen(ColorScheme.LineColor, LineSize)
        g.DrawLine(linePen, 1, 1, Me.Width - 1, 1)
        linePen.Dispose()
        ' A point origin gives no wrapping; a long headline runs on past the right edge.
        g.DrawString(TextHeadline, HeadlineFont, New SolidBrush(Me.ForeColor), New Point(8, 5))
        ' The box shrinks with the control: 275 by 64 gives 250 by 14, and DrawString wraps the
        ' subline inside it and clips it to the box.
        Dim rectf As New RectangleF(12, 35, Me.Width - 25, Me.Height - 50)
        g.DrawString(TextSubline, SubTextFont, New SolidBrush(Me.ForeColor), rectf)
        ' The final border pass runs after all other drawing so nothing covers it: BorderColor
        ' when idle, BorderColorHover while over or pressed.
        Select Case _mouseState
            Case MouseState.Down
                g.DrawRectangle(New Pen(ColorScheme._BorderColorHover), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            Case MouseState.Over
                g.DrawRectangle(New Pen(ColorScheme._BorderColorHover), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            Case MouseState.None
                g.DrawRectangle(New Pen(ColorScheme._BorderColor), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
        End Select
        ' The base call raises Paint after the custom drawing, so handlers draw on top of it.
        MyBase.OnPaint(e)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Only _LineColor has an initializer; the constructor assigns Style to set the other colors.
    ''' </summary>
    Private _colorScheme As New MainColorScheme()
    ''' <summary>
    ''' This matches Style.Light, but the colours belonging to it are written only when the
    ''' constructor assigns Style.
    ''' </summary>
    Private _style As Style = Style.Light
    Private _lineSize As Integer = 4
    Private _drawBorders As Boolean = True
    Private _textHeadline As String = "Überschrift"
    Private _textSubline As String = "Der Text der im Panel.PanelText eingetragen wird, wird als Unterzeile angezeigt."
    Private _headlineFont As New Font("Segoe UI", 14)
    Private _subTextFont As New Font("Segoe UI", 9)

    ''' <summary>
    ''' ExpandableObjectConverter shows the scheme as an expandable node in the property grid, and
    ''' Content serialization makes the designer write its inner properties instead of replacing the
    ''' object.
    ''' </summary>
    <Description("Hier finden Sie alle Design-Properties"), [ReadOnly](False), TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public Property ColorScheme As MainColorScheme
        Get
            Return _colorScheme
        End Get
        Set(ByVal value As MainColorScheme)
            ' A new object drops the colours Style wrote into the old one; later Style changes
            ' write into this instance.
            _colorScheme = value
        End Set
    End Property

    ''' <summary>
    ''' Holds four colours; each property only wraps the public field of the same name, and OnPaint
    ''' and Style use the fields directly, so both routes reach the same value.
    ''' </summary>
    Public Class MainColorScheme
        <Description("Gibt die Farbe der Linie an.")>
        Public Property LineColor As Color
            Get
                Return _LineColor
            End Get
            Set(ByVal value As Color)
                _LineColor = value
            End Set
        End Property

        <Description("Gibt die Hintergrundfarbe bei aktiven Hover-Effekt an.")>
        Public Property BackColorHover As Color
            Get
                Return _BackColorHover
            End Get
            Set(ByVal value As Color)
                _BackColorHover = value
            End Set
        End Property

        <Description("Gibt die Farbe für die Umrandung bei aktivem Hover-Effekt an.")>
        Public Property BorderColorHover As Color
            Get
                Return _BorderColorHover
            End Get
            Set(ByVal value As Color)
                _BorderColorHover = value
            End Set
        End Property

        <Description("Gibt die Farbe für die Umrandung an.")>
        Public Property BorderColor As Color
            Get
                Return _BorderColor
            End Get
            Set(ByVal value As Color)
                _BorderColor = value
            End Set
        End Property

        Public _LineColor As Color = Color.FromArgb(0, 164, 240)

        ''' <summary>
        ''' This stays Color.Empty until the panel's Style setter assigns it.
        ''' </summary>
        Public _BackColorHover As Color

        Public _BorderColorHover As Color

        Public _BorderColor As Color
    End Class

    ''' <summary>
    ''' Field initializers, including the scheme instance, run before this body, so the Style
    ''' assignment below can write into the scheme.
    ''' </summary>
    Public Sub New()
        Me.ForeColor = Color.Black
        Me.Font = New Font("Segoe UI", 9)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.DoubleBuffered = True
        Me.Size = New Size(275, 64)
        Me.LineSize = 4
        ' The setter writes the Light colours that the scheme fields have no initializers for.
        Me.Style = Style.Light
    End Sub

    <Description("Setzt das Design.")>
    Public Property Style As Style
        Get
            Return _style
        End Get
        Set(ByVal value As Style)
            ' The value is stored first because each branch tests Me.Style. In Light and Dark the
            ' hover fill equals BackColor, so hovering changes only the border, while Soap's hover
            ' fill (225 per channel) is lighter than its BackColor (215). Costum writes nothing
            ' and keeps the colours already set.
            _style = value
            If Me.Style = Style.Light Then
                ColorScheme._LineColor = Color.FromArgb(0, 164, 240)
                ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)
                ColorScheme._BorderColorHover = Color.FromArgb(0, 164, 240)
                Me.BackColor = Color.White
                ColorScheme._BackColorHover = Color.White
                Me.ForeColor = Color.Black
            ElseIf Me.Style = Style.Dark Then
                Me.ForeColor = Color.FromArgb(153, 153, 153)
                ColorScheme._LineColor = Color.FromArgb(0, 164, 240)
                ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)
                ColorScheme._BorderColorHover = Color.FromArgb(0, 164, 240)
                Me.BackColor = Color.FromArgb(40, 40, 40)
                ColorScheme._BackColorHover = Color.FromArgb(40, 40, 40)
            ElseIf Me.Style = Style.Soap Then
                ColorScheme._LineColor = Color.FromArgb(21, 159, 79)
                ' The property setter writes the same field that the other branches assign
                ' directly.
                ColorScheme.BorderColorHover = Color.FromArgb(21, 159, 79)
                ColorScheme._BorderColor = Color.FromArgb(210, 210, 210)
                Me.BackColor = Color.FromArgb(215, 215, 215)
                ColorScheme._BackColorHover = Color.FromArgb(225, 225, 225)
                Me.ForeColor = Color.Black
            ElseIf Me.Style = Style.Costum Then

            End If
            Me.Invalidate()
        End Set
    End Property

    <Description("Gibt an wie dick die Linie sein soll.")>
    Public Property LineSize As Integer
        Get
            Return _lineSize
        End Get
        Set(ByVal value As Integer)
            ' The value goes unchecked to the Pen width in OnPaint.
            _lineSize = value
            Me.Invalidate()
        End Set
    End Property

    <Description("Gibt an ob das Panel umrandet werden soll.")>
    Public ReadOnly Property DrawBorders As Boolean
        Get
            Return _drawBorders
        End Get
    End Property

    <Description("Gibt den Text für die Hauptzeile an.")>
    Public Property TextHeadline As String
        Get
            Return _textHeadline
        End Get
        Set(ByVal value As String)
            _textHeadline = value
            Me.Invalidate()
        End Set
    End Property

    <Description("Gibt den Text für die Unterzeile an.")>
    Public Property TextSubline As String
        Get
            Return _textSubline
        End Get
        Set(ByVal value As String)
            _textSubline = value
            Me.Invalidate()
        End Set
    End Property

    <Description("Gibt die Schriftart für die Hauptzeile an.")>
    Public Property HeadlineFont() As Font
        Get
            Return _headlineFont
        End Get
        Set(ByVal value As Font)
            _headlineFont = value
            Me.Invalidate()
        End Set
    End Property

    <Description("Gibt die Schriftart für die Unterzeile an.")>
    Public Property SubTextFont() As Font
        Get
            Return _subTextFont
        End Get
        Set(ByVal value As Font)
            _subTextFont = value
            Me.Invalidate()
        End Set
    End Property
#End Region
End Class
