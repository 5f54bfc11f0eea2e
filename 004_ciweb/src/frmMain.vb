Imports System.IO
Imports System.Net
Imports System.Reflection
Imports Ionic.Zip
''' <summary>
''' Startup form that reads ci-web.xml, refreshes the downloaded packages in the background,
''' rebuilds the runtime folder from zip files and then starts cylavik.exe with Shell and exits.
''' </summary>
Public Class frmMain

    Private Const _Tls12 As System.Security.Authentication.SslProtocols = System.Security.Authentication.SslProtocols.Tls12
    ''' <summary>
    ''' Used in Form1_Load to replace the process-wide ServicePointManager protocol setting, which
    ''' then applies to later WebClient1 and My.Computer.Network downloads.
    ''' </summary>
    Private Const Tls12 As SecurityProtocolType = SecurityProtocolType.Tls12
    ''' <summary>
    ''' Declared WithEvents so WebClient1_DownloadProgressChanged receives its progress;
    ''' BackgroundWorker1_DoWork reuses this single instance for every file.
    ''' </summary>
    WithEvents WebClient1 As New System.Net.WebClient
    Dim mySettings As clsCylaVikSettings
    ''' <summary>
    ''' Set while byte progress is printed without a newline, so MyExtractProgress knows to end that
    ''' line before the next entry starts.
    ''' </summary>
    Dim justHadByteUpdate As Boolean = False
    ''' <summary>
    ''' The "???" default marks an unknown version; CheckForDownload queues a package whenever the
    ''' strings differ, so an unknown current version normally forces a download.
    ''' </summary>
    Dim CurrentVersionOfCore As String = "???"
    Dim CurrentVersionOfTemplate As String = "???"
    Dim CurrentVersionOfXML As String = "???"
    Dim CurrentVersionOfciWeb As String = "???"
    Dim WebVersionOfCore As String = "???"
    Dim WebVersionOfTemplate As String = "???"
    Dim WebVersionOfXML As String = "???"
    Dim WebVersionOfciWeb As String = "???"
    Dim cylaVikExeFile As String = Application.StartupPath & "\runtime\cylavik.exe"
    ''' <summary>
    ''' URLs of packages to fetch, rebuilt by CheckForDownload; a non-zero count after the worker
    ''' finishes makes Form1_Load rebuild the runtime folder.
    ''' </summary>
    Dim DLFiles As List(Of String) = New List(Of String)
    Dim PathToWebFiles As String = String.Empty
    ''' <summary>
    ''' Name of the version list both on the server and in the startup folder; the local copy from
    ''' the previous run supplies the current template and XML versions.
    ''' </summary>
    Dim WebInformationfile As String = "ci-web-info.txt"


    ''' <summary>
    ''' Shared with BackgroundWorker1_DoWork, which reads update.txt through oStream one URL at a
    ''' time.
    ''' </summary>
    Dim sLine As String
    Dim oStream As StreamReader
    Dim gesendet As Integer
    Dim gesammt As Integer
    Dim titel As String = "CI-Web "

    Private _initialized As Boolean = False


    Public Sub New()
        ' This Call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Registers the resolve handler at most once; the flag keeps repeated calls from adding
    ''' duplicate handlers.
    ''' </summary>
    Public Sub EnsureInitialized()
        If Me._initialized Then
            Return
        End If
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve
        Me._initialized = True
    End Sub

    ''' <summary>
    ''' Supplies the DotNetZip assembly from embedded resource bytes when the runtime cannot find it
    ''' on disk; returning Nothing for every other name leaves normal load failure in place.
    ''' </summary>
    Private Function AssemblyResolve(ByVal sender As Object, ByVal e As ResolveEventArgs) As [Assembly]
        Dim name As New AssemblyName(e.Name)
        Select Case name.Name
            Case "DotNetZip"
                Return Assembly.Load(My.Resources.Ionic_Zip)
        End Select
        Return Nothing
    End Function

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Must run before Zip_Unzip is first called, because the Ionic.Zip types it uses are
        ' resolved when that method is compiled.
        Me.EnsureInitialized()


        Dim PathOfThisProgramm As String = Application.StartupPath
        'läd das Ini
        If Not File.Exists(PathOfThisProgramm & "\ci-web.xml") Then
            MessageBox.Show("Configuration File not found!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Return
        Else
            ' The INI_Web* values read below and later in Zip_Unzip are used only after
            ' XMLWebReader has processed the file.
            XMLWebReader(PathOfThisProgramm & "\ci-web.xml")
            PathToWebFiles = INI_WebWebServerUrl
            If INI_WebUseTLS12 Then
                ServicePointManager.SecurityProtocol = Tls12
            End If
        End If
        ' The background download needs a base URL to build its addresses, so startup stops when
        ' none is configured.
        If String.IsNullOrEmpty(PathToWebFiles) Then
            MessageBox.Show("PathToWebFiles is empty!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Return
        End If



        lblstatus.Text = ""


        Me.Text = titel & " © galveno solution GmbH 2011-2021"

        lblVersion.Text = "Version: " & Application.ProductVersion


        ' The background worker and the WebClient progress event can write to labels from non-UI
        ' threads; this turns off the check that would otherwise throw.
        Control.CheckForIllegalCrossThreadCalls = False


        ' Shown explicitly so the window and its progress appear while Load keeps running the
        ' update steps below.
        Me.Show()

        Dim ExeFile As String

        '1. Prüfung ob programm schon installiert ist
        If File.Exists(PathOfThisProgramm & "\runtime\CylaVik.xml") Then
            mySettings = clsCylaVikXML.XMLReaderCylaVik(PathOfThisProgramm & "\runtime\CylaVik.xml")
            ' When the existing runtime configuration asks for EWS and cylavik.exe exists, it is
            ' started with /ews and the update check is skipped entirely.
            If mySettings.INI_EWSWhileUserNotinAD = True AndAlso mySettings.INI_EWSIsConfigured = True Then
                ExeFile = PathOfThisProgramm & "\runtime\cylavik.exe"
                If File.Exists(ExeFile) Then
                    lblstatus.Text = "CylaVik over EWS"
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                    Dim Cromandline As String = String.Empty
                    Cromandline = " /ews"
                    ' Switching to the runtime folder lets the relative exe name resolve there and
                    ' gives the started process that working directory.
                    ChDir(PathOfThisProgramm & "\runtime\")
                    ExeFile = "cylavik.exe" & Cromandline

                    Dim iApp As Integer
                    iApp = Shell(ExeFile, AppWinStyle.NormalFocus)

                    Application.Exit()
                    Me.Close()
                    Return
                End If
            End If
        End If


        'neue Programm version downloaden
        BackgroundWorker.RunWorkerAsync()
        ' Pumping messages while waiting keeps the form responsive and lets progress updates
        ' paint; Load does not continue until the worker has finished.
        While BackgroundWorker.IsBusy
            Application.DoEvents()
        End While


        'Ist eine neue Version der Templates und der Config Files vorhanden?
        If DLFiles.Count > 0 Or Not Directory.Exists(PathOfThisProgramm & "\runtime") Then
            ' A queued download or a missing runtime folder triggers a full rebuild: the folder is
            ' deleted and every zip in the startup folder is extracted again, which is why
            ' CheckForDownload also queues packages whose zip is missing.
            If Directory.Exists(PathOfThisProgramm & "\runtime") Then
                Directory.Delete(PathOfThisProgramm & "\runtime", True)
            End If

            Dim FilesInPath() As String
            FilesInPath = Directory.GetFiles(PathOfThisProgramm, "*.zip")
            For B As Integer = 0 To FilesInPath.Length - 1
                ' ciw.zip goes to webupdate and autoupdate.exe is started with the update folder,
                ' the install folder and this exe as quoted arguments; this process then exits, so
                ' zips not yet reached in the loop are not extracted in this run.
                If FilesInPath(B).ToLower.EndsWith("ciw.zip") Then
                    Zip_Unzip(FilesInPath(B), PathOfThisProgramm & "\webupdate")
                    ExeFile = PathOfThisProgramm & "\webupdate\autoupdate.exe"
                    If File.Exists(ExeFile) Then
                        ExeFile = PathOfThisProgramm & "\webupdate\autoupdate.exe """ & PathOfThisProgramm & "\webupdate"" """ & PathOfThisProgramm & """ """ & PathOfThisProgramm & "\ci-web.exe"""
                        Dim iApp As Integer
                        iApp = Shell(ExeFile, AppWinStyle.NormalFocus)
                        Application.Exit()
                        Me.Close()
                        Return
                    Else
                        MessageBox.Show("AutoUpdate.exe not Found: " & ExeFile, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    ' Every other zip is unpacked into the freshly emptied runtime folder.
                    Zip_Unzip(FilesInPath(B), PathOfThisProgramm & "\runtime")
                End If
            Next
        End If
        ' Leftovers of a completed self-update are removed; any failure here is ignored and
        ' startup continues.
        Try
            If File.Exists(PathOfThisProgramm & "\ciw.zip") Then
                File.Delete(PathOfThisProgramm & "\ciw.zip")
            End If
            If Directory.Exists(PathOfThisProgramm & "\webupdate") Then
                Directory.Delete(PathOfThisProgramm & "\webupdate", True)
            End If

        Catch ex As Exception

        End Try

        If Not File.Exists(PathOfThisProgramm & "\runtime\CylaVik.xml") Then
            ' If the runtime configuration is still missing, cix.zip alone is extracted as a
            ' fallback.
            If Not File.Exists(PathOfThisProgramm & "\cix.zip") Then
            Else
                Zip_Unzip(PathOfThisProgramm & "\cix.zip", PathOfThisProgramm & "\runtime")
            End If
        End If

        ExeFile = PathOfThisProgramm & "\runtime\cylavik.exe"
        If File.Exists(ExeFile) Then

            Dim Cromandline As String = String.Empty
            Cromandline = " /userxml"
            ' Quotes are stripped from the user name so it cannot break the quoted argument; user
            ' abc yields cylavik.exe /userxml /user:"abc", plus /noowa when OWA signatures are
            ' off.
            If Not INI_WebUserToStart = String.Empty Then
                Cromandline = Cromandline & " /user:""" & INI_WebUserToStart.Replace("""", "") & """"
            End If
            If Not INI_WebOWASignature Then
                Cromandline = Cromandline & " /noowa"
            End If

            ExeFile = PathOfThisProgramm & "\runtime\cylavik.exe" & Cromandline

            Dim iApp As Integer
            iApp = Shell(ExeFile, AppWinStyle.NormalFocus)

            Application.Exit()
            Me.Close()
        Else
            MessageBox.Show("cylavik.exe not Found: " & ExeFile, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Extracts every entry of the archive into DestinationPath with the password from the INI
    ''' settings, overwriting existing files and skipping entries whose path would land outside the
    ''' destination.
    ''' </summary>
    Public Sub Zip_Unzip(ByVal sZipFile As String, ByVal DestinationPath As String)
        Dim sPassWord As String = String.Empty
        Dim Destination As String
        Destination = DestinationPath
        sPassWord = INI_WebZipPass

        Dim zipToExtract As String = sZipFile
        Dim directoryToExtractTo As String = Destination
        Console.WriteLine("Extracting file {0} to {1}", zipToExtract, directoryToExtractTo)

        Dim e As ZipEntry
        Using zip As ZipFile = ZipFile.Read(zipToExtract)
            zip.Password = sPassWord
            AddHandler zip.ExtractProgress, AddressOf MyExtractProgress
            For Each e In zip
                ' Example: destination C:\app\runtime and entry ..\x.dll resolve to C:\app\x.dll,
                ' which lacks the runtime prefix and is skipped.
                If Not IsInsideFolder(directoryToExtractTo, e.FileName) Then
                    Console.WriteLine("Skipping entry {0}", e.FileName)
                    Continue For
                End If
                e.Extract(directoryToExtractTo, ExtractExistingFileAction.OverwriteSilently)
            Next
        End Using
    End Sub

    Private Function IsInsideFolder(ByVal baseFolder As String, ByVal entryName As String) As Boolean
        ' The appended separator makes the prefix test exact: C:\app\runtime2\a.txt starts with
        ' C:\app\runtime but not with C:\app\runtime\, so it is rejected.
        Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim target As String = Path.GetFullPath(Path.Combine(basePath, entryName))
        Return target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function


    Private Sub MyExtractProgress(ByVal sender As Object,
                                 ByVal e As ExtractProgressEventArgs)
        ' Percent is bytes written over one hundredth of the total, e.g. 512 of 2048 bytes prints
        ' 25%; the line stays open for the next update.
        If e.EventType = ZipProgressEventType.Extracting_EntryBytesWritten Then
            Console.Write("   {0}/{1} ({2:N0}%)", e.BytesTransferred, e.TotalBytesToTransfer, (CDbl(e.BytesTransferred) / (0.01 * e.TotalBytesToTransfer)))
            justHadByteUpdate = True

        ElseIf e.EventType = ZipProgressEventType.Extracting_BeforeExtractEntry Then
            If justHadByteUpdate Then
                Console.WriteLine()
            End If
            justHadByteUpdate = False
        End If
    End Sub


    ''' <summary>
    ''' Runs on the worker thread: records current versions from the previous run's list, downloads
    ''' the new list, queues differing packages in DLFiles and downloads them one after another into
    ''' the startup folder.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker.DoWork

        Dim InformationToDownload As List(Of String) = New List(Of String)

        'read which files are there
        If File.Exists(Application.StartupPath & "\" & WebInformationfile) Then
            ' The list left by the previous run tells which template and XML versions are
            ' installed; it is deleted afterwards so the fresh download replaces it.
            InformationToDownload.Clear()
            'Wenn die Datei existiert wird sie geöffnet
            Using objReader As New StreamReader(Application.StartupPath & "\" & WebInformationfile)
                Dim sLine = objReader.ReadLine()
                While Not sLine Is Nothing
                    InformationToDownload.Add(sLine)
                    Console.WriteLine(sLine)
                    sLine = objReader.ReadLine()
                End While
            End Using

            CheckCurrentVersions(InformationToDownload)

            File.Delete(Application.StartupPath & "\" & WebInformationfile)
        End If


        'holt von Web die neue File
        If PathToWebFiles.EndsWith("/") Then
            ' A single trailing slash is removed so joining with "/" gives exactly one separator.
            PathToWebFiles = PathToWebFiles.Substring(0, PathToWebFiles.Length - 1)
        End If

        ' The server list has lines of the form version;URL, e.g. 2.1;.../cit.zip, which
        ' CheckCurrentVersions and CheckForDownload split at the first semicolon.
        My.Computer.Network.DownloadFile(PathToWebFiles & "/" & WebInformationfile, Application.StartupPath & "\" & WebInformationfile)

        'read which files are there
        If File.Exists(Application.StartupPath & "\" & WebInformationfile) Then
            InformationToDownload.Clear()
            'Wenn die Datei existiert wird sie geöffnet
            Using objReader As New StreamReader(Application.StartupPath & "\" & WebInformationfile)
                Dim sLine = objReader.ReadLine()
                While Not sLine Is Nothing
                    InformationToDownload.Add(sLine)
                    Console.WriteLine(sLine)
                    sLine = objReader.ReadLine()
                End While
            End Using
        End If

        'check which files are under the currentversions
        CheckForDownload(InformationToDownload)

        Dim filepath As String
        ' The queued URLs pass through update.txt, which is then read back one line per download.
        filepath = Application.StartupPath & "\update.txt"
        'erstellt den File update.txt
        Try
            If File.Exists(filepath) Then File.Delete(filepath)
        Catch ex As Exception

        End Try
        Dim writer As StreamWriter = File.CreateText(filepath)
        For i = 0 To DLFiles.Count - 1
            writer.WriteLine(DLFiles(i))
        Next
        writer.Close()

        'downlaod the filese
        Dim FilePathReader As FileInfo = New FileInfo(filepath)
        If FilePathReader.Exists Then
            oStream = New StreamReader(filepath)

            'Do not end the Loop until the Webclient has finnished all Downloads
            Do
                ' A new download starts only when WebClient1 is idle, so files come down one at a
                ' time; end of file is read only while idle, so the loop ends after the last
                ' download has finished.
                If Not WebClient1.IsBusy Then

                    ' Reading every Line in update.txt
                    sLine = oStream.ReadLine()

                    ' Breaks the Loop when EOF is reached
                    If IsNothing(sLine) Then
                        Exit Do
                    End If

                    Dim url As New System.Uri(sLine)

                    ' The file keeps its name from the URL and lands in the startup folder, where
                    ' Form1_Load later finds it with the *.zip pattern.
                    Dim Filename As String = System.IO.Path.GetFileName(sLine)
                    lblname.Text = Filename
                    'äktiviert proxisei môglich
                    WebClient1.Proxy = System.Net.WebRequest.GetSystemWebProxy

                    WebClient1.DownloadFileAsync(url, Application.StartupPath & "\" & Filename)
                End If
            Loop
            'close the stream
            oStream.Close()

        End If

    End Sub

    ''' <summary>
    ''' Shows bytes received and percentage for the file named in lblname, driving ProgressBar1 from
    ''' the same percentage.
    ''' </summary>
    Private Sub WebClient1_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles WebClient1.DownloadProgressChanged
        gesendet = e.BytesReceived
        gesammt = e.TotalBytesToReceive
        ' Ausgabe
        lblstatus.Text = gesendet & " von " & gesammt & " empfangen."
        Me.Text = e.ProgressPercentage & " % von " & lblname.Text
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Fills the Current* fields: core from the product version of cylavik.exe, this program from
    ''' its own product version, template and XML from the version part of the matching lines in the
    ''' previous list.
    ''' </summary>
    Private Sub CheckCurrentVersions(ByVal InfoList As List(Of String))

        If File.Exists(cylaVikExeFile) Then
            Dim myFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(cylaVikExeFile)
            CurrentVersionOfCore = myFileVersionInfo.ProductVersion
        Else
            CurrentVersionOfCore = "???"
        End If

        CurrentVersionOfciWeb = Application.ProductVersion

        Try
            For i = 0 To InfoList.Count - 1
                If InfoList(i).ToLower.EndsWith("cic.zip") Then
                    'is now done with the product version
                ElseIf InfoList(i).ToLower.EndsWith("cit.zip") Then
                    ' A matching line without a semicolon makes IndexOf return -1 and Substring
                    ' throw; the catch shows a message and the rest of the list is left unread.
                    CurrentVersionOfTemplate = InfoList(i).Substring(0, InfoList(i).IndexOf(";"))
                ElseIf InfoList(i).ToLower.EndsWith("cix.zip") Then
                    CurrentVersionOfXML = InfoList(i).Substring(0, InfoList(i).IndexOf(";"))
                ElseIf InfoList(i).ToLower.EndsWith("ciw.zip") Then
                    'is now done with the product version
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Fehler bei der Versionsermittlung")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds DLFiles from the server list: cic, cit and cix zips are queued when the server
    ''' version string differs from the current one in any way, or when it is equal but the zip is
    ''' missing from the startup folder.
    ''' </summary>
    Private Sub CheckForDownload(ByVal InfoList As List(Of String))

        DLFiles.Clear()

        Try
            For i = 0 To InfoList.Count - 1
                If InfoList(i).ToLower.EndsWith("cic.zip") Then
                    WebVersionOfCore = InfoList(i).Substring(0, InfoList(i).IndexOf(";"))
                    If Not CurrentVersionOfCore = WebVersionOfCore Then
                        DLFiles.Add(InfoList(i).Substring(InfoList(i).IndexOf(";") + 1))
                    Else
                        If Not File.Exists(Application.StartupPath & "\cic.zip") Then
                            DLFiles.Add(InfoList(i).Substring(InfoList(i).IndexOf(";") + 1))
                        End If
                    End If
                ElseIf InfoList(i).ToLower.EndsWith("cit.zip") Then
                    WebVersionOfTemplate = InfoList(i).Substring(0, InfoList(i).IndexOf(";"))
                    If Not CurrentVersionOfTemplate = WebVersionOfTemplate Then
                        DLFiles.Add(InfoList(i).Substring(InfoList(i).IndexOf(";") + 1))
                    Else
                        If Not File.Exists(Application.StartupPath & "\cit.zip") Then
                            DLFiles.Add(InfoList(i).Substring(InfoList(i).IndexOf(";") + 1))
                        End If
                    End If
                ElseIf InfoList(i).ToLower.EndsWith("cix.zip") Then
                    WebVersionOfXML = InfoList(i).Substring(0, InfoList(i).IndexOf(";"))
                    If Not CurrentVersionOfXML = WebVersionOfXML Then
                        DLFiles.Add(InfoList(i).Substring(InfoList(i).IndexOf(";") + 1))
                    Else
                        If Not File.Exists(Application.StartupPath & "\cix.zip") Then
                            DLFiles.Add(InfoList(i).Substring(InfoList(i).IndexOf(";") + 1))
                        End If
                    End If
                ElseIf InfoList(i).ToLower.EndsWith("ciw.zip") Then
                    WebVersionOfciWeb = InfoList(i).Substring(0, InfoList(i).IndexOf(";"))
                    CurrentVersionOfciWeb = Application.ProductVersion
                    Try
                        ' ciw.zip is compared as Version objects and queued only when strictly
                        ' newer, so 1.9.0 counts as older than 1.10.0; an unparseable version is
                        ' ignored and no self-update is queued.
                        Dim w As Version = New Version(WebVersionOfciWeb)
                        Dim c As Version = New Version(CurrentVersionOfciWeb)
                        If c < w Then
                            DLFiles.Add(InfoList(i).Substring(InfoList(i).IndexOf(";") + 1))
                        End If
                    Catch ex As Exception

                    End Try

                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Fehler bei der Versionsermittlung")
        End Try

    End Sub


End Class
