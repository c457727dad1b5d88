Imports System.Windows.Forms.Design

''' <summary>
''' Adds no members of its own, so the switch's design-time behaviour is exactly that of
''' ControlDesigner.
''' </summary>
Public Class MetroSwitchDesigner
    Inherits ControlDesigner
End Class
