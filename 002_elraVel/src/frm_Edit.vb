' An edit dialog for one user field: the first status-bar panel holds a key naming the field, and
' txtValue holds the new text. On OK, the text is written to the matching property of
' SelectedUserNewValue and then cue.RefreshXMLData is called. Loading the form sets the captions
' by language and selects the whole value.
Option Compare Text

Public Class frm_Edit
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Welcher Wert soll ersetzt/aktualisiert werden?
        Dim strValueToReplace As String = UiStatusBar1.Panels(0).Text

        ' Option Compare Text makes these key matches case-insensitive. A key that matches no case
        ' leaves SelectedUserNewValue unchanged.
        Select Case strValueToReplace
            Case "INI_USER_PhysicalDeliveryOfficeName"
                SelectedUserNewValue.PhysicalDeliveryOfficeName = txtValue.Text

            Case "INI_USER_telephoneNumber"
                SelectedUserNewValue.TelephoneNumber = txtValue.Text

            Case "INI_USER_wWWHomepage"
                SelectedUserNewValue.wWWHomepage = txtValue.Text

            Case "INI_USER_homePhone"
                SelectedUserNewValue.homePhone = txtValue.Text

            Case "INI_USER_pager"
                SelectedUserNewValue.pager = txtValue.Text

            Case "INI_USER_mobile"
                SelectedUserNewValue.mobile = txtValue.Text

            Case "INI_USER_facsimileTelephoneNumber"
                SelectedUserNewValue.FacsimileTelephoneNumber = txtValue.Text

            Case "INI_USER_ipPhone"
                SelectedUserNewValue.ipPhone = txtValue.Text

            Case "INI_USER_title"
                SelectedUserNewValue.title = txtValue.Text

            Case "INI_USER_department"
                SelectedUserNewValue.department = txtValue.Text

        End Select

        ' This runs after every OK click, including when no case matched.
        cue.RefreshXMLData()

    End Sub


    Private Sub frm_Edit_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Cursor setzen und Inhalt markieren
        txtValue.Focus()
        ' Selecting the whole text on each activation means typing replaces the old value at once.
        txtValue.SelectionStart = 0
        txtValue.SelectionLength = txtValue.Text.Length
    End Sub

    Private Sub frmEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetLanguage()
        ' Cursor setzen und Inhalt markieren
        txtValue.Focus()
        txtValue.SelectionStart = 0
        txtValue.SelectionLength = txtValue.Text.Length
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub SetLanguage()
        ' Set language
        Me.Text = "Edit"
        cmdCancel.Text = "Cancel"
        cmdOK.Text = "OK"
        ' German captions apply only when the language starts with "de". Any other value, such as
        ' "fr", keeps English, and "OK" is never translated.
        If Not gSettings.UserLanguage.ToLower().StartsWith("en") AndAlso gSettings.UserLanguage.ToLower().StartsWith("de") Then
            ' "DE"
            Me.Text = "Bearbeiten"
            cmdCancel.Text = "Abbrechen"
        End If

    End Sub
End Class
