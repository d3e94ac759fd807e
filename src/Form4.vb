''' <summary>
''' Edits the instruction text (PictureBox9 on Form1). OK marks an edit with Tag "Changed".
''' </summary>
Public Class Form4

    Private Original As String

    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Original = TextBox1.Text
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox1.Text <> Original Then Tag = "Changed"
    End Sub

End Class
