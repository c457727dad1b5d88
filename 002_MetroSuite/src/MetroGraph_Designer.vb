' Adds design-time support for MetroGraph in two parts. The first is a smart-tag action list whose
' six properties read and write straight through to the graph it was created for. The second is a
' control designer that hides some inherited properties from the property grid. The action list
' casts its component once in the constructor, so every getter and setter works on that one
' control. GetSortedActionItems then exposes those properties by name under a single header.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms

Public Class MetroGraphActionList
    Inherits DesignerActionList

    ''' <summary>
    ''' The component passed to the constructor. DirectCast throws if it is not a MetroGraph, so
    ''' this list can only be built for that control.
    ''' </summary>
    Private _graph As MetroGraph

    Dim designerActionSvc As DesignerActionUIService = Nothing

    Public Sub New(ByVal component As IComponent)
        MyBase.New(component)
        _graph = DirectCast(component, MetroGraph)
        designerActionSvc = GetService(GetType(DesignerActionUIService))
    End Sub
    ''' <summary>
    ''' Each property below assigns directly to the control's own property, not through a property
    ''' descriptor. The value the panel shows is always the graph's current value.
    ''' </summary>
    Public Property SidePadding() As Boolean
        Get
            Return _graph.SidePadding
        End Get
        Set(ByVal value As Boolean)
            _graph.SidePadding = value

        End Set
    End Property
    Public Property DrawHoverData() As Boolean
        Get
            Return _graph.DrawHoverData
        End Get
        Set(ByVal value As Boolean)
            _graph.DrawHoverData = value
        End Set
    End Property
    Public Property DrawHoverLine() As Boolean
        Get
            Return _graph.DrawHoverLine
        End Get
        Set(ByVal value As Boolean)
            _graph.DrawHoverLine = value
        End Set
    End Property
    Public Property GraphStyle() As MetroGraph.GraphStyles
        Get
            Return _graph.GraphStyle
        End Get
        Set(ByVal value As MetroGraph.GraphStyles)
            _graph.GraphStyle = value
        End Set
    End Property
    Public Property LineStyle() As MetroGraph.DrawingStyles
        Get
            Return _graph.LineStyle
        End Get
        Set(ByVal value As MetroGraph.DrawingStyles)
            _graph.LineStyle = value
        End Set
    End Property
    ''' <summary>
    ''' Shown as ControlStyle in the panel, but it maps to the graph's Style property.
    ''' </summary>
    Public Property ControlStyle() As MetroGraph.GraphControlStyles
        Get
            Return _graph.Style
        End Get
        Set(ByVal value As MetroGraph.GraphControlStyles)
            _graph.Style = value
        End Set
    End Property

    ''' <summary>
    ''' The first argument of each property item must match a public property of this class exactly,
    ''' because the designer looks it up by name. The third argument places every item under the
    ''' header added first.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection
        items.Add(New DesignerActionHeaderItem("Eigenschaften"))


        items.Add(New DesignerActionPropertyItem("SidePadding", "SidePadding:", "Eigenschaften", "Gibt an, ob der Graph im Bezug auf die Größe angepasst werden soll."))
        items.Add(New DesignerActionPropertyItem("DrawHoverData", "DrawHoverData:", "Eigenschaften", "Gibt an, ob eine Wertebox über dem ausgewählten Wert gezeichnet werden soll."))
        items.Add(New DesignerActionPropertyItem("DrawHoverLine", "DrawHoverLine:", "Eigenschaften", "Gibt an, ob eine vertikalen Linie, welche auf dem aufgewählten Wert dargestellt werden soll."))
        items.Add(New DesignerActionPropertyItem("GraphStyle", "GraphStyle:", "Eigenschaften", "Die Darstellungsmethode des MetroGraphs."))
        items.Add(New DesignerActionPropertyItem("LineStyle", "LineStyle:", "Eigenschaften", "Die Darstellungsmethode der Linie."))
        items.Add(New DesignerActionPropertyItem("ControlStyle", "ControlStyle:", "Eigenschaften", "Gibt an, welches Farb-Schema der MetroTracker besitzen soll."))

        Return items
    End Function


End Class
Public Class MetroGraphDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner
    Private lists As DesignerActionListCollection
    Private ReadOnly Property HostControl() As MetroGraph
        Get
            Return CType(Me.Control, MetroGraph)
        End Get
    End Property
    ''' <summary>
    ''' Runs when the designer builds the property list for the control. Removing these inherited
    ''' entries before the base call keeps them out of the property grid. IDictionary.Remove leaves
    ''' the dictionary unchanged when a key is absent, so a missing entry causes no error.
    ''' </summary>
    Protected Overrides Sub PostFilterProperties(ByVal properties As IDictionary)
        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("BorderStyle")
        properties.Remove("RightToLeft")
        properties.Remove("Text")


        MyBase.PostFilterProperties(properties)

    End Sub


End Class
