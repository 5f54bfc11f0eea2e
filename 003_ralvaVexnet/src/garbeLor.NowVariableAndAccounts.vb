' Expands @@nowformat(...) date placeholders in HTML text, and checks the current user's mail
' profiles in the registry for an account whose e-mail matches a configured pattern.
' ReplaceNowVariable works only on the string it is given. EMailAccountExist walks from the
' Profiles key to each profile, then to each account subkey. It reuses one RegistryKey variable,
' closing it before every reopen and once more at the end. Option Compare Text makes the = string
' comparisons below case-insensitive, while IndexOf, Contains, StartsWith and EndsWith stay
' case-sensitive.
Option Compare Text

Imports Microsoft.Win32
Imports ralvaVex.net.modEventLog

Partial Module garbeLor

#Region "Module Variables"
#End Region

#Region "Functions"

    ''' <summary>
    ''' Each pass handles the first remaining placeholder and returns once none is left. A token
    ''' that cannot be parsed throws inside the Try, leaves the text unchanged and is found again on
    ''' the next pass, so only the counter ends the loop in that case.
    ''' </summary>
    Private Function ReplaceNowVariable(ByVal newHtml As String) As String
        ' Ersetzt @@nowformat(...) durch das Datum
        Dim i As Integer = 0
        Do
            ' The counter caps the work at 100 passes, so a malformed token such as "@@nowformat("
            ' with no closing parenthesis cannot loop forever.
            If (newHtml.IndexOf("@@nowformat") = -1) Or (i = 100) Then
                Return newHtml
            End If
            i = i + 1
            Try
                Dim strNowFormat As String = "dd.MM.yyyy"

                If newHtml.IndexOf("@@nowformat") > -1 Then
                    ' For "x @@nowformat(yyyy) y", f skips the two @ signs and l reaches the first
                    ' ")" after them, so strString becomes "nowformat(yyyy)" and the inner slice
                    ' gives the format "yyyy".
                    Dim f As Integer = newHtml.IndexOf("@@nowformat") + 2
                    Dim l As Integer = newHtml.IndexOf(")", f) - f + 1
                    Dim strString As String = newHtml.Substring(f, l)
                    f = strString.IndexOf("(") + 1
                    l = strString.IndexOf(")") - f
                    strNowFormat = strString.Substring(f, l)
                    ' Replace swaps every identical copy of the token at once, so each pass
                    ' removes one distinct format.
                    newHtml = newHtml.Replace("@@" & strString, Format(Now, strNowFormat))
                End If
            Catch ex As Exception

            End Try

        Loop

        Return newHtml


    End Function

    ''' <summary>
    ''' Returns True when any scanned account's "email" value matches any configured pattern. A
    ''' match does not stop the scan, so every selected profile is still walked.
    ''' </summary>
    Public Function EMailAccountExist() As Boolean
        Dim rk As RegistryKey
        Dim DefaultProfile As String
        Dim ProfileAccountKeyNames() As String
        Dim AccountName As String
        Dim ip As Integer
        Dim ix As Integer
        Dim wert As Object
        Dim FoundEmail As Boolean = False

        If DebugMode Then WriteToEventLog("EMailAccountExist 001", EventLogEntryType.Information)

        ' OpenSubKey returns Nothing when the key is absent. The GetValue call below then throws,
        ' and the Catch returns False.
        rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\", False)

        Try
            ' A missing DefaultProfile value also makes ToString throw, so both a missing key and
            ' a missing value end the method with False.
            DefaultProfile = rk.GetValue("DefaultProfile").ToString
        Catch ex As Exception
            If DebugMode Then WriteToEventLog("ex Defprofile", EventLogEntryType.Information)
            If rk IsNot Nothing Then rk.Close()
            Return False
        End Try

        If DebugMode Then WriteToEventLog("EMailAccountExist 002", EventLogEntryType.Information)

        ' Anzahl Profiles ermitteln
        Dim ProfilesKeyNames() As String = Nothing
        Try
            ProfilesKeyNames = rk.GetSubKeyNames
        Catch ex As Exception
            If DebugMode Then WriteToEventLog("EMailAccountExist ex Profiles", EventLogEntryType.Information)
        End Try

        If DebugMode Then WriteToEventLog("EMailAccountExist 003", EventLogEntryType.Information)

        For i = 0 To ProfilesKeyNames.Length - 1
            If DebugMode Then WriteToEventLog("EMailAccountExist Profiles Count:" & ProfilesKeyNames.GetUpperBound(0), EventLogEntryType.Information)
            If DebugMode Then WriteToEventLog("EMailAccountExist aktuelles Profil:" & ProfilesKeyNames(i), EventLogEntryType.Information)
            If mySettings.INI_OnlyDefaultProfile Then
                ' Under Option Compare Text an empty string equals Nothing, so an empty
                ' DefaultProfile takes the logging branch and no profile is filtered out.
                If Not DefaultProfile = Nothing Then
                    If Not ProfilesKeyNames(i).ToLower = DefaultProfile.ToLower Then Continue For
                Else
                    WriteToEventLog("EMailAccountExist Defprofile=NOTHING", EventLogEntryType.Information)
                End If
            End If
            If DebugMode Then WriteToEventLog("EMailAccountExist 004", EventLogEntryType.Information)
            Try
                If rk IsNot Nothing Then rk.Close()
                rk = Nothing
                ' Opens the fixed account subkey under the current profile. If a profile lacks it,
                ' rk is Nothing and the check below logs a warning and moves on to the next
                ' profile.
                rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & ProfilesKeyNames(i) & "\9375CFF0413111d3B88A00104B2A6676\", False)
            Catch ex As Exception
                If DebugMode Then WriteToEventLog("ex rk", EventLogEntryType.Information)
            End Try
            If DebugMode Then WriteToEventLog("EMailAccountExist 005 Schreibgeschützt", EventLogEntryType.Information)
            If Not rk Is Nothing Then
                ProfileAccountKeyNames = rk.GetSubKeyNames
            Else
                If DebugMode Then WriteToEventLog("Schreibgeschützt... rk=NOTHING " & ProfilesKeyNames(i), EventLogEntryType.Information)
                WriteToEventLog("Error in Profile... " & ProfilesKeyNames(i), EventLogEntryType.Warning)
                Continue For
            End If

            If DebugMode Then WriteToEventLog("EMailAccountExist 006", EventLogEntryType.Information)

            For ip = 0 To UBound(ProfileAccountKeyNames)
                If DebugMode Then WriteToEventLog("EMailAccountExist 007 Key: " & ProfileAccountKeyNames(ip), EventLogEntryType.Information)
                Try
                    If rk IsNot Nothing Then rk.Close()
                    ' Requests write access to the account key. If the open throws, rk still holds
                    ' the key closed just above, so the read in the loop below fails and its Catch
                    ' skips this account.
                    rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & ProfilesKeyNames(i) & "\9375CFF0413111d3B88A00104B2A6676\" & ProfileAccountKeyNames(ip), True)
                Catch ex As Exception
                    WriteToEventLog("Exception rk Microsoft.Win32 CU OSK", EventLogEntryType.Information)
                End Try

                ' The outer count loop reads the account name, and the inner loop tests the e-mail
                ' against each pattern. Both loops run over the INI_3_DefAccountData count and
                ' index strAccountName with it, so strAccountName needs at least that many
                ' entries.
                For CountAccountsWithEmail = 0 To mySettings.INI_3_DefAccountData.Count - 1
                    Try

                        wert = rk.GetValue("Account Name")
                        If Not wert Is Nothing Then
                            If TypeOf (wert) Is String Then
                                AccountName = wert
                            Else
                                AccountName = ""

                                ' Binary values are turned into text by dropping zero elements.
                                ' For example, the bytes {65,0,66,0} become "AB", which reads
                                ' UTF-16 text that holds only single-byte characters.
                                For ix = 0 To wert.GetUpperBound(0)
                                    If Not wert(ix) = 0 Then
                                        AccountName = AccountName & Convert.ToChar(wert(ix))
                                    End If

                                Next
                            End If
                        Else
                            WriteToEventLog("EMailAccountExist AccountName is Nothing: " & ProfileAccountKeyNames(ip), EventLogEntryType.Warning)
                            ' Exit For leaves only the outer count loop, so an account without a
                            ' name is skipped and the next account key is tried.
                            Exit For
                        End If
                    Catch ex As Exception
                        WriteToEventLog("EMailAccountExist Fehler lesen von AccountName: " & ProfileAccountKeyNames(ip), EventLogEntryType.Warning)
                        Exit For
                    End Try
                    If DebugMode Then WriteToEventLog("mySettings.ini_strAccountName(countAccounts): " & strAccountName(CountAccountsWithEmail), EventLogEntryType.Information)
                    For CountAccounts = 0 To mySettings.INI_3_DefAccountData.Count - 1

                        ' The e-mail is decoded into AccountName the same way, overwriting the
                        ' account name read above.
                        wert = rk.GetValue("email")
                        If Not wert Is Nothing Then
                            If TypeOf (wert) Is String Then
                                AccountName = wert
                            Else
                                AccountName = ""

                                ' A match is attempted whether "email" is stored as binary or as
                                ' a string value.
                                For ix = 0 To wert.GetUpperBound(0)
                                    If Not wert(ix) = 0 Then
                                        AccountName = AccountName & Convert.ToChar(wert(ix))
                                    End If

                                Next
                            End If

                                Dim StringToFind2 As String

                                ' Each pattern first has its text variables expanded by
                                ' ReplaceTxTVariable, is lowered, and has the "$popemail=" marker
                                ' removed.
                                StringToFind2 = clsReplacements.ReplaceTxTVariable(strAccountName(CountAccounts), CurrentUser, mySettings).ToLower

                                If StringToFind2.Contains("$popemail=") Then
                                    StringToFind2 = StringToFind2.Replace("$popemail=", "")
                                End If


                                If StringToFind2.Length > 1 Then
                                    If StringToFind2.StartsWith("*") Then
                                        StringToFind2 = StringToFind2.Substring(1)
                                        If AccountName.ToLower.EndsWith(StringToFind2.ToLower) Then
                                            StringToFind2 = AccountName.ToLower
                                        End If
                                    End If
                                End If
                                If StringToFind2 = AccountName.ToLower Then
                                    FoundEmail = True
                                Else
                                    If DebugMode Then WriteToEventLog("Account: " & StringToFind2 & " / " & AccountName.ToLower & " --- ungleich!", EventLogEntryType.Information)
                                    ' A mismatch on the last pattern jumps past both count loops
                                    ' to the next account key. This also applies when an earlier
                                    ' pattern already matched, but FoundEmail stays True.
                                    If Not CountAccounts = mySettings.INI_3_DefAccountData.Count - 1 Then
                                        Continue For
                                    Else
                                        GoTo NextProfileAccount
                                    End If
                                End If
                        End If

                    Next ' CountAccounts

                Next
' This label sits just before the account-key Next, so the GoTo above continues with the next
' account of the same profile.
NextProfileAccount:
            Next
        Next
        If DebugMode Then WriteToEventLog("EMailAccountExist 016", EventLogEntryType.Information)
        ' Only the last key opened is still open here, because every earlier key was closed before
        ' rk was reassigned.
        If rk IsNot Nothing Then rk.Close()
        Return FoundEmail
    End Function

#End Region


End Module
