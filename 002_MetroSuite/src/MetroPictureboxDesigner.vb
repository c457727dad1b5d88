Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design

''' <summary>
''' Designer for MetroPicturebox. It keeps the selection service and builds the smart-tag action
''' list once.
''' </summary>
Class MetroPictureboxDesigner
    Inherits DocumentDesigner

    Private _picturebox As MetroPicturebox, _Selection As ISelectionService, _Actions As DesignerActionListCollection

    Public Overrides Sub Initialize(ByVal component As IComponent)
        MyBase.Initialize(component)
        _picturebox = component
        _Selection = _picturebox.Site.GetService(GetType(ISelectionService))
    End Sub

    ''' <summary>
    ''' Selected components filtered to MetroPicturebox. Empty when none are selected. Needs
    ''' Initialize to have run.
    ''' </summary>
    Private ReadOnly Property PictureboxList() As List(Of MetroPicturebox)

        Get

            Dim _list As New List(Of MetroPicturebox)

            For Each ctrl As Object In _Selection.GetSelectedComponents

                If TypeOf ctrl Is MetroPicturebox Then

                    _list.Add(ctrl)

                End If

            Next

            Return _list

        End Get

    End Property

    Public Overrides ReadOnly Property ActionLists() As DesignerActionListCollection

        Get

            ' Built on first request and cached afterwards.
            If _Actions Is Nothing Then

                _Actions = New DesignerActionListCollection()
                _Actions.Add(New Actions(_picturebox))

            End If

            Return _Actions

        End Get

    End Property

End Class
