Namespace Design

    ''' <summary>
    ''' Colour schemes of the Metro controls. Light is 0, the controls' DefaultValue and starting
    ''' style; a control that knows no colours for a style keeps the ones it has.
    ''' </summary>
    Public Enum Style
        Light = 0
        Dark = 1
        Custom = 2
        Blue = 3
        Orange = 4
        Green = 5
    End Enum

End Namespace
