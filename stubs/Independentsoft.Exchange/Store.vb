' Stand-in for the Exchange server behind the Independentsoft.Exchange library: a file-backed
' mailbox store, so that what one run writes the next reads.
'
' Layout, under %EXCHANGE_STANDIN_DIR% (default: <temp>/exchange-standin):
'   <host>/                 one folder per server host name (the host of the EWS URL)
'     accounts.txt          the accounts: "address;user name;password;display name" a line
'                           (# starts a comment)
'     server.txt            optional: the server version, "major.minor.build.revision"
'                           (default 15.1.2507.6, Exchange 2016)
'     <address>/            one folder per mailbox (lower-case address), made on first use
'       msgfolderroot/      the folder tree: each folder a directory named by its id, holding
'         folder.xml        <Folder DisplayName="..." FolderClass="..."/>
'         inbox/ contacts/ drafts/ <id>/
'           <id>.xml        one item: <Item Class="Contact|Message|Item" ChangeKey="n">
'                           <Subject>..</Subject><Body>..</Body>... <Attachment Id Name
'                           Kind="File">base64</Attachment> or Kind="Item" holding an <Item>
'       oof.xml             <OutOfOffice State="Disabled|number"><InternalReply/><ExternalReply/>
'       owa.xml             <OwaOptions SignatureHtml SignatureText AutoAddSignature AutoAddSignatureOnReply/>
'       rules.xml           <Rules><Rule Id DisplayName><ForwardTo>address</ForwardTo></Rule></Rules>
Imports System.IO
Imports System.Net
Imports System.Xml.Linq

Namespace Independentsoft.Exchange

    Friend Class StoreAccount
        Public Address As String
        Public User As String
        Public Password As String
        Public DisplayName As String
    End Class

    Friend NotInheritable Class Store
        Public Const RootFolderId As String = "msgfolderroot"

        Public Shared ReadOnly Property Root As String
            Get
                Dim dir As String = Environment.GetEnvironmentVariable("EXCHANGE_STANDIN_DIR")
                If String.IsNullOrEmpty(dir) Then dir = Path.Combine(Path.GetTempPath(), "exchange-standin")
                Return dir
            End Get
        End Property

        Public Shared Function StandardFolderName(folder As StandardFolder) As String
            Select Case folder
                Case StandardFolder.Contacts : Return "contacts"
                Case StandardFolder.Inbox : Return "inbox"
                Case Else : Return RootFolderId
            End Select
        End Function

        ''' <summary>The host's folder; a host without one is a server that can't be reached.</summary>
        Public Shared Function HostDir(url As String) As String
            Dim uri As Uri = Nothing
            If String.IsNullOrEmpty(url) OrElse Not Uri.TryCreate(url, UriKind.Absolute, uri) Then
                Throw New WebException("Invalid URI: """ & url & """", WebExceptionStatus.NameResolutionFailure)
            End If
            Dim dir As String = Path.Combine(Root, uri.Host.ToLowerInvariant())
            If Not Directory.Exists(dir) Then
                Throw New WebException("The remote name could not be resolved: '" & uri.Host & "'", WebExceptionStatus.NameResolutionFailure)
            End If
            Return dir
        End Function

        Public Shared Function Accounts(hostDir As String) As List(Of StoreAccount)
            Dim list As New List(Of StoreAccount)
            Dim file As String = Path.Combine(hostDir, "accounts.txt")
            If Not IO.File.Exists(file) Then Return list
            For Each line As String In IO.File.ReadAllLines(file)
                If line.Trim() = "" OrElse line.TrimStart().StartsWith("#") Then Continue For
                Dim f As String() = line.Split({";"c}, 4)
                If f.Length < 3 Then Continue For
                list.Add(New StoreAccount With {.Address = f(0).Trim(), .User = f(1).Trim(), .Password = f(2),
                                                .DisplayName = If(f.Length > 3, f(3).Trim(), f(0).Trim())})
            Next
            Return list
        End Function

        Public Shared Function FindAccount(hostDir As String, address As String) As StoreAccount
            If String.IsNullOrEmpty(address) Then Return Nothing
            Return Accounts(hostDir).FirstOrDefault(Function(a) String.Equals(a.Address, address.Trim(), StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' The account the credentials sign in to. A user name matches the account's user name
        ''' (with or without a "DOMAIN\" in front) or its address. Empty credentials are the
        ''' signed-in user's (integrated sign-in): that user name, no password.
        ''' </summary>
        Public Shared Function Authenticate(hostDir As String, url As String, credentials As ICredentials) As StoreAccount
            Dim nc As NetworkCredential = Nothing
            If credentials IsNot Nothing Then nc = credentials.GetCredential(New Uri(url), "Basic")
            Dim user As String = If(nc Is Nothing, "", If(nc.UserName, ""))
            Dim integrated As Boolean = (user = "")
            If integrated Then user = Environment.UserName
            If user.Contains("\") Then user = user.Substring(user.LastIndexOf("\") + 1)
            For Each a As StoreAccount In Accounts(hostDir)
                If String.Equals(a.User, user, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(a.Address, user, StringComparison.OrdinalIgnoreCase) Then
                    If integrated OrElse a.Password = nc.Password Then Return a
                End If
            Next
            Throw New ServiceRequestException("ErrorUnauthorized", "The remote server returned an error: (401) Unauthorized.")
        End Function

        Public Shared Function Version(hostDir As String) As ServerVersionInfo
            Dim parts As Integer() = {15, 1, 2507, 6}
            Dim file As String = Path.Combine(hostDir, "server.txt")
            If IO.File.Exists(file) Then
                Dim f As String() = IO.File.ReadAllText(file).Trim().Split("."c)
                For i As Integer = 0 To Math.Min(3, f.Length - 1)
                    Integer.TryParse(f(i), parts(i))
                Next
            End If
            Return New ServerVersionInfo With {.MajorVersion = parts(0), .MinorVersion = parts(1),
                                               .MajorBuildNumber = parts(2), .MinorBuildNumber = parts(3)}
        End Function

        ''' <summary>The latest request version the server version answers.</summary>
        Public Shared Function HighestVersion(v As ServerVersionInfo) As RequestServerVersion
            Select Case v.MajorVersion
                Case Is < 14 : Return RequestServerVersion.Exchange2007SP1
                Case 14
                    Select Case v.MinorVersion
                        Case 0 : Return RequestServerVersion.Exchange2010
                        Case 1 : Return RequestServerVersion.Exchange2010SP1
                        Case Else : Return RequestServerVersion.Exchange2010SP2
                    End Select
                Case 15
                    If v.MinorVersion > 0 Then Return RequestServerVersion.Exchange2016
                    If v.MajorBuildNumber >= 847 Then Return RequestServerVersion.Exchange2013SP1
                    Return RequestServerVersion.Exchange2013
                Case Else
                    Return RequestServerVersion.Exchange2016
            End Select
        End Function

        ''' <summary>The mailbox's folder with its standard folders; the address must be an account.</summary>
        Public Shared Function MailboxDir(hostDir As String, address As String) As String
            If FindAccount(hostDir, address) Is Nothing Then
                Throw New ServiceRequestException("ErrorNonExistentMailbox", "The SMTP address has no mailbox associated with it: " & address)
            End If
            Dim dir As String = Path.Combine(hostDir, address.Trim().ToLowerInvariant())
            Dim root As String = Path.Combine(dir, RootFolderId)
            EnsureFolder(root, "Top of Information Store", "")
            EnsureFolder(Path.Combine(root, "inbox"), "Inbox", FolderClass.MailFolder)
            EnsureFolder(Path.Combine(root, "contacts"), "Contacts", "IPF.Contact")
            EnsureFolder(Path.Combine(root, "drafts"), "Drafts", FolderClass.MailFolder)
            Return dir
        End Function

        Private Shared Sub EnsureFolder(dir As String, displayName As String, folderClass As String)
            If File.Exists(Path.Combine(dir, "folder.xml")) Then Exit Sub
            Directory.CreateDirectory(dir)
            WriteFolder(dir, displayName, folderClass)
        End Sub

        Public Shared Sub WriteFolder(dir As String, displayName As String, folderClass As String)
            Call New XElement("Folder", New XAttribute("DisplayName", displayName),
                              New XAttribute("FolderClass", folderClass)).Save(Path.Combine(dir, "folder.xml"))
        End Sub

        Public Shared Function ReadFolder(dir As String, address As String) As Folder
            Dim x As XElement = XElement.Load(Path.Combine(dir, "folder.xml"))
            Return New Folder(CStr(x.Attribute("DisplayName"))) With {
                .ClassName = CStr(x.Attribute("FolderClass")), .Id = New FolderId(Path.GetFileName(dir), address)}
        End Function

        Public Shared Function FolderDir(mailboxDir As String, folderId As String) As String
            Dim root As String = Path.Combine(mailboxDir, RootFolderId)
            If String.Equals(folderId, RootFolderId, StringComparison.OrdinalIgnoreCase) Then Return root
            Dim found As String() = Directory.GetDirectories(root, folderId, SearchOption.AllDirectories)
            If found.Length = 0 Then Throw New ServiceRequestException("ErrorFolderNotFound", "The specified folder could not be found in the store.")
            Return found(0)
        End Function

        Public Shared Function ItemFile(mailboxDir As String, itemId As String) As String
            Dim found As String() = Directory.GetFiles(Path.Combine(mailboxDir, RootFolderId), itemId & ".xml", SearchOption.AllDirectories)
            If String.IsNullOrEmpty(itemId) OrElse found.Length = 0 Then
                Throw New ServiceRequestException("ErrorItemNotFound", "The specified object was not found in the store.")
            End If
            Return found(0)
        End Function

        ''' <summary>The item files of one folder.</summary>
        Public Shared Function ItemFiles(folderDir As String) As IEnumerable(Of String)
            Return Directory.GetFiles(folderDir, "*.xml").
                Where(Function(f) Not Path.GetFileName(f).Equals("folder.xml", StringComparison.OrdinalIgnoreCase))
        End Function

        Public Shared Function NewId() As String
            Return Guid.NewGuid().ToString("N")
        End Function

        ''' <summary>Bumps the stored change key of an item and returns the new one.</summary>
        Public Shared Function Touch(x As XElement) As String
            Dim n As Integer = 0
            Integer.TryParse(CStr(x.Attribute("ChangeKey")), n)
            x.SetAttributeValue("ChangeKey", (n + 1).ToString())
            Return (n + 1).ToString()
        End Function
    End Class

End Namespace
