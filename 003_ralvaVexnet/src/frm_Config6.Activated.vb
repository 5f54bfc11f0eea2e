' Sets StartupComplete on activation, switches three group-box captions between German and
' English, and opens a web page from the link label.
Imports System.Runtime.InteropServices.Marshal
Imports Independentsoft
Imports Independentsoft.Exchange
Imports Newtonsoft

Partial Public Class frm_Config6
    Inherits System.Windows.Forms.Form

    Private Sub frm_Config_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Only the first activation changes the flag; later activations find it True and do
        ' nothing.
        If Not StartupComplete Then
            StartupComplete = True
        End If
    End Sub

    Private Sub SetLanguageGB5(language As String)
        ' Any code starting with "de" in any case, such as "DE-at", selects German; every other
        ' value gets English.
        If language.ToLower.StartsWith("de") Then
            Me.gbOWAAuthenticate.Text = "Exchange - Authentifizierung"
            Me.gbOWASettings.Text = "OWA Optionen"
            Me.gbCloudAuthentication.Text = "Office 365 (Cloud) - Authentifizierung"
        Else
            Me.gbOWAAuthenticate.Text = "Exchange - authentication"
            Me.gbOWASettings.Text = "OWA Options"
            Me.gbCloudAuthentication.Text = "Office 365 (Cloud) - authentication"
        End If
    End Sub


    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub

End Class
