' Stand-in for the Independentsoft.Exchange library: the data types of the Exchange Web
' Services client (folders, items, ids, property paths, restrictions, responses, enums).
Imports System.Globalization
Imports System.Xml.Linq

Namespace Independentsoft.Exchange

    ' Numbered in the library's order (Exchange2007 = 0 is not used by the callers), since
    ' callers cast an Integer setting to it.
    Public Enum RequestServerVersion
        Exchange2007SP1 = 1
        Exchange2010 = 2
        Exchange2010SP1 = 3
        Exchange2010SP2 = 4
        Exchange2013 = 5
        Exchange2013SP1 = 6
        Exchange2016 = 7
    End Enum

    ''' <summary>
    ''' Only three folders are defined here, while Exchange Web Services also names folders such as
    ''' Calendar, SentItems, DeletedItems and Drafts.
    ''' </summary>
    Public Enum StandardFolder
        MailboxRoot
        Contacts
        Inbox
    End Enum

    ''' <summary>
    ''' Only Prefixed is defined, while Exchange Web Services also has FullString, Substring,
    ''' PrefixOnWords and ExactPhrase.
    ''' </summary>
    Public Enum ContainmentMode
        Prefixed
    End Enum

    ''' <summary>
    ''' Only IgnoreCase is defined, while Exchange Web Services also has Exact,
    ''' IgnoreNonSpacingCharacters and Loose comparisons.
    ''' </summary>
    Public Enum ContainmentComparison
        IgnoreCase
    End Enum

    Public Enum IndexBasePoint
        Beginning
    End Enum

    ''' <summary>
    ''' Only HardDelete is defined, while Exchange Web Services also has SoftDelete and
    ''' MoveToDeletedItems.
    ''' </summary>
    Public Enum DeleteType
        HardDelete
    End Enum

    Public Enum FileAsMapping
        LastSpaceFirst
    End Enum

    ''' <summary>
    ''' Only Text is defined, while Exchange Web Services also has an HTML body type.
    ''' </summary>
    Public Enum BodyType
        Text
    End Enum

    Public Enum ResolveNamesSearchScope
        ActiveDirectory
    End Enum

    Public Enum OutOfOfficeState
        Disabled
    End Enum

    Public Enum MailboxSearchLocation
        PrimaryOnly
    End Enum

    Public Class ServiceRequestException
        Inherits Exception

        Private ReadOnly _xml As String

        Friend Sub New(code As String, message As String)
            MyBase.New(message)
            _xml = New XElement("ResponseMessage", New XAttribute("ResponseClass", "Error"),
                                New XElement("MessageText", message),
                                New XElement("ResponseCode", code)).ToString()
        End Sub

        Public ReadOnly Property XmlMessage As String
            Get
                Return _xml
            End Get
        End Property
    End Class

    Public Class Mailbox
        Private ReadOnly _name As String
        Private ReadOnly _address As String

        Public Sub New(emailAddress As String)
            _address = emailAddress
        End Sub

        Friend Sub New(name As String, emailAddress As String)
            _name = name
            _address = emailAddress
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property EmailAddress As String
            Get
                Return _address
            End Get
        End Property

        Public Overrides Function ToString() As String
            If String.IsNullOrEmpty(_name) Then Return _address
            Return _name & " <" & _address & ">"
        End Function
    End Class

    Public Class Identity
        Friend ReadOnly Address As String

        Public Sub New(mailbox As String)
            Address = mailbox
        End Sub
    End Class

    Public Class FolderId
        Private ReadOnly _id As String
        Friend ReadOnly Address As String

        Friend Sub New(id As String, address As String)
            _id = id
            Me.Address = address
        End Sub

        Public ReadOnly Property Id As String
            Get
                Return _id
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return _id
        End Function
    End Class

    Public Class StandardFolderId
        Inherits FolderId

        Public Sub New(folder As StandardFolder, mailbox As Mailbox)
            MyBase.New(Store.StandardFolderName(folder), If(mailbox Is Nothing, Nothing, mailbox.EmailAddress))
        End Sub
    End Class

    Public Class Folder
        Private _displayName As String
        Friend ClassName As String = FolderClass.MailFolder
        Friend Id As FolderId

        Public Sub New(displayName As String)
            _displayName = displayName
        End Sub

        Public ReadOnly Property DisplayName As String
            Get
                Return _displayName
            End Get
        End Property

        Public ReadOnly Property FolderId As FolderId
            Get
                Return Id
            End Get
        End Property
    End Class

    Public NotInheritable Class FolderClass
        ''' <summary>
        ''' Only the mail folder class is defined here, while Exchange also uses classes such as
        ''' IPF.Contact and IPF.Appointment for other folder kinds.
        ''' </summary>
        Public Const MailFolder As String = "IPF.Note"
    End Class

    Public Class ItemId
        Private ReadOnly _id As String
        Friend ReadOnly Address As String

        Friend Sub New(id As String, address As String, changeKey As String)
            _id = id
            Me.Address = address
            Me.ChangeKey = changeKey
        End Sub

        Public ReadOnly Property Id As String
            Get
                Return _id
            End Get
        End Property

        Public Property ChangeKey As String

        Public Overrides Function ToString() As String
            Return _id
        End Function
    End Class

    Public Class AttachmentId
        Friend ReadOnly Id As String
        Friend ReadOnly RootItem As ItemId

        Friend Sub New(id As String, rootItem As ItemId)
            Me.Id = id
            Me.RootItem = rootItem
        End Sub

        Public ReadOnly Property RootItemChangeKey As String
            Get
                Return RootItem.ChangeKey
            End Get
        End Property
    End Class

    Public Class AttachmentInfo
        Private ReadOnly _id As AttachmentId

        Friend Sub New(id As AttachmentId)
            _id = id
        End Sub

        Public ReadOnly Property Id As AttachmentId
            Get
                Return _id
            End Get
        End Property
    End Class

    Public Class Attachment
        Friend _name As String

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
    End Class

    Public Class FileAttachment
        Inherits Attachment

        Friend _content As Byte()

        Public Sub New(filePath As String)
            _name = IO.Path.GetFileName(filePath)
            _content = IO.File.ReadAllBytes(filePath)
        End Sub

        Friend Sub New(name As String, content As Byte())
            _name = name
            _content = content
        End Sub

        Public ReadOnly Property Content As Byte()
            Get
                Return _content
            End Get
        End Property
    End Class

    Public Class ItemAttachment
        Inherits Attachment

        Private ReadOnly _item As Item

        Friend Sub New(name As String, item As Item)
            _name = name
            _item = item
        End Sub

        Public ReadOnly Property Item As Item
            Get
                Return _item
            End Get
        End Property
    End Class

    Public Class Body
        Friend ReadOnly Text As String

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        Public Property Type As BodyType
    End Class

    Public Class PropertyPath
        Friend ReadOnly Name As String

        Friend Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public NotInheritable Class ItemPropertyPath
        Public Shared ReadOnly Subject As New PropertyPath("Subject")
        Public Shared ReadOnly BodyPlainText As New PropertyPath("Body")
    End Class

    Public NotInheritable Class FolderPropertyPath
        Public Shared ReadOnly FolderClass As New PropertyPath("FolderClass")
    End Class

    Public NotInheritable Class MessagePropertyPath
        ''' <summary>
        ''' This list covers only four message properties, whereas Exchange messages also carry
        ''' properties such as From, CcRecipients and sent time.
        ''' </summary>
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath) From {
            ItemPropertyPath.Subject, ItemPropertyPath.BodyPlainText, New PropertyPath("ToRecipients"), New PropertyPath("ReceivedTime")}
    End Class

    Public NotInheritable Class AppointmentPropertyPath
        ''' <summary>
        ''' Only subject and body are listed for appointments, whereas Exchange appointments also
        ''' carry properties such as Start, End and Location.
        ''' </summary>
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath) From {
            ItemPropertyPath.Subject, ItemPropertyPath.BodyPlainText}
    End Class

    Public NotInheritable Class ContactPropertyPath
        Public Shared ReadOnly Email1Address As New PropertyPath("Email1Address")
        Public Shared ReadOnly AssistantName As New PropertyPath("AssistantName")
        Public Shared ReadOnly GivenName As New PropertyPath("GivenName")
        Public Shared ReadOnly Surname As New PropertyPath("Surname")
        Public Shared ReadOnly CompanyName As New PropertyPath("CompanyName")
        Public Shared ReadOnly BusinessPhone As New PropertyPath("BusinessPhone")
        Public Shared ReadOnly Email1DisplayName As New PropertyPath("Email1DisplayName")
        Public Shared ReadOnly Email1DisplayAs As New PropertyPath("Email1DisplayAs")
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath) From {
            ItemPropertyPath.Subject, ItemPropertyPath.BodyPlainText, Email1Address, AssistantName, GivenName,
            Surname, CompanyName, BusinessPhone, Email1DisplayName, Email1DisplayAs}
    End Class

    Public Class [Property]
        Friend ReadOnly Path As PropertyPath
        Friend ReadOnly Value As String

        Public Sub New(path As PropertyPath, value As String)
            Me.Path = path
            Me.Value = value
        End Sub
    End Class

    Public MustInherit Class Restriction
        Friend MustOverride Function Matches(values As IDictionary(Of String, String)) As Boolean

        Friend Shared Function ValueOf(values As IDictionary(Of String, String), path As PropertyPath) As String
            Dim v As String = Nothing
            values.TryGetValue(path.Name, v)
            Return v
        End Function
    End Class

    Public Class IsEqualTo
        Inherits Restriction

        Private ReadOnly _path As PropertyPath
        Private ReadOnly _value As String

        Public Sub New(path As PropertyPath, value As String)
            _path = path
            _value = value
        End Sub

        Friend Overrides Function Matches(values As IDictionary(Of String, String)) As Boolean
            Return String.Equals(ValueOf(values, _path), _value, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    Public Class Contains
        Inherits Restriction

        Private ReadOnly _path As PropertyPath
        Private ReadOnly _value As String
        Private ReadOnly _mode As ContainmentMode
        Private ReadOnly _comparison As ContainmentComparison

        Public Sub New(path As PropertyPath, value As String, mode As ContainmentMode, comparison As ContainmentComparison)
            _path = path
            _value = value
            _mode = mode
            _comparison = comparison
        End Sub

        ''' <summary>
        ''' The stored mode and comparison are never read, so every Contains is matched as a
        ''' case-insensitive prefix; in Exchange Web Services, FullString or Substring modes and an
        ''' Exact comparison would match differently.
        ''' </summary>
        Friend Overrides Function Matches(values As IDictionary(Of String, String)) As Boolean
            Dim v As String = ValueOf(values, _path)
            If v Is Nothing OrElse _value Is Nothing Then Return False
            ' Prefixed: the property starts with the value; IgnoreCase: letter case does not count.
            Return v.StartsWith(_value, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    Public Class IndexedPageView
        Friend ReadOnly Offset As Integer
        Friend ReadOnly BasePoint As IndexBasePoint
        Friend ReadOnly MaxEntries As Integer

        Public Sub New(offset As Integer, basePoint As IndexBasePoint, maxEntriesReturned As Integer)
            Me.Offset = offset
            Me.BasePoint = basePoint
            MaxEntries = maxEntriesReturned
        End Sub
    End Class

    ''' <summary>An item of a folder; its properties are kept by name as the store holds them.</summary>
    Public Class Item
        Friend ReadOnly Props As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Friend _itemId As ItemId
        Friend _body As Body
        Friend ReadOnly _attachments As New List(Of AttachmentInfo)

        Public ReadOnly Property ItemId As ItemId
            Get
                Return _itemId
            End Get
        End Property

        Public Property Subject As String
            Get
                Return GetProp("Subject")
            End Get
            Set(value As String)
                Props("Subject") = value
            End Set
        End Property

        Public Property Body As Body
            Get
                Return _body
            End Get
            Set(value As Body)
                _body = value
            End Set
        End Property

        Public ReadOnly Property BodyPlainText As String
            Get
                If _body Is Nothing Then Return Nothing
                Return _body.Text
            End Get
        End Property

        Public Overridable ReadOnly Property DisplayName As String
            Get
                Return GetProp("DisplayName")
            End Get
        End Property

        Public ReadOnly Property Attachments As IList(Of AttachmentInfo)
            Get
                Return _attachments
            End Get
        End Property

        Friend Function GetProp(name As String) As String
            Dim v As String = Nothing
            Props.TryGetValue(name, v)
            Return v
        End Function

        ''' <summary>The values a restriction sees, with the body and the display name.</summary>
        Friend Function Values() As IDictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)(Props, StringComparer.OrdinalIgnoreCase)
            d("Body") = BodyPlainText
            d("DisplayName") = DisplayName
            Return d
        End Function

        Friend Overridable Sub WriteProps()
            If _body IsNot Nothing Then Props("Body") = _body.Text
        End Sub

        Friend Overridable Sub ReadProps()
            If Props.ContainsKey("Body") Then _body = New Body(Props("Body"))
        End Sub

        Friend Function ToXml(changeKey As String) As XElement
            WriteProps()
            Dim x As New XElement("Item", New XAttribute("Class", Me.GetType().Name), New XAttribute("ChangeKey", changeKey))
            For Each p In Props
                If p.Value IsNot Nothing Then x.Add(New XElement(p.Key, p.Value))
            Next
            Return x
        End Function

        Friend Shared Function FromXml(x As XElement, id As ItemId) As Item
            Dim it As Item
            Select Case CStr(x.Attribute("Class"))
                Case "Contact" : it = New Contact()
                Case "Message" : it = New Message()
                Case Else : it = New Item()
            End Select
            For Each e As XElement In x.Elements()
                If e.Name.LocalName <> "Attachment" Then it.Props(e.Name.LocalName) = e.Value
            Next
            it.ReadProps()
            If id IsNot Nothing Then
                it._itemId = New ItemId(id.Id, id.Address, CStr(x.Attribute("ChangeKey")))
                For Each a As XElement In x.Elements("Attachment")
                    it._attachments.Add(New AttachmentInfo(New AttachmentId(CStr(a.Attribute("Id")), it._itemId)))
                Next
            End If
            Return it
        End Function
    End Class

    Public Class Message
        Inherits Item

        Private ReadOnly _to As New List(Of Mailbox)

        Public ReadOnly Property ReceivedTime As Date
            Get
                Return ParseDate(GetProp("ReceivedTime"))
            End Get
        End Property

        Public ReadOnly Property ToRecipients As IList(Of Mailbox)
            Get
                Return _to
            End Get
        End Property

        Friend Overrides Sub WriteProps()
            MyBase.WriteProps()
            Props("ToRecipients") = String.Join(";", _to.Select(Function(m) m.EmailAddress))
        End Sub

        Friend Overrides Sub ReadProps()
            MyBase.ReadProps()
            For Each a As String In If(GetProp("ToRecipients"), "").Split(";"c)
                If a <> "" Then _to.Add(New Mailbox(a))
            Next
        End Sub

        Friend Shared Function ParseDate(s As String) As Date
            If String.IsNullOrEmpty(s) Then Return Date.MinValue
            Return Date.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind).ToLocalTime()
        End Function
    End Class

    Public Class Contact
        Inherits Item

        Public Property GivenName As String
            Get
                Return GetProp("GivenName")
            End Get
            Set(value As String)
                Props("GivenName") = value
            End Set
        End Property

        Public Property Surname As String
            Get
                Return GetProp("Surname")
            End Get
            Set(value As String)
                Props("Surname") = value
            End Set
        End Property

        Public Property Email1Address As String
            Get
                Return GetProp("Email1Address")
            End Get
            Set(value As String)
                Props("Email1Address") = value
            End Set
        End Property

        Public Property Email1DisplayName As String
            Get
                Return GetProp("Email1DisplayName")
            End Get
            Set(value As String)
                Props("Email1DisplayName") = value
            End Set
        End Property

        Public Property Email1DisplayAs As String
            Get
                Return GetProp("Email1DisplayAs")
            End Get
            Set(value As String)
                Props("Email1DisplayAs") = value
            End Set
        End Property

        Public WriteOnly Property Email1Type As String
            Set(value As String)
                Props("Email1Type") = value
            End Set
        End Property

        Public Property AssistantName As String
            Get
                Return GetProp("AssistantName")
            End Get
            Set(value As String)
                Props("AssistantName") = value
            End Set
        End Property

        Public Property CompanyName As String
            Get
                Return GetProp("CompanyName")
            End Get
            Set(value As String)
                Props("CompanyName") = value
            End Set
        End Property

        Public Property BusinessPhone As String
            Get
                Return GetProp("BusinessPhone")
            End Get
            Set(value As String)
                Props("BusinessPhone") = value
            End Set
        End Property

        Public ReadOnly Property BusinessAddress As String
            Get
                Return GetProp("BusinessAddress")
            End Get
        End Property

        Public WriteOnly Property FileAsMapping As FileAsMapping
            Set(value As FileAsMapping)
                Props("FileAsMapping") = value.ToString()
            End Set
        End Property

        ''' <summary>The stored display name, else given name and surname.</summary>
        Public Overrides ReadOnly Property DisplayName As String
            Get
                Dim d As String = GetProp("DisplayName")
                If Not String.IsNullOrEmpty(d) Then Return d
                Return (GivenName & " " & Surname).Trim()
            End Get
        End Property
    End Class

    Public Class ServerVersionInfo
        Public Property MajorVersion As Integer
        Public Property MinorVersion As Integer
        Public Property MajorBuildNumber As Integer
        Public Property MinorBuildNumber As Integer
    End Class

    Public Class FindFolderResponse
        Private ReadOnly _version As ServerVersionInfo
        Private ReadOnly _folders As IList(Of Folder)

        Friend Sub New(version As ServerVersionInfo, folders As IList(Of Folder))
            _version = version
            _folders = folders
        End Sub

        Public ReadOnly Property ServerVersionInfo As ServerVersionInfo
            Get
                Return _version
            End Get
        End Property

        Public ReadOnly Property Folders As IList(Of Folder)
            Get
                Return _folders
            End Get
        End Property
    End Class

    Public Class FindItemResponse
        Private ReadOnly _items As IList(Of Item)
        Private ReadOnly _offset As Integer
        Private ReadOnly _total As Integer

        Friend Sub New(items As IList(Of Item), offset As Integer, total As Integer)
            _items = items
            _offset = offset
            _total = total
        End Sub

        Public ReadOnly Property Items As IList(Of Item)
            Get
                Return _items
            End Get
        End Property

        Public ReadOnly Property IndexedPagingOffset As Integer
            Get
                Return _offset
            End Get
        End Property

        Public ReadOnly Property TotalItemsInView As Integer
            Get
                Return _total
            End Get
        End Property
    End Class

    Public Class MoveItemResponse
        Private ReadOnly _items As IList(Of Item)

        Friend Sub New(items As IList(Of Item))
            _items = items
        End Sub

        Public ReadOnly Property Items As IList(Of Item)
            Get
                Return _items
            End Get
        End Property
    End Class

    Public Class Resolution
        Private ReadOnly _mailbox As Mailbox
        Private ReadOnly _contact As Contact

        Friend Sub New(mailbox As Mailbox, contact As Contact)
            _mailbox = mailbox
            _contact = contact
        End Sub

        Public ReadOnly Property Mailbox As Mailbox
            Get
                Return _mailbox
            End Get
        End Property

        Public ReadOnly Property Contact As Contact
            Get
                Return _contact
            End Get
        End Property
    End Class

    Public Class ResolveNamesResponse
        Private ReadOnly _resolutions As IList(Of Resolution)

        Friend Sub New(resolutions As IList(Of Resolution))
            _resolutions = resolutions
        End Sub

        Public ReadOnly Property Resolutions As IList(Of Resolution)
            Get
                Return _resolutions
            End Get
        End Property
    End Class

    Public Class ReplyBody
        Private ReadOnly _message As String

        Public Sub New(message As String)
            _message = message
        End Sub

        Public ReadOnly Property Message As String
            Get
                Return _message
            End Get
        End Property
    End Class

    Public Class OutOfOffice
        Friend _state As OutOfOfficeState

        Public ReadOnly Property State As OutOfOfficeState
            Get
                Return _state
            End Get
        End Property

        Public Property InternalReply As ReplyBody
        Public Property ExternalReply As ReplyBody
    End Class

    Public Class OutOfOfficeResponse
        Private ReadOnly _oof As OutOfOffice

        Friend Sub New(oof As OutOfOffice)
            _oof = oof
        End Sub

        Public ReadOnly Property OutOfOffice As OutOfOffice
            Get
                Return _oof
            End Get
        End Property
    End Class

    ''' <summary>The web mail (OWA) signature options of a mailbox.</summary>
    Public Class OwaOptions
        Public Property SignatureHtml As String
        Public Property SignatureText As String
        Public Property AutoAddSignature As Boolean
        Public Property AutoAddSignatureOnReply As Boolean
    End Class

    Public Class RuleActions
        Private ReadOnly _forward As New List(Of Mailbox)

        Public ReadOnly Property ForwardToRecipients As IList(Of Mailbox)
            Get
                Return _forward
            End Get
        End Property
    End Class

    Public Class Rule
        Friend _id As String
        Friend _displayName As String
        Private ReadOnly _actions As New RuleActions()

        Public ReadOnly Property Id As String
            Get
                Return _id
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return _displayName
            End Get
        End Property

        Public ReadOnly Property Actions As RuleActions
            Get
                Return _actions
            End Get
        End Property
    End Class

    Public Class GetRulesResponse
        Private ReadOnly _rules As IList(Of Rule)

        Friend Sub New(rules As IList(Of Rule))
            _rules = rules
        End Sub

        Public ReadOnly Property Rules As IList(Of Rule)
            Get
                Return _rules
            End Get
        End Property
    End Class

    Public Class SearchableMailbox
        Private ReadOnly _displayName As String
        Private ReadOnly _address As String

        Friend Sub New(displayName As String, address As String)
            _displayName = displayName
            _address = address
        End Sub

        Public ReadOnly Property DisplayName As String
            Get
                Return _displayName
            End Get
        End Property

        Public ReadOnly Property PrimarySmtpAddress As String
            Get
                Return _address
            End Get
        End Property

        ''' <summary>The mailbox's address: what a search scope names it by.</summary>
        Public ReadOnly Property ReferenceId As String
            Get
                Return _address
            End Get
        End Property
    End Class

    Public Class DiscoverySearchConfiguration
        Private ReadOnly _mailboxes As IList(Of SearchableMailbox)

        Friend Sub New(mailboxes As IList(Of SearchableMailbox))
            _mailboxes = mailboxes
        End Sub

        Public ReadOnly Property SearchableMailboxes As IList(Of SearchableMailbox)
            Get
                Return _mailboxes
            End Get
        End Property
    End Class

    Public Class GetDiscoverySearchConfigurationResponse
        Private ReadOnly _configs As IList(Of DiscoverySearchConfiguration)

        Friend Sub New(configs As IList(Of DiscoverySearchConfiguration))
            _configs = configs
        End Sub

        Public ReadOnly Property DiscoverySearchConfigurations As IList(Of DiscoverySearchConfiguration)
            Get
                Return _configs
            End Get
        End Property
    End Class

    Public Class MailboxSearchScope
        Friend ReadOnly ReferenceId As String
        Friend ReadOnly Location As MailboxSearchLocation

        Public Sub New(referenceId As String, location As MailboxSearchLocation)
            Me.ReferenceId = referenceId
            Me.Location = location
        End Sub
    End Class

    Public Class MailboxQuery
        Friend ReadOnly Query As String
        Friend ReadOnly Scopes As IList(Of MailboxSearchScope)

        Public Sub New(query As String, scopes As IList(Of MailboxSearchScope))
            Me.Query = query
            Me.Scopes = scopes
        End Sub
    End Class

    Public Class PreviewItem
        Friend _subject As String
        Friend _sender As Mailbox
        Friend _sentTime As Date
        Friend _preview As String

        Public ReadOnly Property Subject As String
            Get
                Return _subject
            End Get
        End Property

        Public ReadOnly Property Sender As Mailbox
            Get
                Return _sender
            End Get
        End Property

        Public ReadOnly Property SentTime As Date
            Get
                Return _sentTime
            End Get
        End Property

        Public ReadOnly Property Preview As String
            Get
                Return _preview
            End Get
        End Property
    End Class

    Public Class SearchMailboxesResponse
        Private ReadOnly _items As IList(Of PreviewItem)

        Friend Sub New(items As IList(Of PreviewItem))
            _items = items
        End Sub

        Public ReadOnly Property ItemCount As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public ReadOnly Property Items As IList(Of PreviewItem)
            Get
                Return _items
            End Get
        End Property
    End Class

End Namespace
