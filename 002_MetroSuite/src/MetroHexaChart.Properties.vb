' Declares the design-time surface of the hexagon chart: the property-grid attributes on the
' class, a nested set of frame colors, and every drawing option with the field that backs it. Most
' setters store a value only when it differs from the current one and then call Invalidate, so the
' next OnPaint picks it up. The painting and mouse code read the private fields directly rather
' than the properties. The last fields hold state shared between painting and mouse handling: hit
' rectangles rebuilt on each paint, one ToolTip, and markers recording which tooltip is open.
Imports System.Windows.Forms.Design

<ComponentModel.Designer(GetType(MetroHexaChartDesigner))> _
<Drawing.ToolboxBitmapAttribute(GetType(MetroHexaChart), "MetroHexaChart.bmp")> _
<System.ComponentModel.Description("Eine MetroHexaChart-Komponente, welche eine Datenmenge in einem Hexagon darstellen kann.")> _
<System.ComponentModel.DesignerCategory("Code")> _
<ComponentModel.DefaultEvent("Click")> _
Partial Public Class MetroHexaChart
    Inherits Windows.Forms.Control


#Region "Variablen und Strukturen"
    ''' <summary>
    ''' Holds the four colors used for the hexagon frame. OnPaint, DrawInnerStructure and the Style
    ''' setter read and write the public fields; the properties exist for the expandable
    ''' property-grid entry. Nothing here refers back to the chart, so changing a color through this
    ''' object does not repaint the control. The initial values equal what the Style setter assigns
    ''' for Light, the default style.
    ''' </summary>
    Public Class MainColorScheme
        Public _HexagonColor As Color = Color.FromArgb(200, 200, 200)
        Public _OuterPointsColor As Color = Color.Gray
        Public _InnerStructureColor As Color = Color.FromArgb(240, 240, 240)
        ''' <summary>
        ''' Black at alpha 30 gives a faint translucent shadow. OnPaint uses it under the hexagon
        ''' outline and under every data polygon.
        ''' </summary>
        Public _ShadowColor As Color = Color.FromArgb(30, 0, 0, 0)
        <ComponentModel.Browsable(True)> _
        <ComponentModel.Category("Appearance")> _
        <ComponentModel.Description("Die Farbe der Punkte außerhalb des Hexagons.")> _
        Public Property OuterPointsColor() As System.Drawing.Color
            Get
                Return _OuterPointsColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                _OuterPointsColor = value
            End Set
        End Property

        <ComponentModel.Category("Appearance")> _
        <System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.Description("Die Farbe des Haupthexagons.")> _
        Public Property HexagonColor() As System.Drawing.Color
            Get
                Return _HexagonColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                _HexagonColor = value
            End Set
        End Property

        <ComponentModel.Browsable(True)> _
        <ComponentModel.Category("Appearance")> _
        <ComponentModel.Description("Die Farbe der inneren Struktur.")> _
        Public Property InnerStructureColor() As System.Drawing.Color
            Get
                Return _InnerStructureColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                ' The comparison only skips a redundant store. Unlike the chart's own setters,
                ' nothing here triggers a repaint.
                If value <> _InnerStructureColor Then
                    _InnerStructureColor = value
                End If
            End Set
        End Property

        <ComponentModel.Category("Appearance")> _
        <ComponentModel.Browsable(True)> _
        <ComponentModel.Description("Die Farbe des Schatten.")> _
        Public Property ShadowColor() As System.Drawing.Color
            Get
                Return _ShadowColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                If value <> _ShadowColor Then
                    _ShadowColor = value
                End If
            End Set
        End Property
    End Class
#End Region

#Region "Definition der Eigenschaften"
#Region "Design"


    ''' <summary>
    ''' ExpandableObjectConverter lets the property grid open the scheme as a sub-list of its four
    ''' colors. Content serialization makes the designer write those inner colors into the form code
    ''' instead of creating a new scheme object.
    ''' </summary>
    <ComponentModel.Browsable(True)> _
    <ComponentModel.Category("Appearance")> _
    <ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter)), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Content)> _
    <ComponentModel.Description("Beeinhaltet alle Design-Eigenschaften.")> _
    <ComponentModel.ReadOnly(False)> _
    Public Property ColorScheme() As MainColorScheme = New MainColorScheme()
    ''' <summary>
    ''' Switching style overwrites all four scheme colors and ForeColor through the backing fields,
    ''' so colors customized earlier in ColorScheme are replaced. A style value other than Light or
    ''' Dark is stored and repainted with the colors left unchanged.
    ''' </summary>
    <ComponentModel.Browsable(True)> _
    <ComponentModel.Category("Appearance")> _
    <ComponentModel.DefaultValue(Design.Style.Light)> _
    <ComponentModel.Description("Das Farbschema der MetroHexaChart-Komponente.")> _
    Public Property Style() As Design.Style
        Get
            Return _Style

        End Get
        Set(ByVal value As Design.Style)
            If value <> _Style Then
                _Style = value


                Select Case _Style
                    Case Design.Style.Light
                        Me.ColorScheme._ShadowColor = Color.FromArgb(30, 0, 0, 0)
                        Me.ColorScheme._OuterPointsColor = Color.Gray
                        Me.ColorScheme._InnerStructureColor = Color.FromArgb(240, 240, 240)
                        Me.ColorScheme._HexagonColor = Color.FromArgb(200, 200, 200)
                        Me.ForeColor = Color.Black
                    Case Design.Style.Dark
                        Me.ColorScheme._ShadowColor = Color.FromArgb(30, 0, 0, 0)
                        Me.ColorScheme._OuterPointsColor = Color.Gray
                        ' Dark keeps the Light shadow and outer point colors. It uses a
                        ' translucent dark grey for the spokes and rings and a dark grey for the
                        ' hexagon outline.
                        Me.ColorScheme._InnerStructureColor = Color.FromArgb(120, 45, 45, 45)
                        Me.ColorScheme._HexagonColor = Color.FromArgb(45, 45, 45)
                        Me.ForeColor = Color.FromArgb(98, 98, 98)
                End Select

                Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Starts at Light, so the setter's change check treats a first assignment of Light as no
    ''' change and leaves the initial scheme colors in place.
    ''' </summary>
    Private _Style As Design.Style = Design.Style.Light

#End Region

#Region "Refactor"

    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Gibt an, ob ein Tooltip mit der Beschreibung für die äußeren Punkte gezeigt werden soll. Dafür sollte die Eigenschaft 'HexagonDescriptions' gesetzt sein.")> _
    Public Property ShowPointDescriptions() As Boolean
        Get
            Return _ShowPointDescriptions
        End Get
        Set(ByVal value As Boolean)
            If value <> _ShowPointDescriptions Then
                _ShowPointDescriptions = value
                Invalidate()
            End If
        End Set
    End Property
    Private _ShowPointDescriptions As Boolean = True

    ''' <summary>
    ''' Holds one text per outer point; index i matches corner i, which OnPaint numbers clockwise
    ''' from the top. OnMouseMove shows the entry under the pointer as a tooltip. Arrays of any
    ''' length other than six are ignored, which keeps indexes 0 to 5 valid for that lookup. No
    ''' repaint is requested, because the text is only read on mouse moves.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Definiert die Beschreibungen für die äußeren Punkte.")> _
    Public Property HexagonDescriptions() As String()
        Get
            Return _HexagonDescriptions
        End Get
        Set(ByVal value As String())
            If value.Length = 6 Then
                _HexagonDescriptions = value
            End If

        End Set
    End Property
    ''' <summary>
    ''' An upper bound of 5 gives six elements. The constructor fills them with empty strings.
    ''' </summary>
    Private _HexagonDescriptions(5) As String

    ''' <summary>
    ''' Pen width for each data polygon's border. The data shadow is drawn 3 pixels wider, so the
    ''' default of 2 gives a 5 pixel shadow.
    ''' </summary>
    <System.ComponentModel.DefaultValue(2)> _
    <System.ComponentModel.Description("Die Dicke der Daten-Linien.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property DataLineWidth() As Integer
        Get
            Return _DataLineWidth
        End Get
        Set(ByVal value As Integer)
            If value <> _DataLineWidth Then
                _DataLineWidth = value
                Invalidate()
            End If
        End Set
    End Property
    Private _DataLineWidth As Integer = 2

    ''' <summary>
    ''' The margin from the top and left edges to the hexagon's bounding square. It is also the gap
    ''' between the hexagon and the legend, and the legend's inset on both sides. With the default
    ''' of 10 and a side length of 50, the centre lands at (60, 60).
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Die Verschiebung des Hexagons.")> _
    <System.ComponentModel.DefaultValue(10)> _
    Public Property HexagonGap() As Integer
        Get
            Return _HexagonGap
        End Get
        Set(ByVal value As Integer)
            If value <> _HexagonGap Then
                _HexagonGap = value
                Invalidate()
            End If
        End Set
    End Property

    Private _HexagonGap As Integer = 10

    ''' <summary>
    ''' Distance from the centre to each corner, which for a regular hexagon equals the side length.
    ''' It scales the outline, the inner rings, the outer points and the data polygons together.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue(50)> _
    <System.ComponentModel.Description("Die Seitenlängen des Hexagons.")> _
    Public Property HexagonSideLength() As Integer
        Get
            Return _HexagonSideLength
        End Get
        Set(ByVal value As Integer)
            If value <> _HexagonSideLength Then
                _HexagonSideLength = value
                Invalidate()
            End If
        End Set
    End Property

    Private _HexagonSideLength As Integer = 50

    <System.ComponentModel.DefaultValue(5)> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Die Dicke des Haupthexagons.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property HexagonLineWidth() As Integer
        Get
            Return _HexagonLineWidth
        End Get
        Set(ByVal value As Integer)
            If value <> _HexagonLineWidth Then
                ' Values of 2 or less are ignored, because DrawInnerStructure draws its lines with
                ' this width minus 2, and that width must stay positive.
                If value > 2 Then
                    _HexagonLineWidth = value
                    ' Every accepted line width also resets the shadow width to 3 more, so 6 makes
                    ' the shadow 9. This replaces any HexagonShadowWidth set earlier.
                    _HexagonShadowWidth = value + 3
                    Invalidate()
                End If

            End If
        End Set
    End Property

    Private _HexagonLineWidth As Integer = 5

    <System.ComponentModel.DefaultValue(4)> _
   <System.ComponentModel.Browsable(True)> _
   <System.ComponentModel.Description("Die Dicke des Hexagonschattens.")> _
   <System.ComponentModel.Category("Appearance")> _
    Public Property HexagonShadowWidth() As Integer
        Get
            Return _HexagonShadowWidth
        End Get
        Set(ByVal value As Integer)
            If value <> _HexagonShadowWidth Then
                ' Zero and negative widths are ignored. The shadow polygon is drawn on the same
                ' corners just before the outline.
                If value > 0 Then
                    _HexagonShadowWidth = value
                    Invalidate()
                End If
            End If
        End Set
    End Property

    Private _HexagonShadowWidth As Integer = 4

    ''' <summary>
    ''' Controls both the spokes and the 33 and 66 percent rings in DrawInnerStructure. The outer
    ''' hit squares are still computed when this is off.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Gibt an, ob die innere Struktur des Hexagons gezeichnet werden soll.")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property DrawStructure() As Boolean
        Get
            Return _DrawInnerStructure
        End Get
        Set(ByVal value As Boolean)
            If value <> _DrawInnerStructure Then
                _DrawInnerStructure = value
                Invalidate()
            End If
        End Set
    End Property

    Private _DrawInnerStructure As Boolean = True

    ''' <summary>
    ''' Only hides the outer dots. DrawInnerStructure still records their hit squares, so corner
    ''' description tooltips keep working.
    ''' </summary>
    <System.ComponentModel.Description("Gibt an, ob die äußeren Punkte gezeichnet werden sollen. Betrifft dabei nicht die 'ShowPointDescriptions'-Eigenschaft.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property DrawOuterPoints() As Boolean
        Get
            Return _DrawOuterPoints
        End Get
        Set(ByVal value As Boolean)
            If value <> _DrawOuterPoints Then
                _DrawOuterPoints = value
                Invalidate()
            End If
        End Set
    End Property

    Private _DrawOuterPoints As Boolean = True

    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Gibt an, ob der Hexagonschatten gezeichnet werden soll.")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property DrawHexagonShadow() As Boolean
        Get
            Return _DrawHexagonShadow
        End Get
        Set(ByVal value As Boolean)
            If value <> _DrawHexagonShadow Then
                _DrawHexagonShadow = value
                Invalidate()
            End If
        End Set
    End Property

    Private _DrawHexagonShadow As Boolean = True

    <System.ComponentModel.Description("Gibt an, ob die Punkte der Daten gezeichnet werden sollen.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property DrawDataPoints() As Boolean
        Get
            Return _DrawDataPoints
        End Get
        Set(ByVal value As Boolean)
            If value <> _DrawDataPoints Then
                _DrawDataPoints = value
                Invalidate()
            End If
        End Set
    End Property

    Private _DrawDataPoints As Boolean = True

    ''' <summary>
    ''' The shadow uses ColorScheme's shadow color at DataLineWidth plus 3 and is drawn before the
    ''' fill, border and points of the same data set.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Gibt an, ob der Schatten der Daten-Linien gezeichnet werden soll.")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property DrawDataShadow() As Boolean
        Get
            Return _DrawDataShadow
        End Get
        Set(ByVal value As Boolean)
            If value <> _DrawDataShadow Then
                _DrawDataShadow = value
                Invalidate()
            End If
        End Set
    End Property

    Private _DrawDataShadow As Boolean = True

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Gibt an, ob die Daten-Punkte verbunden werden sollen.")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property DrawDataBorders() As Boolean
        Get
            Return _DrawDataBorders
        End Get
        Set(ByVal value As Boolean)
            If value <> _DrawDataBorders Then
                _DrawDataBorders = value
                Invalidate()
            End If
        End Set
    End Property

    Private _DrawDataBorders As Boolean = True

    ''' <summary>
    ''' The fill is painted before the border and the points, so those stay visible on top of it.
    ''' The brush depends on the UseGradient and UseFillStyle flags of each data set.
    ''' </summary>
    <System.ComponentModel.Description("Gibt an, ob das Daten-Polygon gefüllt werden soll.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property DrawFilledData() As Boolean
        Get
            Return _DrawFilledData
        End Get
        Set(ByVal value As Boolean)
            If value <> _DrawFilledData Then
                _DrawFilledData = value
                Invalidate()
            End If
        End Set
    End Property

    Private _DrawFilledData As Boolean = True

    ''' <summary>
    ''' When off, OnPaint leaves _DataRects empty and OnMouseMove skips the legend hit test, so data
    ''' descriptions never appear as tooltips.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Gibt an, ob eine Daten-Legende unterhalb der Komponente dargestellt werden soll.")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property DrawDataNames() As Boolean
        Get
            Return _DrawDataNames
        End Get
        Set(ByVal value As Boolean)
            If value <> _DrawDataNames Then
                _DrawDataNames = value
                Invalidate()
            End If
        End Set
    End Property

    Private _DrawDataNames As Boolean = True

    ''' <summary>
    ''' Read-only, so the collection object itself never changes; entries are added to and removed
    ''' from it instead. Those two events repaint the chart through Data_Changed.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Alle Pfade, die momentan diesem MetroTracker zugeordnet sind.")> _
    <System.ComponentModel.Category("Data")> _
    Public ReadOnly Property Data() As MetroHexaChartDataCollection
        Get
            Return _data
        End Get
    End Property

    ''' <summary>
    ''' WithEvents lets Data_Changed subscribe to ItemAdded and ItemRemoving through a Handles
    ''' clause.
    ''' </summary>
    Private WithEvents _data As New MetroHexaChartDataCollection

#End Region

    ''' <summary>
    ''' Rebuilt on every paint by DrawInnerStructure with six 10 by 10 squares centred on the outer
    ''' points, in corner order. OnMouseMove tests the pointer against them by index.
    ''' </summary>
    Private _DescriptionRects As New List(Of Rectangle)
    ''' <summary>
    ''' One tooltip is shared by corner descriptions and legend descriptions, so only one of them
    ''' shows at a time.
    ''' </summary>
    Private tt As New ToolTip
    ''' <summary>
    ''' Set when either kind of tooltip is shown and cleared when it is hidden. This stops further
    ''' mouse moves over the same target from calling Show again.
    ''' </summary>
    Private _ToolTipIsActive As Boolean = False

    ''' <summary>
    ''' Index into both _DataRects and Data of the legend line under the pointer, or -1 when there
    ''' is none. While it is not -1, the corner check in OnMouseMove is skipped.
    ''' </summary>
    Private _MouseIsOverDataDesc As Integer = -1

    ''' <summary>
    ''' One rectangle per legend line in the order of Data, rebuilt by OnPaint. It stays empty when
    ''' DrawDataNames is off.
    ''' </summary>
    Private _DataRects As New List(Of Rectangle)

#End Region

End Class
