' Syncs template files and settings from a web portal into a local folder, resolves the current
' user's directory data, and hosts configuration forms inside a panel. HandleCloudFiles either
' hands off to the API variant or runs the legacy path: connect with retries, fetch the file list,
' optionally reconcile cloud and local settings, look up the user, then download files into
' PathForOpen. It changes shared module state (mySettings, CurrentUser, PathForOpen,
' TemplatesAlreadyLoaded, FileNamePrefix) that the rest of the program reads afterwards.
' ShowConfigFormInPanel sets ActiveChildForm, which resizePanel later re-lays out when the panel
' is visible.
Option Compare Text
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json

Partial Module garbeLor


    ''' <summary>
    ''' Returns a new Bitmap cut from bmp with the same pixel format; bmp itself is only read. The
    ''' rectangle must lie inside bmp, otherwise Bitmap.Clone throws OutOfMemoryException. For
    ''' example, a 100x50 bitmap with cropX 10, cropY 5, cropWidth 20, cropHeight 10 yields a 20x10
    ''' bitmap starting at pixel (10,5). The caller owns and must dispose the result.
    ''' </summary>
    Public Function CropBitmap(ByRef bmp As Bitmap, ByVal cropX As Integer, ByVal cropY As Integer, ByVal cropWidth As Integer, ByVal cropHeight As Integer) As Bitmap
        Dim rect As New Rectangle(cropX, cropY, cropWidth, cropHeight)
        Return bmp.Clone(rect, bmp.PixelFormat)
    End Function
    ''' <summary>
    ''' Every download target and photo path in HandleCloudFiles goes through this check, because
    ''' those names come from the portal's file list or the user record. A plain name such as
    ''' "sub\a.htm" under base folder B resolves to B\sub\a.htm and is returned; a name that
    ''' resolves outside B throws IOException, which the callers catch per file.
    ''' </summary>
    Private Function CombineInsideFolder(ByVal baseFolder As String, ByVal relativePath As String) As String
        Dim basePath As String = Path.GetFullPath(baseFolder)
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then basePath &= Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, relativePath))
        ' The base path gets a trailing separator so that a sibling folder such as "C:\data2"
        ' fails the prefix check against "C:\data". GetFullPath resolves ".." first, so "..\x.htm"
        ' under "C:\cylavik" becomes "C:\x.htm" and throws. An absolute relativePath replaces the
        ' base in Path.Combine and is rejected the same way.
        If Not fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Path outside of folder: " & relativePath)
        End If
        Return fullPath
    End Function
    ''' <summary>
    ''' Embeds frmChildForm as a borderless child filling the panel, after clearing the panel so at
    ''' most one embedded form is present. The panel sits 3 pixels from the left, right and bottom
    ''' edges and directly below PnlTitle; for example with a height of 600, PnlTitle.Top 0 and
    ''' PnlTitle.Height 40, the panel gets Top 40 and Height 557. The form is remembered in
    ''' ActiveChildForm for resizePanel.
    ''' </summary>
    Public Sub ShowConfigFormInPanel(ByVal frmChildForm As Form)

        cf.pnlConfig.Visible = Not cf.pnlConfig.Visible
        cf.pnlConfig.Left = 3
        cf.pnlConfig.Top = cf.PnlTitle.Top + cf.PnlTitle.Height
        cf.pnlConfig.Height = cf.Height - cf.pnlConfig.Top - 3
        cf.pnlConfig.Width = cf.Width - 6

        cf.pnlConfig.Controls.Clear()
        ' A form that is still top-level cannot be placed inside another control, so TopLevel is
        ' cleared before Parent is assigned and the form is added to the panel.
        frmChildForm.TopLevel = False
        frmChildForm.Visible = True
        frmChildForm.Parent = cf.pnlConfig
        frmChildForm.Dock = DockStyle.Fill
        frmChildForm.WindowState = FormWindowState.Maximized
        frmChildForm.StartPosition = FormStartPosition.CenterParent
        cf.pnlConfig.Controls.Add(frmChildForm)
        ActiveChildForm = frmChildForm


        cf.pnlConfig.Visible = True
    End Sub
    ''' <summary>
    ''' Recomputes the same panel geometry as ShowConfigFormInPanel, but only when cf exists and the
    ''' panel is shown. A hidden panel keeps its old bounds until the next ShowConfigFormInPanel
    ''' call.
    ''' </summary>
    Public Sub resizePanel()
        If cf IsNot Nothing Then
            If cf.pnlConfig.Visible = True Then
                cf.pnlConfig.Left = 3
                cf.pnlConfig.Top = cf.PnlTitle.Top + cf.PnlTitle.Height
                cf.pnlConfig.Height = cf.Height - cf.pnlConfig.Top - 3
                cf.pnlConfig.Width = cf.Width - 6


                ' The child is switched from docked and maximized to a normal window with explicit
                ' bounds at (0,0), sized to the panel's new height and width, so it follows the
                ' panel after a resize.
                If ActiveChildForm IsNot Nothing Then
                    ActiveChildForm.WindowState = FormWindowState.Normal
                    ActiveChildForm.Dock = DockStyle.None
                    ActiveChildForm.Left = 0
                    ActiveChildForm.Top = 0
                    ActiveChildForm.Height = cf.pnlConfig.Height
                    ActiveChildForm.Width = cf.pnlConfig.Width
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns 1 on failure (no connection after three tries, empty file list, folder creation
    ''' failure or any unhandled exception), 0 when an update was handled or no user could be
    ''' determined, and -1 when the method runs to its end, which covers a completed download as
    ''' well as a run where templates were already loaded.
    ''' </summary>
    Private Function HandleCloudFiles(ByVal ConfigMode As Boolean) As Integer
        ' The availability check is stored in useNewApi; when it is true the entire legacy path
        ' below is skipped and the API variant's result is returned.
        useNewApi = CheckNewApiAvailable()
        If useNewApi Then
            Return HandleCloudFiles_API(ConfigMode)
        End If
        Try
            Splasher.ModePicture = My.Resources.server_earth
            ShowSplasher("GALVENO-Cloud-Portal", "started")
            ' Any language setting whose lowercase form starts with "de" selects German status
            ' texts; every other value falls back to English. The same test is repeated wherever
            ' text is shown.
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(1) = "Verbinde mit: "
            Else
                Splasher.Status(1) = "Connect to: "
            End If

            Dim c As Integer = 0
            Dim Result1 As RequestTypes.returnBoolean
            ' Both credentials pass through PassWordEnCrypt before the request object is built,
            ' and this single WebRP instance serves the connect, file list, settings, user and
            ' file downloads below.
            Dim WebCode As String = modForEWS.PassWordEnCrypt(mySettings.INI_WebCode)
            Dim CustomerID As String = modForEWS.PassWordEnCrypt(mySettings.INI_CustomerID)
            Dim WebRP As WebRequestPage = New WebRequestPage(WebCode, CustomerID)
            ' Tries to connect at most three times with no pause between attempts; c counts the
            ' attempts and is reused later in log messages. If the first two attempts fail and the
            ' third succeeds, the loop ends with c = 3 and returnValue True, so the method
            ' continues.
            Do
                c += 1
                If mySettings.INI_Language.ToLower.StartsWith("de") Then
                    Splasher.Status(2) = "GALVENO-Cloud-Portal... " & c.ToString
                Else
                    Splasher.Status(2) = "GALVENO-Cloud-Portal... " & c.ToString
                End If
                WriteToEventLog("Connect Portal..." & c.ToString)
                Result1 = WebRP.ConnectPortal()
                If Not Result1.returnValue Then
                    WriteToEventLog(Result1.responseValue)
                End If
            Loop Until Result1.returnValue = True Or c = 3
            ' After three failed attempts the last response text is logged and the method returns
            ' 1.
            If Not Result1.returnValue Then
                WriteToEventLog(Result1.responseValue)
                Return 1
            End If
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                Splasher.Status(1) = "Dateien check"
            Else
                Splasher.Status(1) = "Files check"
            End If

            WriteToEventLog("Connect Done...")
            ' The file list is fetched once here and reused at the download step; a null or empty
            ' response aborts with a report and return value 1 before any settings or user work.
            Dim result2 As RequestTypes.returnString = WebRP.GetFilesList()

            If String.IsNullOrEmpty(result2.responseValue) Then
                WriteToEventLog("GALVENO-Sign HandleCloudFiles Filelist not exist. Exit.", EventLogEntryType.Error)
                EndWithSendEMailReport("GALVENO-Sign HandleCloudFiles Filelist not exist - Upload Templates by EWS Interface. Exit.")
                Splasher.Close()
                WriteOutLog()

                Return 1
            End If

            Dim INI_SecondSettings As clsCylaVikSettings = Nothing
            Dim ErrorOnSetSettings As Boolean = False
            Dim PathForSettingsTemp As String = ""
            ' Config mode downloads a fixed settings file from the portal, writes the bytes to
            ' PathForSettingsTemp and parses them into INI_SecondSettings, which the next block
            ' compares with the local copy.
            If ConfigMode Then
                WriteToEventLog("Read Settings..." & c.ToString)
                Dim FilePathModell As String = "replacements2018.xml"

                Dim JsonFile As Byte() = WebRP.GetFile(FilePathModell)
                Dim FileNamePath As String = String.Empty
                ' The fixed file name contains no backslash, so LastIndexOf returns -1 and this
                ' branch is skipped for it.
                If FilePathModell.LastIndexOf("\") > -1 Then
                    FileNamePath = FilePathModell.Substring(0, FilePathModell).LastIndexOf("\")
                    EnsureDirectoryExist(Path.Combine(PathForOpen, FileNamePath))
                End If


                Dim PathForSettings As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "cylavik")

                PathForSettingsTemp = Path.Combine(PathForSettings, "GALVENO-Sign.xml")


                EnsureDirectoryExist(PathForSettings)

                ' When GetFile returns Nothing, INI_SecondSettings stays Nothing and the following
                ' block treats the cloud settings as absent.
                If JsonFile IsNot Nothing Then
                    WriteToEventLog("Set settings..." & c.ToString & " --- " & PathForSettingsTemp)
                    'Save a copy to the temp path (we need an latest settings to cancel settings from Cloud)
                    Dim tmpSetting As clsCylaVikSettings = Nothing

                    ' tmpSetting keeps the current mySettings so the catch can put it back if
                    ' writing or parsing the downloaded file fails.
                    Try
                        tmpSetting = mySettings
                        File.WriteAllBytes(PathForSettingsTemp, JsonFile)
                        WriteToEventLog("Bytes written..." & c.ToString & " --- " & PathForSettingsTemp)

                        INI_SecondSettings = clsCylaVikXML.XMLReaderCylaVik(PathForSettingsTemp)
                        INI_SecondSettings.INI_SetCloud = False
                    Catch ex As Exception
                        ' ErrorOnSetSettings blocks the later fallback that would apply
                        ' INI_SecondSettings when no local config copy exists; InitMe is rerun
                        ' with the restored settings.
                        ErrorOnSetSettings = True
                        WriteToEventLog("Error on set SettingsFromCloudxByte - i use now local settings: (" + CurrentUser.sAMAccountName + ") - " + ex.ToString, EventLogEntryType.Error)
                        mySettings = tmpSetting

                        InitMe()
                    End Try
                End If
            End If


            ' Reconciles cloud settings with the local copy under __config by comparing
            ' INI_SaveDateTimeUTC. With a local copy and differing timestamps the user chooses:
            ' Yes applies the cloud settings and overwrites the local file, No reloads the local
            ' file. With equal timestamps nothing changes here. Without a local copy the
            ' downloaded settings are applied directly.
            If ConfigMode Then
                Dim tmpSettings As clsCylaVikSettings = Nothing
                Dim TmpPathForSettings As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "cylavik")
                TmpPathForSettings = Path.Combine(TmpPathForSettings, "__config")
                TmpPathForSettings = Path.Combine(TmpPathForSettings, "GALVENO-Sign.xml")
                If File.Exists(TmpPathForSettings) Then
                    tmpSettings = clsCylaVikXML.XMLReaderCylaVik(TmpPathForSettings)
                    ' AndAlso prevents reading INI_SaveDateTimeUTC from a Nothing
                    ' INI_SecondSettings when the download was missing or failed to parse.
                    If INI_SecondSettings IsNot Nothing AndAlso tmpSettings.INI_SaveDateTimeUTC <> INI_SecondSettings.INI_SaveDateTimeUTC Then
                        Dim TitleQuestion As String = "Question"
                        Dim QuestionString As String = "There are different configurations!" & Environment.NewLine & Environment.NewLine
                        QuestionString &= "Cloud:" & INI_SecondSettings.INI_SaveDateTimeUTC & Environment.NewLine
                        QuestionString &= "Local:" & tmpSettings.INI_SaveDateTimeUTC & Environment.NewLine & Environment.NewLine

                        QuestionString &= "Overwrite local settings?"
                        If mySettings.INI_Language.ToLower.StartsWith("de") Then
                            TitleQuestion = "Frage"
                            QuestionString = "Es sind unterschiedliche Konfigurationen vorhanden!" & Environment.NewLine & Environment.NewLine
                            QuestionString &= "Cloud: " & INI_SecondSettings.INI_SaveDateTimeUTC & Environment.NewLine
                            QuestionString &= "Lokal: " & tmpSettings.INI_SaveDateTimeUTC & Environment.NewLine & Environment.NewLine

                            QuestionString &= "Lokale Einstellungen überschreiben?"
                        End If
                        Dim result = MessageBox.Show(QuestionString, TitleQuestion, MessageBoxButtons.YesNo)
                        If (result = DialogResult.Yes) Then
                            ' The accepted cloud settings replace mySettings, InitMe reapplies
                            ' them, and they are written over the local __config copy before the
                            ' downloaded temporary file is deleted.
                            mySettings = INI_SecondSettings
                            InitMe()
                            clsCylaVikXML.XMLWriterCylaVik(TmpPathForSettings, mySettings, False)
                            File.Delete(PathForSettingsTemp)
                            WriteToEventLog("Set done..." & c.ToString)
                        Else
                            'Delete downloaded settings
                            File.Delete(PathForSettingsTemp)
                            ' Declining discards the download and reloads mySettings from the
                            ' local __config file, so the local configuration stays in force.
                            mySettings = clsCylaVikXML.XMLReaderCylaVik(TmpPathForSettings)
                            InitMe()
                        End If
                    End If

                Else
                'Set the downloaded settings
                If ConfigMode Then
                    ' Runs only when the downloaded settings parsed without error; otherwise
                    ' mySettings is left as it is.
                    If Not ErrorOnSetSettings AndAlso INI_SecondSettings IsNot Nothing Then
                        WriteToEventLog("Handle File from Cloud..." & c.ToString)
                        Dim tmpSetting As clsCylaVikSettings = Nothing
                        Try
                            tmpSetting = mySettings

                            mySettings = INI_SecondSettings
                            ' RenameTemplate is read before InitMe and written back afterwards
                            ' when it was non-empty, so a value present before this call survives
                            ' reinitialisation in both the success and the error path.
                            Dim oldRename = RenameTemplate
                            InitMe()
                            If Not String.IsNullOrEmpty(oldRename) Then
                                RenameTemplate = oldRename
                            End If

                        Catch ex As Exception

                            WriteToEventLog("Error on set myFromCloudsettings - i use now local settings: (" + CurrentUser.sAMAccountName + ") - " + ex.ToString, EventLogEntryType.Error)

                            mySettings = tmpSetting
                            Dim oldRename = RenameTemplate
                            InitMe()

                            If Not String.IsNullOrEmpty(oldRename) Then
                                RenameTemplate = oldRename
                            End If
                        End Try
                    End If


                End If
                WriteToEventLog("Set done..." & c.ToString)
                End If
            End If

            'Read from Active Directory
            Dim FoundUserInActiceDiretory As Boolean = False
            ' Active Directory is queried unless the settings request the user from the portal.
            ' The portal lookup below runs only when AD found nothing and the call is not in
            ' config mode; in config mode no portal lookup happens.
            If Not mySettings.INI_UserFromCICloudPortal Then
                FoundUserInActiceDiretory = GetActiveDirectoryData()
            End If
            If FoundUserInActiceDiretory = False AndAlso ConfigMode = False Then
                Dim myAttributes = ""
                ' Builds a ";"-separated attribute list from indices 0 to AdAttributeLength
                ' inclusive, skipping empty entries. Entries "mail", "", "title" with
                ' AdAttributeLength 2 give "mail;title". An empty last entry leaves a trailing
                ' separator: "mail", "title", "" gives "mail;title;".
                For iloop As Integer = 0 To mySettings.AdAttributeLength
                    If Not String.IsNullOrEmpty(mySettings(iloop)) Then
                        myAttributes = myAttributes & mySettings(iloop)
                        If iloop <> mySettings.AdAttributeLength Then
                            myAttributes = myAttributes & ";"
                        End If
                    End If
                Next
                ' Photo data is requested only when saving it locally is enabled, matching the
                ' checks before each save below.
                Dim GetThumbNail As Boolean = Not mySettings.INI_5_NotSaveThumnail
                Dim GetPhoto As Boolean = Not mySettings.INI_5_NotSavejpegPhoto
                Dim rCIUser As RequestTypes.returnString = WebRP.GetCIUserFull(CurrentUser.sAMAccountName, myAttributes, GetThumbNail, GetPhoto)

                ' On a portal error the code falls back to AD. If that also fails, a dialog names
                ' the account and CurrentUser is set to Nothing, which later leads to the NoADExit
                ' branch returning 0.
                If rCIUser.responseState.ToLower = "error" Then
                    WriteToEventLog("Could Not Read User from GALVENO-Cloud-Portal: (" + CurrentUser.sAMAccountName + ") - " + rCIUser.responseValue, EventLogEntryType.Error)

                    If Not GetActiveDirectoryData() Then

                        WriteToEventLog("Could Not Read User from AD - Download UserMode Panel: " + CurrentUser.sAMAccountName, EventLogEntryType.Error)

                        Dim msgPanel As frmUserNotFound = New frmUserNotFound()
                        msgPanel.lblUser.Text = CurrentUser.sAMAccountName
                        msgPanel.ShowDialog()

                        CurrentUser = Nothing
                    Else
                        WriteToEventLog("User read from AD: " + CurrentUser.sAMAccountName)
                    End If

                Else
                    ' The raw JSON is deserialized to an untyped object and mapped by
                    ' FetchJsonUser. A Nothing result leaves CurrentUser unchanged. Otherwise
                    ' sAMAccountName is replaced by the mail address, so the photo file names
                    ' below use the mail address.
                    Dim f_userJs As CIUser = CIUserHelper.FetchJsonUser(JsonConvert.DeserializeObject(rCIUser.returnValue), mySettings)

                    If f_userJs IsNot Nothing Then
                        CurrentUser = f_userJs
                        CurrentUser.sAMAccountName = CurrentUser.Mail
                    End If
                    WriteMemberOfToLog(CurrentUser.MemberOf)

                    If LowerCaseMail Then
                        CurrentUser.Mail = CurrentUser.Mail.ToLower()
                    End If
                    ' VB string equality treats Nothing as equal to "", so a missing given name
                    ' also yields an empty initial; for "Anna" the initial is "A".
                    If CurrentUser.givenName = "" Then
                        CurrentUser.firstchargivenname = ""
                    Else
                        CurrentUser.firstchargivenname = CurrentUser.givenName.Substring(0, 1)
                    End If

                    Try
                        ' The thumbnail is decoded and stored as thumb_<account>.jpg under
                        ' PathForSave\Images, replacing any earlier file. When saving is disabled
                        ' or there is no data, thumbnailPhoto is set to Nothing. Any exception,
                        ' including a path rejected by CombineInsideFolder, is logged only in
                        ' DebugMode and otherwise ignored.
                        If Not mySettings.INI_5_NotSaveThumnail AndAlso CurrentUser.thumbnailPhoto IsNot Nothing AndAlso Not String.IsNullOrEmpty(CurrentUser.thumbnailPhoto) Then

                            Dim tmpImagePath As String = Path.Combine(PathForSave, "Images")
                            If Not Directory.Exists(tmpImagePath) Then Directory.CreateDirectory(tmpImagePath)
                            Using tmpImageFromBase64 = modForEWS.Base64ToImage(CurrentUser.thumbnailPhoto)
                            Dim tmpImageForSave = CombineInsideFolder(tmpImagePath, "thumb_" + CurrentUser.sAMAccountName + ".jpg")
                            If File.Exists(tmpImageForSave) Then File.Delete(tmpImageForSave)
                            tmpImageFromBase64.Save(tmpImageForSave, System.Drawing.Imaging.ImageFormat.Jpeg)
                            End Using

                        Else
                            CurrentUser.thumbnailPhoto = Nothing
                        End If
                    Catch ex As Exception
                        If DebugMode Then
                            WriteToEventLog("ERROR thumbnailPhoto: " + ex.Message, EventLogEntryType.Error)

                        End If

                    End Try
                    Try
                        'Save CurrentUser.jpegPhoto as picture (filename jpeg_sAMaccount.jpg)
                        If Not mySettings.INI_5_NotSavejpegPhoto AndAlso CurrentUser.jpegPhoto IsNot Nothing AndAlso Not String.IsNullOrEmpty(CurrentUser.jpegPhoto) Then
                            Dim tmpImagePath As String = Path.Combine(PathForSave, "Images")
                            If Not Directory.Exists(tmpImagePath) Then Directory.CreateDirectory(tmpImagePath)
                            Using tmpImageFromBase64 = modForEWS.Base64ToImage(CurrentUser.jpegPhoto)
                            Dim tmpImageForSave = CombineInsideFolder(tmpImagePath, "jpeg_" + CurrentUser.sAMAccountName + ".jpg")
                            If File.Exists(tmpImageForSave) Then File.Delete(tmpImageForSave)
                            tmpImageFromBase64.Save(tmpImageForSave, System.Drawing.Imaging.ImageFormat.Jpeg)
                            End Using

                        Else
                            CurrentUser.jpegPhoto = Nothing
                        End If
                    Catch ex As Exception
                        If DebugMode Then
                            WriteToEventLog("ERROR jpegPhoto: " + ex.Message, EventLogEntryType.Error)

                        End If
                    End Try


                End If
            End If


            ' Downloads only for a user with a non-empty account name, and only once per process:
            ' TemplatesAlreadyLoaded is set after the download, so a later call skips this block
            ' and returns -1.
            If CurrentUser IsNot Nothing AndAlso Not String.IsNullOrEmpty(CurrentUser.sAMAccountName) Then
                If Not FoundLastUserInActiceDiretory AndAlso Not TemplatesAlreadyLoaded Then


                    Dim listCloudFilesPath As New List(Of String)

                    Dim listCloudFiles As New List(Of String)

                    'check for __config mode
                    PathForOpen = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "cylavik")
                    ' PathForOpen is module state reset on every pass: config mode uses the
                    ' __config subfolder, other runs use the CloudModePath subfolder set just
                    ' below.
                    If ConfigMode Then
                        PathForOpen = Path.Combine(PathForOpen, "__config")
                    End If

                    Dim PathForTemp As String = PathForOpen
                    ' PathForTemp gets a name "__YYYYMMDDhhmm-tmp" with minute resolution. Outside
                    ' config mode it lies beside the CloudModePath folder; in config mode it lies
                    ' inside __config, because PathForOpen already points there.
                    If Not PathForOpen.EndsWith(CloudModePath) Then
                        PathForTemp = Path.Combine(PathForTemp, "__" + Now.Year.ToString("0000") + Now.Month.ToString("00") + Now.Day.ToString("00") + Now.Hour.ToString("00") + Now.Minute.ToString("00") + "-tmp")
                        If Not ConfigMode Then
                            PathForOpen = Path.Combine(PathForOpen, CloudModePath)
                        End If
                    End If

                    ' Before downloading, leftover "-tmp" folders inside PathForOpen are removed
                    ' and the previous content is preserved in PathForTemp for comparison: config
                    ' mode copies it, other runs move the whole folder so PathForOpen starts out
                    ' missing. Any failure here is only logged.
                    If Directory.Exists(PathForOpen) Then
                        Try
                            'Delete all -tmp dirs into Cloudfolder
                            Dim folders = Directory.GetDirectories(PathForOpen, "*-tmp")
                            For Each folder As String In folders
                                Try
                                    Directory.Delete(folder, True)
                                Catch ex As Exception
                                    WriteToEventLog("HandleCloudFiles: delete directory (dir)" & folder & " EX: " & ex.Message)
                                End Try
                            Next
                            If Directory.Exists(PathForTemp) Then
                                Try
                                    Directory.Delete(PathForTemp, True)
                                Catch ex As Exception
                                    WriteToEventLog("HandleCloudFiles: delete directory (PathForTemp)" & PathForTemp & " EX: " & ex.Message)
                                End Try
                            End If

                            'Renew PathForTemp for comparing files
                            If ConfigMode Then
                                CopyFolder(PathForOpen, PathForTemp, True)
                            Else
                                Directory.Move(PathForOpen, PathForTemp)
                            End If


                        Catch ex As Exception

                            WriteToEventLog("HandleCloudFiles Ex (1): " & ex.Message, EventLogEntryType.Error)

                        End Try

                    End If

                    ' Recreates PathForOpen after a move; if it cannot be created the run ends
                    ' with a report and return value 1.
                    If Not EnsureDirectoryExist(PathForOpen) Then
                        EndWithSendEMailReport("ERROR - HandleCloudFiles CreateDir: " & PathForOpen)
                        Splasher.Close()
                        WriteOutLog()
                        Return 1
                    End If

                    ' Carriage returns are removed and line feeds converted to Environment.NewLine
                    ' before splitting into one entry per file; each entry holds fields separated
                    ' by ";" with the relative path first.
                    Dim FileListString As String = result2.responseValue.ToString()
                    FileListString = FileListString.Replace(vbCr, "")
                    FileListString = FileListString.Replace(vbLf, Environment.NewLine)
                    FileListString = FileListString.Replace(vbLf, "")
                    listCloudFilesPath = New List(Of String)(FileListString.Split(Environment.NewLine))
                    ' The normalized list is stored as __cloudfilelist.txt in PathForOpen. On the
                    ' next run that folder is moved or copied into PathForTemp, where this file is
                    ' read back as the previous list for the incremental comparison.
                    Dim Encoder As Encoding = Encoding.Default
                    If LoadSaveUnicode Then
                        Encoder = Encoding.Unicode
                    End If
                    Dim SplitLength = listCloudFilesPath.Count - 1
                    For iCounter As Integer = 0 To SplitLength

                    Next
                    Try
                        Dim objWriter As New System.IO.StreamWriter(Path.Combine(PathForOpen, "__cloudfilelist.txt"), False, Encoder)
                        objWriter.Write(FileListString)
                        objWriter.Close()
                    Catch ex As Exception
                        WriteToEventLog("HandleCloudFiles Ex (2): " & ex.Message, EventLogEntryType.Error)
                    End Try


                    ' Config mode first checks for a program update; when
                    ' DownloadAndHandleCloudUpdate returns True the run stops here with 0. The
                    ' retry counter value is then removed from the VB program settings; a failed
                    ' delete is reported through EndWithSendEMailReport.
                    If ConfigMode Then

                        If Not NoCloudUpdate Then
                            If DownloadAndHandleCloudUpdate() Then
                                Splasher.Close()
                                WriteOutLog()
                                Return 0
                            End If
                        End If

                        Try
                            DeleteSetting(My.Application.Info.AssemblyName, "Optionen", "DownloadretrycountCloud")

                        Catch ex As Exception
                            EndWithSendEMailReport("ERROR - Failed to Delete Key in Registry: " & ex.Message)
                        End Try
                    End If

                    ' AllFilesFound True means every listed file is downloaded. It becomes False
                    ' only when the previous list could be read from PathForTemp, so a first run
                    ' or a missing snapshot downloads everything.
                    Dim AllFilesFound As Boolean = True
                    Dim PathForTempCloudFilelist = Path.Combine(PathForTemp, "__cloudfilelist.txt")


                    If System.IO.File.Exists(PathForTempCloudFilelist) Then
                        Try
                            Dim cloudfile As String = System.IO.File.ReadAllText(PathForTempCloudFilelist)
                            listCloudFiles = New List(Of String)(cloudfile.Split(Environment.NewLine))
                            AllFilesFound = False
                        Catch ex As Exception
                            WriteToEventLog("HandleCloudFiles Ex (3): " & ex.Message, EventLogEntryType.Error)
                        End Try
                    End If

                    Dim myFilelist = listCloudFilesPath
                    'AllFilesFound = True to fetch all
                    If AllFilesFound = True Then
                        ' Full download: for each non-empty entry the first field is resolved
                        ' inside PathForOpen, subfolders are created when the path contains a
                        ' backslash, and the file is written only when bytes came back. An
                        ' exception skips only that file.
                        For iCounter As Integer = 0 To myFilelist.Count() - 1
                            Try
                                If Not String.IsNullOrEmpty(myFilelist(iCounter)) Then
                                    'Last Value is the Chksum
                                    Dim myfile = myFilelist(iCounter).Split(";"c)
                                    Splasher.Status(2) = myfile(0)

                                    Dim TargetFile As String = CombineInsideFolder(PathForOpen, myfile(0))

                                    Dim myfileByte As Byte() = WebRP.GetFile(myfile(0))

                                    Dim FileNamePath As String = String.Empty

                                    If myfile(0).LastIndexOf("\") > -1 Then
                                        FileNamePath = myfile(0).Substring(0, myfile(0).LastIndexOf("\"))
                                        EnsureDirectoryExist(Path.GetDirectoryName(TargetFile))
                                    End If
                                    If myfileByte IsNot Nothing Then File.WriteAllBytes(TargetFile, myfileByte)
                                End If
                            Catch ex As Exception
                                WriteToEventLog("HCF Getfile Range ex: " & ex.ToString(), EventLogEntryType.Error)
                            End Try
                        Next
                    Else
                        For iCounter As Integer = 0 To myFilelist.Count() - 1
                            Try
                                If Not String.IsNullOrEmpty(myFilelist(iCounter)) Then

                                    'Last Value is the Chksum
                                    Dim myfile = myFilelist(iCounter).Split(";"c)

                                    ' Incremental download: CheckForDownload receives the old
                                    ' list, the new list, the snapshot folder, the target folder
                                    ' and the file name, and only entries it approves are fetched
                                    ' and written like in the full download.
                                    If CheckForDownload(listCloudFiles, myFilelist, PathForTemp, PathForOpen, myfile(0)) Then
                                        Dim TargetFile As String = CombineInsideFolder(PathForOpen, myfile(0))

                                        Dim myfileByte As Byte() = WebRP.GetFile(myfile(0))

                                        Dim FileNamePath As String = String.Empty

                                        If myfile(0).LastIndexOf("\") > -1 Then
                                            FileNamePath = myfile(0).Substring(0, myfile(0).LastIndexOf("\"))
                                            EnsureDirectoryExist(Path.GetDirectoryName(TargetFile))
                                        End If
                                        If myfileByte IsNot Nothing Then File.WriteAllBytes(TargetFile, myfileByte)


                                    End If
                                End If
                            Catch ex As Exception
                                WriteToEventLog("HCF bMustDownload Range ex: " & ex.ToString(), EventLogEntryType.Error)
                            End Try
                        Next
                    End If


                    ' Set even when single files failed, so the download is not repeated in this
                    ' process.
                    TemplatesAlreadyLoaded = True

                    Try

                        If mySettings.INI_Language.ToLower.StartsWith("de") Then
                            Splasher.Status(1) = "Dateien check erledigt"
                        Else
                            Splasher.Status(1) = "Files check done"
                        End If
                        Splasher.Status(2) = ""
                    Catch ex As Exception
                        WriteToEventLog("HCF Splasher ex: " & ex.ToString(), EventLogEntryType.Error)

                    End Try

                    ' The first cleanup searched inside PathForOpen; this one removes every folder
                    ' ending in "-tmp" directly under the cylavik root.
                    If Directory.Exists(PathForTemp) Then
                        ' Once every entry has been handled the snapshot is no longer needed and
                        ' is removed; a failure is only logged.
                        Try
                            Directory.Delete(PathForTemp, True)
                        Catch ex As Exception
                            WriteToEventLog("HCF Delete Dir ex: " & ex.ToString(), EventLogEntryType.Error)
                        End Try
                    End If


                    Try
                        'delete all *-tmp 
                        Dim folders = Directory.GetDirectories(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "cylavik"))
                        For Each folder As String In folders
                            ' One Try covers the whole loop, so the first folder that cannot be
                            ' deleted stops the remaining deletions and the error is logged.
                            If folder.EndsWith("-tmp") Then
                                Directory.Delete(folder, True)
                            End If
                        Next
                    Catch ex As Exception
                        WriteToEventLog("HCF CleanUpDir ex: " & ex.ToString(), EventLogEntryType.Error)
                    End Try


                    ' FileNamePrefix is filled from the .htm files that are now in PathForOpen.
                    FileNamePrefix = GetFileNames(PathForOpen, "*.htm")
                End If
            Else
                ' Reached when no user could be determined; the run is reported and ends with 0,
                ' with no file download.
                EndWithSendEMailReport("GALVENO-Sign HandleCloudFiles - NoADExit")
                WriteToEventLog("HandleCloudFiles NoADExit", EventLogEntryType.Error)
                Splasher.Close()
                WriteOutLog()
                Return 0
            End If


        Catch ex As Exception
            ' Any exception not caught inside the steps above ends the run with a report, a closed
            ' splash screen, the written log and return value 1.
            EndWithSendEMailReport("ERROR - GALVENO-Sign HandleCloudFiles: " & ex.Message)
            WriteToEventLog("HandleCloudFiles Ex: " & ex.Message, EventLogEntryType.Error)
            Splasher.Close()
            WriteOutLog()
            Return 1
        End Try
        ' Reached after a completed download or when the download block was skipped for an already
        ' loaded or last-found user.
        Return -1
    End Function
End Module
