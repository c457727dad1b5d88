''' <summary>
''' Lists four styles, valued 0 through 3 in declaration order.
''' </summary>
Public Enum Style
    Light = 0
    Dark = 1
    Soap = 2
    Costum = 3
End Enum
