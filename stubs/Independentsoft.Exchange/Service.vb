' Stand-in for Independentsoft.Exchange.Service, the Exchange Web Services client: every
' request is answered from the file-backed mailbox store (Store.vb) of the URL's host.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Xml.Linq

Namespace Independentsoft.Exchange

    Public Class Service
        Private ReadOnly _url As String
        Private ReadOnly _credentials As ICredentials
        ''' <summary>
        ''' Nothing in this stub reads these headers, so no request carries them, whereas the
        ''' library sends custom headers with its HTTP requests to the server.
        ''' </summary>
        Private ReadOnly _headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private _impersonation As Identity

        Public Sub New(url As String, credentials As ICredentials)
            _url = url
            _credentials = credentials
        End Sub

        ''' <summary>
        ''' Proxy is never read here because no network request is made; the library routes its HTTP
        ''' traffic to the server through this proxy.
        ''' </summary>
        Public Property Proxy As IWebProxy
        Public Property RequestServerVersion As RequestServerVersion = RequestServerVersion.Exchange2007SP1
        ''' <summary>
        ''' KeepAlive is never read here; the library applies it to its HTTP connection.
        ''' </summary>
        Public Property KeepAlive As Boolean = True

        Public ReadOnly Property Headers As IDictionary(Of String, String)
            Get
                Return _headers
            End Get
        End Property

        Public Property ExchangeImpersonation As Identity
            Get
                Return _impersonation
            End Get
            Set(value As Identity)
                ' Impersonation here only chooses which mailbox folder is used, with no check that
                ' the signed-in account may act for that address, whereas Exchange refuses
                ' impersonation from an account that lacks the impersonation right.
                _impersonation = value
            End Set
        End Property

#Region "Connection"
        ''' <summary>Reaches the host, signs in and checks the request version; returns the host's folder.</summary>
        Private Function Connect(Optional ByRef account As StoreAccount = Nothing) As String
            Dim hostDir As String = Store.HostDir(_url)
            Dim path As String = New Uri(_url).AbsolutePath.TrimEnd("/"c)
            If Not path.EndsWith("/ews/exchange.asmx", StringComparison.OrdinalIgnoreCase) Then
                Throw New WebException("The remote server returned an error: (404) Not Found.", Nothing, WebExceptionStatus.ProtocolError, Nothing)
            End If
            account = Store.Authenticate(hostDir, _url, _credentials)
            If RequestServerVersion > Store.HighestVersion(Store.Version(hostDir)) Then
                Throw New ServiceRequestException("ErrorInvalidServerVersion", "The specified server version is invalid.")
            End If
            Return hostDir
        End Function

        ''' <summary>The folder of the mailbox acted on: the given address, else the impersonated one, else the account's own.</summary>
        Private Function MailboxDir(Optional address As String = Nothing) As String
            Dim account As StoreAccount = Nothing
            Dim hostDir As String = Connect(account)
            If String.IsNullOrEmpty(address) Then address = ActingAddress(account)
            Return Store.MailboxDir(hostDir, address)
        End Function

        Private Function ActingAddress(account As StoreAccount) As String
            If _impersonation IsNot Nothing AndAlso Not String.IsNullOrEmpty(_impersonation.Address) Then Return _impersonation.Address
            Return account.Address
        End Function

        Private Function AddressOf_(dir As String) As String
            Return Path.GetFileName(dir)
        End Function
#End Region

#Region "Folders"
        Public Function FindFolder(parentFolder As StandardFolder) As FindFolderResponse
            Return FindFolder(parentFolder, Nothing)
        End Function

        Public Function FindFolder(parentFolder As StandardFolder, restriction As Restriction) As FindFolderResponse
            Dim mbx As String = MailboxDir()
            Dim parent As String = Store.FolderDir(mbx, Store.StandardFolderName(parentFolder))
            Dim folders As New List(Of Folder)
            For Each d As String In Directory.GetDirectories(parent)
                If Not File.Exists(Path.Combine(d, "folder.xml")) Then Continue For
                Dim f As Folder = Store.ReadFolder(d, AddressOf_(mbx))
                Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"DisplayName", f.DisplayName}, {"FolderClass", f.ClassName}}
                If restriction Is Nothing OrElse restriction.Matches(values) Then folders.Add(f)
            Next
            Return New FindFolderResponse(Store.Version(Path.GetDirectoryName(mbx)), folders.OrderBy(Function(f) f.DisplayName).ToList())
        End Function

        Public Function CreateFolder(folder As Folder, parentFolder As StandardFolder) As FolderId
            Dim mbx As String = MailboxDir()
            Dim parent As String = Store.FolderDir(mbx, Store.StandardFolderName(parentFolder))
            For Each d As String In Directory.GetDirectories(parent)
                If File.Exists(Path.Combine(d, "folder.xml")) AndAlso
                   String.Equals(Store.ReadFolder(d, Nothing).DisplayName, folder.DisplayName, StringComparison.OrdinalIgnoreCase) Then
                    Throw New ServiceRequestException("ErrorFolderExists", "A folder with the specified name already exists.")
                End If
            Next
            Dim dir As String = Path.Combine(parent, Store.NewId())
            Directory.CreateDirectory(dir)
            Store.WriteFolder(dir, folder.DisplayName, folder.ClassName)
            folder.Id = New FolderId(Path.GetFileName(dir), AddressOf_(mbx))
            Return folder.Id
        End Function
#End Region

#Region "Items"
        ''' <summary>
        ''' propertyPaths is ignored, so every stored property of each item is returned, whereas an
        ''' EWS FindItem request returns only the requested properties.
        ''' </summary>
        Public Function FindItem(folderId As FolderId, propertyPaths As IList(Of PropertyPath), restriction As Restriction, view As IndexedPageView) As FindItemResponse
            Dim mbx As String = MailboxDir(folderId.Address)
            Dim address As String = AddressOf_(mbx)
            Dim items As New List(Of Item)
            For Each f As String In Store.ItemFiles(Store.FolderDir(mbx, folderId.Id))
                Dim it As Item = Item.FromXml(XElement.Load(f), New ItemId(Path.GetFileNameWithoutExtension(f), address, Nothing))
                If restriction Is Nothing OrElse restriction.Matches(it.Values()) Then items.Add(it)
            Next
            items = items.OrderBy(Function(i) i.GetProp("DateTimeCreated")).ThenBy(Function(i) i.ItemId.Id).ToList()
            Dim offset As Integer = 0
            Dim page As List(Of Item) = items
            If view IsNot Nothing Then
                offset = Math.Max(0, view.Offset)
                page = items.Skip(offset).Take(If(view.MaxEntries > 0, view.MaxEntries, Integer.MaxValue)).ToList()
            End If
            Return New FindItemResponse(page, offset + page.Count, items.Count)
        End Function

        Public Function FindItem(folderId As FolderId, propertyPaths As IList(Of PropertyPath), restriction As Restriction) As FindItemResponse
            Return FindItem(folderId, propertyPaths, restriction, Nothing)
        End Function

        Public Function FindItem(folderId As FolderId, propertyPaths As IList(Of PropertyPath), view As IndexedPageView) As FindItemResponse
            Return FindItem(folderId, propertyPaths, Nothing, view)
        End Function

        Public Function FindItem(folder As StandardFolder, propertyPaths As IList(Of PropertyPath), restriction As Restriction) As FindItemResponse
            Return FindItem(New FolderId(Store.StandardFolderName(folder), Nothing), propertyPaths, restriction, Nothing)
        End Function

        Private Function LoadItem(itemId As ItemId) As Item
            Dim mbx As String = MailboxDir(itemId.Address)
            Dim f As String = Store.ItemFile(mbx, itemId.Id)
            Return Item.FromXml(XElement.Load(f), New ItemId(itemId.Id, AddressOf_(mbx), Nothing))
        End Function

        Public Function GetContact(itemId As ItemId) As Contact
            Dim it As Contact = TryCast(LoadItem(itemId), Contact)
            If it Is Nothing Then Throw New ServiceRequestException("ErrorItemNotFound", "The specified item is not a contact.")
            Return it
        End Function

        Public Function GetMessage(itemId As ItemId) As Message
            Dim it As Message = TryCast(LoadItem(itemId), Message)
            If it Is Nothing Then Throw New ServiceRequestException("ErrorItemNotFound", "The specified item is not a message.")
            Return it
        End Function

        ''' <summary>Saves a new item; without a folder, contacts go to Contacts and others to Drafts.</summary>
        Public Function CreateItem(item As Item, folderId As FolderId) As ItemId
            Dim account As StoreAccount = Nothing
            Connect(account)
            Dim mbx As String = MailboxDir(If(folderId Is Nothing, Nothing, folderId.Address))
            Dim folder As String
            If folderId IsNot Nothing Then
                folder = folderId.Id
            Else
                folder = If(TypeOf item Is Contact, "contacts", "drafts")
            End If
            Dim dir As String = Store.FolderDir(mbx, folder)
            Dim now As String = Date.UtcNow.ToString("o", CultureInfo.InvariantCulture)
            item.Props("DateTimeCreated") = now
            If TypeOf item Is Message Then
                If item.GetProp("ReceivedTime") Is Nothing Then item.Props("ReceivedTime") = now
                If item.GetProp("From") Is Nothing Then item.Props("From") = ActingAddress(account)
            End If
            Dim id As String = Store.NewId()
            item.ToXml("1").Save(Path.Combine(dir, id & ".xml"))
            item._itemId = New ItemId(id, AddressOf_(mbx), "1")
            Return item._itemId
        End Function

        Public Function CreateItem(item As Item) As ItemId
            Return CreateItem(item, Nothing)
        End Function

        Public Function UpdateItem(itemId As ItemId, [property] As [Property]) As ItemId
            Dim mbx As String = MailboxDir(itemId.Address)
            Dim f As String = Store.ItemFile(mbx, itemId.Id)
            Dim x As XElement = XElement.Load(f)
            x.SetElementValue([property].Path.Name, [property].Value)
            Dim key As String = Store.Touch(x)
            x.Save(f)
            Return New ItemId(itemId.Id, AddressOf_(mbx), key)
        End Function

        Public Function MoveItem(itemId As ItemId, folderId As FolderId) As MoveItemResponse
            Dim f As String = Store.ItemFile(MailboxDir(itemId.Address), itemId.Id)
            Dim targetMbx As String = MailboxDir(folderId.Address)
            Dim target As String = Store.FolderDir(targetMbx, folderId.Id)
            Dim newId As String = Store.NewId()
            Dim x As XElement = XElement.Load(f)
            Dim key As String = Store.Touch(x)
            x.Save(Path.Combine(target, newId & ".xml"))
            File.Delete(f)
            Dim moved As Item = Item.FromXml(x, New ItemId(newId, AddressOf_(targetMbx), key))
            Return New MoveItemResponse(New List(Of Item) From {moved})
        End Function

        Public Function DeleteItem(itemId As ItemId, deleteType As DeleteType) As Boolean
            ' deleteType is ignored and the item file is removed for good, whereas in EWS the
            ' MoveToDeletedItems type moves the item to Deleted Items instead of destroying it.
            Dim mbx As String = MailboxDir(itemId.Address)
            File.Delete(Store.ItemFile(mbx, itemId.Id))
            Return True
        End Function
#End Region

#Region "Attachments"
        Public Function CreateAttachment(attachment As Attachment, parentItemId As ItemId) As AttachmentId
            Dim mbx As String = MailboxDir(parentItemId.Address)
            Dim f As String = Store.ItemFile(mbx, parentItemId.Id)
            Dim x As XElement = XElement.Load(f)
            Dim id As String = Store.NewId()
            Dim a As New XElement("Attachment", New XAttribute("Id", id), New XAttribute("Name", If(attachment.Name, "")))
            If TypeOf attachment Is ItemAttachment Then
                a.SetAttributeValue("Kind", "Item")
                a.Add(CType(attachment, ItemAttachment).Item.ToXml("1"))
            Else
                a.SetAttributeValue("Kind", "File")
                a.Value = Convert.ToBase64String(If(CType(attachment, FileAttachment).Content, New Byte() {}))
            End If
            x.Add(a)
            Dim key As String = Store.Touch(x)
            x.Save(f)
            Return New AttachmentId(id, New ItemId(parentItemId.Id, AddressOf_(mbx), key))
        End Function

        Public Function GetAttachment(attachmentId As AttachmentId) As Attachment
            Dim mbx As String = MailboxDir(attachmentId.RootItem.Address)
            Dim x As XElement = XElement.Load(Store.ItemFile(mbx, attachmentId.RootItem.Id))
            Dim a As XElement = x.Elements("Attachment").FirstOrDefault(Function(e) CStr(e.Attribute("Id")) = attachmentId.Id)
            If a Is Nothing Then Throw New ServiceRequestException("ErrorItemNotFound", "The specified attachment was not found.")
            If CStr(a.Attribute("Kind")) = "Item" Then
                Return New ItemAttachment(CStr(a.Attribute("Name")), Item.FromXml(a.Element("Item"), Nothing))
            End If
            Return New FileAttachment(CStr(a.Attribute("Name")), Convert.FromBase64String(a.Value))
        End Function
#End Region

#Region "Names, out of office, web mail options, rules, discovery"
        ''' <summary>Accounts of the host and contacts of the mailbox whose name, a word of it, or address begins with the text.</summary>
        Public Function ResolveNames(name As String, scope As ResolveNamesSearchScope) As ResolveNamesResponse
            ' scope is ignored, so the host's accounts and the mailbox's contacts are both
            ' searched every time, whereas in EWS an ActiveDirectory scope searches only the
            ' directory and a Contacts scope only the contacts.
            Dim mbx As String = MailboxDir()
            Dim hostDir As String = Path.GetDirectoryName(mbx)
            Dim found As New List(Of Resolution)
            For Each a As StoreAccount In Store.Accounts(hostDir)
                If NameMatches(name, a.DisplayName, a.Address) Then
                    Dim c As New Contact()
                    c.Props("DisplayName") = a.DisplayName
                    c.Email1Address = a.Address
                    found.Add(New Resolution(New Mailbox(a.DisplayName, a.Address), c))
                End If
            Next
            Dim contacts As String = Store.FolderDir(mbx, "contacts")
            For Each f As String In Store.ItemFiles(contacts)
                Dim c As Contact = TryCast(Item.FromXml(XElement.Load(f), New ItemId(Path.GetFileNameWithoutExtension(f), AddressOf_(mbx), Nothing)), Contact)
                If c IsNot Nothing AndAlso NameMatches(name, c.DisplayName, c.Email1Address) Then
                    found.Add(New Resolution(New Mailbox(c.DisplayName, c.Email1Address), c))
                End If
            Next
            If found.Count = 0 Then Throw New ServiceRequestException("ErrorNameResolutionNoResults", "No results were found.")
            Return New ResolveNamesResponse(found)
        End Function

        Private Shared Function NameMatches(text As String, displayName As String, address As String) As Boolean
            If String.IsNullOrEmpty(text) Then Return False
            If address IsNot Nothing AndAlso address.StartsWith(text, StringComparison.OrdinalIgnoreCase) Then Return True
            If displayName Is Nothing Then Return False
            If displayName.StartsWith(text, StringComparison.OrdinalIgnoreCase) Then Return True
            Return displayName.Split(" "c).Any(Function(w) w.StartsWith(text, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetOutOfOffice(mailbox As String) As OutOfOfficeResponse
            If String.IsNullOrEmpty(mailbox) Then Throw New ServiceRequestException("ErrorInvalidSmtpAddress", "The out-of-office settings need a mailbox address.")
            Dim file As String = Path.Combine(MailboxDir(mailbox), "oof.xml")
            Dim oof As New OutOfOffice()
            If IO.File.Exists(file) Then
                Dim x As XElement = XElement.Load(file)
                oof._state = CType([Enum].Parse(GetType(OutOfOfficeState), If(CStr(x.Attribute("State")), "Disabled"), True), OutOfOfficeState)
                If x.Element("InternalReply") IsNot Nothing Then oof.InternalReply = New ReplyBody(x.Element("InternalReply").Value)
                If x.Element("ExternalReply") IsNot Nothing Then oof.ExternalReply = New ReplyBody(x.Element("ExternalReply").Value)
            End If
            Return New OutOfOfficeResponse(oof)
        End Function

        Public Function SetOutOfOffice(outOfOffice As OutOfOffice, mailbox As String) As Boolean
            If String.IsNullOrEmpty(mailbox) Then Throw New ServiceRequestException("ErrorInvalidSmtpAddress", "The out-of-office settings need a mailbox address.")
            Dim x As New XElement("OutOfOffice", New XAttribute("State", outOfOffice.State.ToString()))
            If outOfOffice.InternalReply IsNot Nothing Then x.Add(New XElement("InternalReply", outOfOffice.InternalReply.Message))
            If outOfOffice.ExternalReply IsNot Nothing Then x.Add(New XElement("ExternalReply", outOfOffice.ExternalReply.Message))
            x.Save(Path.Combine(MailboxDir(mailbox), "oof.xml"))
            Return True
        End Function

        ''' <summary>The web mail (OWA) signature options of a mailbox.</summary>
        Public Function GetOwaOptions(mailbox As String) As OwaOptions
            Dim file As String = Path.Combine(MailboxDir(mailbox), "owa.xml")
            Dim o As New OwaOptions()
            If IO.File.Exists(file) Then
                Dim x As XElement = XElement.Load(file)
                o.SignatureHtml = CStr(x.Attribute("SignatureHtml"))
                o.SignatureText = CStr(x.Attribute("SignatureText"))
                o.AutoAddSignature = CBool(If(CStr(x.Attribute("AutoAddSignature")), "False"))
                o.AutoAddSignatureOnReply = CBool(If(CStr(x.Attribute("AutoAddSignatureOnReply")), "False"))
            End If
            Return o
        End Function

        Public Function SetOwaOptions(options As OwaOptions, mailbox As String) As Boolean
            Call New XElement("OwaOptions",
                              New XAttribute("SignatureHtml", If(options.SignatureHtml, "")),
                              New XAttribute("SignatureText", If(options.SignatureText, "")),
                              New XAttribute("AutoAddSignature", options.AutoAddSignature),
                              New XAttribute("AutoAddSignatureOnReply", options.AutoAddSignatureOnReply)).
                Save(Path.Combine(MailboxDir(mailbox), "owa.xml"))
            Return True
        End Function

        Private Function RulesFile() As String
            Return Path.Combine(MailboxDir(), "rules.xml")
        End Function

        Public Function GetRules() As GetRulesResponse
            Dim file As String = RulesFile()
            Dim rules As New List(Of Rule)
            If IO.File.Exists(file) Then
                For Each r As XElement In XElement.Load(file).Elements("Rule")
                    Dim rule As New Rule With {._id = CStr(r.Attribute("Id")), ._displayName = CStr(r.Attribute("DisplayName"))}
                    For Each fw As XElement In r.Elements("ForwardTo")
                        rule.Actions.ForwardToRecipients.Add(New Mailbox(fw.Value))
                    Next
                    rules.Add(rule)
                Next
            End If
            Return New GetRulesResponse(rules)
        End Function

        Public Function DeleteRule(id As String) As Boolean
            Dim file As String = RulesFile()
            Dim x As XElement = If(IO.File.Exists(file), XElement.Load(file), New XElement("Rules"))
            Dim r As XElement = x.Elements("Rule").FirstOrDefault(Function(e) CStr(e.Attribute("Id")) = id)
            If r Is Nothing Then Throw New ServiceRequestException("ErrorRuleNotFound", "The rule was not found.")
            r.Remove()
            x.Save(file)
            Return True
        End Function

        ''' <summary>One search configuration holding every mailbox of the host.</summary>
        Public Function GetDiscoverySearchConfiguration(searchId As String) As GetDiscoverySearchConfigurationResponse
            ' searchId is ignored, so a single configuration covering every account of the host
            ' comes back whatever id is asked for.
            Dim hostDir As String = Connect()
            Dim mailboxes As IList(Of SearchableMailbox) = Store.Accounts(hostDir).Select(Function(a) New SearchableMailbox(a.DisplayName, a.Address)).ToList()
            Return New GetDiscoverySearchConfigurationResponse(New List(Of DiscoverySearchConfiguration) From {New DiscoverySearchConfiguration(mailboxes)})
        End Function

        ''' <summary>Items of the scoped mailboxes whose subject or body holds the query text.</summary>
        Public Function SearchMailboxes(query As MailboxQuery) As SearchMailboxesResponse
            Dim found As New List(Of PreviewItem)
            For Each scope As MailboxSearchScope In query.Scopes
                Dim mbx As String = MailboxDir(scope.ReferenceId)
                For Each f As String In Directory.GetFiles(Path.Combine(mbx, Store.RootFolderId), "*.xml", SearchOption.AllDirectories)
                    If Path.GetFileName(f).Equals("folder.xml", StringComparison.OrdinalIgnoreCase) Then Continue For
                    Dim it As Item = Item.FromXml(XElement.Load(f), Nothing)
                    Dim body As String = If(it.BodyPlainText, "")
                    If If(it.Subject, "").IndexOf(query.Query, StringComparison.OrdinalIgnoreCase) < 0 AndAlso
                       body.IndexOf(query.Query, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
                    Dim sent As String = If(it.GetProp("ReceivedTime"), it.GetProp("DateTimeCreated"))
                    found.Add(New PreviewItem With {
                        ._subject = it.Subject,
                        ._sender = New Mailbox(If(it.GetProp("From"), AddressOf_(mbx))),
                        ._sentTime = Message.ParseDate(sent),
                        ._preview = If(body.Length > 255, body.Substring(0, 255), body)})
                Next
            Next
            Return New SearchMailboxesResponse(found)
        End Function
#End Region

    End Class

End Namespace
