''' <summary>
''' Form that, on load, moves itself to the top-left corner and fills its label with a notice that
''' the configuration assigns an exception to the user or system, in German or English depending on
''' the configured language.
''' </summary>
Public Class frmExceptionInfo

    Private Sub frmExceptionInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SetLanguage(mySettings.INI_Language)

    End Sub

    Private Sub SetLanguage(ByVal language As String)
        Me.Left = 0
        Me.Top = 0
        ' Case-insensitive prefix match, so "de", "DE" or "de-AT" select German; any other value
        ' falls back to English.
        If language.ToLower.StartsWith("de") Then
            'German
            Label1.Text = "Dem Benutzer/System ist in der Konfiguration eine Ausnahme zugewiesen." & Environment.NewLine & _
                           Environment.NewLine & "Im Produktiv-System sorgt diese Ausnahme dafür das CylaVik nicht ausgeführt wird."

        Else
            ' Default language
            Label1.Text = "The user/system is assigned to a exception in the configuration." & Environment.NewLine & _
                           Environment.NewLine & "In the productive system, this exception ensures that the CylaVik is not executed."
        End If

    End Sub

End Class
