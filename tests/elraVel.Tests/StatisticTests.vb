Imports System.IO
Imports System.Net
Imports Xunit
Imports elraVel
Imports Independentsoft.Exchange

' The statistic (frmStatistic): the "cylavik - statistic" mails of the mailbox named in ElraVel.xml,
' here in the Exchange stand-in's store, become one entry per account and computer.
<Collection("elraVel globals")>
Public Class StatisticTests

    Private Const Url As String = "https://127.0.0.1/EWS/Exchange.asmx"

    ''' <summary>
    ''' Each message goes to the Inbox of the credentials' mailbox. The 20 ms pause gives each mail
    ''' a distinct time, so "newer" and the stored time of the newest mail are well defined.
    ''' </summary>
    Private Shared Sub SendMail(ByVal service As Service, ByVal subject As String, ByVal body As String)
        Dim msg As New Message
        msg.Subject = subject
        msg.Body = New Body(body)
        service.CreateItem(msg, New StandardFolderId(StandardFolder.Inbox, Nothing))
        Threading.Thread.Sleep(20)
    End Sub

    <Fact>
    Public Sub MailsAreTakenOncePerAccountAndComputer()
        Dim root As String = Path.Combine(Path.GetTempPath(), "elravel_stat_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, "127.0.0.1"))
        ' One account line whose user and password match both the service credentials and the
        ' statistic settings below.
        File.WriteAllText(Path.Combine(root, "127.0.0.1", "accounts.txt"), "statistic@corp.example;statistic;St4t!;Statistic" & vbLf)
        Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", root)

        Dim service As New Service(Url, New NetworkCredential("statistic", "St4t!"))
        ' A body's lines are the account, the user name, the computer, "Version:", then either
        ' "Status:" or an error list. jdoe reports twice from PC-01, and "Lunch" has the wrong
        ' subject.
        SendMail(service, "cylavik - statistic", "jdoe" & vbCrLf & "Doe, John" & vbCrLf & "PC-01" & vbCrLf & "Version: 7.0.0.50" & vbCrLf & "Status: OK" & vbCrLf)
        SendMail(service, "Lunch", "jdoe" & vbCrLf & "not a statistic")
        SendMail(service, "cylavik - statistic", "asmith" & vbCrLf & "Smith, Anne" & vbCrLf & "PC-02" & vbCrLf & "Version: 7.0.0.54" & vbCrLf & "--- Error-List ---" & vbCrLf & "No template found" & vbCrLf)
        SendMail(service, "cylavik - statistic", "jdoe" & vbCrLf & "Doe, John" & vbCrLf & "PC-01" & vbCrLf & "Version: 7.0.0.54" & vbCrLf & "Status: OK" & vbCrLf)

        ' With LastGetFromMailbox empty, every matching mail is taken; with PathToDatabase empty,
        ' the asserts find Statistic.xml in root, the PathForOpen folder.
        StartMod.gSettings = New GlobalSettings With {.UserLanguage = "en"}
        StartMod.PathForOpen = root & Path.DirectorySeparatorChar
        modManagerXML.IniManagerFile = Path.Combine(root, "ElraVel.xml")
        modManagerXML.INI_ManagerStatisticExchangeServerUrl = Url
        modManagerXML.INI_ManagerStatisticExchangeServerUser = "statistic"
        modManagerXML.INI_ManagerStatisticExchangeServerPassword = "St4t!"
        modManagerXML.INI_ManagerStatisticExchangeServerDomain = String.Empty
        modManagerXML.INI_ManagerStatisticExchangeMailbox = String.Empty
        modManagerXML.INI_ManagerStatisticLastGetFromMailbox = String.Empty
        modManagerXML.INI_ManagerStatisticPathToDatabase = String.Empty

        Using stat As New frmStatistic
            stat.Init()
            ' Four mails give two entries: Lunch is dropped, and jdoe's two mails merge into one
            ' that carries the newer version, 7.0.0.54.
            Assert.Equal(2, stat.Entries.Count)
            Dim jdoe = stat.Entries.Find(Function(x) x.Account = "jdoe")
            Assert.Equal("PC-01", jdoe.Computer)
            Assert.Equal("7.0.0.54", jdoe.Version)
            Assert.Equal("OK", jdoe.Status)
            Dim asmith = stat.Entries.Find(Function(x) x.Account = "asmith")
            Assert.Equal("Smith, Anne", asmith.UserName)
            ' A "--- Error-List ---" section turns the status into text starting "Error:" that
            ' holds the listed errors.
            Assert.StartsWith("Error:", asmith.Status)
            Assert.Contains("No template found", asmith.Status)
        End Using

        ' The database and the time of the newest mail are kept; a second run takes nothing twice.
        Assert.True(File.Exists(Path.Combine(root, "Statistic.xml")))
        ' Init stored the time of the newest mail it took, so a fresh form finds nothing newer and
        ' GetFromMailbox returns 0.
        Assert.NotEqual(String.Empty, modManagerXML.INI_ManagerStatisticLastGetFromMailbox)
        Using stat As New frmStatistic
            Assert.Equal(0, stat.GetFromMailbox())
        End Using
        ' A mail from a new account sent after that time is taken by the next Init and joins the
        ' two kept entries, giving 3.
        SendMail(service, "cylavik - statistic", "bkeller" & vbCrLf & "Keller, Ben" & vbCrLf & "PC-03" & vbCrLf & "Version: 7.0.0.54" & vbCrLf & "Status: OK" & vbCrLf)
        Using stat As New frmStatistic
            stat.Init()
            Assert.Equal(3, stat.Entries.Count)
        End Using
    End Sub

End Class
