''' <summary>
''' Settings of the running session: the language of the interface ("de..." or "en...").
''' </summary>
Public Class GlobalSettings

    Public Property UserLanguage As String = String.Empty

End Class
