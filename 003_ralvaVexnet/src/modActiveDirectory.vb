Imports System.DirectoryServices
''' <summary>
''' Finds the current user's domain and checks a login against the directory over LDAP.
''' GetDomainName falls back to the USERDOMAIN environment variable when the identity name has no
''' backslash, and AuthenticateUser reports success only when a search under the supplied
''' credentials completes.
''' </summary>
Module modActiveDirectory

    Public Function GetDomainName() As String
        GetDomainName = Security.Principal.WindowsIdentity.GetCurrent.Name
        If InStr(GetDomainName, "\") = 0 Then Return Environ("USERDOMAIN")
        ' Keeps the text before the first backslash, so "CORP\jdoe" gives "CORP".
        GetDomainName = Mid(GetDomainName, 1, InStr(GetDomainName, "\") - 1)
    End Function

    Public Function AuthenticateUser(ByVal strDomain As String, ByVal strLoginName As String, ByVal strPassword As String) As Boolean
        Try
            ' The directory entry binds lazily, so the credentials are only checked by FindOne
            ' below.
            If String.IsNullOrEmpty(strPassword) Then Return False
            Using objDirectoryEntry As New DirectoryEntry("LDAP://" & strDomain, strLoginName, strPassword)
                Using objDirectorySearch As New DirectorySearcher(objDirectoryEntry) With {.PageSize = 9000}
                    objDirectorySearch.FindOne()
                End Using
            End Using
            AuthenticateUser = True
        Catch ex As Exception
            ' Any failure gives False, whether from wrong credentials or an unreachable server.
            AuthenticateUser = False
        End Try
    End Function

End Module
