Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Xml.Linq
Imports Xunit

' The local jobs of cylavik.exe, each run as a logon script runs it: the built program in a folder of its
' own with CylaVik.xml, two templates with variables, a picture (also in a subfolder), an __intern.htm
' block, a QR template and two user records uxml_anna.xml / uxml_ben.xml (/userxml), output through
' /output:. HOME is a folder of the test, so Mono's registry (the Outlook profile) is the test's own.
' The licence check is in force: every run is a trial run.
Public MustInherit Class CylaVikRun
    Implements IDisposable

    ''' <summary>
    ''' Per-test root folder: a fresh GUID name under the temp path, so tests never share templates,
    ''' settings, logs or registry files.
    ''' </summary>
    Protected ReadOnly dir As String
    ''' <summary>
    ''' Only the path is set here; the constructor never creates this folder, so its absence after a
    ''' run shows the program wrote no output.
    ''' </summary>
    Protected ReadOnly outDir As String

    ' The smallest valid PNG (1 x 1 pixel).
    Private Shared ReadOnly Pixel As Byte() = Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mP8/5+hHgAHggJ/PchI7wAAAABJRU5ErkJggg==")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a newly copied program
    ''' and newly written templates and user records.
    ''' </summary>
    Public Sub New()
        dir = Path.Combine(Path.GetTempPath(), "cvjobs_" & Guid.NewGuid().ToString("N"))
        outDir = Path.Combine(dir, "out")
        Directory.CreateDirectory(Path.Combine(dir, "home"))
        ' The test assembly's folder, which is where the build places cylavik.exe and the DLLs
        ' copied below.
        Dim bin = Path.GetDirectoryName(GetType(CylaVikRun).Assembly.Location)
        ' Without AbcnetqrLib.dll and SautinSoft.HtmlToRtf.dll, as 002's Deploy leaves them out: cylavik.exe carries them.
        For Each f In Directory.GetFiles(bin)
            ' AndAlso binds tighter than OrElse: a file is copied if it is a DLL outside the
            ' two-name list, or if its name starts with "cylavik.exe", which also takes in files
            ' such as cylavik.exe.config.
            If f.EndsWith(".dll") AndAlso Not {"AbcnetqrLib.dll", "SautinSoft.HtmlToRtf.dll"}.Contains(Path.GetFileName(f)) OrElse Path.GetFileName(f).StartsWith("cylavik.exe") Then File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        ' Only Standard.htm names the {##disclaimer} block and the logo picture, so the trial
        ' notice, block handling and picture copying are all checked on this template.
        Template("Standard.htm", "<html><body><p>@@givenName @@sn<br>@@title<br>Tel. @@telephoneNumber<br>@@mail</p>{##disclaimer}<img src=""logo.png""></body></html>")
        Template("Standard.txt", "@@givenName @@sn" & vbCrLf & "@@title" & vbCrLf & "Tel. @@telephoneNumber" & vbCrLf)
        Template("Kurz.htm", "<html><body>@@givenName @@sn - @@company</body></html>")
        Template("Kurz.txt", "@@givenName @@sn - @@company" & vbCrLf)
        ' The block that would fill {##disclaimer}; because it starts with "__" it must never
        ' appear in the output folder.
        Template("__intern.htm", "<html><body>{##disclaimer}<i>Vertraulich: @@company</i>{end ##disclaimer}</body></html>")
        ' Template whose filled text becomes the QR code; QrCodeOfTheFilledTemplate compares
        ' against this text left unfilled.
        Template("__qrcode.txt", "BEGIN:VCARD" & vbCrLf & "N:@@sn;@@givenName" & vbCrLf & "EMAIL:@@mail" & vbCrLf & "END:VCARD" & vbCrLf)
        File.WriteAllBytes(Path.Combine(dir, "logo.png"), Pixel)
        Directory.CreateDirectory(Path.Combine(dir, "bilder"))
        ' The same picture in a subfolder, to check that DeploySubFolders copies folder trees.
        File.WriteAllBytes(Path.Combine(dir, "bilder", "logo.png"), Pixel)
        ' A folder of the EWS mode: "__" folders are never deployed.
        Template(Path.Combine("__EWS-Mode", "x.txt"), "x")
        ' Two users in different departments, so the group rules "$memberof=G-Technik" and
        ' "$memberof=G-Vertrieb" match only one of them.
        UserRecord("anna", "Anna", "Berg", "Vertriebsleiterin", "Vertrieb")
        UserRecord("ben", "Ben", "Kurz", "Techniker", "Technik")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(dir, True)
        Catch ex As Exception
        End Try
    End Sub

    Protected Sub Template(name As String, text As String)
        ' Creates the parent folder first so names with a subfolder part, as "__EWS-Mode\x.txt",
        ' can be written.
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(dir, name)))
        File.WriteAllText(Path.Combine(dir, name), text)
    End Sub

    ' The user record that /userxml reads (the layout /createxml writes: UTF-16, one attribute per Option).
    Protected Sub UserRecord(account As String, given As String, sn As String, title As String, department As String)
        ' Flat name/value pairs. The phone number ends in the account's length, so "anna" gives
        ' "+49 30 1234-4" and "ben" gives "+49 30 1234-3"; MemberOf holds the groups split by "|",
        ' e.g. "G-Vertrieb|Alle" for anna.
        Dim values = {"givenName", given, "sn", sn, "displayName", given & " " & sn, "mail", account & "@corp.example",
                      "sAMAccountName", account, "title", title, "telephoneNumber", "+49 30 1234-" & account.Length,
                      "company", "Muster GmbH", "department", department, "MemberOf", "G-" & department & "|Alle"}
        Dim doc As New XElement("Optionen")
        ' Walks the pairs two at a time: values(i) is the attribute name and values(i + 1) its
        ' value, so the array length must stay even.
        For i = 0 To values.Length - 1 Step 2
            doc.Add(New XElement("Option", New XAttribute(values(i), values(i + 1))))
        Next
        ' Written as UTF-16 and named uxml_<account>.xml, the name /userxml together with
        ' /user:<account> points to.
        File.WriteAllText(Path.Combine(dir, "uxml_" & account & ".xml"), doc.ToString(), Encoding.Unicode)
    End Sub

    ' CylaVik.xml as the program reads it (UTF-16): trial licence values, no directory, plus the given options.
    Protected Sub WriteSettings(ParamArray options() As String)
        ' Text is built by hand instead of with XElement so each option string goes in verbatim;
        ' values needing XML escapes, such as "&lt;nothing&gt;", must already be escaped by the
        ' caller.
        Dim sb As New StringBuilder("<?xml version=""1.0"" encoding=""utf-16""?>" & vbCrLf & "<Optionen>" & vbCrLf)
        ' The caller's options come after these defaults, each in its own Option element, so
        ' repeating a default name (as UseActiveDirectory in OtherUsersJobTests) leaves both
        ' entries in the file. AccountData1 "*;Standard;Kurz" is the rule every test relies on for
        ' accounts no other rule matches.
        For Each o In {"IniVersion=""6""", "Language=""English""", "UseActiveDirectory=""False""", "NoCloudUpdate=""True""",
                       "UserName=""Trial User""", "Quantity=""10""", "Serial=""@@@@@-@@@@@-@@@@@-@@@@@""",
                       "MaintenanceDate=""01.01.2024""", "MaintenanceDuration=""1""", "AccountData1=""*;Standard;Kurz"""}.Concat(options)
            sb.Append("  <Option " & o & " />" & vbCrLf)
        Next
        sb.Append("</Optionen>" & vbCrLf)
        ' Overwrites any earlier file, so a test may call this again between runs with other
        ' options.
        File.WriteAllText(Path.Combine(dir, "CylaVik.xml"), sb.ToString(), Encoding.Unicode)
    End Sub

    ' Runs cylavik.exe with the arguments (plus /log: into the test folder) and returns its exit code.
    Protected Function Run(ParamArray args() As String) As Integer
        Return RunWith(Nothing, args)
    End Function

    ''' <summary>
    ''' env entries are applied after the fixed variables below, so a caller can also override HOME
    ''' or USER.
    ''' </summary>
    Protected Function RunWith(env As Dictionary(Of String, String), ParamArray args() As String) As Integer
        ' Every argument is wrapped in double quotes so paths with spaces stay one argument;
        ' "/log:" always comes last and points into the test folder, which LogText reads.
        Dim psi As New ProcessStartInfo("mono", "cylavik.exe " & String.Join(" ", args.Select(Function(a) """" & a & """")) & " ""/log:" & Path.Combine(dir, "log") & """")
        psi.WorkingDirectory = dir
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        ' Mono's path mapping makes file names case-insensitive and accepts backslashes, as the
        ' program expects on Windows.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Mono keeps its file-backed registry under $HOME/.mono/registry, so this HOME makes
        ' RegistryFolder and the program see the same keys.
        psi.EnvironmentVariables("HOME") = Path.Combine(dir, "home")
        ' The logon account the program sees; it matches the "anna" user record.
        psi.EnvironmentVariables("USER") = "anna"
        If env IsNot Nothing Then
            For Each kv In env
                psi.EnvironmentVariables(kv.Key) = kv.Value
            Next
        End If
        ' The exit code is what every test asserts; 0 means no error, and tests expecting one
        ' error assert 1.
        Return ADStandIn.RunProgram(psi)
    End Function

    Protected Function Out(name As String) As String
        ' Only builds the path; nothing is checked for existence.
        Return Path.Combine(outDir, name)
    End Function

    Protected Function LogText() As String
        Dim logDir = Path.Combine(dir, "log")
        ' Returns an empty string when no log folder was written, so Contains checks fail and
        ' DoesNotContain checks pass.
        If Not Directory.Exists(logDir) Then Return ""
        ' All log files are joined with LF, because one run may write several files named
        ' CylaVik_*_<user>.log.
        Return String.Join(vbLf, Directory.GetFiles(logDir, "CylaVik_*.log").Select(Function(l) File.ReadAllText(l)))
    End Function

#Region "Mono's registry (file-backed) as Outlook leaves it"
    Protected Function RegistryFolder(key As String) As String
        ' Mirrors Mono's registry layout: the key is lower-cased and backslashes become slashes,
        ' e.g. "Software\Microsoft\Office\16.0\Outlook" becomes
        ' home/.mono/registry/CurrentUser/software/microsoft/office/16.0/outlook.
        Return Path.Combine(dir, "home", ".mono", "registry", "CurrentUser", key.ToLowerInvariant().Replace("\", "/"))
    End Function

    Protected Sub SetRegistryValues(key As String, ParamArray values() As XElement)
        Directory.CreateDirectory(RegistryFolder(key))
        ' Replaces the key's whole values.xml, so one call sets all values of a key and drops any
        ' earlier ones.
        File.WriteAllText(Path.Combine(RegistryFolder(key), "values.xml"), New XElement("values", values).ToString())
    End Sub

    ''' <summary>
    ''' Ends with a backslash so a subkey number can be appended directly, as AccountsKey &amp;
    ''' "00000002".
    ''' </summary>
    Protected Const AccountsKey As String = "Software\Microsoft\Office\16.0\Outlook\Profiles\Outlook\9375CFF0413111d3B88A00104B2A6676\"

    ' Outlook 2016 with the profile "Outlook" holding the given mail accounts (subkeys 00000002, 00000003, ...).
    Protected Sub SeedOutlookProfile(ParamArray accounts() As String)
        ' The Signatures folder name, which Outlook reads from this key.
        SetRegistryValues("Software\Microsoft\Office\16.0\Common\General", New XElement("value", New XAttribute("name", "Signatures"), New XAttribute("type", "string"), "Signatures"))
        ' DefaultProfile names "Outlook", the profile AccountsKey points into.
        SetRegistryValues("Software\Microsoft\Office\16.0\Outlook", New XElement("value", New XAttribute("name", "DefaultProfile"), New XAttribute("type", "string"), "Outlook"))
        For i = 0 To accounts.Length - 1
            ' Subkeys start at index 2: the first account goes to "00000002", the second to
            ' "00000003". The account name is stored as a bytearray value: UTF-16 text with a
            ' trailing NUL, Base64-encoded as Mono writes binary values.
            SetRegistryValues(AccountsKey & (i + 2).ToString("00000000"),
                New XElement("value", New XAttribute("name", "Account Name"), New XAttribute("type", "bytearray"), Convert.ToBase64String(Encoding.Unicode.GetBytes(accounts(i) & vbNullChar))))
        Next
    End Sub

    ' A value of a key as Outlook would read it (binary values as their UTF-16 text); Nothing when missing.
    Protected Function RegistryValue(key As String, name As String) As String
        ' Reads the file straight from disk after the run, so it shows what the program wrote into
        ' Mono's registry.
        Dim f = Path.Combine(RegistryFolder(key), "values.xml")
        If Not File.Exists(f) Then Return Nothing
        For Each v In XElement.Load(f).Elements("value")
            If v.Attribute("name").Value = name Then
                ' Reverses SeedOutlookProfile's encoding: Base64 to bytes, bytes to UTF-16,
                ' trailing NULs trimmed.
                If v.Attribute("type").Value = "bytearray" Then Return Encoding.Unicode.GetString(Convert.FromBase64String(v.Value)).TrimEnd(ChrW(0))
                ' The first value with a matching name decides; other value types are returned as
                ' their raw text.
                Return v.Value
            End If
        Next
        Return Nothing
    End Function
#End Region

    ' The SMTP sink of stubs/SmtpSink on 127.0.0.1:25 for one run; returns the mails it got (.eml texts).
    Protected Function WithMailSink(run As Func(Of Integer), ByRef exitCode As Integer) As String()
        ' The sink saves each mail as mail_*.eml here and stops once a file named "stop" appears
        ' in this folder.
        Dim mails = Path.Combine(dir, "mails")
        ' SmtpSink.exe is taken from its Debug build output below the repository root.
        Dim exe = Path.Combine(ADStandIn.RootFolder(), "stubs", "SmtpSink", "bin", "Debug", "net48", "SmtpSink.exe")
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ 25 """ & mails & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using sink = Process.Start(psi)
            ' Blocks until the sink prints that it listens, so the program never tries to send
            ' before port 25 is open.
            Assert.StartsWith("SMTP sink on 127.0.0.1:25", sink.StandardOutput.ReadLine())
            ' The exit code comes back through ByRef because the function's result is the mail
            ' array.
            exitCode = run()
            ' Signals the sink to end only after the program has exited, so every mail of the run
            ' has been received.
            File.WriteAllText(Path.Combine(mails, "stop"), "")
            ' Waits at most 10 seconds; disposing the Process object afterwards does not end the
            ' sink.
            Assert.True(sink.WaitForExit(10000), "SmtpSink.exe did not end")
        End Using
        ' Sorted by path so the returned order is fixed; mails(0) and mails(1) in the tests rely
        ' on this order.
        Return Directory.GetFiles(mails, "mail_*.eml").OrderBy(Function(f) f).Select(Function(f) File.ReadAllText(f)).ToArray()
    End Function
End Class

Public Class LocalJobsTests
    Inherits CylaVikRun

    <Fact>
    Public Sub SignaturesFromTheTemplates()
        ' DeploySubFolders copies bilder, DeleteOtherSignatures removes Alt.htm,
        ' SignaturesReadonly sets the read-only flag, and CreateRtfFromHtm adds Standard.rtf.
        WriteSettings("DeploySubFolders=""True""", "DeleteOtherSignatures=""True""", "SignaturesReadonly=""True""", "CreateRtfFromHtm=""True""")
        ' A folder starting with "." placed in advance, to check that deleting other signatures
        ' leaves it alone.
        Directory.CreateDirectory(Path.Combine(outDir, ".keep"))
        ' A signature that no template produces, which DeleteOtherSignatures must remove.
        File.WriteAllText(Out("Alt.htm"), "old")

        Assert.Equal(0, Run("/userxml", "/ioc", "/user:anna", "/output:" & outDir))

        Dim htm = File.ReadAllText(Out("Standard.htm"))
        ' "1234-4" is the phone number UserRecord builds from the length of "anna".
        Assert.Contains("<p>Anna Berg<br>Vertriebsleiterin<br>Tel. +49 30 1234-4<br>anna@corp.example</p>", htm)
        ' Trial: the notice is added and the __intern blocks stay unfilled.
        Assert.Contains("Enter license key to remove this message", htm)
        Assert.Contains("{##disclaimer}", htm)
        Assert.StartsWith("Anna Berg" & vbCrLf & "Vertriebsleiterin", File.ReadAllText(Out("Standard.txt")))
        Assert.Contains("Anna Berg - Muster GmbH", File.ReadAllText(Out("Kurz.htm")))
        Dim rtf = File.ReadAllText(Out("Standard.rtf"))
        Assert.StartsWith("{\rtf1", rtf)
        Assert.Contains("Anna Berg", rtf)
        Assert.True(New FileInfo(Out("Standard.htm")).IsReadOnly)
        ' Pictures and subfolders come along, "__" folders and files do not; other signatures are gone, "." folders stay.
        Assert.True(File.Exists(Out("logo.png")))
        Assert.True(File.Exists(Out(Path.Combine("bilder", "logo.png"))))
        Assert.False(Directory.Exists(Out("__EWS-Mode")))
        ' Neither __intern.htm nor __qrcode.txt may be copied out.
        Assert.Empty(Directory.GetFiles(outDir, "__*"))
        Assert.False(File.Exists(Out("Alt.htm")))
        Assert.True(Directory.Exists(Out(".keep")))
    End Sub

    <Fact>
    Public Sub FileNamesOfVariantsAndRename()
        ' Names the variants Standard_DE and Standard_EN besides Standard; all of them must come
        ' out filled.
        WriteSettings("CreateMultiFilesStartsWith=""Standard;Standard_DE;Standard_EN""")
        ' /renameto appends the filled suffix to each base name, so "Standard" becomes
        ' "Standard_ben".
        Assert.Equal(0, Run("/userxml", "/ioc", "/user:ben", "/renameto:_@@sAMAccountName", "/output:" & outDir))
        ' Ordinal order puts "Standard_DE_ben" and "Standard_EN_ben" before "Standard_ben",
        ' because "D" (0x44) and "E" (0x45) come before "_" (0x5F).
        Assert.Equal({"Kurz_ben.htm", "Standard_DE_ben.htm", "Standard_EN_ben.htm", "Standard_ben.htm"},
                     Directory.GetFiles(outDir, "*.htm").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray())
        Assert.Contains("Ben Kurz", File.ReadAllText(Out("Standard_EN_ben.htm")))
    End Sub

    <Fact>
    Public Sub PersonalDataOverridesTheUserRecord()
        Dim dataDir = Path.Combine(dir, "userdata")
        Directory.CreateDirectory(dataDir)
        ' The personal data file is named after the account, and its USER_-prefixed attributes
        ' replace the title and phone number from the user record.
        File.WriteAllText(Path.Combine(dataDir, "anna.xml"), "<?xml version=""1.0"" encoding=""utf-16""?><Optionen><Option USER_telephoneNumber=""+49 30 999-1"" /><Option USER_title=""Leiterin Vertrieb"" /></Optionen>", Encoding.Unicode)
        WriteSettings("AllowUserData=""True""", "UserDataPath=""" & dataDir & """")
        Assert.Equal(0, Run("/userxml", "/ioc", "/user:anna", "/output:" & outDir))
        Assert.Contains("<p>Anna Berg<br>Leiterin Vertrieb<br>Tel. +49 30 999-1<br>", File.ReadAllText(Out("Standard.htm")))
    End Sub

    <Fact>
    Public Sub OutlookAccountsGetTheSignaturesOfTheirRule()
        SeedOutlookProfile("anna@corp.example", "info@corp.example", "privat@example.org")
        ' The rules: info@ gets Kurz for new mails and nothing for replies; the G-Technik rule
        ' does not match anna, whose record lists G-Vertrieb; privat@ gets nothing at all.
        ' "&lt;nothing&gt;" is escaped because WriteSettings copies the text into XML as it is.
        WriteSettings("AccountData2=""info@corp.example;Kurz;&lt;nothing&gt;""", "AccountData3=""$memberof=G-Technik;Kurz;Kurz""",
                      "AccountData4=""privat@example.org;&lt;nothing&gt;;&lt;nothing&gt;""")
        Assert.Equal(0, Run("/userxml", "/ioc", "/duc", "/user:anna", "/output:" & outDir))

        ' Subkey 00000002 is anna@, which only the "*" rule of AccountData1 matches: Standard for
        ' new mails, Kurz for replies.
        Assert.Equal("Standard", RegistryValue(AccountsKey & "00000002", "New Signature"))
        Assert.Equal("Kurz", RegistryValue(AccountsKey & "00000002", "Reply-Forward Signature"))
        Assert.Equal("Kurz", RegistryValue(AccountsKey & "00000003", "New Signature"))
        ' "<nothing>" leaves no reply signature value in the key.
        Assert.Null(RegistryValue(AccountsKey & "00000003", "Reply-Forward Signature"))
        Assert.Null(RegistryValue(AccountsKey & "00000004", "New Signature"))
        ' /duc locks the signature in the mail settings.
        Assert.Equal("Standard", RegistryValue("Software\Microsoft\Office\16.0\Common\MailSettings", "NewSignature"))
    End Sub

    <Fact>
    Public Sub GroupRuleDecidesForItsMembers()
        SeedOutlookProfile("ben@corp.example")
        ' ben's record has MemberOf "G-Technik|Alle", so this rule applies and Kurz replaces the
        ' Standard that the "*" rule would choose for new mails.
        WriteSettings("AccountData2=""$memberof=G-Technik;Kurz;Kurz""")
        Assert.Equal(0, Run("/userxml", "/ioc", "/user:ben", "/output:" & outDir))
        Assert.Equal("Kurz", RegistryValue(AccountsKey & "00000002", "New Signature"))
        Assert.Equal("Kurz", RegistryValue(AccountsKey & "00000002", "Reply-Forward Signature"))
    End Sub

    <Fact>
    Public Sub ImageFromSignatureIsCroppedFromTheLeft()
        ' The box lies at the right edge of the 2000 x 2000 rendering: left 1950, top 0.
        WriteSettings("PicFromSig=""Standard""", "PicxLeft=""1950""", "PicxTop=""0""", "PicxWidth=""50""", "PicxHeight=""300""", "PicxQuality=""90""")
        Assert.Equal(0, Run("/userxml", "/ioc", "/user:anna", "/output:" & outDir))
        ' The cropped picture is named after the user and stored under Images in the output
        ' folder.
        Using img = Image.FromFile(Out(Path.Combine("Images", "ifs_anna.png")))
            ' The crop keeps the requested 50 x 300 size even though the box touches the right
            ' edge of the rendering.
            Assert.Equal(New Size(50, 300), img.Size)
        End Using
        ' With PicFromSig set to Standard, the test expects no Standard.htm while Kurz.htm is
        ' still written.
        Assert.False(File.Exists(Out("Standard.htm")))
        Assert.True(File.Exists(Out("Kurz.htm")))
    End Sub

    <Fact>
    Public Sub QrCodeOfTheFilledTemplate()
        ' Default settings: the QR code is written as qr-<user>.jpg.
        WriteSettings()
        Assert.Equal(0, Run("/userxml", "/ioc", "/user:anna", "/output:" & outDir))
        Using img = Image.FromFile(Out(Path.Combine("Images", "qr-anna.jpg")))
            Assert.True(img.RawFormat.Equals(Imaging.ImageFormat.Jpeg))
        End Using

        ' Rewrites CylaVik.xml before the second run in the same folder.
        WriteSettings("QRUseNew=""True""", "QRImageZize=""50""", "QRXValue=""1""", "QRForeColor=""Black""")
        Assert.Equal(0, Run("/userxml", "/ioc", "/user:anna", "/output:" & outDir))
        ' The new generator's code (PNG data, fixed name) differs from the code of the unfilled template.
        Dim unfilled As New Spire.Barcode.BarcodeSettings With {.AutoResize = False, .HasBorder = False, .ShowText = False,.Data = File.ReadAllText(Path.Combine(dir, "__qrcode.txt")), .Type = Spire.Barcode.BarCodeType.QRCode,
            .ImageWidth = 50, .ImageHeight = 50, .X = 1, .Unit = GraphicsUnit.Millimeter, .DpiX = 96, .DpiY = 96, .BackColor = Color.White, .ForeColor = Color.Black}
        ' Both images are loaded as Bitmaps so their pixels can be compared one by one.
        Using made As New Bitmap(Out(Path.Combine("Images", "qrcode.jpg"))), other As New Bitmap(New Spire.Barcode.BarCodeGenerator(unfilled).GenerateImage())
            ' The file has a .jpg name but PNG content.
            Assert.True(made.RawFormat.Equals(Imaging.ImageFormat.Png))
            ' A size difference counts as different; otherwise the pixels in the shared area are
            ' compared by ARGB value.
            Dim differs = made.Size <> other.Size
            For x = 0 To Math.Min(made.Width, other.Width) - 1
                For y = 0 To Math.Min(made.Height, other.Height) - 1
                    If made.GetPixel(x, y).ToArgb() <> other.GetPixel(x, y).ToArgb() Then differs = True
                Next
            Next
            Assert.True(differs, "qrcode.jpg holds the unfilled template")
        End Using
    End Sub

    <Fact>
    Public Sub KerioSettingsGetTheSignature()
        ' A settings template with an empty signature variable, which the run must fill.
        Template("kerio.cfg", "<?xml version=""1.0"" encoding=""utf-8""?><config><module name=""webmail""><variable name=""mailSignature""></variable></module></config>")
        WriteSettings()
        ' The trailing separator is kept as part of the path given to /keriopath.
        Dim store = Path.Combine(dir, "kerio") & Path.DirectorySeparatorChar
        ' /kerioaccount:@@mail fills to the account's mail address, which decides the folder the
        ' settings file goes into.
        Assert.Equal(0, Run("/userxml", "/user:anna", "/kerioonly", "/keriopath:" & store, "/keriotemplate:kerio.cfg", "/kerioaccount:@@mail", "/lss:Standard", "/output:" & outDir))
        ' The address is split into a domain folder and a user folder; backslashes are turned into
        ' the platform's separator.
        Dim cfg = XDocument.Load(Path.Combine(store, "corp.example\anna".Replace("\", Path.DirectorySeparatorChar), "settings.cfg"))
        Dim sig = cfg.Root.Element("module").Element("variable").Value
        ' CRs are dropped before comparing, so the check holds whether the lines end in CRLF or
        ' LF.
        Assert.StartsWith("Anna Berg" & vbLf & "Vertriebsleiterin", sig.Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub GSuiteSignatureThroughCIGSuite()
        ' 001's CI-GSuite.exe with its settings, against the Google stand-in's store.
        Dim gsuite = Path.Combine(dir, "gsuite")
        Directory.CreateDirectory(gsuite)
        ' The tool is taken from the build output of project 001 below the repository root; only
        ' its DLLs and files starting with its exe name are copied.
        Dim built = Path.Combine(ADStandIn.RootFolder(), "001_GMailSettings", "src", "bin", "Debug", "net48")
        For Each f In Directory.GetFiles(built)
            If f.EndsWith(".dll") OrElse Path.GetFileName(f).StartsWith("CI-GSuite.exe") Then File.Copy(f, Path.Combine(gsuite, Path.GetFileName(f)))
        Next
        ' The tool's own settings, UTF-16 like CylaVik.xml.
        File.WriteAllText(Path.Combine(gsuite, "CI-GSuite.xml"), "<?xml version=""1.0"" encoding=""utf-16""?><Optionen><Option IniVersion=""1"" />" &
            "<Option AdminUserEmail=""admin@company.example"" /><Option ServiceAccountEmail=""svc-signatures@standin-project.iam.gserviceaccount.com"" />" &
            "<Option Domain=""company.example"" /><Option ApplicationName=""bralaria"" /></Optionen>", Encoding.Unicode)
        Dim store = Path.Combine(dir, "google")
        Directory.CreateDirectory(store)
        File.WriteAllLines(Path.Combine(store, "users.txt"), {"anna@company.example;Anna;Berg", "admin@company.example;Ada;Admin"})
        SeedOutlookProfile("anna@corp.example")
        WriteSettings("SetGMail=""True""", "GMailSettingsExePath=""" & gsuite & """", "GMailDomain=""company.example""")

        Assert.Equal(0, RunWith(New Dictionary(Of String, String) From {{"GOOGLE_STANDIN_DIR", store}}, "/userxml", "/ioc", "/user:anna", "/output:" & outDir))
        Dim sig = File.ReadAllText(Path.Combine(store, "users", "anna@company.example", "sendAs", "anna@company.example.htm"))
        Assert.Contains("<p>Anna Berg<br>Vertriebsleiterin<br>", sig)
        ' The picture is sent inline as a Base64 data URI instead of a file reference.
        Assert.Contains("<img src=""data:image/png;base64,", sig)
        ' No temporary "__gmailSig_" files may be left in the output folder.
        Assert.Empty(Directory.GetFiles(outDir, "__gmailSig_*"))
    End Sub

    <Fact>
    Public Sub MacInfoFileListsTheSignatures()
        SeedOutlookProfile("anna@corp.example")
        WriteSettings()
        Assert.Equal(0, Run("/userxml", "/ioc", "/setmac", "/user:anna", "/output:" & outDir))
        ' /setmac writes the same information twice, once named after the account and once after
        ' its mail address.
        For Each name In {"anna.xml", "anna@corp.example.xml"}
            Dim opts = XDocument.Load(Out(name)).Root.Elements("Option").SelectMany(Function(o) o.Attributes()).ToList()
            ' The values follow AccountData1 "*;Standard;Kurz".
            Assert.Contains(opts, Function(a) a.Name = "last_NEW_Signature" AndAlso a.Value = "Standard")
            Assert.Contains(opts, Function(a) a.Name = "last_FR_Signature" AndAlso a.Value = "Kurz")
            Assert.Contains(opts, Function(a) a.Name = "FileList" AndAlso a.Value = "Standard.htm")
        Next
    End Sub

    <Fact>
    Public Sub EveryCopyFileOfAnEntryIsParsed()
        Template("vcard.txt", "Name=@@givenName @@sn" & vbCrLf)
        Template("info.txt", "Abteilung=@@department" & vbCrLf)
        ' One entry holds two groups of source;target;flag, and both must be handled; targets
        ' contain variables, so "@@sAMAccountName.vcf" becomes "ben.vcf".
        WriteSettings("DefCopyFiles1=""vcard.txt;@@sAMAccountName.vcf;yes;info.txt;info_@@sAMAccountName.txt;yes""")
        Assert.Equal(0, Run("/userxml", "/ioc", "/user:ben", "/output:" & outDir))
        Assert.Equal("Name=Ben Kurz", File.ReadAllText(Out("ben.vcf")).Trim())
        Assert.Equal("Abteilung=Technik", File.ReadAllText(Out("info_ben.txt")).Trim())
    End Sub

    <Fact>
    Public Sub AutoAdminRefusesAUserOutsideTheAdminGroups()
        WriteSettings()
        ' Without a directory the user is looked up in the database, which is missing: one error.
        Assert.Equal(1, Run("/forcedebug", "/autoadmin"))
        Dim log = LogText()
        Assert.Contains("Database not found", log)
        Assert.Contains("GALVENO-Sign Admin... Permission exit", log)
        ' Nothing is written, because the run ends before any output.
        Assert.False(Directory.Exists(outDir))
    End Sub

    <Fact>
    Public Sub PreviewWritesOnlyTheFirstUserAndNoRegistry()
        SeedOutlookProfile("anna@corp.example")
        WriteSettings()
        ' /preview without /ioc, although an Outlook profile exists.
        Assert.Equal(0, Run("/userxml", "/preview", "/user:anna", "/output:" & outDir))
        Assert.Contains("Anna Berg", File.ReadAllText(Out("Standard.htm")))
        ' The seeded profile stays untouched: no signature is assigned.
        Assert.Null(RegistryValue(AccountsKey & "00000002", "New Signature"))
        Assert.Contains("Regular Exit in Preview-Mode", LogText())
    End Sub

    <Fact>
    Public Sub LogFileWithDebugLines()
        WriteSettings()
        Assert.Equal(0, Run("/userxml", "/ioc", "/debug", "/user:anna", "/output:" & outDir))
        ' The log file name ends in the user name; Single also checks that exactly one such file
        ' exists.
        Dim logs = Directory.GetFiles(Path.Combine(dir, "log"), "CylaVik_*_anna.log")
        Dim text = File.ReadAllText(logs.Single())
        Assert.Contains("Processing user: anna", text)
        Assert.Contains("CylaVik end Main... 0", text)
    End Sub

    <Fact>
    Public Sub NoInfoLogDropsTheInformationOfTheRun()
        WriteSettings()
        Assert.Equal(0, Run("/userxml", "/ioc", "/noinfolog", "/user:anna", "/output:" & outDir))
        ' The signature is still written; only the log content changes.
        Assert.True(File.Exists(Out("Standard.htm")))
        Dim log = LogText()
        Assert.DoesNotContain("EditFile Template File", log)
        Assert.DoesNotContain("CylaVik end Main", log)
    End Sub

    <Fact>
    Public Sub LogAndStatisticMailsToTheChosenServer()
        WriteSettings("MailLogsOverMail=""True""", "MailStatisticByMail=""True""",
                      "DefmyMailServers1=""$memberof=G-Technik;127.0.0.2;;;technik@corp.example;admin@corp.example;Technik-Log""",
                      "DefmyMailServers2=""$memberof=G-Vertrieb;127.0.0.1;;;cylavik@corp.example;admin@corp.example;Signatur-Log""")
        Dim rc As Integer
        Dim mails = WithMailSink(Function() Run("/userxml", "/ioc", "/user:anna", "/output:" & outDir), rc)
        Assert.Equal(0, rc)
        ' One statistic mail and one log mail, both sent from the second rule's sender.
        Assert.Equal(2, mails.Length)
        Assert.Contains("Subject: cylavik - statistic", mails(0))
        Assert.Contains("From: cylavik@corp.example", mails(0))
        Assert.Contains("Berg, Anna", mails(0))
        Assert.Contains("Status: OK", mails(0))
        ' The CRLF after the subject checks that the subject is exactly the rule's last field.
        Assert.Contains("Subject: Signatur-Log" & vbCrLf, mails(1))
        Assert.Contains("CylaVik end Main... 0", mails(1))
    End Sub

    <Fact>
    Public Sub NoMatchingMailServerSendsNothing()
        ' The only rule is for G-Technik, which anna is not in, so no server is chosen.
        WriteSettings("MailLogsOverMail=""True""", "DefmyMailServers1=""$memberof=G-Technik;127.0.0.1;;;technik@corp.example;admin@corp.example;Technik-Log""")
        Dim rc As Integer
        Dim mails = WithMailSink(Function() Run("/userxml", "/ioc", "/user:anna", "/output:" & outDir), rc)
        ' One error: "MailServer Returns -1".
        Assert.Equal(1, rc)
        Assert.Empty(mails)
    End Sub

    <Fact>
    Public Sub M365NamesAreRewrittenOnTheNextRun()
        WriteSettings()
        Assert.Equal(0, Run("/userxml", "/ioc", "/m365", "/user:anna", "/output:" & outDir))
        ' The second run finds the files the first one wrote under their M365 names.
        Assert.Equal(0, Run("/userxml", "/ioc", "/m365", "/user:anna", "/output:" & outDir))
        Dim htm = File.ReadAllText(Out("Standard (anna@corp.example).htm"))
        ' The same first and last index means the name appears only once, so the second run
        ' rewrote the file instead of adding to it.
        Assert.Equal(htm.IndexOf("Anna Berg"), htm.LastIndexOf("Anna Berg"))
    End Sub

    <Fact>
    Public Sub NowFormatAfterThePlainWord()
        ' Replaces the base class's Standard.htm with one using only the date variable.
        Template("Standard.htm", "<html><body>nowformat: @@nowformat(yyyy)</body></html>")
        WriteSettings()
        Assert.Equal(0, Run("/userxml", "/ioc", "/user:anna", "/output:" & outDir))
        ' yyyy fills to the current year, so the text must end in Date.Now.Year.
        Assert.Contains("nowformat: " & Date.Now.Year, File.ReadAllText(Out("Standard.htm")))
    End Sub

End Class

' The other users of the share's list (PathForMultiUserSignatures\<user>.txt) each get their own
' signatures in the same run; their records come from the directory (the AD stand-in).
<Collection("AD")>
Public Class OtherUsersJobTests
    Inherits CylaVikRun

    ''' <summary>
    ''' Taking the fixture makes xUnit create the "AD" collection's shared ADStandIn before these
    ''' tests run.
    ''' </summary>
    Public Sub New(ad As ADStandIn)
    End Sub

    <Fact>
    Public Sub EachListedUserGetsSignaturesOfTheirOwn()
        Dim share = Path.Combine(dir, "multi")
        Directory.CreateDirectory(share)
        ' The list file is named after the logged-on user and holds one other account per line.
        File.WriteAllText(Path.Combine(share, "jdoe.txt"), "mmuster" & vbCrLf & "asmith" & vbCrLf)
        ' Ioc is given as an option here instead of as /ioc, and the user comes from the directory
        ' instead of /userxml.
        WriteSettings("UseActiveDirectory=""True""", "Ioc=""True""", "PathForMultiUserSignatures=""" & share & """")
        ' /user:jdoe is the list owner; the other users are handled in the same run.
        Assert.Equal(0, Run("/user:jdoe", "/output:" & outDir))
        Assert.Contains("John Doe", File.ReadAllText(Out("Standard.htm")))
        ' Files of the other users get their account as a suffix, while the list owner's files
        ' keep the plain template names.
        Assert.Contains("Max Mustermann", File.ReadAllText(Out("Standard_mmuster.htm")))
        Assert.Contains("Anna Smith", File.ReadAllText(Out("Kurz_asmith.htm")))
    End Sub
End Class
