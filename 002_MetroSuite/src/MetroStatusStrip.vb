' Paints a StatusStrip with one flat accent colour and lets the base class draw its items on top
' of it. The accent comes from the pair of Status and Style. Each setter looks up the colour for
' its new value combined with the other property's current value, stores it in _AccentColor and
' invalidates. OnPaint then clears the surface to that colour. A colour set through AccentColor
' lasts only until the next change of Status or Style, and Style also sets ForeColor.
Imports System.ComponentModel
Imports System.Drawing

<ToolboxBitmap(GetType(StatusStrip))>
<DesignerCategory("Code")>
<DefaultEvent("Click")>
Public Class MetroStatusStrip
    Inherits StatusStrip

#Region " Fields "
    ''' <summary>
    ''' Read by the Style setter so that a new style keeps the colour that belongs to the current
    ''' status.
    ''' </summary>
    Private _State As CurrentStatus = CurrentStatus.Normal
    Private _Style As Design.Style = Design.Style.Light

    ''' <summary>
    ''' The constructor replaces this with (0, 122, 204), and that value stays until Status or Style
    ''' changes.
    ''' </summary>
    Private _AccentColor As Color = Color.FromArgb(0, 164, 240)
#End Region

#Region " Additional Properties "
    <Browsable(True)>
    <Category("Appearance")>
    <Description("Setzt die Farbe des StatusStrips.")>
    Public Property AccentColor As Color
        Get
            Return _AccentColor
        End Get
        Set(value As Color)
            ' Assigning an equal colour skips the repaint.
            If Not _AccentColor = value Then
                _AccentColor = value
                
                Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance")>
    <DefaultValue(0)>
    <Browsable(True)>
    <Description("Setzt den Style des StatusStrips.")>
    Public Property Style As Design.Style
        Get
            Return _Style
        End Get
        Set(value As Design.Style)
            If Not value = _Style Then
                ' The colour depends only on the current status, because Light and Dark give each
                ' status the same colour. A Custom status or style matches no case, so the
                ' previous accent stays.
                Select Case value
                    Case Design.Style.Light
                        Select Case _State
                            Case CurrentStatus.Normal
                                _AccentColor = Color.FromArgb(0, 164, 240)
                            Case CurrentStatus.Finished
                                _AccentColor = Color.FromArgb(104, 33, 122)
                            Case CurrentStatus.Busy
                                _AccentColor = Color.FromArgb(202, 81, 0)
                        End Select

                    Case Design.Style.Dark
                        Select Case _State
                            Case CurrentStatus.Normal
                                _AccentColor = Color.FromArgb(0, 164, 240)
                            Case CurrentStatus.Finished
                                _AccentColor = Color.FromArgb(104, 33, 122)
                            Case CurrentStatus.Busy
                                _AccentColor = Color.FromArgb(202, 81, 0)
                        End Select
                End Select

                ' Only Light and Dark change ForeColor, and any other style keeps the current text
                ' colour.
                Select Case value
                    Case Design.Style.Light
                        ForeColor = Color.Black
                    Case Design.Style.Dark
                        ForeColor = SystemColors.ControlDark
                End Select

                _Style = value
                
                Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance")>
    <DefaultValue(0)>
    <Browsable(True)>
    <Description("Setzt den Status des StatusStrips.")>
    Public Property Status As CurrentStatus
        Get
            Return _State
        End Get
        Set(v As CurrentStatus)
            If Not v = _State Then
                ' The new status is looked up under the current style. For Custom nothing matches,
                ' so an accent set earlier, for example through AccentColor, is kept.
                Select Case _Style
                    Case Design.Style.Light
                        Select Case v
                            Case CurrentStatus.Normal
                                _AccentColor = Color.FromArgb(0, 164, 240)
                            Case CurrentStatus.Finished
                                _AccentColor = Color.FromArgb(104, 33, 122)
                            Case CurrentStatus.Busy
                                _AccentColor = Color.FromArgb(202, 81, 0)
                        End Select

                    Case Design.Style.Dark
                        Select Case v
                            Case CurrentStatus.Normal
                                _AccentColor = Color.FromArgb(0, 164, 240)
                            Case CurrentStatus.Finished
                                _AccentColor = Color.FromArgb(104, 33, 122)
                            Case CurrentStatus.Busy
                                _AccentColor = Color.FromArgb(202, 81, 0)
                        End Select
                End Select

                _State = v
                
                Invalidate()
            End If
        End Set
    End Property
#End Region

#Region " Constructor "
    Public Sub New()
        _AccentColor = Color.FromArgb(0, 122, 204)

        ForeColor = Color.White

        ' _State already holds Normal, so the setter's equality check makes this call do nothing.
        ' A new strip therefore paints (0, 122, 204) with white text, not the Normal colour (0,
        ' 164, 240), until Status or Style is set to a different value.
        Status = CurrentStatus.Normal
    End Sub
#End Region

#Region " On Paint "
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics

        ' Clearing first gives the flat background, and the base call afterwards draws the items
        ' over it.
        g.Clear(_AccentColor)

        MyBase.OnPaint(e)
    End Sub
#End Region

#Region " Enums "
    Public Enum CurrentStatus
        Normal
        Finished
        Busy
        ''' <summary>
        ''' Custom has no colour mapping in either setter, so choosing it keeps whatever accent was
        ''' active.
        ''' </summary>
        [Custom]
    End Enum
#End Region

End Class
