' Shows a busy form with a localized wait title and a spinning progress indicator. On load it sets
' the title, processes pending window messages, then shows the panel using the label's current
' text.
Imports Janus.Windows.UI.Dock
Public Class frmwait

    Private Sub frmwait_Load(sender As System.Object, _
                             e As System.EventArgs) Handles MyBase.Load


        Call SetLanguage()
        Call Application.DoEvents()
        StartProcess(lbProcess.Text)
    End Sub

    Private Sub SetLanguage()
        Me.Text = "Please wait..."
        ' Any language that starts with neither "en" nor "de" keeps the English title.
        If Not StartMod.gSettings.UserLanguage.ToLower.StartsWith("en") Then
            If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
                Me.Text = "Bitte warten..."
            End If
        End If
    End Sub

    Public Sub StartProcess(ByVal description As String)
        Me.lbProcess.Text = description
        SpinningProgress1.AutoIncrement = True
        processPanel.Visible = True
        SpinningProgress1.Visible = True
    End Sub

End Class
