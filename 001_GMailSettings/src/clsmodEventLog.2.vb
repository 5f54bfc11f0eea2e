Imports System
Imports System.Data
Imports System.Math
Imports System.IO
Imports System.Diagnostics

''' <summary>
''' Collects errors and messages in memory, a mail body, a message box, log files or the system
''' event log, depending on the settings.
''' </summary>
Module clsmodEventLog
    ''' <summary>
    ''' Set before the registry is read, so the registry check runs only once per process, even if
    ''' reading fails.
    ''' </summary>
    Public RKalreadyChecked As Boolean = False

    ''' <summary>
    ''' Returns True only when the entry reached the system event log; every other path returns the
    ''' Boolean default False.
    ''' </summary>
    Public Function WriteToEventLog(ByVal Entry As String, ByVal AppName As String, ByVal EventType As System.Diagnostics.EventLogEntryType, ByVal LogName As String) As Boolean
        ' checks if there is the need to make an entry in the eventlog
        If EventType = EventLogEntryType.Error Then
            '
            ' Errorfile is always written
            '
            If ErrArray Is Nothing Then
                ' Errors are kept in ErrArray even when all logging is switched off below.
                ReDim Preserve ErrArray(0)
                ErrArray(ErrArray.Length - 1) = Entry
            Else
                ' Grows the array by one and puts the entry last: length 2 becomes length 3, and
                ' the entry goes into index 2.
                ReDim Preserve ErrArray(ErrArray.Length)
                ErrArray(ErrArray.Length - 1) = Entry 'fehler
            End If
        End If

        ' With INI_NoLog set, nothing is logged beyond ErrArray.
        If ModXML.INI_NoLog = True Then
        Else

            ' Errors always pass; other types pass only while noInfoLog is False.
            If noInfoLog = False OrElse EventType = EventLogEntryType.Error Then

                ' if Entry starts with 
                If DebugOnlyErrors = False OrElse Entry.ToLower.StartsWith("GALVENO-Sign started on".ToLower) OrElse EventType <> EventLogEntryType.Information Then

                    ' Checks, if Eventlog-Entry is requested
                    ' will be done only once per Process
                    If RKalreadyChecked = False Then
                        ' A LogEvents value of "0" turns off non-error logging for the rest of the
                        ' process. The current entry is dropped as well unless it is an error.
                        RKalreadyChecked = True
                        Try
                            Dim rkCheckLogEvents As Microsoft.Win32.RegistryKey
                            rkCheckLogEvents = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\bralaria\cylavik\", False)
                            If Not rkCheckLogEvents Is Nothing Then
                                ' Any failure to read the key, such as a missing value, is caught
                                ' below and logging goes on.
                                Dim rkCheckLogEvents_Value As String = rkCheckLogEvents.GetValue("LogEvents").ToString
                                If rkCheckLogEvents_Value = "0" Then
                                    noInfoLog = True
                                    If EventType <> EventLogEntryType.Error Then Exit Function
                                End If
                            End If
                        Catch ex5433 As Exception

                        End Try
                    End If
                    ' Targets are tried in order: mail body, then message box, then files and
                    ' event log. Only the first one that applies is used.
                    If ModXML.INI_MailLogsOverMail Then
                        Try
                            If EventType = EventLogEntryType.Error Then
                                ' Marks that the collected mail body holds at least one error.
                                myErrorValue_Error = True
                            End If
                            myEMailMessageBody = myEMailMessageBody & Environment.NewLine & EventType.ToString & " --- " & Now & " --- " & Environment.UserName & " --- " & Entry
                        Catch exCreateLog As Exception
                            MessageBox.Show(exCreateLog.ToString, "Fehler beim Erstellen des Logfile für E-Mail", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try

                    ElseIf ShowMessageBoxOnMessage Then
                        '... then a Messagebox is shown
                        MessageBox.Show(EventType.ToString & " --- " & Now & " --- " & Environment.UserName & " --- " & Entry)
                        '... if a (other) logfile is defined
                    Else

                        ' Writes with " | " separators and then falls through to the other
                        ' targets.
                        If InternLogFile <> String.Empty Then
                            ' a text entry is written
                            '... logfile for eventlog - is the path constructed
                            ' there is done nothing if Logfilepath is not constructed
                            Try
                                Dim logFile1 As New FileInfo(InternLogFile)
                                Using textWritter1 As StreamWriter = logFile1.AppendText()
                                ' Write to the file:
                                textWritter1.Write(EventType.ToString & " | " & Now & " | " & Environment.UserName & " | " & Entry)
                                textWritter1.Write(Environment.NewLine)
                                textWritter1.Close()
                                End Using
                            Catch ex4 As Exception
                                ' wenn nicht, ist auch kein Problem
                            End Try
                        End If
                        ' Once this write succeeds, the function exits and the event log is
                        ' skipped. If it fails, the entry goes on to the event log.
                        If LogFile <> String.Empty Then
                            ' a text entry is written
                            '... logfile for eventlog - is the path constructed
                            ' there is done nothing if Logfilepath is not constructed
                            Try
                                Dim logFileInfo As New FileInfo(LogFile)
                                Using textWritter As StreamWriter = logFileInfo.AppendText()
                                ' Write to the file:
                                textWritter.Write(EventType.ToString & " --- " & Now & " --- " & Environment.UserName & " --- " & Entry)
                                textWritter.Write(Environment.NewLine)
                                textWritter.Close()
                                End Using
                                Exit Function
                            Catch ex4 As Exception
                                ' wenn nicht, ist auch kein Problem
                            End Try
                        End If
                        ' nothing shown, but added to eventlog
                        Using eventLogObject As New EventLog()
                        ' Creating a source can fail without administrator rights; that failure
                        ' returns False.
                        Try
                            ' check if Source already exists
                            If Not EventLog.SourceExists(AppName) Then
                                ' sourceName not exists, will be set up
                                EventLog.CreateEventSource(AppName, LogName)

                            End If
                            ' add Entry
                            eventLogObject.Source = AppName
                            ' The product version is added so that entries can be matched to a
                            ' build.
                            eventLogObject.WriteEntry(Entry & " / Ver. " & Application.ProductVersion, EventType)
                            WriteToEventLog = True
                        Catch ex As Exception
                            ' access error, e.g. not current user allowed to create source
                            WriteToEventLog = False
                        End Try
                        End Using
                    End If
                End If
            End If
        End If

    End Function
End Module
