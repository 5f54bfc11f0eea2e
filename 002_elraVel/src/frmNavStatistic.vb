''' <summary>
''' Form that, on loading, fills TextBox1 with one German or English sentence, German when
''' UserLanguage starts with "de", naming the statistic mailbox from the settings.
''' </summary>
Public Class frmNavStatistic

    Private Sub frmNavStatistic_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
            TextBox1.Text = "Statistik: welche Benutzer auf welchen Rechnern mit welcher Version ihre Signaturen erhalten haben, aus den Statistik-Mails des Postfachs " & INI_ManagerStatisticExchangeMailbox & "."
        Else
            TextBox1.Text = "Statistic: which users on which computers got their signatures with which version, from the statistic mails of the mailbox " & INI_ManagerStatisticExchangeMailbox & "."
        End If
    End Sub

End Class
