' Resolves the current user's directory record and copies its attributes into the shared
' CurrentUser object, returning True only when that succeeds. Module flags decide the path: give
' up early, defer to GetUserFromCacheOrAzure, try the CI cloud portal API, or query Active
' Directory over LDAP. The LDAP path resolves a naming context, builds a filter from the account
' name, mail or LdapKey, loads a fixed attribute list plus configured extras, and runs FindOne. A
' hit is mapped into CurrentUser and mySettings.Str_def, with an optional second query for the
' Exchange server version. Every account, mail or server name spliced into a filter goes through
' EscapeLdapFilterValue.
Option Compare Text

Imports System.DirectoryServices

Partial Module garbeLor


    ''' <summary>
    ''' Returns True only when CurrentUser has been filled, either from Azure/cache, the CI portal
    ''' or an AD hit. Every failure, including any exception escaping the main Try, returns False
    ''' instead of throwing.
    ''' </summary>
    Public Function GetActiveDirectoryData() As Boolean

        ' Every later lookup keys on sAMAccountName, so an empty one falls back to Login.
        If String.IsNullOrEmpty(CurrentUser.sAMAccountName) Then
            CurrentUser.sAMAccountName = CurrentUser.Login
        End If

        ' The EWS-only and cloud-only modes skip directory lookup entirely and leave CurrentUser
        ' as it is.
        If UseOnlyEWSExplicit Then
            Return False
        ElseIf UseOnlyCloudExplicit Then
            Return False
        ElseIf CreateSignaturesInAzureAsService Then
            Return GetUserFromCacheOrAzure(CurrentUser.sAMAccountName)
        Else
            ' The portal lookup runs only when both settings are on. On success CurrentUser is
            ' replaced wholesale by the clone. On failure control falls through to the LDAP lookup
            ' below.
            If (mySettings.INI_IsCIPVerified AndAlso mySettings.INI_UserFromCICloudPortal) Then
                Dim TempUser As CIUser = GetCIUserOverApi(CurrentUser.sAMAccountName)
                If (TempUser IsNot Nothing) Then
                    CurrentUser = TempUser.CloneMS()
                    Return True
                Else
                    If DebugMode Then : WriteToEventLog("Can't get User from CI-Cloud-Portal: " & CurrentUser.sAMAccountName, EventLogEntryType.Information) : End If
                End If
            End If
            Try
                Dim retval As Boolean = True
                Dim i As Integer
                Dim xdomain As String = OtherDomain
                If DebugMode Then : WriteToEventLog("Use Active Directory Data for User: " & CurrentUser.sAMAccountName, EventLogEntryType.Information) : End If
                ' Created up front so the Dispose calls further down always have an object, even
                ' when OtherDomain is set and RootDSE is never bound.
                Dim de As New DirectoryEntry()

                ' An empty OtherDomain means the naming context must be discovered from RootDSE.
                ' Otherwise OtherDomain is used as the LDAP path as given. Under Option Compare
                ' Text this = comparison is case-insensitive.
                If xdomain = "" Then
                    If DebugMode Then : WriteToEventLog("Set RootDSE", EventLogEntryType.Information) : End If
                    Try
                        ' Constructing a DirectoryEntry does not contact the server. The bind
                        ' happens when Properties is first read below, so most connection failures
                        ' surface in the second catch rather than this one.
                        de = New System.DirectoryServices.DirectoryEntry("LDAP://RootDSE")
                    Catch ex_val As Exception
                        If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSWhileUserNotinAD Then
                            WriteToEventLog("Can't connect to (Root) Domain-Controller! Try over EWS")
                        ElseIf mySettings.INI_IsCIPVerified Then
                            WriteToEventLog("Can't connect to Domain-Controller! Try get User over CI-Cloud...", EventLogEntryType.Information)
                        Else
                            WriteToEventLog("Can't connect to Domain-Controller (1)!" & Environment.NewLine & "Description (Root): " & ex_val.Message & " Error [LDAP://rootDSE]: " & Err.Number, EventLogEntryType.Error)
                        End If

                        Return False
                    End Try

                    Try
                        ' The default naming context (for example DC=corp,DC=local) becomes the
                        ' search root for the user query.
                        xdomain = de.Properties("DefaultNamingContext").Value.ToString
                        Try
                            ' Reading serverName is only for the debug log and sits in its own
                            ' Try, so a failure here cannot abort the lookup.
                            If DebugMode Then : WriteToEventLog("Server: " & de.Properties("serverName").Value.ToString, EventLogEntryType.Information) : End If

                        Catch ex As Exception
                        End Try

                    Catch ex_val As Exception

                        If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSWhileUserNotinAD Then
                            WriteToEventLog("Can't connect to (DefaultNamingContext) Domain-Controller! Try over EWS")
                        ElseIf mySettings.INI_IsCIPVerified Then
                            WriteToEventLog("Can't connect to Domain-Controller! Try get User over CI-Cloud...", EventLogEntryType.Information)
                        Else
                            WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex_val.Message & " Error [DefaultNamingContext]: " & Err.Number, EventLogEntryType.Error)
                        End If


                        de.Dispose()
                        Return False
                    End Try
                End If

                ' The resolved or configured naming context is also kept in the module-level
                ' AdGroup.
                AdGroup = xdomain

                Dim entry As DirectoryEntry = Nothing
                ' Without LdapAuth the bind uses the process identity. With it, LdapUser, LdapPass
                ' and LdapAuth are passed as explicit credentials.
                If String.IsNullOrEmpty(LdapAuth) Then
                    entry = New DirectoryEntry("LDAP://" & xdomain)
                    If DebugMode Then : WriteToEventLog("Dim ADEntry normal: " & xdomain.ToString, EventLogEntryType.Information) : End If
                Else
                    Try
                        entry = New DirectoryEntry("LDAP://" & xdomain, LdapUser, LdapPass, LdapAuth)
                        If DebugMode Then : WriteToEventLog("Dim ADEntry CHANGED: " & xdomain.ToString, EventLogEntryType.Information) : End If
                    Catch ex As Exception
                        MessageBox.Show("ERROR Adentry: " & ex.ToString)
                        de.Dispose()
                        Return False
                    End Try
                End If
                If DebugMode Then : WriteToEventLog("Dim ADSearch", EventLogEntryType.Information) : End If
                Dim search As DirectorySearcher = Nothing


                ' Filter selection. Without LdapKey the filter depends on the shape of the account
                ' name. With LdapKey set, LdapKey is used only for names containing @.
                If String.IsNullOrEmpty(LdapKey) Then
                    If DebugMode Then : WriteToEventLog("ADSearch NORMAL", EventLogEntryType.Information) : End If
                    search = New DirectorySearcher(entry)
                    If DebugMode Then : WriteToEventLog("ADSearch NORMAL", EventLogEntryType.Information) : End If
                    ' When DomainAsdsgName is True no filter is assigned, so the searcher keeps
                    ' the DirectorySearcher default (objectClass=*).
                    If DomainAsdsgName = False Then
                        If UseEMailToFindADAccount = False Then
                            ' A value starting with cn= (any case, through ToLower) is treated as
                            ' a full distinguished name. For example, "CN=Jo,OU=Staff,DC=corp"
                            ' searches distinguishedName.
                            If CurrentUser.sAMAccountName.ToLower.StartsWith("cn=") Then
                                search.Filter = "(distinguishedName=" + EscapeLdapFilterValue(CurrentUser.sAMAccountName) + ")"
                            ElseIf CurrentUser.sAMAccountName.Contains("@") Then
                                If String.IsNullOrEmpty(CurrentUser.Mail) Then
                                    search.Filter = "(mail=" + EscapeLdapFilterValue(CurrentUser.sAMAccountName) + ")"
                                Else
                                    search.Filter = "(mail=" + EscapeLdapFilterValue(CurrentUser.Mail) + ")"
                                End If
                            Else
                                search.Filter = "(samAccountName=" + EscapeLdapFilterValue(CurrentUser.sAMAccountName) + ")"
                            End If
                        Else
                            ' UseEMailToFindADAccount forces a mail search on CurrentUser.Mail
                            ' whatever the account name looks like.
                            search.Filter = "(mail=" + EscapeLdapFilterValue(CurrentUser.Mail) + ")"
                        End If
                    End If
                ElseIf CurrentUser.sAMAccountName.Contains("@") Then
                    If DebugMode Then : WriteToEventLog("@ADSearch CHANGED TO: " & LdapKey, EventLogEntryType.Information) : End If
                    If DebugMode Then : WriteToEventLog("@ADSearch Complete: " & LdapKey & CurrentUser.sAMAccountName, EventLogEntryType.Information) : End If
                    search = New DirectorySearcher(entry, "(" & LdapKey & EscapeLdapFilterValue(CurrentUser.sAMAccountName) & ")")
                Else

                    If DebugMode Then : WriteToEventLog("No@ADSearch CHANGED TO: sAMAccountName=", EventLogEntryType.Information) : End If
                    If DebugMode Then : WriteToEventLog("No@ADSearch Complete: sAMAccountName=" & CurrentUser.sAMAccountName, EventLogEntryType.Information) : End If
                    search = New DirectorySearcher(entry, "(sAMAccountName=" & EscapeLdapFilterValue(CurrentUser.sAMAccountName) & ")")
                End If
                If DebugMode Then : WriteToEventLog("SET ADSearch.Filter", EventLogEntryType.Information) : End If
                ' Subtree scope searches the whole naming context below the root, not just its
                ' direct children.
                search.SearchScope = SearchScope.Subtree
                If DebugMode Then : WriteToEventLog("SET ADSearch.SearchsScope", EventLogEntryType.Information) : End If
                ' Only the attributes named here come back in the SearchResult. Any attribute read
                ' later through getADValue must be in this list or the conditional additions
                ' below.
                search.PropertiesToLoad.Clear()
                search.PropertiesToLoad.AddRange(New String() {"givenName", "initials", "middleName", "division",
                "sn", "displayName", "description", "physicalDeliveryOfficeName", "telephoneNumber", "otherTelephone",
                "mail", "mailNickname", "wWWHomepage", "url", "streetAddress", "postOfficeBox", "l", "st", "postalCode",
                "CO", "C", "UserPrincipalName", "sAMAccountName", "logonWorkstations", "profilePath", "scriptPath",
                "homeDirectory", "homeDrive", "homePhone", "otherHomePhone", "pager", "mobile", "otherMobile",
                "otherPager", "facsimileTelephoneNumber", "otherFacsimileTelephoneNumber", "ipPhone", "otherIpPhone",
                "info", "title", "preferredLanguage", "department", "company", "manager", "cn", "distinguishedName",
                "personalTitle", "extensionName", "employeeType", "msExchAssistantName", "extensionAttribute1",
                "extensionAttribute2", "extensionAttribute3", "extensionAttribute4", "extensionAttribute5",
                "extensionAttribute6", "extensionAttribute7", "extensionAttribute8", "extensionAttribute9",
                "extensionAttribute10", "extensionAttribute11", "extensionAttribute12", "extensionAttribute13",
                "extensionAttribute14", "extensionAttribute15", "msExchHomeServerName", "departmentNumber",
                "destinationIndicator", "objectSid", "proxyAddresses", "memberOf"
                })
                ' Photos and publicDelegatesBL are requested only when the matching settings will
                ' later read them.
                If Not mySettings.INI_5_NotSavejpegPhoto Then
                    search.PropertiesToLoad.Add("jpegPhoto")
                End If
                If Not mySettings.INI_5_NotSaveThumnail Then
                    search.PropertiesToLoad.Add("thumbnailPhoto")
                End If
                If mySettings.INI_DetectSendASotherUsers Then
                    search.PropertiesToLoad.Add("publicDelegatesBL")
                End If


                ' Configured extra attributes occupy mySettings(0) through
                ' mySettings(AdAttributeLength) inclusive, and empty slots are skipped. The same
                ' indexes are filled into Str_def after the search.
                For i = 0 To mySettings.AdAttributeLength
                    If Not String.IsNullOrEmpty(mySettings(i)) Then
                        search.PropertiesToLoad.Add(mySettings(i))
                    End If
                Next

                Dim searchResult As SearchResult = Nothing
                ' FindOne returns the first match or Nothing. The Finally releases the searcher
                ' and both entries whether or not the search throws, and the result's loaded
                ' properties are read afterwards.
                Try
                    searchResult = search.FindOne
                Finally
                    search.Dispose()
                    entry.Dispose()
                    de.Dispose()
                End Try
                If DebugMode Then : WriteToEventLog("Searchresult / User search!", EventLogEntryType.Information) : End If
                ' No match skips all mapping and ends at Return False below.
                If Not IsNothing(searchResult) Then
                    If DebugMode Then : WriteToEventLog("User is Found!", EventLogEntryType.Information) : End If
                    Try
                        Dim warr() As String = getADValue(searchResult, "proxyAddresses").Split(" ")
                        Dim sip As String = String.Empty
                        For i = 0 To warr.Length - 1
                            If warr(i).ToLower.StartsWith("sip:") Then
                                sip = warr(i).Substring(4)
                                CurrentUser.Sip = sip
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        WriteToEventLog("SIP: " & ex.Message, EventLogEntryType.Error)
                        CurrentUser.Sip = String.Empty
                    End Try

                    CurrentUser.givenName = getADValue(searchResult, "givenName")
                    CurrentUser.initials = getADValue(searchResult, "initials")
                    CurrentUser.middleName = getADValue(searchResult, "middleName")
                    CurrentUser.division = getADValue(searchResult, "division")
                    CurrentUser.sn = getADValue(searchResult, "sn")

                    CurrentUser.DisplayName = getADValue(searchResult, "displayName")
                    CurrentUser.Description = getADValue(searchResult, "description")
                    CurrentUser.PhysicalDeliveryOfficeName = getADValue(searchResult, "physicalDeliveryOfficeName")
                    CurrentUser.TelephoneNumber = getADValue(searchResult, "telephoneNumber")
                    CurrentUser.otherTelephone = getADValue(searchResult, "otherTelephone")
                    CurrentUser.Mail = getADValue(searchResult, "mail")
                    If LowerCaseMail Then
                        CurrentUser.Mail = CurrentUser.Mail.ToLower
                    End If
                    CurrentUser.MailNickName = getADValue(searchResult, "mailNickname")
                    CurrentUser.wWWHomepage = getADValue(searchResult, "wWWHomepage")
                    CurrentUser.url = getADValue(searchResult, "url")
                    CurrentUser.streetAdress = getADValue(searchResult, "streetAddress")
                    CurrentUser.postOfficeBox = getADValue(searchResult, "postOfficeBox")
                    CurrentUser.l = getADValue(searchResult, "l")
                    CurrentUser.st = getADValue(searchResult, "st")
                    CurrentUser.postalCode = getADValue(searchResult, "postalCode")
                    CurrentUser.CO = getADValue(searchResult, "CO")
                    CurrentUser.C = getADValue(searchResult, "C")
                    CurrentUser.UserPrincipalName = getADValue(searchResult, "UserPrincipalName")
                    ' Both sAMAccountName and Login are overwritten with the directory's value.
                    ' After a mail or DN lookup they then hold the real account name.
                    CurrentUser.sAMAccountName = getADValue(searchResult, "sAMAccountName")
                    CurrentUser.Login = getADValue(searchResult, "sAMAccountName")
                    CurrentUser.logonWorkstations = getADValue(searchResult, "logonWorkstations")
                    CurrentUser.profilePath = getADValue(searchResult, "profilePath")
                    CurrentUser.scriptPath = getADValue(searchResult, "scriptPath")
                    CurrentUser.homeDirectory = getADValue(searchResult, "homeDirectory")
                    CurrentUser.homeDrive = getADValue(searchResult, "homeDrive")
                    CurrentUser.homePhone = getADValue(searchResult, "homePhone")
                    CurrentUser.otherHomePhone = getADValue(searchResult, "otherHomePhone")
                    CurrentUser.pager = getADValue(searchResult, "pager")
                    CurrentUser.otherPager = getADValue(searchResult, "otherPager")
                    CurrentUser.mobile = getADValue(searchResult, "mobile")
                    CurrentUser.otherMobile = getADValue(searchResult, "otherMobile")
                    CurrentUser.FacsimileTelephoneNumber = getADValue(searchResult, "facsimileTelephoneNumber")
                    CurrentUser.otherFacsimileTelephoneNumber = getADValue(searchResult, "otherFacsimileTelephoneNumber")
                    CurrentUser.ipPhone = getADValue(searchResult, "ipPhone")
                    CurrentUser.otherIpPhone = getADValue(searchResult, "otherIpPhone")
                    CurrentUser.info = getADValue(searchResult, "info")
                    ' In VB "\r\n" is four literal characters, not escapes. This turns the text
                    ' sequence backslash-r-backslash-n stored in info into real line breaks before
                    ' splitting.
                    CurrentUser.info = CurrentUser.info.Replace("\r\n", Environment.NewLine)
                    CurrentUser.InfoArr = Split(CurrentUser.info, Environment.NewLine)

                    ' InfoArr is forced to exactly 10 slots (0–9). Lines beyond the tenth are
                    ' dropped, and missing slots come in as Nothing and are set to empty below.
                    ' For example, "A" newline "B" gives "A", "B", then eight empty strings.
                    ReDim Preserve CurrentUser.InfoArr(9)

                    For i = 0 To 9
                        If CurrentUser.InfoArr(i) Is Nothing Then
                            CurrentUser.InfoArr(i) = String.Empty
                        End If
                    Next


                    CurrentUser.title = getADValue(searchResult, "title")
                    CurrentUser.preferredLanguage = getADValue(searchResult, "preferredLanguage")
                    CurrentUser.department = getADValue(searchResult, "department")
                    CurrentUser.departmentNumber = getADValue(searchResult, "departmentNumber")
                    CurrentUser.destinationIndicator = getADValue(searchResult, "destinationIndicator")


                    ' Each photo is read in its own Try, so a failure leaves that photo's previous
                    ' value and does not stop the remaining mapping.
                    Try
                        If Not mySettings.INI_5_NotSavejpegPhoto Then
                            CurrentUser.jpegPhoto = getADValuePic(searchResult, "jpegPhoto")

                        End If
                    Catch ex As Exception
                        If DebugMode Then
                            WriteToEventLog("ERROR GetActiveDirectoryData jpegPhoto: " & ex.ToString, EventLogEntryType.Error)
                        End If
                    End Try

                    Try
                        If Not mySettings.INI_5_NotSaveThumnail Then
                            CurrentUser.thumbnailPhoto = getADValuePic(searchResult, "thumbnailPhoto")

                        End If
                    Catch ex As Exception
                        If DebugMode Then
                            WriteToEventLog("ERROR GetActiveDirectoryData thumbnailPhoto: " & ex.ToString, EventLogEntryType.Error)
                        End If
                    End Try

                    Try

                        CurrentUser.msExchHomeServerName = getADValue(searchResult, "msExchHomeServerName")
                        If DebugMode Then : WriteToEventLog("xuser.msExchHomeServerName complete=" & CurrentUser.msExchHomeServerName, EventLogEntryType.Information) : End If
                        ' Only the last /-separated segment is kept, then "cn=" is removed. For
                        ' example, "/o=Org/ou=Grp/cn=Servers/cn=EXCH01" becomes "EXCH01". An empty
                        ' value stays empty, because Split returns one empty element.
                        Dim sarr() = Split(CurrentUser.msExchHomeServerName, "/")
                        CurrentUser.msExchHomeServerName = sarr(sarr.GetUpperBound(0)).ToString
                        If DebugMode Then : WriteToEventLog("xuser.msExchHomeServerName cn= " & CurrentUser.msExchHomeServerName, EventLogEntryType.Information) : End If
                        CurrentUser.msExchHomeServerName = CurrentUser.msExchHomeServerName.Replace("cn=", "")
                        If DebugMode Then : WriteToEventLog("xuser.msExchHomeServerName cleared= " & CurrentUser.msExchHomeServerName, EventLogEntryType.Information) : End If

                        If DebugMode Then : WriteToEventLog("User msExchHomeservername: " & CurrentUser.msExchHomeServerName, EventLogEntryType.Information) : End If
                    Catch ex As Exception
                        If DebugMode Then : WriteToEventLog("msExchHomeServerName not found!", EventLogEntryType.Information) : End If
                    End Try
                    ' The Exchange version needs a second query against the configuration
                    ' partition, keyed by the home server name found above.
                    If SetOWA Then
                        If Not String.IsNullOrEmpty(CurrentUser.msExchHomeServerName) Then
                            If DebugMode Then : WriteToEventLog("Get Exch Details by new query!", EventLogEntryType.Information) : End If
                            Try
                                Dim RootDSE As String = String.Empty
                                Dim Domain As String = String.Empty
                                Dim lastIndex As Integer = xdomain.IndexOf("/")
                                If lastIndex > -1 Then
                                    RootDSE = xdomain.Substring(0, lastIndex)
                                End If
                                Using sb As New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(RootDSE), RootDSE & "/", "") & "RootDSE")
                                    sb.RefreshCache()
                                    ' configurationNamingContext (for example
                                    ' CN=Configuration,DC=corp,DC=local) is the root under which
                                    ' Exchange server objects are searched.
                                    Domain = sb.Properties("configurationNamingContext")(0).ToString()
                                End Using
                                Using entry2 As New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(RootDSE), RootDSE & "/", "") & Domain)
                                Using ss As New DirectorySearcher(entry2)
                                ss.PageSize = 9000
                                ss.Filter = "(&(objectClass=msExchExchangeServer)(name=" & EscapeLdapFilterValue(CurrentUser.msExchHomeServerName) & "))"
                                ss.SearchScope = SearchScope.Subtree
                                Using allResults As System.DirectoryServices.SearchResultCollection = ss.FindAll()
                                If allResults.Count > 0 Then
                                    Dim serverResult As SearchResult
                                    ' Each matching server overwrites msExchHomeServerVersion, so
                                    ' with several matches the last one wins.
                                    For Each serverResult In allResults
                                        Dim sn As String = serverResult.Properties("serialNumber")(0).ToString
                                        ' The version is the second space-separated token of
                                        ' serialNumber. For example, "Version 15.1 (Build 2507.6)"
                                        ' gives "15.1". A value without a space throws and is only
                                        ' logged.
                                        Dim OwaVersion = sn.Split(" ")(1)
                                        CurrentUser.msExchHomeServerVersion = OwaVersion
                                    Next
                                End If
                                End Using
                                End Using
                                End Using
                            Catch ex As Exception
                                If DebugMode Then : WriteToEventLog("ERROR GetAD DATA! " & ex.ToString, EventLogEntryType.Information) : End If
                            End Try
                        Else
                            If DebugMode Then : WriteToEventLog("HomeServername is empty, can't get Exchange Version!", EventLogEntryType.Warning) : End If
                        End If

                    End If

                    CurrentUser.company = getADValue(searchResult, "company")
                    CurrentUser.manager = getADValue(searchResult, "manager")
                    CurrentUser.cn = getADValue(searchResult, "cn")
                    CurrentUser.DistinguishedName = getADValue(searchResult, "distinguishedName")
                    CurrentUser.personalTitle = getADValue(searchResult, "personalTitle")
                    CurrentUser.extensionName = getADValue(searchResult, "extensionName")
                    CurrentUser.employeeType = getADValue(searchResult, "employeeType")
                    CurrentUser.msExchAssistantName = getADValue(searchResult, "msExchAssistantName")
                    ' Str_def is cleared for every configured index before filling, so a value
                    ' from an earlier user never survives when the attribute is now missing or its
                    ' slot is empty.
                    For i = 0 To mySettings.AdAttributeLength
                        mySettings.Str_def(i) = String.Empty
                    Next
                    For i = 0 To mySettings.AdAttributeLength
                        If Not String.IsNullOrEmpty(mySettings(i)) Then
                            mySettings.Str_def(i) = getADValue(searchResult, mySettings(i))
                        End If
                    Next
                    ' CurrentUser's indexer 1–15 receives extensionAttribute1 through
                    ' extensionAttribute15. A failed read leaves that slot empty.
                    For i = 1 To 15
                        Try
                            CurrentUser(i) = getADValue(searchResult, "extensionAttribute" + i.ToString)
                        Catch ex As Exception
                            CurrentUser(i) = String.Empty
                        End Try

                    Next
                    If DebugMode Then : WriteToEventLog("Get all varibles.", EventLogEntryType.Information) : End If
                    ' The list is cleared even when delegate detection is off, so it never carries
                    ' entries from a previous lookup.
                    CurrentUser.publicDelegates.Clear()
                    If mySettings.INI_DetectSendASotherUsers Then
                        Try
                            If DebugMode Then : WriteToEventLog("Go publicDelegates", EventLogEntryType.Information) : End If
                            Dim iPropertyCount2 As Integer
                            Dim strValue2 As String
                            Dim sGrp As String = ""
                            Try
                                iPropertyCount2 = CInt(searchResult.Properties("publicDelegatesBL").Count)
                                If DebugMode Then : WriteToEventLog("publicDelegatesBL PropertyCount: " & iPropertyCount2, EventLogEntryType.Information) : End If
                                Dim k As Integer
                                ' One entry is added per publicDelegatesBL value. On an exception
                                ' the rethrow is caught by the outer Try and only logged, so
                                ' entries added before the failure remain.
                                For k = 0 To iPropertyCount2 - 1
                                    strValue2 = CStr(searchResult.Properties("publicDelegatesBL")(k))
                                    CurrentUser.publicDelegates.Add(strValue2)
                                Next k

                            Catch ex As Exception
                                Throw New System.Exception("Error obtaining groups. " & ex.Message)
                            End Try

                            ' The delegates are joined with "|" only for the debug log entry
                            ' below.
                            For i = 0 To CurrentUser.publicDelegates.Count - 1
                                sGrp = sGrp + CurrentUser.publicDelegates(i)
                                If i < CurrentUser.publicDelegates.Count - 1 Then
                                    sGrp = sGrp + "|"
                                End If
                            Next
                            If DebugMode Then : WriteToEventLog("publicDelegates Result: " & sGrp, EventLogEntryType.Information) : End If

                        Catch ex As Exception
                            If DebugMode Then : WriteToEventLog("Can't Get publicDelegates. " & ex.ToString, EventLogEntryType.Information) : End If
                        End Try
                    End If


                    ' MemberOf is rebuilt from scratch. Each memberOf DN is reduced to the value
                    ' of its first RDN, which is the group's name.
                    CurrentUser.MemberOf.Clear()


                    Try
                        If DebugMode Then : WriteToEventLog("Go GetGroups", EventLogEntryType.Information) : End If
                        Try
                            Dim iPropertyCount As Integer

                            iPropertyCount = CInt(searchResult.Properties("memberOf").Count)
                            If DebugMode Then : WriteToEventLog("GetGroups PropertyCount: " & iPropertyCount, EventLogEntryType.Information) : End If

                            Dim k As Integer
                            Dim strValue As String
                            For k = 0 To iPropertyCount - 1
                                strValue = CStr(searchResult.Properties("memberOf")(k))
                                ' An escaped comma inside the group name would be taken for the
                                ' RDN boundary, so it is hidden behind a placeholder until the
                                ' name is cut out.
                                If strValue.IndexOf("\,") > -1 Then
                                    If DebugMode Then : WriteToEventLog("dn contains '\': " & strValue, EventLogEntryType.Information) : End If
                                    strValue = strValue.Replace("\,", "--ci-placeholder--")
                                End If
                                ' The name runs from just after the first "=" to the first ",".
                                ' For example, "CN=Sales\, EMEA,OU=Groups,DC=corp" yields "Sales,
                                ' EMEA" once the placeholder is turned back into a comma.
                                Dim firstpos As Integer = strValue.IndexOf("=", 1)
                                Dim lastpos As Integer = strValue.IndexOf(",", 1)
                                Dim thisGrp As String = String.Empty
                                If firstpos > -1 Then

                                    Try
                                        thisGrp = strValue.Substring(firstpos + 1, lastpos - firstpos - 1)
                                        If thisGrp.IndexOf("--ci-placeholder--") > -1 Then
                                            If DebugMode Then : WriteToEventLog("groupname contains '--ci-placeholder--': " & thisGrp, EventLogEntryType.Information) : End If
                                            thisGrp = thisGrp.Replace("--ci-placeholder--", ",")
                                            If DebugMode Then : WriteToEventLog("groupname renamed to: " & thisGrp, EventLogEntryType.Information) : End If
                                        End If
                                    Catch ex As Exception
                                        ' When no comma follows, for example a bare "CN=Sales",
                                        ' Substring gets a negative length and throws. The whole
                                        ' DN is then kept as the group name.
                                        thisGrp = strValue
                                        WriteToEventLog("Exception in Group: " & strValue)
                                    End Try

                                Else
                                    ' A value without "=" after its first character is kept
                                    ' unchanged.
                                    thisGrp = strValue

                                End If
                                If Not String.IsNullOrEmpty(thisGrp) Then
                                    CurrentUser.MemberOf.Add(thisGrp)
                                End If

                            Next

                        Catch ex As Exception
                            Throw New System.Exception("Error obtaining groups. " & ex.Message)
                        End Try
                        ' The collected group names are logged only when the parsing loop finished
                        ' without throwing.
                        WriteMemberOfToLog(CurrentUser.MemberOf)
                    Catch ex As Exception
                        If DebugMode Then : WriteToEventLog("Can't Get Membergroup. " & ex.ToString, EventLogEntryType.Information) : End If
                    End Try

                    If DebugMode Then : WriteToEventLog("Exit GetActiveDirectoryData.", EventLogEntryType.Information) : End If
                    ' objectSid is also read through getADValue.
                    CurrentUser.objectSid = getADValue(searchResult, "objectSid")

                    ' A found user always returns True here, even if some of the optional reads
                    ' above failed and were only logged.
                    Return True
                End If


                If mySettings.INI_IsCIPVerified Then
                    If mySettings.INI_UserFromCICloudPortal Then
                    End If

                End If
                Return False

            Catch ex As Exception
                If DebugMode Then : WriteToEventLog("GetActiveDirectoryData. Exeption: " & ex.ToString, EventLogEntryType.Error) : End If
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Escapes the characters that carry meaning in an LDAP filter value, so a name cannot alter
    ''' the filter's structure. Nothing is passed through unchanged.
    ''' </summary>
    Private Function EscapeLdapFilterValue(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        ' Backslash must be replaced first, or the backslashes added by the later replacements
        ' would be escaped again. For example, "a*(b)" becomes "a\2a\28b\29".
        Return value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29")
    End Function

End Module
