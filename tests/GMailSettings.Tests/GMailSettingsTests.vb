Imports System.Diagnostics
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports Google.Apis.Auth.OAuth2
Imports GMailSettings
Imports Xunit

' Each test works on its own Google stand-in store (GOOGLE_STANDIN_DIR) filled with a small domain.
Public Class GMailSettingsTests
    Implements IDisposable

    Private Const ServiceAccount As String = "svc-signatures@standin-project.iam.gserviceaccount.com"
    Private Const AppName As String = "bralaria"
    Private Const Domain As String = "company.example"
    Private Const Admin As String = "admin@company.example"

    ''' <summary>
    ''' Per-test folder that GOOGLE_STANDIN_DIR points to. The constructor fills it, and Dispose
    ''' deletes it.
    ''' </summary>
    Private ReadOnly _store As String

    Public Sub New()
        _store = Path.Combine(Path.GetTempPath(), "gmailtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(_store)
        ' users.txt holds one user per line as mail;given name;family name, with an optional
        ' fourth full name. Lines starting with "#" are comments.
        File.WriteAllLines(Path.Combine(_store, "users.txt"), New String() {
            "# primaryEmail;GivenName;FamilyName[;FullName]",
            "mmuster@company.example;Max;Mustermann",
            "admin@company.example;Ada;Admin",
            "jdoe@company.example;John;Doe;John F. Doe"})
        ' jdoe has a second send-as address
        Dim sendAs As String = Path.Combine(_store, "users", "jdoe@company.example", "sendAs")
        ' users/<primary mail>/sendAs holds one .htm per extra send-as address, named by that
        ' address.
        Directory.CreateDirectory(sendAs)
        File.WriteAllText(Path.Combine(sendAs, "john.doe@company.example.htm"), "")
        ' The environment variable is set for the whole process, so the controllers and
        ' credentials created in this test read this store.
        Environment.SetEnvironmentVariable("GOOGLE_STANDIN_DIR", _store)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_store, True)
    End Sub

    <Fact>
    Public Sub SettingsFileRoundTrip()
        Dim iniFile As String = Path.Combine(_store, "CI-GSuite.xml")
        ModXML.INI_AdminUserEmail = Admin
        ModXML.INI_ServiceAccountEmail = ServiceAccount
        ModXML.INI_Domain = Domain
        ModXML.INI_ApplicationName = AppName
        ' Writes the four ModXML fields to the file. They are then cleared, so the read-back can
        ' only get its values from the file.
        ModXML.XMLGMailWriter(iniFile)

        ModXML.INI_AdminUserEmail = ""
        ModXML.INI_ServiceAccountEmail = ""
        ModXML.INI_Domain = ""
        ModXML.INI_ApplicationName = ""
        ModXML.XMLGMailReader(iniFile)

        Assert.Equal(Admin, ModXML.INI_AdminUserEmail)
        Assert.Equal(ServiceAccount, ModXML.INI_ServiceAccountEmail)
        Assert.Equal(Domain, ModXML.INI_Domain)
        Assert.Equal(AppName, ModXML.INI_ApplicationName)
        Assert.Contains("<Optionen>", File.ReadAllText(iniFile))
    End Sub

    <Fact>
    Public Sub MalformedSettingsFileCanBeSavedAgainAfterTheFailedRead()
        Dim iniFile As String = Path.Combine(_store, "CI-GSuite.xml")
        ' The root element is never closed, so XMLGMailReader must throw.
        File.WriteAllText(iniFile, "<Optionen><Option Domain=""company.example"" />")
        Assert.ThrowsAny(Of Exception)(Sub() ModXML.XMLGMailReader(iniFile))
        File.WriteAllText(iniFile, "<Optionen />")
    End Sub

    <Fact>
    Public Sub ProfileEnumeratorLoadsTheDomainUsersOnce()
        ' The credential as Mainform builds it for loading the list.
        Dim key As New X509Certificate2(Global.GMailSettings.My.Resources.Resources.ci_solution_58440b868582, "notasecret", X509KeyStorageFlags.Exportable)
        ' User makes the service account act on behalf of the admin. The two scopes are read-only
        ' directory access and the email settings feed.
        Dim init As New ServiceAccountCredential.Initializer(ServiceAccount) With {.User = Admin}
        init.Scopes = New String() {"https://www.googleapis.com/auth/admin.directory.user.readonly",
                                    "https://apps-apis.google.com/a/feeds/emailsettings/2.0/"}
        Dim credential As New ServiceAccountCredential(init.FromCertificate(key))
        ' .Result blocks until the token request ends. The test goes on only if it succeeded.
        Assert.True(credential.RequestAccessTokenAsync(CancellationToken.None).Result)

        Using enumerator As New ProfileEnumerator(credential, AppName)
            ' The whole domain comes in one Current. The first MoveNext returns True and the
            ' second False.
            Assert.True(enumerator.MoveNext())
            Dim profiles = enumerator.Current
            ' users.txt lists the users as mmuster, admin, jdoe. The profiles come back sorted by
            ' address, so index 1 is jdoe.
            Assert.Equal(New String() {"admin@company.example", "jdoe@company.example", "mmuster@company.example"}, profiles.Select(Function(p) p.Email).ToArray())
            Dim john As Profile = profiles(1)
            Assert.Equal("jdoe@company.example", john.Id)
            Assert.Equal("John", john.FirstName)
            Assert.Equal("Doe", john.LastName)
            ' FullName comes from the fourth field of the user's line.
            Assert.Equal("John F. Doe", john.FullName)
            Assert.False(enumerator.MoveNext())
        End Using
    End Sub

    <Fact>
    Public Sub SignaturesOfEverySendAsAddressRoundTrip()
        Dim controller As New GoogleController(ServiceAccount, AppName, Domain, "jdoe@company.example")
        Dim settings As SignatureSettings = controller.GetSignatureSettings()
        ' The primary address comes first, followed by the send-as address taken from its file
        ' name in the store.
        Assert.Equal(New String() {"jdoe@company.example", "john.doe@company.example"}, settings.Signatures.Select(Function(s) s.Email).ToArray())
        settings.Signatures(0).SignatureText = "<p>John Doe<br><b>Sales</b></p>"
        settings.Signatures(1).SignatureText = "<p>J. Doe</p>"
        controller.SaveSignatureSettings(settings)

        ' A new controller reads the settings again, so the assertions see what was saved, not the
        ' objects changed above.
        Dim reread As SignatureSettings = New GoogleController(ServiceAccount, AppName, Domain, "jdoe@company.example").GetSignatureSettings()
        Assert.Equal("<p>John Doe<br><b>Sales</b></p>", reread.Signatures(0).SignatureText)
        Assert.Equal("<p>J. Doe</p>", reread.Signatures(1).SignatureText)
    End Sub

    <Fact>
    Public Sub VacationWithDatesAndContactsOnlyRoundTrips()
        ' As frm_Vacation does: the admin signs in, the user is named in the call.
        Dim controller As New GoogleController(ServiceAccount, AppName, Domain, Admin)
        ' The admin's controller reads another user's settings. A user without saved settings has
        ' Enable off and no end date.
        Dim settings As VacationSettings = controller.GetVacationSettings("mmuster@company.example")
        Assert.False(settings.Vacation.Enable)
        Assert.False(settings.Vacation.EndDate.HasValue)

        settings.Vacation.Enable = True
        settings.Vacation.ContactsOnly = True
        settings.Vacation.StartDate = New Date(2027, 3, 1)
        settings.Vacation.EndDate = New Date(2027, 3, 15)
        settings.Vacation.Subject = "Away"
        ' The message includes a line break, which must survive the round trip.
        settings.Vacation.Message = "Back on 16 March." & Environment.NewLine & "Max"
        controller.SaveVacationSettings(settings, "mmuster@company.example")

        Dim reread As Vacation = New GoogleController(ServiceAccount, AppName, Domain, Admin).GetVacationSettings("mmuster@company.example").Vacation
        Assert.True(reread.Enable)
        Assert.True(reread.ContactsOnly)
        Assert.Equal(New Date(2027, 3, 1), reread.StartDate.Value)
        Assert.Equal(New Date(2027, 3, 15), reread.EndDate.Value)
        Assert.Equal("Away", reread.Subject)
        Assert.Equal("Back on 16 March." & Environment.NewLine & "Max", reread.Message)
    End Sub

    <Fact>
    Public Sub VacationSavedWithoutEndDateAfterOneHadBeenSetReadsBackNoEndDate()
        Dim controller As New GoogleController(ServiceAccount, AppName, Domain, Admin)
        ' The short name without a domain is accepted in place of the full address.
        Dim settings As VacationSettings = controller.GetVacationSettings("jdoe")
        settings.Vacation.Enable = True
        settings.Vacation.StartDate = New Date(2027, 7, 1)
        settings.Vacation.EndDate = New Date(2027, 7, 31)
        controller.SaveVacationSettings(settings, "jdoe")

        ' Clearing EndDate and saving again must remove the end date stored by the first save.
        settings.Vacation.EndDate = Nothing
        settings.Vacation.ContactsOnly = False
        controller.SaveVacationSettings(settings, "jdoe")

        Dim reread As Vacation = controller.GetVacationSettings("jdoe").Vacation
        Assert.False(reread.EndDate.HasValue)
        Assert.Equal(New Date(2027, 7, 1), reread.StartDate.Value)
        Assert.False(reread.ContactsOnly)
        Assert.True(reread.Enable)
    End Sub

    <Fact>
    Public Sub UnknownUsersVacationFailsWithTheServiceText()
        Dim controller As New GoogleController(ServiceAccount, AppName, Domain, Admin)
        ' An unknown user raises EGoogleException. Its message carries the service's
        ' EntityDoesNotExist text, and the GData exception is its inner exception.
        Dim ex = Assert.Throws(Of EGoogleException)(Function() controller.GetVacationSettings("nobody@company.example"))
        Assert.Contains("EntityDoesNotExist", ex.Message)
        Assert.IsType(Of Google.GData.Client.GDataRequestException)(ex.InnerException)
    End Sub

    ' CylaVik starts CI-GSuite.exe /auto [/debug] /user:"mail" /htmsignature:"file" and reads the exit code.
    Private Function RunAuto(user As String, htmFile As String) As Integer
        ' CI-GSuite.exe lies beside the GoogleController assembly. Its settings file is written
        ' into that same folder.
        Dim exe As String = Path.Combine(Path.GetDirectoryName(GetType(GoogleController).Assembly.Location), "CI-GSuite.exe")
        ModXML.INI_AdminUserEmail = Admin
        ModXML.INI_ServiceAccountEmail = ServiceAccount
        ModXML.INI_Domain = Domain
        ModXML.INI_ApplicationName = AppName
        ModXML.XMLGMailWriter(Path.Combine(Path.GetDirectoryName(exe), "CI-GSuite.xml"))

        ' Runs under mono, with the exe, user and file path each in quotes.
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ /auto /user:""" & user & """ /htmsignature:""" & htmFile & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        ' MONO_IOMAP=all lets Mono resolve paths regardless of case and backslashes.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("GOOGLE_STANDIN_DIR") = _store
        Using p = Process.Start(psi)
            ' Standard output is read to the end before waiting. Otherwise a full pipe could block
            ' the child and the wait would time out.
            p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000), "CI-GSuite.exe did not end")
            Return p.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub AutoSetsTheFileAsSignatureOfEverySendAsAddress()
        ' CylaVik writes the file as UTF-16.
        Dim htm As String = Path.Combine(_store, "__gmailSig_jdoe@company.example.htm")
        ' The file is written as UTF-16, and the signature contains an en dash, which would come
        ' back garbled if the file were read with the wrong encoding.
        File.WriteAllText(htm, "<p>John Doe – Vertrieb</p>", Text.Encoding.Unicode)

        ' Exit code 0 means every send-as address was set. Code 1 is returned for an unknown user,
        ' as the next test shows.
        Assert.Equal(0, RunAuto("jdoe@company.example", htm))

        Dim reread = New GoogleController(ServiceAccount, AppName, Domain, "jdoe@company.example").GetSignatureSettings()
        Assert.Equal(2, reread.Signatures.Count)
        ' Both the primary and the send-as address get exactly the file's text.
        Assert.All(reread.Signatures, Sub(s) Assert.Equal("<p>John Doe – Vertrieb</p>", s.SignatureText))
    End Sub

    <Fact>
    Public Sub AutoForAnUnknownUserEndsWithExitCodeOne()
        Dim htm As String = Path.Combine(_store, "sig.htm")
        File.WriteAllText(htm, "<p>x</p>")
        Assert.Equal(1, RunAuto("nobody@company.example", htm))
    End Sub

End Class
