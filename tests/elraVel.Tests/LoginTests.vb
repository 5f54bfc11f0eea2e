Imports System.IO
Imports Xunit
Imports elraVel

' frmLogin's rules: "Admin" with the AP password of ElraVel.xml, and the group/OU filters of the
' account table's $memberof= entries.
<Collection("elraVel globals")>
Public Class LoginTests

    Private Shared Sub SetUpSession()
        StartMod.gSettings = New GlobalSettings With {.UserLanguage = "en"}
        If Not StartMod.clr.ContainsKey("en") Then
            StartMod.clr.Add("en", New clsLanguageStringContainer(Path.GetTempPath(), "en"))
        End If
        StartMod.sLockFile = Path.Combine(Path.GetTempPath(), "editusers_" & Guid.NewGuid().ToString("N") & ".lock")
        modManagerXML.INI_MultipleUserInfo = True
        modLogin.blnAuthenticated = False
        modLogin.strLoggedInUser = String.Empty
    End Sub

    <Fact>
    Public Sub AdminWithThePasswordGetsIn()
        SetUpSession()
        modManagerXML.INI_ManagerAP = "Adm1n-pass"
        Using login As New frmLogin
            login.Show()
            login.txtUserName.Text = "admin"
            login.txtPassword.Text = "Adm1n-pass"
            login.cmdOK.PerformClick()
        End Using
        Assert.True(modLogin.blnAuthenticated)
        Assert.Equal("admin", modLogin.strLoggedInUser)
        Assert.True(StartMod.bUsrAdmin)
        ' MultipleUserInfo: the lock file names who is inside.
        Assert.Contains("---admin---", File.ReadAllText(StartMod.sLockFile))
    End Sub

    <Fact>
    Public Sub GroupAndOuFiltersOfTheAccountTable()
        SetUpSession()
        Dim u As New User("jdoe")
        u.DistinguishedName = "CN=John Doe,OU=Sales,OU=Staff,DC=corp,DC=example"
        u.MemberOf.Add("Signature-Editors")
        u.MemberOf.Add("Domain Users")
        Using login As New frmLogin
            ' A plain filter is a whole group name.
            Assert.True(login.CheckIfUserInMemberOrOU(u, "signature-editors"))
            Assert.False(login.CheckIfUserInMemberOrOU(u, "editors"))
            Assert.False(login.CheckIfUserInMemberOrOU(u, "Admins"))
            ' $oub: the user's own (first) OU.
            Assert.True(login.CheckIfUserInMemberOrOU(u, "$oub=sales"))
            Assert.False(login.CheckIfUserInMemberOrOU(u, "$oub=staff"))
            ' $ouc: any OU of the path.
            Assert.True(login.CheckIfUserInMemberOrOU(u, "$ouc=staff"))
            ' $oue: exactly the path from the first OU on.
            Assert.True(login.CheckIfUserInMemberOrOU(u, "$oue=ou=sales,ou=staff,dc=corp,dc=example"))
            Assert.False(login.CheckIfUserInMemberOrOU(u, "$oue=ou=staff,dc=corp,dc=example"))
            ' $oux: a part of the distinguished name.
            Assert.True(login.CheckIfUserInMemberOrOU(u, "$oux=ou=staff"))
        End Using
    End Sub

End Class
