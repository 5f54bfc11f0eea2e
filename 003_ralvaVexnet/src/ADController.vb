' Connects to Active Directory over LDAP and reads users, groups and Exchange server data into
' CIUser objects and string lists. The constructor runs Init, retrying on COM errors. Init picks a
' controller address from the argument, the remembered last controller, an INI setting or the
' logon server, reads the configuration and default naming contexts, and opens _rootADEntry and
' configurationADEntry. Most lookups later use those entries as search roots, unless
' garbeLor.UseOtherLdap or UseOtherRootLdap supplies another path. They build DirectorySearcher
' filters and turn matching entries into CIUser objects, mostly through FetchTheUser. FetchTheUser
' can call back into GetUserByEmailAddressInROOT, which LastUserEMail and GetSameUserCount limit,
' so Init must have run before any query.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.DirectoryServices
Imports System.Diagnostics
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.DirectoryServices.ActiveDirectory
Imports System.Threading


''' <summary>
''' Holds one Active Directory connection: the credentials, the chosen controller and the two bound
''' root entries that every query method reads.
''' </summary>
Public Class ADController

    Private _adController As String
    Private _domainName As String
    Private _userName As String
    Private _password As String
    Private _exchangeServer As String
    Private _homeMDB As StringCollection
    ''' <summary>
    ''' Entry at the domain naming context, bound and cached by Init. GetDirectoryObject hands out
    ''' this same instance as the default search root.
    ''' </summary>
    Private _rootADEntry As DirectoryEntry
    ''' <summary>
    ''' Entry at the configuration naming context. The Exchange server lookups search beneath it,
    ''' and each of them closes it after reading a match.
    ''' </summary>
    Public configurationADEntry As DirectoryEntry
    ''' <summary>
    ''' Configuration naming context read from RootDSE, either by Init or as a side effect of a
    ''' successful CheckAdController call. Init later builds configurationADEntry from it.
    ''' </summary>
    Private _domainConfigurationPath As String
    ''' <summary>
    ''' Default naming context read from RootDSE alongside _domainConfigurationPath. It is written
    ''' in the same places as that field.
    ''' </summary>
    Private _domainRootPath As String
    Private _lastUserEMail As String
    Private _readDelegateBL As Boolean

    ''' <summary>
    ''' Counts how often GetUserByEmailAddressInROOT has been called again with the address held in
    ''' LastUserEMail. A different address resets it to 0, and at 4 the lookup returns Nothing
    ''' without searching.
    ''' </summary>
    Public Property GetSameUserCount As Integer

    Public Property LastUserEMail As String
        Get
            Return _lastUserEMail
        End Get
        Set(value As String)
            _lastUserEMail = value
        End Set
    End Property

    ''' <summary>
    ''' When True, FetchTheUser also reads the msExchDelegateListBL values into the user's
    ''' delegateBL list. When False, that list is left as CIUser holds it.
    ''' </summary>
    Public Property ReadDelegateBL As Boolean
        Get
            Return _readDelegateBL
        End Get
        Set(value As Boolean)
            _readDelegateBL = value
        End Set
    End Property

    ''' <summary>
    ''' Makes one call to Init and then up to three retries, one second apart, so Init can run four
    ''' times in all. Only a COMException causes a retry. Once RetryCounter reaches 0, the next
    ''' COMException is rethrown, and any other exception type passes straight to the caller.
    ''' </summary>
    Public Sub New(domainName As String, userName As String, password As String, exchangeServer As String, Optional ByVal adController As String = "")
        'Initialize the ActiveDirectoryReader

        Dim RetryCounter As Integer = 3

' Jump target for the retry loop. Jumping back here re-enters the Try block with RetryCounter
' already lowered by one.
DoConnect:

        Try

            Call Init(domainName, userName, password, exchangeServer, adController)

        Catch COMex As System.Runtime.InteropServices.COMException

            If RetryCounter > 0 Then
                RetryCounter = RetryCounter - 1
                ' Pauses one second before the next attempt, giving a controller that is briefly
                ' unreachable time to answer.
                Thread.Sleep(1000)

                GoTo DoConnect

            Else
                Throw
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Returns the lower-cased DNS name of a domain controller for dNSDomainName, or an empty
    ''' string. It prefers a controller in computerSite, or in this machine's own site if no site is
    ''' given. If none is found and forceSiteDC is False, it falls back to the domain's first listed
    ''' controller, but only when UserName is given. Failures to reach the domain give an empty
    ''' string, not an exception.
    ''' </summary>
    Public Function GetDomainController(ByVal dNSDomainName As String, ByVal computerSite As String, ByVal forceSiteDC As Boolean,
                                        ByVal UserName As String, ByVal Password As String) As String
        Dim DcName As String = String.Empty

        ' get the domain controller - if dnsdomain NOT specified, then will get the current default domain 
        If dNSDomainName.Length = 0 Then Return String.Empty

        ' get the computers site - if site NOT specified - on a DC it is likely this would be specified   
        If computerSite.Length = 0 Then
            Try
                ' Looks up the AD site of the computer running this code. On a machine with no
                ' site the call throws, and the empty site is kept instead.
                computerSite = ActiveDirectorySite.GetComputerSite().Name
            Catch
                ' possible that there is no site specific to this computer 
                computerSite = String.Empty
            End Try
        End If

        ' attempt to get a reference to the specified domain 
        Dim currentdomain As Domain
        Try
            ' With a user name, the domain context binds with the given credentials. Without one,
            ' it uses the credentials of the running process.
            If Not String.IsNullOrEmpty(UserName) Then
                currentdomain =
                 Domain.GetDomain(New DirectoryContext(DirectoryContextType.Domain, dNSDomainName, UserName, Password))
            Else
                currentdomain =
                 Domain.GetDomain(New DirectoryContext(DirectoryContextType.Domain, dNSDomainName))
            End If
        Catch
            ' probably the domain does NOT exist or an operations error has occurred 
            ' possibly the DC is down OR NO DC available via replication OR NO site specific DC defined 
            ' possibly rbac/security resulting in the user of this method having credentials insufficient to request DC 
            Return String.Empty
        End Try

        ' attempt to get a specific DC 
        ' this could return null 
        Try
            ' FindDomainController can throw when no controller in the site answers. The Catch
            ' turns that into an empty name so the fallback below can run.
            DcName = currentdomain.FindDomainController(computerSite).Name.ToLower()
        Catch
            ' possible that a specific DC in a site is NOT available 
            DcName = String.Empty
        End Try

        ' cater for NOT making it to another DC 
        If (DcName.Length = 0 AndAlso Not forceSiteDC) Then
            ' The fallback needs credentials, so an anonymous call without a site controller
            ' returns empty. Init calls this method with forceSiteDC True, so the fallback never
            ' runs on that path.
            If Not String.IsNullOrEmpty(UserName) Then
                DcName = GetFirstDomainController(dNSDomainName, UserName, Password)
            End If
        End If

        Return DcName
    End Function


    ''' <summary>
    ''' Binds to the domain named by DomainDN and returns the lower-cased name of the first
    ''' controller in its DomainControllers collection. The result is empty when the collection is
    ''' empty or reading the name fails. Unlike GetDomainController, a failure of Domain.GetDomain
    ''' here is not caught and reaches the caller.
    ''' </summary>
    Private Function GetFirstDomainController(ByVal DomainDN As String,
                                              ByVal DomainAndUsername As String, ByVal Password As String) As String

        Dim DcName As String = ""
        Dim currentdomain As System.DirectoryServices.ActiveDirectory.Domain
        If Not String.IsNullOrEmpty(DomainAndUsername) Then
            currentdomain =
             Domain.GetDomain(New DirectoryContext(DirectoryContextType.Domain, DomainDN, DomainAndUsername, Password))
        Else
            currentdomain =
                Domain.GetDomain(New DirectoryContext(DirectoryContextType.Domain, DomainDN))
        End If

        Dim dcs As System.DirectoryServices.ActiveDirectory.DomainControllerCollection = currentdomain.DomainControllers

        ' Guards against a missing or empty controller collection, so dcs(0) is only read when at
        ' least one controller exists.
        If Not dcs Is Nothing AndAlso dcs.Count > 0 Then
            Try
                DcName = dcs(0).Name.ToLower()
            Catch
                DcName = String.Empty
            End Try
        End If

        Return DcName

    End Function

    ''' <summary>
    ''' Stores the credentials and builds the DC= form of the domain. It then settles on a
    ''' controller address, binds the root and configuration entries, and remembers the address in
    ''' garbeLor.LastSucessFullADController. When controllerAddress is empty, a chain of lookups
    ''' with a fallback is used. When an address is given, only CheckAdController runs. The final
    ''' Try block always rebinds both entries, so a failure there ends Init with a wrapped
    ''' exception.
    ''' </summary>
    Private Sub Init(domainName As String, userName As String, password As String, exchangeServer As String, Optional ByVal controllerAddress As String = "")
        _domainName = domainName
        _userName = userName
        _password = password
        _exchangeServer = exchangeServer

        ' Adds the domain prefix only when the name has no backslash, so a name already given as
        ' CORP\jdoe is left as it is.
        If _userName.IndexOf("\") = -1 Then
            _userName = _domainName & "\" & _userName
        End If

        Dim domainParts() As String
        Dim domainRoot As String
        Dim UseDefaultCredentials As Boolean = False


        ' An empty domain name means the DC= parts come from garbeLor.OtherDomain, or failing that
        ' from the defaultNamingContext of RootDSE. Those values already have the form DC=a,DC=b,
        ' so splitting on commas is enough.
        If String.IsNullOrEmpty(_domainName) Then

            Dim dRoot As String = garbeLor.OtherDomain


            If dRoot = "" Then
                'auf Root Domäne prüfen
                Dim rootDSE As New DirectoryEntry
                If garbeLor.DebugMode Then
                    WriteToEventLog("Set RootDSE", EventLogEntryType.Information)
                End If

                Try
                    rootDSE = New DirectoryEntry("LDAP://RootDSE")
                Catch ex As Exception
                    WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [LDAP://rootDSE]: " & Err.Number, EventLogEntryType.Error)
                    ' Ends Init without throwing, so the constructor's retry loop does not run and
                    ' both directory entries stay unset.
                    Exit Sub
                End Try

                Try
                    dRoot = rootDSE.Properties("DefaultNamingContext").Value.ToString()
                Catch ex As Exception
                    WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number, EventLogEntryType.Error)
                    ' The exception is rethrown as it is, so a COMException from reading RootDSE
                    ' reaches the constructor and is retried there.
                    Throw
                End Try

            End If
            domainParts = dRoot.Split(",")
        Else
            domainParts = _domainName.Split(".")
            For i As Integer = 0 To domainParts.Length - 1
                domainParts(i) = "DC=" & domainParts(i)
            Next
        End If

        domainRoot = String.Join(",", domainParts)


        ' An empty controllerAddress means the caller named no controller, so the address is
        ' worked out here. Any failure in this Try block moves to the per-address probing in the
        ' Catch below.
        If String.IsNullOrEmpty(controllerAddress) Then
            'and adcontroler from ini
            Try

                If Not String.IsNullOrEmpty(garbeLor.mySettings.INI_AdController) Then
                    ' The INI value passes through PassWordEnCrypt. It seeds the remembered
                    ' controller only when nothing is remembered yet, so an address from an
                    ' earlier successful Init takes precedence over the INI setting.
                    Dim aC As String = PassWordEnCrypt(garbeLor.mySettings.INI_AdController)
                    If String.IsNullOrEmpty(garbeLor.LastSucessFullADController) Then
                        garbeLor.LastSucessFullADController = aC
                    End If
                End If

                ' With nothing remembered, the LOGONSERVER environment value is used with its
                ' leading backslashes removed, so \\DC01 becomes DC01. The first IPv4 address it
                ' resolves to is taken.
                If garbeLor.LastSucessFullADController = String.Empty Then

                    Dim hostEntry As IPHostEntry = System.Net.Dns.GetHostEntry(Environ("logonserver").Replace("\\", String.Empty))
                    For Each hostAddress As IPAddress In hostEntry.AddressList
                        WriteToEventLog("IPAdresslist: " & hostAddress.ToString)
                        ' Only IPv4 addresses are accepted. IPv6 entries in the list are logged
                        ' and skipped, and the loop stops at the first IPv4 match.
                        If hostAddress.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            controllerAddress = hostAddress.ToString
                            WriteToEventLog("Used IP: " & controllerAddress)
                            Exit For
                        End If
                    Next

                ElseIf garbeLor.LastSucessFullADController.ToLower.StartsWith("mydomain") Then

                    WriteToEventLog("Use Function mydomain")
                    Dim hostEntry As IPHostEntry = System.Net.Dns.GetHostEntry(domainName)
                    For Each hostAddress As IPAddress In hostEntry.AddressList
                        WriteToEventLog("IPAdresslist A: " & hostAddress.ToString)
                        If hostAddress.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            controllerAddress = hostAddress.ToString
                            WriteToEventLog("Used IP A: " & controllerAddress)
                            ' This reverse lookup only feeds the log line. If it fails, though,
                            ' the whole chain moves to the Catch fallback.
                            Dim HostName As IPHostEntry = Dns.GetHostEntry(controllerAddress)
                            WriteToEventLog("Hostname A: " & HostName.HostName)
                            Exit For
                        End If
                    Next

                ElseIf garbeLor.LastSucessFullADController.ToLower.StartsWith("localdomain") Then

                    WriteToEventLog("Use Function localdomain")
                    ' forceSiteDC is True here, so only a controller in this machine's site
                    ' counts, and an empty name from GetDomainController is passed to the DNS
                    ' lookup as it is.
                    Dim hostEntry As IPHostEntry = Dns.GetHostEntry(GetDomainController(domainName, "", True, userName, password))
                    For Each hostAddress As IPAddress In hostEntry.AddressList
                        WriteToEventLog("IPAdresslist A: " & hostAddress.ToString)
                        If hostAddress.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            controllerAddress = hostAddress.ToString
                            WriteToEventLog("Used IP A: " & controllerAddress)
                            Dim HostName As IPHostEntry = Dns.GetHostEntry(controllerAddress)
                            WriteToEventLog("Hostname A: " & HostName.HostName)
                            Exit For
                        End If
                    Next

                ElseIf garbeLor.LastSucessFullADController.ToLower.StartsWith("localserver") Then

                    WriteToEventLog("Use Function localserver")
                    Dim hostEntry As IPHostEntry = Dns.GetHostEntry(Environ("logonserver").Replace("\\", String.Empty))
                    For Each hostAddress As IPAddress In hostEntry.AddressList
                        WriteToEventLog("IPAdresslist A: " & hostAddress.ToString)
                        If hostAddress.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            controllerAddress = hostAddress.ToString
                            WriteToEventLog("Used IP A: " & controllerAddress)
                            Dim HostName As IPHostEntry = Dns.GetHostEntry(controllerAddress)
                            WriteToEventLog("Hostname A: " & HostName.HostName)
                            Exit For
                        End If
                    Next

                ElseIf garbeLor.LastSucessFullADController.ToLower.StartsWith("myexchange") Then

                    WriteToEventLog("Use Function localdomain")
                    Dim hostEntry As IPHostEntry = Dns.GetHostEntry(GetDomainController(domainName, "", True, userName, password))
                    For Each hostAddress As IPAddress In hostEntry.AddressList
                        WriteToEventLog("IPAdresslist A: " & hostAddress.ToString)
                        If hostAddress.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            controllerAddress = hostAddress.ToString
                            WriteToEventLog("Used IP A: " & controllerAddress)
                            Dim HostName As IPHostEntry = Dns.GetHostEntry(controllerAddress)
                            WriteToEventLog("Hostname A: " & HostName.HostName)
                            Exit For
                        End If
                    Next

                Else

                    ' A value that is not a keyword is taken to be a ready address, typically the
                    ' IPv4 address that a previous successful Init stored.
                    controllerAddress = garbeLor.LastSucessFullADController
                    WriteToEventLog("ADC Init - lastsuccessfull adcontroller: " & controllerAddress)

                End If

                WriteToEventLog("AD-CONTROLLER: " & controllerAddress)

                ' This lookup is a reachability check as well as a log entry. A name or address
                ' that DNS cannot resolve throws and sends Init into the Catch fallback.
                Dim Xhostentry As IPHostEntry = Dns.GetHostEntry(controllerAddress)
                WriteToEventLog("Hostname AD-CONTROLLER: " & Xhostentry.HostName)

                Using domainParamsEntry As New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(controllerAddress), controllerAddress & "/", "RootDSE"), _userName, _password)
                    domainParamsEntry.RefreshCache()
                    _domainConfigurationPath = domainParamsEntry.Properties("configurationNamingContext")(0).ToString()
                    WriteToEventLog("domainConfigurationPath: " & _domainConfigurationPath)
                    _domainRootPath = domainParamsEntry.Properties("defaultNamingContext")(0).ToString()
                    WriteToEventLog("domainRootPath: " & _domainRootPath)
                End Using

                ' Opens the domain root on the chosen server with Secure authentication.
                ' RefreshCache makes the bind happen now, not on first use.
                _rootADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(controllerAddress), controllerAddress & "/", "") & String.Join(",", domainParts), _userName, _password, AuthenticationTypes.Secure)
                _rootADEntry.RefreshCache()

                ' Replaces any keyword with the resolved address. A later Init in the same process
                ' therefore skips the keyword branches and goes straight to this address.
                garbeLor.LastSucessFullADController = controllerAddress

            Catch SE As Exception

                ' Fallback: each IPv4 address of the domain name is probed, first with the
                ' supplied credentials and then with the process's own. The first address that
                ' answers is used. If only the second probe succeeds, UseDefaultCredentials makes
                ' every entry opened afterwards bind without a user name or password.
                Try
                    Dim hostEntry As IPHostEntry = Dns.GetHostEntry(domainName)
                    For Each hostAddress As IPAddress In hostEntry.AddressList
                        WriteToEventLog("ex IPAdresslist: " & hostAddress.ToString)
                        Try
                            If hostAddress.AddressFamily = Sockets.AddressFamily.InterNetwork Then

                                ' A successful probe also fills _domainConfigurationPath and
                                ' _domainRootPath from that server's RootDSE, which the
                                ' configuration entry needs further down.
                                If CheckAdController(hostAddress.ToString, domainRoot, userName, password) Then
                                    controllerAddress = hostAddress.ToString
                                    WriteToEventLog("ex Used IP: " & controllerAddress)
                                    Exit For
                                Else
                                    Dim Usepassword As String = PassWordEnCrypt(garbeLor.mySettings.INI_AdController)
                                    WriteToEventLog("Credentials not ok for ADController... use Defaultcredentials. DeomainPath: " & domainRoot)
                                    If CheckAdController(hostAddress.ToString, domainRoot) Then
                                        controllerAddress = hostAddress.ToString
                                        WriteToEventLog("ex2 Used IP: " & controllerAddress)
                                        UseDefaultCredentials = True
                                        Exit For
                                    End If
                                End If

                            End If
                        Catch ex As Exception
                            WriteToEventLog("ex3 : " & SE.Message)
                        End Try
                    Next

                    ' The root entry is bound in the same way the successful probe was, with or
                    ' without explicit credentials.
                    If UseDefaultCredentials Then
                        _rootADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(controllerAddress), controllerAddress & "/", "") & String.Join(",", domainParts))
                    Else
                        _rootADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(controllerAddress), controllerAddress & "/", "") & String.Join(",", domainParts), _userName, _password, AuthenticationTypes.Secure)
                    End If
                    _rootADEntry.RefreshCache()

                    ' Stores the address, which may be empty if every probe failed; empty means
                    ' serverless binding on the next Init.
                    garbeLor.LastSucessFullADController = controllerAddress
                Catch ex As Exception

                End Try
            End Try

        Else
            ' An explicit controller is only probed. The Boolean result is not checked, so a
            ' failed probe leaves the naming-context fields as they were and the binds below
            ' decide whether Init succeeds.
            CheckAdController(controllerAddress, domainRoot, _userName, _password)
        End If

        WriteToEventLog("ADC Init -Active Directory root..." & If(_rootADEntry IsNot Nothing, _rootADEntry.Path, controllerAddress))

        ' From here on, every LDAP path this instance builds uses this value as its server part.
        _adController = controllerAddress

        ' Both entries are rebuilt and bound again regardless of the branch above. Any failure is
        ' logged and wrapped in a plain Exception. Because the wrapper is not a COMException, the
        ' constructor does not retry it.
        Try
            WriteToEventLog("ADC Init - Opening Active Directory root...")

            If UseDefaultCredentials Then
                _rootADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & String.Join(",", domainParts))
            Else
                _rootADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & String.Join(",", domainParts), _userName, _password, AuthenticationTypes.Secure)
            End If

            WriteToEventLog("RootEntry: " & _rootADEntry.Path & " AType: " & _rootADEntry.AuthenticationType)

            _rootADEntry.RefreshCache()

            WriteToEventLog("ADC Init - Opening Active Directory Configuration root...")
            WriteToEventLog("ADC Init - _domainConfigurationPath..." & _domainConfigurationPath)

            If UseDefaultCredentials Then
                ' The configuration entry depends on _domainConfigurationPath having been read by
                ' one of the RootDSE reads above. It uses the same credential choice as the root
                ' entry.
                configurationADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & _domainConfigurationPath)
            Else
                configurationADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & _domainConfigurationPath, _userName, _password, AuthenticationTypes.Secure)
            End If

            configurationADEntry.RefreshCache()

        Catch ex As Exception

            WriteToEventLog(ex.ToString(), EventLogEntryType.Error)
            Throw New Exception("Failed to connect to Active Directory", ex)

        End Try

        WriteToEventLog("ADC Init - Exit")

    End Sub

    Private Function CheckAdController(host As String, domainPath As String, user As String, password As String) As Boolean
        Dim srvDomainPath As String
        Dim srvDomainPathRoot As String
        If Not String.IsNullOrEmpty(host) Then
            srvDomainPath = String.Format("LDAP://{0}/{1}", host, domainPath)
            srvDomainPathRoot = String.Format("LDAP://{0}/RootDSE", host)
        Else
            srvDomainPath = String.Format("LDAP://{0}", domainPath)
            srvDomainPathRoot = String.Format("LDAP://{0}/RootDSE", domainPath)
        End If


        Try
            Using settingsLDAP As New DirectoryEntry(srvDomainPath, user, password)
                settingsLDAP.RefreshCache()
                ' The RootDSE entry is read after the domain bind has succeeded, so the
                ' naming-context fields change only when the server has already accepted the
                ' credentials.
                Using ldapRootDse As New DirectoryEntry(srvDomainPathRoot, user, password)
                    _domainConfigurationPath = ldapRootDse.Properties("configurationNamingContext")(0).ToString()
                    WriteToEventLog("domainConfigurationPath: " & _domainConfigurationPath)
                    _domainRootPath = ldapRootDse.Properties("defaultNamingContext")(0).ToString()
                    WriteToEventLog("domainRootPath: " & _domainRootPath)
                End Using
                Return True
            End Using

        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Same probe as the overload above, but both binds use the credentials of the running process.
    ''' Init uses it as the second attempt when the supplied credentials are rejected.
    ''' </summary>
    Private Function CheckAdController(host As String, domainPath As String) As Boolean
        Dim srvDomainPath As String
        Dim srvDomainPathRoot As String
        If Not String.IsNullOrEmpty(host) Then
            srvDomainPath = String.Format("LDAP://{0}/{1}", host, domainPath)
            srvDomainPathRoot = String.Format("LDAP://{0}/RootDSE", host)
        Else
            srvDomainPath = String.Format("LDAP://{0}", domainPath)
            srvDomainPathRoot = String.Format("LDAP://{0}/RootDSE", domainPath)
        End If


        Try
            Using settingsLDAP As New DirectoryEntry(srvDomainPath)
                settingsLDAP.RefreshCache()
                Using ldapRootDse As New DirectoryEntry(srvDomainPathRoot)
                    _domainConfigurationPath = ldapRootDse.Properties("configurationNamingContext")(0).ToString()
                    WriteToEventLog("domainConfigurationPath: " & _domainConfigurationPath)
                    _domainRootPath = ldapRootDse.Properties("defaultNamingContext")(0).ToString()
                    WriteToEventLog("domainRootPath: " & _domainRootPath)
                End Using
                Return True
            End Using

        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Returns the shared root entry itself. Methods that call Close on their search root therefore
    ''' close this instance.
    ''' </summary>
    Private Function GetDirectoryObject() As DirectoryEntry
        WriteToEventLog(String.Format("GetDirectoryObject - RETURN: {0}", _rootADEntry.Path))
        Return _rootADEntry
    End Function

    ''' <summary>
    ''' Returns the first value of a possibly multi-valued attribute as a string, or an empty string
    ''' when the entry lacks the attribute. It never returns Nothing, so callers test with
    ''' IsNullOrEmpty.
    ''' </summary>
    Private Function GetProperty(ByVal entry As DirectoryEntry, ByVal propertyName As String) As String
        'Return first property


        If entry.Properties.Contains(propertyName) Then
            Return entry.Properties(propertyName)(0).ToString()
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Like GetProperty, but returns -1 both when the attribute is missing and when its first value
    ''' cannot be converted to Integer.
    ''' </summary>
    Private Function GetPropertyInteger(ByVal entry As DirectoryEntry, ByVal propertyName As String) As Integer
        'Return first property

        If entry.Properties.Contains(propertyName) Then
            Try
                Return CInt(entry.Properties(propertyName)(0))
            Catch
                Return -1
            End Try
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Finds the first group whose cn equals groupName anywhere under the root entry and returns
    ''' its DirectoryEntry, or Nothing when no group matches. groupName is placed into the filter
    ''' text as it is.
    ''' </summary>
    Private Function GetGroupEntry(ByVal groupName As String) As DirectoryEntry
        Dim domainEntry As DirectoryEntry = GetDirectoryObject()

        Dim groupSearcher As New DirectorySearcher()

        'Searcher settings
        groupSearcher.PageSize = 9000
        groupSearcher.SearchRoot = domainEntry
        groupSearcher.Filter = "(&(objectClass=group)(cn=" + groupName + "))"
        groupSearcher.SearchScope = SearchScope.Subtree

        Dim groupResult As SearchResult = groupSearcher.FindOne()

        If Not (groupResult Is Nothing) Then
            Return groupResult.GetDirectoryEntry()

        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Copies a user entry's attributes into a new CIUser. Single-valued attributes come through
    ''' GetProperty. Multi-valued phone and URL attributes are joined into one string. The Exchange
    ''' home server is reduced to its last path segment, and if that segment is empty the server is
    ''' looked up again by mail address in the root. The composite OurDisplayName is also built
    ''' here. Missing attributes become empty strings.
    ''' </summary>
    Private Function FetchTheUser(ByVal entry As DirectoryEntry) As CIUser
        Dim _user As CIUser = New CIUser(GetProperty(entry, "sAMAccountName"))

        _user.DisplayName = GetProperty(entry, "displayName")
        _user.Mail = GetProperty(entry, "mail")
        _user.givenName = GetProperty(entry, "givenname")
        _user.sn = GetProperty(entry, "sn")
        _user.initials = GetProperty(entry, "initials")
        _user.Description = GetProperty(entry, "description")
        _user.PhysicalDeliveryOfficeName = GetProperty(entry, "PhysicalDeliveryOfficeName")
        _user.TelephoneNumber = GetProperty(entry, "telephoneNumber")

        Try
            ' For a missing attribute GetProperty gives an empty string. CDate of that throws, and
            ' the Catch only logs it, so whenCreated keeps whatever value CIUser started with.
            Dim DateValue As Object = GetProperty(entry, "whenCreated")
            WriteToEventLog(String.Format("whenCreated: {0}", DateValue))
            If Not DateValue Is Nothing Then
                _user.whenCreated = CDate(DateValue)
            Else
                WriteToEventLog(String.Format("whenCreated is nothing! Set to: {0}", Now))
                _user.whenCreated = Now
            End If
        Catch ex As Exception
            WriteToEventLog(ex.ToString)
        End Try

        Try
            Dim DateValue As Object = GetProperty(entry, "whenChanged")
            WriteToEventLog(String.Format("whenChanged: {0}", DateValue))
            If Not DateValue Is Nothing Then
                _user.whenChanged = CDate(DateValue)
            Else
                WriteToEventLog(String.Format("whenChanged is nothing! Set to: {0}", Now))
                _user.whenChanged = Now
            End If
        Catch ex As Exception
            WriteToEventLog(ex.ToString)
        End Try


        If ReadDelegateBL = True Then

            _user.delegateBL.Clear()
            Try
                ' Each branch adds every value, whether there are none, one or several, so
                ' delegateBL ends up holding exactly the back-link DNs on the entry. A failure
                ' reading the attribute is logged and leaves the list partly filled.
                Dim no_of_occurences As Integer = entry.Properties("msExchDelegateListBL").Count
                If no_of_occurences = 1 Then
                    Dim strAdr As String = entry.Properties("msExchDelegateListBL").Item(0).ToString
                    WriteToEventLog("read no ARRAY msExchDelegateListBL: " & strAdr)
                    _user.delegateBL.Add(strAdr)

                ElseIf no_of_occurences > 1 Then

                    WriteToEventLog("msExchDelegateListBL entry Properties Count = " & entry.Properties("msExchDelegateListBL").Count.ToString)

                    For i As Integer = 0 To entry.Properties("msExchDelegateListBL").Count - 1
                        Dim strAdr As String = entry.Properties("msExchDelegateListBL").Item(i).ToString
                        WriteToEventLog("read ARRAY msExchDelegateListBL " & i.ToString & " --- Entry: " & strAdr)
                        _user.delegateBL.Add(strAdr)
                    Next
                Else

                    WriteToEventLog("msExchDelegateListBL entry Properties Count =  0")

                End If

            Catch ex As Exception
                WriteToEventLog("ERROR msExchDelegateListBL: " & ex.Message)
            End Try


        End If

        Dim _hideFromAddressLists As String = GetProperty(entry, "msExchHideFromAddressLists")

        If Not String.IsNullOrEmpty(_hideFromAddressLists) Then
            ' AD returns this flag as a Boolean whose text is True or False, which CBool turns
            ' back into a Boolean. An absent attribute counts as not hidden.
            _user.HideFromAddressLists = CBool(_hideFromAddressLists)
        Else
            _user.HideFromAddressLists = False
        End If

        Dim homeMDBValue As String = String.Empty
        Try
            ' A typical value looks like /o=Org/ou=Group/cn=Configuration/cn=Servers/cn=EX01.
            ' Splitting on / and keeping the last part gives cn=EX01, and removing cn= leaves
            ' EX01. String.Replace is case-sensitive, so a CN= prefix in upper case would stay in
            ' the result.
            homeMDBValue = GetProperty(entry, "msExchHomeServerName")
            Try
                Dim posA As String()
                posA = Split(homeMDBValue, "/", , CompareMethod.Text)
                homeMDBValue = posA(posA.GetUpperBound(0)).ToString
                homeMDBValue = homeMDBValue.Replace("cn=", "")
            Catch ex2 As Exception
                homeMDBValue = String.Empty
            End Try
        Catch ex As Exception
            homeMDBValue = String.Empty
        End Try

        _user.ExchangeHomeMDB = homeMDBValue


        ' With no home server on this entry, the same mail address is looked up again in the root
        ' directory, and that result's home server is copied. That lookup calls FetchTheUser
        ' again, which can call back here. For the same address, the fourth repeat makes
        ' GetUserByEmailAddressInROOT return Nothing, which ends the chain.
        If String.IsNullOrEmpty(_user.ExchangeHomeMDB) Then
            Try

                WriteToEventLog("User-HomeMDB Nothing. Start...")

                Dim UserAD2 As CIUser = GetUserByEmailAddressInROOT(_user.Mail)

                If UserAD2 IsNot Nothing Then
                    WriteToEventLog("UserAD2 found. Start...")
                    _user.ExchangeHomeMDB = UserAD2.ExchangeHomeMDB
                End If

            Catch ex As Exception
                _user.ExchangeHomeMDB = String.Empty
                WriteToEventLog("User-HomeMDB SET to EMPTY.")
            End Try
        End If


        ' memberOf holds full group DNs. They are copied as they are, and a user in no groups
        ' gives an empty list.
        _user.MemberOf.Clear()
        For Each groupDN In entry.Properties("memberOf")
            _user.MemberOf.Add(groupDN.ToString())
        Next

        Dim FieldType As Object
        Dim counter As Integer

        ' PropertyValueCollection.Value is Nothing for no values, a single object for one value
        ' and an object array for several. The three branches handle those cases, and late binding
        ' under Option Strict Off allows GetUpperBound on the Object.
        FieldType = entry.Properties("otherTelephone").Value

        If FieldType Is Nothing Then
            _user.otherTelephone = ""
        ElseIf Not (IsArray(FieldType)) Then
            _user.otherTelephone = CStr(FieldType)
        Else
            ' Values are joined with a space after each one, so the values 111 and 222 become "111
            ' 222 " with a trailing space. The loop appends to whatever otherTelephone already
            ' held.
            For counter = 0 To FieldType.GetUpperBound(0)
                _user.otherTelephone = _user.otherTelephone & FieldType(counter).ToString() & " "
            Next
        End If

        _user.MailNickName = GetProperty(entry, "mailNickname")
        _user.wWWHomepage = GetProperty(entry, "wWWHomepage")

        FieldType = entry.Properties("url").Value

        If FieldType Is Nothing Then
            _user.url = ""
        ElseIf Not (IsArray(FieldType)) Then
            _user.url = CStr(FieldType)
        Else
            ' Unlike the phone fields, the IIf leaves out the space after the last value, so the
            ' URLs a and b become "a b".
            For counter = 0 To FieldType.GetUpperBound(0)
                _user.url = _user.url & FieldType(counter).ToString() & IIf(counter = FieldType.getupperbound(0), "", " ")
            Next
        End If

        _user.streetAdress = GetProperty(entry, "streetAddress")
        _user.postOfficeBox = GetProperty(entry, "postOfficeBox")
        _user.l = GetProperty(entry, "l")
        _user.st = GetProperty(entry, "st")
        _user.postalCode = GetProperty(entry, "postalCode")
        _user.CO = GetProperty(entry, "CO")
        _user.UserPrincipalName = GetProperty(entry, "UserPrincipalName")
        _user.Login = GetProperty(entry, "sAMAccountName")
        _user.logonWorkstations = GetProperty(entry, "logonWorkstations")
        _user.profilePath = GetProperty(entry, "profilePath")
        _user.scriptPath = GetProperty(entry, "scriptPath")
        _user.homeDirectory = GetProperty(entry, "homeDirectory")
        _user.homeDrive = GetProperty(entry, "homeDrive")
        _user.homePhone = GetProperty(entry, "homePhone")

        FieldType = entry.Properties("otherHomePhone").Value

        If FieldType Is Nothing Then
            _user.otherHomePhone = ""
        ElseIf Not (IsArray(FieldType)) Then
            _user.otherHomePhone = CStr(FieldType)
        Else
            For counter = 0 To FieldType.GetUpperBound(0)
                _user.otherHomePhone = _user.otherHomePhone & FieldType(counter).ToString() & " "
            Next
        End If

        _user.pager = GetProperty(entry, "pager")

        FieldType = entry.Properties("otherPager").Value

        If FieldType Is Nothing Then
            _user.otherPager = ""
        ElseIf Not (IsArray(FieldType)) Then
            _user.otherPager = CStr(FieldType)
        Else
            For counter = 0 To FieldType.GetUpperBound(0)
                _user.otherPager = _user.otherPager & FieldType(counter).ToString() & " "
            Next
        End If

        _user.mobile = GetProperty(entry, "mobile")

        FieldType = entry.Properties("otherMobile").Value

        If FieldType Is Nothing Then
            _user.otherMobile = ""
        ElseIf Not (IsArray(FieldType)) Then
            _user.otherMobile = CStr(FieldType)
        Else
            For counter = 0 To FieldType.GetUpperBound(0)
                _user.otherMobile = _user.otherMobile & FieldType(counter).ToString() & " "
            Next
        End If

        _user.FacsimileTelephoneNumber = GetProperty(entry, "facsimileTelephoneNumber")

        FieldType = entry.Properties("otherFacsimileTelephoneNumber").Value

        If FieldType Is Nothing Then
            _user.otherFacsimileTelephoneNumber = ""
        ElseIf Not (IsArray(FieldType)) Then
            _user.otherFacsimileTelephoneNumber = CStr(FieldType)
        Else
            For counter = 0 To FieldType.GetUpperBound(0)
                _user.otherFacsimileTelephoneNumber = _user.otherFacsimileTelephoneNumber & FieldType(counter).ToString() & " "
            Next
        End If

        _user.ipPhone = GetProperty(entry, "ipPhone")

        FieldType = entry.Properties("otherIpPhone").Value

        If FieldType Is Nothing Then
            _user.otherIpPhone = ""
        ElseIf Not (IsArray(FieldType)) Then
            _user.otherIpPhone = CStr(FieldType)
        Else
            For counter = 0 To FieldType.GetUpperBound(0)
                _user.otherIpPhone = _user.otherIpPhone & FieldType(counter).ToString() & " "
            Next
        End If

        _user.info = GetProperty(entry, "info")

        _user.title = GetProperty(entry, "title")
        _user.preferredLanguage = GetProperty(entry, "preferredLanguage")
        _user.department = GetProperty(entry, "department")
        _user.company = GetProperty(entry, "company")
        _user.manager = GetProperty(entry, "manager")
        _user.cn = GetProperty(entry, "cn")
        _user.DistinguishedName = GetProperty(entry, "distinguishedName")

        _user.personalTitle = GetProperty(entry, "personalTitle")
        _user.extensionName = GetProperty(entry, "extensionName")

        ' Builds surname, given name and then [mail]. For sn Doe, givenName Jane and mail jd@x
        ' this gives "Doe, Jane [jd@x]". With only a given name it gives "Jane [jd@x]". With
        ' neither, DisplayName is used before the mail part is added.
        If Not String.IsNullOrEmpty(_user.sn) Then _user.OurDisplayName = _user.sn.Trim()
        If Not String.IsNullOrEmpty(_user.givenName) Then _user.OurDisplayName += IIf(String.IsNullOrEmpty(_user.sn), "", ", ") & _user.givenName.Trim()
        If String.IsNullOrEmpty(_user.OurDisplayName) Then _user.OurDisplayName = _user.DisplayName

        _user.OurDisplayName += " [" & _user.Mail & "]"


        ' Slots 1 to 15 are filled to match the attribute numbers, so index 0 of
        ' extensionAttribute is not set here.
        _user.extensionAttribute(1) = GetProperty(entry, "extensionAttribute1")
        _user.extensionAttribute(2) = GetProperty(entry, "extensionAttribute2")
        _user.extensionAttribute(3) = GetProperty(entry, "extensionAttribute3")
        _user.extensionAttribute(4) = GetProperty(entry, "extensionAttribute4")
        _user.extensionAttribute(5) = GetProperty(entry, "extensionAttribute5")
        _user.extensionAttribute(6) = GetProperty(entry, "extensionAttribute6")
        _user.extensionAttribute(7) = GetProperty(entry, "extensionAttribute7")
        _user.extensionAttribute(8) = GetProperty(entry, "extensionAttribute8")
        _user.extensionAttribute(9) = GetProperty(entry, "extensionAttribute9")

        _user.extensionAttribute(10) = GetProperty(entry, "extensionAttribute10")
        _user.extensionAttribute(11) = GetProperty(entry, "extensionAttribute11")
        _user.extensionAttribute(12) = GetProperty(entry, "extensionAttribute12")
        _user.extensionAttribute(13) = GetProperty(entry, "extensionAttribute13")
        _user.extensionAttribute(14) = GetProperty(entry, "extensionAttribute14")
        _user.extensionAttribute(15) = GetProperty(entry, "extensionAttribute15")

        Return _user
    End Function


    ''' <summary>
    ''' Returns the second space-separated word of serialNumber from the first Exchange server
    ''' object named Servername under the configuration root. A value like "Version 15.1 (Build
    ''' ...)" yields 15.1. It returns Nothing for an empty name or no match, and closes
    ''' configurationADEntry once a match is read.
    ''' </summary>
    Public Function GetExchangeServerVersionbyServername(Servername As String) As String
        If String.IsNullOrEmpty(Servername) Then

            Return Nothing

        Else

            Dim result As String = String.Empty
            Dim settingsEntry As DirectoryEntry = configurationADEntry

            Dim settingsSearcher As New DirectorySearcher
            settingsSearcher.PageSize = 9000
            WriteToEventLog(String.Format("GetExchangeServerVersionbyServername - DE: {0}", settingsEntry.Path))
            settingsSearcher.SearchRoot = settingsEntry
            settingsSearcher.Filter = "(&(objectClass=msExchExchangeServer)(name=" & Servername & "))"
            settingsSearcher.SearchScope = SearchScope.Subtree
            Dim foundSettings As SearchResultCollection = settingsSearcher.FindAll
            WriteToEventLog(String.Format("GetExchangeServerVersionbyServername - Found {0} entries", foundSettings.Count))
            If foundSettings.Count > 0 Then
                For Each settingsResult As SearchResult In foundSettings
                    ' The Split index 1 assumes serialNumber has at least two words. A single-word
                    ' value throws, and that exception reaches the caller.
                    Dim ExchangeServerVersion As String = settingsResult.Properties.Item("serialNumber")(0).ToString.Split(" ")(1)
                    settingsEntry.Close()

                    Return ExchangeServerVersion
                Next
            End If
            Return Nothing

        End If
    End Function

    ''' <summary>
    ''' Searches the configuration root for Exchange server objects named Servername and returns the
    ''' version word from the first match, read from serialNumber the same way as
    ''' GetExchangeServerVersionbyServername. It returns Nothing when none match, and closes
    ''' configurationADEntry after a match.
    ''' </summary>
    Public Function GetAllExchangeServers(Servername As String) As String
        Dim exchangeHost As String = String.Empty
        Dim settingsEntry As DirectoryEntry = configurationADEntry
        WriteToEventLog(String.Format("GetAllExchangeServers - DE: {0}", settingsEntry.Path))
        Dim settingsSearcher As New DirectorySearcher With {.PageSize = 9000, .SearchRoot = settingsEntry, .Filter = "(&(objectClass=msExchExchangeServer)(name=" & Servername & "))", .SearchScope = SearchScope.Subtree}
        Dim foundSettings As SearchResultCollection = settingsSearcher.FindAll
        WriteToEventLog(String.Format("GetAllExchangeServers - Found {0} entries", foundSettings.Count))
        If foundSettings.Count > 0 Then
            For Each sResult As SearchResult In foundSettings
                Dim sProps = sResult.Properties
                For Each i As String In sProps.PropertyNames
                Next
                Dim ExchangeServerVersion As String = sResult.Properties.Item("serialNumber")(0).ToString.Split(" ")(1)

                settingsEntry.Close()
                Return ExchangeServerVersion
            Next

        End If
        Return Nothing
    End Function
    Public Function GetUserByCompleteDistinguishedName(ByVal distinguishedName As String) As CIUser
        Dim entry As New DirectoryEntry(distinguishedName, _userName, _password, AuthenticationTypes.Secure)
        entry.RefreshCache()
        Return FetchTheUser(entry)
    End Function

    Public Function GetUserByDistinguishedName(ByVal distinguishedName As String) As CIUser

        Dim entry As DirectoryEntry

        If _userName.Contains("\") Then

            entry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & distinguishedName, _userName, _password, AuthenticationTypes.Secure)

        Else
            entry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & distinguishedName, _domainName & "\" & _userName, _password, AuthenticationTypes.Secure)

        End If
        ' RefreshCache loads all attributes in one round trip. A DN that does not exist throws
        ' here, and the exception goes to the caller.
        entry.RefreshCache()
        Return FetchTheUser(entry)
    End Function

    ''' <summary>
    ''' Returns the first user whose mail equals email, searching the root entry or
    ''' garbeLor.UseOtherLdap when that is set. It returns Nothing for an empty address or no match.
    ''' When more than one object shares the address, the search order decides which one is
    ''' returned.
    ''' </summary>
    Public Function GetUserByEmailAddress(ByVal email As String) As CIUser
        If String.IsNullOrEmpty(email) Then

            Return Nothing

        Else
            Dim domainEntry As DirectoryEntry

            If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
                domainEntry = GetDirectoryObject()
            Else
                ' The alternative path is bound with the process's credentials, not the ones given
                ' to the constructor.
                domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
                WriteToEventLog(String.Format("GetUserByEmailAddress - LDAP Param: {0}", garbeLor.UseOtherLdap))
            End If

            Dim domainSearcher As New DirectorySearcher()

            'Searcher settings

            domainSearcher.PageSize = 9000
            domainSearcher.SearchRoot = domainEntry
            domainSearcher.Filter = "(mail=" + email + ")"
            domainSearcher.SearchScope = SearchScope.Subtree

            Dim foundUsers As SearchResultCollection = domainSearcher.FindAll()
            WriteToEventLog(String.Format("GetUserByEmailAddress - Found {0} entries for {1}", foundUsers.Count, email))

            If foundUsers.Count > 0 Then 'Return first result

                ' The loop returns on its first pass, so only the first search result is ever
                ' mapped.
                For Each foundResult As SearchResult In foundUsers
                    WriteToEventLog("GetUserByEmailAddress - 1: " & email)
                    Dim result As DirectoryEntry = foundResult.GetDirectoryEntry
                    WriteToEventLog("GetUserByEmailAddress - 2: " & email)
                    Dim _user As CIUser = FetchTheUser(result)
                    WriteToEventLog("GetUserByEmailAddress - 3: " & email)
                    domainEntry.Close()
                    WriteToEventLog("GetUserByEmailAddress - 4: " & email)

                    Return _user

                Next
            End If

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Like GetUserByEmailAddress but searches garbeLor.UseOtherRootLdap when set. It also applies
    ''' the repeat guard that ends the FetchTheUser recursion.
    ''' </summary>
    Public Function GetUserByEmailAddressInROOT(ByVal email As String) As CIUser


        If String.IsNullOrEmpty(email) Then

            Return Nothing

        Else

            ' For example, call 1 with a@x stores it and sets the count to 0. Calls 2, 3 and 4
            ' with a@x raise it to 1, 2 and 3. Call 5 raises it to 4 and returns Nothing. Any
            ' other address in between starts the count again.
            If LastUserEMail = email Then
                GetSameUserCount += 1

                If GetSameUserCount >= 4 Then
                    Return Nothing
                End If
            Else
                GetSameUserCount = 0
            End If
            LastUserEMail = email

            Dim domainEntry As DirectoryEntry

            If String.IsNullOrEmpty(garbeLor.UseOtherRootLdap) Then
                domainEntry = GetDirectoryObject()
            Else
                domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherRootLdap)
                WriteToEventLog(String.Format("GetUserByEmailAddressInROOT - LDAP Param: {0}", garbeLor.UseOtherRootLdap))
            End If

            Dim domainSearcher As New DirectorySearcher()

            'Searcher settings
            domainSearcher.PageSize = 9000
            domainSearcher.SearchRoot = domainEntry
            domainSearcher.Filter = "(mail=" + email + ")"
            domainSearcher.SearchScope = SearchScope.Subtree

            Dim foundUsers As SearchResultCollection = domainSearcher.FindAll()
            WriteToEventLog(String.Format("GetUserByEmailAddressInROOT - Found {0} entries", foundUsers.Count))

            If foundUsers.Count > 0 Then 'Return first result

                For Each foundResult As SearchResult In foundUsers
                    WriteToEventLog("GetUserByEmailAddressInROOT - 1")
                    Dim result As DirectoryEntry = foundResult.GetDirectoryEntry
                    WriteToEventLog("GetUserByEmailAddressInROOT - 2")
                    Dim _user As CIUser = FetchTheUser(result)
                    WriteToEventLog("GetUserByEmailAddressInROOT - 3")
                    domainEntry.Close()
                    WriteToEventLog("GetUserByEmailAddressInROOT - 4")

                    Return _user
                Next
            End If

            Return Nothing

        End If

    End Function


    ''' <summary>
    ''' Accepts a sAMAccountName, a mail address, a CN= distinguished name, or a display string
    ''' carrying one of these in square brackets. A DN goes to GetUserByDistinguishedName and an
    ''' address containing @ goes to GetUserByMail. Anything else is searched by sAMAccountName, and
    ''' the first match is returned, or Nothing.
    ''' </summary>
    Public Function GetUserBysAMAccountName(ByVal sAMAccountNameOrEMail As String) As CIUser
        'Get user by SAMaccountName or mailadress

        Dim _user As CIUser

        Dim ResUser As String = sAMAccountNameOrEMail

        WriteToEventLog(String.Format("GetUserBysAMAccountName - Entry user: {0}", sAMAccountNameOrEMail))

        ' Takes the text between the first [ and the next ], so "Doe, Jane [jd@x]" becomes jd@x,
        ' which then takes the mail branch. A [ with no ] after it makes Substring throw.
        If sAMAccountNameOrEMail.IndexOf("[") > -1 Then
            ResUser = sAMAccountNameOrEMail.Substring(sAMAccountNameOrEMail.IndexOf("[") + 1)
            ResUser = ResUser.Substring(0, ResUser.IndexOf("]"))
        Else
            ResUser = String.Empty
        End If

        If Not String.IsNullOrEmpty(ResUser) Then
            sAMAccountNameOrEMail = ResUser
        End If

        WriteToEventLog(String.Format("GetUserBysAMAccountName - ResUser: {0}", sAMAccountNameOrEMail))

        ' The test is done on a lower-cased copy, so CN=, cn= and Cn= all take the
        ' distinguished-name branch.
        If sAMAccountNameOrEMail.ToLower().StartsWith("cn=") Then
            _user = GetUserByDistinguishedName(sAMAccountNameOrEMail)

            Return _user
        Else
            If sAMAccountNameOrEMail.IndexOf("@") > -1 Then
                _user = GetUserByMail(sAMAccountNameOrEMail)

                Return _user
            Else

                Dim domainEntry As DirectoryEntry

                If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
                    domainEntry = GetDirectoryObject()
                Else
                    domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
                    WriteToEventLog(String.Format("GetUserBysAMAccountName - LDAP Param: {0}", garbeLor.UseOtherLdap))
                End If

                Dim domainSearcher As New DirectorySearcher()

                'Searcher settings
                domainSearcher.PageSize = 9000
                domainSearcher.SearchRoot = domainEntry
                domainSearcher.Filter = "(samAccountName=" + sAMAccountNameOrEMail + ")"
                domainSearcher.SearchScope = SearchScope.Subtree

                Dim foundUsers As SearchResultCollection = domainSearcher.FindAll()
                WriteToEventLog(String.Format("GetUserBysAMAccountName - Found {0} entries for {1}", foundUsers.Count, sAMAccountNameOrEMail))
                If foundUsers.Count > 0 Then 'Return first result
                    For Each foundResult As SearchResult In foundUsers
                        WriteToEventLog("GetUserBysAMAccountName - 1: " & sAMAccountNameOrEMail)
                        Dim result As DirectoryEntry = foundResult.GetDirectoryEntry
                        WriteToEventLog("GetUserBysAMAccountName - 2: " & sAMAccountNameOrEMail)
                        _user = FetchTheUser(result)
                        WriteToEventLog("GetUserBysAMAccountName - 3: " & sAMAccountNameOrEMail)
                        domainEntry.Close()
                        WriteToEventLog("GetUserBysAMAccountName - 4: " & sAMAccountNameOrEMail)

                        Return _user
                    Next
                End If


            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the first object whose mail equals Mailadress, or Nothing when none match. Unlike
    ''' GetUserByEmailAddress it has no empty-address check, so an empty argument produces the
    ''' filter (mail=).
    ''' </summary>
    Public Function GetUserByMail(ByVal Mailadress As String) As CIUser
        'search user by mail address

        Dim _user As CIUser

        Dim domainEntry As DirectoryEntry

        If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
            domainEntry = GetDirectoryObject()
        Else
            domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
            WriteToEventLog(String.Format("GetUserByMail - LDAP Param: {0}", garbeLor.UseOtherLdap))
        End If


        Dim domainSearcher As New DirectorySearcher()

        'Searcher settings
        domainSearcher.PageSize = 9000
        domainSearcher.SearchRoot = domainEntry
        domainSearcher.Filter = "(mail=" + Mailadress + ")"
        domainSearcher.SearchScope = SearchScope.Subtree

        Dim foundUsers As SearchResultCollection = domainSearcher.FindAll()
        WriteToEventLog(String.Format("GetUserByMail - Found {0} entries for {1}", foundUsers.Count, Mailadress))

        If foundUsers.Count > 0 Then 'Return first result

            For Each foundResult As SearchResult In foundUsers
                WriteToEventLog("GetUserByMail - 1: " & Mailadress)
                Dim entry As DirectoryEntry = foundResult.GetDirectoryEntry
                WriteToEventLog("GetUserByMail - 2: " & Mailadress)
                _user = FetchTheUser(entry)
                WriteToEventLog("GetUserByMail - 3: " & Mailadress)
                ' Closes the search root after the user is built. Without UseOtherLdap, that root
                ' is the shared root entry.
                domainEntry.Close()
                WriteToEventLog("GetUserByMail - 4: " & Mailadress)

                Return _user
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the Exchange home server name of the first account matching sAMAccountName, trimmed
    ''' to the last path segment without cn=, the same way FetchTheUser trims it. It returns Nothing
    ''' when no account matches. If trimming fails, the value read is returned as it stands.
    ''' </summary>
    Public Function GetUserHomeMDBBysAMAccountName(ByVal sAMAccountName As String) As String


        Dim domainEntry As DirectoryEntry

        If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
            domainEntry = GetDirectoryObject()
        Else
            domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
            WriteToEventLog(String.Format("GetUserHomeMDBBysAMAccountName - LDAP Param: {0}", garbeLor.UseOtherLdap))
        End If

        Dim domainSearcher As New DirectorySearcher()
        'Searcher settings
        domainSearcher.PageSize = 9000
        domainSearcher.SearchRoot = domainEntry
        domainSearcher.Filter = "(samAccountName=" + sAMAccountName + ")"
        domainSearcher.SearchScope = SearchScope.Subtree

        Dim foundUsers As SearchResultCollection = domainSearcher.FindAll()
        WriteToEventLog(String.Format("GetUserHomeMDBBysAMAccountName - Found {0} entries", foundUsers.Count))
        If foundUsers.Count > 0 Then
            'Return first result

            For Each foundResult As SearchResult In foundUsers
                Dim entry As DirectoryEntry = foundResult.GetDirectoryEntry
                Dim homeMDBValue As String = GetProperty(entry, "msExchHomeServerName")
                WriteToEventLog(String.Format("UsersHomeMDB complete {0} ", homeMDBValue))
                Try
                    Dim posA As String()
                    posA = Split(homeMDBValue, "/", , CompareMethod.Text)
                    homeMDBValue = posA(posA.GetUpperBound(0)).ToString
                    homeMDBValue = homeMDBValue.Replace("cn=", "")
                Catch ex As Exception
                    WriteToEventLog("ERROR: " & sAMAccountName & " UsersHomeMDB not found")
                End Try
                domainEntry.Close()

                Return homeMDBValue
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Collects every person-category user object that has any homeMDB value, skipping those whose
    ''' DisplayName starts with SystemMailbox. A failure on one entry is logged and that entry is
    ''' left out. A failure of the search itself is logged too, and the list built so far is
    ''' returned, which may be empty.
    ''' </summary>
    Public Function GetAllExchangeServerUsers() As List(Of CIUser)
        Dim _list As List(Of CIUser) = New List(Of CIUser)

        Try

            WriteToEventLog(String.Format("GetAllExchangeServerUsers - Searching mail-enabled users for Exchange Server {0}", _exchangeServer))

            Dim domainEntry As DirectoryEntry

            If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
                domainEntry = GetDirectoryObject()
            Else
                domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
                WriteToEventLog(String.Format("GetAllExchangeServerUsers - Searching mail-enabled users LDAP Param: {0}", garbeLor.UseOtherLdap))
            End If

            Dim domainSearcher As New DirectorySearcher

            domainSearcher.PageSize = 9000
            domainSearcher.SearchRoot = domainEntry

            'Build filter based on preferences (both defined, one of them, none?)
            Dim homeMDBFilter = "(|"
            Dim hMDB As String
            If _homeMDB IsNot Nothing Then
                For Each hMDB In _homeMDB
                    homeMDBFilter += "(homeMDB=" + hMDB + ")"
                Next
            End If
            homeMDBFilter += ")"

            homeMDBFilter = "(homemdb=*)"

            Dim legacyExchangeFilter As String = String.Empty
            ' The applied filter is (&(objectClass=user)(objectCategory=person)(homemdb=*)), which
            ' matches users with a mailbox database set. The legacy part is an empty string.
            domainSearcher.Filter = "(&(objectClass=user)(objectCategory=person)" + legacyExchangeFilter + homeMDBFilter + ")"
            WriteToEventLog(String.Format("GetAllExchangeServerUsers - Search filter: {0}", domainSearcher.Filter))

            domainSearcher.SearchScope = SearchScope.Subtree

            'Execute search and collect results
            Dim foundUsers As SearchResultCollection = domainSearcher.FindAll()
            WriteToEventLog(String.Format("GetAllExchangeServerUsers - Found {0} entries", foundUsers.Count))
            If foundUsers.Count > 0 Then
                Dim counter As Integer = 0
                For Each foundResult As SearchResult In foundUsers
                    If counter <= 0 Then
                        counter = 20
                    End If
                    counter -= 1

                    Try
                        Dim result As DirectoryEntry = foundResult.GetDirectoryEntry

                        Dim _user As CIUser = FetchTheUser(result)
                        Dim addtolist As Boolean = True
                        ' The test is case-sensitive, so a display name beginning with
                        ' systemmailbox in lower case is still added.
                        If _user.DisplayName.StartsWith("SystemMailbox") = True Then
                            addtolist = False
                        End If

                        If addtolist Then
                            _list.Add(_user)
                        End If
                    Catch ex As Exception
                        WriteToEventLog("ERROR LINE GetAllExchangeServerUsers: " & ex.ToString())
                    End Try
                Next
            End If

            domainEntry.Close()
            WriteToEventLog("")
        Catch ex As Exception
            WriteToEventLog("ERROR: " & ex.ToString())
        End Try

        Return _list
    End Function

    ''' <summary>
    ''' Get all (user objects) in domain
    ''' </summary>
    Public Function GetAllUsers() As List(Of CIUser)

        ' Returns all person-category users sorted by surname on the server, keeping only those
        ' that CheckForAddUserWithoutExtensionAttribut accepts. Any exception ends the loop early,
        ' is logged, and the list built so far is returned.
        Dim domainEntry As DirectoryEntry
        Dim foundUsers As SearchResultCollection

        Dim _list As List(Of CIUser) = New List(Of CIUser)

        Try

            If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
                domainEntry = GetDirectoryObject()
            Else
                domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
                WriteToEventLog(String.Format("GetAllUsers - LDAP Param: {0}", garbeLor.UseOtherLdap))
            End If

            Dim domainSearcher As New DirectorySearcher()
            'Searcher settings
            domainSearcher.PageSize = 9000
            domainSearcher.SearchRoot = domainEntry

            ' The sort is done on the server, so _list keeps the order of sn. Entries without a
            ' surname are placed wherever the server puts them.
            domainSearcher.Sort.PropertyName = "sn"
            domainSearcher.Sort.Direction = SortDirection.Ascending
            domainSearcher.Filter = "(&(objectClass=user)(objectCategory=person))"
            domainSearcher.SearchScope = SearchScope.Subtree
            foundUsers = domainSearcher.FindAll()
            WriteToEventLog(String.Format("GetAllUsers - Found {0} entries", foundUsers.Count))

            If foundUsers.Count > 0 Then

                For Each foundResult As SearchResult In foundUsers

                    Dim _user As CIUser = FetchTheUser(foundResult.GetDirectoryEntry)
                    If CheckForAddUserWithoutExtensionAttribut(_user) Then
                        _list.Add(_user)
                        WriteToEventLog(String.Format("User {0} added", _user.Login))
                    Else
                        WriteToEventLog(String.Format("User {0} not added", _user.Login))
                    End If

                Next
            End If

            ' The result collection and searcher are disposed only on the success path. On an
            ' exception they are left to the garbage collector.
            foundUsers.Dispose()
            domainSearcher.Dispose()
            domainEntry.Close()

            Return _list

        Catch ex As Exception

            WriteToEventLog("ERROR GetAllUsers: " & ex.ToString)

            Return _list
        End Try


    End Function


    ''' <summary>
    ''' Rejects users with no mail address and Exchange system accounts, identified by prefixes on
    ''' DisplayName, mail or UserPrincipalName. Every check runs and each is logged, so one user may
    ''' get several log lines. If a check throws, the exception is swallowed and ret keeps the value
    ''' reached up to that point.
    ''' </summary>
    Public Function CheckForAddUserWithoutExtensionAttribut(ByVal user As CIUser) As Boolean

        Dim ret As Boolean = True

        Try

            WriteToEventLog(String.Format("User {0} checked for Add", user.Login))

            If String.IsNullOrEmpty(user.Mail) Then
                WriteToEventLog(String.Format("User {0} Mail is Empty", user.Login))
                ret = False
            End If

            If user.DisplayName.StartsWith("SystemMailbox") = True Then
                WriteToEventLog(String.Format("User {0} is SystemMailbox", user.Login))
                ret = False
            End If

            ' The prefixes are lower-cased along with the value, so these comparisons ignore case.
            ' The DisplayName test above is case-sensitive.
            If user.UserPrincipalName.ToLower.StartsWith("SystemMailbox".ToLower()) Then
                WriteToEventLog(String.Format("User {0} is SystemMailbox", user.Login))
                ret = False
            End If

            If user.Mail.ToLower.StartsWith("SystemMailbox".ToLower()) Then
                WriteToEventLog(String.Format("User {0} is SystemMailbox", user.Login))
                ret = False
            End If

            If user.UserPrincipalName.ToLower.StartsWith("HealthMailbox".ToLower()) Then
                WriteToEventLog(String.Format("User {0} is HealthMailbox", user.Login))
                ret = False
            End If

            If user.UserPrincipalName.ToLower.StartsWith("DiscoverySearchMailbox".ToLower()) Then
                WriteToEventLog(String.Format("User {0} is DiscoverySearchMailbox", user.Login))
                ret = False
            End If

            If user.UserPrincipalName.ToLower.StartsWith("FederatedEmail".ToLower()) Then
                WriteToEventLog(String.Format("User {0} is FederatedEmail", user.Login))
                ret = False
            End If

            If user.UserPrincipalName.ToLower.StartsWith("Migration.".ToLower()) Then
                WriteToEventLog(String.Format("User {0} is Migration.", user.Login))
                ret = False
            End If

            If String.IsNullOrEmpty(user.Mail) Then
                WriteToEventLog(String.Format("User {0} not added because EMPTY Mail Adress", user.Login))
                ret = False
            End If

        Catch ex As Exception


        End Try

        WriteToEventLog(String.Format("User {0} checkresult {1}", user.Login, ret.ToString))

        Return ret
    End Function


    ''' <summary>
    ''' Get all (user objects) in domain
    ''' </summary>
    Public Function GetAllWhenChangedUsers(newerthen As Date) As List(Of CIUser)

        ' Returns persons whose whenChanged is at or after midnight of the given day, keeping only
        ' those CheckForAddUserWithoutExtensionAttribut accepts. Search errors are not caught here
        ' and go to the caller. The results are unsorted.
        Dim _list As List(Of CIUser) = New List(Of CIUser)

        Dim domainEntry As DirectoryEntry

        If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
            domainEntry = GetDirectoryObject()
        Else
            domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
            WriteToEventLog(String.Format("GetAllUsers - LDAP Param: {0}", garbeLor.UseOtherLdap))
        End If

        Dim domainSearcher As New DirectorySearcher()
        'Searcher settings
        domainSearcher.PageSize = 9000
        domainSearcher.SearchRoot = domainEntry


        ' Drops the time of day so the filter compares whole days. Any time on the given day gives
        ' the same midnight cutoff.
        newerthen = DateSerial(newerthen.Year, newerthen.Month, newerthen.Day)

        ' Produces LDAP generalized time: the date as eight digits yyyyMMdd followed by 000000.0Z.
        ' The Z marks UTC, so the cutoff is UTC midnight of the local calendar date.
        Dim mySearchDate As String = String.Format("{0:yyyyMMdd}000000.0Z", newerthen)

        domainSearcher.Filter = "(&(objectClass=user)(objectCategory=person)(whenchanged>=" & mySearchDate & "))"

        domainSearcher.SearchScope = SearchScope.Subtree
        Dim foundUsers As SearchResultCollection = domainSearcher.FindAll()
        WriteToEventLog(String.Format("GetAllUsers - Found {0} entries. WhenChanged {1}", foundUsers.Count, mySearchDate))


        If foundUsers.Count > 0 Then

            For Each foundResult As SearchResult In foundUsers

                Dim _user As CIUser = FetchTheUser(foundResult.GetDirectoryEntry)
                If CheckForAddUserWithoutExtensionAttribut(_user) Then

                    _list.Add(_user)
                    WriteToEventLog(String.Format("User {0} added", _user.Login))
                Else
                    WriteToEventLog(String.Format("User {0} not added", _user.Login))
                End If

            Next
        End If
        domainEntry.Close()
        foundUsers.Dispose()
        domainSearcher.Dispose()

        Return _list
    End Function


    ''' <summary>
    ''' Get all (user objects) in domain
    ''' </summary>
    Public Function GetAllNewUsers(newerthen As Date) As List(Of CIUser)

        ' Returns persons whose whenCreated is at or after midnight of the given day, sorted by
        ' surname and filtered through CheckForAddUserWithoutExtensionAttribut. Search errors go
        ' to the caller, as in GetAllWhenChangedUsers.
        Dim _list As List(Of CIUser) = New List(Of CIUser)

        Dim domainEntry As DirectoryEntry

        If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
            domainEntry = GetDirectoryObject()
        Else
            domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
            WriteToEventLog(String.Format("GetAllUsers - LDAP Param: {0}", garbeLor.UseOtherLdap))
        End If

        Dim domainSearcher As New DirectorySearcher()
        'Searcher settings
        domainSearcher.PageSize = 9000
        domainSearcher.SearchRoot = domainEntry

        domainSearcher.Sort.PropertyName = "sn"
        domainSearcher.Sort.Direction = SortDirection.Ascending

        newerthen = DateSerial(newerthen.Year, newerthen.Month, newerthen.Day)

        Dim mySearchDate As String = String.Format("{0:yyyyMMdd}000000.0Z", newerthen)

        domainSearcher.Filter = "(&(objectClass=user)(objectCategory=person)(whencreated>=" & mySearchDate & "))"

        domainSearcher.SearchScope = SearchScope.Subtree
        Dim foundUsers As SearchResultCollection = domainSearcher.FindAll()
        WriteToEventLog(String.Format("GetAllUsers - Found {0} entries. Newerthen {1}", foundUsers.Count, mySearchDate))


        If foundUsers.Count > 0 Then

            For Each foundResult As SearchResult In foundUsers

                Dim _user As CIUser = FetchTheUser(foundResult.GetDirectoryEntry)
                If CheckForAddUserWithoutExtensionAttribut(_user) Then

                    _list.Add(_user)
                    WriteToEventLog(String.Format("User {0} added", _user.Login))
                Else
                    WriteToEventLog(String.Format("User {0} not added", _user.Login))
                End If

            Next
        End If
        domainEntry.Close()

        Return _list
    End Function

    ''' <summary>
    ''' Returns the plain group names from the memberOf attribute of the first object with that
    ''' sAMAccountName. Any error, including no matching account, is swallowed and gives the list
    ''' collected so far.
    ''' </summary>
    Public Function GetUserMemberOf(ByVal searchUserName As String) As List(Of String)
        Dim ret As New List(Of String)
        Dim directorySearch As DirectorySearcher = Nothing
        Try

            Dim domainEntry As DirectoryEntry

            If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
                domainEntry = GetDirectoryObject()
            Else
                domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
                WriteToEventLog(String.Format("GetUserMemberOf - LDAP Param: {0}", garbeLor.UseOtherLdap))
            End If

            directorySearch = New DirectorySearcher()
            'Searcher settings
            directorySearch.PageSize = 9000
            directorySearch.SearchRoot = domainEntry

            directorySearch.Filter = "(&(objectClass=User) " &
                         "(sAMAccountName=" + searchUserName + "))"

            ' Only MemberOf is requested, so the search result carries that one attribute without
            ' a second bind to the user's entry.
            directorySearch.PropertiesToLoad.Add("MemberOf")

            Dim loggedOnUser As SearchResult = directorySearch.FindOne()

            For i As Integer = 0 To loggedOnUser.Properties("MemberOf").Count() - 1

                Dim results As String = CStr(loggedOnUser.Properties("MemberOf").Item(i))

                ' Keeps the first RDN value of each group DN. Substring(3, IndexOf(",") - 3) turns
                ' CN=Sales,OU=Groups,DC=x into Sales. It assumes a three-character CN= prefix.
                ret.Add(results.Substring(3, (results.IndexOf(",") - 3)))
            Next

        Catch ex As Exception
        Finally
            directorySearch.Dispose()
        End Try

        Return ret

    End Function


#Region "Groups"

    ''' <summary>
    ''' Lists every group name under the search root. On error it logs a short message and returns
    ''' the names gathered so far.
    ''' </summary>
    Public Function GetAllGroupsAsList() As List(Of String)

        Dim directorySearch As DirectorySearcher = Nothing

        Dim ret As New List(Of String)

        'There could have been a large number of users so we could not be making
        'this recurring call with huge number of users (memory cosuming huge load)
        Try

            Dim domainEntry As DirectoryEntry

            If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
                domainEntry = GetDirectoryObject()
            Else
                domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
                WriteToEventLog(String.Format("GetAllGroups - LDAP Param: {0}", garbeLor.UseOtherLdap))
            End If

            directorySearch = New DirectorySearcher()
            'Searcher settings
            directorySearch.PageSize = 9000
            directorySearch.SearchRoot = domainEntry

            directorySearch.Filter = "(&(objectClass=Group))"
            directorySearch.SearchScope = SearchScope.Subtree
            directorySearch.PropertiesToLoad.Add("Name")
            Dim foundUsers As SearchResultCollection = directorySearch.FindAll()

            For Each foundResult As SearchResult In foundUsers

                Dim result As String = CStr(foundResult.GetDirectoryEntry.Name.ToString())

                ' The entry Name is the relative name, such as CN=Sales, so removing the first
                ' three characters leaves Sales.
                ret.Add(result.Substring(3))
            Next

        Catch ex As Exception

            WriteToEventLog("MBox GetAllGroupsAsList")


        Finally
            directorySearch.Dispose()

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Finds every object whose CN equals strGroup and returns the sAMAccountName of each DN in its
    ''' member attribute. Each member is bound separately with the process's credentials. Members
    ''' without a sAMAccountName are skipped. Errors are written to Trace, and the names gathered so
    ''' far are returned.
    ''' </summary>
    Public Function GetGroupMembers(ByVal strGroup As String) As List(Of String)

        Dim liStringOfAccounts As New List(Of String)
        Try

            Dim domainObject As DirectoryEntry

            If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
                domainObject = GetDirectoryObject()
            Else
                domainObject = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
                WriteToEventLog(String.Format("GetGroupMembers - LDAP Param: {0}", garbeLor.UseOtherLdap))
            End If

            Dim dirSearcher As DirectorySearcher = Nothing

            dirSearcher = New DirectorySearcher(domainObject, "(CN=" & strGroup & ")")

            dirSearcher.PageSize = 9000

            Dim results As SearchResultCollection = dirSearcher.FindAll()

            ' SearchResultCollection durchlaufen 
            For Each res As System.DirectoryServices.SearchResult In results
                Dim resultPropColl As ResultPropertyCollection = res.Properties
                For Each member As String In resultPropColl("member")
                    Dim member2 As New DirectoryEntry("LDAP://" + member.Replace("/", "\/"))
                    Dim _member As Object = member2.Properties("sAMAccountName").Value
                    If Not _member Is Nothing Then
                        liStringOfAccounts.Add(_member.ToString())
                    End If
                Next

            Next


        Catch e As Exception

            Trace.Write(e.Message)
        End Try

        Return liStringOfAccounts

    End Function

    ''' <summary>
    ''' Returns all person users, sorted by surname, followed by all groups that have a mail
    ''' address, each group mapped through FetchGroupAsUser. An error on one entry is logged with
    ''' its path and that entry is skipped. An error outside the loops is logged and the list built
    ''' so far is returned.
    ''' </summary>
    Public Function GetAllUsers_And_Groups() As List(Of CIUser)

        Dim foundUsers As SearchResultCollection

        Dim _list As List(Of CIUser) = New List(Of CIUser)


        Dim domainEntry As DirectoryEntry
        Try

            If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
                domainEntry = GetDirectoryObject()
            Else
                domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
                WriteToEventLog(String.Format("GetAllUsers_And_Groups - LDAP Param: {0}", garbeLor.UseOtherLdap))
            End If

            Dim domainSearcher As New DirectorySearcher()
            'Searcher settings
            domainSearcher.PageSize = 9000
            domainSearcher.SearchRoot = domainEntry
            domainSearcher.Sort.PropertyName = "sn"
            domainSearcher.Sort.Direction = SortDirection.Ascending
            domainSearcher.Filter = "(&(objectClass=user)(objectCategory=person))"
            domainSearcher.SearchScope = SearchScope.Subtree
            ' Unlike GetAllUsers, this pass does not apply
            ' CheckForAddUserWithoutExtensionAttribut, so every user that maps without error is
            ' added.
            foundUsers = domainSearcher.FindAll()
            WriteToEventLog(String.Format("GetAllUsers_And_Groups - Found {0} entries", foundUsers.Count))

            If foundUsers.Count > 0 Then

                For Each foundResult As SearchResult In foundUsers

                    Try
                        Dim _user As CIUser = FetchTheUser(foundResult.GetDirectoryEntry)
                        Dim addtolist As Boolean = True

                        If _user.DisplayName.StartsWith("SystemMailbox") = True Then
                            addtolist = False
                        End If

                        _list.Add(_user)

                    Catch ex As Exception
                        WriteToEventLog(String.Format("ERROR 1 - GetAllUsers_And_Groups {0}", foundResult.Path + " --- " + ex.ToString))
                    End Try

                Next

            End If

            domainEntry.Close()

            domainSearcher.SearchRoot = domainEntry
            domainSearcher.Filter = "(objectClass=group)"

            domainSearcher.SearchScope = SearchScope.Subtree
            foundUsers = domainSearcher.FindAll()

            If foundUsers.Count > 0 Then
                For Each foundResult As SearchResult In foundUsers
                    Dim _groupEntry As DirectoryEntry = Nothing
                    Try
                        _groupEntry = foundResult.GetDirectoryEntry()

                        Dim _group As CIUser = FetchGroupAsUser(_groupEntry)

                        ' Groups are included only when they have a mail address. FetchGroupAsUser
                        ' returns Nothing on error, and reading Mail from Nothing throws into the
                        ' Catch, which logs and skips that group.
                        If Not (_group.Mail = String.Empty) Then
                            _list.Add(_group)
                        End If

                    Catch ex As Exception
                        WriteToEventLog(String.Format("ERROR 2 - GetAllUsers_And_Groups {0}", foundResult.Path + " --- " + ex.ToString))
                    End Try

                    _groupEntry.Close()


                Next
            End If

            domainEntry.Close()


        Catch ex As Exception
            WriteToEventLog(String.Format("ERROR 3 - GetAllUsers_And_Groups {0}", ex.ToString))
        End Try

        Return _list

    End Function

    ''' <summary>
    ''' Maps a group entry onto the user type with only the account name, description, DN and mail
    ''' address. OurDisplayName is set to the group's name attribute. It returns Nothing when
    ''' reading any of these fails.
    ''' </summary>
    Private Function FetchGroupAsUser(ByVal entry As DirectoryEntry) As CIUser

        Try

            WriteToEventLog("FetchGroupAsUser Entry Path: " + entry.Path)

            Dim _user As CIUser = New CIUser(GetProperty(entry, "sAMAccountName"))
            _user.Description = GetProperty(entry, "description")
            _user.OurDisplayName = GetProperty(entry, "name")
            _user.DistinguishedName = GetProperty(entry, "distinguishedName")
            _user.Mail = GetProperty(entry, "mail")

            WriteToEventLog("FetchGroupAsUser: " & _user.Login)

            FetchGroupAsUser = _user

        Catch exp As Exception
            WriteToEventLog("ERROR LINE FetchGroup: " & exp.ToString)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Takes a group DN, keeps its first RDN, and searches for objects matching it.
    ''' CN=Sales,OU=Groups,DC=x becomes the filter (CN=Sales). It returns the sAMAccountName of each
    ''' member. Unlike GetGroupMembers it always searches from the root entry.
    ''' </summary>
    Public Function GetCNGroupMembers(ByVal strGroup As String) As List(Of String)

        Dim liStringOfAccounts As New List(Of String)
        Try

            Dim domainObject As DirectoryEntry = GetDirectoryObject()
            ' A DN without a comma gives IndexOf -1, so Substring throws. The Catch writes that to
            ' Trace and the empty list is returned.
            strGroup = strGroup.Substring(0, strGroup.ToLower.IndexOf(","))

            Dim dirSearcher As DirectorySearcher = Nothing

            dirSearcher = New DirectorySearcher(domainObject, "(" & strGroup & ")")

            dirSearcher.PageSize = 9000

            Dim results As SearchResultCollection = dirSearcher.FindAll()

            ' SearchResultCollection durchlaufen 
            For Each res As System.DirectoryServices.SearchResult In results
                Dim resultPropColl As ResultPropertyCollection = res.Properties
                For Each member As String In resultPropColl("member")
                    Dim member2 As New DirectoryEntry("LDAP://" + member.Replace("/", "\/"))
                    Dim _member As Object = member2.Properties("sAMAccountName").Value
                    If Not _member Is Nothing Then
                        liStringOfAccounts.Add(_member.ToString())
                    End If
                Next

            Next


        Catch e As Exception

            Trace.Write(e.Message)
        End Try

        Return liStringOfAccounts

    End Function

    ''' <summary>
    ''' Goes through garbeLor.myADcontroller instead of this instance. A member that cannot be
    ''' found adds Nothing to the list, so callers must handle Nothing entries.
    ''' </summary>
    Public Function GetAllCNUsersToTreeViewNew(ByVal ldap As String) As List(Of CIUser)

        Dim _list As New List(Of CIUser)

        ' Member names come through garbeLor.myADcontroller, and each user is then fetched by this
        ' instance's GetUserBysAMAccountName, which also takes the mail branch for any name
        ' containing @.
        Dim LDAPMembers As List(Of String) = garbeLor.myADcontroller.GetCNGroupMembers(ldap)
        For i As Integer = 0 To LDAPMembers.Count - 1

            Dim _user As CIUser = GetUserBysAMAccountName(LDAPMembers.Item(i))

            _list.Add(_user)

        Next

        Return _list

    End Function

    ''' <summary>
    ''' Returns the members of each object whose CN equals strGroup, each fully mapped by
    ''' FetchTheUser, keeping those whose whenChanged is at or after newerthen. Errors are caught at
    ''' three levels, per member, per group result and for the whole search, so one bad member does
    ''' not stop the others.
    ''' </summary>
    Public Function GetGroupMembersUsers(newerthen As Date, ByVal strGroup As String) As List(Of CIUser)

        Dim _list As New List(Of CIUser)
        Try

            Dim domainObject As DirectoryEntry

            If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
                domainObject = GetDirectoryObject()
            Else
                domainObject = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
                WriteToEventLog(String.Format("GetGroupMembers - LDAP Param: {0}", garbeLor.UseOtherLdap))
            End If

            Dim results As SearchResultCollection = New DirectorySearcher(domainObject, "(CN=" & strGroup & ")") With {.PageSize = 9000}.FindAll()

            ' SearchResultCollection durchlaufen 
            For Each res As System.DirectoryServices.SearchResult In results
                Try
                    Dim resultPropColl As ResultPropertyCollection = res.Properties
                    For Each member As String In resultPropColl("member")
                        Try
                            Dim member2 As New DirectoryEntry("LDAP://" + member.Replace("/", "\/"))
                            Dim _member As Object = member2.Properties("sAMAccountName").Value
                            If _member IsNot Nothing Then
                                WriteToEventLog(String.Format("GetGroupMembers - DirectoryItem: {0}", _member.ToString()))
                                Dim _user As CIUser = FetchTheUser(member2)
                                If _user IsNot Nothing Then
                                    WriteToEventLog(String.Format("GetGroupMembers - User: {0}", _user.Login))
                                    ' The comparison uses the full timestamp of newerthen. The
                                    ' date-filter searches above truncate it to midnight first, so
                                    ' the two can disagree for changes made earlier on the same
                                    ' day.
                                    If _user.whenChanged >= newerthen Then
                                        _list.Add(_user)
                                        WriteToEventLog(String.Format("GetGroupMembers - User added: {0}", _user.Login))
                                    Else
                                        WriteToEventLog(String.Format("GetGroupMembers - User NOT added: {0}", _user.Login))
                                    End If
                                Else
                                    WriteToEventLog(String.Format("GetGroupMembers - User: {0}", "USER IS NOTHING"))
                                End If
                            End If
                        Catch ex_members As Exception
                            WriteToEventLog(String.Format("ERROR GetGroupMembers Level 3 - EX: {0}", ex_members.Message))
                        End Try
                    Next
                Catch ex_res As Exception
                    WriteToEventLog(String.Format("ERROR GetGroupMembers Level 2 - EX: {0}", ex_res.Message))
                End Try

            Next
            results.Dispose()

        Catch ex As Exception
            WriteToEventLog(String.Format("ERROR GetGroupMembers Level 1 - EX: {0}", ex.Message))
        End Try

        Return _list

    End Function

    ''' <summary>
    ''' Get all (user objects) in domain
    ''' </summary>
    Public Function GetAllWhen_ChangedUsers(newerthen As Date) As List(Of CIUser)

        ' Same whenChanged cutoff as GetAllWhenChangedUsers, truncated to midnight and expressed
        ' in generalized time, but the results are sorted by surname on the server. The result
        ' collection and searcher are not disposed here.
        Dim _list As List(Of CIUser) = New List(Of CIUser)

        Dim domainEntry As DirectoryEntry

        If String.IsNullOrEmpty(garbeLor.UseOtherLdap) Then
            domainEntry = GetDirectoryObject()
        Else
            domainEntry = New DirectoryEntry("LDAP://" & garbeLor.UseOtherLdap)
            WriteToEventLog(String.Format("GetAllUsers - LDAP Param: {0}", garbeLor.UseOtherLdap))
        End If


        Dim domainSearcher As New DirectorySearcher()
        'Searcher settings
        domainSearcher.PageSize = 9000
        domainSearcher.SearchRoot = domainEntry

        domainSearcher.Sort.PropertyName = "sn"
        domainSearcher.Sort.Direction = SortDirection.Ascending


        ' Truncates to the start of the day, so the LDAP filter below compares against midnight,
        ' not the caller's time of day.
        newerthen = DateSerial(newerthen.Year, newerthen.Month, newerthen.Day)

        Dim mySearchDate As String = String.Format("{0:yyyyMMdd}000000.0Z", newerthen)

        domainSearcher.Filter = "(&(objectClass=user)(objectCategory=person)(whenchanged>=" & mySearchDate & "))"

        domainSearcher.SearchScope = SearchScope.Subtree
        Dim foundUsers As SearchResultCollection = domainSearcher.FindAll()
        WriteToEventLog(String.Format("GetAllUsers - Found {0} entries. WhenChanged {1}", foundUsers.Count, mySearchDate))


        If foundUsers.Count > 0 Then

            For Each foundResult As SearchResult In foundUsers

                Dim _user As CIUser = FetchTheUser(foundResult.GetDirectoryEntry)
                If CheckForAddUserWithoutExtensionAttribut(_user) Then

                    _list.Add(_user)
                    WriteToEventLog(String.Format("User {0} added", _user.Login))
                Else
                    WriteToEventLog(String.Format("User {0} not added", _user.Login))
                End If

            Next
        End If
        domainEntry.Close()

        Return _list
    End Function


#End Region
End Class
