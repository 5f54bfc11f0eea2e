' Keeps per-user Outlook registry values and loads the shared CurrentUser record from a database
' or a directory group. The four registry routines take an Office version string and work under
' Software\Microsoft\Office\<version>\Outlook. They use HKEY_USERS below OtherRegistryPath when
' that is set, otherwise HKEY_CURRENT_USER below CitrixStartKey. Each Make/Disable routine writes
' the integer 1, stored as a DWORD by SetValue, and its Clear_ partner deletes that value.
' GetDatabaseData looks up CurrentUser.sAMAccountName over OLE DB and copies each column through
' auslesen into CurrentUser, while GetADGroupMembers resolves a group by cn and returns its
' members' account names. Option Compare Text makes the = and <> string comparisons in this file
' case-insensitive.
Option Compare Text

Imports System.DirectoryServices

Partial Module garbeLor

    ''' <summary>
    ''' Sets "Send Pictures With Document" to 1 under Outlook\Options\Mail for the given Office
    ''' version. Nothing is written when Outlook\Options does not already exist, because OpenSubKey
    ''' then returns Nothing and regKey stays Nothing.
    ''' </summary>
    Public Sub MakeSureOfficeSendPictures(strVersion As String)

        If DebugMode Then WriteToEventLog("START MakeSureOfficeSendPictures " & strVersion, EventLogEntryType.Information)
        Dim regKey As Microsoft.Win32.RegistryKey

        Try
            ' A non-empty OtherRegistryPath switches from the current user's hive to a path under
            ' HKEY_USERS, so a different loaded profile is edited.
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                regKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\Outlook\Options\", True)

                If Not regKey Is Nothing Then
                    ' CreateSubKey opens Mail if it exists or creates it, so the writable reopen
                    ' on the next line also works on a profile that has no Mail key yet.
                    regKey.CreateSubKey("Mail\")
                    regKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\Outlook\Options\Mail\", True)
                End If
            Else
                regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\Outlook\Options\", True)

                If Not regKey Is Nothing Then
                    regKey.CreateSubKey("Mail\")
                    regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\Outlook\Options\Mail\", True)
                End If
            End If

        Catch ex As Exception
            If DebugMode Then WriteToEventLog("rk Error MakeSureOfficeSendPictures: " & ex.ToString, EventLogEntryType.Error)
            Exit Sub
        End Try

        Try
            ' If regKey is Nothing here, the call throws and the empty Catch swallows it. A
            ' missing value reads as Nothing, which compares as 0 under late binding, so it gets
            ' written; an existing 1 is left untouched.
            If regKey.GetValue("Send Pictures With Document") <> 1 Then
                regKey.SetValue("Send Pictures With Document", 1)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Removes the value set by MakeSureOfficeSendPictures. It opens the Mail key directly and
    ''' creates nothing, so a missing key path leaves regKey Nothing and the method ends without
    ''' action.
    ''' </summary>
    Public Sub Clear_DeleteRegKeySendPicturesWithDocument(strVersion As String)

        If DebugMode Then WriteToEventLog("START Clear_DeleteRegKeySendPicturesWithDocument " & strVersion, EventLogEntryType.Information)
        Dim regKey As Microsoft.Win32.RegistryKey

        Try
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                regKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\Outlook\Options\Mail\", True)
            Else
                regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\Outlook\Options\Mail\", True)
            End If

        Catch ex As Exception
            If DebugMode Then WriteToEventLog("rk Error WriteFontsToRegistry", EventLogEntryType.Error)
            Exit Sub
        End Try

        Try
            If regKey IsNot Nothing Then
                ' DeleteValue throws when the value is absent; the Catch below turns that into a
                ' debug-only Information entry, so a repeated clear only logs.
                regKey.DeleteValue("Send Pictures With Document")
            End If

        Catch ex As Exception
            If DebugMode Then WriteToEventLog("START Clear_DeleteRegKeySendPicturesWithDocument " & strVersion & ": " & ex.Message, EventLogEntryType.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same pattern as MakeSureOfficeSendPictures one level higher: it ensures
    ''' Outlook\Setup exists under an existing Outlook key and sets
    ''' DisableRoamingSignaturesTemporaryToggle to 1 there.
    ''' </summary>
    Public Sub DisableRoamingSignaturesTemporaryToggle(strVersion As String)

        If DebugMode Then WriteToEventLog("START DisableRoamingSignaturesTemporaryToggle " & strVersion, EventLogEntryType.Information)
        Dim regKey As Microsoft.Win32.RegistryKey

        Try
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                regKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\Outlook\", True)

                If Not regKey Is Nothing Then
                    regKey.CreateSubKey("Setup\")
                    regKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\Outlook\Setup\", True)
                End If
            Else
                regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\Outlook\", True)

                If Not regKey Is Nothing Then
                    regKey.CreateSubKey("Setup\")
                    regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\Outlook\Setup\", True)
                End If
            End If

        Catch ex As Exception
            If DebugMode Then WriteToEventLog("rk Error DisableRoamingSignaturesTemporaryToggle: " & ex.ToString, EventLogEntryType.Error)
            Exit Sub
        End Try

        Try
            ' As with the pictures value, an unopened key or a read failure is silently ignored,
            ' and only a value other than 1 is rewritten.
            If regKey.GetValue("DisableRoamingSignaturesTemporaryToggle") <> 1 Then
                regKey.SetValue("DisableRoamingSignaturesTemporaryToggle", 1)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Counterpart of DisableRoamingSignaturesTemporaryToggle: deletes the value from Outlook\Setup
    ''' without creating any key. An absent key leads to no action, and an absent value leads only
    ''' to a debug log entry.
    ''' </summary>
    Public Sub Clear_DisableRoamingSignaturesTemporaryToggle(strVersion As String)

        If DebugMode Then WriteToEventLog("START Clear_DisableRoamingSignaturesTemporaryToggle " & strVersion, EventLogEntryType.Information)
        Dim regKey As Microsoft.Win32.RegistryKey

        Try
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                regKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\Outlook\Setup\", True)
            Else
                regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\Outlook\Setup\", True)
            End If

        Catch ex As Exception
            If DebugMode Then WriteToEventLog("rk Error Clear_DisableRoamingSignaturesTemporaryToggle", EventLogEntryType.Error)
            Exit Sub
        End Try

        Try
            If regKey IsNot Nothing Then
                regKey.DeleteValue("DisableRoamingSignaturesTemporaryToggle")
            End If

        Catch ex As Exception
            If DebugMode Then WriteToEventLog("START Clear_DeleteRegKeySendPicturesWithDocument " & strVersion & ": " & ex.Message, EventLogEntryType.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the current user in a database and copies the matching row into CurrentUser.
    ''' Returns False when no database file is found, when the connection cannot be created, opened
    ''' or queried, or when no row matches. Returns True once at least one row was read, even if an
    ''' exception stopped field copying partway.
    ''' </summary>
    Public Function GetDatabaseData() As Boolean

        ' With OtherDomain set, a bare account name becomes DOMAIN\name for the lookup; names
        ' already containing a backslash are left as they are.
        If Not String.IsNullOrEmpty(OtherDomain) Then
            If Not CurrentUser.sAMAccountName.Contains("\") Then
                CurrentUser.sAMAccountName = OtherDomain & "\" & CurrentUser.sAMAccountName
            End If
        End If

        If DebugMode Then WriteToEventLog("Use Database/SQL Data for User: " & CurrentUser.sAMAccountName.ToString, EventLogEntryType.Information)

        ' OtherDBPath wins over PathForOpen; the chosen folder feeds both the default Access file
        ' path and the %dbpath% placeholder.
        Dim strDBPath As String = OtherDBPath
        If String.IsNullOrEmpty(strDBPath) Then strDBPath = PathForOpen

        Dim conDBStringConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.IO.Path.Combine(strDBPath, "cylavik.mdb") & ";Persist Security Info=False"

        ' The .accdb file takes precedence over the .mdb one: if both exist, the ACE provider
        ' string replaces the Jet one.
        If System.IO.File.Exists(System.IO.Path.Combine(strDBPath, "cylavik.accdb")) = True Then
            conDBStringConn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & System.IO.Path.Combine(strDBPath, "cylavik.accdb") & ";Persist Security Info=False"
        End If

        Try
            ' With no configured SQL connection, the built-in Access string is used, but only
            ' after confirming that one of the two files exists. Otherwise the configured string
            ' is used and no file check is made.
            If mySettings.INI_SQLConnection = String.Empty Then
                Dim blnDBfound As Boolean = False
                If System.IO.File.Exists(System.IO.Path.Combine(strDBPath, "cylavik.accdb")) = True Then
                    blnDBfound = True
                End If

                If System.IO.File.Exists(System.IO.Path.Combine(strDBPath, "cylavik.mdb")) = True Then
                    blnDBfound = True
                End If

                If blnDBfound = False Then
                    WriteToEventLog("Database not found: " & System.IO.Path.Combine(strDBPath, "cylavik.mdb/.accdb"), EventLogEntryType.Error)
                    Return False
                End If
            Else
                ' Variables are expanded first, then %dbpath% and %sqlpass%. The logged text is
                ' the INI setting, which still holds the %sqlpass% placeholder rather than the
                ' substituted password.
                conDBStringConn = clsReplacements.ReplaceTxTVariable(mySettings.INI_SQLConnection, CurrentUser, mySettings)

                Dim strPassWord As String = PassWordEnCrypt(mySettings.INI_SQLPass)
                conDBStringConn = conDBStringConn.Replace("%dbpath%", strDBPath)
                If DebugMode Then WriteToEventLog("Use SQL Connection String: " & mySettings.INI_SQLConnection, EventLogEntryType.Information)
                conDBStringConn = conDBStringConn.Replace("%sqlpass%", strPassWord)
                If DebugMode Then WriteToEventLog("Password is replaced now with %sqlpass%", EventLogEntryType.Information)
            End If
        Catch ex As Exception
            WriteToEventLog("ERROR GetDatabaseData: " & ex.ToString, EventLogEntryType.Error)
            Return False
        End Try

        ' The ? is a positional OLE DB parameter. The provider ignores the parameter name added
        ' below and binds by order, so exactly one parameter must be added.
        Dim strNewSQLView As String = "Select * from [" & "Users" & "] where [" & "samAccountname" & "]=?"

        If Not String.IsNullOrEmpty(OtherDBTable) Then
            ' Doubling ] keeps a configured table name that contains ] inside the bracketed
            ' identifier.
            strNewSQLView = "Select * from [" & OtherDBTable.Replace("]", "]]") & "] where [" & "samAccountname" & "]=?"
            If DebugMode Then WriteToEventLog("Change DatabaseTable from  User to: " & OtherDBTable, EventLogEntryType.Information)
            If DebugMode Then WriteToEventLog("New SQL: " & strNewSQLView, EventLogEntryType.Information)
        End If

        Dim conCylaVik As OleDb.OleDbConnection = Nothing
        Try
            ' If the connection string is rejected, the error is logged and the function returns
            ' False.
            conCylaVik = New OleDb.OleDbConnection(conDBStringConn)
        Catch ex As Exception
            WriteToEventLog("Connection create error: " & ex.ToString, EventLogEntryType.Error)
            Return False
        End Try

        Dim cmdSqlOleDb As OleDb.OleDbCommand = New OleDb.OleDbCommand(strNewSQLView, conCylaVik)
        ' A Nothing account name is passed as an empty string, so the parameter always carries a
        ' value.
        cmdSqlOleDb.Parameters.AddWithValue("@samAccountname", If(CurrentUser.sAMAccountName, String.Empty))

        Dim dr As OleDb.OleDbDataReader
        Try
            conCylaVik.Open()
        Catch ex As Exception
            WriteToEventLog("Connection open error: " & ex.Message, EventLogEntryType.Error)
            Return False
        End Try

        If DebugMode Then WriteToEventLog("ocon.open!", EventLogEntryType.Information)
        Try
            dr = cmdSqlOleDb.ExecuteReader()
        Catch ex As Exception
            WriteToEventLog("Execute error: " & ex.Message, EventLogEntryType.Error)
            conCylaVik.Close()
            Return False
        End Try

        If DebugMode Then WriteToEventLog("dr.ExecuteReader!", EventLogEntryType.Information)
        ' Counts matching rows. If several rows match, each one overwrites CurrentUser and the
        ' last one wins.
        Dim intValid As Integer = 0
        Try
            With dr
                Do While .Read()

                    intValid = intValid + 1
                    CurrentUser.givenName = auslesen(dr("givenName"))
                    CurrentUser.initials = auslesen(dr("initials"))
                    CurrentUser.sn = auslesen(dr("sn"))
                    CurrentUser.DisplayName = auslesen(dr("displayName"))
                    CurrentUser.Description = auslesen(dr("description"))
                    CurrentUser.PhysicalDeliveryOfficeName = auslesen(dr("PhysicalDeliveryOfficeName"))
                    CurrentUser.TelephoneNumber = auslesen(dr("telephoneNumber"))
                    CurrentUser.otherTelephone = auslesen(dr("otherTelephone"))
                    CurrentUser.Mail = auslesen(dr("mail"))
                    If LowerCaseMail = True Then CurrentUser.Mail = LCase(CurrentUser.Mail)
                    CurrentUser.wWWHomepage = auslesen(dr("wWWHomepage"))
                    CurrentUser.url = auslesen(dr("url"))
                    CurrentUser.streetAdress = auslesen(dr("streetAdress"))
                    CurrentUser.postOfficeBox = auslesen(dr("postOfficeBox"))
                    CurrentUser.l = auslesen(dr("l"))
                    CurrentUser.st = auslesen(dr("st"))
                    CurrentUser.postalCode = auslesen(dr("postalCode"))
                    CurrentUser.CO = auslesen(dr("CO"))
                    CurrentUser.UserPrincipalName = auslesen(dr("UserPrincipalName"))
                    ' The account name is replaced with the stored value, so a DOMAIN\ prefix
                    ' added above gives way to whatever the row holds.
                    CurrentUser.sAMAccountName = auslesen(dr("sAMAccountName"))
                    CurrentUser.logonWorkstations = auslesen(dr("logonWorkstations"))
                    CurrentUser.profilePath = auslesen(dr("profilePath"))
                    CurrentUser.scriptPath = auslesen(dr("scriptPath"))
                    CurrentUser.homeDirectory = auslesen(dr("homeDirectory"))
                    CurrentUser.homeDrive = auslesen(dr("homeDrive"))
                    CurrentUser.homePhone = auslesen(dr("homePhone"))
                    CurrentUser.otherHomePhone = auslesen(dr("otherHomePhone"))
                    CurrentUser.pager = auslesen(dr("pager"))
                    CurrentUser.otherPager = auslesen(dr("otherPager"))
                    CurrentUser.mobile = auslesen(dr("mobile"))

                    CurrentUser.otherMobile = auslesen(dr("otherMobile"))
                    CurrentUser.FacsimileTelephoneNumber = auslesen(dr("facsimileTelephoneNumber"))
                    CurrentUser.otherFacsimileTelephoneNumber = auslesen(dr("otherFacsimileTelephoneNumber"))
                    CurrentUser.ipPhone = auslesen(dr("ipPhone"))
                    CurrentUser.otherIpPhone = auslesen(dr("otherIpPhone"))
                    CurrentUser.info = auslesen(dr("info"))
                    ' The replacement targets the literal four characters \r\n stored in the
                    ' column and turns them into real line breaks. Example: "Line1\r\nLine2"
                    ' splits into {"Line1","Line2"}. ReDim Preserve then fixes the array at ten
                    ' slots (0..9), dropping lines past the tenth and leaving Nothing in slots
                    ' 2..9, which the loop turns into "".
                    CurrentUser.info = CurrentUser.info.Replace("\r\n", Environment.NewLine)
                    CurrentUser.InfoArr = Split(CurrentUser.info, Environment.NewLine)
                    ReDim Preserve CurrentUser.InfoArr(9)
                    For i As Integer = 0 To 9
                        If CurrentUser.InfoArr(i) Is Nothing Then CurrentUser.InfoArr(i) = ""
                    Next
                    CurrentUser.title = auslesen(dr("title"))
                    CurrentUser.department = auslesen(dr("department"))
                    CurrentUser.company = auslesen(dr("company"))
                    CurrentUser.manager = auslesen(dr("manager"))
                    CurrentUser.cn = auslesen(dr("cn"))
                    CurrentUser.DistinguishedName = auslesen(dr("distinguishedName"))

                    ' A DBNull memberof keeps the existing MemberOf list. Otherwise the list is
                    ' rebuilt from the ;-separated text, one entry per part, empty parts included.
                    If dr("memberof") IsNot DBNull.Value Then
                        Dim MemberOfStringArray As String() = Split(dr("memberof").ToString(), ";")
                        CurrentUser.MemberOf.Clear()
                        For I As Integer = 0 To MemberOfStringArray.Length - 1
                            CurrentUser.MemberOf.Add(MemberOfStringArray(I))
                        Next
                    End If

                    ' xData1..xData9 are read without a guard, so a missing column throws to the
                    ' outer Catch and stops copying the rest of the row.
                    For i = 1 To 9
                        CurrentUser.setXData(i) = auslesen(dr("xData" & i.ToString))
                    Next

                    ' Columns 10..15 are optional: the first missing one is set empty and ends
                    ' this range, and the later indices keep whatever they already held. Example:
                    ' a table with only xData10..xData12 fills 10..12, sets 13 to empty and leaves
                    ' 14 and 15 untouched.
                    For i = 10 To 15
                        CurrentUser.setXData(i) = String.Empty
                        Try
                            CurrentUser.setXData(i) = auslesen(dr("xData" & i.ToString))
                        Catch ex As Exception
                            CurrentUser.setXData(i) = String.Empty
                            If DebugMode Then WriteToEventLog("xData 10..15 not in database", EventLogEntryType.Warning)
                            Exit For
                        End Try
                    Next

                    ' The same rule applies to 16..30, logged at Information level instead of
                    ' Warning.
                    For i = 16 To 30
                        CurrentUser.setXData(i) = String.Empty
                        Try
                            CurrentUser.setXData(i) = auslesen(dr("xData" & i.ToString))
                        Catch ex As Exception
                            CurrentUser.setXData(i) = String.Empty
                            If DebugMode Then WriteToEventLog("xData 16..30 not in database", EventLogEntryType.Information)
                            Exit For
                        End Try
                    Next
                Loop

                ' Closing Datareader
                .Close()
                dr = Nothing
            End With
        Catch ex As Exception
            ' A failure while reading is only logged in debug mode. The connection is still closed
            ' below, and intValid decides the result.
            If DebugMode Then WriteToEventLog("Exception: " & ex.ToString, EventLogEntryType.Information)
        End Try
        conCylaVik.Close()
        If DebugMode Then WriteToEventLog("GetDataBase conn.close", EventLogEntryType.Information)
        ' Zero rows is logged as an error whether or not DebugMode is on.
        If intValid = 0 Then
            WriteToEventLog("User not found in Database: " & CurrentUser.sAMAccountName.ToString, EventLogEntryType.Error)
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Turns a database field into text: DBNull, for which VarType is vbNull, becomes an empty
    ''' string, and anything else becomes its ToString result. On Error Resume Next lets a failing
    ''' conversion return without raising.
    ''' </summary>
    Public Function auslesen(ByVal v As Object) As String
        'Umwandeln des Datenbankfeldes in Text
        On Error Resume Next

        If VarType(v) = vbNull Then
            auslesen = ""
        Else
            auslesen = v.ToString
        End If

    End Function

    ''' <summary>
    ''' Returns the sAMAccountName of each member of every directory object whose cn equals
    ''' strGroup. Failures while reading RootDSE exit with Nothing instead of a list. Errors during
    ''' the search return the names gathered so far, and per-member errors skip that member.
    ''' </summary>
    Public Function GetADGroupMembers(strGroup As String) As List(Of String)
        Dim returnGroupMembers As New List(Of String)

        Try

            Dim strRootDSE As String = OtherDomain

            If strRootDSE = "" Then
                Dim objRootDSE As New DirectoryEntry
                If DebugMode = True Then WriteToEventLog("Set RootDSE", EventLogEntryType.Information)
                Try
                    objRootDSE = New DirectoryEntry("LDAP://RootDSE")
                Catch ex As Exception
                    WriteToEventLog("GetGroupMembers - Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [LDAP://rootDSE]: " & Err.Number, EventLogEntryType.Error)
                    ' Exit Function here returns Nothing, not an empty list, so callers get either
                    ' a list or Nothing.
                    Exit Function

                End Try

                Try
                    strRootDSE = objRootDSE.Properties("DefaultNamingContext").Value.ToString
                Catch ex As Exception
                    WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number, EventLogEntryType.Error)
                    Exit Function
                End Try
                objRootDSE.Dispose()
            End If

            Dim r As DirectoryEntry
            ' Unlike the debug traces, this entry and the group entry below are written on every
            ' call.
            r = New DirectoryEntry("LDAP://" & strRootDSE)
            WriteToEventLog("Start: " & r.Path, EventLogEntryType.Information)

            Dim ds As DirectorySearcher
            ' The filter matches any object with that cn, whatever its class. Several hits each
            ' contribute their members, so a name may appear more than once.
            ds = New DirectorySearcher(r, "CN=" & strGroup & "")
            WriteToEventLog("Group: " & strGroup, EventLogEntryType.Information)
            ' Setting PageSize makes FindAll page through the results instead of stopping at the
            ' server's size limit.
            ds.PageSize = 9000
            Dim results As SearchResultCollection
            results = ds.FindAll

            For Each grp As SearchResult In results

                Dim members As ResultPropertyCollection = grp.Properties
                WriteToEventLog("Start LOOP", EventLogEntryType.Information)
                For Each mem As String In members("member")

                    Try
                        If DebugMode = True Then WriteToEventLog("LOOP GetADGroupMembers: " & mem, EventLogEntryType.Information)
                        ' Unescaping first and then escaping every slash leaves each / escaped
                        ' exactly once, since an unescaped / would split the ADsPath. Example:
                        ' CN=A/B,OU=X and CN=A\/B,OU=X both become CN=A\/B,OU=X.
                        mem = mem.Replace("\/", "/")
                        mem = mem.Replace("/", "\/")

                        Dim u As New DirectoryEntry(grp.Path.Replace(CStr(grp.Properties("distinguishedName")(0)), mem))

                        Dim objUsrName As Object
                        objUsrName = u.Properties("sAMAccountName").Value
                        ' Members without a sAMAccountName are skipped.
                        If Not objUsrName Is Nothing Then returnGroupMembers.Add(objUsrName.ToString)

                    Catch ex As Exception
                        WriteToEventLog("Error in GetADGroupMembers: " & mem, EventLogEntryType.Error)
                    End Try

                Next
            Next

        Catch ex As Exception
            WriteToEventLog("Error in GetADGroupMembers 1: " & ex.ToString, EventLogEntryType.Error)
        End Try

        ' The list holds every name collected before any outer error, and is empty when the group
        ' has no resolvable members.
        Return returnGroupMembers

    End Function

End Module
