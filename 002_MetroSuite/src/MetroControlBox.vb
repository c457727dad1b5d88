' Draws a fixed 110 by 26 pixel strip of three window buttons (minimize, maximize or restore, and
' close) as polygon outlines, and changes the owning form's window state when they are clicked.
' The mouse move, down and leave handlers set CurrentStateCB to a hover or pressed state for one
' of three hit rectangles and invalidate. OnPaint then fills that rectangle and picks symbol
' colors from the nested MainColorScheme, which the Style property overwrites as a whole for Light
' or Dark. OnMouseUp raises the shared click events and then minimizes, toggles maximize or closes
' the form found with FindForm. Before resizing, it stores the form size in FormHeight and
' FormWidth so the size can be written back when UseMetroForm is set.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Design

''' <summary>
''' Designer-facing control whose appearance depends only on its private state fields and
''' ColorScheme; its own Click event stays the default event, separate from the three shared button
''' events.
''' </summary>
<ToolboxBitmap(GetType(MetroControlBox), "MetroControlBox.bmp")> _
<DefaultEvent("Click")> _
<Designer(GetType(MetroControlBoxDesigner))> _
<DesignerCategory("Code")> _
Public Class MetroControlBox
    Inherits Control

    ''' <summary>
    ''' The three hit and fill areas sit side by side. Minimize covers x 0 to 35, maximize x 36 to
    ''' 71, and close x 72 to 109, so together they are exactly the 110 pixel width forced by
    ''' SetBoundsCore.
    ''' </summary>
    Dim rectmin As New Rectangle(0, 0, 36, 26), rectmax As New Rectangle(36, 0, 36, 26), rectclo As New Rectangle(72, 0, 38, 26)

    ''' <summary>
    ''' Backing field for AttachToForm; it changes only when the setter manages to compute a
    ''' location from the parent form.
    ''' </summary>
    Private _AttachToForm As Boolean

    ''' <summary>
    ''' OnPaint draws the maximize outline for Normal and the restore outline for Maximized;
    ''' Minimized draws neither.
    ''' </summary>
    Private Enum WindowsState
        Maximized
        Minimized
        Normal
    End Enum
    ''' <summary>
    ''' A form opens in its normal state, so OnPaint starts with the max outline.
    ''' </summary>
    Private WindowState As WindowsState = WindowsState.Normal

    ''' <summary>
    ''' Holds one hover and one pressed value per button, plus None, so at most one button is
    ''' highlighted at a time.
    ''' </summary>
    Private Enum MouseStateCB
        None
        OverMin
        OverMax
        OverClose
        PressedMin
        PressedMax
        PressedClose
    End Enum
    ''' <summary>
    ''' Starts as None, the first member, so nothing is highlighted until the mouse enters the
    ''' control.
    ''' </summary>
    Private CurrentStateCB As MouseStateCB

    ''' <summary>
    ''' Because these events are Shared, a handler attached once receives clicks from every
    ''' MetroControlBox; sender tells which box raised it. OnMouseUp raises each one before it
    ''' touches the form, so handlers still see the previous window state.
    ''' </summary>
    Public Shared Event MinimizeClicked(sender As Object, e As System.EventArgs)
    Public Shared Event MaximizeClicked(sender As Object, e As System.EventArgs)
    Public Shared Event CloseClicked(sender As Object, e As System.EventArgs)

    ''' <summary>
    ''' Ignores the requested width and height and always uses 110 by 26, while the requested
    ''' position is still honoured.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        MyBase.SetBoundsCore(x, y, 110, 26, specified)
    End Sub

#Region " Properties "

    <Description("Gibt an, ob die ControlBox-Komponente oben rechts an die Form gebunden werden soll. (An MetroForm angepasst)"), Category("Behavior"), Browsable(True), DefaultValue(False)> _
    Public Property AttachToForm() As Boolean
        Get
            Return _AttachToForm
        End Get
        Set(ByVal value As Boolean)
            ' Moves the control so its right edge sits one pixel inside the form; an 800 pixel
            ' wide form gives x = 689, spanning 689 to 798. If FindForm returns Nothing, for
            ' example before the control is parented, the exception is caught and the stored value
            ' stays unchanged.
            Try
                ' The position is computed once, when the property is set, and is not recomputed
                ' when the form is later resized. It is applied for both True and False.
                Location = New Point(FindForm.Size.Width - 111, 2)
                _AttachToForm = value
            Catch ex As Exception
                'Nichts tun..
            End Try
        End Set
    End Property

    Private _BoxMaximize As Boolean = True
    <Category("Behavior"), Description("Gibt an, ob der Fenstermaximieren Knopf gemalt werden soll."), DefaultValue(True), Browsable(True)> _
    Public Property BoxMaximize() As Boolean
        Get
            Return _BoxMaximize
        End Get
        Set(ByVal value As Boolean)
            _BoxMaximize = value
            ' Repaints at once so the box shows or hides its maximize button without waiting for
            ' mouse activity.
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Form height captured in OnMouseUp just before minimizing or maximizing; it is written back
    ''' to the form after those actions when UseMetroForm is True.
    ''' </summary>
    Private _FormHeight As Integer
    <Browsable(False), Category("Behavior"), Description("Wird in Kombination mit der MetroForm benötigt.")> _
    Public Property FormHeight() As Integer
        Get
            Return _FormHeight
        End Get
        Set(ByVal value As Integer)
            _FormHeight = value
            Invalidate()
        End Set
    End Property

    Private _FormWidth As Integer
    <Browsable(False), Category("Behavior"), Description("Wird in Kombination mit der MetroForm benötigt.")> _
    Public Property FormWidth() As Integer
        Get
            Return _FormWidth
        End Get
        Set(ByVal value As Integer)
            _FormWidth = value
            Invalidate()
        End Set
    End Property

    Private _BoxMinimize As Boolean = True
    <Category("Behavior"), Description("Gibt an, ob der Fensterminimieren Knopf gemalt werden soll."), DefaultValue(True), Browsable(True)> _
    Public Property BoxMinimize() As Boolean
        Get
            Return _BoxMinimize
        End Get
        Set(ByVal value As Boolean)
            _BoxMinimize = value
            Invalidate()
        End Set
    End Property

    Private _BoxClose As Boolean = True
    <Category("Behavior"), Description("Gibt an, ob der Fensterschließen Knopf gemalt werden soll."), DefaultValue(True), Browsable(True)> _
    Public Property BoxClose() As Boolean
        Get
            Return _BoxClose
        End Get
        Set(ByVal value As Boolean)
            _BoxClose = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' When True, OnMouseUp writes the stored FormHeight and FormWidth back to the form after
    ''' minimizing and after restoring from maximized.
    ''' </summary>
    Private _UseMetroForm As Boolean = True
    <Category("Behavior"), Description("Gibt an, ob der MetroFormBugFix benutzt werden soll. Nur ausschalten, wenn keine MetroForm benutzt wird."), DefaultValue(True), Browsable(True)> _
    Public Property UseMetroForm() As Boolean
        Get
            Return _UseMetroForm
        End Get
        Set(ByVal value As Boolean)
            _UseMetroForm = value
            Invalidate()
        End Set
    End Property
#End Region

#Region " ColorScheme "
    ''' <summary>
    ''' Content serialization makes the designer write out the nested color values instead of
    ''' replacing the object. ExpandableObjectConverter shows those values as an expandable group in
    ''' the property grid.
    ''' </summary>
    <Browsable(True), [ReadOnly](False), Description("Eine Ober-Eigenschaft, die alle Farbeigenschaften enthält."), Category("Appearance"), TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property ColorScheme() As MainColorScheme = New MainColorScheme()

    ''' <summary>
    ''' Switching to Light or Dark overwrites every color in ColorScheme and the BackColor,
    ''' discarding any custom colors set earlier. Any other Style value is only stored and triggers
    ''' a repaint.
    ''' </summary>
    <DefaultValue(0), Browsable(True), Description("Das Farbschema der Komponente."), Category("Appearance")> _
    Public Property Style As Design.Style
        Get
            Return _Style
        End Get
        Set(ByVal value As Design.Style)
            ' Setting the same style again does nothing, so colors customised after choosing a
            ' style survive a repeated assignment.
            If Not value = _Style Then
                _Style = value

                If value = Design.Style.Light Then
                    BackColor = Color.White

                    ' The fields are written directly rather than through the properties; the
                    ' single Invalidate below then repaints once with the whole new scheme.
                    ColorScheme._SymbolHoverColor = Color.FromArgb(0, 122, 204)
                    ColorScheme._SymbolPressedColor = Color.White

                    ColorScheme._CloseColor = Color.Black
                    ColorScheme._MinimizeColor = Color.Black
                    ColorScheme._MaximizeColor = Color.Black

                    ColorScheme._HoverColor = Color.White
                    ColorScheme._PressedColor = Color.FromArgb(0, 122, 204)

                    ColorScheme._DisabledColor = Color.FromArgb(206, 206, 206)

                ElseIf value = Design.Style.Dark Then
                    BackColor = Color.FromArgb(40, 40, 40)

                    ColorScheme._SymbolHoverColor = Color.White
                    ColorScheme._SymbolPressedColor = Color.White

                    ColorScheme._CloseColor = Color.White
                    ColorScheme._MinimizeColor = Color.White
                    ColorScheme._MaximizeColor = Color.White

                    ColorScheme._HoverColor = Color.FromArgb(63, 63, 65)
                    ColorScheme._PressedColor = Color.FromArgb(0, 122, 204)

                    ColorScheme._DisabledColor = Color.FromArgb(206, 206, 206)

                Else
                    'Nichts tun.
                End If

                Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Starts at the enum's zero value. On a fresh control, assigning the zero member therefore
    ''' fails the change check in the setter and leaves ColorScheme at its constructor defaults.
    ''' </summary>
    Private _Style As Design.Style
#End Region

#Region " MainColorScheme "
    ''' <summary>
    ''' A plain holder of colors read directly by OnPaint. Its setters do not repaint the control,
    ''' so a color changed at run time shows up on the next invalidation, such as a mouse move.
    ''' </summary>
    Public Class MainColorScheme

#Region " Initialize "
        ''' <summary>
        ''' Defaults match the Light scheme except HoverColor, which is Transparent instead of
        ''' White. With these defaults, hovering fills nothing visible and only recolors the symbol
        ''' in blue.
        ''' </summary>
        Sub New()
            _MaximizeColor = Color.Black
            _MinimizeColor = Color.Black
            _CloseColor = Color.Black

            _DisabledColor = Color.FromArgb(206, 206, 206)

            _HoverColor = Color.Transparent
            _PressedColor = Color.FromArgb(0, 122, 204)

            _SymbolHoverColor = Color.FromArgb(0, 122, 204)
            _SymbolPressedColor = Color.White
        End Sub
#End Region

#Region " Properties "

        <Category("Appearance"), Description("Die Farbe des Symbols wenn der Cursor darüber ist."), Browsable(True)> _
        Public Property SymbolHoverColor As Color
            Get
                Return _SymbolHoverColor
            End Get
            Set(ByVal value As Color)
                _SymbolHoverColor = value
            End Set
        End Property
        ''' <summary>
        ''' Public so that Style and OnPaint can read and write it without going through the
        ''' property.
        ''' </summary>
        Public _SymbolHoverColor As Color

        <Category("Appearance"), Description("Die Farbe des Symbols wenn es gedrückt wird."), Browsable(True)> _
        Public Property SymbolPressedColor As Color
            Get
                Return _SymbolPressedColor
            End Get
            Set(ByVal value As Color)
                _SymbolPressedColor = value
            End Set
        End Property
        Public _SymbolPressedColor As Color

        <Category("Appearance"), Description("Die Farbe wenn der Cursor über einem Symbol ist."), Browsable(True)> _
        Public Property HoverColor As Color
            Get
                Return _HoverColor
            End Get
            Set(ByVal value As Color)
                _HoverColor = value
            End Set
        End Property
        Public _HoverColor As Color

        <Category("Appearance"), Description("Die Farbe wenn ein Symbol gedrückt wird."), Browsable(True)> _
        Public Property PressedColor As Color
            Get
                Return _PressedColor
            End Get
            Set(ByVal value As Color)
                _PressedColor = value
            End Set
        End Property
        Public _PressedColor As Color

        <Category("Appearance"), Description("Die Farbe der Symbol wenn diese deaktiviert sind."), Browsable(True)> _
        Public Property DisabledColor As Color
            Get
                Return _DisabledColor
            End Get
            Set(ByVal value As Color)
                _DisabledColor = value
            End Set
        End Property
        Public _DisabledColor As Color

        <Category("Appearance"), Description("Die Farbe des Schließen-Symbols."), Browsable(True)> _
        Public Property CloseColor As Color
            Get
                Return _CloseColor
            End Get
            Set(ByVal value As Color)
                _CloseColor = value
            End Set
        End Property
        Public _CloseColor As Color

        <Category("Appearance"), Description("Die Farbe des Minimieren-Symbols."), Browsable(True)> _
        Public Property MinimizeColor As Color
            Get
                Return _MinimizeColor
            End Get
            Set(ByVal value As Color)
                _MinimizeColor = value
            End Set
        End Property
        Public _MinimizeColor As Color

        <Category("Appearance"), Description("Die Farbe des Maximieren-Symbols."), Browsable(True)> _
        Public Property MaximizeColor As Color
            Get
                Return _MaximizeColor
            End Get
            Set(ByVal value As Color)
                _MaximizeColor = value
            End Set
        End Property
        Public _MaximizeColor As Color


#End Region

    End Class

#End Region

#Region " Draw Control "
    ''' <summary>
    ''' Paints in two passes. First the Select draws all three symbols, filling the hovered or
    ''' pressed box and recoloring its symbol while the other two keep their normal colors. Then
    ''' overlays for disabled boxes are painted on top, so they cover any hover fill or symbol drawn
    ''' in the first pass.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim G As Graphics = e.Graphics

        ' Points are in client coordinates inside the rectangles above, and DrawPolygon joins them
        ' as one closed outline, so their order traces the strokes. For example, min is a bar from
        ' x 14 to 22 at y 14 to 16, inside rectmin.
        Dim min = New Point() {New Point(14, 14), New Point(22, 14), New Point(22, 15), New Point(14, 15), New Point(14, 16), New Point(22, 16), New Point(22, 16)}
        Dim max = New Point() {New Point(49, 8), New Point(57, 8), New Point(57, 9), New Point(49, 9), New Point(49, 10), New Point(57, 10), New Point(57, 16), New Point(49, 16)}
        ' A restore symbol drawn in place of max while the internal WindowState is Maximized.
        Dim maxn = New Point() {New Point(52, 8), New Point(58, 8), New Point(58, 9), New Point(52, 9), New Point(52, 11), New Point(49, 11), New Point(55, 11), New Point(55, 12), New Point(49, 12), New Point(49, 17), New Point(55, 17), New Point(55, 13), New Point(55, 14), New Point(58, 14), New Point(58, 8)}
        ' Traces the close cross inside rectclo, roughly spanning x 86 to 95 and y 8 to 15.
        Dim close = New Point() {New Point(86, 8), New Point(93, 15), New Point(94, 15), New Point(87, 8), New Point(88, 8), New Point(95, 15), New Point(92, 12), New Point(92, 11), New Point(95, 8), New Point(88, 15), New Point(87, 15), New Point(94, 8), New Point(93, 8), New Point(86, 15), New Point(89, 12), New Point(89, 10), New Point(92, 10), New Point(92, 10), New Point(92, 13), New Point(89, 13), New Point(89, 11)}

        Select Case CurrentStateCB
            Case MouseStateCB.None

                G.DrawPolygon(New Pen(ColorScheme._MinimizeColor), min)
                G.DrawPolygon(New Pen(ColorScheme._CloseColor), close)

                ' Each case repeats this choice so the maximize area shows exactly one outline for
                ' Normal or Maximized, and none for Minimized.
                If WindowState = WindowsState.Normal Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), max)
                ElseIf WindowState = WindowsState.Maximized Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), maxn)
                End If

            Case MouseStateCB.OverMin

                G.FillRectangle(New SolidBrush(ColorScheme._HoverColor), rectmin)

                G.DrawPolygon(New Pen(ColorScheme._SymbolHoverColor), min)
                G.DrawPolygon(New Pen(ColorScheme._CloseColor), close)

                If WindowState = WindowsState.Normal Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), max)
                ElseIf WindowState = WindowsState.Maximized Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), maxn)
                End If

            Case MouseStateCB.PressedMin

                G.FillRectangle(New SolidBrush(ColorScheme._PressedColor), rectmin)

                G.DrawPolygon(New Pen(ColorScheme._SymbolPressedColor), min)
                G.DrawPolygon(New Pen(ColorScheme._CloseColor), close)

                If WindowState = WindowsState.Normal Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), max)
                ElseIf WindowState = WindowsState.Maximized Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), maxn)
                End If

            Case MouseStateCB.OverMax

                G.FillRectangle(New SolidBrush(ColorScheme._HoverColor), rectmax)

                G.DrawPolygon(New Pen(ColorScheme._MinimizeColor), min)
                G.DrawPolygon(New Pen(ColorScheme._CloseColor), close)

                If WindowState = WindowsState.Normal Then
                    G.DrawPolygon(New Pen(ColorScheme._SymbolHoverColor), max)
                ElseIf WindowState = WindowsState.Maximized Then
                    G.DrawPolygon(New Pen(ColorScheme._SymbolHoverColor), maxn)
                End If

            Case MouseStateCB.PressedMax

                G.FillRectangle(New SolidBrush(ColorScheme._PressedColor), rectmax)

                G.DrawPolygon(New Pen(ColorScheme._MinimizeColor), min)
                G.DrawPolygon(New Pen(ColorScheme._CloseColor), close)

                If WindowState = WindowsState.Normal Then
                    G.DrawPolygon(New Pen(ColorScheme._SymbolPressedColor), max)
                ElseIf WindowState = WindowsState.Maximized Then
                    G.DrawPolygon(New Pen(ColorScheme._SymbolPressedColor), maxn)
                End If

            Case MouseStateCB.OverClose

                G.FillRectangle(New SolidBrush(ColorScheme._HoverColor), rectclo)

                G.DrawPolygon(New Pen(ColorScheme._MinimizeColor), min)
                G.DrawPolygon(New Pen(ColorScheme._SymbolHoverColor), close)

                If WindowState = WindowsState.Normal Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), max)
                ElseIf WindowState = WindowsState.Maximized Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), maxn)
                End If

            Case MouseStateCB.PressedClose

                G.FillRectangle(New SolidBrush(ColorScheme._PressedColor), rectclo)

                G.DrawPolygon(New Pen(ColorScheme._MinimizeColor), min)
                G.DrawPolygon(New Pen(ColorScheme._SymbolPressedColor), close)

                If WindowState = WindowsState.Normal Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), max)
                ElseIf WindowState = WindowsState.Maximized Then
                    G.DrawPolygon(New Pen(ColorScheme._MaximizeColor), maxn)
                End If

        End Select

        ' Maximize is greyed out only while minimize is still shown. When both are disabled, the
        ' next block blanks the maximize area instead.
        If Not BoxMaximize And BoxMinimize Then

            If WindowState = WindowsState.Normal Then
                G.DrawPolygon(New Pen(ColorScheme._DisabledColor), max)
            ElseIf WindowState = WindowsState.Maximized Then
                G.DrawPolygon(New Pen(ColorScheme._DisabledColor), maxn)
            End If

        End If

        If Not BoxMaximize And Not BoxMinimize Then
            ' Painting with BackColor hides both the symbol and any hover or pressed fill, so the
            ' box looks absent.
            G.FillRectangle(New SolidBrush(BackColor), rectmax)
        End If

        If Not BoxMinimize Then
            G.FillRectangle(New SolidBrush(BackColor), rectmin)
        End If

        If Not BoxClose Then
            G.FillRectangle(New SolidBrush(BackColor), rectclo)
        End If


        ' Calling the base last raises the Paint event after the custom drawing, so subscribers
        ' draw on top of the buttons.
        MyBase.OnPaint(e)
    End Sub
#End Region

#Region " Mouse States "
    ''' <summary>
    ''' Any movement switches to the hover state of the box under the cursor, which also replaces a
    ''' pressed state. A pressed highlight therefore lasts only until the mouse moves. Disabled
    ''' boxes get a hover state too, but OnPaint's overlays hide it.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' If the point lies in none of the rectangles, which can happen while the mouse is
        ' captured after a press and dragged outside, the previous state is kept.
        If rectmin.Contains(e.Location) Then
            CurrentStateCB = MouseStateCB.OverMin
        ElseIf rectmax.Contains(e.Location) Then
            CurrentStateCB = MouseStateCB.OverMax
        ElseIf rectclo.Contains(e.Location) Then
            CurrentStateCB = MouseStateCB.OverClose
        End If
        Invalidate()
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>
    ''' Clears any highlight once the cursor leaves the control.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        CurrentStateCB = MouseStateCB.None
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' A press on a disabled box leaves the earlier hover state in place, so no pressed fill
    ''' appears.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If rectmin.Contains(e.Location) Then
            If BoxMinimize = True Then
                CurrentStateCB = MouseStateCB.PressedMin
            End If
        ElseIf rectmax.Contains(e.Location) Then
            If BoxMaximize = True Then
                CurrentStateCB = MouseStateCB.PressedMax
            End If
        ElseIf rectclo.Contains(e.Location) Then
            If BoxClose = True Then
                CurrentStateCB = MouseStateCB.PressedClose
            End If
        End If
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' The action follows the box under the release point, whichever box was pressed and whichever
    ''' mouse button was used. Afterwards the state is set to that box's hover value so the
    ''' highlight stays while the cursor remains there.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

        If rectmin.Contains(e.Location) Then
            If BoxMinimize = True Then

                RaiseEvent MinimizeClicked(Me, New EventArgs())

                ' Captures the size before minimizing so it can be written back below and later by
                ' the restore branch.
                _FormHeight = FindForm.Size.Height
                _FormWidth = FindForm.Size.Width
                FindForm.WindowState = FormWindowState.Minimized
                WindowState = WindowsState.Maximized
                CurrentStateCB = MouseStateCB.OverMin

                ' Reapplies the captured size after minimizing, when UseMetroForm is enabled.
                If UseMetroForm = True Then
                    FindForm.Height = FormHeight
                    FindForm.Width = FormWidth
                End If

            End If

        ElseIf rectmax.Contains(e.Location) Then
            ' Branches on the form's real window state rather than the internal field. This means
            ' a form maximized some other way is still restored here, and a minimized form matches
            ' neither branch.
            If FindForm.WindowState = FormWindowState.Maximized Then
                If BoxMaximize = True Then

                    RaiseEvent MaximizeClicked(Me, New EventArgs())

                    ' Restores first, then writes back the size captured when the form was
                    ' maximized through this control.
                    FindForm.WindowState = FormWindowState.Normal

                    If UseMetroForm = True Then
                        FindForm.Height = FormHeight
                        FindForm.Width = FormWidth
                    End If

                    CurrentStateCB = MouseStateCB.OverMax
                    ' Switches the symbol back to the maximize outline on the next paint.
                    WindowState = WindowsState.Normal
                End If
            ElseIf FindForm.WindowState = FormWindowState.Normal Then
                If BoxMaximize = True Then

                    RaiseEvent MaximizeClicked(Me, New EventArgs())

                    ' Captures the normal size before maximizing; the restore branch above writes
                    ' it back.
                    _FormHeight = FindForm.Size.Height
                    _FormWidth = FindForm.Size.Width
                    FindForm.WindowState = FormWindowState.Maximized
                    WindowState = WindowsState.Maximized
                    CurrentStateCB = MouseStateCB.OverMax
                End If
            End If

        ElseIf rectclo.Contains(e.Location) Then
            If BoxClose = True Then

                ' Raised before Close so handlers run while the form is still open.
                RaiseEvent CloseClicked(Me, New EventArgs())

                CurrentStateCB = MouseStateCB.OverClose
                FindForm.Close()

            End If
        End If

        ' Repaints so the new WindowState symbol and the hover highlight appear at once.
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

#End Region

End Class
