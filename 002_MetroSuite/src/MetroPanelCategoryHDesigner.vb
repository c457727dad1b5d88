' Supplies Windows Forms design-time support for MetroPanelCategoryH. The designer offers a
' smart-tag panel whose action list reads and writes the live control, either its own BackColor or
' its ColorScheme and Style. It also lets the panel be moved and resized from every edge, and it
' hides several layout properties from the property grid. ActionLists builds that list once, on
' first request, and hands the same collection back afterwards.
Imports System.ComponentModel

Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D

Imports System.Windows.Forms

#Region "Design-Time"

''' <summary>
''' The smart tag finds these properties by name, so each property name must match the first string
''' of its DesignerActionPropertyItem in GetSortedActionItems.
''' </summary>
Public Class MetroPanelCategoryHActionList
    Inherits DesignerActionList

    Private MyPanel As MetroPanelCategoryH
    Private designerActionUISvc As DesignerActionUIService = Nothing

    Public Sub New(component As IComponent)
        MyBase.New(component)
        ' DirectCast throws InvalidCastException for any other component, so this list can only
        ' serve a MetroPanelCategoryH.
        MyPanel = DirectCast(component, MetroPanelCategoryH)
        designerActionUISvc = DirectCast(GetService(GetType(DesignerActionUIService)), DesignerActionUIService)
    End Sub

    Public Property LineColor() As Color
        Get
            ' All colours except BackColor are kept on the panel's ColorScheme object, so the
            ' getters and setters reach through it rather than the control.
            Return MyPanel.ColorScheme.LineColor
        End Get
        Set(value As Color)
            MyPanel.ColorScheme.LineColor = value
        End Set
    End Property
    Public Property BackColor() As Color
        Get
            ' BackColor is the control's own property, not a ColorScheme member, unlike its hover
            ' counterpart below.
            Return MyPanel.BackColor
        End Get
        Set(value As Color)
            MyPanel.BackColor = value
        End Set
    End Property
    Public Property BackColorHover() As Color
        Get
            Return MyPanel.ColorScheme.BackColorHover
        End Get
        Set(value As Color)
            MyPanel.ColorScheme.BackColorHover = value
        End Set
    End Property
    Public Property BorderColor() As Color
        Get
            Return MyPanel.ColorScheme.BorderColor
        End Get
        Set(value As Color)
            MyPanel.ColorScheme.BorderColor = value
        End Set
    End Property
    Public Property BorderColorHover() As Color
        Get
            Return MyPanel.ColorScheme.BorderColorHover
        End Get
        Set(value As Color)
            MyPanel.ColorScheme.BorderColorHover = value
        End Set
    End Property
    Public Property Style() As Style
        Get
            Return MyPanel.Style
        End Get
        Set(value As Style)
            MyPanel.Style = value
        End Set
    End Property
    ''' <summary>
    ''' Items appear in the order added: the Colors header, its five colour entries, then the
    ''' Theming header with Style. The third argument of each entry names the header it falls under.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection()

        items.Add(New DesignerActionHeaderItem("Colors"))
        items.Add(New DesignerActionPropertyItem("LineColor", "Line Color", "Colors", "Sets the Line color."))
        items.Add(New DesignerActionPropertyItem("BackColor", "Back Color", "Colors", "Sets the Back color."))
        items.Add(New DesignerActionPropertyItem("BackColorHover", "Mouse Over Back Color", "Colors", "Sets the Back color of the control on mouse over."))
        items.Add(New DesignerActionPropertyItem("BorderColor", "Border Color", "Colors", "Sets the Border color."))
        items.Add(New DesignerActionPropertyItem("BorderColorHover", "Mouse Over Border Color", "Colors", "Sets the Border color of the control on mouse over."))
        items.Add(New DesignerActionHeaderItem("Theming"))
        items.Add(New DesignerActionPropertyItem("Style", "Style", "Theming", "Sets the Style."))

        Return items
    End Function
End Class

#End Region

Public Class MetroPanelCategoryHDesigner
    Inherits ControlDesigner
    Private Shadows ReadOnly Property Control() As MetroPanelCategoryH
        Get
            Return DirectCast(MyBase.Control, MetroPanelCategoryH)
        End Get
    End Property

    Private _actionLists As DesignerActionListCollection
    ''' <summary>
    ''' Caching keeps one list per designer, so every request for the smart tag gets the same
    ''' collection instead of a fresh one.
    ''' </summary>
    Public Overrides ReadOnly Property ActionLists() As DesignerActionListCollection
        Get
            'when you load the control in a form,
            'initialize a new actionlists instance.

            If _actionLists Is Nothing Then
                _actionLists = New DesignerActionListCollection()
                'add your action list instance to the actionlists collection
                _actionLists.Add(New MetroPanelCategoryHActionList(Me.Component))
            End If
            Return _actionLists

        End Get
    End Property

    Public Overrides ReadOnly Property SelectionRules() As SelectionRules
        Get
            ' Visible and Moveable, joined with AllSizeable, give grab handles on all four sides
            ' and corners.
            Dim rules As SelectionRules = System.Windows.Forms.Design.SelectionRules.Visible Or System.Windows.Forms.Design.SelectionRules.Moveable
            rules = rules Or System.Windows.Forms.Design.SelectionRules.AllSizeable
            Return rules
        End Get
    End Property

    ''' <summary>
    ''' The four removals take effect before the base filter runs, so Dock, ImeMode, AutoScroll and
    ''' AutoSize are not offered for this panel in the grid.
    ''' </summary>
    Protected Overrides Sub PostFilterProperties(properties As System.Collections.IDictionary)
        properties.Remove("Dock")
        properties.Remove("ImeMode")
        properties.Remove("AutoScroll")
        properties.Remove("AutoSize")
        MyBase.PostFilterProperties(properties)
    End Sub
End Class
