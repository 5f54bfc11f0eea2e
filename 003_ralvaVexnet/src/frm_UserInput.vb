''' <summary>
''' A dialog that asks for an administrative user, password and fully qualified domain for
''' impersonated mailbox access. On load, its captions are set in German or English from the text of
''' cf.cboLanguage. OK closes it with DialogResult.OK only when all three fields are filled in, and
''' Cancel closes it with DialogResult.Cancel.
''' </summary>
Public Class frm_UserInput

    Private Sub frm_UserInput_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetLanguage(cf.cboLanguage.Text)
    End Sub

    Private Sub SetLanguage(language As String)
        ' Any text starting with "de" in any letter case, such as "Deutsch" or "DE-de", selects
        ' German; every other value, including an empty one, falls through to English.
        If language.ToLower.StartsWith("de") Then
            Me.Text = "Administrativer Benutzer"
            lblTop1.Text = "Tragen Sie hier einen Administrativen Benutzer ein,"
            lblTop2.Text = "der künftig Zugriff (Impersonalisierung) auf die Postfächer hat."
            lblUser.Text = "Benutzer:"
            lblPassword.Text = "Passwort:"
            lblDomain.Text = "Domain (FQDN):"
            bnOK.Text = "OK"
            bnCancel.Text = "Abbrechen"
        Else
            Me.Text = "Administrative user"
            lblTop1.Text = "Enter a administrative user wich have future"
            lblTop2.Text = "access (Impersonate) on the mailboxes."
            lblUser.Text = "User:"
            lblPassword.Text = "Password:"
            lblDomain.Text = "Domain (FQDN):"
            bnOK.Text = "OK"
            bnCancel.Text = "Cancel"
        End If
    End Sub

    Private Sub bnCancel_Click(sender As Object, e As EventArgs) Handles bnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub bnOK_Click(sender As Object, e As EventArgs) Handles bnOK.Click
        Dim check As Boolean = True

        If String.IsNullOrEmpty(TxtUser.Text) Then
            check = False
        End If
        If String.IsNullOrEmpty(TxtPassword.Text) Then
            check = False

        End If

        If String.IsNullOrEmpty(TxtDomain.Text) Then
            check = False

        End If

        ' Whitespace-only entries count as filled, since only null or empty is rejected; on
        ' failure the dialog stays open without a DialogResult.
        If Not check Then
            If cf.cboLanguage.Text.ToLower.StartsWith("de") Then
                MessageBox.Show("Alle Felder sind erforderlich", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("All fields required", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub
End Class
