''' <summary>
''' Shows and edits the out-of-office reply of one user. The Email Settings API is an admin API,
''' so GoogleController acts as the admin user and names the user in each call.
''' </summary>
Public Class frm_Vacation
    ''' <summary>
    ''' Set these fields before LoadSettings. The controller is built for AdminUserEmail, while User
    ''' is passed only to GetVacationSettings and SaveVacationSettings.
    ''' </summary>
    Public Domain As String
    Public User As String
    Public ApplicationName As String
    Public AdminUserEmail As String
    Public ServiceAccountEmail As String

    Private _controller As GoogleController
    Private _settings As VacationSettings

    Public Sub LoadSettings()
        lblUser.Text = User
        Me.Text = "Out-of-Office - " & User
        Try
            _controller = New GoogleController(ServiceAccountEmail, ApplicationName, Domain, AdminUserEmail)
            _settings = _controller.GetVacationSettings(User)

            cbEnable.Checked = _settings.Vacation.Enable
            cbContactsOnly.Checked = _settings.Vacation.ContactsOnly
            ' No date shows today's date with "none" ticked.
            cbNoStartDate.Checked = Not _settings.Vacation.StartDate.HasValue
            ' A DateTimePicker cannot show no date, so Today fills in. The ticked box marks that
            ' no date is set, and btnSave_Click reads the box, not the picker.
            dtpStartDate.Value = If(_settings.Vacation.StartDate.HasValue, _settings.Vacation.StartDate.Value, Today)
            cbNoEndDate.Checked = Not _settings.Vacation.EndDate.HasValue
            dtpEndDate.Value = If(_settings.Vacation.EndDate.HasValue, _settings.Vacation.EndDate.Value, Today)
            tbSubject.Text = _settings.Vacation.Subject
            tbMessage.Text = _settings.Vacation.Message
            sslStatus.Text = "Loaded"
        Catch ex As EGoogleException
            ' A cleared _settings makes UpdateEnabled disable Save, so btnSave_Click, which uses
            ' _settings directly, cannot be clicked after a failed load.
            _settings = Nothing
            sslStatus.Text = "Loading Error"
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        UpdateEnabled()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Every value shown on the form is copied back into the loaded object before saving, so
        ' the saved values are the form's current ones.
        _settings.Vacation.Enable = cbEnable.Checked
        _settings.Vacation.ContactsOnly = cbContactsOnly.Checked
        ' A ticked box saves an empty Date?. Otherwise only the date part of the picker is kept,
        ' so its time of day is dropped.
        _settings.Vacation.StartDate = If(cbNoStartDate.Checked, New Date?, dtpStartDate.Value.Date)
        _settings.Vacation.EndDate = If(cbNoEndDate.Checked, New Date?, dtpEndDate.Value.Date)
        _settings.Vacation.Subject = tbSubject.Text
        _settings.Vacation.Message = tbMessage.Text
        Try
            ' User names the mailbox to change; the controller itself acts as the admin.
            _controller.SaveVacationSettings(_settings, User)
            sslStatus.Text = "Saved"
        Catch ex As EGoogleException
            sslStatus.Text = "Saving Error"
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both boxes share one handler because each only decides whether its own picker is enabled.
    ''' </summary>
    Private Sub cbNoDate_CheckedChanged(sender As Object, e As EventArgs) Handles cbNoStartDate.CheckedChanged, cbNoEndDate.CheckedChanged
        UpdateEnabled()
    End Sub

    Private Sub UpdateEnabled()
        btnSave.Enabled = Not _settings Is Nothing
        dtpStartDate.Enabled = Not cbNoStartDate.Checked
        dtpEndDate.Enabled = Not cbNoEndDate.Checked
    End Sub
End Class
