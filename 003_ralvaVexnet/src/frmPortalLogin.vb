' Runs a sign-in dialog that checks a master account against a back-end web service and, when that
' check reports an error, proves the typed credentials by querying an Exchange Web Services
' mailbox instead. The OK handler tries the newer password check first. Only on an error state
' does it run the older email-only check, fetch the customer's endpoint and attempt a mailbox
' search. The result goes back to the caller as DialogResult OK or Cancel, and the two check boxes
' show which stages succeeded. Labels are set in German or English at load.
Option Compare Text

Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Net

Public Class frmPortalLogin
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Cursor.Current = Cursors.WaitCursor
        cbPortal1.Checked = False
        cbCloud.Checked = False
        Dim sEmail As String = Me.txtUserName.Text
        Dim sPass As String = Me.txtPassword.Text
        ' The service client is built from the web code and customer ID in settings, each passed
        ' through the module's encrypt routine first.
        Dim prepBackServ As WebRequestPage = New WebRequestPage(modForEWS.PassWordEnCrypt(mySettings.INI_WebCode), modForEWS.PassWordEnCrypt(mySettings.INI_CustomerID))
        Dim respBoolean As RequestTypes.returnBoolean = prepBackServ.CheckMasterUser_2019(sEmail, sPass)
        ' An error state here triggers the fallback path. Any other state lets returnValue alone
        ' decide the result further down.
        If respBoolean.responseState.ToLower = "error" Then
            ' The older check receives only the email, so the password is verified later by the
            ' Exchange login.
            respBoolean = prepBackServ.CheckMasterUser(sEmail)
            If respBoolean.responseState.ToLower = "error" Then
                MessageBox.Show(Me, respBoolean.responseValue, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Try
                Dim RespOrg As RequestTypes.returnCustomer = prepBackServ.GetCustomerId()
                ' Because of Option Compare Text, this equality ignores case, just like the
                ' ToLower comparisons above.
                If RespOrg.responseState = "error" Then
                    MessageBox.Show(Me, RespOrg.responseValue, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                'To provide backward compatibility if Portal not yet updated but our application to release
                If String.IsNullOrEmpty(RespOrg.customer_OfficeEndPoint) Then RespOrg.customer_OfficeEndPoint = "outlook.office365.com"
                ' cbPortal1 is ticked once both portal calls have passed. cbCloud is ticked only
                ' after the Exchange login succeeds.
                cbPortal1.Checked = True
                Dim blnOK As Boolean = LogOnOffice365WithDefCred(sEmail, sPass, RespOrg.customer_OfficeEndPoint)
                If blnOK Then
                    cbCloud.Checked = True
                    Delay(1)
                End If
                'We still cant get Group of user without a registration request
                If blnOK Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                End If

            Catch ex As Exception
                ' Any failure during the customer lookup or the Exchange login reaches the caller
                ' as a new exception that carries the original exception's full text.
                Throw New Exception("Error in prepare OAUTH: " & ex.ToString)
            End Try
        ElseIf respBoolean.returnValue Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
        Cursor.Current = Cursors.Default
        Splasher.ModePicture = My.Resources.server_earth
    End Sub
    Public Function LogOnOffice365WithDefCred(sMailbox As String, sPass As String, ExchangeOrOfficeEndpoint As String) As Boolean
        'E-Mail for Office365-Account
        Try
            ' Without an endpoint host no EWS address can be formed, so this counts as a failed
            ' login.
            If String.IsNullOrEmpty(ExchangeOrOfficeEndpoint) Then
                Return False
            End If

            Dim credentials As System.Net.ICredentials = New System.Net.NetworkCredential(sMailbox, sPass)
            ' The host name is placed between the https scheme and the fixed EWS service path.
            Dim ewsUrl As String = "https://" & ExchangeOrOfficeEndpoint & "/ews/Exchange.asmx"
            Dim service As Independentsoft.Exchange.Service = New Independentsoft.Exchange.Service(ewsUrl, credentials)

            Dim property1 As Independentsoft.Exchange.PropertyPath = Independentsoft.Exchange.ItemPropertyPath.Subject

            Dim subject As String = "citest"

            Dim equalTo As Independentsoft.Exchange.IsEqualTo = New Independentsoft.Exchange.IsEqualTo(property1, subject)
            Dim mailbox1 As Independentsoft.Exchange.Mailbox = New Independentsoft.Exchange.Mailbox(sMailbox)
            Dim sid As Independentsoft.Exchange.StandardFolderId = New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Inbox, mailbox1)
            ' This Inbox search for a fixed subject serves only as a credential probe. Its items
            ' are never used, and a return without exception means the login worked.
            Dim findItemResponse As Independentsoft.Exchange.FindItemResponse = service.FindItem(sid, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, equalTo)

            For i As Integer = 0 To findItemResponse.Items.Count - 1
            Next
            ' Only autodiscover and web exceptions map to False. Any other exception propagates to
            ' cmdOK_Click, which wraps it.
            Return True
        Catch exAutodisc As Independentsoft.Exchange.Autodiscover.AutodiscoverException
            'No connection to EWS Service or incorrect E-Mail-Address
            Return False
        Catch ex As System.Net.WebException
            'Wrong password does not lead to exchange exception but to asmx connection error
            Return False
        End Try

    End Function
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Clears the shared authentication flag. DialogResult is not set here.
        blnAuthenticated = False
        Me.Close()
    End Sub

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call SetLanguage(selectedLanguage)
    End Sub
    Private Sub SetLanguage(ByVal language As String)
        ' Any language code starting with "de", in any case, selects German. Every other value
        ' falls back to English.
        If language.ToLower.StartsWith("de") Then
            Me.Text = "GALVENO-Sign - GALVENO-Cloud-Portal - Anmelden"
            Me.lblConfigInfo.Text = "GALVENO-Sign - GALVENO-Cloud-Portal - Anmelden"
            Me.lblMasterRequired.Text = "Melden Sie sich mit den Anmeldedaten des GALVENO-Cloud-Portal Master-Konto an."
            Me.lblEmail.Text = "E-Mail:"
            Me.lblPassword.Text = "Passwort:"
            Me.cmdCancel.Text = "Abbrechen"
            Me.lblnosaveinfo.Text = "Ihre Anmeldedaten werden nicht gespeichert!"
        Else
            Me.Text = "GALVENO-Sign - GALVENO-Cloud-Portal - Logon"
            Me.lblConfigInfo.Text = "GALVENO-Sign - GALVENO-Cloud-Portal - Logon"
            Me.lblMasterRequired.Text = "Logon with your GALVENO-Cloud-Portal Master-Account"
            Me.lblEmail.Text = "Email:"
            Me.lblPassword.Text = "Password:"
            Me.cmdCancel.Text = "Cancel"
            Me.lblnosaveinfo.Text = "Your credentials will not be saved!"
        End If
    End Sub
End Class
