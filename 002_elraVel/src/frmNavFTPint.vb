''' <summary>
''' Form that fills TextBox1 with a German or English caption on load.
''' </summary>
Public Class frmNavFTPint

  Private Sub frmGroup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' Any language code beginning with "de", in any case, picks German; everything else gets
    ' English.
    If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
      TextBox1.Text = "Web-Schnittstelle von galveno-Sign"
    Else
      TextBox1.Text = "Web-Interface of galveno-Sign"
    End If
  End Sub
End Class
