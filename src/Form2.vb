''' <summary>
''' Makes a pattern from the tags a trial found (PictureBox7 on Form1). Tag comes in as KeyWord※key,
''' or KeyWord※key※replace-from※replace-to for PageURL and ItemURL, and goes back in the same
''' form with the pattern first. Cancel hands back an empty pattern and the key as it came.
''' </summary>
Public Class Form2

    Private Key As String
    Private HasReplace As Boolean

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim fields() As String = CStr(Tag).Split("※"c)
        Key = fields(1)
        TextBox1.Text = Key
        HasReplace = fields.Length = 4
        If HasReplace Then
            TextBox2.Text = fields(2)
            TextBox4.Text = fields(3)
        End If
        Label3.Visible = HasReplace
        TextBox2.Visible = HasReplace
        TextBox4.Visible = HasReplace
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Counts the listed tags that the pattern matches, with Form1's own matcher.
        Dim hits As Integer = 0
        For Each item As Object In ListBox1.Items
            If Form1.PaternMatch(TextBox3.Text, item.ToString).Count > 0 Then hits += 1
        Next
        Label6.Text = hits.ToString
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Tag = TextBox3.Text & "※" & TextBox1.Text
        If HasReplace Then Tag = Tag & "※" & TextBox2.Text & "※" & TextBox4.Text
    End Sub

    Private Sub Form2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If DialogResult <> DialogResult.OK Then Tag = "※" & Key
    End Sub

End Class
