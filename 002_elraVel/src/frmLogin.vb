Option Compare Text

Imports System.DirectoryServices

Public Class frmLogin
    Property allowOnlyAdminLogin As Boolean = False
    Public Property InitDone As Boolean

    Private Sub cmdOK_Click(sender As Object, e As System.EventArgs) Handles cmdOK.Click
        Cursor.Current = Cursors.WaitCursor

        ' When only admin logins are allowed, any user name other than "admin" is refused before
        ' any credential check. Because the name is lowercased first, "ADMIN" or "Admin" passes
        ' this gate.
        If allowOnlyAdminLogin AndAlso txtUserName.Text.ToLower <> "admin" Then
            If gSettings.UserLanguage.ToLower.StartsWith("en") Then
                MessageBox.Show("At this point is just allowed to login as ""Admin"".", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Else
                MessageBox.Show("An dieser Stelle ist nur ein Login als ""Admin"" erlaubt.", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End If
            Exit Sub
        End If

        ' Option Compare Text makes this comparison case-insensitive, so "admin" or "ADMIN" also
        ' take the built-in admin path. That path checks only the configured admin password and
        ' never queries the directory.
        If txtUserName.Text = "Admin" Then
            Try
                ' On a match, the admin flag, the authenticated flag and the user name are all set
                ' before the lock file is written, because WriteOutLock records strLoggedInUser.
                If txtPassword.Text = INI_ManagerAP Then
                    bUsrAdmin = True
                    blnAuthenticated = True
                    strLoggedInUser = txtUserName.Text.Trim

                    WriteOutLock()
                    Me.Close()
                Else
                    ' A wrong admin password clears both flags and leaves the form open with the
                    ' password selected, so the user can retype it.
                    bUsrAdmin = False
                    blnAuthenticated = False
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.WrongUsernameorPass), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.LoginFailed), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtPassword.SelectAll()
                End If
            Catch ex As Exception
                ' Any exception in the admin branch is shown in full and the form stays open
                ' without changing the authentication flags.
                MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            ' Every non-admin login starts without admin rights. blnFound records whether some
            ' configured entry, by exact name or by group filter, grants this user access.
            bUsrAdmin = False
            Dim blnFound As Boolean = False

            ' Entries are semicolon-separated strings in the field order listed below. The loop
            ' stops at the first exact user-name match. Group entries do not stop it, so a later
            ' matching group entry overwrites the settings taken from an earlier one.
            For a = 0 To INI_ManagerManagerDefAccountData.Count - 1
                '0 - username $user/$memberof=CONTOSO\tests
                '1 - language
                '2 - Standard Note
                '3 - Standard Editor
                '4 - SigPattern
                '5 - SvPattern
                '6 - Create new Service
                '7 - Delete Service
                '8 - adEdit

                Dim sSplit() As String = Split(INI_ManagerManagerDefAccountData(a), ";")
                ' A group entry has the form "$memberof=<filter>". The 10-character prefix is cut
                ' off and the rest goes to CheckIfUserInMemberOrOU. For example,
                ' "$memberof=$ouc=Sales" passes the filter "$ouc=Sales".
                If sSplit(0).ToLower.StartsWith("$memberof=") Then
                    'Check if user is in specified groupname
                    Dim sGroup As String = sSplit(0).Substring(10)

                    ' The directory is queried once for each group entry reached, so a table with
                    ' several group entries causes several lookups for the same account.
                    Dim xUser As User = GetActiveDirectoryData(txtUserName.Text)

                    ' If the account is not found or the directory is unreachable, the entry is
                    ' skipped. Continue For also skips the exact-name comparison below.
                    If xUser Is Nothing Then Continue For

                    If CheckIfUserInMemberOrOU(xUser, sGroup) Then
                        blnFound = True
                        ' If the entry has fewer than nine fields, the index error is swallowed.
                        ' The fields assigned before the missing one are kept, and the rest of the
                        ' new object stays at its initial values.
                        Try
                            cLoggedInUser = New clsLoggedInUser(txtUserName.Text)
                            cLoggedInUser.Language = sSplit(1)
                            cLoggedInUser.Note = sSplit(2)
                            cLoggedInUser.Editor = sSplit(3)
                            cLoggedInUser.SigPattern = sSplit(4)
                            cLoggedInUser.SvPattern = sSplit(5)
                            cLoggedInUser.svNew = sSplit(6)
                            cLoggedInUser.svDelete = sSplit(7)
                            cLoggedInUser.adEdit = sSplit(8)
                        Catch ex As Exception

                        End Try
                    End If
                End If

                ' An exact entry is matched on the trimmed, case-insensitive user name. The object
                ' is then created with the spelling from the table, not the typed text.
                If txtUserName.Text.Trim.ToLower = sSplit(0).ToLower Then
                    blnFound = True
                    ' The same partial-assignment rule as the group branch applies: a short entry
                    ' keeps only the fields that exist.
                    Try
                        cLoggedInUser = New clsLoggedInUser(sSplit(0))
                        cLoggedInUser.Language = sSplit(1)
                        cLoggedInUser.Note = sSplit(2)
                        cLoggedInUser.Editor = sSplit(3)
                        cLoggedInUser.SigPattern = sSplit(4)
                        cLoggedInUser.SvPattern = sSplit(5)
                        cLoggedInUser.svNew = sSplit(6)
                        cLoggedInUser.svDelete = sSplit(7)
                        cLoggedInUser.adEdit = sSplit(8)
                    Catch ex As Exception

                    End Try

                    Exit For
                End If
            Next
            ' Being listed only grants the right to try. The password itself is verified by
            ' AuthenticateUser against the domain from GetDomainName.
            If blnFound Then
                blnAuthenticated = AuthenticateUser(GetDomainName, txtUserName.Text.Trim, txtPassword.Text)
            Else
                ' A user who matches no entry gets a contact message and the handler returns. The
                ' form is not closed here.
                blnAuthenticated = False
                If gSettings.UserLanguage.ToLower.StartsWith("en") Then
                    MessageBox.Show("You are not assigned to User-Table for accessing this Software." & Environment.NewLine & Environment.NewLine & "Contact: " & INI_ManagerHelpName & Environment.NewLine & "E-Mail: " & INI_ManagerHelpEMail & ", " & Environment.NewLine & Environment.NewLine & "or login as ""Admin""." & Environment.NewLine & Environment.NewLine & "The Software will exit here.", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Sie wurden nicht als Benutzer zugewiesen." & Environment.NewLine & Environment.NewLine & "Wenden Sie sich an: " & INI_ManagerHelpName & Environment.NewLine & "E-Mail: " & INI_ManagerHelpEMail & ", " & Environment.NewLine & Environment.NewLine & "oder melden Sie sich als ""Admin"" an." & Environment.NewLine & Environment.NewLine & "Die Software wird beendet.", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Exit Sub
            End If
            ' The wait cursor is reset only on this path. The admin path and the early exits leave
            ' Cursor.Current as it was set at the top.
            Cursor.Current = Cursors.Default

            If blnAuthenticated Then
                strLoggedInUser = txtUserName.Text.Trim
                ' Assigning the Boolean to Text stores the string "True".
                lblAuthenticated.Text = True
                ' The lock file is written before closing so that the next instance of the form
                ' can show who is inside.
                WriteOutLock()
                Me.Close()
            Else
                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.WrongUsernameorPass), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.LoginFailed), MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtPassword.SelectAll()
            End If
        End If
    End Sub

    Private Sub WriteOutLock()
        ' The content is "<machine>---<user>---<timestamp>". For example, on machine PC1 with user
        ' u1, it becomes "PC1---u1---" followed by Now in the current culture's format. The
        ' variable is updated even when the file is not written.
        sLockContent = Environment.MachineName & "---" & strLoggedInUser & "---" & Now.ToString
        If INI_MultipleUserInfo Then _
            IO.File.WriteAllText(sLockFile, sLockContent)
    End Sub

    ''' <summary>
    ''' Returns True when the user satisfies the filter. A "$oub=", "$ouc=", "$oue=" or "$oux="
    ''' prefix selects an OU rule applied to the distinguished name. Any other text is compared with
    ''' the group names collected in MemberOf. An empty filter never matches.
    ''' </summary>
    Public Function CheckIfUserInMemberOrOU(ByVal xu As User, ByVal sFilter As String) As Boolean
        If String.IsNullOrEmpty(sFilter) Then Return False

        Dim sGroupname As String = String.Empty

        If sFilter.ToLower.StartsWith("$oub=") Then
            clsmodEventLog.WriteToEventLog("Check OUb: " & xu.DistinguishedName, EventLogEntryType.Information)
            ' Mid is 1-based, so starting at 6 drops exactly the five-character prefix, such as
            ' "$oub=".
            sGroupname = Mid(sFilter.ToLower, 6)
            Dim sSplit() As String = Split(xu.DistinguishedName, ",")
            Dim blnMatch As Boolean = False
            ' The DN is split on commas, and only the first OU component is examined: the loop
            ' exits on it whether it matches or not. For "CN=u1,OU=Sales,OU=Staff,DC=x",
            ' "$oub=sales" matches but "$oub=staff" does not.
            For a = 0 To sSplit.Length - 1
                If sSplit(a).ToLower.StartsWith("ou=") Then
                    If sSplit(a).ToLower.Replace("ou=", "") = sGroupname.ToLower Then
                        blnMatch = True
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            Next
            If blnMatch = False Then
                Return False
            End If
        ElseIf sFilter.ToLower.StartsWith("$ouc=") Then
            clsmodEventLog.WriteToEventLog("Check OUc: " & xu.DistinguishedName, EventLogEntryType.Information)
            sGroupname = Mid(sFilter.ToLower, 6)
            Dim sSplit() As String = Split(xu.DistinguishedName, ",")
            Dim blnMatch As Boolean = False
            ' Unlike "$oub=", the loop continues past non-matching OU components. With the same DN
            ' "CN=u1,OU=Sales,OU=Staff,DC=x", both "$ouc=sales" and "$ouc=staff" match.
            For a = 0 To sSplit.Length - 1
                If sSplit(a).ToLower.StartsWith("ou=") Then
                    If sSplit(a).ToLower.Replace("ou=", "") = sGroupname.ToLower Then
                        blnMatch = True
                        Exit For
                    End If
                End If
            Next
            If blnMatch = False Then
                Return False
            End If
        ElseIf sFilter.ToLower.StartsWith("$oue=") Then
            clsmodEventLog.WriteToEventLog("Check OUe: " & xu.DistinguishedName, EventLogEntryType.Information)
            sGroupname = Mid(sFilter.ToLower, 6)
            ' The DN is cut from just after the first ",ou=". For "CN=u1,OU=Sales,OU=Staff,DC=x"
            ' this gives "ou=sales,ou=staff,dc=x", which must equal the filter text exactly. If
            ' there is no ",ou=", IndexOf returns -1, the start becomes 0, and the whole DN is
            ' compared.
            Dim CheckOU As String = xu.DistinguishedName.ToLower.Substring(xu.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
            Dim blnMatch As Boolean = False
            clsmodEventLog.WriteToEventLog("Check OUe compare with: " & CheckOU.ToLower, EventLogEntryType.Information)
            If CheckOU.ToLower = sGroupname.ToLower Then
                clsmodEventLog.WriteToEventLog("Check OUe match: " & sGroupname & " --- " & CheckOU.ToLower, EventLogEntryType.Information)
                blnMatch = True
            End If
            If blnMatch = False Then
                Return False
            End If
        ElseIf sFilter.ToLower.StartsWith("$oux=") Then
            clsmodEventLog.WriteToEventLog("Check OUx: " & xu.DistinguishedName, EventLogEntryType.Information)
            sGroupname = Mid(sFilter.ToLower, 6)
            Dim CheckOU As String = xu.DistinguishedName
            Dim blnMatch As Boolean = False
            clsmodEventLog.WriteToEventLog("Check OUx inside: " & CheckOU.ToLower, EventLogEntryType.Information)
            ' A plain substring test against the full DN. For example, "$oux=ou=staff" matches any
            ' user below an OU named Staff, at any depth.
            If CheckOU.ToLower.Contains(sGroupname.ToLower) Then
                clsmodEventLog.WriteToEventLog("Check OUx contains: " & sGroupname & " --- " & CheckOU.ToLower, EventLogEntryType.Information)
                blnMatch = True
            End If
            If blnMatch = False Then
                Return False
            End If
        Else
            ' MemberOf holds only the first RDN value of each group DN, as extracted in
            ' GetActiveDirectoryData. The filter must therefore be the group's common name, for
            ' example "tests", not its full DN.
            Dim IsMember As Boolean = False
            sGroupname = sFilter.ToLower
            For a = 0 To xu.MemberOf.Count - 1
                If xu.MemberOf(a).ToLower = sGroupname Then
                    IsMember = True
                    Exit For
                End If
            Next
            If IsMember = False Then Return False
        End If

        Return True
    End Function

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        ' Cancelling leaves the user unauthenticated and writes no lock file.
        blnAuthenticated = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Init is public, so a caller can set up the texts before showing the form. InitDone then
    ''' prevents Load from running it a second time.
    ''' </summary>
    Sub Init()
        SetLanguage()
        InitDone = True
    End Sub

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        If InitDone = False Then
            Init()
        End If

        ' The Windows logon name is proposed as the default. It becomes the key for the table
        ' lookup and the directory search.
        txtUserName.Text = Environment.UserName

        CheckLockFile()
    End Sub

    Private Sub CheckLockFile()
        ' When multi-user info is enabled and a lock file exists, its content is shown and OK is
        ' disabled. Login is blocked until the file is removed. In every other case the panel is
        ' hidden and OK is enabled.
        If INI_MultipleUserInfo AndAlso IO.File.Exists(sLockFile) Then
            tbMultipleUserInfo.Text = IO.File.ReadAllText(sLockFile)
            cmdOK.Enabled = False
        Else
            pnlMultipleUserInfo.Visible = False
            cmdOK.Enabled = True
        End If
    End Sub

    Private Sub SetLanguage()
        ' The English texts are always set first. The German branch then overrides some of them,
        ' so any language that is neither "en" nor "de" keeps English. The OK caption is the same
        ' in both languages.
        Me.Text = "Login --- ElraVel"

        cmdCancel.Text = "Cancel"
        cmdOK.Text = "OK"
        Label1.Text = "User:"
        Label2.Text = "Password:"

        lblAuthenticated.Text = "False"

        lblServiceDesk.Text = "IT Service Desk set this Software to required login. Please log in with your credentials."
        lblMultipleUserInfo.Text = "There are users already inside the ElraVel:"

        If gSettings.UserLanguage.ToLower.StartsWith("en") Then
        ElseIf gSettings.UserLanguage.ToLower.StartsWith("de") Then
            Me.Text = "Anmelden --- ElraVel"

            cmdCancel.Text = "Abbrechen"
            Label1.Text = "Benutzer:"
            Label2.Text = "Passwort:"

            lblServiceDesk.Text = "Anmeldung erforderlich, da dies durch IT Service Desk festgelegt wurde. Bitte melden Sie sich mit Ihren Benutzer-Daten an."
            lblMultipleUserInfo.Text = "Es sind bereits andere Benutzer im ElraVel:"
        End If
    End Sub

    Private Shared Function EscapeLdapFilter(ByVal sValue As String) As String
        If String.IsNullOrEmpty(sValue) Then Return sValue
        ' Each LDAP filter metacharacter is replaced by a backslash and its two-digit hex code.
        ' The backslash is replaced first so that backslashes introduced by the later replacements
        ' are not escaped again. For example, "a*(b)" becomes "a\2a\28b\29".
        Return sValue.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
    End Function

    ''' <summary>
    ''' Looks up one account in the directory and copies its attributes into a new User. The result
    ''' is Nothing when RootDSE or the naming context cannot be read, no entry matches, any
    ''' exception escapes, or the company value is binary.
    ''' </summary>
    Function GetActiveDirectoryData(ByVal sAccount As String) As User
        Dim tmpUser As New User(sAccount)

        Dim blnDebug As Boolean = True
        Try

            If blnDebug Then clsmodEventLog.WriteToEventLog("Use Active Directory Data for User: " & sAccount, EventLogEntryType.Information)

            'Connect to Active Directory Server, select Native Structure

            'Get RootDSE
            Dim iVar As Integer
            Dim sMailserver As String = String.Empty


            ' This entry is replaced by the RootDSE binding below. The naming context read from
            ' RootDSE becomes the search root.
            Dim rootDSE As New DirectoryEntry
            Dim ADSearch As DirectorySearcher

            If sMailserver = "" Then
                If blnDebug Then clsmodEventLog.WriteToEventLog("Set RootDSE", EventLogEntryType.Information)

                Try
                    ' A failed bind is only logged, with a different message when the EWS fallback
                    ' settings are on. The method still returns Nothing either way.
                    rootDSE = New DirectoryEntry("LDAP://RootDSE")
                Catch ex As Exception
                    If CylaVikSettings.INI_EWSIsConfigured AndAlso CylaVikSettings.INI_EWSWhileUserNotinAD Then
                        clsmodEventLog.WriteToEventLog("Can't connect to (Root) Domain-Controller! Try over EWS", EventLogEntryType.Information)
                    Else
                        clsmodEventLog.WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description (Root): " & ex.Message & " Error [LDAP://rootDSE]: " & Err.Number, EventLogEntryType.Error)
                    End If

                    Return Nothing
                End Try
                Try
                    ' The default naming context, for example "DC=example,DC=com", is stored in
                    ' sMailserver and turned into the LDAP path of the search root.
                    sMailserver = rootDSE.Properties("DefaultNamingContext").Value.ToString
                Catch ex As Exception
                    If CylaVikSettings.INI_EWSIsConfigured AndAlso CylaVikSettings.INI_EWSWhileUserNotinAD Then
                        clsmodEventLog.WriteToEventLog("Can't connect to (DefaultNamingContext) Domain-Controller! Try over EWS", EventLogEntryType.Information)
                    Else
                        clsmodEventLog.WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number, EventLogEntryType.Error)
                    End If

                    Return Nothing
                Finally
                    rootDSE.Dispose()
                End Try
            End If

            Dim adEntry As DirectoryEntry = Nothing

            adEntry = New DirectoryEntry("LDAP://" & sMailserver)
            If blnDebug Then clsmodEventLog.WriteToEventLog("Dim ADEntry normal: " & sMailserver.ToString, EventLogEntryType.Information)

            If blnDebug Then clsmodEventLog.WriteToEventLog("Dim ADSearch", EventLogEntryType.Information)
            ADSearch = Nothing
            If blnDebug Then clsmodEventLog.WriteToEventLog("ADSearch NORMAL", EventLogEntryType.Information)
            ADSearch = New DirectorySearcher(adEntry)

            If blnDebug Then clsmodEventLog.WriteToEventLog("ADSearch NORMAL", EventLogEntryType.Information)

            ' The filter attribute follows the shape of the Login value: a DN starting with "cn="
            ' searches distinguishedName, a value containing "@" searches mail, and anything else
            ' searches samAccountName. The raw input is escaped in each case.
            If tmpUser.Login.ToLower.StartsWith("cn=") Then
                ADSearch.Filter = "(distinguishedName=" & EscapeLdapFilter(sAccount) & ")"
            ElseIf tmpUser.Login.Contains("@") Then
                If String.IsNullOrEmpty(tmpUser.Mail) Then
                    ADSearch.Filter = "(mail=" & EscapeLdapFilter(sAccount) & ")"
                Else
                    ADSearch.Filter = "(mail=" & EscapeLdapFilter(sAccount) & ")"
                End If
            Else
                ADSearch.Filter = "(samAccountName=" & EscapeLdapFilter(sAccount) & ")"
            End If

            If blnDebug Then clsmodEventLog.WriteToEventLog("SET ADSearch.Filter", EventLogEntryType.Information)

            ' Subtree scope searches every container below the naming context, not only the top
            ' level.
            ADSearch.SearchScope = SearchScope.Subtree
            If blnDebug Then clsmodEventLog.WriteToEventLog("SET ADSearch.SearchsScope", EventLogEntryType.Information)

            ADSearch.PropertiesToLoad.Clear()
            ADSearch.PropertiesToLoad.AddRange(New String() {"givenName", "initials", "middleName", "division", "sn", "displayName", "description", "physicalDeliveryOfficeName", "telephoneNumber", "otherTelephone", "mail", "mailNickname", "wWWHomepage", "url", "streetAddress", "postOfficeBox", "l", "st", "postalCode", "CO", "C", "UserPrincipalName", "sAMAccountName", "logonWorkstations", "profilePath", "scriptPath", "homeDirectory", "homeDrive", "homePhone", "otherHomePhone", "pager", "mobile", "otherMobile", "otherPager", "facsimileTelephoneNumber", "otherFacsimileTelephoneNumber", "ipPhone", "otherIpPhone", "info", "title", "department", "company", "manager", "cn", "distinguishedName", "personalTitle", "extensionName", "employeeType", "msExchAssistantName", "extensionAttribute1", "extensionAttribute2", "extensionAttribute3", "extensionAttribute4", "extensionAttribute5", "extensionAttribute6", "extensionAttribute7", "extensionAttribute8", "extensionAttribute9", "extensionAttribute10", "extensionAttribute11", "extensionAttribute12", "extensionAttribute13", "extensionAttribute14", "extensionAttribute15", "msExchHomeServerName", "jpegPhoto", "thumbnailPhoto", "departmentNumber", "destinationIndicator", "memberOf"})
            ADSearch.PropertiesToLoad.Add("publicDelegates")

            ' Extra attributes named in the settings are loaded too. The loop uses
            ' AdAttributeLength as an inclusive upper index, and empty slots are skipped.
            If CylaVikSettings IsNot Nothing Then

                For iVar = 0 To CylaVikSettings.AdAttributeLength
                    If String.IsNullOrEmpty(CylaVikSettings.AdAttribute(iVar)) = False Then
                        ADSearch.PropertiesToLoad.Add(CylaVikSettings.AdAttribute(iVar))
                    End If
                Next
            End If

            Dim result As SearchResult = Nothing
            Try
                ' FindOne returns the first match or Nothing. The searcher and the root entry are
                ' disposed whether or not it throws.
                result = ADSearch.FindOne()
            Finally
                ADSearch.Dispose()
                adEntry.Dispose()
            End Try
            If blnDebug Then clsmodEventLog.WriteToEventLog("Searchresult / User search!", EventLogEntryType.Information)

            If Not IsNothing(result) Then

                If blnDebug Then clsmodEventLog.WriteToEventLog("User is Found!", EventLogEntryType.Information)

                tmpUser.givenName = getADValue(result, "givenName")
                tmpUser.initials = getADValue(result, "initials")
                tmpUser.sn = getADValue(result, "sn")
                tmpUser.DisplayName = getADValue(result, "displayName")
                tmpUser.Description = getADValue(result, "description")
                tmpUser.PhysicalDeliveryOfficeName = getADValue(result, "physicalDeliveryOfficeName")
                tmpUser.TelephoneNumber = getADValue(result, "telephoneNumber")
                tmpUser.otherTelephone = getADValue(result, "otherTelephone")
                tmpUser.Mail = getADValue(result, "mail")
                tmpUser.MailNickName = getADValue(result, "mailNickname")
                tmpUser.wWWHomepage = getADValue(result, "wWWHomepage")
                tmpUser.url = getADValue(result, "url")
                tmpUser.streetAdress = getADValue(result, "streetAddress")
                tmpUser.postOfficeBox = getADValue(result, "postOfficeBox")
                tmpUser.l = getADValue(result, "l")
                tmpUser.st = getADValue(result, "st")
                tmpUser.postalCode = getADValue(result, "postalCode")
                tmpUser.CO = getADValue(result, "CO")
                tmpUser.UserPrincipalName = getADValue(result, "UserPrincipalName")
                ' Login is overwritten with the sAMAccountName from the directory. After a lookup
                ' by mail or DN, it therefore holds the account name.
                tmpUser.Login = getADValue(result, "sAMAccountName")
                tmpUser.logonWorkstations = getADValue(result, "logonWorkstations")
                tmpUser.profilePath = getADValue(result, "profilePath")
                tmpUser.scriptPath = getADValue(result, "scriptPath")
                tmpUser.homeDirectory = getADValue(result, "homeDirectory")
                tmpUser.homeDrive = getADValue(result, "homeDrive")
                tmpUser.homePhone = getADValue(result, "homePhone")
                tmpUser.otherHomePhone = getADValue(result, "otherHomePhone")
                tmpUser.pager = getADValue(result, "pager")
                tmpUser.otherPager = getADValue(result, "otherPager")
                tmpUser.mobile = getADValue(result, "mobile")
                tmpUser.otherMobile = getADValue(result, "otherMobile")
                tmpUser.FacsimileTelephoneNumber = getADValue(result, "facsimileTelephoneNumber")
                tmpUser.otherFacsimileTelephoneNumber = getADValue(result, "otherFacsimileTelephoneNumber")
                tmpUser.ipPhone = getADValue(result, "ipPhone")
                tmpUser.otherIpPhone = getADValue(result, "otherIpPhone")
                tmpUser.info = getADValue(result, "info")
                tmpUser.title = getADValue(result, "title")
                tmpUser.department = getADValue(result, "department")
                tmpUser.company = getADValue(result, "company")
                tmpUser.manager = getADValue(result, "manager")
                tmpUser.cn = getADValue(result, "cn")
                tmpUser.DistinguishedName = getADValue(result, "distinguishedName")
                tmpUser.personalTitle = getADValue(result, "personalTitle")
                tmpUser.extensionName = getADValue(result, "extensionName")
                If CylaVikSettings IsNot Nothing Then
                    ' Every str_def slot is cleared before filling, so values from a previous
                    ' lookup do not survive in slots whose attribute is empty or missing.
                    For iVar = 0 To CylaVikSettings.AdAttributeLength
                        CylaVikSettings.str_def(iVar) = String.Empty
                    Next

                    For iVar = 0 To CylaVikSettings.AdAttributeLength
                        If String.IsNullOrEmpty(CylaVikSettings.AdAttribute(iVar)) = False Then
                            CylaVikSettings.str_def(iVar) = getADValue(result, CylaVikSettings.AdAttribute(iVar))
                        End If
                    Next
                End If

                ' extensionAttribute1 through extensionAttribute15 go into xData slots 1 to 15. A
                ' failing slot is set to empty instead of aborting the loop.
                For iVar = 1 To 15
                    Try
                        tmpUser.xData(iVar) = getADValue(result, "extensionAttribute" & iVar.ToString)
                    Catch ex As Exception
                        tmpUser.xData(iVar) = String.Empty
                    End Try

                Next

                If blnDebug Then clsmodEventLog.WriteToEventLog("Get all varibles.", EventLogEntryType.Information)

                ' MemberOf is rebuilt from scratch so that only the groups of this result are
                ' held.
                tmpUser.MemberOf.Clear()

                Try
                    If blnDebug Then clsmodEventLog.WriteToEventLog("Go GetGroups", EventLogEntryType.Information)

                    Try
                        Dim propertiesCount2 As Integer = CInt(result.Properties("memberOf").Count)

                        If blnDebug Then clsmodEventLog.WriteToEventLog("GetGroups PropertyCount: " & propertiesCount2, EventLogEntryType.Information)
                        For i = 0 To propertiesCount2 - 1
                            Dim sFullDN As String = CStr(result.Properties("memberOf")(i))

                            'Wenn der Common-Name einen Backslash enthält füge einen Platzhalter ein und entferne später wieder
                            If sFullDN.IndexOf("\,") > -1 Then
                                If blnDebug Then clsmodEventLog.WriteToEventLog("dn contains '\': " & sFullDN, EventLogEntryType.Information)
                                sFullDN = sFullDN.Replace("\,", "--ci-placeholder--")
                            End If

                            ' The name is the text between the first "=" and the first "," after
                            ' position 1. For "CN=tests,OU=G,DC=x", that is indices 2 and 8,
                            ' giving "tests". A DN without a comma makes the length negative and
                            ' throws.
                            Dim sStartIndex As Integer = sFullDN.IndexOf("=", 1)
                            Dim sEndIndex = sFullDN.IndexOf(",", 1)

                            If sStartIndex <> -1 Then
                                Dim sGroupName As String = sFullDN.Substring(sStartIndex + 1, sEndIndex - sStartIndex - 1)

                                If sGroupName.IndexOf("--ci-placeholder--") > -1 Then
                                    If blnDebug Then clsmodEventLog.WriteToEventLog("groupname contains '--ci-placeholder--': " & sGroupName, EventLogEntryType.Information)
                                    sGroupName = sGroupName.Replace("--ci-placeholder--", ",")
                                    If blnDebug Then clsmodEventLog.WriteToEventLog("groupname renamed to: " & sGroupName, EventLogEntryType.Information)
                                End If

                                tmpUser.MemberOf.Add(sGroupName)
                            End If
                        Next
                    Catch ex As Exception
                        ' Such an error is rethrown and caught by the outer handler, which only
                        ' logs it. Groups added before the failing entry stay in MemberOf, and the
                        ' user is still returned.
                        Throw New Exception("Error obtaining groups. " + ex.Message)
                    End Try


                    ' The groups are joined with "|" only for the log line. For example, groups a
                    ' and b are logged as "a|b".
                    Dim sResult As String = String.Empty
                    For i = 0 To tmpUser.MemberOf.Count - 1
                        sResult &= tmpUser.MemberOf(i)

                        If i < tmpUser.MemberOf.Count - 1 Then
                            sResult &= "|"
                        End If
                    Next

                    If blnDebug Then clsmodEventLog.WriteToEventLog("GetGroups Result: " & sResult, EventLogEntryType.Information)

                Catch ex As Exception
                    If blnDebug Then clsmodEventLog.WriteToEventLog("Can't Get Membergroup. " & ex.ToString, EventLogEntryType.Information)
                End Try

                If blnDebug Then clsmodEventLog.WriteToEventLog("Exit GetActiveDirectoryData.", EventLogEntryType.Information)

                ' A company value equal to the byte-array type name means the attribute came back
                ' as binary. In that case the whole lookup is treated as not found.
                If tmpUser.company = "System.Byte[]" Then Return Nothing

                Return tmpUser
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If blnDebug Then clsmodEventLog.WriteToEventLog("GetActiveDirectoryData. Exeption: " & ex.ToString, EventLogEntryType.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Converts one attribute to a string. A single value is returned as is. Several values are
    ''' joined with spaces in reverse order, so ["a","b","c"] becomes "c b a". An absent attribute
    ''' or any exception gives an empty string.
    ''' </summary>
    Function getADValue(ByVal ADResult As SearchResult, ByVal VarName As String) As String
        Dim strVal As String = String.Empty
        Dim blnDebug As Boolean = True
        Try
            Dim propertiesCount As Integer = CInt(ADResult.Properties(VarName).Count)

            If propertiesCount = 1 Then
                strVal = ADResult.Properties(VarName)(0).ToString
                If blnDebug Then clsmodEventLog.WriteToEventLog(VarName & ": " & strVal, EventLogEntryType.Information)
                Return strVal
            ElseIf propertiesCount > 1 Then
                ' The loop runs from the last index down to 0, which is why multi-valued
                ' attributes come out reversed.
                For index As Integer = ADResult.Properties(VarName).Count - 1 To 0 Step -1
                    strVal &= ADResult.Properties(VarName)(index).ToString & " "
                Next
                If blnDebug Then clsmodEventLog.WriteToEventLog(VarName & ": " & strVal.TrimEnd, EventLogEntryType.Information)
                Return strVal.TrimEnd
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            If blnDebug Then clsmodEventLog.WriteToEventLog(VarName & ": " & ex.ToString, EventLogEntryType.Error)
            Return String.Empty
        End Try

    End Function

    Private Sub lblMultipleUserInfo_DoubleClick(sender As Object, e As EventArgs) Handles lblMultipleUserInfo.DoubleClick
        Try
            ' After confirmation, the lock file is deleted. CheckLockFile runs afterwards in every
            ' case, re-enabling OK once the file is gone.
            If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Delete), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                IO.File.Delete(sLockFile)
            End If

            CheckLockFile()
        Catch ex As Exception
            Throw New Exception("Error obtaining groups. " + ex.Message)
        End Try
    End Sub
End Class
