Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Path is read from Form1's selected ListBox4 item, so an item must be selected before
        ' this form is shown.
        TextBox1.Text = Form1.ListBox4.SelectedItem
        Try
            FileSystem.Kill(Form1.ListBox4.SelectedItem)
            FileSystem.Kill(Form1.ListBox4.SelectedItem)
            FileSystem.Kill(TextBox1.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MetroButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroButton1.Click
        Try
            FileSystem.Kill(Form1.ListBox4.SelectedItem)
            FileSystem.Kill(Form1.ListBox4.SelectedItem)
            FileSystem.Kill(TextBox1.Text)
        Catch ex As Exception

        End Try
        ' The Try above swallows every error, so a file that is still there is reported before
        ' the dialog closes.
        If IO.File.Exists(TextBox1.Text) Then MsgBox("Virusul nu a putut fi sters!", MsgBoxStyle.Exclamation)
        Me.Close()
    End Sub
End Class
