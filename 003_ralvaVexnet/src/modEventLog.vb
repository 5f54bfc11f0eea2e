Option Compare Text
Imports System.Diagnostics
Imports System.IO

Module modEventLog

    ''' <summary>
    ''' Measures the time since the previous entry written to the file; it is restarted after each
    ''' such entry.
    ''' </summary>
    Public watch As New Stopwatch
    ''' <summary>
    ''' The registry switch is read only once per process.
    ''' </summary>
    Public RKalreadyChecked As Boolean = False
#Region "Methoden"
    ''' <summary>
    ''' Schreibt eine Nachricht in den Eventlog von Windows.
    ''' </summary>
    ''' <param name="Entry">Nachricht</param>
    Public Sub WriteToEventLog(ByVal Entry As String)
        WriteToEventLog(Entry, EventLogEntryType.Information)
    End Sub
    Public Sub WriteToEventLogError(ByVal Entry As String)
        WriteToEventLog(Entry, EventLogEntryType.Error)
    End Sub

    ''' <summary>
    ''' Schreibt eine Nachricht mit festgelegtem Typ in den Eventlog von Windows.
    ''' </summary>
    ''' <param name="Entry">Nachricht</param>
    ''' <param name="EventType">Typ des Eintrags</param>
    Public Sub WriteToEventLog(ByVal Entry As String,
                                 ByVal EventType As EventLogEntryType)
        Dim strAnwendungsname As String = Application.ProductName
        If EventType = EventLogEntryType.Error Then
            ' Every error is collected here before any filter, so errors are kept even when
            ' logging is switched off.
            If ErrArray Is Nothing Then
                ReDim Preserve ErrArray(0)
                ErrArray(ErrArray.Length - 1) = Entry
            Else
                ReDim Preserve ErrArray(ErrArray.Length)
                ErrArray(ErrArray.Length - 1) = Entry
            End If
        End If

        Dim Who As String = Environment.UserName
        ' The account name is preferred over the Windows user name once it is known.
        If CurrentUser IsNot Nothing Then Who = CurrentUser.sAMAccountName

        ' Before the settings exist, entries are only buffered and none of the filters below
        ' apply.
        If mySettings Is Nothing Then
            Try
                sLog.Add(EventType.ToString & " | " & Now & " | " & Who & " | " & Entry)
            Catch ex As Exception
            End Try
            Exit Sub
        End If

        If mySettings.INI_NoLog = True Then Exit Sub

        'Wenn INFO und noInfoLog dann bei allen infos die files dann NICHT schreiben - nur Fehler
        If noInfoLog AndAlso EventType <> EventLogEntryType.Error Then Exit Sub

        ' Both sides are lowercased because StartsWith does not follow Option Compare Text.
        If DebugOnlyErrors AndAlso Not Entry.ToLower.StartsWith("CylaVik started on".ToLower()) AndAlso EventType = EventLogEntryType.Information Then
            'Wenn DebugOnlyErrors gesetzt ist, dann sollen keine Info-Einträge in die Logdatei erfolgen - AUSSER: CylaVik started on
            Exit Sub
        End If

        If Not RKalreadyChecked Then
            RKalreadyChecked = True

            Try
                ' Die INFO_LOG Dateien erst ab dieser Key unter W7 schreiben; früher immer
                Dim rk As Microsoft.Win32.RegistryKey
                rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\bralaria\cylavik\", False)
                If rk IsNot Nothing Then
                    ' A missing LogEvents value throws on ToString; the empty Catch then leaves
                    ' logging on.
                    If rk.GetValue("LogEvents").ToString() = "0" Then
                        ' NICHT loggen
                        noInfoLog = True
                        ' From now on noInfoLog drops every non-error entry, and this entry is
                        ' dropped as well unless it is an error.
                        If EventType <> EventLogEntryType.Error Then Exit Sub
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' In mail mode entries go only into the mail body, never into sLog or the file.
        If mySettings.INI_MailLogsOverMail = True Then
            Try
                If EventType = EventLogEntryType.Error Then
                    myErrorValue_Error = True
                End If
                myEMailMessageBody = myEMailMessageBody & Environment.NewLine & EventType.ToString & " --- " & Now & " --- " & Who & " --- " & Entry
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Fehler beim Erstellen des Logfile für E-Mail", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            'Den Eventlog Eintrag nur, wenn das Log in die Datei geschrieben werden soll.
            If ShowMessageBoxOnMessage Then
                MessageBox.Show(EventType.ToString & " --- " & Now & " --- " & Who & " --- " & Entry)
            Else
                If watch.IsRunning Then watch.Stop()
                ' sLog gets every entry; the file is appended at once only with ForceDebug.
                sLog.Add(EventType.ToString & " | " & Now & " | " & Who & " | " & Entry)
                If Not InternLogFile = String.Empty Then
                    If ForceDebug Then
                        Try
                            Dim objStreamWriter As StreamWriter
                            Dim objFileInfo As New FileInfo(InternLogFile)
                            objStreamWriter = objFileInfo.AppendText
                            objStreamWriter.Write(EventType.ToString & " | " & Now & " (" & watch.ElapsedTicks & " - " & watch.ElapsedMilliseconds & ") | " & Who & " | " & Entry)
                            objStreamWriter.Write(Environment.NewLine)
                            objStreamWriter.Close()
                        Catch ex As Exception
                        End Try
                    End If
                End If
                watch = Stopwatch.StartNew()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Schreibt immer einen Wert ins Logfile
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WriteOutLog()
        ' With ForceDebug each entry was already appended, so writing sLog again would double the
        ' file.
        If ForceDebug Then Exit Sub
        If mySettings Is Nothing Then Exit Sub
        If mySettings.INI_NoLog = True AndAlso ForceDebug = False Then Exit Sub
        If Not InternLogFile = String.Empty Then
            Try
                Dim objStreamWriter As StreamWriter
                Dim objFileInfo As New FileInfo(InternLogFile)
                objStreamWriter = objFileInfo.AppendText
                For i As Integer = 0 To sLog.Count - 1
                    objStreamWriter.Write(sLog.Item(i))
                    objStreamWriter.Write(Environment.NewLine)
                Next
                objStreamWriter.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

End Module
