' Wraps one Exchange Web Services session for a single mailbox, built with the
' Independentsoft.Exchange library. The constructor only stores connection details. InitSession
' opens the session, probes the server to choose the request version, and keeps the session and
' mailbox for later calls. Every method that talks to the server goes through the private session
' field, so InitSession has to succeed first. The methods then resolve directory names, run a
' discovery search, read or delete an inbox rule, pass signature templates and OWA options to
' modShareEWS, and write an automatic-reply text built from a stored signature file. Option
' Compare Text makes every = comparison between strings in this class case-insensitive.
Option Compare Text

Imports Independentsoft.Exchange
Imports System.Net

Public Class clsWebSCloud
    ''' <summary>
    ''' Set only by InitSession and Nothing until then, so every server call made through it needs
    ''' InitSession to have run first. It carries the request version and impersonation chosen
    ''' there.
    ''' </summary>
    Private cwsService As Service
    ''' <summary>
    ''' Set by InitSession from the mailbox string passed to it. The template methods send it along
    ''' with the session, while the OWA option and automatic-reply methods take their own mailbox
    ''' string instead.
    ''' </summary>
    Public cwsMailbox As Mailbox

    Const _Tls12 As System.Security.Authentication.SslProtocols = System.Security.Authentication.SslProtocols.Tls12
    ''' <summary>
    ''' Assigned to ServicePointManager.SecurityProtocol at the start of InitSession. That setting
    ''' is process-wide, so it limits every later ServicePointManager-based connection in the
    ''' process to TLS 1.2, not just this class's.
    ''' </summary>
    Const Tls12 As SecurityProtocolType = SecurityProtocolType.Tls12
    ''' <summary>
    ''' Read only when InitSession builds its NetworkCredential; changing User or Password
    ''' afterwards does not alter the credential the open session already holds.
    ''' </summary>
    Private _user As String
    ''' <summary>
    ''' User
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property User() As String
        Get
            Return _user
        End Get
        Set(value As String)
            _user = value
        End Set
    End Property

    Private _password As String
    ''' <summary>
    ''' Password
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(value As String)
            _password = value
        End Set
    End Property

    Private _dns As String
    ''' <summary>
    ''' DNS
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DNS() As String
        Get
            Return _dns
        End Get
        Set(value As String)
            _dns = value
        End Set
    End Property

    ''' <summary>
    ''' Becomes True only as the last step of an InitSession whose probe succeeded; a failing probe
    ''' throws before reaching it. The shown methods never set it back to False.
    ''' </summary>
    Private _InitDone As Boolean
    ''' <summary>
    ''' InitDone
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property InitDone() As Boolean
        Get
            Return _InitDone
        End Get
        Set(value As Boolean)
            _InitDone = value
        End Set
    End Property

    ''' <summary>
    ''' When True, InitSession routes requests as the given mailbox through the X-AnchorMailbox
    ''' header and an ExchangeImpersonation identity, so the User account acts on behalf of that
    ''' mailbox rather than its own.
    ''' </summary>
    Private _Impersonate As Boolean
    ''' <summary>
    ''' Impersonate
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Impersonate() As Boolean
        Get
            Return _Impersonate
        End Get
        Set(value As Boolean)
            _Impersonate = value
        End Set
    End Property

    ''' <summary>
    ''' create WebSCloud
    ''' </summary>
    ''' <param name="sUser"></param>
    ''' <param name="sPassword"></param>
    ''' <param name="sDNS"></param>
    ''' <param name="bImpersonate"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sUser As String, ByVal sPassword As String, ByVal sDNS As String, ByVal bImpersonate As Boolean)
        ' Only stores the four values; no network traffic happens until InitSession.
        User = sUser : Password = sPassword : DNS = sDNS : Impersonate = bImpersonate
    End Sub

    ''' <summary>
    ''' handles exchange version
    ''' </summary>
    ''' <param name="ExchangeversionMajor"></param>
    ''' <param name="ExchangeversionMinor"></param>
    ''' <param name="ExchangeVersionMajorBuildNumber"></param>
    ''' <param name="ExchangeVersionMinorBuildNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function HandleExchangeVersion(ByVal ExchangeversionMajor As Integer, ByVal ExchangeversionMinor As Integer, ByVal ExchangeVersionMajorBuildNumber As Integer, ByVal ExchangeVersionMinorBuildNumber As Integer) As RequestServerVersion
        ' Starting value, kept when no branch below assigns one. For example, major 15 with a
        ' negative minor version matches neither Case 0 nor Case Is > 0 and ends as
        ' Exchange2007SP1.
        Dim ReturnExchangeVersion As RequestServerVersion = RequestServerVersion.Exchange2007SP1

        Try
            ' Maps the version the server reported to the request version sent with later calls.
            ' Traces: 14.1 gives Exchange2010SP1, 14.5 falls to Exchange2010SP2, 15.0 with build
            ' 847 or higher gives Exchange2013SP1, 15.0 build 775 gives Exchange2013, 15.1 or 15.2
            ' give Exchange2016, and major 16 or any negative major lands in Case Else as
            ' Exchange2013SP1.
            Select Case ExchangeversionMajor
                ' A major version of 0 is treated like Exchange 2010 SP2 rather than falling to
                ' the oldest value.
                Case 0
                    'Exchange2010SP2,
                    If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 0", EventLogEntryType.Information)
                    ReturnExchangeVersion = RequestServerVersion.Exchange2010SP2
                Case 1 To 13
                    'Exchange2007SP1,
                    If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 1 to 13", EventLogEntryType.Information)
                    ReturnExchangeVersion = RequestServerVersion.Exchange2007SP1
                Case 14
                    'Exchange2010,
                    'Exchange2010SP1,
                    'Exchange2010SP2
                    If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14", EventLogEntryType.Information)
                    Try
                        Select Case ExchangeversionMinor
                            Case 0
                                If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14-0", EventLogEntryType.Information)
                                ReturnExchangeVersion = RequestServerVersion.Exchange2010
                            Case 1
                                If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14-1", EventLogEntryType.Information)
                                ReturnExchangeVersion = RequestServerVersion.Exchange2010SP1
                            Case 2
                                If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14-2", EventLogEntryType.Information)
                                ReturnExchangeVersion = RequestServerVersion.Exchange2010SP2
                            Case Else
                                If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14-ELSE", EventLogEntryType.Information)
                                ReturnExchangeVersion = RequestServerVersion.Exchange2010SP2
                        End Select
                    Catch ex As Exception
                        If DebugMode Then modEventLog.WriteToEventLog("ERROR HandleExchangeVersion 14 ex:" & ex.Message, EventLogEntryType.Error)
                        ReturnExchangeVersion = RequestServerVersion.Exchange2010SP2
                    End Try
                Case 15
                    'Exchange2013,
                    'Exchange2013SP1,
                    'Exchange2016
                    Select Case ExchangeversionMinor
                        Case 0
                            ' Within major 15, minor 0, the major build number alone separates the
                            ' two request versions.
                            If ExchangeVersionMajorBuildNumber >= 847 Then
                                If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 15.0 >= 847: " & ExchangeVersionMajorBuildNumber, EventLogEntryType.Information)
                                ReturnExchangeVersion = RequestServerVersion.Exchange2013SP1
                            Else
                                If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 15.0 else: " & ExchangeVersionMajorBuildNumber, EventLogEntryType.Information)
                                ReturnExchangeVersion = RequestServerVersion.Exchange2013
                            End If

                        Case Is > 0
                            If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 15.1", EventLogEntryType.Information)
                            ReturnExchangeVersion = RequestServerVersion.Exchange2016
                    End Select
                Case Else
                    If DebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion ELSE", EventLogEntryType.Information)
                    ReturnExchangeVersion = RequestServerVersion.Exchange2013SP1
            End Select
        Catch ex As Exception
            If DebugMode Then modEventLog.WriteToEventLog("ERROR HandleExchangeVersion ex:" & ex.Message, EventLogEntryType.Error)
            ReturnExchangeVersion = RequestServerVersion.Exchange2010SP2
        End Try

        'Only if NEEDED - fix the version number
        Try
            ' A setting of -1 or lower keeps the computed value; 0 or above replaces it outright
            ' with that integer cast to RequestServerVersion, whatever the server reported.
            ' Converting an integer to an enum does not check range, so a number outside the
            ' enum's members passes through unchanged.
            If mySettings.INI_FixExchangeVersion > -1 Then
                If DebugMode Then modEventLog.WriteToEventLog(String.Format("ServerVersion: {0}", ReturnExchangeVersion), EventLogEntryType.Information)
                ReturnExchangeVersion = CType(mySettings.INI_FixExchangeVersion, RequestServerVersion)
                If DebugMode Then modEventLog.WriteToEventLog(String.Format("Fixed to: {0}", ReturnExchangeVersion), EventLogEntryType.Information)
            End If
        Catch ex As Exception
            ' Any exception in the override block falls back to Exchange2010SP2, discarding the
            ' version computed above.
            ReturnExchangeVersion = RequestServerVersion.Exchange2010SP2
            If DebugMode Then modEventLog.WriteToEventLog(String.Format("ERROR in RequestServerVersion - Fixed to: {0}", ReturnExchangeVersion), EventLogEntryType.Error)
        End Try

        Return ReturnExchangeVersion
    End Function

    Private Function GetOffice365Server(ByVal credential As NetworkCredential, ByVal mailbox As String) As String
        ' Stays Nothing unless the response carries the setting, so the caller has to test for
        ' null or empty.
        Dim ews As String
        ' this is just doing an autodiscover for Office365
        Dim service As New Independentsoft.Exchange.Autodiscover.AutodiscoverService("https://autodiscover-s.outlook.com/Autodiscover/Autodiscover.xml", credential)

        ' The autodiscover endpoint is fixed and DNS plays no part here; redirects are turned off,
        ' so the answer must come from this endpoint itself.
        service.AllowAutoRedirect = False
        Try
            Dim settings As New List(Of Independentsoft.Exchange.Autodiscover.UserSettingName)
            ' Only ExternalEwsUrl is requested, and only the first user response is read, so one
            ' mailbox is looked up per call.
            settings.Add(Independentsoft.Exchange.Autodiscover.UserSettingName.ExternalEwsUrl)
            Dim response As Independentsoft.Exchange.Autodiscover.GetUserSettingsResponse = service.GetUserSettings(mailbox, settings)

            If response.UserResponses.Count > 0 Then
                Dim setting As Independentsoft.Exchange.Autodiscover.UserSetting = response.UserResponses(0).UserSettings(Independentsoft.Exchange.Autodiscover.UserSettingName.ExternalEwsUrl)

                If setting IsNot Nothing Then
                    Console.WriteLine("ExternalEwsUrl=" & setting.Value)
                    ews = setting.Value
                End If
            End If
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Request and network failures are logged in debug mode and swallowed, returning
            ' Nothing so InitSession keeps the DNS-based URL; other exception types reach the
            ' caller.
            If DebugMode Then modEventLog.WriteToEventLog("Error GetOffice365Server: " + ex.Message, EventLogEntryType.Error)

        Catch ex As WebException
            If DebugMode Then modEventLog.WriteToEventLog("Error GetOffice365Server: " + ex.Message, EventLogEntryType.Error)
        End Try
        Return ews
    End Function

    ''' <summary>
    ''' Opens the session for the mailbox: EWS at https://&lt;DNS&gt;/ews/Exchange.asmx, or the
    ''' Office 365 autodiscover's URL when asked for and found; the user and password as given,
    ''' impersonating the mailbox when Impersonate is set. The probe reads the server version.
    ''' Errors reach the caller.
    ''' </summary>
    Public Function InitSession(ByVal mailbox As String, ByVal bUseAutodiscover As Boolean) As Boolean
        ' Order matters: the protocol is set before any request, impersonation before the probe so
        ' the probe runs as the mailbox, and the version after the probe because it comes from the
        ' probe's response.
        System.Net.ServicePointManager.SecurityProtocol = Tls12
        Dim credential As New NetworkCredential(User, Password)
        Dim ewsUrl As String = "https://" & DNS & "/ews/Exchange.asmx"
        If bUseAutodiscover Then
            Dim autodiscovered As String = GetOffice365Server(credential, mailbox)
            ' A null or empty autodiscover result leaves the DNS-based URL in place.
            If Not String.IsNullOrEmpty(autodiscovered) Then ewsUrl = autodiscovered
        End If
        If DebugMode Then modEventLog.WriteToEventLog("Cloud URL Exchange: " & ewsUrl, EventLogEntryType.Information)
        cwsService = New Service(ewsUrl, credential)
        If Impersonate Then
            cwsService.Headers("X-AnchorMailbox") = mailbox
            cwsService.ExchangeImpersonation = New Identity(mailbox)
        End If
        ' This FindFolder call on the mailbox root is a probe: its result is used only for
        ' ServerVersionInfo, and an authentication, network or permission failure throws here,
        ' before InitDone is set.
        Dim resp As FindFolderResponse = cwsService.FindFolder(StandardFolder.MailboxRoot)
        ' Sets the version for all later requests on this session; the probe itself went out
        ' before this was set.
        cwsService.RequestServerVersion = HandleExchangeVersion(resp.ServerVersionInfo.MajorVersion, resp.ServerVersionInfo.MinorVersion, resp.ServerVersionInfo.MajorBuildNumber, resp.ServerVersionInfo.MinorBuildNumber)
        ' KeepAlive is switched off for the later requests on this session.
        cwsService.KeepAlive = False
        cwsMailbox = New Mailbox(mailbox)
        InitDone = True
        Return True
    End Function

    ''' <summary>
    ''' Returns one two-element array per resolved name that has a mailbox: index 0 holds the
    ''' display name and index 1 the e-mail address. The server's ResolveNames does the matching in
    ''' the directory scope.
    ''' </summary>
    Public Function GetGALUsers(ByVal MaxCountOfResults As Integer, ByVal searchphrase As String) As List(Of String())
        'searchphrase -> the Begin Letter like -> "Ste" - only exact BEGIN of words!

        Dim ReturnList As New List(Of String())
        ' Counts only mailbox entries; contact-only resolutions are logged but never added.
        Dim counter As Integer = 0

        Try
            Dim resolveNames As ResolveNamesResponse = cwsService.ResolveNames(searchphrase, ResolveNamesSearchScope.ActiveDirectory)

            For i As Integer = 0 To resolveNames.Resolutions.Count - 1

                Dim person As Resolution = resolveNames.Resolutions(i)

                If person IsNot Nothing Then

                    If person.Mailbox IsNot Nothing Then
                        Dim _mailbox As Mailbox = person.Mailbox
                        If DebugMode Then modEventLog.WriteToEventLog("GetGALUSers 1 Name: " + _mailbox.Name, EventLogEntryType.Information)
                        If DebugMode Then modEventLog.WriteToEventLog("GetGALUSers 1 E-Mail: " + _mailbox.EmailAddress, EventLogEntryType.Information)

                        Dim obj(1) As String
                        obj(0) = _mailbox.Name
                        obj(1) = _mailbox.EmailAddress

                        ReturnList.Add(obj)
                        counter += 1

                        ' The limit is checked with =, so a MaxCountOfResults of 0 or less never
                        ' matches and every resolution with a mailbox is returned. Example: a
                        ' limit of 2 with 5 mailbox results returns the first 2.
                        If counter = MaxCountOfResults Then Exit For
                    End If

                    If person.Contact IsNot Nothing Then
                        Dim _contact As Contact = person.Contact
                        If DebugMode Then modEventLog.WriteToEventLog("GetGALUSers 2 Name: " + _contact.GivenName, EventLogEntryType.Information)
                        If DebugMode Then modEventLog.WriteToEventLog("GetGALUSers 2 E-Mail: " + _contact.Email1Address, EventLogEntryType.Information)
                    End If
                End If
            Next

            Console.Read()
            Return ReturnList

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Request errors return the list as built so far, which is empty when ResolveNames
            ' itself failed.
            Return ReturnList
        Catch ex As WebException
            ' Network errors are rethrown as a plain Exception carrying only the message, so the
            ' caller no longer sees the WebException type or its stack.
            Throw New Exception(ex.Message.ToString)
        End Try
    End Function

    Public Function GetCloudUsers() As List(Of String())
        Try
            ' Reads the discovery search configuration named MyDiscoverySearchTest and builds a
            ' search scope from every searchable mailbox it lists, keyed by ReferenceId and
            ' limited to primary mailboxes.
            Dim response As GetDiscoverySearchConfigurationResponse = cwsService.GetDiscoverySearchConfiguration("MyDiscoverySearchTest")
            Dim mailboxScopes As IList(Of MailboxSearchScope) = New List(Of MailboxSearchScope)

            For Each config As DiscoverySearchConfiguration In response.DiscoverySearchConfigurations

                For Each item As SearchableMailbox In config.SearchableMailboxes
                    Console.WriteLine("DisplayName:" + item.DisplayName)
                    Console.WriteLine("PrimarySmtpAddress:" + item.PrimarySmtpAddress)
                    Console.WriteLine("ReferenceId:" + item.ReferenceId)
                    Console.WriteLine("--------------------------------------------")

                    Dim mailboxScope As New MailboxSearchScope(item.ReferenceId, MailboxSearchLocation.PrimaryOnly)
                    mailboxScopes.Add(mailboxScope)
                Next

            Next


            ' Runs the query Test over all those scopes in one request; the hits are written to
            ' the console.
            Dim createQuery As New MailboxQuery("Test", mailboxScopes)
            Dim createResponse As SearchMailboxesResponse = cwsService.SearchMailboxes(createQuery)

            Console.WriteLine("ItemCount:" & createResponse.ItemCount)

            For Each item As PreviewItem In createResponse.Items
                Console.WriteLine(item.Subject)
                Console.WriteLine(item.Sender)
                Console.WriteLine(item.SentTime)
                Console.WriteLine(item.Preview)
                Console.WriteLine("--------------------------------------------")
            Next

            Console.Read()

        Catch ex As ServiceRequestException
            Console.WriteLine("Error: " + ex.Message)
            Console.WriteLine("Error: " + ex.XmlMessage)
            Console.Read()
            ' Throw without an argument rethrows the original exception with its stack, after it
            ' has been printed.
            Throw
        Catch ex As WebException
            Console.WriteLine("Error: " + ex.Message)
            Console.Read()
            Throw
        End Try

    End Function


    ''' <summary>
    ''' get first delegate in CI-OutOfOffice Rule
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDelegateFromCloud() As String
        ' Looks up the inbox rule whose display name is CI-Out-of-Office-Manager, compared
        ' case-insensitively, and returns the address of its first forward-to recipient.
        Try
            Dim response As GetRulesResponse = cwsService.GetRules()
            Dim id As String = String.Empty

            For Each _rule As Rule In response.Rules

                If _rule.DisplayName.ToLower() = ("CI-Out-of-Office-Manager").ToLower() Then
                    id = _rule.Id
                    If DebugMode Then modEventLog.WriteToEventLog("GetDelegateFromCloud found ID: " & id, EventLogEntryType.Information)

                    Try
                        ' Missing actions or an empty recipient list throw here and yield
                        ' String.Empty rather than an error.
                        Return (_rule.Actions.ForwardToRecipients(0).EmailAddress)
                    Catch ex As Exception
                        Return String.Empty
                    End Try
                End If
            Next
        Catch ex As Exception
            ' Logged regardless of DebugMode. When no rule matches or this catch runs, the
            ' function ends without a Return and the caller receives Nothing, not String.Empty.
            modEventLog.WriteToEventLog("Error GetDelegateFromCloud (Mailbox not Found): " & ex.ToString, EventLogEntryType.Information)
        End Try
    End Function

    Public Function GetXMLUsers() As List(Of String())

    End Function

    ''' <summary>
    ''' Deletes only the first rule named CI-Out-of-Office-Manager, compared case-insensitively,
    ''' then stops; there is no error handling here, so failures reach the caller.
    ''' </summary>
    Private Sub DeleteDelegateinCloud()
        Dim response As GetRulesResponse = cwsService.GetRules()
        Dim id As String = String.Empty

        For Each _rule As Rule In response.Rules

            If _rule.DisplayName.ToLower() = ("CI-Out-of-Office-Manager").ToLower() Then
                id = _rule.Id
                If DebugMode Then modEventLog.WriteToEventLog("Rule found ID: " & id, EventLogEntryType.Information)

                'Delete rule
                cwsService.DeleteRule(id)

                Exit Sub
            End If

        Next

    End Sub


#Region "TEMPLATES for Signatures"
    ''' <summary>
    ''' </summary>
    ''' <param name="sTemplateName"></param>
    ''' <param name="content"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Service_Template_Create(ByVal sTemplateName As String, ByVal content As String) As Boolean
        ' Passes this session and cwsMailbox to modShareEWS, so InitSession must have run before
        ' any template call.
        Service_Template_Create = modShareEWS.Shared_Service_Template_Create(cwsService, cwsMailbox, sTemplateName, content)
    End Function

    ''' <summary>
    ''' </summary>
    ''' <param name="tName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Service_Template_Delete_Single(ByVal tName As String) As Boolean
        ' Same pattern: the shared module works on this session and cwsMailbox.
        Service_Template_Delete_Single = modShareEWS.Shared_Service_Template_Delete_Single(cwsService, cwsMailbox, tName)
    End Function

    ''' <summary>
    '''  lets delete all signature in the root of Templates
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Service_Template_Delete_All() As Boolean
        ' Same pattern, for every template in the root folder at once.
        Service_Template_Delete_All = modShareEWS.Shared_Service_Template_Delete_All(cwsService, cwsMailbox)
    End Function

#End Region

    ''' <summary>
    ''' GetOptionsFromMailbox
    ''' </summary>
    ''' <param name="mailbox"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOptionsFromMailbox(ByVal mailbox As String) As OwaOptions
        ' Unlike the template methods, the mailbox here is the caller's string, not cwsMailbox;
        ' the session still comes from InitSession.
        GetOptionsFromMailbox = modShareEWS.Shared_GetOptionsFromMailbox(cwsService, mailbox)
    End Function

    ''' <summary>
    ''' OWA Options
    ''' </summary>
    ''' <param name="mailbox"></param>
    ''' <param name="UserOwaOptions"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetOptionsToMailbox(ByVal mailbox As String, ByVal UserOwaOptions As OwaOptions) As Boolean
        ' Same split: the caller's mailbox string with the stored session.
        SetOptionsToMailbox = modShareEWS.Shared_SetOptionsToMailbox(cwsService, mailbox, UserOwaOptions)
    End Function

    ''' <summary>
    ''' write OOF in Office365 and other Cloud Settings
    ''' </summary>
    ''' <param name="mailbox"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WriteOOF(ByVal mailbox As String) As Boolean
        ' Builds the automatic-reply text from a stored signature file and writes it as both the
        ' internal and the external reply, but only while automatic replies are disabled.
        Dim strSignatureBody As String
        Dim strTempBodyContent As String

        Try
            If DebugMode Then modEventLog.WriteToEventLog("Mail = " & CurrentUser.Mail, EventLogEntryType.Information)

            ' Reads the current automatic-reply settings of the given mailbox; a Nothing result
            ' returns False without writing anything.
            Dim AutomaticRepliesResponse As OutOfOfficeResponse = cwsService.GetOutOfOffice(mailbox)
            If DebugMode Then modEventLog.WriteToEventLog("responce", EventLogEntryType.Information)

            Dim OutOfOffice As OutOfOffice = AutomaticRepliesResponse.OutOfOffice

            If OutOfOffice Is Nothing Then
                If DebugMode Then modEventLog.WriteToEventLog("out of office is NOTHING!", EventLogEntryType.Information)
                Return False
            End If

            If DebugMode Then modEventLog.WriteToEventLog("State = " + OutOfOffice.State.ToString(), EventLogEntryType.Information)
            If OutOfOffice.InternalReply IsNot Nothing Then Console.WriteLine("InternalReply = " + OutOfOffice.InternalReply.Message)
            If OutOfOffice.ExternalReply IsNot Nothing Then Console.WriteLine("ExternalReply = " + OutOfOffice.ExternalReply.Message)

            strSignatureBody = String.Empty

            ' Only a Disabled state gets its text refreshed; an enabled or scheduled state is left
            ' as the user set it, and the method still returns True.
            If OutOfOffice.State = OutOfOfficeState.Disabled Then
                ' genereate signaturebody - 
                If garbeLor.useFixedOWASignature <> String.Empty Then
                    If DebugMode Then modEventLog.WriteToEventLog("CylaVikOOF FixedOWA: " & garbeLor.useFixedOWASignature, EventLogEntryType.Information)

                    If mySettings.INI_4_UseTxtforOOF Then
                        strTempBodyContent = modForEWS.OpenFile(IO.Path.Combine(garbeLor.PathForSave, garbeLor.useFixedOWASignature & ".txt"))
                        ' A text file becomes HTML-ready by turning each line break into <br>. The
                        ' start and end tags wrap it only when the start tag is set, and in that
                        ' case the end tag is added even if it is empty.
                        strSignatureBody = strTempBodyContent.Replace(Environment.NewLine, "<br>")

                        If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                            strSignatureBody = mySettings.INI_UseTxtforOWAStartTag & strSignatureBody & mySettings.INI_UseTxtforOWAEndTag
                        End If
                    Else
                        strTempBodyContent = modForEWS.OpenFile(IO.Path.Combine(garbeLor.PathForSave, garbeLor.useFixedOWASignature & ".htm"))
                        ' HTML files pass through ReplacePictureInHTM before use.
                        strSignatureBody = garbeLor.ReplacePictureInHTM(strTempBodyContent)
                    End If

                Else

                    If DebugMode Then modEventLog.WriteToEventLog("CylaVikOOF last_NEW_Signature: " & garbeLor.last_NEW_Signature, EventLogEntryType.Information)

                    If mySettings.INI_4_UseTxtforOOF Then
                        strTempBodyContent = modForEWS.OpenFile(IO.Path.Combine(garbeLor.PathForSave, garbeLor.last_NEW_Signature & ".txt"))
                        strSignatureBody = strTempBodyContent.Replace(Environment.NewLine, "<br>")

                        If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                            strSignatureBody = mySettings.INI_UseTxtforOWAStartTag & strSignatureBody & mySettings.INI_UseTxtforOWAEndTag
                        End If
                    Else
                        strTempBodyContent = modForEWS.OpenFile(IO.Path.Combine(garbeLor.PathForSave, garbeLor.last_NEW_Signature & ".htm"))
                        strSignatureBody = garbeLor.ReplacePictureInHTM(strTempBodyContent)
                    End If

                End If

                ' Keeps only the inner content of the body element. Example: "<html><BODY
                ' class=x>Hi</body></html>" is cut at "<BODY" to "<BODY class=x>Hi</body></html>",
                ' then after the first ">" to "Hi</body></html>", then before "</body" to "Hi".
                ' The searches run on the lower-cased copy, so tag case does not matter.
                If strSignatureBody.ToLower.IndexOf("<body") > -1 Then
                    strSignatureBody = strSignatureBody.Substring(strSignatureBody.ToLower.IndexOf("<body"))
                    strSignatureBody = strSignatureBody.Substring(strSignatureBody.ToLower.IndexOf(">") + 1)

                    Try
                        ' With no closing tag, IndexOf gives -1 and Substring(0, -1) throws; the
                        ' catch keeps the text running to the end.
                        strSignatureBody = strSignatureBody.Substring(0, strSignatureBody.ToLower.IndexOf("</body"))
                    Catch ex As Exception
                        If DebugMode Then modEventLog.WriteToEventLog("Signature have a <body>, but not </body> - Error: " & ex.ToString, EventLogEntryType.Error)
                    End Try

                End If

                'UpdateOoFHeader -------------------------------------------
                Dim strUpdateOoFHeader As String = mySettings.INI_4_UpdateOoFHeader

                ' The header setting goes through EditFileAssist in the same format as the body
                ' and is then placed in front of it.
                If mySettings.INI_4_UseTxtforOOF = True Then
                    strUpdateOoFHeader = EditFileAssist(strUpdateOoFHeader, CurrentUser, myFormat.txt, False, False)
                Else
                    strUpdateOoFHeader = EditFileAssist(strUpdateOoFHeader, CurrentUser, myFormat.htm, False, False)
                End If

                strSignatureBody = strUpdateOoFHeader & strSignatureBody

                ' Internal and external senders receive the same text.
                OutOfOffice.InternalReply = New ReplyBody(strSignatureBody)
                OutOfOffice.ExternalReply = New ReplyBody(strSignatureBody)
                cwsService.SetOutOfOffice(OutOfOffice, mailbox)
            Else
                ' Logged regardless of DebugMode.
                modEventLog.WriteToEventLog("CylaVikOOF State: Ignore OOF-Set while user is out-of-office", EventLogEntryType.Information)
            End If

            ' True also covers the skipped case where automatic replies were already on.
            WriteOOF = True
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Request and network failures return False; other exception types reach the caller.
            If DebugMode Then modEventLog.WriteToEventLog("CylaVikOOF ServiceRequestException: " + ex.Message.ToString, EventLogEntryType.Information)

            Console.WriteLine("Error: " + ex.Message)
            Console.WriteLine("Error: " + ex.XmlMessage)
            WriteOOF = False
        Catch ex As WebException
            If DebugMode Then modEventLog.WriteToEventLog("CylaVikOOF WebException: " + ex.Message.ToString, EventLogEntryType.Information)

            Console.WriteLine("Error: " + ex.Message)
            WriteOOF = False
        End Try
    End Function

End Class
