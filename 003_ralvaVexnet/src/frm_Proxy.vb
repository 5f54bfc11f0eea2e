' Lets the user edit the proxy server, port and protocol held in mySettings and save them through
' XMLWriterCylaVik. On Load, Init copies the settings into the controls while StartupComplete is
' still False, so the resulting TextChanged events are ignored. After that, every edit sets
' SomeChanged and enables Apply through CheckButtonState. Apply copies the control values into
' mySettings, writes IniFile and clears SomeChanged. Back offers to save pending edits before
' closing, and Cancel closes at once, so mySettings only changes on an explicit save.
Imports System.Windows.Forms
Imports System.Management

Public Class frm_Proxy
    ''' <summary>
    ''' Set by the change handlers once startup is done and cleared after saving. It drives both the
    ''' Apply button state and the save prompt in BackButton.
    ''' </summary>
    Private SomeChanged As Boolean = False
    ''' <summary>
    ''' Stays False while Init fills the controls, so programmatic text changes are not counted as
    ''' user edits.
    ''' </summary>
    Private StartupComplete As Boolean = False

    Private Sub bnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnCancel.Click
        ' Closes without asking, and the edits are dropped because they never reached mySettings.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copies the three fields into mySettings exactly as typed, with no validation, and returns
    ''' True unconditionally, so ApplySettings always writes the file.
    ''' </summary>
    Private Function CheckSaving() As Boolean
        mySettings.INI_ProxyServer = txtProxy.Text
        mySettings.INI_ProxyPort = txtProxyPort.Text
        mySettings.INI_ProxyProtocol = cboProxyProtocol.Text
        CheckSaving = True
    End Function
    Private Sub bnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnApply.Click
        ApplySettings()
    End Sub
    Private Sub ApplySettings()
        If CheckSaving() = True Then
            XMLWriterCylaVik(IniFile, mySettings, True)
        End If
        ' Cleared after the write, so Apply greys out until the next edit and BackButton does not
        ' prompt again.
        SomeChanged = False
        CheckButtonState()
    End Sub

    Public Sub Init()
        Try
            cboProxyProtocol.Text = mySettings.INI_ProxyProtocol
            txtProxy.Text = mySettings.INI_ProxyServer
            txtProxyPort.Text = mySettings.INI_ProxyPort
            SomeChanged = False
            SetLanguage(mySettings.INI_Language)
            CheckButtonState()

        Catch ex As Exception
            ' Any failure while loading is shown to the user instead of stopping the form. This
            ' includes a Nothing language reaching ToLower in SetLanguage.
            MessageBox.Show(ex.ToString)
        End Try
        ' Set outside the Try, so change tracking starts even if loading failed.
        StartupComplete = True
    End Sub
    Private Sub CheckButtonState()
        If SomeChanged = False Then
            bnApply.Enabled = False
        Else
            bnApply.Enabled = True
        End If
    End Sub
    Private Sub frm_Proxy_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If StartupComplete = False Then
            StartupComplete = True
        End If
    End Sub

    Private Sub SetLanguage(ByVal language As String)
        ' Case-insensitive prefix test. For example, "DE-de" selects German, while "en" or an
        ' empty string falls through to English.
        If language.ToLower.StartsWith("de") Then
            Me.Text = "Proxy-Einstellungen"
            ' Reads back the caption just assigned to Me.Text.
            lblConfigInfo.Text = MyBase.Text
            gbOWAProxy.Text = "Proxy"
            lblInf.Text = "Proxy Einstellungen werden von  OWA, EWS und CLOUD verwendet"
            lblOptional.Text = "Optional"
            lblProtocol.Text = "Protokoll:"
            lblSampleProtocol.Text = "http://proxyserver:8080/ (Adresse wird verwendet wenn Port leer ist)"
            lblBypasshelp.Text = "Eingabe bei Protokoll erforderlich, wird sonst ignoriert."
            cbBypassonLocal.Text = "Lokale Adressen umgehen"
            bnCancel.Text = "Abbrechen"
            bnApply.Text = "Übernehmen"
        Else
            Me.Text = "Proxy settings"
            lblConfigInfo.Text = MyBase.Text
            gbOWAProxy.Text = "Proxy"
            lblInf.Text = "Proxy settings are used by OWA, EWS and CLOUD"
            lblOptional.Text = "Optional"
            lblProtocol.Text = "Protocol:"
            lblSampleProtocol.Text = "http://proxyserver:8080/ (leave port blank to use Adress)"
            lblBypasshelp.Text = "Requires protocol. Otherwise ignored."
            cbBypassonLocal.Text = "Bypass on local"

            bnCancel.Text = "Cancel"
            bnApply.Text = "Apply"
        End If
    End Sub

    Private Sub cBoxLss_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only edits made after Init mark the form as changed.
        If StartupComplete Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub
    Private Sub cboProxyProtocol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProxyProtocol.TextChanged
        If StartupComplete Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    Private Sub myHandleTextchanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProxy.TextChanged, txtProxyPort.TextChanged
        If StartupComplete Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    Private Sub myCheckBoxHandleCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If StartupComplete Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Process.Start("http://technet.microsoft.com/en-us/library/aa997435.aspx")
    End Sub

    Private Sub frm_Proxy_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If cf.pnlConfig.Visible = True Then
            cf.pnlConfig.Visible = False
        End If
    End Sub

    Private Sub frm_Proxy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Init()
    End Sub

    Private Sub bnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnBack.Click
        BackButton()
    End Sub
    Public Sub BackButton()
        If SomeChanged = True Then
            Dim rtn As DialogResult
            If mySettings.INI_Language.ToLower.StartsWith("de") Then
                rtn = MessageBox.Show("Sollen die Änderungen gespeichert werden?", "Frage", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                rtn = MessageBox.Show("Save the changes you made?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If
            If rtn = Windows.Forms.DialogResult.Yes Then
                ApplySettings()
            End If
        End If
        ' Closes whether the answer was Yes or No. On No the edits are lost, since mySettings was
        ' never updated.
        Me.Close()
    End Sub
End Class
