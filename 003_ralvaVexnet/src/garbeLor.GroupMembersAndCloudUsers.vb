' Looks up group members in a database and loads the current user from a cache or an API.
' GetDBGroupMembers picks a connection string, which is either a local Access file or a configured
' SQL string with placeholders filled in. It queries rows whose memberOf text contains the group,
' then re-checks each row's semicolon-separated list for an exact match and returns the matching
' account names. GetUserFromCacheOrAzure looks in CachedUsers by lowercased UPN and falls back to
' GetCIUserOverApi, caching what it fetches. It then sets the shared CurrentUser. Both functions
' catch their errors: the first returns the list built so far and the second returns False.
Option Compare Text

Imports System.Data.OleDb
Imports System.IO
Imports System.IO.File

Partial Module garbeLor

    #Region "User"


    ''' <summary>
    ''' Missing database, connection creation, open or reader failures all return an empty list. A
    ''' failure while reading rows returns the names collected before it.
    ''' </summary>
    Public Function GetDBGroupMembers(strGroup As String) As List(Of String)
        Dim MyGroupMembers As New List(Of String)
        Try
            If DebugMode = True Then WriteToEventLog("Get GetDBGroupMembers of: " & strGroup, EventLogEntryType.Information)
            ' OtherDBPath takes precedence, and PathForOpen is used only when it is empty.
            Dim DBPath As String = OtherDBPath
            If String.IsNullOrEmpty(DBPath) = True Then DBPath = PathForOpen
            ' Defaults to the Jet provider and cylavik.mdb. If cylavik.accdb exists, it is used
            ' with the ACE provider instead.
            Dim accString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(DBPath, "cylavik.mdb") & ";Persist Security Info=False"
            If Exists(Path.Combine(DBPath, "cylavik.accdb")) = True Then
                accString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Path.Combine(DBPath, "cylavik.accdb") & ";Persist Security Info=False"
            End If

            Try
                ' With no SQL string configured, one of the two Access files must exist. The
                ' .accdb file is already preferred by accString when both are present.
                If mySettings.INI_SQLConnection = String.Empty Then
                    Dim DBFound As Boolean = False
                    If Exists(Path.Combine(DBPath, "cylavik.accdb")) = True Then DBFound = True
                    If Exists(Path.Combine(DBPath, "cylavik.mdb")) = True Then DBFound = True

                    If DBFound = False Then
                        'Not Access - not SQL... So Problem.... Write to EventLog and return
                        WriteToEventLog("Database not found: " & Path.Combine(DBPath, "cylavik.mdb"), EventLogEntryType.Error)
                        Return MyGroupMembers
                    End If
                Else
                    accString = mySettings.INI_SQLConnection

                    ' The INI password goes through PassWordEnCrypt before it replaces %sqlpass%.
                    ' %dbpath% is replaced by the same DBPath used for the Access files.
                    Dim sql_pass As String = PassWordEnCrypt(mySettings.INI_SQLPass)

                    accString = accString.Replace("%dbpath%", DBPath)
                    If DebugMode = True Then WriteToEventLog("Use SQL Connection String: " & mySettings.INI_SQLConnection, EventLogEntryType.Information)

                    accString = accString.Replace("%sqlpass%", sql_pass)
                    If DebugMode = True Then WriteToEventLog("Password is replaced now with %sqlpass%", EventLogEntryType.Information)
                End If
            Catch ex As Exception
                WriteToEventLog("ERROR GetDatabaseData: " & ex.ToString, EventLogEntryType.Error)
                Return MyGroupMembers
            End Try

            Dim sqlCommand As String = "SELECT  * FROM [Users] WHERE [memberOf] Like ?"
            If String.IsNullOrEmpty(OtherDBTable) = False Then
                ' Doubling any closing bracket keeps the name inside one bracketed identifier. For
                ' example, a]b becomes [a]]b].
                sqlCommand = "Select * from [" & OtherDBTable.Replace("]", "]]") & "] WHERE [memberOf] Like ?"

                If DebugMode = True Then WriteToEventLog("Change DatabaseTable from  User to: " & OtherDBTable, EventLogEntryType.Information)
                If DebugMode = True Then WriteToEventLog("New SQL: " & sqlCommand, EventLogEntryType.Information)
            End If

            Dim ocon As System.Data.OleDb.OleDbConnection = Nothing

            Try
                ocon = New System.Data.OleDb.OleDbConnection(accString)
            Catch ex As Exception
                WriteToEventLog("Connection GetDBGroupMembers create error: " & ex.ToString, EventLogEntryType.Error)
                Return MyGroupMembers
            End Try

            Dim ocmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlCommand, ocon)
            ' The % wildcards make this a substring match, so group "Sales" also returns rows that
            ' belong only to "SalesEast"; the exact check below filters those out. OLE DB binds ?
            ' by position, so the parameter name is only a label.
            ocmd.Parameters.AddWithValue("@memberOf", "%" & strGroup & "%")
            Try
                ocon.Open()

            Catch ex As Exception
                WriteToEventLog("Connection GetDBGroupMembers open error: " & ex.Message, EventLogEntryType.Error)
                Return MyGroupMembers
            End Try
            If DebugMode = True Then WriteToEventLog("ocon.open!", EventLogEntryType.Information)

            Dim dr As OleDbDataReader = Nothing
            Try
                dr = ocmd.ExecuteReader
            Catch ex As Exception
                WriteToEventLog("GetDBGroupMembers ExecuteReader error: " & ex.Message, EventLogEntryType.Error)
                ' The connection is closed here because this early return skips the Close further
                ' down.
                ocon.Close()
                Return MyGroupMembers
            End Try
            If DebugMode = True Then WriteToEventLog("dr.ExecuteReader!", EventLogEntryType.Information)

            Dim DBUserCount As Integer = 0
            Try
                With dr
                    Do While .Read

                        DBUserCount = DBUserCount + 1
                        Dim AddDBUser As Boolean = True

                        Dim DBUserMemberOf As New List(Of String)

                        'DB: memberOf auslesen
                        If dr.Item("memberof") IsNot System.DBNull.Value Then
                            ' For example, "Sales;SalesEast" becomes "sales" and "saleseast".
                            ' Entries are not trimmed, so "Sales; HR" yields " hr", which will not
                            ' match "hr".
                            Dim AllMemberOf As String() = Split(dr.Item("memberof").ToString, ";", -1, CompareMethod.Text)
                            For i As Integer = 0 To (AllMemberOf.Length - 1)
                                DBUserMemberOf.Add(AllMemberOf(i).ToLower)
                            Next
                        End If


                        ' Rows where this value comes back empty are skipped by the check below.
                        Dim DBsAMAccountName As String = auslesen(dr.Item("sAMAccountName"))

                        ' Both sides are lowercased, so the list's case-sensitive Contains acts as
                        ' a case-insensitive exact match on one group entry.
                        If DBUserMemberOf.Contains(strGroup.ToLower) = False Then
                            If DebugMode = True Then WriteToEventLog("Set AddDBUser to False while User (" & DBsAMAccountName & ") not contains to Group: " & strGroup, EventLogEntryType.Information)
                            AddDBUser = False
                        End If

                        If String.IsNullOrEmpty(DBsAMAccountName) = True Then
                            If DebugMode = True Then WriteToEventLog("Set AddDBUser to False while DBsAMAccountName Empty", EventLogEntryType.Information)
                            AddDBUser = False
                        End If

                        If AddDBUser = True Then
                            If DebugMode = True Then WriteToEventLog("Add User to GroupMembers: " & DBsAMAccountName, EventLogEntryType.Information)
                            MyGroupMembers.Add(DBsAMAccountName)
                        End If

                    Loop
                    dr.Close()
                    dr = Nothing
                End With
            Catch ex As Exception
                ' Row-read errors are logged only in debug mode. The connection is still closed
                ' and the partial list returned.
                If DebugMode = True Then WriteToEventLog("Exception: " & ex.ToString, EventLogEntryType.Error)
            End Try

            ocon.Close()

            If DebugMode = True Then WriteToEventLog("GetDBGroupMembers conn.close", EventLogEntryType.Information)

            Return MyGroupMembers
        Catch ex As Exception
            WriteToEventLog("GetDBGroupMembers Exception: " & ex.ToString, EventLogEntryType.Error)
            Return MyGroupMembers
        End Try

    End Function

    ''' <summary>
    ''' If the user is already in the cache, return it, otherwise get it from the API and return it
    ''' </summary>
    ''' <param name="sUPN">The UPN of the user to find.</param>
    ''' <returns>
    ''' True = Current User is Loaded /
    ''' False = Current User not Loaded
    ''' </returns>
    Private Function GetUserFromCacheOrAzure(sUPN As String) As Boolean

        If DebugMode = True Then WriteToEventLog("Get User by API...", EventLogEntryType.Information)

        Try
            Dim user As CIUser = Nothing
            ' Lowercasing the key makes UPNs that differ only in case share one cache entry.
            If CachedUsers.ContainsKey(sUPN.ToLower) Then
                If (CachedUsers.TryGetValue(sUPN.ToLower, user)) AndAlso (DebugMode = True) Then WriteToEventLog("User from cache: " & user.sAMAccountName, EventLogEntryType.Information)
            Else
                ' The API result may be Nothing, and that leads to the False return below.
                user = GetCIUserOverApi(sUPN)
            End If
            ' The cache is keyed by the lowercased UPN, the same key used for the lookup above.
            ' The Login fallback below runs only after this point.
            If (user IsNot Nothing) AndAlso (CachedUsers.ContainsKey(sUPN.ToLower) = False) Then
                Dim tempSaveUser As CIUser = user.CloneMS
                CachedUsers.Add(sUPN.ToLower, tempSaveUser)
            End If

            If user IsNot Nothing Then
                If DebugMode = True Then modEventLog.WriteToEventLog("User found...", System.Diagnostics.EventLogEntryType.Information)
                ' An empty sAMAccountName is filled from Login before the user becomes current.
                ' This applies to users from the cache as well as from the API.
                If String.IsNullOrEmpty(user.sAMAccountName) = True Then user.sAMAccountName = user.Login
                ' CurrentUser changes only on success. When this returns False, the previous
                ' CurrentUser stays in place.
                CurrentUser = user
                WriteMemberOfToLog(CurrentUser.MemberOf)
                Return True
            Else
                If DebugMode = True Then modEventLog.WriteToEventLog("User is Nothing...", System.Diagnostics.EventLogEntryType.Information)
                Return False
            End If


        Catch ex As Exception
            ' Errors here go to Log.Error, not the event log, and are reported to the caller only
            ' as False.
            Log.Error("ERROR GetUserFromCacheOrAzure: " & ex.Message)

            Return False
        End Try

    End Function

#End Region

End Module
