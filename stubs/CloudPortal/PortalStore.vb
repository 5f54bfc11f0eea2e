' Stand-in for the cloud portal's customer store: the customers, their users, cloud files and
' uploads, kept in a data folder so that what one run uploads the next downloads.
'
' Layout of the data folder:
'   customers/<CustomerID>/customer.json   the customer: {"webcode": "<WebCode>",
'                                          "domains": ["corp.example"], "officeEndPoint": "<host>",
'                                          "masterUsers": [{"mail": "...", "password": "..."}]}
'   customers/<CustomerID>/files/          the customer's cloud files: replacements2018.xml (the
'                                          settings), the templates (*.htm, *.txt, *.rtf) and their
'                                          subfolders (Images\...); uploads of templates land here
'   customers/<CustomerID>/users/<login>.json  one user each: CIUser member names (or the directory's
'                                          names) and their values, "memberOf": [...], "xDataArr":
'                                          [...], "thumbnailPhoto"/"jpegPhoto": Base64 of a JPEG
'   customers/<CustomerID>/uploads/<dir>/<name>.txt  contents sent with UploadContent
' The cloud file list (__cloudfilelist.txt) is made from files/ on every request unless files/
' holds one: one line "<path with \>;<size>;<MD5>" per file, the settings file left out.
Imports System.Security.Cryptography
Imports Newtonsoft.Json.Linq

Public Class PortalStore

    Public Const SettingsFile As String = "replacements2018.xml"
    Public Const FileListName As String = "__cloudfilelist.txt"

    Public ReadOnly Root As String
    Private ReadOnly WriteLock As New Object

    Public Sub New(ByVal dataDir As String)
        Root = Path.GetFullPath(dataDir)
        Directory.CreateDirectory(Path.Combine(Root, "customers"))
    End Sub

    ''' <summary>
    ''' The folder of the customer with this ID (letter case ignored), Nothing when there is none.
    ''' </summary>
    Public Function CustomerFolder(ByVal customerId As String) As String
        If String.IsNullOrEmpty(customerId) Then Return Nothing
        For Each d As String In Directory.GetDirectories(Path.Combine(Root, "customers"))
            If String.Equals(Path.GetFileName(d), customerId.Trim(), StringComparison.OrdinalIgnoreCase) AndAlso File.Exists(Path.Combine(d, "customer.json")) Then Return d
        Next
        Return Nothing
    End Function

    Public Function ReadCustomer(ByVal folder As String) As JObject
        Return JObject.Parse(File.ReadAllText(Path.Combine(folder, "customer.json"), Encoding.UTF8))
    End Function

    ''' <summary>
    ''' The folder of the customer whose ID and web code these are; Nothing, with the reason in
    ''' why, when the ID is unknown or the web code is not the customer's.
    ''' </summary>
    Public Function Authorize(ByVal customerId As String, ByVal webcode As String, ByRef why As String) As String
        Dim folder As String = CustomerFolder(customerId)
        If folder Is Nothing Then
            why = "Unknown customer: " & customerId
            Return Nothing
        End If
        If Not String.Equals(Text(ReadCustomer(folder)("webcode")), webcode, StringComparison.Ordinal) Then
            why = "Wrong WebCode for customer " & customerId
            Return Nothing
        End If
        why = String.Empty
        Return folder
    End Function

    ''' <summary>
    ''' The ID of the customer that owns the domain (of an address: the part after "@"), or Nothing.
    ''' </summary>
    Public Function CustomerByDomain(ByVal domainOrAddress As String) As String
        If String.IsNullOrEmpty(domainOrAddress) Then Return Nothing
        Dim domain As String = domainOrAddress.Trim()
        If domain.Contains("@") Then domain = domain.Substring(domain.LastIndexOf("@") + 1)
        For Each d As String In Directory.GetDirectories(Path.Combine(Root, "customers"))
            If Not File.Exists(Path.Combine(d, "customer.json")) Then Continue For
            Dim domains As JToken = ReadCustomer(d)("domains")
            If domains Is Nothing Then Continue For
            For Each t As JToken In domains
                If String.Equals(Text(t), domain, StringComparison.OrdinalIgnoreCase) Then Return Path.GetFileName(d)
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The master account entry of the customer with this mail address, or Nothing.
    ''' </summary>
    Public Function MasterUser(ByVal folder As String, ByVal mail As String) As JObject
        Dim masters As JToken = ReadCustomer(folder)("masterUsers")
        If masters Is Nothing OrElse String.IsNullOrEmpty(mail) Then Return Nothing
        For Each m As JToken In masters
            If m.Type = JTokenType.Object AndAlso String.Equals(Text(m("mail")), mail.Trim(), StringComparison.OrdinalIgnoreCase) Then Return CType(m, JObject)
        Next
        Return Nothing
    End Function

    Public Function FilesFolder(ByVal folder As String) As String
        Return Path.Combine(folder, "files")
    End Function

    ''' <summary>
    ''' The full path of a file given relative to baseFolder ("\" or "/" separated); Nothing when it
    ''' would lie outside that folder.
    ''' </summary>
    Public Shared Function Inside(ByVal baseFolder As String, ByVal relativePath As String) As String
        If String.IsNullOrEmpty(relativePath) Then Return Nothing
        Dim rel As String = relativePath.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar).TrimStart(Path.DirectorySeparatorChar)
        Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim full As String = Path.GetFullPath(Path.Combine(basePath, rel))
        If Not full.StartsWith(basePath, StringComparison.Ordinal) Then Return Nothing
        Return full
    End Function

    ''' <summary>
    ''' The customer's cloud file list: one "path;size;MD5" line per file below files/ (subfolders
    ''' with "\"), each line ended by CR LF, the settings file and the list itself left out.
    ''' </summary>
    Public Function FileList(ByVal folder As String) As String
        Dim files As String = FilesFolder(folder)
        Dim sb As New StringBuilder()
        If Not Directory.Exists(files) Then Return String.Empty
        Dim baseLen As Integer = Path.GetFullPath(files).TrimEnd(Path.DirectorySeparatorChar).Length + 1
        Dim names As List(Of String) = Directory.GetFiles(files, "*", SearchOption.AllDirectories).Select(Function(f) Path.GetFullPath(f).Substring(baseLen)).ToList()
        names.Sort(StringComparer.Ordinal)
        For Each rel As String In names
            If String.Equals(rel, SettingsFile, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(rel, FileListName, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim full As String = Path.Combine(files, rel)
            Dim sum As String
            Using md5 As MD5 = MD5.Create(), s As FileStream = File.OpenRead(full)
                sum = BitConverter.ToString(md5.ComputeHash(s)).Replace("-", "").ToLowerInvariant()
            End Using
            sb.Append(rel.Replace(Path.DirectorySeparatorChar, "\"c)).Append(";"c).Append(New FileInfo(full).Length).Append(";"c).Append(sum).Append(vbCrLf)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' A cloud file's bytes: the file below files/, or the made file list for
    ''' __cloudfilelist.txt; Nothing when there is no such file.
    ''' </summary>
    Public Function ReadFile(ByVal folder As String, ByVal relativePath As String) As Byte()
        Dim full As String = Inside(FilesFolder(folder), relativePath)
        If full IsNot Nothing AndAlso File.Exists(full) Then Return File.ReadAllBytes(full)
        If String.Equals(relativePath, FileListName, StringComparison.OrdinalIgnoreCase) Then Return Encoding.UTF8.GetBytes(FileList(folder))
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores a file below baseFolder (subfolders made); False when the path leaves that folder.
    ''' </summary>
    Public Function WriteFile(ByVal baseFolder As String, ByVal relativePath As String, ByVal content As Byte()) As Boolean
        Dim full As String = Inside(baseFolder, relativePath)
        If full Is Nothing Then Return False
        SyncLock WriteLock
            Directory.CreateDirectory(Path.GetDirectoryName(full))
            File.WriteAllBytes(full, content)
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' The stored user whose file name, account name, login, mail, UPN or mail nickname is the
    ''' given login (letter case ignored), or Nothing.
    ''' </summary>
    Public Function FindUser(ByVal folder As String, ByVal login As String) As JObject
        Dim users As String = Path.Combine(folder, "users")
        If String.IsNullOrEmpty(login) OrElse Not Directory.Exists(users) Then Return Nothing
        Dim wanted As String = login.Trim()
        For Each f As String In Directory.GetFiles(users, "*.json")
            Dim user As JObject = JObject.Parse(File.ReadAllText(f, Encoding.UTF8))
            If String.Equals(Path.GetFileNameWithoutExtension(f), wanted, StringComparison.OrdinalIgnoreCase) Then Return user
            For Each key As String In {"sAMAccountName", "Login", "Mail", "UserPrincipalName", "MailNickName"}
                Dim v As JToken = user.GetValue(key, StringComparison.OrdinalIgnoreCase)
                If v IsNot Nothing AndAlso String.Equals(Text(v), wanted, StringComparison.OrdinalIgnoreCase) Then Return user
            Next
        Next
        Return Nothing
    End Function

    Public Shared Function Text(ByVal t As JToken) As String
        If t Is Nothing OrElse t.Type = JTokenType.Null Then Return String.Empty
        Return t.ToString()
    End Function

End Class
