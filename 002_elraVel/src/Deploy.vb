' Copies a project directory (MyProjectPath) to a target folder the user picks, usually a logon
' share or policy path. The target must be picked before copying can start. A sorted list of
' previously used targets is kept in path.txt next to the application. A lock.txt next to the
' application switches to a locked mode, which copies only the htm/rtf/txt trio and image files,
' with subdirectory clearing set from configuration. Otherwise the target can be cleared first and
' the whole project is copied. After either copy, if CylaVik.xml enables web-service mode,
' cylavik.exe is run with /ewssyncall and a nonzero exit code aborts with an error. Option Compare
' Text makes = and <> on strings case-insensitive, but not String methods such as StartsWith,
' EndsWith, IndexOf or Replace.
Option Compare Text

Imports System.IO
Imports System.Security
Imports System.Diagnostics
Imports Microsoft.Win32
Imports System.Threading
Imports System.Windows.Forms

Public Class Deploy
    ''' <summary>
    ''' List of earlier targets, one directory per line: read by Init, appended by UiButton1_Click,
    ''' opened for editing by UiButton4_Click.
    ''' </summary>
    Dim fpath As String = Path.Combine(Application.StartupPath, "path.txt")
    ''' <summary>
    ''' Only the existence of this file matters; it selects locked mode in Init and UiButton2_Click.
    ''' </summary>
    Dim lockfile As String = Path.Combine(Application.StartupPath, "lock.txt")

    ''' <summary>
    ''' Built when the form instance is created, from MyProjectPath at that moment; later changes to
    ''' MyProjectPath do not reach this field.
    ''' </summary>
    Dim CylaVikConfigFile As String = IO.Path.Combine(MyProjectPath, "CylaVik.xml")

    ''' <summary>
    ''' Load delegates to Init so the refresh button can rerun exactly the same setup.
    ''' </summary>
    Private Sub Deploy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Init()
    End Sub

    ''' <summary>
    ''' SetLanguage runs first because it resets every caption to its default; Label1 and lblMode
    ''' are then overwritten here. Setting Label2 to the placeholder raises Label2_TextChanged, and
    ''' the explicit disable below also covers the case where the text did not change.
    ''' </summary>
    Private Sub Init()
        SetLanguage()
        ' UiCheckBox1_Click stores the value as the string "True" or "False"; when nothing is
        ' stored yet, the default True is used.
        UiCheckBox1.Checked = GetSetting(Application.ProductName, Application.ProductName, "DeployClear", True)
        UiButton2.Enabled = False
        Label1.Text = MyProjectPath
        ListBox1.Items.Clear()
        ' Sorting makes the display alphabetical whatever order the lines have in the file.
        ListBox1.Sorted = True
        Dim sr As StreamReader
        If File.Exists(fpath) Then
            ' Open the file to read from.
            sr = File.OpenText(fpath)
            ' Reads until Peek reports end of file; blank lines are added as empty items too.
            While (sr.Peek() > -1)
                ListBox1.Items.Add(sr.ReadLine())
            End While
            sr.Close()
        End If
        ' In locked mode the checkbox only shows the configured
        ' INI_ManagerClearDirectoryInLockedMode value. It and the Default button are disabled
        ' because UiButton2_Click reads the configuration value, not the checkbox.
        If File.Exists(lockfile) = True Then
            UiCheckBox1.Checked = False
            If modManagerXML.INI_ManagerClearDirectoryInLockedMode = True Then
                UiCheckBox1.Checked = True
            End If
            UiCheckBox1.Enabled = False
            UiButton3.Enabled = False
        End If

        'MODE !
        Try
            ' Web-service mode is shown only when both flags are true; otherwise lblMode keeps the
            ' filesystem text set by SetLanguage. CylaVikSettings is assigned here and read again
            ' after a deploy.
            If IO.File.Exists(CylaVikConfigFile) Then
                CylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(CylaVikConfigFile)
                If CylaVikSettings.INI_EWSWhileUserNotinAD = True AndAlso CylaVikSettings.INI_EWSIsConfigured = True Then
                    If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                        lblMode.Text = "Modus: Web-Service"
                    Else
                        lblMode.Text = "Mode: Web-Service"
                    End If
                    ppMode.Image = My.Resources.server_earth
                End If
            Else
                ' A missing config file is reported in the mode label rather than in a dialog.
                lblMode.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & CylaVikConfigFile
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Label2 holds the target path. Both language placeholders begin with "---", so the copy
    ''' button stays disabled until a real path is shown.
    ''' </summary>
    Private Sub Label2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.TextChanged
        If Not Label2.Text.StartsWith("---") Then
            UiButton2.Enabled = True
        Else
            UiButton2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The chosen folder becomes the target at once. It is also remembered, but only if it is not
    ''' already in the list.
    ''' </summary>
    Private Sub UiButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton1.Click
        Dim fbDialog As New FolderBrowserDialog
        fbDialog.Description = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.SelectDirectory)
        If fbDialog.ShowDialog() = DialogResult.OK Then
            Label2.Text = fbDialog.SelectedPath
            Dim exitsts As Boolean = False
            ' Compares with ToLower, so "D:\Share" and "d:\share" count as the same entry.
            For r = 0 To ListBox1.Items.Count - 1
                If ListBox1.Items.Item(r).ToString.ToLower = fbDialog.SelectedPath.ToLower Then
                    exitsts = True
                    Exit For
                End If
            Next
            If Not exitsts Then
                ListBox1.Items.Add(fbDialog.SelectedPath)
                ' Appends the path plus a newline to path.txt; a write failure is ignored, and the
                ' list box still shows the entry until the next Init reloads the file.
                Try
                    Dim fs As FileInfo = New FileInfo(fpath)
                    Dim w As StreamWriter = fs.AppendText()
                    w.Write(fbDialog.SelectedPath)
                    w.Write(Environment.NewLine)
                    w.Close()
                Catch ex As Exception
                End Try
            End If

        End If
        fbDialog = Nothing
    End Sub

    ''' <summary>
    ''' Validates the target, copies in locked or normal mode, optionally runs the web-service sync,
    ''' then reports success. The button is disabled while this runs and re-enabled only on success
    ''' or after a failed cylavik.exe delete. Other early exits leave it disabled until Label2's
    ''' text changes.
    ''' </summary>
    Private Sub UiButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton2.Click
        Try
            ' Label2 may hold a list entry whose %logonserver% was replaced, so the resolved path
            ' is what gets checked.
            If IO.Directory.Exists(Label2.Text) = False Then
                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.DirectoryNotFound) & " " & Label2.Text, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Refuses to copy the project onto itself, which in normal mode would also clear the
            ' source. Only letter case is ignored: "C:\P\" and "C:\P" are still different.
            If Label2.Text.ToLower = MyProjectPath.ToLower Then
                MessageBox.Show("SAME DIRECTORY!!! EXIT!!!", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            UiButton2.Enabled = False

            ' HTM is a file name taken from the main form; the prefix is everything before the
            ' last dot, so "sig.v2.htm" gives "sig.v2". A name with no dot makes Substring(0, -1)
            ' throw, which the outer handler reports.
            Dim HTM As String = StartMod.myMainForm.cbcSpecialVar.Text
            Dim sPrefixName As String = HTM.Substring(0, HTM.LastIndexOf("."))


            'Lock.txt=Lock-Script
            If File.Exists(lockfile) = True Then
                ' Each of the three files with the shared prefix is copied with overwrite in its
                ' own Try, so one failure is reported and the others are still attempted.
                Try
                    File.Copy(IO.Path.Combine(MyProjectPath, HTM), IO.Path.Combine(Label2.Text, HTM), True)
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorCopyHtm), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
                Try
                    File.Copy(IO.Path.Combine(MyProjectPath, sPrefixName & ".rtf"), IO.Path.Combine(Label2.Text, sPrefixName & ".rtf"), True)
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorCopyRtf), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try

                Try
                    File.Copy(IO.Path.Combine(MyProjectPath, sPrefixName & ".txt"), IO.Path.Combine(Label2.Text, sPrefixName & ".txt"), True)
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorCopyTxt), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try

                ' The clear decision comes from configuration, not the checkbox. Only the target's
                ' subdirectories are removed; its top-level files stay, and a failed directory is
                ' skipped silently.
                If INI_ManagerClearDirectoryInLockedMode = True Then

                    For Each d In Directory.GetDirectories(Label2.Text)
                        Try
                            DeleteDirectory(d)
                        Catch ex As Exception

                        End Try
                    Next

                    ' Both branches make the same copy call; they differ only in the clearing
                    ' above.
                    CopyFolderInLockedMode(MyProjectPath, Label2.Text, True)

                Else
                    CopyFolderInLockedMode(MyProjectPath, Label2.Text, True)

                End If


            Else

                ' Normal mode with clearing: the source is tidied for newer executables, the
                ' target's cylavik.exe is removed, then listed file types and all subdirectories
                ' are removed.
                If UiCheckBox1.Checked = True Then
                    Dim cylaVikExePath As String = Path.Combine(MyProjectPath, "cylavik.exe")

                    If File.Exists(Path.Combine(MyProjectPath, "cylavik.exe")) = True Then
                        Dim oFversionInfo As System.Diagnostics.FileVersionInfo
                        oFversionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(cylaVikExePath)
                        Dim iFversion As Integer = oFversionInfo.FileMajorPart
                        Dim iPart As Integer = oFversionInfo.FilePrivatePart
                        Dim sVBS As String
                        If iFversion >= 6 Then
                            If iFversion > 6 OrElse iPart >= 3 Then
                                Dim CylaVikNetVBS As String = Path.Combine(MyProjectPath, "CylaVik-Net.VBS")
                                If File.Exists(CylaVikNetVBS) = True Then
                                    sVBS = File.ReadAllText(CylaVikNetVBS)
                                    ' Patches the source script by inserting the config rule on a
                                    ' tab-indented line after the png rule, only when the rule is
                                    ' absent, so repeated deploys do not duplicate it. If the png
                                    ' rule is missing, Replace changes nothing but the file is
                                    ' still rewritten, using Encoding.Default.
                                    Dim neu As String = "if lcase(right(DateiX.Name,6))=""config"" then doCopy = true"
                                    Dim alt As String = "if lcase(right(DateiX.Name,3))=""png"" then doCopy = true"
                                    If sVBS.IndexOf(neu) = -1 Then
                                        sVBS = sVBS.Replace(alt, alt & Environment.NewLine & vbTab & neu)
                                        System.IO.File.WriteAllText(CylaVikNetVBS, sVBS, System.Text.Encoding.Default)
                                    End If
                                End If

                                ' These deletions act on the source project directory, not the
                                ' target, so the listed DLLs are not carried over by the copy that
                                ' follows; each failure is shown and the next DLL is still tried.
                                If File.Exists(Path.Combine(MyProjectPath, "Independentsoft.Webdav.Exchange.dll")) = True Then
                                    Try
                                        File.Delete(Path.Combine(MyProjectPath, "Independentsoft.Webdav.Exchange.dll"))
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End If

                                If File.Exists(Path.Combine(MyProjectPath, "AbcnetqrLib.dll")) = True Then
                                    Try
                                        File.Delete(Path.Combine(MyProjectPath, "AbcnetqrLib.dll"))
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End If

                                If File.Exists(Path.Combine(MyProjectPath, "SautinSoft.HtmlToRtf.dll")) = True Then
                                    Try
                                        File.Delete(Path.Combine(MyProjectPath, "SautinSoft.HtmlToRtf.dll"))
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End If

                                If File.Exists(Path.Combine(MyProjectPath, "CG.Controls.Grid.dll")) = True Then
                                    Try
                                        File.Delete(Path.Combine(MyProjectPath, "CG.Controls.Grid.dll"))
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End If

                                If File.Exists(Path.Combine(MyProjectPath, "Microsoft.Exchange.WebServices.dll")) = True Then
                                    Try
                                        File.Delete(Path.Combine(MyProjectPath, "Microsoft.Exchange.WebServices.dll"))
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End If

                            End If
                        End If
                    End If


                    ' cylavik.exe at the target is deleted on its own before anything else. If it
                    ' is in use, the deploy stops with hints before any other target file is
                    ' removed.
                    Try
                        Dim FilePath As String = Path.Combine(Label2.Text, "cylavik.exe")
                        If File.Exists(FilePath) = True Then
                            File.Delete(FilePath)
                        End If
                    Catch ex As Exception
                        Dim sHints As String = String.Empty
                        If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                            sHints &= "1.) Prüfen Sie ob Schreib/Löschrechte gegeben sind." & Environment.NewLine
                            sHints &= "2.) Stellen Sie sicher, dass die Datei CylaVik.exe nicht im Zugriff eines anderen Benutzers ist." & Environment.NewLine

                            sHints &= Environment.NewLine
                            sHints &= "Sofern sich die Datei im Zugriff befindet, versuchen Sie es später nochmals bzw. löschen Sie die CylaVik.exe manuell am Zielpfad."
                        Else
                            sHints &= "1.) Make sure you have write/delete rights." & Environment.NewLine
                            sHints &= "2.) Make sure file CylaVik.exe is not in use at targetpath." & Environment.NewLine

                            sHints &= Environment.NewLine
                            sHints &= "If file is in use try later or delete CylaVik.exe manually at target."
                        End If
                        MessageBox.Show(ex.Message & Environment.NewLine & Environment.NewLine & sHints, "CylaVik - Deploy/Verteilen - Delete/Löschen", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        UiButton2.Enabled = True
                        Exit Sub
                    End Try

                    ' The patterns are cleared one by one; the exe pattern runs after cylavik.exe
                    ' has already been removed above.
                    Import.DeleteFilesByType(Label2.Text, "*.exe")
                    Import.DeleteFilesByType(Label2.Text, "*.dll")
                    Import.DeleteFilesByType(Label2.Text, "*.htm")
                    Import.DeleteFilesByType(Label2.Text, "*.rtf")
                    Import.DeleteFilesByType(Label2.Text, "*.txt")
                    Import.DeleteFilesByType(Label2.Text, "*.xml")
                    Import.DeleteFilesByType(Label2.Text, "*.vbs")

                    Import.DeleteFilesByType(Label2.Text, "*.zip")

                    ' Each subdirectory is removed depth-first by DeleteDirectory; a failure on
                    ' one is ignored and the loop continues.
                    For Each d In Directory.GetDirectories(Label2.Text)
                        Try
                            DeleteDirectory(d)
                        Catch ex As Exception
                        End Try
                    Next
                End If
                ' Runs whether or not the target was cleared; with the checkbox off, the project
                ' is copied over the existing contents.
                Import.CopyFolder(MyProjectPath, Label2.Text, True)
            End If

            Try
                ' Re-reads the config so changes made since Init are used for the sync decision.
                If IO.File.Exists(CylaVikConfigFile) Then
                    CylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(CylaVikConfigFile)

                    If CylaVikSettings.INI_EWSWhileUserNotinAD = True AndAlso CylaVikSettings.INI_EWSIsConfigured = True Then
                        'Call WebService for File Updating.
                        Splasher.Show()
                        ' Pumps the message loop until Splasher.MySplashForm is no longer Nothing;
                        ' there is no timeout.
                        Do
                            Application.DoEvents()
                        Loop While Splasher.MySplashForm Is Nothing
                        Try
                            If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                                Splasher.Status(1) = "WEB-Service update... Bitte warten."
                            Else
                                Splasher.Status(1) = "WEB-Service update... Please wait."
                            End If

                            Application.DoEvents()
                            Dim cisignexe As String = IO.Path.Combine(MyProjectPath, "cylavik.exe")

                            ' If the executable is missing, an error is shown but flow continues
                            ' to the success message.
                            If IO.File.Exists(cisignexe) Then
                                cisignexe = IO.Path.Combine(MyProjectPath, "cylavik.exe")
                                Dim processWebService As New Process
                                processWebService.StartInfo = New ProcessStartInfo(cisignexe)
                                processWebService.StartInfo.Arguments = "/ewssyncall"
                                ' Output is redirected and read to the end before WaitForExit; the
                                ' child cannot block on a full output pipe, and the text itself is
                                ' discarded.
                                processWebService.StartInfo.UseShellExecute = False
                                processWebService.StartInfo.RedirectStandardOutput = True
                                processWebService.StartInfo.CreateNoWindow = True
                                processWebService.Start()
                                processWebService.StandardOutput.ReadToEnd()
                                processWebService.WaitForExit()

                                ' Compares the exit code as text; anything other than "0" hides
                                ' the splash, shows a localized error and stops before the success
                                ' message.
                                If processWebService.ExitCode.ToString <> "0" Then
                                    Splasher.Hide()
                                    If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                                        MessageBox.Show("Es ist ein Fehler beim Übertragen der Web-Service-Dateien aufgetreten." & Environment.NewLine & "Überprüfen Sie Ihre Einstellungen in der CylaVik Konfiguration 'Web-Service'", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Else
                                        MessageBox.Show("A error at transmitting the Web-Service-Files occurred." & Environment.NewLine & "Check your settings inside CylaVik Configuration 'Web-Service'", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                    Exit Sub
                                End If
                            Else
                                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & cisignexe, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If

                        Catch ex As Exception
                            Splasher.Hide()
                            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                    End If
                Else
                    ' A missing config file is only noted in the label; the deploy is still
                    ' reported as successful.
                    lblMode.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) & " " & CylaVikConfigFile
                End If
                ' Hide is called even when the splash was never shown, which happens on every path
                ' except web-service mode.
                Splasher.Hide()
            Catch ex As Exception
                MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.OperationSuccessfull), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            UiButton2.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes only the top-level files of a folder. Attributes are reset to Normal first so
    ''' read-only, hidden or system files can be removed; a failed attribute change is logged as a
    ''' warning and deletion is still attempted.
    ''' </summary>
    Public Sub DeleteFiles(ByVal PathForDelete As String)
        ' delets files in folderpath
        Try
            Dim objDirectory As DirectoryInfo = New DirectoryInfo(PathForDelete)
            Dim i As Integer
            ' For an empty folder GetUpperBound(0) is -1, so the loop body never runs.
            Dim objFiles() As FileInfo = objDirectory.GetFiles()
            For i = 0 To objFiles.GetUpperBound(0)
                Try
                    clsmodEventLog.WriteToEventLog("Set DeleteFiles Attributes to Normal for: " & objFiles(i).FullName, EventLogEntryType.Information)
                    objFiles(i).Attributes = FileAttributes.Normal       'remove hidden readonly system
                Catch ex As Exception
                    clsmodEventLog.WriteToEventLog("Set DeleteFiles Attributes to Normal Ex: " & objFiles(i).FullName & Environment.NewLine & " " & ex.ToString, EventLogEntryType.Warning)
                End Try

                ' A failing delete jumps to the outer Catch, so the remaining files are skipped
                ' and only a generic entry is logged.
                objFiles(i).Delete()
            Next

        Catch ex As Exception
            clsmodEventLog.WriteToEventLog("DeleteFiles Error!", EventLogEntryType.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Works depth-first: files first, then each subdirectory, then the folder itself.
    ''' Directory.Delete without the recursive flag requires an empty folder, so any file left
    ''' behind makes it throw to the caller.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal path As String)
        If Directory.Exists(path) = True Then
            DeleteFiles(path)
            For Each d As String In Directory.GetDirectories(path)
                DeleteDirectory(d)
            Next
            Directory.Delete(path)
        End If
    End Sub

    ''' <summary>
    ''' Top-level files are copied only when the name ends in gif, jpg or png, ignoring case. The
    ''' target name is the last segment after "\" or "/". With OverWrite off, an existing target file makes
    ''' File.Copy throw.
    ''' </summary>
    Public Sub CopyFolderInLockedMode(ByVal sPath As String, ByVal NewPath As String, Optional ByVal OverWrite As Boolean = True)
        ' The target folder is created if missing, so recursive calls can pass new subfolder
        ' paths.
        If Directory.Exists(NewPath) = False Then
            Directory.CreateDirectory(NewPath)
        End If

        ' Copy all the files & Replaces any files with the same name

        Dim i As Integer
        Dim r() As String = Directory.GetFiles((sPath))
        Dim r1() As String = Directory.GetDirectories((sPath))
        Dim it As Boolean = False

        For i = 0 To r.Length - 1
            it = False
            If r(i).ToLower.EndsWith("gif") Then
                it = True
            End If
            If r(i).ToLower.EndsWith("jpg") Then
                it = True
            End If
            If r(i).ToLower.EndsWith("png") Then
                it = True
            End If
            If it = True Then
                If OverWrite = True Then
                    ' With OverWrite on, an existing target file is deleted before the copy. The
                    ' name is the last segment after splitting on both separators:
                    ' "C:\p\img\a.png" gives "a.png".
                    If File.Exists(IO.Path.Combine(NewPath, r(i).ToString.Split("\"c, "/"c)(r(i).ToString.Split("\"c, "/"c).Length - 1))) = True Then
                        File.Delete(IO.Path.Combine(NewPath, r(i).ToString.Split("\"c, "/"c)(r(i).ToString.Split("\"c, "/"c).Length - 1)))
                    End If
                End If
                File.Copy(r(i).ToString, IO.Path.Combine(NewPath, r(i).ToString.Split("\"c, "/"c)(r(i).ToString.Split("\"c, "/"c).Length - 1)))
            End If
        Next


        Dim s As Integer
        ' Subfolder handling follows the same configuration flag. When set, each subfolder whose
        ' name does not start with "." is copied in full by Import.CopyFolder; otherwise the
        ' recursion keeps the image-only rule at every level and includes dot folders.
        If modManagerXML.INI_ManagerClearDirectoryInLockedMode = True Then
            For s = 0 To r1.Length - 1
                ' Skips the subfolder that is the target itself, so a target nested inside the
                ' source is not copied into itself; Option Compare Text makes this test
                ' case-insensitive.
                If r1(s) <> NewPath Then
                    ' Takes the text after the last separator, so "C:\p\.git" yields ".git" and is
                    ' skipped.
                    If Not r1(s).Substring((r1(s).LastIndexOfAny({"\"c, "/"c}) + 1)).ToString.StartsWith(".") Then
                        Import.CopyFolder(r1(s), IO.Path.Combine(NewPath, r1(s).ToString.Split("\"c, "/"c)(r1(s).ToString.Split("\"c, "/"c).Length - 1)), True)
                    End If
                End If
            Next
        Else
            For s = 0 To r1.Length - 1
                If r1(s) <> NewPath Then
                    CopyFolderInLockedMode(r1(s), IO.Path.Combine(NewPath, r1(s).ToString.Split("\"c, "/"c)(r1(s).ToString.Split("\"c, "/"c).Length - 1)), True)
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Restores the checkbox to True, the same default Init uses when no setting is stored.
    ''' </summary>
    Private Sub UiButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton3.Click
        UiCheckBox1.Checked = True
    End Sub

    ''' <summary>
    ''' Picking a remembered entry sets the target and so enables the copy button through
    ''' Label2_TextChanged. String.Replace is case-sensitive, so only the lowercase "%logonserver%"
    ''' token is replaced with the environment variable.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If Me.ListBox1.SelectedItem IsNot Nothing Then
            Label2.Text = ListBox1.SelectedItem.ToString
            Label2.Text = Label2.Text.Replace("%logonserver%", (Environ("logonserver")))
        End If

    End Sub

    ''' <summary>
    ''' Opens path.txt through Process.Start so it is handled by its associated program, creating an
    ''' empty file first if needed. Edits appear in the list only after Init runs again.
    ''' </summary>
    Private Sub UiButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton4.Click
        Try
            If File.Exists(fpath) = True Then
                Dim proc As New Process
                proc.StartInfo.FileName = fpath
                proc.Start()
            Else
                File.WriteAllText(fpath, "")
                Dim proc As New Process
                proc.StartInfo.FileName = fpath
                proc.Start()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Handles Click, so it saves the state that follows a click. Stored as text, which the
    ''' GetSetting call in Init reads back.
    ''' </summary>
    Private Sub UiCheckBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiCheckBox1.Click
        SaveSetting(Application.ProductName, Application.ProductName, "DeployClear", UiCheckBox1.Checked.ToString)
    End Sub

    ''' <summary>
    ''' English captions are always set first, and German overrides them only when the language
    ''' starts with "de"; any other language keeps English. UiButton4 and the Label1 placeholder
    ''' have no German variant, and Init overwrites Label1 right after.
    ''' </summary>
    Private Sub SetLanguage()

        Me.Text = "Deploy CYLAVIK"
        Label1.Text = "Label1"
        Label2.Text = "--- nothing selected ---"
        Label3.Text = "Create a Backup before Update CYLAVIK!"
        lbl1.Text = "Select Directory to copy CylaVik (Netlogon or GPO-Path)"
        UiButton1.Text = "Select directory..."
        UiButton2.Text = "Copy CYLAVIK"
        UiButton3.Text = "Default"
        UiButton4.Text = "..."
        UiCheckBox1.Text = "Clear directory before copy."
        UiGroupBox1.Text = "Options"
        UiGroupBox2.Text = "Last selected Folders"
        lblMode.Text = "Mode: Filesystem"
        If Not gSettings.UserLanguage.ToLower.StartsWith("en") Then
            If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                Me.Text = "CYLAVIK verteilen"
                Label2.Text = "--- nichts gewählt ---"
                Label3.Text = "Bei einem Update erstellen Sie eine Sicherungskopie bevor Sie CYLAVIK erneut kopieren!"
                lbl1.Text = "Wählen Sie aus in welches Verzeichnis CYLAVIK kopiert werden soll. Z.B. NETLOGON oder Gruppenrichtlinien-Pfad"
                UiButton1.Text = "Verzeichnis auswählen..."
                UiButton2.Text = "CYLAVIK kopieren"
                UiButton3.Text = "Standard"
                UiCheckBox1.Text = "Verzeichnis vor dem kopieren bereinigen."
                UiGroupBox1.Text = "Optionen"
                UiGroupBox2.Text = "Zuletzt gewählte Verzeichnisse"
                lblMode.Text = "Modus: Dateisystem"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reruns Init, which reloads the list, lock state and mode, and resets Label2 to the
    ''' placeholder, so the copy button is disabled until a target is picked again.
    ''' </summary>
    Private Sub bnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnRefresh.Click
        Init()
    End Sub
End Class
