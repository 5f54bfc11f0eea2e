' Wraps one Exchange Web Services session built with the Exchange library. The constructor stores
' the credentials and switches the process to TLS 1.2. InitSession2010 then creates the Service,
' either with the process's default Windows credentials or with the stored user, password and
' domain. It can take the EWS endpoint from an Autodiscover query, and it probes the server with a
' root-folder lookup to pick the request version. The resulting ewsService and ewsMailbox are the
' shared state that the template, OWA-option and out-of-office methods use, so a successful
' InitSession2010 has to come first.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Newtonsoft.Json
Imports Independentsoft.Exchange
Imports System.Net
Imports Independentsoft.Exchange.Autodiscover

''' <summary>
''' Holds one session at a time. Calling InitSession2010 again replaces ewsService but keeps the
''' existing ewsMailbox unless its address differs from the one requested.
''' </summary>
Public Class clsWebService

    ''' <summary>
    ''' Nothing until InitSession2010 assigns it. Every template, options and out-of-office method
    ''' uses it without checking for Nothing.
    ''' </summary>
    Private ewsService As Service
    ''' <summary>
    ''' Public, so callers can read or preset it. InitSession2010 creates it only when it is Nothing
    ''' and replaces it when its address differs from the requested mailbox.
    ''' </summary>
    Public ewsMailbox As Independentsoft.Exchange.Mailbox
    Private Const _Tls12 As System.Security.Authentication.SslProtocols = System.Security.Authentication.SslProtocols.Tls12
    ''' <summary>
    ''' Assigned to ServicePointManager in the constructor. That assignment replaces the
    ''' process-wide protocol set, so later HTTPS connections anywhere in the process are limited to
    ''' TLS 1.2.
    ''' </summary>
    Private Const Tls12 As SecurityProtocolType = SecurityProtocolType.Tls12

    ''' <summary>
    ''' Only stores the connection settings; nothing is sent over the network until InitSession2010.
    ''' When bUseWIA is True, the default Windows credentials are used and sUser, sPassword and
    ''' sDomain are ignored.
    ''' </summary>
    Public Sub New(sUser As String, sPassword As String, sDomain As String, bUseWIA As Boolean)
        Me.User = sUser
        Me.Password = sPassword
        Me.Domain = sDomain
        Me.UseWIAWebService = bUseWIA
        Try
            ' Applied again on every construction. A failure is logged and swallowed, so the
            ' object is still built and the protocol setting stays as it was.
            System.Net.ServicePointManager.SecurityProtocol = Tls12
        Catch ex As Exception
            WriteToEventLog("ERROR TLS12: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    Private _user As String
    ''' <summary>
    ''' Read only in the stored-credential branch of InitSession2010, where it becomes the
    ''' NetworkCredential user name.
    ''' </summary>
    Public Property User() As String
        Get
            Return _user
        End Get
        Set(ByVal value As String)
            _user = value
        End Set
    End Property

    Private _password As String
    ''' <summary>
    ''' Read only in the stored-credential branch of InitSession2010, together with User and Domain.
    ''' </summary>
    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            _password = value
        End Set
    End Property

    Private _domain As String
    ''' <summary>
    ''' Passed as the NetworkCredential domain in the stored-credential branch of InitSession2010.
    ''' </summary>
    Public Property Domain() As String
        Get
            Return _domain
        End Get
        Set(ByVal value As String)
            _domain = value
        End Set
    End Property

    Private _UseWIAWebService As Boolean
    ''' <summary>
    ''' Read once per InitSession2010 call to choose the credential branch. Changing it afterwards
    ''' has no effect until the session is initialised again.
    ''' </summary>
    Public Property UseWIAWebService() As Boolean
        Get
            Return _UseWIAWebService
        End Get
        Set(ByVal value As Boolean)
            _UseWIAWebService = value
        End Set
    End Property

    Private _CurrentServer As String
    ''' <summary>
    ''' Set by InitSession2010 to the final EWS URL before the Service is created. It therefore
    ''' holds the endpoint that was attempted even when the later folder probe fails.
    ''' </summary>
    Public Property CurrentServer() As String
        Get
            Return _CurrentServer
        End Get
        Set(ByVal value As String)
            _CurrentServer = value
        End Set
    End Property

    Public Function InitSession2010(sProtocol As String, sExchangeServer As String, sMailbox As String) As Boolean
        Try
            ' MATCHING VERSIONS
            '    Exchange 2007
            '    ServiceVersioN 8
            '    RequestServerVersion.Exchange2007_SP1
            '    ExchangeWebService v.1
            '    Outlook 2007
            '    Environment.OSVersion.ToString 6.0.6001.65536
            '    OWA URL /owa
            '    EWS URL /ews/Exchange.asmx
            '    WSDL URL /ews/services.wsdl

            'Exchange 2010
            'ServiceVersion 14
            'RequestServerVersion.Exchange2010
            'ExchangeWebService v.2
            'Outlook 2010
            'Environment.OSVersion.ToString 6.1.7600.65536
            'OWA URL /owa
            'EWS URL /ews/Exchange.asmx
            'WSDL URL /ews/services.wsdl

            'Exchange 2013
            'ServiceVersion 15
            'RequestServerVersion.Exchange2013 
            'ExchangeWebService v.3
            'Outlook 2013
            'Environment.OSVersion.ToString 6.2.9200.65536
            'OWA URL none because OWA URL is always /owa for Exchange 2003, 2007, 2010 and 2013. Mailbox server handling requests to /owa may vary depending on CAS to Mailbox mapping.
            'EWS URL /ews/Exchange.asmx
            'WSDL URL /ews/services.wsdl

            If String.IsNullOrEmpty(sMailbox) Then
                ' Checked before any network work, so an account without an address fails
                ' immediately. The outer Catch wraps this message like any other error.
                Throw New Exception("Empty E-Mail Adress! Check Active Directory settings.")
            End If

            ' Windows-integrated branch: requests authenticate as the account the process runs
            ' under, and User, Password and Domain play no part.
            If Me.UseWIAWebService Then
                Dim oCreds As System.Net.ICredentials = CredentialCache.DefaultCredentials
                Dim sServerInfo As String = String.Empty
                ' Default endpoint, used as-is unless Autodiscover is switched on.
                sServerInfo = sProtocol & sExchangeServer & "/ews/Exchange.asmx"
                If DebugMode Then WriteToEventLog("DEFCRED URL Exchange: " & sServerInfo)
                ' With Autodiscover on, its answer replaces the composed URL outright. If the
                ' Autodiscover response has no Exchange protocol section, that answer is an empty
                ' string.
                If mySettings.INI_UseAutoDiscover Then
                    Dim sAutoDiscover As String = String.Empty
                    ' A configured Autodiscover host takes priority. Otherwise the Exchange server
                    ' name itself is used as the Autodiscover host.
                    If Not String.IsNullOrEmpty(mySettings.INI_AutoDiscoverUrl) Then
                        Dim sAutoDiscoverUrl As String = mySettings.INI_AutoDiscoverUrl
                        ' The program's text variables are expanded for the current user first, so
                        ' @@Domain is handled below only if it is still present after that step.
                        sAutoDiscoverUrl = clsReplacements.ReplaceTxTVariable(sAutoDiscoverUrl, CurrentUser, mySettings)

                        ' @@Domain is rebuilt from the DC= parts of the user's distinguished name.
                        ' For CN=A,OU=B,DC=corp,DC=local the loop collects "corp.local." and the
                        ' trim below drops the trailing dot, giving "corp.local".
                        If sAutoDiscoverUrl.IndexOf("@@Domain") > -1 Then
                            Dim values() As String = Split(CurrentUser.DistinguishedName, ",")
                            Dim sDNSDomain As String = String.Empty
                            For iDN As Integer = 0 To values.Length - 1
                                If values(iDN).ToLower.StartsWith("dc=") Then
                                    ' Each component is lowercased before its prefix is removed,
                                    ' so the built domain is always lower case.
                                    sDNSDomain = sDNSDomain & values(iDN).ToLower.Replace("dc=", "") & "."
                                End If
                            Next
                            ' With no DC components the string stays empty, and @@Domain is
                            ' replaced by nothing.
                            If sDNSDomain.Length > 1 Then
                                sDNSDomain = sDNSDomain.Substring(0, sDNSDomain.Length - 1)
                            End If
                            sAutoDiscoverUrl = sAutoDiscoverUrl.Replace("@@Domain", sDNSDomain)
                        End If

                        sAutoDiscover = GetAutoDiscoverOutlookInfoNWCred(oCreds, sAutoDiscoverUrl, sMailbox)
                        If DebugMode Then WriteToEventLog("Url Autodiscover by Value: " & sAutoDiscoverUrl)
                    Else
                        sAutoDiscover = GetAutoDiscoverOutlookInfoNWCred(oCreds, sExchangeServer, sMailbox)
                        If DebugMode Then WriteToEventLog("Url Autodiscover by Default: " & sExchangeServer)
                    End If

                    If DebugMode Then WriteToEventLog("Url autodiscover: " & sAutoDiscover)
                    ' From here on the Autodiscover result is the only endpoint used.
                    sServerInfo = sAutoDiscover
                End If
                ' Recorded before the Service is created or contacted.
                CurrentServer = sServerInfo
                If DebugMode Then WriteToEventLog("DEFCRED URL Exchange after Autodsicover: " & sServerInfo)
                ' Binds the URL and credentials; no request is sent until FindFolder below.
                ewsService = New Service(sServerInfo, oCreds)
                If DebugMode Then WriteToEventLog("DEFCRED 1")
                ' EWS-Requests müssen immer erfolgreich sein. Wenn ein Dauerauftrag 
                ' angelegt werden soll, dann kommt dieser nur einmal an. Um zu verifizieren, 
                ' ob dieser angelegt wurde, muss ein bestimmtes Zeitfenster abgefragt werden. 
                ' Damit das auch geschieht, macht der EWS-SDK automatisch ein sog. 
                ' "KeepAlive"-Verbindungssteuerung. Diese muss nicht explizit angegebenwerden. 
                ' Was jedoch unbedingt gemacht werden muss, ist, diese zu schließen. Das 
                ' geschieht mit diesen Worten:
                ewsService.KeepAlive = False
                ' The probe request: a root-folder lookup that checks the endpoint and credentials
                ' and returns the server version info. Any failure here goes to the outer Catch.
                Dim resp As FindFolderResponse = ewsService.FindFolder(StandardFolder.MailboxRoot)
                ' These stay 0 when resp is Nothing, and HandleExchangeVersion maps major 0 to
                ' Exchange2010SP2.
                Dim ExchangeversionMajor As Integer
                Dim ExchangeversionMinor As Integer
                Dim ExchangeVersionMajorBuildNumber As Integer
                Dim ExchangeVersionMinorBuildNumber As Integer
                If Not resp Is Nothing Then
                    ExchangeversionMajor = resp.ServerVersionInfo.MajorVersion
                    ExchangeversionMinor = resp.ServerVersionInfo.MinorVersion
                    ExchangeVersionMajorBuildNumber = resp.ServerVersionInfo.MajorBuildNumber
                    ExchangeVersionMinorBuildNumber = resp.ServerVersionInfo.MinorBuildNumber
                    If DebugMode Then WriteToEventLog(String.Format("InitSession2010 - Major: {0} Minor: {1} MajorBuild: {2} MinorBuild {3}", ExchangeversionMajor, ExchangeversionMinor, ExchangeVersionMajorBuildNumber, ExchangeVersionMinorBuildNumber))
                End If
                ' Set after the probe, so the probe itself goes out with the Service's default
                ' version. Every later request uses the mapped version.
                ewsService.RequestServerVersion = HandleExchangeVersion(ExchangeversionMajor, ExchangeversionMinor, ExchangeVersionMajorBuildNumber, ExchangeVersionMinorBuildNumber)
                If DebugMode Then WriteToEventLog("DEFCRED 2")
                ' create mailbox reference for our object
                If ewsMailbox Is Nothing Then
                    ' Created only when no mailbox object exists yet. Later calls keep the
                    ' existing object and rely on the address check at the end of the Try.
                    ewsMailbox = New Independentsoft.Exchange.Mailbox(sMailbox)
                    If DebugMode Then WriteToEventLog("DEFCRED 3")
                End If
            Else
                ' Get credentials for Exchange account. If you leave credentials.Domain empty, the email address suffix will be applied as domain instead. So probably you should set it to your windows domain name manually.
                Dim credentials As New System.Net.NetworkCredential(Me.User, Me.Password, Me.Domain)
                ' Same default endpoint as the Windows-credential branch.
                Dim ewsServerInfo As String = sProtocol & sExchangeServer & "/ews/Exchange.asmx"
                If DebugMode Then WriteToEventLog("NWCRED URL Exchange: " & ewsServerInfo)
                ' Same Autodiscover and @@Domain handling as the Windows-credential branch, but it
                ' authenticates with the stored NetworkCredential.
                If mySettings.INI_UseAutoDiscover Then
                    Dim sAutoDiscover As String = String.Empty
                    If Not String.IsNullOrEmpty(mySettings.INI_AutoDiscoverUrl) Then
                        Dim sAutoDiscoverUrl As String = mySettings.INI_AutoDiscoverUrl
                        sAutoDiscoverUrl = clsReplacements.ReplaceTxTVariable(sAutoDiscoverUrl, CurrentUser, mySettings)

                        If sAutoDiscoverUrl.IndexOf("@@Domain") > -1 Then
                            Dim values() As String = Split(CurrentUser.DistinguishedName, ",")
                            Dim sDNSDomain As String = String.Empty
                            For iDN As Integer = 0 To values.Length - 1
                                If values(iDN).ToLower.StartsWith("dc=") Then
                                    sDNSDomain = sDNSDomain & values(iDN).ToLower.Replace("dc=", "") & "."
                                End If
                            Next
                            If sDNSDomain.Length > 1 Then
                                sDNSDomain = sDNSDomain.Substring(0, sDNSDomain.Length - 1)
                            End If
                            sAutoDiscoverUrl = sAutoDiscoverUrl.Replace("@@Domain", sDNSDomain)

                        End If
                        ' The configured host goes into the helper's fixed HTTPS autodiscover.xml
                        ' path.
                        sAutoDiscover = GetAutoDiscoverOutlookInfoNWCred(credentials, sAutoDiscoverUrl, sMailbox)
                        If DebugMode Then WriteToEventLog("Url Autodiscover by Value: " & sAutoDiscoverUrl)
                    Else

                        ' Without a configured host, the Exchange server name doubles as the
                        ' Autodiscover host.
                        sAutoDiscover = GetAutoDiscoverOutlookInfoNWCred(credentials, sExchangeServer, sMailbox)
                        If DebugMode Then WriteToEventLog("Url Autodiscover by Default: " & sExchangeServer)
                    End If

                    If DebugMode Then WriteToEventLog("Url autodiscover: " & sAutoDiscover)
                    ' Replaces the composed URL even when Autodiscover returned an empty string.
                    ewsServerInfo = sAutoDiscover
                End If
                CurrentServer = ewsServerInfo
                ' Times Service creation, the impersonation setup, the probe and the version
                ' mapping together. The Autodiscover query above has already finished and is not
                ' included.
                Dim stwAutodiscover As Stopwatch = Stopwatch.StartNew()
                If DebugMode Then WriteToEventLog("NWCRED URL Exchange after AutoDiscover: " & ewsServerInfo)
                ewsService = New Service(ewsServerInfo, credentials)
                ' With impersonation on, requests act on sMailbox instead of the credential
                ' owner's mailbox. The X-AnchorMailbox header carries the same address. At
                ' creation only this branch sets impersonation; the Windows-credential branch gets
                ' it only from the address-change check below.
                If (mySettings.INI_ExchangeImpersonate) Then
                    If (DebugMode) Then
                        WriteToEventLog(String.Format("Setting impersonation to {0}", sMailbox), EventLogEntryType.Information)
                    End If
                    ewsService.Headers("X-AnchorMailbox") = sMailbox
                    ewsService.ExchangeImpersonation = New Identity(sMailbox)
                End If

                ' Same probe as in the other branch, now sent with impersonation already applied.
                Dim resp As FindFolderResponse = ewsService.FindFolder(StandardFolder.MailboxRoot)
                Dim ExchangeversionMajor As Integer
                Dim ExchangeversionMinor As Integer
                Dim ExchangeVersionMajorBuildNumber As Integer
                Dim ExchangeVersionMinorBuildNumber As Integer
                If Not resp Is Nothing Then
                    ExchangeversionMajor = resp.ServerVersionInfo.MajorVersion
                    ExchangeversionMinor = resp.ServerVersionInfo.MinorVersion
                    ExchangeVersionMajorBuildNumber = resp.ServerVersionInfo.MajorBuildNumber
                    ExchangeVersionMinorBuildNumber = resp.ServerVersionInfo.MinorBuildNumber
                    If DebugMode Then WriteToEventLog(String.Format("InitSession2010 - Major: {0} Minor: {1} MajorBuild: {2} MinorBuild {3}", ExchangeversionMajor, ExchangeversionMinor, ExchangeVersionMajorBuildNumber, ExchangeVersionMinorBuildNumber))
                End If
                ewsService.RequestServerVersion = HandleExchangeVersion(ExchangeversionMajor, ExchangeversionMinor, ExchangeVersionMajorBuildNumber, ExchangeVersionMinorBuildNumber)
                stwAutodiscover.Stop()
                ' A connect slower than 30 seconds is logged at Error level even outside
                ' DebugMode, but the session still succeeds.
                If stwAutodiscover.Elapsed.TotalSeconds > 30 Then WriteToEventLog("Connect Exchange takes more then 30 Seconds --- This is not a real Error - Check your network settings OWA --- Seconds: " & stwAutodiscover.Elapsed.TotalSeconds.ToString(), EventLogEntryType.Error)
                If DebugMode Then WriteToEventLog("NWCRED 1")
                ' Unlike the Windows-credential branch, KeepAlive is turned off only after the
                ' probe, so the probe uses the Service's default connection setting.
                ewsService.KeepAlive = False
                If DebugMode Then WriteToEventLog("NWCRED 2")

                ' create mailbox reference for our object
                If ewsMailbox Is Nothing Then
                    ewsMailbox = New Independentsoft.Exchange.Mailbox(sMailbox)
                    If DebugMode Then WriteToEventLog("NWCRED 3")
                End If
            End If
            ' Runs after either branch. If a mailbox object kept from an earlier call names
            ' another address, it is replaced, and with impersonation on the header and identity
            ' are pointed at the new address. Both sides are lowercased, so a difference only in
            ' case does not trigger it.
            If ewsMailbox.EmailAddress.ToLower <> sMailbox.ToLower Then
                ewsMailbox = New Independentsoft.Exchange.Mailbox(sMailbox)
                If (mySettings.INI_ExchangeImpersonate) Then
                    ewsService.Headers("X-AnchorMailbox") = sMailbox
                    ewsService.ExchangeImpersonation = New Identity(sMailbox)
                End If
            End If

        Catch ex2 As Exception
            ' The new message includes ex2.ToString, so the inner type and stack trace appear in
            ' the text. The original exception is not attached as InnerException.
            Throw New Exception(String.Format("ERROR InitSession2010: {0}", ex2))
        End Try
        If DebugMode Then WriteToEventLog("Leave Initsession - Return True")
        ' Reached only when the Try finished without throwing.
        Return True
    End Function

    ''' <summary>
    ''' Maps the probe's version numbers to a request version, then lets a configured fixed version
    ''' override the choice. For example, 14.1 gives Exchange2010SP1, 15.0 gives Exchange2013 or
    ''' Exchange2013SP1 depending on the major build, and 15.1 or a higher minor gives Exchange2016.
    ''' </summary>
    Private Function HandleExchangeVersion(ExchangeversionMajor As Integer, ExchangeversionMinor As Integer, ExchangeVersionMajorBuildNumber As Integer, ExchangeVersionMinorBuildNumber As Integer) As Independentsoft.Exchange.RequestServerVersion

        ' Starting value; each Case below overwrites it.
        Dim ev As Independentsoft.Exchange.RequestServerVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2007SP1
        Try
            Select Case ExchangeversionMajor
                ' 0 is what InitSession2010 passes when the probe returned no response.
                Case = 0
                    If DebugMode Then WriteToEventLog("HandleExchangeVersion 0")
                    ev = RequestServerVersion.Exchange2010SP2
                ' Any major version from 1 through 13 gets the lowest request level in this
                ' mapping.
                Case 1 To 13
                    If DebugMode Then WriteToEventLog("HandleExchangeVersion 1 to 13")
                    ev = RequestServerVersion.Exchange2007SP1
                Case 14
                    If DebugMode Then WriteToEventLog("HandleExchangeVersion 14")
                    ' 2010, 2010 SP1, 2010 SP2
                    Try
                        ' Minor 0, 1 and 2 map to the three Exchange2010 levels. Any other minor
                        ' falls back to Exchange2010SP2.
                        Select Case ExchangeversionMinor
                            Case = 0
                                If DebugMode Then WriteToEventLog("HandleExchangeVersion 14-0")
                                ev = RequestServerVersion.Exchange2010
                            Case = 1
                                If DebugMode Then WriteToEventLog("HandleExchangeVersion 14-1")
                                ev = RequestServerVersion.Exchange2010SP1
                            Case = 2
                                If DebugMode Then WriteToEventLog("HandleExchangeVersion 14-2")
                                ev = RequestServerVersion.Exchange2010SP2
                            Case Else
                                If DebugMode Then WriteToEventLog("HandleExchangeVersion 14-ELSE")
                                ev = RequestServerVersion.Exchange2010SP2
                        End Select
                    Catch ex2 As Exception
                        If DebugMode Then WriteToEventLog("ERROR HandleExchangeVersion 14 ex:" & ex2.Message, EventLogEntryType.Error)
                        ev = RequestServerVersion.Exchange2010SP2
                    End Try
                Case = 15
                    Select Case ExchangeversionMinor
                        Case = 0
                            ' 847 is an inclusive threshold on the major build: 846 gives
                            ' Exchange2013 and 847 gives Exchange2013SP1.
                            If ExchangeVersionMajorBuildNumber >= 847 Then
                                If DebugMode Then WriteToEventLog("HandleExchangeVersion 15.0 >= 847: " & ExchangeVersionMajorBuildNumber)
                                ev = RequestServerVersion.Exchange2013SP1
                            Else
                                If DebugMode Then WriteToEventLog("HandleExchangeVersion 15.0 else: " & ExchangeVersionMajorBuildNumber)
                                ev = RequestServerVersion.Exchange2013
                            End If
                        Case = 1
                            If DebugMode Then WriteToEventLog("HandleExchangeVersion 15.1")
                            ev = RequestServerVersion.Exchange2016
                        Case Else
                            If DebugMode Then WriteToEventLog("HandleExchangeVersion 15-ELSE")
                            ev = RequestServerVersion.Exchange2016
                    End Select
                ' Majors above 15, and negative values, fall back to Exchange2013SP1.
                Case Else
                    If DebugMode Then WriteToEventLog("HandleExchangeVersion ELSE")
                    ev = RequestServerVersion.Exchange2013SP1
            End Select
        Catch ex As Exception
            If DebugMode Then WriteToEventLog("ERROR HandleExchangeVersion ex:" & ex.Message, EventLogEntryType.Error)
            ev = RequestServerVersion.Exchange2010SP2
        End Try

        Try
            ' A setting of -1 or below means no override. Any other value replaces the computed
            ' version through an implicit conversion; if that conversion throws, the Catch falls
            ' back to Exchange2010SP2.
            If mySettings.INI_FixExchangeVersion > -1 Then
                If DebugMode Then WriteToEventLog(String.Format("ServerVersion: {0}", ev))
                ev = mySettings.INI_FixExchangeVersion
                If DebugMode Then WriteToEventLog(String.Format("Fixed to: {0}", ev))
            End If
        Catch ex As Exception
            ev = RequestServerVersion.Exchange2010SP2
            If DebugMode Then WriteToEventLog(String.Format("ERROR in RequestServerVersion - Fixed to: {0}", ev), EventLogEntryType.Error)
        End Try

        ' Never Nothing; every path assigns a RequestServerVersion value.
        Return ev
    End Function


    ''' <summary>
    ''' Asks the Autodiscover Outlook provider on Server about mailbox and returns the EWS URL from
    ''' the Exchange protocol section, or an empty string when that section is missing. Every other
    ''' field is only written to the event log in DebugMode. Autodiscover and web errors are logged
    ''' even outside DebugMode and rethrown as plain Exceptions that carry only the message, which
    ''' InitSession2010 then wraps again.
    ''' </summary>
    Private Function GetAutoDiscoverOutlookInfoNWCred(credential As System.Net.NetworkCredential, Server As String, mailbox As String) As String
        If DebugMode Then WriteToEventLog("---Autodiscover Outlook START GetAutoDiscoverOutlookInfoNWCred ---")
        Dim URLAutodiscoverService As String = String.Format("https://{0}/autodiscover/autodiscover.xml", Server)
        Dim result As String = String.Empty
        ' Created outside the Try, so an exception from this constructor reaches the caller
        ' without the logging below.
        Dim discoverService As AutodiscoverService = New AutodiscoverService(URLAutodiscoverService, credential)
        Try
            ' The only network request in this method.
            Dim provider As OutlookProvider = discoverService.AutodiscoverOutlookProvider(mailbox)

            ' User details are logged for diagnosis only and do not affect the result.
            If Not provider.User Is Nothing Then
                Dim userInfo As Independentsoft.Exchange.Autodiscover.User = provider.User
                If DebugMode Then WriteToEventLog("DisplayName = " + userInfo.DisplayName)
                If DebugMode Then WriteToEventLog("DeploymentId = " + userInfo.DeploymentId)
                If DebugMode Then WriteToEventLog("LegacyDN = " + userInfo.LegacyDN)
            End If

            If Not provider.Account Is Nothing Then
                Dim accountInfo As Account = provider.Account
                Dim exchangeInfo As ExchangeProtocol = accountInfo.ExchangeProtocol
                Dim webInfo As WebProtocol = accountInfo.WebProtocol

                If Not exchangeInfo Is Nothing Then
                    If DebugMode Then WriteToEventLog("Server = " + exchangeInfo.Server)
                    If DebugMode Then WriteToEventLog("ServerDN = " + exchangeInfo.ServerDN)
                    If DebugMode Then WriteToEventLog("ServerVersion = " + exchangeInfo.ServerVersion)
                    If DebugMode Then WriteToEventLog("ActiveDirectory = " + exchangeInfo.ActiveDirectory)
                    If DebugMode Then WriteToEventLog("AuthenticationPackage = " & CInt(exchangeInfo.AuthenticationPackage))
                    If DebugMode Then WriteToEventLog("MailboxDatabaseLegacyDN = " + exchangeInfo.MailboxDatabaseLegacyDN)
                    If DebugMode Then WriteToEventLog("AvailabilityServiceUrl = " + exchangeInfo.AvailabilityServiceUrl)
                    ' The only value returned. InitSession2010 uses it as the Service URL.
                    result = exchangeInfo.ExchangeWebServiceUrl
                    If DebugMode Then WriteToEventLog("ExchangeWebServiceUrl = " + exchangeInfo.ExchangeWebServiceUrl)
                    If DebugMode Then WriteToEventLog("OfflineAddressBookUrl = " + exchangeInfo.OfflineAddressBookUrl)
                    If DebugMode Then WriteToEventLog("OutOfOfficeUrl = " + exchangeInfo.OutOfOfficeUrl)
                    If DebugMode Then WriteToEventLog("UnifiedMessagingServiceUrl = " + exchangeInfo.UnifiedMessagingServiceUrl)
                End If

                ' Internal and external OWA URLs, with their authentication methods, are logged
                ' only and never returned.
                If Not webInfo Is Nothing Then
                    If Not webInfo.InternalAccess Is Nothing Then

                        Dim iWOAs As System.Collections.Generic.IList(Of OutlookWebAccessUrl) = webInfo.InternalAccess.OutlookWebAccessUrls
                        For iWOA As Integer = 0 To iWOAs.Count - 1
                            If DebugMode Then WriteToEventLog("OWA Url = " & iWOAs(iWOA).Url)
                            For iAuth As Integer = 0 To iWOAs(iWOA).AuthenticationMethods.Count - 1
                                If DebugMode Then WriteToEventLog("OWA Authentication = " & iWOAs(iWOA).AuthenticationMethods(iAuth).ToString)
                            Next
                        Next

                    End If

                    If Not webInfo.ExternalAccess Is Nothing Then

                        Dim iWOAs As System.Collections.Generic.IList(Of OutlookWebAccessUrl) = webInfo.ExternalAccess.OutlookWebAccessUrls
                        For iWOA As Integer = 0 To iWOAs.Count - 1
                            If DebugMode Then WriteToEventLog("OWA Url = " & iWOAs(iWOA).Url)
                            For iAuth As Integer = 0 To iWOAs(iWOA).AuthenticationMethods.Count - 1
                                If DebugMode Then WriteToEventLog("OWA Authentication = " & iWOAs(iWOA).AuthenticationMethods(iAuth).ToString)
                            Next
                        Next

                    End If
                End If
            End If
            If DebugMode Then WriteToEventLog("---Autodiscover Outlook END --- Return value: " & result)
            Return result
        Catch e As AutodiscoverException
            WriteToEventLog("Error: " & e.Message, EventLogEntryType.Error)
            Throw New Exception(e.Message.ToString)
        Catch e As WebException
            WriteToEventLog("Error: " & e.Message, EventLogEntryType.Error)
            Throw New Exception(e.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Same lookup, logging and error handling as GetAutoDiscoverOutlookInfoNWCred, but it takes
    ''' any ICredentials, such as CredentialCache.DefaultCredentials.
    ''' </summary>
    Private Function GetAutoDiscoverOutlookInfoICred(credential As System.Net.ICredentials, Server As String, mailbox As String) As String
        If DebugMode Then WriteToEventLog("---Autodiscover Outlook START GetAutoDiscoverOutlookInfoICred ---")
        Dim URLAutodiscoverService As String = String.Format("https://{0}/autodiscover/autodiscover.xml", Server)
        Dim result As String = String.Empty
        Dim discoverService As AutodiscoverService = New AutodiscoverService(URLAutodiscoverService, credential)
        Try
            Dim provider As OutlookProvider = discoverService.AutodiscoverOutlookProvider(mailbox)

            If Not provider.User Is Nothing Then
                Dim userInfo As Independentsoft.Exchange.Autodiscover.User = provider.User
                If DebugMode Then WriteToEventLog("DisplayName = " + userInfo.DisplayName)
                If DebugMode Then WriteToEventLog("DeploymentId = " + userInfo.DeploymentId)
                If DebugMode Then WriteToEventLog("LegacyDN = " + userInfo.LegacyDN)
            End If

            If Not provider.Account Is Nothing Then
                Dim accountInfo As Account = provider.Account
                Dim exchangeInfo As ExchangeProtocol = accountInfo.ExchangeProtocol
                Dim webInfo As WebProtocol = accountInfo.WebProtocol

                If Not exchangeInfo Is Nothing Then
                    If DebugMode Then WriteToEventLog("Server = " + exchangeInfo.Server)
                    If DebugMode Then WriteToEventLog("ServerDN = " + exchangeInfo.ServerDN)
                    If DebugMode Then WriteToEventLog("ServerVersion = " + exchangeInfo.ServerVersion)
                    If DebugMode Then WriteToEventLog("ActiveDirectory = " + exchangeInfo.ActiveDirectory)
                    If DebugMode Then WriteToEventLog("AuthenticationPackage = " & CInt(exchangeInfo.AuthenticationPackage))
                    If DebugMode Then WriteToEventLog("MailboxDatabaseLegacyDN = " + exchangeInfo.MailboxDatabaseLegacyDN)
                    If DebugMode Then WriteToEventLog("AvailabilityServiceUrl = " + exchangeInfo.AvailabilityServiceUrl)
                    ' Empty when the response carried no Exchange protocol section.
                    result = exchangeInfo.ExchangeWebServiceUrl
                    If DebugMode Then WriteToEventLog("ExchangeWebServiceUrl = " + exchangeInfo.ExchangeWebServiceUrl)
                    If DebugMode Then WriteToEventLog("OfflineAddressBookUrl = " + exchangeInfo.OfflineAddressBookUrl)
                    If DebugMode Then WriteToEventLog("OutOfOfficeUrl = " + exchangeInfo.OutOfOfficeUrl)
                    If DebugMode Then WriteToEventLog("UnifiedMessagingServiceUrl = " + exchangeInfo.UnifiedMessagingServiceUrl)
                End If

                If Not webInfo Is Nothing Then
                    If Not webInfo.InternalAccess Is Nothing Then

                        Dim iWOAs As System.Collections.Generic.IList(Of OutlookWebAccessUrl) = webInfo.InternalAccess.OutlookWebAccessUrls
                        For iWOA As Integer = 0 To iWOAs.Count - 1
                            If DebugMode Then WriteToEventLog("OWA Url = " & iWOAs(iWOA).Url)
                            For iAuth As Integer = 0 To iWOAs(iWOA).AuthenticationMethods.Count - 1
                                If DebugMode Then WriteToEventLog("OWA Authentication = " & iWOAs(iWOA).AuthenticationMethods(iAuth).ToString)
                            Next
                        Next

                    End If

                    If Not webInfo.ExternalAccess Is Nothing Then

                        Dim iWOAs As System.Collections.Generic.IList(Of OutlookWebAccessUrl) = webInfo.ExternalAccess.OutlookWebAccessUrls
                        For iWOA As Integer = 0 To iWOAs.Count - 1
                            If DebugMode Then WriteToEventLog("OWA Url = " & iWOAs(iWOA).Url)
                            For iAuth As Integer = 0 To iWOAs(iWOA).AuthenticationMethods.Count - 1
                                If DebugMode Then WriteToEventLog("OWA Authentication = " & iWOAs(iWOA).AuthenticationMethods(iAuth).ToString)
                            Next
                        Next

                    End If
                End If
            End If
            If DebugMode Then WriteToEventLog("---Autodiscover Outlook END --- Return value: " & result)
            Return result
        Catch e As AutodiscoverException
            WriteToEventLog("Error: " & e.Message, EventLogEntryType.Error)
            Throw New Exception(e.Message.ToString)
        Catch e As WebException
            WriteToEventLog("Error: " & e.Message, EventLogEntryType.Error)
            Throw New Exception(e.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' The template methods delegate to shared helpers with this instance's service and mailbox.
    ''' They need a prior successful InitSession2010, because ewsService is Nothing before it.
    ''' </summary>
    Public Function Service_Template_Create(sTemplateName As String, content As String) As Boolean
        Return Shared_Service_Template_Create(Me.ewsService, ewsMailbox, sTemplateName, content)
    End Function

    ''' <summary>
    ''' Deletes one template by name through the same shared service and mailbox.
    ''' </summary>
    Public Function Service_Template_Delete_Single(tName As String) As Boolean
        Return Shared_Service_Template_Delete_Single(ewsService, ewsMailbox, tName)
    End Function

    Private Function Service_Template_Delete_All() As Boolean
        Return Shared_Service_Template_Delete_All(ewsService, ewsMailbox)
    End Function

    ''' <summary>
    ''' Uses the address passed in rather than ewsMailbox, so it can target a different address than
    ''' the one the session was set up for.
    ''' </summary>
    Public Function GetOptionsFromMailbox(mailbox As String) As OwaOptions
        Return Shared_GetOptionsFromMailbox(ewsService, mailbox)
    End Function

    ''' <summary>
    ''' Same as GetOptionsFromMailbox: explicit address, shared ewsService, so InitSession2010 must
    ''' have succeeded first.
    ''' </summary>
    Public Function SetOptionsToMailbox(mailbox As String, UserOwaOptions As OwaOptions) As Boolean
        Return Shared_SetOptionsToMailbox(ewsService, mailbox, UserOwaOptions)
    End Function

    ''' <summary>
    ''' Reads the mailbox's out-of-office settings. Only while they are disabled, it fills both
    ''' replies with a header plus the current signature body and writes them back. Returns False
    ''' when no settings come back or on a service or web error, and True both after writing and
    ''' when skipped because OOF is active. Other exception types propagate.
    ''' </summary>
    Public Function WriteOOF(mailbox As String) As Boolean
        Try
            If DebugMode Then WriteToEventLog("Mail = " + CurrentUser.Mail)

            ' get out of office setting
            Dim oofResponse As OutOfOfficeResponse = ewsService.GetOutOfOffice(mailbox)
            If DebugMode Then WriteToEventLog("responce")
            ' A missing OutOfOffice object ends the method with False before anything is changed.
            Dim oofSettings As OutOfOffice = oofResponse.OutOfOffice
            If oofSettings Is Nothing Then
                If DebugMode Then WriteToEventLog("out of office is NOTHING!")
                Return False
            End If


            ' print out of office settings
            If DebugMode Then WriteToEventLog("State = " + oofSettings.State.ToString)


            ' Goes to the console rather than the event log, whatever DebugMode is.
            If Not oofSettings.InternalReply Is Nothing Then
                Console.WriteLine("InternalReply = " + oofSettings.InternalReply.Message)
            End If

            If Not oofSettings.ExternalReply Is Nothing Then
                Console.WriteLine("ExternalReply = " + oofSettings.ExternalReply.Message)
            End If

            ' set out of office settings

            Dim signatureTemplateHTML As String = String.Empty
            Dim sSendOOFFrom As String = String.Empty

            ' Only a disabled OOF is prepared, so an active out-of-office message is never
            ' overwritten.
            If oofSettings.State = OutOfOfficeState.Disabled Then
                ' A configured fixed OWA signature name takes priority over last_NEW_Signature.
                ' Either name points to a file in PathForSave with a .txt or .htm extension,
                ' depending on INI_4_UseTxtforOOF.
                If Not useFixedOWASignature = String.Empty Then
                    If DebugMode Then WriteToEventLog("CylaVikOOF FixedOWA: " & useFixedOWASignature)
                    If mySettings.INI_4_UseTxtforOOF Then
                        signatureTemplateHTML = modForEWS.OpenFile(System.IO.Path.Combine(PathForSave, useFixedOWASignature & ".txt"))
                        ' Text templates get HTML line breaks: "Line1" + NewLine + "Line2" becomes
                        ' "Line1<br>Line2". The optional start tag and the end tag then wrap the
                        ' whole text, and the end tag is added only when a start tag is set.
                        signatureTemplateHTML = signatureTemplateHTML.Replace(Environment.NewLine, "<br>")
                        If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                            signatureTemplateHTML = mySettings.INI_UseTxtforOWAStartTag & signatureTemplateHTML & mySettings.INI_UseTxtforOWAEndTag
                        End If
                    Else
                        signatureTemplateHTML = modForEWS.OpenFile(System.IO.Path.Combine(PathForSave, useFixedOWASignature & ".htm"))
                        signatureTemplateHTML = ReplacePictureInHTM(signatureTemplateHTML)
                    End If
                Else
                    If DebugMode Then WriteToEventLog("CylaVikOOF last_NEW_Signature: " & last_NEW_Signature)
                    If mySettings.INI_4_UseTxtforOOF Then
                        signatureTemplateHTML = modForEWS.OpenFile(System.IO.Path.Combine(PathForSave, last_NEW_Signature & ".txt"))
                        ' Same text conversion as in the fixed-signature case.
                        signatureTemplateHTML = signatureTemplateHTML.Replace(Environment.NewLine, "<br>")
                        If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                            signatureTemplateHTML = mySettings.INI_UseTxtforOWAStartTag & signatureTemplateHTML & mySettings.INI_UseTxtforOWAEndTag
                        End If
                    Else
                        signatureTemplateHTML = modForEWS.OpenFile(System.IO.Path.Combine(PathForSave, last_NEW_Signature & ".htm"))
                        signatureTemplateHTML = ReplacePictureInHTM(signatureTemplateHTML)
                    End If
                End If

                ' Keeps only what lies between the body tag and its closing tag, so "<html><body
                ' style=x>Hi</body></html>" gives "Hi". The tag search is case-insensitive, and
                ' the first '>' after "<body" ends the opening tag.
                If signatureTemplateHTML.ToLower.IndexOf("<body") > -1 Then
                    signatureTemplateHTML = signatureTemplateHTML.Substring(signatureTemplateHTML.ToLower.IndexOf("<body"))
                    signatureTemplateHTML = signatureTemplateHTML.Substring(signatureTemplateHTML.ToLower.IndexOf(">") + 1)
                    Try
                        ' Without "</body" IndexOf returns -1 and Substring throws. The Catch then
                        ' leaves everything after the opening body tag in place.
                        signatureTemplateHTML = signatureTemplateHTML.Substring(0, signatureTemplateHTML.ToLower.IndexOf("</body"))
                    Catch ex2 As Exception
                        If DebugMode Then WriteToEventLog("Signature have a <body>, but not </body> - Error: " & ex2.ToString, EventLogEntryType.Error)
                    End Try
                End If

                ' Add OOF Header
                Dim sOoFHeader As String = mySettings.INI_4_UpdateOoFHeader
                ' The header from the settings is expanded for the current user in the same format
                ' as the body, then placed in front of it.
                If mySettings.INI_4_UseTxtforOOF Then
                    sOoFHeader = EditFileAssist(sOoFHeader, CurrentUser, myFormat.txt, False, False)
                Else
                    sOoFHeader = EditFileAssist(sOoFHeader, CurrentUser, myFormat.htm, False, False)
                End If
                signatureTemplateHTML = sOoFHeader & signatureTemplateHTML

                ' Internal and external recipients get the same text.
                oofSettings.InternalReply = New ReplyBody(signatureTemplateHTML)
                oofSettings.ExternalReply = New ReplyBody(signatureTemplateHTML)

                ' State is not changed here, so the prepared replies are stored while OOF stays
                ' disabled.
                ewsService.SetOutOfOffice(oofSettings, mailbox)
            Else
                ' Logged even outside DebugMode, and the method still returns True.
                WriteToEventLog("CylaVikOOF State: Ignore OOF-Set while user is out-of-office", EventLogEntryType.Information)
            End If

            Return True
        Catch ex As ServiceRequestException
            If DebugMode Then WriteToEventLog("CylaVikOOF ServiceRequestException: " & ex.Message.ToString)
            Console.WriteLine("Error: " + ex.Message)
            Console.WriteLine("Error: " + ex.XmlMessage)
            Return False
        Catch ex As WebException
            If DebugMode Then WriteToEventLog("CylaVikOOF WebException: " & ex.Message.ToString)
            Console.WriteLine("Error: " + ex.Message)
            Return False
        End Try
    End Function

End Class
