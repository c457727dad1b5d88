' Draws a thin divider as two adjacent one-pixel lines, the first in ColorScheme.Color1 and the
' second in Color2, either horizontal or vertical. Orientation decides which side OnResize pins to
' 2 pixels and which lines OnPaintBackground draws. Style copies a preset colour pair into the
' shared ColorScheme and repaints. SeparatorDesigner, named in the attribute, reads Orientation to
' pick its resize handles.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

<Designer(GetType(SeparatorDesigner))> Public Class Separator
    Inherits Control

#Region "Vars"
    ''' <summary>
    ''' The Style setter and the designer's action list both edit this one object in place. Its
    ''' starting colours equal the Light preset, so a new control looks Light without running the
    ''' Style setter.
    ''' </summary>
    Private _ColorScheme As New MainColorScheme
    Private _Orientation As enmOrientation = enmOrientation.Horizontal
    Private _Style As eStyle = eStyle.Light
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        ' Only the thickness is set here. The field write below skips the Style setter and relies
        ' on the scheme's defaults already matching Light.
        Me.Height = 2
        Me._Style = eStyle.Light
    End Sub
#End Region

#Region "Overrides"
    ''' <summary>
    ''' Runs after every size change and forces the thin side back to 2, so a horizontal separator
    ''' dragged to 200x10 ends as 200x2. The nested resize this causes finds the size already 2 and
    ''' changes nothing.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        Select Case Orientation
            Case enmOrientation.Horizontal : Me.Height = 2
            Case Else : Me.Width = 2
        End Select
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)
        ' Horizontal draws row 0 in Color1 and row 1 in Color2 across the full width. Vertical
        ' does the same with columns 0 and 1, which is why the thickness stays at 2.
        Using pen1 As New Pen(Me.ColorScheme.Color1), pen2 As New Pen(Me.ColorScheme.Color2)
            Select Case Me.Orientation
                Case enmOrientation.Horizontal
                    e.Graphics.DrawLine(pen1, 0, 0, Me.Width, 0)
                    e.Graphics.DrawLine(pen2, 0, 1, Me.Width, 1)
                Case Else
                    e.Graphics.DrawLine(pen1, 0, 0, 0, Me.Height)
                    e.Graphics.DrawLine(pen2, 1, 0, 1, Me.Height)
            End Select
        End Using
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Hier finden Sie alle Design-Properties
    ''' </summary>
    <Description("Hier finden Sie alle Design-Properties")> _
    <[ReadOnly](False)> _
    <TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property ColorScheme() As MainColorScheme
        Get
            Return Me._ColorScheme
        End Get
        Set(ByVal value As MainColorScheme)
            Me._ColorScheme = value
        End Set
    End Property

    Public Enum enmOrientation
        Horizontal = 0
        Vertical = 1
    End Enum
    <Description("Gibt die Orientierung des Separators an.")> _
    <DefaultValue(0)> _
    Public Property Orientation() As enmOrientation
        Get
            Return Me._Orientation
        End Get
        Set(ByVal value As enmOrientation)
            ' The field must change before the size does. Otherwise OnResize would still apply the
            ' old orientation and clamp the new length back to 2. For example, 200x2 becomes
            ' 2x200, and back again. The orientation it already has leaves the size as it is.
            If value = Me._Orientation Then Exit Property
            Me._Orientation = value
            Select Case value
                Case Separator.enmOrientation.Horizontal
                    Me.Width = Me.Height
                    Me.Height = 2
                Case Else
                    Me.Height = Me.Width
                    Me.Width = 2
            End Select
        End Set
    End Property

    <Description("Setzt das Design.")> _
 Public Property Style() As eStyle
        Get
            Return Me._Style
        End Get
        Set(ByVal value As eStyle)
            Me._Style = value
            ' Each preset overwrites the scheme's fields directly and replaces any colours set
            ' before. Costum matches no branch, so the current colours stay and only the repaint
            ' happens.
            Select Case Me.Style
                Case eStyle.Light
                    ColorScheme._Color1 = Color.FromArgb(98, 98, 98)
                    ColorScheme._Color2 = Color.White
                Case eStyle.Dark
                    ColorScheme._Color1 = Color.FromArgb(51, 51, 51)
                    ColorScheme._Color2 = Color.FromArgb(98, 98, 98)
                Case eStyle.Soap
                    ColorScheme._Color1 = Color.FromArgb(140, 140, 140)
                    ColorScheme._Color2 = Color.FromArgb(205, 205, 205)
                Case eStyle.Costum

            End Select
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' ColorScheme shows this class as an expandable grid entry and serializes its colours as
    ''' content. Its setters only store the value.
    ''' </summary>
    Public Class MainColorScheme
        Public _Color1 As Color = Color.FromArgb(98, 98, 98)
        Public _Color2 As Color = Color.White

        <Description("Gibt die erste Farbe an.")> _
        Public Property Color1() As Color
            Get
                Return _Color1
            End Get
            Set(ByVal value As Color)
                _Color1 = value
            End Set
        End Property

        <Description("Gibt die zweite Farbe an.")> _
        Public Property Color2() As Color
            Get
                Return _Color2
            End Get
            Set(ByVal value As Color)
                _Color2 = value
            End Set
        End Property
    End Class

#End Region

End Class
