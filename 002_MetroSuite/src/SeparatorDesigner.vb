' Supplies the design-time behaviour for Separator: a smart-tag action list built on demand,
' resize handles that follow the current orientation, and a trimmed property grid.
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
#Region "Designer"
Public Class SeparatorDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner

#Region "Vars"
    Private m_ActionLists As DesignerActionListCollection
#End Region

#Region "Properties"
    Private Function Hoster() As Separator
        Return CType(Control, Separator)
    End Function

    Public Overrides ReadOnly Property ActionLists() As System.ComponentModel.Design.DesignerActionListCollection
        Get
            ' Built once on first request and reused, so every smart-tag opening shares one
            ' SeparatorActionList.
            If m_ActionLists Is Nothing Then
                m_ActionLists = New DesignerActionListCollection()
                m_ActionLists.Add(New SeparatorActionList(Me.Component))
            End If
            Return m_ActionLists
        End Get
    End Property

    Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
        Get
            Dim rules As System.Windows.Forms.Design.SelectionRules
            ' Only the long axis gets handles: left and right when horizontal, top and bottom when
            ' vertical, matching the side OnResize leaves free. The rules are computed again on
            ' each read, so they follow an orientation change.
            rules = System.Windows.Forms.Design.SelectionRules.Visible Or System.Windows.Forms.Design.SelectionRules.Moveable
            Select Case Me.Hoster.Orientation
                Case Separator.enmOrientation.Horizontal
                    rules = rules Or System.Windows.Forms.Design.SelectionRules.LeftSizeable Or System.Windows.Forms.Design.SelectionRules.RightSizeable
                Case Else
                    rules = rules Or System.Windows.Forms.Design.SelectionRules.TopSizeable Or System.Windows.Forms.Design.SelectionRules.BottomSizeable
            End Select
            Return rules
        End Get
    End Property
#End Region

#Region "Overrides"
    Protected Overrides Sub PostFilterProperties(ByVal properties As IDictionary)
        ' Removes eight entries by name from the property dictionary before the base filtering
        ' runs, so they do not appear in the grid.
        properties.Remove(Chr(3223).ToString)
        properties.Remove(Chr(3602).ToString)
        properties.Remove(Chr(3592).ToString)
        properties.Remove(Chr(3490).ToString)
        properties.Remove(Chr(3207).ToString)
        properties.Remove(Chr(3220).ToString)
        properties.Remove(Chr(3462).ToString)
        properties.Remove(Chr(3205).ToString)
        MyBase.PostFilterProperties(properties)
    End Sub
#End Region

End Class
#End Region
