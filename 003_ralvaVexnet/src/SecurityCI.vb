Option Strict Off
Option Explicit On
Imports System.Text

Namespace SecurityCI

    ''' <summary>
    ''' Veils the password, web code and customer number that WebRequestBase sends to the portal,
    ''' in the layout garbeLor.CheckAndGetToken uses for the web code: "Xw", 4 random characters,
    ''' the Base64 of the UTF-8 text, 6 random characters.
    ''' </summary>
    Public Class CryptEncryptCI
        Public Shared Function CryptString(ByVal s As String) As String
            If s Is Nothing Then s = String.Empty
            Return "Xw" & garbeLor.MakeId(4) & Convert.ToBase64String(Encoding.UTF8.GetBytes(s)) & garbeLor.MakeId(6)
        End Function
    End Class

End Namespace
