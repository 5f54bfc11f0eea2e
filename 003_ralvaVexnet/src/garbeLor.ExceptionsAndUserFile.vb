' Decides from the exception rules in mySettings.INI_3_DefExceptions whether the run should stop
' for the current user or machine. It also turns a user list, either a file or a block of text,
' into argument arrays, one per user, and sets UserFile to the per-user XML path. The code shares
' module state: mySettings, CurrentUser, AdditionalUsers, BaseUser and DebugMode are read, and
' several of them are also written. CurrentUser must already be filled before the membership
' checks or InitUserFile run, because both read its distinguished name, account name and home
' directory. Under Option Compare Text, string "=" and "<>" comparisons ignore case, but
' List.Contains and String.Replace still compare case-sensitively.
Option Compare Text

Imports System.IO
Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices    ' für DLLImport
Imports System.Reflection
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Net.Mail
Imports Newtonsoft.Json

Partial Module garbeLor


#Region "Check Exceptions"
    ''' <returns>True wenn continue - False wenn ausgestiegen werden muss!</returns>
    Private Function ContinueAfterCheckExceptionsSystem(ConfigurationMode As Boolean) As Boolean
        ' Each rule is "type;value". Path variables are cleared and text variables replaced in the
        ' value before it is compared. The first rule that matches returns False. Outside
        ' configuration mode it also sends the e-mail report; the event-log line is written only
        ' in debug mode. Example: rule "system=;*lab*" on machine "PC-LAB-07" compares "pc-lab-07"
        ' with "lab", finds it, and returns False.
        Try
            For i As Integer = 0 To mySettings.INI_3_DefExceptions.Count - 1
                ' Only the first two parts are used. An entry without ";" makes sSplit(1) raise an
                ' index error, which the Catch turns into True for the whole check, so later rules
                ' are not evaluated.
                Dim sSplit As String() = Split(mySettings.INI_3_DefExceptions(i), ";", , CompareMethod.Text)
                Dim sType As String = sSplit(0)
                Dim sAction As String = sSplit(1)
                sAction = ClearPathVariables(sAction)
                sAction = clsReplacements.ReplaceTxTVariable(sAction, CurrentUser, mySettings)
                ' For "user=" the value must equal the Windows user name exactly, ignoring case. A
                ' mismatch moves on to the next rule, and a match stops the run.
                If sType.ToLower = "user=" Then
                    If sAction.ToLower <> Environment.UserName.ToLower Then
                        Continue For
                    Else
                        If Not ConfigurationMode And DebugMode = True Then WriteToEventLog("Exit USER=: " & Environment.UserName.ToLower, EventLogEntryType.Information)
                        If Not ConfigurationMode Then EndWithSendEMailReport("Exit USER=: " & Environment.UserName.ToLower)
                        Return False
                    End If
                End If

                ' For "system=" the value is matched against the machine name. A star at both ends
                ' means "contains", a leading star means "ends with", and a trailing star means
                ' "starts with". Replace removes every "*", including any in the middle of the
                ' value.
                If sType.ToLower = "system=" Then
                    Dim sEM As String = Environment.MachineName.ToLower
                    Dim sAc As String = sAction.ToLower
                    If DebugMode Then WriteToEventLog("sEM check: " & sAction.ToLower & " - " & sAc, EventLogEntryType.Information)
                    ' Example: "*lab*" becomes "lab", and "pc-lab-07".IndexOf("lab") is 3, which
                    ' is greater than -1, so it matches.
                    If sAc.StartsWith("*") And sAc.EndsWith("*") Then
                        If sEM.ToLower.IndexOf(sAc.ToLower.Replace("*", "")) > -1 Then
                            If Not ConfigurationMode And DebugMode = True Then WriteToEventLog("Exit SYSTEM=: " & Environment.UserName.ToLower, EventLogEntryType.Information)
                            If Not ConfigurationMode Then EndWithSendEMailReport("Exit SYSTEM=: " & Environment.UserName.ToLower)
                            Return False
                        End If
                    ElseIf sAc.StartsWith("*") Then
                        If sEM.ToLower.EndsWith(sAc.ToLower.Replace("*", "")) Then
                            If Not ConfigurationMode And DebugMode = True Then WriteToEventLog("Exit SYSTEM=: " & Environment.UserName.ToLower, EventLogEntryType.Information)
                            If Not ConfigurationMode Then EndWithSendEMailReport("Exit SYSTEM=: " & Environment.UserName.ToLower)
                            Return False
                        End If
                    ElseIf sAc.EndsWith("*") Then
                        If sEM.ToLower.StartsWith(sAc.ToLower.Replace("*", "")) Then
                            If Not ConfigurationMode And DebugMode = True Then WriteToEventLog("Exit SYSTEM=: " & Environment.UserName.ToLower, EventLogEntryType.Information)
                            If Not ConfigurationMode Then EndWithSendEMailReport("Exit SYSTEM=: " & Environment.UserName.ToLower)
                            Return False
                        End If
                    End If
                    ' The exact comparison runs for every "system=" rule whose wildcard test did
                    ' not match, so a value without stars is matched here.
                    If sAction.ToLower = Environment.MachineName.ToLower Then
                        If Not ConfigurationMode And DebugMode = True Then WriteToEventLog("Exit SYSTEM=: " & Environment.UserName.ToLower, EventLogEntryType.Information)
                        If Not ConfigurationMode Then EndWithSendEMailReport("Exit SYSTEM=: " & Environment.UserName.ToLower)
                        Return False
                    End If
                    ' A "system=" rule that did not match never falls through to the file and
                    ' directory tests below.
                    Continue For
                End If
                ' The file and directory rules test the value after variable replacement.
                ' "fileexist=" stops the run when the file is there, and "filenotexist=" stops it
                ' when the file is absent. The directory rules mirror this with Directory.Exists.
                If sType.ToLower = "fileexist=" Then
                    If File.Exists(sAction) Then
                        If Not ConfigurationMode And DebugMode = True Then WriteToEventLog("Exit FileExist=: " & Environment.UserName.ToLower & " File: " & sAction, EventLogEntryType.Information)
                        If Not ConfigurationMode Then EndWithSendEMailReport("Exit FileExist=: " & Environment.UserName.ToLower & " File: " & sAction)
                        Return False
                    Else
                        Continue For
                    End If
                End If

                If sType.ToLower = "filenotexist=" Then
                    If Not File.Exists(sAction) Then
                        If Not ConfigurationMode And DebugMode = True Then WriteToEventLog("Exit FileNotExist=: " & Environment.UserName.ToLower & " File: " & sAction, EventLogEntryType.Information)
                        If Not ConfigurationMode Then EndWithSendEMailReport("Exit FileNotExist=: " & Environment.UserName.ToLower & " File: " & sAction)
                        Return False
                    Else
                        Continue For
                    End If
                End If
                ' "directoryexist=" stops the run when the directory exists.
                If sType.ToLower = "directoryexist=" Then
                    If Directory.Exists(sAction) Then
                        If Not ConfigurationMode And DebugMode = True Then WriteToEventLog("Exit DirectoryExist=: " & Environment.UserName.ToLower & " Directory: " & sAction, EventLogEntryType.Information)
                        If Not ConfigurationMode Then EndWithSendEMailReport("Exit DirectoryExist=: " & Environment.UserName.ToLower & " Directory: " & sAction)
                        Return False
                    Else
                        Continue For
                    End If
                End If
                ' "directorynotexist=" stops the run when the directory is missing.
                If sType.ToLower = "directorynotexist=" Then
                    If Not Directory.Exists(sAction) Then
                        If Not ConfigurationMode And DebugMode = True Then WriteToEventLog("Exit DirectoryNotExist=: " & Environment.UserName.ToLower & " Directory: " & sAction, EventLogEntryType.Information)
                        If Not ConfigurationMode Then EndWithSendEMailReport("Exit DirectoryNotExist=: " & Environment.UserName.ToLower & " Directory: " & sAction)
                        Return False
                    Else
                        Continue For
                    End If
                End If
            Next
            ' Reached when no rule matched, including when the rule list is empty.
            Return True
        Catch ex As Exception
            ' Any exception, including a malformed rule, lets processing continue.
            Return True
        End Try
    End Function
    ''' <returns>True wenn continue - False wenn ausgestiegen werden muss!</returns>
    Private Function ContinueAfterCheckExceptionsMemberShip() As Boolean
        ' Reads the same rule list, but this function handles the group and OU types, so it
        ' depends on CurrentUser having been loaded. The memberof rules stop the run with a report
        ' whatever the configuration mode. The $ou rules instead return their own result at once,
        ' without a report, and the first $ou rule found ends the scan. For these rules True means
        ' the condition held and processing continues.
        Try
            For i As Integer = 0 To mySettings.INI_3_DefExceptions.Count - 1
                Dim sSplit As String() = Split(mySettings.INI_3_DefExceptions(i), ";", , CompareMethod.Text)
                Dim sType As String = sSplit(0)
                Dim sAction As String = sSplit(1)
                sAction = ClearPathVariables(sAction)
                sAction = clsReplacements.ReplaceTxTVariable(sAction, CurrentUser, mySettings)

                'MemberOf= is member
                If sType.ToLower = "memberof=" Then
                    ' FoundUserInGroup decides membership for CurrentUser. With "memberof=" a
                    ' match stops the run, and with "memberof<>" a non-match stops it.
                    If clsReplacements.FoundUserInGroup(sAction, CurrentUser, mySettings) Then
                        If DebugMode Then WriteToEventLog("Exit MemberOF=: " & Environment.UserName.ToLower & " Group: " & sAction, EventLogEntryType.Information)
                        EndWithSendEMailReport("Exit MemberOF=: " & Environment.UserName.ToLower & " Group: " & sAction)
                        Return False
                    Else
                        Continue For
                    End If
                End If
                'MemberOf<> is not member
                If sType.ToLower = "memberof<>" Then
                    If Not clsReplacements.FoundUserInGroup(sAction, CurrentUser, mySettings) Then
                        If DebugMode Then WriteToEventLog("Exit MemberOF<>: " & Environment.UserName.ToLower & " Group: " & sAction, EventLogEntryType.Information)
                        EndWithSendEMailReport("Exit MemberOF<>: " & Environment.UserName.ToLower & " Group: " & sAction)
                        Return False
                    Else
                        Continue For
                    End If
                End If
                '-------------------------------------------------------------------------------------------------
                ' OU functions
                '-------------------------------------------------------------------------------------------------
                'OU in user, for all ous
                If sType.ToLower = "$oub=" Then
                    'first OU is User-OU
                    If DebugMode Then WriteToEventLog("Exception OUb=: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    ' $oub= looks only at the first "ou=" component of the distinguished name, the
                    ' user's own OU, because the loop exits after the first one whatever the
                    ' result.
                    Dim sActionLower = sAction.ToLower
                    ' Example: DN "CN=User1,OU=Sales,OU=Berlin,DC=corp,DC=local" splits into six
                    ' parts. The first "ou=" part, "ou=sales", becomes "sales". Value "sales"
                    ' returns True, while value "berlin" returns False.
                    Dim sCats() As String = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                    Dim gefunden As Boolean = False
                    For iou = 0 To sCats.Length - 1
                        If sCats(iou).ToLower.StartsWith("ou=") Then
                            If sCats(iou).ToLower.Replace("ou=", "") = sActionLower.ToLower Then
                                gefunden = True
                            End If
                            Exit For
                        End If
                    Next
                    Return gefunden
                End If

                'OU in user, for all ous
                If sType.ToLower = "$oub<>" Then
                    If DebugMode Then WriteToEventLog("Exception OUb<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    ' The inverse of $oub=: it returns True unless the user's first OU equals the
                    ' value.
                    Dim sActionLower = sAction.ToLower
                    Dim sCats() As String = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                    Dim gefunden As Boolean = True
                    For iou = 0 To sCats.Length - 1
                        If sCats(iou).ToLower.StartsWith("ou=") Then
                            If sCats(iou).ToLower.Replace("ou=", "") = sActionLower.ToLower Then
                                gefunden = False
                            End If
                            Exit For
                        End If
                    Next
                    Return gefunden
                End If
                'OU in user
                If sType.ToLower = "$ouc=" Then
                    If DebugMode Then WriteToEventLog("Exception OUc=: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    Dim sActionLower = sAction.ToLower
                    ' $ouc= checks every OU component and stops at the first match. In the example
                    ' DN, value "berlin" returns True.
                    Dim sCats() As String = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                    Dim gefunden As Boolean = False
                    For iou = 0 To sCats.Length - 1
                        If sCats(iou).ToLower.StartsWith("ou=") Then
                            If sCats(iou).ToLower.Replace("ou=", "") = sActionLower.ToLower Then
                                gefunden = True
                                Exit For
                            End If
                        End If
                    Next
                    Return gefunden
                End If

                'no OU in user
                If sType.ToLower = "$ouc<>" Then
                    If DebugMode Then WriteToEventLog("Exception OUc<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    Dim sActionLower = sAction.ToLower
                    ' The inverse of $ouc=: it returns False if any OU component equals the value,
                    ' and True otherwise.
                    Dim sCats() As String = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                    Dim gefunden As Boolean = True
                    For iou = 0 To sCats.Length - 1
                        If sCats(iou).ToLower.StartsWith("ou=") Then
                            If sCats(iou).ToLower.Replace("ou=", "") = sActionLower.ToLower Then
                                gefunden = False
                                Exit For
                            End If
                        End If
                    Next
                    Return gefunden
                End If
                'OU last OU in user
                If sType.ToLower = "$oue=" Then
                    If DebugMode Then WriteToEventLog("Exception OUe=: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    Dim sActionLower = sAction.ToLower
                    ' The value is compared with the DN from the first ",ou=" to the end, not with
                    ' a single OU. In the example DN that is
                    ' "ou=sales,ou=berlin,dc=corp,dc=local", so the value must name the whole
                    ' path. Without ",ou=", IndexOf gives -1 and Substring(0) uses the whole DN.
                    Dim sUserLastOU = CurrentUser.DistinguishedName.ToLower.Substring(CurrentUser.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
                    Dim gefunden As Boolean = False
                    If DebugMode Then WriteToEventLog("ContinueAfterCheckExceptionsMemberShip OUe compare with: " & sUserLastOU.ToLower, EventLogEntryType.Information)
                    If sUserLastOU.ToLower = sActionLower.ToLower Then
                        If DebugMode Then WriteToEventLog("ContinueAfterCheckExceptionsMemberShip OUe match: " & sActionLower & " --- " & sUserLastOU.ToLower, EventLogEntryType.Information)
                        gefunden = True
                    End If
                    Return gefunden
                End If
                ' no last OU in user
                If sType.ToLower = "$oue<>" Then
                    If DebugMode Then WriteToEventLog("Exception OUe<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    Dim sActionLower = sAction.ToLower
                    ' The inverse of $oue=: it returns False only when that remaining DN equals
                    ' the value.
                    Dim sUserLastOU = CurrentUser.DistinguishedName.ToLower.Substring(CurrentUser.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
                    Dim gefunden As Boolean = True
                    If DebugMode Then WriteToEventLog("ContinueAfterCheckExceptionsMemberShip OUe compare with: " & sUserLastOU.ToLower, EventLogEntryType.Information)
                    If sUserLastOU.ToLower = sActionLower.ToLower Then
                        If DebugMode Then WriteToEventLog("ContinueAfterCheckExceptionsMemberShip OUe match: " & sActionLower & " --- " & sUserLastOU.ToLower, EventLogEntryType.Information)
                        gefunden = False
                    End If
                    Return gefunden
                End If
                'OUx ou within user
                If sType.ToLower = "$oux=" Then
                    If DebugMode Then WriteToEventLog("Exception OUx: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    Dim sActionLower = sAction.ToLower

                    ' $oux= is a plain substring test on the whole DN, so "ou=berlin", "berlin" or
                    ' even "dc=corp" all match the example DN.
                    Dim sUserOUx = CurrentUser.DistinguishedName
                    Dim gefunden As Boolean = False
                    If DebugMode Then WriteToEventLog("ContinueAfterCheckExceptionsMemberShip OUx inside: " & sUserOUx.ToLower, EventLogEntryType.Information)
                    If sUserOUx.ToLower.Contains(sActionLower.ToLower) Then
                        If DebugMode Then WriteToEventLog("ContinueAfterCheckExceptionsMemberShip OUx contains: " & sActionLower & " --- " & sUserOUx.ToLower, EventLogEntryType.Information)
                        gefunden = True
                    End If
                    Return gefunden
                End If
                'OUx ou not within user
                If sType.ToLower = "$oux<>" Then
                    If DebugMode Then WriteToEventLog("Exception OUx<>: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    Dim sActionLower = sAction.ToLower
                    ' The inverse of $oux=: it returns True when the value occurs nowhere in the
                    ' DN.
                    Dim sUserOUx = CurrentUser.DistinguishedName
                    Dim gefunden As Boolean = True
                    If DebugMode Then WriteToEventLog("ContinueAfterCheckExceptionsMemberShip OUx inside: " & sUserOUx.ToLower, EventLogEntryType.Information)
                    If sUserOUx.ToLower.Contains(sActionLower.ToLower) Then
                        If DebugMode Then WriteToEventLog("ContinueAfterCheckExceptionsMemberShip OUx contains: " & sActionLower & " --- " & sUserOUx.ToLower, EventLogEntryType.Information)
                        gefunden = False
                    End If
                    Return gefunden
                End If

            Next
            ' Reached when no memberof rule stopped the run and no $ou rule was present.
            Return True
        Catch ex As Exception
            ' Exceptions, for example an empty distinguished name, let processing continue.
            Return True
        End Try
    End Function
#End Region

#Region "Variable User"
    ''' <returns>Gibt eine Liste von Benutzern zurück welche verarbeitet werden sollen.</returns>
    Private Function ReadUserFile(ByVal strUser As String, ByVal sPath As String, domainList As List(Of String)) As List(Of String())
        'Commandline einlesen.
        Dim s() As String = Environment.GetCommandLineArgs
        ' Scans the command line for "/refdate:" in any case. InStr is 1-based, so Mid from
        ' startpos+9 takes the text right after the 9-character switch. The value must be in
        ' dd.MM.yyyy format. This parsing sits outside the Try, so a ParseExact failure leaves the
        ' function as an exception.
        Dim arg As String
        For Each arg In s
            If InStr(arg.ToLower, "/refdate:", CompareMethod.Binary) > 0 Then
                Dim startpos As Integer = InStr(arg.ToLower, "/refdate:", CompareMethod.Binary)
                str_mySimulateOnDate = Mid(arg, startpos + 9)
                If DebugMode Then WriteToEventLog("INPUT refdate= " & str_mySimulateOnDate, EventLogEntryType.Information)

                Dim provider As CultureInfo = CultureInfo.InvariantCulture
                ' Stores both the raw text and the parsed date in module fields, for code outside
                ' this function.
                date_mySimulateOnDate = DateTime.ParseExact(str_mySimulateOnDate, "dd.MM.yyyy", provider)
                If DebugMode Then WriteToEventLog("Output refdate= " & date_mySimulateOnDate, EventLogEntryType.Information)
            End If
        Next

        Dim allComObjects As List(Of String())
        allComObjects = New List(Of String())
        Try
            ' The list file is "<sPath>\<strUser>.txt". Passing "-" as sPath skips the file, so
            ' only AdditionalUsers are processed.
            Dim strFilePath As String = System.IO.Path.Combine(sPath, strUser & ".txt")

            Dim cjInt As Integer = 0
            Dim content As New List(Of String)

            If sPath <> "-" AndAlso File.Exists(strFilePath) Then
                Dim reader As StreamReader
                ' IsUnicode chooses between UTF-16 and Encoding.Default for reading.
                If (IsUnicode(strFilePath)) Then
                    reader = New StreamReader(strFilePath, Encoding.Unicode)
                Else
                    reader = New StreamReader(strFilePath, Encoding.Default)
                End If

                Try
                Do While reader.Peek() > -1
                    ' Lines are lowercased and trimmed, and blank lines are dropped.
                    Dim line As String = reader.ReadLine().ToLower.Trim
                    If Not String.IsNullOrEmpty(line) Then content.Add(line)
                Loop
                Finally
                    ' Finally closes the reader even when reading fails part way.
                    reader.Close()
                End Try
            End If
            ' to make sure, that Users in File where justed always processed
            ' (i.E. if just group-memberships change but also new Users join the group)
            For i As Integer = 0 To AdditionalUsers.Count - 1
                ' The test compares the lowercased account name, but the name is added in its
                ' original case. Duplicate lines already in the file stay in the list.
                If Not content.Contains(AdditionalUsers(i).sAMAccountName.ToLower) Then
                    content.Add(AdditionalUsers(i).sAMAccountName)
                End If
            Next
            Dim processList As List(Of String)
            ' processList is the same list object as content, not a copy.
            processList = content

            For i As Integer = 0 To processList.Count - 1

                'Für jede Zeile einmal ausführen...!
                Dim sReadPerson As String = processList(i)

                Dim ReadPerson() As String = sReadPerson.Split("\"c)
                Dim sReadDomain As String = ReadPerson(0)

                ' cjInt counts entries in order. Only the first entry can get "/DoDOS", and every
                ' later one gets "/NODOS".
                cjInt += 1

                ' The base user is loaded at most once per BaseUser. This overwrites
                ' CurrentUser.sAMAccountName with sFirstUser and refills CurrentUser from Active
                ' Directory before it is cloned. If the base user belongs to
                ' INI_DeleteIgnoreThisGroup, INI_DeleteOtherSignatures is switched off in the
                ' settings, so the first entry then gets "/NoDOS".
                If Not String.IsNullOrEmpty(mySettings.INI_DeleteIgnoreThisGroup) AndAlso BaseUser Is Nothing Then
                    If mySettings.INI_UseActiveDirectory = True Then
                        If DebugMode Then WriteToEventLog("Get baseuser (1) first to process later: " & sFirstUser, EventLogEntryType.Information)
                        CurrentUser.sAMAccountName = sFirstUser
                        GetActiveDirectoryData()
                        BaseUser = CurrentUser.CloneMS()
                        BaseUserMembers = BaseUser.MemberOf
                        If clsReplacements.FoundUserInGroup(mySettings.INI_DeleteIgnoreThisGroup, BaseUser, mySettings) Then
                            mySettings.INI_DeleteOtherSignatures = False
                        End If
                    Else
                        If DebugMode Then WriteToEventLog("Delete for Group just possible at Active-Directory", EventLogEntryType.Information)
                    End If
                Else
                    If DebugMode Then WriteToEventLog("Baseuer already exist or INI_DeleteIgnoreThisGroup is empty.", EventLogEntryType.Information)
                End If
                If ReadPerson.Length > 1 Then
                    For k = 0 To domainList.Count - 1
                        Dim ConvertDomain As String() = domainList(k).Split(";"c)
                        If ReadPerson(0).ToLower = ConvertDomain(0).ToLower Then
                            sReadDomain = ConvertDomain(1)
                            Exit For
                        End If
                    Next


                    If cjInt = 1 Then
                        If mySettings.INI_DeleteOtherSignatures = True Then
                            ' With a domain each array has seven switches, and without one it has
                            ' six. The only switch that changes is the DOS flag in the third slot
                            ' (second without a domain); the rename, OWA, bb and cloud switches
                            ' are fixed.
                            Dim aComObject(6) As String
                            aComObject(0) = "/domain:" & sReadDomain
                            aComObject(1) = "/user:" & ReadPerson(1)
                            aComObject(2) = "/DoDOS"
                            aComObject(3) = "/renameto:_@@sAMAccountName"
                            aComObject(4) = "/NoOWA"
                            aComObject(5) = "/Nobb"
                            aComObject(6) = "/nocloud"
                            allComObjects.Add(aComObject)
                        Else
                            Dim aComObject(6) As String
                            aComObject(0) = "/domain:" & sReadDomain
                            aComObject(1) = "/user:" & ReadPerson(1)
                            aComObject(2) = "/NoDOS"
                            aComObject(3) = "/renameto:_@@sAMAccountName"
                            aComObject(4) = "/NoOWA"
                            aComObject(5) = "/Nobb"
                            aComObject(6) = "/nocloud"
                            allComObjects.Add(aComObject)
                        End If
                    Else
                        Dim aComObject(6) As String
                        aComObject(0) = "/domain:" & sReadDomain
                        aComObject(1) = "/user:" & ReadPerson(1)
                        aComObject(2) = "/NODOS"
                        aComObject(3) = "/renameto:_@@sAMAccountName"
                        aComObject(4) = "/NoOWA"
                        aComObject(5) = "/Nobb"
                        aComObject(6) = "/nocloud"
                        allComObjects.Add(aComObject)
                    End If
                Else
                    ' With no domain part, the whole line becomes the "/user:" value.
                    If cjInt = 1 Then
                        If mySettings.INI_DeleteOtherSignatures = True Then
                            Dim aComObject(5) As String
                            aComObject(0) = "/user:" & ReadPerson(0)
                            aComObject(1) = "/DoDOS"
                            aComObject(2) = "/renameto:_@@sAMAccountName"
                            aComObject(3) = "/NoOWA"
                            aComObject(4) = "/Nobb"
                            aComObject(5) = "/nocloud"
                            allComObjects.Add(aComObject)
                        Else
                            Dim aComObject(5) As String
                            aComObject(0) = "/user:" & ReadPerson(0)
                            aComObject(1) = "/NoDOS"
                            aComObject(2) = "/renameto:_@@sAMAccountName"
                            aComObject(3) = "/NoOWA"
                            aComObject(4) = "/Nobb"
                            aComObject(5) = "/nocloud"
                            allComObjects.Add(aComObject)
                        End If
                    Else
                        Dim aComObject(5) As String
                        aComObject(0) = "/user:" & ReadPerson(0)
                        aComObject(1) = "/NODOS"
                        aComObject(2) = "/renameto:_@@sAMAccountName"
                        aComObject(3) = "/NoOWA"
                        aComObject(4) = "/Nobb"
                        aComObject(5) = "/nocloud"
                        allComObjects.Add(aComObject)
                    End If
                End If
            Next
            ' There is one array per list entry, in file order, followed by the appended
            ' additional users.
            Return allComObjects
        Catch ex As Exception
            ' On error the warning is logged and the arrays built so far are returned.
            WriteToEventLog("ReadUserFile: " & ex.ToString, EventLogEntryType.Warning)
            Return allComObjects
        End Try
    End Function

    ''' <summary>
    ''' Builds the same argument arrays as ReadUserFile but from text already in memory. It does not
    ''' parse /refdate and does not load the base user, so the DOS flag depends only on the current
    ''' INI_DeleteOtherSignatures value.
    ''' </summary>
    Private Function ReadUserContent(ByVal sContent As String, domainList As List(Of String)) As List(Of String())

        Dim allComObjects As New List(Of String())
        Try
            Dim cjInt As Integer = 0

            ' Empty or whitespace content returns an empty list before AdditionalUsers are added.
            ' Nothing content raises an exception in Trim, which is caught and also yields an
            ' empty list.
            If String.IsNullOrEmpty(sContent.Trim()) Then
                Return allComObjects
            End If

            ' Unlike ReadUserFile, items here are not lowercased.
            Dim sContentItems = sContent.Split(Environment.NewLine).ToList()

            ' An additional user is appended only when no item equals the account name, ignoring
            ' case and surrounding whitespace.
            For Each additionalUser As clsAdditionalUser In AdditionalUsers
                If Not sContentItems.Any(Function(x) String.Equals(x.Trim(), additionalUser.sAMAccountName, StringComparison.OrdinalIgnoreCase)) Then sContentItems.Add(additionalUser.sAMAccountName)
            Next

            For Each sContentItem In sContentItems

                'Für jede Zeile einmal ausführen...!
                Dim sReadPerson As String = sContentItem.Trim()
                ' Each item is trimmed first, so leftover line-break characters do not reach the
                ' name. Blank items are skipped before cjInt increases, so the first non-blank
                ' entry is the one that can get "/DoDOS".
                If String.IsNullOrEmpty(sReadPerson) Then Continue For

                Dim ReadPerson() As String = sReadPerson.Split("\"c)
                Dim sReadDomain As String = ReadPerson(0)
                cjInt += 1
                ' Domain mapping and the shapes of the arrays match ReadUserFile exactly.
                If ReadPerson.Length > 1 Then

                    For k = 0 To domainList.Count - 1
                        Dim ConvertDomain As String() = domainList(k).Split(";"c)
                        If ReadPerson(0).ToLower = ConvertDomain(0).ToLower Then
                            sReadDomain = ConvertDomain(1)
                            Exit For
                        End If
                    Next
                    If cjInt = 1 Then
                        If mySettings.INI_DeleteOtherSignatures = True Then
                            Dim aComObject As String() = New String(6) {}
                            aComObject(0) = "/domain:" & sReadDomain
                            aComObject(1) = "/user:" & ReadPerson(1)
                            aComObject(2) = "/DoDOS"
                            aComObject(3) = "/renameto:_@@sAMAccountName"
                            aComObject(4) = "/NoOWA"
                            aComObject(5) = "/Nobb"
                            aComObject(6) = "/nocloud"
                            allComObjects.Add(aComObject)
                        Else
                            Dim aComObject As String() = New String(6) {}
                            aComObject(0) = "/domain:" & sReadDomain
                            aComObject(1) = "/user:" & ReadPerson(1)
                            aComObject(2) = "/NoDOS"
                            aComObject(3) = "/renameto:_@@sAMAccountName"
                            aComObject(4) = "/NoOWA"
                            aComObject(5) = "/Nobb"
                            aComObject(6) = "/nocloud"
                            allComObjects.Add(aComObject)
                        End If
                    Else
                        Dim aComObject As String() = New String(6) {}
                        aComObject(0) = "/domain:" & sReadDomain
                        aComObject(1) = "/user:" & ReadPerson(1)
                        aComObject(2) = "/NODOS"
                        aComObject(3) = "/renameto:_@@sAMAccountName"
                        aComObject(4) = "/NoOWA"
                        aComObject(5) = "/Nobb"
                        aComObject(6) = "/nocloud"
                        allComObjects.Add(aComObject)
                    End If
                Else
                    If cjInt = 1 Then
                        If mySettings.INI_DeleteOtherSignatures = True Then
                            Dim aComObject As String() = New String(5) {}
                            aComObject(0) = "/user:" & ReadPerson(0)
                            aComObject(1) = "/DoDOS"
                            aComObject(2) = "/renameto:_@@sAMAccountName"
                            aComObject(3) = "/NoOWA"
                            aComObject(4) = "/Nobb"
                            aComObject(5) = "/nocloud"
                            allComObjects.Add(aComObject)
                        Else
                            Dim aComObject As String() = New String(5) {}
                            aComObject(0) = "/user:" & ReadPerson(0)
                            aComObject(1) = "/NoDOS"
                            aComObject(2) = "/renameto:_@@sAMAccountName"
                            aComObject(3) = "/NoOWA"
                            aComObject(4) = "/Nobb"
                            aComObject(5) = "/nocloud"
                            allComObjects.Add(aComObject)
                        End If
                    Else
                        Dim aComObject As String() = New String(5) {}
                        aComObject(0) = "/user:" & ReadPerson(0)
                        aComObject(1) = "/NODOS"
                        aComObject(2) = "/renameto:_@@sAMAccountName"
                        aComObject(3) = "/NoOWA"
                        aComObject(4) = "/Nobb"
                        aComObject(5) = "/nocloud"
                        allComObjects.Add(aComObject)
                    End If
                End If
            Next
            Return allComObjects
        Catch ex As Exception
            ' Errors are logged with the same "ReadUserFile:" prefix, and the arrays built so far
            ' are returned.
            WriteToEventLog("ReadUserFile: " & ex.ToString, EventLogEntryType.Warning)
            Return allComObjects
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Es wird gecheckt: - ini Pfad für das JSON-File und wenn leer, das TEMP-Directory genommen.
    ''' </summary>
    Private Sub InitUserFile()
        ' An empty path falls back to the temp directory, and that path is written back into the
        ' settings, so later reads of INI_UserDataPath see it too.
        If String.IsNullOrEmpty(mySettings.INI_UserDataPath()) Then mySettings.INI_UserDataPath() = System.IO.Path.GetTempPath()

        UserFile = mySettings.INI_UserDataPath()
        ' The placeholders are replaced case-sensitively with CurrentUser values. Example:
        ' "D:\Data\%sAMAccountName%" for user "jdoe" becomes "D:\Data\jdoe\jdoe.xml".
        UserFile = UserFile.Replace("%sAMAccountName%", CurrentUser.sAMAccountName)
        UserFile = UserFile.Replace("%homeDirectory%", CurrentUser.homeDirectory)
        UserFile = Path.Combine(UserFile, CurrentUser.sAMAccountName & ".xml")
    End Sub

End Module
