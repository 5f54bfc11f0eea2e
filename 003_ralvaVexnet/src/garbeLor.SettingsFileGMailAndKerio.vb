Option Compare Text

Imports System
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text.Encoding
Imports System.Text
Imports Newtonsoft.Json
Imports ralvaVex.net.FU
Imports System.Web
Imports System.Windows.Forms
Imports System.Xml
Imports System.Net.Mail
Imports Independentsoft
Imports Independentsoft.Exchange
Imports System.Security.Principal
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Diagnostics
Imports System.Security.Permissions
Imports Spire.Barcode

Partial Module garbeLor


    ''' <summary>
    ''' Entries in INI_EWSDefLocalToADAccount are read as "name;replacement" pairs split on ";". The
    ''' first entry whose first field equals sUser, ignoring case, supplies the result, lowercased.
    ''' For example, the entry "local1;AdUser1" with sUser "LOCAL1" returns "aduser1". With no
    ''' match, sUser comes back unchanged, with its original casing.
    ''' </summary>
    Private Function CheckIfLocalUserisAnotherinAD(sUser As String) As String
        For i As Integer = 0 To mySettings.INI_EWSDefLocalToADAccount.Count - 1
            ' Every entry scanned is logged, whether or not it matches.
            modEventLog.WriteToEventLog("CylaVik INI_EWSDefLocalToADAccount: " & mySettings.INI_EWSDefLocalToADAccount(i), EventLogEntryType.Information)
            Dim mySplittedLine() As String = mySettings.INI_EWSDefLocalToADAccount(i).Split(";")
            If sUser.ToLower = mySplittedLine(0).ToLower Then
                modEventLog.WriteToEventLog("CylaVik INI_EWSDefLocalToADAccount user match: " & sUser.ToLower & " = " & mySplittedLine(0).ToLower, EventLogEntryType.Information)
                sUser = mySplittedLine(1).ToLower
                ' The first match wins, so any later entries for the same user are ignored.
                Exit For
            End If
        Next
        Return sUser
    End Function

    ''' <summary>
    ''' Runs at most once, because SettingsFileAlreadyChecked is set at the end on every path: an
    ''' empty URL, a failed download and a success all set it. A successful download replaces
    ''' mySettings and overwrites IniFile. Every failure is logged and swallowed, and the previous
    ''' settings stay in place.
    ''' </summary>
    Private Sub CheckForNewSettingsFile(SUrl As String)
        If SettingsFileAlreadyChecked Then
            Exit Sub
        End If
        If Not String.IsNullOrEmpty(SUrl) Then
            Try
                If SUrl.ToLower.StartsWith("www.") Then
                    SUrl = "http://" + SUrl
                End If
                If Not (SUrl.ToLower.EndsWith(".xml")) Then
                    If Not (SUrl.EndsWith("/")) Then
                        SUrl = SUrl + "/"
                    End If
                    SUrl = SUrl + "CylaVik.xml"
                End If
                modEventLog.WriteToEventLog("Download settings from: " & SUrl)
                ' The download goes to a scratch file first. An old copy is deleted beforehand, so
                ' the File.Exists check below can only see a file from this download.
                Dim tmpIniFile As String = Path.Combine(PathForOpen, "cylavik-download.xml")
                Try
                    If File.Exists(tmpIniFile) Then
                        Kill(tmpIniFile)
                    End If
                    ' DownloadSettingsFile also parses the file into mySettings. It returns False
                    ' if either the download or that parse throws, and then IniFile is left
                    ' untouched.
                    If DownloadSettingsFile(SUrl, tmpIniFile) Then
                        ' The backup name is stamped to the minute, for example "backup_" plus
                        ' day, month, year, hour and minute plus "_cylavik.xml". A second run in
                        ' the same minute makes File.Copy throw on the existing name, and that
                        ' failure is swallowed.
                        Dim tmpFileLocalBackup As String = Path.Combine(PathForOpen, "backup_" & Format(Now, "ddMMyyyyHHmm") & "_cylavik.xml")
                        Try
                            'Backup
                            File.Copy(IniFile, tmpFileLocalBackup)
                        Catch ex As Exception
                        End Try
                        If File.Exists(tmpIniFile) Then
                            Try
                                ' The downloaded file is parsed once more before it overwrites
                                ' IniFile, so a file that does not parse never replaces the
                                ' installed one. The reload after the copy makes mySettings come
                                ' from the installed IniFile.
                                mySettings = clsCylaVikXML.XMLReaderCylaVik(tmpIniFile)
                                File.Copy(tmpIniFile, IniFile, True)
                                mySettings = clsCylaVikXML.XMLReaderCylaVik(IniFile)
                            Catch ex As Exception
                                modEventLog.WriteToEventLog("DownloadFile Ex1 - Load Exist Settings: " & ex.Message)
                                ' After a failed parse or copy, the existing IniFile is reloaded.
                                ' If that load also throws, the outer handler below logs it.
                                mySettings = clsCylaVikXML.XMLReaderCylaVik(IniFile)
                            End Try

                        End If
                    End If
                Catch ex As Exception
                    modEventLog.WriteToEventLog("ERROR Ex2: " & ex.Message)
                End Try

            Catch ex As Exception
                modEventLog.WriteToEventLog("ERROR ON READ SETTINGS FROM URL" & ex.Message, EventLogEntryType.Error)
            End Try
        End If

        ' Set on every path, so later calls return at once, even if this attempt did nothing.
        SettingsFileAlreadyChecked = True
    End Sub

    ''' <summary>
    ''' Uses the "anonymous" user with an empty password, no UI, a 10000 ms timeout and overwrite
    ''' enabled. A cancel would raise an exception. Besides downloading, it replaces mySettings with
    ''' the parsed file as a side effect. It returns True only when both the download and the parse
    ''' finish without an exception.
    ''' </summary>
    Public Function DownloadSettingsFile(sUrl As String, SaveAs As String) As Boolean
        Try
            My.Computer.Network.DownloadFile(sUrl, SaveAs, "anonymous", "", False, 10000, True, FileIO.UICancelOption.ThrowException)
            If File.Exists(SaveAs) Then
                mySettings = clsCylaVikXML.XMLReaderCylaVik(SaveAs)
            End If
            Return True
        Catch ex As Exception
            ' Only the first 60 characters of the exception message are logged, and the entry is
            ' written at Information level.
            modEventLog.WriteToEventLog(String.Format("ERROR {0} - Downlaod Template {1}", Left(ex.Message, 60) + "...", sUrl), EventLogEntryType.Information)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Publishes the current signature to a Google mailbox through the external CI-GSuite.exe. The
    ''' steps are: check group membership, locate the exe, resolve the mailbox address, load the
    ''' signature files from PathForSave, write a temporary .htm, run the exe, then delete the temp
    ''' file. It returns True both when the signature was handed over and when the user was skipped
    ''' by the group filter. It returns False on a missing exe, an empty mailbox or any exception.
    ''' </summary>
    Private Function CIGMail() As Boolean
        Try
            Splasher.Status(2) = "Set CylaVik CIGMail Signature..."
            Dim skip As Boolean = False
            ' The group filter only applies when INI_GMailJustForGroup is set. Users outside the
            ' group are skipped but still reach the exe check below.
            If Not String.IsNullOrEmpty(mySettings.INI_GMailJustForGroup) Then
                If Not (clsReplacements.FoundUserInGroup(mySettings.INI_GMailJustForGroup, CurrentUser, mySettings)) Then
                    skip = True
                    modEventLog.WriteToEventLog("Exit CylaVik CIGMail, while User not in Group: " & mySettings.INI_GMailJustForGroup, EventLogEntryType.Information)
                End If
            End If

            ' The exe name is fixed. INI_GMailSettingsExePath only replaces the folder, and the
            ' default folder is PathForOpen.
            Dim CIGMailapp As String = Path.Combine(PathForOpen, "CI-GSuite.exe")
            If Not String.IsNullOrEmpty(mySettings.INI_GMailSettingsExePath) Then
                CIGMailapp = Path.Combine(mySettings.INI_GMailSettingsExePath, "CI-GSuite.exe")
            End If

            ' This check runs before the skip flag is tested, so a missing exe returns False even
            ' for users the group filter skips.
            If Not File.Exists(CIGMailapp) Then
                modEventLog.WriteToEventLog("CI-GSuite NOT FOUND at: " & CIGMailapp, EventLogEntryType.Error)
                Return False
            End If

            If Not skip Then
                modEventLog.WriteToEventLog("CylaVik CIGMail start...", EventLogEntryType.Information)
                ' INI_GMailAccount is a template expanded for CurrentUser. If it expands to
                ' nothing, the "@@mail" placeholder is tried as a fallback.
                Dim Gmail As String = clsReplacements.ReplaceTxTVariable(mySettings.INI_GMailAccount, CurrentUser, mySettings)
                If String.IsNullOrEmpty(Gmail) Then
                    Gmail = clsReplacements.ReplaceTxTVariable("@@mail", CurrentUser, mySettings)
                End If

                If String.IsNullOrEmpty(Gmail) Then
                    modEventLog.WriteToEventLog("CylaVik CIGMail Exit: MAILBOX IS EMPTY", EventLogEntryType.Error)
                    Return False
                End If


                ' With INI_GMailDomain set, the local part is kept and the domain is swapped. For
                ' example, "name@old" with domain "new" or "@new" gives "name@new" either way. An
                ' address with no "@" keeps its whole text as the local part.
                If Not String.IsNullOrEmpty(mySettings.INI_GMailDomain) Then
                    Dim uSplit As Integer = Gmail.IndexOf("@")
                    If uSplit > -1 Then
                        Gmail = Gmail.Substring(0, uSplit)
                    End If
                    If mySettings.INI_GMailDomain.Contains("@") Then
                        Gmail = Gmail & mySettings.INI_GMailDomain
                    Else
                        Gmail = Gmail & "@" & mySettings.INI_GMailDomain
                    End If
                End If
                If DebugMode Then modEventLog.WriteToEventLog("CylaVik CIGMail Mailbox: " & Gmail, EventLogEntryType.Information)
                ' Here the OwaOptions object only holds the signature text. Only SignatureHtml is
                ' written out further down.
                Dim ewsOptions As New OwaOptions()

                Try
                    ' A non-empty useFixedOWASignature selects that signature name. Otherwise
                    ' last_NEW_Signature is used. The two branches are otherwise identical.
                    If useFixedOWASignature <> String.Empty Then
                        If DebugMode Then modEventLog.WriteToEventLog("CylaVik CIGMail FixedOWA: " & useFixedOWASignature, EventLogEntryType.Information)
                        ' In text mode the .txt signature becomes HTML by turning each
                        ' Environment.NewLine into "<br>". It is wrapped in the start and end tags
                        ' only when a start tag is configured.
                        If mySettings.INI_UseTxtforOWA Then
                            ewsOptions.SignatureHtml = modForEWS.OpenFile(Path.Combine(PathForSave, String.Concat(useFixedOWASignature, ".txt")))
                            ewsOptions.SignatureHtml = ewsOptions.SignatureHtml.Replace(Environment.NewLine, "<br>")
                            If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                                ewsOptions.SignatureHtml = String.Concat(mySettings.INI_UseTxtforOWAStartTag, ewsOptions.SignatureHtml, mySettings.INI_UseTxtforOWAEndTag)
                            End If
                        Else
                            ' In HTML mode the .htm file is loaded and its pictures are rewritten
                            ' by ReplacePictureInHTM.
                            ewsOptions.SignatureHtml = modForEWS.OpenFile(Path.Combine(PathForSave, String.Concat(useFixedOWASignature, ".htm")))
                            ewsOptions.SignatureHtml = ReplacePictureInHTM(ewsOptions.SignatureHtml)
                        End If
                        ewsOptions.SignatureText = modForEWS.OpenFile(Path.Combine(PathForSave, String.Concat(useFixedOWASignature, ".txt")))
                    Else
                        If DebugMode Then modEventLog.WriteToEventLog("CylaVik CIGMail last_NEW_Signature: " & last_NEW_Signature, EventLogEntryType.Information)
                        If mySettings.INI_UseTxtforOWA Then
                            ewsOptions.SignatureHtml = modForEWS.OpenFile(Path.Combine(PathForSave, String.Concat(last_NEW_Signature, ".txt")))
                            ewsOptions.SignatureHtml = ewsOptions.SignatureHtml.Replace(Environment.NewLine, "<br>")
                            If Not String.IsNullOrEmpty(mySettings.INI_UseTxtforOWAStartTag) Then
                                ewsOptions.SignatureHtml = String.Concat(mySettings.INI_UseTxtforOWAStartTag, ewsOptions.SignatureHtml, mySettings.INI_UseTxtforOWAEndTag)
                            End If
                        Else
                            ewsOptions.SignatureHtml = modForEWS.OpenFile(Path.Combine(PathForSave, String.Concat(last_NEW_Signature, ".htm")))
                            ewsOptions.SignatureHtml = ReplacePictureInHTM(ewsOptions.SignatureHtml)
                        End If
                        ewsOptions.SignatureText = modForEWS.OpenFile(Path.Combine(PathForSave, String.Concat(last_NEW_Signature, ".txt")))
                    End If
                    modEventLog.WriteToEventLog("CylaVik CIGMail SAVED", EventLogEntryType.Information)
                Catch ex As Exception
                    ' Any failure to read the signature files ends the call with False, before the
                    ' temp file or the process is touched.
                    modEventLog.WriteToEventLog("CylaVik CIGMail Exit Step 0: " & ex.Message.ToString, EventLogEntryType.Error)
                    Return False
                End Try

                Dim newCIGMailfile = "__gmailSig_" & Gmail & ".htm"

                Dim SWCIGMail As New StreamWriter(Path.Combine(PathForSave, newCIGMailfile), False, System.Text.Encoding.Unicode)

                SWCIGMail.Write(ewsOptions.SignatureHtml)
                SWCIGMail.Close()

                Dim CIGMailParam As String = "/auto"
                If DebugMode Then
                    CIGMailParam = CIGMailParam & " /debug"
                End If
                CIGMailParam = CIGMailParam & " /user:""" & Gmail & """"
                CIGMailParam = CIGMailParam & " /htmsignature:""" & Path.Combine(PathForSave, newCIGMailfile) & """"

                Dim procX As New System.Diagnostics.Process()
                ' Standard output is redirected and read to the end before WaitForExit. Reading
                ' first stops the child from blocking on a full output pipe. The text itself is
                ' discarded.
                procX.StartInfo = New System.Diagnostics.ProcessStartInfo() With {.FileName = CIGMailapp, .Arguments = CIGMailParam, .UseShellExecute = False, .RedirectStandardOutput = True, .CreateNoWindow = True}
                procX.Start()
                procX.StandardOutput.ReadToEnd()
                procX.WaitForExit()
                ' A non-zero exit code only hides the splash screen. The function still goes on
                ' and returns True.
                If procX.ExitCode.ToString <> "0" Then
                    Splasher.Hide()
                End If

                Try
                    ' The temp signature is removed after the run. A failed delete is ignored.
                    File.Delete(Path.Combine(PathForSave, newCIGMailfile))
                Catch ex As Exception

                End Try

                modEventLog.WriteToEventLog("CylaVik CIGMail leave...", EventLogEntryType.Information)
            End If
        Catch ex As Exception
            ' Any exception not handled above is logged and turns the result into False.
            modEventLog.WriteToEventLog(ex.Message, EventLogEntryType.Error)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes the named signature into the Kerio webmail settings.cfg for the account produced by
    ''' expanding KerioAccount. It creates the file from Keriotemplate when it is missing or lacks
    ''' the signature variable. After a file is created, the loop re-reads it from the top, and each
    ''' kind of creation is allowed once.
    ''' </summary>
    Private Function SetSignatureforKerio(SignatureName As String) As Boolean
        Dim tmpKerioAccount As String = clsReplacements.ReplaceTxTVariable(KerioAccount, CurrentUser, mySettings)
        If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio Account (" & KerioAccount & "): " & tmpKerioAccount, EventLogEntryType.Information)
        ' The account must contain exactly one "@". None, or more than one, returns False before
        ' any file is touched.
        Dim uSplit As Integer = tmpKerioAccount.IndexOf("@")
        If uSplit < 0 Then
            If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio Account is not a valid E-Mail Adress: " & tmpKerioAccount, EventLogEntryType.Error)
            Return False
        Else
            Dim myAccountSplit() As String = tmpKerioAccount.Split("@")
            If myAccountSplit.Length > 2 Then
                modEventLog.WriteToEventLog("CI-Kerio uSplit Lenght > 2: " & myAccountSplit.Length, EventLogEntryType.Error)
                Return False
            End If

            ' These counters limit the retries: each template copy below may happen once per call.
            ' A second attempt of the same kind returns False instead of looping forever.
            Dim TryCreateFileNew As Integer = 0
            Dim TryCreateFileWhileNodeNotExist As Integer = 0

            While True
                ' KerioPath is joined by plain concatenation, so it must end with a separator. For
                ' example, "name@dom" maps to KerioPath & "dom\name\settings.cfg", with the domain
                ' folder first.
                Dim CredPath As String = KerioPath & myAccountSplit(1) & "\" & myAccountSplit(0)
                Dim SettingsFile As String = Path.Combine(CredPath, "settings.cfg")
                If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio Settingsfile (" & KerioPath & "): " & SettingsFile, EventLogEntryType.Information)

                ' A missing settings.cfg is created by copying the template from PathForOpen.
                ' Continue While then restarts the pass so that the fresh file is read.
                If Not IO.File.Exists(SettingsFile) Then
                    If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio Settingsfile NOT Exist: " & SettingsFile, EventLogEntryType.Information)
                    If Not String.IsNullOrEmpty(Keriotemplate) Then

                        If IO.File.Exists(Path.Combine(PathForOpen, Keriotemplate)) Then
                            Try
                                If TryCreateFileNew >= 1 Then
                                    modEventLog.WriteToEventLog("CI-Kerio Settingsfile Exist: after 2nd try TryCreateFileNew = 1", EventLogEntryType.Error)
                                    Return False
                                End If
                                If Not (Directory.Exists(CredPath)) Then
                                    ' Ordner anlegen
                                    Try
                                        ' A failed CreateDirectory is only logged. The following
                                        ' File.Copy then throws, and that returns False.
                                        System.IO.Directory.CreateDirectory(CredPath)
                                        If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio Directory Create: " & CredPath, EventLogEntryType.Information)
                                    Catch ex As Exception
                                        modEventLog.WriteToEventLog("CI-Kerio Directory Create ex: " & ex.ToString, EventLogEntryType.Error)
                                    End Try

                                End If
                                Dim tmpSettingsFile As String = Path.Combine(PathForOpen, Keriotemplate)
                                ' The copy does not overwrite. The file is only copied here after
                                ' the check above found it missing.
                                IO.File.Copy(tmpSettingsFile, SettingsFile)
                                TryCreateFileNew = TryCreateFileNew + 1 ' after File Exist --> Create
                                Continue While ' go up
                            Catch ex As Exception
                                modEventLog.WriteToEventLog("CI-Kerio COPYFile 1 ex: " & ex.ToString, EventLogEntryType.Error)
                                Return False
                            End Try
                        Else
                            modEventLog.WriteToEventLog("CI-Kerio Templatefile NOT Exist: " & Path.Combine(PathForOpen, Keriotemplate), EventLogEntryType.Error)
                            Return False
                        End If
                    Else

                        modEventLog.WriteToEventLog("CI-Kerio Templatefile NOT defined and Settings.cfg not exist", EventLogEntryType.Error)
                        Return False
                    End If
                End If

                ' Placeholders in the whole settings file are expanded for CurrentUser and written
                ' back before parsing. This fills in freshly copied templates, and it also runs on
                ' every call for existing files.
                Dim settingtextfile As String = IO.File.ReadAllText(SettingsFile)
                settingtextfile = clsReplacements.ReplaceTxTVariable(settingtextfile, CurrentUser, mySettings)
                IO.File.WriteAllText(SettingsFile, settingtextfile)

                Try
                    If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 1", EventLogEntryType.Information)
                    Dim myXMLSettings As New XmlDocument
                    ' With no XmlResolver, external DTDs or entities in settings.cfg are not
                    ' fetched.
                    myXMLSettings.XmlResolver = Nothing
                    If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 2", EventLogEntryType.Information)
                    If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 3", EventLogEntryType.Information)
                    Dim txtsettings As String = IO.File.ReadAllText(SettingsFile)
                    myXMLSettings.LoadXml(txtsettings)
                    If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 4", EventLogEntryType.Information)
                    Dim myXMLNodeSettings As System.Xml.XmlNode
                    ' The signature is held in the mailSignature variable of the webmail module.
                    ' When that node is absent, the else branch below rebuilds the file from the
                    ' template.
                    myXMLNodeSettings = myXMLSettings.DocumentElement.SelectSingleNode("/config/module[@name='webmail']/variable[@name='mailSignature']")
                    If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 5", EventLogEntryType.Information)
                    Dim tmpXMLSignature As String = ""
                    If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 6", EventLogEntryType.Information)
                    If Not myXMLNodeSettings Is Nothing Then
                        tmpXMLSignature = myXMLNodeSettings.InnerText
                    End If
                    Try
                        If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 7: " & tmpXMLSignature, EventLogEntryType.Information)
                    Catch

                    End Try
                    If Not myXMLNodeSettings Is Nothing Then

                        ' The signature file is SignatureName plus the lowercased KerioFormat, for
                        ' example "Sig.htm" or "Sig.txt", taken from PathForSave. If it is
                        ' missing, the call returns False.
                        Dim newTXTSignature As String = Path.Combine(PathForSave, SignatureName & "." & KerioFormat.ToLower)
                        If Not (File.Exists(newTXTSignature)) Then
                            If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio - Signature not Exist: " & newTXTSignature, EventLogEntryType.Warning)
                            Return False
                        End If
                        If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 8", EventLogEntryType.Information)
                        Dim sr As StreamReader
                        ' IsUnicode decides whether the file is read as UTF-16 or in the system's
                        ' default ANSI code page.
                        If IsUnicode(newTXTSignature) Then
                            sr = New StreamReader(newTXTSignature, System.Text.Encoding.Unicode)
                        Else
                            sr = New StreamReader(newTXTSignature, System.Text.Encoding.Default)
                        End If
                        Dim newSignature As String = sr.ReadToEnd()
                        sr.Close()
                        If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 9", EventLogEntryType.Information)
                        ' An empty signature is only logged. It is still written below, which
                        ' clears the Kerio signature.
                        Select Case newSignature
                            Case ""
                                If DebugMode Then modEventLog.WriteToEventLog("Kerio Signature - TXT is empty. Clearing it.", EventLogEntryType.Warning)
                        End Select
                        ' KerioReplace holds "from;to" pairs separated by ";". For example,
                        ' "a;b;c;d" has an upper bound of 3, so i takes 0 and 2 and applies a→b
                        ' and c→d. For "a;b;c" or "a;b;", the bound is 2, only i=0 runs, and the
                        ' odd trailing item is ignored.
                        If KerioReplace <> String.Empty Then
                            Dim myreplace() As String = KerioReplace.Split(";")


                            For i As Integer = 0 To myreplace.GetUpperBound(0) - 1 Step 2
                                ' The "$enter" key, in any case, stands for Environment.NewLine
                                ' rather than literal text.
                                If myreplace(i).ToLower = "$enter" Then
                                    If DebugMode Then modEventLog.WriteToEventLog("Kerio Replace Newline", EventLogEntryType.Warning)
                                    newSignature = newSignature.Replace(Environment.NewLine, myreplace(i + 1))
                                ElseIf myreplace(i).ToLower = "<br>" Then
                                    If DebugMode Then modEventLog.WriteToEventLog("Kerio Replace <br>", EventLogEntryType.Warning)
                                    newSignature = newSignature.Replace(myreplace(i), myreplace(i + 1))
                                    If DebugMode Then modEventLog.WriteToEventLog("Kerio Replace <br />", EventLogEntryType.Warning)
                                    newSignature = newSignature.Replace("<br />", myreplace(i + 1))
                                Else
                                    If DebugMode Then modEventLog.WriteToEventLog("Kerio Replace: " & myreplace(i) & "---" & myreplace(i + 1), EventLogEntryType.Warning)
                                    ' Empty keys are skipped because String.Replace throws on an
                                    ' empty search string.
                                    If Not String.IsNullOrEmpty(myreplace(i)) Then
                                        newSignature = newSignature.Replace(myreplace(i), myreplace(i + 1))
                                    End If
                                End If
                            Next
                        End If
                        If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 10", EventLogEntryType.Information)
                        ' "@@empty" is removed after all replacements, so a pair such as
                        ' "x;@@empty" effectively deletes x.
                        newSignature = newSignature.Replace("@@empty", "")
                        ' Setting InnerText stores the signature as escaped text, so HTML markup
                        ' survives as the variable's value.
                        myXMLNodeSettings.InnerText = newSignature
                        If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 11", EventLogEntryType.Information)
                        myXMLSettings.Save(SettingsFile)
                        If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 12", EventLogEntryType.Information)
                        ' The optional remote-image flag is a second read and write of the same
                        ' file, after the signature has been saved. Its result is ignored.
                        If Keriomailimgallowremote = True Then
                            UpdateSettingsFileWithKeriomailimgallowremote(SettingsFile)
                        End If
                        If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio 13", EventLogEntryType.Information)

                    Else
                        ' Empty set kerio variable
                        If Not String.IsNullOrEmpty(Keriotemplate) Then
                            If IO.File.Exists(Path.Combine(PathForOpen, Keriotemplate)) Then
                                Try
                                    If TryCreateFileWhileNodeNotExist >= 1 Then
                                        modEventLog.WriteToEventLog("CI-Kerio Settingsfile Exist: after 2nd try TryCreateFileWhileNodeNotExist = 1", EventLogEntryType.Error)
                                        Return False
                                    End If
                                    IO.File.Copy(Path.Combine(PathForOpen, Keriotemplate), SettingsFile, True)
                                    TryCreateFileWhileNodeNotExist = TryCreateFileWhileNodeNotExist + 1 ' after File Exist --> Create or Update
                                    Continue While ' go up
                                Catch ex As Exception
                                    modEventLog.WriteToEventLog("CI-Kerio COPYFile 2 ex: " & ex.ToString, EventLogEntryType.Error)
                                    Return False
                                End Try
                            Else
                                modEventLog.WriteToEventLog("CI-Kerio Templatefile NOT Exist: " & Path.Combine(PathForOpen, Keriotemplate), EventLogEntryType.Error)
                                Return False
                            End If
                        Else
                            modEventLog.WriteToEventLog("CI-Kerio Templatefile NOT defined and Settings.cfg not exist", EventLogEntryType.Error)
                        End If
                        modEventLog.WriteToEventLog("CI-Kerio Signature is nothing! Init Mailbox by Logon to it.", EventLogEntryType.Warning)
                    End If
                Catch ex As Exception
                    modEventLog.WriteToEventLog("CI-Kerio Exception: " & ex.ToString, EventLogEntryType.Error)
                    Return False
                End Try
                ' A pass that reaches this point is final: the loop only repeats through the
                ' Continue While branches above.
                Exit While
            End While

        End If


        Return True
    End Function

    ''' <summary>
    ''' Ensures the webmail module has a mailImgAllowRemote variable set to true. An existing node
    ''' gets "True". A missing one is first appended as a placeholder element, and after Save the
    ''' placeholder is swapped, as text, for a boolean variable element with the value "true". It
    ''' returns False if the file is missing, or if any parse, save or write throws, including when
    ''' there is no webmail module to append to.
    ''' </summary>
    Private Function UpdateSettingsFileWithKeriomailimgallowremote(Settingsfile As String) As Boolean
        Try

            If Not (IO.File.Exists(Settingsfile)) Then
                Return False
            End If
            Try
                Dim myXMLSettings As New XmlDocument
                myXMLSettings.XmlResolver = Nothing
                Dim txtsettings As String = IO.File.ReadAllText(Settingsfile)
                myXMLSettings.LoadXml(txtsettings)
                Dim variable = "mailImgAllowRemote"
                Dim myXMLNodeSettings As System.Xml.XmlNode
                myXMLNodeSettings = myXMLSettings.DocumentElement.SelectSingleNode("/config/module[@name='webmail']/variable[@name='" & variable & "']")
                If myXMLNodeSettings Is Nothing Then
                    Dim parentXML As System.Xml.XmlNode = myXMLSettings.DocumentElement.SelectSingleNode("/config/module[@name='webmail']")
                    ' The placeholder element gets a fixed name and text so that the exact
                    ' serialized form can be found again by the text replace below.
                    Dim newNode As System.Xml.XmlElement = myXMLSettings.CreateElement("CIVALUE1")
                    newNode.InnerText = "CIVALUE"
                    parentXML.AppendChild(newNode)
                End If
                If DebugMode Then modEventLog.WriteToEventLog("CI-Kerio Update2: " & "Searchnode" & " is set to " & "TRUE", EventLogEntryType.Information)

                If Not myXMLNodeSettings Is Nothing Then
                    myXMLNodeSettings.InnerText = "True"
                End If
                ' Saving first and then patching the raw text means the file is written twice. The
                ' second write replaces the placeholder with the final variable element and its
                ' name and type attributes.
                myXMLSettings.Save(Settingsfile)
                Dim FileIO As String = IO.File.ReadAllText(Settingsfile)
                FileIO = FileIO.Replace("<CIVALUE1>CIVALUE</CIVALUE1>", "<variable name=""" & variable & """ type=""boolean"">true</variable>")
                IO.File.WriteAllText(Settingsfile, FileIO)
            Catch ex As Exception
                modEventLog.WriteToEventLog("CI-Kerio UpdateSettingsFileWithKeriomailimgallowremote Exception: " & ex.ToString, EventLogEntryType.Error)
                Return False
            End Try
            Return True
        Catch ex As Exception
            modEventLog.WriteToEventLog("CI-Kerio UpdateSettingsFileWithKeriomailimgallowremote Exception: " & ex.ToString, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Expands a fixed set of lowercase %...% tokens to special folders or environment variables.
    ''' String.Replace is case-sensitive, so "%TEMP%" stays as it is. An environment variable that
    ''' is not set is replaced by an empty string. For example, "%temp%\x" becomes the TEMP value
    ''' followed by "\x".
    ''' </summary>
    Public Function ClearPathVariables(sVal As String) As String
        sVal = sVal.Replace("%localappdata%", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
        sVal = sVal.Replace("%appdata%", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
        ' "%appdataweb%" gives the roaming AppData path with forward slashes, for use in URL-style
        ' text.
        sVal = sVal.Replace("%appdataweb%", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).Replace("\", "/"))
        sVal = sVal.Replace("%logonserver%", Environ("logonserver"))
        sVal = sVal.Replace("%temp%", Environ("temp"))
        sVal = sVal.Replace("%programfiles(x86)%", Environ("programfiles(x86)"))
        sVal = sVal.Replace("%programfiles%", Environ("programfiles"))
        Return sVal
    End Function

End Module
