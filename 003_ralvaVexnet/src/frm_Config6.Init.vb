' Loads the configuration form's controls from the mySettings object and then works out which
' dependent controls are shown, enabled or ticked. Init copies settings into text boxes,
' checkboxes and radio buttons, parses the stored registry font key lines to tick version and font
' boxes, selects the language and builds a permission command string. It then clears SomeChanged
' and, once StartupComplete is set, hands over to CheckButtonState. CheckButtonState reads the
' current control states and some settings directly, then sets visibility, enabled state, titles
' and support-date labels, and clears checkboxes that conflict. Option Compare Text makes the =
' and Select Case string comparisons below case-insensitive; .NET calls such as StartsWith and
' Contains are not affected by it.
Option Compare Text

Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.DirectoryServices
Imports System.Security.Cryptography
Imports System.Configuration
Imports System.ServiceModel
Imports System.Security.Principal
Imports System.Net.Security

Partial Public Class frm_Config6
    Inherits Form

#Region "Public Function Init()"

    ''' <summary>
    '''     Initializes this instance.
    ''' </summary>
    Public Sub Init()


        ' The three credential boxes get the ColNeedInput colour whether or not they already hold
        ' a value.
        TxtUser.BackColor = ColNeedInput
        TxtPassword.BackColor = ColNeedInput
        TxtDomain.BackColor = ColNeedInput

        ' This runs before the Try block, so a failure here leaves Init without reaching the
        ' handler; the selection is set again further down through FindString.
        cboLanguage.Text = mySettings.INI_Language

        Try
            lblVersion.Text = "Version: " & Application.ProductVersion
            ' Only a stored value of 1 selects expert view; any other number falls back to the
            ' default view.
            If mySettings.INI_ViewMode = 1 Then
                MyMenu1.ViewMode = MyMenu.myViewMode.ExpertView
                CurrentviewView = cview.ExpertView
                rbView1.Checked = True
            Else
                MyMenu1.ViewMode = MyMenu.myViewMode.DefaultView
                CurrentviewView = cview.DefaultView
                rbView0.Checked = True
            End If

            ' The expert-only group boxes follow CurrentviewView as it was just set, not the radio
            ' buttons directly.
            If CurrentviewView = cview.ExpertView Then
                gbadtypes.Visible = True
                gbdifferentad.Visible = True
                gbSQLServer.Visible = True
            Else
                gbadtypes.Visible = False
                gbdifferentad.Visible = False
                gbSQLServer.Visible = False
            End If


            ' The list is cleared first so that calling Init again does not add the entries twice.
            cboWichOutlook.Items.Clear()
            cboWichOutlook.Items.Add("Outlook 2002/XP")
            cboWichOutlook.Items.Add("Outlook 2003")
            cboWichOutlook.Items.Add("Outlook 2007")
            cboWichOutlook.Items.Add("Outlook 2010")
            cboWichOutlook.Items.Add("Outlook 2013")
            cboWichOutlook.Items.Add("Outlook 2016/2019/2021")

            ' The selection is fixed at index 3 (the fourth entry) and is not read from the
            ' settings.
            cboWichOutlook.SelectedIndex = 3

            Dim i As Integer

            ' Each stored line can tick at most one version box, because the first matching prefix
            ' wins. Boxes are only ever set to True here, so a version with no matching line keeps
            ' whatever state the box already had.
            For i = 0 To mySettings.INI_3_RegFontKey.Count - 1
                ' StartsWith is the case-sensitive .NET method, so Option Compare Text does not
                ' apply. The prefix includes the opening bracket, so only lines beginning with
                ' that exact bracketed path match.
                If mySettings.INI_3_RegFontKey(i).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\16.0") Then
                    cb2016reg.Checked = True
                ElseIf mySettings.INI_3_RegFontKey(i).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\15.0") Then
                    cb2013reg.Checked = True
                ElseIf mySettings.INI_3_RegFontKey(i).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\14.0") Then
                    cb2010reg.Checked = True
                ElseIf mySettings.INI_3_RegFontKey(i).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\12.0") Then
                    cb2007reg.Checked = True
                ElseIf mySettings.INI_3_RegFontKey(i).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\11.0") Then
                    cb2003reg.Checked = True
                ElseIf mySettings.INI_3_RegFontKey(i).StartsWith("[HKEY_CURRENT_USER\Software\Microsoft\Office\10.0") Then
                    cb2000reg.Checked = True
                End If

                ' The search for a double quote starts at index 2, and sFont is everything before
                ' that quote. For example, in the line abc"def" the quote is at index 3, so sFont
                ' is "abc". Lines with no quote at or after index 2 are skipped.
                If Not String.IsNullOrEmpty(mySettings.INI_3_RegFontKey(i)) AndAlso mySettings.INI_3_RegFontKey(i).IndexOf(Chr(34), 2) <> -1 Then
                    Dim sFont As String = mySettings.INI_3_RegFontKey(i).Substring(0, mySettings.INI_3_RegFontKey(i).IndexOf(Chr(34), 2))

                    ' The tests run on a lowercased copy. A single line containing "font" can tick
                    ' several font boxes. The stationery and theme boxes are only considered when
                    ' "font" does not appear in sFont at all.
                    If sFont.ToLower.Contains("font") Then
                        If sFont.ToLower.Contains("composefontcomplex") Then
                            cbComposeFontComplex.Checked = True
                        End If
                        If sFont.ToLower.Contains("composefontsimple") Then
                            cbComposeFontSimple.Checked = True
                        End If
                        If sFont.ToLower.Contains("replyfontcomplex") Then
                            cbReplyFontComplex.Checked = True
                        End If
                        If sFont.ToLower.Contains("replyfontsimple") Then
                            cbReplyFontSimple.Checked = True
                        End If
                        If sFont.ToLower.Contains("textfontcomplex") Then
                            cbTextFontComplex.Checked = True
                        End If
                        If sFont.ToLower.Contains("textfontsimple") Then
                            cbTextFontSimple.Checked = True
                        End If
                    ElseIf sFont.ToLower.Contains("newstationery") Then
                        cbnewstationery.Checked = True
                    ElseIf sFont.ToLower.Contains("newtheme") Then
                        cbNewTheme.Checked = True
                    End If

                End If
            Next

            ' The same rule is applied again in CheckButtonState: the pnlOpt2 options are shown
            ' only while the AD option is off.
            cbUseAD.Checked = mySettings.INI_UseActiveDirectory
            pnlOpt2.Visible = Not cbUseAD.Checked


            cbOnlyDefProfile.Checked = mySettings.INI_OnlyDefaultProfile
            cbDeleteOtherSignatures.Checked = mySettings.INI_DeleteOtherSignatures
            tbDeleteIgnoreThisGroup.Text = mySettings.INI_DeleteIgnoreThisGroup
            cbSignaturesReadOnly.Checked = mySettings.INI_SignaturesReadonly
            cbDetectAccountAutomatic.Checked = mySettings.INI_DetectAccountAutomatic
            cbSendASotherUsers.Checked = mySettings.INI_DetectSendASotherUsers
            tbRoamingAddIndicator.Text = mySettings.INI_7_RoamingAddIndicator
            tbRoamingAddValues.Text = mySettings.INI_7_RoamingAddValues
            cbOneSignatureForAll.Checked = mySettings.INI_Allacounts
            cbDeploySubFolders.Checked = mySettings.INI_DeploySubFolders
            cbDoNotAllowUserChange.Checked = mySettings.INI_DisallowUserChange
            cbDeployWhereUserInGroup.Checked = mySettings.INI_OnlyIfInGroup
            cbJustDeploySignatures.Checked = mySettings.INI_JustDeploySignatures
            tbldapuser.Text = mySettings.INI_LdapUser
            ' The LDAP and SQL passwords always pass through PassWordEnCrypt. The cloud and server
            ' passwords further down are only passed through it when the stored value is
            ' non-empty, so an empty stored value leaves those boxes unchanged.
            tbldappass.Text = modForEWS.PassWordEnCrypt(mySettings.INI_LdapPass)
            tbldapAuth.Text = mySettings.INI_LdapAuth
            tbldapkey.Text = mySettings.INI_LdapKey

            tbTerminalServer.Text = mySettings.INI_TerminalServer

            tbSQLCString.Text = mySettings.INI_SQLConnection
            tbSQLPass.Text = modForEWS.PassWordEnCrypt(mySettings.INI_SQLPass)
            cbFonts.Checked = mySettings.INI_SetFonts
            cbDeleteNewStationery.Checked = mySettings.INI_3_Delete_NewStationery
            cbDeleteNewTheme.Checked = mySettings.INI_3_Delete_NewTheme
            cbNotSaveThumnail.Checked = mySettings.INI_5_NotSaveThumnail
            cbNotSavejpegPhoto.Checked = mySettings.INI_5_NotSavejpegPhoto
            cbCreateMacInfo.Checked = mySettings.INI_4_CreateMacInfoFile
            cbSignaturesToContact.Checked = mySettings.INI_4_SetContact


            cboImageFromSig.Text = mySettings.INI_PicFromSig
            tbifsleft.Text = mySettings.INI_PicxLeft
            tbifstop.Text = mySettings.INI_PicxTop
            tbifswidth.Text = mySettings.INI_PicxWidth
            tbifsheight.Text = mySettings.INI_PicxHeight
            tbifsQuality.Text = mySettings.INI_PicxQuality

            ' The TLS 1.2 box is forced on and locked whatever the settings contain.
            cbUseTLS12.Checked = True
            cbUseTLS12.Enabled = False
            cbDisableRoamingSignatures.Checked = mySettings.INI_DisableRoamingSignatures

            cbEWSotherUsers.Checked = mySettings.INI_EWSOUser
            cbEWSXML.Checked = mySettings.INI_EWSXML

            ' cbUpdateCloud is forced off and disabled, so CheckButtonState will always disable
            ' CloudPanel after Init.
            cbUpdateCloud.Checked = False
            cbUpdateCloud.Enabled = False
            tbCloudHost.Text = mySettings.INI_CloudHostName
            cbCloudAutoDiscover.Checked = mySettings.INI_CloudAutoDiscover
            tbCloudUserExchangeAccount.Text = mySettings.INI_CloudUserExchangeAccount
            tbCloudDomain.Text = mySettings.INI_CloudDomain
            tbCloudJustForGroup.Text = mySettings.INI_CloudJustForGroup
            cbCloudImpersonate.Checked = mySettings.INI_CloudImpersonate
            tbCloudUser.Text = mySettings.INI_CloudUser
            If mySettings.INI_CloudPass <> "" Then tbCloudPass.Text = PassWordEnCrypt(mySettings.INI_CloudPass)
            cbUseEWS.Checked = mySettings.INI_EWSWhileUserNotinAD
            cbExitEWSifAD.Checked = mySettings.INI_ExitEWSifAD


            chkSendLogsbyMail.Checked = mySettings.INI_MailLogsOverMail
            chkStatisticbyMail.Checked = mySettings.INI_MailStatisticOverMail
            chkSendMailOnlyOnError.Checked = mySettings.INI_MailOnlyOnError

            cbAllowUserData.Checked = mySettings.INI_AllowUserData
            ' When user data is not allowed, the path is blanked in the settings object itself and
            ' not only in the text box.
            If mySettings.INI_AllowUserData = False Then mySettings.INI_UserDataPath = String.Empty

            tbPath.Text = mySettings.INI_UserDataPath

            cbUpdateOWA.Checked = mySettings.INI_SetOWA


            ' Because of Option Compare Text these comparisons ignore case. "0" unticks the box,
            ' "1" ticks it, and any other value leaves it as it was.
            If mySettings.INI_autoaddsignature = "0" Then
                CheckSignatureOutgoing.Checked = False
            Else
                If mySettings.INI_autoaddsignature = "1" Then CheckSignatureOutgoing.Checked = True
            End If


            cbAutoAddSignatureOnReply.Checked = mySettings.INI_AutoAddSignatureOnReply


            cbLcm.Checked = mySettings.INI_LowerCaseMail
            cbLcs.Checked = mySettings.INI_LowerCaseSignature
            cbSetreg.Checked = mySettings.INI_SetReg
            cbNoAdExit.Checked = mySettings.INI_NoAdExit
            cbUnicode.Checked = mySettings.INI_UseUnicode
            cbNoSplash.Checked = mySettings.INI_Nosplash
            cbHandleImages2016.Checked = mySettings.INI_HandleImages2016
            cbDebug.Checked = mySettings.INI_Debug
            cbDebugOnlyErrors.Checked = mySettings.INI_DebugOnlyErrors
            cbIoc.Checked = mySettings.INI_Ioc
            cbaddb.Checked = mySettings.INI_Addb

            cbCreateRtfFromHtm.Checked = mySettings.INI_CreateRtfFromHtm
            cbProcessBaseUser.Checked = mySettings.INI_ProcessBaseUser
            cbDeletePicturesWithDocument.Checked = mySettings.INI_DeleteRegKeySendPicturesWithDocument
            cbOffice2013SendPicturesWithDocument.Checked = mySettings.INI_Office2013SendPicturesWithDocument
            ' INI_DefmyOwnValues must hold at least five entries, at positions 0 to 4.
            tbov1.Text = mySettings.INI_DefmyOwnValues(0)
            tbov2.Text = mySettings.INI_DefmyOwnValues(1)
            tbov3.Text = mySettings.INI_DefmyOwnValues(2)
            tbov4.Text = mySettings.INI_DefmyOwnValues(3)
            tbov5.Text = mySettings.INI_DefmyOwnValues(4)


            ' These values come through mySettings' default indexed property, again positions 0 to
            ' 4.
            tboad1.Text = mySettings(0)
            tboad2.Text = mySettings(1)
            tboad3.Text = mySettings(2)
            tboad4.Text = mySettings(3)
            tboad5.Text = mySettings(4)

            tbOsDTime.Text = mySettings.INI_OSDTime

            tbReplace2.Text = mySettings.INI_Replace2

            tbPathMultiUserSig.Text = mySettings.INI_PathForMultiUserSignatures


            cbShowOnScreenDebug.Checked = mySettings.INI_OnScreenDebug

            tbDBPath.Text = mySettings.INI_DBPath
            txtWordPath.Text = mySettings.INI_TemplatePath

            TxtUser.Text = mySettings.INI_ExchangeServerUser

            cbExchangeImpersonate.Checked = mySettings.INI_ExchangeImpersonate


            If mySettings.INI_ExchangeServerPass <> "" Then TxtPassword.Text = PassWordEnCrypt(mySettings.INI_ExchangeServerPass)


            TxtDomain.Text = mySettings.INI_ExchangeServerDomain

            cboProtocol.Text = mySettings.INI_Protocol
            TxtServerIP.Text = mySettings.INI_ExchangeServer

            ' The mode is uppercased before matching. A value that matches none of the four cases
            ' leaves the radio buttons as they were.
            Select Case mySettings.INI_AuthenticationMode.ToUpper.ToString
                Case "NTLM"
                    rbUseWinIntegrated.Checked = True
                Case "BASIC"
                    rbUseWinBasic.Checked = True
                Case "FBAUSER"
                    rbUseFBAUser.Checked = True
                Case "FBADOMAINUSER"
                    rbUseFBADomainUser.Checked = True
            End Select


            cbComputerNameIsUser.Checked = mySettings.INI_ComputerAsUsername
            TextBoxName.Text = mySettings.INI_Username
            TextBoxUsers.Text = mySettings.INI_Quantity.ToString
            TextBoxSerial.Text = mySettings.INI_Serial


            ' The date picker takes Date_MaintenanceDate rather than a mySettings member.
            DateTimePicker1.Value = Date_MaintenanceDate
            NumericUpDown1.Value = mySettings.INI_MaintenanceDuration

            tbQRSize.Text = mySettings.INI_QRImageZize.ToString

            cbAddVersion.Checked = mySettings.INI_AddSignatureVersion
            tbAddVersionText.Text = mySettings.INI_AddSignatureVText
            cbAddComputername.Checked = mySettings.INI_AddSignatureVComputername

            tbmultifileStart.Text = mySettings.INI_CreateMultiFilesStartsWith
            tbmultifileContains.Text = mySettings.INI_CreateMultiFilesContains
            tbmultilingual.Text = mySettings.INI_CreateFilesInMultipleLanguage

            cbMFSCreate.Checked = mySettings.INI_MFSCreate
            cbMFCCreate.Checked = mySettings.INI_MFCCreate
            cbMFECreate.Checked = mySettings.INI_MFECreate

            tbSepStart.Text = mySettings.INI_SepStart
            tbSepMidS.Text = mySettings.INI_SepMidS
            tbSepMidE.Text = mySettings.INI_SepMidE
            tbSepEnd.Text = mySettings.INI_SepEnd

            tbracftt.Text = mySettings.INI_RacFTT
            tbrbcftt.Text = mySettings.INI_RbcFTT
            tbrbc.Text = mySettings.INI_Rbc
            tbrac.Text = mySettings.INI_Rac
            tbracf.Text = mySettings.INI_Racf
            tbrtftag.Text = mySettings.INI_RtfTag

            tbLogfile.Text = mySettings.INI_Logfile
            tbOtherDomain.Text = mySettings.INI_OtherDomain
            ' The same stored path fills both the OWA and the cloud picture box.
            tbOWAPath.Text = mySettings.INI_ExternalPicturePath
            tbCloudPictures.Text = mySettings.INI_ExternalPicturePath
            tbintern.Text = mySettings.INI_Intern
            tbosp.Text = mySettings.INI_Osp
            tbrenameto.Text = mySettings.INI_RenameTo

            ' The language is applied only after every field is filled.
            SetLanguage(mySettings.INI_Language)

            Dim sel As Integer
            ' FindString does a prefix match and returns -1 when nothing matches; a SelectedIndex
            ' of -1 just clears the selection.
            sel = cboLanguage.FindString(mySettings.INI_Language)

            ' The inner handler reports a selection failure but lets Init continue. The outer
            ' handler below shows any earlier exception and skips the rest of this block, but the
            ' code after End Try still runs.
            Try
                cboLanguage.SelectedIndex = sel
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

        ' The command text is built only when a user name exists. CheckButtonState rebuilds the
        ' same text later, even when the name is empty.
        If Not String.IsNullOrEmpty(TxtUser.Text) Then
            If cbExchangeImpersonate.Checked = True Then
                tbCmdlet.Text = "New-ManagementRoleAssignment -Name:bralariaImpersonation -Role:ApplicationImpersonation -User:" & Chr(34) & TxtUser.Text & Chr(34)
            Else
                tbCmdlet.Text = "get-mailbox | add-mailboxpermission -user " & Chr(34) & TxtUser.Text & Chr(34) & " -accessrights fullaccess"
            End If
        Else
            tbCmdlet.Text = ""
        End If


        ' The colour combo shows the name of the form's current BackColor.
        NumerPanelColorComboBox.Text = Me.BackColor.Name

        cbLicenceFromCICloudPortal.Checked = mySettings.INI_LicenceFromCICloudPortal
        cbUsersFromCICloudPortal.Checked = mySettings.INI_UserFromCICloudPortal
        cbNoCloudUpdate.Checked = mySettings.INI_NoCloudUpdate

        lblUTC.Text = "UTC:" & mySettings.INI_SaveDateTimeUTC


        ' Resetting SomeChanged after all the assignments lets CheckButtonState disable Apply, so
        ' the form starts out unchanged. Before StartupComplete is set, button states are not
        ' refreshed here.
        SomeChanged = False
        If StartupComplete = True Then CheckButtonState()
    End Sub


#End Region

#Region "Button visibility"

    ''' <summary>
    '''     Checks the state of the button.
    ''' </summary>
    Public Sub CheckButtonState()

        ' Tile button captions follow the language text currently in the combo box.
        SetLngTileButtons(cboLanguage.Text)


        ' Apply is enabled only while SomeChanged is True.
        If SomeChanged = False Then
            bnApply.Enabled = False
        Else
            bnApply.Enabled = True
        End If

        If cbUpdateCloud.Checked Then
            CloudPanel.Enabled = True
        Else
            CloudPanel.Enabled = False
        End If

        ' Turning on the AD option hides the database path controls and unticks the
        ' computer-name-as-user box. Turning AD off again does not tick that box back.
        cbComputerNameIsUser.Enabled = Not cbUseAD.Checked
        lblDBPath.Visible = Not cbUseAD.Checked
        tbDBPath.Visible = Not cbUseAD.Checked
        bnSelDBPath.Visible = Not cbUseAD.Checked
        If cbUseAD.Checked Then cbComputerNameIsUser.Checked = False
        pnlOpt2.Visible = Not cbUseAD.Checked


        ' With one signature for all accounts, the per-account grid and the group-based deployment
        ' options are hidden, and the deployment image and link are shown.
        gvAccount.Visible = Not cbOneSignatureForAll.Checked
        cbDeployWhereUserInGroup.Visible = Not cbOneSignatureForAll.Checked
        cbJustDeploySignatures.Visible = Not cbOneSignatureForAll.Checked

        If cbOneSignatureForAll.Checked Then
            ppDeployImage.Visible = True
            LIChangeDeployment.Visible = True
        Else
            ppDeployImage.Visible = False
            LIChangeDeployment.Visible = False
        End If


        ' These clears happen in a chain. One signature for all unticks the group option. An
        ' unticked group option then unticks and disables JustDeploySignatures. So
        ' JustDeploySignatures can stay ticked only while DeployWhereUserInGroup is ticked.
        If cbOneSignatureForAll.Checked = True Then
            cbDeployWhereUserInGroup.Checked = False
            cbJustDeploySignatures.Checked = False
        End If

        If cbDeployWhereUserInGroup.Checked = False Then
            cbJustDeploySignatures.Checked = False
            cbJustDeploySignatures.Enabled = False
        Else
            cbJustDeploySignatures.Enabled = True
        End If


        ' Language text beginning with "de" in any case picks the German strings; anything else
        ' picks English.
        If Demoversion Then
            lblModeInfo.Text = "Trial Version"
            If cboLanguage.Text.ToLower.StartsWith("de") Then
                Me.Text = "GALVENO-Sign Konfigurations Manager - DEMO-Version - © ci solution GmbH 2005-2024"
            Else
                Me.Text = "GALVENO-Sign Configuration Manager - TRIAL-Version - © ci solution GmbH 2005-2024"
            End If
            lblSupportInfo.Visible = False
        Else
            If cboLanguage.Text.ToLower.StartsWith("de") Then
                Me.Text = "GALVENO-Sign Konfigurations Manager - Registrierte Version - © ci solution GmbH 2005-2024"
                lblModeInfo.Text = "Registriert für: " & mySettings.INI_Username
                lblSupportInfo.Text = "Support bis: "
            Else
                Me.Text = "GALVENO-Sign Configuration Manager - Registered Version - © ci solution GmbH 2005-2024"
                lblModeInfo.Text = "Registered for: " & mySettings.INI_Username
                lblSupportInfo.Text = "Support to: "
            End If

            ' a_date is the support end date. Parse failures are swallowed by the Catch below,
            ' leaving the label with only its prefix and the colour and subtitle unchanged.
            Dim a_date As Date
            Try
                a_date = Today.AddDays(-1)
                ' In this branch, today plus INI_MaintenanceDuration months gives the end date.
                ' The other branch counts the same setting in years from the stored date.
                If mySettings.INI_IsCIPVerified = True Or cbLicenceFromCICloudPortal.Checked = True Then
                    a_date = DateAdd(DateInterval.Month, mySettings.INI_MaintenanceDuration, Today)
                    lblSupportInfo.Text &= String.Format("{0:d}", a_date)
                Else
                    lblSupportInfo.Visible = True
                    ' INI_MaintenanceDate is read by fixed positions: characters 0–1 are the day,
                    ' 3–4 the month and 6–9 the year, so a 10-character dd.mm.yyyy value is
                    ' expected. With a duration of 2, the end date is that day two years later.
                    Dim sDate As Date = DateSerial(CInt(mySettings.INI_MaintenanceDate.Substring(6, 4)), _
                                            CInt(mySettings.INI_MaintenanceDate.Substring(3, 2)), _
                                            CInt(mySettings.INI_MaintenanceDate.Substring(0, 2)))
                    a_date = DateAdd(DateInterval.Year, mySettings.INI_MaintenanceDuration, sDate)
                    lblSupportInfo.Text &= String.Format("{0:d}", a_date)
                End If
                ' The label is green only when the end date is after today; today itself or any
                ' earlier date shows red.
                If a_date > Today Then
                    lblSupportInfo.ForeColor = Color.DarkGreen
                Else
                    lblSupportInfo.ForeColor = Color.DarkRed
                End If
                lblSubtitle.Text = mySettings.INI_Username & "      |"
                lblSupport2.Text = lblSupportInfo.Text
                lblSupport2.ForeColor = lblSupportInfo.ForeColor
                ' The second support label copies the first and is placed 10 pixels to the right
                ' of the subtitle's right edge.
                lblSupport2.Left = lblSubtitle.Left + lblSubtitle.Width + 10
            Catch ex As Exception
            End Try

        End If
        ' lblTitle mirrors the window title set in either branch above.
        lblTitle.Text = Me.Text


        pnlOWA.Enabled = cbUpdateOWA.Checked

        ' All four mode radios are enabled unconditionally. When cbUpdateOWA is off, their
        ' visibility and the credential fields keep whatever state they already had.
        rbUseWinIntegrated.Enabled = True
        rbUseWinBasic.Enabled = True
        rbUseFBAUser.Enabled = True
        rbUseFBADomainUser.Enabled = True

        If cbUpdateOWA.Checked Then
            gbOWASettings.Visible = True

            SetLanguageGB5(cboLanguage.Text)

            ' In OWA mode only the integrated and FBA domain user radios are visible. The basic
            ' and FBA user radios are hidden but may remain checked, in which case the branches
            ' below still apply.
            rbUseWinIntegrated.Visible = True
            rbUseWinBasic.Visible = False
            rbUseFBAUser.Visible = False
            rbUseFBADomainUser.Visible = True

            rbUseWinIntegrated.Enabled = True
            rbUseWinBasic.Enabled = True
            rbUseFBAUser.Enabled = True
            rbUseFBADomainUser.Enabled = True

            bnTestForm.Visible = True

            ' Integrated mode hides all credentials. Basic and FBA user modes show user and
            ' password. FBA domain user also shows the domain.
            If rbUseWinIntegrated.Checked Then
                lblUser.Visible = False
                lblPassword.Visible = False
                lblDomain.Visible = False

                TxtUser.Visible = False
                TxtPassword.Visible = False
                TxtDomain.Visible = False

            ElseIf rbUseWinBasic.Checked Then
                lblUser.Visible = True
                lblPassword.Visible = True
                lblDomain.Visible = False

                TxtUser.Visible = True
                TxtPassword.Visible = True
                TxtDomain.Visible = False
            ElseIf rbUseFBAUser.Checked Then
                lblUser.Visible = True
                lblPassword.Visible = True
                lblDomain.Visible = False

                TxtUser.Visible = True
                TxtPassword.Visible = True
                TxtDomain.Visible = False

            ElseIf rbUseFBADomainUser.Checked Then
                lblUser.Visible = True
                lblPassword.Visible = True
                lblDomain.Visible = True

                TxtUser.Visible = True
                TxtPassword.Visible = True
                TxtDomain.Visible = True
            End If
        End If
        ' The three hint labels follow whether the user box is visible.
        lblnoDom.Visible = TxtUser.Visible
        lblDomUser.Visible = TxtUser.Visible
        lblyourDom.Visible = TxtUser.Visible

        cmdReadFonts.Visible = cbFonts.Checked

        ' The UNC path controls work only when user data is allowed and EWS XML is off.
        lblUncPath.Enabled = cbAllowUserData.Checked AndAlso cbEWSXML.Checked = False
        tbPath.Enabled = cbAllowUserData.Checked AndAlso cbEWSXML.Checked = False
        bnSelectxmlUNC.Enabled = cbAllowUserData.Checked AndAlso cbEWSXML.Checked = False
        bnConfigureEdit.Enabled = cbAllowUserData.Checked
        ' The EWS XML box is usable only when user data is allowed and EWS is configured.
        cbEWSXML.Enabled = cbAllowUserData.Checked
        If cbAllowUserData.Checked Then
            cbEWSXML.Enabled = mySettings.INI_EWSIsConfigured
        End If


        pnlUseEWS.Enabled = cbUseEWS.Checked

        ' The other-users EWS box can only be changed once EWS is configured; ticking it disables
        ' the multi-user path controls.
        cbEWSotherUsers.Enabled = mySettings.INI_EWSIsConfigured
        tbPathMultiUserSig.Enabled = Not cbEWSotherUsers.Checked
        lblPathMultiUserSig.Enabled = Not cbEWSotherUsers.Checked
        bnPathMultiUserSig.Enabled = Not cbEWSotherUsers.Checked
        bnOtherUserEdit.Enabled = cbEWSotherUsers.Checked

        ' This overrides the assignment two lines above. The edit button is enabled when the path,
        ' after trimming, is non-empty or EWS other users is ticked.
        bnOtherUserEdit.Enabled = (Not String.IsNullOrEmpty(tbPathMultiUserSig.Text.Trim)) Or cbEWSotherUsers.Checked
        ' The status icon and message depend only on INI_EWSIsConfigured.
        If mySettings.INI_EWSIsConfigured Then
            pbTestresult.Image = My.Resources.check1
            If cboLanguage.Text.ToLower.StartsWith("de") Then
                lblIsEWSConfigured.Text = "Dieses Feature ist fertig Konfiguriert."
            Else
                lblIsEWSConfigured.Text = "This feature is already configured."
            End If
        Else
            pbTestresult.Image = My.Resources.delete
            If cboLanguage.Text.ToLower.StartsWith("de") Then
                lblIsEWSConfigured.Text = "Dieses Feature ist nicht Konfiguriert."
            Else
                lblIsEWSConfigured.Text = "This feature is not configured."
            End If
        End If

        ' The mail server group is enabled when either the log mail option or the statistics mail
        ' option is ticked.
        gvExServer.Enabled = chkSendLogsbyMail.Checked Or chkStatisticbyMail.Checked

        ' Unlike Init, this rebuilds the command text even when the user box is empty, leaving an
        ' empty quoted user.
        If cbExchangeImpersonate.Checked = True Then
            tbCmdlet.Text = "New-ManagementRoleAssignment -Name:bralariaImpersonation -Role:ApplicationImpersonation -User:" & Chr(34) & TxtUser.Text & Chr(34)
        Else
            tbCmdlet.Text = "get-mailbox | add-mailboxpermission -user " & Chr(34) & TxtUser.Text & Chr(34) & " -accessrights fullaccess"
        End If

        ' The portal checkboxes can be changed only when the settings report cloud verification.
        pbIsCloudVerified.Visible = mySettings.INI_IsCIPVerified
        cbLicenceFromCICloudPortal.Enabled = mySettings.INI_IsCIPVerified
        cbUsersFromCICloudPortal.Enabled = mySettings.INI_IsCIPVerified


        ' The two panels overlap when the stored setting and the checkbox disagree. For example, a
        ' stored True with the box unticked gives True Or False for the header and False Or True
        ' for the normal panel, so both are shown. When both are True only the header is shown;
        ' when both are False only the normal panel is shown.
        pnlRegHeader.Visible = (mySettings.INI_LicenceFromCICloudPortal Or cbLicenceFromCICloudPortal.Checked)
        pnlregNormal.Visible = (mySettings.INI_LicenceFromCICloudPortal = False Or cbLicenceFromCICloudPortal.Checked = False)


        If mySettings.INI_IsCIPVerified Then
            pbIsCloudResult.Image = My.Resources.check1
            If cboLanguage.Text.ToLower.StartsWith("de") Then
                lblIsCloudConfigured.Text = "Dieses Feature ist fertig Konfiguriert."
            Else
                lblIsCloudConfigured.Text = "This feature is already configured."
            End If
        Else
            pbIsCloudResult.Image = My.Resources.delete
            If cboLanguage.Text.ToLower.StartsWith("de") Then
                lblIsCloudConfigured.Text = "Dieses Feature ist nicht Konfiguriert."
            Else
                lblIsCloudConfigured.Text = "This feature is not configured."
            End If
        End If

        ' The UTC label is refreshed here as well, since this method also runs outside Init.
        lblUTC.Text = "UTC:" & mySettings.INI_SaveDateTimeUTC
    End Sub

#End Region

End Class
