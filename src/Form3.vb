''' <summary>
''' Asks for the words of a pattern trial (PictureBox7 on Form1). Tag comes in as
''' words※ShiftF※ShiftR※PatID and goes back as words※ShiftF※ShiftR※narrowing※next-tag.
''' </summary>
Public Class Form3

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim fields() As String = CStr(Tag).Split("※"c)
        TextBox1.Text = fields(0)
        TextBox2.Text = fields(1)
        TextBox3.Text = fields(2)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Tag = TextBox1.Text & "※" & TextBox2.Text & "※" & TextBox3.Text & "※" &
              CheckBox1.Checked.ToString & "※" & CheckBox2.Checked.ToString
    End Sub

    Private Sub Form3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel and the close box hand back empty words, which the caller takes as a cancel.
        If DialogResult <> DialogResult.OK Then Tag = ""
    End Sub

End Class
