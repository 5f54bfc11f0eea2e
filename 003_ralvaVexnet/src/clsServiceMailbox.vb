Option Compare Text

#Region "Imports"

Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Security.Cryptography
Imports System.IO

#End Region ' Imports

''' <summary>
''' Holds one lazily built EWS connection (myServiceService) that every method shares. Most public
''' methods call InitServiceMailbox first when that field is Nothing. The connection properties must
''' therefore be set before the first such call, and changing them later does not rebuild the
''' connection.
''' </summary>
Public Class clsServiceMailbox
    'Ausgabe der erzeugten XML-Datei mit Zeilenumbruch und Einrückungen (Formatting.Indented)
    'oder als einzelne Zeile ohne Umbruch und Leerzeichen (Formatting.None)
    Private xmlFormattingExchange As Formatting = Formatting.None
    ''' <summary>
    ''' This value is written as the ServiceVersion attribute of every serialized user and compared
    ''' again on read. xmlService_XmlToUser throws for any stored body whose attribute differs, so
    ''' changing this value makes previously stored contact bodies unreadable. Option Compare Text
    ''' makes that comparison ignore letter case.
    ''' </summary>
    Private xmlServiceVersion As String = "1.0"
#Region "Variables"
    ''' <summary>
    ''' Raised by the paged contact-folder loops after each page that is not the last one. It
    ''' carries the offset the server reports for the next page and the total item count, so a
    ''' listener can show progress. A search that fits into one page never raises it.
    ''' </summary>
    Public Event BgwInfo(ByVal IndexedPagingOffset As Integer, ByVal TotalItemsInView As Integer)

    ''' <summary>
    ''' Created only inside InitServiceMailbox and reused afterwards. DownloadExe and GetGALUsers
    ''' use it without initializing it, so one of the initializing methods must have run before
    ''' them.
    ''' </summary>
    Public myServiceService As Independentsoft.Exchange.Service
    Public myServiceMailbox As Independentsoft.Exchange.Mailbox

    Const _Tls12 As System.Security.Authentication.SslProtocols = System.Security.Authentication.SslProtocols.Tls12
    Const Tls12 As SecurityProtocolType = SecurityProtocolType.Tls12

    ''' <summary>
    ''' Created on first use by SyncAD2ContactFromSpecDate. xmlService_UserToXml also uses it to
    ''' resolve delegate entries, and it catches and logs the failure per delegate. Delegate names
    ''' are therefore only written once the controller exists.
    ''' </summary>
    Private myADcontroller As ADController

    Public Property CurrentServer As String
        Get
            Return _CurrentServer
        End Get
        Set(ByVal Value As String)
            _CurrentServer = Value
        End Set
    End Property
    Public Property EWSServerUrl As String
        Get
            Return _EWSServerUrl
        End Get
        Set(ByVal Value As String)
            _EWSServerUrl = Value
        End Set
    End Property
    Public Property UseSSL As Boolean
        Get
            Return _useSSL
        End Get
        Set(ByVal value As Boolean)
            _useSSL = value
        End Set
    End Property
    Public Property EWSMail As String
        Get
            Return _EWSMail
        End Get
        Set(ByVal Value As String)
            _EWSMail = Value
        End Set
    End Property
    Public Property EWSUser As String
        Get
            Return _EWSuser
        End Get
        Set(ByVal Value As String)
            _EWSuser = Value
        End Set
    End Property
    Public Property EWSPassword As String
        Get
            Return _EWSpassword
        End Get
        Set(ByVal Value As String)
            _EWSpassword = Value
        End Set
    End Property
    Public Property EWSDomain As String
        Get
            Return _EWSdomain
        End Get
        Set(ByVal Value As String)
            _EWSdomain = Value
        End Set
    End Property

    Public Property IsDebugMode As Boolean
        Get
            Return _isDebugMode
        End Get
        Set(ByVal Value As Boolean)
            _isDebugMode = Value
        End Set
    End Property

    ''' <summary>
    ''' The default -1 means InitServiceMailbox detects the server version. Any value above -1 is
    ''' converted to the library's RequestServerVersion enum and overrides detection.
    ''' </summary>
    Public Property FixExchangeVersion As Integer
        Get
            Return _FixExchangeVersion
        End Get
        Set(ByVal Value As Integer)
            _FixExchangeVersion = Value
        End Set
    End Property

    Private _CurrentServer As String
    Private _EWSServerUrl As String
    Private _useSSL As Boolean = True
    Private _EWSMail As String
    Private _EWSuser As String
    Private _EWSpassword As String
    Private _EWSdomain As String
    Private _isDebugMode As Boolean = True
    Private _FixExchangeVersion As Integer = -1

#End Region 'Variables

#Region "New"
    ''' <summary>
    ''' Only stores the settings, with no network call. The connection is built when
    ''' InitServiceMailbox runs, either explicitly or lazily through the first method that needs the
    ''' service.
    ''' </summary>
    Public Sub New(ByVal bDebugMode As Boolean, ByVal sEWSServerUrl As String, _
    ByVal bUseSSL As Boolean, ByVal sEWSMail As String, ByVal sEWSUser As String, _
    ByVal sEWSpassword As String, ByVal sEWSdomain As String, ByVal iFixExVersion As Integer)

        Me.IsDebugMode = bDebugMode
        Me.EWSServerUrl = sEWSServerUrl
        Me.UseSSL = bUseSSL
        Me.EWSMail = sEWSMail
        Me.EWSUser = sEWSUser
        Me.EWSPassword = sEWSpassword
        Me.EWSDomain = sEWSdomain
        Me.FixExchangeVersion = iFixExVersion

    End Sub


    ''' <summary>
    ''' Resolves a GAL entry text to a CIUser stored as a contact. If the text contains "[", the
    ''' part between the first "[" and the next "]" becomes the key, e.g. "Name [login]" gives
    ''' "login"; otherwise the text is used unchanged. The stored user replaces the default only
    ''' when it carries an ExchangeID; otherwise a new CIUser built from the key is returned. Read
    ''' errors are logged and also yield that default.
    ''' </summary>
    Public Function GetGALUserBysAMAccountName(sMail As String) As CIUser
        If myServiceService Is Nothing Then InitServiceMailbox()

        Dim sRet1 As String = sMail
        If sMail.IndexOf("[") > -1 Then
            sRet1 = sMail.Substring(sMail.IndexOf("[") + 1)
            sRet1 = sRet1.Substring(0, sRet1.IndexOf("]"))
        Else
            ' Clearing sRet1 lets the test below tell "no brackets" apart from an extracted key.
            ' An empty pair "[]" also leaves sMail unchanged.
            sRet1 = String.Empty
        End If

        If Not String.IsNullOrEmpty(sRet1) Then
            sMail = sRet1
        End If

        If IsDebugMode Then modEventLog.WriteToEventLog("GetGALUserBysAMAccountName sMail: " & sMail)
        Dim User As CIUser = New CIUser(sMail)
        Try

            ' Service_Contact_Read searches by Email1Address when the key contains "@", otherwise
            ' by AssistantName, which Service_Contact_Create fills with the login.
            Dim user2 As CIUser = Service_Contact_Read(sMail)
            If user2 IsNot Nothing Then
                If IsDebugMode Then modEventLog.WriteToEventLog("GetGALUserBysAMAccountName User2 isNot nothing")
                If Not String.IsNullOrEmpty(user2.ExchangeID) Then
                    If IsDebugMode Then modEventLog.WriteToEventLog("GetGALUserBysAMAccountName Set User = User2")
                    User = user2
                Else
                    If IsDebugMode Then modEventLog.WriteToEventLog("GetGALUserBysAMAccountName User2 no ExchangeID")
                End If
                ' This runs after the choice above, so when user2 was chosen the returned object
                ' also gets sAMAccountName copied from its Login.
                user2.sAMAccountName = user2.Login
            End If
        Catch ex As Exception
            If IsDebugMode Then modEventLog.WriteToEventLog("ERROR GetGALUserBysAMAccountName: " & ex.ToString)
        End Try

        Return User
    End Function

    ''' <summary>
    ''' Builds the EWS service once. It forces TLS 1.2, builds the endpoint URL, applies an optional
    ''' proxy and picks RequestServerVersion from FixExchangeVersion or from the version the server
    ''' reports. The mailbox object is created in a separate step, also only once. Any failure is
    ''' logged and rethrown as a plain Exception whose message is the full text of the original, so
    ''' callers lose the original exception type; the method never returns False.
    ''' </summary>
    Public Function InitServiceMailbox() As Boolean
        Try

            Try
                ' Setting ServicePointManager.SecurityProtocol affects every later connection in
                ' the process, not only this service. A failure here is logged and initialization
                ' continues.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Catch exTLS12 As Exception
                WriteToEventLog("ERROR TLS12: " & exTLS12.Message, EventLogEntryType.Error)
            End Try

            Dim myServiceNetworkCredential As New NetworkCredential(EWSUser, EWSPassword, EWSDomain)
            Dim url1 As String = String.Empty

            ' UseSSL True selects https and False selects http. EWSServerUrl is inserted as the
            ' host part in front of the fixed /ews/Exchange.asmx path, so it must not carry its
            ' own scheme or path.
            url1 = CStr(IIf(UseSSL, "https", "http")) & "://" & EWSServerUrl & "/ews/Exchange.asmx"

            If IsDebugMode Then modEventLog.WriteToEventLog("InitServiceMailbox url1: " & url1)

            ' Everything in this block runs only the first time. Calling InitServiceMailbox again
            ' after changing properties keeps the old URL, credentials, proxy and version.
            If myServiceService Is Nothing Then
                CurrentServer = url1

                If IsDebugMode Then modEventLog.WriteToEventLog("InitServiceMailbox NWCRED 1 URL Exchange: " & url1)
                myServiceService = New Independentsoft.Exchange.Service(url1, myServiceNetworkCredential)

                ' A proxy is set when either the proxy server or the protocol setting is
                ' non-empty. With a port, the WebProxy(host, port) constructor is used and the
                ' protocol setting is ignored. Without a port, protocol and server are
                ' concatenated into one address string. Either way the proxy uses the process's
                ' default credentials and bypasses local addresses.
                If Not String.IsNullOrEmpty(mySettings.INI_ProxyServer) Or Not String.IsNullOrEmpty(mySettings.INI_ProxyProtocol) Then
                    Dim defaultWebProxy As WebProxy = Nothing
                    If Not String.IsNullOrEmpty(mySettings.INI_ProxyPort) Then
                        defaultWebProxy = New WebProxy(mySettings.INI_ProxyServer, Convert.ToInt32(mySettings.INI_ProxyPort))
                    Else
                        defaultWebProxy = New WebProxy(mySettings.INI_ProxyProtocol & mySettings.INI_ProxyServer, True)
                    End If
                    defaultWebProxy.Credentials = CredentialCache.DefaultCredentials
                    defaultWebProxy.BypassProxyOnLocal = True

                    If defaultWebProxy IsNot Nothing Then
                        myServiceService.Proxy = defaultWebProxy
                    End If

                    ' This log line is gated by garbeLor.DebugMode, not by this object's
                    ' IsDebugMode.
                    If garbeLor.DebugMode Then WriteToEventLog(String.Format("Setting Protocoll: {0} Server: {1}", mySettings.INI_ProxyProtocol, mySettings.INI_ProxyServer), EventLogEntryType.Information)
                End If

                Dim ExchangeversionMajor As Integer
                Dim ExchangeversionMinor As Integer
                Dim ExchangeVersionMajorBuildNumber As Integer
                Dim ExchangeVersionMinorBuildNumber As Integer

                ' With a fixed version the discovery request is skipped and the four version
                ' numbers stay 0. HandleExchangeVersion then maps major 0 to Exchange2010SP2 and
                ' replaces it at its end with FixExchangeVersion, so the fixed value wins.
                If FixExchangeVersion > -1 Then
                    Dim usethisVersion As Independentsoft.Exchange.RequestServerVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010SP2

                    ' The integer is converted to the enum member with the same underlying value,
                    ' without a range check. The configured number must therefore match a
                    ' RequestServerVersion value of the library.
                    usethisVersion = FixExchangeVersion

                    If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("FixExchangeVersion: {0} - {1}", FixExchangeVersion, usethisVersion))

                    myServiceService.RequestServerVersion = usethisVersion
                Else
                    If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("InitServiceMailbox - Get restriction for Server-Version"))

                    ' Discovery uses a FindFolder on the mailbox root, restricted to mail folders,
                    ' and reads only ServerVersionInfo from the response; the found folders are
                    ' ignored. If the response is Nothing the numbers stay 0, which
                    ' HandleExchangeVersion maps to Exchange2010SP2.
                    Dim containsRestriction As New Independentsoft.Exchange.IsEqualTo(Independentsoft.Exchange.FolderPropertyPath.FolderClass, Independentsoft.Exchange.FolderClass.MailFolder)

                    Dim ret As Independentsoft.Exchange.FindFolderResponse
                    If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("InitServiceMailbox - Get restriction for Server-Version 1"))
                    ret = myServiceService.FindFolder(Independentsoft.Exchange.StandardFolder.MailboxRoot, containsRestriction)
                    If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("InitServiceMailbox - Get restriction for Server-Version 2"))

                    If ret IsNot Nothing Then
                        If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("InitServiceMailbox - Get restriction for Server-Version 3"))
                        ExchangeversionMajor = ret.ServerVersionInfo.MajorVersion
                        ExchangeversionMinor = ret.ServerVersionInfo.MinorVersion
                        ExchangeVersionMajorBuildNumber = ret.ServerVersionInfo.MajorBuildNumber
                        ExchangeVersionMinorBuildNumber = ret.ServerVersionInfo.MinorBuildNumber

                        If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("InitServiceMailbox - Major: {0} Minor: {1} MajorBuild: {2} MinorBuild {3}", ExchangeversionMajor, ExchangeversionMinor, ExchangeVersionMajorBuildNumber, ExchangeVersionMinorBuildNumber))

                    End If
                    If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("InitServiceMailbox - Get restriction for Server-Version 4"))
                End If

                ' Runs for both branches; the four numbers are 0 unless discovery returned a
                ' response.
                myServiceService.RequestServerVersion = HandleExchangeVersion(ExchangeversionMajor, ExchangeversionMinor, ExchangeVersionMajorBuildNumber, ExchangeVersionMinorBuildNumber)

            End If

            ' Created once from EWSMail. The contact and template methods instead build their own
            ' Mailbox from the current EWSMail on every call.
            If myServiceMailbox Is Nothing Then
                If IsDebugMode Then modEventLog.WriteToEventLog("InitServiceMailbox servicemailbox set to: " & EWSMail)
                myServiceMailbox = New Independentsoft.Exchange.Mailbox(EWSMail)
            End If

            If IsDebugMode Then modEventLog.WriteToEventLog("Leave InitServiceMailbox - Return True " & Now())
            Return True

        Catch ex As Exception
            If IsDebugMode Then modEventLog.WriteToEventLog("ERROR: " & ex.Message)
            Throw New Exception(ex.ToString())
        End Try
    End Function

    ''' <summary>
    ''' Maps the reported version numbers to the request version sent with every later call. Major 0
    ''' gives Exchange2010SP2 and 1 to 13 give Exchange2007SP1. Major 14 uses the minor: 0 gives
    ''' 2010, 1 gives SP1, anything else SP2. Major 15.0 gives Exchange2013SP1 from major build 847
    ''' up and Exchange2013 below; 15 with minor above 0 gives Exchange2016. Any other major gives
    ''' Exchange2013. For example, 15.0 build 1497 gives Exchange2013SP1. A FixExchangeVersion above
    ''' -1 replaces the result at the end.
    ''' </summary>
    Private Function HandleExchangeVersion(ExchangeversionMajor As Integer, ExchangeversionMinor As Integer, ExchangeVersionMajorBuildNumber As Integer, ExchangeVersionMinorBuildNumber As Integer) As Independentsoft.Exchange.RequestServerVersion
        '2007
        'Major 8

        '2010
        'Major 14
        ' 0 = 2010
        ' 1 = 2010SP1
        ' 2 = 2010SP2

        '2013
        'Major 15
        ' 0 = Exchange 2013 RTM
        ' 0 = Exchange 2013 May 2013 Cumulative Update, C+ Minor-Build >= 847
        '       EWS -> Exchange2013SP1
        '       Outlook 2013 SP1 Build >= 4420.1000
        '       Outlook 2013 SP1 Build >= 4444.1001
        '       Outlook 2013 SP1 Build >= 4501.1000
        ' 0 = June 2013 CU
        '       Outlook 2013 SP1 Build 4501.1001
        ' 0 = Sept 13
        ' 1 = Exchange 2016

        Dim retval As Independentsoft.Exchange.RequestServerVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2007SP1
        Try
            Select Case ExchangeversionMajor
                Case 0
                    If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 0")
                    retval = Independentsoft.Exchange.RequestServerVersion.Exchange2010SP2
                Case 1 To 13
                    If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 1 to 13")
                    retval = Independentsoft.Exchange.RequestServerVersion.Exchange2007SP1
                Case 14
                    If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14")
                    Try
                        Select Case ExchangeversionMinor
                            Case 0
                                If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14-0")
                                retval = Independentsoft.Exchange.RequestServerVersion.Exchange2010
                            Case 1
                                If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14-1")
                                retval = Independentsoft.Exchange.RequestServerVersion.Exchange2010SP1
                            Case 2
                                If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14-2")
                                retval = Independentsoft.Exchange.RequestServerVersion.Exchange2010SP2
                            Case Else
                                If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 14-ELSE")
                                retval = Independentsoft.Exchange.RequestServerVersion.Exchange2010SP2
                        End Select
                    Catch ex As Exception
                        If IsDebugMode Then modEventLog.WriteToEventLog("ERROR HandleExchangeVersion 14 ex:" & ex.Message)
                        retval = Independentsoft.Exchange.RequestServerVersion.Exchange2010SP2
                    End Try
                ' A negative minor number matches neither inner branch and keeps the initial
                ' Exchange2007SP1.
                Case 15
                    Select Case ExchangeversionMinor
                        Case 0
                            'Fix EWS-Admin Bugs
                            ' 847 8353
                            If ExchangeVersionMajorBuildNumber >= 847 Then
                                If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 15.0 >= 847: " & ExchangeVersionMajorBuildNumber)
                                retval = Independentsoft.Exchange.RequestServerVersion.Exchange2013SP1
                            Else
                                If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion 15.0 else: " & ExchangeVersionMajorBuildNumber)
                                retval = Independentsoft.Exchange.RequestServerVersion.Exchange2013
                            End If
                        ' Every 15.x with minor above 0 is treated as Exchange2016, e.g. 15.1 and
                        ' 15.2 alike.
                        Case Is > 0
                            If garbeLor.DebugMode Then WriteToEventLog("HandleExchangeVersion 15.1", EventLogEntryType.Information)

                            retval = Independentsoft.Exchange.RequestServerVersion.Exchange2016
                    End Select
                Case Else
                    If IsDebugMode Then modEventLog.WriteToEventLog("HandleExchangeVersion ELSE")
                    retval = Independentsoft.Exchange.RequestServerVersion.Exchange2013
            End Select
        Catch ex As Exception
            If IsDebugMode Then modEventLog.WriteToEventLog("ERROR HandleExchangeVersion ex:" & ex.Message)
            retval = Independentsoft.Exchange.RequestServerVersion.Exchange2010SP2
        End Try

        ' The override runs after detection, so a configured version always wins. If the
        ' conversion throws, the result falls back to Exchange2010SP2.
        Try
            If FixExchangeVersion > -1 Then
                If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("ServerVersion: {0}", retval))
                retval = FixExchangeVersion
                If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("Fixed to: {0}", retval))
            End If
        Catch ex As Exception
            retval = Independentsoft.Exchange.RequestServerVersion.Exchange2010SP2
            If IsDebugMode Then modEventLog.WriteToEventLog(String.Format("ERROR in RequestServerVersion - Fixed to: {0}", myServiceService.RequestServerVersion))
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' Searches the Contacts folder of EWSMail for contacts whose Email1Address (key with "@") or
    ''' AssistantName (other keys) equals the key. It reads each match fully and rebuilds the CIUser
    ''' from its encrypted body, setting ExchangeID to the item id. With several matches the last
    ''' one wins; with none the result is Nothing. Only service and web errors are caught here;
    ''' decryption and parsing failures propagate to the caller.
    ''' </summary>
    Private Function Service_Contact_Read(sUserMail As String) As CIUser
        If myServiceService Is Nothing Then InitServiceMailbox()

        Dim User As CIUser = Nothing
        Try
            Dim sumEQ As Independentsoft.Exchange.IsEqualTo
            If sUserMail.IndexOf("@", StringComparison.Ordinal) > -1 Then
                sumEQ = New Independentsoft.Exchange.IsEqualTo(Independentsoft.Exchange.ContactPropertyPath.Email1Address, sUserMail)
            Else
                sumEQ = New Independentsoft.Exchange.IsEqualTo(Independentsoft.Exchange.ContactPropertyPath.AssistantName, sUserMail)
            End If
            Dim response As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, New Independentsoft.Exchange.Mailbox(EWSMail)), Independentsoft.Exchange.ContactPropertyPath.AllPropertyPaths, sumEQ)
            For i As Integer = 0 To response.Items.Count - 1
                If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then
                    Dim contact As Independentsoft.Exchange.Contact = myServiceService.GetContact(response.Items(i).ItemId)

                    ' These contact details are logged on every match, regardless of IsDebugMode.
                    Call modEventLog.WriteToEventLog("GivenName = " & contact.GivenName)
                    Call modEventLog.WriteToEventLog("Surname = " & contact.Surname)
                    Call modEventLog.WriteToEventLog("CompanyName = " & contact.CompanyName)
                    Call modEventLog.WriteToEventLog("BusinessAddress = " & contact.BusinessAddress)
                    Call modEventLog.WriteToEventLog("BusinessPhone = " & contact.BusinessPhone)

                    Call modEventLog.WriteToEventLog("Email1DisplayName = " & contact.Email1DisplayName)
                    Call modEventLog.WriteToEventLog("Email1Address = " & contact.Email1Address)
                    Call modEventLog.WriteToEventLog("----------------------------------------------------------------")

                    ' xmlService_XmlToUser throws when the body is not a readable serialized user.
                    ' That exception ends the loop and leaves this method.
                    User = xmlService_XmlToUser(contact.BodyPlainText)
                    User.ExchangeID = contact.ItemId.Id
                End If
            Next
            Return User

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Call modEventLog.WriteToEventLog("Error SRE: " & ex.Message)
        Catch ex As WebException
            Call modEventLog.WriteToEventLog("Error: " & ex.Message)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Extracts and decrypts the payload written by xmlService_CreateCryptedString. The pattern
    ''' finds "{oofItemStart:N}" anywhere in the text, so the warning line in front is skipped. It
    ''' captures everything up to the next "{", which is the start of "{oofItemEnd}" because Base64
    ''' never contains braces. The payload is decrypted only when its length equals N. A missing
    ''' marker or a length mismatch is logged and returns an empty string.
    ''' </summary>
    Public Function xmlService_GetXmlFromCryptedString(cryptedString As String) As String
        Dim xmlString As String = String.Empty
        Try
            Dim rx As New Regex("\{oofItemStart:([^\}]\d*)\}([^{]+)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim rxm As Match = rx.Match(cryptedString)

            If rxm.Success Then
                ' The first character of this group may be any character except "}". A non-numeric
                ' count makes Convert.ToInt32 throw a FormatException, which is not an
                ' ArgumentException and so passes the handler below.
                Dim countOfChars As Integer = Convert.ToInt32(rxm.Groups.Item(1).Value)
                Dim foundedCryptedString As String = rxm.Groups.Item(2).Value
                If countOfChars = foundedCryptedString.Length Then
                    Try
                        ' DeCryptString catches its own errors and returns an empty string, so a
                        ' corrupt payload usually arrives here as "" rather than as an exception.
                        xmlString = DeCryptString(foundedCryptedString)
                    Catch ex As Exception
                        WriteToEventLog("Error: xmlServiceGetXmlFromCryptedString (RegEx) - crypted string could not get uncrypted.")
                        Throw New Exception(ex.Message.ToString())
                    End Try
                Else
                    WriteToEventLog("Error: xmlServiceGetXmlFromCryptedString (RegEx) - Supposed length does not match length of crypted string. Seems like values have been changed.")
                End If
            Else
                WriteToEventLog("Error: xmlServiceGetXmlFromCryptedString (RegEx) - Search Pattern ""{oofItemStart:123}xxx{oofItemEnd}"" not found.")
            End If
        Catch ex As ArgumentException
            WriteToEventLog("Error: xmlServiceGetXmlFromCryptedString (RegEx) - " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        End Try

        Return xmlString
    End Function
    ''' <summary>
    ''' Decrypts a contact body and rebuilds a CIUser from the XML written by xmlService_UserToXml;
    ''' both methods must use the same element names. A field whose node is missing keeps the value
    ''' the new CIUser already had, while extension attributes fall back to an empty string. Any
    ''' failure is logged and rethrown as a plain Exception carrying only the message, including an
    ''' unknown or missing ServiceVersion.
    ''' </summary>
    Private Function xmlService_XmlToUser(xmlString As String) As CIUser
        Dim xDoc As New XmlDocument
        Dim xmlExchangeIDs As System.Xml.XmlNodeList
        Dim xmlNode As System.Xml.XmlNode
        Try
            xmlString = xmlService_GetXmlFromCryptedString(xmlString)
            xDoc.LoadXml(xmlString)

            ' When the attribute is missing, SelectSingleNode returns Nothing and reading Value
            ' throws; the handler below catches that.
            Dim theServiceVersion As String = xDoc.SelectSingleNode("/cioofUser/@ServiceVersion").Value
            If theServiceVersion = xmlServiceVersion Then
                Dim User As CIUser
                Dim sAccountName As String = ""
                sAccountName = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/sAMAccountName", "")
                User = New CIUser(sAccountName)
                With User
                    ' Body receives the decrypted XML, not the encrypted contact text.
                    .Body = xmlString
                    .HideFromAddressLists = xmlService_ReadXmlSingleNodeInnerTextRBool(xDoc, "/cioofUser/msExchHideFromAddressLists", .HideFromAddressLists)
                    .DisplayName = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/displayName", .DisplayName)
                    .Mail = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/mail", .Mail)
                    .AltRecipient = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/altRecipient", .AltRecipient)
                    .givenName = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/givenName", .givenName)
                    .sn = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/sn", .sn)
                    .initials = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/initials", .initials)
                    .Description = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/description", .Description)
                    .PhysicalDeliveryOfficeName = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/PhysicalDeliveryOfficeName", .PhysicalDeliveryOfficeName)
                    .TelephoneNumber = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/telephoneNumber", .TelephoneNumber)
                    .otherTelephone = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/otherTelephone", .otherTelephone)
                    .MailNickName = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/mailNickname", .MailNickName)
                    .wWWHomepage = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/wWWHomepage", .wWWHomepage)
                    .url = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/url", .url)
                    .streetAdress = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/streetAddress", .streetAdress)
                    .postOfficeBox = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/postOfficeBox", .postOfficeBox)
                    .l = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/l", .l)
                    .st = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/st", .st)
                    .postalCode = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/postalCode", .postalCode)
                    .CO = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/CO", .CO)
                    .UserPrincipalName = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/UserPrincipalName", .UserPrincipalName)
                    .logonWorkstations = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/logonWorkstations", .logonWorkstations)
                    .profilePath = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/profilePath", .profilePath)
                    .scriptPath = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/scriptPath", .scriptPath)
                    .homeDirectory = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/homeDirectory", .homeDirectory)
                    .homeDrive = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/homeDrive", .homeDrive)
                    .homePhone = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/homePhone", .homePhone)
                    .otherHomePhone = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/otherHomePhone", .otherHomePhone)
                    .pager = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/pager", .pager)
                    .otherPager = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/otherPager", .otherPager)
                    .mobile = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/mobile", .mobile)
                    .otherMobile = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/otherMobile", .otherMobile)
                    .FacsimileTelephoneNumber = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/facsimileTelephoneNumber", .FacsimileTelephoneNumber)
                    .otherFacsimileTelephoneNumber = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/otherFacsimileTelephoneNumber", .otherFacsimileTelephoneNumber)
                    .ipPhone = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/ipPhone", .ipPhone)
                    .otherIpPhone = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/otherIpPhone", .otherIpPhone)
                    .info = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/info", .info)
                    .title = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/title", .title)
                    .preferredLanguage = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/preferredLanguage", .preferredLanguage)
                    .department = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/department", .department)
                    .company = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/company", .company)
                    .manager = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/manager", .manager)
                    .DistinguishedName = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/distinguishedName", .DistinguishedName)
                    .personalTitle = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/personalTitle", .personalTitle)
                    .extensionName = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/extensionName", .extensionName)
                    .OurDisplayName = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/OurDisplayName", .OurDisplayName)
                    .DeliverAndRedirect = xmlService_ReadXmlSingleNodeInnerTextRBool(xDoc, "/cioofUser/deliverAndRedirect", .DeliverAndRedirect)
                    ' Indexes 1 to 15 mirror the writing loop in xmlService_UserToXml.
                    For i As Integer = 1 To 15
                        .ExtensionAttribute(i) = xmlService_ReadXmlSingleNodeInnerTextRString(xDoc, "/cioofUser/extensionAttribute" & i.ToString, "")
                    Next
                    .MemberOf.Clear()
                    xmlExchangeIDs = xDoc.SelectNodes("/cioofUser/memberOf/Group")
                    ' Each Group holds a distinguished name. The kept value is the text between
                    ' the first "=" and the first ",", both searched from the second character, so
                    ' "CN=Sales,OU=Groups" gives "Sales". Entries without "=" after the first
                    ' character are skipped.
                    For Each xmlNode In xmlExchangeIDs
                        Dim sName As String = xmlNode.InnerText
                        Dim iPosStart As Integer = sName.IndexOf("=", 1)
                        Dim iPosEnd As Integer = sName.IndexOf(",", 1)
                        If iPosStart <> -1 Then
                            Dim sVal As String = sName.Substring(iPosStart + 1, iPosEnd - iPosStart - 1)
                            .MemberOf.Add(sVal)
                        End If
                    Next

                    ' These entries hold what xmlService_UserToXml wrote, which is the delegates'
                    ' OurDisplayName values, not distinguished names. Errors while reading them
                    ' are ignored.
                    .delegateBL.Clear()
                    Try
                        xmlExchangeIDs = xDoc.SelectNodes("/cioofUser/msExchDelegateListBL/msExchDelegateUser")
                        For Each xmlNode In xmlExchangeIDs
                            .delegateBL.Add(xmlNode.InnerText)
                        Next
                    Catch ex As Exception
                    End Try

                End With
                Return User
            Else
                Dim errMsg As String = "Error: XmlToUser - Service Version unknown"
                modEventLog.WriteToEventLog(errMsg)
                Throw New Exception(errMsg)
            End If

        Catch ex As Exception
            modEventLog.WriteToEventLog("Error: XmlToUser - " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Returns the inner text of the first node matching xPath, or defValue when the node is
    ''' missing or reading fails; both cases are logged on every call. An existing but empty node
    ''' returns "" rather than the default.
    ''' </summary>
    Private Function xmlService_ReadXmlSingleNodeInnerTextRString(xDoc As XmlDocument, xPath As String, defValue As String) As String
        Dim xmlNode As XmlNode
        Dim xmlValue As String

        Try
            xmlNode = xDoc.SelectSingleNode(xPath)
            If xmlNode IsNot Nothing Then
                xmlValue = xmlNode.InnerText
                Return xmlValue
            Else
                modEventLog.WriteToEventLog("Error: xmlService_ReadXmlSingleNodeInnerTextRString - Node not found -- XPath: " & xPath & " -- in xDoc: " & xDoc.DocumentElement.LocalName)
            End If

        Catch ex As Exception
            modEventLog.WriteToEventLog("Error: xmlService_ReadXmlSingleNodeInnerTextRString - Error reading XML Node -- XPath: " & xPath & " -- in xDoc: " & xDoc.DocumentElement.LocalName & " -- " & ex.Message)
        End Try

        Return defValue
    End Function
    ''' <summary>
    ''' An empty or unparsable value gives False, while a missing node or a read error gives
    ''' defValue. Convert.ToBoolean accepts "True" and "False" in any letter case, which matches
    ''' what Boolean.ToString writes in xmlService_UserToXml.
    ''' </summary>
    Private Function xmlService_ReadXmlSingleNodeInnerTextRBool(xDoc As XmlDocument, xPath As String, defValue As Boolean) As Boolean
        Dim xmlNode As XmlNode
        Dim xmlValue As String

        Try
            xmlNode = xDoc.SelectSingleNode(xPath)
            If xmlNode IsNot Nothing Then
                xmlValue = xmlNode.InnerText
                If String.IsNullOrEmpty(xmlValue) Then
                    Return False
                Else
                    Try
                        Return Convert.ToBoolean(xmlValue)
                    Catch ex As Exception
                        Return False
                    End Try
                End If
            Else
                modEventLog.WriteToEventLog("Error: xmlService_ReadXmlSingleNodeInnerTextRBool - Node not found -- XPath: " & xPath & " -- in xDoc: " & xDoc.DocumentElement.LocalName)
            End If

        Catch ex As Exception
            modEventLog.WriteToEventLog("Error: xmlService_ReadXmlSingleNodeInnerTextRBool - Error reading XML Node -- XPath: " & xPath & " -- in xDoc: " & xDoc.DocumentElement.LocalName & " -- " & ex.Message)
        End Try

        Return defValue
    End Function

    ''' <summary>
    ''' Pushes AD users into the service mailbox's contacts. The controller is created on the first
    ''' call only, so a different sAdController passed later is ignored. Users come from
    ''' GetAllWhenChangedUsers(fromDate), or from GetGroupMembersUsers when a group name is given.
    ''' Each user that passes CheckForAddUserWithoutExtensionAttribut goes through
    ''' Service_Contact_Create, and one user's failure is logged without stopping the loop. Returns
    ''' False only when setup or reading the list fails.
    ''' </summary>
    Public Function SyncAD2ContactFromSpecDate(sAdController As String, fromDate As DateTime, sGroupName As String) As Boolean
        If myServiceService Is Nothing Then InitServiceMailbox()

        Try
            If myADcontroller Is Nothing Then
                ' In a cloud setup the controller receives the INI domain, user and password
                ' passed through PassWordEnCrypt, instead of this object's EWSDomain, EWSUser and
                ' EWSPassword.
                If mySettings.INI_EWSOnCloud Then
                    myADcontroller = New ADController(PassWordEnCrypt(mySettings.INI_EWSdomain), PassWordEnCrypt(mySettings.INI_EWSuser), PassWordEnCrypt(mySettings.INI_EWSpassword), sAdController, "")
                Else
                    myADcontroller = New ADController(EWSDomain, EWSUser, EWSPassword, sAdController, "")
                End If
            End If

            Dim i As Integer = 0
            WriteToEventLog(String.Format("SyncAD2ContactFromSpecDate Read all-users: {0}", fromDate.ToString()))
            Dim vFromDate As DateTime = fromDate

            ' ReadDelegateBL stays True for the whole run and is reset to False after the loop and
            ' in the error handler. xmlService_UserToXml switches it off around each delegate
            ' lookup and back on afterwards.
            myADcontroller.ReadDelegateBL = True

            Dim lUsers As New List(Of CIUser)

            If String.IsNullOrEmpty(sGroupName) Then
                lUsers = myADcontroller.GetAllWhenChangedUsers(vFromDate)
            Else
                lUsers = myADcontroller.GetGroupMembersUsers(vFromDate, sGroupName)
            End If


            WriteToEventLog(String.Format("SyncAD2ContactFromSpecDate Found {0} users for group {1}", lUsers.Count, sGroupName))

            For Each User As CIUser In lUsers
                Try
                    ' i counts every user, skipped ones included, so after the third user the
                    ' status reads "3 from 10" (or "3 von 10" when INI_Language starts with "de").
                    ' DoEvents lets pending UI messages run so the status text repaints inside the
                    ' loop.
                    i += 1
                    If myADcontroller.CheckForAddUserWithoutExtensionAttribut(User) Then
                        If mySettings.INI_Language.StartsWith("de", StringComparison.InvariantCultureIgnoreCase) Then
                            Splasher.Status(2) = i.ToString & " von " & lUsers.Count
                        Else
                            Splasher.Status(2) = i.ToString & " from " & lUsers.Count
                        End If
                        Application.DoEvents()

                        Try
                            Service_Contact_Create(User)
                        Catch ex As Exception
                            WriteToEventLog(String.Format("ERROR in SyncAD2ContactFromSpecDate User {0}: {1}", User.Login, ex.ToString()))
                        End Try


                        WriteToEventLog(String.Format("User {0} added", User.Login))
                    Else
                        WriteToEventLog(String.Format("User {0} not added", User.Login))
                    End If
                Catch ex As Exception

                End Try
            Next

            WriteToEventLog(String.Format("SyncAD2ContactFromSpecDate Read all-users done: {0}", Now().ToString()))
            myADcontroller.ReadDelegateBL = False

            Return True
        Catch ex As Exception
            WriteToEventLog(String.Format("ERROR in SyncAD2ContactFromSpecDate: {0}", ex.ToString()))
            If myADcontroller IsNot Nothing Then myADcontroller.ReadDelegateBL = False

            Return False
        End Try
    End Function

#End Region 'New


#Region "Contacts"
    ''' <summary>
    ''' Creates or updates the contact for one user, matched by Email1Address equal to user.Mail;
    ''' all matches are paged in steps of 100 and the last becomes oldItem. Each mapped property
    ''' that differs is updated on its own, followed by a 500 ms pause and a fresh GetContact so the
    ''' next step uses the current item. Without a match a new contact is created. Service and web
    ''' errors are logged and rethrown as plain Exceptions.
    ''' </summary>
    Public Function Service_Contact_Create(user As CIUser) As Boolean
        Try
            If myServiceService Is Nothing Then InitServiceMailbox()

            Dim mailbox As New Independentsoft.Exchange.Mailbox(EWSMail)
            Dim contactsFolder As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, mailbox)

            ' The search uses the current mail, so a user whose mail address changed is not
            ' matched and gets a new contact.
            Dim containsRestriction As New Independentsoft.Exchange.IsEqualTo(Independentsoft.Exchange.ContactPropertyPath.Email1Address, user.Mail)
            If IsDebugMode Then modEventLog.WriteToEventLog("Service_Contact_Create Mail: " & EWSMail)

            Dim offset As Integer = 0
            Dim oldItem As Independentsoft.Exchange.Contact = Nothing

            Dim i As Integer

            Do
                Dim pagingview As New Independentsoft.Exchange.IndexedPageView(offset, Independentsoft.Exchange.IndexBasePoint.Beginning, 100)

                If IsDebugMode Then modEventLog.WriteToEventLog("Service_Contact_Create Try opening Contactfolder: " & contactsFolder.Id.ToString)
                Dim response As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(contactsFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, containsRestriction, pagingview)

                If IsDebugMode Then modEventLog.WriteToEventLog("Service_Contact_Create opening Contactfolder DONE: " & contactsFolder.Id.ToString)

                For i = 0 To response.Items.Count - 1
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then
                        oldItem = myServiceService.GetContact(response.Items(i).ItemId)
                    End If

                Next

                ' Paging stops when the offset reported for the next page reaches the total. For
                ' example, 230 matches are read as pages at 0, 100 and 200, and the third response
                ' reports 230 >= 230.
                If response.IndexedPagingOffset >= response.TotalItemsInView Then
                    Exit Do
                End If
                offset = response.IndexedPagingOffset
                RaiseEvent BgwInfo(response.IndexedPagingOffset, response.TotalItemsInView)

            Loop

            ' The body is built before the comparisons because both branches need it. Each call
            ' encrypts with a fresh random IV.
            Dim xmlstring As String = xmlService_UserToXml(user)

            If oldItem IsNot Nothing Then

                Call modEventLog.WriteToEventLog("GivenName = " & oldItem.GivenName)
                Call modEventLog.WriteToEventLog("Surname = " & oldItem.Surname)
                Call modEventLog.WriteToEventLog("Email1Address = " & oldItem.Email1Address)
                Call modEventLog.WriteToEventLog("User Email = " & user.Mail)

                Call modEventLog.WriteToEventLog("----------------------------------------------------------------")

                ' With Option Compare Text, <> ignores letter case, so a change only in case
                ' triggers no update; the same holds for every comparison below.
                If oldItem.Email1Address <> user.Mail Then
                    Try
                        Call modEventLog.WriteToEventLog("propEmail1Address must be updated")

                        Dim propEmail1Address As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.Email1Address, user.Mail)
                        myServiceService.UpdateItem(oldItem.ItemId, propEmail1Address)
                        ' Each changed field costs an update, a half-second pause and a re-read,
                        ' so a contact with five changed fields takes at least 2.5 seconds.
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                ' Subject mirrors the mail address, as set when the contact is created.
                If oldItem.Subject <> user.Mail Then
                    Try
                        Call modEventLog.WriteToEventLog("propSubject must be updated")

                        Dim propSubject As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ItemPropertyPath.Subject, user.Mail)
                        myServiceService.UpdateItem(oldItem.ItemId, propSubject)
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                If oldItem.GivenName <> user.givenName Then
                    Try
                        Call modEventLog.WriteToEventLog("propGivenName must be updated")

                        Dim propGivenName As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.GivenName, user.givenName)
                        myServiceService.UpdateItem(oldItem.ItemId, propGivenName)
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                If oldItem.Surname <> user.sn Then
                    Try
                        Call modEventLog.WriteToEventLog("propSurname must be updated")
                        Dim propSurname As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.Surname, user.sn)

                        myServiceService.UpdateItem(oldItem.ItemId, propSurname)
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                ' AssistantName carries the login, which Service_Contact_Read uses as lookup key
                ' for keys without "@".
                If oldItem.AssistantName <> user.Login Then
                    Try
                        Call modEventLog.WriteToEventLog("propAssistantName must be updated")

                        Dim propAssistantName As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.AssistantName, user.Login)
                        myServiceService.UpdateItem(oldItem.ItemId, propAssistantName)
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                If oldItem.CompanyName <> user.company Then
                    Try
                        Call modEventLog.WriteToEventLog("propCompanyName must be updated")

                        Dim propCompanyName As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.CompanyName, user.company)
                        myServiceService.UpdateItem(oldItem.ItemId, propCompanyName)
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                If oldItem.BusinessPhone <> user.TelephoneNumber Then
                    Try
                        Call modEventLog.WriteToEventLog("propBusinessPhone must be updated")

                        Dim propBusinessPhone As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.BusinessPhone, user.TelephoneNumber)
                        myServiceService.UpdateItem(oldItem.ItemId, propBusinessPhone)
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                If oldItem.Email1DisplayName <> user.DisplayName Then
                    Try
                        Call modEventLog.WriteToEventLog("propEmail1DisplayName must be updated")

                        Dim propEmail1DisplayName As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.Email1DisplayName, user.DisplayName)
                        myServiceService.UpdateItem(oldItem.ItemId, propEmail1DisplayName)
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                If oldItem.Email1DisplayAs <> user.DisplayName Then
                    Try
                        Call modEventLog.WriteToEventLog("propEmail1DisplayAs must be updated")

                        Dim propEmail1DisplayAs As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.Email1DisplayAs, user.DisplayName)
                        myServiceService.UpdateItem(oldItem.ItemId, propEmail1DisplayAs)
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                ' Both bodies are decrypted before comparing, because every encryption uses a new
                ' random IV and the encrypted texts differ even for identical XML. An old body
                ' without a valid marker decrypts to "", which differs from any new XML and leads
                ' to a body update.
                Dim xmlStringOld As String = xmlService_GetXmlFromCryptedString(oldItem.BodyPlainText)
                Dim xmlStringNew As String = xmlService_GetXmlFromCryptedString(xmlstring)


                If xmlStringOld <> xmlStringNew Then
                    Try
                        Call modEventLog.WriteToEventLog("propBody must be updated")

                        Dim propBody As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ItemPropertyPath.BodyPlainText, xmlstring)
                        myServiceService.UpdateItem(oldItem.ItemId, propBody)
                        Threading.Thread.Sleep(500)

                        oldItem = myServiceService.GetContact(oldItem.ItemId)
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                        Throw New Exception(exSRE.Message.ToString())
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                        Throw New Exception(ex.Message.ToString())
                    End Try
                End If

                Return True
            Else
                ' create new item
                Dim newItem As New Independentsoft.Exchange.Contact

                ' Email1Address and Subject both hold the mail and AssistantName holds the login.
                ' The update branch and Service_Contact_Read rely on these fields.
                newItem.Email1Address = user.Mail
                newItem.Subject = user.Mail

                newItem.GivenName = user.givenName
                newItem.Surname = user.sn
                newItem.AssistantName = user.Login
                newItem.FileAsMapping = Independentsoft.Exchange.FileAsMapping.LastSpaceFirst
                newItem.CompanyName = user.company
                newItem.BusinessPhone = user.TelephoneNumber

                newItem.Email1DisplayName = user.DisplayName
                newItem.Email1DisplayAs = user.DisplayName
                newItem.Email1Type = "SMTP"

                ' Stored as a plain-text body, so BodyPlainText later returns the warning line and
                ' the marked block that xmlService_GetXmlFromCryptedString parses.
                newItem.Body = New Independentsoft.Exchange.Body(xmlstring)
                newItem.Body.Type = Independentsoft.Exchange.BodyType.Text

                myServiceService.CreateItem(newItem, contactsFolder)

                Return True
            End If

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Call modEventLog.WriteToEventLog("Error SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        Catch ex As WebException
            Call modEventLog.WriteToEventLog("Error: " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Serializes a CIUser into the layout read by xmlService_XmlToUser. The root cioofUser carries
    ''' ServiceVersion and holds one element per field, fifteen extensionAttribute elements, a
    ''' memberOf list and a msExchDelegateListBL list. The result is then encrypted and wrapped by
    ''' xmlService_CreateCryptedString. Errors are logged and rethrown as a plain Exception.
    ''' </summary>
    Private Function xmlService_UserToXml(User As CIUser) As String
        Dim sw As New System.IO.StringWriter
        Dim xmlString As String
        Try
            Dim xWriter As New XmlTextWriter(sw)
            xWriter.Formatting = xmlFormattingExchange
            xWriter.WriteStartDocument()
            xWriter.WriteStartElement("cioofUser")
            xWriter.WriteAttributeString("ServiceVersion", xmlServiceVersion)

            xWriter.WriteElementString("sAMAccountName", User.Login)
            xWriter.WriteElementString("msExchHideFromAddressLists", User.HideFromAddressLists.ToString)
            xWriter.WriteElementString("displayName", User.DisplayName)
            xWriter.WriteElementString("mail", User.Mail)
            xWriter.WriteElementString("altRecipient", User.AltRecipient)
            xWriter.WriteElementString("givenName", User.givenName)
            xWriter.WriteElementString("sn", User.sn)
            xWriter.WriteElementString("initials", User.initials)
            xWriter.WriteElementString("description", User.Description)
            xWriter.WriteElementString("PhysicalDeliveryOfficeName", User.PhysicalDeliveryOfficeName)
            xWriter.WriteElementString("telephoneNumber", User.TelephoneNumber)
            xWriter.WriteElementString("otherTelephone", User.otherTelephone)
            xWriter.WriteElementString("mailNickname", User.MailNickName)
            xWriter.WriteElementString("wWWHomepage", User.wWWHomepage)
            xWriter.WriteElementString("url", User.url)
            xWriter.WriteElementString("streetAddress", User.streetAdress)
            xWriter.WriteElementString("postOfficeBox", User.postOfficeBox)
            xWriter.WriteElementString("l", User.l)
            xWriter.WriteElementString("st", User.st)
            xWriter.WriteElementString("postalCode", User.postalCode)
            xWriter.WriteElementString("CO", User.CO)
            xWriter.WriteElementString("UserPrincipalName", User.UserPrincipalName)
            xWriter.WriteElementString("logonWorkstations", User.logonWorkstations)
            xWriter.WriteElementString("profilePath", User.profilePath)
            xWriter.WriteElementString("scriptPath", User.scriptPath)
            xWriter.WriteElementString("homeDirectory", User.homeDirectory)
            xWriter.WriteElementString("homeDrive", User.homeDrive)
            xWriter.WriteElementString("homePhone", User.homePhone)
            xWriter.WriteElementString("otherHomePhone", User.otherHomePhone)
            xWriter.WriteElementString("pager", User.pager)
            xWriter.WriteElementString("otherPager", User.otherPager)
            xWriter.WriteElementString("mobile", User.mobile)
            xWriter.WriteElementString("otherMobile", User.otherMobile)
            xWriter.WriteElementString("facsimileTelephoneNumber", User.FacsimileTelephoneNumber)
            xWriter.WriteElementString("otherFacsimileTelephoneNumber", User.otherFacsimileTelephoneNumber)
            xWriter.WriteElementString("ipPhone", User.ipPhone)
            xWriter.WriteElementString("otherIpPhone", User.otherIpPhone)
            xWriter.WriteElementString("info", User.info)
            xWriter.WriteElementString("title", User.title)
            xWriter.WriteElementString("preferredLanguage", User.preferredLanguage)
            xWriter.WriteElementString("department", User.department)
            xWriter.WriteElementString("company", User.company)
            xWriter.WriteElementString("manager", User.manager)
            xWriter.WriteElementString("distinguishedName", User.DistinguishedName)
            xWriter.WriteElementString("personalTitle", User.personalTitle)
            xWriter.WriteElementString("extensionName", User.extensionName)
            xWriter.WriteElementString("OurDisplayName", User.OurDisplayName)
            xWriter.WriteElementString("deliverAndRedirect", User.DeliverAndRedirect.ToString)
            For i As Integer = 1 To 15
                xWriter.WriteElementString("extensionAttribute" & i.ToString, User.ExtensionAttribute(i))
            Next

            xWriter.WriteStartElement("memberOf")
            For i As Integer = 0 To User.MemberOf.Count - 1
                xWriter.WriteElementString("Group", User.MemberOf.Item(i))
            Next
            xWriter.WriteEndElement()

            xWriter.WriteStartElement("msExchDelegateListBL")
            For i As Integer = 0 To User.delegateBL.Count - 1
                Try
                    ' Each delegate entry is a distinguished name resolved through the AD
                    ' controller. Only delegates that have a mail address are written, and they
                    ' are written as their OurDisplayName. A lookup failure is logged and that
                    ' delegate is left out.
                    myADcontroller.ReadDelegateBL = False
                    Dim User2 As CIUser = myADcontroller.GetUserByDistinguishedName(User.delegateBL(i))
                    myADcontroller.ReadDelegateBL = True
                    If Not String.IsNullOrEmpty(User2.Mail) Then
                        xWriter.WriteElementString("msExchDelegateUser", User2.OurDisplayName)
                    End If
                Catch ex As Exception
                    WriteToEventLog(User.delegateBL(i) & " User.delegateBL Ex: " & ex.Message)
                End Try

            Next
            xWriter.WriteEndElement()

            xWriter.WriteEndElement()
            xWriter.Flush()

            ' WriteStartDocument over a StringWriter declares utf-16 in the header. LoadXml in
            ' xmlService_XmlToUser parses the string directly, so the declared encoding has no
            ' effect on reading.
            xmlString = sw.ToString
            xmlString = xmlService_CreateCryptedString(xmlString)

        Catch ex As Exception
            Dim errMsg As String = "Error: UserToXml - " & ex.Message
            Call modEventLog.WriteToEventLog(errMsg)
            Throw New Exception(ex.Message.ToString())
        End Try

        Return xmlString
    End Function
    ''' <summary>
    ''' Wraps the encrypted XML into the stored format: a fixed warning line, CRLF, then the marked
    ''' Base64 block. The length inside the start marker is checked again by
    ''' xmlService_GetXmlFromCryptedString.
    ''' </summary>
    Private Function xmlService_CreateCryptedString(xmlString As String) As String
        Dim cryptedString As String
        Dim ReturnString As String = String.Empty
        Try
            cryptedString = CryptString(xmlString)
            ReturnString = "CI-Out-of-Office Manager Service Element - - - DO NOT CHANGE!!" & vbCrLf
            ' Doubled braces in the format string produce literal ones. A 64-character cipher
            ' gives "{oofItemStart:64}", the 64 characters, then "{oofItemEnd}".
            ReturnString &= String.Format("{{oofItemStart:{0}}}{1}{{oofItemEnd}}", cryptedString.Length.ToString, cryptedString)
        Catch ex As Exception
            Call modEventLog.WriteToEventLog("Error: xmlServiceCreateCryptedString - " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        End Try

        Return ReturnString
    End Function

    ''' <summary>
    ''' Reverses CryptString. It Base64-decodes the input, takes the first 16 bytes as IV and
    ''' decrypts the rest with the MD5 hash of the same fixed passphrase as key. An empty input
    ''' returns "" without decrypting. Any failure is logged with a fixed message and also returns
    ''' "".
    ''' </summary>
    Public Function DeCryptString(sCrypted As String) As String
        Dim sPlain As String = String.Empty

        If sCrypted <> String.Empty Then
            Try
                'Erstellen des Rijndael-Verschlüsselungsobjekts
                Dim aes As New RijndaelManaged
                Dim iLen As Integer = 16 'Blockgröße in Byte mit der IV gelesen werden soll
                'Abrufen des Password-Hashs als Verschlüsselungsschlüssel
                Dim pdb As New MD5CryptoServiceProvider
                Dim abKey As Byte() = pdb.ComputeHash(Encoding.UTF8.GetBytes("cioof"))
                pdb.Clear()
                'Zuweisen des eingehenden Strings zu einem eingehenden Bytes für die Verschlüsselung
                Dim abCipher As Byte() = Convert.FromBase64String(sCrypted)
                'Erstellen des eingehenden Stream zum Lesen der Verschlüsselungs-Sache
                Dim msIn As New MemoryStream(abCipher)
                'Lesen des IV aus dem Anfang des Streams
                Dim abIV As Byte() = New Byte(15) {}
                msIn.Read(abIV, 0, iLen)

                aes.IV = abIV
                aes.Key = abKey
                ' The output buffer is sized from the stream length minus the IV, and VB array
                ' bounds make it one byte larger. For example, 48 decoded bytes leave 32 cipher
                ' bytes and a 33-byte buffer. Only the count returned by Read is decoded, so the
                ' padding-stripped length is what becomes text.
                Dim csDecrypt As New CryptoStream(msIn, aes.CreateDecryptor, CryptoStreamMode.Read)
                'Erstellen des ausgehenden Byte-Groesse für die Verschlüsselung der Daten
                Dim abPlain As Byte() = New Byte(CInt(msIn.Length - iLen)) {}
                'Abrufen des Password aus dem Stream
                Dim iLoaded As Integer = csDecrypt.Read(abPlain, 0, abPlain.Length)
                'Zuweisen des eingänglichen Password-Strings zu einer Variablen
                sPlain = Encoding.UTF8.GetString(abPlain, 0, iLoaded)
                'Schließen der Streams
                csDecrypt.Close()
                'Freigeben der Streams aus dem Speicher
                aes.Clear()

            Catch Excep As Exception
                WriteToEventLog("MBox PassWord_EnCrypt")
            End Try
        End If
        Return sPlain
    End Function
    ''' <summary>
    ''' Encrypts text with RijndaelManaged defaults (128-bit block, CBC, PKCS7 padding). The key is
    ''' the MD5 hash of the same fixed passphrase DeCryptString uses, and a fresh random IV is
    ''' generated per call. The result is Base64 of the IV followed by the cipher. For example, 20
    ''' UTF-8 bytes pad to 32 cipher bytes, giving 48 bytes and 64 Base64 characters. The same text
    ''' therefore encrypts differently each time.
    ''' </summary>
    Public Function CryptString(sEnCrypted As String) As String
        'In dieser Funktion wird der eingegebene Text verschlüsselt und zurückgegeben
        Dim sReturn As String = ""
        'Erstellen des Rijndael-Verschlüsselungsobjekts
        Dim aes As New RijndaelManaged

        'Abrufen des Password-Hashs als Verschlüsselungsschlüssel
        Dim pdb As New MD5CryptoServiceProvider
        Dim abKey As Byte() = pdb.ComputeHash(Encoding.UTF8.GetBytes("cioof"))
        pdb.Clear()

        aes.Key = abKey
        aes.GenerateIV()

        'Kopieren des IV zu einem Byte Array zum zurückschreiben später
        Dim abIV As Byte() = aes.IV

        'Erstellen eines Stream für die ausgehenden Daten
        Dim msOut As New MemoryStream

        'Schreiben des IV in den Stream
        msOut.Write(abIV, 0, abIV.Length)

        'Erstellen des Verschlüsselungs-Streams
        Dim csEncrypt As New CryptoStream(msOut, aes.CreateEncryptor, CryptoStreamMode.Write)

        'Umwandeln des Eingangstextes (PW) in ein Array
        Dim abPlain As Byte() = Encoding.UTF8.GetBytes(sEnCrypted)

        'Schreiben der Bytes, die das Passwort aufweisen, in den CryptoStream
        csEncrypt.Write(abPlain, 0, abPlain.Length)

        'Kopieren des Puffers und Flushen des Streams
        csEncrypt.FlushFinalBlock()

        'Umwandeln des Ausgangs-Streams in eine Byte-Array
        Dim abCipher As Byte() = msOut.ToArray

        'Zuweisen des Ausgangs-Byte-Arrays in einen Base64-Grundtext (Passwort)
        sReturn = Convert.ToBase64String(abCipher)
        'Freigeben der Streams aus dem Speicher
        csEncrypt.Close()
        aes.Clear()

        Return sReturn
    End Function

    ''' <summary>
    ''' Replaces all templates in the service mailbox with the files under sPath. It first deletes
    ''' the template and image contacts. Top-level .htm, .txt and .xml files become template
    ''' contacts, and subfolder images (except "__ews-mode") are uploaded as Base64. If cylavik.exe
    ''' exists in garbeLor.PathForOpen, it is zipped into a message in a dedicated folder. Finally
    ''' it stores a "name;dd.MM.yyyy HH:mm:ss" list in UTC as a settings contact. Returns False when
    ''' the folder is missing or an uncaught error occurs.
    ''' </summary>
    Public Function Service_Template_Upload_All(sPath As String) As Boolean
        Try
            If IsDebugMode Then modEventLog.WriteToEventLog("UploadTemplates: " & sPath)

            Dim TemplatePath As String = sPath

            If IO.Directory.Exists(TemplatePath) Then

                ' Deletion happens before any upload, so templates removed from the folder also
                ' disappear from the mailbox.
                Service_Template_Delete_All("_cylavik-mastertemplate_")
                Service_Template_Delete_All("_cylavik_masterimage_")

                Dim dInfo As New DirectoryInfo(TemplatePath)

                Dim sList As New List(Of String)
                Dim sContent As String

                ' A three-letter extension pattern in GetFiles also matches longer extensions, so
                ' "*.htm" picks up ".html" files too; the same applies to the .txt and .xml loops.
                For Each fInfo As FileInfo In dInfo.GetFiles("*.htm")
                    sContent = OpenFile(fInfo.FullName)
                    ' Times are taken in UTC and zero-padded, so the list does not depend on the
                    ' uploading machine's time zone.
                    sList.Add(fInfo.Name & ";" & _
                              fInfo.LastWriteTimeUtc.Day.ToString("00") & "." & _
                              fInfo.LastWriteTimeUtc.Month.ToString("00") & "." & _
                              fInfo.LastWriteTimeUtc.Year.ToString("0000") & " " & _
                              fInfo.LastWriteTimeUtc.Hour.ToString("00") & ":" & _
                              fInfo.LastWriteTimeUtc.Minute.ToString("00") & ":" & _
                              fInfo.LastWriteTimeUtc.Second.ToString("00"))
                    ' Service_Template_Create replaces any existing contact of the same name.
                    ' fInfo.Name contains no backslash, so the name is used as is.
                    Service_Template_Create("_cylavik-mastertemplate_", fInfo.Name, sContent)
                Next

                For Each fInfo As FileInfo In dInfo.GetFiles("*.txt")
                    sContent = OpenFile(fInfo.FullName)
                    sList.Add(fInfo.Name & ";" & _
                              fInfo.LastWriteTimeUtc.Day.ToString("00") & "." & _
                              fInfo.LastWriteTimeUtc.Month.ToString("00") & "." & _
                              fInfo.LastWriteTimeUtc.Year.ToString("0000") & " " & _
                              fInfo.LastWriteTimeUtc.Hour.ToString("00") & ":" & _
                              fInfo.LastWriteTimeUtc.Minute.ToString("00") & ":" & _
                              fInfo.LastWriteTimeUtc.Second.ToString("00"))
                    Service_Template_Create("_cylavik-mastertemplate_", fInfo.Name, sContent)
                Next

                For Each fInfo As FileInfo In dInfo.GetFiles("*.xml")
                    ' newtonsoft.json.xml and files starting with "uxml_" are neither uploaded nor
                    ' listed.
                    If fInfo.Name.ToLower <> "newtonsoft.json.xml" Then
                        If Not fInfo.Name.ToLower.StartsWith("uxml_") Then
                            sList.Add(fInfo.Name & ";" & _
                                      fInfo.LastWriteTimeUtc.Day.ToString("00") & "." & _
                                      fInfo.LastWriteTimeUtc.Month.ToString("00") & "." & _
                                      fInfo.LastWriteTimeUtc.Year.ToString("0000") & " " & _
                                      fInfo.LastWriteTimeUtc.Hour.ToString("00") & ":" & _
                                      fInfo.LastWriteTimeUtc.Minute.ToString("00") & ":" & _
                                      fInfo.LastWriteTimeUtc.Second.ToString("00"))
                            sContent = OpenFile(fInfo.FullName)
                            Service_Template_Create("_cylavik-mastertemplate_", fInfo.Name, sContent)
                        End If
                    End If
                Next

                For Each dInfo2 As DirectoryInfo In dInfo.GetDirectories
                    Try
                        modEventLog.WriteToEventLog(dInfo2.Name)
                        ' The "__ews-mode" subfolder is skipped entirely; every other subfolder is
                        ' scanned for images, one level deep only.
                        Select Case dInfo2.Name.ToLower
                            Case "__ews-mode"

                            Case Else
                                For Each fInfo As FileInfo In dInfo2.GetFiles
                                    Try
                                        Select Case fInfo.Extension.ToLower
                                            ' .db files are skipped, and every other file is
                                            ' opened as an image. A file that is not a readable
                                            ' image throws and is only logged. Only .gif, .jpg,
                                            ' .png and .emf produce Base64; other extensions such
                                            ' as .jpeg or .bmp leave it empty and are not
                                            ' uploaded.
                                            Case ".db"
                                            Case Else
                                                Dim templateImage = System.Drawing.Image.FromFile(fInfo.FullName)
                                                modEventLog.WriteToEventLog(fInfo.FullName)
                                                Dim sBase64 As String = String.Empty
                                                Select Case fInfo.Extension.ToLower
                                                    Case ".gif"
                                                        sBase64 = ImageToBase64(fInfo.FullName, templateImage, Drawing.Imaging.ImageFormat.Gif)
                                                    Case ".jpg"
                                                        sBase64 = ImageToBase64(fInfo.FullName, templateImage, Drawing.Imaging.ImageFormat.Jpeg)
                                                    Case ".png"
                                                        sBase64 = ImageToBase64(fInfo.FullName, templateImage, Drawing.Imaging.ImageFormat.Png)
                                                    Case ".emf"
                                                        sBase64 = ImageToBase64(fInfo.FullName, templateImage, Drawing.Imaging.ImageFormat.Emf)
                                                End Select
                                                ' Disposing releases the file handle that
                                                ' Image.FromFile holds on the source file.
                                                templateImage.Dispose()
                                                If Not String.IsNullOrEmpty(sBase64) Then
                                                    ' The name is the path relative to TemplatePath with
                                                    ' forward slashes. For example, TemplatePath "C:\T"
                                                    ' and file "C:\T\img\logo.png" give "/img/logo.png".
                                                    ' Forward slashes keep the subfolder part, because
                                                    ' Service_Template_Create cuts names only at the
                                                    ' last backslash.
                                                    Dim sImageName As String = fInfo.FullName.Substring(TemplatePath.Length).Replace("\", "/")
                                                    sList.Add(fInfo.Name & ";" & _
                                                fInfo.LastWriteTimeUtc.Day.ToString("00") & "." & _
                                                fInfo.LastWriteTimeUtc.Month.ToString("00") & "." & _
                                                fInfo.LastWriteTimeUtc.Year.ToString("0000") & " " & _
                                                fInfo.LastWriteTimeUtc.Hour.ToString("00") & ":" & _
                                                fInfo.LastWriteTimeUtc.Minute.ToString("00") & ":" & _
                                                fInfo.LastWriteTimeUtc.Second.ToString("00"))
                                                    Service_Template_Create("_cylavik_masterimage_", sImageName, sBase64)
                                                End If
                                        End Select
                                    Catch ex As Exception
                                        WriteToEventLog("ERROR in Picture: " & fInfo.FullName)
                                    End Try

                                Next
                        End Select


                    Catch ex As Exception
                        WriteToEventLog("ERROR in Picture Upload" & ex.Message)
                    End Try

                Next

                'New upload command for EXE to mailbox
                Dim sExePath As String = IO.Path.Combine(garbeLor.PathForOpen, "cylavik.exe")
                ' Only service and web errors are caught inside this block. Any other failure
                ' reaches the outer handler and makes the method return False before the file list
                ' is written.
                If IO.File.Exists(sExePath) Then
                    Try
                        Dim freponse As Independentsoft.Exchange.FindFolderResponse = myServiceService.FindFolder(Independentsoft.Exchange.StandardFolder.MailboxRoot)

                        Dim CIFolderName As String = "CylaVik"

                        Dim CIExeFindResult As Independentsoft.Exchange.FindItemResponse = Nothing
                        Dim CIExeSubject As String = "CylaVik.exe"
                        Dim CIExeReadedMessage As Independentsoft.Exchange.Message = Nothing
                        Dim CIExeFolderId As Independentsoft.Exchange.FolderId = Nothing
                        For i As Integer = 0 To freponse.Folders.Count - 1
                            Console.WriteLine(freponse.Folders(i).DisplayName)
                            Console.WriteLine(freponse.Folders(i).FolderId)

                            ' The folder is matched by display name, ignoring case, and only the
                            ' first match is used. Existing messages whose subject starts with
                            ' "CylaVik.exe" are hard-deleted, so only the new upload remains.
                            If freponse.Folders(i).DisplayName.ToLower() = CIFolderName.ToLower() Then
                                CIExeFolderId = freponse.Folders(i).FolderId
                                Dim containsRestriction As New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ItemPropertyPath.Subject, CIExeSubject, Independentsoft.Exchange.ContainmentMode.Prefixed, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)
                                CIExeFindResult = myServiceService.FindItem(CIExeFolderId, Independentsoft.Exchange.MessagePropertyPath.AllPropertyPaths, containsRestriction)
                                For j As Integer = 0 To CIExeFindResult.Items.Count - 1
                                    If TypeOf CIExeFindResult.Items(j) Is Independentsoft.Exchange.Message Then
                                        'item exists
                                        CIExeReadedMessage = CIExeFindResult.Items(j)
                                        myServiceService.DeleteItem(CIExeFindResult.Items(j).ItemId, Independentsoft.Exchange.DeleteType.HardDelete)

                                        WriteToEventLog("Subject = " & CIExeReadedMessage.Subject)
                                        WriteToEventLog("ReceivedTime = " & CIExeReadedMessage.ReceivedTime)
                                        WriteToEventLog("Body Preview = " & CIExeReadedMessage.BodyPlainText)
                                        WriteToEventLog("----------------------------------------------------------------")
                                    End If
                                Next
                                Exit For
                            End If
                        Next
                        Try
                            ' Without a matching folder one is created under the mailbox root. A
                            ' creation failure is swallowed, leaving CIExeFolderId Nothing for the
                            ' move below.
                            If CIExeFolderId Is Nothing Then
                                Dim folder As New Independentsoft.Exchange.Folder(CIFolderName)
                                CIExeFolderId = myServiceService.CreateFolder(folder, Independentsoft.Exchange.StandardFolder.MailboxRoot)
                            End If
                        Catch ex As Exception

                        End Try

                        ' The message is created first, then the zipped executable is attached,
                        ' then the message is moved into the folder.
                        CIExeReadedMessage = New Independentsoft.Exchange.Message()
                        CIExeReadedMessage.Subject = CIExeSubject
                        CIExeReadedMessage.ToRecipients.Add(New Independentsoft.Exchange.Mailbox(EWSMail))
                        Dim createdmessageid As Independentsoft.Exchange.ItemId = myServiceService.CreateItem(CIExeReadedMessage)

                        'upload EXE-File
                        Dim oZipUitl As New ZipUtil

                        Dim sExeZip As String = IO.Path.Combine(garbeLor.PathForOpen, "cylavik-exe.zip")
                        ' Any earlier zip is deleted before compressing, and the new zip is
                        ' removed again after the upload.
                        If IO.File.Exists(sExeZip) Then
                            IO.File.Delete(sExeZip)
                        End If
                        oZipUitl.CompressFile(sExePath, sExeZip)

                        Dim verInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(sExePath)
                        ' Adding original file name and file version to the list makes the file
                        ' list also record which executable build was uploaded.
                        Dim Productname As String = verInfo.OriginalFilename & ";" & verInfo.FileVersion

                        sList.Add(Productname)

                        CIExeReadedMessage.Body = New Independentsoft.Exchange.Body(Productname)

                        Dim attachment As New Independentsoft.Exchange.FileAttachment(sExeZip)
                        Dim attachmentId As Independentsoft.Exchange.AttachmentId = myServiceService.CreateAttachment(attachment, createdmessageid)
                        ' Creating an attachment changes the parent item's change key. Copying
                        ' RootItemChangeKey into the id lets the following MoveItem refer to the
                        ' current version of the message.
                        createdmessageid.ChangeKey = attachmentId.RootItemChangeKey

                        Dim targetFolderItemId As Independentsoft.Exchange.ItemId = myServiceService.MoveItem(createdmessageid, CIExeFolderId).Items(0).ItemId

                        If IO.File.Exists(sExeZip) Then
                            IO.File.Delete(sExeZip)
                        End If
                    Catch exSRE As Independentsoft.Exchange.ServiceRequestException
                        Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
                    Catch ex As WebException
                        Call modEventLog.WriteToEventLog("Error: " & ex.Message)
                    End Try
                End If

                ' The list is written last and only when every earlier template upload succeeded,
                ' because a failing Service_Template_Create ends the method through the outer
                ' handler.
                Dim sSetting As String = String.Empty
                For i As Integer = 0 To sList.Count - 1
                    sSetting = sSetting & sList(i) & System.Environment.NewLine
                Next
                ' Stored under its own prefix, so the two Service_Template_Delete_All calls at the
                ' start do not remove it. Each run replaces it through Service_Template_Create.
                Service_Template_Create("_cylavik-settingfile_", "__ewsfilelist.txt", sSetting)

                Return True
            Else


                ' A missing folder is reported with a blocking message box, so this method needs a
                ' context where a UI can be shown.
                MessageBox.Show("Templatepath not exist: " & TemplatePath, "ERROR/FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If


        Catch ex As Exception
            If IsDebugMode Then modEventLog.WriteToEventLog("ERROR Exception in Delete DEBUG-Files: " & ex.ToString())
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Looks in the mailbox-root folder named "CylaVik" for messages whose subject starts with
    ''' "CylaVik.exe". It writes every file attachment into the startup folder, replacing existing
    ''' files. Only the first folder with that name is searched. Returns True only if an attachment
    ''' named "cylavik-exe.zip" was written. It uses myServiceService without initializing it.
    ''' </summary>
    Public Function DownloadExe() As Boolean
        Dim retval As Boolean = False
        Dim freponse As Independentsoft.Exchange.FindFolderResponse = Me.myServiceService.FindFolder(Independentsoft.Exchange.StandardFolder.MailboxRoot)

        Dim CIFolderName As String = "CylaVik"

        Dim CIExeFindResult As Independentsoft.Exchange.FindItemResponse = Nothing
        Dim CIExeSubject As String = "CylaVik.exe"
        Dim CIExeReadedMessage As Independentsoft.Exchange.Message = Nothing
        Dim CIExeFolderId As Independentsoft.Exchange.FolderId = Nothing
        For i As Integer = 0 To freponse.Folders.Count - 1
            Console.WriteLine(freponse.Folders(i).DisplayName)
            Console.WriteLine(freponse.Folders(i).FolderId)

            If freponse.Folders(i).DisplayName.ToLower() = CIFolderName.ToLower() Then
                CIExeFolderId = freponse.Folders(i).FolderId
                Dim containsRestriction As New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ItemPropertyPath.Subject, CIExeSubject, Independentsoft.Exchange.ContainmentMode.Prefixed, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)
                CIExeFindResult = Me.myServiceService.FindItem(CIExeFolderId, Independentsoft.Exchange.MessagePropertyPath.AllPropertyPaths, containsRestriction)
                For j As Integer = 0 To CIExeFindResult.Items.Count - 1
                    If TypeOf CIExeFindResult.Items(j) Is Independentsoft.Exchange.Message Then
                        'item exists
                        CIExeReadedMessage = Me.myServiceService.GetMessage(CIExeFindResult.Items(j).ItemId)

                        Console.WriteLine("Subject = " & CIExeReadedMessage.Subject)
                        Console.WriteLine("ReceivedTime = " & CIExeReadedMessage.ReceivedTime)
                        Console.WriteLine("Body Preview = " & CIExeReadedMessage.BodyPlainText)
                        Console.WriteLine("----------------------------------------------------------------")

                        Dim attachmentInfoList As System.Collections.Generic.IList(Of Independentsoft.Exchange.AttachmentInfo) = CIExeReadedMessage.Attachments
                        For index As Integer = 0 To attachmentInfoList.Count - 1

                            ' Request full attachment.
                            Dim attachment As Independentsoft.Exchange.Attachment = myServiceService.GetAttachment(attachmentInfoList(index).Id)

                            If TypeOf attachment Is Independentsoft.Exchange.FileAttachment Then

                                Dim fileAttachment As Independentsoft.Exchange.FileAttachment = CType(attachment, Independentsoft.Exchange.FileAttachment)

                                ' Read the attachment content bytes.
                                Dim content As Byte() = fileAttachment.Content

                                ' The name of the attachment.
                                Dim name As String = fileAttachment.Name

                                ' Names that resolve outside the startup folder come back as
                                ' Nothing from GetStartupFilePath and are only logged.
                                Dim targetPath As String = GetStartupFilePath(name)
                                If targetPath Is Nothing Then
                                    WriteToEventLog("DownloadExe: attachment name not accepted: " & name)
                                Else
                                    If System.IO.File.Exists(targetPath) Then
                                        System.IO.File.Delete(targetPath)
                                    End If
                                    Dim stream As New System.IO.FileStream(targetPath, System.IO.FileMode.Create)
                                    Using (stream)
                                        stream.Write(content, 0, content.Length)
                                    End Using
                                    ' Option Compare Text makes this name comparison ignore letter
                                    ' case.
                                    If name = "cylavik-exe.zip" Then
                                        retval = True
                                    End If
                                End If
                            ElseIf TypeOf attachment Is Independentsoft.Exchange.ItemAttachment Then

                                Dim itemAttachment As Independentsoft.Exchange.ItemAttachment = CType(attachment, Independentsoft.Exchange.ItemAttachment)

                                ' The name of the attachment.
                                Dim name As String = itemAttachment.Name

                                ' The attached item.
                                Dim item As Independentsoft.Exchange.Item = itemAttachment.Item

                            End If

                        Next
                    End If

                Next

                Exit For
            End If
        Next
        Return retval
    End Function

    ''' <summary>
    ''' Resolves an attachment name to a full path inside Application.StartupPath, or returns
    ''' Nothing for an empty name or a path outside it. The base gets exactly one trailing
    ''' separator, so for base "C:\App" the sibling "C:\App2" fails the StartsWith test. GetFullPath
    ''' resolves ".." first, so "..\x.exe" is rejected. A rooted name replaces the base in
    ''' Path.Combine and passes only if it points inside the folder.
    ''' </summary>
    Private Function GetStartupFilePath(fileName As String) As String
        If String.IsNullOrEmpty(fileName) Then Return Nothing
        Dim baseDir As String = Path.GetFullPath(Application.StartupPath).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(Path.Combine(baseDir, fileName))
        If Not fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Return fullPath
    End Function

    ''' <summary>
    ''' Lists the template names of one type. It pages, in steps of 100, through contacts in
    ''' EWSMail's Contacts folder whose Email1Address starts with sTemplateType, ignoring case. Each
    ''' display name has the type and the fixed domain suffix removed, so type + "a.htm" + suffix
    ''' gives "a.htm". Errors are rethrown as plain Exceptions.
    ''' </summary>
    Public Function Service_Template_List_All(sTemplateType As String) As List(Of String)
        Try
            If myServiceService Is Nothing Then InitServiceMailbox()

            Dim mailbox As New Independentsoft.Exchange.Mailbox(EWSMail)
            Dim contactsFolder As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, mailbox)

            Dim containsRestriction As New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ContactPropertyPath.Email1Address, sTemplateType, Independentsoft.Exchange.ContainmentMode.Prefixed, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)
            If IsDebugMode Then modEventLog.WriteToEventLog("Service_Template_List_All")

            Dim lList As New List(Of String)
            Dim offset As Integer = 0
            Dim dname As String

            Do
                Dim pagingview As New Independentsoft.Exchange.IndexedPageView(offset, Independentsoft.Exchange.IndexBasePoint.Beginning, 100)

                Dim response As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(contactsFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, containsRestriction, pagingview)

                For i As Integer = 0 To response.Items.Count - 1
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then
                        dname = response.Items(i).DisplayName
                        ' Replace removes every occurrence of the type text, not only the leading
                        ' one, and it is case-sensitive, unlike the search.
                        dname = dname.Replace(sTemplateType, "").Replace("@defaultdomain.com", "")
                        lList.Add(dname)
                    End If
                Next

                If response.IndexedPagingOffset >= response.TotalItemsInView Then
                    Exit Do
                End If
                offset = response.IndexedPagingOffset
                RaiseEvent BgwInfo(response.IndexedPagingOffset, response.TotalItemsInView)
            Loop

            Return lList

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            WriteToEventLog("Error SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString())
        End Try
    End Function

    ''' <summary>
    ''' Stores content as a template contact under the address type + name + fixed domain suffix,
    ''' where name is the part after the last backslash. Every existing contact with exactly that
    ''' address is hard-deleted first, so the call replaces rather than duplicates. The address also
    ''' goes into Subject and Surname, and the content into a plain-text body.
    ''' </summary>
    Public Function Service_Template_Create(sTemplateType As String, sTemplateName As String, content As String) As Boolean
        Try
            If myServiceService Is Nothing Then InitServiceMailbox()

            Dim mailbox As New Independentsoft.Exchange.Mailbox(EWSMail)
            Dim contactsFolder As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, mailbox)


            Dim newName As String = sTemplateName
            ' Only backslashes are cut, so image names built with forward slashes keep their
            ' subfolder path.
            If sTemplateName.LastIndexOf("\") > -1 Then
                newName = sTemplateName.Substring(sTemplateName.LastIndexOf("\") + 1)
            End If

            Dim sTemplateMail As String = sTemplateType & newName & "@defaultdomain.com"

            If IsDebugMode Then modEventLog.WriteToEventLog("Service_Template_Create: " & sTemplateMail)

            Dim containsRestriction As New Independentsoft.Exchange.IsEqualTo(Independentsoft.Exchange.ContactPropertyPath.Email1Address, sTemplateMail)

            Dim offset As Integer = 0
            Do
                Dim pagingview As New Independentsoft.Exchange.IndexedPageView(offset, Independentsoft.Exchange.IndexBasePoint.Beginning, 100)
                Dim response As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(contactsFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, containsRestriction, pagingview)

                For i As Integer = 0 To response.Items.Count - 1
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then
                        myServiceService.DeleteItem(response.Items(i).ItemId, Independentsoft.Exchange.DeleteType.HardDelete)
                    End If
                Next

                If response.IndexedPagingOffset >= response.TotalItemsInView Then
                    Exit Do
                End If
                offset = response.IndexedPagingOffset
                RaiseEvent BgwInfo(response.IndexedPagingOffset, response.TotalItemsInView)

            Loop

            Dim newContact As New Independentsoft.Exchange.Contact

            newContact.Email1Address = sTemplateMail
            newContact.Subject = sTemplateMail
            newContact.Surname = sTemplateMail
            newContact.FileAsMapping = Independentsoft.Exchange.FileAsMapping.LastSpaceFirst
            newContact.Email1Type = "SMTP"

            newContact.Body = New Independentsoft.Exchange.Body(content)
            newContact.Body.Type = Independentsoft.Exchange.BodyType.Text

            myServiceService.CreateItem(newContact, contactsFolder)

            Return True
        Catch exSRE As Independentsoft.Exchange.ServiceRequestException
            Call modEventLog.WriteToEventLog("Error SRE: " & exSRE.Message)
            Throw New Exception(exSRE.Message.ToString())
        Catch ex As WebException
            Call modEventLog.WriteToEventLog("Error: " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        End Try
    End Function

    ''' <summary>
    ''' Returns the body of the first contact whose Email1Address equals the address built as in
    ''' Service_Template_Create. It returns "" when none is found or the request fails. For names
    ''' ending in .txt, all CRs are removed and each LF becomes Environment.NewLine, so "a\r\nb" and
    ''' "a\nb" both end as "a", CRLF, "b".
    ''' </summary>
    Public Function Service_Template_Read(sTemplateType As String, sTemplateName As String) As String
        If myServiceService Is Nothing Then InitServiceMailbox()


        Dim newName As String = String.Empty

        newName = sTemplateName
        If sTemplateName.LastIndexOf("\") > -1 Then
            newName = sTemplateName.Substring(sTemplateName.LastIndexOf("\") + 1)
        End If

        Dim sTemplateMail As String = sTemplateType & newName & "@defaultdomain.com"

        If IsDebugMode Then modEventLog.WriteToEventLog("Service_Template_Read: " & sTemplateType & " --- Name: " & sTemplateName)

        Try
            Dim sumEQ As New Independentsoft.Exchange.IsEqualTo(Independentsoft.Exchange.ContactPropertyPath.Email1Address, sTemplateMail)
            Dim response As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, New Independentsoft.Exchange.Mailbox(EWSMail)), Independentsoft.Exchange.ContactPropertyPath.AllPropertyPaths, sumEQ)

            For i As Integer = 0 To response.Items.Count - 1
                If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then
                    Dim contact As Independentsoft.Exchange.Contact = myServiceService.GetContact(response.Items(i).ItemId)

                    Dim Content As String = contact.BodyPlainText

                    If sTemplateName.ToLower.EndsWith(".txt") Then
                        Content = Content.Replace(vbCr, "")
                        Content = Content.Replace(vbLf, System.Environment.NewLine)
                    End If
                    Return Content
                End If
            Next

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Call modEventLog.WriteToEventLog("Error SRE: " & ex.Message)
        Catch ex As WebException
            Call modEventLog.WriteToEventLog("Error: " & ex.Message)
        End Try

        Return String.Empty
    End Function


    ''' <summary>
    ''' Hard-deletes the contacts whose Email1Address starts with type + name + fixed domain suffix,
    ''' ignoring case. Returns True when a page had no items or at least one contact was deleted.
    ''' Errors are rethrown as plain Exceptions.
    ''' </summary>
    Public Function Service_Template_Delete_Single(sTemplateType As String, tName As String) As Boolean
        Dim retval As Boolean = False
        Try
            If myServiceService Is Nothing Then InitServiceMailbox()

            Dim mailbox As New Independentsoft.Exchange.Mailbox(EWSMail)
            Dim contactsFolder As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, mailbox)

            Dim containsRestriction As New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ContactPropertyPath.Email1Address, sTemplateType & tName & "@defaultdomain.com", Independentsoft.Exchange.ContainmentMode.Prefixed, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)
            If IsDebugMode Then modEventLog.WriteToEventLog("Service_Template_Delete_Single")

            Dim offset As Integer = 0

            Do
                Dim pagingview As New Independentsoft.Exchange.IndexedPageView(offset, Independentsoft.Exchange.IndexBasePoint.Beginning, 100)

                Dim response As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(contactsFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, containsRestriction, pagingview)

                ' A page without items counts as success, so deleting a name that does not exist
                ' returns True.
                If response.Items.Count = 0 Then
                    retval = True
                End If

                For i As Integer = 0 To response.Items.Count - 1
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then
                        myServiceService.DeleteItem(response.Items(i).ItemId, Independentsoft.Exchange.DeleteType.HardDelete)
                        retval = True
                    End If
                Next

                If response.IndexedPagingOffset >= response.TotalItemsInView Then
                    Exit Do
                End If
                offset = response.IndexedPagingOffset
                RaiseEvent BgwInfo(response.IndexedPagingOffset, response.TotalItemsInView)

            Loop
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Call modEventLog.WriteToEventLog("Error SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString())
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Hard-deletes every contact whose Email1Address starts with sTemplateType. Deleted items
    ''' leave the view, so the next offset is reduced by the page's deletions. With 250 matches, the
    ''' first page deletes 100 and the server reports offset 100, so the next request starts at 0
    ''' and sees 150. The third request sees 50 and reports offset 50 of 50, which ends the loop.
    ''' </summary>
    Private Sub Service_Template_Delete_All(sTemplateType As String)
        Try
            If myServiceService Is Nothing Then InitServiceMailbox()

            Dim mailbox As New Independentsoft.Exchange.Mailbox(EWSMail)
            Dim contactsFolder As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, mailbox)

            Dim containsRestriction As New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ContactPropertyPath.Email1Address, sTemplateType, Independentsoft.Exchange.ContainmentMode.Prefixed, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)
            If IsDebugMode Then modEventLog.WriteToEventLog("Service_Template_Delete_All: " & sTemplateType)

            Dim offset As Integer = 0
            Do
                Dim pagingview As New Independentsoft.Exchange.IndexedPageView(offset, Independentsoft.Exchange.IndexBasePoint.Beginning, 100)
                Dim response As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(contactsFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, containsRestriction, pagingview)

                Dim iDeleted As Integer = 0
                For i As Integer = 0 To response.Items.Count - 1
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then
                        myServiceService.DeleteItem(response.Items(i).ItemId, Independentsoft.Exchange.DeleteType.HardDelete)
                        iDeleted += 1
                    End If
                Next

                If response.IndexedPagingOffset >= response.TotalItemsInView Then
                    Exit Do
                End If
                offset = response.IndexedPagingOffset - iDeleted
                RaiseEvent BgwInfo(response.IndexedPagingOffset, response.TotalItemsInView)

            Loop
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Call modEventLog.WriteToEventLog("Error SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Reads every item in the Contacts folder of sEWSMail, not EWSMail, and hard-deletes it when
    ''' Email1Address starts with any prefix in tDelete. StartsWith is a .NET method call, so unlike
    ''' the = comparisons it is case-sensitive regardless of Option Compare Text. Contacts without
    ''' Email1Address are kept, and an empty tDelete deletes nothing.
    ''' </summary>
    Public Sub Service_CleanMailboxComplete(sEWSMail As String, tDelete As List(Of String))
        Try
            If myServiceService Is Nothing Then InitServiceMailbox()

            Dim mailbox As New Independentsoft.Exchange.Mailbox(sEWSMail)
            Dim contactsFolder As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, mailbox)

            If IsDebugMode Then modEventLog.WriteToEventLog("Service_CleanMailboxComplete")

            Dim offset As Integer = 0
            Do
                Dim pagingview As New Independentsoft.Exchange.IndexedPageView(offset, Independentsoft.Exchange.IndexBasePoint.Beginning, 100)
                Dim response As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(contactsFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, pagingview)

                Dim oContact As Independentsoft.Exchange.Contact = Nothing
                Dim iDeleted As Integer = 0
                For i As Integer = 0 To response.Items.Count - 1
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then
                        oContact = myServiceService.GetContact(response.Items(i).ItemId)

                        Dim bDelete As Boolean = False

                        For j As Integer = 0 To tDelete.Count - 1
                            If oContact.Email1Address IsNot Nothing AndAlso oContact.Email1Address.StartsWith(tDelete(j)) Then
                                bDelete = True
                                Exit For
                            End If
                        Next
                        If bDelete Then
                            myServiceService.DeleteItem(response.Items(i).ItemId, Independentsoft.Exchange.DeleteType.HardDelete)
                            iDeleted += 1
                        End If
                    End If
                Next

                If response.IndexedPagingOffset >= response.TotalItemsInView Then
                    Exit Do
                End If
                ' Kept items stay in the view, so only deletions are subtracted. A page of 100
                ' with 30 deletions continues at 70, where the first unread item now sits.
                offset = response.IndexedPagingOffset - iDeleted
                RaiseEvent BgwInfo(response.IndexedPagingOffset, response.TotalItemsInView)

            Loop
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Call modEventLog.WriteToEventLog("Error SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString())
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Resolves searchphrase against Active Directory and returns name/address pairs for
    ''' resolutions that carry a mailbox. The limit is checked only by equality after each
    ''' increment, so 0 or a negative MaxCountOfResults returns every mailbox resolution. Contact
    ''' resolutions are only logged. A service error returns what was collected, and a web error is
    ''' rethrown. myServiceService must already exist.
    ''' </summary>
    Public Function GetGALUsers(MaxCountOfResults As Integer, searchphrase As String) As List(Of String())

        Dim retval As New List(Of String())
        Dim iMaxResult As Integer = 0
        Try
            Dim myGALResolveNameResponse As Independentsoft.Exchange.ResolveNamesResponse = myServiceService.ResolveNames(searchphrase, Independentsoft.Exchange.ResolveNamesSearchScope.ActiveDirectory)

            For i As Integer = 0 To myGALResolveNameResponse.Resolutions.Count - 1
                Dim resolution As Independentsoft.Exchange.Resolution = myGALResolveNameResponse.Resolutions(i)
                If resolution IsNot Nothing AndAlso resolution.Mailbox IsNot Nothing Then
                    Dim mailbox As Independentsoft.Exchange.Mailbox = resolution.Mailbox
                    If IsDebugMode Then modEventLog.WriteToEventLog("GetGALUSers 1 Name: " & mailbox.Name, EventLogEntryType.Information)
                    If IsDebugMode Then modEventLog.WriteToEventLog("GetGALUSers 1 E-Mail: " & mailbox.EmailAddress, EventLogEntryType.Information)

                    ' sString(1) declares two elements, index 0 for the name and index 1 for the
                    ' address.
                    Dim sString(1) As String
                    sString(0) = mailbox.Name
                    sString(1) = mailbox.EmailAddress
                    retval.Add(sString)
                    iMaxResult += 1
                    If iMaxResult = MaxCountOfResults Then
                        Exit For
                    End If

                End If

                If resolution IsNot Nothing AndAlso resolution.Contact IsNot Nothing Then
                    Dim contact As Independentsoft.Exchange.Contact = resolution.Contact
                    If IsDebugMode Then modEventLog.WriteToEventLog("GetGALUSers 2 Name: " & contact.GivenName, EventLogEntryType.Information)
                    If IsDebugMode Then modEventLog.WriteToEventLog("GetGALUSers 2 E-Mail: " & contact.Email1Address, EventLogEntryType.Information)
                End If

            Next

            Console.Read()

            Return retval
        Catch exSRE As Independentsoft.Exchange.ServiceRequestException
            Return retval
        Catch ex As WebException
            Throw New Exception(ex.Message.ToString())
        End Try

    End Function


#End Region 'Contacts

End Class
