Imports System.IO
Imports System.Net
Imports System.Xml
Imports Independentsoft.Exchange

''' <summary>
''' The statistic of the signature program: each run of cylavik with MailStatisticOverMail sends a
''' mail "cylavik - statistic" (lines: account, user name, computer, "Version: ...",
''' "Status: ..." or an error list). This form reads those mails from the mailbox named in
''' ElraVel.xml (Statistic* settings), keeps one entry per account and computer in the statistic
''' database (StatisticPathToDatabase, default Statistic.xml beside the program) and shows them.
''' StatisticLastGetFromMailbox remembers the newest mail taken, so each run reads only newer ones.
''' Init runs it; with /getstat the program calls Init without showing a window.
''' </summary>
Public Class frmStatistic

    Public Const StatisticSubject As String = "cylavik - statistic"

    ''' <summary>
    ''' One entry of the statistic.
    ''' </summary>
    Public Class StatisticEntry
        Public Property Account As String = String.Empty
        Public Property UserName As String = String.Empty
        Public Property Computer As String = String.Empty
        Public Property Version As String = String.Empty
        Public Property Status As String = String.Empty
        Public Property Received As Date
    End Class

    Public ReadOnly Entries As New List(Of StatisticEntry)

    ''' <summary>
    ''' Reads the database, takes the new mails from the mailbox, saves and shows the result.
    ''' </summary>
    Public Sub Init()
        SetLanguage()
        Entries.Clear()
        Entries.AddRange(LoadDatabase(DatabaseFile()))
        Try
            If Not String.IsNullOrEmpty(INI_ManagerStatisticExchangeServerUrl) Then
                Dim iNew As Integer = GetFromMailbox()
                WriteToEventLog("Statistic: " & iNew.ToString & " new mails", EventLogEntryType.Information)
            End If
        Catch ex As Exception
            WriteToEventLog("Statistic from mailbox: " & ex.Message, EventLogEntryType.Error)
            lblInfo.Text = ex.Message
        End Try
        ShowEntries()
    End Sub

    ''' <summary>
    ''' Shown in the main window: the entries of the database; the mailbox is read by Init.
    ''' </summary>
    Private Sub frmStatistic_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetLanguage()
        If Entries.Count = 0 AndAlso File.Exists(DatabaseFile()) Then
            Entries.AddRange(LoadDatabase(DatabaseFile()))
        End If
        ShowEntries()
    End Sub

    Private Sub SetLanguage()
        If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
            btnGet.Text = "Aus Postfach holen"
            dgvStatistic.Columns("colAccount").HeaderText = "Konto"
            dgvStatistic.Columns("colUserName").HeaderText = "Name"
            dgvStatistic.Columns("colComputer").HeaderText = "Rechner"
            dgvStatistic.Columns("colReceived").HeaderText = "Empfangen"
        Else
            btnGet.Text = "Get from mailbox"
            dgvStatistic.Columns("colAccount").HeaderText = "Account"
            dgvStatistic.Columns("colUserName").HeaderText = "Name"
            dgvStatistic.Columns("colComputer").HeaderText = "Computer"
            dgvStatistic.Columns("colReceived").HeaderText = "Received"
        End If
    End Sub

    ''' <summary>
    ''' The database file: StatisticPathToDatabase (a folder gets Statistic.xml in it), else
    ''' Statistic.xml beside the program.
    ''' </summary>
    Public Shared Function DatabaseFile() As String
        Dim sPath As String = INI_ManagerStatisticPathToDatabase
        If String.IsNullOrEmpty(sPath) Then Return Path.Combine(PathForOpen, "Statistic.xml")
        If Directory.Exists(sPath) Then Return Path.Combine(sPath, "Statistic.xml")
        Return sPath
    End Function

    ''' <summary>
    ''' Takes the statistic mails newer than StatisticLastGetFromMailbox into the entries, saves the
    ''' database and ElraVel.xml with the time of the newest mail. Returns the number of mails taken.
    ''' </summary>
    Public Function GetFromMailbox() As Integer
        If INI_ManagerStatisticUseTLS12 Then
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
        End If
        Dim credential As New NetworkCredential(INI_ManagerStatisticExchangeServerUser, INI_ManagerStatisticExchangeServerPassword, INI_ManagerStatisticExchangeServerDomain)
        Dim service As New Service(INI_ManagerStatisticExchangeServerUrl, credential)
        Dim mailbox As Mailbox = Nothing
        If Not String.IsNullOrEmpty(INI_ManagerStatisticExchangeMailbox) Then mailbox = New Mailbox(INI_ManagerStatisticExchangeMailbox)
        Dim inbox As New StandardFolderId(StandardFolder.Inbox, mailbox)
        Dim response As FindItemResponse = service.FindItem(inbox, MessagePropertyPath.AllPropertyPaths, New IsEqualTo(ItemPropertyPath.Subject, StatisticSubject))

        Dim lastGet As Date = Date.MinValue
        If Not String.IsNullOrEmpty(INI_ManagerStatisticLastGetFromMailbox) Then
            Date.TryParse(INI_ManagerStatisticLastGetFromMailbox, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind, lastGet)
        End If
        Dim newest As Date = lastGet
        Dim iTaken As Integer = 0
        For Each item As Item In response.Items
            Dim msg As Message = service.GetMessage(item.ItemId)
            If msg.ReceivedTime <= lastGet Then Continue For
            Dim entry As StatisticEntry = ParseStatisticMail(msg.BodyPlainText, msg.ReceivedTime)
            If entry Is Nothing Then Continue For
            AddEntry(Entries, entry)
            iTaken += 1
            If msg.ReceivedTime > newest Then newest = msg.ReceivedTime
        Next
        If iTaken > 0 Then
            SaveDatabase(DatabaseFile(), Entries)
            INI_ManagerStatisticLastGetFromMailbox = newest.ToString("o", Globalization.CultureInfo.InvariantCulture)
            XMLManagerWriter(IniManagerFile)
        End If
        Return iTaken
    End Function

    ''' <summary>
    ''' Reads one statistic mail body; Nothing when it has fewer than the account, name and computer
    ''' lines.
    ''' </summary>
    Public Shared Function ParseStatisticMail(ByVal body As String, ByVal received As Date) As StatisticEntry
        If body Is Nothing Then Return Nothing
        Dim lines As String() = body.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
        If lines.Length < 3 Then Return Nothing
        Dim entry As New StatisticEntry With {.Account = lines(0).Trim, .UserName = lines(1).Trim, .Computer = lines(2).Trim, .Received = received}
        For i As Integer = 3 To lines.Length - 1
            Dim sLine As String = lines(i).Trim
            If sLine.StartsWith("Version:") Then
                entry.Version = sLine.Substring(8).Trim
            ElseIf sLine.StartsWith("Status:") Then
                entry.Status = sLine.Substring(7).Trim
            ElseIf sLine.StartsWith("--- Error-List ---") Then
                entry.Status = "Error: " & String.Join(" ", lines, i + 1, lines.Length - i - 1).Trim
                Exit For
            End If
        Next
        Return entry
    End Function

    ''' <summary>
    ''' Keeps one entry per account and computer: a newer mail replaces the older entry.
    ''' </summary>
    Public Shared Sub AddEntry(ByVal list As List(Of StatisticEntry), ByVal entry As StatisticEntry)
        Dim existing As StatisticEntry = list.Find(Function(x) String.Equals(x.Account, entry.Account, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(x.Computer, entry.Computer, StringComparison.OrdinalIgnoreCase))
        If existing Is Nothing Then
            list.Add(entry)
        ElseIf entry.Received >= existing.Received Then
            list(list.IndexOf(existing)) = entry
        End If
    End Sub

    Public Shared Function LoadDatabase(ByVal sFile As String) As List(Of StatisticEntry)
        Dim list As New List(Of StatisticEntry)
        If Not File.Exists(sFile) Then Return list
        Dim doc As New XmlDocument
        doc.Load(sFile)
        For Each node As XmlElement In doc.DocumentElement.SelectNodes("Entry")
            Dim received As Date
            Date.TryParse(node.GetAttribute("Received"), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind, received)
            list.Add(New StatisticEntry With {.Account = node.GetAttribute("Account"), .UserName = node.GetAttribute("UserName"), .Computer = node.GetAttribute("Computer"), .Version = node.GetAttribute("Version"), .Status = node.GetAttribute("Status"), .Received = received})
        Next
        Return list
    End Function

    Public Shared Sub SaveDatabase(ByVal sFile As String, ByVal list As List(Of StatisticEntry))
        Dim settings As New XmlWriterSettings With {.Indent = True}
        Using xw As XmlWriter = XmlWriter.Create(sFile, settings)
            xw.WriteStartDocument()
            xw.WriteStartElement("Statistic")
            For Each entry As StatisticEntry In list
                xw.WriteStartElement("Entry")
                xw.WriteAttributeString("Account", entry.Account)
                xw.WriteAttributeString("UserName", entry.UserName)
                xw.WriteAttributeString("Computer", entry.Computer)
                xw.WriteAttributeString("Version", entry.Version)
                xw.WriteAttributeString("Status", entry.Status)
                xw.WriteAttributeString("Received", entry.Received.ToString("o", Globalization.CultureInfo.InvariantCulture))
                xw.WriteEndElement()
            Next
            xw.WriteEndElement()
            xw.WriteEndDocument()
        End Using
    End Sub

    Private Sub ShowEntries()
        dgvStatistic.Rows.Clear()
        For Each entry As StatisticEntry In Entries
            dgvStatistic.Rows.Add(entry.Account, entry.UserName, entry.Computer, entry.Version, entry.Status, entry.Received.ToString("g"))
        Next
        If String.IsNullOrEmpty(lblInfo.Text) Then
            lblInfo.Text = Entries.Count.ToString & " / " & INI_ManagerStatisticExchangeMailbox & " / " & INI_ManagerStatisticLastGetFromMailbox
        End If
    End Sub

    Private Sub btnGet_Click(sender As Object, e As EventArgs) Handles btnGet.Click
        lblInfo.Text = String.Empty
        Init()
    End Sub

End Class
