Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ralvaVex.net
Imports Xunit

' The program keeps its state in the module garbeLor (settings, the open dialog, the licence
' state), so no two tests of this assembly may run at the same time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The configuration dialog of cylavik.exe (/config): what Init shows, CheckSaving writes back into
' the settings, Apply saves to the settings file under the licence check, and the side menu opens
' every page.
Public Class ConfigDialogTests
    Implements IDisposable

    ''' <summary>
    ''' Temporary folder for one test. xUnit builds a new instance for every test, so each test gets
    ''' its own folder and its own files.
    ''' </summary>
    Private ReadOnly dir As String

    Public Sub New()
        dir = Path.Combine(Path.GetTempPath(), "cvcfg_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "Standard.htm"), "<html><body>@@givenName</body></html>")
        garbeLor.PathForOpen = dir
        garbeLor.IniFile = Path.Combine(dir, "CylaVik.xml")
        ' The first test reads this date back from the settings as "01.01.2024", which is the
        ' day.month.year form of this value.
        garbeLor.Date_MaintenanceDate = New Date(2024, 1, 1)
        ' Starting as a demo version lets the Apply test check that an unaccepted serial leaves
        ' this flag True.
        garbeLor.Demoversion = True
    End Sub

    ''' <summary>
    ''' Runs after every test. The registered dialog is disposed and cleared so the next OpenDialog
    ''' never meets the old form. An IOException from the folder delete is swallowed because a form
    ''' or image may still hold a file in it, and a leftover temp folder must not fail the test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If garbeLor.cf IsNot Nothing Then garbeLor.cf.Dispose()
        garbeLor.cf = Nothing
        Try
            Directory.Delete(dir, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' Reads the CylaVik.xml that sits next to the test assembly. Each call gives a fresh, fully
    ''' filled settings object, so a test can change its copy without affecting another.
    ''' </summary>
    Private Shared Function ShippedSettings() As clsCylaVikSettings
        Return clsCylaVikXML.XMLReaderCylaVik(Path.Combine(Path.GetDirectoryName(GetType(ConfigDialogTests).Assembly.Location), "CylaVik.xml"))
    End Function

    ' The dialog as /config opens it: made, registered as garbeLor.cf, filled by Init.
    Private Shared Function OpenDialog() As frm_Config6
        garbeLor.cf = New frm_Config6
        garbeLor.cf.Init()
        Return garbeLor.cf
    End Function

    <Fact>
    Public Sub CheckSaving_WritesBackWhatInitShowed()
        ' Every value set below differs from the shipped default. A field that Init fails to show,
        ' or that CheckSaving fails to write back, therefore returns as the default and fails its
        ' assertion.
        Dim s As clsCylaVikSettings = ShippedSettings()
        s.INI_OnlyDefaultProfile = True
        s.INI_SetReg = True
        s.INI_DeleteIgnoreThisGroup = "NoDelete"
        s.INI_RenameTo = "_v2"
        ' Slots 0 and 4 are the first and fifth own values, so an index shifted by one in the
        ' dialog would show up.
        s.INI_DefmyOwnValues(0) = "ov-1"
        s.INI_DefmyOwnValues(4) = "ov-5"
        ' Uses the class's default indexed property; the test only asserts that index 2 survives
        ' the round trip.
        s(2) = "extensionAttribute7"
        s.INI_PicxTop = "11"
        s.INI_PicxLeft = "22"
        s.INI_AuthenticationMode = "FBADOMAINUSER"
        s.INI_autoaddsignature = "1"
        s.INI_AllowUserData = True
        s.INI_UserDataPath = "\\server\users\%sAMAccountName%"
        ' Passwords go in through PassWordCrypt and are checked through PassWordEnCrypt. The
        ' assertions accept any stored form that PassWordEnCrypt turns back into the original
        ' text.
        s.INI_LdapPass = PassWordCrypt("ldap-secret")
        s.INI_ExchangeServerPass = PassWordCrypt("ex-secret")
        s.INI_QRImageZize = 12
        s.INI_Quantity = 10
        s.INI_MaintenanceDuration = 2
        s.INI_3_DefAccountData.Add("*;Standard;Standard")
        s.INI_3_DefAccountData.Add("$MemberOf=Sales;Sales;<nothing>")
        s.INI_3_DefmyDeleteIfEmpty.Add("givenName;sn;, ;@@empty")
        s.INI_3_DefDomainValues.Add("CORP;corp.example.com")
        ' The mail server entry has eight parts, and its encrypted password is part 3.
        s.INI_3_DefmyMailServers.Add("Log;smtp.example.com;mailer;" & PassWordCrypt("mail-secret") & ";a@example.com;b@example.com;Report;True")
        s.INI_5_DefReplaceByDate.Add("Every;Monday;24Hours;month;@@x;Mo;;Sales")
        s.INI_5_DefCopyFiles.Add("a.png;b.png;Yes")
        garbeLor.mySettings = s

        Dim dlg As frm_Config6 = OpenDialog()

        ' A fresh settings object takes everything back from the controls.
        Dim back As clsCylaVikSettings = ShippedSettings()
        garbeLor.mySettings = back
        ' The result is asserted so that a failed validation cannot silently leave back at its
        ' defaults, which would then fail confusingly below.
        Assert.True(dlg.CheckSaving())

        Assert.True(back.INI_OnlyDefaultProfile)
        Assert.True(back.INI_SetReg)
        Assert.Equal("NoDelete", back.INI_DeleteIgnoreThisGroup)
        Assert.Equal("_v2", back.INI_RenameTo)
        Assert.Equal("ov-1", back.INI_DefmyOwnValues(0))
        Assert.Equal("ov-5", back.INI_DefmyOwnValues(4))
        Assert.Equal("extensionAttribute7", back(2))
        Assert.Equal("11", back.INI_PicxTop)
        Assert.Equal("22", back.INI_PicxLeft)
        Assert.Equal("FBADOMAINUSER", back.INI_AuthenticationMode)
        Assert.Equal("1", back.INI_autoaddsignature)
        Assert.Equal("\\server\users\%sAMAccountName%", back.INI_UserDataPath)
        Assert.Equal("ldap-secret", PassWordEnCrypt(back.INI_LdapPass))
        Assert.Equal("ex-secret", PassWordEnCrypt(back.INI_ExchangeServerPass))
        Assert.Equal(12, back.INI_QRImageZize)
        Assert.Equal(10, back.INI_Quantity)
        Assert.Equal(2, back.INI_MaintenanceDuration)
        ' This value comes from garbeLor.Date_MaintenanceDate set in the constructor, not from s.
        Assert.Equal("01.01.2024", back.INI_MaintenanceDate)
        ' The language in s was never changed, so this checks only that it passes through
        ' unchanged.
        Assert.Equal(s.INI_Language, back.INI_Language)

        Assert.Equal(New String() {"*;Standard;Standard", "$MemberOf=Sales;Sales;<nothing>"}, back.INI_3_DefAccountData.ToArray())
        Assert.Equal("givenName;sn;, ;@@empty", back.INI_3_DefmyDeleteIfEmpty.Single())
        Assert.Equal("CORP;corp.example.com", back.INI_3_DefDomainValues.Single())
        Assert.Equal("Every;Monday;24Hours;month;@@x;Mo;;Sales", back.INI_5_DefReplaceByDate.Single())
        Assert.Equal("a.png;b.png;Yes", back.INI_5_DefCopyFiles.Single())
        ' The mail server password is held decrypted in the grid and stored encrypted again.
        Dim mail As String() = back.INI_3_DefmyMailServers.Single().Split(";"c)
        ' Splitting on ';' works here because no part contains a semicolon. The count of eight
        ' catches a grid that drops or adds a column.
        Assert.Equal(8, mail.Length)
        Assert.Equal("mail-secret", PassWordEnCrypt(mail(3)))
        ' String.Join with a start index and a count compares parts 0 to 2 here and parts 4 to 7
        ' on the next line, leaving out the password part.
        Assert.Equal("Log;smtp.example.com;mailer", String.Join(";", mail, 0, 3))
        Assert.Equal("a@example.com;b@example.com;Report;True", String.Join(";", mail, 4, 4))
        ' s added no exception rows, so this checks that an empty grid produces no invented rows.
        Assert.Empty(back.INI_3_DefExceptions)
    End Sub

    <Fact>
    Public Sub CheckSaving_KeepsNoUserPathWhileUserDataIsOff()
        ' With user data switched off, the test expects an empty stored user path even though the
        ' path box holds text.
        Dim s As clsCylaVikSettings = ShippedSettings()
        s.INI_AllowUserData = False
        garbeLor.mySettings = s
        Dim dlg As frm_Config6 = OpenDialog()
        dlg.tbPath.Text = "\\server\users"
        ' The assertion below expects String.Empty, so a cleared password box must not be stored
        ' in any other form.
        dlg.tbCloudPass.Text = ""
        Assert.True(dlg.CheckSaving())
        Assert.Equal(String.Empty, garbeLor.mySettings.INI_UserDataPath)
        Assert.Equal(String.Empty, garbeLor.mySettings.INI_CloudPass)
    End Sub

    <Fact>
    Public Sub Apply_SavesToCylaVikXmlAndKeepsTrialForAMadeUpSerial()
        ' Apply is expected to reject this serial: Demoversion stays True and the name and serial
        ' are replaced by the trial values, yet the other settings are still written to IniFile.
        garbeLor.mySettings = ShippedSettings()
        Dim dlg As frm_Config6 = OpenDialog()
        dlg.tbrenameto.Text = "_kept"
        dlg.TextBoxName.Text = "Example Corp"
        dlg.TextBoxSerial.Text = "ABCDE-12345-FGHIJ-67890-KLMNO"

        ' ApplySettings is private, hence the NonPublic and Instance flags. If the method is
        ' renamed, GetMethod returns Nothing and Invoke fails with a NullReferenceException.
        Dim apply As MethodInfo = GetType(frm_Config6).GetMethod("ApplySettings", BindingFlags.NonPublic Or BindingFlags.Instance)
        apply.Invoke(dlg, Nothing)

        Assert.True(garbeLor.Demoversion)
        Assert.Equal("Trial User", garbeLor.mySettings.INI_Username)
        Assert.Equal("@@@@@-@@@@@-@@@@@-@@@@@", garbeLor.mySettings.INI_Serial)
        ' The file is read back from disk, so this checks the save itself and not only the
        ' in-memory settings.
        Dim saved As clsCylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(garbeLor.IniFile)
        Assert.Equal("_kept", saved.INI_RenameTo)
    End Sub

    <Fact>
    Public Sub SideMenu_OpensEveryPage()
        garbeLor.mySettings = ShippedSettings()
        Dim dlg As frm_Config6 = OpenDialog()
        ' Show plus DoEvents creates the window handles and processes pending layout, so that
        ' PerformClick and the selection events behave as they do on screen.
        dlg.Show()
        Application.DoEvents()
        Dim menu As MyMenu = dlg.MyMenu1
        Dim tabs As TabControl = dlg.TabControl1
        Dim info As Label = dlg.lblInfo
        ' Fifteen buttons, where button index i must select TabPages(i). The menu order therefore
        ' has to match the tab order.
        Dim buttons As Button() = {menu.Button1, menu.Button2, menu.Button3, menu.Button4, menu.Button5, menu.Button6, menu.Button7, menu.Button8,
                                   menu.Button9, menu.Button10, menu.Button11, menu.Button12, menu.Button13, menu.Button14, menu.Button15}
        ' Walking from the last button down means each click selects a different page from the one
        ' just selected, so a handler that reacts only to a change is still exercised.
        For i As Integer = buttons.Length - 1 To 0 Step -1
            buttons(i).PerformClick()
            Application.DoEvents()
            Assert.Equal(i, tabs.SelectedIndex)
            ' The info label must show the caption of the selected page.
            Assert.Equal(tabs.TabPages(i).Text, info.Text)
        Next
        dlg.Close()
    End Sub

    <Fact>
    Public Sub GridView_KeepsExtraPartsAndDropsEmptyRows()
        ' The two grids below are built directly, without the dialog, to check how rows turn into
        ' joined strings.
        Dim gv As New GridViewRelease.GridView
        gv.InitializeGrid(0, 2, 2, "english")
        gv.SetColumnNames(New String() {"Netbios-Domain", "Ldap-Domain"})
        ' Three values on a two-column grid: the third part must still appear in GetRows.
        gv.SetFullRow(1, New String() {"CORP", "corp.example.com", "extra"})
        gv.SetFullRow(3, New String() {"LAB"})
        Assert.Equal(3, gv.NumberOfRows)
        Assert.Equal(New String() {"CORP;corp.example.com;extra", "LAB;"}, gv.GetRows().ToArray())

        ' More names than columns add the columns, so every part of a mail server entry stays.
        Dim mail As New GridViewRelease.GridView
        mail.PasswordMode = True
        ' Eight names are given to a grid initialised with 7, and the grid is expected to end up
        ' with 8 columns.
        mail.InitializeGrid(0, 7, 15, "deutsch")
        mail.SetColumnNames(New String() {"Konto", "Server oder IP", "Benutzer", "Passwort", "Von", "An", "Betreff", "SSL"})
        Assert.Equal(8, mail.NumberOfColumns)
        mail.SetFullRow(1, New String() {"Log", "smtp", "u", "", "f", "t", "s", "False"})
        ' In password mode an empty password is kept as an empty field, so the row keeps all eight
        ' parts.
        Assert.Equal("Log;smtp;u;;f;t;s;False", mail.GetRows().Single())
    End Sub

    <Fact>
    Public Sub UserEdit_WritesTheUsersDataFileTheRunReads()
        garbeLor.mySettings = ShippedSettings()
        ' The CurrentUser fields are the directory values. The ModUserXML variables are the user's
        ' own values, as if read from the user file. Writing to UserFile puts the OK result in the
        ' temp folder.
        garbeLor.CurrentUser = New CIUser("jdoe")
        garbeLor.CurrentUser.sAMAccountName = "jdoe"
        garbeLor.CurrentUser.TelephoneNumber = "+49 30 1000"
        garbeLor.CurrentUser.mobile = "+49 170 1000"
        garbeLor.UserFile = Path.Combine(dir, "jdoe.xml")
        ModUserXML.ResetUserVariables()
        ' Only mobile gets an own value here. telephoneNumber starts with none, which is why the
        ' two rows are checked in different columns.
        ModUserXML.INI_USER_mobile = "+49 170 2000"

        Dim frm As New frm_UserEdit6
        frm.Show()
        Application.DoEvents()
        ' Directory value and own value side by side; the phone gets an own value, the mobile
        ' goes back to the directory value.
        Dim phone As ListViewItem = frm.lvwValues.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "telephoneNumber")
        Dim mobile As ListViewItem = frm.lvwValues.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "mobile")
        Assert.Equal("+49 30 1000", phone.SubItems(1).Text)
        Assert.Equal("+49 170 2000", mobile.SubItems(2).Text)
        phone.Selected = True
        frm.tbValue.Text = "+49 30 1234"
        ' Enter in the value box, as the message loop hands it on: the box keeps the key (the
        ' form's AcceptButton, OK, does not take it) and sets the value.
        Dim enter As Message = Message.Create(frm.tbValue.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
        ' If preprocessing does not report MessageProcessed, the form's dialog-key handling (the
        ' AcceptButton) did not consume Enter.
        Assert.NotEqual(PreProcessControlState.MessageProcessed, frm.tbValue.PreProcessControlMessage(enter))
        ' WndProc is protected on Control, so reflection delivers the key to the text box as the
        ' message loop would.
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.tbValue, New Object() {enter})
        Assert.Equal("+49 30 1234", phone.SubItems(2).Text)
        phone.Selected = False
        mobile.Selected = True
        ' With only mobile selected, reset is expected to remove its own value. OK then writes the
        ' user file that is read back below.
        frm.bnReset.PerformClick()
        frm.bnOK.PerformClick()

        ' The variables are reset before reading so that every value checked comes from the file
        ' alone. The final reset leaves this shared module state clean for later tests.
        ModUserXML.ResetUserVariables()
        ModUserXML.XMLUserReader(garbeLor.UserFile, True)
        Assert.Equal("+49 30 1234", ModUserXML.INI_USER_telephoneNumber)
        ' "NoValueSet" is what the reader gives for mobile once no own value is stored.
        Assert.Equal("NoValueSet", ModUserXML.INI_USER_mobile)
        ModUserXML.ResetUserVariables()
    End Sub

    <Fact>
    Public Sub ConfigureEWS_StoresOnlyAWorkingServiceMailbox()
        Dim store As String = Path.Combine(dir, "exchange")
        Directory.CreateDirectory(Path.Combine(store, "ews.example.test"))
        ' One account line under a folder named for the server. The form fields are filled with
        ' these same mailbox, user and password values.
        File.WriteAllText(Path.Combine(store, "ews.example.test", "accounts.txt"), "svc@example.test;svc;pw-1;Service" & vbLf)
        ' Environment variables are process-wide, so the old value is saved here and restored in
        ' Finally even if an assertion fails.
        Dim before As String = Environment.GetEnvironmentVariable("EXCHANGE_STANDIN_DIR")
        Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", store)
        Try
            garbeLor.mySettings = ShippedSettings()
            garbeLor.cWServiceMailbox = Nothing
            Dim frm As New frmConfigure_EWS
            frm.Show()
            frm.tbEWSServer.Text = "ews.example.test"
            frm.tbEWSUser.Text = "svc"
            frm.tbEWSMailbox.Text = "svc@example.test"

            ' With a wrong password, nothing may be marked configured and no settings file may be
            ' created.
            frm.tbEWSPassword.Text = "wrong"
            frm.bnTest.PerformClick()
            Assert.False(garbeLor.mySettings.INI_EWSIsConfigured)
            Assert.False(File.Exists(garbeLor.IniFile))

            ' With the right password, the mailbox is kept in garbeLor.cWServiceMailbox and the
            ' EWS settings are saved to IniFile with the password in encrypted form.
            frm.tbEWSPassword.Text = "pw-1"
            frm.bnTest.PerformClick()
            Assert.True(garbeLor.mySettings.INI_EWSIsConfigured)
            Assert.NotNull(garbeLor.cWServiceMailbox)
            Dim saved As clsCylaVikSettings = clsCylaVikXML.XMLReaderCylaVik(garbeLor.IniFile)
            Assert.True(saved.INI_EWSIsConfigured)
            Assert.Equal("ews.example.test", saved.INI_EWSServerUrl)
            Assert.Equal("svc@example.test", saved.INI_EWSMail)
            Assert.Equal("pw-1", PassWordEnCrypt(saved.INI_EWSMailboxPassword))
            frm.Close()
        Finally
            Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", before)
            ' Cleared so that later tests do not start with a connected service mailbox.
            garbeLor.cWServiceMailbox = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub TestOWA_SavesTheMailboxSignatureOptions()
        Dim store As String = Path.Combine(dir, "exchange")
        Directory.CreateDirectory(Path.Combine(store, "owa.example.test"))
        File.WriteAllText(Path.Combine(store, "owa.example.test", "accounts.txt"), "jdoe@example.test;jdoe;pw-2;John Doe" & vbLf)
        Dim before As String = Environment.GetEnvironmentVariable("EXCHANGE_STANDIN_DIR")
        Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", store)
        Try
            garbeLor.mySettings = ShippedSettings()
            Dim frm As New frmTest_OWA
            frm.Show()
            frm.tbServer.Text = "owa.example.test"
            frm.cbUseSSL.Checked = True
            frm.tbUser.Text = "jdoe"
            frm.tbPassword.Text = "pw-2"
            frm.tbMailbox.Text = "jdoe@example.test"
            frm.rbUseFBADomainUser.Checked = True
            ' Get is expected to be enabled only after a successful login, so the assertion checks
            ' the login before using it.
            frm.btLogin.PerformClick()
            Assert.True(frm.btGet.Enabled)
            frm.btGet.PerformClick()
            frm.tbSignature.Text = "<p>John Doe<br>Sales</p>"
            frm.cbAddSignature.Checked = True
            frm.btSave.PerformClick()

            ' Save writes owa.xml into a folder named for the mailbox under the server folder. The
            ' signature text must remain in the box unchanged.
            Dim owa As String = File.ReadAllText(Path.Combine(store, "owa.example.test", "jdoe@example.test", "owa.xml"))
            Assert.Contains("John Doe", owa)
            Assert.Equal("<p>John Doe<br>Sales</p>", frm.tbSignature.Text)
            frm.Close()
        Finally
            Environment.SetEnvironmentVariable("EXCHANGE_STANDIN_DIR", before)
            ' Cleared so that a later test starts without this connection.
            garbeLor.cWS = Nothing
        End Try
    End Sub

    ' Answers the next message box or input box: fills its text box with text, if given, and clicks the
    ' button named answer. Dispose it once the dialog is over.
    Friend Shared Function Answering(answer As String, Optional text As String = Nothing) As Timer
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing while a modal box runs
        ' its own message loop. Only dialogs that are Forms in Application.OpenForms can be found
        ' this way.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                       Dim b As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text = answer)
                                       If b Is Nothing Then Continue For
                                       ' The timer is stopped before the click so a later tick
                                       ' cannot click a second dialog. If no matching button ever
                                       ' appears, the timer keeps ticking until it is disposed,
                                       ' hence the Using at each call.
                                       timer.Stop()
                                       ' Only the first text box of the form receives the text.
                                       If text IsNot Nothing Then f.Controls.OfType(Of TextBox)().First().Text = text
                                       b.PerformClick()
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    <Fact>
    Public Sub ImageFromSig_BackOffersToKeepTheEditedScope()
        garbeLor.mySettings = ShippedSettings()
        Dim dlg As frm_Config6 = OpenDialog()
        Dim frm As New frmImageFromSig
        frm.Show()
        frm.tbifsheight.Text = "120"
        ' The answering timer must exist before BackButton, because BackButton blocks in the modal
        ' box until the timer clicks Yes. Answering Yes is expected to copy the edited height back
        ' into the config dialog.
        Using Answering("Yes")
            frm.BackButton()
        End Using
        Assert.Equal("120", dlg.tbifsheight.Text)
    End Sub

    <Fact>
    Public Sub ScopeHeightEditEnablesApply()
        garbeLor.mySettings = ShippedSettings()
        Dim dlg As frm_Config6 = OpenDialog()
        ' The Activated handler is private and is invoked through reflection with the dialog as
        ' sender.
        GetType(frm_Config6).GetMethod("frm_Config_Activated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dlg, {dlg, EventArgs.Empty})
        dlg.CheckButtonState()
        ' Right after activation nothing has changed, so Apply is off. The text change alone then
        ' enables it, with no further call to CheckButtonState.
        Assert.False(dlg.bnApply.Enabled)
        dlg.tbifsheight.Text = "121"
        Assert.True(dlg.bnApply.Enabled)
    End Sub

    <Fact>
    Public Sub ImageFromSig_SavesAJpegOfTheConfiguredQuality()
        garbeLor.mySettings = ShippedSettings()
        OpenDialog()
        Dim frm As New frmImageFromSig
        frm.Show()
        ' The URL box is found by name through the whole control tree because it is not reached as
        ' a field of the form.
        frm.Controls.Find("urlTextBox", True)(0).Text = "file://" & Path.Combine(dir, "Standard.htm")
        ' The saved file name keeps the literal @@sAMAccountName placeholder.
        Dim saved As String = Path.Combine(dir, "Images", "ifs_@@sAMAccountName.jpg")
        Dim lengths As New List(Of Long)
        For Each quality As String In {"95", "10"}
            garbeLor.mySettings.INI_PicxQuality = quality
            frm.Button1.PerformClick()
            ' Reading the bytes into a MemoryStream avoids the file lock that Image.FromFile
            ' keeps, so the next round can overwrite the file.
            Using img As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(saved)))
                Assert.True(img.RawFormat.Equals(Imaging.ImageFormat.Jpeg))
            End Using
            lengths.Add(New FileInfo(saved).Length)
        Next
        ' Quality 95 is saved first and 10 second, so the second file must be smaller. The message
        ' shows both lengths when this fails.
        Assert.True(lengths(1) < lengths(0), String.Join(" ", lengths))
        frm.Close()
    End Sub

    <Fact>
    Public Sub QrCode_WritesTemplateAndSampleWithEitherGenerator()
        garbeLor.mySettings = ShippedSettings()
        Dim png As String = Path.Combine(dir, "qrcode.jpg")
        For Each useNew As Boolean In {False, True}
            If File.Exists(png) Then File.Delete(png)
            Dim frm As New frm_QrCode
            frm.Show()
            frm.cbUseNew.Checked = useNew
            frm.nudSize.Value = 10
            frm.bnCreate.PerformClick()
            Assert.True(File.Exists(Path.Combine(dir, "__qrcode.txt")))
            ' The text file written next to the image is expected to hold the @@mail placeholder.
            Assert.Contains("@@mail", File.ReadAllText(Path.Combine(dir, "__qrcode.txt")))
            Using img As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(png)))
                Assert.True(img.Width > 20, "generator new=" & useNew)
            End Using
            ' Creating the code stores the chosen size and generator in the settings.
            Assert.Equal(10, garbeLor.mySettings.INI_QRImageZize)
            Assert.Equal(useNew, garbeLor.mySettings.INI_QRUseNew)
            frm.Close()
        Next
    End Sub

    <Fact>
    Public Sub Word_FillsTheUsersVariablesIntoANewDocument()
        garbeLor.mySettings = ShippedSettings()
        garbeLor.CurrentUser = New CIUser("jdoe")
        garbeLor.CurrentUser.sAMAccountName = "jdoe"
        garbeLor.CurrentUser.givenName = "John"
        garbeLor.CurrentUser.sn = "Doe"
        Dim template As String = Path.Combine(dir, "Letter.dotx")
        ' A minimal template package with three parts.
        Using zip As New Ionic.Zip.ZipFile()
            ' Encoding without a byte order mark, so the extracted text can be compared string for
            ' string.
            Dim utf8 As New System.Text.UTF8Encoding(False)
            zip.AddEntry("[Content_Types].xml", "<Types/>", utf8)
            zip.AddEntry("word/document.xml", "<w:document><w:t>Dear @@givenName @@sn</w:t></w:document>", utf8)
            zip.AddEntry("word/footer1.xml", "<w:ftr><w:t>@@givenName</w:t></w:ftr>", utf8)
            zip.Save(template)
        End Using
        Dim target As String = Path.Combine(dir, "Letter_jdoe.docx")

        frm_Word.CreateDocument(template, target)

        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(target)
            Dim read = Function(name As String)
                           Using ms As New MemoryStream()
                               zip(name).Extract(ms)
                               Return System.Text.Encoding.UTF8.GetString(ms.ToArray())
                           End Using
                       End Function
            ' Placeholders are expected to be replaced in the body and in the footer. The
            ' content-types part must stay unchanged, and the template file must survive.
            Assert.Equal("<w:document><w:t>Dear John Doe</w:t></w:document>", read("word/document.xml"))
            Assert.Equal("<w:ftr><w:t>John</w:t></w:ftr>", read("word/footer1.xml"))
            Assert.Equal("<Types/>", read("[Content_Types].xml"))
        End Using
        Assert.True(File.Exists(template))
    End Sub

End Class
