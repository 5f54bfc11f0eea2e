Option Compare Text
Imports System.IO
Imports System
Imports System.Text
Imports System.Threading
Imports System.Security.Cryptography
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.Dock
Imports System.ComponentModel
Imports Janus.Windows.UI.StatusBar
Imports Janus.Windows.EditControls
Imports Janus.Windows.FilterEditor
Imports System.Drawing
Imports Binarymission.WinFormControls.PopupControls

''' <summary>
''' This is the application entry point plus shared helpers. Main reads command-line switches,
''' creates or loads the settings file, fills clr with language strings, resolves the project
''' folder, optionally shows the login dialog, then builds and runs the main form and cleans up
''' afterwards. The module also holds the forms and paths other code reads. It also has helpers for
''' folder deletion, the backup cleanup run on BGW, password encryption, replacement lists and
''' converting files to UTF-16.
''' </summary>
Module StartMod
    Public Const sevZipSerial As String = "YOUR-SEVENZIP-SERIAL"

    Public CylaVikSettings As clsCylaVikSettings
    ''' <summary>
    ''' PassWordEnCrypt reads INI_Version from this object, and uses its newer key when the object
    ''' is Nothing.
    ''' </summary>
    Public mySettings As clsCylaVikSettings

    Public cLoggedInUser As clsLoggedInUser

    Public gSettings As GlobalSettings
    Public htmlEd As Editor_frm
    Public formAutotext As AutoTextfrm
    Public TemplatehtmlEd As TemplateEditor_frm
    Public templateformAutotext As TemplateAutoTextfrm
    Public formGrouptext As frmGroup
    Public formGManager As frmGroupManager
    Public formSpecialVar As SpezVar
    Public formSpecialVarList As SpezVarList
    Public formNavStatistic As frmNavStatistic
    Public formStatistic As frmStatistic
    Public formNavBrowser As frmNavBrowser
    Public formBrowser As frmBrowser

    Public formNavFTPi As frmNavFTPint
    Public formFTPi As Forms.FrmFTPint
    Public CopyMessageAlreadyShown As Boolean = False
    Public fiE As ImageEdit

    Public _adController As ADController
    Public cue As frm_UserEdit
    Public isLocal As Boolean = False
    Public isConnectTestSystem As Boolean = False

    ''' <summary>
    ''' Set in Main to editusers.lock in the startup folder, and deleted by CleanUpComplete.
    ''' </summary>
    Public sLockFile As String = String.Empty
    Public sLockContent As String = String.Empty
    ''' <summary>
    ''' Main sets this to the startup folder with a trailing backslash. The settings file, language
    ''' files, lock file and Preview folder paths are all built from it.
    ''' </summary>
    Public PathForOpen As String = String.Empty

    Public MyTemplatesPath As String = Path.Combine(Application.StartupPath, "Templates")

    Public strAppPath As String = Application.StartupPath
    ''' <summary>
    ''' Starts equal to the startup folder. Main replaces it with the parent folder, against which
    ''' relative StartUpDir values are resolved.
    ''' </summary>
    Public strAppPathOneUp As String = Application.StartupPath

    Public Imagefolder As String = String.Empty
    ''' <summary>
    ''' Resolved in Main from INI_ManagerStartUpDir, and left empty when that folder does not exist.
    ''' The daily backup copies from it.
    ''' </summary>
    Public MyProjectPath As String = String.Empty

    Public ProjectTempPath As String = String.Empty

    ''' <summary>
    ''' Main sets this before its first WriteToEventLog call. Until then, log writes fail and are
    ''' silently dropped.
    ''' </summary>
    Public InternLogFile As String = String.Empty

    Public cDescription As New Description
    ''' <summary>
    ''' Language string containers keyed by language code. Main adds the entry for the chosen
    ''' language, and indexing clr with a code that was never added throws.
    ''' </summary>
    Public clr As New SortedList(Of String, clsLanguageStringContainer)
    Public INI_AdController As String = String.Empty
    Public LastSucessFullADController As String = String.Empty
    Public OptionsChanged As Boolean = False
    Public ViewOnlySpecialVars As Boolean = False
    Public SpecialvarChanged As Boolean = False
    Public SelectedUserValue As New User(String.Empty)
    Public SelectedUserNewValue As New User(String.Empty)
    Public MyLanguage As String = String.Empty
    Public bUsrAdmin As Boolean = True
    Public maxProjects As Integer = 2
    ''' <summary>
    ''' Filled from a /adc: command-line argument.
    ''' </summary>
    Public AnotherDC As String = String.Empty
    ''' <summary>
    ''' Set by /debug. It makes Main and CleanUpComplete show numbered message boxes at each
    ''' checkpoint.
    ''' </summary>
    Public Debug_Mode As Boolean = False
    ''' <summary>
    ''' Set by /getstat. Main then skips the splash, the login and the main form.
    ''' </summary>
    Public GetStatisticOnly As Boolean = False

    Public myMainForm As Mainform = Nothing

    Public animationWhileStarting_Duration As Integer = 500
    Public durationToShowAlertPopupValue As Integer = 2000
    Public animationWhileClosing_Duration As Integer = 500

    Public myEMailMessageBody As String = String.Empty
    Public ShowMessageBoxOnMessage As Boolean = False

    ''' <summary>
    ''' When True, WriteToEventLog writes only Error entries.
    ''' </summary>
    Public DebugOnlyErrors As Boolean = False
    Public myErrorValue_Error As Boolean = False

    Public noInfoLog As Boolean = False
    Public mySplash As frmSplash

    Public Enum myCurrentViewModeEnum

        CylaVik
        CIMailPolicy

    End Enum

    Public Enum myCurrentViewFormEnum

        EditorView
        SpecialView
        TemplateView
        StatisticView
        SupportView
        FtpView
        GroupView

    End Enum

    Public myCurrentViewMode As myCurrentViewModeEnum
    Public myCurrentViewForm As myCurrentViewFormEnum

    ''' <summary>
    ''' Enables or disables the main panels and the ribbon together. When enabling, it runs
    ''' CheckLock again so that a lock still restricts navigation after the panels come back on.
    ''' myMainForm must already exist.
    ''' </summary>
    Sub SwapVisibleTo(bVal As Boolean)

        myMainForm.uipnEditor.Enabled = bVal
        myMainForm.uipnSpecial.Enabled = bVal
        myMainForm.uipnStatistic.Enabled = bVal
        myMainForm.uipnTemplate.Enabled = bVal
        myMainForm.uipnSupport.Enabled = bVal
        myMainForm.uiPnFtp.Enabled = bVal
        myMainForm.Ribbon1.Enabled = bVal
        If bVal = True Then
            CheckLock()
        End If
    End Sub
    Public ErrArray() As String

    ''' <summary>
    ''' Each start-up step depends on an earlier one. PathForOpen comes before the settings path,
    ''' the settings read before gSettings and clr are filled, InternLogFile before logging, and the
    ''' main form before CheckLock and init. Any exception not handled by an inner Try reaches the
    ''' outer Catch, which shows the full exception text.
    ''' </summary>
    <STAThread()>
    Sub Main()

        Try
            Application.EnableVisualStyles()

            Dim sArg() As String = Environment.GetCommandLineArgs
            ' Element 0 of GetCommandLineArgs is the program path, so scanning starts at 1. Each
            ' argument is tested case-insensitively and matches at most one switch, checked in the
            ' order /adc:, /debug, /getstat.
            For Index = 1 To sArg.GetUpperBound(0)
                Dim sValue = sArg(Index)
                ' The switch may sit anywhere in the argument. The value is everything after it,
                ' taken from the original text so its case is kept. For /ADC:dc02, InStr returns
                ' 1, and Mid from position 6 yields dc02.
                If InStr(sValue.ToLower, "/adc:", CompareMethod.Binary) > 0 Then
                    Dim index1 As Integer = InStr(sValue.ToLower, "/adc:", CompareMethod.Binary)
                    AnotherDC = Mid(sValue, index1 + 5)
                ElseIf InStr(sValue.ToLower, "/debug", CompareMethod.Binary) > 0 Then
                    Debug_Mode = True
                ElseIf InStr(sValue.ToLower, "/getstat", CompareMethod.Binary) > 0 Then
                    GetStatisticOnly = True
                End If
            Next

            ' The splash is skipped in statistics-only mode. Delay(1) keeps pumping messages for
            ' about a second so the splash can paint.
            If GetStatisticOnly = False Then
                mySplash = New frmSplash
                mySplash.Show()

                Application.DoEvents()
                Delay(1)

            End If

            ' For C:\Prog\ElraVel this gives C:\Prog; see the StartUpDir resolution below.
            strAppPathOneUp = Path.GetDirectoryName(strAppPath)
            PathForOpen = Application.StartupPath & "\"
            sLockFile = Path.Combine(PathForOpen, "editusers.lock")

            ' Assigned again now that PathForOpen holds the startup folder, so the settings file
            ' lives there no matter when the module field was first initialized.
            IniManagerFile = Path.Combine(PathForOpen, "ElraVel.xml")
            Try
                ' On first run, the language comes from the current UI culture: de for any culture
                ' starting with de, en otherwise. A file with the default values is then written
                ' so that the reader below has something to load.
                If Not File.Exists(IniManagerFile) Then
                    Try
                        If Globalization.CultureInfo.CurrentUICulture.Name.ToLower.StartsWith("de", StringComparison.InvariantCultureIgnoreCase) Then
                            My.Application.ChangeUICulture("de")
                            INI_ManagerStartUp_Language = "de"
                        Else
                            My.Application.ChangeUICulture("en")
                            INI_ManagerStartUp_Language = "en"
                        End If
                    Catch ex As Exception


                    End Try

                    ' A failure here lands in the Catch below, which shows the exception with the
                    ' plain caption Error because gSettings does not exist yet, and start-up goes
                    ' on to the reader.
                    XMLManagerWriter(IniManagerFile)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString, If(gSettings IsNot Nothing AndAlso clr.ContainsKey(gSettings.UserLanguage), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), "Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Fields named in the file overwrite the defaults here; gSettings has not been created
            ' at this point.
            XMLManagerReader(IniManagerFile)
            gSettings = New GlobalSettings

            ' An empty stored language becomes de, so UserLanguage always has a value for the clr
            ' lookups below.
            If String.IsNullOrEmpty(INI_ManagerStartUp_Language) Then
                INI_ManagerStartUp_Language = "de"
            End If
            gSettings.UserLanguage = INI_ManagerStartUp_Language

            CheckLngFiles(PathForOpen, "base", gSettings.UserLanguage)
            ' clr.Add throws if the key already exists. This is the first entry, and the later Add
            ' for a second code is guarded by a comparison.
            clr.Add(gSettings.UserLanguage, New clsLanguageStringContainer(PathForOpen, gSettings.UserLanguage))

            ' Codes starting with de switch the UI culture to de; every other code switches it to
            ' en.
            If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                My.Application.ChangeUICulture("de")
            Else
                My.Application.ChangeUICulture("en")
            End If

            Try
                ' Runs only if UserLanguage no longer equals the stored code after the assignment
                ' above. The empty Catch absorbs failures here, including Add on an existing key.
                If gSettings.UserLanguage <> INI_ManagerStartUp_Language Then
                    gSettings.UserLanguage = INI_ManagerStartUp_Language
                    CheckLngFiles(PathForOpen, "base", gSettings.UserLanguage)
                    clr.Add(gSettings.UserLanguage, New clsLanguageStringContainer(PathForOpen, gSettings.UserLanguage))
                End If
            Catch ex As Exception

            End Try

            If Debug_Mode Then MessageBox.Show("01")
            ' If the editor's toolbar definition is missing, it is restored from the copy under
            ' Ressource; an existing editor copy is left alone.
            Dim sFileForEditorPath As String = Path.Combine(PathForOpen, "editor\config\xml-toolbar\bralaria-toolbar-2013.xml")
            Dim sFileForToolbarPath As String = Path.Combine(PathForOpen, "Ressource\bralaria-toolbar-2013.xml")
            Try
                If Not File.Exists(sFileForEditorPath) AndAlso File.Exists(sFileForToolbarPath) Then
                    File.Copy(sFileForToolbarPath, sFileForEditorPath, True)
                    Delay(1)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Creates one log file per start in the temp folder, named from ElraVel_, the start
            ' time as yyyyMMddHHmmss and the user name. It must be set before the first
            ' WriteToEventLog call on the next line.
            InternLogFile = System.IO.Path.GetTempPath() & "ElraVel_" & Format(Now, "yyyyMMddHHmmss") & "_" & System.Environment.UserName & ".log"
            WriteToEventLog("ElraVel Version: " & Application.ProductVersion & " started on " & System.Environment.MachineName & "...", EventLogEntryType.Information)
            WriteToEventLog("Main 01a", EventLogEntryType.Information)

            ' The value is tried first as a UNC path starting with two backslashes, then as a
            ' drive or rooted path, then as a folder relative to strAppPathOneUp. With the default
            ' Kunden\Signd and the application in C:\Prog\ElraVel, the candidate is
            ' C:\Prog\Kunden\Signd. In every case MyProjectPath is set only if the folder exists.
            If INI_ManagerStartUpDir.StartsWith("\\") Then
                If Directory.Exists(INI_ManagerStartUpDir) Then
                    MyProjectPath = INI_ManagerStartUpDir
                End If
            ElseIf INI_ManagerStartUpDir.Contains(":\") OrElse Path.IsPathRooted(INI_ManagerStartUpDir) Then
                If Directory.Exists(INI_ManagerStartUpDir) Then
                    MyProjectPath = INI_ManagerStartUpDir
                End If
            Else
                If Directory.Exists(strAppPathOneUp & "\" & INI_ManagerStartUpDir) Then
                    MyProjectPath = strAppPathOneUp & "\" & INI_ManagerStartUpDir
                End If
            End If
            ' A ManagerVersion of 0, which is also the field's default, makes Main write the
            ' current values back to the file and read them again.
            If INI_ManagerVersion = "0" Then
                XMLManagerWriter(IniManagerFile)
                XMLManagerReader(IniManagerFile)
            End If
            If Debug_Mode Then MessageBox.Show("04")
            WriteToEventLog("Main 04", EventLogEntryType.Information)

            gSettings.UserLanguage = INI_ManagerStartUp_Language
            ' Statistics-only mode runs the statistic form's Init, performs the normal cleanup,
            ' and returns without creating the main form or showing a login.
            If GetStatisticOnly Then
                WriteToEventLog("GetStatisticOnly", EventLogEntryType.Information)
                formStatistic = New frmStatistic
                formStatistic.Init()
                CleanUpComplete()
                WriteToEventLog("GetStatisticOnly done", EventLogEntryType.Information)
                Return
            End If


            ' mySplash exists here because statistics-only mode, the only case without a splash,
            ' has already returned. When the dialog ends without authentication, Main returns
            ' before the main form is built.
            If INI_ManagerLoginRequired Then
                mySplash.Close()
                Application.DoEvents()
                Dim myLogin As New frmLogin
                myLogin.allowOnlyAdminLogin = False
                myLogin.ShowDialog()
                myLogin.Close()

                If Not blnAuthenticated Then
                    Return
                End If
            End If

            If Debug_Mode Then MessageBox.Show("09")
            WriteToEventLog("Main 09", EventLogEntryType.Information)
            Try
                ' If construction throws, the user is offered the file vs90_piaredist.exe from the
                ' startup folder.
                myMainForm = New Mainform()

            Catch ex As Exception


                Dim sPIAFile = Path.Combine(PathForOpen, "vs90_piaredist.exe")

                If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA1) & System.Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIA2) & System.Environment.NewLine _
                  & System.Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) _
                  & System.Environment.NewLine & "'" & sPIAFile & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.DirElraVel) _
                , clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAHeader), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then

                    If File.Exists(sPIAFile) Then
                        ' Shell does not wait for the started program; Main returns right after
                        ' it.
                        Shell(sPIAFile, AppWinStyle.NormalFocus)
                        Return
                    Else
                        MessageBox.Show(String.Format(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.File0NotFound), sPIAFile) _
                           & System.Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ContactSupport) _
                           & System.Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) _
                           & System.Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PIAFile) _
                              , clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), _
                          MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InstallComponent) _
                                        & System.Environment.NewLine & "'" & sPIAFile & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.DirElraVel) _
                                       , clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End Try

            If Debug_Mode Then MessageBox.Show("10")
            WriteToEventLog("Main 10", EventLogEntryType.Information)

            ' CheckLock works on myMainForm's navigation panels, so it can only run after the form
            ' has been constructed.
            CheckLock()
            If Debug_Mode Then MessageBox.Show("11")
            WriteToEventLog("Main 11", EventLogEntryType.Information)

            myMainForm.init()
            If Debug_Mode Then MessageBox.Show("12")
            WriteToEventLog("Main 12", EventLogEntryType.Information)
            Try
                ' AutoBackUp
                If INI_ManagerCreateDailyBackUp Then

                    ' The folder name is AutoBackup- followed by a four-digit year and a two-digit
                    ' month and day, all zero-padded. Names therefore sort in date order as text,
                    ' which SearchAllFolders relies on.
                    Dim sBackaupPath As String = Application.StartupPath & "\" & "AutoBackup-" &
                     Today.Year.ToString("0000") & "-" &
                    Today.Month.ToString("00") & "-" &
                     Today.Day.ToString("00")

                    ' Copying happens only when today's folder does not exist yet, so it runs at
                    ' most once per day. The cleanup on BGW below runs on every start while the
                    ' setting is on.
                    If Not Directory.Exists(sBackaupPath) Then
                        Directory.CreateDirectory(sBackaupPath)
                        ' Only top-level .htm, .rtf, .txt and .xml files of MyProjectPath are
                        ' copied; subfolders follow through Import.CopyFolder. MyProjectPath must
                        ' name an existing folder, otherwise GetFiles throws and the Catch below
                        ' logs the error.
                        For Each sVal As String In My.Computer.FileSystem.GetFiles(MyProjectPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly,
                                        "*.htm")
                            Dim sFile As String = Path.GetFileName(sVal)
                            My.Computer.FileSystem.CopyFile(sVal, Path.Combine(sBackaupPath, sFile))

                        Next

                        For Each sVal As String In My.Computer.FileSystem.GetFiles(MyProjectPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly,
                                        "*.rtf")
                            Dim sFile As String = Path.GetFileName(sVal)
                            My.Computer.FileSystem.CopyFile(sVal, Path.Combine(sBackaupPath, sFile))

                        Next

                        For Each sVal As String In My.Computer.FileSystem.GetFiles(MyProjectPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly,
                                      "*.txt")
                            Dim sFile As String = Path.GetFileName(sVal)
                            My.Computer.FileSystem.CopyFile(sVal, Path.Combine(sBackaupPath, sFile))

                        Next

                        For Each sVal As String In My.Computer.FileSystem.GetFiles(MyProjectPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly,
                                                          "*.xml")
                            Dim sFile As String = Path.GetFileName(sVal)
                            My.Computer.FileSystem.CopyFile(sVal, Path.Combine(sBackaupPath, sFile))

                        Next


                        Dim subdirs() As String = System.IO.Directory.GetDirectories(MyProjectPath)
                        For index As Integer = 0 To subdirs.Length - 1
                            Dim sFolder As String = Path.GetFileName(subdirs(index))

                            Import.CopyFolder(subdirs(index), Path.Combine(sBackaupPath, sFolder), True)
                        Next

                    End If


                    ' The worker is created on first use. Its DoWork handler removes older backup
                    ' folders in the background while the main form runs.
                    If BGW Is Nothing Then
                        BGW = New BackgroundWorker
                    End If
                    BGW.RunWorkerAsync()
                End If
            Catch ex As Exception

                If Debug_Mode Then MessageBox.Show("EX Backup: " & ex.Message)
                WriteToEventLog("EX Backup: " & ex.Message, EventLogEntryType.Information)

            End Try

            ' Blocks until the main form closes; CleanUpComplete then runs once.
            Application.Run(myMainForm)

            CleanUpComplete()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, If(gSettings IsNot Nothing AndAlso clr.ContainsKey(gSettings.UserLanguage), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), "Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub
    ''' <summary>
    ''' Returns errors as a list instead of throwing. It lists the folders named AutoBackup-*
    ''' directly under sPath and sorts them by name, then reverses them so the newest date comes
    ''' first. Every folder after the first keepFiles is deleted. With seven backup folders and
    ''' keepFiles 5, the sixth and seventh, the two oldest, are removed. If listing the folders
    ''' fails, the result is a single Read Directory entry.
    ''' </summary>
    Private Function SearchAllFolders(ByVal sPath As String, ByVal keepFiles As Integer) As List(Of ErrorAtFileOrFolder)
        Dim lToReturn As New List(Of ErrorAtFileOrFolder)
        Dim dirs() As String
        Try
            dirs = Directory.GetDirectories(sPath, "AutoBackup-*")
            ' Array.Sort uses the default string order, which for the digits and hyphens after the
            ' common prefix agrees with date order.
            Array.Sort(dirs)
            Array.Reverse(dirs)
            Dim sLastDir As String = String.Empty
            Dim iCountErr As Integer = 0
            For z As Integer = 0 To dirs.Length - 1
                iCountErr += 1
                If iCountErr > keepFiles Then
                    Try
                        ' DeleteDirectory empties the folder and its subfolders and collects
                        ' per-item errors. FileSystem.DeleteDirectory then removes the folder
                        ' itself together with anything left. An exception from either call is
                        ' recorded for that folder, and the loop continues.
                        Dim lError = DeleteDirectory(dirs(z), True, True)
                        lToReturn = addErrorsToList(lToReturn, lError)
                        My.Computer.FileSystem.DeleteDirectory(dirs(z), FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Catch ex As Exception
                        lToReturn.Add(New ErrorAtFileOrFolder("Error at Folder: " & dirs(z) & " - Error-Text: ", ex.Message))
                    End Try
                End If
            Next z

        Catch ex As Exception
            lToReturn.Add(New ErrorAtFileOrFolder("Read Directory", ex.Message))
        End Try
        Return lToReturn
    End Function
    ''' <summary>
    ''' Deletes directoryPath according to two switches and returns the recorded errors; a missing
    ''' directory yields one error entry rather than an exception. With neither flag, the folder is
    ''' removed only if it is empty. With recursiv only, it is removed with everything in it. With
    ''' both, files and subfolders are deleted through DeleteAllSubfolders but the folder itself is
    ''' kept. With deleteFiles only, top-level files are deleted, ignoring failures, and then the
    ''' folder is removed, which requires that it has no subfolders. Exceptions from
    ''' Directory.Delete are not caught here.
    ''' </summary>
    Public Function DeleteDirectory(ByVal directoryPath As String, recursiv As Boolean, deleteFiles As Boolean) As List(Of ErrorAtFileOrFolder)

        Dim lToReturn As New List(Of ErrorAtFileOrFolder)()
        If Directory.Exists(directoryPath) Then
            If recursiv = False AndAlso deleteFiles = False Then
                Directory.Delete(directoryPath, False)

            End If
            'Recursiv löscht alle zugänglichen Dateien im Ordner und die Dateien in Subordnern 
            If recursiv = True AndAlso deleteFiles = False Then
                Directory.Delete(directoryPath, True)
            End If
            If recursiv Then
                If deleteFiles Then

                    Dim dir As New DirectoryInfo(directoryPath)
                    Dim lError = DeleteAllSubfolders(directoryPath)
                    lToReturn = addErrorsToList(lToReturn, lError)
                End If
            End If
            If recursiv = False Then
                If deleteFiles Then
                    For Each sourceFile As String In Directory.GetFiles(directoryPath)
                        Try
                            File.Delete(sourceFile)
                        Catch
                        End Try

                    Next
                    Directory.Delete(directoryPath, False)
                End If
            End If

        Else
            lToReturn.Add(New ErrorAtFileOrFolder(directoryPath, "Can not find the directory"))
        End If
        Return lToReturn
    End Function
    ''' <summary>
    ''' Appends every item of ErrorList2 to ErrorList1 and returns ErrorList1 itself, so the first
    ''' list is changed in place. A Nothing first list is replaced by a new one, and a Nothing
    ''' second list adds nothing.
    ''' </summary>
    Private Function addErrorsToList(ByVal ErrorList1 As List(Of ErrorAtFileOrFolder), ByVal ErrorList2 As List(Of ErrorAtFileOrFolder)) As List(Of ErrorAtFileOrFolder)
        Dim lToReturn As List(Of ErrorAtFileOrFolder) = ErrorList1
        If lToReturn Is Nothing Then lToReturn = New List(Of ErrorAtFileOrFolder)
        If ErrorList2 Is Nothing Then Return lToReturn
        For i = 0 To ErrorList2.Count - 1
            lToReturn.Add(ErrorList2(i))
        Next
        Return lToReturn
    End Function


    ''' <summary>
    ''' Deletes every file in directoryPath, then each subfolder after emptying it through a
    ''' recursive call; directoryPath itself remains. Failures are recorded per item and do not stop
    ''' the loops.
    ''' </summary>
    Public Function DeleteAllSubfolders(ByVal directoryPath As String) As List(Of ErrorAtFileOrFolder)

        Dim lToReturn As New List(Of ErrorAtFileOrFolder)
        For Each sourceFile As String In Directory.GetFiles(directoryPath)
            Try
                File.Delete(sourceFile)
            Catch ex As Exception
                lToReturn.Add(New ErrorAtFileOrFolder("Error at file: " & sourceFile & " - Error-Text: ", ex.Message))
            End Try

        Next

        For Each subDirectory As String In Directory.GetDirectories(directoryPath)

            DeleteAllSubfolders(subDirectory)


            Try
                ' Removes the subfolder together with anything the recursive pass could not
                ' delete.
                Directory.Delete(subDirectory, True)
            Catch ex As Exception
                lToReturn.Add(New ErrorAtFileOrFolder("Error at subdirectory: " & subDirectory & " - Error-Text: ", ex.Message))
            End Try
        Next

        Return lToReturn
    End Function

    ''' <summary>
    ''' Runs once after the main form or the statistics run ends. It removes the Preview folder and
    ''' the lock file, then closes and disposes each form that was created. Each form is checked for
    ''' Nothing first, and errors from most of them are ignored. Finally the AD controller reference
    ''' is dropped, and debug and log markers trace each step.
    ''' </summary>
    Private Sub CleanUpComplete()

        ' Preview Inhalte löschen
        Try
            ' Windows paths are case-insensitive, so lowering the path does not change which
            ' folder is removed.
            Dim sPrevPath As String = Path.Combine(PathForOpen, "Preview").ToLower
            If Directory.Exists(sPrevPath) Then
                Directory.Delete(sPrevPath, True)
            End If
        Catch ex As Exception

        End Try

        Try
            ' Removes editusers.lock; lock.txt, which CheckLock looks for, is not touched.
            If File.Exists(sLockFile) Then File.Delete(sLockFile)
        Catch ex As Exception

        End Try
        If Debug_Mode Then MessageBox.Show("13")
        WriteToEventLog("Main 13", EventLogEntryType.Information)
        If Not htmlEd Is Nothing Then

            htmlEd.Close()
            htmlEd.Dispose()
        End If
        If Debug_Mode Then MessageBox.Show("14")
        WriteToEventLog("Main 14", EventLogEntryType.Information)
        If Not formAutotext Is Nothing Then
            Try
                formAutotext.Close()
                formAutotext.Dispose()
            Catch ex As Exception

            End Try

        End If
        If Debug_Mode Then MessageBox.Show("15")
        WriteToEventLog("Main 15", EventLogEntryType.Information)
        If Not TemplatehtmlEd Is Nothing Then
            Try
                TemplatehtmlEd.Close()
                TemplatehtmlEd.Dispose()
            Catch ex As Exception

            End Try
        End If
        If Debug_Mode Then MessageBox.Show("16")
        WriteToEventLog("Main 16", EventLogEntryType.Information)
        If Not templateformAutotext Is Nothing Then
            Try
                templateformAutotext.Close()
                templateformAutotext.Dispose()
            Catch ex As Exception

            End Try
        End If
        If Debug_Mode Then MessageBox.Show("17")
        WriteToEventLog("Main 19", EventLogEntryType.Information)
        If Not formSpecialVar Is Nothing Then
            Try
                formSpecialVar.Close()
                formSpecialVar.Dispose()
            Catch ex As Exception

            End Try

        End If
        If Debug_Mode Then MessageBox.Show("18")
        WriteToEventLog("Main 20", EventLogEntryType.Information)
        If Not formSpecialVarList Is Nothing Then
            Try
                formSpecialVarList.Close()
                formSpecialVarList.Dispose()
            Catch ex As Exception

            End Try
        End If
        If Debug_Mode Then MessageBox.Show("19")
        WriteToEventLog("Main 21", EventLogEntryType.Information)
        If Not formNavStatistic Is Nothing Then
            Try
                formNavStatistic.Close()
                formNavStatistic.Dispose()
            Catch ex As Exception

            End Try
        End If
        If Debug_Mode Then MessageBox.Show("20")
        WriteToEventLog("Main 22", EventLogEntryType.Information)
        If Not formStatistic Is Nothing Then
            Try
                formStatistic.Close()
                formStatistic.Dispose()
            Catch ex As Exception

            End Try
        End If
        If Debug_Mode Then MessageBox.Show("21")
        WriteToEventLog("Main 23", EventLogEntryType.Information)
        If Not formNavBrowser Is Nothing Then
            Try
                formNavBrowser.Close()
                formNavBrowser.Dispose()
                formNavBrowser = Nothing
            Catch ex As Exception

            End Try
        End If

        If Debug_Mode Then MessageBox.Show("22")
        WriteToEventLog("Main 24", EventLogEntryType.Information)
        If Not formBrowser Is Nothing Then
            Try

                formBrowser.Close()
                formBrowser.Dispose()
                formBrowser = Nothing
            Catch ex As Exception

            End Try
        End If
        If Debug_Mode Then MessageBox.Show("23")
        WriteToEventLog("Main 25", EventLogEntryType.Information)

        If Not formNavFTPi Is Nothing Then
            Try

                formNavFTPi.Close()
                formNavFTPi.Dispose()
            Catch ex As Exception

            End Try
        End If
        If Debug_Mode Then MessageBox.Show("24")
        WriteToEventLog("Main 26", EventLogEntryType.Information)

        If Not formFTPi Is Nothing Then
            Try
                formFTPi.Close()
                formFTPi.Dispose()
            Catch ex As Exception

            End Try
        End If
        If Debug_Mode Then MessageBox.Show("25")
        WriteToEventLog("Main 27", EventLogEntryType.Information)

        ' Clearing the field is all that happens to the AD controller here.
        If Not _adController Is Nothing Then
            _adController = Nothing
        End If

        If Debug_Mode Then MessageBox.Show("26")
        WriteToEventLog("Main 28 - END", EventLogEntryType.Information)

    End Sub


    ''' <summary>
    ''' Puts the main form into a restricted mode when a lock.txt file exists in the startup folder
    ''' or the logged-in user's Editor value is a dash. Automatic update checks are switched off,
    ''' navigation panel 1 is activated, and every other navigation panel is disabled. Nothing is
    ''' re-enabled when there is no lock. myMainForm must exist and have at least two navigation
    ''' panels.
    ''' </summary>
    Public Sub CheckLock()
        Dim sLockPath = Path.Combine(Application.StartupPath, "lock.txt")

        Dim bLock As Boolean = False
        If File.Exists(sLockPath) Then bLock = True

        'lock vergeben
        If cLoggedInUser IsNot Nothing AndAlso cLoggedInUser.Editor = "-" Then
            bLock = True
        End If

        If bLock Then
            ' Update checks stay off for the rest of the run; this method never sets the flag back
            ' to True.
            INI_UpdateCheckAuto = False


            myMainForm.uipNav.Panels(1).Activate()
            For index As Integer = 0 To myMainForm.uipNav.Panels.Count - 1
                If index <> 1 Then myMainForm.uipNav.Panels(index).Enabled = False
            Next

        End If


    End Sub



    ''' <summary>
    ''' Converts a value to a string and maps a database Null to String.Empty. On Error Resume Next
    ''' makes a failed conversion return Nothing instead of raising an error.
    ''' </summary>
    Public Function auslesen(ByVal v As Object) As String
        On Error Resume Next
        If VarType(v) = VariantType.Null Then
            Return String.Empty
        End If
        Return CStr(v)
    End Function

    ''' <summary>
    ''' Converts a value to an Integer with CInt, so the text 75 becomes 75. A database Null gives
    ''' 0. Text CInt cannot convert makes execution skip past the Return to the end of the function,
    ''' which also yields 0.
    ''' </summary>
    Public Function ZahlAuslesen(ByVal v As Object) As Integer
        On Error Resume Next
        If VarType(v) = VariantType.Null Then
            Return 0
        End If
        Return CInt(v)
    End Function

    ''' <summary>
    ''' Waits at least the given number of seconds by the system clock while pumping window
    ''' messages. Delay(0) returns after one pass. The return value is the argument.
    ''' </summary>
    Function Delay(ByVal seconds As Integer) As Integer
        Dim start As Date = Date.Now
        Dim now As Date

        Do
            Application.DoEvents()
            now = Date.Now
            Dim span As TimeSpan = now.Subtract(start)
            If span.TotalSeconds >= seconds Then Exit Do
        Loop
        Return seconds
    End Function

    ''' <summary>
    ''' Sets German captions for the grid's built-in texts; the entries given English text keep
    ''' English captions.
    ''' </summary>
    Sub SetGridExLanguage2German(ByVal ctlGridEx As GridEX)
        With ctlGridEx.BuiltInTexts
            .Item(GridEXBuiltInText.GroupByBoxInfoText) = "Ziehen Sie eine Spaltenüberschrift hierher um danach zu gruppieren."
            .Item(GridEXBuiltInText.CalendarNoneButtonText) = "keine"
            .Item(GridEXBuiltInText.CalendarTodayButtonText) = "Heute"
            .Item(GridEXBuiltInText.RecordNavigatorTextAfterPositionBox) = "Datensatz:|von"
            .Item(GridEXBuiltInText.RecordNavigatorCannotJumpToRecordError) = "Sie können nicht zum angegebenen Datensatz springen"
            .Item(GridEXBuiltInText.FilterBarAllDropDownItemText) = ""
            .Item(GridEXBuiltInText.CalendarMonthViewNoneButtonText) = "keine"
            .Item(GridEXBuiltInText.FilterBarOlderFilterItemText) = "älter"
            .Item(GridEXBuiltInText.FilterBarLastMonthFilterItemText) = "letzter Monat"
            .Item(GridEXBuiltInText.FilterBarEarlierThisMonthFilterItemText) = "Earlier This Month"
            .Item(GridEXBuiltInText.FilterBarThreeWeeksAgoFilterItemText) = "Three Weeks Ago"
            .Item(GridEXBuiltInText.FilterBarTwoWeeksAgoFilterItemText) = "Two Weeks Ago"
            .Item(GridEXBuiltInText.FilterBarLastWeekFilterItemText) = "Last Week"
            .Item(GridEXBuiltInText.FilterBarYesterdayFilterItemText) = "Yesterday"
            .Item(GridEXBuiltInText.FilterBarTodayFilterItemText) = "Today"
            .Item(GridEXBuiltInText.FilterBarTomorrowFilterItemText) = "Tomorrow"
            .Item(GridEXBuiltInText.FilterBarNextWeekFilterItemText) = "Next Week"
            .Item(GridEXBuiltInText.FilterBarTwoWeeksAwayFilterItemText) = "Two Weeks Away"
            .Item(GridEXBuiltInText.FilterBarThreeWeeksAwayFilterItemText) = "Three Weeks Away"
            .Item(GridEXBuiltInText.FilterBarLaterThisMonthFilterItemText) = "Later This Month"
            .Item(GridEXBuiltInText.FilterBarNextMonthFilterItemText) = "Next Month"
            .Item(GridEXBuiltInText.FilterBarBeyondNextMonthFilterItemText) = "Beyond Next Month"
            .Item(GridEXBuiltInText.FilterBarAddConditionPopupOption) = "OK"
            .Item(GridEXBuiltInText.FilterBarCancelConditionPopupOption) = "Abbrechen"
            .Item(GridEXBuiltInText.FilterBarShowRowMenuItemText) = ""
            .Item(GridEXBuiltInText.FilterBarRowConditionEqualTo) = "gleich"
            .Item(GridEXBuiltInText.FilterBarRowConditionNotEqualTo) = "nicht gleich"
            .Item(GridEXBuiltInText.FilterBarRowConditionGreaterThan) = "größer als"
            .Item(GridEXBuiltInText.FilterBarRowConditionGreaterThanOrEqualTo) = "größer als oder gleich"
            .Item(GridEXBuiltInText.FilterBarRowConditionLessThan) = "kleiner als"
            .Item(GridEXBuiltInText.FilterBarRowConditionLessThanOrEqualTo) = "kleiner als oder gleich"
            .Item(GridEXBuiltInText.FilterBarRowConditionContains) = "enthält"
            .Item(GridEXBuiltInText.FilterBarRowConditionNotContains) = "enthält nicht"
            .Item(GridEXBuiltInText.FilterBarRowConditionEndsWith) = "endet mit"
            .Item(GridEXBuiltInText.FilterBarRowConditionBeginsWith) = "beginnt mit"
            .Item(GridEXBuiltInText.FilterBarRowConditionIsNull) = "{Leer}"
            .Item(GridEXBuiltInText.FilterBarRowConditionIsNotNull) = "{nicht Leer}"
            .Item(GridEXBuiltInText.FilterBarRowConditionClear) = "löschen"
        End With

    End Sub

    ''' <summary>
    ''' Sets German captions for the filter editor's built-in texts.
    ''' </summary>
    Sub SetFilterbarLanguage2German(ByVal ctlFilterEditor As FilterEditor)
        With ctlFilterEditor.BuiltInTextList
            .Item(BuiltInText.FilterEditor_ConditionName) = "Filterkriterien festlegen..."
            .Item(BuiltInText.BeginsWithCaption) = "beginnt mit"
            .Item(BuiltInText.BetweenCaption) = "zwischen"
            .Item(BuiltInText.ContainsCaption) = "enthält"
            .Item(BuiltInText.EndsWithCaption) = "endet mit"
            .Item(BuiltInText.EqualToCaption) = "gleich"
            .Item(BuiltInText.GreaterThanCaption) = "größer als"
            .Item(BuiltInText.GreaterThanOrEqualToCaption) = "größer als oder gleich"
            .Item(BuiltInText.IsInCaption) = "einer von"
            .Item(BuiltInText.IsNullCaption) = "ist Leer"
            .Item(BuiltInText.IsZeroCaption) = "ist Null"
            .Item(BuiltInText.LessThanCaption) = "kleiner als"
            .Item(BuiltInText.LessThanOrEqualToCaption) = "kleiner als oder gleich"
            .Item(BuiltInText.NotBetweenCaption) = "nicht zwischen"
            .Item(BuiltInText.NotContainsCaption) = "enthält nicht"
            .Item(BuiltInText.NotEqualToCaption) = "nicht gleich"
            .Item(BuiltInText.NotInCaption) = "nichts von"
            .Item(BuiltInText.NotIsNullCaption) = "ist nicht Leer"
            .Item(BuiltInText.NotIsZeroCaption) = "ist nicht Null"
            .Item(BuiltInText.OperatorAndCaption) = "und"
            .Item(BuiltInText.OperatorAndNotCaption) = "und nicht"
            .Item(BuiltInText.OperatorOrCaption) = "oder"
            .Item(BuiltInText.OperatorOrNotCaption) = "oder nicht"
            .Item(BuiltInText.OperatorXorCaption) = "Xoder"
            .Item(BuiltInText.OperatorXorNotCaption) = "Xoder nicht"
            .Item(BuiltInText.RootConditionLineText) = "Kriterium hinzufügen"
            .Item(BuiltInText.ConditionLineText) = "Entferne Kriterium"
            .Item(BuiltInText.SelectFieldCaption) = "Wähle Feld"
            .Item(BuiltInText.NotCaption) = "Nicht"
            .Item(BuiltInText.True_Caption) = "Wahr"
            .Item(BuiltInText.False_Caption) = "Falsch"
            .Item(BuiltInText.ShowFieldsGroupBox) = "Zeige Felder zum Vergleich"
            .Item(BuiltInText.RefuteConditionTip) = "Kriterium verneinen"
            .Item(BuiltInText.AcceptConditionTip) = "Kriterium bestätigen"
            .Item(BuiltInText.RootConditionLineTip) = "Kriterium hinzufügen"
            .Item(BuiltInText.ConditionLineTip) = "Entferne Kriterium"
            .Item(BuiltInText.TodayCaption) = "Heute"
        End With
    End Sub

    ' da es ja im module immer noch neue Verschlüsselung eingeführt worden ist, sollte auch der Zugriff entsprechend sein
    Public Function PassWordEnCrypt(ByVal PassCrypted As String) As String
        ' Decrypts a value in the format PassWordCrypt produces: base64 of a 16-byte IV followed
        ' by the ciphertext. The key is the 16-byte MD5 hash of a fixed string, which gives
        ' AES-128 with the RijndaelManaged defaults of CBC mode and PKCS7 padding. An empty input
        ' returns an empty string, and any exception falls back to PassWordEnCryptOld.
        If PassCrypted = String.Empty Then Return String.Empty
        Try
            Dim rijndaelCipher As RijndaelManaged = New RijndaelManaged
            Dim saltSize As Integer = 16
            Dim passBytes As Byte()
            Dim hmm As MD5CryptoServiceProvider = New MD5CryptoServiceProvider

            ' An INI_Version below 6 selects the older key string, the one PassWordCrypt encrypts
            ' with. Version 6 or higher, or no mySettings at all, selects the newer one.
            If mySettings IsNot Nothing Then
                If mySettings.INI_Version < 6 Then
                    passBytes = hmm.ComputeHash(System.Text.Encoding.UTF8.GetBytes("cimb"))
                Else
                    ' Neu vergeben nach versions
                    passBytes = hmm.ComputeHash(System.Text.Encoding.UTF8.GetBytes("cixy"))
                End If
            Else
                ' neu vergeben nach versions
                passBytes = hmm.ComputeHash(System.Text.Encoding.UTF8.GetBytes("cixy"))
            End If


            hmm.Clear()

            ' Reading the IV advances the memory stream, so the CryptoStream created below starts
            ' decrypting at the first ciphertext byte.
            Dim Cipher As Byte() = Convert.FromBase64String(PassCrypted)
            Dim memStream As MemoryStream = New MemoryStream(Cipher)
            Dim IV As Byte() = New Byte((16) - 1) {}

            memStream.Read(IV, 0, saltSize)
            rijndaelCipher.IV = IV
            rijndaelCipher.Key = passBytes

            Dim cryptStream As CryptoStream = New CryptoStream(memStream, rijndaelCipher.CreateDecryptor(), CryptoStreamMode.Read)
            ' New Byte(n) has n+1 elements, so the buffer is one byte longer than the ciphertext.
            ' The plaintext is never longer than that, and only byteCount bytes are decoded.
            Dim btCipherText As Byte() = New Byte(CType(memStream.Length - saltSize, Integer)) {}
            Dim byteCount As Integer = cryptStream.Read(btCipherText, 0, btCipherText.Length)
            Dim strDecrypted As String = System.Text.Encoding.UTF8.GetString(btCipherText, 0, byteCount)

            cryptStream.Close()
            rijndaelCipher.Clear()

            Return strDecrypted
        Catch

            ' Exceptions such as invalid base64, or a padding error after decrypting with the
            ' wrong key, land here, and the older key is tried instead.
            Return PassWordEnCryptOld(PassCrypted)
        End Try
    End Function


    ' da es ja im module immer noch neue Verschlüsselung eingeführt worden ist, sollte auch der Zugriff entsprechend sein
    Public Function PassWordEnCryptOld(ByVal PassCrypted As String) As String
        If PassCrypted = String.Empty Then Return String.Empty
        Try
            Dim rijndaelCipher As RijndaelManaged = New RijndaelManaged
            Dim saltSize As Integer = 16
            Dim hmm As MD5CryptoServiceProvider = New MD5CryptoServiceProvider

            ' ganz alte Version muss "cimb" bleiben
            Dim passBytes As Byte() = hmm.ComputeHash(System.Text.Encoding.UTF8.GetBytes("cimb"))
            ' Uses the same layout and algorithm as PassWordEnCrypt, but always with the older
            ' key. Any failure returns an empty string, so a caller cannot tell a failed
            ' decryption from an empty password.
            hmm.Clear()

            Dim Cipher As Byte() = Convert.FromBase64String(PassCrypted)
            Dim memStream As MemoryStream = New MemoryStream(Cipher)
            Dim IV As Byte() = New Byte((16) - 1) {}

            memStream.Read(IV, 0, saltSize)
            rijndaelCipher.IV = IV
            rijndaelCipher.Key = passBytes

            Dim cryptStream As CryptoStream = New CryptoStream(memStream, rijndaelCipher.CreateDecryptor(), CryptoStreamMode.Read)
            Dim btCipherText As Byte() = New Byte(CType(memStream.Length - saltSize, Integer)) {}
            Dim byteCount As Integer = cryptStream.Read(btCipherText, 0, btCipherText.Length)
            Dim strDecrypted As String = System.Text.Encoding.UTF8.GetString(btCipherText, 0, byteCount)

            cryptStream.Close()
            rijndaelCipher.Clear()

            Return strDecrypted
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Encrypts the text as UTF-8 with the older key and returns base64 of the IV followed by the
    ''' ciphertext. A five-character ASCII password is 5 bytes, padded to one 16-byte block, so the
    ''' result is 32 bytes in total and 44 base64 characters. PassWordEnCryptOld always uses this
    ''' key; PassWordEnCrypt uses it directly only when mySettings.INI_Version is below 6.
    ''' </summary>
    Public Function PassWordCrypt(ByVal PassEnCrypted As String) As String
        Dim strEncrypted As String = ""
        Dim rijndaelCipher As RijndaelManaged = New RijndaelManaged
        Dim hmm As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
        Dim passBytes As Byte() = hmm.ComputeHash(System.Text.Encoding.UTF8.GetBytes("cimb"))
        hmm.Clear()
        rijndaelCipher.Key = passBytes
        ' A new random IV per call means the same password encrypts differently each time, so
        ' results cannot be compared as strings.
        rijndaelCipher.GenerateIV()

        Dim IV As Byte() = rijndaelCipher.IV
        Dim memStream As MemoryStream = New MemoryStream
        memStream.Write(IV, 0, IV.Length)
        Dim cryptStream As CryptoStream = New CryptoStream(memStream, rijndaelCipher.CreateEncryptor(), CryptoStreamMode.Write)
        Dim ClearData As Byte() = System.Text.Encoding.UTF8.GetBytes(PassEnCrypted)
        cryptStream.Write(ClearData, 0, ClearData.Length)
        cryptStream.FlushFinalBlock()
        ' The IV and the ciphertext are both in memStream only after FlushFinalBlock has written
        ' the last padded block.
        strEncrypted = Convert.ToBase64String(memStream.ToArray)
        cryptStream.Close()
        rijndaelCipher.Clear()
        Return strEncrypted
    End Function

    ''' <summary>
    ''' Rewrites an RTF file in place in the system ANSI code page. Wherever \line\b0 occurs, \b0 is
    ''' moved ahead of \line so that bold ends before the line break. Only the write is guarded; a
    ''' read failure propagates to the caller.
    ''' </summary>
    Sub ReplaceKnownRTFProblem(ByVal myFileToOpen As String)

        Dim sr As StreamReader = New StreamReader(myFileToOpen, System.Text.Encoding.Default)
        Dim logInhalt As String = sr.ReadToEnd()

        sr.Close()
        Dim responsetext As String = logInhalt
        responsetext = responsetext.Replace("\line\b0", "\b0 \line")
        Try
            Dim tw As New StreamWriter(myFileToOpen, False, System.Text.Encoding.Default)
            tw.Write(responsetext)
            tw.Close()

        Catch ex As Exception
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorCreateFile) & " " & myFileToOpen, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
    ''' <summary>
    ''' Applies a replacement list to myFileToOpen and rewrites the file in enc. Both files are read
    ''' as UTF-16 when IsUnicode finds a two-byte byte order mark, and otherwise in the system ANSI
    ''' code page. A missing list file, or a list with fewer than two lines, leaves the target
    ''' untouched.
    ''' </summary>
    Sub FileCharReplace(ByVal myReplaceFile As String, ByVal myFileToOpen As String, ByVal enc As System.Text.Encoding)
        Dim sr1 As StreamReader
        If File.Exists(myReplaceFile) Then
            If IsUnicode(myReplaceFile) Then
                sr1 = New StreamReader(myReplaceFile, System.Text.Encoding.Unicode)
            Else
                sr1 = New StreamReader(myReplaceFile, System.Text.Encoding.Default)
            End If

            Dim strInhalt1 As String = sr1.ReadToEnd()
            sr1.Close()

            ' The list is split at CR LF, so a list saved with LF-only line ends is a single line
            ' and changes nothing.
            Dim strReplaceList() As String = Split(strInhalt1, System.Environment.NewLine, , CompareMethod.Text)

            If strReplaceList.Length > 1 Then
                If IsUnicode(myFileToOpen) Then
                    sr1 = New StreamReader(myFileToOpen, System.Text.Encoding.Unicode)
                Else
                    sr1 = New StreamReader(myFileToOpen, System.Text.Encoding.Default)
                End If
                Dim strInhalt As String = sr1.ReadToEnd()
                sr1.Close()

                Dim strResultingText As String = strInhalt
                For i As Integer = 0 To strReplaceList.Length - 2 Step 2
                    ' alles ersetzen
                    strReplaceList(i) = strReplaceList(i).Replace("<enter>", System.Environment.NewLine)
                    strReplaceList(i + 1) = strReplaceList(i + 1).Replace("<enter>", System.Environment.NewLine)
                    strResultingText = strResultingText.Replace(strReplaceList(i), strReplaceList(i + 1))

                Next

                Try
                    Dim tw1 As New StreamWriter(myFileToOpen, False, enc)
                    tw1.Write(strResultingText)
                    tw1.Close()
                Catch ex As Exception
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorCreateFile) & " " & myFileToOpen, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

        End If
    End Sub
    ''' <summary>
    ''' Works exactly like FileCharReplace: the same pairing of list lines, the &lt;enter&gt; token
    ''' and the encoding rules apply.
    ''' </summary>
    Sub ReplaceImageInTXT(ByVal myReplaceFile As String, ByVal myFileToOpen As String, ByVal enc As System.Text.Encoding)
        Dim sr1 As StreamReader
        If File.Exists(myReplaceFile) Then
            If IsUnicode(myReplaceFile) Then
                sr1 = New StreamReader(myReplaceFile, System.Text.Encoding.Unicode)
            Else
                sr1 = New StreamReader(myReplaceFile, System.Text.Encoding.Default)
            End If
            Dim strInhalt1 As String = sr1.ReadToEnd()
            sr1.Close()

            Dim strReplaceList() As String = Split(strInhalt1, System.Environment.NewLine, , CompareMethod.Text)

            If strReplaceList.Length > 1 Then

                If IsUnicode(myFileToOpen) Then
                    sr1 = New StreamReader(myFileToOpen, System.Text.Encoding.Unicode)
                Else
                    sr1 = New StreamReader(myFileToOpen, System.Text.Encoding.Default)
                End If
                Dim strInhalt As String = sr1.ReadToEnd()
                sr1.Close()

                Dim strResultingText As String = strInhalt
                For i As Integer = 0 To strReplaceList.Length - 2 Step 2
                    ' alles ersetzen
                    strReplaceList(i) = strReplaceList(i).Replace("<enter>", System.Environment.NewLine)
                    strReplaceList(i + 1) = strReplaceList(i + 1).Replace("<enter>", System.Environment.NewLine)
                    strResultingText = strResultingText.Replace(strReplaceList(i), strReplaceList(i + 1))

                Next
                Try
                    Dim tw1 As New StreamWriter(myFileToOpen, False, enc)
                    tw1.Write(strResultingText)
                    tw1.Close()
                Catch ex As Exception
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorCreateFile) & " " & myFileToOpen, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If

        End If
    End Sub

    ''' <summary>
    ''' Adds a line break after each &lt;br /&gt;, appends a semicolon to empty color and
    ''' background-color values before the closing quote, and drops a space before &lt;/a&gt;. For
    ''' example, style="font: x; color: " becomes style="font: x; color: ;".
    ''' </summary>
    Function DefaultReplacementForHtm(ByVal sVal As String) As String

        sVal = sVal.Replace("<br />", "<br />" & System.Environment.NewLine)
        sVal = sVal.Replace("; color: """, "; color: ;""")
        sVal = sVal.Replace("-color: """, "-color: ;""")
        sVal = sVal.Replace(" </a>", "</a>")

        Return sVal
    End Function

    ''' <summary>
    ''' Detects a byte order mark: after one Read, CurrentEncoding reflects any mark found, and only
    ''' UTF-16 marks, little- or big-endian, are two bytes long. A UTF-8 mark (three bytes), a
    ''' UTF-32 mark (four), no mark, or an empty file all give False. Exceptions such as a missing
    ''' file are rethrown to the caller.
    ''' </summary>
    Function IsUnicode(ByVal filePath As String) As Boolean
        Try
            Dim Bytes As Byte()
            Using reader = New StreamReader(filePath, True)
                reader.Read()
                Bytes = reader.CurrentEncoding.GetPreamble()
            End Using
            If Not Bytes Is Nothing AndAlso Bytes.Length = 2 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs on a worker thread. It keeps the five newest AutoBackup folders in the startup folder,
    ''' removes older ones, and logs each reported error without showing anything to the user.
    ''' </summary>
    Private Sub BGW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGW.DoWork
        Try

            Dim sPath As String = Application.StartupPath
            WriteToEventLog("BGW Autobackup start: " & Now, EventLogEntryType.Information)
            Dim lError = SearchAllFolders(sPath, 5)
            For i As Integer = 0 To lError.Count - 1
                WriteToEventLog(String.Format("Error in Clear Autobackup Dirs: {0} - {1}", lError(i).Name, lError(i).sError), EventLogEntryType.Information)
            Next

        Catch ex As Exception
            WriteToEventLog("ERROR in BGW Autobackup: " & ex.Message, EventLogEntryType.Information)
        End Try
    End Sub

    Private Sub BGW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW.RunWorkerCompleted
        WriteToEventLog("BGW Autobackup complete: " & Now, EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses above attach DoWork and RunWorkerCompleted
    ''' as soon as Main assigns a new worker.
    ''' </summary>
    Private WithEvents BGW As BackgroundWorker


    ' anwendung beim Abspeichern und keiner hat andererseits seine Texte als Unicode abgespeichert und kann diez nicht lesen
    Sub WriteOutUnicode(ByVal FileName As String)
        ' Rewrites a file as UTF-16 unless it already is UTF-16; a missing file is reported to the
        ' user.
        If Not File.Exists(FileName) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & FileName, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim sr1 As StreamReader
        If IsUnicode(FileName) Then
            sr1 = New StreamReader(FileName, System.Text.Encoding.Unicode)
            sr1.Close()
            Exit Sub
        End If

        ' UFT-8   /ASCII    Unicode


        sr1 = New StreamReader(FileName, System.Text.Encoding.Default, True)
        ' The content is read in the system ANSI code page, or as its byte order mark indicates
        ' when it has one, so a UTF-8 file with a mark converts correctly.
        Dim InhaltText As String = sr1.ReadToEnd
        sr1.Close()

        If FileName.ToLower.EndsWith(".rtf") Then
            Dim myneu As String = ConvertEncoding(InhaltText, System.Text.Encoding.Default, System.Text.Encoding.Unicode)
        End If


        ' Encoding.Unicode is UTF-16 little-endian, and StreamWriter writes its two-byte mark.
        ' IsUnicode therefore returns True for the result, and a second call leaves the file
        ' alone.
        Dim tw As New StreamWriter(FileName, False, System.Text.Encoding.Unicode)
        tw.Write(InhaltText)
        tw.Close()
    End Sub

    ' anwendung beim Abspeichern und keiner hat andererseits seine Texte als Unicode abgespeichert und kann diez nicht lesen
    Sub CreateUnicodeFilesManually(ByVal FileName As String, ByVal isNewFile As Boolean)
        ' Converts the .htm and .txt files next to FileName through WriteOutUnicodeManually and
        ' shows a short notice near the lower right of the primary screen. It runs only when
        ' htmlEd.ChangesDone is False; otherwise a save-first message appears. htmlEd must exist.
        If htmlEd.ChangesDone = False Then
            Dim myFile As String = FileName
            If myFile = "" Then
                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoFileSelected), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Everything before the last dot is the base name. For example, C:\p\sig.htm gives
            ' C:\p\sig, and so C:\p\sig.htm and C:\p\sig.txt. A name without any dot makes
            ' Substring throw.
            Dim myf1 As String = myFile.Substring(0, myFile.LastIndexOf("."))
            Dim myFileHtm As String = myf1 & ".htm"
            Dim myftempRtf As String = myf1 & ".rtf"
            Dim myftempTxt As String = myf1 & ".txt"
            WriteOutUnicodeManually(myFileHtm, isNewFile)
            WriteOutUnicodeManually(myftempTxt, isNewFile)

            Dim myAlert As New BinaryAlertPopup
            myAlert.AlertPopupStyle = BinaryAlertPopupStyle.Information
            Dim screenPosition As Point
            ' Places the popup 347 pixels left of and 75 pixels above the working area's
            ' lower-right corner.
            screenPosition.X = Screen.PrimaryScreen.WorkingArea.Right - 347
            screenPosition.Y = Screen.PrimaryScreen.WorkingArea.Bottom - 75
            myAlert.Show("Information", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UnicodeCreated), animationWhileStarting_Duration, durationToShowAlertPopupValue, animationWhileClosing_Duration, screenPosition)

        Else
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.SaveFirst), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub

    ''' <summary>
    ''' Works like WriteOutUnicode, with two differences. For a new file, a missing path is skipped
    ''' silently. The content is read in the system ANSI code page without byte order mark
    ''' detection.
    ''' </summary>
    Sub WriteOutUnicodeManually(ByVal FileName As String, ByVal isNewFile As Boolean)
        If Not isNewFile AndAlso Not File.Exists(FileName) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & FileName, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If File.Exists(FileName) Then
            Dim sr1 As StreamReader
            If IsUnicode(FileName) Then
                sr1 = New StreamReader(FileName, System.Text.Encoding.Unicode)
                sr1.Close()
                Exit Sub
            End If

            ' UFT-8   /ASCII    Unicode


            sr1 = New StreamReader(FileName, System.Text.Encoding.Default)
            Dim InhaltText As String = sr1.ReadToEnd
            sr1.Close()

            If FileName.ToLower.EndsWith(".rtf") Then
                Dim myneu As String = ConvertEncoding(InhaltText, System.Text.Encoding.Default, System.Text.Encoding.Unicode)
            End If


            Dim tw As New StreamWriter(FileName, False, System.Text.Encoding.Unicode)
            tw.Write(InhaltText)
            tw.Close()
        End If
    End Sub

    ''' <summary>
    ''' Encodes value with trg, then decodes those bytes with src's decoder and returns the
    ''' resulting characters.
    ''' </summary>
    Private Function ConvertEncoding(ByVal value As String, ByVal src As Encoding, ByVal trg As Encoding) As String
        Dim decoder As Decoder = src.GetDecoder()
        Dim ascii_byts As Byte() = trg.GetBytes(value)
        Dim ascii_chars(decoder.GetCharCount(ascii_byts, 0, ascii_byts.Length) - 1) As Char
        decoder.GetChars(ascii_byts, 0, ascii_byts.Length, ascii_chars, 0)
        Return New String(ascii_chars)
    End Function

    ''' <summary>
    ''' Same as CreateUnicodeFilesManually, but it uses WriteOutUnicode, which reports missing
    ''' files, and cuts the base name by a fixed length.
    ''' </summary>
    Sub CreateUnicodeFiles(ByVal FileName As String)
        If htmlEd.ChangesDone = False Then
            Dim myFile As String = FileName
            If myFile = "" Then
                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoFileSelected), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Assumes a three-letter extension: sig.htm gives sig, while sig.html gives sig. and
            ' therefore sig..htm.
            Dim myf1 As String = myFile.Substring(0, myFile.Length - 4)

            Dim myFileHtm As String = myf1 & ".htm"
            Dim myftempRtf As String = myf1 & ".rtf"
            Dim myftempTxt As String = myf1 & ".txt"
            WriteOutUnicode(myFileHtm)
            WriteOutUnicode(myftempTxt)
            Dim myAlert As New BinaryAlertPopup
            myAlert.AlertPopupStyle = BinaryAlertPopupStyle.Information
            Dim screenPosition As Point
            screenPosition.X = Screen.PrimaryScreen.WorkingArea.Right - 347
            screenPosition.Y = Screen.PrimaryScreen.WorkingArea.Bottom - 75
            myAlert.Show("Information", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UnicodeCreated), animationWhileStarting_Duration, durationToShowAlertPopupValue, animationWhileClosing_Duration, screenPosition)

        Else
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.SaveFirst), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub

    ''' <summary>
    ''' Replaces each &lt;img ...&gt; tag with its alt text, turning literal \n sequences into
    ''' &lt;br&gt;; a tag without alt is removed. Any failure is logged and the original input is
    ''' returned. The same happens when a &lt;img has no closing &gt;.
    ''' </summary>
    Function ReplacePictureInHTMForTxtFile(ByVal str_Source As String) As String
        Try
            Const condition As String = "<img"
            Dim str_Rev As String = str_Source

            str_Rev = str_Rev.Replace("<IMG", "<img")

            Dim intStart As Integer = 0
            Dim intRepLength As Integer = 0
            Do
                ' intStart holds the 1-based position of the last tag's closing >. Subtracting how
                ' much shorter the replacement made the text moves it to the same place in the
                ' shortened string. In a<img alt="Hi">b, the tag spans positions 2 to 15 and
                ' becomes Hi, so intRepLength is 12 and the next search starts after position 3,
                ' just past Hi.
                intStart = intStart - intRepLength
                intRepLength = 0
                Dim myInt As Integer = InStr(intStart + 1, str_Rev, condition, CompareMethod.Text)
                If myInt > 0 Then
                    Dim myInt2 As Integer = InStr(myInt + 1, str_Rev, ">", CompareMethod.Text)
                    If myInt2 = 0 Then
                        Return str_Source
                    End If
                    intStart = myInt2

                    Dim replaceble As String = Mid(str_Rev, myInt, (myInt2 - myInt) + 1)

                    myInt = replaceble.IndexOf("alt=")
                    Dim sTemp As String = String.Empty
                    Dim FullReplace() As String = Split(replaceble, " ", , CompareMethod.Text)

                    If myInt > -1 Then

                        ' Skips alt= plus one character for the opening quote, then cuts at the
                        ' next double quote, so only double-quoted alt values are read. A value
                        ' without a closing double quote makes Substring throw, and the whole
                        ' input comes back unchanged.
                        sTemp = replaceble.Substring(myInt + "alt=".Length + 1)
                        Dim iCut As Integer = sTemp.IndexOf(Chr(34))
                        sTemp = sTemp.Substring(0, iCut)

                        sTemp = sTemp.Replace("\n", "<br>")
                    End If

                    ' String.Replace swaps every identical copy of the tag at once, not only the
                    ' one found.
                    str_Rev = str_Rev.Replace(replaceble, sTemp)
                    intRepLength = replaceble.Length - sTemp.Length
                Else
                    Exit Do
                End If
            Loop

            Return str_Rev
        Catch ex As Exception
            WriteToEventLog("ReplaceInHTM ERROR " & ex.Message, EventLogEntryType.Error)
            Return str_Source
        End Try

    End Function

End Module
