' Option Compare Text makes the module's = string tests case-insensitive, for example
' CurrentUser.Mail = "". HandleCloudFiles_API gets a token and downloads the portal's file list.
' It can replace the settings with a cloud copy, asking the user when the local and cloud save
' times differ. It then resolves the current user through Active Directory or the portal API and
' refreshes the local template folder against the previous download, which is parked in a
' timestamped "-tmp" folder. IsPathInsideFolder checks every listed path before anything is
' written. GetConfigurationFromCloud only swaps in cloud settings. Both share mySettings,
' CurrentUser, PathForOpen and Splasher, and return 1 on failure and -1 on completion;
' HandleCloudFiles_API also returns 0 for an orderly early exit.
Option Compare Text

Imports System.ServiceModel
Imports System.DirectoryServices
Imports System.Text
Imports ralvaVex.net.CloudGlobal

Imports System.Security.Cryptography.X509Certificates

Partial Module garbeLor

    ''' <summary>
    ''' get cloudfiles via rest Api and handle them
    ''' </summary>
    ''' <param name="ConfigMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function HandleCloudFiles_API(ByVal ConfigMode As Boolean) As Integer

        ' Any exception not caught further down ends here in the outer handler, which mails a
        ' report, closes the splash, writes the log and returns 1.
        Try

            Splasher.ModePicture = My.Resources.server_earth
            ShowSplasher("CI-Cloud-Portal", "started")
            ' The language setting is lower-cased and any value starting with "de" selects German
            ' splash text; every other value gets English.
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(1) = "Verbinde mit API: "
            Else
                Splasher.Status(1) = "Connect to API: "
            End If
            ' Without a token the method returns 1 straight away, before any file is downloaded or
            ' any setting is changed.
            If Not CheckAndGetToken() Then
                Return 1
            End If
            ' runAttempt stays 0 in this method and only tags log lines.
            Dim runAttempt = 0
            WriteToEventLog("Connect Portal..." & runAttempt.ToString)

            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(1) = "Dateien check"
            Else
                Splasher.Status(1) = "Files check"
            End If
            WriteToEventLog("Connect Done...")

            PassWordEnCrypt(mySettings.INI_WebCode)
            PassWordEnCrypt(mySettings.INI_CustomerID)

            'Get Filelist
            Dim bStatus = GetFileOverApi("__cloudfilelist.txt", IO.Path.Combine(Environ("temp"), "__cloudfilelist.txt"))

            Dim FileListString As String = String.Empty
            ' If the list download reports failure, the text stays empty and the method leaves
            ' through the exit branch below.
            If bStatus Then
                FileListString = System.IO.File.ReadAllText(IO.Path.Combine(Environ("temp"), "__cloudfilelist.txt"))
            End If

            ' A missing or empty list ends the run with 1 before settings, user data or templates
            ' are touched.
            If String.IsNullOrEmpty(FileListString) Then
                WriteToEventLog("CylaVik HandleCloudFiles Filelist not exist. Exit.", EventLogEntryType.Error)
                EndWithSendEMailReport("CylaVik HandleCloudFiles Filelist not exist - Upload Templates by EWS Interface. Exit.")
                Splasher.Close()
                WriteOutLog()
                Return 1
            End If

            'Handle CloudFile - Settings Update
            Dim myFromCloudsettings As clsCylaVikSettings = Nothing
            ' Set only when the downloaded cloud settings cannot be parsed; it blocks the later
            ' swap to cloud settings.
            Dim bNoCloudConf As Boolean = False
            Dim SettingsFromCloudPath As String = ""
            ' In config mode the cloud settings go to LocalApplicationData\cylavik\CylaVik.xml.
            ' The local copy compared against them is in the __config subfolder.
            If ConfigMode Then
                WriteToEventLog("Read Settings..." & runAttempt.ToString)
                ' The portal name of the settings file; it is saved locally as CylaVik.xml
                ' directly under the cylavik folder.
                Dim InstallFilePath = "replacements2018.xml"
                Dim PathForConfig = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "cylavik")
                SettingsFromCloudPath = System.IO.Path.Combine(PathForConfig, "CylaVik.xml")

                Dim bRet = GetFileOverApi(InstallFilePath, SettingsFromCloudPath)

                Dim sPathInstallFile As String = String.Empty
                If InstallFilePath.LastIndexOf("\") > -1 Then
                    sPathInstallFile = InstallFilePath.Substring(0, InstallFilePath).LastIndexOf("\")
                    EnsureDirectoryExist(IO.Path.Combine(PathForOpen, sPathInstallFile))
                End If
                EnsureDirectoryExist(PathForConfig)

                ' S keeps the active settings so the catch can restore them and re-run InitMe if
                ' reading the cloud XML throws.
                If bRet Then
                    WriteToEventLog("Set settings..." & runAttempt.ToString & " --- " & SettingsFromCloudPath)
                    Dim S As clsCylaVikSettings = Nothing
                    Try
                        S = mySettings
                        WriteToEventLog("Bytes written..." & runAttempt.ToString & " --- " & SettingsFromCloudPath)
                        myFromCloudsettings = clsCylaVikXML.XMLReaderCylaVik(SettingsFromCloudPath)
                        ' The flag is cleared on the cloud copy, so it is already off if that copy
                        ' becomes mySettings or is written to the local file below.
                        myFromCloudsettings.INI_SetCloud = False
                    Catch exSetSettings As Exception
                        bNoCloudConf = True
                        WriteToEventLog("Error on set SettingsFromCloudxByte - i use now local settings: (" & CurrentUser.sAMAccountName & ") - " & exSetSettings.ToString, EventLogEntryType.Error)
                        mySettings = S
                        InitMe()
                    End Try
                End If
            End If

            If ConfigMode Then

                Dim clsLocaSettings As ralvaVex.net.clsCylaVikSettings = Nothing
                Dim infname As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "cylavik")
                infname = System.IO.Path.Combine(infname, "__config")
                infname = System.IO.Path.Combine(infname, "CylaVik.xml")
                ' With a local __config copy present, the cloud settings are compared by save
                ' time; when the times are equal, nothing is swapped and the current settings stay
                ' active.
                If System.IO.File.Exists(infname) Then
                    clsLocaSettings = clsCylaVikXML.XMLReaderCylaVik(infname)
                    If myFromCloudsettings IsNot Nothing AndAlso clsLocaSettings.INI_SaveDateTimeUTC <> myFromCloudsettings.INI_SaveDateTimeUTC Then
                        Dim msg_title As String = "Question"
                        Dim msg_string As String = "There are different configurations!" & Environment.NewLine & Environment.NewLine
                        msg_string = msg_string & "Cloud:" & myFromCloudsettings.INI_SaveDateTimeUTC & Environment.NewLine
                        msg_string = msg_string & "Local:" & clsLocaSettings.INI_SaveDateTimeUTC & Environment.NewLine & Environment.NewLine
                        msg_string = msg_string & "Overwrite local settings?"
                        If mySettings.INI_Language.ToLower.StartsWith("de") Then
                            msg_title = "Frage"
                            msg_string = "Es sind unterschiedliche Konfigurationen vorhanden!" & Environment.NewLine & Environment.NewLine
                            msg_string = msg_string & "Cloud: " & myFromCloudsettings.INI_SaveDateTimeUTC & Environment.NewLine
                            msg_string = msg_string & "Lokal: " & clsLocaSettings.INI_SaveDateTimeUTC & Environment.NewLine & Environment.NewLine
                            msg_string = msg_string & "Lokale Einstellungen überschreiben?"
                        End If

                        ' Yes makes the cloud settings active and writes them over the local
                        ' __config file, so the next run sees equal save times and does not ask
                        ' again. No reloads the local file instead. Both answers delete the
                        ' downloaded cloud file.
                        Select Case MessageBox.Show(msg_string, msg_title, MessageBoxButtons.YesNo)
                            Case Windows.Forms.DialogResult.Yes
                                mySettings = myFromCloudsettings
                                InitMe()
                                clsCylaVikXML.XMLWriterCylaVik(infname, mySettings, False)
                                System.IO.File.Delete(SettingsFromCloudPath)
                                WriteToEventLog("Set done..." & runAttempt.ToString)
                            Case Else
                                System.IO.File.Delete(SettingsFromCloudPath)
                                mySettings = clsCylaVikXML.XMLReaderCylaVik(infname)
                                InitMe()
                        End Select
                    End If
                Else
                ' With no local copy, the cloud settings are adopted without asking, as long as
                ' they were downloaded and parsed.
                If ConfigMode AndAlso Not bNoCloudConf AndAlso myFromCloudsettings IsNot Nothing Then

                    'Hier den Export setzen
                    WriteToEventLog("Handle File from Cloud..." & runAttempt.ToString)

                    Dim MyCurrentSettings As clsCylaVikSettings = Nothing
                    Try
                        MyCurrentSettings = mySettings
                        mySettings = myFromCloudsettings
                        ' A non-empty RenameTemplate held before InitMe is put back afterwards; an
                        ' empty one leaves whatever InitMe leaves.
                        Dim tmpRenam = RenameTemplate
                        InitMe()
                        If Not String.IsNullOrEmpty(tmpRenam) Then RenameTemplate = tmpRenam
                    Catch exSetSettings As Exception
                        WriteToEventLog("Error on set myFromCloudsettings - i use now local settings: (" & CurrentUser.sAMAccountName & ") - " & exSetSettings.ToString, EventLogEntryType.Error)
                        mySettings = MyCurrentSettings
                        Dim tmpRenam = RenameTemplate
                        InitMe()
                        If Not String.IsNullOrEmpty(tmpRenam) Then RenameTemplate = tmpRenam
                    End Try

                End If
                WriteToEventLog("Set done..." & runAttempt.ToString)
                End If
            End If

            'Get CurrentUser
            Dim Gotuserdata As Boolean = False
            ' The Active Directory lookup is skipped when the settings say the user comes from the
            ' CI-Cloud-Portal.
            If Not mySettings.INI_UserFromCICloudPortal Then
                Gotuserdata = GetActiveDirectoryData()
            End If

            ' The portal lookup runs only outside config mode and only when Active Directory gave
            ' no data; in config mode CurrentUser stays as it was.
            If Not Gotuserdata AndAlso Not ConfigMode Then

                Dim CIUserData As CIUser = GetCIUserOverApi(CurrentUser.sAMAccountName)

                ' Second try: the portal did not know the account name and no mail is known.
                ' INI_IsCIPVerified is switched off around a new AD lookup, and if that yields a
                ' mail the portal is asked by mail. The flag is then restored whatever the
                ' outcome.
                If CIUserData Is Nothing AndAlso CurrentUser.Mail = "" Then
                    'retry only if Active Directory is on
                    Dim tmpRetry As Boolean = mySettings.INI_IsCIPVerified
                    mySettings.INI_IsCIPVerified = False
                    If GetActiveDirectoryData() AndAlso Not String.IsNullOrEmpty(CurrentUser.Mail) Then
                        CIUserData = GetCIUserOverApi(CurrentUser.Mail)
                    End If
                    mySettings.INI_IsCIPVerified = tmpRetry
                End If

                ' Active Directory is the last resort. If it also fails, the dialog names the
                ' account and CurrentUser is cleared, which sends the run to the NoADExit branch
                ' returning 0.
                If CIUserData Is Nothing Then
                    WriteToEventLog("Could Not Read User from CI-Cloud-Portal: (" & CurrentUser.sAMAccountName & ")", EventLogEntryType.Error)
                    If Not GetActiveDirectoryData() Then
                        WriteToEventLog("Could Not Read User from AD - Download UserMode Panel: " & CurrentUser.sAMAccountName, EventLogEntryType.Error)
                        Dim fUser As New frmUserNotFound
                        fUser.lblUser.Text = CurrentUser.sAMAccountName
                        fUser.ShowDialog()
                        CurrentUser = Nothing
                    Else
                        WriteToEventLog("User read from AD: " & CurrentUser.sAMAccountName)
                    End If
                Else
                    ' sAMAccountName takes the mail address, so log lines and the image file names
                    ' below use it. It keeps the mail's original case, because the optional
                    ' lower-casing happens after it is copied.
                    CurrentUser = CIUserData
                    CurrentUser.sAMAccountName = CurrentUser.Mail
                    WriteMemberOfToLog(CurrentUser.MemberOf)
                    If LowerCaseMail Then
                        CurrentUser.Mail = CurrentUser.Mail.ToLower
                    End If

                    ' Under Option Compare Text a Nothing givenName also equals "", so both cases
                    ' yield an empty first letter instead of a Substring failure.
                    If CurrentUser.givenName = "" Then
                        CurrentUser.firstchargivenname = ""
                    Else
                        CurrentUser.firstchargivenname = CurrentUser.givenName.Substring(0, 1)
                    End If

                    Try
                        ' The Base64 thumbnail is saved as
                        ' PathForSave\Images\thumb_<sAMAccountName>.jpg, replacing any older file,
                        ' unless the setting forbids it or the photo is empty; in that case the
                        ' photo is dropped from CurrentUser. Errors are logged only in DebugMode
                        ' and never stop the run.
                        If Not mySettings.INI_5_NotSaveThumnail AndAlso Not CurrentUser.thumbnailPhoto Is Nothing AndAlso Not String.IsNullOrEmpty(CStr(CurrentUser.thumbnailPhoto)) Then
                            Dim PathForThumb As String = IO.Path.Combine(PathForSave, "Images")
                            If Not IO.Directory.Exists(PathForThumb) Then IO.Directory.CreateDirectory(PathForThumb)
                            Using thmbImg As System.Drawing.Image = modForEWS.Base64ToImage(CStr(CurrentUser.thumbnailPhoto))
                            Dim thmbImgName As String = IO.Path.Combine(PathForThumb, "thumb_" & CurrentUser.sAMAccountName & ".jpg")
                            If IO.File.Exists(thmbImgName) Then IO.File.Delete(thmbImgName)
                            thmbImg.Save(thmbImgName, Imaging.ImageFormat.Jpeg)
                            End Using
                        Else
                            CurrentUser.thumbnailPhoto = Nothing
                        End If
                    Catch ex As Exception
                        If DebugMode Then WriteToEventLog("ERROR thumbnailPhoto: " & ex.Message, EventLogEntryType.Error)
                    End Try

                    Try
                        ' The same handling applies to the full photo, with its own setting and
                        ' the jpeg_ file prefix.
                        If Not mySettings.INI_5_NotSavejpegPhoto AndAlso Not CurrentUser.jpegPhoto Is Nothing AndAlso Not String.IsNullOrEmpty(CStr(CurrentUser.jpegPhoto)) Then
                            Dim PathForThumb As String = IO.Path.Combine(PathForSave, "Images")
                            If Not IO.Directory.Exists(PathForThumb) Then IO.Directory.CreateDirectory(PathForThumb)
                            Using thmbImg As System.Drawing.Image = modForEWS.Base64ToImage(CStr(CurrentUser.jpegPhoto))
                            Dim thmbImgName As String = IO.Path.Combine(PathForThumb, "jpeg_" & CurrentUser.sAMAccountName & ".jpg")
                            If IO.File.Exists(thmbImgName) Then IO.File.Delete(thmbImgName)
                            thmbImg.Save(thmbImgName, Imaging.ImageFormat.Jpeg)
                            End Using
                        Else
                            CurrentUser.jpegPhoto = Nothing
                        End If
                    Catch ex As Exception
                        If DebugMode Then WriteToEventLog("ERROR jpegPhoto: " & ex.Message, EventLogEntryType.Error)
                    End Try

                End If

            End If

            ' Templates are handled only for a user with an account name; otherwise the else
            ' branch exits with 0.
            If Not CurrentUser Is Nothing AndAlso Not String.IsNullOrEmpty(CurrentUser.sAMAccountName) Then

                ' The refresh runs at most once per process: after TemplatesAlreadyLoaded is set,
                ' or when FoundLastUserInActiceDiretory is true, the method skips it and returns
                ' -1.
                If Not FoundLastUserInActiceDiretory AndAlso Not TemplatesAlreadyLoaded Then
                    Dim fileNameList As New List(Of String)
                    Dim FileListStringFromCloud As New List(Of String)
                    ' The target is LocalApplicationData\cylavik\<CloudModePath> in normal mode
                    ' and LocalApplicationData\cylavik\__config in config mode.
                    PathForOpen = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "cylavik")
                    If ConfigMode Then
                        PathForOpen = IO.Path.Combine(PathForOpen, "__config")
                    End If
                    Dim PathForTemp = PathForOpen
                    ' Example: PathForOpen "…\cylavik" gives PathForTemp
                    ' "…\cylavik\__YYYYMMDDhhmm-tmp" and, outside config mode, PathForOpen
                    ' "…\cylavik\<CloudModePath>". The stamp has minute resolution, so two runs in
                    ' one minute produce the same name. If PathForOpen already ends with
                    ' CloudModePath, PathForTemp stays equal to it.
                    If Not PathForOpen.EndsWith(CloudModePath) Then
                        'Datumszeit dranhängen
                        PathForTemp = IO.Path.Combine(PathForTemp, "__" & Now.Year.ToString("0000") & Now.Month.ToString("00") & Now.Day.ToString("00") & Now.Hour.ToString("00") & Now.Minute.ToString("00") & "-tmp")
                        If Not ConfigMode Then PathForOpen = IO.Path.Combine(PathForOpen, CloudModePath)
                    End If
                    ' The previous templates become the comparison baseline. Stale "-tmp" folders
                    ' inside PathForOpen and any same-named PathForTemp are removed first, because
                    ' Directory.Move fails when the target exists. Failures are logged and the run
                    ' continues.
                    If System.IO.Directory.Exists(PathForOpen) Then
                        Try
                            Dim dirs() As String = System.IO.Directory.GetDirectories(PathForOpen, "*-tmp")
                            For Each dir As String In dirs
                                Try
                                    System.IO.Directory.Delete(dir, True)
                                Catch ex As Exception
                                    WriteToEventLog("HandleCloudFiles: delete directory (dir)" & dir & " EX: " & ex.Message)
                                End Try
                            Next
                            If System.IO.Directory.Exists(PathForTemp) Then
                                Try
                                    System.IO.Directory.Delete(PathForTemp, True)
                                Catch ex As Exception
                                    WriteToEventLog("HandleCloudFiles: delete directory (PathForTemp)" & PathForTemp & " EX: " & ex.Message)
                                End Try
                            End If

                            If ConfigMode Then
                                CopyFolder(PathForOpen, PathForTemp, True)
                            Else
                                ' After the move, PathForOpen no longer exists and is recreated
                                ' empty just below; config mode copies instead, so its folder
                                ' keeps its files.
                                System.IO.Directory.Move(PathForOpen, PathForTemp)
                            End If
                        Catch ex As Exception
                            WriteToEventLog("HandleCloudFiles Ex (1): " & ex.Message, EventLogEntryType.Error)
                        End Try
                    End If

                    ' If the target folder cannot be created, nothing can be downloaded, so the
                    ' run reports and returns 1.
                    If Not EnsureDirectoryExist(PathForOpen) Then
                        EndWithSendEMailReport("ERROR - HandleCloudFiles CreateDir: " & PathForOpen)
                        Splasher.Close()
                        WriteOutLog()
                        Return 1
                    End If

                    ' Line breaks are unified. For example "a\r\nb\nc" becomes "a\nb\nc", then
                    ' "a\r\nb\r\nc", then "a\rb\rc", so every break ends as a single CR, whatever
                    ' mix the portal sent.
                    Dim listString = FileListString
                    listString = listString.Replace(vbCr, "")
                    listString = listString.Replace(vbLf, vbCrLf)
                    listString = listString.Replace(vbLf, "")

                    ' Empty entries from the split are skipped later by the IsNullOrEmpty checks.
                    fileNameList = New List(Of String)(listString.Split(vbCrLf))


                    ' The list file uses the system's default ANSI code page, or UTF-16 when
                    ' LoadSaveUnicode is set.
                    Dim encoding = Text.Encoding.Default
                    If LoadSaveUnicode Then encoding = Text.Encoding.Unicode

                    For z As Integer = 0 To fileNameList.Count - 1
                    Next


                    ' The list is stored in the template folder, so the next run finds it in the
                    ' moved or copied baseline; if writing fails, the next run downloads
                    ' everything.
                    Try
                        Dim s As New IO.StreamWriter(IO.Path.Combine(PathForOpen, "__cloudfilelist.txt"), False, encoding)
                        s.Write(listString)
                        s.Close()
                    Catch ex As Exception
                        WriteToEventLog("HandleCloudFiles Ex (2): " & ex.Message, EventLogEntryType.Error)
                    End Try

                    'Do CloudUpdate in configfolder

                    If ConfigMode Then
                        ' In config mode, a cloud update that DownloadAndHandleCloudUpdate handles
                        ' ends the run with 0 before any template download. Otherwise the
                        ' DownloadretrycountCloud value under Optionen is deleted; a failure there
                        ' is reported by mail and the run goes on.
                        If Not NoCloudUpdate AndAlso DownloadAndHandleCloudUpdate() Then
                            Splasher.Close()
                            WriteOutLog()
                            Return 0
                        Else
                            Try
                                DeleteSetting(My.Application.Info.AssemblyName, "Optionen", "DownloadretrycountCloud")
                            Catch ex As Exception
                                EndWithSendEMailReport("ERROR - Failed to Delete Key in Registry: " & ex.Message)
                            End Try
                        End If
                    End If

                    ' True means a full download. It turns False only when the previous run's list
                    ' exists in the baseline folder and can be read, so a first run or an
                    ' unreadable list fetches every file.
                    Dim bMustDownload As Boolean = True
                    If IO.File.Exists(System.IO.Path.Combine(PathForTemp, "__cloudfilelist.txt")) Then
                        Try
                            Dim FileListStringNew As String = System.IO.File.ReadAllText(System.IO.Path.Combine(PathForTemp, "__cloudfilelist.txt"))
                            ' The old list is split as stored; the previous run already wrote it
                            ' in normalized form.
                            FileListStringFromCloud = New List(Of String)(FileListStringNew.Split(vbCrLf))
                            bMustDownload = False
                        Catch ex As Exception
                            WriteToEventLog("HandleCloudFiles Ex (3): " & ex.Message, EventLogEntryType.Error)
                        End Try
                    End If


                    If bMustDownload Then
                        ' Each entry is "relativePath;…" and only the first field is used, for
                        ' example "sub\a.htm;…" gives "sub\a.htm", and the folder "sub" is created
                        ' first. Entries that resolve outside PathForOpen are logged and skipped.
                        ' Errors are caught per entry, and the download result is not checked.
                        For i As Integer = 0 To fileNameList.Count - 1
                            Try
                                If Not String.IsNullOrEmpty(fileNameList(i)) Then
                                    Dim FileCFG() As String = fileNameList(i).Split(";")
                                    If Not IsPathInsideFolder(PathForOpen, FileCFG(0)) Then
                                        WriteToEventLog("HCF Getfile skipped path outside template folder: " & FileCFG(0), EventLogEntryType.Error)
                                        Continue For
                                    End If
                                    Splasher.Status(2) = FileCFG(0)
                                    Dim sPathInstallFile As String = String.Empty
                                    If FileCFG(0).LastIndexOf("\") > -1 Then
                                        sPathInstallFile = FileCFG(0).Substring(0, FileCFG(0).LastIndexOf("\"))
                                        EnsureDirectoryExist(IO.Path.Combine(PathForOpen, sPathInstallFile))
                                    End If
                                    GetFileOverApi(FileCFG(0), IO.Path.Combine(PathForOpen, FileCFG(0)))
                                End If
                            Catch ex As Exception
                                WriteToEventLog("HCF Getfile Range ex: " & ex.ToString, EventLogEntryType.Error)
                            End Try
                        Next
                    Else
                        For i As Integer = 0 To fileNameList.Count - 1
                            Try
                                If Not String.IsNullOrEmpty(fileNameList(i)) Then
                                    Dim FileCFG() As String = fileNameList(i).Split(";")
                                    Dim SingleFileToCheck As String = FileCFG(0)
                                    If Not IsPathInsideFolder(PathForOpen, SingleFileToCheck) Then
                                        WriteToEventLog("HCF Getfile skipped path outside template folder: " & SingleFileToCheck, EventLogEntryType.Error)
                                        Continue For
                                    End If
                                    ' With a baseline, CheckForDownload receives both lists, both
                                    ' folders and the file, and the file is fetched only when it
                                    ' returns True.
                                    If CheckForDownload(FileListStringFromCloud, fileNameList, PathForTemp, PathForOpen, SingleFileToCheck) Then
                                        Dim sPathInstallFile As String = String.Empty
                                        If SingleFileToCheck.LastIndexOf("\") > -1 Then
                                            sPathInstallFile = SingleFileToCheck.Substring(0, SingleFileToCheck.LastIndexOf("\"))
                                            EnsureDirectoryExist(IO.Path.Combine(PathForOpen, sPathInstallFile))
                                        End If
                                        GetFileOverApi(SingleFileToCheck, IO.Path.Combine(PathForOpen, SingleFileToCheck))
                                    End If
                                End If
                            Catch ex As Exception
                                WriteToEventLog("HCF bMustDownload Range ex: " & ex.ToString, EventLogEntryType.Error)
                            End Try
                        Next
                    End If

                    ' The flag is set even if single files failed, so later calls in this process
                    ' skip the refresh.
                    TemplatesAlreadyLoaded = True
                    Try
                        If mySettings.INI_Language.ToLower.StartsWith("de") Then
                            Splasher.Status(1) = "Dateien check erledigt"
                        Else
                            Splasher.Status(1) = "Files check done"
                        End If
                        Splasher.Status(2) = ""
                    Catch ex As Exception
                        WriteToEventLog("HCF Splasher ex: " & ex.ToString, EventLogEntryType.Error)
                    End Try

                    ' The baseline is no longer needed once the comparison and downloads are done.
                    If System.IO.Directory.Exists(PathForTemp) Then
                        Try
                            System.IO.Directory.Delete(PathForTemp, True)
                        Catch ex As Exception
                            WriteToEventLog("HCF Delete Dir ex: " & ex.ToString, EventLogEntryType.Error)
                        End Try
                    End If
                    Try
                        ' This also removes "-tmp" folders directly under cylavik, which the
                        ' cleanup inside PathForOpen does not reach.
                        For Each dir As String In System.IO.Directory.GetDirectories(IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "cylavik"))
                            If dir.EndsWith("-tmp") Then
                                System.IO.Directory.Delete(dir, True)
                            End If
                        Next
                    Catch ex As Exception
                        WriteToEventLog("HCF CleanUpDir ex: " & ex.ToString, EventLogEntryType.Error)
                    End Try

                    ' FileNamePrefix is rebuilt from the *.htm files now in the refreshed folder.
                    FileNamePrefix = GetFileNames(PathForOpen, "*.htm")

                End If
            Else
                ' No usable user: the run reports and ends with 0, not the error code 1.
                EndWithSendEMailReport("CylaVik HandleCloudFiles - NoADExit")
                WriteToEventLog("HandleCloudFiles NoADExit", EventLogEntryType.Error)
                Splasher.Close()
                WriteOutLog()
                Return 0
            End If

        Catch ex As Exception
            ' Any unexpected failure gives 1 after the report, log and splash close.
            EndWithSendEMailReport("ERROR - CylaVik HandleCloudFiles: " & ex.Message)
            WriteToEventLog("HandleCloudFiles Ex API: " & ex.Message, EventLogEntryType.Error)
            Splasher.Close()
            WriteOutLog()
            Return 1
        End Try

        ' -1 marks a completed run, including the case where the template refresh was skipped.
        Return -1
    End Function

    ''' <summary>
    ''' Checks that a relative path combined with a base folder stays inside that folder
    ''' </summary>
    Private Function IsPathInsideFolder(ByVal baseFolder As String, ByVal relativePath As String) As Boolean
        ' The base gets exactly one trailing separator, so "C:\d\cylavik" cannot prefix-match a
        ' sibling such as "C:\d\cylavikX\a.htm".
        Dim baseFull As String = IO.Path.GetFullPath(baseFolder).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        ' Path.Combine returns a rooted relativePath unchanged, and GetFullPath resolves "..".
        ' With base C:\d\t, "..\a.htm" becomes C:\d\a.htm and is rejected, while "sub\a.htm"
        ' becomes C:\d\t\sub\a.htm and is accepted. Invalid path characters make this throw into
        ' the caller's per-entry catch.
        Dim targetFull As String = IO.Path.GetFullPath(IO.Path.Combine(baseFolder, relativePath))
        ' The test is an ordinal, case-insensitive prefix match, in line with Windows paths that
        ' differ only in letter case.
        Return targetFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Get Configuration from Cloud
    ''' </summary>
    ''' <param name="ConfigMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetConfigurationFromCloud(ByVal ConfigMode As Boolean) As Integer

        ' Any failure mails a report, closes the splash, writes the log and returns 1.
        Try

            Splasher.ModePicture = My.Resources.server_earth
            ShowSplasher("CI-Cloud-Portal", "started")
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(1) = "Verbinde mit: "
            Else
                Splasher.Status(1) = "Connect to: "
            End If
            Dim runAttempt = 0
            Dim ConnectedToCloud As RequestTypes.returnBoolean

            ' The encrypted web code and customer ID build the WebRequestPage that serves both the
            ' connect and the file request below.
            Dim tmpWebCode = PassWordEnCrypt(mySettings.INI_WebCode)
            Dim tmpCustID = PassWordEnCrypt(mySettings.INI_CustomerID)

            Dim wrp As New WebRequestPage(tmpWebCode, tmpCustID)

            ' Up to three connects are tried and each failed response is logged. For example fail,
            ' fail, succeed leaves runAttempt at 3 and continues; three failures log the last
            ' response again and return 1.
            Do
                runAttempt = runAttempt + 1
                If mySettings.INI_Language.ToLower.StartsWith("de") Then
                    ' Both language branches show the same text.
                    Splasher.Status(2) = "CI-Cloud-Portal... " & runAttempt.ToString
                Else
                    Splasher.Status(2) = "CI-Cloud-Portal... " & runAttempt.ToString
                End If
                WriteToEventLog("Connect Portal..." & runAttempt.ToString)
                ConnectedToCloud = wrp.ConnectPortal
                If Not ConnectedToCloud.returnValue Then
                    WriteToEventLog(ConnectedToCloud.responseValue)
                End If
            Loop Until (ConnectedToCloud.returnValue Or (runAttempt = 3))
            If Not ConnectedToCloud.returnValue Then
                WriteToEventLog(ConnectedToCloud.responseValue)
                Return 1
            End If

            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(1) = "Einstellungen check"
            Else
                Splasher.Status(1) = "Settings check"
            End If
            WriteToEventLog("Connect Done...")


            WriteToEventLog("Read Settings..." & runAttempt.ToString)
            Dim InstallFilePath = "replacements2018.xml"
            ' The settings file is fetched as bytes and written to
            ' LocalApplicationData\cylavik\CylaVik.xml before it is parsed.
            Dim ReadedSettingsFromCloud As Byte() = wrp.GetFile(InstallFilePath)

            Dim sPathInstallFile As String = String.Empty
            If InstallFilePath.LastIndexOf("\") > -1 Then
                sPathInstallFile = InstallFilePath.Substring(0, InstallFilePath).LastIndexOf("\")
                EnsureDirectoryExist(IO.Path.Combine(PathForOpen, sPathInstallFile))
            End If

            ' It stays Nothing unless the settings bytes arrive and parse.
            Dim myFromCloudsettings As clsCylaVikSettings = Nothing

            ' The folder is ensured before the bytes are written, so WriteAllBytes does not fail
            ' on a missing cylavik directory.
            Dim PathForConfig = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "cylavik")
            Dim SettingsFromCloudPath = System.IO.Path.Combine(PathForConfig, "CylaVik.xml")
            EnsureDirectoryExist(PathForConfig)

            Dim bNoCloudConf As Boolean = False
            ' A write or parse error sets bNoCloudConf and re-runs InitMe with the settings held
            ' in S, which stops the swap below.
            If Not ReadedSettingsFromCloud Is Nothing Then
                WriteToEventLog("Set settings..." & runAttempt.ToString & " --- " & SettingsFromCloudPath)
                Dim S As clsCylaVikSettings = Nothing
                Try
                    S = mySettings
                    System.IO.File.WriteAllBytes(SettingsFromCloudPath, ReadedSettingsFromCloud)
                    WriteToEventLog("Bytes written..." & runAttempt.ToString & " --- " & SettingsFromCloudPath)
                    myFromCloudsettings = clsCylaVikXML.XMLReaderCylaVik(SettingsFromCloudPath)
                    myFromCloudsettings.INI_SetCloud = False
                Catch exSetSettings As Exception
                    bNoCloudConf = True
                    WriteToEventLog("Error on set SettingsFromCloudxByte - i use now local settings: (" & CurrentUser.sAMAccountName & ") - " & exSetSettings.ToString, EventLogEntryType.Error)
                    mySettings = S
                    InitMe()
                End Try
            End If

            ' bNoCloudConf is set only by a failed write or parse. The swap keeps a non-empty
            ' RenameTemplate across InitMe and goes back to the previous settings if it throws.
            If Not bNoCloudConf Then

                'Hier den Export setzen
                WriteToEventLog("Handle File from Cloud..." & runAttempt.ToString)

                Dim MyCurrentSettings As clsCylaVikSettings = Nothing
                Try
                    MyCurrentSettings = mySettings
                    mySettings = myFromCloudsettings
                    Dim tmpRenam = RenameTemplate
                    InitMe()
                    If Not String.IsNullOrEmpty(tmpRenam) Then RenameTemplate = tmpRenam
                Catch exSetSettings As Exception
                    WriteToEventLog("Error on set myFromCloudsettings - i use now local settings: (" & CurrentUser.sAMAccountName & ") - " & exSetSettings.ToString, EventLogEntryType.Error)
                    mySettings = MyCurrentSettings
                    Dim tmpRenam = RenameTemplate
                    InitMe()
                    If Not String.IsNullOrEmpty(tmpRenam) Then RenameTemplate = tmpRenam
                End Try

            End If
            WriteToEventLog("Set done..." & runAttempt.ToString)

        Catch ex As Exception
            EndWithSendEMailReport("ERROR - CylaVik GetConfigurationFromCloud: " & ex.Message)
            WriteToEventLog("GetConfigurationFromCloud Ex: " & ex.Message, EventLogEntryType.Error)
            Splasher.Close()
            WriteOutLog()
            Return 1
        End Try

        ' -1 signals that the settings step finished; 1 is returned only on a connection failure
        ' or an exception.
        Return -1
    End Function

End Module
