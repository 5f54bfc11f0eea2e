' Stands in for the data that Google's hosts keep for a Workspace domain (the accounts, the
' tokens the OAuth2 token server hands out, each user's send-as settings and vacation reply):
' here they are files in the folder named by the environment variable GOOGLE_STANDIN_DIR
' (default: google-standin under the temp path). This file is linked into each Google stand-in.
'
' Layout of the folder:
'   users.txt                          one account a line: primaryEmail;GivenName;FamilyName[;FullName]
'                                      (blank lines and lines starting with # are skipped)
'   tokens\<token>.txt                 written by the sign-in: user, expiry, scopes (one a line)
'   users\<email>\sendAs\<address>.htm the signature of each send-as address of that user
'                                      (the primary address is there even without a file)
'   users\<email>\vacation.xml         the vacation properties as the feed entry holds them
Imports System.Text

Namespace Google.StandIn

    Friend Class StoreUser
        Public PrimaryEmail As String
        Public GivenName As String
        Public FamilyName As String
        Public FullName As String
    End Class

    Friend Class StoreToken
        Public User As String
        Public Expires As DateTime
        Public Scopes As New List(Of String)
    End Class

    Friend Module StandInStore

        Public ReadOnly Property Folder As String
            Get
                Dim dir As String = Environment.GetEnvironmentVariable("GOOGLE_STANDIN_DIR")
                If String.IsNullOrEmpty(dir) Then dir = Path.Combine(Path.GetTempPath(), "google-standin")
                Directory.CreateDirectory(dir)
                Return dir
            End Get
        End Property

        Public Function ReadUsers() As List(Of StoreUser)
            Dim users As New List(Of StoreUser)
            Dim file As String = Path.Combine(Folder, "users.txt")
            If Not IO.File.Exists(file) Then Return users
            For Each line As String In IO.File.ReadAllLines(file, Encoding.UTF8)
                line = line.Trim()
                If line.Length = 0 OrElse line.StartsWith("#") Then Continue For
                Dim parts() As String = line.Split(";"c)
                Dim u As New StoreUser
                u.PrimaryEmail = parts(0).Trim().ToLowerInvariant()
                u.GivenName = If(parts.Length > 1, parts(1).Trim(), "")
                u.FamilyName = If(parts.Length > 2, parts(2).Trim(), "")
                u.FullName = If(parts.Length > 3, parts(3).Trim(), (u.GivenName & " " & u.FamilyName).Trim())
                users.Add(u)
            Next
            Return users
        End Function

        Public Function FindUser(email As String) As StoreUser
            If String.IsNullOrEmpty(email) Then Return Nothing
            Dim wanted As String = email.Trim().ToLowerInvariant()
            Return ReadUsers().FirstOrDefault(Function(u) u.PrimaryEmail = wanted)
        End Function

        Public Function UserFolder(email As String) As String
            Return Path.Combine(Folder, "users", email.Trim().ToLowerInvariant())
        End Function

        Public Function IssueToken(user As String, scopes As IEnumerable(Of String), lifetime As TimeSpan) As String
            Dim token As String = "ya29.standin." & Guid.NewGuid().ToString("N")
            Dim dir As String = Path.Combine(Folder, "tokens")
            Directory.CreateDirectory(dir)
            Dim lines As New List(Of String)
            lines.Add(If(user, ""))
            lines.Add(DateTime.UtcNow.Add(lifetime).ToString("o"))
            If scopes IsNot Nothing Then lines.AddRange(scopes)
            IO.File.WriteAllLines(Path.Combine(dir, token & ".txt"), lines.ToArray(), Encoding.UTF8)
            Return token
        End Function

        ''' <summary>
        ''' Nothing for a token that was never issued or has expired.
        ''' </summary>
        Public Function ReadToken(token As String) As StoreToken
            If String.IsNullOrEmpty(token) OrElse token.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return Nothing
            Dim file As String = Path.Combine(Folder, "tokens", token & ".txt")
            If Not IO.File.Exists(file) Then Return Nothing
            Dim lines() As String = IO.File.ReadAllLines(file, Encoding.UTF8)
            If lines.Length < 2 Then Return Nothing
            Dim t As New StoreToken
            t.User = lines(0)
            t.Expires = DateTime.Parse(lines(1), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind)
            If t.Expires < DateTime.UtcNow Then Return Nothing
            For i As Integer = 2 To lines.Length - 1
                If lines(i).Length > 0 Then t.Scopes.Add(lines(i))
            Next
            Return t
        End Function

        Public Function HasScope(token As StoreToken, ParamArray accepted() As String) As Boolean
            Return token.Scopes.Any(Function(s) accepted.Contains(s))
        End Function

    End Module

End Namespace
