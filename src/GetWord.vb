''' <summary>
''' Form1 holds one of these as PassWord; no member of it is called, so the class stays empty.
''' </summary>
Public Class GetWord
End Class
