''' <summary>
''' Edits the group names of ElraVel.xml (MainGroup and GroupName0..9) and saves them there.
''' </summary>
Public Class frmGroupManager

    Private Sub frmGroupManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If StartMod.gSettings.UserLanguage.ToLower.StartsWith("de") Then
            lblMainGroup.Text = "Hauptgruppe:"
            btnSave.Text = "Speichern"
        Else
            lblMainGroup.Text = "Main group:"
            btnSave.Text = "Save"
        End If
        ' Each label is found by its name in the form's own Controls, so lblGroupName0..9 must sit
        ' directly on the form; the number shown is one higher than the index, so lblGroupName0
        ' reads "Group 1:".
        For i As Integer = 0 To 9
            Me.Controls("lblGroupName" & i.ToString).Text = If(StartMod.gSettings.UserLanguage.ToLower.StartsWith("de"), "Gruppe ", "Group ") & (i + 1).ToString & ":"
        Next
        ShowGroups()
    End Sub

    ''' <summary>
    ''' Puts the group names as they are now in the settings into the boxes.
    ''' </summary>
    Public Sub ShowGroups()
        ' Takes the values as they stand in the settings now, so calling it again discards any
        ' unsaved edits in the boxes.
        txtMainGroup.Text = INI_ManagerMainGroup
        txtGroupName0.Text = INI_ManagerGroupName0
        txtGroupName1.Text = INI_ManagerGroupName1
        txtGroupName2.Text = INI_ManagerGroupName2
        txtGroupName3.Text = INI_ManagerGroupName3
        txtGroupName4.Text = INI_ManagerGroupName4
        txtGroupName5.Text = INI_ManagerGroupName5
        txtGroupName6.Text = INI_ManagerGroupName6
        txtGroupName7.Text = INI_ManagerGroupName7
        txtGroupName8.Text = INI_ManagerGroupName8
        txtGroupName9.Text = INI_ManagerGroupName9
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Each box is trimmed before it is stored, so a box holding only spaces saves an empty
        ' group name.
        INI_ManagerMainGroup = txtMainGroup.Text.Trim
        INI_ManagerGroupName0 = txtGroupName0.Text.Trim
        INI_ManagerGroupName1 = txtGroupName1.Text.Trim
        INI_ManagerGroupName2 = txtGroupName2.Text.Trim
        INI_ManagerGroupName3 = txtGroupName3.Text.Trim
        INI_ManagerGroupName4 = txtGroupName4.Text.Trim
        INI_ManagerGroupName5 = txtGroupName5.Text.Trim
        INI_ManagerGroupName6 = txtGroupName6.Text.Trim
        INI_ManagerGroupName7 = txtGroupName7.Text.Trim
        INI_ManagerGroupName8 = txtGroupName8.Text.Trim
        INI_ManagerGroupName9 = txtGroupName9.Text.Trim
        ' The file is written only after all eleven values are set, so it receives the whole new
        ' set in one write.
        XMLManagerWriter(IniManagerFile)
        ' Both texts come from the language container of the user's language, which gives an empty
        ' text for a key its file lacks.
        MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.OperationSuccessfull), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
