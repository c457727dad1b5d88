' Designer whose control is cast to MetroHexaChart. It hides BackgroundImage,
' BackgroundImageLayout, BorderStyle, RightToLeft and Text from the Properties window by dropping
' them from the property dictionary.
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Collections
Imports System.Windows.Forms.Design.Behavior
Imports System.Drawing.Design
Imports System.ComponentModel.Design

Public Class MetroHexaChartDesigner
    Inherits ControlDesigner
    Private lists As DesignerActionListCollection

    Private ReadOnly Property HostControl() As MetroHexaChart
        Get
            Return DirectCast(Control, MetroHexaChart)
        End Get
    End Property


    ''' <summary>
    ''' Only these five entries are removed, and every other property passes unchanged to the base
    ''' filter.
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
