Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The paths the program was started with.
        ListBox4.Items.AddRange(My.Application.CommandLineArgs.ToArray())
    End Sub

    Private Sub ListBox4_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox4.DoubleClick
        ' Form2 reads the picked path from ListBox4 when it loads.
        Form2.ShowDialog()
    End Sub
End Class
