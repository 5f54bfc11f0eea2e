' Assigns e-mail signature names to the accounts of mail profiles by setting or removing the
' binary values "New Signature" and "Reply-Forward Signature" in the registry. WriteToRegistry2K3
' chooses a registry branch from the Office version. It reads the default profile name, then walks
' each profile's fixed account subkey and every account subkey below it. For each account it
' either writes the FileNamePrefix-derived name to both values, or tests the configured rules held
' in strAccountName, strSignatureName and strSignatureRFName, which share an index with
' mySettings.INI_3_DefAccountData. Each rule that passes writes its names, so the last rule that
' writes decides the stored value. The module fields last_NEW_Signature and last_FR_Signature
' carry the last written names from one account to the next and feed the ---DetectAutomatic---
' marker. Option Compare Text makes every plain = and <> string comparison here case-insensitive.
Option Compare Text

Imports System.Runtime.InteropServices
Imports System.IO
Imports System
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Net
Imports System.Net.Sockets
Imports System.DirectoryServices
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.JsonConvert
Imports System.Reflection
Imports Independentsoft.Webdav.Exchange
Imports System.Data.SqlClient
Imports System.Management
Imports System.Security.AccessControl
Imports Microsoft
Imports Microsoft.Win32
Imports Microsoft.mshtml
Imports Microsoft.Office.Interop
Imports System.Net.Mail


Partial Module garbeLor
    ''' <summary>
    ''' Returns False in four cases: the first key or the profile list can't be opened, a profile's
    ''' account key can't be reopened with the writable flag, or an exception escapes the outer
    ''' block. Otherwise it returns True once the profile loop ends, even if single profiles or
    ''' accounts were skipped after logged errors. MSVersion only picks the registry branch:
    ''' Office2013 maps to the 15.0 folder, Office2016 to 16.0, and any other value to the Windows
    ''' Messaging Subsystem profiles branch.
    ''' </summary>
    Public Function WriteToRegistry2K3(ByVal MSVersion As modOfficeInstalled.MSOfficeVersion) As Boolean
        ' Holds the default profile name. It stays empty when DefaultProfile is missing or can't
        ' be read, and an empty value later switches off the default-profile filter.
        Dim varval As String = String.Empty
        If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 001", EventLogEntryType.Information)
        Dim vsubnames As String()
        Dim OutLookRegistryKey As Microsoft.Win32.RegistryKey
        ' This first key is opened read-only, only to fetch DefaultProfile. When OtherRegistryPath
        ' is set, the path is built below HKEY_USERS with that prefix and CitrixStartKey is not
        ' used. Otherwise CitrixStartKey is put in front of the Software path under the current
        ' user.
        If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
            'Outlook 2013 hat noch ein Unterverzeichnis
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                ' The 2013 and 2016 branches differ only in the version folder, 15.0 versus 16.0;
                ' the same split between HKEY_USERS and the current user repeats at every open
                ' below.
                OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\15.0\Outlook\", False)
            Else
                OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\", False)
            End If
        ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
            'Outlook 2016 hat noch ein Unterverzeichnis
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\16.0\Outlook\", False)
            Else
                OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\", False)
            End If
        Else
            ' For any other version this key already is the profiles container, so it is read for
            ' DefaultProfile and then reused unchanged at the profile-name step; OtherRegistryPath
            ' is never consulted on this path.
            OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\", False)
        End If

        Try
            ' A missing branch ends the call with False before anything is written.
            If OutLookRegistryKey Is Nothing Then
                WriteToRegistry2K3 = False
                Exit Function
            End If
            ' GetValue returns Nothing when DefaultProfile is absent, so ToString throws; the
            ' catch logs a warning and varval keeps its empty start value.
            varval = OutLookRegistryKey.GetValue("DefaultProfile").ToString
        Catch ex As Exception
            modEventLog.WriteToEventLog("ex Defprofile: " & ex.Message, EventLogEntryType.Warning)
        End Try
        If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 002 DefaultProfile: " & varval, EventLogEntryType.Information)
        ' Starts as Nothing, so a failure in any branch below is caught by the check at the start
        ' of the processing block.
        vsubnames = Nothing
        'holt sich alle NAMEN der im Verzeichniss vorhandenen Profile
        If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
            'Outlook 2013 hat noch ein Unterverzeichnis
            Try
                If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                    OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\15.0\Outlook\Profiles\", False)
                Else
                    OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\Profiles\", False)
                End If
                ' A failed open returns Nothing and GetSubKeyNames then throws; the catch only
                ' logs in debug mode and vsubnames stays Nothing.
                vsubnames = OutLookRegistryKey.GetSubKeyNames
            Catch ex As Exception
                If DebugMode Then modEventLog.WriteToEventLog("ex Profiles", EventLogEntryType.Information)
            End Try
        ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
            'Outlook 2016 hat noch ein Unterverzeichnis
            Try
                If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                    OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\16.0\Outlook\Profiles\", False)
                Else
                    OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\Profiles\", False)
                End If
                vsubnames = OutLookRegistryKey.GetSubKeyNames
            Catch ex As Exception
                If DebugMode Then modEventLog.WriteToEventLog("ex Profiles", EventLogEntryType.Information)
            End Try
        Else
            Try
                ' Reuses the key opened for DefaultProfile, which on this path already points at
                ' the profiles container.
                vsubnames = OutLookRegistryKey.GetSubKeyNames
            Catch ex As Exception
                If DebugMode Then modEventLog.WriteToEventLog("ex Profiles", EventLogEntryType.Information)
            End Try
        End If

        '*.Start the process
        Try
            If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 003", EventLogEntryType.Information)
            ' Without profile names there is nothing to process; this is logged even outside debug
            ' mode and returns False.
            If vsubnames Is Nothing Then
                modEventLog.WriteToEventLog("Exit WTR2K3 - Profiles is nothing", EventLogEntryType.Information)
                WriteToRegistry2K3 = False
                Exit Function
            End If
            Dim cnt As Integer
            ' One pass per mail profile. The Try inside keeps an error in one profile from
            ' stopping the others.
            For cnt = 0 To vsubnames.Length - 1
                Try
                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 Profiles Count:" & vsubnames.GetUpperBound(0), EventLogEntryType.Information)
                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 aktuelles Profil:" & vsubnames(cnt), EventLogEntryType.Information)
                    ' With INI_OnlyDefaultProfile set, every profile except the one named by
                    ' DefaultProfile is skipped. In VB a String compared with Nothing treats
                    ' Nothing as an empty string. So when DefaultProfile could not be read, the
                    ' filter is dropped, every profile is processed and that fact is logged.
                    If mySettings.INI_OnlyDefaultProfile Then
                        If varval <> Nothing Then
                            If vsubnames(cnt).ToLower <> varval.ToLower Then
                                Continue For
                            End If
                        Else
                            modEventLog.WriteToEventLog("WTR2K3 Defprofile=NOTHING", EventLogEntryType.Information)
                        End If
                    End If
                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 004", EventLogEntryType.Information)
                    ' One key variable serves every open below, so the previous handle is closed
                    ' before each reopen.
                    If OutLookRegistryKey IsNot Nothing Then OutLookRegistryKey.Close() : OutLookRegistryKey = Nothing

                    ' This first open of the profile's fixed account subkey is read-only; its
                    ' result only shows whether the profile has that subkey.
                    If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
                        'Outlook 2013 hat noch ein Unterverzeichnis
                        Try
                            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                                OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\15.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", False)
                            Else
                                OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", False)
                            End If
                        Catch ex As Exception
                            If DebugMode Then modEventLog.WriteToEventLog("ex rk", EventLogEntryType.Information)
                        End Try
                    ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
                        'Outlook 2016 hat noch ein Unterverzeichnis
                        Try
                            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                                OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\16.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", False)
                            Else
                                OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", False)
                            End If
                        Catch ex As Exception
                            If DebugMode Then modEventLog.WriteToEventLog("ex rk", EventLogEntryType.Information)
                        End Try
                    Else
                        Try
                            OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", False)
                        Catch ex As Exception
                            If DebugMode Then modEventLog.WriteToEventLog("ex rk", EventLogEntryType.Information)
                        End Try
                    End If
                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 005 Schreibgeschützt", EventLogEntryType.Information)
                    Dim subnames As String()
                    ' A profile without the subkey is logged as a warning and skipped. A failed
                    ' writable open further down ends the whole function instead.
                    If OutLookRegistryKey IsNot Nothing Then
                        subnames = OutLookRegistryKey.GetSubKeyNames
                    Else
                        If DebugMode Then modEventLog.WriteToEventLog("Schreibgeschützt... rk=NOTHING " & vsubnames(cnt), EventLogEntryType.Information)
                        modEventLog.WriteToEventLog("Error in Profile... " & vsubnames(cnt), EventLogEntryType.Warning)
                        Continue For
                    End If

                    ' The same subkey is reopened with the writable flag set; its subkey names are
                    ' read again from this handle before the accounts are visited.
                    If OutLookRegistryKey IsNot Nothing Then OutLookRegistryKey.Close() : OutLookRegistryKey = Nothing
                    If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
                        'Outlook 2013 hat noch ein Unterverzeichnis
                        Try
                            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                                OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\15.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", True)
                            Else
                                OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", True)
                            End If
                        Catch ex As Exception
                            If DebugMode Then modEventLog.WriteToEventLog("ex rk", EventLogEntryType.Information)
                        End Try
                    ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
                        'Outlook 2016 hat noch ein Unterverzeichnis
                        Try
                            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                                OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\16.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", True)
                            Else
                                OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", True)
                            End If
                        Catch ex As Exception
                            If DebugMode Then modEventLog.WriteToEventLog("ex rk", EventLogEntryType.Information)
                        End Try
                    Else
                        Try
                            OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\", True)
                        Catch ex As Exception
                            If DebugMode Then modEventLog.WriteToEventLog("ex rk", EventLogEntryType.Information)
                        End Try
                    End If

                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 005", EventLogEntryType.Information)

                    'einlesen in subnames'
                    If OutLookRegistryKey IsNot Nothing Then
                        subnames = OutLookRegistryKey.GetSubKeyNames
                    Else
                        If DebugMode Then modEventLog.WriteToEventLog("rk=NOTHING", EventLogEntryType.Information)
                        WriteToRegistry2K3 = False
                        Exit Function
                    End If

                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 006", EventLogEntryType.Information)
                    ' Both names start as FileNamePrefix with each "/" turned into "-"; for
                    ' example "Sales/EU" becomes "Sales-EU". They are declared outside the account
                    ' loop, so a name set by a rule for one account is the starting value for the
                    ' next account in the same profile.
                    Dim NewPrefix = FileNamePrefix.Replace("/", "-")
                    Dim FRPrefix = FileNamePrefix.Replace("/", "-")
                    Dim j As Integer
                    ' One pass per account subkey. UBound of an empty array is -1, so a profile
                    ' without accounts skips the loop.
                    For j = 0 To UBound(subnames)

                        If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 007 Key: " & subnames(j), EventLogEntryType.Information)
                        'alle subnames dieser Version eben abklappern
                        Dim myProperty As String = ""
                        ' Each account subkey is opened writable because its signature values are
                        ' set or deleted below. When the open fails the variable stays Nothing,
                        ' and the first GetValue on it throws.
                        If OutLookRegistryKey IsNot Nothing Then OutLookRegistryKey.Close() : OutLookRegistryKey = Nothing
                        If MSVersion = modOfficeInstalled.MSOfficeVersion.Office2013 Then
                            'Outlook 2013 hat noch ein Unterverzeichnis
                            Try
                                If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                                    OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\15.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\" & subnames(j), True)
                                Else
                                    OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\15.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\" & subnames(j), True)
                                End If
                            Catch ex As Exception
                                If DebugMode Then modEventLog.WriteToEventLog("Exception rk Microsoft.Win32 CU OSK", EventLogEntryType.Information)
                            End Try
                        ElseIf MSVersion = modOfficeInstalled.MSOfficeVersion.Office2016 Then
                            'Outlook 2016 hat noch ein Unterverzeichnis
                            Try
                                If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                                    OutLookRegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\16.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\" & subnames(j), True)
                                Else
                                    OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\16.0\Outlook\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\" & subnames(j), True)
                                End If
                            Catch ex As Exception
                                If DebugMode Then modEventLog.WriteToEventLog("Exception rk Microsoft.Win32 CU OSK", EventLogEntryType.Information)
                            End Try
                        Else
                            Try
                                OutLookRegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & vsubnames(cnt) & "\9375CFF0413111d3B88A00104B2A6676\" & subnames(j), True)
                            Catch ex As Exception
                                If DebugMode Then modEventLog.WriteToEventLog("Exception rk Microsoft.Win32 CU OSK", EventLogEntryType.Information)
                            End Try
                        End If

                        If DebugMode Then
                            ' Debug mode dumps every configured account entry before the rules
                            ' run, which shows the rule list that the indexes xx and yy refer to.
                            For cc = 0 To mySettings.INI_3_DefAccountData.Count - 1
                                modEventLog.WriteToEventLog("Accountinfo: " & mySettings.INI_3_DefAccountData(cc), EventLogEntryType.Information)
                            Next
                        End If
                        Dim accountnumber As Integer = 1
                        ' Without INI_Allacounts each configured rule is tested against this
                        ' account. With it, the Else branch near the end writes the current
                        ' NewPrefix to both values of every account.
                        If Not mySettings.INI_Allacounts Then
                            ' Stays True unless a plain account-name rule is tried. While it is
                            ' True, successful writes also update last_NEW_Signature and
                            ' last_FR_Signature. It is declared inside the account loop, so it
                            ' starts as True again for each account.
                            Dim accountsfound As Boolean = True
                            ' Rules are walked in configuration order; a rule that passes its test
                            ' falls through to the shared write at the end of the loop body.
                            For xx = 0 To mySettings.INI_3_DefAccountData.Count - 1
                                accountnumber = accountnumber + 1
                                Try
                                    ' Account Name is reread for every rule and may be a string or
                                    ' a binary value. For a binary value each non-zero element is
                                    ' appended as one character, so UTF-16 bytes 65,0,66,0,0,0
                                    ' give "AB".
                                    Dim valueObj As Object = OutLookRegistryKey.GetValue("Account Name")
                                    If Not valueObj Is Nothing Then
                                        If TypeOf valueObj Is String Then
                                            myProperty = valueObj
                                        Else
                                            myProperty = ""
                                            For xxx = 0 To valueObj.GetUpperBound(0)
                                                If valueObj(xxx) <> 0 Then myProperty = myProperty & Convert.ToChar(valueObj(xxx))
                                            Next
                                        End If
                                        'schoen das wir es haben, aber es ist bloss EIN Byte pro Zeichen
                                    Else
                                        ' An account without this value keeps its signatures: Exit
                                        ' For leaves the rule loop and no write follows.
                                        modEventLog.WriteToEventLog("AccountName is Nothing: " & subnames(j), EventLogEntryType.Warning)
                                        Exit For
                                    End If
                                Catch
                                    ' Any read error, including GetValue on a Nothing key after a
                                    ' failed open, also leaves the account unchanged.
                                    modEventLog.WriteToEventLog("Fehler lesen von AccountName: " & subnames(j), EventLogEntryType.Warning)
                                    Exit For
                                End Try
                                If DebugMode Then modEventLog.WriteToEventLog("INI_strAccountName(" & xx & "): " & strAccountName(xx), EventLogEntryType.Information)
                                ' The rule kind is chosen by the start of the lowercased account
                                ' name. "*" applies to every account, and "$" forms test the
                                ' machine or CurrentUser's directory attributes. "$popemail="
                                ' tests the account's email value, and any other text is matched
                                ' against Account Name.
                                If strAccountName(xx) = "" Then
                                    'kein welterer Account, also vorzeitig Abbruch!
                                    Exit For
                                ElseIf strAccountName(xx) = "*" Then
                                    'Allgemein
                                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                    ' A "*" rule passes for every account; both configured names
                                    ' go through ReplaceTxTVariable before the shared write.
                                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                ElseIf strAccountName(xx).ToLower.StartsWith("$auto_create=") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 auto_create start", EventLogEntryType.Information)
                                    ' The three auto-create spellings behave alike. With entries
                                    ' in AutoCreateGroupList, "|*" in both names becomes "|" plus
                                    ' the last group, so "Groups|*" with last group "Sales" gives
                                    ' "Groups|Sales". The shared write later cuts that to "Sales".
                                    ' With an empty list the names from earlier rules are kept and
                                    ' still written.
                                    If AutoCreateGroupList.Count > 0 Then
                                        Dim fv As String = strSignatureName(xx).Replace("|*", "|" & AutoCreateGroupList(AutoCreateGroupList.Count - 1))
                                        Dim fr As String = strSignatureRFName(xx).Replace("|*", "|" & AutoCreateGroupList(AutoCreateGroupList.Count - 1))
                                        NewPrefix = fv
                                        FRPrefix = fr
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$auto-create=") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 auto-create start", EventLogEntryType.Information)
                                    If AutoCreateGroupList.Count > 0 Then
                                        Dim fv As String = strSignatureName(xx).Replace("|*", "|" & AutoCreateGroupList(AutoCreateGroupList.Count - 1))
                                        Dim fr As String = strSignatureRFName(xx).Replace("|*", "|" & AutoCreateGroupList(AutoCreateGroupList.Count - 1))
                                        NewPrefix = fv
                                        FRPrefix = fr
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$autocreate=") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 autocreate start", EventLogEntryType.Information)
                                    If AutoCreateGroupList.Count > 0 Then
                                        Dim fv As String = strSignatureName(xx).Replace("|*", "|" & AutoCreateGroupList(AutoCreateGroupList.Count - 1))
                                        Dim fr As String = strSignatureRFName(xx).Replace("|*", "|" & AutoCreateGroupList(AutoCreateGroupList.Count - 1))
                                        NewPrefix = fv
                                        FRPrefix = fr
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$fileexist=") Then
                                    ' Mid is 1-based and "$fileexist=" has 11 characters, so
                                    ' position 12 starts the path. The path is lowercased and
                                    ' passed through ClearPathVariables, and a missing file skips
                                    ' the write for this rule only.
                                    Dim vf As String = Mid(strAccountName(xx).ToLower, 12)
                                    vf = ClearPathVariables(vf)
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 fileexist start: " & vf, EventLogEntryType.Information)
                                    If File.Exists(vf) Then
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    Else
                                        'sonst nicht setzen
                                        Continue For
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$ip=") Then
                                    ' Position 5 follows the four characters of "$ip="; the
                                    ' pattern is lowercased along with the rest of the name.
                                    Dim vip As String = Mid(strAccountName(xx).ToLower, 5)
                                    If DebugMode Then modEventLog.WriteToEventLog("$ip= to find in FillUserSignatures: " & vip, EventLogEntryType.Information)
                                    ' Every address of the local host name is resolved through
                                    ' DNS. A failed lookup throws out of the rule loop to the
                                    ' per-profile handler, which drops the remaining accounts of
                                    ' this profile.
                                    Dim fp As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName)
                                    Dim ipfound As Boolean = False
                                    For Each ipitem As IPAddress In fp.AddressList
                                        ' Only IPv4 entries are tested; the others are logged as
                                        ' ignored.
                                        If ipitem.AddressFamily = AddressFamily.InterNetwork Then
                                            Dim ips As String = ipitem.ToString
                                            If DebugMode Then modEventLog.WriteToEventLog("$ip check: " & ipitem.ToString, EventLogEntryType.Information)
                                            ' The pattern needs a "*": "*x*" is a contains match,
                                            ' "*x" an ends-with match and "x*" a starts-with
                                            ' match, and every "*" is removed before comparing. A
                                            ' pattern without "*" must equal the address.
                                            ' Example: "10.1.*" matches 10.1.4.20.
                                            If vip.StartsWith("*") And vip.EndsWith("*") Then
                                                If ips.ToLower.IndexOf(vip.ToLower.Replace("*", "")) > -1 Then
                                                    ipfound = True
                                                    Exit For
                                                End If

                                            ElseIf vip.StartsWith("*") Then
                                                ' With "*.20", any address ending in ".20" passes.
                                                If ips.ToLower.EndsWith(vip.ToLower.Replace("*", "")) Then
                                                    ipfound = True
                                                    Exit For
                                                End If

                                            ElseIf vip.EndsWith("*") Then
                                                If ips.ToLower.StartsWith(vip.ToLower.Replace("*", "")) Then
                                                    ipfound = True
                                                    Exit For
                                                End If
                                            ElseIf ips.ToLower = vip Then
                                                ipfound = True
                                                Exit For
                                            End If
                                        Else
                                            If DebugMode Then modEventLog.WriteToEventLog(String.Format("ip {0} ignored ", ipitem.ToString), EventLogEntryType.Information)
                                        End If
                                    Next
                                    ' When no IPv4 address matches, the write is skipped for this
                                    ' rule. Continue For here targets the rule loop, since the
                                    ' address loop has already ended.
                                    If ipfound Then
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    Else
                                        'sonst nicht setzen
                                        Continue For
                                    End If

                                ElseIf strAccountName(xx).ToLower.StartsWith("$memberof=") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 Memberof start", EventLogEntryType.Information)
                                    ' Position 11 follows "$memberof=". The lowercased group name
                                    ' goes to FoundUserInGroup with CurrentUser and mySettings,
                                    ' and the write happens only when it reports membership.
                                    Dim groupName As String = Mid(strAccountName(xx).ToLower, 11)
                                    If clsReplacements.FoundUserInGroup(groupName, CurrentUser, mySettings) Then
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    Else
                                        'sonst nicht setzen
                                        Continue For
                                    End If
                                    'Neu 3.0.7
                                    '$memberof<>
                                ElseIf strAccountName(xx).ToLower.StartsWith("$memberof<>") Then
                                    ' Position 12 follows "$memberof<>". This is the negated test:
                                    ' it writes only when the user is not found in the group.
                                    Dim groupName As String = Mid(strAccountName(xx).ToLower, 12)
                                    If DebugMode Then modEventLog.WriteToEventLog("MemberOf<> to find in FillUserSignatures: " & groupName, EventLogEntryType.Information)
                                    If Not clsReplacements.FoundUserInGroup(groupName, CurrentUser, mySettings) Then
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    Else
                                        'sonst nicht setzen
                                        Continue For
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$user=") Then
                                    ' Position 7 follows "$user=". A value with "@" is compared
                                    ' with CurrentUser.Mail, any other value with sAMAccountName,
                                    ' both ignoring case, and a mismatch skips the write.
                                    Dim vus As String = Mid(strAccountName(xx).ToLower, 7)
                                    If DebugMode Then modEventLog.WriteToEventLog("$user= to find in FillUserSignatures: " & vus, EventLogEntryType.Information)
                                    If vus.Contains("@") Then
                                        'derzeit gibts keinen translation service
                                        'Mail auswerten
                                        If DebugMode Then modEventLog.WriteToEventLog("$user= to find in E-Mail: " & vus, EventLogEntryType.Information)
                                        If CurrentUser.Mail.ToLower <> vus.ToLower Then
                                            Continue For
                                        End If
                                    Else
                                        If CurrentUser.sAMAccountName.ToLower <> vus.ToLower Then
                                            Continue For
                                        End If
                                    End If
                                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    'Neu 3.2
                                ElseIf strAccountName(xx).ToLower.StartsWith("$user<>") Then
                                    ' Position 8 follows "$user<>". The same two comparisons are
                                    ' inverted, so the named user is skipped and everyone else
                                    ' gets the write.
                                    Dim vus As String = Mid(strAccountName(xx).ToLower, 8)
                                    If DebugMode Then modEventLog.WriteToEventLog("$user<> to find in FillUserSignatures: " & vus, EventLogEntryType.Information)
                                    If vus.Contains("@") Then
                                        'derzeit gibts keinen translation service
                                        'Mail auswerten
                                        If DebugMode Then modEventLog.WriteToEventLog("$user<> to find in E-Mail: " & vus, EventLogEntryType.Information)
                                        If CurrentUser.Mail.ToLower = vus.ToLower Then
                                            Continue For
                                        End If
                                    Else
                                        If CurrentUser.sAMAccountName.ToLower = vus.ToLower Then
                                            Continue For
                                        End If
                                    End If
                                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    'Neu 4.3
                                ElseIf strAccountName(xx).ToLower.StartsWith("$company=") Then
                                    ' Positions 10 and 11 follow "$company=" and "$company<>".
                                    ' These are equal and not-equal tests against
                                    ' CurrentUser.company, ignoring case.
                                    Dim vus As String = Mid(strAccountName(xx).ToLower, 10)
                                    If DebugMode Then modEventLog.WriteToEventLog("$company= to find in FillUserSignatures: " & vus, EventLogEntryType.Information)
                                    If CurrentUser.company.ToLower <> vus.ToLower Then
                                        Continue For
                                    End If
                                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                ElseIf strAccountName(xx).ToLower.StartsWith("$company<>") Then
                                    Dim vus As String = Mid(strAccountName(xx).ToLower, 11)
                                    If DebugMode Then modEventLog.WriteToEventLog("$company<> to find in FillUserSignatures: " & vus, EventLogEntryType.Information)
                                    If CurrentUser.company.ToLower = vus.ToLower Then
                                        Continue For
                                    End If
                                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    'Neu 4.3
                                ElseIf strAccountName(xx).ToLower.StartsWith("$department=") Then
                                    ' Same pattern for department: position 13 after
                                    ' "$department=" and 14 after "$department<>".
                                    Dim vus As String = Mid(strAccountName(xx).ToLower, 13)
                                    If DebugMode Then modEventLog.WriteToEventLog("$department= to find in FillUserSignatures: " & vus, EventLogEntryType.Information)
                                    If CurrentUser.department.ToLower <> vus.ToLower Then
                                        Continue For
                                    End If
                                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                ElseIf strAccountName(xx).ToLower.StartsWith("$department<>") Then
                                    Dim vus As String = Mid(strAccountName(xx).ToLower, 14)
                                    If DebugMode Then modEventLog.WriteToEventLog("$department<> to find in FillUserSignatures: " & vus, EventLogEntryType.Information)
                                    If CurrentUser.department.ToLower = vus.ToLower Then
                                        Continue For
                                    End If
                                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    'Neu 4.3
                                ElseIf strAccountName(xx).ToLower.StartsWith("$office=") Then
                                    ' Same pattern for PhysicalDeliveryOfficeName: position 9
                                    ' after "$office=" and 10 after "$office<>".
                                    Dim vus As String = Mid(strAccountName(xx).ToLower, 9)
                                    If DebugMode Then modEventLog.WriteToEventLog("$office= to find in FillUserSignatures: " & vus, EventLogEntryType.Information)
                                    If CurrentUser.PhysicalDeliveryOfficeName.ToLower <> vus.ToLower Then
                                        Continue For
                                    End If
                                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                ElseIf strAccountName(xx).ToLower.StartsWith("$office<>") Then
                                    Dim vus As String = Mid(strAccountName(xx).ToLower, 10)
                                    If DebugMode Then modEventLog.WriteToEventLog("$office<> to find in FillUserSignatures: " & vus, EventLogEntryType.Information)
                                    If CurrentUser.PhysicalDeliveryOfficeName.ToLower = vus.ToLower Then
                                        Continue For
                                    End If
                                    NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                    FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                ElseIf strAccountName(xx).ToLower.StartsWith("$oub<>") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUb<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                                    ' Position 7 follows "$oub<>". Only the first OU component of
                                    ' the distinguished name is compared: the loop stops at the
                                    ' first part starting with "ou=", match or not. For
                                    ' "CN=user1,OU=Sales,OU=Staff,DC=corp" only "sales" counts,
                                    ' and a match skips the write.
                                    Dim vub As String = Mid(strAccountName(xx).ToLower, 7)
                                    Dim vou As String() = Split(CurrentUser.DistinguishedName, ",")
                                    Dim ouFound As Boolean = False
                                    For o = 0 To vou.Length - 1
                                        If vou(o).ToLower.StartsWith("ou=") Then
                                            If vou(o).ToLower.Replace("ou=", "") = vub.ToLower Then
                                                ouFound = True
                                            End If
                                            Exit For
                                        End If
                                    Next
                                    If ouFound Then
                                        Continue For
                                    Else
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$ouc<>") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUc<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                                    ' $ouc<> compares every OU component. For the DN above, both
                                    ' "sales" and "staff" lead to a skip.
                                    Dim vub As String = Mid(strAccountName(xx).ToLower, 7)
                                    Dim vou As String() = Split(CurrentUser.DistinguishedName, ",")
                                    Dim ouFound As Boolean = False
                                    For o = 0 To vou.Length - 1
                                        If vou(o).ToLower.StartsWith("ou=") Then
                                            If vou(o).ToLower.Replace("ou=", "") = vub.ToLower Then
                                                ouFound = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If ouFound Then
                                        Continue For
                                    Else
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$oue<>") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUe<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                                    Dim vub As String = Mid(strAccountName(xx).ToLower, 7)
                                    ' $oue<> takes the DN from its first ",ou=" onward, dropping
                                    ' the comma. "CN=user1,OU=Sales,OU=Staff,DC=corp" gives
                                    ' "ou=sales,ou=staff,dc=corp", which must equal the value in
                                    ' full. With no ",ou=", IndexOf gives -1 and Substring(0)
                                    ' keeps the whole lowercased DN.
                                    Dim vou As String = CurrentUser.DistinguishedName.ToLower.Substring(CurrentUser.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
                                    Dim ouFound As Boolean = False
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUe compare with: " & vou.ToLower, EventLogEntryType.Information)
                                    If vou.ToLower = vub.ToLower Then
                                        If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUe match: " & vub & " --- " & vou.ToLower, EventLogEntryType.Information)
                                        ouFound = True
                                    End If
                                    If ouFound Then
                                        Continue For
                                    Else
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$oux<>") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUx<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                                    ' $oux<> is a plain substring test on the whole DN, so the
                                    ' value may span several components, such as
                                    ' "ou=staff,dc=corp".
                                    Dim vub As String = Mid(strAccountName(xx).ToLower, 7)
                                    Dim vou As String = CurrentUser.DistinguishedName
                                    Dim ouFound As Boolean = False
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUx inside: " & vou.ToLower, EventLogEntryType.Information)
                                    If vou.ToLower.Contains(vub.ToLower) Then
                                        If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUx contains: " & vub & " --- " & vou.ToLower, EventLogEntryType.Information)
                                        ouFound = True
                                    End If
                                    If ouFound Then
                                        Continue For
                                    Else
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$oub=") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUb: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                                    ' The "=" forms of the OU tests mirror the "<>" forms above
                                    ' but write only on a match. Position 6 follows the five
                                    ' characters of "$oub=", "$ouc=", "$oue=" and "$oux=". As with
                                    ' $oub<>, only the first OU component is compared here.
                                    Dim vub As String = Mid(strAccountName(xx).ToLower, 6)
                                    Dim vou As String() = Split(CurrentUser.DistinguishedName, ",")
                                    Dim ouFound As Boolean = False
                                    For o = 0 To vou.Length - 1
                                        If vou(o).ToLower.StartsWith("ou=") Then
                                            If vou(o).ToLower.Replace("ou=", "") = vub.ToLower Then
                                                ouFound = True
                                            End If
                                            Exit For
                                        End If
                                    Next
                                    If Not ouFound Then
                                        Continue For
                                    Else
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$ouc=") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUc: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                                    ' Any OU component may match, as in $ouc<>.
                                    Dim vub As String = Mid(strAccountName(xx).ToLower, 6)
                                    Dim vou As String() = Split(CurrentUser.DistinguishedName, ",")
                                    Dim ouFound As Boolean = False
                                    For o = 0 To vou.Length - 1
                                        If vou(o).ToLower.StartsWith("ou=") Then
                                            If vou(o).ToLower.Replace("ou=", "") = vub.ToLower Then
                                                ouFound = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If Not ouFound Then
                                        Continue For
                                    Else
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$oue=") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUe: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                                    Dim vub As String = Mid(strAccountName(xx).ToLower, 6)
                                    ' Full comparison from the first ",ou=" onward, as in $oue<>.
                                    Dim vou As String = CurrentUser.DistinguishedName.ToLower.Substring(CurrentUser.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
                                    Dim ouFound As Boolean = False
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUe compare with: " & vou.ToLower, EventLogEntryType.Information)
                                    If vou.ToLower = vub.ToLower Then
                                        If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUe match: " & vub & " --- " & vou.ToLower, EventLogEntryType.Information)
                                        ouFound = True
                                    End If
                                    If Not ouFound Then
                                        Continue For
                                    Else
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$oux=") Then
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUx: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                                    ' Substring test on the whole DN, as in $oux<>.
                                    Dim vub As String = Mid(strAccountName(xx).ToLower, 6)
                                    Dim vou As String = CurrentUser.DistinguishedName
                                    Dim ouFound As Boolean = False
                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUx inside: " & vou.ToLower, EventLogEntryType.Information)
                                    If vou.ToLower.Contains(vub.ToLower) Then
                                        If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 OUx contains: " & vub & " --- " & vou.ToLower, EventLogEntryType.Information)
                                        ouFound = True
                                    End If
                                    If Not ouFound Then
                                        Continue For
                                    Else
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)
                                    End If
                                ElseIf strAccountName(xx).ToLower.StartsWith("$popemail=") Then
                                    ' $popemail= compares the account's email value, not Account
                                    ' Name, against every configured account name at index yy, not
                                    ' only this rule's. The first name that matches supplies the
                                    ' signature names from its own index yy.
                                    For yy = 0 To mySettings.INI_3_DefAccountData.Count - 1
                                        'wenn myproperty = spezifizierte Adresse, dann würde passen
                                        'zuerst $popemail= entfernen
                                        Dim valueObj As Object = OutLookRegistryKey.GetValue("email")
                                        ' When the email value is missing, nothing in this
                                        ' candidate loop runs, and the names left by earlier rules
                                        ' reach the shared write.
                                        If Not valueObj Is Nothing Then
                                            If TypeOf valueObj Is String Then
                                                myProperty = valueObj
                                                'wenn kein type=string dann IF unten anwenden
                                            Else
                                                myProperty = ""
                                                For mn = 0 To valueObj.GetUpperBound(0)
                                                    If valueObj(mn) <> 0 Then myProperty = myProperty & Convert.ToChar(valueObj(mn))
                                                Next
                                            End If
                                            ' Each candidate goes through ReplaceTxTVariable and
                                            ' is lowercased, and any "$popemail=" marker is
                                            ' removed. Names of other rule kinds are compared as
                                            ' they stand.
                                            Dim testvariable = clsReplacements.ReplaceTxTVariable(strAccountName(yy), CurrentUser, mySettings).ToLower
                                            If testvariable.Contains("$popemail=") Then
                                                testvariable = testvariable.Replace("$popemail=", "")
                                            End If
                                            ' A leading "*" followed by more text means ends-with.
                                            ' For "*suffix", an email ending in "suffix" replaces
                                            ' the candidate so the equality test below succeeds,
                                            ' while a lone "*" is compared literally.
                                            If testvariable.Length > 1 Then
                                                If testvariable.StartsWith("*") Then
                                                    testvariable = testvariable.Substring(1)
                                                    If myProperty.ToLower.EndsWith(testvariable.ToLower) Then
                                                        testvariable = myProperty.ToLower
                                                    End If
                                                End If
                                            End If
                                            If testvariable <> myProperty.ToLower Then
                                                'Mail passt nicht
                                                If DebugMode Then
                                                    modEventLog.WriteToEventLog("Account: " & testvariable & " / " & myProperty.ToLower & " --- ungleich!", EventLogEntryType.Information)
                                                End If
                                                ' Only a failure on the very last candidate jumps to
                                                ' NextSubKey, which skips the shared write for this
                                                ' account; earlier failures move on to the next
                                                ' candidate.
                                                If yy = mySettings.INI_3_DefAccountData.Count - 1 Then
                                                    GoTo NextSubKey
                                                Else
                                                    'sonst weiter zum nächsten AccountName-Eintrag (Schleife wird fortgesetzt)
                                                End If
                                            Else
                                                NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(yy), CurrentUser, mySettings)
                                                FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(yy), CurrentUser, mySettings)
                                                If DebugMode Then
                                                    modEventLog.WriteToEventLog("Account: " & myProperty.ToLower & Environment.NewLine &
                                                                                "NewSignatureToSet: " & strSignatureName(yy) & ": " & NewPrefix & Environment.NewLine &
                                                                                "FRSignatureToSet: " & strSignatureRFName(yy) & ": " & FRPrefix,
                                                                                EventLogEntryType.Information)
                                                End If
                                                ' Exit For leaves only the candidate loop; the
                                                ' shared write below then stores the names just
                                                ' chosen.
                                                Exit For
                                            End If
                                        End If
                                    Next
                                Else
                                    ' Any other text is an account name matched against Account
                                    ' Name. Setting accountsfound to False here stops this and any
                                    ' later rule for the account from updating last_NEW_Signature
                                    ' and last_FR_Signature.
                                    accountsfound = False
                                    ' The variable-replaced name is the default comparand. The
                                    ' wildcard tests below inspect and strip the raw configured
                                    ' name, so placeholders inside a wildcard pattern are not
                                    ' replaced.
                                    Dim testvariable = clsReplacements.ReplaceTxTVariable(strAccountName(xx), CurrentUser, mySettings).ToLower
                                    If testvariable.Length > 1 Then
                                        If strAccountName(xx).StartsWith("*") And strAccountName(xx).EndsWith("*") Then
                                            testvariable = strAccountName(xx).Substring(1, strAccountName(xx).Length - 2)
                                            ' "*x*" is a contains test: "*sales*" passes for the
                                            ' account "eu-sales-team", and testvariable becomes
                                            ' the account name itself so the equality test below
                                            ' succeeds.
                                            If myProperty.ToLower.Contains(testvariable.ToLower) Then testvariable = myProperty.ToLower

                                        ElseIf strAccountName(xx).StartsWith("*") Then
                                            testvariable = strAccountName(xx).Substring(1)
                                            ' "*x" is an ends-with test, with the same replacement
                                            ' on a hit.
                                            If myProperty.ToLower.EndsWith(testvariable.ToLower) Then testvariable = myProperty.ToLower

                                        ElseIf strAccountName(xx).EndsWith("*") Then
                                            'Schritt 1 - suche eigene E-Mail Adresse aus !!!
                                            'mit einem Wildcard=* endend
                                            '"B2B@*" 
                                            testvariable = strAccountName(xx).Substring(0, strAccountName(xx).Length - 1)
                                            ' "x*" is a starts-with test: "sales*" passes for
                                            ' "sales-eu".
                                            If myProperty.ToLower.StartsWith(testvariable.ToLower) Then testvariable = myProperty.ToLower

                                        End If
                                    End If

                                    ' The comparison ignores case. A mismatch on the last rule
                                    ' ends the loop without the shared write, while a mismatch on
                                    ' an earlier rule still reaches the shared write with the
                                    ' names left by earlier rules.
                                    If testvariable <> myProperty.ToLower Then
                                        'Registry passt nicht zur Maske
                                        If xx = mySettings.INI_3_DefAccountData.Count - 1 Then
                                            Exit For
                                        End If
                                    Else
                                        If DebugMode Then
                                            modEventLog.WriteToEventLog("Account: " & testvariable & " / " & myProperty.ToLower & " --- match!", EventLogEntryType.Information)
                                        End If
                                        NewPrefix = clsReplacements.ReplaceTxTVariable(strSignatureName(xx), CurrentUser, mySettings)
                                        FRPrefix = clsReplacements.ReplaceTxTVariable(strSignatureRFName(xx), CurrentUser, mySettings)

                                        'Neu 2022-09-19
                                        If NewPrefix.StartsWith("---DetectAutomatic---") Then
                                            ' When the chosen name starts with
                                            ' ---DetectAutomatic--- and this rule's config entry
                                            ' contains ---detectautomatic---_ plus the user's
                                            ' sAMAccountName in lower case, the marker is replaced
                                            ' in both names by the last names written. The
                                            ' in-memory entry is then rewritten as
                                            ' account;new;reply-forward.
                                            Dim x As String = mySettings.INI_3_DefAccountData(xx)
                                            If mySettings.INI_3_DefAccountData(xx).ToLower.Contains("---DetectAutomatic---_".ToLower & CurrentUser.sAMAccountName.ToLower) Then
                                                NewPrefix = NewPrefix.Replace("---DetectAutomatic---", last_NEW_Signature)
                                                FRPrefix = FRPrefix.Replace("---DetectAutomatic---", last_FR_Signature)
                                                ' For example, account "user1" with resolved names
                                                ' "Std" and "Reply" becomes the entry
                                                ' "user1;Std;Reply".
                                                mySettings.INI_3_DefAccountData(xx) = testvariable & ";" & NewPrefix & ";" & FRPrefix
                                                If DebugMode Then modEventLog.WriteToEventLog("Changed AccountData(" & xx & ") " & x & " TO " & mySettings.INI_3_DefAccountData(xx), EventLogEntryType.Information)
                                            End If
                                        End If
                                        If DebugMode Then
                                            modEventLog.WriteToEventLog("Account: " & myProperty.ToLower & Environment.NewLine &
                                                                        "NewSignatureToSet: " & strSignatureName(xx) & ": " & NewPrefix & Environment.NewLine &
                                                                        "FRSignatureToSet: " & strSignatureRFName(xx) & ": " & FRPrefix,
                                                                        EventLogEntryType.Information)
                                        End If
                                        ' This block repeats the shared write sequence for this
                                        ' rule's names. The names lose their "|" part here, so the
                                        ' shared write that follows stores the same values again.
                                        If NewPrefix = "<nothing>" Then NewPrefix = ""
                                        If FRPrefix = "<nothing>" Then FRPrefix = ""
                                        If NewPrefix <> "" Then
                                            If NewPrefix <> "<default>" Then
                                                ' "Group|Std" keeps only "Std", which gets variables
                                                ' replaced again and loses any remaining "|".
                                                Dim lio As Integer = NewPrefix.LastIndexOf("|")
                                                If lio > -1 Then
                                                    NewPrefix = NewPrefix.Substring(lio + 1)
                                                    NewPrefix = clsReplacements.ReplaceTxTVariable(NewPrefix, CurrentUser, mySettings)
                                                    NewPrefix = NewPrefix.Replace("|", "")
                                                End If

                                                ' FilenameToBinary turns the name into the bytes
                                                ' stored as the binary value.
                                                Dim xf As Byte() = FilenameToBinary(NewPrefix)
                                                Dim strOldValue2 As Object = OutLookRegistryKey.GetValue("New Signature")
                                                Try
                                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 Set value New Signature: " & NewPrefix, EventLogEntryType.Information)
                                                    OutLookRegistryKey.SetValue("New Signature", xf)
                                                    If accountsfound = True Then
                                                        last_NEW_Signature = NewPrefix
                                                    End If
                                                Catch ex As Exception
                                                    modEventLog.WriteToEventLog("Exception Set New Signature", EventLogEntryType.Information)
                                                End Try
                                            End If
                                        Else
                                            Try
                                                If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 008", EventLogEntryType.Information)
                                                ' DeleteValue(name) throws when the value is absent,
                                                ' so removing a missing New Signature ends in the
                                                ' logged catch.
                                                OutLookRegistryKey.DeleteValue("New Signature")
                                            Catch ex As Exception
                                                modEventLog.WriteToEventLog("Exception Delete New Signature", EventLogEntryType.Information)
                                            End Try
                                        End If

                                        If FRPrefix <> "" Then
                                            If FRPrefix <> "<default>" Then
                                                Dim lio As Integer = FRPrefix.LastIndexOf("|")
                                                If lio > -1 Then
                                                    FRPrefix = FRPrefix.Substring(lio + 1)
                                                    FRPrefix = clsReplacements.ReplaceTxTVariable(FRPrefix, CurrentUser, mySettings)
                                                    FRPrefix = FRPrefix.Replace("|", "")
                                                End If

                                                ' Same conversion for the reply/forward name.
                                                Dim sfu As Byte() = FilenameToBinary(FRPrefix)
                                                Dim strOldValue3 As Object = OutLookRegistryKey.GetValue("Reply-Forward Signature")
                                                Try
                                                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 Set value Reply-Forward Signature: " & FRPrefix, EventLogEntryType.Information)
                                                    OutLookRegistryKey.SetValue("Reply-Forward Signature", sfu)

                                                    If accountsfound = True Then
                                                        last_FR_Signature = FRPrefix
                                                    End If
                                                Catch ex As Exception
                                                    If DebugMode Then modEventLog.WriteToEventLog("Exception Set Reply-Forward Signature", EventLogEntryType.Information)
                                                End Try
                                            End If
                                        Else
                                            Try
                                                If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 010", EventLogEntryType.Information)
                                                ' The reply value is checked before deletion, so a
                                                ' missing value raises no exception here.
                                                If OutLookRegistryKey.GetValue("Reply-Forward Signature") IsNot Nothing Then
                                                    OutLookRegistryKey.DeleteValue("Reply-Forward Signature")
                                                End If
                                                ' Recording "<nothing>" means a later reply name
                                                ' that is only the ---DetectAutomatic--- marker
                                                ' becomes "<nothing>", and so a removal.
                                                last_FR_Signature = "<nothing>"
                                            Catch ex As Exception
                                                If DebugMode Then modEventLog.WriteToEventLog("Exception Delete Reply-Forward Signature", EventLogEntryType.Information)
                                            End Try
                                        End If
                                    End If
                                End If
                                ' Shared write for every rule that reaches this point. "<nothing>"
                                ' means remove the value, and "<default>" leaves it untouched. Any
                                ' other name keeps only the part after its last "|", has variables
                                ' replaced, loses remaining "|" and is stored through
                                ' FilenameToBinary.
                                If NewPrefix = "<nothing>" Then NewPrefix = ""
                                If FRPrefix = "<nothing>" Then FRPrefix = ""
                                If NewPrefix <> "" Then
                                    If NewPrefix <> "<default>" Then
                                        ' With "Dept|Std" the stored name is "Std"; a name without
                                        ' "|" is stored as it is.
                                        Dim lio As Integer = NewPrefix.LastIndexOf("|")
                                        If lio > -1 Then
                                            NewPrefix = NewPrefix.Substring(lio + 1)
                                            NewPrefix = clsReplacements.ReplaceTxTVariable(NewPrefix, CurrentUser, mySettings)
                                            NewPrefix = NewPrefix.Replace("|", "")
                                        End If

                                        ' SetValue with a Byte array stores a binary registry
                                        ' value.
                                        Dim xf As Byte() = FilenameToBinary(NewPrefix)
                                        Dim strOldValue2 As Object = OutLookRegistryKey.GetValue("New Signature")
                                        Try
                                            If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 Set value New Signature: " & NewPrefix, EventLogEntryType.Information)
                                            OutLookRegistryKey.SetValue("New Signature", xf)
                                            ' Only while accountsfound is True does the written
                                            ' name become the value that ---DetectAutomatic---
                                            ' resolves to.
                                            If accountsfound = True Then
                                                last_NEW_Signature = NewPrefix
                                            End If
                                        Catch ex As Exception
                                            modEventLog.WriteToEventLog("Exception Set New Signature", EventLogEntryType.Information)
                                        End Try
                                    End If
                                Else
                                    Try
                                        If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 008", EventLogEntryType.Information)
                                        ' An already missing value makes DeleteValue throw; the
                                        ' catch logs it and processing continues with the reply
                                        ' value.
                                        OutLookRegistryKey.DeleteValue("New Signature")
                                    Catch ex As Exception
                                        modEventLog.WriteToEventLog("Exception Delete New Signature", EventLogEntryType.Information)
                                    End Try
                                End If

                                ' The reply/forward name follows the same three cases as the
                                ' new-mail name.
                                If FRPrefix <> "" Then
                                    If FRPrefix <> "<default>" Then
                                        Dim lio As Integer = FRPrefix.LastIndexOf("|")
                                        If lio > -1 Then
                                            FRPrefix = FRPrefix.Substring(lio + 1)
                                            FRPrefix = clsReplacements.ReplaceTxTVariable(FRPrefix, CurrentUser, mySettings)
                                            FRPrefix = FRPrefix.Replace("|", "")
                                        End If

                                        Dim sfu As Byte() = FilenameToBinary(FRPrefix)
                                        Dim strOldValue3 As Object = OutLookRegistryKey.GetValue("Reply-Forward Signature")
                                        Try
                                            If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 Set value Reply-Forward Signature: " & FRPrefix, EventLogEntryType.Information)
                                            ' Once set, last_FR_Signature is updated under the
                                            ' same accountsfound rule as the new-mail name.
                                            OutLookRegistryKey.SetValue("Reply-Forward Signature", sfu)

                                            If accountsfound = True Then
                                                last_FR_Signature = FRPrefix
                                            End If
                                        Catch ex As Exception
                                            If DebugMode Then modEventLog.WriteToEventLog("Exception Set Reply-Forward Signature", EventLogEntryType.Information)
                                        End Try
                                    End If
                                Else
                                    Try
                                        If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 010", EventLogEntryType.Information)
                                        ' Checked first so that an absent value is not treated as
                                        ' an error.
                                        If OutLookRegistryKey.GetValue("Reply-Forward Signature") IsNot Nothing Then
                                            OutLookRegistryKey.DeleteValue("Reply-Forward Signature")
                                        End If
                                        ' Set whenever the reply value is removed, even when
                                        ' accountsfound is False.
                                        last_FR_Signature = "<nothing>"
                                    Catch ex As Exception
                                        If DebugMode Then modEventLog.WriteToEventLog("Exception Delete Reply-Forward Signature", EventLogEntryType.Information)
                                    End Try
                                End If
                            Next

                        Else


                            'jetzt darf er die werte setzen

                            Dim xf As Byte() = FilenameToBinary(NewPrefix)
                            ' With INI_Allacounts the same bytes of NewPrefix go to both values.
                            ' No "<nothing>", "<default>" or "|" handling applies, and both last_
                            ' names are set without the accountsfound check.
                            Dim sfu As Byte() = xf
                            If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 011", EventLogEntryType.Information)
                            ' This GetValue sits outside any Try here. On a Nothing key from a
                            ' failed account open it throws to the per-profile handler, which
                            ' drops the rest of the profile.
                            Dim strOldValue2 As Object = OutLookRegistryKey.GetValue("New Signature")
                            Try
                                If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 012", EventLogEntryType.Information)
                                OutLookRegistryKey.SetValue("New Signature", xf)
                                last_NEW_Signature = NewPrefix
                            Catch ex As Exception
                                modEventLog.WriteToEventLog("Exception ELSE Set New Signature", EventLogEntryType.Information)
                            End Try
                            If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 013", EventLogEntryType.Information)
                            Dim strOldValue3 As Object = OutLookRegistryKey.GetValue("Reply-Forward Signature")
                            Try
                                If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 014", EventLogEntryType.Information)
                                OutLookRegistryKey.SetValue("Reply-Forward Signature", sfu)
                                ' The reply/forward name is recorded as NewPrefix because this
                                ' branch writes the same bytes to both values.
                                last_FR_Signature = NewPrefix
                            Catch ex As Exception
                                modEventLog.WriteToEventLog("Exception ELSE Set Reply-Forward Signature", EventLogEntryType.Information)
                            End Try
                            If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 015", EventLogEntryType.Information)

                        End If
' Target of the $popemail= GoTo; reaching it only advances to the next account subkey.
NextSubKey:
                    Next
                Catch ex As Exception
                    ' Logged only in debug mode; the loop goes on with the next profile and the
                    ' function can still return True.
                    If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 Ex in Profilescount: " & ex.ToString, EventLogEntryType.Warning)
                End Try
            Next
            ' Closes the last key left open by the loops; earlier handles were closed before each
            ' reopen.
            If OutLookRegistryKey IsNot Nothing Then OutLookRegistryKey.Close() : OutLookRegistryKey = Nothing
            If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 016", EventLogEntryType.Information)
            ' True means the profile loop finished, not that every account was written.
            WriteToRegistry2K3 = True
        Catch ex As Exception
            ' Errors outside the per-profile handler end up here and make the call return False.
            If DebugMode Then modEventLog.WriteToEventLog("WTR2K3 017 ex: " & ex.ToString, EventLogEntryType.Warning)
            WriteToRegistry2K3 = False
        End Try
    End Function

End Module
