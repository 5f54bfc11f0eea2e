' Reads and adjusts per-user mail-profile and Office registry settings used for signatures. It
' pulls a user name out of the mail profile keys, copies configured directory fields onto
' CurrentUser, and makes sure the Common\General "Signatures" value reads "Signatures". It also
' sets or clears the NewSignature and ReplySignature defaults and imports a prepared registry text
' file chosen by Office version. Each registry writer targets HKEY_USERS under OtherRegistryPath
' when that string is non-empty, and otherwise HKEY_CURRENT_USER under the CitrixStartKey prefix.
' Callers must fill OtherRegistryPath, last_NEW_Signature, last_FR_Signature, mySettings,
' PathForOpen and PathForSave before calling. Option Compare Text makes every string comparison
' with = or <> in this module case-insensitive.
Option Compare Text

Imports System
Imports System.IO
Imports System.Net.Sockets
Imports System.Diagnostics
Imports System.Text
Imports System.IO.Path
Imports System.Data
Imports Newtonsoft
Imports Microsoft.Win32
Imports Independentsoft.Webdav.Exchange
Imports SautinSoft
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.ServiceModel.Description

Module garbeLor

    ''' <summary>
    ''' Settings object read by WriteFontsToRegistry for its INI_3_Delete_* flags; it must be
    ''' assigned before that method runs, or the flag reads throw and are swallowed by their Try
    ''' blocks.
    ''' </summary>
    Public mySettings As clsCylaVikSettings

#Region "funcs"


    ''' <summary>
    ''' Gates the event-log tracing; most log calls below run only when this is True, so errors
    ''' caught in non-debug runs leave no trace.
    ''' </summary>
    Public DebugMode As Boolean


    ''' <summary>
    ''' Returns the lower-cased text after the last "=" in the "Identity Eid" of the first account
    ''' whose name contains "exchange", scanning every profile's fixed subkey under the mail
    ''' Profiles key. Returns an empty string when there is no default profile, when a profile's
    ''' subkey cannot be opened, or when no account matches.
    ''' </summary>
    Public Function GetUserNameFromProfile() As String
        If DebugMode Then
            modEventLog.WriteToEventLog("GetUserNameFromProfile 001", EventLogEntryType.Information)
        End If
        Dim charIndex, profileIndex, subKeyIndex As Integer
        Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\", False)
        Dim profiles() As String
        ' The result is discarded. The call only tests that the Profiles key and its
        ' DefaultProfile value exist, because a missing key or value throws on ToString and ends
        ' the search with an empty string.
        Try
            rk.GetValue("DefaultProfile").ToString()
        Catch ex As Exception
            If DebugMode Then
                modEventLog.WriteToEventLog("GetUserNameFromProfile ex Defprofile", EventLogEntryType.Information)
            End If
            Return String.Empty
        End Try
        If DebugMode Then
            modEventLog.WriteToEventLog("GetUserNameFromProfile 002", EventLogEntryType.Information)
        End If
        profiles = Nothing
        Try
            profiles = rk.GetSubKeyNames()
        Catch ex As Exception
            If DebugMode Then
                modEventLog.WriteToEventLog("ex Profiles", EventLogEntryType.Information)
            End If
        End Try
        If DebugMode Then
            modEventLog.WriteToEventLog("GetUserNameFromProfile 003", EventLogEntryType.Information)
        End If
        ' rk is reopened for each profile. When a profile lacks the fixed subkey, the function
        ' returns empty at once instead of moving on to the next profile.
        For profileIndex = 0 To profiles.GetUpperBound(0)
            If DebugMode Then
                modEventLog.WriteToEventLog("GetUserNameFromProfile 004", EventLogEntryType.Information)
            End If
            Dim subKeys() As String
            Dim accountValue As Object
            Dim accountName As String
            Try
                rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & profiles(profileIndex) & "\9375CFF0413111d3B88A00104B2A6676\", True)
            Catch ex As Exception
                If DebugMode Then
                    modEventLog.WriteToEventLog("GetUserNameFromProfile ex rk 001", EventLogEntryType.Information)
                End If
            End Try
            If DebugMode Then
                modEventLog.WriteToEventLog("GetUserNameFromProfile 005", EventLogEntryType.Information)
            End If
            If rk IsNot Nothing Then
                subKeys = rk.GetSubKeyNames()
                rk.Close()
            Else
                Return String.Empty
            End If
            If DebugMode Then
                modEventLog.WriteToEventLog("GetUserNameFromProfile 006", EventLogEntryType.Information)
            End If
            ' Each account subkey is opened read-only and its "Account Name" tested; the key is
            ' closed before the next iteration or before returning.
            For subKeyIndex = 0 To UBound(subKeys)
                If DebugMode Then
                    modEventLog.WriteToEventLog("GetUserNameFromProfile 007", EventLogEntryType.Information)
                End If
                Try
                    rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\" & profiles(profileIndex) & "\9375CFF0413111d3B88A00104B2A6676\" & subKeys(subKeyIndex), False)
                Catch ex As Exception
                    ' Unlike the other traces, this entry is written whether or not DebugMode is
                    ' on.
                    modEventLog.WriteToEventLog("Exception rk Microsoft.Win32 CU OSK", EventLogEntryType.Information)
                End Try
                accountValue = rk.GetValue("Account Name")
                ' A registry value arrives either as a String or as a byte array (read late-bound
                ' through Object). Each nonzero byte becomes one character, so a UTF-16 value
                ' whose high bytes are zero reads as plain text.
                If TypeOf accountValue Is String Then
                    accountName = CStr(accountValue)
                Else
                    accountName = String.Empty
                    For charIndex = 0 To CInt(accountValue.GetUpperBound(0))
                        If accountValue(charIndex) <> 0 Then
                            accountName &= CStr(Convert.ToChar(accountValue(charIndex)))
                        End If
                    Next
                End If
                ' String.IndexOf is not affected by Option Compare Text, so the name is lowered
                ' first. For example, "Mail Exchange" lowers to "mail exchange", giving index 5,
                ' which passes the test below.
                charIndex = accountName.ToLower().IndexOf("exchange")
                If charIndex > 0 Then
                    Dim identityValue As Object = rk.GetValue("Identity Eid")
                    Dim identity, userName As String
                    If TypeOf identityValue Is String Then
                        identity = CStr(identityValue)
                    Else
                        identity = ""
                        For charIndex = 0 To CInt(identityValue.GetUpperBound(0))
                            If identityValue(charIndex) <> 0 Then
                                identity &= CStr(Convert.ToChar(identityValue(charIndex)))
                            End If
                        Next
                    End If
                    ' Takes the text after the last "=" by reversing, cutting before the first "="
                    ' and reversing back. For example, "/o=Org/cn=abc" reverses to "cba=nc/...",
                    ' is cut to "cba", and becomes "abc". An identity with no "=" makes Substring
                    ' throw, and nothing here catches it.
                    userName = StrReverse(identity)
                    userName = userName.Substring(0, userName.IndexOf("="))
                    userName = StrReverse(userName)
                    If DebugMode Then
                        modEventLog.WriteToEventLog("GetUserNameFromProfile USER: " & userName, EventLogEntryType.Information)
                    End If
                    rk.Close()
                    Return userName.ToLower()
                End If
                rk.Close()
            Next
        Next
        If DebugMode Then
            modEventLog.WriteToEventLog("GetUserNameFromProfile 008", EventLogEntryType.Information)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Copies each ModUserXML.INI_USER_* override onto the matching CurrentUser field. The sentinel
    ''' "NoValueSet", matched in any letter case because of Option Compare Text, leaves that field
    ''' unchanged, so only configured values replace what CurrentUser already holds.
    ''' </summary>
    Public Sub User_Data_changer()
        If ModUserXML.INI_USER_PhysicalDeliveryOfficeName <> "NoValueSet" Then
            CurrentUser.PhysicalDeliveryOfficeName = ModUserXML.INI_USER_PhysicalDeliveryOfficeName
        End If
        If ModUserXML.INI_USER_telephoneNumber <> "NoValueSet" Then
            CurrentUser.TelephoneNumber = ModUserXML.INI_USER_telephoneNumber
        End If
        If ModUserXML.INI_USER_wWWHomepage <> "NoValueSet" Then
            CurrentUser.wWWHomepage = ModUserXML.INI_USER_wWWHomepage
        End If
        If ModUserXML.INI_USER_homePhone <> "NoValueSet" Then
            CurrentUser.homePhone = ModUserXML.INI_USER_homePhone
        End If
        If ModUserXML.INI_USER_pager <> "NoValueSet" Then
            CurrentUser.pager = ModUserXML.INI_USER_pager
        End If
        If ModUserXML.INI_USER_mobile <> "NoValueSet" Then
            CurrentUser.mobile = ModUserXML.INI_USER_mobile
        End If
        If ModUserXML.INI_USER_facsimileTelephoneNumber <> "NoValueSet" Then
            CurrentUser.FacsimileTelephoneNumber = ModUserXML.INI_USER_facsimileTelephoneNumber
        End If
        If ModUserXML.INI_USER_ipPhone <> "NoValueSet" Then
            CurrentUser.ipPhone = ModUserXML.INI_USER_ipPhone
        End If
        If ModUserXML.INI_USER_title <> "NoValueSet" Then
            CurrentUser.title = ModUserXML.INI_USER_title
        End If
        If ModUserXML.INI_USER_department <> "NoValueSet" Then
            CurrentUser.department = ModUserXML.INI_USER_department
        End If
        If ModUserXML.INI_USER_company <> "NoValueSet" Then
            CurrentUser.company = ModUserXML.INI_USER_company
        End If
        If ModUserXML.INI_USER_initials <> "NoValueSet" Then
            CurrentUser.initials = ModUserXML.INI_USER_initials
        End If
        If ModUserXML.INI_USER_postofficebox <> "NoValueSet" Then
            CurrentUser.postOfficeBox = ModUserXML.INI_USER_postofficebox
        End If
        If ModUserXML.INI_USER_streetAdress <> "NoValueSet" Then
            CurrentUser.streetAdress = ModUserXML.INI_USER_streetAdress
        End If
        If ModUserXML.INI_USER_postalcode <> "NoValueSet" Then
            CurrentUser.postalCode = ModUserXML.INI_USER_postalcode
        End If
        If ModUserXML.INI_USER_l <> "NoValueSet" Then
            CurrentUser.l = ModUserXML.INI_USER_l
        End If
        ' Extension attributes are set through CurrentUser's numeric index, whose number matches
        ' the attribute's suffix (1 to 14).
        If ModUserXML.INI_USER_extensionAttribute1 <> "NoValueSet" Then
            CurrentUser(1) = ModUserXML.INI_USER_extensionAttribute1
        End If
        If ModUserXML.INI_USER_extensionAttribute2 <> "NoValueSet" Then
            CurrentUser(2) = ModUserXML.INI_USER_extensionAttribute2
        End If
        If ModUserXML.INI_USER_extensionAttribute3 <> "NoValueSet" Then
            CurrentUser(3) = ModUserXML.INI_USER_extensionAttribute3
        End If
        If ModUserXML.INI_USER_extensionAttribute4 <> "NoValueSet" Then
            CurrentUser(4) = ModUserXML.INI_USER_extensionAttribute4
        End If
        If ModUserXML.INI_USER_extensionAttribute5 <> "NoValueSet" Then
            CurrentUser(5) = ModUserXML.INI_USER_extensionAttribute5
        End If
        If ModUserXML.INI_USER_extensionAttribute6 <> "NoValueSet" Then
            CurrentUser(6) = ModUserXML.INI_USER_extensionAttribute6
        End If
        If ModUserXML.INI_USER_extensionAttribute7 <> "NoValueSet" Then
            CurrentUser(7) = ModUserXML.INI_USER_extensionAttribute7
        End If
        If ModUserXML.INI_USER_extensionAttribute8 <> "NoValueSet" Then
            CurrentUser(8) = ModUserXML.INI_USER_extensionAttribute8
        End If
        If ModUserXML.INI_USER_extensionAttribute9 <> "NoValueSet" Then
            CurrentUser(9) = ModUserXML.INI_USER_extensionAttribute9
        End If
        If ModUserXML.INI_USER_extensionAttribute10 <> "NoValueSet" Then
            CurrentUser(10) = ModUserXML.INI_USER_extensionAttribute10
        End If
        If ModUserXML.INI_USER_extensionAttribute11 <> "NoValueSet" Then
            CurrentUser(11) = ModUserXML.INI_USER_extensionAttribute11
        End If
        If ModUserXML.INI_USER_extensionAttribute12 <> "NoValueSet" Then
            CurrentUser(12) = ModUserXML.INI_USER_extensionAttribute12
        End If
        If ModUserXML.INI_USER_extensionAttribute13 <> "NoValueSet" Then
            CurrentUser(13) = ModUserXML.INI_USER_extensionAttribute13
        End If
        If ModUserXML.INI_USER_extensionAttribute14 <> "NoValueSet" Then
            CurrentUser(14) = ModUserXML.INI_USER_extensionAttribute14
        End If
        If ModUserXML.INI_USER_Description <> "NoValueSet" Then
            CurrentUser.Description = ModUserXML.INI_USER_Description
        End If
        If ModUserXML.INI_USER_personalTitle <> "NoValueSet" Then
            CurrentUser.personalTitle = ModUserXML.INI_USER_personalTitle
        End If
        If ModUserXML.INI_USER_employeeType <> "NoValueSet" Then
            CurrentUser.employeeType = ModUserXML.INI_USER_employeeType
        End If
        If ModUserXML.INI_USER_st <> "NoValueSet" Then
            CurrentUser.st = ModUserXML.INI_USER_st
        End If
        If ModUserXML.INI_USER_CO <> "NoValueSet" Then
            CurrentUser.CO = ModUserXML.INI_USER_CO
        End If
        If ModUserXML.INI_USER_C <> "NoValueSet" Then
            CurrentUser.C = ModUserXML.INI_USER_C
        End If
        If ModUserXML.INI_USER_info <> "NoValueSet" Then
            CurrentUser.info = ModUserXML.INI_USER_info
        End If
    End Sub

    ''' <summary>
    ''' Makes the Common\General "Signatures" value under the given Office version equal
    ''' "Signatures", writing only when it differs. CStr on the enum yields its numeric value, so a
    ''' member with value N targets the "N.0" key. A missing key or value throws on ToString, and
    ''' the exception is caught, so the value is never created here, only corrected.
    ''' </summary>
    Public Sub SetCommonGeneralSignatures(strVersion As modOfficeInstalled.MSOfficeVersion)
        If DebugMode Then
            modEventLog.WriteToEventLog("SetCommonGeneralSignatures " & CStr(strVersion))
        End If
        Try
            Dim rk As RegistryKey
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                rk = Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & CStr(strVersion) & ".0\Common\General\", True)
            Else
                rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & CStr(strVersion) & ".0\Common\General\", True)
            End If
            Dim currentValue As String = rk.GetValue("Signatures").ToString()
            Dim wantedValue As String = "Signatures"
            ' Case-insensitive under Option Compare Text, so an existing "signatures" counts as
            ' correct and is not rewritten.
            If currentValue <> wantedValue Then
                If DebugMode Then
                    modEventLog.WriteToEventLog("SCGS need set", EventLogEntryType.Information)
                End If
                rk.SetValue("Signatures", wantedValue)
                If DebugMode Then
                    modEventLog.WriteToEventLog("SCGS set done", EventLogEntryType.Information)
                End If
            ElseIf DebugMode Then
                modEventLog.WriteToEventLog("SCGS compare o.k.", EventLogEntryType.Information)
            End If
        Catch ex As Exception
            If DebugMode Then
                modEventLog.WriteToEventLog("ERROR SetCommonGeneralSignatures Office-Version: " & CStr(strVersion) & ": " & ex.ToString(), EventLogEntryType.Error)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the same Signatures value, but always from HKEY_CURRENT_USER under CitrixStartKey,
    ''' ignoring OtherRegistryPath. Any failure, including a missing key or value, yields an empty
    ''' string.
    ''' </summary>
    Private Function GetCommonGeneralSignatures(strVersion As modOfficeInstalled.MSOfficeVersion) As String
        Dim signaturesValue As String = String.Empty
        Try
            signaturesValue = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & CStr(strVersion) & ".0\Common\General\", True).GetValue("Signatures").ToString()
            Return signaturesValue
        Catch ex As Exception
            Return signaturesValue
        End Try
    End Function

    ''' <summary>
    ''' Fixes the default new-message and reply signatures by writing last_NEW_Signature and
    ''' last_FR_Signature into Common\MailSettings for the given version string (already in "N.0"
    ''' form). A placeholder "&lt;nothing&gt;", "&lt;default&gt;" or empty value removes the setting
    ''' instead.
    ''' </summary>
    Public Sub DisallowUserChange_XP_2K3(strVersion As String)
        Try
            Dim rk As RegistryKey
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                rk = Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\", True)
                ' CreateSubKey opens the key if it exists or creates it, so the reopen on the next
                ' line finds it. Registry key names are case-insensitive, so "Mailsettings" and
                ' "MailSettings" name the same key.
                rk.CreateSubKey("Common\Mailsettings\")
                rk = Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\Common\MailSettings\", True)
            Else
                rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\", True)
                rk.CreateSubKey("Common\Mailsettings\")
                rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\Common\MailSettings\", True)
            End If
            ' Each placeholder test ignores letter case because of Option Compare Text. The
            ' deletion is guarded by a null check and its own Try, so a value that is already
            ' missing is not an error.
            If last_NEW_Signature = "<nothing>" Or last_NEW_Signature = "<default>" Or last_NEW_Signature = "" Then
                Try
                    If rk.GetValue("NewSignature") IsNot Nothing Then
                        rk.DeleteValue("NewSignature")
                    End If
                Catch ex As Exception
                End Try
            Else
                rk.SetValue("NewSignature", last_NEW_Signature)
            End If
            If last_FR_Signature = "<nothing>" Or last_FR_Signature = "<default>" Or last_FR_Signature = "" Then
                Try
                    If rk.GetValue("ReplySignature") IsNot Nothing Then
                        rk.DeleteValue("ReplySignature")
                    End If
                Catch ex As Exception
                End Try
            Else
                rk.SetValue("ReplySignature", last_FR_Signature)
            End If
        Catch ex As Exception
            If DebugMode Then
                modEventLog.WriteToEventLog("rk Error WriteFonts2K3", EventLogEntryType.Information)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Removes both NewSignature and ReplySignature from Common\MailSettings, creating that key
    ''' first if needed. Each deletion sits in its own Try, so a failure on the first still lets the
    ''' second run.
    ''' </summary>
    Public Sub AllowUserChange_XP_2K3(strVersion As String)
        Try
            Dim rk As RegistryKey
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                rk = Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\", True)
                rk.CreateSubKey("Common\Mailsettings\")
                rk = Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\Common\MailSettings\", True)
            Else
                rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\", True)
                rk.CreateSubKey("Common\Mailsettings\")
                rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\Common\MailSettings\", True)
            End If
            Try
                If rk.GetValue("NewSignature") IsNot Nothing Then
                    rk.DeleteValue("NewSignature")
                End If
            Catch ex As Exception
            End Try
            Try
                If rk.GetValue("ReplySignature") IsNot Nothing Then
                    rk.DeleteValue("ReplySignature")
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            If DebugMode Then
                modEventLog.WriteToEventLog("rk Error AllowUserChange_XP_2K3", EventLogEntryType.Information)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Optionally deletes NewStationery and NewTheme from Common\MailSettings according to
    ''' mySettings, then imports the prepared file "__reg&lt;version&gt;.txt" from PathForOpen, with
    ''' dots replaced by dashes. For example, "12.0" looks for "__reg12-0.txt". A missing file is
    ''' only traced.
    ''' </summary>
    Public Sub WriteFontsToRegistry(strVersion As String)
        If DebugMode Then
            modEventLog.WriteToEventLog("START WriteFontsToRegistry", EventLogEntryType.Information)
        End If
        Dim rk As RegistryKey
        Dim regFile As String
        Try
            If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                rk = Registry.Users.OpenSubKey(OtherRegistryPath & "Software\Microsoft\Office\" & strVersion & "\Common\MailSettings\", True)
            Else
                rk = Registry.CurrentUser.OpenSubKey(CitrixStartKey & "Software\Microsoft\Office\" & strVersion & "\Common\MailSettings\", True)
            End If
        Catch ex As Exception
            If DebugMode Then
                modEventLog.WriteToEventLog("rk Error WriteFontsToRegistry", EventLogEntryType.Error)
            End If
            Exit Sub
        End Try
        ' If OpenSubKey returned Nothing, DeleteValue throws here and the empty Catch ignores it,
        ' as it does for a value that is already absent.
        Try
            If mySettings.INI_3_Delete_NewStationery Then
                rk.DeleteValue("NewStationery")
            End If
        Catch ex As Exception
        End Try
        Try
            If mySettings.INI_3_Delete_NewTheme Then
                rk.DeleteValue("NewTheme")
            End If
        Catch ex As Exception
        End Try
        regFile = Path.Combine(PathForOpen, "__reg" & strVersion.Replace(".", "-") & ".txt")
        If File.Exists(regFile) Then
            Try
                If Not String.IsNullOrEmpty(OtherRegistryPath) Then
                    ' The working copy in PathForSave uses a single leading underscore
                    ' ("_reg12-0.txt" for "12.0"). Any old copy is deleted first because File.Copy
                    ' without overwrite fails when the target exists.
                    Dim userRegFile As String = Path.Combine(PathForSave, "_reg" & strVersion.Replace(".", "-") & ".txt")
                    If File.Exists(userRegFile) Then
                        File.Delete(userRegFile)
                    End If
                    File.Copy(regFile, userRegFile)
                    Dim reader As New StreamReader(userRegFile, Encoding.Default)
                    Dim content As String = reader.ReadToEnd()
                    reader.Close()
                    If Not OtherRegistryPath.EndsWith("") Then
                        OtherRegistryPath &= "\"
                    End If
                    ' Moves every HKEY_CURRENT_USER section header in the copy into HKEY_USERS
                    ' under OtherRegistryPath, so reg.exe writes into that user's hive rather than
                    ' the running user's. The file is written back with the same Encoding.Default
                    ' it was read with.
                    content = content.Replace("[HKEY_CURRENT_USER\", "[HKEY_USERS\" & OtherRegistryPath)
                    Dim writer As New StreamWriter(userRegFile, False, Encoding.Default)
                    writer.Write(content)
                    writer.Close()
                    ' Quoted so that paths containing spaces reach reg.exe as a single argument.
                    userRegFile = """" & userRegFile & """"
                    If DebugMode Then
                        modEventLog.WriteToEventLog("WriteFontsToRegistry myRegfile EXIST: " & userRegFile, EventLogEntryType.Information)
                    End If
                    ' Shell with Wait=False starts reg.exe hidden and returns at once, so the
                    ' import may still be running, or may have failed unseen, after this method
                    ' returns.
                    Shell("reg.exe import " & userRegFile, AppWinStyle.Hide, False, -1)
                Else
                    regFile = """" & regFile & """"
                    If DebugMode Then
                        modEventLog.WriteToEventLog("WriteFontsToRegistry myRegfile EXIST: " & regFile, EventLogEntryType.Information)
                    End If
                    ' Without OtherRegistryPath, the template is imported unchanged, into the
                    ' current user's hive as its headers name it.
                    Shell("reg.exe import " & regFile, AppWinStyle.Hide, False, -1)
                End If
            Catch ex As Exception
                If DebugMode Then
                    modEventLog.WriteToEventLog("rk Error WriteFontsToRegistry " & ex.ToString(), EventLogEntryType.Error)
                End If
            End Try
        ElseIf DebugMode Then
            modEventLog.WriteToEventLog("WriteFontsToRegistry myRegfile NOT-EXIST: " & regFile, EventLogEntryType.Information)
        End If
    End Sub

#End Region

End Module
