' Draws the same card panel as the horizontal variant, but with the accent line running down the
' left edge. The mouse overrides store the pointer state in State, OnPaint turns that state into a
' fill and a border, and the nested MainColorScheme supplies the colours. The constructor must
' assign Style, because only that setter fills the scheme's hover and border colours and sets
' BackColor and ForeColor. Each text, font, line and style setter repaints through Invalidate.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
''' <summary>
''' Click becomes the designer's default handler, and the toolbox reuses Panel's bitmap.
''' </summary>
<DefaultEvent("Click")> _
<ToolboxBitmap(GetType(Panel))> _
Public Class MetroPanelCategoryV
    Inherits Panel

    ''' <summary>
    ''' Instance field initializers (ColorScheme, _Style, the fonts and texts) run before this body
    ''' even though they are declared further down, so Style can write into the scheme here.
    ''' </summary>
    Public Sub New()

        Me.ForeColor = Color.Black
        Me.Font = New Font("Segoe UI", 9)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        DoubleBuffered = True
        Me.Size = New Size(275, 64)
        Me.LineSize = 4
        ' The setter writes the Light colours that the scheme fields have no initializers for.
        Me.Style = Style.Light
    End Sub

    ''' <summary>
    ''' Set before each base handler call; only Enter and Leave repaint, because OnPaint draws Down
    ''' and Over identically.
    ''' </summary>
    Private State As MouseState = MouseState.None
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        State = MouseState.Over
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        State = MouseState.None
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        State = MouseState.Down
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        State = MouseState.Over
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' The fill covers both the clear and the first border pass, so the visible outline comes only
    ''' from the last pass, which runs after the line and texts.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim G = e.Graphics
        G.Clear(Me.BackColor)
        Dim ClientRct = New Rectangle(New Point(0, 0), Me.Size)

        Dim BrushBackground As LinearGradientBrush

        Dim cb As New ColorBlend()


        If State = MouseState.Down Then
            ' The same colour three times gives a solid fill; Over and Down share the hover
            ' colour.
            cb.Colors = New Color(2) {ColorScheme.BackColorHover, ColorScheme.BackColorHover, ColorScheme.BackColorHover}

            ' Width - 1 keeps the outline inside the control: a 275-wide panel gets a border from
            ' x 0 to 274.
            G.DrawRectangle(New Pen(ColorScheme._BorderColorHover), New Rectangle(0, 0, Width - 1, Height - 1))
        ElseIf State = MouseState.None Then
            cb.Colors = New Color(2) {Me.BackColor, Me.BackColor, Me.BackColor}
            G.DrawRectangle(New Pen(ColorScheme._BorderColor), New Rectangle(0, 0, Width - 1, Height - 1))
        ElseIf State = MouseState.Over Then
            cb.Colors = New Color(2) {ColorScheme.BackColorHover, ColorScheme.BackColorHover, ColorScheme.BackColorHover}
            G.DrawRectangle(New Pen(ColorScheme._BorderColorHover), New Rectangle(0, 0, Width - 1, Height - 1))
        End If

        G.DrawRectangle(New Pen(ColorScheme._BorderColorHover), New Rectangle(0, 0, Width - 1, Height - 1))
        ' One position per colour, starting at 0 and ending at 1 as ColorBlend requires.
        cb.Positions = {0.0F, 0.5F, 1.0F}

        ' The black end colours are replaced by InterpolationColors; angle 0 runs the blend left
        ' to right.
        ' The brush cannot be made for a zero width or height, where there is nothing to fill.
        If Width > 0 AndAlso Height > 0 Then
            BrushBackground = New LinearGradientBrush(ClientRct, Color.Black, Color.Black, 0.0F)
            BrushBackground.InterpolationColors = cb
            G.FillRectangle(BrushBackground, ClientRct)
            BrushBackground.Dispose()
        End If

        ' This reads the field directly; the LineColor property returns the same field.
        Dim MainLine As Pen = New Pen(ColorScheme._LineColor, LineSize)

        ' The line runs down x = 1 from the top to Height - 1. Because the pen is centred on x =
        ' 1, at LineSize 4 part of its width falls left of the control and is clipped.
        G.DrawLine(MainLine, 1, 1, 1, Height - 1)
        MainLine.Dispose()
        G.DrawString(Me.TextHeadline, HeadlineFont, New SolidBrush(Me.ForeColor), New Point(8, 5))
        ' For 275 by 64 this box is 250 by 14; DrawString wraps the subline inside it and clips it
        ' to the box.
        G.DrawString(Me.TextSubline, SubTextFont, New SolidBrush(Me.ForeColor), New Rectangle(12, 35, Me.Width - 25, Me.Height - 50))


        ' The final border pass uses BorderColor when idle and BorderColorHover while over or
        ' pressed.
        If State = MouseState.Down Then
            G.DrawRectangle(New Pen(ColorScheme._BorderColorHover), New Rectangle(0, 0, Width - 1, Height - 1))

        ElseIf State = MouseState.Over Then
            G.DrawRectangle(New Pen(Me.ColorScheme._BorderColorHover), New Rectangle(0, 0, Width - 1, Height - 1))

        ElseIf State = MouseState.None Then
            G.DrawRectangle(New Pen(ColorScheme._BorderColor), New Rectangle(0, 0, Width - 1, Height - 1))

        End If

        ' The base call raises Paint after the custom drawing.
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Holds four colours; each property only wraps the public field of the same name, which
    ''' OnPaint and Style access directly.
    ''' </summary>
    Public Class MainColorScheme
        <Description("Gibt die Farbe der Linie an.")> _
        Public Property LineColor As Color
            Get
                Return _LineColor
            End Get
            Set(value As Color)
                _LineColor = value
            End Set
        End Property
        Public _LineColor As Color = Color.FromArgb(0, 164, 240)

        <Description("Gibt die Hintergrundfarbe bei aktiven Hover-Effekt an.")> _
        Public Property BackColorHover As Color
            Get
                Return _BackColorHover
            End Get
            Set(value As Color)
                _BackColorHover = value
            End Set
        End Property
        ''' <summary>
        ''' This stays Color.Empty until Style assigns it.
        ''' </summary>
        Public _BackColorHover As Color


        <Description("Gibt die Farbe für die Umrandung bei aktivem Hover-Effekt an.")> _
        Public Property BorderColorHover As Color
            Get
                Return _BorderColorHover
            End Get
            Set(value As Color)
                _BorderColorHover = value
            End Set
        End Property
        Public _BorderColorHover As Color

        <Description("Gibt die Farbe für die Umrandung an.")> _
        Public Property BorderColor As Color
            Get
                Return _BorderColor
            End Get
            Set(value As Color)
                _BorderColor = value
            End Set
        End Property
        Public _BorderColor As Color
    End Class

    ''' <summary>
    ''' The initializer gives each panel its own scheme before the constructor body runs; the
    ''' attributes let the property grid expand it and the designer serialize its inner properties.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), [ReadOnly](False), Description("Hier finden Sie alle Design-Properties")> _
    Public Property ColorScheme As New MainColorScheme

    <Description("Setzt das Design.")> _
    Public Property Style As Style
        Get
            Return _Style
        End Get
        Set(value As Style)
            ' Stored first because the branches test Me.Style. Light and Dark use BackColor as the
            ' hover fill, so hovering changes only the border. Costum writes nothing and keeps the
            ' current colours.
            _Style = value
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
                ' The property setter reaches the same field as the direct writes do.
                ColorScheme.BorderColorHover = Color.FromArgb(21, 159, 79)
                ColorScheme._BorderColor = Color.FromArgb(210, 210, 210)
                Me.BackColor = Color.FromArgb(215, 215, 215)
                ColorScheme._BackColorHover = Color.FromArgb(225, 225, 225)
                Me.ForeColor = Color.Black
            ElseIf Me.Style = MetroSuite.Style.Costum Then
            End If
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' The initializer does not run the setter; the constructor assigns Style to set the colours.
    ''' </summary>
    Private _Style As Style = Style.Light


    <Description("Gibt an wie dick die Linie sein soll.")> _
    Public Property LineSize As Integer
        Get
            Return _LineSize
        End Get
        Set(value As Integer)
            ' The value goes unchecked to the Pen width in OnPaint.
            _LineSize = value
            Invalidate()
        End Set
    End Property
    Private _LineSize As Integer = 4

    <Description("Gibt an ob das Panel umrandet werden soll.")> _
    Public ReadOnly Property DrawBorders As Boolean
        Get
            Return _DrawBorders
        End Get
    End Property
    Private _DrawBorders As Boolean = True

    <Description("Gibt den Text für die Hauptzeile an.")> _
    Public Property TextHeadline As String
        Get
            Return _TextHeadline
        End Get
        Set(value As String)
            _TextHeadline = value
            Invalidate()
        End Set
    End Property
    Private _TextHeadline As String = "MetroIcon"

    <Description("Gibt den Text für die Unterzeile an.")> _
    Public Property TextSubline As String
        Get
            Return _TextSubLine
        End Get
        Set(value As String)
            _TextSubLine = value
            Invalidate()
        End Set
    End Property
    Private _TextSubLine As String = "MetroIcon control theme"

    <Description("Gibt die Schriftart für die Hauptzeile an.")> _
    Public Property HeadlineFont As Font
        Get
            Return _HeadlineFont
        End Get
        Set(value As Font)
            _HeadlineFont = value
            Invalidate()
        End Set
    End Property
    Private _HeadlineFont As New Font("Segoe UI", 14)

    <Description("Gibt die Schriftart für die Unterzeile an.")> _
    Public Property SubTextFont As Font
        Get
            Return _SubtextFont
        End Get
        Set(value As Font)
            _SubtextFont = value
            Invalidate()
        End Set
    End Property
    Private _SubtextFont As New Font("Segoe UI", 9)

    Public Enum MouseState
        None = 0
        Over = 1
        Down = 2
    End Enum

End Class
