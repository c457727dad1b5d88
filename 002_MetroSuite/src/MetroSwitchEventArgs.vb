''' <summary>
''' Carries the position a MetroSwitch moved to with its StatusChanged event.
''' </summary>
Public Class MetroSwitchEventArgs
    Inherits EventArgs

    Public Enum EventResult
        Left
        Middle
        Right
    End Enum

    Public ReadOnly Property Result As EventResult

    Public Sub New(ByVal result As EventResult)
        Me.Result = result
    End Sub

End Class
