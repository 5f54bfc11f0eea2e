' Reads Active Directory attributes as text or raw values, looks up an Exchange server's serial
' number, and writes attributes of the current user. Because Option Compare Text is on, every =
' and <> between strings here ignores case, so "CO" and "co", or "streetAdress" in any casing,
' take the same branch. SetActiveDirectoryData finds the user by CurrentUser.sAMAccountName under
' OtherDomain or the domain's default naming context, then passes each write to SetProperty, which
' commits it at once. Module-level DebugMode controls most logging, and Automode decides whether
' SetProperty reports errors to the event log or in a message box.
Option Compare Text

Imports System.IO
Imports System.IO.Path
Imports System.IO.Directory
Imports System.IO.File
Imports System.Xml.Serialization
Imports ralvaVex.net.CI_Signature
Imports System.DirectoryServices
Imports Microsoft.Win32
Imports Independentsoft.Webdav.Exchange
Imports System.ServiceModel
Imports Independentsoft.Webdav

Partial Module garbeLor

#Region "public Methods"
    ''' <summary>
    ''' DebugLogging
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WriteMemberOfToLog(ByVal memberOfList As Generic.List(Of String))
        ' Joins the entries with "|" and no trailing separator, so {"A","B","C"} gives "A|B|C" and
        ' an empty list gives an empty string. The string is built even when DebugMode is off and
        ' is only logged when it is on.
        Dim s As String = String.Empty
        For i = 0 To memberOfList.Count - 1
            s = s & memberOfList(i)
            If (i < memberOfList.Count - 1) Then
                s = s & "|"
            End If
        Next
        If DebugMode Then
            Call WriteToEventLog("GetGroups Result: " & s, EventLogEntryType.Information)
        End If
    End Sub
    ''' <summary>
    ''' Get SID from ADSearchResult
    ''' </summary>
    ''' <param name="sidBinary">Binary ObjectSID Value</param>
    ''' <returns>String with the SID</returns>
    ''' <remarks></remarks>
    Private Function SIDtoString(sidBinary() As Byte) As String

        Dim sID As String = Nothing

        ' Parses the binary SID from offset 0; ToString gives the S-1-... form. Invalid bytes
        ' throw, which getADValue catches and turns into an empty string.
        Dim objSID As New System.Security.Principal.SecurityIdentifier(sidBinary, 0)

        sID = objSID.ToString

        Return sID

    End Function

    Public Function getADValue(ByVal ADResult As System.DirectoryServices.SearchResult, ByVal VarName As String) As String
        Dim ReturnValue As String = String.Empty
        Try
            ' objectSID is binary, so its first value goes through SIDtoString instead of
            ' ToString. If there is no first value, the indexer throws and the outer Catch returns
            ' an empty string.
            If (VarName.ToLower = "objectSID".ToLower) Then

                Return SIDtoString(ADResult.Properties(VarName)(0))

            ElseIf (ADResult.Properties(VarName).Count = 1) Then
                ReturnValue = ADResult.Properties(VarName)(0).ToString
                ' ToString on a byte array yields its type name, so this text marks a binary
                ' attribute value that needs decoding.
                If (ReturnValue = "System.Byte[]") Then
                    If DebugMode Then
                        WriteToEventLog("SB VARIABLE...  try to check: " & VarName & ": " & ReturnValue, EventLogEntryType.Information)
                    End If

                    Try

                        Dim result = ADResult.Properties(VarName)(0)
                        ' This variable only feeds the debug log, which records "String".
                        Dim type As Type = GetType(String)

                        If DebugMode Then
                            WriteToEventLog(type.Name)
                        End If

                        If (Not TypeOf result Is String) Then
                            ' The UTF-8 decoding becomes the return value. The four decodings
                            ' below are computed even when DebugMode is off and serve only the
                            ' log. If decoding fails, ReturnValue stays "System.Byte[]".
                            ReturnValue = System.Text.Encoding.UTF8.GetString(result)

                            Try
                                Dim strASCII As String = System.Text.Encoding.ASCII.GetString(result)
                                Dim strUNICODE As String = System.Text.Encoding.Unicode.GetString(result)
                                Dim strUTF7 As String = System.Text.Encoding.UTF7.GetString(result)
                                Dim strDef As String = System.Text.Encoding.Default.GetString(result)

                                If DebugMode Then
                                    WriteToEventLog("SB ASCII: " & VarName & ": " & strASCII, EventLogEntryType.Information)
                                End If
                                If DebugMode Then
                                    WriteToEventLog("SB UNICODE: " & VarName & ": " & strUNICODE, EventLogEntryType.Information)
                                End If
                                If DebugMode Then
                                    WriteToEventLog("SB UTF7: " & VarName & ": " & strUTF7, EventLogEntryType.Information)
                                End If
                                If DebugMode Then
                                    WriteToEventLog("SB Default: " & VarName & ": " & strDef, EventLogEntryType.Information)
                                End If

                            Catch ex As Exception
                                If DebugMode Then
                                    WriteToEventLog("eX: " & ex.Message, EventLogEntryType.Information)
                                End If
                            End Try
                        End If
                    Catch ex As Exception
                        ' Logged whatever DebugMode is set to, unlike the other messages here.
                        WriteToEventLog("SB VARIABLE...  ERROR: " & ex.ToString, EventLogEntryType.Information)
                    End Try
                End If

                If DebugMode Then
                    WriteToEventLog(VarName & ": " & ReturnValue, EventLogEntryType.Information)
                End If
                Return ReturnValue

            ElseIf (ADResult.Properties(VarName).Count > 1) Then

                ' Walks from the last index to the first, so the values come out in reverse order:
                ' {"a","b","c"} becomes "c b a " and then "c b a" after TrimEnd.
                For i = ADResult.Properties(VarName).Count - 1 To 0 Step -1
                    ReturnValue &= ADResult.Properties(VarName)(i).ToString & " "
                Next
                If DebugMode Then
                    WriteToEventLog(VarName & ": " & ReturnValue.TrimEnd, EventLogEntryType.Information)
                End If
                Return ReturnValue.TrimEnd
            Else
                ' An attribute with no values gives an empty string, the same as a failure.
                Return String.Empty
            End If
        Catch ex As Exception
            If DebugMode Then
                WriteToEventLog(VarName & ": " & ex.ToString, EventLogEntryType.Error)
            End If
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Unlike getADValue, a single value is returned as the raw object (a byte array stays a byte
    ''' array), and an attribute with no values returns Nothing. An exception returns an empty
    ''' string.
    ''' </summary>
    Public Function getADValuePic(ByVal ADResult As System.DirectoryServices.SearchResult, ByVal VarName As String) As Object
        Dim ReturnValue As Object = String.Empty
        Try
            If (ADResult.Properties(VarName).Count = 1) Then
                ReturnValue = ADResult.Properties(VarName)(0)
                If DebugMode Then
                    WriteToEventLog(VarName & ": getADValuePic", EventLogEntryType.Information)
                End If
                Return ReturnValue

            ElseIf (ADResult.Properties(VarName).Count > 1) Then

                ' ReturnValue starts as an empty String, so &= builds the reversed, space-joined
                ' text that getADValue also produces, and the result is a String.
                For i = ADResult.Properties(VarName).Count - 1 To 0 Step -1
                    ReturnValue &= ADResult.Properties(VarName)(i).ToString & " "
                Next
                If DebugMode Then
                    WriteToEventLog(VarName & ": " & ReturnValue.TrimEnd, EventLogEntryType.Information)
                End If
                Return ReturnValue.TrimEnd
            Else
                Return Nothing
            End If

        Catch ex As Exception
            If DebugMode Then
                WriteToEventLog(VarName & ": " & ex.ToString, EventLogEntryType.Error)
            End If
            Return String.Empty
        End Try

    End Function

#End Region

    Public Function GetExchangeServerVersionbyServername(ByVal Servername As String, ByVal configurationADEntry As DirectoryEntry) As String

        Dim entry As DirectoryEntry = configurationADEntry

        Dim configurationSearcher As New DirectorySearcher
        ' A non-zero PageSize turns on paged searching, so large result sets come back in pages
        ' rather than being cut off.
        configurationSearcher.PageSize = 9000
        configurationSearcher.SearchRoot = entry
        configurationSearcher.Filter = "(&(objectClass=msExchExchangeServer)(name=" & Servername & "))"
        configurationSearcher.SearchScope = SearchScope.Subtree

        Using configurationResults As SearchResultCollection = configurationSearcher.FindAll

        If configurationResults.Count > 0 Then

            For Each configurationResult As SearchResult In configurationResults
                ' Only the first result is used. The first serialNumber value is split on spaces
                ' and its second token is returned, so "A B C" gives "B". A value with no space,
                ' or a missing attribute, throws here, and with no Try that exception reaches the
                ' caller.
                Dim serialNumber As String = configurationResult.Properties("serialNumber")(0).ToString.Split(New Char() {" "c})(1)

                ' Closes the caller's DirectoryEntry only when a server is found. When nothing
                ' matches, it is left open.
                entry.Close()
                Return serialNumber
            Next
        End If
        End Using

        ' No matching server object gives Nothing.
        Return Nothing

    End Function

    Public Sub SetActiveDirectoryData(ByVal PropertyName As String, ByVal PropertyValue As String)
        Dim rootdn As String

        If DebugMode Then
            WriteToEventLog("Set Active Directory Data for User: " & CurrentUser.sAMAccountName.ToString, EventLogEntryType.Information)
        End If

        Dim sharedame = OtherDomain

        If sharedame = "" Then
            If DebugMode Then
                WriteToEventLog("Set RootDSE", EventLogEntryType.Information)
            End If

            Dim myLDAP As DirectoryEntry

            Try
                ' Creating the DirectoryEntry does not contact the server; the bind happens on
                ' first property access, so connection failures usually appear in the next Try.
                myLDAP = New DirectoryEntry("LDAP://RootDSE")
            Catch ex As Exception
                WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [LDAP://rootDSE]: " & Err.Number, EventLogEntryType.Error)
                Exit Sub
            End Try

            Try
                rootdn = myLDAP.Properties("DefaultNamingContext").Value.ToString
            Catch ex As Exception
                WriteToEventLog("Can't connect to Domain-Controller!" & Environment.NewLine & "Description: " & ex.Message & " Error [DefaultNamingContext]: " & Err.Number, EventLogEntryType.Error)
                myLDAP.Dispose()
                Exit Sub
            End Try
            myLDAP.Dispose()
            sharedame = rootdn
        End If

        ' The chosen search base is stored in module-level AdGroup before the user search.
        AdGroup = sharedame

        Dim myADEntry As DirectoryEntry
        Dim myADSearch As DirectorySearcher
        Dim myADResult As SearchResult

        myADEntry = New DirectoryEntry("LDAP://" & sharedame)

        If DebugMode Then
            WriteToEventLog("Dim ADEntry", EventLogEntryType.Information)
        End If

        myADSearch = New DirectorySearcher(myADEntry)

        If DebugMode Then
            WriteToEventLog("Dim ADSearch", EventLogEntryType.Information)
        End If

        ' FindOne returns the first user with this sAMAccountName, or Nothing. When there is no
        ' match, nothing is written and only debug mode logs anything.
        myADSearch.Filter = "(samAccountName=" & CurrentUser.sAMAccountName & ")"

        If DebugMode Then
            WriteToEventLog("SET ADSearch.Filter", EventLogEntryType.Information)
        End If

        myADSearch.SearchScope = SearchScope.Subtree

        If DebugMode Then
            WriteToEventLog("SET ADSearch.SearchsScope", EventLogEntryType.Information)
        End If

        myADResult = myADSearch.FindOne

        If DebugMode Then
            WriteToEventLog("Searchresult / User search!", EventLogEntryType.Information)
        End If

        If Not IsNothing(myADResult) Then

            If DebugMode Then
                WriteToEventLog("User is Found!", EventLogEntryType.Information)
            End If

            ' Binds the found object only to print its sn to the console; this has no effect on
            ' the writes below.
            Using foundEntry As DirectoryEntry = myADResult.GetDirectoryEntry
                Console.WriteLine(foundEntry.Properties("sn").Value)
            End Using


            Dim userDirectoryEntry As New System.DirectoryServices.DirectoryEntry
            ' Writes go through this separate entry, bound by the result's ADsPath and disposed
            ' after the writes.
            userDirectoryEntry.Path = myADResult.Path

            If PropertyName = "CO" Then

                ' For "CO", the value is looked up in langcodecs.txt under PathForOpen, read with
                ' the system default encoding and split on Environment.NewLine.
                If IO.File.Exists(Path.Combine(PathForOpen, "langcodecs.txt")) Then

                    Dim myReader As New StreamReader(Path.Combine(PathForOpen, "langcodecs.txt"), System.Text.Encoding.Default)
                    Dim myData As String = myReader.ReadToEnd()
                    myReader.Close()

                    Dim allLang As String() = Split(myData, Environment.NewLine, -1, CompareMethod.Text)

                    Dim isHit As Boolean = False

                    For i = 0 To allLang.Length - 1
                        ' The first line whose start matches the value, ignoring case, wins. A
                        ' short prefix therefore selects the earliest matching line; an empty
                        ' value matches none. Each line holds co;c;countryCode in that order.
                        If PropertyValue <> "" AndAlso allLang(i).ToLower.StartsWith(PropertyValue.ToLower) Then
                            ' A matching line with fewer than three ";" fields throws
                            ' IndexOutOfRangeException, which is not caught in this method.
                            Dim oneLang As String() = Split(allLang(i), ";", -1, CompareMethod.Text)
                            ' Each SetProperty commits separately, so if a later one fails, the
                            ' earlier attributes stay changed.
                            SetProperty(userDirectoryEntry, "co", oneLang(0))
                            SetProperty(userDirectoryEntry, "c", oneLang(1))
                            SetProperty(userDirectoryEntry, "countryCode", oneLang(2))
                            WriteToEventLog("CO, c, countryCode changed.", EventLogEntryType.Information)
                            isHit = True
                            Exit For
                        End If
                    Next
                    If Not isHit Then
                        WriteToEventLog("CO, c, countryCode was not found in table.", EventLogEntryType.Error)
                    End If
                Else
                    WriteToEventLog("File langcodecs.txt not found.", EventLogEntryType.Error)
                End If

            Else
                ' Any other property name is passed through unchanged, with its value written as a
                ' single string.
                SetProperty(userDirectoryEntry, PropertyName, PropertyValue)
            End If
            If DebugMode Then
                WriteToEventLog("Exit SetActiveDirectoryData.", EventLogEntryType.Information)
            End If
            userDirectoryEntry.Dispose()
        End If
        myADSearch.Dispose()
        myADEntry.Dispose()

    End Sub

    Public Sub SetProperty(ByVal de As DirectoryEntry, ByVal PropertyName As String, ByVal PropertyValue As String)
        Try
            ' Maps the misspelt name, in any casing, to the real streetAddress attribute.
            If (PropertyName = "streetAdress") Then
                PropertyName = "streetAddress"
            End If

            ' ADD MAXLENGTH WORKAROUND - 02.02.2010
            If PropertyName.ToLower = "info" Then
                ' Truncates long info values, so 1500 characters become the first 1000. A Nothing
                ' value with the name info throws on Length and goes to the Catch.
                If PropertyValue.Length > 1000 Then
                    PropertyValue = PropertyValue.Substring(0, 1000)
                End If
            End If
            ' ADD MAXLENGTH WORKAROUND - 02.02.2010 - END

            If PropertyValue IsNot Nothing Then
                ' For an attribute that is already present, a non-empty value replaces only the
                ' first value and leaves any others, and an empty string clears it. For an
                ' attribute that is absent, the value is added, or the attribute is cleared when
                ' the value is empty.
                If (de.Properties.Contains(PropertyName)) Then
                    If PropertyValue <> "" Then
                        de.Properties(PropertyName)(0) = PropertyValue
                    Else
                        de.Properties(PropertyName).Clear()
                    End If
                Else
                    If PropertyValue <> "" Then
                        de.Properties(PropertyName).Clear()
                        de.Properties(PropertyName).Add(PropertyValue)
                    Else
                        de.Properties(PropertyName).Clear()
                    End If
                End If
                ' Writes to the directory immediately, so every call costs one round trip.
                de.CommitChanges()
            End If
        Catch ex As Exception
            ' The error is handled here either way, so the caller never learns that the write
            ' failed. Automode logs it; otherwise a message box blocks until it is closed.
            If Automode Then
                WriteToEventLog("ERROR: SetProperty " & Environment.NewLine & PropertyName & Environment.NewLine & PropertyValue & Environment.NewLine & ex.ToString, EventLogEntryType.Error)
            Else
                MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

End Module
