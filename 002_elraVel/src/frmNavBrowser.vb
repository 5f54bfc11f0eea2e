''' <summary>
''' On load, fills TextBox1 with a German support-area caption when the user language starts with
''' "de" in any case, otherwise English.
''' </summary>
Public Class frmNavBrowser

    Private Sub frmGroup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
            TextBox1.Text = "Supportbereich der galveno solution GmbH"
        Else
            TextBox1.Text = "Supportarea of galveno solution GmbH"

        End If
    End Sub

End Class
