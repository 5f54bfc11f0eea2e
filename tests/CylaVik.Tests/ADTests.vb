Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports Xunit

' The directory jobs of cylavik.exe against the Active Directory stand-in (ADStandIn): each test runs the
' built program in a folder of its own, with CylaVik.xml and a template, as a logon script would.
' (The dialogs' directory parts - the OU list, the address list - and the EWS sync's ADController were run
' against the stand-in in the test process too, but many directory connections closed in one test process
' now and then crash Mono's runtime - its LDAP library aborts the connections' reader threads - so they
' have no test here; a run of the program ends its connections with the process.)
<Collection("AD")>
Public Class ADTests
    Implements IDisposable

    Private ReadOnly dir As String

    Public Sub New(ad As ADStandIn)
        dir = Path.Combine(Path.GetTempPath(), "cvad_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "home"))
        Dim bin = Path.GetDirectoryName(GetType(ADTests).Assembly.Location)
        For Each f In Directory.GetFiles(bin)
            If f.EndsWith(".dll") OrElse Path.GetFileName(f).StartsWith("cylavik.exe") Then File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        File.WriteAllText(Path.Combine(dir, "Standard.htm"), "<html><body>@@givenName @@sn</body></html>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(dir, True)
        Catch ex As IOException
        End Try
    End Sub

    ' CylaVik.xml as the program reads it (UTF-16), with the directory switched on plus the given options.
    Private Sub WriteSettings(ParamArray options() As String)
        Dim sb As New StringBuilder("<?xml version=""1.0"" encoding=""utf-16""?>" & vbCrLf & "<Optionen>" & vbCrLf)
        For Each o In {"IniVersion=""6""", "Language=""English""", "UseActiveDirectory=""True""", "Ioc=""True""", "NoCloudUpdate=""True""",
                       "MaintenanceDate=""01.01.2024""", "MaintenanceDuration=""1""", "AccountData1=""*;Standard;Standard"""}.Concat(options)
            sb.Append("  <Option " & o & " />" & vbCrLf)
        Next
        sb.Append("</Optionen>" & vbCrLf)
        File.WriteAllText(Path.Combine(dir, "CylaVik.xml"), sb.ToString(), Encoding.Unicode)
    End Sub

    ' Runs cylavik.exe with the arguments; logonUser is the account the program takes as the logged-on one.
    Private Function Run(logonUser As String, ParamArray args() As String) As String
        Dim psi As New ProcessStartInfo("mono", "cylavik.exe " & String.Join(" ", args.Select(Function(a) """" & a & """")) & " /nosplash ""/log:" & dir & """")
        psi.WorkingDirectory = dir
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("HOME") = Path.Combine(dir, "home")
        psi.EnvironmentVariables("USER") = logonUser
        ADStandIn.RunProgram(psi, Sub() Array.ForEach(Directory.GetFiles(dir, "CylaVik_*.log"), AddressOf File.Delete))
        Dim logs = Directory.GetFiles(dir, "CylaVik_*.log")
        Return If(logs.Length = 0, "", String.Join(vbLf, logs.Select(Function(l) File.ReadAllText(l))))
    End Function

    ' The user record that /createxml wrote, as attribute name -> value; Nothing when no file was written.
    Private Function UserXml(account As String) As Dictionary(Of String, String)
        Dim f = Path.Combine(dir, "uxml_" & account & ".xml")
        If Not File.Exists(f) Then Return Nothing
        Dim values As New Dictionary(Of String, String)
        For Each o In XDocument.Load(f).Root.Elements("Option")
            For Each a In o.Attributes()
                values(a.Name.LocalName) = a.Value
            Next
        Next
        Return values
    End Function

    <Fact>
    Public Sub CreateXml_WritesTheUserRecordFromTheDirectory()
        WriteSettings()
        Run("root", "/user:jdoe", "/createxml")
        Dim u = UserXml("jdoe")
        Assert.NotNull(u)
        Assert.Equal("John", u("givenName"))
        Assert.Equal("Doe", u("sn"))
        Assert.Equal("Sales Manager", u("title"))
        Assert.Equal("Sales", u("department"))
        Assert.Equal("Example Corp", u("company"))
        Assert.Equal("1010", u("ipPhone"))
        Assert.Equal("Musterstrasse 1", u("streetAdress"))
        Assert.Equal("CI-Web|Main-Sales|Marketing", u("MemberOf"))
        Assert.Equal("Team North", u("xData1"))
        Assert.Equal("jdoe-ext15", u("xData15"))
    End Sub

    <Fact>
    Public Sub CreateXml_FindsTheUserByMailAndByDistinguishedName()
        WriteSettings("OtherDomain=""127.0.0.1/DC=corp,DC=example""")
        Run("root", "/user:asmith@corp.example", "/createxml")
        Assert.Equal("Anna", UserXml("asmith")("givenName"))
        Run("root", "/user:CN=Max Mustermann,OU=Sales,OU=Berlin,OU=Company,DC=corp,DC=example", "/createxml")
        Dim u = UserXml("mmuster")
        Assert.Equal("Mustermann", u("sn"))
        Assert.Equal("cn=John Doe,ou=Sales,ou=Berlin,ou=Company,dc=corp,dc=example", u("manager"))
    End Sub

    <Fact>
    Public Sub UserXml_WritesARecordOnlyForAUserInTheDirectory()
        WriteSettings()
        Run("root", "/user:nobody", "/userxml")
        Assert.Empty(Directory.GetFiles(dir, "uxml_*.xml"))
        Run("root", "/user:mmuster", "/userxml")
        Assert.Equal("Account Manager", UserXml("mmuster")("title"))
    End Sub

    <Fact>
    Public Sub Group_TakesTheUsersFromTheGroupMembers()
        WriteSettings()
        Run("root", "/group:ci-admin", "/createxml")
        Assert.Equal("Smith", UserXml("asmith")("sn"))
    End Sub

    <Fact>
    Public Sub MemberOfException_StopsMembersOnly()
        WriteSettings("DefExceptions1=""memberof=;Main-Sales""")
        Run("root", "/user:jdoe", "/createxml")
        Run("root", "/user:asmith", "/createxml")
        Assert.Null(UserXml("jdoe"))
        Assert.NotNull(UserXml("asmith"))
    End Sub

    <Fact>
    Public Sub OuException_GoesOnOnlyForUsersInTheOu()
        WriteSettings("DefExceptions1=""$oub=;Sales""")
        Run("root", "/user:jdoe", "/createxml")
        Run("root", "/user:asmith", "/createxml")
        Assert.NotNull(UserXml("jdoe"))
        Assert.Null(UserXml("asmith"))
    End Sub

    <Fact>
    Public Sub AutoAdmin_NeedsAnAdminGroup()
        WriteSettings("UserDataPath=""" & Path.Combine(dir, "users") & """")
        Assert.Contains("Admin... Permission exit", Run("jdoe", "/autoadmin"))
        For Each l In Directory.GetFiles(dir, "CylaVik_*.log") : File.Delete(l) : Next
        ' jdoe's data file empties the country; the table's first line is no match for it.
        Directory.CreateDirectory(Path.Combine(dir, "users"))
        File.WriteAllText(Path.Combine(dir, "users", "jdoe.xml"), "<Optionen><Option USER_CO="""" /></Optionen>", Encoding.Unicode)
        File.WriteAllText(Path.Combine(dir, "langcodecs.txt"), "Afghanistan;AF;4" & Environment.NewLine & "Germany;DE;276")
        Dim log = Run("asmith", "/autoadmin")
        Assert.Contains("GALVENO-Sign Admin...", log)
        Assert.DoesNotContain("Permission exit", log)
        Assert.Contains("CO, c, countryCode was not found in table.", log)
        Assert.DoesNotContain("Afghanistan", log)
    End Sub

End Class
