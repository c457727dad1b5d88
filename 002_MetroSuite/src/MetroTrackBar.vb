' A Windows Forms slider drawn as a left-coloured bar, a switch and a right-coloured bar, plus
' helpers that read and write the wave-out volume through winmm. Value, Minimum and Maximum clamp
' one another and then call UpdateSliderPosition, which turns the value into a pixel offset and
' repaints. Dragging with the left button runs the inverse, turning the mouse X back into a value.
' UseFixedSize chooses between a thin bar with a 16-pixel switch and a bar and switch scaled to
' the control height; SwitchWidth accepts writes only outside fixed mode and UseSwitchBorders only
' inside it. Style overwrites the ColorScheme colours, and the designer class adds a smart-tag
' panel and restricts resizing in fixed mode.
Imports System
Imports System.Drawing
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
''' <summary>
''' DefaultEvent makes Click the event the designer opens on double-click, ToolboxBitmap reuses the
''' standard TrackBar icon, and Designer attaches MetroTrackBarDesigner for the smart tag and resize
''' rules.
''' </summary>
<DefaultEvent("Click"), ToolboxBitmap(GetType(Windows.Forms.TrackBar)), Designer(GetType(MetroTrackBarDesigner))> _
Public Class MetroTrackBar
    Inherits Windows.Forms.Control

    ''' <summary>
    ''' Writing these fields directly skips the clamping and the UpdateSliderPosition
    ''' recalculation done by Minimum, Maximum and Value.
    ''' </summary>
    Public maxVal, minVal, val, sliderPos As Integer
    ''' <summary>
    ''' Set on left-button down and cleared on left-button up; MouseMove moves the switch only while
    ''' it is True, so a drag lasts exactly as long as the left button is held.
    ''' </summary>
    Dim isPressed As Boolean
    ''' <summary>
    ''' Thickness of the bar, used only by the fixed-size branch of Paint, where the bar is centred
    ''' vertically.
    ''' </summary>
    Public BarSize As Integer = 6 'Standardeinstellung der Breite der Linie
    Public sliderWidth As Integer = 6 'Standardeinstellung der Breite des Schalters
    ''' <summary>
    ''' Height of the switch in fixed mode and of the white border rectangle in both modes; with
    ''' Height 20 the switch starts at (20 - 16) / 2 = 2.
    ''' </summary>
    Public Const sliderHeight As Integer = 16
    'Instanz des SoundMixers
    <DllImport("winmm.dll")> _
    Public Shared Function waveOutGetVolume(ByVal hwo As IntPtr, ByRef pdwVolume As UInt32) As Integer
    End Function
    <DllImport("winmm.dll")> _
    Public Shared Function waveOutSetVolume(ByVal hwo As IntPtr, ByVal dwVolume As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Does the same work as SoundFeatures.SetValueToAppVolume, but needs an instance to call.
    ''' </summary>
    Sub SetValueToAppVolume(ByVal Trackbar As MetroTrackBar)
        Dim Value As UInt32 = 0
        waveOutGetVolume(IntPtr.Zero, Value)
        ' The right channel sits in the upper 16 bits and is ignored, so the track bar follows the
        ' left channel only.
        Dim leftChannelVolume As UInt16 = CType(Value And &HFFFF, UInt16) 'Der linke Channel ist die untere 16-bit 
        ' The 0..65535 left volume is scaled to 0..Maximum. With Maximum 100, a reading of 32768
        ' gives 32768 / 655.35 ≈ 50.0, stored as 50, and the Value setter then clamps it into
        ' Minimum..Maximum.
        Trackbar.Value = Math.Round(leftChannelVolume / (UInt16.MaxValue / Trackbar.Maximum))
    End Sub
    Sub SetAppVolumeToValue(ByVal Value As Integer)
        ' The factor 655.35 maps a 0..100 scale onto 0..65535 no matter what Maximum is. For
        ' example, 100 gives 65535 and 50 gives 32767.5, which Math.Round takes to the even 32768.
        Dim newVolume As Integer = Math.Round(655.35 * Value) 'Das ist der neue Wert
        ' The same 16-bit level goes into the low half and, shifted by 16 bits, into the high
        ' half, so both channels get one volume. A negative newVolume makes CUInt throw an
        ' OverflowException.
        Dim newValue As UInt32 = (CUInt(newVolume) And &HFFFFUL) Or (CUInt(newVolume) << (4 * 4)) 'Linken Lautsprecher auf den neuen Wert
        waveOutSetVolume(IntPtr.Zero, newValue)                                                ' und Rechten auch
    End Sub
    ''' <summary>
    ''' Shared versions of the volume helpers that can be called without a MetroTrackBar instance.
    ''' </summary>
    Public Class SoundFeatures

        Public Shared Sub SetValueToAppVolume(ByVal Trackbar As MetroTrackBar)
            Dim Value As UInt32 = 0
            waveOutGetVolume(IntPtr.Zero, Value)
            Dim leftChannelVolume As UInt16 = CType(Value And &HFFFF, UInt16) 'Der linke Channel ist die untere 16-bit 
            Trackbar.Value = Math.Round(leftChannelVolume / (UInt16.MaxValue / Trackbar.Maximum))
        End Sub
        Public Shared Sub SetAppVolumeToValue(ByVal Value As Integer)
            Dim newVolume As Integer = Math.Round(655.35 * Value) 'Das ist der neue Wert
            Dim newValue As UInt32 = (CUInt(newVolume) And &HFFFFUL) Or (CUInt(newVolume) << (4 * 4)) 'Linken Lautsprecher auf den neuen Wert
            waveOutSetVolume(IntPtr.Zero, newValue)                                                ' und Rechten auch
        End Sub
        ''' <summary>
        ''' Returns the left-channel level on a fixed 0..100 scale, independent of any track bar's
        ''' Maximum. For example, 65535 gives 100.
        ''' </summary>
        Public Shared Function GetAppVolume() As Integer
            Dim val As UInt32 = 0
            waveOutGetVolume(IntPtr.Zero, val)
            Dim leftChannelVolume As UInt16 = CType(val And &HFFFF, UInt16) 'Der linke Channel ist die untere 16-bit 
            Return Math.Round(leftChannelVolume / 655.35)
        End Function
    End Class

    Sub New()
        MyBase.New()
        ' Field initializers such as BarSize, HasBorders and _UseFixedSize have already run at
        ' this point, so the control starts in fixed mode.
        val = 50 : minVal = 0 : maxVal = 100 : isPressed = False : sliderPos = 0
        ' Die Bits werden gesetzt um das flackern zu verhindern
        MyBase.SetStyle(ControlStyles.ResizeRedraw Or _
                        ControlStyles.OptimizedDoubleBuffer Or _
                        ControlStyles.AllPaintingInWmPaint Or _
                        ControlStyles.UserPaint, True)
        MyBase.UpdateStyles()
        Me.Size = New Size(200, 20)
        ' Going through the Style setter overwrites the colours set by the MainColorScheme
        ' constructor with the Light palette and turns switch borders on, which succeeds because
        ' fixed mode is already on.
        Me.Style = MetroSuite.Style.Light
        ' Called explicitly so sliderPos matches the default value 50 even though Size was
        ' assigned before Style.
        UpdateSliderPosition()
    End Sub
    ' Schalter und Linie werden neu berechnet
    Private Sub UpdateSliderPosition()
        ' The free travel is Width minus sliderWidth, so the switch never leaves the control. For
        ' example, val 50 of 0..100 at Width 200 gives 0.5 * 194 = 97. An empty range (Minimum =
        ' Maximum) counts as 1, which puts the switch at the start.
        sliderPos = Convert.ToInt32(((val - minVal) / Math.Max(1, maxVal - minVal)) * (MyBase.Width - sliderWidth))
        MyBase.Invalidate()
    End Sub
    Private Sub MetroTrackBar_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        UpdateSliderPosition()
    End Sub
    ''' <summary>
    ''' Only the left button starts a drag; other buttons leave isPressed as it was.
    ''' </summary>
    Private Sub MetroTrackBar_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            isPressed = True
        End If
    End Sub
    Private Sub MetroTrackBar_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If isPressed Then
            sliderPos = e.X - sliderWidth \ 2     ' Die Position des Schalters wird berechnet und 
            If sliderPos < 0 Then sliderPos = 0   ' liegt zwischen 0 und Width - SwitchWidth
            If sliderPos > Width - sliderWidth Then sliderPos = Width - sliderWidth
            ' This is the inverse of UpdateSliderPosition. For example, sliderPos 97 at Width 200
            ' gives 97 / 194 * 100 = 50. Convert.ToInt32 rounds halves to even.
            val = Convert.ToInt32((sliderPos / (Width - sliderWidth)) * (maxVal - minVal)) + minVal
            ' Only the switch is repainted during a drag; no value-changed notification is raised
            ' from here.
            MyBase.Invalidate()
        End If
    End Sub
    Private Sub MetroTrackBar_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        If e.Button = MouseButtons.Left Then
            isPressed = False
        End If
    End Sub

    ' Das Bedienelment wird gezeichnet
    Private Sub MetroTrackBar_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        ' The bar of the scaled mode fills the middle half of the height. For example, Height 20
        ' gives y = 5 and h = 10, and CType rounds odd halves to even.
        Dim y As Integer = CType(Me.Height() / 4, Integer)
        Dim h As Integer = CType(Me.Height() / 2, Integer)
        ' Die Brushes, die später zum Füllen und Zeichnen gebraucht werden, werden erzeugt
        Dim lPen As New Pen(Me.ColorScheme.LeftColor)
        Dim rPen As New Pen(Me.ColorScheme.RightColor)
        Dim leftBrush As New SolidBrush(Me.ColorScheme.LeftColor)
        Dim rightBrush As New SolidBrush(Me.ColorScheme.RightColor)
        Dim switchBrush As New SolidBrush(Me.ColorScheme.SwitchColor)
        ' Each part is outlined and then filled with the same colour, so the outline only extends
        ' the fill by one pixel on the right and bottom.
        Dim rect As Rectangle
        If Not Me.UseFixedSize Then
            ' The left part runs from 0 to the switch, so at sliderPos 0 it has zero width.
            rect = New Rectangle(0, y, sliderPos, h)
            e.Graphics.DrawRectangle(lPen, rect)
            e.Graphics.FillRectangle(leftBrush, rect)

            rect = New Rectangle(sliderPos + Me.sliderWidth, y, MyBase.Width - sliderPos + Me.sliderWidth, h)
            e.Graphics.DrawRectangle(rPen, rect)
            e.Graphics.FillRectangle(rightBrush, rect)
            ' In scaled mode the switch takes the full control height.
            e.Graphics.FillRectangle(switchBrush, New Rectangle(sliderPos, 0, Me.sliderWidth, Me.Height()))
            If Me.UseSwitchBorders Then
                ' The border is drawn one pixel left of the switch and one pixel wider, using the
                ' fixed 16-pixel height.
                rect = New Rectangle(sliderPos - 1, CType((Me.Height() - sliderHeight) / 2, Integer), Me.sliderWidth + 1, sliderHeight)
                e.Graphics.DrawRectangle(System.Drawing.Pens.White(), rect)
            End If
        Else
            If Me.UseFixedSize Then
                ' In fixed mode the bar is BarSize thick and centred. For example, Height 20 and
                ' BarSize 6 give a top of 7.
                rect = New Rectangle(0, CType((Me.Height() - Me.BarSize) / 2, Integer), sliderPos, Me.BarSize)
                e.Graphics.DrawRectangle(lPen, rect)
                e.Graphics.FillRectangle(leftBrush, rect)
                'Rechte Seite zeichnen
                rect = New Rectangle(sliderPos + sliderWidth, CType((Me.Height() - Me.BarSize) / 2, Integer), MyBase.Width - sliderPos + Me.sliderWidth, Me.BarSize)
                e.Graphics.DrawRectangle(rPen, rect)
                e.Graphics.FillRectangle(rightBrush, rect)

                'Schalter zeichnen
                e.Graphics.FillRectangle(switchBrush, New Rectangle(sliderPos, CType((Me.Height() - sliderHeight) / 2, Integer), Me.sliderWidth, sliderHeight))
                If Me.UseSwitchBorders Then
                    rect = New Rectangle(sliderPos - 1, CType((Me.Height() - sliderHeight) / 2, Integer), Me.sliderWidth + 1, sliderHeight)
                    e.Graphics.DrawRectangle(System.Drawing.Pens.White(), rect)
                End If
            End If

        End If
        ' The pens and brushes are created on every paint and released here; Pens.White is a
        ' shared system pen and is not disposed.
        lPen.Dispose() : rPen.Dispose() : leftBrush.Dispose() : rightBrush.Dispose() : switchBrush.Dispose()
    End Sub

    ''' <summary>
    ''' ExpandableObjectConverter lets the property grid open the three colours in place, and
    ''' Content makes the designer save each of them.
    ''' </summary>
    <ReadOnlyAttribute(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
    TypeConverterAttribute(GetType(ExpandableObjectConverter)), _
    Description("Hier finden Sie alle Design-Properties")> _
    Public Property ColorScheme() As MainColorScheme = New MainColorScheme
    ''' <summary>
    ''' Holds the three paint colours. Paint reads them through the properties, while Style writes
    ''' the underscore fields directly.
    ''' </summary>
    Public Class MainColorScheme
        Public _LeftColor As System.Drawing.Color
        Public _SwitchColor As System.Drawing.Color
        Public _RightColor As System.Drawing.Color

        Sub New()
            _LeftColor = System.Drawing.Color.FromArgb(80, 169, 45)
            _SwitchColor = System.Drawing.Color.FromArgb(118, 118, 118)
            _RightColor = System.Drawing.Color.FromArgb(229, 229, 229)
            'Die wichtigsten Farben des Switch.
        End Sub
        <Description("Gibt die Farbe der Linie auf der linken Seite des Schalters an.")> _
        Public Property LeftColor() As Color
            Get
                Return _LeftColor
            End Get
            Set(ByVal value As Color)
                _LeftColor = value
            End Set
        End Property

        <Description("Gibt die Farbe des Schalters an.")> _
        Public Property SwitchColor() As Color
            Get
                Return _SwitchColor
            End Get
            Set(ByVal value As Color)
                _SwitchColor = value
            End Set
        End Property


        <Description("Gibt die Farbe der Linie auf der rechten Seite des Schalters an.")> _
        Public Property RightColor() As Color
            Get
                Return _RightColor
            End Get
            Set(ByVal value As Color)
                _RightColor = value
            End Set
        End Property
    End Class


    <Description("Gibt den maximalen Wert der Trackbar an.")> _
    Public Property Maximum() As Integer
        Get
            Return maxVal
        End Get
        Set(ByVal Value As Integer)
            ' Lowering Maximum drags Minimum and Value down with it. For example, with 0..100 and
            ' value 80, setting 50 leaves 0..50 with value 50.
            maxVal = Value
            If maxVal < minVal Then minVal = maxVal
            If val > maxVal Then val = maxVal
            UpdateSliderPosition()
        End Set
    End Property
    <Description("Gibt die Dicke des Schalters an.")> _
    Public Property SwitchWidth() As Integer
        Get
            Return sliderWidth
        End Get
        Set(ByVal Value As Integer)
            ' Writes are ignored in fixed mode, where the constructor and UseFixedSize keep the
            ' width at 6.
            If Me.UseFixedSize Then Exit Property
            sliderWidth = Value
        End Set
    End Property
    <Description("Gibt an ob der Schalter umrandet werden soll.")> _
    Public Property UseSwitchBorders() As Boolean
        Get
            Return HasBorders
        End Get
        Set(ByVal Value As Boolean)
            ' Writes are ignored unless fixed mode is on, so the border flag can only be changed
            ' while UseFixedSize is True.
            If Me.UseFixedSize = False Then Exit Property
            HasBorders = Value
            MyBase.Invalidate()
        End Set
    End Property
    Dim HasBorders As Boolean = True
    <Description("Gibt den minimalen Wert der Trackbar an.")> _
    Public Property Minimum() As Integer
        Get
            Return minVal
        End Get
        Set(ByVal Value As Integer)
            minVal = Value
            ' Raising Minimum above Maximum pushes Maximum up. For example, Minimum 120 on 0..100
            ' gives 120..120 with value 120.
            If minVal > maxVal Then maxVal = minVal
            If val < minVal Then val = Minimum
            UpdateSliderPosition()
        End Set
    End Property
    <Description("Gibt den derzeitigen Wert der Trackbar an.")> _
    Public Property Value() As Integer
        Get
            Return val
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range values are clamped silently rather than rejected, so Value 150 on
            ' 0..100 stores 100.
            val = Value
            If val < minVal Then val = minVal
            If val > maxVal Then val = maxVal
            UpdateSliderPosition()
        End Set
    End Property
    <Description("Gibt an ob der Schalter und die Linie eine fixe Größe haben sollen.")> _
    Public Property UseFixedSize() As Boolean
        Get
            Return _UseFixedSize
        End Get
        Set(ByVal Value As Boolean)
            ' Only True and False reach these branches; each one changes the border flag before
            ' _UseFixedSize is assigned.
            If Value = True Then
                ' Setting Size raises SizeChanged, so UpdateSliderPosition runs here with the old
                ' sliderWidth. Only the height is fixed; the width stays as it was set.
                Me.Size = New Size(Me.Width, 20)
                ' Fixed mode always uses a 6-pixel switch, and SwitchWidth refuses to change it
                ' afterwards.
                sliderWidth = 6
                Me.UseSwitchBorders = True
            ElseIf Value = False Then
                ' This runs while UseFixedSize still reports its old value, because
                ' UseSwitchBorders ignores writes whenever UseFixedSize is False.
                Me.UseSwitchBorders = False
            End If
            _UseFixedSize = Value
        End Set
    End Property
    Public _UseFixedSize As Boolean = True
    <Description("Setzt das Design.")> _
    Public Property Style() As Style
        Get
            Return Me._Style
        End Get
        Set(ByVal value As Style)
            ' Each named style replaces all three colours and sets the border flag. The border
            ' change only takes effect in fixed mode.
            If value = MetroSuite.Style.Light Then
                ColorScheme._RightColor = System.Drawing.Color.FromArgb(229, 229, 229)
                ColorScheme._LeftColor = System.Drawing.Color.FromArgb(0, 164, 240)
                ColorScheme._SwitchColor = System.Drawing.Color.FromArgb(101, 101, 101)
                Me.UseSwitchBorders = True
            ElseIf value = MetroSuite.Style.Dark Then
                ColorScheme._RightColor = System.Drawing.Color.FromArgb(98, 98, 98)
                ColorScheme._LeftColor = System.Drawing.Color.FromArgb(0, 164, 240)
                ColorScheme._SwitchColor = System.Drawing.Color.FromArgb(51, 51, 51)
                Me.UseSwitchBorders = False
            ElseIf value = MetroSuite.Style.Soap Then
                ColorScheme._RightColor = System.Drawing.Color.FromArgb(229, 229, 229)
                ColorScheme._LeftColor = System.Drawing.Color.FromArgb(80, 169, 45)
                ColorScheme._SwitchColor = System.Drawing.Color.FromArgb(118, 118, 118)
                Me.UseSwitchBorders = True
            ElseIf value = MetroSuite.Style.Costum Then
            End If
            Me._Style = value
            MyBase.Invalidate()
        End Set
    End Property
    Public _Style As Style = MetroSuite.Style.Light
End Class
''' <summary>
''' Supplies the designer smart-tag panel. Each property forwards to the selected MetroTrackBar so
''' that edits land on the component itself.
''' </summary>
Public Class MetroTrackBarActionList

    Inherits DesignerActionList
    Dim _trackbar As MetroTrackBar
    Dim AService As DesignerActionUIService = Nothing
    Sub New(ByVal component As IComponent)
        MyBase.New(component)
        ' The component is the control the designer is attached to, so the cast assumes only
        ' MetroTrackBar uses this list.
        Me._trackbar = CType(component, MetroTrackBar)
        Me.AService = Me.GetService(GetType(DesignerActionUIService))
    End Sub
    Public Property ColorLeft() As Color
        Get
            Return Me._trackbar.ColorScheme.LeftColor
        End Get
        Set(ByVal value As Color)
            Me._trackbar.ColorScheme.LeftColor = value
        End Set
    End Property
    Public Property ColorRight() As Color
        Get
            Return Me._trackbar.ColorScheme.RightColor
        End Get
        Set(ByVal value As Color)
            Me._trackbar.ColorScheme.RightColor = value
        End Set
    End Property
    Public Property ColorSwitch() As Color
        Get
            Return Me._trackbar.ColorScheme.SwitchColor
        End Get
        Set(ByVal value As Color)
            Me._trackbar.ColorScheme.SwitchColor = value
        End Set
    End Property
    Public Property Style() As Style
        Get
            Return Me._trackbar.Style
        End Get
        Set(ByVal value As Style)
            Me._trackbar.Style = value
        End Set
    End Property
    ''' <summary>
    ''' The first argument of each DesignerActionPropertyItem must match a property name of this
    ''' class, since the panel binds to the property by that name. The category names group the
    ''' items under the two headers.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As System.ComponentModel.Design.DesignerActionItemCollection
        Dim actionItemCollection As DesignerActionItemCollection = New DesignerActionItemCollection
        actionItemCollection.Add(New DesignerActionHeaderItem("Einstellungen"))
        actionItemCollection.Add(New DesignerActionPropertyItem("ColorLeft", "Farbe Links", "Einstellungen", "Gibt die Farbe der Linie auf der linken Seite des Schalters an."))
        actionItemCollection.Add(New DesignerActionPropertyItem("ColorSwitch", "Farbe Schalter", "Einstellungen", "Gibt die Farbe des Schalters an."))
        actionItemCollection.Add(New DesignerActionPropertyItem("ColorRight", "Farbe Rechts", "Einstellungen", "Gibt die Farbe der Linie auf der rechten Seite des Schalters an."))
        actionItemCollection.Add(New DesignerActionHeaderItem("Optik"))
        actionItemCollection.Add(New DesignerActionPropertyItem("Style", "Design", "Optik", "Setzt das Design"))
        Return actionItemCollection
    End Function
End Class
''' <summary>
''' Designer attached through the Designer attribute on MetroTrackBar, adding the smart-tag list,
''' resize limits and a trimmed property grid.
''' </summary>
Public Class MetroTrackBarDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner
    Private Function TrackBar() As MetroTrackBar
        Return CType(Me.Control, MetroTrackBar)
    End Function
    Dim _actionLists As DesignerActionListCollection

    Public Overrides ReadOnly Property ActionLists() As DesignerActionListCollection
        Get
            ' The collection is created on first request and then reused, so the panel always
            ' works with the same action list instance.
            If (Me._actionLists Is Nothing) Then
                Me._actionLists = New DesignerActionListCollection
                Me._actionLists.Add(New MetroTrackBarActionList(Me.Component))
            End If
            Return Me._actionLists
        End Get
    End Property
    Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
        Get
            Dim rules As SelectionRules = SelectionRules.Visible Or SelectionRules.Moveable
            ' In fixed mode the height is held at 20, so only horizontal resizing is offered;
            ' otherwise the control can be sized in all directions.
            If Me.TrackBar.UseFixedSize Then
                rules = rules Or SelectionRules.LeftSizeable Or SelectionRules.RightSizeable
            Else
                rules = rules Or SelectionRules.AllSizeable
            End If
            Return rules
        End Get
    End Property
    Protected Overrides Sub PostFilterProperties(ByVal properties As IDictionary)
        ' These entries are removed before the base call so the property grid never shows them for
        ' this control.
        properties.Remove("MaximumSize")
        properties.Remove("MinimumSize")
        properties.Remove("ImeMode")
        properties.Remove("RightToLeft")
        properties.Remove("AccessibleDescription")
        properties.Remove("AccessibleName")
        properties.Remove("AccessibleRole")
        MyBase.PostFilterProperties(properties)
    End Sub
End Class
