Imports System.Windows.Forms.Design

''' <summary>
''' Adds no overrides, so it behaves exactly like the base ControlDesigner.
''' </summary>
Public Class MetroControlBoxDesigner
    Inherits ControlDesigner
End Class
