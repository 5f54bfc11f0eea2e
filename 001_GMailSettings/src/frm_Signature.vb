''' <summary>
''' Shows and edits the signature HTML of each send-as address of one user, read and saved
''' through GoogleController acting as that user.
''' </summary>
Public Class frm_Signature
    ''' <summary>
    ''' Set these four fields before calling LoadSignatureSettings. They go unchanged to the
    ''' GoogleController constructor, with User as the account the controller acts for.
    ''' </summary>
    Public Domain As String
    Public User As String
    Public ApplicationName As String
    Public ServiceAccountEmail As String

    Private _controller As GoogleController
    Private _settings As SignatureSettings
    ' The signature whose text the text box shows.
    Private _shown As Signature

    Public Sub LoadSignatureSettings()
        lblUser.Text = User
        Me.Text = "Signature - " & User
        lbSendAs.Items.Clear()
        tbSignature.Text = String.Empty
        ' Cleared before SelectedIndex is set below, so the selection handler does not write the
        ' emptied text box into a signature of an earlier load.
        _shown = Nothing
        Try
            _controller = New GoogleController(ServiceAccountEmail, ApplicationName, Domain, User)
            _settings = _controller.GetSignatureSettings()
            For Each sign As Signature In _settings.Signatures
                ' List rows are added in the order of _settings.Signatures, so a row index is also
                ' the index of its Signature; the selection handler relies on this.
                lbSendAs.Items.Add(sign.Email)
            Next
            ' Selecting the first row raises SelectedIndexChanged, which shows that signature's
            ' text and enables the text box.
            If lbSendAs.Items.Count > 0 Then lbSendAs.SelectedIndex = 0
            sslStatus.Text = String.Format("Loaded {0} send-as addresses", _settings.Signatures.Count)
        Catch ex As EGoogleException
            ' With _settings cleared, UpdateEnabled disables Save. Only EGoogleException is
            ' handled here; any other exception leaves this method.
            _settings = Nothing
            sslStatus.Text = "Loading Error"
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        UpdateEnabled()
    End Sub

    Private Sub lbSendAs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbSendAs.SelectedIndexChanged
        ' Keeps the edited text of the address shown before.
        If Not _shown Is Nothing Then _shown.SignatureText = tbSignature.Text
        If lbSendAs.SelectedIndex < 0 Then
            _shown = Nothing
            tbSignature.Text = String.Empty
        Else
            ' A row index maps straight to a Signature, because the rows were added in list order.
            _shown = _settings.Signatures(lbSendAs.SelectedIndex)
            tbSignature.Text = _shown.SignatureText
        End If
        UpdateEnabled()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Edits reach a Signature object only when the row changes. Without this copy, the text of
        ' the address currently shown would not be saved.
        If Not _shown Is Nothing Then _shown.SignatureText = tbSignature.Text
        Try
            ' All signatures of the user are sent in one call, including those edited earlier and
            ' kept by the selection handler.
            _controller.SaveSignatureSettings(_settings)
            sslStatus.Text = String.Format("Saved {0} signatures", _settings.Signatures.Count)
        Catch ex As EGoogleException
            sslStatus.Text = "Saving Error"
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub UpdateEnabled()
        tbSignature.Enabled = Not _shown Is Nothing
        ' Save depends on having loaded at least one address, not on one being shown.
        btnSave.Enabled = Not _settings Is Nothing AndAlso _settings.Signatures.Count > 0
    End Sub
End Class
