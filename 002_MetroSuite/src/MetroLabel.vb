' A Label that can change its text colour while the mouse is over it. The mouse handlers record
' outside, over or pressed in _CurrentState and invalidate the control. When UseHoverMode is on,
' OnPaint then copies ForeColorHover or ForeColorNormal into the base ForeColor before the base
' Label draws. ForeColor is hidden from the designer, so ForeColorNormal is the colour to set.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Runtime.InteropServices

<DefaultEvent("Click")> _
<DesignerCategory("Code")> _
<ToolboxBitmap(GetType(Label))> _
Public Class MetroLabel
    Inherits Label

#Region " Property "

    ''' <summary>
    ''' The mouse handlers write this and only OnPaint reads it. It starts as None, so the first
    ''' paint uses ForeColorNormal.
    ''' </summary>
    Private _CurrentState As MouseState = MouseState.None
    <Category("Appearance"), _
     Description("Gibt an, ob der Hover-Effekt eingesetzt werden soll."), _
     Browsable(True)> _
    Public Property UseHoverMode() As Boolean
        Get
            Return _UseHoverMode
        End Get
        Set(ByVal value As Boolean)
            _UseHoverMode = value
            Invalidate()
        End Set
    End Property
    Private _UseHoverMode As Boolean = False
    <Description("Gibt die Schriftfarbe für den Hover-Effekt an."), _
     Category("Appearance"), _
     Browsable(True)> _
    Public Property ForeColorHover() As Color
        Get
            Return _ForeColorHover
        End Get
        Set(ByVal value As Color)
            _ForeColorHover = value
            Invalidate()
        End Set
    End Property
    Private _ForeColorHover As Color = Color.FromArgb(0, 164, 240)
    <Description("Gibt die Schriftfarbe für den normalen Text an."), _
     Category("Appearance"), _
     Browsable(True)> _
     Public Property ForeColorNormal() As Color
        Get
            Return _ForeColorNormal
        End Get
        Set(ByVal value As Color)
            _ForeColorNormal = value
            Invalidate()
        End Set
    End Property
    Private _ForeColorNormal As Color
    ''' <summary>
    ''' This is hidden because OnPaint overwrites it whenever UseHoverMode is on. With hover mode
    ''' off, OnPaint leaves it as last assigned.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property ForeColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
            MyBase.ForeColor = value
        End Set
    End Property
#End Region

#Region " Event "

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        _CurrentState = MouseState.Over
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        _CurrentState = MouseState.None
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        _CurrentState = MouseState.Down
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub
    ''' <summary>
    ''' Releasing the button returns to Over rather than None. Only OnMouseLeave sets None.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        _CurrentState = MouseState.Over
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

#End Region

    Public Sub New()
        ' ForeColor is assigned first, so ForeColorNormal starts as black, the same colour the
        ' base draws when hover mode is off.
        Font = New Font("Segoe UI", 9)
        Me.ForeColor = Color.Black
        Me.ForeColorNormal = Me.ForeColor
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' Assigning ForeColor here changes the colour MyBase.OnPaint uses just below. Down shares
        ' the hover colour, so pressing looks the same as hovering.
        If Me.UseHoverMode Then
            If _CurrentState = MouseState.Over Then
                Me.ForeColor = ForeColorHover
            ElseIf _CurrentState = MouseState.None Then
                Me.ForeColor = ForeColorNormal
            ElseIf _CurrentState = MouseState.Down Then
                Me.ForeColor = ForeColorHover
            End If
        End If

        MyBase.OnPaint(e)
    End Sub

    Private Enum MouseState As Integer
        None = 0
        Over = 1
        Down = 2
    End Enum

End Class
