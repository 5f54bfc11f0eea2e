Option Compare Text

Imports System.DirectoryServices
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions 'Für die Bereinigung der HTML-Daten
Imports System.Net
Imports System.Net.Mail
Imports System.Web.HttpUtility
Imports System.ServiceModel
Imports Independentsoft.Webdav.Exchange
Imports ralvaVex.net.RequestTypes
Imports Newtonsoft.Json
Imports SautinSoft

Partial Module garbeLor

    ''' <summary>
    ''' Decides whether the program runs licensed or as a trial, and fills the licence fields in
    ''' mySettings that other code reads. There are three paths. In service mode, fixed subscription
    ''' values are set at once. For portal-verified licences, the subscription can be confirmed by
    ''' the registry date, the customer ID or a web request. Otherwise the serial is compared with
    ''' two computed keys, followed by a maintenance-version check and a temporary-licence expiry
    ''' check. Only an unmatched serial or a newer-than-allowed version sets Demoversion to True.
    ''' </summary>
    Private Sub CheckSerial()
        ' Service mode skips every check and applies the same fixed subscription values used at
        ' the end of the portal path.
        If CreateSignaturesInAzureAsService Then
            mySettings.INI_Username = "GALVENO-Cloud-Portal Abonnement"
            mySettings.INI_Quantity = 100
            mySettings.INI_Serial = "11111-22222-33333-44444"
            Date_MaintenanceDate = Today
            Demoversion = False
            Exit Sub
        End If

        ' Both flags are needed. If the subscription is not confirmed inside this block, execution
        ' falls through to the serial-key comparison below.
        If mySettings.INI_IsCIPVerified AndAlso mySettings.INI_LicenceFromCICloudPortal Then
            Try
                ' A match on the PassWordEnCrypt result of the customer ID confirms the
                ' subscription without reading the registry or contacting the network.
                If PassWordEnCrypt(mySettings.INI_CustomerID) = "C0000320" Then '' = Portal1
                    CylaVikAbo = True
                Else
                    ' LastSerialCheck is a dd.MM.yyyy string under the application's own name,
                    ' section Optionen. The empty default marks a first run.
                    Dim myValue As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "LastSerialCheck", "")
                    Dim myDateToday As Date = Today()
                    myDateToday = myDateToday.AddMonths(-1)

                    ' The seed date is one month and one day ago, so it is already older than
                    ' Today.AddMonths(-1). For example, on the 15th the seed is the 14th of the
                    ' previous month and the cutoff is the 15th. A first run therefore leaves
                    ' CylaVikAbo unset and goes to the network check.
                    Dim resultDate As Date = myDateToday.AddDays(-1)
                    If String.IsNullOrEmpty(myValue) Then
                        myValue = Format(resultDate.Day, "00") & "." & Format(resultDate.Month, "00") & "." & Format(resultDate.Year, "0000")
                        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "LastSerialCheck", myValue)
                    Else
                        ' Parses by fixed positions: characters 0-1 are the day, 3-4 the month and
                        ' 6-9 the year, and each is converted to a number. A malformed or short
                        ' value throws and is only logged by the Catch below.
                        Dim readedDate As Date = DateSerial(myValue.Substring(6, 4), myValue.Substring(3, 2), myValue.Substring(0, 2))
                        ' A last successful check more than a month old means a network check is
                        ' needed. A newer one confirms the subscription offline.
                        If readedDate < Today.AddMonths(-1) Then
                            'Letzter Pflege mer al 1 Monat her, nur mit Netz prüfen...
                            WriteToEventLog("CheckSerial need license check", EventLogEntryType.Information)
                        Else
                            CylaVikAbo = True
                            WriteToEventLog("CheckSerial CylaVikAbo = true", EventLogEntryType.Information)
                        End If
                    End If
                End If
            Catch ex As Exception
                WriteToEventLog("CheckSerial 1 ERROR in Reg-Check: " & ex.ToString, EventLogEntryType.Error)
            End Try

            Dim AnzahlUsers As Integer = 0
            Try
                ' The portal is asked only when nothing above has confirmed the subscription.
                If CylaVikAbo = False AndAlso mySettings.INI_IsCIPVerified Then
                    'Nachsehen, ob im Abo
                    WriteToEventLog("CheckSerial - Connect...")
                    Dim myWebCode As String = PassWordEnCrypt(mySettings.INI_WebCode)
                    Dim myCustomerID As String = PassWordEnCrypt(mySettings.INI_CustomerID)
                    Dim myWebRequest As New WebRequestPage(PassWordEnCrypt(mySettings.INI_WebCode), PassWordEnCrypt(mySettings.INI_CustomerID))
                    Dim myReturn = myWebRequest.GetServiceStateAndLicences_2019(ServiceStates.stCylaVikServiceState)
                    ' The comparison is lower-cased, so any casing of "error" counts. An
                    ' unreachable portal is treated as a valid subscription, as the German comment
                    ' above states.
                    If myReturn.responseState.ToLower = "error" Then
                        'Keine Verbindung zum CICloudPortal. Return abwarten.
                        WriteToEventLog("CheckSerial ERROR in Responce: " & myReturn.responseValue, EventLogEntryType.Error)
                        CylaVikAbo = True
                    Else
                        ' returnValue is semicolon-separated, and its first field is a user count
                        ' converted implicitly to Integer. A non-numeric value throws into the
                        ' outer Catch, which also sets CylaVikAbo.
                        Dim myServicestates As String() = myReturn.returnValue.Split(";")

                        AnzahlUsers = myServicestates(0)
                        ' Only counts from 1 to 8 confirm. For example, "5;..." confirms and
                        ' stores today's date, while "0" or "12" leave CylaVikAbo False, so the
                        ' serial-key check below decides.
                        If AnzahlUsers >= 1 And AnzahlUsers <= 8 Then 'Bis 8 Plätze
                            CylaVikAbo = True

                            Try
                                Dim resultDate As Date = Today()
                                Dim myValue As String = Format(resultDate.Day, "00") & "." & Format(resultDate.Month, "00") & "." & Format(resultDate.Year, "0000")
                                ' Writes the same dd.MM.yyyy format that the parse above reads,
                                ' which lets later runs within one month skip the network.
                                SaveSetting(My.Application.Info.AssemblyName, "Optionen", "LastSerialCheck", myValue)
                            Catch ex As Exception
                                WriteToEventLog("CheckSerial 2 ERROR in write Reg-Value: " & ex.ToString, EventLogEntryType.Error)
                            End Try
                        End If
                        WriteToEventLog("CheckSerial - Connect done... ABO: " & CylaVikAbo.ToString)
                    End If
                End If
            Catch ex As Exception
                WriteToEventLog("CheckSerial - ERROR: " & ex.Message)
                CylaVikAbo = True 'Bei Verbindungsfehler ist Abo auch OK
            End Try

            ' A confirmed subscription overwrites username, quantity and serial in mySettings and
            ' ends the method before any key comparison.
            If CylaVikAbo Then
                mySettings.INI_Username = "GALVENO-Cloud-Portal Abonnement"
                mySettings.INI_Quantity = 100
                mySettings.INI_Serial = "11111-22222-33333-44444"
                Date_MaintenanceDate = Today
                Demoversion = False
                Exit Sub
            End If
        End If

        ' Both key variants are built from the same four settings and the same four numbers. A
        ' serial matching either one is accepted.
        Dim myCompareKey2016s As String
        Dim myCompareKey2018s As String
        myCompareKey2016s = KeyGen(mySettings.INI_Username & mySettings.INI_Quantity & mySettings.INI_MaintenanceDate & mySettings.INI_MaintenanceDuration, 101, 202, 305, 404)
        myCompareKey2018s = KeyGen2018(mySettings.INI_Username, mySettings.INI_Quantity, mySettings.INI_MaintenanceDate, mySettings.INI_MaintenanceDuration, 101, 202, 305, 404)

        ' INI_MaintenanceDate must be in dd.MM.yyyy form. No Try surrounds this parse, so a bad
        ' value raises an exception out of this method.
        Date_MaintenanceDate = DateSerial(mySettings.INI_MaintenanceDate.Substring(6, 4), mySettings.INI_MaintenanceDate.Substring(3, 2), mySettings.INI_MaintenanceDate.Substring(0, 2))

        ' Option Compare Text at the top makes this string comparison case-insensitive.
        If mySettings.INI_Serial = myCompareKey2016s Or mySettings.INI_Serial = myCompareKey2018s Then
            Demoversion = False
            Dim LastVersion As String = String.Empty

            Dim LastDate As Date
            Try
                ' Support ends MaintenanceDuration years after the maintenance date. If DateAdd
                ' throws, LastDate keeps its default minimum value, so the check below treats the
                ' maintenance period as expired.
                LastDate = DateAdd(DateInterval.Year, mySettings.INI_MaintenanceDuration, Date_MaintenanceDate)
            Catch ex As Exception 'Invalid procedure call or argument
                If DebugMode Then
                    WriteToEventLog("Main: 1: " & ex.ToString, EventLogEntryType.Error)
                End If
            End Try

            ' The version comparison runs only once the maintenance period has passed. Before
            ' that, any version is allowed.
            If Today > LastDate Then
                Try
                    If DebugMode Then
                        WriteToEventLog("Main: 2", EventLogEntryType.Information)
                    End If
                    Dim CurrentVersion As Long = Convert.ToInt64(Application.ProductVersion.Replace(".", ""))
                    If CurrentVersion = 7000 Then CurrentVersion = 70000
                    If CurrentVersion = 7001 Then CurrentVersion = 70001
                    If CurrentVersion = 7002 Then CurrentVersion = 70002
                    If CurrentVersion = 7003 Then CurrentVersion = 70003
                    If CurrentVersion = 7004 Then CurrentVersion = 70004
                    If CurrentVersion = 7005 Then CurrentVersion = 70005
                    If CurrentVersion = 7006 Then CurrentVersion = 70006
                    If CurrentVersion = 7007 Then CurrentVersion = 70007
                    If CurrentVersion = 7008 Then CurrentVersion = 70008
                    If CurrentVersion = 7009 Then CurrentVersion = 70009


                    ' Versionen holds a version in column 0 and its dd.MM.yyyy release date in
                    ' column 1. The loop relies on ascending dates and stops at the first release
                    ' after LastDate, so LastVersion becomes the newest version released before
                    ' support ended.
                    For myItemLoop As Integer = 0 To Versionen.GetLength(0) - 1
                        If DateSerial(Versionen(myItemLoop, 1).Substring(6, 4), Versionen(myItemLoop, 1).Substring(3, 2), Versionen(myItemLoop, 1).Substring(0, 2)) > LastDate Then
                            Exit For
                        Else
                            LastVersion = Versionen(myItemLoop, 0)
                        End If
                    Next
                    If DebugMode Then
                        WriteToEventLog("Main: 3", EventLogEntryType.Information)
                    End If
                    Dim NLastVersion As Long
                    Try
                        ' If even the first entry is later than LastDate, LastVersion is still
                        ' empty. The conversion then throws, the error message is shown and the
                        ' method returns early.
                        NLastVersion = Convert.ToInt64(LastVersion.Replace(".", ""))
                        If NLastVersion = 7000 Then NLastVersion = 70000
                        If NLastVersion = 7001 Then NLastVersion = 70001
                        If NLastVersion = 7002 Then NLastVersion = 70002
                        If NLastVersion = 7003 Then NLastVersion = 70003
                        If NLastVersion = 7004 Then NLastVersion = 70004
                        If NLastVersion = 7005 Then NLastVersion = 70005
                        If NLastVersion = 7006 Then NLastVersion = 70006
                        If NLastVersion = 7007 Then NLastVersion = 70007
                        If NLastVersion = 7008 Then NLastVersion = 70008
                        If NLastVersion = 7009 Then NLastVersion = 70009
                    Catch ex As Exception
                        MessageBox.Show("Fehler bei der Versionsberechnung." & Environment.NewLine & "Prüfen Sie die Lizenz und stellen Sie sicher, dass Sie das korrekte Datum eingegeben haben!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    If DebugMode Then
                        WriteToEventLog("Main: 4", EventLogEntryType.Information)
                    End If

                    ' For example, a current 70100 against an allowed 70005 shows the expiry
                    ' message and switches to the trial.
                    If CurrentVersion > NLastVersion Then
                        MessageBox.Show("Sie verwenden eine Version, für die Ihr aktueller Lizenzkey abgelaufen ist." & Environment.NewLine & Environment.NewLine & "Ihr Lizenzkey ist bis einschliesslich folgender Version gültig: " & LastVersion & "." & Environment.NewLine & "Bei dieser Version handelt es sich um: " & Application.ProductVersion & "." & Environment.NewLine & Environment.NewLine & "Wechseln Sie zurück auf die vorherige Version bzw. verlängern Sie Ihren Support, um diese Version einsetzen zu können." & Environment.NewLine & "Unsere Kontaktdaten finden Sie im Internet unter www.vendor-support.example.", "GALVENO-Sign Lizenz-Schlüssel nicht gültig!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Demoversion = True
                    End If
                Catch ex As Exception
                    ' A failure anywhere in this block is logged only in DebugMode and leaves
                    ' Demoversion unchanged.
                    If DebugMode Then
                        WriteToEventLog("Main: 5", EventLogEntryType.Error)
                    End If
                End Try
            End If
        Else
            ' No key matched, so trial values replace the stored licence fields in mySettings.
            Demoversion = True
            mySettings.INI_Username = "Trial User"
            mySettings.INI_Quantity = 10
            mySettings.INI_Serial = "@@@@@-@@@@@-@@@@@-@@@@@"
        End If

        ' A temporary licence is marked in the username as "(vt" followed by a dd.MM.yyyy date and
        ' ")". The binary InStr makes the marker case-sensitive, and Mid takes the text between
        ' the marker and the closing parenthesis. Expiry only shows a message and does not switch
        ' to the trial.
        If Demoversion = False Then
            Dim luser As String = mySettings.INI_Username
            Dim ll As Integer = InStr(luser, "(vt", CompareMethod.Binary)
            Dim dat As String
            If ll > 0 Then
                ' Starting the search at ll finds the first ")" after the marker, not an earlier
                ' one in the name.
                Dim l2 As Integer = InStr(ll, luser, ")", CompareMethod.Text)
                dat = Mid(luser, ll + 3, l2 - (ll + 3))
                If Today > DateSerial(dat.Substring(6, 4), dat.Substring(3, 2), dat.Substring(0, 2)) Then
                    MessageBox.Show("Sie haben eine vorläufige Lizenz, die abgelaufen ist." & Environment.NewLine & "Sofern Ihre Zahlung eingegangen ist, wurde ein unbeschränkter Lizenzschlüssel versendet.", "GALVENO-Sign Lizenz-Schlüssel abgelaufen!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks which mail-server entry applies to CurrentUser and returns its index, or -1. Each
    ''' entry is semicolon-separated, and its first field is a selector. The loop never stops early,
    ''' so the last matching entry wins. For example, with entries "*;..." and
    ''' "$memberof=sales;...", a sales member gets 1 and everyone else gets 0.
    ''' </summary>
    Public Function GiveEMailServerNumber() As Integer
        Dim returnValue As Integer
        Dim foundServer As Integer = -1

        ' An empty list returns -1 without looking at CurrentUser.
        If mySettings.INI_3_DefmyMailServers.Count = 0 Then
            returnValue = -1
        Else

            For loopCounter As Integer = 0 To mySettings.INI_3_DefmyMailServers.Count - 1
                Dim currentItem As String = Split(mySettings.INI_3_DefmyMailServers.Item(loopCounter), ";", , CompareMethod.Text)(0)
                ' An empty selector or "*" matches every user. Continue For skips the prefixed
                ' tests for that entry.
                If currentItem = "" Then
                    foundServer = loopCounter
                    Continue For
                End If
                If currentItem = "*" Then
                    foundServer = loopCounter
                    Continue For
                End If
                If currentItem.ToLower.StartsWith("$memberof=") Then
                    ' "$memberof=" is ten characters, so the name starts at position 11. It is
                    ' lower-cased before FoundUserInGroup decides membership.
                    Dim groupName As String = Mid(currentItem.ToLower, 11)
                    If FoundUserInGroup(groupName, CurrentUser, mySettings) Then
                        foundServer = loopCounter
                    End If
                ElseIf currentItem.ToLower().StartsWith("$oub=") Then
                    If DebugMode Then
                        WriteToEventLog("GiveEMailServerNumber OUb: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    End If

                    Dim ouNameb As String = Mid(currentItem.ToLower, 6)
                    ' $oub looks only at the first OU component of the distinguished name and
                    ' stops there whether it matches or not. For example,
                    ' "CN=A,OU=Sales,OU=DE,DC=x" matches $oub=sales but not $oub=de.
                    Dim stringstuff As String() = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                    Dim foundItem As Boolean = False
                    For i As Integer = 0 To stringstuff.Length - 1
                        If stringstuff(i).ToLower.StartsWith("ou=") Then
                            If stringstuff(i).ToLower.Replace("ou=", "") <> ouNameb.ToLower Then
                                Exit For
                            Else
                                foundItem = True
                                Exit For
                            End If
                        End If
                    Next
                    If foundItem Then
                        foundServer = loopCounter
                    End If
                ElseIf mySettings.INI_3_DefmyMailServers.Item(loopCounter).ToLower().StartsWith("$ouc=") Then
                    If DebugMode Then
                        WriteToEventLog("GiveEMailServerNumber OUc: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    End If

                    ' This and the next two branches test and cut the whole entry rather than
                    ' currentItem. $ouc keeps scanning every OU component and matches on the first
                    ' equal one.
                    Dim ouName As String = Mid(mySettings.INI_3_DefmyMailServers.Item(loopCounter).ToLower, 6)
                    Dim stringstuff As String() = Split(CurrentUser.DistinguishedName, ",", , CompareMethod.Text)
                    Dim foundItem As Boolean = False
                    For i As Integer = 0 To stringstuff.Length - 1
                        If stringstuff(i).ToLower.StartsWith("ou=") Then
                            If stringstuff(i).ToLower.Replace("ou=", "") = ouName.ToLower Then
                                foundItem = True
                                Exit For
                            End If
                        End If
                    Next
                    If foundItem Then
                        foundServer = loopCounter
                    End If
                ElseIf mySettings.INI_3_DefmyMailServers.Item(loopCounter).ToLower().StartsWith("$oue=") Then
                    If DebugMode Then
                        WriteToEventLog("GiveEMailServerNumber OUe: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    End If

                    Dim ouName As String = Mid(mySettings.INI_3_DefmyMailServers.Item(loopCounter).ToLower, 6)
                    ' $oue takes everything after the first ",ou=" and compares it whole. For
                    ' example, "cn=a,ou=sales,dc=x" gives "ou=sales,dc=x". Without ",ou=", IndexOf
                    ' returns -1 and the Substring call yields the full name.
                    Dim currentUserOU As String = CurrentUser.DistinguishedName.ToLower.Substring(CurrentUser.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
                    Dim foundItem As Boolean = False
                    If DebugMode Then
                        WriteToEventLog("GiveEMailServerNumber OUe compare with: " & currentUserOU.ToLower, EventLogEntryType.Information)
                    End If

                    If currentUserOU.ToLower = ouName.ToLower Then
                        If DebugMode Then
                            WriteToEventLog("GiveEMailServerNumber OUe match: " & ouName & " --- " & currentUserOU.ToLower, EventLogEntryType.Information)
                        End If
                        foundItem = True
                    End If
                    If foundItem Then
                        foundServer = loopCounter
                    End If
                ElseIf mySettings.INI_3_DefmyMailServers.Item(loopCounter).ToLower().StartsWith("$oux=") Then
                    If DebugMode Then
                        WriteToEventLog("GiveEMailServerNumber OUx: " & CurrentUser.DistinguishedName, EventLogEntryType.Information)
                    End If

                    Dim ouName As String = Mid(mySettings.INI_3_DefmyMailServers.Item(loopCounter).ToLower, 6)
                    Dim currentUserOU As String = CurrentUser.DistinguishedName
                    Dim foundItem As Boolean = False
                    If DebugMode Then
                        WriteToEventLog("GiveEMailServerNumber OUx inside: " & currentUserOU.ToLower, EventLogEntryType.Information)
                    End If

                    ' $oux is a plain lower-cased substring test against the whole distinguished
                    ' name.
                    If currentUserOU.ToLower.Contains(ouName.ToLower) Then
                        If DebugMode Then
                            WriteToEventLog("GiveEMailServerNumber OUx contains: " & ouName & " --- " & currentUserOU.ToLower, EventLogEntryType.Information)
                        End If
                        foundItem = True
                    End If
                    If foundItem Then
                        foundServer = loopCounter
                    End If
                End If
            Next
            ' foundServer stays -1 when no entry matched.
            returnValue = foundServer
        End If
        Return returnValue
    End Function
    Public Sub PlainTextNoAuthentication(ByVal oServer As String, ByVal oSendTo As String, ByVal oFrom As String,
    ByVal oSubject As String, ByVal oBody As String, ByVal EnableSSL As Boolean)
        ' Sends one plain-text message with the host only and no credentials. Both Using blocks
        ' dispose the message and the client even if Send throws, and the exception still reaches
        ' the caller.
        Using myMail As MailMessage = New MailMessage(oFrom, oSendTo)


        myMail.Subject = oSubject
        myMail.IsBodyHtml = False
        myMail.Body = oBody
        Using smtpMailServer As SmtpClient = New SmtpClient(oServer)
        smtpMailServer.EnableSsl = EnableSSL
        smtpMailServer.Send(myMail)
        End Using
        End Using
    End Sub
    Public Sub PlainTextAuthentication(ByVal oServer As String, ByVal oUser As String, ByVal oPassword As String, ByVal oSendTo As String, ByVal oFrom As String,
ByVal oSubject As String, ByVal oBody As String, ByVal EnableSSL As Boolean)
        ' Same as the variant above, but the explicit NetworkCredential replaces the process
        ' identity because UseDefaultCredentials is turned off first.
        Using myMail As MailMessage = New MailMessage(oFrom, oSendTo)
        Dim auth As New System.Net.NetworkCredential(oUser, oPassword)

        myMail.Subject = oSubject
        myMail.IsBodyHtml = False
        myMail.Body = oBody

        Using smtpMailServer As SmtpClient = New SmtpClient(oServer)

        smtpMailServer.Host = oServer
        smtpMailServer.UseDefaultCredentials = False
        smtpMailServer.Credentials = auth
        smtpMailServer.EnableSsl = EnableSSL
        smtpMailServer.Send(myMail)
        End Using
        End Using
    End Sub

    ''' <summary>
    ''' Cleans up after a run and mails the outcome. It deletes the progress marker, then, depending
    ''' on two settings, sends a statistic mail and/or a log mail through the server entry chosen by
    ''' GiveEMailServerNumber. Entry fields are: 1 server, 2 user, 3 password passed through
    ''' PassWordEnCrypt, 4 sender, 5 recipient, 6 log subject and an optional 7 SSL flag. Every
    ''' failure ends up in the event log instead of the caller.
    ''' </summary>
    Private Sub EndWithSendEMailReport(ByVal EndState As String)
        Try
            ' The marker is removed before any mail setting is checked, and a delete failure does
            ' not stop the report.
            Dim lokProgress As String = Path.Combine(OtherPathForOutput, "__inprogress.txt")
            Try
                If File.Exists(lokProgress) Then
                    File.Delete(lokProgress)
                End If
            Catch ex As Exception
                WriteToEventLog("In Progressfile delete ERROR: " & ex.ToString, EventLogEntryType.Error)
            End Try
            If mySettings.INI_MailStatisticOverMail = True Or mySettings.INI_MailLogsOverMail = True Then
                Dim myMailServer As Integer = GiveEMailServerNumber()
                ' Without a matching server entry, nothing is sent.
                If myMailServer = -1 Then
                    WriteToEventLog("MailServer Returns -1", EventLogEntryType.Error)
                    Exit Sub
                End If

                Dim myMailStatisticServer As String = String.Empty
                Dim myMailStatisticOverEMailTo As String = String.Empty
                Dim myMailStatisticOverEmailFrom As String = String.Empty
                Dim myMailStatisticOverEMailEnableSSL As Boolean = False
                Dim myMailStatisticOverEMailAuthUser As String = String.Empty
                Dim myMailStatisticOverEmailAuthPWD As String = String.Empty
                Dim myMailStatisticLogInstance As String = String.Empty

                ' An entry with fewer than seven fields throws on the indexes below, which is
                ' caught and logged by the outer Catch.
                Dim sp() As String = Split(mySettings.INI_3_DefmyMailServers(myMailServer), ";")
                myMailStatisticServer = sp(1)
                myMailStatisticOverEmailAuthUser = sp(2)
                If sp(3) <> "" Then
                    myMailStatisticOverEmailAuthPWD = PassWordEnCrypt(sp(3))
                Else
                    myMailStatisticOverEmailAuthPWD = String.Empty
                End If

                myMailStatisticOverEmailFrom = sp(4)
                myMailStatisticOverEMailTo = sp(5)
                myMailStatisticLogInstance = sp(6)
                If sp.Length > 7 Then
                    If sp(7) <> "" Then
                        Try
                            ' CType accepts "True" or "False" and numeric text. Any other value
                            ' abandons both mails.
                            myMailStatisticOverEMailEnableSSL = CType(sp(7), Boolean)
                        Catch ex As Exception
                            WriteToEventLog("EndWithSendEMailreport: invalid SSL value: " & ex.ToString, EventLogEntryType.Error)
                            Exit Sub
                        End Try

                    End If
                End If
                If mySettings.INI_MailStatisticOverMail Then
                    Dim EMailSubject As String
                    Dim EMailBody As String
                    EMailSubject = "cylavik - statistic"

                    ' The name defaults to the Windows user name. With CurrentUser it becomes "sn,
                    ' givenName", either part alone, or DisplayName when both are empty. For
                    ' example, sn "X" and givenName "Y" give "X, Y".
                    Dim encloseduser As String = Environment.UserName
                    Dim myMailText As String = String.Empty
                    If Not CurrentUser Is Nothing Then
                        myMailText &= CurrentUser.sAMAccountName & Environment.NewLine
                        If Not String.IsNullOrEmpty(CurrentUser.sn) Then
                            encloseduser = CurrentUser.sn.Trim
                        End If
                        If Not String.IsNullOrEmpty(CurrentUser.givenName) Then
                            encloseduser = IIf(String.IsNullOrEmpty(CurrentUser.sn), "", encloseduser & ", ") & CurrentUser.givenName.Trim
                        End If
                        If String.IsNullOrEmpty(encloseduser) = True Then
                            encloseduser = CurrentUser.DisplayName
                        End If
                    Else
                        ' Without CurrentUser, the Windows user name fills both the account line
                        ' and the name line below.
                        myMailText &= encloseduser & Environment.NewLine
                    End If

                    myMailText &= encloseduser & Environment.NewLine
                    myMailText &= Environment.MachineName & Environment.NewLine
                    myMailText &= "Version: " & Application.ProductVersion & Environment.NewLine

                    Dim sendmail As Boolean = True
                    ' ErrArray being Nothing means no errors were recorded. In that case
                    ' INI_MailOnlyOnError suppresses the mail, while a recorded error always sends
                    ' it with every error line.
                    If ErrArray Is Nothing Then
                        myMailText &= "Status: " & EndState & Environment.NewLine
                        If mySettings.INI_MailOnlyOnError = True Then sendmail = False
                    Else
                        myMailText &= "--- Error-List ---" & Environment.NewLine
                        myMailText &= "Status:ERROR" & Environment.NewLine
                        For loopcounter As Integer = 0 To ErrArray.Length - 1
                            myMailText &= ErrArray(loopcounter) & Environment.NewLine
                        Next loopcounter
                    End If

                    myMailText &= "--- End ---" & Environment.NewLine


                    EMailBody = myMailText

                    If sendmail = True Then
                        ' A non-empty user field chooses the authenticated send; otherwise the
                        ' message goes out without credentials.
                        If String.IsNullOrEmpty(myMailStatisticOverEmailAuthUser) = False Then
                            PlainTextAuthentication(myMailStatisticServer, myMailStatisticOverEmailAuthUser, myMailStatisticOverEmailAuthPWD,
                                            myMailStatisticOverEMailTo, myMailStatisticOverEmailFrom, EMailSubject, EMailBody, myMailStatisticOverEMailEnableSSL)
                        Else
                            PlainTextNoAuthentication(myMailStatisticServer, myMailStatisticOverEMailTo, myMailStatisticOverEmailFrom, EMailSubject, EMailBody, myMailStatisticOverEMailEnableSSL)
                        End If
                    End If
                End If

                If mySettings.INI_MailLogsOverMail Then
                    ' The log mail's subject comes from field 6 and its body from
                    ' myEMailMessageBody, so it is independent of the statistic text built above.
                    Dim EMailSubject As String = myMailStatisticLogInstance
                    Dim sendmail As Boolean = True
                    ' The suffix marks failed runs. Successful runs are skipped when only error
                    ' mails are wanted.
                    If myErrorValue_Error Then
                        EMailSubject &= " - ERROR inside"

                    Else
                        If mySettings.INI_MailOnlyOnError Then sendmail = False
                    End If
                    If sendmail = True Then
                        If String.IsNullOrEmpty(myMailStatisticOverEmailAuthUser) = False Then
                            PlainTextAuthentication(myMailStatisticServer, myMailStatisticOverEmailAuthUser, myMailStatisticOverEmailAuthPWD,
                                                    myMailStatisticOverEMailTo, myMailStatisticOverEmailFrom, EMailSubject, myEMailMessageBody, myMailStatisticOverEMailEnableSSL)
                        Else
                            PlainTextNoAuthentication(myMailStatisticServer, myMailStatisticOverEMailTo, myMailStatisticOverEmailFrom, EMailSubject, myEMailMessageBody, myMailStatisticOverEMailEnableSSL)
                        End If
                    End If

                End If
            End If

        Catch ex As Exception
            ' SMTP and parsing failures from both mails end here and are not rethrown.
            WriteToEventLog("ERROR: EndWithSendEMailreport: " & ex.ToString, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Loads user data from Active Directory or the database, then requires membership in any of
    ''' four groups before opening frm_Flist6. In manual mode the form is modal. Otherwise it
    ''' processes every listed entry automatically. The EWS temp folder is deleted afterwards in
    ''' both modes.
    ''' </summary>
    Public Sub AdminFunction(ByVal Workmode As String)

        WriteToEventLog("GALVENO-Sign Admin...", EventLogEntryType.Information)

        If mySettings.INI_UseActiveDirectory = True Then
            GetActiveDirectoryData()
        Else
            GetDatabaseData()
        End If

        Dim myPermission As Boolean = False
        ' All four group checks run, and any single match grants access.
        If FoundUserInGroup("*-ci-admin", CurrentUser, mySettings) Then myPermission = True
        If FoundUserInGroup("ci-admin", CurrentUser, mySettings) Then myPermission = True
        If FoundUserInGroup("gm_signaturen", CurrentUser, mySettings) Then myPermission = True
        If FoundUserInGroup("DE SGG WET", CurrentUser, mySettings) Then myPermission = True
        If myPermission = False Then
            ' A refusal shows a message only in manual mode, in German when INI_Language starts
            ' with "de". Every refusal is logged and ends the method.
            If Workmode.ToLower = "manual" Then

                If mySettings.INI_Language.ToLower().StartsWith("de") Then
                    MessageBox.Show("Sie haben keine Rechte, sich mit diesem Parameter anzumelden." & Environment.NewLine & "Schlagen Sie ggf. im Handbuch nach den Bedingungen zu diesem Parameter nach.", "Rechte nicht ausreichend!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Not enough rights to logon with this Parameter." & Environment.NewLine & "See manual for depencies.", "Not enough rights", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If
            WriteToEventLog("GALVENO-Sign Admin... Permission exit", EventLogEntryType.Information)

            Exit Sub
        End If

        ' ciadmin is set only after the permission check passes and before the form is created.
        ciadmin = True

        cflist = New frm_Flist6

        If Workmode.ToLower = "manual" Then
            cflist.ShowDialog()

        Else
            cflist.Show()

            cflist.Left = 0
            cflist.Top = 0

            ' With MultiSelect off, selecting item 0 makes it the only selected entry.
            cflist.lvwFiles.MultiSelect = False
            ' The loop ends only when lvwFiles is empty, and nothing in this method removes items
            ' from it.
            While cflist.lvwFiles.Items.Count <> 0
                cflist.lvwFiles.Items(0).Selected = True

                Delay(1)

                ' DoEvents lets the form handle the new selection before ShowSelectedUser runs and
                ' repaint afterwards.
                Application.DoEvents()
                cflist.ShowSelectedUser(Workmode)
                Application.DoEvents()

            End While

        End If

        ' GetTempPath ends with a separator, so "EWS\" is appended directly. The Recursive flag
        ' removes the folder with all its contents.
        Dim folder2 As String = IO.Path.GetTempPath() & "EWS\"
        If System.IO.Directory.Exists(folder2) Then
            System.IO.Directory.Delete(folder2, True)
        End If

        cflist = Nothing
        WriteToEventLog("GALVENO-Sign Exit", EventLogEntryType.Information)
    End Sub


End Module
