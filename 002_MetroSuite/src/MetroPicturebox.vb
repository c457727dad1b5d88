' Draws a custom Windows Forms picture control: a box inset 10 pixels from the control edges, with
' an optional soft outer glow made of stacked translucent rectangles, an image placed by a
' PictureBoxSizeMode, an optional caption strip along the bottom and optional borders. Each
' appearance property stores its value and calls Invalidate, so all drawing happens in OnPaint,
' which reads the backing fields and the nested MainColorScheme colours. Mouse enter and leave
' start a timer whose Tick moves a shared opacity value up or down and repaints. That makes a
' coloured glow line fade in and out at the bottom of the box or above the caption strip.
' SetImageEffect loads an image from a file and can replace it with a flipped, rotated or
' reflected copy built with GDI+.
Imports MetroSuite.Design
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Security.Permissions

''' <summary>
''' Borrows the standard PictureBox toolbox icon, and makes Click the event a designer double-click
''' wires up.
''' </summary>
<ToolboxBitmap(GetType(System.Windows.Forms.PictureBox))>
<Designer(GetType(MetroPictureboxDesigner))>
<Description("Ein modifiziertes MetroPicturebox-Steuerelement für Windows Forms Anwendungen.")>
<DesignerCategory("Code")>
<DefaultEvent("Click")>
Public Class MetroPicturebox
    Inherits Control

#Region " Controls "

    ' MetroPicturebox Class
    ' Class with Glow Effect

    Public Sub New()
        Font = New Font("Segoe UI", 9.0!)
        ForeColor = Color.Black
        Size = New Size(220, 220)
        _NormalSize = Size

        ' OnPaint draws everything itself, and the glow timer calls Invalidate on every tick, so
        ' painting into a back buffer keeps those rapid repaints from flickering; ResizeRedraw
        ' makes a size change repaint the inset box and glow.
        SetStyle(ControlStyles.UserPaint Or _
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor _
                 Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, _
                 True)

        ' Applies the style bits set just above to the control.
        UpdateStyles()
    End Sub

#End Region

#Region " Properties & Declarations "

#Region " Private Properties "

    ''' <summary>
    ''' Backing fields for the public properties below; OnPaint and the helpers read these directly
    ''' rather than through the properties.
    ''' </summary>
    Private _DrawBoxGlow As Boolean = True
    Private _GlowWidth As Int32 = 8
    Private _GlowFeather As Int32 = 38
    ''' <summary>
    ''' Written by DrawImage during each paint, so it holds the top-left of the image as last drawn.
    ''' </summary>
    Private _ImageLocation As Point
    ''' <summary>
    ''' Follows Size on every resize except in AutoSize mode (see OnResize).
    ''' </summary>
    Private _NormalSize As Size
    Private _Image As Image
    Private _ImageMode As PictureBoxSizeMode = PictureBoxSizeMode.Normal
    Private _ImageEffect As ImageEffects = ImageEffects.None
    Private _GlowAnimationSpeed As Int32 = 3
    Private _GlowAnimationOpacity As Int32 = 5
    Private _DoGlowAnimation As Boolean = True
    Private _DrawTextbox As Boolean = False
    Private _TextboxHeight As Int32 = 30
    Private _TextboxImageScale As Boolean = True
    Private _Style As Design.Style = Design.Style.Light
    Private _DrawBorders As Boolean = False
    Private _DrawTextboxBorders As Boolean = False
    Private _UseHoverEffect As Boolean = False

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' Passed to SetImageEffect. The rotation members are clockwise quarter turns on screen,
    ''' because UseImageEffect maps them to counterclockwise angles for RotateImage (90 becomes 270,
    ''' 270 becomes 90).
    ''' </summary>
    Public Enum ImageEffects
        None = 0
        Reflection = 1
        FlipHorizontally = 2
        FlipVertically = 3
        Rotate90 = 4
        Rotate180 = 5
        Rotate270 = 6
    End Enum

#End Region

#Region " Color Scheme "

    ''' <summary>
    ''' Colour holder shown as one expandable property in the designer. Its setters only store the
    ''' value and never call Invalidate on the owning control, so a change shows on the next repaint
    ''' caused by something else; the control itself writes the public fields directly.
    ''' </summary>
    Public Class MainColorScheme

#Region " Properties & Defaults "

        Public _PictureboxColor As Color = Color.White
        Public _GlowColor As Color = Color.Black
        Public _GlowAnimationColor As Color = Color.FromArgb(0, 164, 240)
        Public _TextboxColor As Color = Color.White
        Public _BorderColor As Color = Color.FromArgb(98, 98, 98)
        Public _TextboxBorderColor As Color = Color.FromArgb(98, 98, 98)

#End Region

#Region " Constructors & Properites "

        <Browsable(True)>
        <Category("Appearance")>
        <Description("Die Farbe der Leucht-Animation.")>
        Public Property GlowAnimationColor As Color
            Get
                Return _GlowAnimationColor
            End Get
            Set(ByVal value As Color)
                If Not value = _GlowAnimationColor Then
                    _GlowAnimationColor = value
                End If
            End Set
        End Property

        <Browsable(True)>
        <Category("Appearance")>
        <Description("Die Farbe der Textbox.")>
        Public Property TextboxColor As Color
            Get
                Return _TextboxColor
            End Get
            Set(ByVal value As Color)
                If Not value = _TextboxColor Then _TextboxColor = value
            End Set
        End Property

        <Browsable(True)>
        <Category("Appearance")>
        <Description("Die Farbe der Umrandung.")>
        Public Property BorderColor As Color
            Get
                Return _BorderColor
            End Get
            Set(ByVal value As Color)
                If Not value = _BorderColor Then _BorderColor = value
            End Set
        End Property

        <Browsable(True)>
        <Category("Appearance")>
        <Description("Die Farbe der Umrandung der Textbox.")>
        Public Property TextboxBorderColor As Color
            Get
                Return _TextboxBorderColor
            End Get
            Set(ByVal value As Color)
                If Not value = _TextboxBorderColor Then _TextboxBorderColor = value
            End Set
        End Property

        <Browsable(True)>
        <Category("Appearance")>
        <Description("Die Farbe der Picturebox.")>
        Public Property PictureboxColor As Color
            Get
                Return _PictureboxColor
            End Get
            Set(ByVal value As Color)
                If Not value = _PictureboxColor Then _PictureboxColor = value
            End Set
        End Property

        <Browsable(True)>
        <Category("Appearance")>
        <Description("Die Farbe für das äußere Leuchten.")>
        Public Property GlowColor As Color
            Get
                Return _GlowColor
            End Get
            Set(ByVal value As Color)
                If Not value = _GlowColor Then _GlowColor = value
            End Set
        End Property

#End Region

    End Class

#End Region

#Region " Color Scheme "

    ''' <summary>
    ''' Content serialization makes the designer write the nested colour properties one by one
    ''' instead of creating a new MainColorScheme.
    ''' </summary>
    <Description("Eine Ober-Eigenschaft, die alle Farbeigenschaften enthält.")>
    <Browsable(True)>
    <TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    <Category("Appearance")>
    <[ReadOnly](False)>
    Public Property ColorScheme As MainColorScheme = New MainColorScheme()

#End Region

#Region " Style Property "

    <DefaultValue(Design.Style.Light)>
    <Description("Das Farbschema der Komponente.")>
    <Category("Appearance")>
    <Browsable(True)>
    Public Property Style As Design.Style
        Get
            Return _Style
        End Get
        Set(ByVal v As Design.Style)
            ' Assigning the current value returns early, so setting Light on a new control (whose
            ' _Style already is Light) keeps MainColorScheme's own defaults, such as a white
            ' picture box, rather than the 243,243,243 grey below.
            If Not v = _Style Then
                _Style = v

                ' Only Light and Dark have a branch; any other Style value is stored but leaves
                ' the colours as they were. Both branches write the ColorScheme fields directly,
                ' bypassing its property setters.
                If _Style = Design.Style.Light Then

                    ForeColor = Color.Black
                    ColorScheme._PictureboxColor = Color.FromArgb(243, 243, 243)
                    ColorScheme._GlowColor = Color.Black
                    ColorScheme._GlowAnimationColor = Color.FromArgb(0, 164, 240)
                    ColorScheme._TextboxColor = Color.White
                    ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)
                    ColorScheme._TextboxBorderColor = Color.FromArgb(98, 98, 98)

                ElseIf _Style = Design.Style.Dark Then

                    ForeColor = Color.FromArgb(153, 153, 153)
                    ColorScheme._PictureboxColor = Color.FromArgb(243, 243, 243)
                    ColorScheme._GlowColor = Color.Black
                    ColorScheme._GlowAnimationColor = Color.FromArgb(0, 164, 240)
                    ColorScheme._TextboxColor = Color.FromArgb(51, 51, 51)
                    ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)
                    ColorScheme._TextboxBorderColor = Color.FromArgb(98, 98, 98)

                End If

                Invalidate()
            End If

        End Set
    End Property

#End Region

    <DefaultValue(False)>
    <Browsable(True)>
    <Description("Gibt an, ob die Textbox umrandet werden soll.")>
    <Category("Appearance")>
    Public Property DrawTextboxBorders() As Boolean
        Get
            Return _DrawTextboxBorders
        End Get
        Set(ByVal value As Boolean)
            If Not value = _DrawTextboxBorders Then
                _DrawTextboxBorders = value
                Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(False)>
    <Browsable(True)>
    <Description("Gibt an, ob eine Umrandung gezeichnet werden soll.")>
    <Category("Appearance")>
    Public Property DrawBorders() As Boolean
        Get
            Return _DrawBorders
        End Get
        Set(ByVal value As Boolean)
            If Not value = _DrawBorders Then
                _DrawBorders = value
                Invalidate()
            End If
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(True)>
    <Description("Gibt an, ob für die Picturebox ein Leuchteffekt gezeichnet werden soll.")>
    <Category("Appearance")>
    Public Property DrawBoxGlow() As Boolean
        Get
            Return _DrawBoxGlow
        End Get
        Set(ByVal value As Boolean)
            If Not value = _DrawBoxGlow Then
                _DrawBoxGlow = value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used as the glow count in CreateOuterGlow, which is both the widest pen width and the limit
    ''' of its loop; a width of 0 or less runs no pass, so no glow appears.
    ''' </summary>
    <DefaultValue(8)>
    <Browsable(True)>
    <Description("Setzt die Dicke des Leuchteffekts.")>
    <Category("Appearance")>
    Public Property GlowWidth() As Int32
        Get
            Return _GlowWidth
        End Get
        Set(ByVal value As Int32)
            If Not value = _GlowWidth Then
                _GlowWidth = value
                Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(3)>
    <Browsable(True)>
    <Description("Die Geschwindigkeit der Leucht-Animation.")>
    <Category("Appearance")>
    Public Property GlowAnimationSpeed() As Int32
        Get
            Return _GlowAnimationSpeed
        End Get
        Set(ByVal value As Int32)
            If Not value = _GlowAnimationSpeed Then
                ' Values of 50 or more are ignored without error. The speed is the step Tick adds
                ' to or subtracts from the 0 to 100 opacity, so 3 gives about 33 ticks per fade.
                If value < 50 Then _GlowAnimationSpeed = value : Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passed as the feather of the animation glow, the alpha of its innermost pass, which falls to
    ''' 0 across 75 pixel widths; the default 5 gives a faint line before FadeBitmap scales it
    ''' further. It must stay within 0 to 255 for Color.FromArgb.
    ''' </summary>
    <DefaultValue(5)>
    <Browsable(True)>
    <Description("Setzt die Transparenz der Leucht-Animation.")>
    <Category("Appearance")>
    Public Property GlowAnimationOpacity() As Int32
        Get
            Return _GlowAnimationOpacity
        End Get
        Set(ByVal value As Int32)
            If Not value = _GlowAnimationOpacity Then
                _GlowAnimationOpacity = value
                Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(30)>
    <Browsable(True)>
    <Description("Die Höhe der Textbox.")>
    <Category("Appearance")>
    Public Property TextboxHeight() As Int32
        Get
            Return _TextboxHeight
        End Get
        Set(ByVal value As Int32)
            If Not value = _TextboxHeight Then
                ' Only heights below the inner box height (Height - 20) are taken; for the default
                ' 220 pixel control that is at most 199. Larger values are dropped without error.
                If value < (Height - 20) Then _TextboxHeight = value : Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' When set together with DrawTextbox, DrawImage shrinks its target area by TextboxHeight so
    ''' the image stays above the caption strip.
    ''' </summary>
    <DefaultValue(True)>
    <Browsable(True)>
    <Description("Gibt an, ob das Bild an die Textbox angepasst werden soll.")>
    <Category("Behavior")>
    Public Property TextboxImageScale() As Boolean
        Get
            Return _TextboxImageScale
        End Get
        Set(ByVal value As Boolean)
            If Not value = _TextboxImageScale Then
                _TextboxImageScale = value
                Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(False)>
    <Browsable(True)>
    <Description("Gibt an, ob eine Textbox im unteren Bereich dargestellt werden soll.")>
    <Category("Behavior")>
    Public Property DrawTextbox() As Boolean
        Get
            Return _DrawTextbox
        End Get
        Set(ByVal value As Boolean)
            If Not value = _DrawTextbox Then
                _DrawTextbox = value
                Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(True)>
    <Browsable(True)>
    <Description("Gibt an, ob eine Leucht-Animation dargestellt werden soll.")>
    <Category("Behavior")>
    Public Property DoGlowAnimation() As Boolean
        Get
            Return _DoGlowAnimation
        End Get
        Set(ByVal value As Boolean)
            If Not value = _DoGlowAnimation Then
                _DoGlowAnimation = value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Alpha of the innermost outer-glow pass; CreateOuterGlow lowers it in equal steps toward 0
    ''' across GlowWidth, so it must stay within 0 to 255.
    ''' </summary>
    <DefaultValue(38)>
    <Browsable(True)>
    <Description("Setzt die Stärke der Feder für den Leuchteffekt.")>
    <Category("Appearance")>
    Public Property GlowFeather() As Int32
        Get
            Return _GlowFeather
        End Get
        Set(ByVal value As Int32)
            If Not value = _GlowFeather Then
                _GlowFeather = value
                Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(PictureBoxSizeMode.Normal)>
    <Browsable(True)>
    <Description("Setzt den Bildgrößenmodus.")>
    <Category("Behavior")>
    Public Property ImageMode() As PictureBoxSizeMode
        Get
            Return Me._ImageMode
        End Get
        Set(ByVal v As PictureBoxSizeMode)
            If Not Me._ImageMode = v Then
                Me._ImageMode = v
                Me.Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Has no equality check, so every assignment repaints; the image is neither copied nor
    ''' disposed here.
    ''' </summary>
    <DefaultValue(0)>
    <Category("Behavior")>
    <Browsable(True)>
    <Description("Das angezeigte Bild.")>
    Public Property Image() As Image
        Get
            Return Me._Image
        End Get
        Set(ByVal v As Image)
            Me._Image = v
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Reflects the position chosen by the most recent paint, so it lags until the control has
    ''' painted once after Image, ImageMode or Size change.
    ''' </summary>
    <[ReadOnly](True)>
    <Browsable(True)>
    <Description("Gibt die Position des Bildes im Rechteck an.")>
    <Category("Behavior")>
    Public ReadOnly Property ImageLocation() As Point
        Get
            Return Me._ImageLocation
        End Get
    End Property

    ''' <summary>
    ''' An empty path does nothing. With no image yet, the file is loaded first, or the call ends if
    ''' it does not exist. None reloads the file, dropping earlier effects; any other effect
    ''' transforms the image currently held, so effects stack (two Rotate90 calls give a half turn)
    ''' and the path is not read in that case.
    ''' </summary>
    <Description("Gibt die Position des Bildes im Rechteck an.")>
    <Category("Behavior")>
    Public Sub SetImageEffect(ByVal path As String, ByVal effect As ImageEffects)

        If path = "" Then Return

        If _Image Is Nothing Then
            If IO.File.Exists(path) Then _Image = Image.FromFile(path) Else Return
        End If

        If effect = ImageEffects.None Then

            _Image = Image.FromFile(path)

        Else

            ' UseImageEffect also writes _Image itself; this assignment stores the same result.
            _Image = UseImageEffect(effect)

        End If
        Invalidate()

    End Sub

    <DefaultValue(False)>
    <Browsable(True)>
    <Description("Gibt an, ob der Hover-Effekt der Umrandung verwendet werden soll.")>
    <Category("Behavior")>
    Public Property UseHoverEffect() As Boolean
        Get
            Return _UseHoverEffect
        End Get
        Set(ByVal value As Boolean)
            If Not value = _UseHoverEffect Then
                _UseHoverEffect = value
                Invalidate()
            End If
        End Set
    End Property

#End Region

#Region " Private Procedures & Functions "

    ''' <summary>
    ''' Works in the inner box inset 10 pixels on each side; at the default 220x220 size that is
    ''' (10,10,200,200), or 200x170 when a 30 pixel caption strip is drawn with TextboxImageScale
    ''' on. A null image draws nothing and leaves _ImageLocation unchanged.
    ''' </summary>
    Private Sub DrawImage(ByVal g As Graphics, ByVal i As Image, ByVal mode As PictureBoxSizeMode)
        If i Is Nothing Then
            Return
        End If

        Dim rclient As New Rectangle(10, 10, Width - 20, Height - 20)

        If _DrawTextbox Then
            If _TextboxImageScale Then rclient = New Rectangle(10, 10, Width - 20, Height - (20 + TextboxHeight))
        End If

        Select Case mode

            Case PictureBoxSizeMode.AutoSize
                g.DrawImage(i, rclient)
                ' Sets the control Size to the image's pixel size from inside paint, which raises
                ' OnResize and another repaint.
                _ImageLocation = rclient.Location : Size = New Size(_Image.Width, _Image.Height)

            Case PictureBoxSizeMode.StretchImage
                g.DrawImage(i, rclient)
                _ImageLocation = rclient.Location

            Case PictureBoxSizeMode.CenterImage
                Dim sourceHeight As Integer = i.Size.Height
                Dim sourceWidth As Integer = i.Size.Width

                ' Centres on rclient and adds the 10 pixel margin back: a 100x100 image in a
                ' 200x200 rclient lands at 200/2 - 100/2 + 10 = 60. Images larger than rclient get
                ' smaller or negative offsets and are cut by the clip OnPaint set.
                Dim location As New Point(CInt(Math.Truncate(rclient.Width / 2 - sourceWidth / 2 + 10)), CInt(Math.Truncate(rclient.Height / 2 - sourceHeight / 2 + 10)))
                Dim target As New Rectangle(location, New Size(sourceWidth, sourceHeight))

                g.DrawImage(i, target)
                _ImageLocation = target.Location

            Case PictureBoxSizeMode.Normal
                ' Draws at the image's own size from the box corner; anything past the box is
                ' removed by the clip set in OnPaint.
                g.DrawImageUnscaled(i, New Point(rclient.X, rclient.Y))
                _ImageLocation = rclient.Location

            Case PictureBoxSizeMode.Zoom
                ' Stretch is passed True, so the image is always fitted to rclient with its ratio
                ' kept, even when smaller. The result is then centred on the full control bounds,
                ' not on rclient.
                Dim dims As Size = Me.ZoomImage(i.Size.Width, i.Size.Height, rclient.Width, rclient.Height, True)
                Dim target As Rectangle = New Rectangle(CInt((Width - dims.Width) / 2), CInt((Height - dims.Height) / 2), dims.Width, dims.Height)
                _ImageLocation = target.Location
                g.DrawImage(i, target)
        End Select

    End Sub

    ''' <summary>
    ''' Works on a clone, so the input image stays as it was; the clone must be a Bitmap for the
    ''' cast to succeed. Rotate180FlipX equals a flip about the horizontal axis, which is why it
    ''' gives the vertical flip.
    ''' </summary>
    Private Function FlipImage(ByVal img As Image, Optional ByVal horizontally As Boolean = True) As Image
        Dim bitmap As Bitmap = CType(img.Clone(), Bitmap)
        If horizontally Then
            bitmap.RotateFlip(RotateFlipType.RotateNoneFlipX)
        Else
            bitmap.RotateFlip(RotateFlipType.Rotate180FlipX)
        End If
        Return bitmap
    End Function

    ''' <summary>
    ''' Returns a new 32-bit ARGB copy whose alpha is multiplied by OpacityPercent/100 through the
    ''' colour matrix's alpha diagonal (Matrix33), while the identity elsewhere keeps the colours.
    ''' Values over 100 are capped, so a _curVal of 99 gives 0.99 opacity. The source bitmap is not
    ''' disposed here.
    ''' </summary>
    Private Function FadeBitmap(ByVal bmp As Bitmap, ByVal OpacityPercent As Single) As Bitmap
        Dim result As New Bitmap(bmp.Width, bmp.Height, Imaging.PixelFormat.Format32bppArgb)
        OpacityPercent = Math.Min(OpacityPercent, 100)
        Using ia As New Imaging.ImageAttributes()
            Dim m As New Imaging.ColorMatrix()
            m.Matrix33 = OpacityPercent / 100.0F
            ia.SetColorMatrix(m)
            ' Three destination points give the upper-left, upper-right and lower-left corners, so
            ' the copy is drawn at the same size and position.
            Dim pts As PointF() = {New Point(), New Point(bmp.Width, 0), New Point(0, bmp.Height)}
            Using g As Graphics = Graphics.FromImage(result)
                g.Clear(Color.Transparent)
                g.DrawImage(bmp, pts, New RectangleF(Point.Empty, bmp.Size), GraphicsUnit.Pixel, ia)
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Rotates by angle degrees around the image centre onto a canvas just large enough for the
    ''' rotated bounds. With y pointing down on screen, the formula below turns a positive angle
    ''' counterclockwise: (1,0) at 90 degrees becomes (0,-1), which is up.
    ''' </summary>
    Private Function RotateImage(ByVal img As Image, ByVal angle As Single) As Image
        Dim bmp As New Bitmap(img)

        Dim cnv As Bitmap
        Dim pts As Point()
        Dim unitX As Single
        Dim unitY As Single
        Dim centerX As Single
        Dim centerY As Single

        Dim minX As Single
        Dim minY As Single

        Dim u As Long

        Dim cos As Single
        Dim sin As Single
        Dim rad As Single
        Dim gr As Graphics

        unitX = bmp.Width
        unitY = bmp.Height

        pts = {New Point(0, 0), New Point(CInt(unitX), 0), _
               New Point(0, CInt(unitY)), New Point(CInt(unitX), CInt(unitY))}

        centerX = unitX / 2
        centerY = unitY / 2

        ' Moves the corners so the image centre is the origin.
        For u = 0 To 3
            pts(u).X = CInt(pts(u).X - centerX)
            pts(u).Y = CInt(pts(u).Y - centerY)
        Next

        rad = CSng(angle * Math.PI / 180)
        sin = CSng(Math.Sin(rad))
        cos = CSng(Math.Cos(rad))

        Dim tmp_x As Single
        Dim tmp_y As Single

        For u = 0 To 3
            tmp_x = pts(u).X
            tmp_y = pts(u).Y
            pts(u).X = CInt(tmp_x * cos + tmp_y * sin)
            pts(u).Y = CInt(-tmp_x * sin + tmp_y * cos)
        Next

        ' The smallest x and y after rotation give the shift that moves the rotated box back to
        ' positive coordinates. Because the rotated box is symmetric about the origin, its size is
        ' twice the negated minimum: a 100x50 image at 90 degrees has corners at x = ±25 and y =
        ' ±50, so the canvas is 50x100.
        minX = pts(0).X
        minY = pts(0).Y

        For u = 1 To 3
            If minX > pts(u).X Then minX = pts(u).X
            If minY > pts(u).Y Then minY = pts(u).Y
        Next

        For u = 0 To 3
            pts(u).X = CInt(pts(u).X - minX)
            pts(u).Y = CInt(pts(u).Y - minY)
        Next

        cnv = New Bitmap(CInt(-2 * minX), CInt(-2 * minY))
        gr = Graphics.FromImage(cnv)
        ' DrawImage takes a parallelogram as upper-left, upper-right and lower-left destination
        ' points; the first three corners, in their original order, are exactly those, so the
        ' fourth is dropped.
        ReDim Preserve pts(2)
        gr.DrawImage(bmp, pts)
        ' The working copy and the Graphics are disposed here; the returned canvas belongs to the
        ' caller.
        gr.Dispose() : bmp.Dispose()

        Return cnv
    End Function

    ''' <summary>
    ''' Reads the current image through the Image property, stores the transformed result in _Image
    ''' and returns it; the old image object is replaced but not disposed. None falls to Case Else
    ''' and returns the image unchanged.
    ''' </summary>
    Private Function UseImageEffect(ByVal effect As ImageEffects) As Image
        Select Case effect
            Case ImageEffects.Reflection
                _Image = DrawReflection(Image, ColorScheme._PictureboxColor)
                Return _Image
            Case ImageEffects.Rotate90
                _Image = RotateImage(Image, 270)
                Return _Image
            Case ImageEffects.Rotate180
                _Image = RotateImage(Image, 180)
                Return _Image
            Case ImageEffects.Rotate270
                _Image = RotateImage(Image, 90)
                Return _Image
            Case ImageEffects.FlipHorizontally
                _Image = FlipImage(Image, True)
                Return _Image
            Case ImageEffects.FlipVertically
                _Image = FlipImage(Image, False)
                Return _Image
            Case Else
                Return _Image
        End Select
    End Function

    ''' <summary>
    ''' Builds an image 100 pixels taller than the source. The original sits on top, a vertically
    ''' flipped copy sits beneath it, and a gradient toward toBG covers that 100 pixel strip so the
    ''' mirrored part fades into the background. The source must be a Bitmap for the casts.
    ''' </summary>
    Private Shared Function DrawReflection(ByVal img As Image, ByVal toBG As Color) As Image
        Dim reflectionHeight As Integer = img.Height + 100
        Dim b As New Bitmap(img.Width, reflectionHeight, Imaging.PixelFormat.Format32bppPArgb)

        ' The gradient spans the whole output height, not just the strip, so the strip starts
        ' partly blended: for a 100 pixel tall image the strip covers the lower half of the
        ' gradient, from halfway to fully toBG.
        Dim grf As Brush = New LinearGradientBrush(New Rectangle(0, 0, img.Width + 10, reflectionHeight), Color.Transparent, toBG, LinearGradientMode.Vertical)

        ' Matching the source resolution makes DrawImage at (0, img.Height) draw the flipped copy
        ' at its pixel size rather than rescaling it by DPI.
        b.SetResolution(img.HorizontalResolution, img.VerticalResolution)
        Using _g As Graphics = Graphics.FromImage(b)
            Dim bm1 As Bitmap = CType(img, Bitmap)
            _g.DrawImage(bm1, 0, 0, img.Width, img.Height)

            ' bm2 is a copy, so RotateFlip leaves the caller's image as it was.
            Dim bm2 As Bitmap = CType(img.Clone(), Bitmap)
            bm2.RotateFlip(RotateFlipType.Rotate180FlipX)
            _g.DrawImage(bm2, 0, img.Height)

            _g.FillRectangle(grf, New Rectangle(0, img.Height, img.Width, 100))
        End Using

        Return b
    End Function

    ''' <summary>
    ''' Returns a size that keeps the image ratio. The image is scaled to the window when it is
    ''' larger or when Stretch is True, and left as is otherwise.
    ''' </summary>
    Private Function ZoomImage(ByVal BildBreite As Integer, ByVal BildHöhe As Integer, ByVal FensterBreite As Integer, ByVal FensterHöhe As Integer, ByVal Stretch As Boolean) As Size
        ' Fits by the limiting side: a 400x200 image in a 200x180 window has ratio 2 > 1.11, so
        ' the height becomes 200 / (400/200) = 100 and the width 200; the extra row added
        ' afterwards makes it 200x101.
        Dim RealWidth As Integer = BildBreite
        Dim RealHeight As Integer = BildHöhe
        Dim ImgRatio As Double = RealWidth / RealHeight
        Dim WindowWidth As Integer = FensterBreite
        Dim WindowHeight As Integer = FensterHöhe
        Dim WindowRatio As Double = WindowWidth / WindowHeight
        Dim DoStretching As Boolean = Stretch
        ' Any zero dimension returns an empty 0x0 Size, so the Zoom case draws nothing visible.
        If ((BildBreite = 0) Or (BildHöhe = 0) Or (FensterBreite = 0) Or (FensterHöhe = 0)) Then
            Return Nothing
        End If
        ' With Stretch False, an image that fits on both sides keeps its size.
        If ((RealWidth > WindowWidth) Or (RealHeight > WindowHeight) Or (DoStretching)) Then
            If (ImgRatio <= WindowRatio) Then
                RealWidth = CInt(RealWidth / (RealHeight / WindowHeight))
                RealHeight = WindowHeight
                RealHeight += 1
            Else
                RealHeight = CInt(RealHeight / (RealWidth / WindowWidth))
                RealWidth = WindowWidth
                RealHeight += 1
            End If
        End If
        Return New Size(RealWidth, RealHeight)
    End Function

    ''' <summary>
    ''' Draws the glow into a new control-sized transparent bitmap, not into the passed Graphics,
    ''' which is replaced by one for that bitmap; the caller draws the bitmap and must dispose it.
    ''' The rectangle outline is stroked with pens of width 1, 3, 5 and so on up to glow, each
    ''' fainter than the last, so the strokes pile up near the edge and thin out farther away.
    ''' </summary>
    Private Function CreateOuterGlow(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As Color, ByVal glow As Integer, ByVal feather As Integer) As Image
        Using gp As New GraphicsPath
            Dim alpha As Integer
            Dim bmp As New Bitmap(Me.Width, Me.Height)
            g = Graphics.FromImage(bmp)
            Dim outerRectangle As Rectangle = r
            outerRectangle.Inflate(0I, 0I)
            gp.AddRectangle(outerRectangle)

            For i As Integer = 1 To glow Step 2
                ' Alpha falls linearly from feather toward 0: with the defaults feather 38 and
                ' glow 8, the passes get widths 1, 3, 5, 7 and alphas 33, 24, 14, 5.
                alpha = CInt(feather - (feather / glow) * i)
                Using pn As New Pen(Color.FromArgb(alpha, c), i) With {.LineJoin = LineJoin.Round}
                    g.DrawPath(pn, gp)
                End Using
            Next
            g.Dispose()
            Return bmp

        End Using
    End Function

#End Region

#Region " Paint Event "

    ''' <summary>
    ''' The painting order matters. The outer glow is drawn before the clip is set so it can spread
    ''' beyond the box, and everything after SetClip (background, image, animated glow, caption
    ''' strip, borders) stays inside the 10 pixel inset box.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim glowImage As Image
        Dim boxRect, textboxLine, bottomLine As Rectangle

        boxRect = New Rectangle(10, 10, Me.Width - 20, Me.Height - 20)

        ' The glow bitmap is built even when DrawBoxGlow is off; it is disposed right after either
        ' way.
        glowImage = CreateOuterGlow(g, boxRect, Me.ColorScheme._GlowColor, Me._GlowWidth, Me._GlowFeather)


        If _DrawBoxGlow Then g.DrawImage(glowImage, 0, 0)
        glowImage.Dispose()
        g.SetClip(boxRect)
        g.FillRectangle(New SolidBrush(Me.ColorScheme._PictureboxColor), boxRect)

        DrawImage(g, Me.Image, Me._ImageMode)

        If _DrawTextbox Then

            If _DoGlowAnimation Then
                ' The animation glow follows the top edge of the caption strip. Its opacity comes
                ' from _curVal, which Tick moves between 0 and about 100, so FadeBitmap makes it
                ' fade in and out.
                textboxLine = New Rectangle(10, Me.Height - (20 + Me._TextboxHeight), Me.Width - 20, 1)
                Dim glow As Image = CreateOuterGlow(g, textboxLine, Me.ColorScheme._GlowAnimationColor, 75, _GlowAnimationOpacity)
                glowImage = FadeBitmap(glow, _curVal) : glow.Dispose()
                g.DrawImage(glowImage, 0, 0) : glowImage.Dispose()
            End If

            ' The strip rectangle runs 20 pixels past the bottom of the box; the clip trims it to
            ' the box edge.
            g.FillRectangle(New SolidBrush(Me.ColorScheme._TextboxColor), New Rectangle(10, Me.Height - (20 + Me._TextboxHeight), Me.Width - 20, Me._TextboxHeight + 20))

            Dim stringFormat As StringFormat = New StringFormat()
            stringFormat.Alignment = StringAlignment.Center
            stringFormat.LineAlignment = StringAlignment.Center
            ' The centre of this text rectangle, Height - 15 - TextboxHeight/2, equals the centre
            ' of the visible strip between Height - (20 + TextboxHeight) and the box bottom at
            ' Height - 10, so the caption is centred in the strip.
            e.Graphics.DrawString(Me.Text, Me.Font, New SolidBrush(Me.ForeColor), New Rectangle(10, Me.Height - (30 + Me._TextboxHeight), Me.Width - 20, Me._TextboxHeight + 30), stringFormat)

            If _DrawTextboxBorders Then g.DrawRectangle(New Pen(ColorScheme._TextboxBorderColor), New Rectangle(10, Me.Height - (20 + Me._TextboxHeight), Me.Width - 21, Me._TextboxHeight + 9))

        Else

            If _DoGlowAnimation Then
                ' Without a caption strip the line lies on the box's bottom edge, so only the part
                ' of the glow that spreads upward inside the clip is visible.
                bottomLine = New Rectangle(10, Me.Height - 10, Me.Width - 20, 1)
                Dim glow As Image = CreateOuterGlow(g, bottomLine, Me.ColorScheme._GlowAnimationColor, 75, _GlowAnimationOpacity)
                glowImage = FadeBitmap(glow, _curVal) : glow.Dispose()
                g.DrawImage(glowImage, 0, 0) : glowImage.Dispose()
            End If

        End If

        ' Width - 21 and Height - 21 keep the 1 pixel pen inside the clipped box on the right and
        ' bottom.
        If _DrawBorders Then g.DrawRectangle(New Pen(ColorScheme._BorderColor), New Rectangle(10, 10, Me.Width - 21, Me.Height - 21))

        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Hold the border and text colours saved on mouse enter, so mouse leave can put them back
    ''' after the hover colours replaced them.
    ''' </summary>
    Private _bc As Color = ColorScheme._BorderColor, _fc As Color = ForeColor

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)

        ' The hover effect puts the glow animation colour on both the border and the text;
        ' changing ForeColor also makes the control repaint.
        If _UseHoverEffect Then
            _bc = ColorScheme._BorderColor : _fc = ForeColor
            ColorScheme._BorderColor = ColorScheme._GlowAnimationColor
            ForeColor = ColorScheme._GlowAnimationColor
        End If

        ' A fade-out still running turns back into a fade-in.
        If _DoGlowAnimation Then _GlowIsVisible = False : GlowTimer.Start()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)

        If _UseHoverEffect Then
            ColorScheme._BorderColor = _bc : ForeColor = _fc
        End If

        ' Restarting the timer with _GlowIsVisible True makes Tick count _curVal down from
        ' wherever the fade-in had reached.
        If _DoGlowAnimation Then
            StopTimer()
            _GlowIsVisible = True
            GlowTimer.Start()
        End If

        MyBase.OnMouseLeave(e)
    End Sub

#End Region

#Region " On-Size-Change Event "

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' In AutoSize mode DrawImage resizes the control to the image, so that size is not
        ' recorded as _NormalSize.
        If Not _ImageMode = PictureBoxSizeMode.AutoSize Then _NormalSize = Size
        MyBase.OnResize(e)
    End Sub

#End Region

#Region " Timer "

    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so Tick can call Invalidate directly; interval
    ''' 1 asks for ticks as fast as the timer allows.
    ''' </summary>
    Private WithEvents GlowTimer As New Timer With {.Enabled = False, .Interval = 1}
    ''' <summary>
    ''' _curVal is the opacity percent of the animation glow, shared by Tick and OnPaint;
    ''' _GlowIsVisible tells Tick the direction, with False counting up and True counting down.
    ''' </summary>
    Private _curVal As Integer = 0, _GlowIsVisible As Boolean = False

    ''' <summary>
    ''' Halts a fade where it is; _curVal keeps its current value.
    ''' </summary>
    Public Sub StopTimer()
        GlowTimer.[Stop]()
    End Sub

    ''' <summary>
    ''' With speed 3, a fade-in goes 0, 3, … 96, 99 and stops once 99 &gt; 97, marking the glow
    ''' visible. A fade-out goes 99, 96, … 3, then stops and resets to 0. Every tick repaints, the
    ''' last one included.
    ''' </summary>
    Public Sub Tick() Handles GlowTimer.Tick
        If _GlowIsVisible Then
            If _curVal > _GlowAnimationSpeed Then
                _curVal -= _GlowAnimationSpeed
            Else
                StopTimer() : _curVal = 0 : _GlowIsVisible = False
            End If
        Else
            If _curVal > (100 - _GlowAnimationSpeed) Then StopTimer() : _GlowIsVisible = True Else _curVal += _GlowAnimationSpeed
        End If

        Invalidate()
    End Sub

#End Region

End Class
