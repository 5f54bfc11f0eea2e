''' <summary>
''' Exposes WriteToEventLog, which takes an entry text and an event type; its body runs no
''' statements.
''' </summary>
Module ModSome
    Public Sub WriteToEventLog(ByVal Entry As String, ByVal EventType As System.Diagnostics.EventLogEntryType)

    End Sub

End Module
