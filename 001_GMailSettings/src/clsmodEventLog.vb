' Writes one message to a Windows event log, first registering the source under the named log when
' it does not exist, which needs administrative rights.
Imports System.Diagnostics

Module clsmodEventLog


    Public Sub WriteToEventLog(ByVal sMessage As String, Optional ByVal sSource As String = "ApplicationName", Optional ByVal eType As EventLogEntryType = EventLogEntryType.Information, Optional ByVal LogName As String = "Application")

        If Not EventLog.SourceExists(sSource) Then
            EventLog.CreateEventSource(sSource, LogName)
        End If

        Using myEventLog As New EventLog()
            myEventLog.Source = sSource
            myEventLog.WriteEntry(sMessage, eType)
        End Using

    End Sub


End Module
