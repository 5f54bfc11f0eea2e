' Connects to Active Directory with a domain name and a stored user name and password, chooses a
' domain controller, and reads and writes user and group data through it. The constructor retries
' Init, which picks the controller and binds _rootADEntry; later searches start from that shared
' entry through GetDirectoryObject, and paths to single objects are prefixed by GetPathStartup
' from the chosen _adController. FetchUser turns any found entry into a User and hands foreign
' security principals to HandleSID, which resolves them in their own domain. Option Compare Text
' makes the = and <> string comparisons in this file ignore case.
Option Compare Text

Imports System
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.DirectoryServices
Imports Microsoft.Win32
Imports System.Security.Principal
Imports Independentsoft.Webdav.Exchange
Imports System.Text.RegularExpressions
Imports System.Windows.Forms


''' <summary>
''' Keeps one directory binding per instance: _adController, the credentials and _rootADEntry are
''' set once by Init and then used by every lookup and update.
''' </summary>
Public Class ADController
    Private _adController As String
    Private _domainName As String
    Private _userName As String
    Private _password As String
    Private _rootADEntry As DirectoryServices.DirectoryEntry
    Private _configurationADEntry As DirectoryServices.DirectoryEntry
    Private _domainConfigurationPath As String
    Private _domainRootPath As String

    Public Sub New(ByVal domainName As String, ByVal userName As String, ByVal password As String, Optional ByVal adController As String = "")
        ' Counts the retries left, so Init runs up to four times: the first attempt plus three
        ' more after a one-second pause each.
        Dim iAttempt As Integer = 3

        ' Only a COMException leads to another attempt; any other exception from Init leaves the
        ' constructor at once, and the fourth COMException is rethrown to the caller.
        While iAttempt >= 0
            Try
                Init(domainName, userName, password, adController)
            Catch ex As COMException
                iAttempt -= 1
                If iAttempt < 0 Then Throw
                Thread.Sleep(1000)
                Continue While
            End Try
            Exit While
        End While
    End Sub

    ''' <summary>
    ''' Chooses a controller in this order: the one passed in; otherwise the last controller that
    ''' worked, seeded from the configured one; otherwise the first IPv4 address DNS returns for the
    ''' domain. It then reads the naming contexts and binds _rootADEntry.
    ''' </summary>
    Private Sub Init(ByVal domainName As String, ByVal userName As String, ByVal password As String, Optional ByVal adController As String = "")
        Dim i As Integer
        Dim domainPathES As String

        _domainName = domainName
        _userName = userName
        _password = password

        WriteToEventLog("Init ADC: " & _domainName & " --- User: " & _userName & " --- Password is hidden", EventLogEntryType.Information)
        WriteToEventLog("Init ADC1: " & adController, EventLogEntryType.Information)

        'Create the path for the domain
        Dim parts As String() = _domainName.Split(New Char() {"."c})
        ' Turns each dot-separated label into an RDN, so "a.b.c" becomes "DC=a", "DC=b", "DC=c"
        ' and is joined below as "DC=a,DC=b,DC=c".
        For i = 0 To parts.Length - 1
            parts(i) = "DC=" + parts(i)
        Next

        domainPathES = String.Join(",", parts)
        WriteToEventLog("Init ADC domainPath: " & domainPathES, EventLogEntryType.Information)

        'wenn adcontroller nicht gefunden wurde dann den ersten eintrag in domainname benützen
        If String.IsNullOrEmpty(adController) Then
            Try
                ' The configured controller is copied in only while nothing has been remembered
                ' yet, so a controller that worked earlier takes priority over the configuration.
                If Not String.IsNullOrEmpty(modManagerXML.INI_ManagerAdController) AndAlso String.IsNullOrEmpty(StartMod.LastSucessFullADController) Then
                    StartMod.LastSucessFullADController = modManagerXML.INI_ManagerAdController
                End If

                If StartMod.LastSucessFullADController = String.Empty Then
                    Dim ipHostEntry As IPHostEntry = Dns.GetHostEntry(domainName)
                    For Each adrip As IPAddress In ipHostEntry.AddressList
                        If adrip.AddressFamily = AddressFamily.InterNetwork Then
                            adController = adrip.ToString
                            WriteToEventLog("Init ADC IP: " & adController, EventLogEntryType.Information)
                            Exit For
                        End If
                    Next
                Else
                    adController = StartMod.LastSucessFullADController
                End If

                ' Reading RootDSE from the chosen controller gives the configuration and default
                ' naming contexts used by the rest of the class.
                Using rootADE As New DirectoryEntry(("LDAP://" + IIf(Not String.IsNullOrEmpty(adController), adController & "/", "")) + "RootDSE", _userName, _password)
                    WriteToEventLog("Init ADC rootDSE: " & rootADE.Path, EventLogEntryType.Information)
                    'force refresh (for testing...)
                    rootADE.RefreshCache()
                    ' Item(0) throws when the attribute is missing; that exception, like a failed
                    ' bind, sends control to the Catch below, which probes the DNS addresses one
                    ' by one.
                    _domainConfigurationPath = rootADE.Properties("configurationNamingContext").Item(0).ToString
                    WriteToEventLog("Init ADC _domainConfigurationPath: " & _domainConfigurationPath, EventLogEntryType.Information)
                    _domainRootPath = rootADE.Properties("defaultNamingContext").Item(0).ToString
                    WriteToEventLog("Init ADC _domainRootPath: " & _domainRootPath, EventLogEntryType.Information)
                End Using

                ' The root entry points at the domain built from the name, not at the
                ' defaultNamingContext just read, and RefreshCache forces the bind now, so a
                ' failure shows up here and not at the first search.
                _rootADEntry = New DirectoryEntry("LDAP://" + IIf(Not String.IsNullOrEmpty(adController), adController & "/", "") + String.Join(",", parts), _userName, _password, AuthenticationTypes.Secure)
                'force refresh (for testing...)
                _rootADEntry.RefreshCache()

                ' Remembered across instances, so the next Init goes straight to this controller
                ' and skips DNS.
                StartMod.LastSucessFullADController = adController
            Catch ex As Exception
                'try to found other DomainControllers
                'not for multidomain !!!!
                Try
                    WriteToEventLog("Init EX1", EventLogEntryType.Information)
                    ' Each IPv4 address of the domain is probed in turn, and the first that
                    ' passes CheckAdController wins. If none passes, adController keeps the
                    ' value that failed above, and the failed bind reaches the retry in New.
                    Dim ipHostEntry As IPHostEntry = Dns.GetHostEntry(domainName)
                    For Each adrip As IPAddress In ipHostEntry.AddressList
                        If adrip.AddressFamily = AddressFamily.InterNetwork Then
                            If CheckAdController(adrip.ToString, domainPathES, userName, password) Then
                                adController = adrip.ToString
                                WriteToEventLog("Init ADC EX IP: " & adController, EventLogEntryType.Information)
                                Exit For
                            End If
                        End If
                    Next

                    _rootADEntry = New DirectoryEntry("LDAP://" + IIf(Not String.IsNullOrEmpty(adController), adController & "/", "") + String.Join(",", parts), _userName, _password, AuthenticationTypes.Secure)
                    'force refresh (for testing...)
                    _rootADEntry.RefreshCache()

                    ' Only reached when RefreshCache above succeeded, so the controller remembered
                    ' here is one that answered.
                    StartMod.LastSucessFullADController = adController
                Catch ex2 As Exception
                    ' Rethrows with the original stack; New retries only when this is a
                    ' COMException.
                    Throw
                End Try


            End Try
        Else
            ' A given controller is used as it is: the naming contexts are read from it and the
            ' root entry binds to it, so a failed bind reaches the retry in New as well.
            CheckAdController(adController, domainPathES, userName, password)
            ' The bind uses domainPathES built from the domain name; the true or false result of
            ' CheckAdController has no influence on this step.
            _rootADEntry = New DirectoryEntry("LDAP://" + adController + "/" + domainPathES, _userName, _password, AuthenticationTypes.Secure)
            _rootADEntry.RefreshCache()
        End If

        ' An empty value here makes GetPathStartup produce server-less paths for all later
        ' updates.
        _adController = adController
        WriteToEventLog("Init ADC END: " & _adController, EventLogEntryType.Information)

    End Sub

    ''' <summary>
    ''' Returns True only when both the domain object and RootDSE can be read with the given
    ''' credentials; on success it also overwrites the two naming-context fields, and any exception
    ''' simply yields False.
    ''' </summary>
    Private Function CheckAdController(ByVal host As String, ByVal domainPath As String, ByVal user As String, ByVal password As String) As Boolean
        Dim ldapPath As String
        Dim ldapRootDseEntry As String

        If Not String.IsNullOrEmpty(host) Then
            ldapPath = String.Format("LDAP://{0}/{1}", host, domainPath)
            ldapRootDseEntry = String.Format("LDAP://{0}/RootDSE", host)
        Else
            ldapPath = String.Format("LDAP://{0}", domainPath)
            ldapRootDseEntry = String.Format("LDAP://{0}/RootDSE", domainPath)
        End If
        Try
            Using ADE As New DirectoryEntry(ldapPath, user, password)
                ADE.RefreshCache() 'force a load of current properties

                Using rootADE As New DirectoryEntry(ldapRootDseEntry, user, password)
                    _domainConfigurationPath = rootADE.Properties("configurationNamingContext").Item(0).ToString
                    _domainRootPath = rootADE.Properties("defaultNamingContext").Item(0).ToString
                End Using
            End Using
            ' Reached only after both Item(0) reads worked, so both naming-context fields have
            ' been set by this call.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Hands out the same entry Init bound, not a new one, so every search in the class starts at
    ''' the domain root bound with the stored credentials.
    ''' </summary>
    Private Function GetDirectoryObject() As DirectoryEntry
        Try
            ' The log call is guarded so that a failure while reading the path never prevents the
            ' entry from being returned.
            WriteToEventLog("GetDirectoryObject: " & _rootADEntry.Path, EventLogEntryType.Information)
        Catch ex As Exception
            WriteToEventLog("GetDirectoryObject: ex " & ex.ToString, EventLogEntryType.Information)
        End Try

        Return _rootADEntry
    End Function
    ''' <summary>
    ''' Returns only the first value of a multi-valued attribute; an absent attribute and an empty
    ''' one both come back as an empty string.
    ''' </summary>
    Private Function GetProperty(ByVal entry As DirectoryEntry, ByVal propertyName As String) As String
        If entry.Properties.Contains(propertyName) = True Then
            Return entry.Properties(propertyName)(0).ToString
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Writes one attribute and commits straight away: Nothing leaves the attribute alone without
    ''' committing, an empty string clears every value, and any other text replaces value 0 or
    ''' becomes the sole value.
    ''' </summary>
    Private Sub SetProperty(ByVal de As System.DirectoryServices.DirectoryEntry, ByVal propertyName As String, ByVal PropertyValue As String)
        If PropertyValue Is Nothing Then
            Exit Sub
        End If
        ' For an attribute with several values only index 0 is replaced, and the remaining values
        ' are kept.
        If de.Properties.Contains(propertyName) Then
            If PropertyValue <> "" Then
                de.Properties(propertyName)(0) = PropertyValue
            Else
                de.Properties(propertyName).Clear()
            End If
        Else
            If PropertyValue <> "" Then
                de.Properties(propertyName).Clear()
                de.Properties(propertyName).Add(PropertyValue)
            Else
                de.Properties(propertyName).Clear()
            End If
        End If

        ' Each call writes to the directory on its own, so one failing attribute does not undo the
        ' ones written before it.
        de.CommitChanges()
    End Sub

    Private Sub RemoveProperty(ByVal entry As DirectoryEntry, ByVal propertyName As String)
        If Not entry.Properties.Contains(propertyName) Then
            entry.Properties(propertyName).Clear()
        End If
    End Sub
    ''' <summary>
    ''' Escapes the characters that carry meaning inside an LDAP filter value, so user text can only
    ''' match literally; for example "a*(b)" becomes "a\2a\28b\29".
    ''' </summary>
    Private Shared Function EscapeLdapFilterValue(ByVal value As String) As String
        ' A Nothing value yields an empty string, which turns the filter into, for example,
        ' "(cn=)".
        If value Is Nothing Then Return String.Empty
        Dim sb As New System.Text.StringBuilder(value.Length)
        For Each c As Char In value
            Select Case c
                Case "\"c
                    sb.Append("\5c")
                Case "*"c
                    sb.Append("\2a")
                Case "("c
                    sb.Append("\28")
                Case ")"c
                    sb.Append("\29")
                Case ChrW(0)
                    sb.Append("\00")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Looks up a group by its common name anywhere under the domain root and returns the first
    ''' match, or Nothing when no group has that name.
    ''' </summary>
    Private Function GetGroupEntry(ByVal groupName As String) As DirectoryEntry
        Dim rootDE As DirectoryEntry

        rootDE = GetDirectoryObject()

        Dim findResult As SearchResult
        findResult = New DirectorySearcher With {.SearchRoot = rootDE, _
                                                 .Filter = "(&(objectClass=group)(cn=" + EscapeLdapFilterValue(groupName) + "))", _
                                                 .SearchScope = DirectoryServices.SearchScope.Subtree _
                                                    }.FindOne

        If Not findResult Is Nothing Then
            Return findResult.GetDirectoryEntry
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Copies name, description and distinguishedName into a Group; any missing attribute becomes
    ''' an empty string through GetProperty.
    ''' </summary>
    Private Function FetchGroup(ByVal entry As DirectoryEntry) As Group
        Dim groupResult As Group
        groupResult = New Group(GetProperty(entry, "name")) With {.Description = GetProperty(entry, "description"), _
                                                                  .DistinguishedName = GetProperty(entry, "distinguishedName")
                                                                    }
        Return groupResult
    End Function
    Public Sub UpdateUser(ByVal user As User)
        ' The distinguished name gets the current controller prefix and is bound with the stored
        ' credentials. Fields that are Nothing on the User stay unchanged in the directory.
        Using userDE As New DirectoryEntry(GetPathStartup() + user.DistinguishedName, _userName, _password)
            'AddressFields
            SetProperty(userDE, "physicalDeliveryOfficeName", user.PhysicalDeliveryOfficeName)
            SetProperty(userDE, "telephoneNumber", user.TelephoneNumber)
            SetProperty(userDE, "wWWHomePage", user.wWWHomepage)
            'Phone & Notes
            SetProperty(userDE, "homePhone", user.homePhone)
            SetProperty(userDE, "pager", user.pager)
            SetProperty(userDE, "mobile", user.mobile)
            SetProperty(userDE, "facsimileTelephoneNumber", user.FacsimileTelephoneNumber)
            SetProperty(userDE, "ipPhone", user.ipPhone)
            'Contact Information
            SetProperty(userDE, "department", user.department)

            ' Every SetProperty call has already committed its own change; this final commit
            ' writes anything still pending on the entry.
            userDE.CommitChanges()
        End Using
    End Sub

    ''' <summary>
    ''' Builds an equality filter on the SID in its string form, as in "(objectSid=S-1-5-...)".
    ''' </summary>
    Private Function getLDAPQueryStringUsingSID(ByVal DEObject As System.DirectoryServices.DirectoryEntry) As String
        Return "(objectSid=" + getSDDLSidForDirectoryEntry(DEObject) + ")"
    End Function
    ''' <summary>
    ''' The objectSid attribute holds the binary SID; SecurityIdentifier reads it from offset 0 and
    ''' ToString returns its "S-1-..." text.
    ''' </summary>
    Private Function getSDDLSidForDirectoryEntry(ByVal DEObject As System.DirectoryServices.DirectoryEntry) As String
        Dim SID As Byte() = DEObject.Properties("objectSid").Value
        ' Construct a new SID object from the byte array
        Dim objectSID As SecurityIdentifier = New SecurityIdentifier(SID, 0)
        ' Translate the SID to SDDL format
        Return objectSID.ToString
    End Function
    Public Function GetUserByCompleteDistinguishedName(ByVal distinguishedName As String) As User
        Dim entry As DirectoryEntry = New DirectoryEntry(distinguishedName, _domainName & "\" & _userName, _password, AuthenticationTypes.Secure)
        entry.RefreshCache()
        Return FetchUser(entry)
    End Function
    ''' <summary>
    ''' Resolves a foreign security principal: its SID is translated to a "DOMAIN\name" account, the
    ''' short domain is mapped to a full domain name through the settings, and the account is then
    ''' searched by sAMAccountName in that domain.
    ''' </summary>
    Private Function HandleSID(ByVal entry As DirectoryEntry) As User
        ' Create a SecurityIdentifier object using the array of bytes from the objectSID value
        Dim objectSID As SecurityIdentifier = New SecurityIdentifier(DirectCast(entry.InvokeGet("objectSid"), Byte()), 0)
        Try
            ' Translate throws when Windows cannot map the SID; the Catch then returns a User
            ' named by the SID string with the error text in Title.
            Dim obNTAccount As NTAccount = DirectCast(objectSID.Translate(GetType(NTAccount)), NTAccount)
            Console.WriteLine(obNTAccount.ToString())
            Dim fspOUEntry As System.DirectoryServices.DirectoryEntry = Nothing

            ' The settings file is reread on every call when it exists. Otherwise the
            ' previously loaded CylaVikSettings are used.
            Dim XML_ManagerSetting As String = System.IO.Path.Combine(MyProjectPath, "CylaVik.xml")
            If System.IO.File.Exists(XML_ManagerSetting) Then
                CylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(XML_ManagerSetting)
            End If
            Dim strSAMAcctName As String = String.Empty
            Dim strDomainName As String = String.Empty
            If obNTAccount.Value.Contains("\") Then
                Dim strAccount() As String = obNTAccount.Value.Trim.Split("\")
                Dim strDomain As String
                strDomain = strAccount(0)
                If strAccount.Length > 1 Then
                    For c = 0 To CylaVikSettings.INI_3_DefDomainValues.Count - 1
                        Dim strDomainList() As String = CStr(CylaVikSettings.INI_3_DefDomainValues(c)).Split(";")
                        If strAccount(0).ToLower = strDomainList(0).ToLower Then
                            strDomain = strDomainList(1)
                            strDomainName = strDomain
                            Exit For
                        End If
                    Next
                    ' When no setting matches, the short domain name from the account is used as
                    ' the server part unchanged.
                    If String.IsNullOrEmpty(strDomainName) Then
                        strDomainName = strDomain
                    End If

                    strSAMAcctName = strAccount(1)
                End If
            End If

            ' No credentials are passed, so this bind runs as the current Windows identity, not
            ' with the stored user and password.
            fspOUEntry = New System.DirectoryServices.DirectoryEntry("LDAP://" & strDomainName)

            Dim principalResult As System.DirectoryServices.SearchResult = New DirectorySearcher(fspOUEntry) With {.Filter = "(samAccountName=" + EscapeLdapFilterValue(strSAMAcctName) + ")", _
                                                                                                                    .SearchScope = DirectoryServices.SearchScope.Subtree}.FindOne

            ' Only the first match is used, and its Login is set to the full "DOMAIN\name" rather
            ' than the bare sAMAccountName.
            If Not IsNothing(principalResult) Then

                Dim selectedUser As DirectoryServices.DirectoryEntry = principalResult.GetDirectoryEntry()
                Dim User As User = FetchUser(selectedUser)
                User.Login = obNTAccount.Value
                Return User
            End If
        Catch ex As Exception
            ' On failure the caller still gets a User, keyed by the SID string, with the error
            ' message stored in Title.
            Return New User(objectSID.Value) With {.Title = ex.Message}
        End Try

        ' Reached when no account with that sAMAccountName exists in the resolved domain.
        Return New User(objectSID.Value)
    End Function
    ''' <summary>
    ''' Maps the directory attributes of an entry onto a new User; on an error it shows a message
    ''' box and returns the User as far as it was filled.
    ''' </summary>
    Private Function FetchUser(ByVal entry As DirectoryEntry) As User
        ' Foreign security principals carry no user attributes here and are resolved through
        ' HandleSID in their home domain instead.
        If entry.SchemaClassName = "foreignSecurityPrincipal" Then
            Return HandleSID(entry)
        End If
        Dim userResult As User = Nothing

        Dim strFirstName As String
        Dim strLastName As String

        Try
            userResult = New User(GetProperty(entry, "sAMAccountName"))

            'Person
            userResult.DisplayName = GetProperty(entry, "displayName")
            userResult.Mail = GetProperty(entry, "mail")
            userResult.sn = GetProperty(entry, "sn")
            userResult.givenName = GetProperty(entry, "givenName")
            userResult.Title = GetProperty(entry, "title")

            'AddressFields
            userResult.PhysicalDeliveryOfficeName = GetProperty(entry, "physicalDeliveryOfficeName")
            userResult.TelephoneNumber = GetProperty(entry, "telephoneNumber")

            'MemberOf
            userResult.MemberOf.Clear()
            ' Holds every direct group membership as a distinguished-name string, not only the
            ' first value that GetProperty would return.
            For Each userData As Object In entry.Properties("memberOf")
                userResult.MemberOf.Add(userData.ToString)
            Next
            userResult.wWWHomepage = GetProperty(entry, "wWWHomePage")

            'Phone & Notes
            userResult.homePhone = GetProperty(entry, "homePhone")
            userResult.pager = GetProperty(entry, "pager")
            userResult.mobile = GetProperty(entry, "mobile")
            userResult.FacsimileTelephoneNumber = GetProperty(entry, "facsimileTelephoneNumber")
            userResult.ipPhone = GetProperty(entry, "ipPhone")

            'Contact Information
            userResult.department = GetProperty(entry, "department")

            userResult.DistinguishedName = GetProperty(entry, "distinguishedName")

            userResult.AltRecipient = GetProperty(entry, "altRecipient")

            strFirstName = GetProperty(entry, "givenname")
            strLastName = GetProperty(entry, "sn")

            ' Builds "surname, given name": sn "B" with givenName "A" gives "B, A"; with only a
            ' given name, that name is appended to OurDisplayName's current value without a
            ' separator, and when both are empty displayName is used.
            If strLastName <> "" Then userResult.OurDisplayName = strLastName.Trim
            If strFirstName <> "" Then userResult.OurDisplayName = userResult.OurDisplayName _
                                                                & IIf(strLastName = "", "", ", ") & strFirstName.Trim
            If userResult.OurDisplayName = "" Then userResult.OurDisplayName = userResult.DisplayName

            ' Convert.ToBoolean accepts "TRUE" or "FALSE" in any case; any other text throws and
            ' ends up in the Catch, and an absent attribute means False.
            If GetProperty(entry, "deliverAndRedirect") <> String.Empty Then
                userResult.DeliverAndRedirect = Convert.ToBoolean(GetProperty(entry, "deliverAndRedirect"))
            Else
                userResult.DeliverAndRedirect = False
            End If

            FetchUser = userResult
        Catch ex As Exception
            MessageBox.Show("ERROR FETCHUSER: " & userResult.Login & " --- " & ex.ToString)
            Return userResult
        End Try
    End Function
    ''' <summary>
    ''' Returns the first person user whose displayName matches exactly, or Nothing; since display
    ''' names need not be unique, any further matches are ignored.
    ''' </summary>
    Public Function GetUserByDisplayName(ByVal displayName As String) As User
        Dim rootDE As DirectoryEntry
        rootDE = GetDirectoryObject()

        Dim findResult As SearchResultCollection
        findResult = New DirectorySearcher With {.SearchRoot = rootDE, _
                                                 .Filter = "(&(objectClass=user)(objectCategory=person)(displayName=" + EscapeLdapFilterValue(displayName) + "))", _
                                                 .SearchScope = DirectoryServices.SearchScope.Subtree _
                                                    }.FindAll

        ' The loop returns on its first pass, so only the first result is mapped and the shared
        ' root entry is closed before returning.
        If findResult.Count > 0 Then
            For Each findResultEntry As SearchResult In findResult
                Dim selectedUser As DirectoryServices.DirectoryEntry = findResultEntry.GetDirectoryEntry()
                Dim User As User = FetchUser(selectedUser)
                rootDE.Close()
                Return User
            Next
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' The filter has no object-class part, so a group or computer with this sAMAccountName can
    ''' match as well; the first result is returned, or Nothing.
    ''' </summary>
    Public Function GetUserBysAMAccountName(ByVal sAMAccountName As String) As User
        Dim rootDE As DirectoryEntry
        rootDE = GetDirectoryObject()

        Dim findResult As SearchResultCollection
        findResult = New DirectorySearcher With {.SearchRoot = rootDE, _
                                                 .Filter = "(samAccountName=" + EscapeLdapFilterValue(sAMAccountName) + ")", _
                                                 .SearchScope = DirectoryServices.SearchScope.Subtree _
                                                    }.FindAll

        If findResult.Count > 0 Then
            For Each findResultEntry As SearchResult In findResult
                Dim selectedUser As DirectoryServices.DirectoryEntry = findResultEntry.GetDirectoryEntry()
                Dim User As User = FetchUser(selectedUser)
                rootDE.Close()
                Return User
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Fills group.Users with every object whose memberOf holds the group's distinguished name,
    ''' which covers direct members only; the group must exist, since its entry is dereferenced
    ''' right away.
    ''' </summary>
    Private Sub GetUsersForGroup(ByVal group As Group)
        Dim rootDE As DirectoryEntry
        Dim groupEntry = GetGroupEntry(group.Name)
        Dim groupDistinguishedName As String = groupEntry.Properties("distinguishedName").Item(0).ToString
        groupEntry.Close()
        WriteToEventLog("Searching mail-enabled users for group: " & groupDistinguishedName, EventLogEntryType.Information)

        'get the top entry of the domain!!!
        rootDE = GetDirectoryObject()

        Dim usersSearch = New DirectorySearcher
        usersSearch.SearchRoot = rootDE
        Dim strPGroup As String = ""

        ' strPGroup is empty, so the filter is just "(&(memberOf=<escaped DN>))".
        usersSearch.Filter = "(&(memberOf=" + EscapeLdapFilterValue(groupDistinguishedName) + ")" + strPGroup + ")"
        WriteToEventLog("Search filter: " & usersSearch.Filter, EventLogEntryType.Information)
        usersSearch.SearchScope = SearchScope.Subtree

        Dim findResult As SearchResultCollection
        findResult = usersSearch.FindAll()

        WriteToEventLog("Found entries: " & findResult.Count, EventLogEntryType.Information)
        If (findResult.Count > 0) Then
            For Each findResultEntry As SearchResult In findResult
                Dim selectedUser As DirectoryServices.DirectoryEntry = findResultEntry.GetDirectoryEntry()
                Dim User As User = FetchUser(selectedUser)
                ' Results are added in the order the directory returns them, and each one goes
                ' through FetchUser, so foreign principals are resolved as well.
                group.Users.Add(User)
            Next
        End If
        rootDE.Close()
    End Sub

    ''' <summary>
    ''' Finds the first group with this common name, copies its attributes and loads its direct
    ''' members; when none matches, Group.Empty is returned and no member search runs.
    ''' </summary>
    Public Function GetGroup(ByVal SearchGroup As String) As Group
        WriteToEventLog("GetGroup: " & SearchGroup, EventLogEntryType.Information)
        'get the top entry of the domain!!!
        Dim rootDE As DirectoryEntry = GetDirectoryObject()

            Dim groupsSearch = New DirectorySearcher
            WriteToEventLog("GetGroup1", EventLogEntryType.Information)
            groupsSearch.SearchRoot = rootDE
            WriteToEventLog("GetGroup2", EventLogEntryType.Information)
            groupsSearch.Filter = "(&(objectClass=group)(cn=" + EscapeLdapFilterValue(SearchGroup) + "))"
            WriteToEventLog("GetGroup3", EventLogEntryType.Information)
            groupsSearch.SearchScope = SearchScope.Subtree
            WriteToEventLog("GetGroup4", EventLogEntryType.Information)
            Dim findResult As SearchResult
            findResult = groupsSearch.FindOne()
            WriteToEventLog("GetGroup5", EventLogEntryType.Information)

            If (Not findResult Is Nothing) Then
                ' Processes pending window messages so the interface stays responsive before the
                ' member search, which can take time.
                Application.DoEvents()
                WriteToEventLog("GetGroup6", EventLogEntryType.Information)
                Dim entry As DirectoryEntry = findResult.GetDirectoryEntry()
                WriteToEventLog("GetGroup7", EventLogEntryType.Information)
                Dim result As Group = FetchGroup(entry)
                WriteToEventLog("GetGroup8", EventLogEntryType.Information)
                GetUsersForGroup(result)
                WriteToEventLog("GetGroup9", EventLogEntryType.Information)
                entry.Close()
                WriteToEventLog("GetGroup10", EventLogEntryType.Information)
                Return result
            Else
                WriteToEventLog("GetGroup11", EventLogEntryType.Information)
                Return Group.Empty
            End If
    End Function
    ''' <summary>
    ''' True only when the member's distinguished name lists the group directly in memberOf; both
    ''' paths must contain "CN=", which Contains checks case-sensitively in spite of Option Compare
    ''' Text.
    ''' </summary>
    Public Function IsGroupMember(ByVal memberPath As String, ByVal groupPath As String) As Boolean
        If (Not memberPath.Contains("CN=")) Or (Not groupPath.Contains("CN=")) Then
            Return False
        End If
        '  removing unneeded part of the DN path
        memberPath = memberPath.Substring(memberPath.IndexOf("CN="))
        groupPath = groupPath.Substring(groupPath.IndexOf("CN="))

        Dim rootDE As DirectoryEntry
        rootDE = GetDirectoryObject()

        Dim groupsSearch = New DirectorySearcher
        groupsSearch.SearchRoot = rootDE
        groupsSearch.Filter = "(&(distinguishedName=" + EscapeLdapFilterValue(memberPath) + ")(memberOf=" + EscapeLdapFilterValue(groupPath) + "))"
        groupsSearch.SearchScope = SearchScope.Subtree

        Dim findResult As SearchResultCollection
        findResult = groupsSearch.FindAll

        If (findResult.Count > 0) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds the member to the group through the group object's ADSI Add method, using full ADsPaths
    ''' built from the chosen controller; both paths must contain "CN=", or Substring(-1) throws.
    ''' </summary>
    Public Function AddUserToGroup(ByVal memberPath As String, ByVal groupPath As String)
        '  removing unneeded part of the DN path
        memberPath = memberPath.Substring(memberPath.IndexOf("CN="))
        groupPath = groupPath.Substring(groupPath.IndexOf("CN="))

        Dim rootDE As DirectoryEntry
        rootDE = GetDirectoryObject()

        Using groupDE As New DirectoryEntry(GetPathStartup() + groupPath, _userName, _password)
            groupDE.RefreshCache()
            ' The ADSI method writes the membership change itself, with no separate CommitChanges,
            ' and its return value is passed on unchanged.
            Return groupDE.Invoke("Add", New Object() {GetPathStartup() + memberPath})
        End Using

    End Function

    ''' <summary>
    ''' Mirror of AddUserToGroup: the same path trimming and prefixing, then the ADSI Remove method
    ''' on the group.
    ''' </summary>
    Public Function RemoveUserFromGroup(ByVal memberPath As String, ByVal groupPath As String)
        '  removing unneeded part of the DN path
        memberPath = memberPath.Substring(memberPath.IndexOf("CN="))
        groupPath = groupPath.Substring(groupPath.IndexOf("CN="))

        Dim rootDE As DirectoryEntry
        rootDE = GetDirectoryObject()

        Using groupDE As New DirectoryEntry(GetPathStartup() + groupPath, _userName, _password)
            groupDE.RefreshCache()
            Return groupDE.Invoke("Remove", New Object() {GetPathStartup() + memberPath})
        End Using
    End Function
    Private Function GetPathStartup() As String
        Return "LDAP://" + IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "")
    End Function

    ''' <summary>
    ''' Writes one attribute on the user whose sAMAccountName is SelectedUserValue.Login: the search
    ''' runs as the current Windows identity, while the write rebinds to the found path with the
    ''' stored credentials.
    ''' </summary>
    Public Sub SetActiveDirectoryData(ByVal PropertyName As String, ByVal PropertyValue As String)
        Dim defaultNamingContext As String = String.Empty
        Dim dirEntry As DirectoryEntry = New DirectoryEntry

        Try
            ' The constructor does not contact the server; binding happens on the first property
            ' read, so connection errors normally reach the second handler.
            dirEntry = New DirectoryEntry("LDAP://RootDSE")
        Catch ex As Exception
            MessageBox.Show("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [LDAP://rootDSE]: " & Err.Number)
            Exit Sub
        End Try
        Try
            defaultNamingContext = dirEntry.Properties("DefaultNamingContext").Value.ToString
        Catch ex As Exception
            MessageBox.Show("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number)
            Exit Sub
        End Try

        ' The search runs in the default naming context of whatever domain the current Windows
        ' session reaches, not through the controller chosen in Init.
        Dim entry As DirectoryEntry = New DirectoryEntry("LDAP://" & defaultNamingContext)

        Dim principalResult As System.DirectoryServices.SearchResult = New DirectorySearcher(entry) With {.Filter = "(samAccountName=" + EscapeLdapFilterValue(SelectedUserValue.Login) + ")", _
            .SearchScope = DirectoryServices.SearchScope.Subtree}.FindOne

        If Not IsNothing(principalResult) Then
            Console.WriteLine(principalResult.GetDirectoryEntry.Properties("sn").Value)
            ' When no user matches, the method ends without any change and without a message.
            Dim selectedUser As DirectoryServices.DirectoryEntry = New DirectoryServices.DirectoryEntry(principalResult.Path, _userName, _password)
            SetProperty(selectedUser, PropertyName, PropertyValue)
        End If

    End Sub

End Class
''' <summary>
''' Pairs a control's name with its text in two read-write properties, both set by the constructor.
''' </summary>
Public Class clsControl
    Sub New(Name As String, Text As String)
        Me._name = Name
        Me._text = Text
    End Sub

    Private _name As String
    Private _text As String

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            _text = value
        End Set
    End Property
End Class
