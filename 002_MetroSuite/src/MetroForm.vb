''' <summary>
''' Base window of the suite's own forms, such as the About windows of Features.
''' </summary>
Public Class MetroForm
    Inherits Form
End Class
