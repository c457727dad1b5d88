Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives controls the way Windows Forms does, through their protected On... methods, and reads
''' back what they paint.
''' </summary>
Module Drive

    Sub Raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Function Mouse(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    Function Snapshot(ByVal target As Control) As Bitmap
        Dim bmp As New Bitmap(target.Width, target.Height)
        target.DrawToBitmap(bmp, New Rectangle(0, 0, target.Width, target.Height))
        Return bmp
    End Function

    Function Argb(ByVal c As Color) As Integer
        Return c.ToArgb()
    End Function

End Module
