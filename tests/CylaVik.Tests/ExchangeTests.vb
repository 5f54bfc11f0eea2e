Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports ralvaVex.net
Imports Xunit

' The Exchange jobs of cylavik.exe against the Exchange stand-in (stubs/Independentsoft.Exchange): each
' test runs the built program in a folder of its own, with CylaVik.xml, templates and a mailbox store
' (EXCHANGE_STANDIN_DIR) made beside it, as a logon script would, and reads what the store holds afterwards.
Public Class ExchangeRun
    Implements IDisposable

    ''' <summary>
    ''' Per-instance temporary folder that holds Dir, Store and home side by side; Dispose deletes
    ''' it as a whole, so nothing a run writes outlives the test.
    ''' </summary>
    Private ReadOnly root As String
    Public ReadOnly Dir As String
    Public ReadOnly Store As String
    Private ReadOnly home As String

    ' The program's folder (templates beside it), the user's home and the store lie side by side.
    Public Sub New(Optional folder As String = "app")
        ' The GUID in "N" format is 32 hex digits without dashes, so each ExchangeRun gets a
        ' folder of its own even when test classes run in parallel.
        root = Path.Combine(Path.GetTempPath(), "cvex_" & Guid.NewGuid().ToString("N"))
        Dir = Path.Combine(root, folder)
        Store = Path.Combine(root, "store")
        home = Path.Combine(root, "home")
        Directory.CreateDirectory(Dir)
        Directory.CreateDirectory(home)
        ' bin is the folder of the test assembly, where the build output of the program and its
        ' DLLs lies; everything the run needs is copied from there into Dir.
        Dim bin = Path.GetDirectoryName(GetType(ExchangeRun).Assembly.Location)
        For Each f In Directory.GetFiles(bin)
            ' Takes every DLL and every file whose name begins with cylavik.exe, so files named
            ' after the program come along with it; Dir is new and empty, so File.Copy never meets
            ' an existing target.
            If f.EndsWith(".dll") OrElse Path.GetFileName(f).StartsWith("cylavik.exe") Then File.Copy(f, Path.Combine(Dir, Path.GetFileName(f)))
        Next
        ' The template's @@givenName and @@sn placeholders and its relative image path are what
        ' the tests check for after a run: the filled-in paragraph and the picture taken in from
        ' images/logo.png.
        File.WriteAllText(Path.Combine(Dir, "Standard.htm"), "<html><body><p>@@givenName @@sn</p><img src=""images/logo.png""></body></html>")
        File.WriteAllText(Path.Combine(Dir, "Standard.txt"), "@@givenName @@sn" & vbCrLf)
        Directory.CreateDirectory(Path.Combine(Dir, "images"))
        ' The picture's bytes come from a fixed base64 string; the service-mailbox upload test
        ' compares the stored image with this same string, so the two must stay identical.
        File.WriteAllBytes(Path.Combine(Dir, "images", "logo.png"), Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNkYPhfDwAChwGA60e6kgAAAABJRU5ErkJggg=="))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive delete of the whole run folder; only an IOException is swallowed, so a file
        ' still held by a lingering process leaves the folder behind without failing the test,
        ' while other exceptions still propagate.
        Try
            Directory.Delete(root, True)
        Catch ex As IOException
        End Try
    End Sub

    ' The accounts of a server host: "address;user name;password;display name" lines.
    Public Sub Accounts(host As String, ParamArray lines() As String)
        ' CreateDirectory also creates Store itself on the first call; each host gets its own
        ' folder under Store, which MailboxFile and Contacts read from.
        Directory.CreateDirectory(Path.Combine(Store, host))
        ' Lines are joined by LF with a trailing LF, so two lines give "a\nb\n"; a later call for
        ' the same host overwrites the file, so only the last call's accounts exist, as the
        ' address-list test relies on.
        File.WriteAllText(Path.Combine(Store, host, "accounts.txt"), String.Join(vbLf, lines) & vbLf)
    End Sub

    ' CylaVik.xml as the program reads it (UTF-16), with the given options.
    Public Sub Settings(ParamArray options() As String)
        Dim sb As New StringBuilder("<?xml version=""1.0"" encoding=""utf-16""?>" & vbCrLf & "<Optionen>" & vbCrLf)
        ' The fixed defaults come first and the caller's options after them; each option becomes
        ' its own Option element, so repeating a name (as tests do for SetOWA, Ioc or
        ' AdController) adds a second element rather than replacing the first.
        For Each o In {"IniVersion=""6""", "Language=""English""", "Ioc=""True""", "NoCloudUpdate=""True""",
                       "MaintenanceDate=""01.01.2024""", "MaintenanceDuration=""1""", "AccountData1=""*;Standard;Standard"""}.Concat(options)
            ' Options are inserted verbatim as attribute text such as Name="Value", without
            ' escaping, so a caller whose value holds markup must pass entities itself, as the
            ' UseTxtforOWA tag options do with &lt; and &quot;.
            sb.Append("  <Option " & o & " />" & vbCrLf)
        Next
        sb.Append("</Optionen>" & vbCrLf)
        File.WriteAllText(Path.Combine(Dir, "CylaVik.xml"), sb.ToString(), Encoding.Unicode)
    End Sub

    ' The user record of /userxml (uxml_<account>.xml beside the templates).
    Public Sub UserXml(account As String, ParamArray values() As String)
        ' Same layout as Settings; sAMAccountName always comes first, and the extra values follow
        ' in the given order.
        Dim sb As New StringBuilder("<?xml version=""1.0"" encoding=""utf-16""?>" & vbCrLf & "<Optionen>" & vbCrLf)
        For Each v In {"sAMAccountName=""" & account & """"}.Concat(values)
            sb.Append("  <Option " & v & " />" & vbCrLf)
        Next
        sb.Append("</Optionen>" & vbCrLf)
        ' Written beside the templates as uxml_<account>.xml, the file a run with /userxml for
        ' that account reads.
        File.WriteAllText(Path.Combine(Dir, "uxml_" & account & ".xml"), sb.ToString(), Encoding.Unicode)
    End Sub

    ' Runs cylavik.exe as the logged-on user logonUser; returns the log.
    Public Function Run(logonUser As String, ParamArray args() As String) As String
        ' Old logs are removed first, so the text returned below holds only what this run wrote.
        DeleteLogs()
        Dim psi As New ProcessStartInfo("mono", "cylavik.exe " & String.Join(" ", args.Select(Function(a) """" & a & """")) & " /nosplash /debug ""/log:" & Dir & """")
        psi.WorkingDirectory = Dir
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        ' MONO_IOMAP=all lets Mono resolve paths case-insensitively and with backslashes, for path
        ' forms that would not resolve as written on this file system.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' HOME is redirected to the run's own home folder, so the signatures the program writes
        ' land under home/.config, where Signatures looks.
        psi.EnvironmentVariables("HOME") = home
        ' USER carries the logon name the program is to see; tests pass a different account here
        ' to sign as another user.
        psi.EnvironmentVariables("USER") = logonUser
        ' EXCHANGE_STANDIN_DIR points the program at this run's mailbox store, which the
        ' assertions then read directly from disk.
        psi.EnvironmentVariables("EXCHANGE_STANDIN_DIR") = Store
        ' The process is started through ADStandIn.RunProgram, which is handed DeleteLogs as a
        ' callback.
        ADStandIn.RunProgram(psi, AddressOf DeleteLogs)
        ' All matching log files are read and joined with LF in the order GetFiles returns them;
        ' if the run wrote none, the result is an empty string.
        Return String.Join(vbLf, Directory.GetFiles(Dir, "CylaVik_*.log").Select(Function(l) File.ReadAllText(l)))
    End Function

    Private Sub DeleteLogs()
        ' Only files matching CylaVik_*.log in Dir are deleted; other files in Dir are left alone.
        For Each l In Directory.GetFiles(Dir, "CylaVik_*.log")
            File.Delete(l)
        Next
    End Sub

    ' The signature folder of the run's user (%APPDATA%\Microsoft\Signatures under the run's HOME).
    Public Function Signatures() As String
        ' On Mono the per-user application-data folder is $HOME/.config, so with HOME redirected
        ' in Run the signatures end up below the run's home folder.
        Return Path.Combine(home, ".config", "Microsoft", "Signatures")
    End Function

    ''' <summary>
    ''' Only builds the path Store/host/address/name and does not check that it exists; a test
    ''' loading it after a run fails if the program wrote no such file.
    ''' </summary>
    Public Function MailboxFile(host As String, address As String, name As String) As String
        Return Path.Combine(Store, host, address, name)
    End Function

    ' The contacts of a mailbox: Email1Address -> body.
    Public Function Contacts(host As String, address As String) As Dictionary(Of String, String)
        ' The result maps each contact's Email1Address to its Body; if the contacts folder does
        ' not exist yet, the dictionary is simply empty, so a run that stored nothing reads as
        ' Assert.Empty.
        Dim result As New Dictionary(Of String, String)
        Dim folder = Path.Combine(Store, host, address, "msgfolderroot", "contacts")
        If Not Directory.Exists(folder) Then Return result
        ' folder.xml is skipped because it describes the folder itself rather than a contact;
        ' every other XML file counts as one contact.
        For Each f In Directory.GetFiles(folder, "*.xml").Where(Function(x) Path.GetFileName(x) <> "folder.xml")
            Dim x = XElement.Load(f)
            ' Assigning through the indexer means two files with the same address do not throw:
            ' the one read later overwrites the earlier entry.
            result(CStr(x.Element("Email1Address"))) = CStr(x.Element("Body"))
        Next
        Return result
    End Function
End Class

' Web-mail signature, out-of-office text and mailbox templates: the user comes from /userxml,
' the server (ExchangeServer) is the stand-in's host 127.0.0.1, signed in as the Exchange admin account.
Public Class ExchangeOwaTests
    Implements IDisposable

    ''' <summary>
    ''' The same loopback host serves as the account folder under Store and as the ExchangeServer
    ''' setting, so the program's requests reach the accounts made in the constructor.
    ''' </summary>
    Private Const Host As String = "127.0.0.1"
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own run
    ''' folder, which Dispose deletes afterwards.
    ''' </summary>
    Private ReadOnly r As New ExchangeRun()

    Public Sub New()
        ' The first account's user name and password match ExchangeServerUser and the password
        ' passed to OwaSettings; the second is the logon user's mailbox, where the signature and
        ' out-of-office files are expected.
        r.Accounts(Host, "admin@example.test;exadmin;ExPass-1;Exchange Admin", "jdoe@example.test;jdoe;Jd-1;John Doe")
        ' memberOf is Sales, so the group-restriction test, which names another group, finds the
        ' user outside it.
        r.UserXml("jdoe", "givenName=""John""", "sn=""Doe""", "mail=""jdoe@example.test""", "memberOf=""Sales""")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        r.Dispose()
    End Sub

    Private Sub OwaSettings(password As String, ParamArray more() As String)
        ' The password is written through PassWordCrypt rather than in plain text; the caller's
        ' extra options follow the base ones, so a test can add to them or repeat one of them.
        r.Settings({"UseActiveDirectory=""False""", "SetOWA=""True""", "ExchangeServer=""" & Host & """", "Protocol=""https://""",
                    "ExchangeServerVersion=""2016""", "ExchangeServerUser=""exadmin""", "ExchangeServerPass=""" & PassWordCrypt(password) & """",
                    "ExchangeServerDomain=""CORP""", "AuthenticationMode=""Basic""", "AutoAddSignature=""1"""}.Concat(more).ToArray())
    End Sub

    <Fact>
    Public Sub SetOwa_WritesTheSignatureIntoTheUsersWebMailOptions()
        ' Web mail switched on by the start's /setowa rather than the setting.
        OwaSettings("ExPass-1", "DeploySubFolders=""True""", "SetOWA=""False""")
        ' SetOWA=False repeats the setting after the base options' SetOWA=True; /setowa on the
        ' command line is what still starts the web-mail step.
        r.Run("jdoe", "/userxml", "/setowa")
        ' owa.xml in the user's mailbox folder holds the web-mail options as attributes: the HTML
        ' and text signatures and the auto-add flag.
        Dim owa = XElement.Load(r.MailboxFile(Host, "jdoe@example.test", "owa.xml"))
        Assert.Contains("<p>John Doe</p>", CStr(owa.Attribute("SignatureHtml")))
        ' The picture goes into the web-mail signature as a data URI.
        Assert.Contains("src=""data:image/png;base64,", CStr(owa.Attribute("SignatureHtml")))
        Assert.StartsWith("John Doe", CStr(owa.Attribute("SignatureText")))
        Assert.Equal("true", CStr(owa.Attribute("AutoAddSignature")))
        ' The admin account only signs in; it has no owa.xml, which shows the options went into
        ' the user's mailbox and not into the signed-in account's.
        Assert.False(File.Exists(r.MailboxFile(Host, "admin@example.test", "owa.xml")))
    End Sub

    <Fact>
    Public Sub SetOwa_RemovesAPictureAtTheStartOfTheSignature()
        OwaSettings("ExPass-1", "RemovePictureInOwa=""True""")
        ' The picture stands at the very start of the template and carries alt text; with
        ' RemovePictureInOwa the expected result keeps that alt text where the img tag stood.
        File.WriteAllText(Path.Combine(r.Dir, "Standard.htm"), "<img alt=""Company Logo"" src=""images/logo.png""><p>@@givenName @@sn</p>")
        r.Run("jdoe", "/userxml", "/setowa")
        Dim html = CStr(XElement.Load(r.MailboxFile(Host, "jdoe@example.test", "owa.xml")).Attribute("SignatureHtml"))
        Assert.Contains("Company Logo<p>John Doe</p>", html)
        Assert.DoesNotContain("<img", html)
    End Sub

    <Fact>
    Public Sub OwaOnly_SetsTheTextSignatureWithoutOutlook()
        ' The start and end tags are written as XML entities, so once the attribute is parsed they
        ' read as an opening div with class sig and a closing div, which the assertions below
        ' expect around the text.
        OwaSettings("ExPass-1", "Ioc=""False""", "UseTxtforOWA=""True""", "UseTxtforOWAStartTag=""&lt;div class=&quot;sig&quot;&gt;""", "UseTxtforOWAEndTag=""&lt;/div&gt;""")
        ' Without Outlook on the machine a plain run ends at the Outlook check.
        Assert.Contains("CylaVik end while MSOutlook is not installed", r.Run("jdoe", "/userxml"))
        ' The plain run stopped before the web-mail step, so no owa.xml exists yet; only the
        ' /owaonly run below writes it.
        Assert.False(File.Exists(r.MailboxFile(Host, "jdoe@example.test", "owa.xml")))

        r.Run("jdoe", "/userxml", "/owaonly")
        Dim html = CStr(XElement.Load(r.MailboxFile(Host, "jdoe@example.test", "owa.xml")).Attribute("SignatureHtml"))
        ' With UseTxtforOWA the text template is used: the result opens with the start tag
        ' directly followed by the name, ends with the end tag, and the template's line break
        ' shows up as <br>.
        Assert.StartsWith("<div class=""sig"">John Doe", html)
        Assert.EndsWith("</div>", html)
        Assert.Contains("<br>", html)
    End Sub

    <Fact>
    Public Sub SetOwa_FindsTheWebServiceByAutodiscover()
        OwaSettings("ExPass-1", "UseAutoDiscover=""True""")
        Dim log = r.Run("jdoe", "/userxml")
        ' The log records the web-service address found by autodiscover, built from the Protocol
        ' setting, the host and the service path.
        Assert.Contains("Url autodiscover: https://127.0.0.1/ews/Exchange.asmx", log)
        Assert.True(File.Exists(r.MailboxFile(Host, "jdoe@example.test", "owa.xml")))
    End Sub

    <Fact>
    Public Sub SetOwa_WrongPasswordIsRefused()
        ' The encrypted "wrong" password does not match the admin account's password in
        ' accounts.txt, so the sign-in fails.
        OwaSettings("wrong")
        Dim log = r.Run("jdoe", "/userxml")
        Assert.Contains("Unauthorized", log)
        Assert.False(File.Exists(r.MailboxFile(Host, "jdoe@example.test", "owa.xml")))
        ' The local signature folder still gets Standard.htm, so a refused web-mail step does not
        ' stop the client signatures from being written.
        Assert.True(File.Exists(Path.Combine(r.Signatures(), "Standard.htm")))
    End Sub

    <Fact>
    Public Sub SetOwa_WebOnlyTemplateGoesToWebMailAndLeavesTheClientFolder()
        File.WriteAllText(Path.Combine(r.Dir, "Web.htm"), "<html><body><p>Web @@sn</p></body></html>")
        File.WriteAllText(Path.Combine(r.Dir, "Web.txt"), "Web @@sn" & vbCrLf)
        ' LSSTemplate names the Web template, and LSSTemplateForOwaOnly keeps it out of the local
        ' signature folder.
        OwaSettings("ExPass-1", "LSSTemplate=""Web""", "LSSTemplateForOwaOnly=""True""")
        r.Run("jdoe", "/userxml")
        Dim owa = XElement.Load(r.MailboxFile(Host, "jdoe@example.test", "owa.xml"))
        Assert.Contains("<p>Web Doe</p>", CStr(owa.Attribute("SignatureHtml")))
        ' The local folder keeps the Standard template while Web.htm is missing from it, although
        ' the web mail got the Web template's text.
        Assert.True(File.Exists(Path.Combine(r.Signatures(), "Standard.htm")))
        Assert.False(File.Exists(Path.Combine(r.Signatures(), "Web.htm")))
    End Sub

    <Fact>
    Public Sub SetOwa_OnlyForMembersOfTheOwaGroup()
        ' OWAJustForGroup names a group the user record's memberOf does not contain, so the
        ' web-mail step must stop with the logged reason.
        OwaSettings("ExPass-1", "OWAJustForGroup=""Marketing""")
        Dim log = r.Run("jdoe", "/userxml")
        Assert.Contains("Exit OWA Set, while User not in Group: Marketing", log)
        Assert.False(File.Exists(r.MailboxFile(Host, "jdoe@example.test", "owa.xml")))
    End Sub

    <Fact>
    Public Sub UpdateOoF_WritesBothRepliesWhileOofIsOff()
        ' UserExchangeAccount=@@mail takes the mailbox from the user's mail attribute, and
        ' UpdateOoFHeader is put in front of the reply text.
        OwaSettings("ExPass-1", "UpdateOoF=""True""", "UpdateOoFHeader=""Away - """, "UserExchangeAccount=""@@mail""")
        r.Run("jdoe", "/userxml")
        Dim oof = XElement.Load(r.MailboxFile(Host, "jdoe@example.test", "oof.xml"))
        ' The out-of-office state stays Disabled: the replies are updated while out-of-office
        ' stays off.
        Assert.Equal("Disabled", CStr(oof.Attribute("State")))
        Assert.StartsWith("Away - ", oof.Element("InternalReply").Value)
        Assert.Contains("<p>John Doe</p>", oof.Element("InternalReply").Value)
        ' Internal and external replies are the same text.
        Assert.Equal(oof.Element("InternalReply").Value, oof.Element("ExternalReply").Value)
    End Sub

    <Fact>
    Public Sub UpdateOoF_LeavesTheReplyOfAUserWhoIsAway()
        Dim oofFile = r.MailboxFile(Host, "jdoe@example.test", "oof.xml")
        ' The mailbox folder does not exist before any run, so it is created by hand to place an
        ' oof.xml with State 1 in it.
        Directory.CreateDirectory(Path.GetDirectoryName(oofFile))
        File.WriteAllText(oofFile, "<OutOfOffice State=""1""><InternalReply>On holiday</InternalReply><ExternalReply>On holiday</ExternalReply></OutOfOffice>")
        OwaSettings("ExPass-1", "UpdateOoF=""True""", "UpdateOoFHeader=""Away - """, "UserExchangeAccount=""@@mail""")
        Dim log = r.Run("jdoe", "/userxml")
        Assert.Contains("Ignore OOF-Set while user is out-of-office", log)
        ' The existing reply is left unchanged, and the log states why.
        Assert.Equal("On holiday", XElement.Load(oofFile).Element("InternalReply").Value)
    End Sub

    <Fact>
    Public Sub SetContact_UploadsTheSignaturesAsTemplatesAndDelContactRemovesThem()
        OwaSettings("ExPass-1")
        r.Run("jdoe", "/userxml", "/setcontact")
        Dim templates = r.Contacts(Host, "jdoe@example.test")
        ' Templates uploaded by /setcontact show up as contacts whose address is the template's
        ' file name followed by @defaultdomain.com.
        Assert.Contains("<p>John Doe</p>", templates("Standard.htm@defaultdomain.com"))
        Assert.StartsWith("John Doe", templates("Standard.txt@defaultdomain.com"))
        Assert.Contains("settings.xml@defaultdomain.com", templates.Keys)

        ' /delcontact removes the two template contacts again.
        r.Run("jdoe", "/userxml", "/delcontact")
        templates = r.Contacts(Host, "jdoe@example.test")
        Assert.DoesNotContain("Standard.htm@defaultdomain.com", templates.Keys)
        Assert.DoesNotContain("Standard.txt@defaultdomain.com", templates.Keys)
    End Sub

    <Fact>
    Public Sub OwaExtendAndProxyPages_AreTakenByTheWebMailRun()
        OwaSettings("ExPass-1")
        ' The config dialog's OWA page opens its extended and proxy settings in its panel.
        garbeLor.PathForOpen = r.Dir
        garbeLor.IniFile = Path.Combine(r.Dir, "CylaVik.xml")
        garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(garbeLor.IniFile)
        garbeLor.Date_MaintenanceDate = New Date(2024, 1, 1)
        garbeLor.cf = New frm_Config6
        Try
            garbeLor.cf.Init()
            garbeLor.cf.Show()
            ' Invokes a non-public click handler of the dialog by name through reflection, with no
            ' sender and empty event arguments.
            Dim click = Sub(name As String) GetType(frm_Config6).GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(garbeLor.cf, {Nothing, EventArgs.Empty})
            click("bnOwaExtended_Click")
            Dim ext As frm_OWAExtend = garbeLor.cf.pf_OWAExtend
            ext.txtExAccount.Text = "@@mail"
            ext.cbUpdateOOF.Checked = True
            ext.tbOoFHeader.Text = "Away - "
            ext.bnApply.PerformClick()
            ext.bnBack.PerformClick()
            click("bnProxy_Click")
            Dim proxy As frm_Proxy = garbeLor.cf.pf_ProxySettings
            proxy.cboProxyProtocol.Text = "http://"
            proxy.txtProxy.Text = "proxy.example.test"
            proxy.txtProxyPort.Text = "3128"
            proxy.bnApply.PerformClick()
            proxy.bnBack.PerformClick()
        Finally
            ' Disposing and clearing garbeLor.cf in Finally keeps a dialog left over from a failed
            ' step out of later tests that use the same shared fields.
            garbeLor.cf.Dispose()
            garbeLor.cf = Nothing
        End Try

        Dim log = r.Run("jdoe", "/userxml")
        Dim oof = XElement.Load(r.MailboxFile(Host, "jdoe@example.test", "oof.xml"))
        Assert.StartsWith("Away - ", oof.Element("ExternalReply").Value)
        ' Carriage returns are removed first, so the expected line with its trailing LF matches
        ' whether the log uses CRLF or LF line endings.
        Assert.Contains("Settings.Instance.Proxy: proxy.example.test:3128" & vbLf, log.Replace(vbCr, ""))
    End Sub

End Class

' The service mailbox signatures@example.test on 127.0.0.1 (EWSServerUrl). The EWS account CORP\svc-signature
' is also the directory account of the AD stand-in; its own mailbox is admin@example.test, so what the
' program keeps in the service mailbox is read from there and not from the account's own.
<Collection("AD")>
Public Class ExchangeServiceMailboxTests
    Implements IDisposable

    Private Const Host As String = "127.0.0.1"
    Private Const Mailbox As String = "signatures@example.test"
    ''' <summary>
    ''' Not ReadOnly because one test disposes the constructor's run and replaces it with one in a
    ''' differently named folder.
    ''' </summary>
    Private r As New ExchangeRun()

    ''' <summary>
    ''' The ADStandIn fixture reaches the constructor through the AD collection.
    ''' </summary>
    Public Sub New(ad As ADStandIn)
        Accounts()
    End Sub

    Private Sub Accounts()
        ' The second account's user name and ADStandIn.AdminPassword match EWSMailboxUser and the
        ' password the tests pass to EwsSettings; its mailbox is a different one from the service
        ' mailbox.
        r.Accounts(Host, "signatures@example.test;signatures;Sig-1;Signature Service", "admin@example.test;svc-signature;" & ADStandIn.AdminPassword & ";Signature Admin")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        r.Dispose()
    End Sub

    Private Sub EwsSettings(password As String, ParamArray more() As String)
        ' The service mailbox password and the directory controller are both stored through
        ' PassWordCrypt; the last-sync date is preset so the tests can see whether a directory
        ' sync changed it.
        r.Settings({"EWSIsConfigured=""True""", "EWSServerUrl=""" & Host & """", "EWSUseSSL=""True""", "EWSMail=""" & Mailbox & """",
                    "EWSMailboxUser=""CORP\svc-signature""", "EWSMailboxPassword=""" & PassWordCrypt(password) & """", "FixExchangeVersion=""-1""",
                    "AdController=""" & PassWordCrypt("127.0.0.1") & """", "AD2ContactLastSyncDate=""01.04.2025"""}.Concat(more).ToArray())
    End Sub

    <Fact>
    Public Sub EwsSyncTemplates_UploadsTemplatesImagesAndTheFileList()
        EwsSettings(ADStandIn.AdminPassword)
        ' An earlier upload left more templates than one page of the mailbox search (100); all go.
        Dim earlier = Path.Combine(r.Dir, "earlier")
        Directory.CreateDirectory(earlier)
        ' The folder given with /input gets its own copy of the settings.
        File.Copy(Path.Combine(r.Dir, "CylaVik.xml"), Path.Combine(earlier, "CylaVik.xml"))
        For i = 1 To 120
            File.WriteAllText(Path.Combine(earlier, "Old" & i & ".htm"), "<p>" & i & "</p>")
        Next
        r.Run("jdoe", "/input:" & earlier, "/ewsynctemplates")
        ' Each of the 120 old templates is stored as a contact whose key holds "_Old".
        Assert.Equal(120, r.Contacts(Host, Mailbox).Keys.Where(Function(k) k.Contains("_Old")).Count())
        ' Uploading again from Dir, where no Old files exist, must delete every old template,
        ' including those beyond the first 100.
        r.Run("jdoe", "/ewsynctemplates")
        Dim stored = r.Contacts(Host, Mailbox)
        Assert.DoesNotContain(stored.Keys, Function(k) k.Contains("_Old"))
        Assert.Contains("<p>@@givenName @@sn</p>", stored("_cylavik-mastertemplate_Standard.htm@defaultdomain.com"))
        Assert.Contains("_cylavik-mastertemplate_Standard.txt@defaultdomain.com", stored.Keys)
        Assert.Contains("_cylavik-mastertemplate_CylaVik.xml@defaultdomain.com", stored.Keys)
        ' The image is kept as base64 text, identical to the string written by the ExchangeRun
        ' constructor.
        Assert.Equal("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNkYPhfDwAChwGA60e6kgAAAABJRU5ErkJggg==",
                     stored("_cylavik_masterimage_/images/logo.png@defaultdomain.com"))
        ' The file list kept in the mailbox names each uploaded file followed by a semicolon.
        Assert.Contains("Standard.htm;", stored("_cylavik-settingfile___ewsfilelist.txt@defaultdomain.com"))
        ' The EWS account's own mailbox stays empty, so everything above went to the service
        ' mailbox.
        Assert.Empty(r.Contacts(Host, "admin@example.test"))
    End Sub

    <Fact>
    Public Sub EwsSyncTemplates_WrongPasswordIsRefused()
        EwsSettings("wrong")
        Dim log = r.Run("jdoe", "/ewsynctemplates")
        Assert.Contains("Unauthorized", log)
        Assert.Empty(r.Contacts(Host, Mailbox))
    End Sub

    <Fact>
    Public Sub ResetDateAndEwsSyncAd_StoreEveryDirectoryUserAsContact()
        EwsSettings(ADStandIn.AdminPassword)
        r.Run("jdoe", "/ewssyncad")
        ' With the preset last-sync date only one directory user is stored by the first sync.
        Assert.Equal({"asmith@corp.example"}, r.Contacts(Host, Mailbox).Keys.ToArray())
        Dim saved = clsCylaVikXML.XMLReaderCylaVik(Path.Combine(r.Dir, "CylaVik.xml"))
        ' "dd.MM.yyyy" with literal dots gives day, month and year, the form the setting is saved
        ' in.
        Assert.Equal(Today.ToString("dd.MM.yyyy"), saved.INI_AD2ContactLastSyncDate)

        ' /resetdate lets the second sync store every directory user; asmith must still be there
        ' exactly once, not twice.
        r.Run("jdoe", "/resetdate", "/ewssyncad")
        Dim users = r.Contacts(Host, Mailbox)
        Assert.Contains("jdoe@corp.example", users.Keys)
        Assert.Contains("mmuster@corp.example", users.Keys)
        Assert.Single(users.Keys.Where(Function(k) k = "asmith@corp.example"))
        Assert.StartsWith("CI-Out-of-Office Manager Service Element", users("jdoe@corp.example"))
    End Sub

    <Fact>
    Public Sub EwsSyncAll_WithoutTheDirectoryStillUploadsTheTemplates()
        ' Nothing answers on 127.0.0.2.
        EwsSettings(ADStandIn.AdminPassword, "AdController=""" & PassWordCrypt("127.0.0.2") & """")
        r.Run("jdoe", "/ewssyncall")
        Dim stored = r.Contacts(Host, Mailbox)
        Assert.Contains("_cylavik-mastertemplate_Standard.htm@defaultdomain.com", stored.Keys)
        Assert.DoesNotContain("asmith@corp.example", stored.Keys)
        ' When the directory cannot be reached, the saved last-sync date keeps its preset value.
        Assert.Equal("01.04.2025", clsCylaVikXML.XMLReaderCylaVik(Path.Combine(r.Dir, "CylaVik.xml")).INI_AD2ContactLastSyncDate)
    End Sub

    <Fact>
    Public Sub EwsRunMode_TakesUserAndTemplatesFromTheServiceMailbox()
        EwsSettings(ADStandIn.AdminPassword)
        r.Run("jdoe", "/ewssyncall")
        Assert.Contains("asmith@corp.example", r.Contacts(Host, Mailbox).Keys)

        ' The logon finds no directory (port 1 refuses) and takes the user and the templates from the
        ' service mailbox, as ci-web's /ews start does.
        File.Delete(Path.Combine(r.Dir, "Standard.htm"))
        File.Delete(Path.Combine(r.Dir, "Standard.txt"))
        ' OtherDomain points the directory lookup at port 1 on the loopback host, so it fails and
        ' EWSWhileUserNotinAD lets the run fall back to the service mailbox.
        EwsSettings(ADStandIn.AdminPassword, "UseActiveDirectory=""True""", "EWSWhileUserNotinAD=""True""", "OtherDomain=""127.0.0.1:1/DC=corp,DC=example""")
        r.Run("asmith", "/ews")
        ' The /ews run fetches the templates, the file list and the images into the __EWS-Mode
        ' folder below Dir.
        Dim ewsMode = Path.Combine(r.Dir, "__EWS-Mode")
        Assert.True(File.Exists(Path.Combine(ewsMode, "Standard.htm")))
        Assert.True(File.Exists(Path.Combine(ewsMode, "__ewsfilelist.txt")))
        Assert.True(File.Exists(Path.Combine(ewsMode, "images", "logo.png")))
        Assert.Contains("<p>Anna Smith</p>", File.ReadAllText(Path.Combine(r.Signatures(), "Standard.htm")))
    End Sub

    <Fact>
    Public Sub EwsRunMode_FromTheEwsModeFolderKeepsTheTemplatesItFetched()
        ' The program itself lies in a folder named as the EWS-mode folder the templates are fetched into.
        r.Dispose()
        ' The new run's Dir is named __EWS-Mode itself; its store is empty, so the accounts are
        ' written again before anything runs.
        r = New ExchangeRun("__EWS-Mode")
        Accounts()
        EwsSettings(ADStandIn.AdminPassword)
        r.Run("jdoe", "/ewssyncall")
        File.Delete(Path.Combine(r.Dir, "Standard.htm"))
        EwsSettings(ADStandIn.AdminPassword, "UseActiveDirectory=""True""", "EWSWhileUserNotinAD=""True""", "OtherDomain=""127.0.0.1:1/DC=corp,DC=example""")
        r.Run("asmith", "/ews")
        ' Standard.htm, deleted above, is back in Dir with its placeholders unfilled, fetched from
        ' the mailbox, while the signature built from it is filled in.
        Assert.Contains("<p>@@givenName @@sn</p>", File.ReadAllText(Path.Combine(r.Dir, "Standard.htm")))
        Assert.Contains("<p>Anna Smith</p>", File.ReadAllText(Path.Combine(r.Signatures(), "Standard.htm")))
    End Sub

    <Fact>
    Public Sub EwsUpdate_ReplacesTheProgramWithTheUploadedOneAndStartsItAgain()
        ' The administrator uploads from a folder holding a cylavik.exe of another version (the build's with
        ' its version texts changed); the logon machine (r.Dir, the build's version) takes it at /ews.
        EwsSettings(ADStandIn.AdminPassword)
        r.Run("jdoe", "/ewssyncad")
        EwsSettings(ADStandIn.AdminPassword, "UseActiveDirectory=""True""", "EWSWhileUserNotinAD=""True""", "OtherDomain=""127.0.0.1:1/DC=corp,DC=example""")
        Dim upload = Path.Combine(r.Dir, "upload")
        Directory.CreateDirectory(upload)
        File.Copy(Path.Combine(r.Dir, "Standard.htm"), Path.Combine(upload, "Standard.htm"))
        File.Copy(Path.Combine(r.Dir, "CylaVik.xml"), Path.Combine(upload, "CylaVik.xml"))
        Dim exe = Path.Combine(r.Dir, "cylavik.exe")
        ' The version string of the built program is read so it can be replaced in the copy that
        ' is uploaded.
        Dim built = FileVersionInfo.GetVersionInfo(exe).FileVersion
        ' Code page 28591 maps each byte to one character and back, so the round trip through a
        ' string changes only the replaced text.
        Dim bytes = Encoding.GetEncoding(28591)
        ' The version is replaced once as single-byte text, and on the next line as UTF-16 text,
        ' where each character takes two bytes.
        Dim text = bytes.GetString(File.ReadAllBytes(exe)).Replace(built, "7.0.0.99")
        text = text.Replace(bytes.GetString(Encoding.Unicode.GetBytes(built)), bytes.GetString(Encoding.Unicode.GetBytes("7.0.0.99")))
        File.WriteAllBytes(Path.Combine(upload, "cylavik.exe"), bytes.GetBytes(text))
        r.Run("jdoe", "/input:" & upload, "/ewsynctemplates")

        r.Run("asmith", "/ews")
        ' The updater replaces the program once the run has ended and starts it again; that run signs and
        ' deletes the updater. Waited for: no process runs a program of r.Dir.
        Dim deadline = Now.AddSeconds(60)
        ' Polls /proc for up to 60 seconds, every 200 ms, for any process whose command line
        ' contains Dir; a process that ends while being read throws, which counts as no match.
        While Now < deadline AndAlso Directory.GetDirectories("/proc").Any(
            Function(d)
                Try
                    Return File.ReadAllText(Path.Combine(d, "cmdline")).Contains(r.Dir)
                Catch ex As Exception
                    Return False
                End Try
            End Function)
            Threading.Thread.Sleep(200)
        End While
        ' Once no such process is left, the program in Dir must be byte for byte the uploaded one,
        ' and the updater file must be gone.
        Assert.Equal(File.ReadAllBytes(Path.Combine(upload, "cylavik.exe")), File.ReadAllBytes(exe))
        Assert.False(File.Exists(Path.Combine(r.Dir, "cylavik-ews-update.exe")))
        Assert.Contains("<p>Anna Smith</p>", File.ReadAllText(Path.Combine(r.Signatures(), "Standard.htm")))
    End Sub

    <Fact>
    Public Sub OtherUsers_EditedInTheDialogAreSignedAtLogon()
        EwsSettings(ADStandIn.AdminPassword, "UseActiveDirectory=""True""", "EWSOUser=""True""")
        ' The config dialog's other-users page in EWS mode, in the program's process.
        Dim before As String = Environment.GetEnvironmentVariable("EXCHANGE_STANDIN_DIR")
        ' The in-process dialog reaches the store through this process's environment, so the
        ' variable is set here and restored in Finally whatever happens.
        Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", r.Store)
        Try
            garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(Path.Combine(r.Dir, "CylaVik.xml"))
            ' Clearing garbeLor.cWServiceMailbox before and after keeps a mailbox connection from
            ' one test out of the next.
            garbeLor.cWServiceMailbox = Nothing
            garbeLor.CurrentUser = New CIUser("asmith")
            ' Not disposed: its Disposed handler hides the config dialog's panel, which this test has none of.
            Dim f As New frm_OUsersEdit
            f.Show()
            ' Init is called again after saving to reload the list, which must then show the file
            ' named after the logon account.
            f.Init("", True)
            f.tbContent.Text = "jdoe"
            GetType(frm_OUsersEdit).GetMethod("bnSave_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
            f.Init("", True)
            Assert.Equal({"asmith"}, f.lvwFiles.Items.Cast(Of Windows.Forms.ListViewItem)().Select(Function(i) i.Text).ToArray())
            f.tbContent.Text = ""
            ' Selecting the row must load its saved content back into tbContent, which was cleared
            ' just before.
            f.lvwFiles.Items(0).Selected = True
            Assert.Equal("jdoe", f.tbContent.Text)
        Finally
            Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", before)
            garbeLor.cWServiceMailbox = Nothing
        End Try
        ' The other-users list is kept in the service mailbox as a contact named after the logon
        ' account, its body the edited text.
        Assert.Equal("jdoe", r.Contacts(Host, Mailbox)("_cylavik-otherusers_asmith.txt@defaultdomain.com"))

        ' asmith's logon signs for jdoe as well, from the list in the service mailbox.
        r.Run("asmith")
        ' The other user's signature is written with that user's name added to the file name,
        ' beside the logon user's own Standard.htm.
        Assert.Contains("<p>John Doe</p>", File.ReadAllText(Path.Combine(r.Signatures(), "Standard_jdoe.htm")))
        Assert.Contains("<p>Anna Smith</p>", File.ReadAllText(Path.Combine(r.Signatures(), "Standard.htm")))
    End Sub

    <Fact>
    Public Sub PersonalData_EditedIntoTheServiceMailboxIsUsedAtLogon()
        ' The template adds @@initials, which only the edited personal data can fill.
        File.WriteAllText(Path.Combine(r.Dir, "Standard.htm"), "<html><body><p>@@givenName @@initials @@sn</p></body></html>")
        r.UserXml("jdoe", "givenName=""John""", "sn=""Doe""", "mail=""jdoe@corp.example""")
        EwsSettings(ADStandIn.AdminPassword, "AllowUserData=""True""", "EWSXML=""True""")
        ' /edit's form with the files kept in the service mailbox, in the program's process.
        Dim before As String = Environment.GetEnvironmentVariable("EXCHANGE_STANDIN_DIR")
        Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", r.Store)
        Try
            garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(Path.Combine(r.Dir, "CylaVik.xml"))
            garbeLor.cWServiceMailbox = Nothing
            garbeLor.CurrentUser = New CIUser("jdoe")
            ' User variables are reset before the form and again in Finally, so values set here do
            ' not carry over to other tests in this process.
            ModUserXML.ResetUserVariables()
            Dim frm As New frm_UserEdit6
            frm.Show()
            Windows.Forms.Application.DoEvents()
            ' First throws if the form listed no initials row, which fails the test at this point.
            frm.lvwValues.Items.Cast(Of Windows.Forms.ListViewItem)().First(Function(i) i.Text = "initials").Selected = True
            frm.tbValue.Text = "Q."
            frm.bnSet.PerformClick()
            frm.bnOK.PerformClick()
        Finally
            Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", before)
            garbeLor.cWServiceMailbox = Nothing
            ModUserXML.ResetUserVariables()
        End Try
        ' The edited value is stored in the service mailbox inside the user record, under
        ' USER_initials.
        Assert.Contains("USER_initials=""Q.""", r.Contacts(Host, Mailbox)("_cylavik-uxml_jdoe.xml@defaultdomain.com"))

        r.Run("jdoe", "/userxml")
        Assert.Contains("<p>John Q. Doe</p>", File.ReadAllText(Path.Combine(r.Signatures(), "Standard.htm")))
    End Sub

    <Fact>
    Public Sub AddressList_FindsTheNamesInTheExchangeAddressList()
        ' Replaces accounts.txt with four accounts; the two added ones are what the address-list
        ' search can find.
        r.Accounts(Host, "signatures@example.test;signatures;Sig-1;Signature Service", "admin@example.test;svc-signature;" & ADStandIn.AdminPassword & ";Signature Admin",
                   "asmith@corp.example;asmith;x;Anna Smith", "jdoe@corp.example;jdoe;x;John Doe")
        EwsSettings(ADStandIn.AdminPassword)
        Dim before As String = Environment.GetEnvironmentVariable("EXCHANGE_STANDIN_DIR")
        Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", r.Store)
        Try
            garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(Path.Combine(r.Dir, "CylaVik.xml"))
            garbeLor.cWServiceMailbox = Nothing
            ' As in the program, which has no console: GetGALUsers' Console.Read must not wait on a terminal.
            Console.SetIn(New StringReader(String.Empty))
            Using a As New AdressList
                a.Show()
                a.tbSearchFor.Text = "Anna"
                a.bnSearch.PerformClick()
                ' Waits while the background search runs, pumping messages so its completion
                ' handler can run on this thread and fill the list.
                While a.bgw1.IsBusy
                    Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(20)
                End While
                Windows.Forms.Application.DoEvents()
                Dim rows = a.lvDetails.Items.Cast(Of Windows.Forms.ListViewItem)().ToList()
                ' Each row holds the display name as its text and the address as its second
                ' subitem; only one account matches the search.
                Assert.Equal({"asmith@corp.example"}, rows.Select(Function(i) i.SubItems(1).Text).ToArray())
                Assert.Equal("Anna Smith", rows(0).Text)
                Assert.True(a.bnOK.Enabled)
            End Using
        Finally
            Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", before)
            garbeLor.cWServiceMailbox = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub AddressList_ASearchTheServiceRefusesLeavesTheSearchOpen()
        ' With the wrong password the service refuses the search; right after the click the search
        ' button and the list must still be enabled.
        EwsSettings("wrong-password")
        Dim before As String = Environment.GetEnvironmentVariable("EXCHANGE_STANDIN_DIR")
        Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", r.Store)
        Try
            garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(Path.Combine(r.Dir, "CylaVik.xml"))
            garbeLor.cWServiceMailbox = Nothing
            Using a As New AdressList
                a.Show()
                a.tbSearchFor.Text = "Anna"
                a.bnSearch.PerformClick()
                Assert.True(a.bnSearch.Enabled)
                Assert.True(a.lvDetails.Enabled)
            End Using
        Finally
            Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", before)
            garbeLor.cWServiceMailbox = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub EditLanguageFiles_AreReadFromAndSavedToTheServiceMailbox()
        EwsSettings(ADStandIn.AdminPassword, "EWSXML=""True""")
        ' The local language file holds a different header than the copy put into the mailbox
        ' below, so the dialog's text shows which copy it read.
        File.WriteAllText(Path.Combine(r.Dir, "ci-edit-lng-en.xml"), "<Optionen><Option TxtTextHeader=""Local header"" /></Optionen>")
        Dim before As String = Environment.GetEnvironmentVariable("EXCHANGE_STANDIN_DIR")
        Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", r.Store)
        Try
            garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(Path.Combine(r.Dir, "CylaVik.xml"))
            garbeLor.PathForOpen = r.Dir
            garbeLor.cWServiceMailbox = Nothing
            ' The language file as the dialog's "new language" keeps it in the service mailbox.
            Assert.True(EWSServiceInitComplete())
            garbeLor.cWServiceMailbox.Service_Template_Create("_cylavik-settingfile_", "ci-edit-lng-en.xml", "<Optionen><Option TxtTextHeader=""Mailbox header"" /></Optionen>")
            garbeLor.cWServiceMailbox = Nothing

            ' /editc's dialog lists the mailbox's language files and shows the mailbox's copy.
            Dim f As New frm_UserEditConfig
            f.Show()
            Windows.Forms.Application.DoEvents()
            Assert.Equal("ci-edit-lng-en.xml", f.lblLng.Text)
            Dim row = f.lvwLngValues.Items(0)
            ' The dialog shows the mailbox's value, not the local file's.
            Assert.Equal({"TxtTextHeader", "Mailbox header"}, {row.Text, row.SubItems(1).Text})

            ' Saving writes the local copy and puts it into the mailbox.
            row.SubItems(1).Text = "New header"
            GetType(frm_UserEditConfig).GetMethod("bnSave_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
            f.Hide()
        Finally
            Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", before)
            garbeLor.cWServiceMailbox = Nothing
        End Try
        ' Saving wrote the new value to both the mailbox contact and the local file.
        Assert.Contains("TxtTextHeader=""New header""", r.Contacts(Host, Mailbox)("_cylavik-settingfile_ci-edit-lng-en.xml@defaultdomain.com"))
        Assert.Contains("TxtTextHeader=""New header""", File.ReadAllText(Path.Combine(r.Dir, "ci-edit-lng-en.xml")))
    End Sub

End Class

' The Office 365 test form of the config dialog's cloud page against the stand-in's host
' 127.0.0.1, in the program's process.
Public Class ExchangeCloudFormTests

    <Fact>
    Public Sub TestCloud_LogsOnAndSavesTheMailboxSignatureOptions()
        ' Using disposes the run folder even when an assertion fails.
        Using r As New ExchangeRun()
            r.Accounts("127.0.0.1", "jdoe@example.test;jdoe@example.test;Cl-1;John Doe")
            Dim before As String = Environment.GetEnvironmentVariable("EXCHANGE_STANDIN_DIR")
            Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", r.Store)
            Try
                ' The settings are read from CylaVik.xml in the test assembly's folder, not from
                ' the run folder, which has none here.
                garbeLor.mySettings = clsCylaVikXML.XMLReaderCylaVik(Path.Combine(Path.GetDirectoryName(GetType(ExchangeRun).Assembly.Location), "CylaVik.xml"))
                Dim frm As New frmTest_Cloud
                frm.Show()
                frm.tbServer.Text = "127.0.0.1"
                frm.tbUser.Text = "jdoe@example.test"
                frm.tbPassword.Text = "Cl-1"
                frm.tbMailbox.Text = "jdoe@example.test"
                frm.btLogin.PerformClick()
                ' A successful login is what enables btGet.
                Assert.True(frm.btGet.Enabled)
                frm.btGet.PerformClick()
                frm.tbSignature.Text = "<p>John Doe<br>Cloud</p>"
                frm.cbAddSignature.Checked = True
                frm.btSave.PerformClick()

                ' Saving writes the typed signature unchanged as HTML, a text form containing its
                ' words, and the auto-add flag into the mailbox's owa.xml.
                Dim owa = XElement.Load(r.MailboxFile("127.0.0.1", "jdoe@example.test", "owa.xml"))
                Assert.Equal("<p>John Doe<br>Cloud</p>", CStr(owa.Attribute("SignatureHtml")))
                Assert.Contains("Cloud", CStr(owa.Attribute("SignatureText")))
                Assert.Equal("true", CStr(owa.Attribute("AutoAddSignature")))
                frm.Hide()
            Finally
                Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", before)
                garbeLor.cWC = Nothing
            End Try
        End Using
    End Sub

End Class
