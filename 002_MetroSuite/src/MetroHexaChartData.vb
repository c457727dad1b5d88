' Describes one data set of the hexagon chart: six percentage values, the colors and fill mode for
' its polygon, and the name and description used for its legend line and tooltip. MetroHexaChart
' reads these properties while painting. The setters only store values and raise no change event,
' so an edit shows at the chart's next repaint. The two fill-mode flags are kept mutually
' exclusive by their setters.
Imports System.Drawing.Drawing2D

Public Class MetroHexaChartData
    Private _Values As Int32()
    ''' <summary>
    ''' Alpha 30 keeps the default fill translucent, so overlapping data sets and the structure
    ''' behind them stay visible. The gradient color starts equal to it, so a gradient looks uniform
    ''' until GradientColor is changed.
    ''' </summary>
    Private _fillColor As Color = Color.FromArgb(30, 54, 116, 178)
    Private _GradientColor As Color = Color.FromArgb(30, 54, 116, 178)
    Private _name As String

    Private _Description As String = ""

    ''' <summary>
    ''' An opaque version of the default fill color, used for the polygon border and the legend
    ''' square.
    ''' </summary>
    Private _borderColor As Color = Color.FromArgb(54, 116, 178)
    Private _PointColor As Color = Color.FromArgb(24, 100, 175)

    Private _FillStyle As HatchStyle = HatchStyle.BackwardDiagonal

    Private _UseFillStyle As Boolean = False
    Private _UseGradient As Boolean = False

    Public Property UseGradient() As Boolean
        Get
            Return _UseGradient
        End Get
        Set(ByVal value As Boolean)
            ' Turning the gradient on switches the hatch fill off. Turning it off leaves
            ' UseFillStyle unchanged, so the plain FillColor brush is then used unless the hatch
            ' is on.
            If _UseGradient <> value Then
                If value = True Then
                    _UseFillStyle = False
                End If
                _UseGradient = value
            End If
        End Set
    End Property

    Public Property UseFillStyle() As Boolean
        Get
            Return _UseFillStyle
        End Get
        Set(ByVal value As Boolean)
            ' The same rule mirrored: enabling the hatch disables the gradient. After either
            ' setter runs, at most one of the two flags is true.
            If _UseFillStyle <> value Then
                If value = True Then
                    _UseGradient = False
                End If
                _UseFillStyle = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Der Füllstil des Hexagon-Sektors.
    ''' </summary>
    Public Property FillStyle() As HatchStyle
        Get
            Return _FillStyle
        End Get
        Set(ByVal value As HatchStyle)
            ' Drawn with FillColor as the hatch lines over a transparent background, and only
            ' while UseFillStyle is true.
            If _FillStyle <> value Then
                _FillStyle = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Der Name des Datenpunktes.
    ''' </summary>
    ''' <remarks>Wird als Anzeigename verwendet.</remarks>
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing like an empty string, so assigning "" to an
            ' unset name leaves it Nothing.
            If _name <> value Then
                _name = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Die Beschreibung des Datenpunktes.
    ''' </summary>
    ''' <remarks>Wird als Tooltip gennutzt.</remarks>
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            ' Shown as the tooltip while the pointer is over this set's legend line. It starts as
            ' an empty string rather than Nothing.
            If _Description <> value Then
                _Description = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Die Gradientfarbe des Hexagon-Sektors.
    ''' </summary>
    Public Property GradientColor() As Color
        Get
            Return _GradientColor
        End Get
        Set(ByVal value As Color)
            ' The end color of the vertical gradient, reached at the bottom of the hexagon's
            ' bounding square.
            If Not _GradientColor = value Then
                _GradientColor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Die Füllfarbe des Hexagon-Sektors.
    ''' </summary>
    Public Property FillColor() As Color
        Get
            Return _fillColor
        End Get
        Set(ByVal value As Color)
            If _fillColor <> value Then
                _fillColor = value
            End If
        End Set
    End Property

    Public Property PointColor() As Color
        Get
            Return _PointColor
        End Get
        Set(ByVal value As Color)
            ' Fill color of the 6 pixel dots drawn at each vertex when DrawDataPoints is on.
            If Not _PointColor = value Then
                _PointColor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Die Randfarbe des Hexagonsektors.
    ''' </summary>
    Public Property BorderColor() As Color
        Get
            Return _borderColor
        End Get
        Set(ByVal value As Color)
            If Not _borderColor = value Then
                _borderColor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Definiert die geordneten Werte der Hexagon-Sektors.
    ''' </summary>
    ''' <remarks>Das Array muss geordnet werden und 6 Werte aufweisen (Jeder Wert repräsentiert einen Teil des Hexagons)</remarks>
    Public Property Values() As Int32()
        Get
            Return _Values
        End Get
        Set(ByVal value As Int32())
            ' Any array that does not have exactly six elements is ignored and the previous values
            ' stay, which lets the chart index 0 to 5 without checks. Each value is a percentage
            ' of the distance from the centre to corner i: 100 reaches the corner, 50 lies
            ' halfway, and values above 100 are drawn outside the hexagon.
            If value.Length <> 6 Then
                Exit Property
            End If
            _Values = value

        End Set
    End Property

End Class
