''' <summary>
''' The support page of the main window: whom to contact (HelpName/HelpEMail of ElraVel.xml), the
''' program's version and the log file of this session.
''' </summary>
Public Class frmBrowser

    ''' <summary>
    ''' Fills the support text as soon as the form loads; ShowSupportPage is public, so the same
    ''' text can be rebuilt later without reloading the form.
    ''' </summary>
    Private Sub frmBrowser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShowSupportPage()
    End Sub

    Public Sub ShowSupportPage()
        ' Any UserLanguage beginning with "de" in any case, for example "de-AT" or "DE", gives the
        ' German lines; every other value, including an unknown one, gives English.
        Dim bGerman As Boolean = StartMod.gSettings.UserLanguage.ToLower.StartsWith("de")
        Dim sb As New System.Text.StringBuilder
        lblHeader.Text = "Support"
        If bGerman Then
            sb.AppendLine("Ansprechpartner: " & INI_ManagerHelpName)
            sb.AppendLine("E-Mail: " & INI_ManagerHelpEMail)
            sb.AppendLine()
            sb.AppendLine("ElraVel Version: " & Application.ProductVersion)
            sb.AppendLine("Rechner: " & Environment.MachineName)
            sb.AppendLine("Projektverzeichnis: " & MyProjectPath)
            sb.AppendLine("Protokolldatei: " & InternLogFile)
        Else
            sb.AppendLine("Contact: " & INI_ManagerHelpName)
            sb.AppendLine("E-Mail: " & INI_ManagerHelpEMail)
            sb.AppendLine()
            sb.AppendLine("ElraVel version: " & Application.ProductVersion)
            sb.AppendLine("Computer: " & Environment.MachineName)
            sb.AppendLine("Project directory: " & MyProjectPath)
            sb.AppendLine("Log file: " & InternLogFile)
        End If
        ' The lines are gathered in the StringBuilder and assigned once, replacing whatever the
        ' box held before.
        txtSupport.Text = sb.ToString
    End Sub

End Class
