' Draws a flat, owner-painted button whose fill, border and text colors follow the mouse, and
' gives it Windows Forms designer support. Mouse handlers set two private state fields and call
' Invalidate. OnPaint then reads those states and picks the matching colors from the ColorScheme
' object. The Style property overwrites that scheme with a light or dark palette, so colors set by
' hand are replaced whenever Style changes. MetroButtonDesigner builds one MetroButtonActionList
' on demand, which reads and writes the same ColorScheme fields and Style for the smart-tag panel,
' and it hides three inherited properties from the property grid.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System
Imports System.Drawing
Imports System.Windows.Forms.Design
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

''' <summary>
''' Inherits Control rather than Button, so all painting and state tracking happen in this class.
''' The Designer attribute ties it to MetroButtonDesigner, and DefaultEvent makes Click the event
''' created by a double-click in the designer.
''' </summary>
<ToolboxBitmap(GetType(Windows.Forms.Button)), DesignerCategory("Code"), DefaultEvent("Click"), Designer(GetType(MetroButtonDesigner))> Public Class MetroButton
    Inherits Control

#Region "Eigene Enumerationen"

    'Status-Enumerationen speichern werte für den Zustand.
    Private Enum BorderState
        ''' <summary>
        ''' Selects the border color in OnPaint: None uses BorderColor, Over uses AccentColor and
        ''' Down uses PressAccentColor.
        ''' </summary>
        None
        Over
        Down
    End Enum

    ''' <summary>
    ''' Selects the fill in OnPaint: None uses FillColor, Over uses HoverFillColor and Down uses
    ''' PressFillColor. Every mouse handler sets this enum and BorderState to the same member.
    ''' </summary>
    Private Enum MouseState
        None
        Over
        Down
    End Enum

#End Region

#Region "Status-Variablen"

    'Status-Variablen
    Private CurrentState As MouseState = MouseState.None
    ''' <summary>
    ''' Kept in step with CurrentState by each mouse handler. Both start at None, so the first paint
    ''' uses the normal fill and border colors.
    ''' </summary>
    Private CurrentBorderState As BorderState = BorderState.None

#End Region

#Region "Member-Variablen"

    ''' <summary>
    ''' Starts at Light, and the Style setter ignores a value equal to this field. That is why
    ''' FixBug must pass through Dark before setting Light.
    ''' </summary>
    Private _Style As Design.Style = Design.Style.Light
    ''' <summary>
    ''' Assigned only by this initializer and exposed read-only through DrawBorders, so OnPaint
    ''' draws the border on every paint.
    ''' </summary>
    Private _DrawBorders As Boolean = True

#End Region

    'Konstruktor
    Public Sub New()
        MyBase.New()
        ' Must run before FixBug, because the Style setter writes straight into ColorScheme's
        ' fields and would throw a NullReferenceException on Nothing.
        Me.ColorScheme = New MainColorScheme()
        Me.Size = New Size(105, 27)
        Me.ForeColor = Color.Black
        Me.Font = New Font("Segoe UI", 9)
        'Flickereffekte deaktivieren.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        ' Applies the flags just set. UserPaint and AllPaintingInWmPaint leave all drawing to
        ' OnPaint, and OptimizedDoubleBuffer paints off-screen. ResizeRedraw repaints on every
        ' size change, so the border follows the new bounds.
        Me.UpdateStyles()
        ' Applies the Light palette through the Style setter; see FixBug for why a direct
        ' assignment would not.
        Me.FixBug()
    End Sub

#Region "Eigene Klassen"

    'Eine Eigenschaft, die alle Farb-Eigenschaften enthält.
    <Browsable(True), Description("Eine Ober-Eigenschaft, die alle Farbeigenschaften enthält."), [ReadOnly](False), TypeConverterAttribute(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Appearance")> Public Property ColorScheme As MainColorScheme

    'Eine Klasse, die alle Farben enthält.
    Public Class MainColorScheme

        ''' <summary>
        ''' These fields are public. The Style setter and MetroButtonActionList write them directly
        ''' and bypass the property setters below.
        ''' </summary>
        Public _AccentColor As Color = Color.FromArgb(0, 164, 240)
        Public _BorderColor As Color = Color.FromArgb(98, 98, 98)
        Public _PressAccentColor As Color = Color.FromArgb(98, 98, 98)

        Public _HoverFillColor As Color = Color.White    'Enthält die Hintergrundfarbe bei einem MouseOver-Effekt.
        Public _PressFillColor As Color = Color.FromArgb(101, 101, 101)    'Enthält die Hintergrundfarbe bei einem Pressed-Effekt.
        Public _FillColor As Color = Color.White  'Enthält die Hintergrundfarbe für den Normal-Zustand.

        'Konstruktor
        Public Sub New()
        End Sub


        ''' <summary>
        ''' Each setter in this class returns early on an equal color and otherwise only stores it.
        ''' The scheme holds no reference to its button, so a change shows at the button's next
        ''' repaint.
        ''' </summary>
        <Browsable(True), Description("Gibt die Farbe der Umrandung an."), CategoryAttribute("Appearance")> Public Property BorderColor As Color
            Get
                Return Me._BorderColor
            End Get
            Set(value As Color)
                If value = Me._BorderColor Then Return
                Me._BorderColor = value

            End Set
        End Property

        <Browsable(True), Description("Gibt die Farbe für den Farbakzent an."), CategoryAttribute("Appearance")> Public Property AccentColor As Color
            Get
                Return Me._AccentColor
            End Get
            Set(value As Color)
                If value = Me._AccentColor Then Return
                Me._AccentColor = value

            End Set
        End Property

        <Browsable(True), Description("Gibt die Farbe für den Farbakzent aktivem Pressed-Effekt an."), CategoryAttribute("Appearance")> Public Property PressAccentColor As Color
            Get
                Return Me._PressAccentColor
            End Get
            Set(value As Color)
                If value = Me._PressAccentColor Then Return
                Me._PressAccentColor = value

            End Set
        End Property


        <Browsable(True), Description("Gibt die Farbe des Buttons an, wenn der Hover-Effekt aktiv ist."), CategoryAttribute("Appearance")> Public Property HoverFillColor As Color
            Get
                Return Me._HoverFillColor
            End Get
            Set(value As Color)
                If value = Me._HoverFillColor Then Return
                Me._HoverFillColor = value

            End Set
        End Property

        <Browsable(True), Description("Gibt die Farbe des Buttons an, wenn der Pressed-Effekt aktiv ist."), CategoryAttribute("Appearance")> Public Property PressFillColor As Color
            Get
                Return Me._PressFillColor
            End Get
            Set(value As Color)
                If value = Me._PressFillColor Then Return
                Me._PressFillColor = value

            End Set
        End Property

        <Browsable(True), Description("Gibt die Farbe des Buttons an, wenn kein Effekt aktiv ist."), CategoryAttribute("Appearance")> Public Property FillColor As Color
            Get
                Return Me._FillColor
            End Get
            Set(value As Color)
                If value = Me._FillColor Then Return
                Me._FillColor = value

            End Set
        End Property


    End Class

#End Region

#Region "Eigene Eigenschaften"

    ''' <summary>
    ''' Switching between Light and Dark replaces ForeColor and all six scheme colors with that
    ''' palette, then repaints. For example, setting Dark turns FillColor and HoverFillColor into
    ''' (40, 40, 40) and PressFillColor into (21, 21, 21). A value other than Light or Dark is
    ''' stored without touching any color.
    ''' </summary>
    <Browsable(True), Description("Das Farbschema der Button-Komponente."), DefaultValue(Design.Style.Light), CategoryAttribute("Appearance")> Public Property Style As Design.Style
        Get
            Return Me._Style
        End Get
        Set(ByVal value As Design.Style)
            ' Assigning the current value again does nothing, so hand-picked scheme colors survive
            ' unless Style actually changes.
            If value = _Style Then Return
            If value = Design.Style.Light Then
                Me.ForeColor = Color.Black

                Me.ColorScheme._HoverFillColor = Color.White
                Me.ColorScheme._FillColor = Color.White

                Me.ColorScheme._PressFillColor = Color.FromArgb(101, 101, 101)
                Me.ColorScheme._AccentColor = Color.FromArgb(0, 164, 240)
                Me.ColorScheme._PressAccentColor = Color.FromArgb(101, 101, 101)
                Me.ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)

            ElseIf value = Design.Style.Dark Then
                Me.ForeColor = Color.FromArgb(153, 153, 153)

                Me.ColorScheme._HoverFillColor = Color.FromArgb(40, 40, 40)
                Me.ColorScheme._FillColor = Color.FromArgb(40, 40, 40)

                Me.ColorScheme._PressFillColor = Color.FromArgb(21, 21, 21)
                ' The accent and border colors are identical in both palettes. Only the fills, the
                ' press accent and the text color differ.
                Me.ColorScheme._AccentColor = Color.FromArgb(0, 164, 240)
                Me.ColorScheme._PressAccentColor = Color.FromArgb(21, 21, 21)
                Me.ColorScheme._BorderColor = Color.FromArgb(98, 98, 98)
            End If
            Me._Style = value
            Me.Invalidate()
        End Set
    End Property

    <Browsable(True), Description("Gibt an, ob der Button umrandet werden soll."), DefaultValue(True), CategoryAttribute("Appearance")> Public ReadOnly Property DrawBorders As Boolean
        Get
            Return Me._DrawBorders
        End Get
    End Property

#End Region

#Region "Eigene Methoden überschreiben"

    'OnMouseEnter
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        ' ForeColor is reset from Style on every mouse transition. A ForeColor chosen in the
        ' designer is therefore replaced by the palette's text color the first time the pointer
        ' enters.
        Me.CurrentState = MouseState.Over
        Me.CurrentBorderState = BorderState.Over

        If Me.Style = Design.Style.Light Then
            Me.ForeColor = Color.Black
        ElseIf Me.Style = Design.Style.Dark Then
            Me.ForeColor = Color.FromArgb(153, 153, 153)
        End If

        Me.Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    'OnMouseLeave
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        Me.CurrentState = MouseState.None
        Me.CurrentBorderState = BorderState.None

        If Me.Style = Design.Style.Light Then
            Me.ForeColor = Color.Black
        ElseIf Me.Style = Design.Style.Dark Then
            Me.ForeColor = Color.FromArgb(153, 153, 153)
        End If

        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    'Onmousedown
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' While pressed, the text is white in both styles and is drawn over the style's
        ' PressFillColor.
        Me.CurrentState = MouseState.Down
        Me.CurrentBorderState = BorderState.Down

        If Me.Style = Design.Style.Light Then
            Me.ForeColor = Color.White
        ElseIf Me.Style = Design.Style.Dark Then
            Me.ForeColor = Color.White
        End If

        Me.Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    'OnMouseUp
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        ' Releasing the button returns to Over rather than None, treating the pointer as still
        ' inside. A later OnMouseLeave resets both states to None.
        Me.CurrentState = MouseState.Over
        Me.CurrentBorderState = BorderState.Over

        If Me.Style = Design.Style.Light Then
            Me.ForeColor = Color.Black
        ElseIf Me.Style = Design.Style.Dark Then
            Me.ForeColor = Color.FromArgb(153, 153, 153)
        End If

        Me.Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

#End Region

#Region "Eigene Methoden"

    'FixBug
    Private Sub FixBug()
        ' Because _Style already equals Light, setting Light directly would return early. Going
        ' through Dark first makes the Light branch run, which resets ForeColor and all six scheme
        ' colors and leaves _Style at Light.
        Me.Style = Design.Style.Dark
        Me.Invalidate()
        Me.Style = Design.Style.Light
        Me.Invalidate()
    End Sub

    'OnPaint (zeichnen)
    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        Dim G As Graphics = e.Graphics
        ' Clear fills the whole client area with a scheme color, so the inherited BackColor is
        ' never painted. MetroButtonDesigner also removes BackColor from the property grid.
        Select Case Me.CurrentState
            Case MouseState.None
                G.Clear(Me.ColorScheme._FillColor)
            Case MouseState.Over
                G.Clear(Me.ColorScheme._HoverFillColor)
            Case MouseState.Down
                G.Clear(Me.ColorScheme._PressFillColor)
        End Select
        'UMRANDUNG ZEICHNEN
        If Me.DrawBorders Then
            Select Case Me.CurrentBorderState
                Case BorderState.None
                    ' DrawRectangle outlines width+1 by height+1 pixels, so one is subtracted to
                    ' keep the right and bottom edges visible. For example, a 105 by 27 button
                    ' gets a 104 by 26 rectangle, which outlines pixels 0 to 104 across and 0 to
                    ' 26 down.
                    G.DrawRectangle(New Pen(Me.ColorScheme._BorderColor), New Rectangle(0, 0, Width - 1, Height - 1))
                Case BorderState.Over
                    G.DrawRectangle(New Pen(Me.ColorScheme._AccentColor), New Rectangle(0, 0, Width - 1, Height - 1))
                Case BorderState.Down
                    G.DrawRectangle(New Pen(Me.ColorScheme._PressAccentColor), New Rectangle(0, 0, Width - 1, Height - 1))
            End Select
        End If

        Dim format As StringFormat = New StringFormat()
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center
        'Text des Buttons zeichnen
        G.DrawString(Text, Font, New SolidBrush(ForeColor), New Rectangle(0, 0, Width - 1, Height - 1), format)
        MyBase.OnPaint(e)
    End Sub

#End Region

End Class

''' <summary>
''' Backs the smart-tag panel of MetroButton, with each property forwarding to the wrapped button.
''' The panel binds to these properties by the name strings passed to DesignerActionPropertyItem, so
''' renaming a property requires the same change in GetSortedActionItems.
''' </summary>
Public Class MetroButtonActionList
    Inherits DesignerActionList

    ''' <summary>
    ''' Set once in the constructor, and every property below dereferences it.
    ''' </summary>
    Dim _btn As MetroButton
    Dim designerActionSvc As DesignerActionUIService = Nothing

#Region "Eigene Eigenschaften"

    ''' <summary>
    ''' Writes the scheme field directly without calling Invalidate, so the design surface shows the
    ''' new color on its next repaint. Style, by contrast, repaints through the button's own setter.
    ''' </summary>
    Public Property AccentColor As Color
        Get
            Return Me._btn.ColorScheme._AccentColor
        End Get
        Set(value As Color)
            Me._btn.ColorScheme._AccentColor = value
        End Set
    End Property

    Public Property PressAccentColor As Color
        Get
            Return Me._btn.ColorScheme._PressAccentColor
        End Get
        Set(value As Color)
            Me._btn.ColorScheme._PressAccentColor = value
        End Set
    End Property

    Public Property FillColor As Color
        Get
            Return Me._btn.ColorScheme._FillColor
        End Get
        Set(value As Color)
            Me._btn.ColorScheme._FillColor = value
        End Set
    End Property

    Public Property PressFillColor As Color
        Get
            Return Me._btn.ColorScheme._PressFillColor
        End Get
        Set(value As Color)
            Me._btn.ColorScheme._PressFillColor = value
        End Set
    End Property

    Public Property HoverFillColor As Color
        Get
            Return Me._btn.ColorScheme._HoverFillColor
        End Get
        Set(value As Color)
            Me._btn.ColorScheme._HoverFillColor = value
        End Set
    End Property

    Public Property BorderColor As Color
        Get
            Return Me._btn.ColorScheme.BorderColor
        End Get
        Set(value As Color)
            Me._btn.ColorScheme.BorderColor = value
        End Set
    End Property

    Public Property Style As Design.Style
        Get
            Return Me._btn.Style
        End Get
        Set(value As Design.Style)
            Me._btn.Style = value
        End Set
    End Property

#End Region

    Public Sub New(component As IComponent)
        MyBase.New(component)

        ' DirectCast throws InvalidCastException if the component is not a MetroButton.
        ' MetroButtonDesigner passes its own component here.
        _btn = DirectCast(component, MetroButton)
        designerActionSvc = Me.GetService(GetType(DesignerActionUIService))
    End Sub

    ''' <summary>
    ''' Items are grouped under the header whose text matches their category string. The display
    ''' labels differ from the property names; for example, AccentColor appears as the hover border
    ''' color.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection()

        items.Add(New DesignerActionHeaderItem("Farb-Eigenschaften"))
        items.Add(New DesignerActionPropertyItem("BorderColor", "BorderColor:", "Farb-Eigenschaften", "Die Farbe der Umrandung des Buttons."))
        items.Add(New DesignerActionPropertyItem("AccentColor", "BorderColorHover:", "Farb-Eigenschaften", "Die Farbe der Umrandung bei Hover-Effekt."))
        items.Add(New DesignerActionPropertyItem("PressAccentColor", "BorderColorPressed:", "Farb-Eigenschaften", "Die Farbe der Umrandung bei Pressed-Effekt."))
        items.Add(New DesignerActionPropertyItem("FillColor", "BackgroundColorNormal:", "Farb-Eigenschaften", "Die Hintergrundfarbe des Buttons."))
        items.Add(New DesignerActionPropertyItem("HoverFillColor", "BackgroundColorHover:", "Farb-Eigenschaften", "Die Hintergrundfarbe bei Hover-Effekt."))
        items.Add(New DesignerActionPropertyItem("PressFillColor", "BackgroundColorPressed:", "Farb-Eigenschaften", "Die Hintergrundfarbe bei Pressed-Effekt."))

        items.Add(New DesignerActionHeaderItem("Eigenschaften"))
        items.Add(New DesignerActionPropertyItem("Style", "Style:", "Eigenschaften", "Der Style des MetroButtons."))

        Return items
    End Function

End Class

Public Class MetroButtonDesigner
    Inherits ControlDesigner

    Public Overrides ReadOnly Property ActionLists As DesignerActionListCollection
        Get
            ' The collection is built on first access and then cached, so the designer reuses one
            ' action list bound to this component.
            If Me.lists Is Nothing Then
                Me.lists = New DesignerActionListCollection
                lists.Add(New MetroButtonActionList(Me.Component))
            End If

            Return Me.lists
        End Get
    End Property

    ''' <summary>
    ''' Removing these entries before calling the base hides them from the property grid. BackColor
    ''' would have no visible effect, because OnPaint clears the surface with scheme colors.
    ''' </summary>
    Protected Overrides Sub PostFilterProperties(ByVal properties As System.Collections.IDictionary)
        properties.Remove("BorderStyle")
        properties.Remove("RightToLeft")
        properties.Remove("BackColor")

        MyBase.PostFilterProperties(properties)
    End Sub

    Private ReadOnly Property HostControl() As MetroButton
        Get
            Return DirectCast(Me.Control, MetroButton)
        End Get
    End Property

    Private lists As DesignerActionListCollection
End Class
