''' <summary>
''' Keeps GroupBox35's caption in step with the site typed in TextBox1, and Button1 shows the
''' AddLink form.
''' </summary>
Public Class Form1

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        GroupBox35.Text = TextBox1.Text.Trim + "的友情链接"
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        AddLink.Show()
    End Sub

End Class
