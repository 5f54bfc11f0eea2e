' Stand-in for Independentsoft.Exchange.Autodiscover (the Exchange autodiscover client): answers
' from the file-backed store (Store.vb) for an address that is an account of the autodiscover
' URL's host, with that same host's Exchange Web Services URL.
Imports System.Net

Namespace Independentsoft.Exchange.Autodiscover

    Public Enum UserSettingName
        ExternalEwsUrl
    End Enum

    Public Class AutodiscoverException
        Inherits Exception

        Friend Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class User
        Friend _displayName, _deploymentId, _legacyDN As String

        Public ReadOnly Property DisplayName As String
            Get
                Return _displayName
            End Get
        End Property

        Public ReadOnly Property DeploymentId As String
            Get
                Return _deploymentId
            End Get
        End Property

        Public ReadOnly Property LegacyDN As String
            Get
                Return _legacyDN
            End Get
        End Property
    End Class

    Public Class ExchangeProtocol
        Friend _server, _serverDN, _serverVersion, _activeDirectory, _mailboxDatabaseLegacyDN As String
        Friend _availabilityServiceUrl, _exchangeWebServiceUrl, _offlineAddressBookUrl, _outOfOfficeUrl, _unifiedMessagingServiceUrl As String

        Public ReadOnly Property Server As String
            Get
                Return _server
            End Get
        End Property

        Public ReadOnly Property ServerDN As String
            Get
                Return _serverDN
            End Get
        End Property

        Public ReadOnly Property ServerVersion As String
            Get
                Return _serverVersion
            End Get
        End Property

        Public ReadOnly Property ActiveDirectory As String
            Get
                Return _activeDirectory
            End Get
        End Property

        ''' <summary>The sign-in the server takes: 0, user name and password.</summary>
        Public ReadOnly Property AuthenticationPackage As Integer
            Get
                ' Always 0 here; the library takes this value from the server's autodiscover
                ' reply.
                Return 0
            End Get
        End Property

        Public ReadOnly Property MailboxDatabaseLegacyDN As String
            Get
                Return _mailboxDatabaseLegacyDN
            End Get
        End Property

        Public ReadOnly Property AvailabilityServiceUrl As String
            Get
                Return _availabilityServiceUrl
            End Get
        End Property

        Public ReadOnly Property ExchangeWebServiceUrl As String
            Get
                Return _exchangeWebServiceUrl
            End Get
        End Property

        Public ReadOnly Property OfflineAddressBookUrl As String
            Get
                Return _offlineAddressBookUrl
            End Get
        End Property

        Public ReadOnly Property OutOfOfficeUrl As String
            Get
                Return _outOfOfficeUrl
            End Get
        End Property

        Public ReadOnly Property UnifiedMessagingServiceUrl As String
            Get
                Return _unifiedMessagingServiceUrl
            End Get
        End Property
    End Class

    Public Class OutlookWebAccessUrl
        Friend _url As String
        ''' <summary>
        ''' Always just Basic here, whereas the library reports the methods listed in the server's
        ''' reply.
        ''' </summary>
        Private ReadOnly _methods As New List(Of String) From {"Basic"}

        Public ReadOnly Property Url As String
            Get
                Return _url
            End Get
        End Property

        Public ReadOnly Property AuthenticationMethods As IList(Of String)
            Get
                Return _methods
            End Get
        End Property
    End Class

    Public Class WebAccess
        Private ReadOnly _urls As New List(Of OutlookWebAccessUrl)

        Public ReadOnly Property OutlookWebAccessUrls As IList(Of OutlookWebAccessUrl)
            Get
                Return _urls
            End Get
        End Property
    End Class

    Public Class WebProtocol
        Friend _internal As WebAccess
        Friend _external As WebAccess

        Public ReadOnly Property InternalAccess As WebAccess
            Get
                Return _internal
            End Get
        End Property

        Public ReadOnly Property ExternalAccess As WebAccess
            Get
                Return _external
            End Get
        End Property
    End Class

    Public Class Account
        Friend _exchange As ExchangeProtocol
        Friend _web As WebProtocol

        Public ReadOnly Property ExchangeProtocol As ExchangeProtocol
            Get
                Return _exchange
            End Get
        End Property

        Public ReadOnly Property WebProtocol As WebProtocol
            Get
                Return _web
            End Get
        End Property
    End Class

    Public Class OutlookProvider
        Friend _user As User
        Friend _account As Account

        Public ReadOnly Property User As User
            Get
                Return _user
            End Get
        End Property

        Public ReadOnly Property Account As Account
            Get
                Return _account
            End Get
        End Property
    End Class

    Public Class UserSetting
        Private ReadOnly _value As String

        Friend Sub New(value As String)
            _value = value
        End Sub

        Public ReadOnly Property Value As String
            Get
                Return _value
            End Get
        End Property
    End Class

    Public Class UserResponse
        Private ReadOnly _settings As New Dictionary(Of UserSettingName, UserSetting)

        Friend Sub Add(name As UserSettingName, value As String)
            _settings(name) = New UserSetting(value)
        End Sub

        Public ReadOnly Property UserSettings(name As UserSettingName) As UserSetting
            Get
                Dim s As UserSetting = Nothing
                _settings.TryGetValue(name, s)
                Return s
            End Get
        End Property
    End Class

    Public Class GetUserSettingsResponse
        Private ReadOnly _responses As IList(Of UserResponse)

        Friend Sub New(responses As IList(Of UserResponse))
            _responses = responses
        End Sub

        Public ReadOnly Property UserResponses As IList(Of UserResponse)
            Get
                Return _responses
            End Get
        End Property
    End Class

    Public Class AutodiscoverService
        Private ReadOnly _url As String
        Private ReadOnly _credentials As ICredentials

        Public Sub New(url As String, credentials As ICredentials)
            _url = url
            _credentials = credentials
        End Sub

        Public Property AllowAutoRedirect As Boolean = True

        ''' <summary>Signs in to the host and finds the address among its accounts.</summary>
        Private Function Lookup(mailbox As String, ByRef hostDir As String) As StoreAccount
            hostDir = Store.HostDir(_url)
            Try
                Store.Authenticate(hostDir, _url, _credentials)
            Catch ex As ServiceRequestException
                Throw New AutodiscoverException(ex.Message)
            End Try
            Dim account As StoreAccount = Store.FindAccount(hostDir, mailbox)
            If account Is Nothing Then Throw New AutodiscoverException("The e-mail address cannot be found: " & mailbox)
            Return account
        End Function

        Private Function BaseUrl() As String
            Dim uri As New Uri(_url)
            Return uri.Scheme & "://" & uri.Authority
        End Function

        ''' <summary>
        ''' Nothing here comes from a server reply: every URL is the autodiscover URL's scheme and
        ''' host with a fixed path, the version is Store.Version of the host's folder, and
        ''' DeploymentId is the MD5 hash of the lowercased host read as a GUID, so one host always
        ''' gives the same values; the library reads all of them from the server's autodiscover
        ''' reply.
        ''' </summary>
        Public Function AutodiscoverOutlookProvider(mailbox As String) As OutlookProvider
            Dim hostDir As String = Nothing
            Dim account As StoreAccount = Lookup(mailbox, hostDir)
            Dim host As String = New Uri(_url).Host
            Dim v As ServerVersionInfo = Store.Version(hostDir)
            Dim ews As String = BaseUrl() & "/ews/Exchange.asmx"
            Dim legacyBase As String = "/o=StandIn/ou=Exchange Administrative Group"
            Dim user As New User With {
                ._displayName = account.DisplayName,
                ._deploymentId = New Guid(System.Security.Cryptography.MD5.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(host.ToLowerInvariant()))).ToString(),
                ._legacyDN = legacyBase & "/cn=Recipients/cn=" & account.User}
            Dim exchange As New ExchangeProtocol With {
                ._server = host,
                ._serverDN = legacyBase & "/cn=Configuration/cn=Servers/cn=" & host,
                ._serverVersion = String.Format("{0}.{1}.{2}.{3}", v.MajorVersion, v.MinorVersion, v.MajorBuildNumber, v.MinorBuildNumber),
                ._activeDirectory = host,
                ._mailboxDatabaseLegacyDN = legacyBase & "/cn=Configuration/cn=Servers/cn=" & host & "/cn=Microsoft Private MDB",
                ._availabilityServiceUrl = ews,
                ._exchangeWebServiceUrl = ews,
                ._offlineAddressBookUrl = BaseUrl() & "/OAB/",
                ._outOfOfficeUrl = ews,
                ._unifiedMessagingServiceUrl = BaseUrl() & "/ews/UM2007Legacy.asmx"}
            Dim owa As New OutlookWebAccessUrl With {._url = BaseUrl() & "/owa/"}
            Dim web As New WebProtocol With {._internal = New WebAccess(), ._external = New WebAccess()}
            web._internal.OutlookWebAccessUrls.Add(owa)
            web._external.OutlookWebAccessUrls.Add(owa)
            Return New OutlookProvider With {._user = user, ._account = New Account With {._exchange = exchange, ._web = web}}
        End Function

        Public Function GetUserSettings(mailbox As String, settings As IList(Of UserSettingName)) As GetUserSettingsResponse
            Dim hostDir As String = Nothing
            Lookup(mailbox, hostDir)
            Dim response As New UserResponse()
            For Each name As UserSettingName In settings
                ' Only ExternalEwsUrl is answered; UserSettings gives Nothing for any other name,
                ' whereas the library returns the settings the server sends.
                If name = UserSettingName.ExternalEwsUrl Then response.Add(name, BaseUrl() & "/ews/Exchange.asmx")
            Next
            Return New GetUserSettingsResponse(New List(Of UserResponse) From {response})
        End Function
    End Class

End Namespace
