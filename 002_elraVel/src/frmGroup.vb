''' <summary>
''' On load, fills TextBox1 with a German explanation of user groups when
''' StartMod.gSettings.UserLanguage starts with "de" in any letter case, such as "DE-AT", and with
''' English text otherwise.
''' </summary>
Public Class frmGroup

    Private Sub frmGroup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
            TextBox1.Text = "Hier können Sie Benutzer in verschiedenen Gruppen anlegen. Entsprechend der Gruppe wird ein entsprechender Zusatztext aufgebaut."
        Else
            TextBox1.Text = "You can create users in different groups. According to the group a corresponding additional text will be created."


        End If
    End Sub
End Class
