' A left-aligned, owner-drawn TabControl that paints its own tab strip and slides pages on tab
' change. OnPaint renders the strip and every tab into an off-screen bitmap, using colors from the
' nested MainColorScheme, the two font properties and a shared foreground brush. The Style setter
' overwrites the scheme's public fields with preset colors and replaces that brush. OnDeselecting
' records the index being left in LastIndex, and OnSelecting reads it to pick the slide direction.
' The animation routines then draw frames directly onto the outgoing page and finally set
' SelectedTab themselves.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.ComponentModel
''' <summary>
''' Appears in the designer with the standard TabControl toolbox bitmap; Click is the default event,
''' and the code-only designer category means no design surface is opened for it.
''' </summary>
<DefaultEvent("Click"), DesignerCategory("Code"), ToolboxBitmap(GetType(TabControl))> _
Public Class MetroTabControl
    Inherits TabControl

    ''' <summary>
    ''' Light and Dark are 0 and 1; Custom is pinned to 3, and choosing it leaves every color in the
    ''' scheme as it is.
    ''' </summary>
    Enum eStyle
        Light
        Dark
        Custom = 3
    End Enum

    ''' <summary>
    ''' Index of the page being left, written by OnDeselecting and read by OnSelecting to choose the
    ''' slide direction; stays 0 until the first change while animation is on.
    ''' </summary>
    Dim LastIndex As Integer

#Region "Eigenschaften, Felder und Membervariablen"

    ''' <summary>
    ''' Backing fonts for the two font properties; OnPaint builds bold or regular variants of the
    ''' selected-tab font on each paint instead of storing them.
    ''' </summary>
    Private _FontSelectedTab As Font = New Font("Segoe UI", 9)
    Private _FontNotSelectedTabs As Font = New Font("Segoe UI", 9)
    Private _DrawPolygons As Boolean = False
    Private _DoAnimation As Boolean = True
    Private _SelectedTabBold As Boolean = True
    ''' <summary>
    ''' Pixels moved per animation frame; the Speed setter keeps it within 1 to 100, so the Mod and
    ''' Step in the scroll routines never see zero.
    ''' </summary>
    Private _Speed As Integer = 9
    Private _Style As eStyle = eStyle.Light

    ''' <summary>
    ''' Exposed as an expandable object whose inner values are serialized by the designer, so each
    ''' color can be edited and saved on its own.
    ''' </summary>
    <Description("Eine Ober-Eigenschaft, die alle Farbeigenschaften enthält."), Browsable(True), _
        [ReadOnly](False), Category("Appearance"), TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property ColorScheme() As MainColorScheme
        Get
            Return _ColorScheme
        End Get
        Set(ByVal value As MainColorScheme)
            _ColorScheme = value
        End Set
    End Property

    ''' <summary>
    ''' Starts with every color at its field default; the constructor's UseMetroDesign call then
    ''' writes the metro values into it.
    ''' </summary>
    Private _ColorScheme As MainColorScheme = New MainColorScheme()

    ''' <summary>
    ''' Single brush for all tab captions; ForeColor reads and writes its Color, and the Style
    ''' setter swaps in a new brush.
    ''' </summary>
    Private _ForeColorI As SolidBrush = New SolidBrush(Color.Black)

#End Region

#Region "Subklasse"

    ''' <summary>
    ''' Holds the palette OnPaint draws with. Setters only assign when the value changes and never
    ''' trigger a repaint, so edits show on the control's next paint. The backing fields are public
    ''' because the Style setter, UseMetroDesign and OnPaint write or read them directly, bypassing
    ''' the properties.
    ''' </summary>
    Public Class MainColorScheme

        <Description("Setzt die Hintergrundfarbe der Tabpage."), Category("Appearance"), Browsable(True)> _
        Public Property BackColorTabPage() As Color
            Get
                Return _BackColorTabPage
            End Get
            Set(ByVal value As Color)
                ' Equal values are skipped; the empty Else has no effect.
                If Not value = _BackColorTabPage Then
                    _BackColorTabPage = value
                Else

                End If
            End Set
        End Property
        ''' <summary>
        ''' Assigned to the selected page's BackColor at the start of every paint.
        ''' </summary>
        Public _BackColorTabPage As Color = Color.White

        <Description("Setzt die Füllfarbe für das Polygon."), Category("Appearance"), Browsable(True)> _
        Public Property PolygonColor() As Color
            Get
                Return _PolygonColor
            End Get
            Set(ByVal value As Color)
                If Not value = _PolygonColor Then
                    _PolygonColor = value
                Else

                End If
            End Set
        End Property
        Public _PolygonColor As Color = Color.White

        <Description("Setzt die Hintergrundfarbe der Komponente."), Category("Appearance"), Browsable(True)> _
        Public Property BackColor() As Color
            Get
                Return _BackColor
            End Get
            Set(ByVal value As Color)
                If Not value = _BackColor Then
                    _BackColor = value
                Else

                End If
            End Set
        End Property
        Public _BackColor As Color = Color.White

        <Description("Setzt die Farbe für die Trennlinie."), Category("Appearance"), Browsable(True)> _
        Public Property LineColor() As Color
            Get
                Return _LineColor
            End Get
            Set(ByVal value As Color)
                If Not value = _LineColor Then
                    _LineColor = value
                Else

                End If
            End Set
        End Property
        Public _LineColor As Color = Color.White

        <Description("Setzt die dritte Farbe für die nicht ausgewählten Tabs."), Category("Appearance"), Browsable(True)> _
        Public Property NotSelectedTabColor3() As Color
            Get
                Return _NotSelectedTabColor3
            End Get
            Set(ByVal value As Color)
                If Not value = _NotSelectedTabColor3 Then
                    _NotSelectedTabColor3 = value
                Else

                End If
            End Set
        End Property
        Public _NotSelectedTabColor3 As Color = Color.White

        <Description("Setzt die zweite Farbe für die nicht ausgewählten Tabs."), Category("Appearance"), Browsable(True)> _
        Public Property NotSelectedTabColor2() As Color
            Get
                Return _NotSelectedTabColor2
            End Get
            Set(ByVal value As Color)
                If Not value = _NotSelectedTabColor2 Then
                    _NotSelectedTabColor2 = value
                Else

                End If
            End Set
        End Property
        Public _NotSelectedTabColor2 As Color = Color.White

        <Description("Setzt die erste Farbe für die nicht ausgewählten Tabs."), Category("Appearance"), Browsable(True)> _
        Public Property NotSelectedTabColor1() As Color
            Get
                Return _NotSelectedTabColor1
            End Get
            Set(ByVal value As Color)
                If Not value = _NotSelectedTabColor1 Then
                    _NotSelectedTabColor1 = value
                Else

                End If
            End Set
        End Property
        Public _NotSelectedTabColor1 As Color = Color.White

        <Description("Setzt die Farbe für umrandung des ausgewählten Tabs."), Category("Appearance"), Browsable(True)> _
        Public Property BorderColor() As Color
            Get
                Return _BorderColor
            End Get
            Set(ByVal value As Color)
                If Not value = _BorderColor Then
                    _BorderColor = value
                Else

                End If
            End Set
        End Property
        ''' <summary>
        ''' The only non-white default: the outline of the selected tab and of the optional
        ''' triangle.
        ''' </summary>
        Public _BorderColor As Color = Color.FromArgb(0, 164, 240)

        <Description("Setzt die erste Farbe für das ausgewählte Tab."), Category("Appearance"), Browsable(True)> _
        Public Property SelectedTabColor1() As Color
            Get
                Return _BlendColor1
            End Get
            Set(ByVal value As Color)
                If Not value = _BlendColor1 Then
                    _BlendColor1 = value
                Else

                End If
            End Set
        End Property
        ''' <summary>
        ''' Backs SelectedTabColor1, but OnPaint also fills the whole left strip with it and passes
        ''' it as the base color of the unselected-tab brush, where the interpolation colors then
        ''' replace it.
        ''' </summary>
        Public _BlendColor1 As Color = Color.White

        <Description("Setzt die zweite Farbe für das ausgewählte Tab."), Category("Appearance"), Browsable(True)> _
        Public Property SelectedTabColor2() As Color
            Get
                Return _BlendColor2
            End Get
            Set(ByVal value As Color)
                If Not value = _BlendColor2 Then
                    _BlendColor2 = value
                Else

                End If
            End Set
        End Property
        Public _BlendColor2 As Color = Color.White

        <Description("Setzt die dritte Farbe für das ausgewählte Tab."), Category("Appearance"), Browsable(True)> _
        Public Property SelectedTabColor3() As Color
            Get
                Return _BlendColor3
            End Get
            Set(ByVal value As Color)
                If Not value = _BlendColor3 Then
                    _BlendColor3 = value
                Else

                End If
            End Set
        End Property
        Public _BlendColor3 As Color = Color.White

    End Class

#End Region

#Region "Public Methoden und Eigenschaften"

    ''' <summary>
    ''' Caption font for the selected tab; when an icon is drawn it is used as is, otherwise a bold
    ''' or regular copy is made depending on SelectedTabBold.
    ''' </summary>
    <Description("Setzt die Schriftart des ausgewählten Tabs."), Category("Appearance"), Browsable(True)> _
    Public Property FontSelectedTab() As Font
        Set(ByVal value As Font)
            _FontSelectedTab = value
            Invalidate()
        End Set
        Get
            Return _FontSelectedTab
        End Get
    End Property

    <Description("Setzt die Schriftart der nicht ausgewählten Tabs."), Category("Appearance"), Browsable(True)> _
    Public Property FontNotSelectedTabs() As Font
        Set(ByVal value As Font)
            _FontNotSelectedTabs = value
            Invalidate()
        End Set
        Get
            Return _FontNotSelectedTabs
        End Get
    End Property

    ''' <summary>
    ''' Turns on a small triangle at the right edge of the selected tab, pointing across the
    ''' separator line.
    ''' </summary>
    <Description("Gibt an, ob ein kleines Polygon bei dem ausgewählten Tab gezeichnet werden soll."), Category("Appearance"), Browsable(True)> _
    Public Property DrawPolygon() As Boolean
        Set(ByVal value As Boolean)
            If Not value = _DrawPolygons Then
                _DrawPolygons = value
                Invalidate()
            Else

            End If
        End Set
        Get
            Return _DrawPolygons
        End Get
    End Property

    ''' <summary>
    ''' Only toggles the animation; OnSelecting and OnDeselecting both check it, so turning it off
    ''' also stops LastIndex from being updated.
    ''' </summary>
    <Description("Gibt an, ob die Slide-Animation durchgeführt werden soll."), Category("Behavior"), Browsable(True)> _
    Public Property DoAnimation() As Boolean
        Get
            Return _DoAnimation
        End Get
        Set(ByVal value As Boolean)
            If Not value = _DoAnimation Then
                _DoAnimation = value
                Invalidate()
            Else

            End If
        End Set
    End Property

    ''' <summary>
    ''' Ignored for a selected tab whose icon is drawn, because that path uses FontSelectedTab
    ''' unchanged.
    ''' </summary>
    <Description("Gibt an, ob die Schrift des ausgewählten Tabs hervor gehoben werden soll."), Category("Behavior"), Browsable(True)> _
    Public Property SelectedTabBold() As Boolean
        Get
            Return _SelectedTabBold
        End Get
        Set(ByVal value As Boolean)
            If Not value = _SelectedTabBold Then
                _SelectedTabBold = value
                Invalidate()
            Else

            End If
        End Set
    End Property

    <Description("Setzt die Geschwindigkeit der Animation."), Category("Behavior"), Browsable(True)> _
    Public Property Speed() As Integer
        Get
            Return _Speed
        End Get
        Set(ByVal value As Integer)
            If Not value = _Speed Then
                ' Values outside 1 to 100 show a message box and keep the previous speed; no
                ' exception is raised.
                If value > 100 Or value < 1 Then
                    MsgBox("Die Geschwindigkeit muss zwischen 0 und 100 liegen!")
                Else
                    _Speed = value
                End If
            Else

            End If
        End Set
    End Property

    ''' <summary>
    ''' Switching style rewrites the scheme fields, clears the bold flag and replaces the caption
    ''' brush, so colors set earlier by hand are lost; Custom changes nothing before the repaint.
    ''' </summary>
    <Description("Setzt den Style des TabControls."), Category("Appearance"), Browsable(True), DefaultValue(eStyle.Light)> _
     Public Property Style() As eStyle
        Get
            Return _Style
        End Get
        Set(ByVal value As eStyle)
            If Not value = _Style Then
                _Style = value
                ' Light writes white into every scheme color except the control background, which
                ' it leaves unchanged, and the border, which gets the blue accent; captions are
                ' black.
                If _Style = eStyle.Light Then
                    _SelectedTabBold = False ' LightStyle
                    ColorScheme._BlendColor1 = Color.White
                    ColorScheme._BlendColor2 = Color.White
                    ColorScheme._BlendColor3 = Color.White
                    ColorScheme._NotSelectedTabColor1 = Color.White
                    ColorScheme._NotSelectedTabColor2 = Color.White
                    ColorScheme._NotSelectedTabColor3 = Color.White
                    ColorScheme._PolygonColor = Color.White
                    ColorScheme._BackColorTabPage = Color.White
                    ColorScheme._LineColor = Color.White
                    _ColorScheme.BorderColor = Color.FromArgb(0, 164, 240)
                    _ForeColorI = New SolidBrush(Color.Black)
                ElseIf _Style = eStyle.Dark Then
                    _SelectedTabBold = False ' DarkStyle
                    ColorScheme._BlendColor1 = Color.FromArgb(40, 40, 40)
                    ColorScheme._BlendColor2 = Color.FromArgb(40, 40, 40)
                    ColorScheme._BlendColor3 = Color.FromArgb(40, 40, 40)
                    ColorScheme._NotSelectedTabColor1 = Color.FromArgb(40, 40, 40)
                    ColorScheme._NotSelectedTabColor2 = Color.FromArgb(40, 40, 40)
                    ColorScheme._NotSelectedTabColor3 = Color.FromArgb(40, 40, 40)
                    ColorScheme._PolygonColor = Color.FromArgb(40, 40, 40)
                    ColorScheme._BackColorTabPage = Color.FromArgb(40, 40, 40)
                    ColorScheme._LineColor = Color.FromArgb(40, 40, 40)
                    ColorScheme._BorderColor = Color.FromArgb(0, 164, 240)
                    ' Dark uses a uniform dark gray for every tab, line and page color, with gray
                    ' captions and the same blue border.
                    _ForeColorI = New SolidBrush(Color.FromArgb(153, 153, 153))
                ElseIf _Style = eStyle.Custom Then

                End If
                ' Repaint only happens when the style actually changed.
                Invalidate()
            Else

            End If
        End Set
    End Property

#End Region

#Region "Nicht Benutzen, nicht klicken, nicht drücken!"

    ''' <summary>
    ''' Hidden from the property grid; reading or writing it goes through the shared caption brush,
    ''' and a write repaints only when the color differs.
    ''' </summary>
    <Description("Setzt die Farbe der Tabbeschriftung."), Browsable(False), Category("Appearance"), ComVisible(False)> _
    Overrides Property ForeColor() As Color
        Set(ByVal value As Color)
            If Not _ForeColorI.Color = value Then
                _ForeColorI.Color = value
                Invalidate()
            Else

            End If
        End Set
        Get
            Return _ForeColorI.Color
        End Get
    End Property

#End Region

#Region "Unwichtig, nur das nötigste für den Style"

    ''' <summary>
    ''' Same palette as the Light branch of Style but without touching the polygon, tab-page color
    ''' or caption brush; called only from the constructor to set the starting look.
    ''' </summary>
    Private Sub UseMetroDesign()

        _SelectedTabBold = False
        ColorScheme._BlendColor1 = Color.White
        ColorScheme._BlendColor2 = Color.White
        ColorScheme._BlendColor3 = Color.White

        ColorScheme._NotSelectedTabColor1 = Color.White
        ColorScheme._NotSelectedTabColor2 = Color.White
        ColorScheme._NotSelectedTabColor3 = Color.White

        ColorScheme._LineColor = Color.White

        ColorScheme._BorderColor = Color.FromArgb(0, 164, 240)
    End Sub

#End Region

    Public Sub New()
        MyBase.New()
        ' UserPaint routes all drawing through OnPaint, and AllPaintingInWmPaint with double
        ' buffering skips the separate background erase to avoid flicker; ResizeRedraw repaints on
        ' every resize.
        SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)

        DoubleBuffered = True

        UpdateStyles()

        ' Fixed size makes every tab use ItemSize, which OnPaint relies on to lay out the strip
        ' and the triangle.
        SizeMode = TabSizeMode.Fixed

        Font = New Font("Segoe UI", 9)
        ' OnPaint uses ItemSize.Height, 120, as the strip width: the strip fill is 124 pixels wide
        ' and the separator line sits at x = 123.
        ItemSize = New Size(44, 120)

        UseMetroDesign()

    End Sub

    ''' <summary>
    ''' Each time the native handle is created the tabs are forced to the left side, replacing any
    ''' Alignment set earlier.
    ''' </summary>
    Protected Overrides Sub CreateHandle()
        MyBase.CreateHandle()
        Alignment = TabAlignment.Left
    End Sub

    ''' <summary>
    ''' Builds the full image in a bitmap the size of the control, then copies it to the screen in
    ''' one step. Each tab's rectangle comes from GetTabRect; the selected tab gets a three-color
    ''' vertical gradient, border, optional triangle and a caption in the selected font, while
    ''' others get their own gradient, a right-hand divider and the other font.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        Dim B As New Bitmap(Width, Height)
        Dim G As Graphics = Graphics.FromImage(B)

        ' With no tab selected SelectedTab is Nothing and the assignment throws; the empty Catch
        ' simply skips it.
        Try : SelectedTab.BackColor = ColorScheme._BackColorTabPage : Catch : End Try

        G.Clear(ColorScheme._BackColor)

        ' Strip background: from x = 0 to ItemSize.Height + 4 across the full height, painted
        ' before the tabs so gaps between them show this color.
        G.FillRectangle(New SolidBrush(ColorScheme._BlendColor1), New Rectangle(0, 0, ItemSize.Height + 4, Height))
        ' Vertical divider between strip and page area, one pixel inside the strip's right edge.
        G.DrawLine(New Pen(ColorScheme.LineColor), New Point(ItemSize.Height + 3, 0), New Point(ItemSize.Height + 3, Height))

        ' Zero tabs means no iterations, leaving only the background, strip and divider.
        For i As Integer = 0 To TabCount - 1

            If i = SelectedIndex Then

                Dim F As Point = GetTabRect(i).Location
                F = New Point(F.X - 2, F.Y - 2)
                ' Shifts the tab rectangle up and left by 2 and widens it by 3, so the selected
                ' tab overlaps the divider; for example a tab at (2, 2) sized 120 by 44 yields R =
                ' (0, 0, 123, 43).
                Dim R As New Rectangle(F, New Size(GetTabRect(i).Width + 3, GetTabRect(i).Height - 1))

                Dim Blend As New Drawing2D.ColorBlend()
                Blend.Colors = New Color() {ColorScheme.SelectedTabColor1, ColorScheme.SelectedTabColor2, ColorScheme.SelectedTabColor3}
                Blend.Positions = New Single() {0.0F, 0.5F, 1.0F}

                ' The two White arguments are only placeholders; InterpolationColors replaces them
                ' with the three scheme colors at 0, 0.5 and 1, and the 90 degree angle runs the
                ' blend top to bottom.
                Dim LGB As New LinearGradientBrush(R, Color.White, Color.White, 90)
                LGB.InterpolationColors = Blend
                G.FillRectangle(LGB, R)

                G.DrawRectangle(New Pen(ColorScheme.BorderColor), R)

                ' Polygon
                G.SmoothingMode = SmoothingMode.HighQuality
                ' Triangle tip at ItemSize.Height - 3 (117), base on x = ItemSize.Height + 4 (124)
                ' from tab top + 14 to + 27; it uses the tab rectangle's Y rather than R's.
                If DrawPolygon = True Then
                    Dim P() As Point = New Point(2) {}
                    P(0) = New Point(ItemSize.Height - 3, GetTabRect(i).Location.Y + 20)
                    P(1) = New Point(ItemSize.Height + 4, GetTabRect(i).Location.Y + 14)
                    P(2) = New Point(ItemSize.Height + 4, GetTabRect(i).Location.Y + 27)
                    Dim B2 As Brush = New SolidBrush(ColorScheme._PolygonColor)
                    G.FillPolygon(B2, P)
                    G.DrawPolygon(New Pen(ColorScheme._BorderColor), P)
                End If

                ' Icon wird gezeichnet
                If Not ImageList Is Nothing Then
                    Try
                        ' An ImageIndex outside the list, including the default -1, throws from
                        ' the indexer and lands in the Catch, which draws the caption without an
                        ' icon.
                        If Not ImageList.Images(TabPages(i).ImageIndex) Is Nothing Then

                            ' The two leading spaces push the centered text right so it clears the
                            ' icon drawn at R's corner offset by 8 and 6 pixels.
                            G.DrawString("  " + TabPages(i).Text, FontSelectedTab, _ForeColorI, R, New StringFormat() With  _
                            {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})

                            G.DrawImage(ImageList.Images(TabPages(i).ImageIndex), New Point(R.Location.X + 8, R.Location.Y + 6))

                        Else

                            If SelectedTabBold = True Then
                                G.DrawString(TabPages(i).Text, New Font(FontSelectedTab.FontFamily, FontSelectedTab.Size, FontStyle.Bold), _ForeColorI, R, New StringFormat() With  _
                                {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                            Else
                                G.DrawString(TabPages(i).Text, New Font(FontSelectedTab.FontFamily, FontSelectedTab.Size, FontStyle.Regular), _ForeColorI, R, New StringFormat() With  _
                                {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                            End If

                        End If
                    Catch ex As Exception

                        ' Fallback when no icon could be drawn; it honors SelectedTabBold like the
                        ' branch without an ImageList.
                        If SelectedTabBold = True Then
                            G.DrawString(TabPages(i).Text, New Font(FontSelectedTab.FontFamily, FontSelectedTab.Size, FontStyle.Bold), _ForeColorI, R, New StringFormat() With  _
                            {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                        Else
                            G.DrawString(TabPages(i).Text, New Font(FontSelectedTab.FontFamily, FontSelectedTab.Size, FontStyle.Regular), _ForeColorI, R, New StringFormat() With  _
                            {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                        End If

                    End Try
                Else
                    ' kein ImageList vorhanden
                    If SelectedTabBold = True Then
                        G.DrawString(TabPages(i).Text, New Font(FontSelectedTab.FontFamily, FontSelectedTab.Size, FontStyle.Bold), _ForeColorI, R, New StringFormat() With  _
                        {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                    Else
                        G.DrawString(TabPages(i).Text, New Font(FontSelectedTab.FontFamily, FontSelectedTab.Size, FontStyle.Regular), _ForeColorI, R, New StringFormat() With  _
                        {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                    End If
                End If

                ' äußerer Rand der Tabs
                G.DrawLine(New Pen(Color.FromArgb(200, 200, 250)), New Point(R.Location.X - 1, R.Location.Y - 1), New Point(R.Location.X, R.Location.Y))
                ' Like the stroke above, draws a tiny light mark at a left corner of the selected
                ' tab, here the bottom one.
                G.DrawLine(New Pen(Color.FromArgb(200, 200, 250)), New Point(R.Location.X - 1, R.Bottom - 1), New Point(R.Location.X, R.Bottom))

            Else ' alles zeichnen

                ' Same rectangle adjustment as for the selected tab, so selected and unselected
                ' tabs line up.
                Dim F As Point = GetTabRect(i).Location
                F = New Point(F.X - 2, F.Y - 2)
                Dim R As New Rectangle(F, New Size(GetTabRect(i).Width + 3, GetTabRect(i).Height - 1))

                Dim Blend1 As New Drawing2D.ColorBlend()
                Blend1.Colors = New Color() {ColorScheme.NotSelectedTabColor1, ColorScheme.NotSelectedTabColor2, ColorScheme.NotSelectedTabColor3}
                Blend1.Positions = New Single() {0.0F, 0.5F, 1.0F}

                ' Base colors are replaced by the three NotSelected colors through
                ' InterpolationColors, giving a top-to-bottom blend.
                Dim LGB1 As New LinearGradientBrush(R, ColorScheme._BlendColor1, ColorScheme._BlendColor1, 90)
                LGB1.InterpolationColors = Blend1
                G.FillRectangle(LGB1, R)
                ' Right-edge divider drawn only on unselected tabs, so the selected tab appears
                ' open toward its page.
                G.DrawLine(New Pen(ColorScheme.LineColor), New Point(R.Right, R.Top), New Point(R.Right, R.Bottom))


                ' Icon wird gezeichnet
                If Not ImageList Is Nothing Then
                    Try
                        ' Unlike the selected branch, the icon is drawn first and the text over
                        ' it.
                        If Not ImageList.Images(TabPages(i).ImageIndex) Is Nothing Then
                            G.DrawImage(ImageList.Images(TabPages(i).ImageIndex), New Point(R.Location.X + 8, R.Location.Y + 6))
                            G.DrawString("  " + TabPages(i).Text, FontNotSelectedTabs, _ForeColorI, R, New StringFormat() With  _
                            {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                        Else
                            G.DrawString(TabPages(i).Text, FontNotSelectedTabs, _ForeColorI, R, New StringFormat() With  _
                            {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                        End If
                    Catch ex As Exception
                        G.DrawString(TabPages(i).Text, FontNotSelectedTabs, _ForeColorI, R, New StringFormat() With  _
                        {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                    End Try
                Else
                    G.DrawString(TabPages(i).Text, FontNotSelectedTabs, _ForeColorI, R, New StringFormat() With  _
                    {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
                End If

            End If

        Next i

        ' The finished bitmap is copied at (0, 0) in one call, so partial drawing is never shown.
        e.Graphics.DrawImage(B, 0, 0)

        ' Both objects are released every paint; a new bitmap is allocated on the next one.
        G.Dispose() : B.Dispose()

    End Sub

#Region "Animation & Changes"

    ''' <summary>
    ''' Slides fromPage out to the right while toPage enters from the left, drawing straight onto
    ''' fromPage's surface in a tight loop with no timer, so the duration depends on width, Speed
    ''' and drawing rate. Ends by selecting toPage and showing child controls again; any exception,
    ''' for example from a zero-sized page, stops it silently.
    ''' </summary>
    Public Sub AnimationLeftScroll(ByVal fromPage As Control, ByVal toPage As Control)

        Try

            ' Frames go to the screen immediately through this Graphics, bypassing OnPaint.
            Dim G As Graphics = fromPage.CreateGraphics()
            Dim B As New Bitmap(fromPage.Width, fromPage.Height)
            Dim B2 As New Bitmap(toPage.Width, toPage.Height)
            fromPage.DrawToBitmap(B, New Rectangle(0, 0, fromPage.Width, fromPage.Height))
            toPage.DrawToBitmap(B2, New Rectangle(0, 0, toPage.Width, toPage.Height))
            ' Children are hidden so they don't cover the bitmap frames drawn beneath them.
            For Each _Control As Control In fromPage.Controls
                _Control.Hide()
            Next
            Dim X As Integer
            ' Rounds the width down to a multiple of Speed; for width 500 and Speed 9, 500 Mod 9 =
            ' 5, giving 495, and the loop draws X = 0, 9, ..., 495, which is 56 frames.
            Dim Increasing As Integer = fromPage.Width - fromPage.Width Mod _Speed
            ' Old page image moves right by X while the new one sits X - width, so its right edge
            ' meets the old page's left edge.
            For X = 0 To Increasing Step _Speed
                G.DrawImage(B, New Rectangle(X, 0, fromPage.Width, fromPage.Height))
                G.DrawImage(B2, New Rectangle(X - toPage.Width, 0, toPage.Width, toPage.Height))
            Next
            ' One last frame at the full width covers the remainder the rounding dropped, e.g. the
            ' final 5 pixels for width 500.
            X = fromPage.Width
            G.DrawImage(B, New Rectangle(X, 0, fromPage.Width, fromPage.Height))
            G.DrawImage(B2, New Rectangle(X - toPage.Width, 0, toPage.Width, toPage.Height))
            G.Dispose() : B.Dispose() : B2.Dispose()
            ' Selection happens only after all frames are drawn, and the page's real contents then
            ' replace the painted images.
            SelectedTab = toPage
            For Each _Control As Control In toPage.Controls
                _Control.Show()
            Next

            For Each _Control As Control In fromPage.Controls
                _Control.Show()
            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Moving to a higher index slides right-to-left, otherwise left-to-right, using the index
    ''' OnDeselecting stored just before.
    ''' </summary>
    Protected Overrides Sub OnSelecting(ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
        ' Selecting handlers run first; a change they cancel is not animated.
        MyBase.OnSelecting(e)

        Try
            If DoAnimation = True AndAlso Not e.Cancel Then

                ' Equal indices fall to the left-scroll branch.
                If LastIndex < e.TabPageIndex Then
                    AnimationRightScroll(TabPages(LastIndex), TabPages(e.TabPageIndex))
                Else
                    AnimationLeftScroll(TabPages(LastIndex), TabPages(e.TabPageIndex))
                End If
            Else

            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Deselecting occurs before Selecting during a tab change, so storing the page being left here
    ''' makes it available to OnSelecting.
    ''' </summary>
    Protected Overrides Sub OnDeselecting(ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
        MyBase.OnDeselecting(e)
        Try

            If DoAnimation = True Then
                ' Index of the page losing selection.
                LastIndex = e.TabPageIndex
            Else

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of AnimationLeftScroll: X runs from 0 down to minus the rounded width, moving the old
    ''' page left while the new page follows from the right, then the same selection and re-showing
    ''' of child controls.
    ''' </summary>
    Private Sub AnimationRightScroll(ByVal fromPage As Control, ByVal toPage As Control)

        Try

            Dim G As Graphics = fromPage.CreateGraphics()
            Dim B As New Bitmap(fromPage.Width, fromPage.Height)
            Dim B2 As New Bitmap(toPage.Width, toPage.Height)
            fromPage.DrawToBitmap(B, New Rectangle(0, 0, fromPage.Width, fromPage.Height))
            toPage.DrawToBitmap(B2, New Rectangle(0, 0, toPage.Width, toPage.Height))
            For Each _Control As Control In fromPage.Controls
                _Control.Hide()
            Next
            Dim X As Integer
            Dim Increasing As Integer = fromPage.Width - fromPage.Width Mod _Speed
            ' Negative Step with a negative limit; for width 500 and Speed 9 the frames are X = 0,
            ' -9, ..., -495.
            For X = 0 To -Increasing Step -_Speed
                G.DrawImage(B, New Rectangle(X, 0, fromPage.Width, fromPage.Height))
                G.DrawImage(B2, New Rectangle(X + toPage.Width, 0, toPage.Width, toPage.Height))
            Next
            ' Final frame places the new page exactly at 0 since X + width = 0.
            X = -fromPage.Width
            G.DrawImage(B, New Rectangle(X, 0, fromPage.Width, fromPage.Height))
            G.DrawImage(B2, New Rectangle(X + toPage.Width, 0, toPage.Width, toPage.Height))
            G.Dispose() : B.Dispose() : B2.Dispose()

            ' Tabwechsel
            SelectedTab = toPage

            For Each _Control As Control In toPage.Controls
                _Control.Show()
            Next

            For Each _Control As Control In fromPage.Controls
                _Control.Show()
            Next

        Catch ex As Exception
        End Try

    End Sub


#End Region

    ''' <summary>
    ''' Each call returns a new Pen that this class does not keep.
    ''' </summary>
    Public Function createPen(ByVal color As Color) As [Pen]
        Return New Pen(color)
    End Function

    ''' <summary>
    ''' Each call returns a new SolidBrush that this class does not keep.
    ''' </summary>
    Public Function createBrush(ByVal color As Color) As Brush
        Return New SolidBrush(color)
    End Function


End Class
