''' <summary>
''' The start screen: shown by Sub Main while the settings and the language load, closed before
''' the login or when the main window is up.
''' </summary>
Public Class frmSplash

    Private Sub frmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblVersion.Text = "Version " & Application.ProductVersion
        If Globalization.CultureInfo.CurrentUICulture.Name.ToLower.StartsWith("de") Then
            lblStatus.Text = "Wird gestartet..."
        Else
            lblStatus.Text = "Starting..."
        End If
        LoadingCircle1.StylePreset = LoadingCircle.StylePresets.MacOSX
        LoadingCircle1.Active = True
    End Sub

    Private Sub frmSplash_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        LoadingCircle1.Active = False
    End Sub

End Class
