' Backs the separator's smart-tag panel at design time, and each of its four properties forwards
' to the selected Separator. Orientation and Style are set through property descriptors, while the
' two colours are written straight into the shared ColorScheme. GetSortedActionItems lists all
' four under one header.
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
#Region "DesignerActionList"
Public Class SeparatorActionList
    Inherits DesignerActionList

#Region "Vars"
    Private m_Root As Separator
    Private m_Svc As DesignerActionUIService = Nothing
#End Region

#Region "Constructor"
    Public Sub New(ByVal component As IComponent)
        MyBase.New(component)
        ' Throws InvalidCastException if the component is not a Separator.
        Me.m_Root = CType(component, Separator)
        Me.m_Svc = CType(Me.GetService(GetType(DesignerActionUIService)), DesignerActionUIService)
    End Sub
#End Region

#Region "Properties"
    Public Property Color1() As Color
        Get
            Return Me.m_Root.ColorScheme.Color1
        End Get
        Set(ByVal value As Color)
            Me.m_Root.ColorScheme.Color1 = value
        End Set
    End Property
    Public Property Color2() As Color
        Get
            Return Me.m_Root.ColorScheme.Color2
        End Get
        Set(ByVal value As Color)
            Me.m_Root.ColorScheme.Color2 = value
        End Set
    End Property
    Public Property Orientation() As Separator.enmOrientation
        Get
            Return Me.m_Root.Orientation
        End Get
        Set(ByVal value As Separator.enmOrientation)
            ' Setting through the PropertyDescriptor lets the designer's change notifications, and
            ' so undo and code serialization, see the edit. The control's own setter then swaps
            ' the size.
            TypeDescriptor.GetProperties(Me.m_Root)("Orientation").SetValue(Me.m_Root, value)
        End Set
    End Property

    Public Property Style() As eStyle
        Get
            Return Me.m_Root.Style
        End Get
        Set(ByVal value As eStyle)
            TypeDescriptor.GetProperties(Me.m_Root)("Style").SetValue(Me.m_Root, value)
        End Set
    End Property

#End Region

#Region "Methods"
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection

        Dim acitems As DesignerActionItemCollection = New DesignerActionItemCollection()
        acitems.Add(New DesignerActionHeaderItem(Chr(3411).ToString))
        ' The third argument is the category, and it equals the header's text, which places every
        ' property item under that header.
        acitems.Add(New DesignerActionPropertyItem("Color1", Chr(3429).ToString, Chr(3411).ToString, Chr(3448).ToString))
        acitems.Add(New DesignerActionPropertyItem("Color2", Chr(3456).ToString, Chr(3411).ToString, Chr(3471).ToString))
        acitems.Add(New DesignerActionPropertyItem("Orientation", Chr(3473).ToString, Chr(3411).ToString, Chr(3486).ToString))
        acitems.Add(New DesignerActionPropertyItem("Style", Chr(3392).ToString, Chr(3411).ToString, Chr(3378).ToString))

        Return acitems

    End Function
#End Region
End Class
#End Region
