Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports MetroSuite

''' <summary>
''' Checks the design-time support through reflection: the action lists that drive the smart-tag
''' panels, and the designer types named by the controls' Designer attributes.
''' </summary>
Public Class DesignerTests

    <Fact>
    Public Sub EachActionListNamesItsOwnPropertiesAndForwardsAChangeToTheControl()
        ' Each entry pairs an action list with the Dark value of the Style enum its control uses,
        ' since the controls do not share one Style type; the Control slot stays Nothing.
        Dim lists As New List(Of (List As DesignerActionList, Control As Object, Style As Object)) From {
            (New MetroButtonActionList(New MetroButton()), Nothing, Design.Style.Dark),
            (New Actions(New MetroPicturebox()), Nothing, Design.Style.Dark),
            (New MetroPanelCategoryHActionList(New MetroPanelCategoryH()), Nothing, Style.Dark),
            (New MetroPanelCategoryVActionList(New MetroPanelCategoryV()), Nothing, Style.Dark),
            (New MetroTabControlActionList(New MetroTabControl()), Nothing, MetroTabControl.eStyle.Dark),
            (New MetroTrackBarActionList(New MetroTrackBar()), Nothing, Style.Dark)}
        For Each entry In lists
            Dim list = entry.List
            ' Only property items are collected, so method and header items in a list are ignored.
            Dim names = list.GetSortedActionItems().OfType(Of DesignerActionPropertyItem)().Select(Function(i) i.MemberName).ToList()
            Assert.Contains("Style", names)
            For Each name In names
                ' A property named by an item must exist on the list with both a getter and a
                ' setter, or the panel could not show and edit it; the failure message names the
                ' list and the property.
                Dim member = list.GetType().GetProperty(name)
                Assert.True(member IsNot Nothing AndAlso member.CanRead AndAlso member.CanWrite, list.GetType().Name & "." & name)
                ' Colour properties get a round trip with Orange to show the setter and getter
                ' work on the same value.
                If member.PropertyType Is GetType(Color) Then
                    member.SetValue(list, Color.Orange)
                    Assert.Equal(Color.Orange, member.GetValue(list))
                End If
            Next
            list.GetType().GetProperty("Style").SetValue(list, entry.Style)
            ' Component is read late-bound, so Style can be read from any of the controls without
            ' a shared type, proving the list passed the change on to the control.
            Dim control As Object = list.Component
            Assert.Equal(entry.Style, control.Style)
        Next
    End Sub

    <Fact>
    Public Sub TheDesignersNamedByTheControlsExist()
        ' Every Control subclass in the MetroButton assembly is checked, including any that name
        ' no designer.
        For Each control In GetType(MetroButton).Assembly.GetTypes().Where(Function(t) GetType(Control).IsAssignableFrom(t))
            ' False limits the check to attributes declared on the type itself, not on its base
            ' types.
            For Each designer In control.GetCustomAttributes(GetType(DesignerAttribute), False).Cast(Of DesignerAttribute)()
                ' Type.GetType must resolve the name stored in the attribute, and the result must
                ' implement IDesigner, or the control would have no working designer.
                Dim designerType = Type.GetType(designer.DesignerTypeName)
                Assert.True(designerType IsNot Nothing AndAlso GetType(IDesigner).IsAssignableFrom(designerType), control.Name)
            Next
        Next
    End Sub

End Class
