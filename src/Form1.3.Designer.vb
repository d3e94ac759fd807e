Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBox19 As CheckBox
    Friend WithEvents CheckBox20 As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Timer3 As Timer
    Friend WithEvents CheckBox21 As CheckBox
    Friend WithEvents Label9 As Label
    Friend WithEvents PictureBox12 As PictureBox
    Friend WithEvents Label11 As Label
End Class
