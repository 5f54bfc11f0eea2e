Option Compare Text

''' <summary>
''' Tells that the user (lblUser) was found neither in the cloud portal nor in the directory, so
''' no signature is made for him.
''' </summary>
Public Class frmUserNotFound

    Private Sub frmUserNotFound_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mySettings IsNot Nothing AndAlso mySettings.INI_Language.ToLower.StartsWith("de") Then
            lblText.Text = "Der Benutzer wurde weder im GALVENO-Cloud-Portal noch im Active Directory gefunden. Es werden keine Signaturen erstellt."
        Else
            lblText.Text = "The user was found neither in the GALVENO-Cloud-Portal nor in Active Directory. No signatures are created."
        End If
    End Sub

    Private Sub bnOK_Click(sender As Object, e As EventArgs) Handles bnOK.Click
        Me.Close()
    End Sub

End Class
