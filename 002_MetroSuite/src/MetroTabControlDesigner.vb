' Supplies Windows Forms design-time support for MetroTabControl. MetroTabControlActionList
' exposes the control's color scheme entries and its Style as smart-tag properties; each getter
' and setter reads or writes straight through to the control passed to its constructor.
' GetSortedActionItems groups those properties under two headers and refers to each one by its
' name as a string. MetroTabControlDesigner lets the control be moved and resized from every edge,
' and hides several inherited properties from the property grid.
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Drawing
Imports System.ComponentModel.Design
Imports System.Collections
Public Class MetroTabControlActionList
    Inherits DesignerActionList

    ''' <summary>
    ''' The edited control; every property below reads and writes through this reference rather than
    ''' keeping its own copy.
    ''' </summary>
    Private _tab As MetroTabControl
    Private designerActionSvc As DesignerActionUIService = Nothing
    Public Sub New(ByVal component As IComponent)
        MyBase.New(component)
        ' CType throws InvalidCastException if the list is built for a component that is not a
        ' MetroTabControl, so construction fails early instead of at the first property access.
        _tab = CType(component, MetroTabControl)
        designerActionSvc = CType(GetService(GetType(DesignerActionUIService)), DesignerActionUIService)
    End Sub

    ''' <summary>
    ''' The color setters assign directly into the control's ColorScheme object, so no property
    ''' descriptor takes part in these changes, unlike the Style setter.
    ''' </summary>
    Public Property BackColorTabPage() As Color
        Get
            Return _tab.ColorScheme.BackColorTabPage
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme.BackColorTabPage = value
        End Set
    End Property

    Public Property PolygonColor() As Color
        Get
            ' Reads and writes the scheme's _PolygonColor member itself, not a property wrapper
            ' like the other colors use.
            Return _tab.ColorScheme._PolygonColor
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme._PolygonColor = value
        End Set
    End Property

  Public Property LineColor() As Color
        Get
            Return _tab.ColorScheme.LineColor
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme.LineColor = value
        End Set
    End Property

  Public Property NotSelectedTabColor3() As Color
        Get
            Return _tab.ColorScheme.NotSelectedTabColor3
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme.NotSelectedTabColor3 = value
        End Set
    End Property

  Public Property NotSelectedTabColor2() As Color
        Get
            Return _tab.ColorScheme.NotSelectedTabColor2
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme.NotSelectedTabColor2 = value
        End Set
    End Property

  Public Property NotSelectedTabColor1() As Color
        Get
            Return _tab.ColorScheme.NotSelectedTabColor1
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme.NotSelectedTabColor1 = value
        End Set
    End Property

  Public Property SelectedTabColor1() As Color
        Get
            Return _tab.ColorScheme.SelectedTabColor1
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme.SelectedTabColor1 = value
        End Set
    End Property

  Public Property SelectedTabColor2() As Color
        Get
            Return _tab.ColorScheme.SelectedTabColor2
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme.SelectedTabColor2 = value
        End Set
    End Property

  Public Property SelectedTabColor3() As Color
        Get
            Return _tab.ColorScheme.SelectedTabColor3
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme.SelectedTabColor3 = value
        End Set
    End Property

Public Property BorderColor() As Color
        Get
            Return _tab.ColorScheme.BorderColor
        End Get
        Set(ByVal value As Color)
            _tab.ColorScheme.BorderColor = value
        End Set
    End Property

Public Property Style() As MetroTabControl.eStyle
        Get
            Return _tab.Style
        End Get
        Set(ByVal value As MetroTabControl.eStyle)
            ' Setting through the PropertyDescriptor rather than assigning _tab.Style lets the
            ' designer host see a component change, which is what drives change notifications,
            ' undo and code serialization for the sited control.
            TypeDescriptor.GetProperties(_tab)("Style").SetValue(_tab, value)
        End Set
    End Property

    ''' <summary>
    ''' The panel shows items in the order they are added. The first argument of each property item
    ''' must exactly match a public property name on this list, because the panel finds it by
    ''' reflection. The third argument must equal a header's text for the item to appear under that
    ''' header.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As System.ComponentModel.Design.DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection()
        items.Add(New DesignerActionHeaderItem("Farb-Eigenschaften"))
        items.Add(New DesignerActionPropertyItem("BackColorTabPage", "BackColorTabPage:", "Farb-Eigenschaften", "Die Hintergrundfarbe der Tabpages."))
        items.Add(New DesignerActionPropertyItem("PolygonColor", "PolygonColor:", "Farb-Eigenschaften", "Die Farbe des Polygons."))
        items.Add(New DesignerActionPropertyItem("LineColor", "LineColor:", "Farb-Eigenschaften", "Die Farbe der Trennlinie."))
        items.Add(New DesignerActionPropertyItem("NotSelectedTabColor1", "NotSelectedTabColor1:", "Farb-Eigenschaften", "Die erste Hintergrundfarbe der nichtausgewählten Tabpage."))
        items.Add(New DesignerActionPropertyItem("NotSelectedTabColor2", "NotSelectedTabColor2:", "Farb-Eigenschaften", "Die zweite Hintergrundfarbe der nichtausgewählten Tabpage."))
        items.Add(New DesignerActionPropertyItem("NotSelectedTabColor3", "NotSelectedTabColor3:", "Farb-Eigenschaften", "Die dritte Hintergrundfarbe der nichtausgewählten Tabpage."))
        items.Add(New DesignerActionPropertyItem("BorderColor", "BorderColor:", "Farb-Eigenschaften", "Die Farbe der Umrandung."))
        items.Add(New DesignerActionPropertyItem("SelectedTabColor1", "SelectedTabColor1:", "Farb-Eigenschaften", "Die erste Farbe der ausgewählten Tabpage."))
        items.Add(New DesignerActionPropertyItem("SelectedTabColor2", "SelectedTabColor2:", "Farb-Eigenschaften", "Die zweite Farbe der ausgewählten Tabpage."))
        items.Add(New DesignerActionPropertyItem("SelectedTabColor3", "SelectedTabColor3:", "Farb-Eigenschaften", "Die dritte Farbe der ausgewählten Tabpage."))

        ' Opens the second group; only Style is placed in it, through the matching category string
        ' on the next item.
        items.Add(New DesignerActionHeaderItem("Eigenschaften"))
        items.Add(New DesignerActionPropertyItem("Style", "Style:", "Eigenschaften", "Der Style des MetroTabControl's."))
        Return items
    End Function



End Class


Public Class MetroTabControlDesigner
    Inherits ControlDesigner
    Private lists As DesignerActionListCollection


    ''' <summary>
    ''' The HostControl member is used to provide scoped access to Control.
    ''' </summary>
    Private ReadOnly Property HostControl() As MetroTabControl
        Get
            ' Control is the component this designer was initialized with, so the cast throws if
            ' the designer is attached to another control type.
            Return CType(Control, MetroTabControl)
        End Get
    End Property

    ''' <summary>
    ''' Provides selection rule that indicates the position and behavior of the host control.
    ''' </summary>
    Public Overrides ReadOnly Property SelectionRules() As SelectionRules
        Get
            ' Visible draws the selection frame and Moveable allows dragging the control on the
            ' form.
            Dim rules As SelectionRules = SelectionRules.Visible Or SelectionRules.Moveable

            ' AllSizeable adds the top, bottom, left and right sizing grips, so the result permits
            ' full free resizing.
            rules = rules Or SelectionRules.AllSizeable

            Return rules
        End Get
    End Property

  

    ''' <summary>
    ''' PostFilterProperties allows you to remove properties from the
    ''' TypeDescriptor. Use it wisely and sparingly - removing properties
    ''' from the TypeDescriptor will remove them in all designers.
    ''' </summary>
    ''' <param name="properties">The property dictionary to filter</param>
    Protected Overrides Sub PostFilterProperties(ByVal properties As IDictionary)
        

        ' Each removed key hides that inherited property from the grid for this control; Remove on
        ' a key that is absent does nothing.
        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("BorderStyle")
        properties.Remove("RightToLeft")
        properties.Remove("HotTrack")
        properties.Remove("Alignment")
        properties.Remove("Appearance")
        ' The base call runs after the removals, so the base implementation receives the
        ' already-filtered dictionary.
        MyBase.PostFilterProperties(properties)
    End Sub

End Class
