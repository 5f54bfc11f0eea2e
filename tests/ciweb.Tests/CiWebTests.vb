Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Threading
Imports Xunit
Imports ci_web

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the built ci-web.exe as users do: from another folder, with ci-web.xml beside it and a web
' folder served on 127.0.0.1 that holds the info file and the password-protected packages.
' ArgRecorder.exe stands in for the signature program (cylavik.exe) and for the newer ci-web.exe of
' a ciw.zip, and records how it was started in started.txt beside itself.
Public Class CiWebRunTests
    Implements IDisposable

    Private Const ZipPassword As String = "zip pass 1"
    ''' <summary>
    ''' Each test gets its own served folder.
    ''' </summary>
    Private ReadOnly web As WebFolder
    Private ReadOnly client As String
    ''' <summary>
    ''' Working folder of the run, kept apart from client, so that files written relative to the
    ''' current folder instead of the exe folder show up in the assertions.
    ''' </summary>
    Private ReadOnly elsewhere As String

    Public Sub New()
        web = New WebFolder()
        client = NewFolder("client")
        elsewhere = NewFolder("cwd")
        Dim bin As String = Path.GetDirectoryName(GetType(CiWebRunTests).Assembly.Location)
        For Each f As String In Directory.GetFiles(bin)
            Dim name As String = Path.GetFileName(f)
            ' StartsWith("ci-web.exe") also picks up files like ci-web.exe.config. DotNetZip.dll
            ' and the System.*.dll files are copied too.
            If name.StartsWith("ci-web.exe") OrElse name = "DotNetZip.dll" OrElse (name.StartsWith("System.") AndAlso name.EndsWith(".dll")) Then
                File.Copy(f, Path.Combine(client, name))
            End If
        Next
        WriteClientConfig("jdoe", False)
        ' Publishes the three default packages and the info file listing them.
        PublishDefaultPackages()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is stopped before the folders are deleted. An IOException from a file still
        ' in use only leaves that folder behind.
        web.Dispose()
        For Each dir As String In New String() {client, elsewhere, web.Folder}
            Try
                Directory.Delete(dir, True)
            Catch ex As IOException
            End Try
        Next
    End Sub

    Private Shared Function NewFolder(kind As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "ciwebtest_" & kind & "_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Private Shared Function RecorderBytes() As Byte()
        ' ArgRecorder.exe is copied under other names: as cylavik.exe inside cic.zip and as
        ' ci-web.exe inside ciw.zip.
        Return File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(GetType(CiWebRunTests).Assembly.Location), "ArgRecorder.exe"))
    End Function

    ' ci-web.xml as 002's "Create CI-Web" writes it: through XMLWebWriter, the password encrypted.
    Private Sub WriteClientConfig(user As String, owaSignature As Boolean)
        ' The INI_Web* values are module fields of ci_web, shared by all tests in this process.
        ' Each test therefore writes its own ci-web.xml through the constructor or a test of its
        ' own.
        INI_WebWebServerUrl = web.Url
        INI_WebZipPass = ZipPassword
        INI_WebUserToStart = user
        INI_WebOWASignature = owaSignature
        XMLWebWriter(Path.Combine(client, "ci-web.xml"))
    End Sub

    Private Sub PublishDefaultPackages(Optional template As String = "<html><body>Signature</body></html>")
        web.AddZip("cic.zip", New String() {"cylavik.exe"}, New Byte()() {RecorderBytes()})
        web.AddZip("cit.zip", New String() {"template.htm"}, New Byte()() {Text.Encoding.UTF8.GetBytes(template)})
        ' CylaVik.xml is first written to a src folder under the web folder, then packed into
        ' cix.zip.
        web.AddZip("cix.zip", New String() {"CylaVik.xml"}, New Byte()() {File.ReadAllBytes(WriteSettings(Directory.CreateDirectory(Path.Combine(web.Folder, "src")).FullName, False))})
        WriteInfo("1.2.3.4", "1.0.0.0", "1.0.0.0", "1.0.0.0")
    End Sub

    ' The info file as 002 writes it: version;url of cic, cit, cix and ciw.
    Private Sub WriteInfo(core As String, template As String, xml As String, ciweb As String)
        Dim lines As New List(Of String)
        ' Each line is version;url. TrimEnd avoids a double slash, because Url ends with "/".
        lines.Add(core & ";" & web.Url.TrimEnd("/"c) & "/cic.zip")
        lines.Add(template & ";" & web.Url.TrimEnd("/"c) & "/cit.zip")
        lines.Add(xml & ";" & web.Url.TrimEnd("/"c) & "/cix.zip")
        ' Passing Nothing leaves the ciw line out, so the file then has three lines.
        If ciweb IsNot Nothing Then lines.Add(ciweb & ";" & web.Url.TrimEnd("/"c) & "/ciw.zip")
        File.WriteAllText(Path.Combine(web.Folder, "ci-web-info.txt"), String.Join(vbCrLf, lines) & vbCrLf)
    End Sub

    ' CylaVik.xml through the signature program's own writer.
    Private Shared Function WriteSettings(folder As String, ews As Boolean) As String
        Dim s As New clsCylaVikSettings
        ' When ews is True, both EWS flags are set.
        s.INI_EWSWhileUserNotinAD = ews
        s.INI_EWSIsConfigured = ews
        Dim file As String = Path.Combine(folder, "CylaVik.xml")
        Assert.True(clsCylaVikXML.XMLWriterCylaVik(file, s))
        Return file
    End Function

    Private Sub RunCiWeb()
        ' The exe is started without arguments, through mono, with its path quoted.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(client, "ci-web.exe") & """")
        psi.UseShellExecute = False
        psi.WorkingDirectory = elsewhere
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Both spellings of the proxy variable are removed, so the requests to the local server go
        ' direct.
        psi.EnvironmentVariables.Remove("http_proxy")
        psi.EnvironmentVariables.Remove("HTTP_PROXY")
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Using p As Process = Process.Start(psi)
            AddHandler p.OutputDataReceived, Sub(sender, e) Return
            AddHandler p.ErrorDataReceived, Sub(sender, e) Return
            ' Both output streams are drained asynchronously and discarded, so the child never
            ' blocks on a full pipe.
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            ' After 60 seconds the process is killed and the test fails, instead of hanging.
            If Not p.WaitForExit(60000) Then
                p.Kill()
                Assert.True(False, "ci-web.exe did not end (a message box?)")
            End If
        End Using
    End Sub

    ' The lines of started.txt that the stand-in wrote in folder, waiting a little for the started
    ' program to write them.
    Private Shared Function Starts(folder As String, count As Integer) As List(Of String())
        Dim file As String = Path.Combine(folder, "started.txt")
        Dim lines As New List(Of String())
        ' Polls up to 100 times at 100 ms, about 10 seconds. A read failing because the started
        ' program still holds the file is retried.
        For i As Integer = 1 To 100
            If IO.File.Exists(file) Then
                Try
                    lines = IO.File.ReadAllLines(file).Select(Function(l) l.Split(ControlChars.Tab)).ToList()
                Catch ex As IOException
                End Try
                If lines.Count >= count Then Exit For
            End If
            Thread.Sleep(100)
        Next
        ' May hold fewer lines than count if the wait ran out. The callers' assertions then fail.
        Return lines
    End Function

    Private Function Runtime() As String
        ' Folder under the exe folder that holds the unpacked packages and the started signature
        ' program.
        Return Path.Combine(client, "runtime")
    End Function

    <Fact>
    Public Sub FirstStart_FetchesInfoFileAndPackagesIntoTheExeFolder()
        RunCiWeb()
        ' The order is fixed: the info file first, then cic, cit and cix.
        Assert.Equal(New String() {"/ci-web-info.txt", "/cic.zip", "/cit.zip", "/cix.zip"}, web.Requests.ToArray())
        For Each z As String In New String() {"cic.zip", "cit.zip", "cix.zip"}
            Assert.True(File.Exists(Path.Combine(client, z)), z)
            Assert.False(File.Exists(Path.Combine(elsewhere, z)), z)
        Next
        ' After the first start, update.txt holds three lines, as many as the packages fetched.
        Assert.Equal(3, File.ReadAllLines(Path.Combine(client, "update.txt")).Length)
    End Sub

    <Fact>
    Public Sub FirstStart_BuildsRuntimeFromPasswordZipsAndStartsSignatureProgram()
        RunCiWeb()
        Assert.Equal("<html><body>Signature</body></html>", File.ReadAllText(Path.Combine(Runtime(), "template.htm")))
        Assert.True(File.Exists(Path.Combine(Runtime(), "CylaVik.xml")))
        Dim started = Starts(Runtime(), 1)
        Assert.Single(started)
        ' Field 0 is the working folder and is skipped. The config's user follows /user:, and
        ' /noowa is there because OWA signature is off.
        Assert.Equal(New String() {"/userxml", "/user:jdoe", "/noowa"}, started(0).Skip(1).ToArray())
    End Sub

    <Fact>
    Public Sub Config_UserInQuotesAndOwaSignature_StartSignatureProgramWithoutNoowa()
        ' The quotes around the user name are stripped and the space is kept. With OWA signature
        ' on, /noowa is left out.
        WriteClientConfig("""j doe""", True)
        RunCiWeb()
        Dim started = Starts(Runtime(), 1)
        Assert.Equal(New String() {"/userxml", "/user:j doe"}, started(0).Skip(1).ToArray())
    End Sub

    <Fact>
    Public Sub EwsSettings_HandOverToSignatureProgramWithEwsAndAskNoServer()
        Directory.CreateDirectory(Runtime())
        File.WriteAllBytes(Path.Combine(Runtime(), "cylavik.exe"), RecorderBytes())
        ' With the runtime already holding the program and an EWS-flagged CylaVik.xml, ci-web
        ' starts it with only /ews and its working folder set to the runtime. It asks the server
        ' for nothing.
        WriteSettings(Runtime(), True)
        RunCiWeb()
        Dim started = Starts(Runtime(), 1)
        Assert.Equal(New String() {Runtime(), "/ews"}, started(0))
        Assert.Empty(web.Requests)
    End Sub

    ' The package's autoupdate.exe is the one the build puts into 002's Ressource (stubs/autoupdate).
    <Fact>
    Public Sub NewerCiWeb_IsUnzippedAndHandedToAutoupdate()
        Dim autoupdate As String = Path.Combine(Path.GetDirectoryName(GetType(CiWebRunTests).Assembly.Location), "autoupdate.exe")
        web.AddZip("ciw.zip", New String() {"ci-web.exe", "autoupdate.exe"}, New Byte()() {RecorderBytes(), File.ReadAllBytes(autoupdate)})
        WriteInfo("1.2.3.4", "1.0.0.0", "1.0.0.0", "1.0.0.10")
        RunCiWeb()
        Assert.Contains("/ciw.zip", web.Requests)
        ' Once ci-web has ended, the package's ci-web.exe replaces it and is started again.
        Dim started = Starts(client, 1)
        Assert.Single(started)
        Assert.Single(started(0))
        Assert.Equal(RecorderBytes(), File.ReadAllBytes(Path.Combine(client, "ci-web.exe")))
        ' The signature program was not started on this run.
        Assert.False(File.Exists(Path.Combine(Runtime(), "started.txt")))
    End Sub

    <Fact>
    Public Sub MissingSettingsXml_IsRestoredFromCixZip()
        RunCiWeb()
        ' Waits for the first start's record, so the started program has finished writing before
        ' the settings file is deleted.
        Starts(Runtime(), 1)
        File.Delete(Path.Combine(Runtime(), "CylaVik.xml"))
        RunCiWeb()
        Assert.True(File.Exists(Path.Combine(Runtime(), "CylaVik.xml")))
        ' The second run restored the file and started the program again, so two records exist.
        Assert.Equal(2, Starts(Runtime(), 2).Count)
    End Sub

    <Fact>
    Public Sub SecondStart_UnchangedVersions_DownloadsNothingNew()
        RunCiWeb()
        Starts(Runtime(), 1)
        ' Requests is only cleared after the previous run has ended.
        web.Requests.Clear()
        RunCiWeb()
        Assert.Equal(New String() {"/ci-web-info.txt"}, web.Requests.ToArray())
        ' update.txt is rewritten empty when nothing was fetched.
        Assert.Empty(File.ReadAllLines(Path.Combine(client, "update.txt")))
        Assert.Equal(2, Starts(Runtime(), 2).Count)
    End Sub

    <Fact>
    Public Sub ChangedTemplateVersion_DownloadsOnlyThatPackageAndRebuildsRuntime()
        RunCiWeb()
        Starts(Runtime(), 1)
        ' cit.zip is replaced on the server and its version is raised in the info file, with the
        ' others unchanged.
        web.AddZip("cit.zip", New String() {"template.htm"}, New Byte()() {Text.Encoding.UTF8.GetBytes("<html><body>New</body></html>")})
        WriteInfo("1.2.3.4", "1.0.0.1", "1.0.0.0", "1.0.0.0")
        web.Requests.Clear()
        RunCiWeb()
        Assert.Equal(New String() {"/ci-web-info.txt", "/cit.zip"}, web.Requests.ToArray())
        Assert.Equal("<html><body>New</body></html>", File.ReadAllText(Path.Combine(Runtime(), "template.htm")))
    End Sub

    <Fact>
    Public Sub CoreVersion_IsComparedWithTheSignatureProgramsOwnVersion()
        RunCiWeb()
        Starts(Runtime(), 1)
        WriteInfo("1.2.3.5", "1.0.0.0", "1.0.0.0", "1.0.0.0")
        web.Requests.Clear()
        RunCiWeb()
        Assert.Equal(New String() {"/ci-web-info.txt", "/cic.zip"}, web.Requests.ToArray())
    End Sub

    <Fact>
    Public Sub MissingZip_WithUnchangedVersion_IsFetchedAgain()
        RunCiWeb()
        Starts(Runtime(), 1)
        ' The version is unchanged, but the zip is missing, so it is fetched again.
        File.Delete(Path.Combine(client, "cix.zip"))
        web.Requests.Clear()
        RunCiWeb()
        Assert.Equal(New String() {"/ci-web-info.txt", "/cix.zip"}, web.Requests.ToArray())
    End Sub

End Class

' The program's own helpers, called in this process.
Public Class CiWebPartsTests

    <Fact>
    Public Sub Unzip_SkipsEntriesThatLeaveTheTargetFolder()
        Dim root As String = Path.Combine(Path.GetTempPath(), "ciwebtest_unzip_" & Guid.NewGuid().ToString("N"))
        Dim target As String = Path.Combine(root, "runtime")
        Directory.CreateDirectory(root)
        Dim zipFile As String = Path.Combine(root, "cit.zip")
        ' Built with System.IO.Compression and without a password. "../outside.txt" points one
        ' level above the target folder.
        Using archive = Compression.ZipFile.Open(zipFile, Compression.ZipArchiveMode.Create)
            For Each name As String In New String() {"inside.txt", "../outside.txt"}
                Using w As New StreamWriter(archive.CreateEntry(name).Open())
                    w.Write(name)
                End Using
            Next
        End Using
        ' The package here has no password, so the zip password is set to empty.
        INI_WebZipPass = String.Empty
        ' Zip_Unzip is an instance method of frmMain, so a form is created and disposed around the
        ' call.
        Using form As New frmMain()
            form.Zip_Unzip(zipFile, target)
        End Using
        Assert.Equal("inside.txt", File.ReadAllText(Path.Combine(target, "inside.txt")))
        ' Had the entry been followed, the file would sit in root, the parent of target.
        Assert.False(File.Exists(Path.Combine(root, "outside.txt")))
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub WebConfig_RoundTrip_StoresPasswordsEncrypted()
        Dim file As String = Path.Combine(Path.GetTempPath(), "ciwebtest_" & Guid.NewGuid().ToString("N") & ".xml")
        INI_WebWebServerUrl = "http://127.0.0.1:8000/"
        INI_WebZipPass = "zip pass 1"
        INI_WebProxyPass = "proxy pass 2"
        INI_WebUserToStart = "jdoe"
        INI_WebOWASignature = True
        XMLWebWriter(file)
        Dim stored As Xml.Linq.XDocument = Xml.Linq.XDocument.Load(file)
        ' The ZipPass attribute is valid Base64 and differs from the plain text. The proxy
        ' password does not appear anywhere in the file text.
        Dim zipAttr As String = stored.Descendants("Option").Attributes("ZipPass").Single().Value
        Assert.NotEqual("zip pass 1", zipAttr)
        Assert.NotEmpty(Convert.FromBase64String(zipAttr))
        Assert.DoesNotContain("proxy pass 2", IO.File.ReadAllText(file))

        ' Every field is cleared before reading, so the assertions see only values from the file.
        INI_WebWebServerUrl = "" : INI_WebZipPass = "" : INI_WebProxyPass = "" : INI_WebUserToStart = "" : INI_WebOWASignature = False
        XMLWebReader(file)
        Assert.Equal("http://127.0.0.1:8000/", INI_WebWebServerUrl)
        Assert.Equal("zip pass 1", INI_WebZipPass)
        Assert.Equal("proxy pass 2", INI_WebProxyPass)
        Assert.Equal("jdoe", INI_WebUserToStart)
        Assert.True(INI_WebOWASignature)
        IO.File.Delete(file)
    End Sub

End Class

' A static file server on 127.0.0.1 for one test: serves the files of its folder and notes the
' paths asked for.
Public Class WebFolder
    Implements IDisposable

    Public ReadOnly Folder As String
    Public ReadOnly Url As String
    ''' <summary>
    ''' Absolute paths of all requests, in arrival order. The worker adds to it under SyncLock, and
    ''' the tests read it after each run has ended.
    ''' </summary>
    Public ReadOnly Requests As New List(Of String)
    Private ReadOnly listener As New HttpListener()
    Private ReadOnly worker As Thread

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "ciwebtest_web_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        ' Binding a TcpListener to port 0 makes the system pick a free port. The port is noted and
        ' released for the HttpListener.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Url = "http://127.0.0.1:" & port & "/"
        listener.Prefixes.Add(Url)
        listener.Start()
        worker = New Thread(AddressOf Serve)
        ' As a background thread, it does not keep the test process alive.
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub Serve()
        While listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ' GetContext throws once the listener is stopped or closed, which ends the thread.
                ctx = listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            ' Only the path is recorded, for example "/cic.zip", without host or query.
            Dim name As String = ctx.Request.Url.AbsolutePath
            SyncLock Requests
                Requests.Add(name)
            End SyncLock
            ' The path is resolved under Folder. A missing file answers 404, which still counts as
            ' a request.
            Dim file As String = Path.Combine(Folder, name.TrimStart("/"c))
            If IO.File.Exists(file) Then
                Dim data As Byte() = IO.File.ReadAllBytes(file)
                ctx.Response.ContentLength64 = data.Length
                ctx.Response.OutputStream.Write(data, 0, data.Length)
            Else
                ctx.Response.StatusCode = 404
            End If
            ' Closing the response sends it and frees the context.
            ctx.Response.Close()
        End While
    End Sub

    ' A zip protected with the password of the client's config, as 002 packs them.
    Public Sub AddZip(name As String, entries As String(), contents As Byte()())
        ' Each zip is packed with DotNetZip under the client's zip password. entries and contents
        ' are matched by index.
        Using zip As New Ionic.Zip.ZipFile()
            zip.Password = "zip pass 1"
            For i As Integer = 0 To entries.Length - 1
                zip.AddEntry(entries(i), contents(i))
            Next
            zip.Save(Path.Combine(Folder, name))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stop, then Close, makes the waiting GetContext throw, so Serve returns.
        listener.Stop()
        listener.Close()
    End Sub

End Class
