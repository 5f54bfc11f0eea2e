' Collects e-mail addresses of the current user's Outlook accounts from the registry, and also
' holds helpers for template lookup, host detection, cloud setup, version download and an API
' check. GetOutlookAccounts picks a registry root by Office version and reads the default profile
' name. It then walks each profile's fixed subkey and each account key under it, reusing one
' RegistryKey variable that CloseRegistryKey closes and clears before each reopen.
' InitCloudHandler fills shared module state, including mySettings, which GetDownloadVersion and
' CheckNewApiAvailable read. Option Compare Text makes = and <> on strings case-insensitive in
' this file.
Option Compare Text

Imports System.Net
Imports System.IO

Partial Module garbeLor

    ''' <summary>
    ''' Returns every "Account Name" that contains "@" and differs from CurrentUser.Mail, across all
    ''' profiles or only the default one. Failures are logged and skipped rather than thrown, so the
    ''' caller gets an empty or partial list instead of an exception.
    ''' </summary>
    Public Function GetOutlookAccounts(MSVersion As modOfficeInstalled.MSOfficeVersion) As List(Of String)
        Dim AccList As New List(Of String)

        Dim i As Integer
        Dim ce As Integer
        Dim x As Integer
        Dim rk As Microsoft.Win32.RegistryKey
        Dim DefProfile As String = String.Empty

        If DebugMode Then WriteToEventLog("GetOutlookAccounts 001", EventLogEntryType.Information)
        ' Versions other than 2013 and 2016 fall through to the Windows Messaging Subsystem
        ' profile root.
        If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
            rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\", False)
        ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
            rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\", False)
        Else
            rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\", False)
        End If

        ' If the key is missing, rk is Nothing, or the value is absent, ToString throws here and
        ' DefProfile stays empty.
        Try
            DefProfile = rk.GetValue("DefaultProfile").ToString

        Catch ex As Exception
            WriteToEventLog("ex Defprofile", EventLogEntryType.Warning)
        End Try

        If DebugMode Then WriteToEventLog("GetOutlookAccounts 002 DefaultProfile: " & DefProfile.ToString, EventLogEntryType.Information)
        Dim Profiles As String() = Nothing
        ' For 2013 and 2016 the profiles live one level deeper, so the key is reopened at
        ' Profiles. The other branch enumerates the key already opened above.
        If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
            Try
                CloseRegistryKey(rk)
                rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\Profiles\", False)
                Profiles = rk.GetSubKeyNames
            Catch ex As Exception
                If DebugMode Then WriteToEventLog("ex Profiles", EventLogEntryType.Information)
            End Try
        ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
            Try
                CloseRegistryKey(rk)
                rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\Profiles\", False)
                Profiles = rk.GetSubKeyNames
            Catch ex As Exception
                If DebugMode Then WriteToEventLog("ex Profiles", EventLogEntryType.Information)
            End Try
        Else
            Try
                Profiles = rk.GetSubKeyNames
            Catch ex As Exception
                If DebugMode Then WriteToEventLog("ex Profiles", EventLogEntryType.Information)
            End Try
        End If
        Try
            If DebugMode Then WriteToEventLog("GetOutlookAccounts 003", EventLogEntryType.Information)
            ' A failed enumeration leaves Profiles as Nothing; the Finally block still closes rk
            ' after this early return.
            If Profiles Is Nothing Then
                WriteToEventLog("Exit WTR2K3 - Profiles is nothing", EventLogEntryType.Information)
                Return AccList
            Else
                For x = 0 To Profiles.Length - 1
                    Try
                        If DebugMode Then WriteToEventLog("GetOutlookAccounts Profiles Count:" & Profiles.Length.ToString, EventLogEntryType.Information)
                        If DebugMode Then WriteToEventLog("GetOutlookAccounts aktuelles Profil:" & Profiles(x), EventLogEntryType.Information)
                        If mySettings.INI_OnlyDefaultProfile Then
                            ' Comparing a String with Nothing treats Nothing as "", so this is
                            ' true only when a default profile name was read. With no default
                            ' name, every profile is processed.
                            If DefProfile <> Nothing Then
                                If Profiles(x).ToLower = DefProfile.ToLower Then
                                Else
                                    Continue For
                                End If
                            Else
                                WriteToEventLog("GetOutlookAccounts Defprofile=NOTHING", EventLogEntryType.Information)
                            End If
                        End If
                        If DebugMode Then WriteToEventLog("GetOutlookAccounts 004", EventLogEntryType.Information)
                        ' Releases the previous handle before rk is reassigned, so no handle leaks
                        ' between profiles.
                        CloseRegistryKey(rk)
                        If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
                            Try
                                ' OpenSubKey returns Nothing when the subkey does not exist, which
                                ' is handled below by skipping the profile.
                                rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\Profiles\" & Profiles(x) & "\9375CFF0413111d3B88A00104B2A6676\", False)
                            Catch ex As Exception
                                If DebugMode Then WriteToEventLog("ex rk", EventLogEntryType.Information)
                            End Try
                        ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
                            Try
                                rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\Profiles\" & Profiles(x) & "\9375CFF0413111d3B88A00104B2A6676\", False)
                            Catch ex As Exception
                                If DebugMode Then WriteToEventLog("ex rk", EventLogEntryType.Information)
                            End Try
                        Else
                            Try
                                rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & Profiles(x) & "\9375CFF0413111d3B88A00104B2A6676\", False)
                            Catch ex As Exception
                                If DebugMode Then WriteToEventLog("ex rk", EventLogEntryType.Information)
                            End Try
                        End If
                        If DebugMode Then WriteToEventLog("GetOutlookAccounts 005 Schreibgeschützt", EventLogEntryType.Information)
                        Dim Accounts As String()
                        ' A profile without the fixed subkey is logged and skipped; the remaining
                        ' profiles are still examined.
                        If Not rk Is Nothing Then
                            Accounts = rk.GetSubKeyNames
                        Else
                            If DebugMode Then WriteToEventLog("Schreibgeschützt... rk=NOTHING " & Profiles(x), EventLogEntryType.Information)
                            WriteToEventLog("Error in Profile... " & Profiles(x), EventLogEntryType.Warning)
                            Continue For
                        End If
                        ' Keeps the read-only handle so it can be closed once the writable one is
                        ' open.
                        Dim rkRead As Microsoft.Win32.RegistryKey = rk
                        ' Reopens the same key with write access; the account keys below are also
                        ' opened writable.
                        If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
                            Try
                                rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\Profiles\" & Profiles(x) & "\9375CFF0413111d3B88A00104B2A6676\", True)
                            Catch ex As Exception
                                If DebugMode Then WriteToEventLog("ex rk", EventLogEntryType.Information)
                            End Try
                        ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
                            Try
                                rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\Profiles\" & Profiles(x) & "\9375CFF0413111d3B88A00104B2A6676\", True)
                            Catch ex As Exception
                                If DebugMode Then WriteToEventLog("ex rk", EventLogEntryType.Information)
                            End Try
                        Else
                            Try
                                rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & Profiles(x) & "\9375CFF0413111d3B88A00104B2A6676\", True)

                            Catch ex As Exception
                                If DebugMode Then WriteToEventLog("ex rk", EventLogEntryType.Information)
                            End Try
                        End If
                        ' If the writable open threw, rk was never reassigned and still is rkRead,
                        ' so closing it would kill the handle still in use. If OpenSubKey returned
                        ' Nothing, rkRead is closed and the check below fires.
                        If rk IsNot rkRead Then rkRead.Close()
                        If DebugMode Then WriteToEventLog("GetOutlookAccounts 005", EventLogEntryType.Information)
                        If Not rk Is Nothing Then
                            Accounts = rk.GetSubKeyNames
                        Else
                            If DebugMode Then WriteToEventLog("rk=NOTHING", EventLogEntryType.Information)
                            ' Unlike the read-only case, a missing writable key ends the whole
                            ' function, returning only accounts gathered from earlier profiles.
                            Return AccList
                        End If
                        If DebugMode Then WriteToEventLog("GetOutlookAccounts 006", EventLogEntryType.Information)
                        ' Continue For inside this loop moves to the next account, not the next
                        ' profile.
                        For ce = 0 To Accounts.Length - 1
                            If DebugMode Then WriteToEventLog("GetOutlookAccounts 007 Key: " & Accounts(ce), EventLogEntryType.Information)
                            Dim sValue As String = ""
                            ' CloseRegistryKey sets rk to Nothing. A failed open below leaves it
                            ' Nothing, so GetValue throws and the account is skipped by the
                            ' handler at the end of this block.
                            CloseRegistryKey(rk)
                            If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
                                Try
                                    rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\Profiles\" & Profiles(x) & "\9375CFF0413111d3B88A00104B2A6676\" & Accounts(ce), True)
                                Catch ex As Exception
                                    If DebugMode Then WriteToEventLog("Exception rk Microsoft.Win32 CU OSK", EventLogEntryType.Information)
                                End Try
                            ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
                                Try
                                    rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\Profiles\" & Profiles(x) & "\9375CFF0413111d3B88A00104B2A6676\" & Accounts(ce), True)
                                Catch ex As Exception
                                    If DebugMode Then WriteToEventLog("Exception rk Microsoft.Win32 CU OSK", EventLogEntryType.Information)
                                End Try
                            Else
                                Try
                                    rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & Profiles(x) & "\9375CFF0413111d3B88A00104B2A6676\" & Accounts(ce), True)
                                Catch ex As Exception
                                    If DebugMode Then WriteToEventLog("Exception rk Microsoft.Win32 CU OSK", EventLogEntryType.Information)
                                End Try
                            End If
                            Dim objValue
                            Try
                                ' objValue is late-bound, so the value may be a String or an array
                                ' such as REG_BINARY bytes.
                                objValue = rk.GetValue("Account Name")
                                If objValue IsNot Nothing Then

                                    If TryCast(objValue, String) Is Nothing Then

                                        sValue = ""
                                        ' Non-string values are turned into text by dropping zero
                                        ' elements and converting the rest to characters. For
                                        ' example, elements 97, 0, 64, 0, 98, 0 give "a@b".
                                        For i = 0 To objValue.GetUpperBound(0)
                                            If objValue(i) <> 0 Then
                                                sValue &= Convert.ToChar(objValue(i))
                                            End If
                                        Next
                                    Else
                                        sValue = objValue
                                    End If
                                Else
                                    WriteToEventLog("AccountName is Nothing: " & Accounts(ce), EventLogEntryType.Warning)
                                    Continue For
                                End If

                            Catch eo As Exception
                                WriteToEventLog("Fehler lesen von AccountName: " & Accounts(ce), EventLogEntryType.Warning)
                                Continue For
                            End Try

                            ' Only values that look like addresses are kept, and the user's own
                            ' mailbox is excluded case-insensitively.
                            If sValue.Contains("@") Then
                                If sValue.ToLower <> CurrentUser.Mail.ToLower Then
                                    AccList.Add(sValue)
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        If DebugMode Then WriteToEventLog("GetOutlookAccounts Ex in Profilescount: " & ex.ToString, EventLogEntryType.Warning)
                    End Try
                Next
            End If
            If DebugMode Then WriteToEventLog("GetOutlookAccounts 016", EventLogEntryType.Information)
            Return AccList
        Catch ex As Exception
            If DebugMode Then WriteToEventLog("GetOutlookAccounts 017 ex: " & ex.ToString, EventLogEntryType.Warning)
            Return AccList
        Finally
            ' Runs after every Return above, so the last opened key is always released.
            CloseRegistryKey(rk)
        End Try
    End Function

    ''' <summary>
    ''' ByRef lets the caller's variable be cleared, so repeated calls are harmless and later "Is
    ''' Nothing" checks see the closed state.
    ''' </summary>
    Private Sub CloseRegistryKey(ByRef rk As Microsoft.Win32.RegistryKey)
        If rk IsNot Nothing Then rk.Close()
        rk = Nothing
    End Sub

    ''' <summary>
    ''' Entries of CreateMultiFilesSpecialList start with a name followed by "|". "Std|x" matches
    ''' "std" but not "St", because the pipe must follow the whole name.
    ''' </summary>
    Private Function IsTemplate(ByVal sTemplate As String) As Boolean
        For i = 0 To CreateMultiFilesSpecialList.Count - 1
            If CreateMultiFilesSpecialList.Item(i).ToLower.StartsWith(sTemplate.ToLower & "|") Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' True when the computer name equals one of three fixed names or starts with one of three
    ''' prefixes, all compared in lower case.
    ''' </summary>
    Public ReadOnly Property IsAzure As Boolean
        Get
            If My.Computer.Name.ToLower = "pc10-dev".ToLower Then Return True
            If My.Computer.Name.ToLower = "pc-devuser".ToLower Then Return True
            If My.Computer.Name.ToLower = "NB-MS-DEVUSER".ToLower Then Return True
            If My.Computer.Name.ToLower.StartsWith("cis-test-0") Then Return True
            If My.Computer.Name.ToLower.StartsWith("cis-web-0") Then Return True
            If My.Computer.Name.ToLower.StartsWith("cis-app-0") Then Return True
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Prepares shared state for producing signatures for OtherUser under a given customer in cloud
    ''' storage. OtherUser must be non-empty, or Substring throws.
    ''' </summary>
    Private Sub InitCloudHandler(sCustomerID As String, sCloudCustomerPath As String, sCloudOutput As String)
        CustomerID = sCustomerID
        CreateSignaturesInAzureForCustomer = sCustomerID
        CurrentUser.sAMAccountName = OtherUser

        OtherPathForOutput = CICloudHandler.GetSignaturesPath(sCloudOutput, sCustomerID, False)
        EnsureDirectoryExist(OtherPathForOutput)
        OtherPathForOutput = System.IO.Path.Combine(OtherPathForOutput, OtherUser.Substring(0, 1).ToLower)
        OtherPathForOutput = System.IO.Path.Combine(OtherPathForOutput, OtherUser)
        EnsureDirectoryExist(OtherPathForOutput)

        ' Writes a marker file into the user's output folder before any other setup runs.
        File.WriteAllText(System.IO.Path.Combine(OtherPathForOutput, "__inprogress.txt"), "GALVENO-Sign")

        Dim sPath As String = CICloudHandler.GetCustomerPath(sCloudCustomerPath, sCustomerID, False)

        ' The settings file and the Disclaimer folder both come from the customer path, not the
        ' output path.
        IniFile = System.IO.Path.Combine(sPath, "replacements2018.xml")

        WriteToEventLog("GALVENO-Sign - Cloud: " & Application.ProductVersion & " USER: " & OtherUser & " ID: " & sCustomerID & " Path: " & sCloudCustomerPath & " Output: " & sCloudOutput, EventLogEntryType.Information)
        PathForOpen = System.IO.Path.Combine(sPath, "Disclaimer")
        ' Settings are loaded before InitMe runs. DebugMode is switched on only afterwards, so any
        ' debug-only logging inside InitMe depends on its earlier value.
        mySettings = clsCylaVikXML.XMLReaderCylaVik(IniFile)

        InitMe()
        DebugMode = True
    End Sub

    ''' <summary>
    ''' Returns the text of the downloaded version file, or an empty string if the file is absent or
    ''' any step throws.
    ''' </summary>
    Private Function GetDownloadVersion(sPath As String) As String
        Try
            EnsureDirectoryExist(sPath)
            Dim VersionFile As String = "Version7.txt"
            Dim Uri As Uri

            Uri = New Uri("https://cloud.example/base/cylavik/" & VersionFile)
            WebClient1.Proxy = WebRequest.GetSystemWebProxy
            Dim PassAPI As String = PassWordEnCrypt(mySettings.INI_CustomerID)
            ' The User-Agent carries the product version and the encrypted customer ID from
            ' mySettings, so settings must be loaded first.
            WebClient1.Headers.Add(HttpRequestHeader.UserAgent, "GALVENO-Sign (GetDownloadVersion) - V: " & Application.ProductVersion & "-" & PassAPI)
            WebClient1.DownloadFileAsync(Uri, System.IO.Path.Combine(sPath, VersionFile))
            ' Pumps the message loop until the asynchronous download finishes, making the call
            ' effectively synchronous without freezing the UI.
            Do
                Application.DoEvents()
            Loop While WebClient1.IsBusy
            Dim sVersion As String = String.Empty

            ' Reads whatever file is on disk after the wait. If the download produced nothing, an
            ' empty string is returned.
            If File.Exists(Path.Combine(sPath, VersionFile)) Then
                sVersion = File.ReadAllText(Path.Combine(sPath, VersionFile))
            End If

            Return sVersion

        Catch ex As Exception
            WriteToEventLog("GALVENO-Sign - GetDownloadVersion: " & ex.Message, EventLogEntryType.Error)
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' An exception from CheckNewUrl counts as false. In that case a notice request carrying the
    ''' encrypted web code and customer ID is sent, and any failure there is only logged.
    ''' </summary>
    Private Function CheckNewApiAvailable() As Boolean
        Dim bRet As Boolean = False
        Try
            bRet = CheckNewUrl()
        Catch ex As Exception

        End Try

        If bRet = False Then
            Try
                Dim webcode As String = PassWordEnCrypt(mySettings.INI_WebCode)
                Dim apicode As String = PassWordEnCrypt(mySettings.INI_CustomerID)

                Dim Request As New WebRequestPage(webcode, apicode)
                Request.GetFile("---InfoAPIException---")

            Catch ex As Exception
                WriteToEventLog("Error in InfoAPIException: " & ex.Message, EventLogEntryType.Error)
            End Try
        End If


        ' The result reflects CheckNewUrl alone; the notice request never changes it.
        Return bRet
    End Function
End Module
