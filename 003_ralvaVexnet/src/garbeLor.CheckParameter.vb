' Walks the command-line arguments in order, turning each recognised switch into module-level
' state or running a one-shot task and stopping. There are three kinds of switch. Terminal
' switches open a dialog or run a sync, then return False. Plain flags set a Boolean or a value in
' mySettings. "/name:value" switches copy the text after the colon into a field. Because the loop
' is sequential, earlier switches shape later ones: "/debug" must come first to get its logging,
' "/user:" must come before "/edit" or "/output:", and "/input:" must come before "/template:" or
' "/xml:".
Option Compare Text
Imports System.Reflection
Imports Microsoft.Win32
Imports System.Xml
Imports System.IO
Imports System.IO.File
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography
Imports Independentsoft
Imports Independentsoft.Webdav
Imports Independentsoft.Webdav.Exchange
Imports System.Xml.XPath
Imports Newtonsoft.Json
Imports System.DirectoryServices
Imports System.ServiceProcess
Imports System.ComponentModel
Imports System.Globalization
Imports System.Management
Imports System.ServiceModel

Imports Autoupdate.net

Partial Module garbeLor
#Region "Variablendeklaration"
    Private Function CheckParameter(s() As String) As Boolean
        ' When FirstCloudConnect is set, "/config" is appended so the configuration dialog opens
        ' only after every real argument has been applied. If an earlier argument is itself
        ' terminal, the appended entry is never reached.
        If FirstCloudConnect Then
            ' Array.Resize builds a new array and assigns it to this method's parameter only.
            ' Since s is passed by value, the caller's array keeps its original length.
            Array.Resize(s, s.Length + 1)
            s(s.Length - 1) = "/config"
        End If
        ' Each argument is compared after ToLower. Exact switches use "=", while "/name:value"
        ' switches use InStr with CompareMethod.Binary on the lowered text. Matching is therefore
        ' case-insensitive, but every value is cut from the original szArg and keeps its case.
        For i As Integer = 0 To s.Length - 1
            Dim szArg As String = s(i)

            ' "/?", "/info" and "/config" are separate If blocks placed ahead of the ElseIf chain.
            ' Each returns immediately, so arguments after them are ignored, while arguments
            ' before them have already taken effect.
            If szArg.ToLower = "/?" Then
                WriteToEventLog("CylaVik Config... by Parameter ?", EventLogEntryType.Information)
                ' cf is a module-level field holding the configuration form. It is cleared once
                ' ShowDialog returns, so the closed form is no longer referenced from the module.
                cf = New frm_Config6
                cf.Init()
                cf.ShowDialog()
                cf = Nothing
                WriteToEventLog("CylaVik Exit", EventLogEntryType.Information)
                Return False
            End If
            ' An argument containing the program's own executable name, such as the path in the
            ' first slot of a full command line or the debugger host variant, is skipped rather
            ' than treated as a switch. "/?" is tested before this skip.
            If szArg.ToLower.Contains("cylavik.exe") Then Continue For
            If szArg.ToLower.Contains("cylavik.vshost.exe") Then Continue For

            If szArg.ToLower = "/info" Then
                WriteToEventLog("CylaVik Config...", EventLogEntryType.Information)
                cf = New frm_Config6
                cf.Init()
                cf.ShowDialog()
                cf = Nothing
                WriteToEventLog("CylaVik Exit", EventLogEntryType.Information)
                Return False
            End If
            ' "/config" first registers the file icon for the configured extension. Any exception
            ' is swallowed, so a failed registration never blocks the dialog, and the outcome is
            ' only echoed to the console.
            If szArg.ToLower = "/config" Then
                Try
                    If RegisterFileIcon(extension, extDescription, ExtractIconFromResource()) Then
                        Console.WriteLine("-> successfully registered")
                    Else
                        Console.WriteLine("-> Error registering FileIcon...")
                    End If
                Catch ex As Exception
                End Try
                ' ForceDebug is switched on only in this branch, before the dialog opens, unlike
                ' the "/?" and "/info" paths, which open the same form without it.
                ForceDebug = True
                WriteToEventLog("CylaVik Config...", EventLogEntryType.Information)
                cf = New frm_Config6
                cf.Init()
                cf.ShowDialog()
                cf = Nothing
                WriteToEventLog("CylaVik Exit", EventLogEntryType.Information)
                Return False
            End If

            ' "/dd" opens the day-based replacement form and ends the run. No module field keeps
            ' this form, unlike the configuration dialogs.
            If szArg.ToLower = "/dd" Then
                WriteToEventLog("CylaVik Config...", EventLogEntryType.Information)
                Dim f As New frmReplacebyDay
                f.ShowDialog()
                WriteToEventLog("CylaVik Exit", EventLogEntryType.Information)
                Return False
            End If

            ' "/word" ends the run after its dialog. An earlier "/user:" replaces the account name
            ' before any user data is loaded, so "/user:" must appear first on the command line to
            ' affect this branch.
            If szArg.ToLower = "/word" Then
                WriteToEventLog("CylaVik Word Dialog...", EventLogEntryType.Information)
                If OtherUser <> "" Then
                    CurrentUser.sAMAccountName = OtherUser
                End If
                ' Demoversion is cleared before the data load and the dialog. Data then comes from
                ' Active Directory or from the database, depending on INI_UseActiveDirectory.
                Demoversion = False
                If mySettings.INI_UseActiveDirectory Then
                    GetActiveDirectoryData()
                Else
                    GetDatabaseData()
                End If
                Dim wd As New frm_Word
                wd.ShowDialog()
                WriteToEventLog("CylaVik Exit", EventLogEntryType.Information)
                Return False
            End If

            ' "/admin" and "/autoadmin" both run AdminFunction and end the run. The automatic
            ' variant sets Automode first so AdminFunction sees it, and sends a report marked "OK"
            ' afterwards.
            If szArg.ToLower = "/admin" Then
                AdminFunction("manual")
                Return False
            End If
            If szArg.ToLower = "/autoadmin" Then
                Automode = True
                AdminFunction("auto")
                EndWithSendEMailReport("OK")
                Return False
            End If

            ' From here on the switches form one ElseIf chain, so each argument triggers at most
            ' one branch. "/auto" only flags automatic mode and lets the remaining arguments be
            ' processed; "/autoadmin" never lands here because the test is an exact match.
            If szArg.ToLower = "/auto" Then
                Automode = True
            ElseIf szArg.ToLower = "/auth" Then
                WriteToEventLog("CylaVik Authentication...", EventLogEntryType.Information)
                blnAuthenticated = False
                Dim loginForm As New frmLogin
                loginForm.ShowDialog()
                If blnAuthenticated Then
                    WriteToEventLog("CylaVik Authenticated with: " & OtherUser, EventLogEntryType.Information)
                Else
                    WriteToEventLog("CylaVik Exit", EventLogEntryType.Information)
                    Return False
                End If
            ElseIf szArg.ToLower = "/rerun" Then
                reRun = True

            ElseIf szArg.ToLower = "/editc" Then
                WriteToEventLog("CylaVik Configure Edit Language...", EventLogEntryType.Information)
                cuec = New frm_UserEditConfig
                cuec.ShowDialog()
                cuec = Nothing
                WriteToEventLog("CylaVik Exit", EventLogEntryType.Information)
                Return False

            ElseIf szArg.ToLower = "/edit" Then
                WriteToEventLog("CylaVik Edit...", EventLogEntryType.Information)

                ' With "/user:" given earlier, UserFile is rebuilt for that account. An empty
                ' INI_UserDataPath is replaced in memory by the temp folder. Both placeholders are
                ' expanded, then "<account>.xml" is appended. Example: "D:\Users\%sAMAccountName%"
                ' with account "abc" becomes "D:\Users\abc\abc.xml".
                If OtherUser <> "" Then
                    CurrentUser.sAMAccountName = OtherUser
                    If String.IsNullOrEmpty(mySettings.INI_UserDataPath) Then
                        mySettings.INI_UserDataPath = Path.GetTempPath()
                    End If
                    UserFile = mySettings.INI_UserDataPath
                    UserFile = UserFile.Replace("%sAMAccountName%", CurrentUser.sAMAccountName)
                    UserFile = UserFile.Replace("%homeDirectory%", CurrentUser.homeDirectory)
                    UserFile = Path.Combine(UserFile, CurrentUser.sAMAccountName & ".xml")
                End If

                ' When EWS is configured and the user XML is kept in the service mailbox, the
                ' account is resolved through the mailbox's address list and the XML text is
                ' fetched from there. Otherwise user data comes from AD or the database, and the
                ' XML comes from UserFile on disk.
                If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then
                    WriteToEventLog("--- Edit over EWS START ---")
                    If EWSServiceInitComplete() Then
                        ' CurrentUser is replaced entirely by the lookup result, not merged, so
                        ' only fields the lookup fills survive into the editor.
                        CurrentUser = cWServiceMailbox.GetGALUserBysAMAccountName(CurrentUser.sAMAccountName)
                    End If

                    ' A lookup that returns a user record with an empty account name ends the run
                    ' with an error box. The German text is chosen when INI_Language starts with
                    ' "de", English otherwise; both log the same English message.
                    If Not CurrentUser Is Nothing AndAlso String.IsNullOrEmpty(CurrentUser.sAMAccountName) Then
                        If mySettings.INI_Language.ToLower.StartsWith("de") Then
                            MessageBox.Show("Benutzer in Service-Postfach nicht gefunden." & Environment.NewLine & _
                                "Kontaktieren Sie bitte Ihren zuständigen IT Service Desk..", _
                                    "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            WriteToEventLog("User not found in Service-Mailbox", EventLogEntryType.Error)
                        Else
                            MessageBox.Show("User not found in Service-Mailbox." & Environment.NewLine & _
                                 "Please contact your responsible IT Service Desk.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            WriteToEventLog("User not found in Service-Mailbox", EventLogEntryType.Error)
                        End If
                        Return False
                    End If
                    ' The mailbox entry is read by the file name "<account>.xml" under the fixed
                    ' key given. XMLUserReader receives the fetched text with False here, while
                    ' the disk branch passes a file path with True.
                    Dim sUserFilename As String = CurrentUser.sAMAccountName & ".xml"
                    Dim sTemplate As String = cWServiceMailbox.Service_Template_Read("_cylavik-uxml_", sUserFilename)
                    ' An empty result is not treated as an error: the editor opens with whatever
                    ' user data is already loaded, and the miss is logged only in debug mode.
                    If Not String.IsNullOrEmpty(sTemplate) Then
                        XMLUserReader(sTemplate, False)
                    Else
                        If DebugMode Then
                            WriteToEventLog("ServiceMailbox. Userfile not found... File: " & UserFile, EventLogEntryType.Information)
                        End If
                    End If
                    WriteToEventLog("--- Edit over EWS  ---")
                Else
                    If mySettings.INI_UseActiveDirectory Then
                        GetActiveDirectoryData()
                    Else
                        GetDatabaseData()
                    End If
                    ' A missing user file is likewise not fatal; the editor opens on the AD or
                    ' database data alone.
                    If File.Exists(UserFile) Then
                        XMLUserReader(UserFile, True)
                    Else
                        If DebugMode Then
                            WriteToEventLog("Userfile not found... File: " & UserFile, EventLogEntryType.Information)
                        End If
                    End If

                End If


                ' User_Data_changer runs after both loading paths and before the edit form is
                ' created, so the form always sees the adjusted data.
                User_Data_changer()
                cue = New frm_UserEdit6
                cue.ShowDialog()
                cue = Nothing
                WriteToEventLog("CylaVik Exit", EventLogEntryType.Information)
                Return False
            ElseIf szArg.ToLower = "/ews" Then
                UseOnlyEWS = True
            ElseIf szArg.ToLower = "/ewsexplicit" Then
                UseOnlyEWS = True
                UseOnlyEWSExplicit = True
            ElseIf szArg.ToLower = "/cloudexplicit" Then
                UseOnlyCloudExplicit = True

            ElseIf szArg.ToLower = "/ewssyncad" Then
                WriteToEventLog("--- ewssyncad START ---")
                If mySettings.INI_EWSIsConfigured Then
                    ' INI_AD2ContactLastSyncDate must be in dd.MM.yyyy form: Substring(6,4) is the
                    ' year, Substring(3,2) the month, Substring(0,2) the day. A shorter or
                    ' non-numeric value makes Substring or CInt throw, and nothing here catches
                    ' it.
                    Dim SyncDate As DateTime = DateSerial(CInt(mySettings.INI_AD2ContactLastSyncDate.Substring(6, 4)),
                                                          CInt(mySettings.INI_AD2ContactLastSyncDate.Substring(3, 2)),
                                                          CInt(mySettings.INI_AD2ContactLastSyncDate.Substring(0, 2)))
                    If EWSServiceInitComplete() Then
                        ' The AD controller setting is passed through PassWordEnCrypt before the
                        ' sync call. An EWS initialisation failure skips the sync silently in this
                        ' branch.
                        Dim stemp As String = PassWordEnCrypt(mySettings.INI_AdController)
                        If cWServiceMailbox.SyncAD2ContactFromSpecDate(stemp, SyncDate, mySettings.INI_EWSJustForGroup) Then
                            ' Only a successful sync moves the stored date to today, rebuilt in
                            ' the same dd.MM.yyyy shape, and writes the settings back to IniFile.
                            ' A failure leaves the old date, so the next run syncs from that same
                            ' point again.
                            Dim ResultDate As Date = Today
                            Dim sYear As String = ResultDate.ToString("yyyy")
                            Dim sMonth As String = ResultDate.ToString("MM")
                            Dim sDay As String = ResultDate.ToString("dd")
                            mySettings.INI_AD2ContactLastSyncDate = sDay & "." & sMonth & "." & sYear
                            XMLWriterCylaVik(IniFile, mySettings, True)
                        End If
                    End If
                    WriteToEventLog("--- ewssyncad END - EXIT Software ---")
                    Return False
                Else
                    WriteToEventLog("--- INI_EWSIsConfigured = FALSE ---")
                    Return False
                End If

            ElseIf szArg.ToLower = "/ewsynctemplates" Then
                ' "/ewsynctemplates" uploads the templates found under PathForOpen to the service
                ' mailbox. An earlier "/input:" changes the folder used. The run ends either way.
                WriteToEventLog("--- ewsynctemplates START ---")
                If mySettings.INI_EWSIsConfigured Then
                    If EWSServiceInitComplete() Then
                        cWServiceMailbox.Service_Template_Upload_All(PathForOpen)
                    End If
                    WriteToEventLog("--- ewsynctemplates END - EXIT Software ---")
                    Return False
                Else
                    WriteToEventLog("--- INI_EWSIsConfigured = FALSE ---")
                    Return False
                End If

            ElseIf szArg.ToLower = "/resetdate" Then
                Dim ResultDate As Date = DateSerial(2000, 1, 1)
                Dim sYear As String = ResultDate.ToString("yyyy")
                Dim sMonth As String = ResultDate.ToString("MM")
                Dim sDay As String = ResultDate.ToString("dd")
                mySettings.INI_AD2ContactLastSyncDate = sDay & "." & sMonth & "." & sYear
                ' The write stores the whole of mySettings, so any flag overrides applied by
                ' earlier switches are saved to IniFile along with the date.
                XMLWriterCylaVik(IniFile, mySettings, True)

            ElseIf szArg.ToLower = "/ewssyncall" Then
                WriteToEventLog("--- ewssyncall START ---")
                If mySettings.INI_EWSIsConfigured Then
                    Dim SyncDate As DateTime = DateSerial(CInt(mySettings.INI_AD2ContactLastSyncDate.Substring(6, 4)),
                                                          CInt(mySettings.INI_AD2ContactLastSyncDate.Substring(3, 2)),
                                                          CInt(mySettings.INI_AD2ContactLastSyncDate.Substring(0, 2)))
                    If EWSServiceInitComplete() Then
                        Dim stemp As String = PassWordEnCrypt(mySettings.INI_AdController)
                        If cWServiceMailbox.SyncAD2ContactFromSpecDate(stemp, SyncDate, mySettings.INI_EWSJustForGroup) Then
                            Dim ResultDate As Date = Today
                            Dim sYear As String = ResultDate.ToString("yyyy")
                            Dim sMonth As String = ResultDate.ToString("MM")
                            Dim sDay As String = ResultDate.ToString("dd")
                            mySettings.INI_AD2ContactLastSyncDate = sDay & "." & sMonth & "." & sYear
                            XMLWriterCylaVik(IniFile, mySettings, True)
                        End If
                        cWServiceMailbox.Service_Template_Upload_All(PathForOpen)
                    Else
                        WriteToEventLog("ERROR: EWS-Init-Failed: Check your CylaVik Web-Service Settings!", EventLogEntryType.Error)
                    End If
                    WriteToEventLog("--- ewssyncall END - EXIT Software ---")
                    Return False
                Else
                    WriteToEventLog("--- INI_EWSIsConfigured = FALSE ---")
                    Return False
                End If

            ElseIf szArg.ToLower = "/debug" Then
                DebugMode = True

            ElseIf szArg.ToLower = "/ncu" Then
                NoCloudUpdate = True
                UpdateSetByParameter = True
                If DebugMode Then
                    WriteToEventLog("nocloudupdate= " & CStr(NoCloudUpdate), EventLogEntryType.Information)
                End If

            ElseIf szArg.ToLower = "/nocloudupdate" Then
                NoCloudUpdate = True
                UpdateSetByParameter = True
                If DebugMode Then
                    WriteToEventLog("nocloudupdate= " & CStr(NoCloudUpdate), EventLogEntryType.Information)
                End If

            ElseIf szArg.ToLower = "/neu" Then
                ' "/neu" sets only NoEWSUpdate and, unlike the cloud variant, logs nothing.
                NoEWSUpdate = True

            ElseIf szArg.ToLower = "/forcedebug" Then
                ForceDebug = True

            ElseIf szArg.ToLower = "/force2016image" Then
                Force2016Image = True

            ElseIf szArg.ToLower = "/eventvwr" Then
                EventVwr = True

            ElseIf szArg.ToLower = "/dodos" Then
                mySettings.INI_DeleteOtherSignatures = True

            ElseIf szArg.ToLower = "/nodos" Then
                mySettings.INI_DeleteOtherSignatures = False

            ElseIf szArg.ToLower = "/dodaa" Then
                mySettings.INI_DetectAccountAutomatic = True

            ElseIf szArg.ToLower = "/nodaa" Then
                mySettings.INI_DetectAccountAutomatic = False

            ElseIf szArg.ToLower = "/ipc" Then
                bImagePathComplete = True
                If DebugMode Then
                    WriteToEventLog("ImagePathComplete= " & CStr(bImagePathComplete), EventLogEntryType.Information)
                End If

            ElseIf szArg.ToLower = "/noav1" Then
                bAddVml1 = False
                If DebugMode Then
                    WriteToEventLog("bAddVml1= " & CStr(bAddVml1), EventLogEntryType.Information)
                End If

            ElseIf szArg.ToLower = "/noav2" Then
                bAddVml2 = False
                If DebugMode Then
                    WriteToEventLog("bAddVml2= " & CStr(bAddVml2), EventLogEntryType.Information)
                End If

            ElseIf szArg.ToLower = "/noadexit" Then
                ' "/noadexit" and the following lowercase and user-change switches each turn on a
                ' single flag that no later switch here turns off again.
                Leave_cylaVik_if_No_AD = True
            ElseIf szArg.ToLower = "/lcm" Then
                LowerCaseMail = True
                If DebugMode Then
                    WriteToEventLog("LowerCaseMail= " & CStr(LowerCaseMail), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/lcs" Then
                LowerCaseSignature = True
                If DebugMode Then
                    WriteToEventLog("LowerCaseSignature= " & CStr(LowerCaseSignature), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/duc" Then
                DisallowUserChanges = True
                If DebugMode Then
                    WriteToEventLog("DisallowUserChanges = " & CStr(DisallowUserChanges), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/ioc" Then
                IgnoreOutlookCheck = True

            ElseIf szArg.ToLower = "/setowa" Then
                If DebugMode Then
                    WriteToEventLog("SetOWA Switched on by Parameter", EventLogEntryType.Information)
                End If
                SetOWA = True
            ElseIf szArg.ToLower = "/noowa" Then
                If DebugMode Then
                    WriteToEventLog("SetOWA Switched OFF by Parameter", EventLogEntryType.Information)
                End If
                SetOWA = False
            ElseIf szArg.ToLower = "/setosd" Then
                If DebugMode Then
                    WriteToEventLog("SetOsd Switched on by Parameter", EventLogEntryType.Information)
                End If
                ShowOnScreenDebug = True
            ElseIf szArg.ToLower = "/noosd" Then
                If DebugMode Then
                    WriteToEventLog("noosd Switched OFF by Parameter", EventLogEntryType.Information)
                End If
                ShowOnScreenDebug = False
            ElseIf szArg.ToLower = "/setmac" Then
                If DebugMode Then
                    WriteToEventLog("setmac Switched on by Parameter", EventLogEntryType.Information)
                End If
                CreateMacInfoFile = True
            ElseIf szArg.ToLower = "/nomac" Then
                If DebugMode Then
                    WriteToEventLog("nomac Switched OFF by Parameter", EventLogEntryType.Information)
                End If
                CreateMacInfoFile = False
            ElseIf szArg.ToLower = "/setcontact" Then
                If DebugMode Then
                    WriteToEventLog("setcontact Switched on by Parameter", EventLogEntryType.Information)
                End If
                CreateMacInfoFile = True
                SetContact = True
            ElseIf szArg.ToLower = "/delcontact" Then
                If DebugMode Then
                    WriteToEventLog("delcontact Switched on by Parameter", EventLogEntryType.Information)
                End If
                DelContact = True
            ElseIf szArg.ToLower = "/nosetcontact" Then
                If DebugMode Then
                    WriteToEventLog("setcontact Switched off by Parameter", EventLogEntryType.Information)
                End If
                SetContact = False
            ElseIf szArg.ToLower = "/owaonly" Then
                OnlyOWASet = True
                IgnoreOutlookCheck = True
                If DebugMode Then
                    WriteToEventLog("OnlyOWASet= " & CStr(OnlyOWASet), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/setcloud" Then
                If DebugMode Then
                    WriteToEventLog("SetCLOUD Switched on by Parameter", EventLogEntryType.Information)
                End If
                SetCloud = True
            ElseIf szArg.ToLower = "/nocloud" Then
                If DebugMode Then
                    WriteToEventLog("SetCLOUD Switched OFF by Parameter", EventLogEntryType.Information)
                End If
                SetCloud = False
            ElseIf szArg.ToLower = "/cloudonly" Then
                OnlyCloudSet = True
                IgnoreOutlookCheck = True
                If DebugMode Then
                    WriteToEventLog("OnlyCloudSet= " & CStr(OnlyCloudSet), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/kerioonly" Then
                OnlyKerioSet = True
                OnlyCloudSet = False
                OnlyOWASet = False
                SetCloud = False
                IgnoreOutlookCheck = True
                If DebugMode Then
                    WriteToEventLog("OnlyKerioSet= " & CStr(OnlyKerioSet), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/keriopath:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/keriopath:", CompareMethod.Binary)
                KerioPath = Mid(szArg, pos + 11)
                If DebugMode Then
                    WriteToEventLog("Keriopath= " & KerioPath, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/keriotemplate:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/keriotemplate:", CompareMethod.Binary)
                Keriotemplate = Mid(szArg, pos + 15)
                If DebugMode Then
                    WriteToEventLog("Keriotemplate= " & Keriotemplate, EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/keriohtm" Then
                KerioFormat = "htm"
                If DebugMode Then
                    WriteToEventLog("KerioFormat= " & KerioFormat, EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/keriomailimgallowremote" Then
                Keriomailimgallowremote = True
            ElseIf InStr(szArg.ToLower, "/kerioaccount:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/kerioaccount:", CompareMethod.Binary)
                KerioAccount = Mid(szArg, pos + 14)
                If DebugMode Then
                    WriteToEventLog("Kerioaccount= " & KerioAccount, EventLogEntryType.Information)
                End If
                If String.IsNullOrEmpty(KerioAccount) Then
                    KerioAccount = "@@mail"
                End If
            ElseIf InStr(szArg.ToLower, "/kerioreplace:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/kerioreplace:", CompareMethod.Binary)
                KerioReplace = Mid(szArg, pos + 14)
                If DebugMode Then
                    WriteToEventLog("kerioreplace= " & KerioReplace, EventLogEntryType.Information)
                End If
                If String.IsNullOrEmpty(KerioAccount) Then
                    KerioAccount = "@@mail"
                End If
            ElseIf szArg.ToLower = "/addb" Then
                ' "/addb" allows the database to be used for users missing from AD, and
                ' "/nosplash" suppresses the splash screen; both only set flags.
                DatabaseWhileUserNotinAD = True
            ElseIf szArg.ToLower = "/nosplash" Then
                showSplashScreen = False
            ElseIf szArg.ToLower = "/noreadonly" Then
                ' "/noreadonly" and "/readonly" overwrite the same setting, so the last one on the
                ' command line wins.
                mySettings.INI_SignaturesReadonly = False
            ElseIf szArg.ToLower = "/readonly" Then
                mySettings.INI_SignaturesReadonly = True
            ElseIf InStr(szArg.ToLower, "/domain:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/domain:", CompareMethod.Binary)
                OtherDomain = Mid(szArg, pos + 8)
                If DebugMode Then
                    WriteToEventLog("OtherDomain= " & OtherDomain, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/user:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/user:", CompareMethod.Binary)
                OtherUser = Mid(szArg, pos + 6)
                If DebugMode Then
                    WriteToEventLog("OtherUser= " & OtherUser, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/db:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/db:", CompareMethod.Binary)
                OtherDBPath = Mid(szArg, pos + 4)
                If DebugMode Then
                    WriteToEventLog("OtherDBPath= " & OtherDBPath, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/dbt:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/dbt:", CompareMethod.Binary)
                OtherDBTable = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OtherDBTable= " & OtherDBTable, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/rtftag:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/rtftag:", CompareMethod.Binary)
                RtfTag = Mid(szArg, pos + 8)
                If DebugMode Then
                    WriteToEventLog("RtfTag= " & RtfTag, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/output:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/output:", CompareMethod.Binary)
                OtherPathForOutput = Mid(szArg, pos + 8)
                PathForSave = OtherPathForOutput
                ' Without "/user:" the current account name is substituted, so CurrentUser must
                ' already hold an object when this switch is reached. %logonserver% comes from the
                ' environment variable of that name.
                If String.IsNullOrEmpty(OtherUser) Then
                    PathForSave = PathForSave.ToLower.Replace("%samaccountname%", CurrentUser.sAMAccountName)
                    PathForSave = PathForSave.ToLower.Replace("%logonserver%", Environ("logonserver"))
                    If DebugMode Then
                        WriteToEventLog("PathForSave CHANGED= " & PathForSave, EventLogEntryType.Information)
                    End If
                Else
                    PathForSave = PathForSave.ToLower.Replace("%samaccountname%", OtherUser.ToLower)
                    PathForSave = PathForSave.ToLower.Replace("%logonserver%", Environ("logonserver"))
                    If DebugMode Then
                        WriteToEventLog("PathForSave CHANGED= " & PathForSave, EventLogEntryType.Information)
                    End If
                End If
            ElseIf InStr(szArg.ToLower, "/owalng:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/owalng:", CompareMethod.Binary)
                ExchangeLanguage = Mid(szArg, pos + 8)
                If DebugMode Then
                    WriteToEventLog("ExchangeLanguage (OWA)= " & ExchangeLanguage, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/input:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/input:", CompareMethod.Binary)
                OtherPathForInput = Mid(szArg, pos + 7)
                If Not String.IsNullOrEmpty(OtherPathForInput) Then
                    OtherPathForInput = OtherPathForInput.ToLower.Replace("%temp%", Path.GetTempPath())
                    OtherPathForInput = OtherPathForInput.ToLower.Replace("%logonserver%", Environ("logonserver"))
                End If
                If DebugMode Then
                    WriteToEventLog("OtherPathForInput= " & OtherPathForInput, EventLogEntryType.Information)
                End If
                ' GetFileNames looks for "*.htm" files in the new folder. An empty result shows a
                ' German "no file present" box, but processing continues with the new path anyway.
                PathForOpen = OtherPathForInput
                FileNamePrefix = GetFileNames(PathForOpen, "*.htm")
                If FileNamePrefix = "" Then
                    MessageBox.Show("Pfadänderung: Keine Datei vorhanden!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf InStr(szArg.ToLower, "/lss:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/lss:", CompareMethod.Binary)
                last_NEW_Signature = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("LastSignatureParameters= " & last_NEW_Signature, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/template:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/template:", CompareMethod.Binary)
                SelectTemplate = Mid(szArg, pos + 10)
                If DebugMode Then
                    WriteToEventLog("SelectTemplate= " & SelectTemplate, EventLogEntryType.Information)
                End If
                FileNamePrefix = GetFileNames(PathForOpen, SelectTemplate & ".htm")
                If FileNamePrefix = "" Then
                    MessageBox.Show("Pfadänderung: Keine Datei vorhanden!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf InStr(szArg.ToLower, "/refdate:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/refdate:", CompareMethod.Binary)
                str_mySimulateOnDate = Mid(szArg, pos + 9)
                If DebugMode Then
                    WriteToEventLog("INPUT refdate= " & str_mySimulateOnDate, EventLogEntryType.Information)
                End If
                Dim provider As CultureInfo = CultureInfo.InvariantCulture
                date_mySimulateOnDate = DateTime.ParseExact(str_mySimulateOnDate, "dd.MM.yyyy", provider)
                If DebugMode Then
                    WriteToEventLog("Output refdate= " & str_mySimulateOnDate, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/xml:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/xml:", CompareMethod.Binary)
                OtherXMLFile = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OtherXMLFile= " & OtherXMLFile, EventLogEntryType.Information)
                End If
                IniFile = Path.Combine(PathForOpen, OtherXMLFile)
                ' A missing file ends the run before mySettings is touched, so the previous
                ' settings object stays in place.
                If Not File.Exists(IniFile) Then
                    WriteToEventLog("Other XML File not found exit Software!", EventLogEntryType.Error)
                    Return False
                End If
                mySettings = XMLReaderCylaVik(IniFile)
            ElseIf szArg.ToLower = "/iaa" Then
                ' "/iaa" turns on all accounts and clears both the group restriction and
                ' deploy-only mode. A "/jds" after it sets deploy-only back on.
                mySettings.INI_Allacounts = True
                mySettings.INI_OnlyIfInGroup = False
                mySettings.INI_JustDeploySignatures = False
            ElseIf szArg.ToLower = "/jds" Then
                mySettings.INI_JustDeploySignatures = True
            ElseIf szArg.ToLower = "/nsf" Then
                mySettings.INI_DeploySubFolders = False
                If DebugMode Then
                    WriteToEventLog("Parameter INI_DeploySubFolders = False", EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/createxml" Then
                ' "/createxml" and "/userxml" only raise flags; the XML work they select happens
                ' elsewhere.
                CreateUserXMLFile = True
            ElseIf szArg.ToLower = "/userxml" Then
                GetUserXMLFile = True
            ElseIf szArg.ToLower = "/usemseprofilname" Then
                ' OtherUser is taken from the mail profile instead of "/user:". Whichever of the
                ' two appears last wins, and only branches after it see the value.
                OtherUser = GetUserNameFromProfile()
                If DebugMode Then
                    WriteToEventLog("OtherUser while UseMSEProfilName= " & OtherUser, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/aip:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/aip:", CompareMethod.Binary)
                AddImagePath = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("AddImagePath= " & AddImagePath, EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/addnodef" Then
                Add_Not_Defined_Signature = True
                If DebugMode Then
                    WriteToEventLog("Add_Not_Defined_Signature= " & CStr(Add_Not_Defined_Signature), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/intern:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/intern:", CompareMethod.Binary)
                OtherPathForIntern = Mid(szArg, pos + 8)
                If DebugMode Then
                    WriteToEventLog("OtherPathForIntern= " & OtherPathForIntern, EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/noinfolog" Then
                noInfoLog = True
            ElseIf szArg.ToLower = "/noexchadd" Then
                noExchAdd = True
                If DebugMode Then
                    WriteToEventLog("noExchAdd = " & CStr(noExchAdd), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/useexchhsn" Then
                use_msExchHomeServerName = True
                If DebugMode Then
                    WriteToEventLog("use_msExchHomeServerName= " & CStr(use_msExchHomeServerName), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/unicode" Then
                LoadSaveUnicode = True
                If DebugMode Then
                    WriteToEventLog("LoadSaveUnicode= " & CStr(LoadSaveUnicode), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/rbc:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/rbc:", CompareMethod.Binary)
                ReplaceBevoreConversion = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("ReplaceBevoreCoversion= " & ReplaceBevoreConversion, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/rac:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/rac:", CompareMethod.Binary)
                ReplaceAfterConversion = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("ReplaceAfterCoversion= " & ReplaceAfterConversion, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/racf:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/racf:", CompareMethod.Binary)
                ReplaceAfterConversionFileName = Mid(szArg, pos + 6)
                If DebugMode Then
                    WriteToEventLog("ReplaceAfterCoversionFileName= " & ReplaceAfterConversionFileName, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/racfg:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/racfg:", CompareMethod.Binary)
                ReplaceAfterConversionFileNameGroup = Mid(szArg, pos + 7)
                If DebugMode Then
                    WriteToEventLog("ReplaceAfterCoversionFileNameGroup= " & ReplaceAfterConversionFileNameGroup, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/rbcftt:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/rbcftt:", CompareMethod.Binary)
                ReplaceBevoreConversionTranslationFile = Mid(szArg, pos + 8)
                If DebugMode Then
                    WriteToEventLog("ReplaceBevoreCoversionFileNameTranslationTable= " & ReplaceBevoreConversionTranslationFile, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/racftt:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/racftt:", CompareMethod.Binary)
                ReplaceAfterConversionTranslationFile = Mid(szArg, pos + 8)
                If DebugMode Then
                    WriteToEventLog("ReplaceAfterCoversionFileNameTranslationTable= " & ReplaceAfterConversionTranslationFile, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/osp:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/osp:", CompareMethod.Binary)
                OtherPathForSignaturesMain = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OtherPathForSignaturesMain= " & OtherPathForSignaturesMain, EventLogEntryType.Information)
                End If
                PathForSave = DefineFilePathForSaving()
            ElseIf szArg.ToLower = "/owasara" Then
                OWASendAsRecieveAs = True
                If DebugMode Then
                    WriteToEventLog("OWASendAsRecieveAs= " & CStr(OWASendAsRecieveAs), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/setreg" Then
                SetregistryKeyToSignatures = True
                If DebugMode Then
                    WriteToEventLog("SetregistryKeyToSignatures= " & CStr(SetregistryKeyToSignatures), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/dsgname" Then
                DomainAsdsgName = True
                If DebugMode Then
                    WriteToEventLog("DomainAsdsgName= " & CStr(DomainAsdsgName), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/msgbox" Then
                ' "/msgbox" sets the flag and confirms at once with a German information box,
                ' which blocks until it is dismissed.
                ShowMessageBoxOnMessage = True
                MessageBox.Show("Dialog eingeschaltet...", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf InStr(szArg.ToLower, "/owa:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/owa:", CompareMethod.Binary)
                useFixedOWASignature = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("useFixedOWASignature = " & useFixedOWASignature, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/csk:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/csk:", CompareMethod.Binary)
                CitrixStartKey = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("CitrixStartKey  = " & CitrixStartKey, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/renameto:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/renameto:", CompareMethod.Binary)
                RenameTemplate = Mid(szArg, pos + 10)
                If DebugMode Then
                    WriteToEventLog("RenameTemplate  = " & RenameTemplate, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/epp:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/epp:", CompareMethod.Binary)
                externalPicturepath = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("externalPicturepath= " & externalPicturepath, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ov1:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ov1:", CompareMethod.Binary)
                mySettings.INI_DefmyOwnValues(0) = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OwnVariable1= " & mySettings.INI_DefmyOwnValues(0), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ov2:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ov2:", CompareMethod.Binary)
                mySettings.INI_DefmyOwnValues(1) = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OwnVariable2= " & mySettings.INI_DefmyOwnValues(1), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ov3:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ov3:", CompareMethod.Binary)
                mySettings.INI_DefmyOwnValues(2) = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OwnVariable3= " & mySettings.INI_DefmyOwnValues(2), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ov4:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ov4:", CompareMethod.Binary)
                mySettings.INI_DefmyOwnValues(3) = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OwnVariable4= " & mySettings.INI_DefmyOwnValues(3), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ov5:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ov5:", CompareMethod.Binary)
                mySettings.INI_DefmyOwnValues(4) = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OwnVariable5= " & mySettings.INI_DefmyOwnValues(4), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ov6:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ov6:", CompareMethod.Binary)
                mySettings.INI_DefmyOwnValues(5) = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OwnVariable6= " & mySettings.INI_DefmyOwnValues(5), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ov7:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ov7:", CompareMethod.Binary)
                mySettings.INI_DefmyOwnValues(6) = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OwnVariable7= " & mySettings.INI_DefmyOwnValues(6), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ov8:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ov8:", CompareMethod.Binary)
                mySettings.INI_DefmyOwnValues(7) = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OwnVariable8= " & mySettings.INI_DefmyOwnValues(7), EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ov9:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ov9:", CompareMethod.Binary)
                mySettings.INI_DefmyOwnValues(8) = Mid(szArg, pos + 5)
                If DebugMode Then
                    WriteToEventLog("OwnVariable9= " & mySettings.INI_DefmyOwnValues(8), EventLogEntryType.Information)
                End If
            ElseIf szArg.ToLower = "/preview" Then
                ' "/preview" copies Demoversion into RealIsDemo before clearing it, so RealIsDemo
                ' reflects any change an earlier switch made to Demoversion. It also skips the
                ' Outlook check.
                PreviewMode = True
                RealIsDemo = Demoversion
                Demoversion = False
                IgnoreOutlookCheck = True
                If DebugMode Then
                    WriteToEventLog("PreviewMode= " & CStr(PreviewMode), EventLogEntryType.Information)
                End If

            ElseIf InStr(szArg.ToLower, "/ldapuser:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ldapuser:", CompareMethod.Binary)
                LdapUser = Mid(szArg, pos + 10)
                If DebugMode Then
                    WriteToEventLog("LDAPUSER: " & LdapUser, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ldappass:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ldappass:", CompareMethod.Binary)
                LdapPass = Mid(szArg, pos + 10)
                If DebugMode Then
                    WriteToEventLog("LDAPPASS: ****", EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ldapauth:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ldapauth:", CompareMethod.Binary)
                LdapAuth = Mid(szArg, pos + 10)
                If DebugMode Then
                    WriteToEventLog("LDAPAUTH: " & LdapAuth, EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/ldapkey:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/ldapkey:", CompareMethod.Binary)
                LdapKey = Mid(szArg, pos + 9)
                If DebugMode Then
                    WriteToEventLog("LDAPKEY: ****", EventLogEntryType.Information)
                End If
            ElseIf InStr(szArg.ToLower, "/autodiscoverurl:", CompareMethod.Binary) > 0 Then
                Dim pos As Integer
                pos = InStr(szArg.ToLower, "/autodiscoverurl:", CompareMethod.Binary)
                mySettings.INI_AutoDiscoverUrl = Mid(szArg, pos + 17)
                If DebugMode Then
                    WriteToEventLog("Autodiscoverurl: " & mySettings.INI_AutoDiscoverUrl, EventLogEntryType.Information)
                End If
            End If
        Next
        ' Reached only when no terminal branch returned: every argument has been applied as state
        ' and nothing has ended the run.
        Return True
    End Function
#End Region
End Module
