' Design-time designer for MetroNavigationButton that removes background image, border style,
' right-to-left and text entries from the property grid, because OnPaint draws only the circle and
' arrow.
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design

Public Class MetroNavigationButtonDesigner
    Inherits ControlDesigner

    Private lists As DesignerActionListCollection

    Private ReadOnly Property HostControl() As MetroNavigationButton
        Get
            Return DirectCast(Control, MetroNavigationButton)
        End Get
    End Property

    ''' <summary>
    ''' Entries are removed before the base call runs.
    ''' </summary>
    Protected Overrides Sub PostFilterProperties(properties As IDictionary)
        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("BorderStyle")
        properties.Remove("RightToLeft")
        properties.Remove("Text")
        MyBase.PostFilterProperties(properties)
    End Sub
End Class
