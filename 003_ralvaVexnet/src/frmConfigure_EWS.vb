Option Compare Text

''' <summary>
''' Sets up the EWS service mailbox: the connection is tried with the typed values, and only a
''' working one is stored in the settings and marks EWS as configured. The templates can then be
''' uploaded into the mailbox. Shown inside the configuration dialog's panel.
''' </summary>
Public Class frmConfigure_EWS

    Private Sub frmConfigure_EWS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetLanguage()
        lblConfigInfo.Text = Me.Text
        If Not String.IsNullOrEmpty(mySettings.INI_EWSServerUrl) Then cbUseSSL.Checked = mySettings.INI_EWSUseSSL
        bnUpload.Enabled = mySettings.INI_EWSIsConfigured
        If mySettings.INI_EWSIsConfigured Then
            pbResult.Image = My.Resources.check1
        Else
            pbResult.Image = My.Resources.delete
        End If
    End Sub

    Private Sub SetLanguage()
        If mySettings.INI_Language.ToLower.StartsWith("de") Then
            Me.Text = "EWS - Service-Postfach"
            lblEWSServer.Text = "EWS-Server:"
            lblEWSUser.Text = "Benutzer:"
            lblEWSPassword.Text = "Passwort:"
            lblEWSMailbox.Text = "Service-Postfach:"
            bnTest.Text = "Testen und speichern"
            bnUpload.Text = "Vorlagen hochladen"
        Else
            Me.Text = "EWS - Service mailbox"
            lblEWSServer.Text = "EWS server:"
            lblEWSUser.Text = "User:"
            lblEWSPassword.Text = "Password:"
            lblEWSMailbox.Text = "Service mailbox:"
            bnTest.Text = "Test and save"
            bnUpload.Text = "Upload templates"
        End If
    End Sub

    Private Sub AddLog(ByVal sText As String)
        tbLog.AppendText(Now.ToString & " " & sText & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Connects to the service mailbox and reads its templates. On success the values go into the
    ''' settings (the password encrypted) and are written to the settings file.
    ''' </summary>
    Private Sub bnTest_Click(sender As Object, e As EventArgs) Handles bnTest.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            AddLog("Connect: " & tbEWSServer.Text & " / " & tbEWSMailbox.Text)
            Dim sm As New clsServiceMailbox(DebugMode, tbEWSServer.Text, cbUseSSL.Checked, tbEWSMailbox.Text, tbEWSUser.Text, tbEWSPassword.Text, String.Empty, mySettings.INI_FixExchangeVersion)
            ' A fixed Exchange version makes InitServiceMailbox ask nothing of the server, so the
            ' mailbox's template list is read as the proof that server and account answer.
            If sm.InitServiceMailbox() Then
                AddLog("Templates: " & sm.Service_Template_List_All(String.Empty).Count.ToString)
                mySettings.INI_EWSServerUrl = tbEWSServer.Text
                mySettings.INI_EWSUseSSL = cbUseSSL.Checked
                mySettings.INI_EWSMail = tbEWSMailbox.Text
                mySettings.INI_EWSMailboxUser = tbEWSUser.Text
                mySettings.INI_EWSMailboxPassword = PassWordCrypt(tbEWSPassword.Text)
                mySettings.INI_EWSIsConfigured = True
                clsCylaVikXML.XMLWriterCylaVik(IniFile, mySettings, True)
                cWServiceMailbox = sm
                pbResult.Image = My.Resources.check1
                lblResult.Text = "OK"
                bnUpload.Enabled = True
                AddLog("OK")
            Else
                pbResult.Image = My.Resources.delete
                lblResult.Text = "Error"
                AddLog("Error: no connection")
            End If
        Catch ex As Exception
            pbResult.Image = My.Resources.delete
            lblResult.Text = "Error"
            AddLog("Error: " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Uploads the templates of the template folder into the service mailbox.
    ''' </summary>
    Private Sub bnUpload_Click(sender As Object, e As EventArgs) Handles bnUpload.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            If cWServiceMailbox Is Nothing Then EWSServiceInitComplete()
            If cWServiceMailbox Is Nothing Then
                AddLog("Error: no service mailbox")
                Return
            End If
            AddLog("Upload: " & PathForOpen)
            If cWServiceMailbox.Service_Template_Upload_All(PathForOpen) Then
                AddLog("OK")
            Else
                AddLog("Error: upload failed")
            End If
        Catch ex As Exception
            AddLog("Error: " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub bnBack_Click(sender As Object, e As EventArgs) Handles bnBack.Click
        BackButton()
    End Sub

    Public Sub BackButton()
        Me.Close()
    End Sub

    Private Sub frmConfigure_EWS_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If cf IsNot Nothing AndAlso cf.pnlConfig.Visible Then
            cf.pnlConfig.Visible = False
        End If
    End Sub

End Class
