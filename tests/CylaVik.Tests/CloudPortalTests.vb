Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports ralvaVex.net
Imports Xunit

' Brings up the cloud portal stand-in (stubs/CloudPortal/portal.sh: SOAP on https://localhost:44381/,
' REST on https://localhost:44333) for the tests of the "CloudPortal" collection, and puts a customer
' of their own into its data folder (CLOUDPORTAL_DIR, default /tmp/cloudportal): web code, master
' account, the user jdoe, the settings replacements2018.xml (written by the program's own writer)
' and two templates with a picture. If the portal already ran (started by .ci/run) it is left
' running afterwards; otherwise it is stopped again.
Public Class CloudPortal
    Implements IDisposable

    ''' <summary>
    ''' Each fixture gets a random customer id from C0910000 to C0999998 (Next's upper bound is
    ''' exclusive), so that a portal left running from earlier runs doesn't hand this run another
    ''' run's customer folder.
    ''' </summary>
    Public ReadOnly CustomerId As String = "C09" & New Random().Next(10000, 99999).ToString()
    Public Const WebCode As String = "Wc-Test-123"
    ''' <summary>
    ''' The mail domain is the lower-cased id, e.g. C0954321 gives c0954321.example; the portal
    ''' finds the customer by it (see CustomerByDomain_FindsTheCustomerOfAnAddress).
    ''' </summary>
    Public ReadOnly Domain As String = CustomerId.ToLower() & ".example"
    Public ReadOnly MasterMail As String = "admin@" & Domain
    Public Const MasterPassword As String = "Master-Pass-1"
    Public ReadOnly Folder As String
    Private ReadOnly ranBefore As Boolean

    Public Sub New()
        ' Exit code 0 of "status" means the portal already runs; only a portal started here is
        ' stopped again in Dispose.
        ranBefore = Script("status") = 0
        If Not ranBefore AndAlso Script("start") <> 0 Then Throw New InvalidOperationException("cloud portal stand-in did not start")
        Dim data As String = Environment.GetEnvironmentVariable("CLOUDPORTAL_DIR")
        If String.IsNullOrEmpty(data) Then data = "/tmp/cloudportal"
        ' The customer's folder sits under <data>/customers/<id>, with users/ for user records and
        ' files/ (with Images/) for what clients fetch.
        Folder = Path.Combine(data, "customers", CustomerId)
        Directory.CreateDirectory(Path.Combine(Folder, "users"))
        Directory.CreateDirectory(Path.Combine(Folder, "files", "Images"))
        ' The portal's record of the customer: web code, mail domains, office endpoint and the
        ' master login that the portal login test uses.
        File.WriteAllText(Path.Combine(Folder, "customer.json"),
            "{""webcode"": """ & WebCode & """, ""domains"": [""" & Domain & """], ""officeEndPoint"": ""mail." & Domain & """," &
            " ""masterUsers"": [{""mail"": """ & MasterMail & """, ""password"": """ & MasterPassword & """}]}")
        ' The user record of jdoe, with one group and extensionAttribute1; the tests read it back
        ' by account name and by mail.
        File.WriteAllText(Path.Combine(Folder, "users", "jdoe.json"),
            "{""sAMAccountName"": ""jdoe"", ""Mail"": ""john.doe@" & Domain & """, ""givenName"": ""John"", ""sn"": ""Doe""," &
            " ""title"": ""Sales Engineer"", ""memberOf"": [""CN=Sales,OU=Groups,DC=corp,DC=example""], ""extensionAttribute1"": ""Team North""}")
        File.WriteAllText(Path.Combine(Folder, "files", "Standard.htm"), "<html><body>@@givenName @@sn</body></html>")
        File.WriteAllText(Path.Combine(Folder, "files", "Standard.txt"), "@@givenName @@sn")
        ' Eight bytes; the sync test checks that the fetched copy is 8 bytes long and that the
        ' file list names it with size 8.
        File.WriteAllBytes(Path.Combine(Folder, "files", "Images", "logo.png"), New Byte() {137, 80, 78, 71, 13, 10, 26, 10})
        ' Written by the program's own writer so that the program's reader parses it; the marker
        ' "cloud" tells these settings apart from the local copy "local".
        clsCylaVikXML.XMLWriterCylaVik(Path.Combine(Folder, "files", "replacements2018.xml"), Settings("cloud"), False)
    End Sub

    ' Settings of a client verified at this customer, that takes its users from the portal; marker
    ' tells copies apart (kept in DeleteIgnoreThisGroup).
    Public Function Settings(marker As String) As clsCylaVikSettings
        ' Starts from the CylaVik.xml beside the test assembly and overrides only what a
        ' portal-verified client needs.
        Dim s As clsCylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(Path.Combine(Path.GetDirectoryName(GetType(CloudPortal).Assembly.Location), "CylaVik.xml"))
        s.INI_IsCIPVerified = True
        s.INI_UserFromCICloudPortal = True
        s.INI_LicenceFromCICloudPortal = True
        ' Customer id and web code are kept in the form PassWordCrypt gives; the connect test
        ' turns them back with PassWordEnCrypt.
        s.INI_CustomerID = PassWordCrypt(CustomerId)
        s.INI_WebCode = PassWordCrypt(WebCode)
        s.INI_Language = "English"
        s.INI_Ioc = True
        s.INI_NoCloudUpdate = True
        s.INI_DeleteIgnoreThisGroup = marker
        s.INI_SaveDateTimeUTC = "01.12.2026 10:00:00"
        s.INI_3_DefAccountData.Add("*;Standard;Standard")
        Return s
    End Function

    ''' <summary>
    ''' Walks up from the assembly's folder until one holds stubs/CloudPortal/portal.sh; when none
    ''' does it returns Nothing and Path.Combine in Script throws.
    ''' </summary>
    Public Shared Function RootFolder() As String
        Dim dir = Path.GetDirectoryName(GetType(CloudPortal).Assembly.Location)
        While dir IsNot Nothing AndAlso Not File.Exists(Path.Combine(dir, "stubs", "CloudPortal", "portal.sh"))
            dir = Path.GetDirectoryName(dir)
        End While
        Return dir
    End Function

    Private Shared Function Script(command As String) As Integer
        Dim psi As New ProcessStartInfo("bash", """" & Path.Combine(RootFolder(), "stubs", "CloudPortal", "portal.sh") & """ " & command)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p = Process.Start(psi)
            ' Standard output is read to its end before waiting, so a full pipe cannot stall the
            ' script.
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The customer folder goes first; an IOException there is swallowed so that a portal
        ' started here is still stopped.
        Try
            Directory.Delete(Folder, True)
        Catch ex As IOException
        End Try
        If Not ranBefore Then Script("stop")
    End Sub
End Class

''' <summary>
''' No parallel runs: the tests set shared statics of garbeLor and the process-wide XDG_DATA_HOME,
''' and share the one customer folder.
''' </summary>
<CollectionDefinition("CloudPortal", DisableParallelization:=True)>
Public Class CloudPortalCollection
    Implements ICollectionFixture(Of CloudPortal)
End Class

' The cloud jobs of cylavik.exe with /islocal against the portal stand-in: the run's cloud sync from
' the program's start, the connect dialog (Connect, Upload, Reset), the portal login, the user from
' the portal, the customer by domain, and the licence question.
<Collection("CloudPortal")>
Public Class CloudPortalTests
    Implements IDisposable

    Private ReadOnly portal As CloudPortal
    Private ReadOnly dir As String
    ''' <summary>
    ''' Taken when the test object is made, and put back in Dispose.
    ''' </summary>
    Private ReadOnly oldDataHome As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")

    Public Sub New(portal As CloudPortal)
        Me.portal = portal
        dir = Path.Combine(Path.GetTempPath(), "cvcloud_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "home"))
        Directory.CreateDirectory(Path.Combine(dir, "tmp"))
        ' LocalApplicationData (where the program keeps cylavik\__config) of this test process
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(dir, "data"))
        ' In-process tests (dialogs, module calls) read this module state: local mode, no token
        ' yet, the test folder, the user jdoe and the "local" settings.
        garbeLor.isLocal = True
        garbeLor.BearerToken = ""
        garbeLor.PathForOpen = dir
        garbeLor.IniFile = Path.Combine(dir, "CylaVik.xml")
        garbeLor.CurrentUser = New CIUser("jdoe")
        garbeLor.mySettings = portal.Settings("local")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", oldDataHome)
        garbeLor.isLocal = False
        garbeLor.BearerToken = ""
        Try
            Directory.Delete(dir, True)
        Catch ex As IOException
        End Try
    End Sub

    ' Runs cylavik.exe /islocal in dir as the logged-on user jdoe, with the settings beside it; the log.
    Private Function Run() As String
        Dim bin = Path.GetDirectoryName(GetType(CloudPortalTests).Assembly.Location)
        For Each f In Directory.GetFiles(bin)
            ' Copied again on each Run with overwrite, since one test may call Run twice in the
            ' same folder.
            If f.EndsWith(".dll") OrElse Path.GetFileName(f).StartsWith("cylavik.exe") Then File.Copy(f, Path.Combine(dir, Path.GetFileName(f)), True)
        Next
        Dim psi As New ProcessStartInfo("mono", "cylavik.exe /islocal /nosplash ""/log:" & dir & """ ""/output:" & Path.Combine(dir, "out") & """")
        psi.WorkingDirectory = dir
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("HOME") = Path.Combine(dir, "home")
        ' The child must not inherit the XDG_DATA_HOME set in the constructor: without it Mono's
        ' LocalApplicationData becomes HOME/.local/share, where the sync tests look for the
        ' fetched files.
        psi.EnvironmentVariables.Remove("XDG_DATA_HOME")
        psi.EnvironmentVariables("USER") = "jdoe"
        psi.EnvironmentVariables("temp") = Path.Combine(dir, "tmp")
        Using p = Process.Start(psi)
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            ' Two minutes at most; a hanging run fails the test.
            Assert.True(p.WaitForExit(120000), "cylavik.exe did not end")
        End Using
        Dim logs = Directory.GetFiles(dir, "CylaVik_*.log")
        Dim text = If(logs.Length = 0, "", String.Join(vbLf, logs.Select(Function(l) File.ReadAllText(l))))
        ' The logs are deleted after reading, so the next Run in the same test returns only its
        ' own log.
        For Each l In logs
            File.Delete(l)
        Next
        Return text
    End Function

    ''' <summary>
    ''' Property first, since VB WithEvents controls are properties; otherwise a field. A name that
    ''' is neither makes GetField return Nothing and the GetValue call throw.
    ''' </summary>
    Private Shared Function Member(Of T)(target As Object, name As String) As T
        Dim p As PropertyInfo = target.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If p IsNot Nothing Then Return CType(p.GetValue(target, Nothing), T)
        Return CType(target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(target), T)
    End Function

    ' The dialogs show a modal message on a portal error, so the portal is asked first.
    Private Sub PortalAnswers()
        ' Asks with this fixture's web code and customer id and expects "ok".
        Assert.Equal("ok", New WebRequestPage(CloudPortal.WebCode, portal.CustomerId).ConnectPortal().responseState)
    End Sub

    Private Shared Sub Click(target As Object, handler As String)
        ' Calls the private handler directly, with the form as sender and empty EventArgs; the
        ' form is never shown.
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {target, EventArgs.Empty})
    End Sub

    Private Shared Function CallModule(name As String, ParamArray args As Object()) As Object
        ' Looks up a static method of garbeLor by name, public or not; args must match its
        ' parameters.
        Return GetType(garbeLor).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).Invoke(Nothing, args)
    End Function

    <Fact>
    Public Sub Sync_RunTakesTheCloudSettingsTheUserAndTheTemplates()
        ' Local settings marked "local" beside the program; after the run the settings in use must
        ' be the cloud's, marked "cloud".
        clsCylaVikXML.XMLWriterCylaVik(Path.Combine(dir, "CylaVik.xml"), portal.Settings("local"), False)
        ' A template whose name holds "Standard.htm" and that stays unchanged; the list names it first.
        File.WriteAllText(Path.Combine(portal.Folder, "files", "MyStandard.htm"), "<html><body>@@sn</body></html>")
        Dim log As String = Run()

        ' HOME/.local/share is the child's LocalApplicationData, since Run removes XDG_DATA_HOME.
        Dim cylavik As String = Path.Combine(dir, "home", ".local", "share", "cylavik")
        Dim cloudMode As String = Path.Combine(cylavik, "__Cloud-Mode")
        ' the settings of the run are the cloud's replacements2018.xml
        Assert.Equal("cloud", clsCylaVikXML.XMLReaderCylaVik(Path.Combine(cylavik, "CylaVik.xml")).INI_DeleteIgnoreThisGroup)
        Assert.Equal("<html><body>@@givenName @@sn</body></html>", File.ReadAllText(Path.Combine(cloudMode, "Standard.htm")))
        Assert.Equal(8, File.ReadAllBytes(Path.Combine(cloudMode, "Images", "logo.png")).Length)
        ' A list line holds the relative path with "\", then the size in bytes, then further
        ' fields.
        Assert.Contains("Images\logo.png;8;", File.ReadAllText(Path.Combine(cloudMode, "__cloudfilelist.txt")))
        ' the user came from the portal: from there on the log names the user by mail
        Assert.Contains("| john.doe@" & portal.Domain & " |", log)
        Assert.Contains("CheckSerial - Connect done... ABO: False", log)

        ' The next run fetches what changed, and drops what the portal no longer lists.
        File.WriteAllText(Path.Combine(portal.Folder, "files", "Standard.htm"), "<html><body>@@givenName @@sn, @@title</body></html>")
        File.Delete(Path.Combine(portal.Folder, "files", "Standard.txt"))
        ' The second run shares the folder with the first, so it sees what the first one fetched.
        Run()
        Assert.Equal("<html><body>@@givenName @@sn, @@title</body></html>", File.ReadAllText(Path.Combine(cloudMode, "Standard.htm")))
        Assert.False(File.Exists(Path.Combine(cloudMode, "Standard.txt")))
        ' A file the portal still lists and that did not change is kept.
        Assert.True(File.Exists(Path.Combine(cloudMode, "Images", "logo.png")))
    End Sub

    <Fact>
    Public Sub Sync_WithoutThePortalsWebCodeFetchesNothing()
        Dim s As clsCylaVikSettings = portal.Settings("local")
        ' Only the web code is wrong; customer id and the rest stay valid.
        s.INI_WebCode = PassWordCrypt("Wc-Wrong-99")
        clsCylaVikXML.XMLWriterCylaVik(Path.Combine(dir, "CylaVik.xml"), s, False)
        Dim log As String = Run()
        Assert.Contains("Latest error: Wrong WebCode for customer " & portal.CustomerId, log)
        ' A refused connection must not even create the local cloud folder.
        Assert.False(Directory.Exists(Path.Combine(dir, "home", ".local", "share", "cylavik", "__Cloud-Mode")))
    End Sub

    <Fact>
    Public Sub Sync_AListOfOneFileWithoutALineBreakIsFetched()
        clsCylaVikXML.XMLWriterCylaVik(Path.Combine(dir, "CylaVik.xml"), portal.Settings("local"), False)
        Dim htm As String = Path.Combine(portal.Folder, "files", "Standard.htm")
        Dim list As String = Path.Combine(portal.Folder, "files", "__cloudfilelist.txt")
        Using md5 = Security.Cryptography.MD5.Create()
            ' The list is one line without a line break: name, byte length and lowercase hex MD5
            ' with no dashes, e.g. for the 42-byte template "Standard.htm;42;" followed by 32 hex
            ' digits.
            File.WriteAllText(list, "Standard.htm;" & New FileInfo(htm).Length & ";" & BitConverter.ToString(md5.ComputeHash(File.ReadAllBytes(htm))).Replace("-", "").ToLowerInvariant())
        End Using
        Try
            Run()
        Finally
            ' Deleted in Finally, since the other tests share this customer folder and expect it
            ' without this list.
            File.Delete(list)
        End Try
        Assert.Equal(File.ReadAllText(htm), File.ReadAllText(Path.Combine(dir, "home", ".local", "share", "cylavik", "__Cloud-Mode", "Standard.htm")))
    End Sub

    ' Connects to the portal's sample customer as shipped (stubs/CloudPortal/sample-data).
    <Fact>
    Public Sub ConnectCloud_ConnectWritesTheSettingsWhereTheStartReadsThem()
        Dim shipped As String = Path.Combine(CloudPortal.RootFolder(), "stubs", "CloudPortal", "sample-data", "customers", "C0001234")
        ' The shipped sample customer is copied into the same customers folder as the fixture's
        ' own; overwrite lets the test run again.
        FileIO.FileSystem.CopyDirectory(shipped, Path.Combine(Path.GetDirectoryName(portal.Folder), "C0001234"), True)
        Assert.Equal("ok", New WebRequestPage("WC7f3k9QzXa", "C0001234").ConnectPortal().responseState)
        ' Fresh settings holding only the language, so everything checked afterwards comes from
        ' the connect.
        garbeLor.mySettings = New clsCylaVikSettings With {.INI_Language = "English"}
        Using f As New frmConnectCloud
            Member(Of TextBox)(f, "tbCustomerID").Text = "C0001234"
            Member(Of TextBox)(f, "tbWebCode").Text = "WC7f3k9QzXa"
            Click(f, "btConnectPortal_Click")
            Assert.True(Member(Of CheckBox)(f, "cbIsCIPVerified").Checked)
        End Using
        ' Under dir/data because this test process's XDG_DATA_HOME points there; the dialog must
        ' also make it the module's IniFile.
        Dim ini As String = Path.Combine(dir, "data", "cylavik", "__config", "CylaVik.xml")
        Assert.Equal(ini, garbeLor.IniFile)
        Dim written As clsCylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(ini)
        ' the sample's own encrypted values are kept: the program reads them
        Assert.Equal(clsCylaVikXML.XMLReaderCylaVik(Path.Combine(shipped, "files", "replacements2018.xml")).INI_CustomerID, written.INI_CustomerID)
        Assert.Equal("C0001234", PassWordEnCrypt(written.INI_CustomerID))
        Assert.Equal("WC7f3k9QzXa", PassWordEnCrypt(written.INI_WebCode))
        Assert.True(written.INI_LicenceFromCICloudPortal)
    End Sub

    <Fact>
    Public Sub ConnectCloud_ConnectIsRefusedForAWrongWebCode()
        ' With the right customer id but a wrong web code the reply is "error" with a false value.
        Dim reply As RequestTypes.returnBoolean = New WebRequestPage("Wc-Wrong-99", portal.CustomerId).ConnectPortal()
        Assert.Equal("error", reply.responseState)
        Assert.False(reply.returnValue)
        ' An unknown customer id is named in the reply's value.
        Assert.Equal("Unknown customer: C0000001", New WebRequestPage(CloudPortal.WebCode, "C0000001").ConnectPortal().responseValue)
    End Sub

    <Fact>
    Public Sub ConnectCloud_UploadSendsTheTemplatesPicturesAndSettings()
        ' The import folder lies in PathForOpen, set to the test folder in the constructor.
        Dim import As String = Path.Combine(dir, "__Import")
        Directory.CreateDirectory(Path.Combine(import, "Images"))
        File.WriteAllText(Path.Combine(import, "Neu.htm"), "<p>@@sn</p>")
        File.WriteAllText(Path.Combine(import, "Neu.txt"), "@@sn")
        File.WriteAllBytes(Path.Combine(import, "Images", "neu.png"), New Byte() {1, 2, 3})
        clsCylaVikXML.XMLWriterCylaVik(Path.Combine(import, "GALVENO-Sign.xml"), portal.Settings("uploaded"), False)
        Using f As New frmConnectCloud
            ' With this box checked the upload sends the settings file of the import folder as
            ' well.
            Member(Of CheckBox)(f, "cbImportConfig").Checked = True
            Click(f, "bnUpload_Click")
        End Using
        Dim files As String = Path.Combine(portal.Folder, "files")
        Assert.Equal("<p>@@sn</p>", File.ReadAllText(Path.Combine(files, "Neu.htm")))
        Assert.Equal("@@sn", File.ReadAllText(Path.Combine(files, "Neu.txt")))
        Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(Path.Combine(files, "Images", "neu.png")))
        ' The uploaded settings reach the portal and are also written to the local IniFile; the
        ' import folder is removed afterwards.
        Assert.Equal("uploaded", clsCylaVikXML.XMLReaderCylaVik(Path.Combine(files, "replacements2018.xml")).INI_DeleteIgnoreThisGroup)
        Assert.Equal("uploaded", clsCylaVikXML.XMLReaderCylaVik(garbeLor.IniFile).INI_DeleteIgnoreThisGroup)
        Assert.False(Directory.Exists(import))
        ' Puts the "cloud" settings back, since the other tests of the collection rely on them.
        clsCylaVikXML.XMLWriterCylaVik(Path.Combine(files, "replacements2018.xml"), portal.Settings("cloud"), False)
    End Sub

    <Fact>
    Public Sub ConnectCloud_ResetForgetsTheConnection()
        Using f As New frmConnectCloud
            Click(f, "btResetPortal_Click")
            ' A reset closes the dialog with OK and empties the module's settings.
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.False(garbeLor.mySettings.INI_IsCIPVerified)
        Assert.Equal("", garbeLor.mySettings.INI_CustomerID)
        Assert.Equal("", garbeLor.mySettings.INI_WebCode)
    End Sub

    <Fact>
    Public Sub PortalLogin_TheMasterAccountGetsInAWrongPasswordIsRefused()
        PortalAnswers()
        ' Two cases: the master password must close with OK, any other with Cancel.
        For Each t In {Tuple.Create(CloudPortal.MasterPassword, DialogResult.OK), Tuple.Create("not-the-password", DialogResult.Cancel)}
            Using f As New frmPortalLogin
                Member(Of TextBox)(f, "txtUserName").Text = portal.MasterMail
                Member(Of TextBox)(f, "txtPassword").Text = t.Item1
                Click(f, "cmdOK_Click")
                Assert.Equal(t.Item2, f.DialogResult)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub UserFromPortal_ByAccountNameOrMail()
        ' A token is fetched first; GetCIUserOverApi finds the user by mail and gives Nothing for
        ' an unknown name.
        Assert.True(CBool(CallModule("CheckAndGetToken")))
        Dim user As CIUser = CType(CallModule("GetCIUserOverApi", "john.doe@" & portal.Domain), CIUser)
        Assert.Equal("jdoe", user.sAMAccountName)
        Assert.Equal("Sales Engineer", user.title)
        Assert.Equal("CN=Sales,OU=Groups,DC=corp,DC=example", user.MemberOf.Single())
        ' Index 30 is set in no record, so it reads as an empty string.
        Assert.Equal(String.Empty, user(30))
        Assert.Null(CallModule("GetCIUserOverApi", "nobody"))

        ' the SOAP form, as the old sync reads it, with the asked-for attributes
        Dim reply As RequestTypes.returnString = New WebRequestPage(CloudPortal.WebCode, portal.CustomerId).GetCIUserFull("jdoe", "extensionAttribute1;department", False, False)
        Dim full As CIUser = CIUserHelper.FetchJsonUser(Newtonsoft.Json.Linq.JObject.Parse(reply.returnValue), Nothing)
        Assert.Equal("John", full.givenName)
        Assert.Equal("Team North", full.extensionAttribute(1))
    End Sub

    <Fact>
    Public Sub CustomerByDomain_FindsTheCustomerOfAnAddress()
        ' Empty web code and customer id: a lookup by domain needs neither.
        Dim request As New WebRequestPage("", "")
        Assert.Equal(portal.CustomerId, request.GetCustomerByDomain("john.doe@" & portal.Domain).returnValue)
        Assert.Equal("error", request.GetCustomerByDomain("someone@elsewhere.example").responseState)
    End Sub

    <Fact>
    Public Sub Licence_ThePortalGrantsNoSubscription()
        ' Set first, so that the result is not a value left over from another test; the portal
        ' grants no subscription, so the demo flag and the trial name remain.
        garbeLor.Demoversion = True
        CallModule("CheckSerial")
        Assert.True(garbeLor.Demoversion)
        Assert.Equal("Trial User", garbeLor.mySettings.INI_Username)
    End Sub

End Class
