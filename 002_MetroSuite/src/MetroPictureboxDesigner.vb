Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design

''' <summary>
''' Designer for MetroPicturebox. It keeps the selection service and builds the smart-tag action
''' list once.
''' </summary>
Class MetroPictureboxDesigner
    Inherits DocumentDesigner

    ''' <summary>
    ''' _picturebox and _Selection are filled by Initialize, while _Actions stays Nothing until
    ''' ActionLists is first read.
    ''' </summary>
    Private _picturebox As MetroPicturebox, _Selection As ISelectionService, _Actions As DesignerActionListCollection

    Public Overrides Sub Initialize(ByVal component As IComponent)
        ' The base designer is set up before the fields below are assigned, so these fields are
        ' filled only after the base Initialize has returned.
        MyBase.Initialize(component)
        ' This is an implicit narrowing from IComponent, so a component that is not a
        ' MetroPicturebox fails here at run time.
        _picturebox = component
        ' PictureboxList reads _Selection without a check, so it depends on this lookup having
        ' found a selection service.
        _Selection = _picturebox.Site.GetService(GetType(ISelectionService))
    End Sub

    ''' <summary>
    ''' Selected components filtered to MetroPicturebox. Empty when none are selected. Needs
    ''' Initialize to have run.
    ''' </summary>
    Private ReadOnly Property PictureboxList() As List(Of MetroPicturebox)

        Get

            Dim _list As New List(Of MetroPicturebox)

            ' The selection can mix control types. For example, two MetroPictureboxes and a Button
            ' yield a list of two.
            For Each ctrl As Object In _Selection.GetSelectedComponents

                If TypeOf ctrl Is MetroPicturebox Then

                    ' The TypeOf test above is what makes this implicit cast from Object succeed.
                    _list.Add(ctrl)

                End If

            Next

            ' A new list is built on every read, so later changes to the selection are not
            ' reflected in an earlier result.
            Return _list

        End Get

    End Property

    Public Overrides ReadOnly Property ActionLists() As DesignerActionListCollection

        Get

            ' Built on first request and cached afterwards.
            If _Actions Is Nothing Then

                _Actions = New DesignerActionListCollection()
                ' The action list is bound to the single designed picturebox passed to Initialize,
                ' not to PictureboxList.
                _Actions.Add(New Actions(_picturebox))

            End If

            Return _Actions

        End Get

    End Property

End Class

''' <summary>
''' Smart-tag panel of MetroPicturebox. The names passed to each DesignerActionPropertyItem must
''' match these property names, since the designer looks them up by name.
''' </summary>
Public Class Actions
    Inherits DesignerActionList

    ''' <summary>
    ''' Set once in the constructor. Every wrapper property below reads and writes through it.
    ''' </summary>
    Dim _picturebox As MetroPicturebox

    ''' <summary>
    ''' Each colour property forwards straight to the control's ColorScheme, so the smart tag and
    ''' the control always show the same value.
    ''' </summary>
    Public Property PictureboxColor As Color
        Get
            Return Me._picturebox.ColorScheme.PictureboxColor
        End Get
        Set(value As Color)
            Me._picturebox.ColorScheme.PictureboxColor = value
        End Set
    End Property

    Public Property GlowColor As Color
        Get
            Return Me._picturebox.ColorScheme.GlowColor
        End Get
        Set(value As Color)
            Me._picturebox.ColorScheme.GlowColor = value
        End Set
    End Property

    Public Property GlowAnimationColor As Color
        Get
            Return Me._picturebox.ColorScheme.GlowAnimationColor
        End Get
        Set(value As Color)
            Me._picturebox.ColorScheme.GlowAnimationColor = value
        End Set
    End Property

    Public Property TextboxColor As Color
        Get
            Return Me._picturebox.ColorScheme.TextboxColor
        End Get
        Set(value As Color)
            Me._picturebox.ColorScheme.TextboxColor = value
        End Set
    End Property

    Public Property BorderColor As Color
        Get
            Return Me._picturebox.ColorScheme.BorderColor
        End Get
        Set(value As Color)
            Me._picturebox.ColorScheme.BorderColor = value
        End Set
    End Property

    Public Property TextboxBorderColor As Color
        Get
            Return Me._picturebox.ColorScheme.TextboxBorderColor
        End Get
        Set(value As Color)
            Me._picturebox.ColorScheme.TextboxBorderColor = value
        End Set
    End Property

    Public Property Style As Design.Style
        Get
            Return Me._picturebox.Style
        End Get
        Set(value As Design.Style)
            ' This goes through the picturebox's Style setter, so choosing a style here resets the
            ' colours above.
            Me._picturebox.Style = value
        End Set
    End Property

    Public Sub New(component As IComponent)
        MyBase.New(component)
        ' DirectCast throws InvalidCastException if the component is not a MetroPicturebox.
        _picturebox = DirectCast(component, MetroPicturebox)
    End Sub

    ''' <summary>
    ''' Items appear in the order they are added. Each property item is placed under the header
    ''' whose text equals its category string.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As New DesignerActionItemCollection()

        ' This header text must match, character for character, the category argument of the six
        ' colour items below.
        items.Add(New DesignerActionHeaderItem("Farb-Eigenschaften"))
        items.Add(New DesignerActionPropertyItem("PictureboxColor", "PictureboxColor:", "Farb-Eigenschaften", "Die Farbe der Picturebox."))
        items.Add(New DesignerActionPropertyItem("GlowColor", "GlowColor:", "Farb-Eigenschaften", "Die Farbe für das äußere Leuchten."))
        items.Add(New DesignerActionPropertyItem("GlowAnimationColor", "GlowAnimationColor:", "Farb-Eigenschaften", "Die Farbe der Leucht-Animation."))
        items.Add(New DesignerActionPropertyItem("TextboxColor", "TextboxColor:", "Farb-Eigenschaften", "Die Farbe der Textbox."))
        items.Add(New DesignerActionPropertyItem("BorderColor", "BorderColor:", "Farb-Eigenschaften", "Die Farbe der Umrandung."))
        items.Add(New DesignerActionPropertyItem("TextboxBorderColor", "TextboxBorderColor:", "Farb-Eigenschaften", "Die Farbe der Umrandung der Textbox."))

        ' This second group holds only Style. Its category string "Eigenschaften" must match this
        ' header in the same way.
        items.Add(New DesignerActionHeaderItem("Eigenschaften"))
        items.Add(New DesignerActionPropertyItem("Style", "Style:", "Eigenschaften", "Der Style der MetroPicturebox."))

        Return items
    End Function

End Class
