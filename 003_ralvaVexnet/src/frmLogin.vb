' Shows a logon form prefilled with OtherDomain (or the current user's domain) and OtherUser, then
' checks the typed account against the directory. On success it sets blnAuthenticated and
' OtherUser and closes with OK. On failure it stays open with the password selected for another
' try, and Cancel closes with blnAuthenticated set to False.
Option Compare Text

''' <summary>
''' The logon of /auth: the account is checked against the directory
''' (modActiveDirectory.AuthenticateUser). On success the run goes on for that account.
''' </summary>
Public Class frmLogin

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            Me.Text = "CylaVik - Anmeldung"
            lblUser.Text = "Benutzer:"
            lblPassword.Text = "Passwort:"
            lblDomain.Text = "Domäne:"
            bnCancel.Text = "Abbrechen"
        End If
        If OtherDomain <> "" Then
            tbDomain.Text = OtherDomain
        Else
            tbDomain.Text = Environment.UserDomainName
        End If
        tbUser.Text = OtherUser
    End Sub

    Private Sub bnOK_Click(sender As Object, e As EventArgs) Handles bnOK.Click
        lblMessage.Text = String.Empty
        Me.Cursor = Cursors.WaitCursor
        Dim bOK As Boolean = modActiveDirectory.AuthenticateUser(tbDomain.Text, tbUser.Text, tbPassword.Text)
        Me.Cursor = Cursors.Default
        If bOK Then
            blnAuthenticated = True
            ' The run goes on for the account without its domain part.
            Dim sUser As String = tbUser.Text
            If sUser.IndexOf("\") > -1 Then sUser = sUser.Substring(sUser.IndexOf("\") + 1)
            OtherUser = sUser
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            blnAuthenticated = False
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                lblMessage.Text = "Anmeldung fehlgeschlagen."
            Else
                lblMessage.Text = "Logon failed."
            End If
            ' Selecting the password lets the user retype it at once.
            tbPassword.SelectAll()
            tbPassword.Focus()
        End If
    End Sub

    Private Sub bnCancel_Click(sender As Object, e As EventArgs) Handles bnCancel.Click
        blnAuthenticated = False
        Me.Close()
    End Sub

End Class
