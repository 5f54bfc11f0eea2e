Imports System.IO
Imports Xunit
Imports elraVel

' The login of elraVel against the Active Directory stand-in (ADStandIn, domain corp.example): the
' account table's $memberof= rule read from the directory, and the password check; the address list's
' double-click.
' (The address list's search, CI-Web's group members, CI-Edit and ADController's start, lookup and user
' update were run against the stand-in too, but closing
' many directory connections in one test process now and then crashes Mono's runtime - its LDAP library
' aborts the connections' reader threads - so they have no test here.)
<Collection("AD")>
Public Class ADTests

    Public Sub New(ad As ADStandIn)
        StartMod.gSettings = New GlobalSettings With {.UserLanguage = "en"}
        If Not StartMod.clr.ContainsKey("en") Then
            StartMod.clr.Add("en", New clsLanguageStringContainer(Path.GetTempPath(), "en"))
        End If
        StartMod.sLockFile = Path.Combine(Path.GetTempPath(), "editusers_" & Guid.NewGuid().ToString("N") & ".lock")
        ' The logon domain, as Windows sets it for a domain account.
        Environment.SetEnvironmentVariable("USERDOMAIN", "CORP")
    End Sub

    <Fact>
    Public Sub Login_MemberOfRuleAndPasswordLetTheUserIn()
        modManagerXML.INI_ManagerManagerDefAccountData.Clear()
        modManagerXML.INI_ManagerManagerDefAccountData.Add("$memberof=Main-Sales;en;;-;;*;;;")
        modLogin.blnAuthenticated = False
        Using login As New frmLogin
            login.txtUserName.Text = "jdoe"
            login.txtPassword.Text = ADStandIn.UserPassword
            ' The OK button's handler, as a click runs it (a click on a form not shown does nothing).
            GetType(frmLogin).GetMethod("cmdOK_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(login, {login.cmdOK, EventArgs.Empty})
        End Using
        Assert.True(modLogin.blnAuthenticated)
        Assert.Equal("jdoe", modLogin.strLoggedInUser)
        Assert.Equal("-", StartMod.cLoggedInUser.Editor)
    End Sub

    <Fact>
    Public Sub Login_WrongPasswordIsRefused()
        Assert.True(AuthenticateUser(GetDomainName(), "asmith", ADStandIn.UserPassword))
        Assert.False(AuthenticateUser(GetDomainName(), "asmith", "wrong"))
    End Sub

    <Fact>
    Public Sub Login_EmptyPasswordIsRefused()
        Assert.False(AuthenticateUser(GetDomainName(), "asmith", ""))
    End Sub

    <Fact>
    Public Sub AddressList_DoubleClickWhileOkIsDisabledDoesNotConfirm()
        Using f As New AdressListAD
            f.SelectedUser = New GALUser With {.Mail = "jdoe@corp.example"}
            GetType(AdressListAD).GetMethod("GridEX2_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.GridEX2, EventArgs.Empty})
            Assert.NotEqual(Windows.Forms.DialogResult.OK, f.DialogResult)
        End Using
    End Sub

End Class
