''' <summary>
''' Result of the login (frmLogin): whether it succeeded and who logged in.
''' </summary>
Module modLogin

    Public blnAuthenticated As Boolean = False
    Public strLoggedInUser As String = String.Empty

End Module
