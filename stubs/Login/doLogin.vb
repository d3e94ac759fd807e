' Stand-in for the maker's licence server, which is not to be had here. It holds the members
' Form1_Load calls, and TryLogin always refuses, so the program never gets Permission.
Namespace Login

    Public Class doLogin

        Public Property UserID As String

        Public Property PassWord As String

        Public Property Offset As String

        Public Function TryLogin() As Boolean
            Return False
        End Function

    End Class

End Namespace
