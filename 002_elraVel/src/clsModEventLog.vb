Imports System
Imports System.IO
Module clsmodEventLog
    Public LogFile As String = Path.Combine(MyProjectPath, "CylaVikature.Log")
    ''' <summary>
    ''' Shorthand that logs the text as Information.
    ''' </summary>
    Public Sub WriteToEventLog(ByVal strText As String)
        WriteToEventLog(strText, EventLogEntryType.Information)
    End Sub
    ' Für das Debuggen und Fehlersuche kann der EventLog bei jeden Schritt Programm 
    ' mit der Prozedur beschrieben werden
    Public Sub WriteToEventLog(ByVal strText As String, ByVal Type As EventLogEntryType)
        Dim TextWriter As StreamWriter
        Try

            ' Appends a line stamped dd.MM.yyyy HH:mm:ss to InternLogFile, opening and closing the
            ' file on each call. When DebugOnlyErrors is set, only Error entries are written. Any
            ' exception, such as one from an unset InternLogFile, is swallowed.
            If DebugOnlyErrors Then
                If Type = EventLogEntryType.Error Then
                    TextWriter = IO.File.AppendText(InternLogFile)
                Else
                    Exit Sub
                End If

            Else
                TextWriter = IO.File.AppendText(InternLogFile)

            End If

            TextWriter.Write(Format(Now, "dd.MM.yyyy HH:mm:ss") & ":   ")
            TextWriter.WriteLine(strText)

            TextWriter.Close()
            TextWriter = Nothing

        Catch ex As Exception


        End Try

    End Sub

End Module
