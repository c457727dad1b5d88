' Implements a Windows Forms drop-down list that paints its own closed box, arrow and list items
' using colours from a nested MainColorScheme. The Style property fills that scheme with light or
' dark presets, and painting reads the scheme's public fields directly. Mouse and focus handlers
' track a hover/press state and an expanded flag, then invalidate so that OnPaint redraws the
' border colour and flips the arrow. ExpandedChanged is raised when a mouse press toggles the flag
' and again with False when the list closes.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.ComponentModel.Design

<Description("Ein MetroCombobox - Control, dass mehrere und eigene Stile unterstützt.")> _
<DesignerCategory("Code")> _
<DefaultEvent("SelectedIndexChanged")> _
<ToolboxBitmap(GetType(ComboBox))> _
Public Class MetroComboBox
    Inherits ComboBox

#Region "ExpandedChanged-Event"
    ''' <summary>
    ''' Receives the new expanded state: True when a press opens the box, False when a press closes
    ''' it or the drop-down list closes.
    ''' </summary>
    Public Delegate Sub ExpandedChangedEventHandler(State As Boolean)
    Public Event ExpandedChanged As ExpandedChangedEventHandler
#End Region

#Region "Variables"
    Private _Style As Design.Style
    Private _StartIndex As Integer

    ''' <summary>
    ''' Drives only the border colour in OnPaint. None draws BorderColor, and both Over and Down
    ''' draw AccentColor. Focus also sets Over, so a focused box keeps the accent border.
    ''' </summary>
    Private Enum MouseState As Integer
        None = 0
        Over = 1
        Down = 2
    End Enum
    Private _CurrentState As MouseState
    ''' <summary>
    ''' Toggled on each mouse press and cleared when the list closes or focus is lost. OnPaint uses
    ''' it to choose which way the arrow points.
    ''' </summary>
    Private _Expanded As Boolean

#End Region

    Public Sub New()
        MyBase.New()
        _Style = Design.Style.Light
        _StartIndex = 0
        _CurrentState = MouseState.None
        _Expanded = False

        ' The scheme must exist before Style is assigned below, because the Style setter writes
        ' into its fields.
        Me.ColorScheme = New MainColorScheme()
        Me.Font = New Font("Segoe UI", 9)
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        ' The Style setter only applies colours when the value differs from _Style. _Style already
        ' holds Light here, so the box passes through Dark first. That forces the Light branch to
        ' actually run and set ForeColor and every preset colour.
        Me.Style = Design.Style.Dark
        Invalidate()
        Me.Style = Design.Style.Light

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.ResizeRedraw Or _
                    ControlStyles.UserPaint Or _
                    ControlStyles.OptimizedDoubleBuffer, True)
        Me.DoubleBuffered = True
        Me.UpdateStyles()

        ' Setting SelectedIndex to 0 on a box with no items throws. The StartIndex setter swallows
        ' that exception, so construction still succeeds.
        StartIndex = 0
        Invalidate()
    End Sub

#Region "Eigenschaften"

    <Category("Appearance")> _
    <Description("Eine Ober-Eigenschaft, die alle Farbeigenschaften enthält.")> _
    <TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    <Browsable(True)> <[ReadOnly](False)> _
    Public Property ColorScheme() As MainColorScheme

    ''' <summary>
    ''' Setzt die Stile des Controls.
    ''' </summary>
    <Category("Appearance")> _
    <Browsable(True)> _
    <DefaultValue(0)> _
    <Description("Setzt den Style der Combobox.")> _
    Public Property Style As Design.Style
        Set(value As Design.Style)
            ' Assigning the current style again is a no-op, so preset colours are reapplied only
            ' on a real change. Custom records the style and leaves the scheme's colours
            ' untouched.
            If value <> _Style Then
                If value = Design.Style.Light Then
                    ForeColor = Color.Black
                    ColorScheme._AccentColor = Color.FromArgb(255, 0, 164, 240)
                    ColorScheme._BorderColor = Color.FromArgb(255, 98, 98, 98)
                    ColorScheme._FillColor = Color.White
                    ColorScheme._ArrowBoxColor = Color.FromArgb(255, 0, 122, 204)
                    ColorScheme._ArrowColor = Color.FromArgb(255, 98, 98, 98)
                    ColorScheme._SelectedItemColor = Color.FromArgb(30, 0, 122, 204)
                ElseIf value = Design.Style.Dark Then
                    ForeColor = Color.FromArgb(255, 153, 153, 153)
                    ColorScheme._AccentColor = Color.FromArgb(255, 0, 164, 240)
                    ColorScheme._BorderColor = Color.FromArgb(255, 98, 98, 98)
                    ColorScheme._ArrowColor = Color.FromArgb(255, 98, 98, 98)
                    ColorScheme._FillColor = Color.FromArgb(255, 51, 51, 51)
                    ColorScheme._ArrowBoxColor = Color.FromArgb(255, 0, 122, 204)
                    ColorScheme._SelectedItemColor = Color.FromArgb(100, 0, 122, 204)
                ElseIf value = Design.Style.Custom Then
                End If
                _Style = value
                Invalidate()
            End If
        End Set
        Get
            Return _Style
        End Get
    End Property

    <Description("Gibt an, ob die Combobox entfaltet ist.")> _
    <Category("Behavior")> _
    <Browsable(True)> _
    Public ReadOnly Property Expanded() As Integer
        Get
            ' CInt of a Boolean gives -1 for True in VB, so an expanded box reads as -1 and a
            ' collapsed one as 0.
            Return CInt(_Expanded)
        End Get
    End Property

    <Browsable(False)> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <System.Runtime.InteropServices.ComVisible(False)> _
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
    Private Property StartIndex As Integer
        Set(value As Integer)
            _StartIndex = value
            Try
                ' The exception from an out-of-range index, such as 0 on an empty list, is
                ' ignored. _StartIndex still keeps the requested value.
                SelectedIndex = value
            Catch
            End Try
            Invalidate()
        End Set
        Get
            Return _StartIndex
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the control's Text. On a DropDownList box, setting Text selects the item
    ''' whose text matches, if there is one.
    ''' </summary>
    Public Property Value As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
            Invalidate()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Owner-draw handler for each list row. It fills the row with SelectedItemColor or FillColor
    ''' and then writes the item text in ForeColor. The Try block absorbs the exception when e.Index
    ''' is -1, which happens when there is no item to draw.
    ''' </summary>
    Public Sub DrawItems(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem
        Try
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                e.Graphics.FillRectangle(New SolidBrush(ColorScheme._SelectedItemColor), e.Bounds)
            Else
                e.Graphics.FillRectangle(New SolidBrush(ColorScheme._FillColor), e.Bounds)
            End If
            e.Graphics.DrawString(GetItemText(Items(e.Index)), e.Font, New SolidBrush(Me.ForeColor), e.Bounds)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Once the list closes, the box is no longer expanded and the mouse state is reset.
    ''' </summary>
    Protected Overrides Sub OnDropDownClosed(e As System.EventArgs)
        ' Clearing the flag here keeps it in step when the list closes by a selection or the
        ' keyboard rather than by a second press.
        _CurrentState = MouseState.None
        _Expanded = False
        RaiseEvent ExpandedChanged(False)
        MyBase.OnDropDownClosed(e)
    End Sub

    ''' <summary>
    ''' Composes the whole closed box in an off-screen bitmap the size of the control, then copies
    ''' it onto the screen in one DrawImage call. The bitmap and its Graphics are disposed after the
    ''' copy.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        Dim B As New Bitmap(Me.Width, Me.Height)
        Dim G As Graphics = Graphics.FromImage(B)

        G.Clear(ColorScheme._FillColor)
        G.SmoothingMode = SmoothingMode.HighQuality

        If _Expanded = True Then
            DrawTriangle(G, True)
        Else
            DrawTriangle(G)
        End If

        If _CurrentState = MouseState.None Then
            G.DrawRectangle(New Pen(ColorScheme._BorderColor), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
        Else
            G.DrawRectangle(New Pen(ColorScheme._AccentColor), New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
        End If

        Try
            ' The text starts 7 pixels in from the left edge and is centred vertically. Its layout
            ' rectangle still spans the full width, so long text can run under the arrow.
            G.DrawString(Me.Text, Me.Font, New SolidBrush(MyBase.ForeColor), New Rectangle(7, 0, Me.Width - 1, Me.Height - 1), New StringFormat() With {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Near})
        Catch
        End Try

        e.Graphics.DrawImage(B, 0, 0, Me.Width, Me.Height)
        G.Dispose()
        B.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a chevron 8 pixels wide and 4 pixels tall, anchored to the right edge at fixed y
    ''' values. With Width 100, the default case draws (82,10) to (86,14) to (90,10), which points
    ''' down. Inverted swaps the y values so it points up. The third call adds a one-pixel stub at
    ''' the tip.
    ''' </summary>
    Protected Sub DrawTriangle(G As Graphics, Optional Inverted As Boolean = False)
        If Not Inverted = True Then
            G.DrawLine(New Pen(ColorScheme._ArrowColor, 2), New Point(Me.Width - 18, 10), New Point(Me.Width - 14, 14))
            G.DrawLine(New Pen(ColorScheme._ArrowColor, 2), New Point(Me.Width - 14, 14), New Point(Me.Width - 10, 10))
            G.DrawLine(New Pen(ColorScheme._ArrowColor, 2), New Point(Me.Width - 14, 15), New Point(Me.Width - 14, 14))
        Else
            G.DrawLine(New Pen(ColorScheme._ArrowColor, 2), New Point(Me.Width - 18, 14), New Point(Me.Width - 14, 10))
            G.DrawLine(New Pen(ColorScheme._ArrowColor, 2), New Point(Me.Width - 14, 10), New Point(Me.Width - 10, 14))
            G.DrawLine(New Pen(ColorScheme._ArrowColor, 2), New Point(Me.Width - 14, 11), New Point(Me.Width - 14, 10))
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(e As System.EventArgs)
        _CurrentState = MouseState.Over
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As System.EventArgs)
        _CurrentState = MouseState.None
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
        ' Each press flips _Expanded and raises ExpandedChanged with the new value. If the list
        ' then closes, OnDropDownClosed sets the flag back to False.
        _CurrentState = MouseState.Down
        If _Expanded = True Then
            _Expanded = False
            RaiseEvent ExpandedChanged(False)
        Else
            _Expanded = True
            RaiseEvent ExpandedChanged(True)
        End If
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As System.Windows.Forms.MouseEventArgs)
        ' After release the pointer is still over the control, so the state returns to Over rather
        ' than None.
        _CurrentState = MouseState.Over
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Sub MetroComboBox_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus
        _CurrentState = MouseState.Over
        Invalidate()
    End Sub

    Protected Sub MetroComboBox_LostFocus(sender As Object, e As System.EventArgs) Handles Me.LostFocus
        _CurrentState = MouseState.None
        ' Losing focus collapses the flag without raising ExpandedChanged.
        _Expanded = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' Holds the six colours as public fields, which the Style setter and the painting code use
    ''' directly. The properties expose the same fields to the designer. Their setters only store a
    ''' changed value and do not repaint the owning box.
    ''' </summary>
    Public Class MainColorScheme
        ''' <summary>
        ''' These initial values match the Light preset in the Style setter.
        ''' </summary>
        Public _AccentColor As Color = Color.FromArgb(255, 0, 164, 240)
        Public _FillColor As Color = Color.White
        Public _BorderColor As Color = Color.FromArgb(255, 98, 98, 98)
        Public _ArrowBoxColor As Color = Color.FromArgb(255, 0, 122, 204)
        Public _ArrowColor As Color = Color.FromArgb(255, 98, 98, 98)
        ''' <summary>
        ''' An alpha of 30 gives a faint selection tint over the light fill. The Dark preset raises
        ''' it to 100 so the tint still shows on the dark fill.
        ''' </summary>
        Public _SelectedItemColor As Color = Color.FromArgb(30, 0, 122, 204)

        <Browsable(True)> <Category("Appearance")> <Description("Gibt die Farbe der Umrandung der Combobox an.")> _
        Public Property BorderColor As Color
            Set(value As Color)
                ' Assigning an equal colour leaves the field as it is. Either way the box shows
                ' the new colour only at its next repaint.
                If Not value = _BorderColor Then
                    _BorderColor = value
                End If
            End Set
            Get
                Return _BorderColor
            End Get
        End Property

        <Browsable(True)> <Category("Appearance")> <Description("Gibt die Farbe für den Farbakzent an.")> _
        Public Property AccentColor As Color
            Set(value As Color)
                If Not value = _AccentColor Then
                    _AccentColor = value
                End If
            End Set
            Get
                Return _AccentColor
            End Get
        End Property

        <Browsable(True)> <Category("Appearance")> <Description("Gibt die Hauptfarbe der Combobox an.")> _
        Public Property FillColor As Color
            Set(value As Color)
                If Not value = _FillColor Then
                    _FillColor = value
                End If
            End Set
            Get
                Return _FillColor
            End Get
        End Property

        <Browsable(True)> <Category("Appearance")> <Description("Gibt die Farbe des Pfeil-Hintergrundes an.")> _
        Public Property ArrowBoxColor As Color
            Set(value As Color)
                If Not value = _ArrowBoxColor Then
                    _ArrowBoxColor = value
                End If
            End Set
            Get
                Return _ArrowBoxColor
            End Get
        End Property

        <Browsable(True)> <Category("Appearance")> <Description("Die Hintergrundfarbe des ausgewählten Items.")> _
        Public Property SelectedItemColor As Color
            Set(value As Color)
                If Not value = _SelectedItemColor Then
                    _SelectedItemColor = value
                End If
            End Set
            Get
                Return _SelectedItemColor
            End Get
        End Property

        <Browsable(True)> <Category("Appearance")> <Description("Gibt die Farbe des Pfeils an.")> _
        Public Property ArrowColor As Color
            Set(value As Color)
                If Not value = _ArrowColor Then
                    _ArrowColor = value
                End If
            End Set
            Get
                Return _ArrowColor
            End Get
        End Property
    End Class
End Class
