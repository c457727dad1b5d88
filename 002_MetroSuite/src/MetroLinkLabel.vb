' A LinkLabel whose constructor sets Segoe UI 9. Normal and active links share RGB 0,164,240, the
' MetroLabel hover default, and visited links use 128,128,128.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Runtime.InteropServices

<ToolboxBitmap(GetType(LinkLabel))> _
<DefaultEvent("Click")> _
<DesignerCategory("Code")> _
Public Class MetroLinkLabel
    Inherits LinkLabel

    Public Sub New()
        LinkColor = Color.FromArgb(0, 164, 240)
        ActiveLinkColor = Color.FromArgb(0, 164, 240)
        VisitedLinkColor = Color.FromArgb(128, 128, 128)
        Font = New Font("Segoe UI", 9)
    End Sub

End Class
