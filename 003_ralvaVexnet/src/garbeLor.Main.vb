' Runs one signature deployment. Switches are read in two passes, the app config and the settings
' file are ensured and loaded, and cloud or update handling may end the run early. A list of
' argument arrays, one per user, is then built and walked. Each pass resets shared module state,
' applies its arguments through CheckParameter, fills CurrentUser from an XML file, Active
' Directory, a database, a mailbox or the cloud cache, and writes filled templates and pictures
' for the Outlook, OWA and info-file steps. Module fields such as CurrentUser, mySettings,
' PathForOpen and PathForSave carry data between steps and between users.
Option Compare Text

Imports System.ComponentModel
Imports System.Globalization
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Configuration
Imports System.Drawing.Color
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports System.Threading
Imports Independentsoft.Webdav.Exchange
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Win32
Imports System.IO.Directory
Imports System.Xml
Imports SautinSoft.HtmlToRtf
Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports System.Security.Principal
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Microsoft.Win32.Registry
Imports System.Net.Mail
Imports System.ServiceModel.Security.Tokens
Imports Independentsoft.Webdav

Imports ralvaVex.net.Outlook

Partial Module garbeLor

    ''' <summary>
    ''' Windows Forms dialogs and COM-based components used later, such as the cloud-connect and
    ''' exception forms, expect the main thread to run in a single-threaded apartment.
    ''' </summary>
    <STAThread>
    Function Main() As Integer

        ' Any exception that no inner handler catches ends up in the outer catch at the bottom.
        ' There it is logged, WriteOutLog flushes the log and Main returns 1, so a calling script
        ' sees only the exit code. Every early Return below first closes Splasher and calls
        ' WriteOutLog for the same reason.
        Try
            ' The stopwatch starts before anything else, so the elapsed time held by swMain also
            ' covers argument parsing and settings loading.
            swMain.Start()

            ' CIProps is created before any step below can read it.
            CIProps = New CIProperties
            ' The Windows logon name is the default account. It feeds the %username% and
            ' %samaccountname% placeholders of /log and the log file name, both of which are set
            ' before any /user switch takes effect.
            CurrentUser.sAMAccountName = Environment.UserName

            Dim sPathForLog As String = String.Empty
            Dim sOtherLogUser As String = String.Empty
            Dim sSingleParameter As String = String.Empty

            ' The first pass handles only the logging, update, splash and /m365 switches, because
            ' the log path and DebugMode must be known before later steps write messages. Index 0
            ' is the executable path, which the filter at the end of the loop keeps out of
            ' sGlobalParameters.
            For i = 0 To Environment.GetCommandLineArgs.Length - 1
                sSingleParameter = Environment.GetCommandLineArgs(i)

                ' Matching runs on a lowercase copy with binary compare, and InStr finds the
                ' switch anywhere in the argument. For "/USER:DOM\abc", InStr returns 1, so Mid
                ' from position 7 yields "DOM\abc", taken from the original text with its case
                ' kept.
                If InStr(sSingleParameter.ToLower, "/user:", CompareMethod.Binary) > 0 Then
                    Dim iPos As Integer = InStr(sSingleParameter.ToLower, "/user:", CompareMethod.Binary)
                    ' Mid is 1-based, so adding the 6 characters of "/user:" to the match position
                    ' points at the first character of the value. This pass only logs the value;
                    ' OtherUser itself is set in the second pass.
                    sOtherLogUser = Mid(sSingleParameter, iPos + 6)
                    ' This message is written without a DebugMode check, because DebugMode is
                    ' turned on only by /log and may still be off at this point.
                    WriteToEventLog("sOtherLogUser= " & sOtherLogUser, EventLogEntryType.Information)

                ElseIf InStr(sSingleParameter.ToLower, "/log:", CompareMethod.Binary) > 0 Then

                    Dim iPos As Integer = InStr(sSingleParameter.ToLower, "/log:", CompareMethod.Binary)
                    ' Each ToLower runs before the next Replace, so the placeholders match in any
                    ' case and the whole path comes out lowercase. Example: "/log:%TEMP%logs"
                    ' gives the lowercase temp folder, which already ends with a separator,
                    ' followed by "logs". Both %username% and %samaccountname% become the logon
                    ' name.
                    sPathForLog = Mid(sSingleParameter, iPos + 5).ToLower.Replace("%temp%", Path.GetTempPath).ToLower.Replace("%username%", CurrentUser.sAMAccountName).ToLower.Replace("%samaccountname%", CurrentUser.sAMAccountName)

                    ' The folder is created at once, so the log file built from it after the loop
                    ' can be written.
                    EnsureDirectoryExist(sPathForLog)
                    ' DebugMode turns on as soon as /log is seen. Switches later in the same pass,
                    ' such as /ncu, therefore log their value only when they follow /log on the
                    ' command line.
                    DebugMode = True

                    WriteToEventLog("PathForLog= " & sPathForLog, EventLogEntryType.Information)

                ElseIf sSingleParameter.ToLower = "/ncu" Then
                    NoCloudUpdate = True
                    ' /ncu and /nocloudupdate behave identically. UpdateSetByParameter records
                    ' that NoCloudUpdate came from the command line rather than from the settings.
                    UpdateSetByParameter = True
                    If DebugMode Then WriteToEventLog("nocloudupdate= " & NoCloudUpdate, EventLogEntryType.Information)

                ElseIf sSingleParameter.ToLower = "/nocloudupdate" Then
                    NoCloudUpdate = True
                    UpdateSetByParameter = True
                    If DebugMode Then WriteToEventLog("nocloudupdate= " & NoCloudUpdate, EventLogEntryType.Information)

                ElseIf sSingleParameter.ToLower = "/nosplash" Then
                    ' Only the wait for the splash form is skipped later; Splasher.Show is still
                    ' called for every user.
                    showSplashScreen = False

                ElseIf sSingleParameter.ToLower = "/m365" Then
                    bAdd365Mode = True

                End If

                ' Every argument goes into sGlobalParameters, including the switches handled
                ' above. The only exceptions are arguments whose lowercase text contains the
                ' executable name, which drops the program path at index 0 and its hosted debug
                ' variant.
                If Not sSingleParameter.ToLower.Contains("cylavik.exe") AndAlso Not sSingleParameter.ToLower.Contains("cylavik.vshost.exe") Then sGlobalParameters.Add(sSingleParameter)
            Next

            ' The log name is "CylaVik_" plus a yyyyMMddHHmmss stamp and the logon name, so two
            ' starts by the same user within the same second target the same file. Without /log
            ' the file goes to the temp folder.
            If Not String.IsNullOrEmpty(sPathForLog) Then
                InternLogFile = System.IO.Path.Combine(sPathForLog, "CylaVik_" & Format(Now, "yyyyMMddHHmmss") & "_" & CurrentUser.sAMAccountName & ".log")
            Else
                InternLogFile = System.IO.Path.Combine(Path.GetTempPath, "CylaVik_" & Format(Now, "yyyyMMddHHmmss") & "_" & CurrentUser.sAMAccountName & ".log")
            End If

            ' Templates, images and the settings file are read from the program folder by default.
            ' An EWS template download later points PathForOpen at a subfolder.
            PathForOpen = Application.StartupPath

            ' The settings file is first assumed to sit next to the executable. When it is missing
            ' and there is no config.vbs, the block further down moves it to a per-user folder.
            IniFile = Path.Combine(PathForOpen, "CylaVik.xml")
            EnsureInitialized()

            Try
                ' The app config is written from the embedded resource when it is missing or
                ' contains no "endpoint" text, in any case. A read or write failure is ignored by
                ' the enclosing Try, so startup continues without the file.
                If Not File.Exists(Path.Combine(PathForOpen, "cylavik.exe.config")) Then
                    File.WriteAllText(Path.Combine(PathForOpen, "cylavik.exe.config"), My.Resources.CI_Sign_exe)
                Else
                    Dim sCheck As String = File.ReadAllText(Path.Combine(PathForOpen, "cylavik.exe.config"))
                    Try
                        If Not sCheck.ToLower.Contains("endpoint") Then
                            File.WriteAllText(Path.Combine(PathForOpen, "cylavik.exe.config"), My.Resources.CI_Sign_exe)
                        End If
                    Catch ex As Exception
                        File.WriteAllText(Path.Combine(PathForOpen, "cylavik.exe.config"), My.Resources.CI_Sign_exe)
                    End Try
                End If
            Catch ex As Exception

            End Try

            ' These values are gathered by the second pass: /config, and the customer id, customer
            ' path and output path that InitCloudHandler takes when cloud-service mode starts.
            Dim bTerminalServerConfigPlease As Boolean = False
            Dim sCci As String = String.Empty
            Dim sCcp As String = String.Empty
            Dim sCco As String = String.Empty

            'Check for first start with cloud-parameter
            For i = 0 To Environment.GetCommandLineArgs.Length - 1
                sSingleParameter = Environment.GetCommandLineArgs(i)

                ' The second pass runs after the settings path and the app config are set up, and
                ' it handles the switches that depend on them.
                If sSingleParameter.ToLower = "/config" Then
                    bTerminalServerConfigPlease = True

                ElseIf sSingleParameter.ToLower = "/islocal" Then
                    ' /islocal only sets isLocal here; nothing else in this pass reads it.
                    isLocal = True

                ElseIf InStr(sSingleParameter.ToLower, "/user:", CompareMethod.Binary) > 0 Then
                    Dim iPos As Integer = InStr(sSingleParameter.ToLower, "/user:", CompareMethod.Binary)
                    ' Switches are handled in argument order. /user and the three customer
                    ' switches must therefore come before /cloudsignatures, because that branch
                    ' acts immediately on OtherUser and the customer values gathered so far.
                    OtherUser = Mid(sSingleParameter, iPos + 6)
                    If DebugMode Then WriteToEventLog("OtherUser= " & OtherUser, EventLogEntryType.Information)

                ElseIf InStr(sSingleParameter.ToLower, "/ccustomerid:", CompareMethod.Binary) > 0 Then
                    Dim iPos As Integer = InStr(sSingleParameter.ToLower, "/ccustomerid:", CompareMethod.Binary)
                    ' 13 is the length of "/ccustomerid:". The customer path and output switches
                    ' below use 15 and 9 for the same reason.
                    sCci = Mid(sSingleParameter, iPos + 13)
                    If DebugMode Then WriteToEventLog("ccustomerid= " & sCci, EventLogEntryType.Information)

                ElseIf InStr(sSingleParameter.ToLower, "/ccustomerpath:", CompareMethod.Binary) > 0 Then
                    Dim iPos As Integer = InStr(sSingleParameter.ToLower, "/ccustomerpath:", CompareMethod.Binary)
                    sCcp = Mid(sSingleParameter, iPos + 15)
                    If DebugMode Then WriteToEventLog("ccustomerpath= " & sCcp, EventLogEntryType.Information)

                ElseIf InStr(sSingleParameter.ToLower, "/coutput:", CompareMethod.Binary) > 0 Then
                    Dim iPos As Integer = InStr(sSingleParameter.ToLower, "/coutput:", CompareMethod.Binary)
                    sCco = Mid(sSingleParameter, iPos + 9)
                    If DebugMode Then WriteToEventLog("coutput= " & sCco, EventLogEntryType.Information)

                ElseIf sSingleParameter.ToLower = "/cloudsignatures" Then
                    ' Cloud-service mode starts the moment /cloudsignatures is read. Later steps
                    ' skip the local settings read, the Outlook check, the deletion of other
                    ' signatures and the registry work when this flag is set.
                    CreateSignaturesInAzureAsService = True

                    WriteToEventLog("CylaVik - V: " & Application.ProductVersion & " (Rev. B) Processing CLOUD USER: " & OtherUser, EventLogEntryType.Information)

                    ' When IsAzure is false, this mode refuses to run: a report is sent, the
                    ' splash and the log are closed, and Main returns 1.
                    If Not IsAzure Then
                        EndWithSendEMailReport("Is not possible to use outside CI-Cloud-Portal")
                        Splasher.Close()
                        WriteOutLog()
                        Return 1
                    End If

                    ' When none of the three customer switches is given, the customer is resolved
                    ' from OtherUser through a web request. The customer and signature folders
                    ' then default to the S: paths unless appSettings supply cCustomerPath or
                    ' cSignaturesPath. If any one switch is given, all three values are passed as
                    ' they stand, empty ones included.
                    If String.IsNullOrEmpty(sCci) AndAlso String.IsNullOrEmpty(sCcp) AndAlso String.IsNullOrEmpty(sCco) Then
                        Dim requestPage As New WebRequestPage("", "")

                        WriteToEventLog(OtherUser, EventLogEntryType.Information)

                        Dim ret As RequestTypes.returnString = requestPage.GetCustomerByDomain(OtherUser)
                        ' Under Option Compare Text this comparison ignores case, so "OK" from the
                        ' service also passes.
                        If ret.responseState = "ok" Then
                            WriteToEventLog("CylaVik 1a - " & ret.responseState & " - " & ret.returnValue)
                            Dim cCustomerPath As String = "S:\Customers"
                            Dim cSignaturesPath As String = "S:\Signatures"
                            If Not ConfigurationManager.AppSettings("cCustomerPath") Is Nothing Then cCustomerPath = ConfigurationManager.AppSettings("cCustomerPath")
                            If Not ConfigurationManager.AppSettings("cSignaturesPath") Is Nothing Then cSignaturesPath = ConfigurationManager.AppSettings("cSignaturesPath")
                            ' The id returned by the lookup and the two folders initialize the
                            ' cloud handler before the settings are touched. As a result, the
                            ' settings branch below already sees cloud-service mode.
                            InitCloudHandler(ret.returnValue, cCustomerPath, cSignaturesPath)
                        Else
                            ' After a failed lookup, the service's responseValue becomes the
                            ' report text and the run ends with exit code 1.
                            EndWithSendEMailReport(ret.responseValue)
                            Splasher.Close()
                            WriteOutLog()
                            Return 1
                        End If
                    Else
                        WriteToEventLog("CylaVik 1b - " & sCci)
                        ' With explicit switches, InitCloudHandler receives the id, the customer
                        ' path and the output path in that order, with no defaults applied.
                        InitCloudHandler(sCci, sCcp, sCco)
                    End If
                End If
            Next

            WriteToEventLog(String.Format("V: " & Application.ProductVersion & "- Protocol need set to : {0}", "TLS 1.2"), EventLogEntryType.Information)
            ' ServicePointManager settings apply to the whole process, so every web request
            ' started after this line negotiates TLS 1.2. The customer lookup above has already
            ' run by this point.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            WriteToEventLog(String.Format("Protocol is set to : {0}", "TLS 1.2"))

            ' Default settings are built only when no settings file sits next to the executable.
            ' The UI language follows the current UI culture: "de..." gives German and anything
            ' else English. Culture errors are ignored.
            If Not File.Exists(IniFile) Then
                mySettings = New clsCylaVikSettings
                Try
                    If System.Globalization.CultureInfo.CurrentUICulture.Name.ToLower.StartsWith("de", StringComparison.InvariantCultureIgnoreCase) = True Then
                        My.Application.ChangeUICulture("de")
                        mySettings.INI_Language = "Deutsch"
                    Else
                        My.Application.ChangeUICulture("en")
                        mySettings.INI_Language = "English"
                    End If
                Catch ex As Exception

                End Try

                ' Without config.vbs next to the executable, the settings file moves to the
                ' per-user folder LocalApplicationData\cylavik\__config. Cloud-service mode keeps
                ' the path next to the executable.
                If Not File.Exists(Path.Combine(PathForOpen, "config.vbs")) Then
                    ' The executable-side path is kept so that it can serve as the source for a
                    ' per-user copy.
                    Dim sTempIni As String = IniFile

                    If Not CreateSignaturesInAzureAsService Then
                        IniFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "cylavik")
                        IniFile = Path.Combine(IniFile, "__config")
                        Dim strCachPath As String = IniFile

                        ' The folder is created before the file name is appended, so a copy or a
                        ' first write to the per-user file has a place to go.
                        EnsureDirectoryExist(IniFile)
                        IniFile = Path.Combine(IniFile, "CylaVik.xml")
                    End If

                    WriteToEventLog("CylaVik - Inifile: " & IniFile)

                    If Not File.Exists(IniFile) AndAlso File.Exists(sTempIni) Then
                        EnsureDirectoryExist(IniFile)
                        File.Copy(sTempIni, IniFile)
                    End If

                    ' When there is no settings file anywhere, the user is asked to connect to the
                    ' cloud. Only an OK result sets FirstCloudConnect, which triggers the
                    ' first-connect download below.
                    If Not File.Exists(IniFile) Then
                        Dim myVal2 As System.Windows.Forms.DialogResult = New frmConnectCloud().ShowDialog
                        If myVal2 = DialogResult.OK Then
                            FirstCloudConnect = True
                        End If
                    End If
                Else
                    ' Hier wird die Datei erzeugt!!!
                    clsCylaVikXML.XMLWriterCylaVik(IniFile, mySettings, True)
                End If
            End If

            ' Outside cloud-service mode the settings file is always read, even after the check
            ' above found it missing. InitMe then runs with those settings; the per-user loop
            ' calls it again for each entry.
            If Not CreateSignaturesInAzureAsService Then
                If Not File.Exists(IniFile) Then
                    WriteToEventLog("Inifile not exist! " & IniFile, EventLogEntryType.Error)
                End If

                mySettings = clsCylaVikXML.XMLReaderCylaVik(IniFile)
                InitMe()
            End If

            ' Cloud handling returns -1 to let the run continue; any other value ends Main with
            ' that value as the exit code. The splash is forced on for the download, and the
            ' user's preference is restored afterwards.
            If FirstCloudConnect Then
                Dim iBackupValue As Boolean = showSplashScreen
                showSplashScreen = True
                Dim iHandleError As Integer = HandleCloudFiles(True)
                Splasher.Hide()
                ' DoEvents lets the hidden splash finish repainting before the run returns or
                ' continues.
                Application.DoEvents()
                showSplashScreen = iBackupValue
                If iHandleError > -1 Then
                    Splasher.Close()
                    WriteOutLog()
                    Return iHandleError
                End If
            Else
                ' With /config on a verified installation, the cloud files are refreshed the same
                ' way, but the run continues whatever HandleCloudFiles returns.
                If mySettings.INI_IsCIPVerified = True AndAlso bTerminalServerConfigPlease = True Then
                    Dim iBackupValue As Boolean = showSplashScreen
                    showSplashScreen = True
                    Dim iHandleError As Integer = HandleCloudFiles(True)
                    Splasher.Hide()
                    Application.DoEvents()
                    showSplashScreen = iBackupValue
                    If iHandleError > -1 Then
                    End If
                Else
                    If Not CreateSignaturesInAzureAsService Then
                        If mySettings.INI_IsCIPVerified = True AndAlso bTerminalServerConfigPlease = False Then
                            Try
                                ' A normal start on a verified installation checks for cloud
                                ' updates. A result above -1 ends the run. An exception is only
                                ' logged, and the run continues with the files already present.
                                Dim iHandleError As Integer = HandleCloudAndUpdate()
                                If iHandleError > -1 Then
                                    Splasher.Close()
                                    WriteOutLog()
                                    Return iHandleError
                                End If
                            Catch ex As Exception
                                WriteToEventLog("Exception at Cloud-Version Check: " & ex.Message, EventLogEntryType.Error)
                            End Try
                        End If
                    End If

                End If
            End If

            WriteToEventLog("CylaVik - V: " & Application.ProductVersion & " (Rev. B) started on " & Environment.MachineName & "...", EventLogEntryType.Information)

            ' When the system exception check says stop, a /config run shows frmExceptionInfo
            ' without blocking and carries on. Any other run sends a report and exits with 0.
            If ContinueAfterCheckExceptionsSystem(bTerminalServerConfigPlease) = False Then
                If bTerminalServerConfigPlease = True Then
                    Dim myval As New frmExceptionInfo()
                    myval.Show()
                    Application.DoEvents()
                Else
                    EndWithSendEMailReport("CylaVik Exit by Exception")
                    Splasher.Close()
                    WriteOutLog()
                    Return 0
                End If
            End If

            ' Visual styles apply only to forms created from this point on.
            Application.EnableVisualStyles()

            If DebugMode Then WriteToEventLog("Application Visible Style done", EventLogEntryType.Information)

            ' OWA needs a server name, so an empty INI_ExchangeServer turns the OWA step off for
            ' the whole run.
            If mySettings.INI_ExchangeServer = "" AndAlso SetOWA = True Then
                If DebugMode Then WriteToEventLog("Exchange Server Value=<Empty> -  SetOWA to False", EventLogEntryType.Information)
                SetOWA = False
            End If

            ' CheckSerial runs once the settings are final for this stage. It runs again if a
            ' downloaded settings file replaces them.
            CheckSerial()

            ' FileNamePrefix comes from the .htm templates in PathForOpen. An empty result is only
            ' logged, because cloud runs may have no local templates.
            FileNamePrefix = GetFileNames(PathForOpen, "*.htm")
            If FileNamePrefix = "" Then
                WriteToEventLog("GetFileNames - No Files. No Problem if it's CI-Cloud Portal.", EventLogEntryType.Information)
            End If

            ' PathForSave is set once here. Cloud-service mode replaces it per entry with
            ' OtherPathForOutput, and preview may replace it with the temp folder.
            PathForSave = DefineFilePathForSaving()
            ParameterOutputCheck(Environment.GetCommandLineArgs)

            ' es geht los, die Command line steht zur Verfügung,
            ' Prüfung ob Sonderprozess vorliegt,
            ' Hinzufügen neuer UserRecords in Listengröe dynamisch anpassen
            Dim myUserList As New List(Of String())
            Dim bGroupMod As Boolean = False
            ' When ParameterPreCheck allows it, a list of argument arrays is built, one per user,
            ' and the per-user loop below runs once for each array. If the list is still empty
            ' afterwards, it receives the plain command line as its only entry.
            If ParameterPreCheck(Environment.GetCommandLineArgs) Then
                If Not GroupMembers Is Nothing Then
                    ' A group that resolved to no members ends the run with 1. A GroupMembers
                    ' value of Nothing skips group handling entirely.
                    If GroupMembers.Count = 0 Then
                        EndWithSendEMailReport("CylaVik Exit While GroupMembers-Count = 0")
                        Splasher.Close()
                        WriteOutLog()
                        Return 1
                    End If
                    For i = 0 To GroupMembers.Count - 1
                        ' Each member gets the command line with "/user:<member>" inserted at
                        ' index 1. Example: {exe, /nosplash} grows to three slots, the shift loop
                        ' turns it into {exe, exe, /nosplash}, and slot 1 then becomes "/user:m1",
                        ' giving {exe, /user:m1, /nosplash}.
                        Dim myData() As String = Environment.GetCommandLineArgs
                        'Fuegt die benötigte Laenge hinzu
                        ReDim Preserve myData(myData.Length)
                        ' Verschiebt alle Eintraege, um an der 1. Stelle Platz fuer ein neuen Eintrage zu bekommen
                        For x As Integer = myData.Length - 1 To 1 Step -1
                            myData(x) = myData(x - 1)
                        Next
                        ' Einfuegen an erster Stelle
                        myData(1) = "/user:" & GroupMembers(i)
                        myUserList.Add(myData)
                        If DebugMode Then WriteToEventLog("GM add to LU: " & GroupMembers(i), EventLogEntryType.Information)
                        mySettings.INI_PathForMultiUserSignatures = ""
                        bGroupMod = True
                    Next
                End If

                ' Each of these modes, group processing included, turns off the search for further
                ' users below. The list then holds only the entries built above.
                If OnlyOWASet = True Then NeedToCheckMultisignatures = False
                If OnlyCloudSet = True Then NeedToCheckMultisignatures = False
                If OnlyKerioSet = True Then NeedToCheckMultisignatures = False
                If CreateUserXMLFile = True Then NeedToCheckMultisignatures = False
                If bGroupMod = True Then NeedToCheckMultisignatures = False

                ' The search is also skipped on a first cloud connect. sFirstUser keeps any value
                ' it already has; otherwise it takes OtherUser, or the logon name when OtherUser
                ' is empty.
                If NeedToCheckMultisignatures AndAlso Not FirstCloudConnect Then
                    If String.IsNullOrEmpty(sFirstUser) Then
                        If Not String.IsNullOrEmpty(OtherUser) Then
                            sFirstUser = OtherUser
                        Else
                            sFirstUser = Environment.UserName.ToString
                        End If
                    End If

                    ' For send-as detection the base account is looked up first. Each entry of its
                    ' publicDelegates is then looked up in turn and, when found, added to
                    ' AdditionalUsers with its mail address and account name.
                    If mySettings.INI_DetectSendASotherUsers = True Then
                        Try
                            If Not String.IsNullOrEmpty(OtherUser) Then
                                CurrentUser.sAMAccountName = OtherUser
                            Else
                                CurrentUser.sAMAccountName = Environment.UserName.ToString
                            End If
                            ' sFirstUser is overwritten with the account used for the send-as
                            ' lookup.
                            sFirstUser = CurrentUser.sAMAccountName

                            Dim bRet As Boolean = GetActiveDirectoryData()
                            If bRet Then
                                ' The delegate names are copied out first because each lookup
                                ' below reuses CurrentUser. CurrentUser therefore ends up holding
                                ' the last delegate found; the per-user loop resets the account
                                ' name before processing starts.
                                Dim myDLs As New List(Of String)
                                For d = 0 To CurrentUser.publicDelegates.Count - 1
                                    myDLs.Add(CurrentUser.publicDelegates(d))
                                Next

                                For iCurDel As Integer = 0 To myDLs.Count - 1
                                    Dim auTemp As New clsAdditionalUser
                                    CurrentUser.sAMAccountName = myDLs(iCurDel)
                                    bRet = GetActiveDirectoryData()
                                    If bRet Then
                                        auTemp.EMail = CurrentUser.Mail
                                        auTemp.sAMAccountName = CurrentUser.sAMAccountName
                                        AdditionalUsers.Add(auTemp)
                                        If DebugMode = True Then WriteToEventLog("Additional user added: " & CurrentUser.sAMAccountName, EventLogEntryType.Information)
                                    End If
                                Next
                            Else
                                If DebugMode Then WriteToEventLog("getpublic User not found in Active Directory: " & CurrentUser.sAMAccountName, EventLogEntryType.Information)
                            End If
                        Catch ex As Exception
                            WriteToEventLog("Main Ex: " & ex.Message, EventLogEntryType.Error)
                        End Try
                    End If

                    ' Outlook profile accounts are read only for version 12 or newer, as reported
                    ' by OfficeVersionInstalled. Errors anywhere in this block are logged in debug
                    ' mode and otherwise ignored.
                    If Not CreateSignaturesInAzureAsService AndAlso mySettings.INI_DetectAccountAutomatic = True Then
                        Try
                            Dim MsOutlookVersion = OfficeVersionInstalled(MSOfficeComponent.MSOutlook)

                            If MsOutlookVersion >= 12 Then
                                If Not String.IsNullOrEmpty(OtherUser) Then
                                    CurrentUser.sAMAccountName = OtherUser
                                Else
                                    CurrentUser.sAMAccountName = Environment.UserName.ToString
                                End If

                                ' Hier der User ermittelt, der gerade angemeldet ist
                                ' evtl. muss das angepasst werden, wenn eine andere anf der Commando Path eingeschleust wird
                                Dim bRet As Boolean = GetActiveDirectoryData()

                                Dim Accounts = GetOutlookAccounts(MsOutlookVersion)
                                If Accounts.Count > 0 Then
                                    ' Neue Accounts filtern
                                    If mySettings.INI_IsCIPVerified = True Then
                                        Dim previousAccounts As New List(Of String)

                                        ' On verified installations, this temp file holds the
                                        ' lowercased account list of the previous run and is
                                        ' overwritten with the current list. Read and write
                                        ' failures are ignored.
                                        Dim accfile = Path.Combine(Path.GetTempPath, "CI-Accounts.txt")
                                        Try
                                            If File.Exists(accfile) Then
                                                Using stream = New StreamReader(accfile)
                                                    While (stream.EndOfStream = False)
                                                        previousAccounts.Add(stream.ReadLine.ToLower)
                                                    End While
                                                    stream.Close()
                                                End Using
                                            End If

                                            Using stream = New StreamWriter(accfile)
                                                For Each account In Accounts
                                                    stream.WriteLine(account.ToLower)
                                                Next
                                                stream.Flush()
                                                stream.Close()
                                            End Using
                                        Catch ex As Exception

                                        End Try

                                        Dim NewAccountAppears As Boolean = False
                                        For Each account In Accounts
                                            If Not previousAccounts.Contains(account) Then
                                                NewAccountAppears = True
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    ' Each profile address is looked up by mail. The address is
                                    ' put into sAMAccountName as the search key, and
                                    ' UseEMailToFindADAccount is forced on for the lookup.
                                    For iCurDel As Integer = 0 To Accounts.Count - 1
                                        CurrentUser.Mail = Accounts(iCurDel)
                                        CurrentUser.sAMAccountName = CurrentUser.Mail
                                        Dim bBackUp As Boolean = UseEMailToFindADAccount
                                        UseEMailToFindADAccount = True
                                        If DebugMode = True Then WriteToEventLog("COA - Additional user: " & CurrentUser.sAMAccountName, EventLogEntryType.Information)
                                        bRet = GetActiveDirectoryData()
                                        If bRet Then
                                            Dim auTemp As New clsAdditionalUser With {.EMail = Accounts(iCurDel), .sAMAccountName = CurrentUser.sAMAccountName}
                                            AdditionalUsers.Add(auTemp)
                                            If DebugMode = True Then WriteToEventLog("Additional user added: " & CurrentUser.sAMAccountName, EventLogEntryType.Information)
                                            If Not mySettings.INI_Allacounts Then
                                                Dim AccountName As String = clsReplacements.ReplaceInVariable(CurrentUser, mySettings).sAMAccountName
                                                Dim sTemp As String = auTemp.EMail & ";---DetectAutomatic---_" & AccountName & ";---DetectAutomatic---_" & AccountName
                                                Dim bExist As Boolean = False
                                                For d = 0 To mySettings.INI_3_DefAccountData.Count - 1
                                                    If mySettings.INI_3_DefAccountData(d).ToLower.StartsWith(auTemp.EMail & ";") Then
                                                        bExist = True
                                                        Exit For
                                                    End If
                                                Next
                                                If bExist = False Then
                                                    mySettings.INI_3_DefAccountData.Add(sTemp)
                                                End If
                                                If DebugMode Then WriteToEventLog("Automatic Added: " & sTemp, EventLogEntryType.Information)
                                            End If
                                        Else
                                            If DebugMode Then WriteToEventLog("Additional user not found in Active Directory: " & CurrentUser.Mail, EventLogEntryType.Information)
                                        End If
                                        ' The flag is restored after every account, whether or not
                                        ' the lookup succeeded.
                                        UseEMailToFindADAccount = bBackUp
                                    Next
                                End If
                            End If
                        Catch ex As Exception
                            If DebugMode Then WriteToEventLog("ERROR in DetectAccountAutomatic: " & ex.ToString, EventLogEntryType.Error)
                        End Try

                    End If
                    ' When EWS is configured for other users, the per-user list is read from the
                    ' "_cylavik-otherusers_" mailbox folder. The file is named after the mapped
                    ' account, with spaces turned into "-" and ".txt" appended, and
                    ' ReadUserContent turns its content into argument arrays.
                    If mySettings.INI_EWSIsConfigured = True AndAlso mySettings.INI_EWSOUser = True Then
                        CheckForNewSettingsFile(PassWordEnCrypt(mySettings.INI_EWSSettingsUrl))

                        If ModForEWS.EWSServiceInitComplete Then
                            Dim OtherUserContent As String
                            If String.IsNullOrEmpty(OtherUser) Then
                                Dim strAccountName As String
                                strAccountName = CheckIfLocalUserisAnotherinAD(Environment.UserName)
                                strAccountName = strAccountName.Replace(" ", "-") & ".txt"
                                OtherUserContent = cWServiceMailbox.Service_Template_Read("_cylavik-otherusers_", strAccountName)
                                myUserList = ReadUserContent(OtherUserContent, mySettings.INI_3_DefDomainValues)
                            Else
                                Dim strAccountName As String
                                strAccountName = CheckIfLocalUserisAnotherinAD(OtherUser)
                                strAccountName = strAccountName.Replace(" ", "-") & ".txt"
                                OtherUserContent = cWServiceMailbox.Service_Template_Read("_cylavik-otherusers_", strAccountName)
                                myUserList = ReadUserContent(OtherUserContent, mySettings.INI_3_DefDomainValues)
                            End If


                            ' When other users were found, the process's own command line with
                            ' "/NoDos" appended is added last, so the running user is handled
                            ' after them. Example: {exe, /nosplash} becomes {exe, /nosplash,
                            ' /NoDos}.
                            If myUserList.Count >= 1 Then
                                InfoProcessOtherUsers = True
                                'den ersten User aus dem Array wieder löschen, der wird vom Main wieder verarbeitet
                                ' und im Falle eines Umlaufs vom Outlook gelöscht!
                                ' das funzt aber nur, wenn es in der Signature vorkommt.
                                ' also bitte alle User in eine Sig packen.
                                Dim myData() As String = Environment.GetCommandLineArgs
                                ReDim Preserve myData(myData.Length)
                                ' "/NoDos" goes into the new last slot, so the original arguments
                                ' keep their positions.
                                myData(myData.Length - 1) = "/NoDos"
                                myUserList.Add(myData)
                            End If
                        End If
                    Else
                        ' A configured multi-user folder has %temp% and %logonserver% expanded on
                        ' a lowercased copy. The user file is looked up by account name with
                        ' spaces turned into "-", using OtherUser when it is set.
                        If mySettings.INI_PathForMultiUserSignatures <> "" Then
                            Dim myPathForMultiSig As String = mySettings.INI_PathForMultiUserSignatures.ToLower.Replace("%temp%", Path.GetTempPath)
                            myPathForMultiSig = myPathForMultiSig.ToLower.Replace("%logonserver%", Environ("logonserver"))
                            If String.IsNullOrEmpty(OtherUser) Then
                                ' just if the process user is not other than the logged user!
                                myUserList = ReadUserFile(Environment.UserName.Replace(" ", "-"), myPathForMultiSig, mySettings.INI_3_DefDomainValues)
                            Else
                                myUserList = ReadUserFile(OtherUser.Replace(" ", "-"), myPathForMultiSig, mySettings.INI_3_DefDomainValues)
                            End If

                            If myUserList.Count >= 1 Then
                                'den ersten User aus dem Array wieder löschen, der wird vom Main wieder verarbeitet
                                ' und im Falle eines Umlaufs vom Outlook gelöscht!
                                ' das funzt aber nur, wenn es in der Signature vorkommt.
                                ' also bitte alle User in eine Sig packen.
                                Dim myData() As String = Environment.GetCommandLineArgs
                                ReDim Preserve myData(myData.Length)
                                myData(myData.Length - 1) = "/NoDos"
                                myUserList.Add(myData)
                            End If
                        Else

                            ' Without a multi-user folder, both automatic account detection and
                            ' send-as detection call ReadUserFile with "-" in place of the folder.
                            ' Any users it returns are followed by the same "/NoDos" entry.
                            If String.IsNullOrEmpty(mySettings.INI_PathForMultiUserSignatures) AndAlso mySettings.INI_DetectAccountAutomatic = True Then
                                If String.IsNullOrEmpty(OtherUser) Then
                                    ' just if the process user is not other than the logged user!
                                    myUserList = ReadUserFile(Environment.UserName.Replace(" ", "-"), "-", mySettings.INI_3_DefDomainValues)
                                Else
                                    myUserList = ReadUserFile(OtherUser.Replace(" ", "-"), "-", mySettings.INI_3_DefDomainValues)
                                End If

                                If myUserList.Count >= 1 Then
                                    'den ersten User aus dem Array wieder löschen, der wird vom Main wieder verarbeitet
                                    ' und im Falle eines Umlaufs vom Outlook gelöscht!
                                    ' das funzt aber nur, wenn es in der Signature vorkommt.
                                    ' also bitte alle User in eine Sig packen.
                                    Dim myData() As String = Environment.GetCommandLineArgs
                                    ReDim Preserve myData(myData.Length)
                                    myData(myData.Length - 1) = "/NoDos"
                                    myUserList.Add(myData)
                                End If
                            Else
                                If String.IsNullOrEmpty(mySettings.INI_PathForMultiUserSignatures) AndAlso mySettings.INI_DetectSendASotherUsers = True Then
                                    If String.IsNullOrEmpty(OtherUser) Then
                                        ' just if the process user is not other than the logged user!
                                        myUserList = ReadUserFile(Environment.UserName.Replace(" ", "-"), "-", mySettings.INI_3_DefDomainValues)
                                    Else
                                        myUserList = ReadUserFile(OtherUser.Replace(" ", "-"), "-", mySettings.INI_3_DefDomainValues)
                                    End If

                                    If myUserList.Count >= 1 Then
                                        'den ersten User aus dem Array wieder löschen, der wird vom Main wieder verarbeitet
                                        ' und im Falle eines Umlaufs vom Outlook gelöscht!
                                        ' das funzt aber nur, wenn es in der Signature vorkommt.
                                        ' also bitte alle User in eine Sig packen.
                                        Dim myData() As String = Environment.GetCommandLineArgs
                                        ReDim Preserve myData(myData.Length)
                                        myData(myData.Length - 1) = "/NoDos"
                                        myUserList.Add(myData)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Es müssen nicht wesentlich Definitionen ableiten, erst einmal arbeiten
            ' Starten der einzelnen User Daten
            ' Main/Ex ist für den ersten User vordefiniert
            If myUserList.Count = 0 Then
                ' Wenn die Liste leer ist, ein Leerer Eintrag, für das cylaVik-Process
                myUserList.Add(Environment.GetCommandLineArgs)
            End If

            If DebugMode Then WriteToEventLog("Debugmode=True", EventLogEntryType.Information)
            ' This is the main per-user loop. Each pass starts from the logon name, an empty
            ' OtherUser and a fresh InitMe, so the previous entry's user does not leak in.
            ' CheckParameter then applies this entry's arguments, which may set OtherUser again.
            For iaktUser As Integer = 0 To myUserList.Count - 1
                CurrentUser.sAMAccountName = Environment.UserName.ToString

                OtherUser = String.Empty


                InitMe()

                ' The delete setting is saved before cloud-service mode overrides it, because the
                ' info file written at the end reports the configured value.
                Dim bDeleteOtherSignaturesBackUp As Boolean = mySettings.INI_DeleteOtherSignatures
                ' Cloud-service mode turns off client-side features, writes to OtherPathForOutput
                ' and forces DebugMode on. In preview it first empties the output folder of .htm
                ' and .txt files and sets the delete flag; otherwise it clears that flag.
                If CreateSignaturesInAzureAsService = True Then
                    mySettings.INI_DetectAccountAutomatic = False
                    mySettings.INI_DeploySubFolders = False
                    mySettings.INI_SignaturesReadonly = False
                    mySettings.INI_SetOWA = False

                    SetOWA = False
                    SetCloud = False
                    externalPicturepath = String.Empty

                    PathForSave = OtherPathForOutput
                    If PreviewMode = True Then
                        mySettings.INI_DeleteOtherSignatures = True
                        DeleteFilesByType(PathForSave, "*.htm")
                        DeleteFilesByType(PathForSave, "*.txt")
                    Else
                        mySettings.INI_DeleteOtherSignatures = False
                    End If
                    ' These values are module state and stay in force for the rest of the process.
                    ' Every entry in this mode sets them again anyway.
                    NoCloudUpdate = True
                    IgnoreOutlookCheck = True
                    CreateMacInfoFile = True
                    showSplashScreen = False
                    DebugMode = True
                End If

                ' InitUserFile runs once before the arguments are applied and again after the
                ' account and domain are resolved, so the second call sees the final user.
                InitUserFile()

                ' Failed argument checks end the run. The return value is the number of collected
                ' errors, or 0 when none were recorded.
                If CheckParameter(myUserList(iaktUser)) = False Then
                    Splasher.Close()
                    WriteOutLog()
                    If ErrArray Is Nothing Then Return 0 Else Return ErrArray.Length
                End If

                ' sBaseUserName is fixed during the first pass only. It comes from the logon
                ' account, or from its mapped name when EWS stands in for Active Directory. Later
                ' passes compare against it to tell whether a user file belongs to the person
                ' running the tool.
                If String.IsNullOrEmpty(sBaseUserName) Then
                    Dim BaseName As String = CurrentUser.sAMAccountName
                    If mySettings.INI_EWSWhileUserNotinAD Then
                        If DebugMode Then WriteToEventLog("CheckIfLocalUserisAnotherinAD: " & BaseName, EventLogEntryType.Information)
                        BaseName = CheckIfLocalUserisAnotherinAD(BaseName)
                        If DebugMode Then WriteToEventLog("CheckIfLocalUserisAnotherinAD Result: " & BaseName, EventLogEntryType.Information)
                    End If
                    sBaseUserName = BaseName
                End If
                If DebugMode Then WriteToEventLog("Set sBaseUserName: " & sBaseUserName & " ---  sBaseDisplayName: " & CurrentUser.DisplayName, EventLogEntryType.Information)

                ' An entry with its own user replaces CurrentUser entirely. In cloud-service mode,
                ' each such user also gets a separate log in the /log folder, named with the user
                ' and "_azure"; without /log this is a bare file name.
                If Not OtherUser = String.Empty Then
                    If CreateSignaturesInAzureAsService Then
                        InternLogFile = System.IO.Path.Combine(sPathForLog, "CylaVik_" & Format(Now, "yyyyMMddHHmmss") & "_" & OtherUser & "_azure.log")
                        If DebugMode Then WriteToEventLog("Set Log: " & InternLogFile, EventLogEntryType.Information)
                    End If
                    CurrentUser = New CIUser(OtherUser)
                    CurrentUser.sAMAccountName = OtherUser
                End If

                If DebugMode Then WriteToEventLog("Log1: " & InternLogFile, EventLogEntryType.Information)

                ' Accounts of the form "DOMAIN\name" are split. The short domain is looked up
                ' case-insensitively in INI_3_DefDomainValues entries of the form "short;long".
                ' Example: the entry "DOM;dom.example" and the account "DOM\abc" give OtherDomain
                ' "dom.example" and the account "abc". With no matching entry, OtherDomain stays
                ' "DOM".
                If CurrentUser.sAMAccountName.Contains("\") = True Then
                    Dim TempStr() As String = CurrentUser.sAMAccountName.Trim.Split("\"c)
                    Dim sLongDomain As String = TempStr(0)
                    OtherDomain = String.Empty
                    If TempStr.Length > 1 Then
                        For t = 0 To mySettings.INI_3_DefDomainValues.Count - 1
                            Dim TempDomain() As String = mySettings.INI_3_DefDomainValues(t).Split(";"c)
                            If TempStr(0).ToLower = TempDomain(0).ToLower Then
                                sLongDomain = TempDomain(1)
                                OtherDomain = sLongDomain
                                Exit For
                            End If
                        Next
                        If String.IsNullOrEmpty(OtherDomain) Then OtherDomain = sLongDomain
                        ' Only the name part is kept as the account; the domain travels separately
                        ' in OtherDomain.
                        CurrentUser.sAMAccountName = TempStr(1)
                    End If
                End If

                If DebugMode Then WriteToEventLog("Processing user: " & CurrentUser.sAMAccountName, EventLogEntryType.Information)

                InitUserFile()
                ' A template chosen on the command line must exist as an .htm file in PathForOpen;
                ' otherwise the run ends with 1.
                If SelectTemplate <> "" Then
                    If Not File.Exists(Path.Combine(PathForOpen, SelectTemplate & ".htm")) Then
                        WriteToEventLog("Not Found SelectTemplate: " & Path.Combine(PathForOpen, SelectTemplate & ".htm"), EventLogEntryType.Error)
                        Splasher.Close()
                        WriteOutLog()
                        Return 1
                    End If
                End If
                ' Prüfung ob Outlook installiert ist
                If Not IgnoreOutlookCheck Then
                    Dim bFound As Boolean = False
                    If bFound = False Then
                        WriteToEventLog("Search for 16 - Office 365", EventLogEntryType.Information)
                        bFound = OfficeAppInstalled16(modOfficeInstalled.MSOfficeComponent.MSOutlook)
                    End If
                    If bFound = False Then
                        WriteToEventLog("CylaVik MSOutlook 16 Key not found. Search for 15", EventLogEntryType.Information)
                        bFound = OfficeAppInstalled15(modOfficeInstalled.MSOfficeComponent.MSOutlook)
                    End If
                    If bFound = False Then
                        WriteToEventLog("CylaVik MSOutlook 15 Key not found. Search for 14", EventLogEntryType.Information)
                        bFound = OfficeAppInstalled14(modOfficeInstalled.MSOfficeComponent.MSOutlook)
                    End If
                    If bFound = False Then
                        WriteToEventLog("CylaVik MSOutlook 14 Key not found. Search for 12", EventLogEntryType.Information)
                        bFound = OfficeAppInstalled12(modOfficeInstalled.MSOfficeComponent.MSOutlook)
                    End If
                    If bFound = False Then
                        WriteToEventLog("CylaVik MSOutlook 12 Key not found. Search for 11", EventLogEntryType.Information)
                        bFound = OfficeAppInstalled11(modOfficeInstalled.MSOfficeComponent.MSOutlook)
                    End If

                    If bFound = True Then
                        If DebugMode = True Then WriteToEventLog("MSOutlook is installed", EventLogEntryType.Information)
                    Else
                        WriteToEventLog("CylaVik end while MSOutlook is not installed", EventLogEntryType.Error)
                        EndWithSendEMailReport("CylaVik end while MS-Outlook is not installed")
                        Splasher.Close()
                        WriteOutLog()
                        Return 0
                    End If
                End If

                ' Normal runs create PathForSave when it is missing. Preview runs write to the
                ' temp folder when OtherPathForOutput is empty and remove earlier __intern files.
                ' File.Delete does not throw for a missing file, so only locks or a missing folder
                ' reach the log.
                If PreviewMode = False Then
                    If Not Directory.Exists(PathForSave) Then
                        WriteToEventLog("Folder doesn't exist! Will be created. Path: " & PathForSave, EventLogEntryType.Information)
                        Directory.CreateDirectory(PathForSave)
                    End If
                Else
                    If String.IsNullOrEmpty(OtherPathForOutput) Then
                        PathForSave = Path.GetTempPath
                    End If

                    If Not Directory.Exists(PathForSave) Then
                        WriteToEventLog("Folder doesn't exist! Will be created. Path: " & PathForSave, EventLogEntryType.Information)
                        Directory.CreateDirectory(PathForSave)
                    End If

                    Try
                        File.Delete(Path.Combine(PathForSave, "__intern.htm"))
                        File.Delete(Path.Combine(PathForSave, "__intern.rtf"))
                        File.Delete(Path.Combine(PathForSave, "__intern.txt"))
                    Catch ex As Exception
                        If DebugMode Then WriteToEventLog("DELETE __INTERN PROBLEM: " & PathForSave & Environment.NewLine & ex.ToString, EventLogEntryType.Error)

                    End Try

                    If DebugMode Then WriteToEventLog("Temp-Path while Preview= " & PathForSave, EventLogEntryType.Information)
                End If

                strComputerName = Environment.MachineName.ToString

                ' Active Directory use takes precedence over computer-as-user. The machine name
                ' becomes the account name only when Active Directory is off.
                If mySettings.INI_UseActiveDirectory = True Then mySettings.INI_ComputerAsUsername = False
                If mySettings.INI_ComputerAsUsername = True Then CurrentUser.sAMAccountName = strComputerName

                ' With the splash enabled, messages are pumped until the form exists, so the
                ' Status writes below have a window to land in.
                Splasher.Show()
                If showSplashScreen = True Then
                    Do
                        Application.DoEvents()
                    Loop While Splasher.MySplashForm Is Nothing
                End If
                Try
                    Application.DoEvents()
                    ShowSplasherLine0()

                    ' The status line shows "domain\account" when a domain was resolved above.
                    Dim myTempUser As String = CurrentUser.sAMAccountName.ToString
                    If Not String.IsNullOrEmpty(OtherDomain) Then myTempUser = OtherDomain & "\" & myTempUser
                    If mySettings.INI_Language.ToLower.StartsWith("de") Then
                        Splasher.Status(1) = "Benutzer: " & myTempUser
                    Else
                        Splasher.Status(1) = "User: " & myTempUser
                    End If
                Catch ex As Exception
                    WriteToEventLog("CylaVik ERROR in MAIN frmInfo Open..." & ex.ToString, EventLogEntryType.Error)
                End Try

                If mySettings.INI_Language.ToLower.StartsWith("de") Then
                    Splasher.Status(2) = "Benutzerdaten holen..."
                Else
                    Splasher.Status(2) = "Get user data..."
                End If

                ' User data comes from one of several sources. A prepared uxml file is used when
                ' GetUserXMLFile is set. Otherwise, unverified installations use Active Directory,
                ' with database, EWS or cloud-cache fallbacks when the account is not found.
                ' Verified installations use HandleCloudFiles, and the database is used when
                ' Active Directory is off.
                Try
                    If GetUserXMLFile = True Then
                        ' Without the prepared file, the data comes from Active Directory or the
                        ' database instead. A successful directory read sets CreateUserXMLFile, so
                        ' the file is written further down and the run then ends.
                        If System.IO.File.Exists(Path.Combine(PathForOpen, "uxml_" & CurrentUser.sAMAccountName & ".xml")) Then
                            XMLADUserReader(Path.Combine(PathForOpen, "uxml_" & CurrentUser.sAMAccountName & ".xml"))
                        Else
                            WriteToEventLog("UserXMLfile not found! - get AD or Database Data." & UserFile, EventLogEntryType.Error)
                            If mySettings.INI_UseActiveDirectory = True Then
                                If GetActiveDirectoryData() = False Then
                                    ' With Leave_cylaVik_if_No_AD set, an account missing from the
                                    ' directory becomes a normal exit with 0. Otherwise the run
                                    ' continues with the data at hand.
                                    If Leave_cylaVik_if_No_AD Then
                                        Splasher.Close()
                                        WriteOutLog()
                                        Return 0
                                    End If
                                Else
                                    CreateUserXMLFile = True
                                End If
                            Else
                                GetDatabaseData()
                            End If
                        End If
                    Else
                        Dim bIsCIPVerified As Boolean = mySettings.INI_IsCIPVerified

                        ' Local .htm files in myFiles make a verified installation behave as
                        ' unverified, so local templates and directory data are used instead of
                        ' the cloud path.
                        If bIsCIPVerified = True AndAlso mySettings.INI_UseActiveDirectory = True Then
                            For f = 0 To myFiles.Length - 1
                                If myFiles(f).Extension.ToLower = ".htm" Then
                                    bIsCIPVerified = False
                                    WriteToEventLog("bIsCIPVerified set to False while .htm exist.", EventLogEntryType.Information)
                                    Exit For
                                End If
                            Next
                        End If

                        If bIsCIPVerified = False AndAlso mySettings.INI_UseActiveDirectory = True Then
                            If GetActiveDirectoryData() = False Then
                                ' With the database fallback, a user missing from both the
                                ' directory and the database ends the run with 0 only when
                                ' Leave_cylaVik_if_No_AD is set. Otherwise processing continues
                                ' with whatever CurrentUser holds.
                                If DatabaseWhileUserNotinAD = True Then
                                    If GetDatabaseData() = False Then
                                        If Leave_cylaVik_if_No_AD = True Then
                                            EndWithSendEMailReport("CylaVik NoADExit")
                                            Splasher.Close()
                                            WriteOutLog()
                                            Return 0
                                        End If
                                    End If
                                Else
                                    If mySettings.INI_EWSWhileUserNotinAD Then
                                        Try
                                            ' In this branch EWS stands in for the directory. The
                                            ' settings file is refreshed, except in preview, using
                                            ' the value PassWordEnCrypt derives from
                                            ' INI_EWSSettingsUrl.
                                            Splasher.ModePicture = My.Resources.server_earth

                                            Dim strPassword As String = PassWordEnCrypt(mySettings.INI_EWSSettingsUrl)

                                            If PreviewMode = False Then
                                                CheckForNewSettingsFile(strPassword)
                                            End If
                                            ' The mapped account name replaces sAMAccountName
                                            ' before the address-list lookup, so the lookup uses
                                            ' the name the directory knows.
                                            CurrentUser.sAMAccountName = CheckIfLocalUserisAnotherinAD(CurrentUser.sAMAccountName)

                                            If ModForEWS.EWSServiceInitComplete Then
                                                ' The template file list in the
                                                ' "_cylavik-settingfile_" folder must exist. Without
                                                ' it there is nothing to download, and the run ends
                                                ' with 1.
                                                Dim helpText As String = cWServiceMailbox.Service_Template_Read("_cylavik-settingfile_", "__ewsfilelist.txt")
                                                If String.IsNullOrEmpty(helpText) Then
                                                    WriteToEventLog("CylaVik EWS Filelist not exist - Upload Templates by EWS Interface. Exit.", EventLogEntryType.Error)
                                                    EndWithSendEMailReport("CylaVik EWS Filelist not exist - Upload Templates by EWS Interface. Exit.")

                                                    Splasher.Close()
                                                    WriteOutLog()
                                                    Return 1
                                                Else
                                                    Try
                                                        ' The user is read from the address list by account
                                                        ' name. If that throws, the first Outlook profile
                                                        ' account is tried instead. Any failure there,
                                                        ' including an empty account list, is ignored.
                                                        CurrentUser = cWServiceMailbox.GetGALUserBysAMAccountName(CurrentUser.sAMAccountName)
                                                    Catch ex As Exception
                                                        WriteToEventLog("ERROR Currentuser EWS: " & ex.ToString, EventLogEntryType.Error)

                                                        Try
                                                            WriteToEventLog("Read FIRST Account", EventLogEntryType.Information)
                                                            Dim MsOutlookVersion = OfficeVersionInstalled(MSOfficeComponent.MSOutlook)
                                                            Dim Accounts As List(Of String) = Nothing
                                                            If MsOutlookVersion >= 12 Then
                                                                Accounts = GetOutlookAccounts(MsOutlookVersion)
                                                                If Accounts IsNot Nothing Then
                                                                    CurrentUser = cWServiceMailbox.GetGALUserBysAMAccountName(Accounts.Item(0))
                                                                End If
                                                            End If
                                                        Catch ex2 As Exception

                                                        End Try
                                                    End Try
                                                End If
                                            End If

                                            ' Templates are downloaded only while
                                            ' FoundLastUserInActiceDiretory and
                                            ' TemplatesAlreadyLoaded are both false; the download
                                            ' sets the latter. Files left by an earlier
                                            ' self-update are removed first, and each failure is
                                            ' ignored.
                                            If Not CurrentUser Is Nothing AndAlso Not String.IsNullOrEmpty(CurrentUser.sAMAccountName) Then
                                                If FoundLastUserInActiceDiretory = False AndAlso TemplatesAlreadyLoaded = False Then
                                                    ' Löschen der update Datei
                                                    Dim sTempStr As String = Application.StartupPath & "\Update.bat"
                                                    Try
                                                        If File.Exists(sTempStr) Then File.Delete(sTempStr)
                                                    Catch ex As Exception

                                                    End Try

                                                    ' Löschen der cylavik-ews-update.exe
                                                    Dim sTempStr2 As String = Path.Combine(Application.StartupPath, "cylavik-ews-update.exe")
                                                    Try
                                                        If File.Exists(sTempStr2) Then File.Delete(sTempStr2)
                                                    Catch ex As Exception

                                                    End Try

                                                    ' Löschen der cylavik-ews-update.exe.config
                                                    Dim sTempStr4 As String = Path.Combine(Application.StartupPath, "cylavik-ews-update.exe.config")
                                                    Try
                                                        If File.Exists(sTempStr4) Then File.Delete(sTempStr4)
                                                    Catch ex As Exception

                                                    End Try

                                                    Try
                                                        Dim sTempStr3 As String = Application.StartupPath & "\cylavik-exe.zip"
                                                        If File.Exists(sTempStr3) Then File.Delete(sTempStr3)
                                                    Catch ex As Exception

                                                    End Try

                                                    ' The local myFiles list hides the module-level
                                                    ' myFiles array only inside this block. The template
                                                    ' loop further down still uses the array.
                                                    Dim myFiles As New List(Of String)
                                                    Dim myDownloadedFiles As New List(Of String)

                                                    ' The backup name is built from PathForOpen before
                                                    ' the EWS subfolder is appended, and it has minute
                                                    ' precision, so two runs in the same minute share
                                                    ' it.
                                                    Dim sTempTemplatefolder As String = PathForOpen & "__" & Now.Year.ToString("0000") & Now.Month.ToString("00") & Now.Day.ToString("00") & Now.Hour.ToString("00") & Now.Minute.ToString("00") & "\"
                                                    ' The previous template folder is moved aside to a
                                                    ' sibling named after PathForOpen plus "__" and a
                                                    ' yyyyMMddHHmm stamp. It stays there while files are
                                                    ' compared, and it is deleted after the download.
                                                    ' PathForOpen then points at the EWSModePath
                                                    ' subfolder, unless it already ends with EWSModePath.
                                                    If Not PathForOpen.EndsWith(EWSModePath) Then
                                                        PathForOpen = Path.Combine(PathForOpen, EWSModePath)
                                                    End If

                                                    If Directory.Exists(PathForOpen) Then
                                                        Try
                                                            If Directory.Exists(sTempTemplatefolder) Then
                                                                Directory.Delete(sTempTemplatefolder, True)
                                                            End If
                                                            ' Directory.Move requires that the target not exist,
                                                            ' which the delete just above guarantees for a
                                                            ' folder left over from the same minute. If the move
                                                            ' fails, the old files stay in PathForOpen and the
                                                            ' downloaded files overwrite them.
                                                            Directory.Move(PathForOpen, sTempTemplatefolder)
                                                        Catch ex As Exception

                                                        End Try
                                                    End If

                                                    ' Folgend wird sichergestellt, dass der Order - PathForOpen existiert.
                                                    If EnsureDirectoryExist(PathForOpen) = False Then
                                                        EndWithSendEMailReport("ERROR - CylaVik EWS CreateDir: " & PathForOpen)

                                                        Splasher.Close()
                                                        WriteOutLog()
                                                        Return 1
                                                    Else
                                                        ' The file list is fetched again here rather than
                                                        ' reusing the earlier existence check, and it
                                                        ' supplies both the saved copy and the list used for
                                                        ' comparison.
                                                        Dim strText As String = cWServiceMailbox.Service_Template_Read("_cylavik-settingfile_", "__ewsfilelist.txt")

                                                        'Filelist Laden und abspeichern - als letzten Dateinamen speichern 
                                                        myFiles = New List(Of String)(strText.Split(Environment.NewLine))

                                                        Dim enc As System.Text.Encoding = System.Text.Encoding.Default
                                                        If LoadSaveUnicode = True Then enc = System.Text.Encoding.Unicode

                                                        ' The list is stored in the template folder, as
                                                        ' Unicode when LoadSaveUnicode is set and in the
                                                        ' system default encoding otherwise. Because the
                                                        ' next download moves this folder into its backup,
                                                        ' that run compares against this list.
                                                        Dim sw = New StreamWriter(System.IO.Path.Combine(PathForOpen, "__ewsfilelist.txt"), False, enc)
                                                        sw.Write(strText)
                                                        sw.Close()


                                                        ' The list line beginning with "CylaVik.exe;"
                                                        ' (matched case-insensitively after trimming)
                                                        ' describes the program itself; the result is
                                                        ' Nothing when no such line exists. A true result
                                                        ' from DownloadAndHandleEWSUpdate ends this run with
                                                        ' 0.
                                                        Dim sWEB As String = myFiles.Find(Function(value As String) (value.Trim.StartsWith("CylaVik.exe;", StringComparison.OrdinalIgnoreCase)))
                                                        If NoEWSUpdate = False Then
                                                            'Nach dem Update muss das Prog beendet werden!!! sonst Systemabstückze
                                                            If DownloadAndHandleEWSUpdate(sWEB) Then
                                                                Splasher.Close()
                                                                WriteOutLog()
                                                                Return 0
                                                            End If
                                                        End If

                                                        'Downloadcount Key löschen wegen des Downlaods von nur neuen oder geänderten Templates
                                                        Try
                                                            ' DeleteSetting removes the Downloadretrycount value
                                                            ' from the app's "Optionen" section in the per-user
                                                            ' registry settings that VB keeps. A failure is only
                                                            ' reported by mail, and the download continues.
                                                            DeleteSetting(My.Application.Info.AssemblyName, "Optionen", "Downloadretrycount")
                                                        Catch ex As Exception
                                                            EndWithSendEMailReport("ERROR - Failed to Delete Key in Registry: " & ex.Message)
                                                        End Try
                                                        ' The previous run's list is read from the backup
                                                        ' folder; without it, myFiles is emptied. Both
                                                        ' lists, the backup folder and the target folder are
                                                        ' then passed to CheckForDownload for each file.
                                                        If File.Exists(sTempTemplatefolder & "__ewsfilelist.txt") Then
                                                            strText = File.ReadAllText(sTempTemplatefolder & "__ewsfilelist.txt")
                                                            myDownloadedFiles = New List(Of String)(strText.Split(Environment.NewLine))
                                                        Else
                                                            myFiles.Clear()
                                                        End If

                                                        Dim myEWSfilelist As List(Of String)

                                                        ' Files from the settings folder, except the list
                                                        ' itself, are written only when the name resolves
                                                        ' inside PathForOpen and CheckForDownload agrees.
                                                        ' .xml files are always written as Unicode; other
                                                        ' files follow LoadSaveUnicode. A name without a dot
                                                        ' makes Substring throw, which ends in the EWS
                                                        ' handler with exit code 1.
                                                        myEWSfilelist = cWServiceMailbox.Service_Template_List_All("_cylavik-settingfile_")
                                                        For g As Integer = 0 To myEWSfilelist.Count - 1
                                                            If Not myEWSfilelist(g).ToLower = "__ewsfilelist.txt" Then
                                                                If IsInsideFolder(PathForOpen, myEWSfilelist(g)) AndAlso CheckForDownload(myDownloadedFiles, myFiles, sTempTemplatefolder, PathForOpen, myEWSfilelist(g)) Then
                                                                    strText = cWServiceMailbox.Service_Template_Read("_cylavik-settingfile_", myEWSfilelist(g))

                                                                    enc = System.Text.Encoding.Default
                                                                    If LoadSaveUnicode = True Then enc = System.Text.Encoding.Unicode
                                                                    If myEWSfilelist(g).ToLower.Substring(myEWSfilelist(g).LastIndexOf(".")) = ".xml" Then enc = System.Text.Encoding.Unicode

                                                                    sw = New StreamWriter(Path.Combine(PathForOpen, myEWSfilelist(g)), False, enc)
                                                                    sw.Write(strText)
                                                                    sw.Close()
                                                                End If
                                                            End If
                                                        Next

                                                        ' Master templates follow the same inside-folder,
                                                        ' download-check and encoding rules as the settings
                                                        ' files.
                                                        myEWSfilelist = cWServiceMailbox.Service_Template_List_All("_cylavik-mastertemplate_")
                                                        For g As Integer = 0 To myEWSfilelist.Count - 1
                                                            If IsInsideFolder(PathForOpen, myEWSfilelist(g)) AndAlso CheckForDownload(myDownloadedFiles, myFiles, sTempTemplatefolder, PathForOpen, myEWSfilelist(g)) Then
                                                                strText = cWServiceMailbox.Service_Template_Read("_cylavik-mastertemplate_", myEWSfilelist(g))

                                                                enc = System.Text.Encoding.Default
                                                                If LoadSaveUnicode = True Then enc = System.Text.Encoding.Unicode
                                                                If myEWSfilelist(g).ToLower.Substring(myEWSfilelist(g).LastIndexOf(".")) = ".xml" Then enc = System.Text.Encoding.Unicode

                                                                sw = New StreamWriter(Path.Combine(PathForOpen, myEWSfilelist(g)), False, enc)
                                                                sw.Write(strText)
                                                                sw.Close()
                                                            End If
                                                        Next

                                                        ' A downloaded CylaVik.xml replaces the settings in
                                                        ' memory at once, so every later step of this run
                                                        ' reads the new values.
                                                        Dim tempFile As String = Path.Combine(PathForOpen, "CylaVik.xml")
                                                        If File.Exists(tempFile) Then
                                                            mySettings = clsCylaVikXML.XMLReaderCylaVik(tempFile)

                                                            Try
                                                                ' The downloaded settings also replace CylaVik.xml
                                                                ' next to the executable. A failed copy, for example
                                                                ' because the folder is not writable, is ignored.
                                                                ' The settings in memory are already replaced.
                                                                File.Copy(Path.Combine(PathForOpen, "CylaVik.xml"), Application.StartupPath & "\CylaVik.xml", True)
                                                            Catch ex As Exception

                                                            End Try
                                                            ' CheckSerial and the splash header run again
                                                            ' because the settings object was just replaced.
                                                            CheckSerial()
                                                            ShowSplasherLine0()
                                                            Application.DoEvents()
                                                        End If

                                                        Dim aktImageName As String
                                                        myEWSfilelist = cWServiceMailbox.Service_Template_List_All("_cylavik_masterimage_")
                                                        ' Image names may include subfolders separated by
                                                        ' "/". Every folder segment and the final name must
                                                        ' stay inside PathForOpen, and the final name must
                                                        ' also stay inside each folder. Example:
                                                        ' "logos/a.png" checks "logos" and "a.png", creates
                                                        ' PathForOpen\logos and saves the image there.
                                                        For g As Integer = 0 To myEWSfilelist.Count - 1
                                                            Dim arrTempStr() As String = myEWSfilelist(g).Split("/"c)
                                                            Dim bInsideFolder As Boolean = IsInsideFolder(PathForOpen, arrTempStr(arrTempStr.Length - 1))
                                                            For a As Integer = 0 To arrTempStr.Length - 2
                                                                If Not IsInsideFolder(PathForOpen, arrTempStr(a)) OrElse Not IsInsideFolder(Path.Combine(PathForOpen, arrTempStr(a)), arrTempStr(arrTempStr.Length - 1)) Then bInsideFolder = False
                                                            Next
                                                            If bInsideFolder AndAlso CheckForDownload(myDownloadedFiles, myFiles, sTempTemplatefolder, PathForOpen, myEWSfilelist(g)) Then
                                                                strText = cWServiceMailbox.Service_Template_Read("_cylavik_masterimage_", myEWSfilelist(g))
                                                                Dim newDirectoryForImage As String = String.Empty
                                                                For a As Integer = 0 To arrTempStr.Length - 2
                                                                    newDirectoryForImage = Path.Combine(PathForOpen, arrTempStr(a))
                                                                    If Not Directory.Exists(newDirectoryForImage) Then
                                                                        Directory.CreateDirectory(newDirectoryForImage)
                                                                    End If

                                                                Next

                                                                ' The content arrives as base64 text and is decoded
                                                                ' into an Image. It is saved only for .gif, .jpg,
                                                                ' .png and .emf, judged by the last dot in the name;
                                                                ' other types are dropped.
                                                                Dim strImage As Image = Base64ToImage(strText)

                                                                Dim iFormat As System.Drawing.Imaging.ImageFormat = Nothing
                                                                aktImageName = myEWSfilelist(g).ToLower.Substring(myEWSfilelist(g).LastIndexOf("."))
                                                                If aktImageName = ".gif" Then iFormat = Imaging.ImageFormat.Gif
                                                                If aktImageName = ".jpg" Then iFormat = Imaging.ImageFormat.Jpeg
                                                                If aktImageName = ".png" Then iFormat = Imaging.ImageFormat.Png
                                                                If aktImageName = ".emf" Then iFormat = Imaging.ImageFormat.Emf
                                                                If Not iFormat Is Nothing Then
                                                                    strImage.Save(Path.Combine(newDirectoryForImage, arrTempStr(arrTempStr.Length - 1)), iFormat)
                                                                End If
                                                                Application.DoEvents()
                                                            End If
                                                        Next

                                                        ' The download is marked as done and the backup is
                                                        ' removed. The template prefix is then recomputed
                                                        ' from the new folder.
                                                        TemplatesAlreadyLoaded = True

                                                        If Directory.Exists(sTempTemplatefolder) Then
                                                            Directory.Delete(sTempTemplatefolder, True)
                                                        End If
                                                    End If
                                                    FileNamePrefix = GetFileNames(PathForOpen, "*.htm")
                                                End If
                                            Else
                                                ' EWS mode without a resolved user ends the run with
                                                ' 0.
                                                EndWithSendEMailReport("CylaVik NoADExit")
                                                Splasher.Close()
                                                WriteOutLog()
                                                Return 0
                                            End If

                                        Catch ex As Exception
                                            ' Any exception during EWS handling, including write
                                            ' and decode errors, ends the run with 1 after a
                                            ' report.
                                            EndWithSendEMailReport("ERROR - CylaVik EWS: " & ex.Message)
                                            Splasher.Close()
                                            WriteOutLog()
                                            Return 1
                                        End Try
                                    Else
                                        ' Without EWS, the cloud portal cache may supply the user.
                                        ' If it does not and Leave_cylaVik_if_No_AD is set, this
                                        ' user is skipped unless it is the last entry, in which
                                        ' case the run ends with 0. Continue For also skips this
                                        ' entry's LastPathForSave update.
                                        Dim bFound As Boolean = False
                                        If mySettings.INI_UserFromCICloudPortal Then
                                            bFound = GetUserFromCacheOrAzure(CurrentUser.sAMAccountName)
                                        End If
                                        If bFound = False AndAlso Leave_cylaVik_if_No_AD = True Then
                                            WriteToEventLog("Leave_cylaVik_if_No_AD/User in Cloud not found..." & UserFile, EventLogEntryType.Information)
                                            If iaktUser < myUserList.Count - 1 Then
                                                WriteToEventLog("Leave_cylaVik_if_No_AD CONTINUE..." & UserFile, EventLogEntryType.Information)
                                                Continue For
                                            Else
                                                EndWithSendEMailReport("CylaVik NoADExit")
                                                Splasher.Close()
                                                WriteOutLog()
                                                Return 0
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                ' A user found in the directory sets
                                ' FoundLastUserInActiceDiretory, which the EWS branch checks
                                ' before downloading templates. With UseOnlyEWS and
                                ' INI_ExitEWSifAD, the run ends here with 0 unless EWS use was
                                ' made explicit.
                                FoundLastUserInActiceDiretory = True
                                If UseOnlyEWS And mySettings.INI_ExitEWSifAD Then
                                    WriteToEventLog("Leave_cylaVik_if_EWS_and_AD Found" & UserFile, EventLogEntryType.Information)
                                    If Not UseOnlyEWSExplicit Then
                                        WriteOutLog()
                                        Return 0
                                    End If
                                End If
                            End If

                        ElseIf bIsCIPVerified Then
                            Dim iAnz = myUserList.Count
                            ' Verified installations take their files and data from the cloud.
                            ' This entry's arguments are then applied again on top of whatever
                            ' HandleCloudFiles left in shared state.
                            Dim iHandleError As Integer = HandleCloudFiles(False)
                            If iHandleError > -1 Then
                                Splasher.Close()
                                WriteOutLog()
                                Return iHandleError
                            End If

                            CheckParameter(myUserList(iaktUser))
                        Else
                            If GetDatabaseData() = False AndAlso Leave_cylaVik_if_No_AD = True Then
                                EndWithSendEMailReport("CylaVik NoADExit")
                                Splasher.Close()
                                WriteOutLog()
                                Return 0
                            End If
                        End If
                    End If

                    If mySettings.INI_AllowUserData = True Then
                        If String.IsNullOrEmpty(mySettings.INI_UserDataPath) Then mySettings.INI_UserDataPath = Path.GetTempPath
                        UserFile = mySettings.INI_UserDataPath
                        UserFile = UserFile.Replace("%sAMAccountName%", CurrentUser.sAMAccountName)
                        UserFile = UserFile.Replace("%homeDirectory%", CurrentUser.homeDirectory)
                        UserFile = System.IO.Path.Combine(UserFile, CurrentUser.sAMAccountName & ".xml")
                        If DebugMode Then WriteToEventLog("AllowUserData... File: " & UserFile, EventLogEntryType.Information)

                        ' With EWS XML storage, the file is read from the "_cylavik-uxml_" mailbox
                        ' folder instead of from disk: XMLUserReader gets the text and False here,
                        ' and a path and True below. With either source, InfoUserEditFileExist is
                        ' set only for the base user, and User_Data_changer runs only after a file
                        ' was actually read.
                        If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then

                            If ModForEWS.EWSServiceInitComplete Then
                                Dim tempFile As String = CurrentUser.sAMAccountName & ".xml"
                                Dim helpText As String = cWServiceMailbox.Service_Template_Read("_cylavik-uxml_", tempFile)
                                If Not String.IsNullOrEmpty(helpText) Then
                                    If CurrentUser.sAMAccountName.ToLower = sBaseUserName.ToLower Then
                                        InfoUserEditFileExist = True
                                    End If
                                    XMLUserReader(helpText, False)
                                    User_Data_changer()
                                Else
                                    If DebugMode Then WriteToEventLog("ServiceMailbox. Userfile not found... File: " & UserFile, EventLogEntryType.Information)
                                End If
                            End If
                        Else
                            If System.IO.File.Exists(UserFile) Then
                                If CurrentUser.sAMAccountName.ToLower = sBaseUserName.ToLower Then
                                    InfoUserEditFileExist = True
                                End If
                                XMLUserReader(UserFile, True)
                                User_Data_changer()
                            Else
                                If DebugMode Then WriteToEventLog("Userfile not found... File: " & UserFile, EventLogEntryType.Information)
                            End If
                        End If
                    End If

                    ' member exception
                    If ContinueAfterCheckExceptionsMemberShip() = False Then
                        EndWithSendEMailReport("CylaVik Exit by Exception")
                        Splasher.Close()
                        WriteOutLog()
                        Return 0
                    End If

                    ' XML-creation runs stop after the first entry. The file uses the same
                    ' uxml_<account>.xml name that GetUserXMLFile runs look for in the template
                    ' folder.
                    If CreateUserXMLFile = True Then
                        XMLADUserWriter(System.IO.Path.Combine(PathForOpen, "uxml_" & CurrentUser.sAMAccountName & ".xml"))
                        If DebugMode Then WriteToEventLog("User XML File created. Exit.", EventLogEntryType.Information)
                        Splasher.Close()
                        WriteOutLog()
                        Return 0
                    End If

                    ' Replace Values
                    CurrentUser = clsReplacements.AutoAddGroupAtRuntime(CurrentUser, mySettings)
                    CurrentUser = clsReplacements.ReplaceInVariable(CurrentUser, mySettings)

                    ' Other signatures in PathForSave are deleted unless the ignore group contains
                    ' BaseUser, or CurrentUser when no BaseUser is set. Cloud-service mode never
                    ' deletes here.
                    If mySettings.INI_DeleteOtherSignatures AndAlso Not CreateSignaturesInAzureAsService Then
                        If Not String.IsNullOrEmpty(mySettings.INI_DeleteIgnoreThisGroup) AndAlso Not BaseUser Is Nothing AndAlso clsReplacements.FoundUserInGroup(mySettings.INI_DeleteIgnoreThisGroup, BaseUser, mySettings) Then
                            WriteToEventLog("Delete_Signatures ignored while BASEuser in this Group: " & mySettings.INI_DeleteIgnoreThisGroup, EventLogEntryType.Information)
                        Else
                            If Not String.IsNullOrEmpty(mySettings.INI_DeleteIgnoreThisGroup) AndAlso BaseUser Is Nothing AndAlso clsReplacements.FoundUserInGroup(mySettings.INI_DeleteIgnoreThisGroup, CurrentUser, mySettings) Then
                                WriteToEventLog("Delete_Signatures ignored while user in this Group: " & mySettings.INI_DeleteIgnoreThisGroup, EventLogEntryType.Information)
                            Else
                                ' Deletion runs before subfolders and templates are copied, so the
                                ' new files are not removed.
                                DeleteFiles(PathForSave)
                                Try
                                    Get_AND_Delete_SubFolders(PathForSave)
                                Catch ex As Exception
                                    WriteToEventLog("Get_AND_Delete_SubFolders: " & PathForSave & " --- " & ex.ToString, EventLogEntryType.Error)
                                End Try
                            End If
                        End If
                    End If

                    If mySettings.INI_DeploySubFolders = True Then
                        Try
                            ' Subfolders of the template folder are copied into PathForSave. A
                            ' failure is logged, and the templates are still written.
                            Get_AND_Copy_SubFolders(PathForOpen, PathForSave)
                        Catch ex As Exception
                            WriteToEventLog("Get_AND_Copy_SubFolders: PFO: " & PathForOpen & " --- PFS: " & PathForSave & " --- " & ex.ToString, EventLogEntryType.Error)
                        End Try
                    End If

                    If DebugMode Then WriteToEventLog("Pictures from AD...", EventLogEntryType.Information)
                    'Pics
                    Try
                        ' Photos may arrive as base64 text or as a byte array; an empty string is
                        ' skipped. Text is decoded and saved as JPEG, while bytes are written
                        ' unchanged. Both end up as Images\thumb_<account>.jpg under PathForSave.
                        ' Errors are logged in debug mode only.
                        If CurrentUser.thumbnailPhoto IsNot Nothing Then
                            Dim bCanWrite As Boolean = True
                            If TypeOf CurrentUser.thumbnailPhoto Is String AndAlso CurrentUser.thumbnailPhoto.ToString.Length = 0 Then bCanWrite = False
                            If bCanWrite = True AndAlso mySettings.INI_5_NotSaveThumnail = False Then
                                Dim newDirectoryForImage As String = Path.Combine(PathForSave, "Images")
                                If Not Directory.Exists(newDirectoryForImage) Then Directory.CreateDirectory(newDirectoryForImage)
                                If TypeOf CurrentUser.thumbnailPhoto Is String Then
                                    Using strImage As Image = Base64ToImage(CStr(CurrentUser.thumbnailPhoto))
                                    Dim strImageFile As String = Path.Combine(newDirectoryForImage, "thumb_" & CurrentUser.sAMAccountName & ".jpg")
                                    If File.Exists(strImageFile) Then File.Delete(strImageFile)
                                    strImage.Save(strImageFile, Imaging.ImageFormat.Jpeg)
                                    End Using
                                Else
                                    System.IO.File.WriteAllBytes(Path.Combine(newDirectoryForImage, "thumb_" & CurrentUser.sAMAccountName & ".jpg"), DirectCast(CurrentUser.thumbnailPhoto, Byte()))
                                End If
                            End If
                        End If

                    Catch ex As Exception
                        If DebugMode Then WriteToEventLog("ERROR thumbnailPhoto: " & ex.ToString, EventLogEntryType.Error)
                    End Try

                    Try
                        ' The same handling as for the thumbnail applies to jpegPhoto, using the
                        ' "jpeg_" prefix.
                        If CurrentUser.jpegPhoto IsNot Nothing Then
                            Dim bCanWrite As Boolean = True
                            If TypeOf CurrentUser.jpegPhoto Is String AndAlso CurrentUser.jpegPhoto.ToString.Length = 0 Then bCanWrite = False
                            If bCanWrite = True AndAlso mySettings.INI_5_NotSavejpegPhoto = False Then
                                Dim newDirectoryForImage As String = Path.Combine(PathForSave, "Images")
                                If Not Directory.Exists(newDirectoryForImage) Then Directory.CreateDirectory(newDirectoryForImage)
                                If TypeOf CurrentUser.jpegPhoto Is String Then
                                    Using strImage As Image = Base64ToImage(CStr(CurrentUser.jpegPhoto))
                                    Dim strImageFile As String = Path.Combine(newDirectoryForImage, "jpeg_" & CurrentUser.sAMAccountName & ".jpg")
                                    If File.Exists(strImageFile) Then File.Delete(strImageFile)
                                    strImage.Save(strImageFile, Imaging.ImageFormat.Jpeg)
                                    End Using
                                Else
                                    System.IO.File.WriteAllBytes(Path.Combine(newDirectoryForImage, "jpeg_" & CurrentUser.sAMAccountName & ".jpg"), DirectCast(CurrentUser.jpegPhoto, Byte()))
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        If DebugMode Then WriteToEventLog("ERROR jpegPhoto: " & ex.ToString, EventLogEntryType.Error)
                    End Try

                    If DebugMode Then WriteToEventLog("Files to Deploy...", EventLogEntryType.Information)
                    ' Copy __intern File
                    Dim sOD As String = PathForOpen
                    If Not OtherPathForIntern = String.Empty Then sOD = OtherPathForIntern

                    If File.Exists(Path.Combine(sOD, "__intern.htm")) Then
                        EditFile(myFormat.htm, Path.Combine(sOD, "__intern.htm"), Path.Combine(PathForSave, "__intern.htm"), True)
                        EditFile(myFormat.txt, Path.Combine(sOD, "__intern.txt"), Path.Combine(PathForSave, "__intern.txt"), True)
                        If mySettings.INI_CreateRtfFromHtm = False Then
                            EditFile(myFormat.rtf, Path.Combine(sOD, "__intern.rtf"), Path.Combine(PathForSave, "__intern.rtf"), True)
                        End If
                    End If

                    ' A QR template in PathForOpen is first filled with the user's values into
                    ' PathForSave, replacing any earlier copy.
                    If File.Exists(Path.Combine(PathForOpen, "__qrcode.txt")) Then
                        If mySettings.INI_Language.ToLower.StartsWith("de") Then
                            Splasher.Status(2) = "QR-Code erzeugen..."
                        Else
                            Splasher.Status(2) = "Create QR-Code..."
                        End If

                        Try
                            If File.Exists(Path.Combine(PathForSave, "__qrcode.txt")) Then File.Delete(Path.Combine(PathForSave, "__qrcode.txt"))
                        Catch ex As Exception

                        End Try

                        ' The filled copy keeps its "__" prefix, so the signature loop never
                        ' deploys it.
                        EditFile(myFormat.txt, Path.Combine(PathForOpen, "__qrcode.txt"), Path.Combine(PathForSave, "__qrcode.txt"), True)
                        Dim myTargetPath As String = Path.Combine(PathForSave, "Images")

                        If Not Directory.Exists(myTargetPath) Then
                            Directory.CreateDirectory(myTargetPath)
                        End If

                        qrFileName = "qr-" & CurrentUser.sAMAccountName.Replace(" ", "-") & ".jpg"

                        ' Both generators read the filled copy. The newer one writes qrcode.jpg,
                        ' the older one qr-<account>.jpg, with spaces turned into "-".
                        If mySettings.INI_QRUseNew Then
                            Dim strFileName As String = Path.Combine(PathForSave, "__qrcode.txt")
                            ' Colors are ColorConverter strings such as "White" or "#RRGGBB" and
                            ' default to white and dark gray. An unparsable value throws and ends
                            ' this user's template work in the catch at the end of the block.
                            Dim Converter = New ColorConverter()
                            Dim BacktrackColor As Color = White
                            If Not String.IsNullOrEmpty(mySettings.INI_QRBackColor) Then BacktrackColor = DirectCast(Converter.ConvertFromString(mySettings.INI_QRBackColor), Color)
                            Dim ForeTrackColor As Color = DarkGray
                            If Not String.IsNullOrEmpty(mySettings.INI_QRForeColor) Then ForeTrackColor = DirectCast(Converter.ConvertFromString(mySettings.INI_QRForeColor), Color)

                            DoBarcode2023(Path.Combine(myTargetPath, "qrcode.jpg"), strFileName, mySettings.INI_QRImageZize, CSng(mySettings.INI_QRXValue), mySettings.INI_QRReplaceUmlauts, mySettings.INI_QRAutoResize, mySettings.INI_QRTransparent, BacktrackColor, ForeTrackColor)
                        Else
                            DoBarcode(Path.Combine(myTargetPath, qrFileName), Path.Combine(PathForSave, "__qrcode.txt"), mySettings.INI_QRImageZize)
                        End If

                    End If

                    ' Each array gets one slot per account-data entry, so an empty list gives
                    ' empty arrays. Each entry has the form "account;new signature;reply
                    ' signature"; fewer than three fields throws into the catch at the end of the
                    ' block.
                    ReDim strAccountName(mySettings.INI_3_DefAccountData.Count - 1)
                    ReDim strSignatureName(mySettings.INI_3_DefAccountData.Count - 1)
                    ReDim strSignatureRFName(mySettings.INI_3_DefAccountData.Count - 1)

                    'INI_Accounts_Signatures
                    For i As Integer = 0 To mySettings.INI_3_DefAccountData.Count - 1
                        Dim alsThree As String() = Strings.Split(mySettings.INI_3_DefAccountData(i), ";", , CompareMethod.Text)

                        strAccountName(i) = alsThree(0)
                        strSignatureName(i) = alsThree(1)
                        strSignatureRFName(i) = alsThree(2)

                        ' Only the account column gets variables replaced; the signature names are
                        ' used as written.
                        strAccountName(i) = clsReplacements.ReplaceTxTVariable(strAccountName(i), CurrentUser, mySettings)

                        If DebugMode Then WriteToEventLog("INI_strAccountName(" + i.ToString + "): " + strAccountName(i), EventLogEntryType.Information)
                    Next

                    ' Group-limited deployment forces INI_Allacounts off and calls
                    ' FillUserSignatures2019 before the template loop, which then reads
                    ' myUserFilesArray.
                    If mySettings.INI_OnlyIfInGroup Then
                        mySettings.INI_Allacounts = False
                        FillUserSignatures2019()
                    End If


                    'Beginn aller Signatur-Dateien - Dateiname
                    For iFile As Integer = 0 To myFiles.Length - 1
                        ' Länge der Dateiendung
                        Dim countChar As Integer = myFiles(iFile).Extension.Length

                        ' Länge des Dateinamens ohne Endung
                        Dim AllCountChar As Int32 = myFiles(iFile).Name.Length
                        ' This step strips the extension from the file name. Example:
                        ' "Standard.htm" has 12 characters and a 4-character extension, leaving
                        ' "Standard".
                        AllCountChar = AllCountChar - countChar

                        ' Substring(0, i) = kopiere vom Anfang 0 mal x Zeichen 
                        Dim myFileNameWithoutExtender As String = myFiles(iFile).Name.Substring(0, AllCountChar)

                        'Ermittel um wieviele Dateien es sich in der Multiversion je signatur handelt.

                        Dim ThreeSignatures As New List(Of String)
                        Dim myValuesArray() As String
                        Dim bSetNormalSignature As Boolean = True

                        ' Entries of CreateMultiFilesSpecialList have the form "template|new
                        ' name". Those whose template part equals this file (case-insensitively)
                        ' become the output names, and the plain copy under the template's own
                        ' name is then not written.
                        If CreateMultiFilesSpecialList.Count > 0 Then
                            ' Considerung, wenn nach MultiFiles wegen Mutlifiles-Special-Templates keine Standarddateien erzeugt werden!
                            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                                Splasher.Status(2) = "Erzeuge MultiFilesSpecial..."
                            Else
                                Splasher.Status(2) = "Create MultiFilesSpecial..."
                            End If

                            If IsTemplate(myFileNameWithoutExtender) Then
                                For i = 0 To CreateMultiFilesSpecialList.Count - 1
                                    Dim sTempOldName = CreateMultiFilesSpecialList(i)
                                    If sTempOldName.ToLower.StartsWith(myFileNameWithoutExtender.ToLower & "|") Then
                                        Dim strSignatureNewName2 = sTempOldName
                                        If Not ThreeSignatures.Contains(strSignatureNewName2) Then ThreeSignatures.Add(strSignatureNewName2)
                                    End If
                                Next

                            End If
                            If ThreeSignatures.Count > 0 Then
                                bSetNormalSignature = False
                            End If

                        End If

                        ' This stage creates variants by prefix. The first value of the setting is
                        ' the marker, and the others replace it. Example: "A_;B_;C_" with the
                        ' template "A_Std" gives {"A_Std", "B_Std", "C_Std"}. For "template|name"
                        ' items only the part after the last "|" changes. String.Replace is
                        ' ordinal and replaces every occurrence.
                        If Not String.IsNullOrEmpty(mySettings.INI_CreateMultiFilesStartsWith) Then
                            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                                Splasher.Status(2) = "Erzeuge MultiFilesStart..."
                            Else
                                Splasher.Status(2) = "Create MultiFilesStart..."
                            End If

                            myValuesArray = mySettings.INI_CreateMultiFilesStartsWith.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                            If myFileNameWithoutExtender.StartsWith(myValuesArray(0), StringComparison.InvariantCultureIgnoreCase) Then
                                If ThreeSignatures.Count = 0 Then
                                    ThreeSignatures.Add(myFileNameWithoutExtender)
                                End If
                                Dim NextList As New List(Of String)
                                For Each itemName As String In ThreeSignatures
                                    For Each subItem As String In myValuesArray
                                        If subItem <> myValuesArray(0) Then
                                            ' In special-list mode without INI_MFSCreate, a
                                            ' variant is kept only if some entry of
                                            ' myUserFilesArray contains it, compared
                                            ' case-insensitively.
                                            If CreateMultiFilesSpecialList.Count > 0 And mySettings.INI_MFSCreate = False Then
                                                Dim sTempNewName = String.Empty
                                                Dim i As Integer = itemName.LastIndexOf("|")
                                                If i > -1 Then
                                                    Dim filename As String = itemName.Substring(0, i)
                                                    Dim oldName As String = itemName.Substring(i + 1)
                                                    oldName = oldName.Replace(myValuesArray(0), subItem)
                                                    sTempNewName = filename & "|" & oldName
                                                Else
                                                    sTempNewName = itemName.Replace(myValuesArray(0), subItem)
                                                End If

                                                'Testen ob der User ein solches Template hat
                                                Dim bFoundinUser As Boolean = False
                                                For i = 0 To myUserFilesArray.Length - 1
                                                    If myUserFilesArray(i).ToLower.IndexOf(sTempNewName.ToLower()) > -1 Then
                                                        bFoundinUser = True
                                                        Exit For
                                                    End If
                                                Next

                                                If bFoundinUser = True Then
                                                    If Not NextList.Contains(sTempNewName) Then
                                                        NextList.Add(sTempNewName)
                                                    End If
                                                End If
                                            Else
                                                Dim sTempNewName = String.Empty
                                                Dim i As Integer = itemName.LastIndexOf("|")
                                                If i > -1 Then
                                                    Dim filename As String = itemName.Substring(0, i)
                                                    Dim oldName As String = itemName.Substring(i + 1)
                                                    oldName = oldName.Replace(myValuesArray(0), subItem)
                                                    sTempNewName = filename & "|" & oldName
                                                Else
                                                    sTempNewName = itemName.Replace(myValuesArray(0), subItem)
                                                End If
                                                If Not NextList.Contains(sTempNewName) Then
                                                    NextList.Add(sTempNewName)
                                                End If
                                            End If
                                        End If
                                    Next
                                Next
                                ThreeSignatures.AddRange(NextList)
                            End If
                        End If

                        ' This stage does the same for a marker found anywhere in the name,
                        ' detected case-insensitively. In the user-filter branch the whole item is
                        ' replaced, including any "|" part. Each stage also expands the names
                        ' produced by the stages before it.
                        If Not String.IsNullOrEmpty(mySettings.INI_CreateMultiFilesContains) Then
                            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                                Splasher.Status(2) = "Erzeuge MultiFilesContains..."
                            Else
                                Splasher.Status(2) = "Create MultiFilesContains..."
                            End If

                            myValuesArray = mySettings.INI_CreateMultiFilesContains.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)

                            'Bestandteil des Dateinamens erkennen..
                            If myFileNameWithoutExtender.ToLower.Contains(myValuesArray(0).ToLower) Then
                                If ThreeSignatures.Count = 0 Then
                                    ThreeSignatures.Add(myFileNameWithoutExtender)
                                End If
                                Dim NextList As New List(Of String)
                                For Each itemName As String In ThreeSignatures
                                    For Each subItem As String In myValuesArray
                                        If subItem <> myValuesArray(0) Then
                                            If CreateMultiFilesSpecialList.Count > 0 And mySettings.INI_MFCCreate = False Then
                                                Dim sTempNewName = itemName.Replace(myValuesArray(0), subItem)
                                                Dim bFoundinUser As Boolean = False
                                                For i = 0 To myUserFilesArray.Length - 1
                                                    If myUserFilesArray(i).ToLower.IndexOf(sTempNewName.ToLower()) > -1 Then
                                                        bFoundinUser = True
                                                        Exit For
                                                    End If
                                                Next

                                                If Not NextList.Contains(sTempNewName) Then
                                                    If bFoundinUser = True Then
                                                        NextList.Add(itemName.Replace(myValuesArray(0), subItem))
                                                    End If
                                                End If
                                            Else
                                                Dim sTempNewName = String.Empty
                                                Dim i As Integer = itemName.LastIndexOf("|")
                                                If i > -1 Then
                                                    Dim filename As String = itemName.Substring(0, i)
                                                    Dim oldName As String = itemName.Substring(i + 1)
                                                    oldName = oldName.Replace(myValuesArray(0), subItem)
                                                    sTempNewName = filename & "|" & oldName
                                                Else
                                                    sTempNewName = itemName.Replace(myValuesArray(0), subItem)
                                                End If
                                                If Not NextList.Contains(sTempNewName) Then
                                                    NextList.Add(sTempNewName)
                                                End If
                                            End If
                                        End If
                                    Next
                                Next
                                ThreeSignatures.AddRange(NextList)
                            End If
                        End If

                        ' This stage does the same for a marker at the end of the name. Example:
                        ' "_DE;_EN" with "Std_DE" adds "Std_EN".
                        If Not String.IsNullOrEmpty(mySettings.INI_CreateFilesInMultipleLanguage) Then
                            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                                Splasher.Status(2) = "Erzeuge MultiFilesMultiple..."
                            Else
                                Splasher.Status(2) = "Create MultiFilesMultiple..."
                            End If

                            myValuesArray = mySettings.INI_CreateFilesInMultipleLanguage.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                            If myFileNameWithoutExtender.EndsWith(myValuesArray(0), StringComparison.InvariantCultureIgnoreCase) Then
                                If ThreeSignatures.Count = 0 Then
                                    ThreeSignatures.Add(myFileNameWithoutExtender)
                                End If
                                Dim NextList As New List(Of String)
                                For Each itemName As String In ThreeSignatures
                                    For Each subItem As String In myValuesArray
                                        If subItem <> myValuesArray(0) Then
                                            If CreateMultiFilesSpecialList.Count > 0 And mySettings.INI_MFECreate = False Then
                                                Dim sTempNewName = itemName.Replace(myValuesArray(0), subItem)
                                                Dim bFoundinUser As Boolean = False
                                                For i = 0 To myUserFilesArray.Length - 1
                                                    If myUserFilesArray(i).ToLower.IndexOf(sTempNewName.ToLower()) > -1 Then
                                                        bFoundinUser = True
                                                        Exit For
                                                    End If
                                                Next

                                                If Not NextList.Contains(sTempNewName) Then
                                                    If bFoundinUser = True Then
                                                        NextList.Add(itemName.Replace(myValuesArray(0), subItem))
                                                    End If
                                                End If
                                            Else
                                                Dim sTempNewName = String.Empty
                                                Dim i As Integer = itemName.LastIndexOf("|")
                                                If i > -1 Then
                                                    Dim filename As String = itemName.Substring(0, i)
                                                    Dim oldName As String = itemName.Substring(i + 1)
                                                    oldName = oldName.Replace(myValuesArray(0), subItem)
                                                    sTempNewName = filename & "|" & oldName
                                                Else
                                                    sTempNewName = itemName.Replace(myValuesArray(0), subItem)
                                                End If
                                                If Not NextList.Contains(sTempNewName) Then
                                                    NextList.Add(sTempNewName)
                                                End If
                                            End If
                                        End If
                                    Next
                                Next
                                ThreeSignatures.AddRange(NextList)
                            End If
                        End If

                        ' Files whose names start with "__", such as the intern and QR templates,
                        ' are never deployed as signatures here.
                        If Not myFiles(iFile).Name.StartsWith("__") Then
                            ' With group-limited deployment, a template is deployed only if
                            ' myUserFilesArray names it, compared case-insensitively. In
                            ' special-list mode the entry must start with "template|"; otherwise
                            ' the part before "|", or the whole entry, must match. A missing array
                            ' counts as a configuration error and ends the run with 1.
                            If mySettings.INI_OnlyIfInGroup Then

                                Dim bJust As Boolean = False
                                If myUserFilesArray Is Nothing Then
                                    WriteToEventLog("Wrong Configuration of Deploy Signatures Only if User in Group", EventLogEntryType.Error)
                                    mySettings.INI_OnlyIfInGroup = False
                                    mySettings.INI_JustDeploySignatures = False
                                    Splasher.Close()
                                    WriteOutLog()
                                    Return 1
                                End If
                                If CreateMultiFilesSpecialList.Count > 0 Then
                                    For i = 0 To myUserFilesArray.Length - 1
                                        Dim sTempName As String = myUserFilesArray(i)
                                        Dim i2 As Integer = sTempName.LastIndexOf("|")
                                        If i2 > -1 Then
                                            If sTempName.ToLower.StartsWith(myFileNameWithoutExtender.ToLower & "|") Then
                                                bJust = True
                                                Exit For
                                            End If
                                        Else
                                            If myFileNameWithoutExtender.ToLower = sTempName.ToLower Then
                                                bJust = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                Else
                                    For i = 0 To myUserFilesArray.Length - 1
                                        Dim sTempName As String = myUserFilesArray(i)
                                        Dim i2 As Integer = myUserFilesArray(i).LastIndexOf("|")
                                        If i2 > -1 Then
                                            Dim filename As String = myUserFilesArray(i).Substring(0, i2)
                                            Dim oldName As String = myUserFilesArray(i).Substring(i2 + 1)
                                            If myFileNameWithoutExtender.ToLower = filename.ToLower Then
                                                bJust = True
                                                Exit For
                                            End If
                                        Else
                                            If myFileNameWithoutExtender.ToLower = sTempName.ToLower Then
                                                bJust = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If

                                'Name der Signatur in Langsignature umwandeln damit auch alles für neue Mails und andere Hinweise gilt.
                                ' Auch die Ausnahme der LSS-HTML Datei!
                                If bJust = False Then
                                    ' Templates not assigned to the user are skipped in
                                    ' cloud-service mode. Otherwise the LSS template is still
                                    ' written and its output name is recorded for the OWA cleanup.
                                    ' The signature-picture template is also written, because the
                                    ' image is rendered from it.
                                    If CreateSignaturesInAzureAsService Then
                                        Continue For
                                    End If

                                    If myFileNameWithoutExtender.ToLower = mySettings.INI_LSSTemplate.ToLower Then
                                        If Not RenameTemplate = String.Empty Then RenameTemplate = clsReplacements.ReplaceTxTVariable(RenameTemplate, CurrentUser, mySettings)
                                        ' The recorded name is the lowercase LSS template name
                                        ' plus RenameTemplate, matching the output file written
                                        ' just below.
                                        Just_a_OWA_Signature = mySettings.INI_LSSTemplate.ToLower & RenameTemplate
                                        bJust = True
                                    ElseIf myFileNameWithoutExtender.ToLower = mySettings.INI_PicFromSig.ToLower Then
                                        bJust = True
                                    End If
                                End If

                                If bJust Then
                                    ' RenameTemplate is appended to every output name. Example:
                                    ' the template "Std" with "_abc" gives Std_abc.htm,
                                    ' Std_abc.txt and Std_abc.rtf.
                                    If Not RenameTemplate = String.Empty Then RenameTemplate = clsReplacements.ReplaceTxTVariable(RenameTemplate, CurrentUser, mySettings)
                                    If bSetNormalSignature = True Then
                                        EditFile(myFormat.htm, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".htm"), Path.Combine(PathForSave, myFileNameWithoutExtender & RenameTemplate & ".htm"), False)
                                        EditFile(myFormat.txt, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".txt"), Path.Combine(PathForSave, myFileNameWithoutExtender & RenameTemplate & ".txt"), False)
                                        If mySettings.INI_CreateRtfFromHtm = False Then
                                            EditFile(myFormat.rtf, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".rtf"), Path.Combine(PathForSave, myFileNameWithoutExtender & RenameTemplate & ".rtf"), False)
                                        End If
                                    End If

                                    ' Index 0 normally holds the template itself, which was
                                    ' already written above, so variants start at 1. In
                                    ' special-list mode every entry is a list name, so all of them
                                    ' are written. The part after "|" becomes the file name, while
                                    ' the content always comes from the current template.
                                    If ThreeSignatures.Count >= 1 Then
                                        Dim iStep As Integer = 1
                                        If CreateMultiFilesSpecialList.Count > 0 Then
                                            iStep = 0
                                        End If
                                        For i = iStep To ThreeSignatures.Count - 1
                                            Dim tempName As String = ThreeSignatures(i)
                                            Dim i2 As Integer = tempName.LastIndexOf("|")
                                            If i2 > -1 Then
                                                tempName = tempName.Substring(i2 + 1)
                                            End If

                                            EditFile(myFormat.htm, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".htm"), Path.Combine(PathForSave, tempName & RenameTemplate & ".htm"), False)
                                            EditFile(myFormat.txt, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".txt"), Path.Combine(PathForSave, tempName & RenameTemplate & ".txt"), False)
                                            If mySettings.INI_CreateRtfFromHtm = False Then
                                                EditFile(myFormat.rtf, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".rtf"), Path.Combine(PathForSave, tempName & RenameTemplate & ".rtf"), False)
                                            End If
                                        Next
                                    End If

                                End If
                            Else
                                ' Without group limits, every template is written under its own
                                ' name, followed by its variants from index 1, with the names used
                                ' as they stand.
                                If Not RenameTemplate = String.Empty Then RenameTemplate = clsReplacements.ReplaceTxTVariable(RenameTemplate, CurrentUser, mySettings)
                                EditFile(myFormat.htm, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".htm"), Path.Combine(PathForSave, myFileNameWithoutExtender & RenameTemplate & ".htm"), False)
                                EditFile(myFormat.txt, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".txt"), Path.Combine(PathForSave, myFileNameWithoutExtender & RenameTemplate & ".txt"), False)
                                If mySettings.INI_CreateRtfFromHtm = False Then
                                    EditFile(myFormat.rtf, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".rtf"), Path.Combine(PathForSave, myFileNameWithoutExtender & RenameTemplate & ".rtf"), False)
                                End If
                                If ThreeSignatures.Count >= 1 Then
                                    For i = 1 To ThreeSignatures.Count - 1
                                        EditFile(myFormat.htm, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".htm"), Path.Combine(PathForSave, ThreeSignatures(i) & RenameTemplate & ".htm"), False)
                                        EditFile(myFormat.txt, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".txt"), Path.Combine(PathForSave, ThreeSignatures(i) & RenameTemplate & ".txt"), False)
                                        If mySettings.INI_CreateRtfFromHtm = False Then
                                            EditFile(myFormat.rtf, Path.Combine(PathForOpen, myFileNameWithoutExtender & ".rtf"), Path.Combine(PathForSave, ThreeSignatures(i) & RenameTemplate & ".rtf"), False)
                                        End If
                                    Next
                                End If
                            End If
                        End If

                    Next

                    ' Pictures are copied once per output folder; a PathForSave that changes
                    ' between users forces another copy.
                    If Not LastPathForSave = PathForSave AndAlso PicturesAlreadyCopyed Then PicturesAlreadyCopyed = False

                    ' Grafik kopieren
                    If Not PicturesAlreadyCopyed Then
                        If mySettings.INI_Language.ToLower.StartsWith("de") Then
                            Splasher.Status(2) = "Kopiere Grafik(en)..."
                        Else
                            Splasher.Status(2) = "Copy picture(s)..."
                        End If

                        If DebugMode Then WriteToEventLog("Copy pictures", EventLogEntryType.Information)
                        ' Kopieren aller Graphiken, auch wo es post und href steht!
                        CopyPictureFiles("*.gif") ' ab hier mit variable Pfade
                        CopyPictureFiles("*.jpg")
                        CopyPictureFiles("*.png")
                        CopyPictureFiles("*.emf")

                        ' The flag is set only after all four picture types were copied. An
                        ' exception while copying leaves it false, so the next entry tries again.
                        PicturesAlreadyCopyed = True
                    Else
                        If DebugMode Then WriteToEventLog("Pictures already copyed", EventLogEntryType.Information)
                    End If

                    ' A signature can be turned into a PNG. The filled .htm is rendered at 2000 by
                    ' 2000 pixels and cropped to the configured rectangle; a crop error keeps the
                    ' full bitmap. The result is saved as Images\ifs_<account>.png with the
                    ' configured quality, and the signature's .htm, .rtf and .txt copies are then
                    ' deleted so it is not deployed as a signature.
                    If Not String.IsNullOrEmpty(mySettings.INI_PicFromSig) Then
                        If DebugMode Then WriteToEventLog("Create Image from Signature..." & mySettings.INI_PicFromSig, EventLogEntryType.Information)
                        Try
                            Dim strMyHTML2Image As New HtmlToBitmapConverter()
                            Dim myImageSize As New Size
                            myImageSize.Width = 2000
                            myImageSize.Height = 2000
                            Dim fileFrom As String = Path.Combine(PathForSave, mySettings.INI_PicFromSig & ".htm")
                            If System.IO.File.Exists(fileFrom) Then
                                Dim myInputFile As String = "file://" + fileFrom.Replace("\", "/")
                                Dim myBitmap As System.Drawing.Bitmap = strMyHTML2Image.Render(New Uri(myInputFile), myImageSize)

                                Try
                                    myBitmap = CropBitmap(myBitmap, mySettings.INI_PicxLeft, mySettings.INI_PicxTop, mySettings.INI_PicxWidth, mySettings.INI_PicxHeight)
                                Catch ex As Exception
                                    If DebugMode Then WriteToEventLog("ERROR in CropBitmap: " & ex.ToString, EventLogEntryType.Error)
                                End Try

                                Dim newDirectoryForImage As String = Path.Combine(PathForSave, "Images")
                                If Not Directory.Exists(newDirectoryForImage) Then Directory.CreateDirectory(newDirectoryForImage)

                                ' Create an Encoder object based on the GUID 
                                ' for the Quality parameter category. 
                                Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality

                                ' Create an EncoderParameters object.  
                                ' An EncoderParameters object has an array of EncoderParameter 
                                ' objects. In this case, there is only one 
                                ' EncoderParameter object in the array.
                                Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)

                                Dim myImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo = GetEncoder(Imaging.ImageFormat.Png)
                                Dim myEncoderParameter As New System.Drawing.Imaging.EncoderParameter(myEncoder, mySettings.INI_PicxQuality)
                                myEncoderParameters.Param(0) = myEncoderParameter

                                myBitmap.Save(Path.Combine(newDirectoryForImage, "ifs_" & CurrentUser.sAMAccountName & ".png"), myImageCodecInfo, myEncoderParameters)

                                Try
                                    File.Delete(fileFrom)
                                Catch ex As Exception
                                    If DebugMode Then WriteToEventLog("ERROR in SignatureToImage Delete HTM: " & ex.ToString, EventLogEntryType.Error)
                                End Try

                                Try
                                    fileFrom = Path.Combine(PathForSave, mySettings.INI_PicFromSig & ".rtf")
                                    If System.IO.File.Exists(fileFrom) Then
                                        Try
                                            Dim myFInfo As New IO.FileInfo(fileFrom)
                                            If myFInfo.IsReadOnly Then
                                                If DebugMode Then WriteToEventLog("Set FileAttributes to normal for: " & fileFrom, EventLogEntryType.Information)
                                                ' The read-only attribute is cleared first because
                                                ' File.Delete throws on read-only files.
                                                File.SetAttributes(fileFrom, IO.FileAttributes.Normal)
                                            Else
                                                If DebugMode Then WriteToEventLog("FileAttributes is not ReadOnly for: " & fileFrom, EventLogEntryType.Information)
                                            End If
                                        Catch ex As Exception
                                            If DebugMode Then WriteToEventLog("Set FileAttributes Ex: " & fileFrom & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                                        End Try
                                        File.Delete(fileFrom)
                                    End If
                                Catch ex As Exception
                                    If DebugMode Then WriteToEventLog("ERROR in SignatureToImage Delete RTF: " & ex.ToString, EventLogEntryType.Error)
                                End Try

                                Try
                                    fileFrom = Path.Combine(PathForSave, mySettings.INI_PicFromSig & ".txt")
                                    If System.IO.File.Exists(fileFrom) Then
                                        Try
                                            Dim myFInfo As New IO.FileInfo(fileFrom)
                                            If myFInfo.IsReadOnly Then
                                                If DebugMode Then WriteToEventLog("Set FileAttributes to normal for: " & fileFrom, EventLogEntryType.Information)
                                                File.SetAttributes(fileFrom, IO.FileAttributes.Normal)
                                            Else
                                                If DebugMode Then WriteToEventLog("FileAttributes is not ReadOnly for: " & fileFrom, EventLogEntryType.Information)
                                            End If
                                        Catch ex As Exception
                                            If DebugMode Then WriteToEventLog("Set FileAttributes Ex: " & fileFrom & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                                        End Try
                                        File.Delete(fileFrom)
                                    End If
                                Catch ex As Exception
                                    If DebugMode Then WriteToEventLog("ERROR in SignatureToImage Delete TXT: " & ex.ToString, EventLogEntryType.Error)
                                End Try
                            Else
                                WriteToEventLog("File SignatureToImage not exist: " & fileFrom, EventLogEntryType.Error)
                            End If


                        Catch ex As Exception
                            If DebugMode Then WriteToEventLog("ERROR in SignatureToImage: " & ex.ToString, EventLogEntryType.Error)
                        End Try
                    End If

                    ' Preview ends the run after the first entry. Subfolders are copied, intern
                    ' files removed, the result simulated and RTF built if configured, and the run
                    ' then exits with 0.
                    If PreviewMode = True Then
                        Get_AND_Copy_SubFolders(PathForOpen, PathForSave)
                        DeleteInternFiles()
                        SimulateWithoutOutlook(True)
                        If mySettings.INI_CreateRtfFromHtm Then StartConvertHTMtoRTF(PathForSave, "*.htm")

                        ' Demo versions show a German notice in preview, whatever the configured
                        ' language.
                        If Demoversion Then MessageBox.Show("Demo-Version! Es werden nicht alle Variablen ausgefüllt!" & Environment.NewLine & "Beachten Sie dies bei der Vorschau!", "Hinweis", MessageBoxButtons.OK)

                        WriteToEventLog("Regular Exit in Preview-Mode", EventLogEntryType.Information)
                        Splasher.Close()
                        WriteOutLog()
                        Return 0
                    End If

                    If DebugMode Then WriteToEventLog("Begin WriteToRegistry", EventLogEntryType.Information)

                    'Prüfen ob DEBUG oder NORMALMODE und ob ein Termnial-Server angegeben ist?
                    ' Wenn ja ob der user damit kommuniert (TSCONTEXT)
                    ' wenn ja Pfad ändern:
                    ' objectSID zusammensetzen!

                    Dim bIgnoreReadWhileMultiFiles As Boolean = False

                    If iaktUser = myUserList.Count - 1 Then
                        bIgnoreReadWhileMultiFiles = True
                    End If

                    If bIgnoreReadWhileMultiFiles = False Then
                        For i As Integer = mySettings.INI_3_DefAccountData.Count - 1 To 0 Step -1
                            If mySettings.INI_3_DefAccountData(i).ToLower.Contains("---DetectAutomatic---".ToLower) Then
                                bIgnoreReadWhileMultiFiles = True
                                Exit For
                            End If
                        Next
                    End If

                    If OnlyOWASet = True Then bIgnoreReadWhileMultiFiles = False
                    If OnlyCloudSet = True Then bIgnoreReadWhileMultiFiles = False
                    If OnlyKerioSet = True Then bIgnoreReadWhileMultiFiles = False

                    ' From here on the flag is True for every entry. Only cloud-service mode turns
                    ' it off below, which sends that mode to the simulation branch.
                    bIgnoreReadWhileMultiFiles = True

                    If mySettings.INI_Language.ToLower.StartsWith("de") Then
                        Splasher.Status(2) = "Kalkulieren und Werte setzen..."
                    Else
                        Splasher.Status(2) = "Calculate and set values..."
                    End If

                    If CreateSignaturesInAzureAsService Then
                        bIgnoreReadWhileMultiFiles = False
                    End If

                    If bIgnoreReadWhileMultiFiles = True Then
                        ' Beginn der Vorgänge!
                        If Not String.IsNullOrEmpty(mySettings.INI_TerminalServer) Then
                            ' When the terminal server check succeeds, registry paths are prefixed
                            ' with the user's objectSid followed by a backslash.
                            Dim bTerminalServer As Boolean = CheckTerminalServer()
                            If DebugMode = True Then WriteToEventLog("Checking Terminalserver Result: " & bTerminalServer.ToString, EventLogEntryType.Information)
                            If bTerminalServer = True Then
                                OtherRegistryPath = CurrentUser.objectSid & "\"
                                If DebugMode = True Then WriteToEventLog("OtherRegistryPath: " & OtherRegistryPath, EventLogEntryType.Information)

                            End If
                        End If
                        ' Both branches make the same calls and pass INI_JustDeploySignatures on.
                        ' Outlookversions is never Nothing afterwards, and the Office steps run
                        ' from the newest version to the oldest.
                        If mySettings.INI_JustDeploySignatures = False Then
                            Outlookversions = PreCheckVersion()
                            If Outlookversions Is Nothing Then Outlookversions = New List(Of Integer)

                            LetsDoOffice2K16(mySettings.INI_JustDeploySignatures)
                            LetsDoOffice2K13(mySettings.INI_JustDeploySignatures)
                            LetsDoOffice2K10(mySettings.INI_JustDeploySignatures)
                            LetsDoOffice2K7(mySettings.INI_JustDeploySignatures)
                            LetsDoOffice2K3(mySettings.INI_JustDeploySignatures)
                        Else
                            Outlookversions = PreCheckVersion()
                            If Outlookversions Is Nothing Then Outlookversions = New List(Of Integer)

                            LetsDoOffice2K16(mySettings.INI_JustDeploySignatures)
                            LetsDoOffice2K13(mySettings.INI_JustDeploySignatures)
                            LetsDoOffice2K10(mySettings.INI_JustDeploySignatures)
                            LetsDoOffice2K7(mySettings.INI_JustDeploySignatures)
                            LetsDoOffice2K3(mySettings.INI_JustDeploySignatures)
                        End If
                        ' wenn Überhang, überspringen und zurück - und next User!
                        If String.IsNullOrEmpty(last_NEW_Signature) Then
                            If DebugMode = True AndAlso Not CreateSignaturesInAzureAsService Then WriteToEventLog("Simulate, while last_NEW_Signature is empty", EventLogEntryType.Information)
                            Dim sbRet As Boolean = SimulateWithoutOutlook(False)
                            If sbRet = False AndAlso DebugMode = True Then WriteToEventLog("Simulation not possible - Key not found", EventLogEntryType.Error)
                        End If
                    Else
                        ' Simulationsmodus für Outlook-Check-Versionen bei Multisignaturen
                        Dim sbRet As Boolean = SimulateWithoutOutlook(False)
                        If sbRet = False AndAlso DebugMode = True Then WriteToEventLog("Simulation not possible - Key not found", EventLogEntryType.Error)
                    End If

                    ' Loeschen aller Intern-Dateien
                    DeleteInternFiles()
                Catch ex As Exception
                    ' An error in this user's main work is logged, and the remaining steps for the
                    ' user still run.
                    WriteToEventLog("ERROR: Main A: " & ex.ToString, EventLogEntryType.Error)
                End Try

                If SetGMail = True Then
                    If CIGMail() = False AndAlso DebugMode Then WriteToEventLog("ERROR in GMail Function", EventLogEntryType.Error)
                End If

                If SetCloud = True Then
                    ' SetCloud only logs a message; this step performs no cloud work.
                    WriteToEventLog("Exit SetCloud, while is not longer Supported by Microsoft. Use CI-Cloud Portal.", EventLogEntryType.Error)
                End If

                If OnlyKerioSet = True Then
                    If SetSignatureforKerio(last_NEW_Signature) Then
                        If DebugMode Then WriteToEventLog("CI-Kerio OK", EventLogEntryType.Information)
                    Else
                        WriteToEventLog("CI-Kerio any Error except, see previous log", EventLogEntryType.Information)
                    End If
                End If

                ' A False result counts as success here, and True as an error.
                If Not CopyAndParseFiles() Then
                    If DebugMode Then WriteToEventLog("CopyAndParseFiles OK", EventLogEntryType.Information)
                Else
                    WriteToEventLog("CopyAndParseFiles any Error except, see previous log", EventLogEntryType.Information)
                End If

                'Intern Commands
                If SetOWA = True Then
                    Dim bExit As Boolean = False
                    If mySettings.INI_Language.ToLower.StartsWith("de") Then
                        Splasher.Status(2) = "Outlook Web App Werte setzen..."
                    Else
                        Splasher.Status(2) = "Set Outlook Web App values..."
                    End If

                    ' OWA values are written only for members of INI_OWAJustForGroup when that
                    ' setting is present.
                    If Not String.IsNullOrEmpty(mySettings.INI_OWAJustForGroup) Then
                        Dim bRet As Boolean = clsReplacements.FoundUserInGroup(mySettings.INI_OWAJustForGroup, CurrentUser, mySettings)
                        If bRet = False Then
                            bExit = True
                            WriteToEventLog("Exit OWA Set, while User not in Group: " & mySettings.INI_OWAJustForGroup, EventLogEntryType.Information)
                        End If
                    End If

                    If bExit = False Then
                        If DebugMode Then WriteToEventLog("CylaVikEx start for Echange Version: " & mySettings.INI_ExchangeServerVersion, EventLogEntryType.Information)
                        ' Under Option Compare Text the version string is matched
                        ' case-insensitively. Any other version skips OWA entirely.
                        Select Case mySettings.INI_ExchangeServerVersion
                            Case "2010", "2011", "2013", "2016"
                                ' login
                                WriteToEventLog("CylaVikE2Kx start: " & mySettings.INI_ExchangeServerVersion, EventLogEntryType.Information)
                                If loginOWA2010() Then

                                    If writeOWA2010() = True AndAlso DebugMode Then
                                        WriteToEventLog("WriteOWA2kx TRUE", EventLogEntryType.Information)
                                    End If

                                    If mySettings.INI_4_UpdateOoF Then
                                        ' OOF aktualisieren
                                        Try
                                            Dim bLoginOK As Boolean = True
                                            ' The local InitMe holds the replaced account name and
                                            ' hides the InitMe method within this block. The web
                                            ' service session is module-level and built only once;
                                            ' a failed InitSession2010 resets it to Nothing so the
                                            ' next user tries again.
                                            Dim InitMe As String = clsReplacements.ReplaceTxTVariable(mySettings.INI_UserExchangeAccount, CurrentUser, mySettings)
                                            If cWS Is Nothing Then
                                                Dim myPasscode As String = PassWordEnCrypt(mySettings.INI_ExchangeServerPass)
                                                cWS = New clsWebService(mySettings.INI_ExchangeServerUser, myPasscode, mySettings.INI_ExchangeServerDomain, False)
                                                If Not cWS Is Nothing Then
                                                    bLoginOK = cWS.InitSession2010(mySettings.INI_Protocol, mySettings.INI_ExchangeServer, InitMe)
                                                    If Not bLoginOK Then cWS = Nothing
                                                End If
                                            End If
                                            If Not cWS Is Nothing Then
                                                If bLoginOK = True Then
                                                    cWS.WriteOOF(InitMe)
                                                End If
                                            End If
                                        Catch ex As Exception
                                            WriteToEventLog("Error in UpdateOOF: " & ex.Message, EventLogEntryType.Error)
                                        End Try
                                    End If
                                Else
                                    If DebugMode Then WriteToEventLog("E2kx Login Failed", EventLogEntryType.Error)
                                End If

                                If DebugMode Then WriteToEventLog("CylaVikEx2kx leave...", EventLogEntryType.Information)
                        End Select
                    End If
                End If

                ' Manuelle OWA - Sig löschen
                If mySettings.INI_LSSTemplateForOwaOnly = True Then
                    DeleteOWAOnlyFile(useFixedOWASignature)
                Else
                    If Not String.IsNullOrEmpty(Just_a_OWA_Signature) Then
                        DeleteOWAOnlyFile(Just_a_OWA_Signature)
                    End If
                End If

                ' Creating contacts needs the info file, so the info file is forced on.
                If SetContact = True Then
                    CreateMacInfoFile = True
                End If

                ' Temp löschen der ganzen restlichen htm Files und auch deren rtf 
                ' und txt ebenso löschen
                If CreateSignaturesInAzureAsService Then
                    ' In cloud-service mode, every .htm that IsTemplate does not recognize is
                    ' removed together with its .txt and .rtf. Each delete may fail on its own
                    ' without stopping the rest.
                    Dim sFIles As System.IO.FileInfo() = GetFileNamesList(PathForSave, "*.htm")
                    For sFileCount As Integer = 0 To sFIles.Length - 1
                        ' The extension is stripped from the file name so that IsTemplate and the
                        ' sibling .txt and .rtf names use the bare name.
                        Dim sTempName As String = sFIles(sFileCount).Name.Substring(0, sFIles(sFileCount).Name.Length - sFIles(sFileCount).Extension.Length)
                        If IsTemplate(sTempName) = False Then
                            Try
                                File.Delete(sFIles(sFileCount).FullName)
                            Catch ex As Exception

                            End Try
                            Dim strTemp As String = Path.Combine(sFIles(sFileCount).Directory.FullName, sTempName & ".txt")
                            Try
                                File.Delete(strTemp)
                            Catch ex As Exception

                            End Try
                            strTemp = Path.Combine(sFIles(sFileCount).Directory.FullName, sTempName & ".rtf")
                            Try
                                File.Delete(strTemp)
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                End If

                ' Info files are written once, after the last entry, as <account>.xml and
                ' <account>.json. When the mail address differs from the account, they are also
                ' written as <mail>.xml and <mail>.json. They carry the saved delete setting
                ' rather than the cloud-service override.
                If CreateMacInfoFile = True AndAlso iaktUser = myUserList.Count - 1 Then
                    If mySettings.INI_Language.ToLower.StartsWith("de") Then
                        Splasher.Status(2) = "Erzeuge XML-InfoFile..."
                    Else
                        Splasher.Status(2) = "Create XML-InfoFile..."
                    End If

                    ' die letze aktive Signatur
                    If String.IsNullOrEmpty(last_NEW_Signature) Then
                        If DebugMode = True AndAlso Not CreateSignaturesInAzureAsService Then WriteToEventLog("Simulate, while last_NEW_Signature is empty", EventLogEntryType.Error)
                        ' This is the same simulation as after the Office steps, and it is needed
                        ' when those steps did not set a signature for this entry.
                        Dim sbRet As Boolean = SimulateWithoutOutlook(False)
                        If sbRet = False Then
                            If DebugMode Then WriteToEventLog("Simulation not possible - Key not found", EventLogEntryType.Error)
                        End If
                    End If

                    MacInfoFile = System.IO.Path.Combine(PathForSave, CurrentUser.sAMAccountName & ".xml")
                    If System.IO.File.Exists(MacInfoFile) Then System.IO.File.Delete(MacInfoFile)
                    JsonInfoFile = System.IO.Path.Combine(PathForSave, CurrentUser.sAMAccountName & ".json")
                    If System.IO.File.Exists(MacInfoFile) Then System.IO.File.Delete(MacInfoFile)

                    MacXMLWriter(MacInfoFile, JsonInfoFile, "HTM", last_NEW_Signature, last_FR_Signature, Not CreateSignaturesInAzureAsService, bDeleteOtherSignaturesBackUp, mySettings.INI_JustDeploySignatures, CurrentUser.Mail)

                    If Not CurrentUser.sAMAccountName.ToLower = CurrentUser.Mail.ToLower Then
                        MacInfoFile = System.IO.Path.Combine(PathForSave, CurrentUser.Mail & ".xml")
                        If System.IO.File.Exists(MacInfoFile) Then System.IO.File.Delete(MacInfoFile)
                        JsonInfoFile = System.IO.Path.Combine(PathForSave, CurrentUser.Mail & ".json")
                        If System.IO.File.Exists(MacInfoFile) Then System.IO.File.Delete(MacInfoFile)

                        MacXMLWriter(MacInfoFile, JsonInfoFile, "HTM", last_NEW_Signature, last_FR_Signature, Not CreateSignaturesInAzureAsService, bDeleteOtherSignaturesBackUp, mySettings.INI_JustDeploySignatures, CurrentUser.Mail)
                    End If
                End If

                ' When both switches are set, contacts are deleted before they are created.
                If SetOWA = True AndAlso DelContact = True Then
                    ContactCreate.DeleteContactHandler()
                End If

                If SetOWA = True AndAlso SetContact = True Then
                    ContactCreate.SetContactHandler()
                End If

                ' --- HTML2RTF
                If mySettings.INI_CreateRtfFromHtm = True AndAlso Not CreateSignaturesInAzureAsService Then
                    Dim bRunRtf As Boolean = False
                    If bGroupMod = True Then
                        bRunRtf = True
                    Else
                        If iaktUser = myUserList.Count - 1 Then
                            bRunRtf = True
                        End If
                    End If
                    If bRunRtf AndAlso Not CreateSignaturesInAzureAsService Then
                        StartConvertHTMtoRTF(PathForSave, "*.htm")
                    End If
                End If

                ' The image handling for Outlook 2016 runs when that version is found and the
                ' setting is on, or when it is forced.
                If mySettings.INI_HandleImages2016 = True AndAlso OfficeAppInstalled16(MSOfficeComponent.MSOutlook) Then
                    WriteToEventLog("CylaVik Check if this is a Office 2016 for IMAGE Problem", EventLogEntryType.Information)
                    HTML2016Code(PathForSave, "*.htm")
                Else
                    If Force2016Image Then
                        WriteToEventLog("CylaVik Force2016Image", EventLogEntryType.Information)
                        HTML2016Code(PathForSave, "*.htm")
                    End If
                End If

                ' The path is remembered so the next entry can tell whether pictures must be
                ' copied again.
                LastPathForSave = PathForSave

            Next

            ' After all entries, errors in ErrArray show a check mark on the splash for a moment.
            ' The exit code is their count, or 0 when there are none.
            If ErrArray Is Nothing Then
                WriteToEventLog("CylaVik end Main... 0", EventLogEntryType.Information)
            Else
                WriteToEventLog("CylaVik end Main... " & ErrArray.Length, EventLogEntryType.Information)
                If Splasher.MySplashForm IsNot Nothing Then
                    Splasher.MySplashForm.PicCheckMark.Visible = True
                    Application.DoEvents()
                    Threading.Thread.Sleep(100)
                End If
            End If

            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(2) = "Statistik erzeugen..."
            Else
                Splasher.Status(2) = "Prepare statistic..."
            End If
            Splasher.Hide()

            ' The report is sent with "OK" once all entries are done, before the splash is closed
            ' and the log is written.
            EndWithSendEMailReport("OK")
            ' Den Spalscreen auf alle Fälle close
            Try
                ' Closing the splash has its own Try, so a splash error cannot stop WriteOutLog
                ' from running.
                Splasher.Close()
            Catch ex As Exception
                WriteToEventLog("CylaVik ERROR in MAIN frmInfo Close..." & ex.ToString, EventLogEntryType.Error)
            End Try
            WriteOutLog()

            ' The log viewer is modal and opens only after the log has been written.
            If ShowOnScreenDebug Then
                Try
                    Dim myval As New frmLogLoad()
                    myval.ShowDialog()
                Catch ex As Exception
                    If DebugMode Then WriteToEventLog("ERROR fLogLoad Ex: " & ex.ToString, EventLogEntryType.Error)
                End Try
            End If

            If ErrArray Is Nothing Then
                Return 0
            Else
                Return ErrArray.Length
            End If

        Catch ex As Exception
            ' The full exception text is logged, and WriteOutLog still runs, so the log file holds
            ' everything up to the failure.
            WriteToEventLog("CylaVik ERROR in MAIN..." & ex.ToString, EventLogEntryType.Error)
            WriteOutLog()
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Both paths are resolved to absolute form, and the function checks that the target starts
    ''' with the base plus one separator, compared case-insensitively, so ".." parts and rooted
    ''' names that leave the folder fail. Example: base "C:\T" with "sub\a.png" gives
    ''' "C:\T\sub\a.png", which is true, while "..\x.htm" gives "C:\x.htm", which is false. The
    ''' added separator keeps "C:\T2\a" from matching. An empty base means the current folder, and
    ''' invalid path characters make GetFullPath throw, which returns false.
    ''' </summary>
    Private Function IsInsideFolder(ByVal baseFolder As String, ByVal relativeName As String) As Boolean
        Try
            Dim sBase As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim sTarget As String = Path.GetFullPath(Path.Combine(sBase, relativeName))
            Return sTarget.StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
