' Plain data holder for a user's id, first and last name, full name and email address.
Imports GMailSettings.GoogleOAuthManager

Public Class Profile

    Public Id As String
    Public FirstName As String
    Public LastName As String
    Friend FullName As String
    Friend Email As String

End Class
