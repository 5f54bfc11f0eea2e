Option Compare Text

Partial Public Class frm_Config6
    Inherits System.Windows.Forms.Form

#Region "Public Function CheckSaving()"

    ''' <summary>
    ''' Checks the values that are stored as numbers, and then copies every control back into
    ''' mySettings, the reverse of Init and of the InitGrid routines. Returns False, with a message
    ''' and the box selected, when a number box holds no number; mySettings is then left as it was.
    ''' </summary>
    Public Function CheckSaving() As Boolean

        If Not CheckNumberBox(TextBoxUsers) Then Return False
        If Not CheckNumberBox(tbQRSize) Then Return False

        ' The language is stored as the combo text as it stands. The grids and message boxes only
        ' test whether it starts with "de", ignoring case, so "Deutsch" and "de-DE" both give
        ' German.
        mySettings.INI_Language = cboLanguage.Text
        ' Only rbView1 gives mode 1. Any other state stores 0, including when no view button is
        ' checked.
        If rbView1.Checked Then
            mySettings.INI_ViewMode = 1
        Else
            mySettings.INI_ViewMode = 0
        End If

        mySettings.INI_UseActiveDirectory = cbUseAD.Checked

        mySettings.INI_OnlyDefaultProfile = cbOnlyDefProfile.Checked
        mySettings.INI_DeleteOtherSignatures = cbDeleteOtherSignatures.Checked
        mySettings.INI_DeleteIgnoreThisGroup = tbDeleteIgnoreThisGroup.Text
        mySettings.INI_SignaturesReadonly = cbSignaturesReadOnly.Checked
        mySettings.INI_DetectAccountAutomatic = cbDetectAccountAutomatic.Checked
        mySettings.INI_DetectSendASotherUsers = cbSendASotherUsers.Checked
        mySettings.INI_7_RoamingAddIndicator = tbRoamingAddIndicator.Text
        mySettings.INI_7_RoamingAddValues = tbRoamingAddValues.Text
        mySettings.INI_Allacounts = cbOneSignatureForAll.Checked
        mySettings.INI_DeploySubFolders = cbDeploySubFolders.Checked
        mySettings.INI_DisallowUserChange = cbDoNotAllowUserChange.Checked
        mySettings.INI_OnlyIfInGroup = cbDeployWhereUserInGroup.Checked
        mySettings.INI_JustDeploySignatures = cbJustDeploySignatures.Checked
        mySettings.INI_LdapUser = tbldapuser.Text
        ' The LDAP password goes through PassWordCrypt even when the box is empty, unlike the
        ' cloud and Exchange passwords below, which store an empty string for an empty box.
        mySettings.INI_LdapPass = modForEWS.PassWordCrypt(tbldappass.Text)
        mySettings.INI_LdapAuth = tbldapAuth.Text
        mySettings.INI_LdapKey = tbldapkey.Text

        mySettings.INI_TerminalServer = tbTerminalServer.Text

        mySettings.INI_SQLConnection = tbSQLCString.Text
        mySettings.INI_SQLPass = modForEWS.PassWordCrypt(tbSQLPass.Text)
        mySettings.INI_SetFonts = cbFonts.Checked
        mySettings.INI_3_Delete_NewStationery = cbDeleteNewStationery.Checked
        mySettings.INI_3_Delete_NewTheme = cbDeleteNewTheme.Checked
        mySettings.INI_5_NotSaveThumnail = cbNotSaveThumnail.Checked
        mySettings.INI_5_NotSavejpegPhoto = cbNotSavejpegPhoto.Checked
        mySettings.INI_4_CreateMacInfoFile = cbCreateMacInfo.Checked
        mySettings.INI_4_SetContact = cbSignaturesToContact.Checked

        ' These image values are copied as text with no number check, unlike TextBoxUsers and
        ' tbQRSize.
        mySettings.INI_PicFromSig = cboImageFromSig.Text
        mySettings.INI_PicxLeft = tbifsleft.Text
        mySettings.INI_PicxTop = tbifstop.Text
        mySettings.INI_PicxWidth = tbifswidth.Text
        mySettings.INI_PicxHeight = tbifsheight.Text
        mySettings.INI_PicxQuality = tbifsQuality.Text

        mySettings.INI_DisableRoamingSignatures = cbDisableRoamingSignatures.Checked

        mySettings.INI_EWSOUser = cbEWSotherUsers.Checked
        mySettings.INI_EWSXML = cbEWSXML.Checked

        mySettings.INI_CloudHostName = tbCloudHost.Text
        mySettings.INI_CloudAutoDiscover = cbCloudAutoDiscover.Checked
        mySettings.INI_CloudUserExchangeAccount = tbCloudUserExchangeAccount.Text
        mySettings.INI_CloudDomain = tbCloudDomain.Text
        mySettings.INI_CloudJustForGroup = tbCloudJustForGroup.Text
        mySettings.INI_CloudImpersonate = cbCloudImpersonate.Checked
        mySettings.INI_CloudUser = tbCloudUser.Text
        ' An empty box stores an empty value, as Init leaves the box empty for one.
        If tbCloudPass.Text <> "" Then
            mySettings.INI_CloudPass = PassWordCrypt(tbCloudPass.Text)
        Else
            mySettings.INI_CloudPass = String.Empty
        End If
        mySettings.INI_EWSWhileUserNotinAD = cbUseEWS.Checked
        mySettings.INI_ExitEWSifAD = cbExitEWSifAD.Checked

        mySettings.INI_MailLogsOverMail = chkSendLogsbyMail.Checked
        mySettings.INI_MailStatisticOverMail = chkStatisticbyMail.Checked
        mySettings.INI_MailOnlyOnError = chkSendMailOnlyOnError.Checked

        mySettings.INI_AllowUserData = cbAllowUserData.Checked
        ' As in Init, the path is kept only while user data is allowed.
        If cbAllowUserData.Checked Then
            mySettings.INI_UserDataPath = tbPath.Text
        Else
            mySettings.INI_UserDataPath = String.Empty
        End If

        mySettings.INI_SetOWA = cbUpdateOWA.Checked

        ' This option is stored as the string "1" or "0", not as a Boolean like its neighbours.
        If CheckSignatureOutgoing.Checked Then
            mySettings.INI_autoaddsignature = "1"
        Else
            mySettings.INI_autoaddsignature = "0"
        End If

        mySettings.INI_AutoAddSignatureOnReply = cbAutoAddSignatureOnReply.Checked

        mySettings.INI_LowerCaseMail = cbLcm.Checked
        mySettings.INI_LowerCaseSignature = cbLcs.Checked
        mySettings.INI_SetReg = cbSetreg.Checked
        mySettings.INI_NoAdExit = cbNoAdExit.Checked
        mySettings.INI_UseUnicode = cbUnicode.Checked
        mySettings.INI_Nosplash = cbNoSplash.Checked
        mySettings.INI_HandleImages2016 = cbHandleImages2016.Checked
        mySettings.INI_Debug = cbDebug.Checked
        mySettings.INI_DebugOnlyErrors = cbDebugOnlyErrors.Checked
        mySettings.INI_Ioc = cbIoc.Checked
        mySettings.INI_Addb = cbaddb.Checked

        mySettings.INI_CreateRtfFromHtm = cbCreateRtfFromHtm.Checked
        mySettings.INI_ProcessBaseUser = cbProcessBaseUser.Checked
        mySettings.INI_DeleteRegKeySendPicturesWithDocument = cbDeletePicturesWithDocument.Checked
        mySettings.INI_Office2013SendPicturesWithDocument = cbOffice2013SendPicturesWithDocument.Checked
        ' Five fixed slots: tbov1 to tbov5 fill indexes 0 to 4. INI_DefmyOwnValues must therefore
        ' already hold at least five entries.
        mySettings.INI_DefmyOwnValues(0) = tbov1.Text
        mySettings.INI_DefmyOwnValues(1) = tbov2.Text
        mySettings.INI_DefmyOwnValues(2) = tbov3.Text
        mySettings.INI_DefmyOwnValues(3) = tbov4.Text
        mySettings.INI_DefmyOwnValues(4) = tbov5.Text

        ' The settings object's own indexer takes tboad1 to tboad5 at indexes 0 to 4, kept apart
        ' from INI_DefmyOwnValues above.
        mySettings(0) = tboad1.Text
        mySettings(1) = tboad2.Text
        mySettings(2) = tboad3.Text
        mySettings(3) = tboad4.Text
        mySettings(4) = tboad5.Text

        mySettings.INI_OSDTime = tbOsDTime.Text

        mySettings.INI_Replace2 = tbReplace2.Text

        mySettings.INI_PathForMultiUserSignatures = tbPathMultiUserSig.Text

        mySettings.INI_OnScreenDebug = cbShowOnScreenDebug.Checked

        mySettings.INI_DBPath = tbDBPath.Text
        mySettings.INI_TemplatePath = txtWordPath.Text

        mySettings.INI_ExchangeServerUser = TxtUser.Text

        mySettings.INI_ExchangeImpersonate = cbExchangeImpersonate.Checked

        ' The Exchange password follows the same rule as the cloud password: a filled box is
        ' stored encrypted, and an empty one stores an empty string.
        If TxtPassword.Text <> "" Then
            mySettings.INI_ExchangeServerPass = PassWordCrypt(TxtPassword.Text)
        Else
            mySettings.INI_ExchangeServerPass = String.Empty
        End If

        mySettings.INI_ExchangeServerDomain = TxtDomain.Text

        mySettings.INI_Protocol = cboProtocol.Text
        mySettings.INI_ExchangeServer = TxtServerIP.Text

        ' The names Init and the OWA login compare against (upper case). With no button checked
        ' the stored mode stays as it was.
        If rbUseWinIntegrated.Checked Then
            mySettings.INI_AuthenticationMode = "NTLM"
        ElseIf rbUseWinBasic.Checked Then
            mySettings.INI_AuthenticationMode = "BASIC"
        ElseIf rbUseFBAUser.Checked Then
            mySettings.INI_AuthenticationMode = "FBAUSER"
        ElseIf rbUseFBADomainUser.Checked Then
            mySettings.INI_AuthenticationMode = "FBADOMAINUSER"
        End If

        mySettings.INI_ComputerAsUsername = cbComputerNameIsUser.Checked
        mySettings.INI_Username = TextBoxName.Text
        ' TextBoxUsers passed CheckNumberBox, so it holds a whole number in Int32 range. For
        ' example, " 25 " passed the trimmed TryParse and is stored here as 25.
        mySettings.INI_Quantity = CInt(TextBoxUsers.Text)
        mySettings.INI_Serial = TextBoxSerial.Text

        ' Stored as day.month.year, the form DateTimePicker1_ValueChanged and CheckSerial use.
        mySettings.INI_MaintenanceDate = Format(DateTimePicker1.Value.Day, "00") & "." & Format(DateTimePicker1.Value.Month, "00") & "." & Format(DateTimePicker1.Value.Year, "0000")
        ' The picker's Decimal value is converted to a whole number of type Integer for storage.
        mySettings.INI_MaintenanceDuration = Convert.ToInt32(NumericUpDown1.Value)

        mySettings.INI_QRImageZize = CInt(tbQRSize.Text)

        mySettings.INI_AddSignatureVersion = cbAddVersion.Checked
        mySettings.INI_AddSignatureVText = tbAddVersionText.Text
        mySettings.INI_AddSignatureVComputername = cbAddComputername.Checked

        mySettings.INI_CreateMultiFilesStartsWith = tbmultifileStart.Text
        mySettings.INI_CreateMultiFilesContains = tbmultifileContains.Text
        mySettings.INI_CreateFilesInMultipleLanguage = tbmultilingual.Text

        mySettings.INI_MFSCreate = cbMFSCreate.Checked
        mySettings.INI_MFCCreate = cbMFCCreate.Checked
        mySettings.INI_MFECreate = cbMFECreate.Checked

        mySettings.INI_SepStart = tbSepStart.Text
        mySettings.INI_SepMidS = tbSepMidS.Text
        mySettings.INI_SepMidE = tbSepMidE.Text
        mySettings.INI_SepEnd = tbSepEnd.Text

        mySettings.INI_RacFTT = tbracftt.Text
        mySettings.INI_RbcFTT = tbrbcftt.Text
        mySettings.INI_Rbc = tbrbc.Text
        mySettings.INI_Rac = tbrac.Text
        mySettings.INI_Racf = tbracf.Text
        mySettings.INI_RtfTag = tbrtftag.Text

        mySettings.INI_Logfile = tbLogfile.Text
        mySettings.INI_OtherDomain = tbOtherDomain.Text
        ' tbCloudPictures mirrors tbOWAPath when it is left, so tbOWAPath holds the value.
        mySettings.INI_ExternalPicturePath = tbOWAPath.Text
        mySettings.INI_Intern = tbintern.Text
        mySettings.INI_Osp = tbosp.Text
        mySettings.INI_RenameTo = tbrenameto.Text

        mySettings.INI_LicenceFromCICloudPortal = cbLicenceFromCICloudPortal.Checked
        mySettings.INI_UserFromCICloudPortal = cbUsersFromCICloudPortal.Checked
        mySettings.INI_NoCloudUpdate = cbNoCloudUpdate.Checked

        ' The lists, one entry per grid row with the cells joined by ";", as the InitGrid routines
        ' split them.
        SetListFromGrid(mySettings.INI_3_DefAccountData, gvAccount)
        SetListFromGrid(mySettings.INI_3_DefmyDeleteIfEmpty, gvDeleteIfEmpty)
        SetListFromGrid(mySettings.INI_5_DefReplaceInVariables, gvReplaceInVarAtRuntime)
        SetListFromGrid(mySettings.INI_5_DefReplaceByDate, gvReplaceByDay)
        SetListFromGrid(mySettings.INI_3_DefDomainValues, gvDefDomainValues)
        SetListFromGrid(mySettings.INI_3_DefReplaceByMemberOrOU, gvReplace)
        SetListFromGrid(mySettings.INI_4_DefAutoGroup, gvAutoGroup)
        SetListFromGrid(mySettings.INI_3_DefRbcfG, gvRbCfG)
        SetListFromGrid(mySettings.INI_3_DefRacfG, gvRACfG)
        SetListFromGrid(mySettings.INI_3_DefmyMailServers, gvExServer)
        SetListFromGrid(mySettings.INI_3_DefExceptions, gvExceptions)
        SetListFromGrid(mySettings.INI_5_DefFormatRBC, gvRbcFormat)
        SetListFromGrid(mySettings.INI_5_DefFormatRAC, gvRacFormat)
        SetListFromGrid(mySettings.INI_5_DefCopyFiles, gvDevCopyFiles)

        ' True only means the two number boxes parsed; every other value is copied without checks.
        Return True
    End Function

    ''' <summary>
    ''' Replaces the entries of one settings list with the rows of its grid.
    ''' </summary>
    Private Sub SetListFromGrid(ByVal lst As List(Of String), ByVal grid As GridViewRelease.GridView)
        ' The list is cleared and refilled in place rather than replaced. The object mySettings
        ' already holds is the one that changes. Rows deleted in the grid disappear, and an empty
        ' grid leaves an empty list.
        lst.Clear()
        ' Entries are added in the order GetRows returns them, which becomes the stored order.
        lst.AddRange(grid.GetRows())
    End Sub

    ''' <summary>
    ''' True when the box holds a whole number. Otherwise the box is selected and a message tells
    ''' which value is wrong.
    ''' </summary>
    Private Function CheckNumberBox(ByVal tb As TextBox) As Boolean
        Dim iValue As Integer
        ' Surrounding spaces are trimmed before parsing. For example, " 12 " passes, while "",
        ' "1.5", "12a" and values beyond 2147483647 fail.
        If Integer.TryParse(tb.Text.Trim, iValue) Then Return True

        ' The message follows the language currently chosen in the combo box, not the saved
        ' INI_Language, since nothing has been saved yet at this point.
        If cboLanguage.Text.ToLower.StartsWith("de") Then
            MessageBox.Show("Bitte geben Sie eine Zahl ein: " & tb.Text, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("Please enter a number: " & tb.Text, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' Selecting the text before giving focus lets the user type over the wrong value at once.
        tb.SelectAll()
        tb.Focus()
        Return False
    End Function

#End Region

#Region "Handlers"

    ''' <summary>
    ''' Checks the portal's master account and password through the portal login dialog. The
    ''' result icon shows whether the check passed.
    ''' </summary>
    Private Sub bnCheckPW_Click(sender As Object, e As EventArgs) Handles bnCheckPW.Click
        ' Only an OK result from the dialog counts as a pass. Cancel, closing the window or any
        ' other result shows the delete icon.
        Dim dlgx = New frmPortalLogin
        If dlgx.ShowDialog(Me) = DialogResult.OK Then
            pbIsCloudResult.Image = My.Resources.check1
        Else
            pbIsCloudResult.Image = My.Resources.delete
        End If
    End Sub

    ''' <summary>
    ''' Both notes send the administrator to the cloud portal.
    ''' </summary>
    Private Sub llEWS_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llEWS.LinkClicked, llRoaming.LinkClicked
        ' One handler serves both link labels through its Handles list. Process.Start with an
        ' address opens it in the default browser.
        System.Diagnostics.Process.Start("https://cloud-portal.example")
    End Sub

    ''' <summary>
    ''' A double click fills in the Office 365 host.
    ''' </summary>
    Private Sub tbCloudHost_DoubleClick(sender As Object, e As EventArgs) Handles tbCloudHost.DoubleClick
        ' The double click overwrites whatever host was typed, without asking.
        Me.tbCloudHost.Text = "outlook.office365.com"
    End Sub

#End Region

End Class
