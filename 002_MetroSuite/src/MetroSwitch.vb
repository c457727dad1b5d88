' Draws a switch with two or three knob positions entirely in OnPaint, from colours held in a
' nested MainColorScheme object. Style fills that scheme with a Light or Dark preset, while Custom
' leaves it as it is. The mouse handlers recolour the borders to a blue highlight on enter, down
' and up, and back to grey on leave, except under Custom. OnMouseDown also moves Status one step,
' Left to Middle to Right and back to Left, or between Left and Right when UseMiddleStatus is off,
' and then raises StatusChanged. OnPaint chooses the background fill and the knob rectangle from
' Status and UseFixedSwitchSize.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic
Imports System

<DesignerCategory("Code")>
<DefaultEvent("StatusChanged")>
<ToolboxBitmap(GetType(MetroSwitch), "MetroSwitch.bmp")>
<Designer(GetType(MetroSwitchDesigner))>
Public Class MetroSwitch
    Inherits Control

#Region " Variables "
    ''' <summary>
    ''' Set by the mouse handlers to None, Over or Down as the pointer enters, presses, releases and
    ''' leaves.
    ''' </summary>
    Private CurrentState As MouseState = MouseState.None
    Private _Style As Design.Style = Design.Style.Light
    ''' <summary>
    ''' These initial values equal the DefaultValue attributes below, so the designer does not write
    ''' them out.
    ''' </summary>
    Private _UseMiddleStatus As Boolean = True
    Private _MoveOnClick As Boolean = True

    Private _UseSwitchBorders As Boolean = True
    Private _UseFixedSwitchSize As Boolean = True

    ''' <summary>
    ''' Starts at Left, which is also the Status DefaultValue.
    ''' </summary>
    Private _Status As CurrentStatus = CurrentStatus.Left

    ''' <summary>
    ''' Each colour has both a public field and a property. MetroSwitch writes the fields directly.
    ''' The setters only store the value and do not repaint the control, so a new colour shows at
    ''' the next paint.
    ''' </summary>
    Public Class MainColorScheme
        Public _BorderColor As Color = Color.FromArgb(98, 98, 98)
        Public _BackColor As Color = Color.White
        Public _BorderColorSwitch As Color = Color.FromArgb(98, 98, 98)
        Public _FillColor As Color = Color.White
        Public _SwitchColor As Color = Color.FromArgb(98, 98, 98)
        Public _ColorLeft As Color = Color.White
        Public _ColorRight As Color = Color.White

        <Category("Appearance")>
        <Browsable(True)>
        <Description("Setzt die Farbe für die Umrandung.")>
        Public Property BorderColor As Color
            Get
                Return _BorderColor
            End Get
            Set(v As Color)
                If Not v = _BorderColor Then
                    _BorderColor = v
                End If
            End Set
        End Property

        <Category("Appearance")>
        <Browsable(True)>
        <Description("Setzt die Hintergrund-Farbe des Schalters.")>
        Public Property BackColor As Color
            Get
                Return _BackColor
            End Get
            Set(v As Color)
                If Not v = _BackColor Then
                    _BackColor = v
                End If
            End Set
        End Property

        <Category("Appearance")>
        <Browsable(True)>
        <Description("Setzt die Farbe für die Umrandung des Schalters.")>
        Public Property BorderColorSwitch As Color
            Get
                Return _BorderColorSwitch
            End Get
            Set(v As Color)
                If Not v = _BorderColorSwitch Then
                    _BorderColorSwitch = v
                End If
            End Set
        End Property


        <Category("Appearance")>
        <Browsable(True)>
        <Description("Setzt die Farbe für die Füllung.")>
        Public Property FillColor As Color
            Get
                Return _FillColor
            End Get
            Set(v As Color)
                If Not v = _FillColor Then
                    _FillColor = v
                End If
            End Set
        End Property

        <Category("Appearance")>
        <Browsable(True)>
        <Description("Setzt die Farbe des Schalters.")>
        Public Property ColorSwitch As Color
            Get
                Return _SwitchColor
            End Get
            Set(v As Color)
                If Not v = _SwitchColor Then
                    _SwitchColor = v
                End If
            End Set
        End Property

        <Category("Appearance")>
        <Browsable(True)>
        <Description("Setzt die Farbe für den linken Status.")>
        Public Property ColorLeft As Color
            Get
                Return _ColorLeft
            End Get
            Set(v As Color)
                If Not v = _ColorLeft Then
                    _ColorLeft = v
                End If
            End Set
        End Property

        <Category("Appearance")>
        <Browsable(True)>
        <Description("Setzt die Farbe für den rechten Status.")>
        Public Property ColorRight As Color
            Get
                Return _ColorRight
            End Get
            Set(v As Color)
                If Not v = _ColorRight Then
                    _ColorRight = v
                End If
            End Set
        End Property
    End Class

#End Region

#Region " Constructor "
    Public Sub New()
        ' UserPaint together with AllPaintingInWmPaint and OptimizedDoubleBuffer makes OnPaint
        ' draw the whole control in one buffered pass. ResizeRedraw repaints on every resize,
        ' which is needed because all geometry is computed from Width and Height.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        UpdateStyles()

        ' _Style is already Light, so the guard makes this call do nothing. The scheme keeps its
        ' field initializers, which hold the same values as the Light preset, and ForeColor is
        ' left at the inherited default.
        Style = Design.Style.Light
    End Sub
#End Region

#Region " Additional Properties"
    ''' <summary>
    ''' ExpandableObjectConverter and Content serialization let the designer expand this object,
    ''' edit each colour and save the nested values.
    ''' </summary>
    <Category("Appearance")>
    <Browsable(True)>
    <[ReadOnly](False)>
    <Description("Eine Ober-Eigenschaft, die alle Farbeigenschaften enthält.")>
    <TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public Property ColorScheme As New MainColorScheme

    <Category("Behavior")>
    <Browsable(True)>
    <DefaultValue(True)>
    <Description("Gibt an ob der Schalter bei Knopfdruck bewegt werden soll.")>
    Public Property MoveOnClick As Boolean
        Get
            Return _MoveOnClick
        End Get
        Set(v As Boolean)
            If Not v = _MoveOnClick Then
                _MoveOnClick = v
                Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance")>
    <Browsable(True)>
    <DefaultValue(True)>
    <Description("Gibt an ob der Schalter umrandet werden soll.")>
    Public Property UseSwitchBorders As Boolean
        Get
            Return _UseSwitchBorders
        End Get
        Set(v As Boolean)
            If Not v = _UseSwitchBorders Then
                _UseSwitchBorders = v
                Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance")>
    <Browsable(True)>
    <DefaultValue(True)>
    <Description("Gibt an ob der Schalter eine fixe größe haben soll.")>
    Public Property UseFixedSwitchSize As Boolean
        Get
            Return _UseFixedSwitchSize
        End Get
        Set(v As Boolean)
            If Not v = _UseFixedSwitchSize Then
                _UseFixedSwitchSize = v
                Invalidate()
            End If
        End Set
    End Property

    <Category("Behavior")>
    <Browsable(True)>
    <DefaultValue(CurrentStatus.Left)>
    <Description("Gibt wo sich der Schalter befinden soll.")>
    Public Property Status As CurrentStatus
        Get
            Return _Status
        End Get
        Set(v As CurrentStatus)
            ' The setter never raises StatusChanged, which only OnMouseDown does. For example,
            ' with UseMiddleStatus off and Status Right, assigning Middle shows the message box
            ' and moves the switch to Left.
            If Not v = _Status Then

                If UseMiddleStatus = False Then
                    If v = CurrentStatus.Middle Then
                        MsgBox("Sie haben den mittleren Status deaktiviert!" & vbNewLine & "Falls Sie ihn dennoch benutzen wollen setzen Sie UseMiddleStatus auf den Wert True")
                        _Status = CurrentStatus.Left
                    Else
                        _Status = v
                    End If

                ElseIf UseMiddleStatus = True Then
                    _Status = v
                End If

                Invalidate()
            End If
        End Set
    End Property

    <Category("Behavior")>
    <Browsable(True)>
    <DefaultValue(True)>
    <Description("Gibt an die mittlere Schalterposition genutzt werden soll.")>
    Public Property UseMiddleStatus As Boolean
        Get
            Return _UseMiddleStatus
        End Get
        Set(v As Boolean)
            ' Turning this off while Status is Middle leaves the knob in the middle. OnMouseDown's
            ' two-position branch then matches neither Left nor Right, so clicks change nothing
            ' until Status is set to Left or Right.
            If Not v = _UseMiddleStatus Then
                _UseMiddleStatus = v
                Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance")>
    <Browsable(True)>
    <DefaultValue(Design.Style.Light)>
    <Description("Setzt das Design des MetroSwitch.")>
    Public Property Style As Design.Style
        Get
            Return _Style
        End Get
        Set(v As Design.Style)
            If Not v = _Style Then
                ' The field is assigned first because the checks below read the Style property,
                ' which returns _Style and so must already hold the new value.
                _Style = v

                ' The presets differ only in background, side and fill colours (white or 40, 40,
                ' 40) and in ForeColor. Borders and knob stay (98, 98, 98), and any Custom colours
                ' are overwritten.
                If Style = Design.Style.Light Then
                    ColorScheme.BorderColorSwitch = Color.FromArgb(98, 98, 98)
                    ColorScheme._ColorLeft = Color.White
                    ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)
                    ColorScheme._BackColor = Color.White
                    ColorScheme._ColorRight = Color.White
                    ForeColor = Color.Black
                    ColorScheme._SwitchColor = Color.FromArgb(98, 98, 98)
                    ColorScheme.FillColor = Color.White
                    ColorScheme._BorderColorSwitch = Color.FromArgb(98, 98, 98)

                ElseIf Style = Design.Style.Dark Then
                    ColorScheme.BorderColorSwitch = Color.FromArgb(98, 98, 98)
                    ColorScheme._ColorLeft = Color.FromArgb(40, 40, 40)
                    ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)
                    ColorScheme._BackColor = Color.FromArgb(40, 40, 40)
                    ColorScheme._ColorRight = Color.FromArgb(40, 40, 40)
                    ForeColor = Color.FromArgb(153, 153, 153)
                    ColorScheme._SwitchColor = Color.FromArgb(98, 98, 98)
                    ColorScheme.FillColor = Color.FromArgb(40, 40, 40)
                    ColorScheme._BorderColorSwitch = Color.FromArgb(98, 98, 98)

                ElseIf Style = Design.Style.Custom Then

                End If

                Invalidate()
            End If
        End Set
    End Property
#End Region

#Region " StatusChanged "
    ''' <summary>
    ''' Because the event is Shared, a handler attached once receives changes from every
    ''' MetroSwitch, and sender tells the instances apart.
    ''' </summary>
    Public Shared Event StatusChanged(sender As Object, e As MetroSwitchEventArgs)
#End Region

#Region " Mouse Effects "
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        CurrentState = MouseState.Over

        ' Under Custom the assignments keep the user's border colours. Other styles switch both
        ' borders to the highlight (0, 164, 240).
        If Style = Design.Style.Custom Then
            ColorScheme._BorderColor = ColorScheme._BorderColor
            ColorScheme._BorderColorSwitch = ColorScheme._BorderColorSwitch
        Else
            ColorScheme._BorderColor = Color.FromArgb(0, 164, 240)
            ColorScheme._BorderColorSwitch = Color.FromArgb(0, 164, 240)
        End If

        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        CurrentState = MouseState.None

        If Style = Design.Style.Custom Then
            ColorScheme._BorderColor = ColorScheme._BorderColor
            ColorScheme._BorderColorSwitch = ColorScheme._BorderColorSwitch
        Else
            ' Grey (98, 98, 98) is the preset border colour of both Light and Dark, so leaving
            ' restores the preset look.
            ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)
            ColorScheme._BorderColorSwitch = Color.FromArgb(98, 98, 98)
        End If

        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' Any mouse button advances the switch, because e.Button is not checked. Each branch
        ' assigns through the Status property, so the guard and Invalidate apply, and the event
        ' argument matches the new position. Example with the middle position on: Left goes to
        ' Middle, then Right, then Left.
        If MoveOnClick Then
            If UseMiddleStatus Then
                If Status = CurrentStatus.Left Then
                    Status = CurrentStatus.Middle
                    RaiseEvent StatusChanged(Me, New MetroSwitchEventArgs(MetroSwitchEventArgs.EventResult.Middle))
                ElseIf Status = CurrentStatus.Middle Then
                    Status = CurrentStatus.Right
                    RaiseEvent StatusChanged(Me, New MetroSwitchEventArgs(MetroSwitchEventArgs.EventResult.Right))
                ElseIf Status = CurrentStatus.Right Then
                    Status = CurrentStatus.Left
                    RaiseEvent StatusChanged(Me, New MetroSwitchEventArgs(MetroSwitchEventArgs.EventResult.Left))
                End If

            ElseIf UseMiddleStatus = False Then
                If Status = CurrentStatus.Left Then
                    Status = CurrentStatus.Right
                    RaiseEvent StatusChanged(Me, New MetroSwitchEventArgs(MetroSwitchEventArgs.EventResult.Right))
                ElseIf Status = CurrentStatus.Right Then
                    Status = CurrentStatus.Left
                    RaiseEvent StatusChanged(Me, New MetroSwitchEventArgs(MetroSwitchEventArgs.EventResult.Left))
                End If
            End If
        End If

        ' Sets the highlight again on press, so the borders are blue even if MouseEnter did not
        ' run first.
        If Style = Design.Style.Custom Then
            ColorScheme._BorderColor = ColorScheme._BorderColor
            ColorScheme._BorderColorSwitch = ColorScheme._BorderColorSwitch
        Else
            ColorScheme._BorderColor = Color.FromArgb(0, 164, 240)
            ColorScheme._BorderColorSwitch = Color.FromArgb(0, 164, 240)
        End If

        CurrentState = MouseState.Down

        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        ' After release the pointer is still over the control, so the highlight stays rather than
        ' returning to grey.
        CurrentState = MouseState.Over

        If Style = Design.Style.Custom Then

        Else
            ColorScheme._BorderColor = Color.FromArgb(0, 164, 240)
            ColorScheme._BorderColorSwitch = Color.FromArgb(0, 164, 240)
        End If


        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub
#End Region

#Region " On Paint "
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' CInt rounds halves to even. For Width 90 and Height 30, thirdOfWidth = 30 and
        ' halfOfWidth = 45. For Width 45, Width / 2 = 22.5 gives 22.
        Dim thirdOfWidth As Integer = CInt(Width / 3)
        Dim halfOfWidth = CInt(Width / 2)
        Dim radius = 14

        ' DrawRectangle covers Width + 1 by Height + 1 pixels. With Width 90 the border runs from
        ' x 2 to 87. The centre fill, offset by one and a pixel narrower, covers x 3 to 86,
        ' exactly inside the border.
        Dim innerRectMeasurements = New Size(Width - 5, Height - 5)
        Dim innerRectCenterMeasurements = New Size(Width - 6, Height - 6)

        ' Pens and brushes are created on every paint from the current scheme, so colour changes
        ' take effect at the next repaint. They are released again at the end of the method.
        Dim SwitchBrush = New SolidBrush(ColorScheme.ColorSwitch)
        Dim SwitchPen As New Pen(ColorScheme.BorderColorSwitch), BorderPen As New Pen(ColorScheme.BorderColor)
        Dim LeftBrush As New SolidBrush(ColorScheme.ColorLeft), RightBrush As New SolidBrush(ColorScheme.ColorRight), FillBrush As New SolidBrush(ColorScheme.FillColor)

        Dim outerRect = New Rectangle(New Point(2, 2), innerRectMeasurements)
        Dim innerRectCenter = New Rectangle(New Point(3, 3), innerRectCenterMeasurements)
        Dim threeParts = New Rectangle(New Point(0, 0), New Size(thirdOfWidth, Height - 1))
        ' Knob rectangles start at the top edge and are Height - 1 tall, so their outline stays
        ' inside the client area while overlapping the outer border. Fixed knobs are radius (14)
        ' wide, and otherwise thirdOfWidth wide. With Width 90, the fixed right knob starts at
        ' x 76 (13 wide), the wide right knob at 59, the wide middle knob at 29, and the fixed
        ' middle knob at 38, centred on 45.
        Dim baseSwitchRound = New Rectangle(New Point(0, 0), New Size(radius, Height - 1))
        Dim innerRectThreeParts = New Rectangle(New Point(Width - thirdOfWidth - 1, 0), New Size(thirdOfWidth, Height - 1))
        Dim rightSwitchRound = New Rectangle(New Point(Width - radius, 0), New Size(radius - 1, Height - 1))
        Dim middleSwitchSquare = New Rectangle(New Point(CInt(halfOfWidth - thirdOfWidth / 2 - 1), 0), New Size(thirdOfWidth, Height - 1))
        Dim middleSwitchRound = New Rectangle(New Point(halfOfWidth - 7, 0), New Size(radius, Height - 1))

        Dim g = e.Graphics

        ' Clearing with the scheme's back colour paints the two-pixel margin around the border.
        g.Clear(ColorScheme._BackColor)
        g.DrawRectangle(BorderPen, outerRect)
        ' The fill follows the position: ColorLeft for Left, ColorRight for Right and FillColor
        ' for Middle. The knob is filled after the background so it sits on top, overlapping the
        ' outer border.
        If Status = CurrentStatus.Left Then
            If UseFixedSwitchSize = True Then
                g.FillRectangle(LeftBrush, innerRectCenter)
                g.FillRectangle(SwitchBrush, baseSwitchRound)

                ' Without borders the knob is only a filled block in ColorSwitch.
                If UseSwitchBorders = True Then
                    g.DrawRectangle(SwitchPen, baseSwitchRound)
                End If

            ElseIf UseFixedSwitchSize = False Then
                g.FillRectangle(LeftBrush, innerRectCenter)
                g.FillRectangle(SwitchBrush, threeParts)

                If UseSwitchBorders = True Then
                    g.DrawRectangle(SwitchPen, threeParts)
                End If
            End If

        ElseIf Status = CurrentStatus.Right Then
            If UseFixedSwitchSize = True Then
                g.FillRectangle(RightBrush, innerRectCenter)
                g.FillRectangle(SwitchBrush, rightSwitchRound)

                If UseSwitchBorders = True Then
                    g.DrawRectangle(SwitchPen, rightSwitchRound)
                End If

            ElseIf UseFixedSwitchSize = False Then
                g.FillRectangle(RightBrush, innerRectCenter)
                g.FillRectangle(SwitchBrush, innerRectThreeParts)

                If UseSwitchBorders = True Then
                    g.DrawRectangle(SwitchPen, innerRectThreeParts)
                End If
            End If

        ElseIf Status = CurrentStatus.Middle Then
            If UseFixedSwitchSize = True Then
                g.FillRectangle(FillBrush, innerRectCenter)
                g.FillRectangle(SwitchBrush, middleSwitchRound)

                If UseSwitchBorders = True Then
                    g.DrawRectangle(SwitchPen, middleSwitchRound)
                End If

            ElseIf UseFixedSwitchSize = False Then
                g.FillRectangle(FillBrush, innerRectCenter)
                g.FillRectangle(SwitchBrush, middleSwitchSquare)

                If UseSwitchBorders = True Then
                    g.DrawRectangle(SwitchPen, middleSwitchSquare)
                End If

            End If
        End If
        ' Disposed before the base call, because these objects belong to this paint pass only.
        SwitchBrush.Dispose() : SwitchPen.Dispose() : BorderPen.Dispose() : LeftBrush.Dispose() : RightBrush.Dispose() : FillBrush.Dispose()

        ' The base call raises Paint, so attached handlers draw over the switch.
        MyBase.OnPaint(e)
    End Sub
#End Region

#Region " Enums "
    ''' <summary>
    ''' Values follow declaration order (Right 0, Middle 1, Left 2), so a zero Status means Right,
    ''' not Left.
    ''' </summary>
    Public Enum CurrentStatus
        Right
        Middle
        Left
    End Enum

    ''' <summary>
    ''' Private, so callers cannot read the hover or press state.
    ''' </summary>
    Private Enum MouseState
        None
        Over
        Down
    End Enum
#End Region
End Class
