''' <summary>
''' Presets for Separator.Style; for Costum the setter keeps the current colours.
''' </summary>
Public Enum eStyle
    Light = 0
    Dark = 1
    Soap = 2
    Costum = 3
End Enum
