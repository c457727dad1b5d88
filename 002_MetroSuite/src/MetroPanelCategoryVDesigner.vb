' Supplies Windows Forms design-time support for MetroPanelCategoryV in the same way the
' horizontal panel gets it. An action list shown in the smart tag forwards edits to the control's
' BackColor, ColorScheme and Style. The designer creates that list lazily, allows moving and
' resizing on all sides, and strips some layout properties from the property grid.
Imports System.ComponentModel

Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D

Imports System.Windows.Forms

#Region "Design-Time"

''' <summary>
''' The public property names are the keys the DesignerActionPropertyItem entries use to bind, so
''' renaming one here means changing its string in GetSortedActionItems too.
''' </summary>
Public Class MetroPanelCategoryVActionList
    Inherits DesignerActionList

    Private MyPanel As MetroPanelCategoryV
    Private designerActionUISvc As DesignerActionUIService = Nothing

    Public Sub New(component As IComponent)
        MyBase.New(component)
        ' The cast fails with InvalidCastException unless the component really is a
        ' MetroPanelCategoryV.
        MyPanel = DirectCast(component, MetroPanelCategoryV)
        designerActionUISvc = DirectCast(GetService(GetType(DesignerActionUIService)), DesignerActionUIService)
    End Sub

    Public Property LineColor() As Color
        Get
            ' LineColor and the hover and border colours are read and written through the panel's
            ' ColorScheme, so they change the scheme object in place.
            Return MyPanel.ColorScheme.LineColor
        End Get
        Set(value As Color)
            MyPanel.ColorScheme.LineColor = value
        End Set
    End Property
    Public Property BackColor() As Color
        Get
            ' Only BackColor goes to the control itself; BackColorHover below belongs to
            ' ColorScheme.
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
    ''' The list is rebuilt on each call in this fixed order: a Colors header with five colour
    ''' entries, then a Theming header holding Style. Each entry's third argument ties it to its
    ''' header.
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

Public Class MetroPanelCategoryVDesigner
    Inherits ControlDesigner
    Private Shadows ReadOnly Property Control() As MetroPanelCategoryV
        Get
            Return DirectCast(MyBase.Control, MetroPanelCategoryV)
        End Get
    End Property

    Private _actionLists As DesignerActionListCollection
    ''' <summary>
    ''' The first request creates the collection holding a single action list, and later requests
    ''' return that cached instance.
    ''' </summary>
    Public Overrides ReadOnly Property ActionLists() As DesignerActionListCollection
        Get
            'when you load the control in a form,
            'initialize a new actionlists instance.

            If _actionLists Is Nothing Then
                _actionLists = New DesignerActionListCollection()
                'add your action list instance to the actionlists collection
                _actionLists.Add(New MetroPanelCategoryVActionList(Me.Component))
            End If
            Return _actionLists

        End Get
    End Property

    Public Overrides ReadOnly Property SelectionRules() As SelectionRules
        Get
            ' AllSizeable added to Visible and Moveable lets the designer resize the panel from
            ' any edge or corner.
            Dim rules As SelectionRules = System.Windows.Forms.Design.SelectionRules.Visible Or System.Windows.Forms.Design.SelectionRules.Moveable
            rules = rules Or System.Windows.Forms.Design.SelectionRules.AllSizeable
            Return rules
        End Get
    End Property

    ''' <summary>
    ''' Dropping these keys before calling the base method keeps Dock, ImeMode, AutoScroll and
    ''' AutoSize out of the property grid for this panel.
    ''' </summary>
    Protected Overrides Sub PostFilterProperties(properties As System.Collections.IDictionary)
        properties.Remove("Dock")
        properties.Remove("ImeMode")
        properties.Remove("AutoScroll")
        properties.Remove("AutoSize")
        MyBase.PostFilterProperties(properties)
    End Sub
End Class
