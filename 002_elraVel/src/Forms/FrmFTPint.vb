' Builds a web distribution package from the local program folder and shows the version numbers
' that go into it. Init creates the directory controller, fills the grid with the members of the
' configured group, and reads the current versions from the executables and from the info file.
' Creating the package reads and bumps the old template and XML versions, rebuilds the output
' folder, and can run the copied executable once per grid user to produce XML files. It then
' splits the temporary copy into four password-protected archives and writes an info file with one
' "version;url" line per archive. Init must run before RefreshGrid, because RefreshGrid uses the
' controller that Init creates.
Option Compare Text
Imports System.IO
Imports System.DirectoryServices

Namespace Forms
Public Class FrmFTPint
    ''' <summary>
    ''' Stays "???" when the core executable is missing, and that text is then written unchanged
    ''' into the first info-file line.
    ''' </summary>
    Dim currentVersionOfCore As String = "???"
    ''' <summary>
    ''' Default that is kept when no info file exists; MyRefresh and the create handler overwrite it
    ''' from the file's cit.zip line.
    ''' </summary>
    Dim currentVersionOfTemplate As String = "1.0.0.0"
    Dim currentVersionOfXml As String = "1.0.0.0"
    Dim currentVersionOfciWeb As String = "???"
    ''' <summary>
    ''' Output folder one level above the application; the create handler deletes and rebuilds it
    ''' completely on every run.
    ''' </summary>
    Dim pathForCIWeb As String = Path.Combine(strAppPathOneUp, "cylavik-web")
    Dim pathToWebFiles As String = String.Empty
    ''' <summary>
    ''' Holds one "version;url/archive" line per archive; both readers find lines by their archive
    ''' suffix, not by their position.
    ''' </summary>
    Dim webInformationfile As String = "ci-web-info.txt"
    ''' <summary>
    ''' Set from the zip password setting in the create handler before any archive is built; both
    ''' zip helpers read it as the archive password.
    ''' </summary>
    Dim webPassword As String = ""

    ''' <summary>
    ''' Returns True once the grid and the version fields are filled. On any exception it writes the
    ''' details into the main form's error panel, closes the FTP panel and returns False; the wait
    ''' form is closed on both paths.
    ''' </summary>
    Public Function Init() As Boolean
        Dim frmw As New frmwait
        Try
            frmw.lbProcess.Text = "Daten werden gelesen..."
            frmw.Show()
            ' Lets the wait form paint before the directory query blocks the UI thread.
            Application.DoEvents()
            Me.KeyPreview = True
            If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                SetGridExLanguage2German(Me.GridEX1)
            End If

            ' The controller must exist before RefreshGrid, which reads the group members through
            ' it.
            _adController = New ADController(INI_ManagerExchangeServerDomain, INI_MangerExchangeServerUser, INI_ManagerExchangeServerPass, "")

            RefreshGrid()
            ' Set before MyRefresh runs, but an exception in MyRefresh still reaches the Catch,
            ' which resets the result to False.
            Init = True

            MyRefresh()

            If frmw IsNot Nothing Then
                frmw.Close()
                frmw = Nothing
            End If
        Catch ex As Exception
            myMainForm.EditBox1.Text = ex.ToString
            myMainForm.uiPError.Closed = False
            myMainForm.uiPFTP.Closed = True
            Init = False

            If frmw IsNot Nothing Then
                frmw.Close()
                frmw = Nothing
            End If
        End Try
    End Function
    

    ''' <summary>
    ''' Fills the unbound grid with one row per member of the configured group and keeps the
    ''' distinguished name in the Tag column. The create handler later reads cell 0 of each row as
    ''' the user name to pass to the executable.
    ''' </summary>
    Private Sub RefreshGrid()
        Dim Row As Janus.Windows.GridEX.GridEXRow
        Dim user As User

        ' Blocks input while the grid is cleared and refilled.
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        GridEX1.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound

        GridEX1.ClearItems()

        Dim RowCount As Integer = 0
        Dim MaxRows As Integer = 10000

        For Each user In _adController.GetGroup(INI_ManagerWebGroup).Users
            Row = GridEX1.AddItem()
            Row.BeginEdit()
            Row.Cells("UserNameColumn").Value = user.Login
            Row.Cells("GivenNameColumn").Value = user.givenName
            Row.Cells("SurNameColumn").Value = user.sn
            Row.Cells("JobTitleColumn").Value = user.title
            Row.Cells("Tag").Value = user.DistinguishedName
            Row.EndEdit()
            RowCount += 1
            ' The check runs after the increment, so the message appears only after the 10001st
            ' row has been added, when RowCount becomes 10001.
            If RowCount > MaxRows Then
                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.reachLimit), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            End If
        Next

        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Ribbon1_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles Ribbon1.CommandClick
        Select Case e.Command.Key
            Case "rcmdrefresh"
                MyRefresh()
        End Select
    End Sub

    ''' <summary>
    ''' Gets the core and web-client versions from each executable's file version info and shows
    ''' "???" when a file is absent. The template and XML versions are the text before the first ';'
    ''' of the info-file lines that end in cit.zip or cix.zip.
    ''' </summary>
    Private Sub MyRefresh()
        Dim versionInfo As System.Diagnostics.FileVersionInfo
        Dim pathAndFileName As String = Path.Combine(MyProjectPath, "cylavik.exe")

        If File.Exists(pathAndFileName) Then
            versionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(pathAndFileName)
            currentVersionOfCore = versionInfo.ProductVersion
        Else
            currentVersionOfCore = "???"
        End If

        TextBoxCommand4.TextBox.Text = currentVersionOfCore

        pathAndFileName = Path.Combine(PathForOpen, "Ressource\ci-web.exe")

        If File.Exists(pathAndFileName) Then
            versionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(pathAndFileName)
            TextBoxCommand1.TextBox.Text = versionInfo.ProductVersion
        Else
            TextBoxCommand1.TextBox.Text = "???"
        End If

        ' Copied from the text box, so this field holds "???" whenever the web-client executable
        ' is missing.
        currentVersionOfciWeb = TextBoxCommand1.TextBox.Text
        If File.Exists(Path.Combine(pathForCIWeb, webInformationfile)) Then
            Dim infoFile As New System.Collections.Generic.List(Of String)

            ' Read file using StreamReader. Reads file line by line  
            Using sr As New StreamReader(Path.Combine(pathForCIWeb, webInformationfile))
                Dim line As String = sr.ReadLine()
                Do While (Not line Is Nothing)
                    infoFile.Add(line)
                    Console.WriteLine(line)
                    line = sr.ReadLine()
                Loop
            End Using
            Try
                For ix As Integer = 0 To infoFile.Count - 1
                    If infoFile.Item(ix).ToLower.EndsWith("cit.zip") Then
                        currentVersionOfTemplate = infoFile.Item(ix).Substring(0, infoFile.Item(ix).IndexOf(";"))
                    ElseIf infoFile.Item(ix).ToLower.EndsWith("cix.zip") Then
                        currentVersionOfXml = infoFile.Item(ix).Substring(0, infoFile.Item(ix).IndexOf(";"))
                    End If
                Next
                TextBoxCommand2.TextBox.Text = currentVersionOfTemplate
                TextBoxCommand3.TextBox.Text = currentVersionOfXml
            Catch ex As Exception
                MessageBox.Show("Fehler bei der Versionsermittlung")
            End Try
        Else
            ' Only the display is reset here; the version fields keep whatever values they had
            ' before.
            TextBoxCommand2.TextBox.Text = "1.0.0.0"
            TextBoxCommand3.TextBox.Text = "1.0.0.0"
        End If

    End Sub


    ''' <summary>
    ''' Builds the whole package in a fixed order. It reads and bumps the old versions first,
    ''' because the info file is deleted together with its folder. Next it copies the program and
    ''' creates the XML files, then builds the four archives, and writes the info file only after
    ''' all of them. The client folder is prepared last. Any exception that is not caught locally
    ''' skips the remaining steps.
    ''' </summary>
    Private Sub bcCreate_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcCreate.Click

        Try
            Dim tempPath As String
            Dim listOfFiles() As String
            Dim listOfFilesToZip As List(Of String)

            ' Prevents a second run while this one is busy; every exit path below enables the
            ' button again.
            bcCreate.Enabled = False

            pathToWebFiles = INI_ManagerWebServerUrl
            ' With Option Compare Text this is a case-insensitive string comparison; an empty URL
            ' stops the run before anything is deleted.
            If pathToWebFiles = String.Empty Then
                MessageBox.Show("Check settings for Web-Url", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bcCreate.Enabled = True
                Exit Sub
            End If


            If Directory.Exists(pathForCIWeb) Then
                If File.Exists(Path.Combine(pathForCIWeb, webInformationfile)) Then
                    Dim InfoFile As New System.Collections.Generic.List(Of String)

                    ' Read file using StreamReader. Reads file line by line  
                    Using sr As New StreamReader(Path.Combine(pathForCIWeb, webInformationfile))
                        Dim line As String = sr.ReadLine()
                        Do While (Not line Is Nothing)
                            InfoFile.Add(line)
                            Console.WriteLine(line)
                            line = sr.ReadLine()
                        Loop
                    End Using
                    Try
                        For ix As Integer = 0 To InfoFile.Count - 1
                            If InfoFile.Item(ix).ToLower.EndsWith("cit.zip") Then
                                currentVersionOfTemplate = InfoFile.Item(ix).Substring(0, InfoFile.Item(ix).IndexOf(";"))
                                Dim ListOfItems() As String = Split(currentVersionOfTemplate, ".")
                                ListOfItems(ListOfItems.Length - 1) = Fix(CDbl(ListOfItems(ListOfItems.Length - 1)) + 1)

                                currentVersionOfTemplate = String.Empty
                                For iy As Integer = 0 To ListOfItems.Length - 1
                                    currentVersionOfTemplate &= ListOfItems(iy)
                                    If iy < ListOfItems.Length - 1 Then currentVersionOfTemplate &= "."
                                Next
                            ElseIf InfoFile.Item(ix).ToLower.EndsWith("cix.zip") Then
                                currentVersionOfXml = InfoFile.Item(ix).Substring(0, InfoFile.Item(ix).IndexOf(";"))
                                Dim ListOfItems() As String = Split(currentVersionOfXml, ".")
                                ListOfItems(ListOfItems.Length - 1) = Fix(CDbl(ListOfItems(ListOfItems.Length - 1)) + 1)

                                currentVersionOfXml = String.Empty
                                For iy As Integer = 0 To ListOfItems.Length - 1
                                    currentVersionOfXml &= ListOfItems(iy)
                                    If iy < ListOfItems.Length - 1 Then currentVersionOfXml &= "."
                                Next
                            End If
                        Next
                    Catch ex As Exception
                        MessageBox.Show("Fehler bei der Versionsermittlung")
                    End Try
                End If

                ' Removes the previous archives and the info file so that none of them survive
                ' into the new package.
                Directory.Delete(pathForCIWeb, True)
            End If
            Directory.CreateDirectory(pathForCIWeb)

            'Temporärer Ordner anlegen
            tempPath = Path.Combine(pathForCIWeb, "temp")
            Directory.CreateDirectory(tempPath)

            'Programmverzeichnis in Temp kopieren
            Import.CopyFolder(MyProjectPath, tempPath, True)

            'sevZip initialisieren
            If sevZIP_Init("XXXX-XXXX-XXXX-XXXX") = False Then
                ' The zip helpers need a successful initialisation; without it the handler stops
                ' before any archive is built.
                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInitZip), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                bcCreate.Enabled = True
                Exit Sub
            End If
            ProgressBar1.Value = 0

            If cbCreateXML.CheckBox.Checked = True Then
                ' Each row runs the copied cylavik.exe. Shell waits with no timeout, so every XML
                ' file exists before the .xml files are collected below.
                For ix As Integer = 0 To GridEX1.RowCount - 1
                    Dim userName As String = CType(GridEX1.GetRow(ix).Cells(0).Value, String)
                    Try
                        Dim pathAndFileName As String
                        pathAndFileName = Path.Combine(tempPath, "cylavik.exe")
                        If File.Exists(pathAndFileName) Then
                            If TextBoxCommand5.TextBox.Text = String.Empty Then
                                ' Quotes are removed from the user name so it cannot close the
                                ' quoted /user: argument early; the domain value is inserted
                                ' without surrounding quotes.
                                pathAndFileName = tempPath & "\cylavik.exe /user:" & Chr(34) & Replace(userName, Chr(34), "") & Chr(34) & " /ioc /createxml"
                            Else
                                pathAndFileName = tempPath & "\cylavik.exe /domain:" & Replace(TextBoxCommand5.TextBox.Text, Chr(34), "") & " /user:" & Chr(34) & Replace(userName, Chr(34), "") & Chr(34) & " /ioc /createxml"
                            End If
                            Shell(pathAndFileName, AppWinStyle.NormalFocus, True)
                        Else
                            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.FileNotFound) + " " + pathAndFileName, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Next
            Else
                ' The modal box holds the run until OK is pressed, so XML files can be placed into
                ' the temp folder before it is listed below.
                MessageBox.Show("Waiting for XML copy", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Only top-level files of the temp folder are listed here and in the later passes;
            ' subfolders go into cit.zip alone.
            listOfFiles = Directory.GetFiles(tempPath)

            'VBS-Files, MDB-Files löschen
            For ix As Integer = 0 To listOfFiles.Length - 1
                Dim isStandard As Boolean = False
                If listOfFiles(ix).ToLower.EndsWith(".vbs") Then isStandard = True
                If listOfFiles(ix).ToLower.EndsWith(".mdb") Then isStandard = True
                ' Scripts and database files are removed so that none of the archives contain
                ' them.
                If isStandard Then File.Delete(listOfFiles(ix))
            Next

            webPassword = INI_ManagerZipPass

            ' The client archive always holds exactly these two resource files, so the list handed
            ' to Zip_Files is never empty.
            listOfFiles = New String(1) {}

            listOfFiles(0) = Path.Combine(PathForOpen, "Ressource\ci-web.exe")
            listOfFiles(1) = Path.Combine(PathForOpen, "Ressource\autoupdate.exe")

            listOfFilesToZip = New List(Of String)

            For ix As Integer = 0 To listOfFiles.Length - 1
                listOfFilesToZip.Add(listOfFiles(ix))
            Next

            ' Zip_Files takes the folder of the first file as the root, so these entries are
            ' stored relative to the resource folder.
            Zip_Files(listOfFilesToZip, Path.Combine(pathForCIWeb, "ciw.zip"))

            ' Listed again because the .vbs and .mdb files were deleted in the meantime.
            listOfFiles = Directory.GetFiles(tempPath)
            listOfFilesToZip.Clear()

            'exe-Files löschen
            For ix As Integer = 0 To listOfFiles.Length - 1
                Dim isStandard As Boolean = False
                If listOfFiles(ix).ToLower.EndsWith(".exe") Then isStandard = True
                If listOfFiles(ix).ToLower.EndsWith(".dll") Then isStandard = True
                If isStandard Then listOfFilesToZip.Add(listOfFiles(ix))
            Next
            Delay(2)
            ' cic.zip is only built when at least one .exe or .dll exists, which also keeps
            ' Zip_Files from reading an empty list.
            If listOfFilesToZip.Count > 0 Then Zip_Files(listOfFilesToZip, Path.Combine(pathForCIWeb, "cic.zip"))

            'dll-Files löschen
            For ix As Integer = 0 To listOfFilesToZip.Count - 1
                Try
                    File.Delete(listOfFilesToZip(ix))
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try
            Next

            listOfFiles = Directory.GetFiles(tempPath)
            listOfFilesToZip.Clear()

            'xml-Files löschen
            For ix As Integer = 0 To listOfFiles.Length - 1
                Dim isStandard As Boolean = False
                If listOfFiles(ix).ToLower.EndsWith(".xml") Then isStandard = True

                If isStandard Then listOfFilesToZip.Add(listOfFiles(ix))
            Next

            ' The XML files go into their own archive and are deleted without a local Try, so a
            ' failed delete skips the rest of the run through the outer Catch.
            If listOfFilesToZip.Count > 0 Then Zip_Files(listOfFilesToZip, Path.Combine(pathForCIWeb, "cix.zip"))
            For ix As Integer = 0 To listOfFilesToZip.Count - 1
                File.Delete(listOfFilesToZip(ix))
            Next

            ' In Zip verpacken
            Zip_Folder(tempPath, Path.Combine(pathForCIWeb, "cit.zip"), True)

            ' What is left in temp, subfolders included, has been packed into cit.zip, so the copy
            ' can now be removed.
            Directory.Delete(tempPath, True)

            'infofile
            Dim InfoWriter As StreamWriter
            ' Line order is core, templates, XML, client; a URL setting that ends in "/" produces
            ' "//" before the archive name.
            InfoWriter = File.CreateText(Path.Combine(pathForCIWeb, webInformationfile))
            InfoWriter.WriteLine(currentVersionOfCore & ";" & pathToWebFiles & "/cic.zip")
            InfoWriter.WriteLine(currentVersionOfTemplate & ";" & pathToWebFiles & "/cit.zip")
            InfoWriter.WriteLine(currentVersionOfXml & ";" & pathToWebFiles & "/cix.zip")
            InfoWriter.WriteLine(currentVersionOfciWeb & ";" & pathToWebFiles & "/ciw.zip")
            InfoWriter.Close()

            ' Delete and create errors are ignored. If the old folder survives, File.Copy below
            ' throws because it does not overwrite, and the outer Catch reports it.
            If Directory.Exists(Path.Combine(strAppPathOneUp, "ci-web-client")) Then
                Try
                    Directory.Delete(Path.Combine(strAppPathOneUp, "ci-web-client"), True)
                Catch ex As Exception

                End Try
            End If
            Try
                Directory.CreateDirectory(Path.Combine(strAppPathOneUp, "ci-web-client"))
            Catch ex As Exception

            End Try

            File.Copy(Path.Combine(PathForOpen, "Ressource\ci-web.exe"), Path.Combine(strAppPathOneUp, "ci-web-client\ci-web.exe"))
            File.Copy(Path.Combine(PathForOpen, "Ressource\ci-web.exe.config"), Path.Combine(strAppPathOneUp, "ci-web-client\ci-web.exe.config"))
            ' These web settings are set from the manager settings just before XMLWebWriter is
            ' called with the client folder path.
            INI_WebWebServerUrl = INI_ManagerWebServerUrl
            INI_WebZipPass = INI_ManagerZipPass
            INI_WebOWASignature = False
            XMLWebWriter(Path.Combine(strAppPathOneUp, "ci-web-client\ci-web.xml"))

            bcCreate.Enabled = True

            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.OperationSuccessfull), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Runs after both success and failure, so the displayed versions match whatever info file
        ' now exists.
        MyRefresh()

        bcCreate.Enabled = True
    End Sub
    ''' <summary>
    ''' Adds the files one by one into ZipFileName, with names relative to the folder of the first
    ''' file. The list must not be empty because Item(0) is read first. If the first file fails, an
    ''' exception is thrown. If a later file fails, the user can abort, retry or ignore it. An abort
    ''' cancels the zip without throwing, so the caller goes on and still writes the info file.
    ''' </summary>
    Private Sub Zip_Files(ByVal Files As List(Of String), ByVal ZipFileName As String)
        Dim strZipPath As String
        Dim strPass As String
        Dim iCompression As Integer
        Dim ix As Integer
        Dim strRootDir As String
        Dim lTmp As Integer
        Dim iCancel As Boolean

        ' ZIP Umgebungsvariablen setzen
        sevZIP_SetLanguage(1)

        sevZIP_SetCompressionRate(6)            ' Komprimierungsrate setzen
        sevZIP_IncludeSystemFiles(True)            ' Systemdateien hinzufügen
        sevZIP_IncludeHiddenFiles(True)            ' versteckte Dateien hinzufügen
        sevZIP_IncludeOnlyArchivFiles(False)    ' nur Archiv-Dateien hinzufügen
        sevZip_ResetArchivBit(0)                ' Archiv-Bit zurücksetzen

        'Setzen des Temporären Pfades
        sevZIP_SetTempPath(System.Windows.Forms.Application.StartupPath)

        strZipPath = ZipFileName
        ' A path without a folder separator makes LastIndexOfAny return -1, and Substring then throws.
        strRootDir = Files.Item(0).Substring(0, Files.Item(0).LastIndexOfAny({"\"c, "/"c}))
        sevZIP_SetRootDir(strRootDir) 'Soll der Rest der Dateipfade relative zu diesem Verzeichnis sein.

        strPass = webPassword            ' Passwort (optional)

        iCompression = 3                        ' Komprimierungsrate 1-Ultra  3-Normal   9-Maximal

        ' Zip hinzufügen
        lTmp = sevZIP_ZipAddFileEx(strZipPath, Files.Item(0), strPass, iCompression, txtstatus.Handle.ToInt32)

        If lTmp < 0 Then
            Throw New Exception("Fehler beim Erstellen des Zip-Files!")
        Else

            For ix = 1 To Files.Count - 1
RetryFile:
                ' Datei ins Zip hinzufügen
                lTmp = sevZIP_ZipAddFileEx(strZipPath, Files.Item(ix), strPass, iCompression, txtstatus.Handle.ToInt32)

                If lTmp < 0 Then
                    ' Retry falls into Case Else and jumps back to add the same file again, with
                    ' no limit on the number of tries.
                    Select Case MsgBox("Beim Zippen der Datei '" & Files.Item(ix) & "' ist ein Fehler aufgetreten!", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.Critical)
                        Case MsgBoxResult.Abort
                            iCancel = True
                            sevZIP_CancelZip()
                        Case MsgBoxResult.Ignore

                        Case Else
                            GoTo RetryFile
                    End Select
                End If
                ' Stops adding files after an abort; files that were ignored are simply left out
                ' of the archive.
                If iCancel Then Exit For
            Next

        End If

    End Sub
    ''' <summary>
    ''' Errors are raised as an exception, so the caller stops before writing the info file when
    ''' this archive failed.
    ''' </summary>
    Private Sub Zip_Folder(ByVal FolderToZip As String, ByVal ZipFileName As String, ByVal ZipSubfolders As Boolean)
        Dim strZipPath As String
        Dim strOrdner As String
        Dim strPass As String
        Dim lTmp As Integer
        Dim iCompression As Integer

        ' ZIP Umgebungsvariablen setzen
        sevZIP_SetLanguage(1)
        sevZIP_SetCompressionRate(6)            ' Komprimierungsrate setzen
        sevZIP_IncludeSystemFiles(True)            ' Systemdateien hinzufügen
        sevZIP_IncludeHiddenFiles(True)            ' versteckte Dateien hinzufügen
        sevZIP_IncludeOnlyArchivFiles(False)    ' nur Archiv-Dateien hinzufügen
        sevZip_ResetArchivBit(0)                ' Archiv-Bit zurücksetzen

        'Setzen des Temporären Pfades
        sevZIP_SetTempPath(System.Windows.Forms.Application.StartupPath)

        strOrdner = FolderToZip
        strZipPath = ZipFileName

        sevZIP_SetRootDir(strOrdner) 'Soll der Rest der Dateipfade relative zu diesem Verzeichnis sein.

        strPass = webPassword            ' Passwort (optional)

        ' Level 1 is used here, whereas Zip_Files uses 3 for each file it adds.
        iCompression = 1                        ' Komprimierungsrate 1-Ultra  3-Normal   9-Maximal

        ' Ordner in Zip-Datei einfügen
        lTmp = sevZIP_ZipFolderEx(strZipPath, strOrdner, "*.*", CInt(IIf(ZipSubfolders, 1, 0)), strPass, iCompression, txtstatus.Handle.ToInt32)

        If lTmp < 0 Then
            Throw New Exception("Beim Erstellen des Zip-Files ist ein Fehler aufgetreten!")
        End If
    End Sub

    Private Sub FrmFTPint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetLanguage()
    End Sub
    ''' <summary>
    ''' English captions are set first as the base. A language starting with "de" replaces some of
    ''' them, and any other language keeps the English text. Label7, rgInfoLocal, RibbonGroup1 and
    ''' rTabBrowser have no German text, so they stay in English.
    ''' </summary>
    Private Sub SetLanguage()
        Ribbon1.BackstageMenu.Text = "File"
        Me.Text = "CI-Web"
        bcCreate.Text = "Create CI-Web"
        cbCreateXML.Text = "Create user-XML"
        GridEX1.RootTable.Columns("UserNameColumn").Caption = "Username"
        GridEX1.RootTable.Columns("GivenNameColumn").Caption = "Givenname"
        GridEX1.RootTable.Columns("SurNameColumn").Caption = "Surname"
        GridEX1.RootTable.Columns("JobTitleColumn").Caption = "Title"
        GridEX1.RootTable.Columns("Tag").Caption = "Tag"
        GridEX1.RootTable.Columns("LocalExist").Caption = "XML"

        Label7.Text = "Download Speed:"

        rcmdrefresh.Text = "Refresh"
        rgInfoLocal.Text = "Local Information"

        Ribbon1.Text = ""
        RibbonGroup1.Text = "Standard"
        rTabBrowser.Text = "Start"
        TextBoxCommand1.Text = "Core ci-web:"
        TextBoxCommand2.Text = "Templates:"
        TextBoxCommand3.Text = "XML-Files:"
        TextBoxCommand4.Text = "Core cylavik:"
        TextBoxCommand5.Text = "Domain:"
        ' This branch is empty on purpose, because the English captions above already apply.
        If gSettings.UserLanguage.ToLower.StartsWith("en") Then
        ElseIf gSettings.UserLanguage.ToLower.StartsWith("de") Then
            Ribbon1.BackstageMenu.Text = "Datei"
            Me.Text = "CI-Web"
            bcCreate.Text = "Erstelle CI-Web"
            cbCreateXML.Text = "Erstelle User-XML"

            GridEX1.RootTable.Columns("UserNameColumn").Caption = "Benutzername"
            GridEX1.RootTable.Columns("GivenNameColumn").Caption = "Vorname"
            GridEX1.RootTable.Columns("SurNameColumn").Caption = "Surname"
            GridEX1.RootTable.Columns("JobTitleColumn").Caption = "Titel"
            GridEX1.RootTable.Columns("Tag").Caption = "Tag"
            GridEX1.RootTable.Columns("LocalExist").Caption = "XML"

            rcmdrefresh.Text = "Aktualisieren"

            Ribbon1.BackstageMenu.Text = "Datei"

            TextBoxCommand1.Text = "Kern ci-web:"
            TextBoxCommand2.Text = "Vorlagen:"
            TextBoxCommand3.Text = "XML-Dateien:"
            TextBoxCommand4.Text = "Kern cylavik:"
            TextBoxCommand5.Text = "Domäne:"
        End If
    End Sub

End Class
End Namespace
