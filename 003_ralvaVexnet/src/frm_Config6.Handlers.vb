' Event handlers for a multi-tab configuration form. Almost every text box, check box and option
' click feeds the same dirty-flag path: once StartupComplete is set, SomeChanged is raised and
' CheckButtonState re-evaluates the buttons, so changes made while the form loads are not counted.
' Secondary tools (cloud and EWS tests, proxy, regex, replace-by-day, OWA extensions, other-user
' editing) are created fresh and handed to garbeLor.ShowConfigFormInPanel. While that panel is
' visible, the close button routes to the active child's BackButton instead of closing the form.
' The form also draws its own title bar for dragging, maximising and resizing, offers an
' owner-drawn colour picker for the page background, and slides a cover panel away after loading.
Option Compare Text

Imports System.Security.Principal
Imports System.IO
Imports ralvaVex.net.ralvaVexServices
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions


Partial Public Class frm_Config6
    Inherits System.Windows.Forms.Form

#Region "Laden UserInfo"
    ''' <summary>
    ''' Fills ListBox2 with the members of the group chosen in ListBox1, then refreshes both count
    ''' labels in German or English according to cboLanguage. If nothing is selected,
    ''' SelectedItem.ToString throws and the outer Catch shows the full exception text.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            Dim liste As List(Of String)
            ' Cleared before the lookup, so a failed lookup leaves the member list empty rather
            ' than showing the previous group's members.
            Me.ListBox2.Items.Clear()
            liste = garbeLor.GetADGroupMembers(Me.ListBox1.SelectedItem.ToString)
            ' Copies the returned names one by one in their original order; an empty result leaves
            ' ListBox2 empty and the label shows a count of 0.
            For i = 0 To liste.Count - 1
                Me.ListBox2.Items.Add(liste(i))
            Next
            ' Only the prefix of the language text is tested, so any entry starting with "de"
            ' gives the German labels; every other value gives English.
            If Me.cboLanguage.Text.ToLower.StartsWith("de") Then
                Me.lblGroups.Text = "Gruppen: (" & Me.ListBox1.Items.Count & ")"
                Me.lblMembers.Text = "Mitglieder: (" & Me.ListBox2.Items.Count & ")"
            Else
                Me.lblGroups.Text = "Groups: (" & Me.ListBox1.Items.Count & ")"
                Me.lblMembers.Text = "Member(s): (" & Me.ListBox2.Items.Count & ")"
            End If
            ' Kept in its own Try so a failure here does not discard the lists and labels already
            ' filled in.
            Try
                Me.tbSelectedGroup.Text = Me.ListBox1.SelectedItem.ToString
            Catch ex As Exception
            End Try

        Catch ex As Exception
            MessageBox.Show("Error: " & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' These options mark the form changed without checking StartupComplete, because Click is
    ''' raised by user action rather than by values set while the form loads.
    ''' </summary>
    Private Sub rbMyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUseWinIntegrated.Click, rbUseWinBasic.Click, rbUseFBAUser.Click, rbUseFBADomainUser.Click, cbFonts.Click, cbHandleImages2016.Click, cbLicenceFromCICloudPortal.Click
        SomeChanged = True
        CheckButtonState()
    End Sub

    ''' <summary>
    ''' Switching between the two view options applies the settings at once instead of marking the
    ''' form as changed.
    ''' </summary>
    Private Sub rbMyClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbView1.Click, rbView0.Click
        Call ApplySettings()
    End Sub


    ''' <summary>
    ''' Typing in the account box forces the domain-user authentication option, so the entered
    ''' account and the selected mode cannot disagree.
    ''' </summary>
    Private Sub tbBBAccount_KeyUp(sender As Object, e As KeyEventArgs)

        If rbUseFBADomainUser.Checked = False Then
            rbUseFBADomainUser.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Shared TextChanged handler for every listed text box. Setting the text from code also raises
    ''' TextChanged, so the StartupComplete guard keeps values filled in during loading from marking
    ''' the form as changed.
    ''' </summary>
    Private Sub myHandleTextchanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles tbDBPath.TextChanged, _
                            tbracf.TextChanged, _
                            tbrac.TextChanged, _
                            tbrbc.TextChanged, _
                            tbrenameto.TextChanged, _
                            tbosp.TextChanged, _
                            tbintern.TextChanged, _
                            tbov1.TextChanged, _
                            tbov5.TextChanged, _
                            tbov4.TextChanged, _
                            tbov3.TextChanged, _
                            tbov2.TextChanged, _
                            tbLogfile.TextChanged, _
                            tbrtftag.TextChanged, _
                            TxtDomain.TextChanged, _
                            tbOtherDomain.TextChanged, _
                            tbldapkey.TextChanged, _
                            tbldapAuth.TextChanged, _
                            tbldappass.TextChanged, _
                            tbldapuser.TextChanged, _
                            tbrbcftt.TextChanged, _
                            tbracftt.TextChanged, _
                            tbmultifileContains.TextChanged, _
                            tbmultifileStart.TextChanged, _
                            tbSepEnd.TextChanged, _
                            tbSepMidS.TextChanged, _
                            tbSepStart.TextChanged, _
                            tbSepMidE.TextChanged, _
                            tbCloudJustForGroup.TextChanged, _
                            tbCloudUserExchangeAccount.TextChanged, _
                            tbCloudDomain.TextChanged, _
                            tbCloudPass.TextChanged, _
                            tbCloudUser.TextChanged, _
                            tbCloudHost.TextChanged, _
                            tbQRSize.TextChanged, _
                            txtWordPath.TextChanged, _
                            tbPathMultiUserSig.TextChanged, _
                            tbSQLCString.TextChanged, _
                            TxtServerIP.TextChanged, _
                            TxtUser.TextChanged, _
                            TxtPassword.TextChanged, _
                            tbSQLPass.TextChanged, _
                            TextBoxSerial.TextChanged, _
                            TextBoxUsers.TextChanged, _
                            TextBoxName.TextChanged, _
                            tboad5.TextChanged, _
                            tboad4.TextChanged, _
                            tboad3.TextChanged, _
                            tboad2.TextChanged, _
                            tboad1.TextChanged, _
                            tbifsheight.TextChanged, _
                            tbifswidth.TextChanged, _
                            tbifstop.TextChanged, _
                            tbifsleft.TextChanged, _
                            tbifsQuality.TextChanged, _
                            tbTerminalServer.TextChanged, _
                            tbDeleteIgnoreThisGroup.TextChanged, _
                            tbPath.TextChanged, _
                            tbmultilingual.TextChanged, _
                            tbOsDTime.TextChanged, tbReplace2.TextChanged, tbRoamingAddIndicator.TextChanged, tbRoamingAddValues.TextChanged

        If StartupComplete Then
            SomeChanged = True
            CheckButtonState()
        End If

    End Sub


    ''' <summary>
    ''' tbCloudPictures and tbOWAPath mirror each other when focus leaves either one. The copy
    ''' raises TextChanged on the other box, which marks the form changed once startup is complete.
    ''' </summary>
    Private Sub tbCloudPictures_Leave(sender As Object, e As EventArgs) Handles tbCloudPictures.Leave
        tbOWAPath.Text = tbCloudPictures.Text
    End Sub
    Private Sub tbCloudPictures_TextChanged(sender As Object, e As EventArgs) Handles tbCloudPictures.TextChanged
        If StartupComplete Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of tbCloudPictures_Leave; the box edited last wins, because leaving it
    ''' overwrites the other box.
    ''' </summary>
    Private Sub tbOWAPath_Leave(sender As Object, e As EventArgs) Handles tbOWAPath.Leave
        tbCloudPictures.Text = tbOWAPath.Text
    End Sub
    Private Sub tbOWAPath_TextChanged(sender As Object, e As EventArgs) Handles tbOWAPath.TextChanged
        If StartupComplete Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub
    ''' <summary>
    ''' Shared CheckedChanged handler. As with text boxes, check states set by code during loading
    ''' are ignored until StartupComplete is true.
    ''' </summary>
    Private Sub myCheckBoxHandleCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                            CheckSignatureOutgoing.CheckedChanged, _
                            cbaddb.CheckedChanged, _
                            cbCreateRtfFromHtm.CheckedChanged, _
                            cbDeleteOtherSignatures.CheckedChanged, _
                            cbDeployWhereUserInGroup.CheckedChanged, _
                            cbDeploySubFolders.CheckedChanged, _
                            cbOnlyDefProfile.CheckedChanged, _
                            cbOneSignatureForAll.CheckedChanged, _
                            cbDoNotAllowUserChange.CheckedChanged, _
                            cbAllowUserData.CheckedChanged, _
                            cbUseAD.CheckedChanged, _
                            cbUsersFromCICloudPortal.CheckedChanged, _
                            cbComputerNameIsUser.CheckedChanged, _
                            cbLcs.CheckedChanged, _
                            cbNoAdExit.CheckedChanged, _
                            cbNoSplash.CheckedChanged, _
                            cbUpdateOWA.CheckedChanged, _
                            cbLcm.CheckedChanged, _
                            cbIoc.CheckedChanged, _
                            cbSetreg.CheckedChanged, cbUnicode.CheckedChanged, _
                            cbMFSCreate.CheckedChanged, _
                            cbMFCCreate.CheckedChanged, _
                            cbMFECreate.CheckedChanged, _
                            cbCreateMacInfo.CheckedChanged, _
                            cbCloudImpersonate.CheckedChanged, _
                            cbCloudAutoDiscover.CheckedChanged, _
                            cbUpdateCloud.CheckedChanged, _
                            cbDeletePicturesWithDocument.CheckedChanged, _
                            chkSendMailOnlyOnError.CheckedChanged, _
                            cbDeleteNewTheme.CheckedChanged, _
                            cbDeleteNewStationery.CheckedChanged, _
                            cbOffice2013SendPicturesWithDocument.CheckedChanged, _
                            cbSignaturesReadOnly.CheckedChanged, _
                            cbSignaturesToContact.CheckedChanged, _
                            cbExchangeImpersonate.CheckedChanged, _
                            cbNotSaveThumnail.CheckedChanged, _
                            cbNotSavejpegPhoto.CheckedChanged, _
                            cbUseEWS.CheckedChanged, _
                            cbEWSXML.CheckedChanged, _
                            cbDebug.CheckedChanged, _
                            cbDebugOnlyErrors.CheckedChanged, _
                            cbShowOnScreenDebug.CheckedChanged, _
                            cbEWSotherUsers.CheckedChanged, _
                            cbDetectAccountAutomatic.CheckedChanged, _
                            cbAutoAddSignatureOnReply.CheckedChanged, _
                            chkStatisticbyMail.CheckedChanged, _
                            cbSendASotherUsers.CheckedChanged, _
                            cbExitEWSifAD.CheckedChanged, _
                cbLicenceFromCICloudPortal.CheckedChanged, _
                cbUseTLS12.CheckedChanged, _
                            chkSendLogsbyMail.CheckedChanged, _
                cbNoCloudUpdate.CheckedChanged, cbDisableRoamingSignatures.CheckedChanged, cbJustDeploySignatures.CheckedChanged

        If StartupComplete Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub
    ''' <summary>
    ''' Opens the fixed help page through Process.Start, which hands it to the system's default
    ''' handler.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Process.Start("http://technet.microsoft.com/en-us/library/aa997435.aspx")
    End Sub
    ''' <summary>
    ''' Builds a new cloud test form on each click and pre-fills it from the current cloud settings.
    ''' The mailbox box gets a fixed placeholder that the user is expected to overwrite.
    ''' </summary>
    Private Sub bnTestCloud_Click(sender As Object, e As EventArgs) Handles bnTestCloud.Click
        pf_Test_Cloud = New frmTest_Cloud()
        pf_Test_Cloud.tbServer.Text = Me.tbCloudHost.Text
        pf_Test_Cloud.cbUseAutodiscover.Checked = Me.cbCloudAutoDiscover.Checked
        pf_Test_Cloud.cbImpersonate.Checked = Me.cbCloudImpersonate.Checked
        pf_Test_Cloud.tbUser.Text = Me.tbCloudUser.Text
        pf_Test_Cloud.tbPassword.Text = Me.tbCloudPass.Text
        pf_Test_Cloud.tbMailbox.Text = "Mailbox@cloud.company.com"
        ' Shown inside the configuration panel rather than as its own window; bnClose_Click later
        ' recognises it by its form name.
        garbeLor.ShowConfigFormInPanel(pf_Test_Cloud)
    End Sub
#End Region

#Region "Einstellungen Laden"
    ''' <summary>
    ''' Shared by the three proxy buttons. Each call creates a new proxy form and replaces the
    ''' reference kept in pf_ProxySettings.
    ''' </summary>
    Sub ShowProxySettings()
        pf_ProxySettings = New frm_Proxy()
        garbeLor.ShowConfigFormInPanel(pf_ProxySettings)
    End Sub

    ''' <summary>
    ''' Opens the QR dialog modally, then reads the size stored in garbeLor.mySettings back into
    ''' tbQRSize. That assignment raises TextChanged and marks the form changed. Any exception is
    ''' swallowed silently.
    ''' </summary>
    Private Sub bnCreateSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnCreateSample.Click
        Try
            Dim fQRCode = New frm_QrCode
            fQRCode.ShowDialog()
            tbQRSize.Text = garbeLor.mySettings.INI_QRImageZize

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Entering the grid at all counts as a change, even if no cell is edited afterwards.
    ''' </summary>
    Private Sub gvDefDomainValues_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvDefDomainValues.Enter
        SomeChanged = True
        CheckButtonState()
    End Sub

    ''' <summary>
    ''' GetFolder receives the text box itself, so a chosen folder lands directly in
    ''' tbPathMultiUserSig.
    ''' </summary>
    Private Sub bnPathMultiUserSig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnPathMultiUserSig.Click
        GetFolder(tbPathMultiUserSig)
    End Sub

    Private Sub gvAutoGroup_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvAutoGroup.Enter
        SomeChanged = True
        CheckButtonState()
    End Sub


    ''' <summary>
    ''' Fills the cloud boxes with demo values and leaves the password untouched. Each assignment
    ''' raises TextChanged, so after startup the form is marked changed.
    ''' </summary>
    Private Sub bnCloudDemoData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnCloudDemoData.Click
        Me.tbCloudHost.Text = "outlook.office365.com"
        Me.tbCloudUserExchangeAccount.Text = "demo.user@demo-tenant.example"
        Me.tbCloudDomain.Text = "demo-tenant.example"
        Me.tbCloudUser.Text = "admin.user@demo-tenant.example"
    End Sub


    ''' <summary>
    ''' Covers the window with the blue start panel, hides the config panel and the enlarged images,
    ''' fills the colour picker, applies the background colour and tooltip timing, and limits the
    ''' height to the screen. It then starts the timer that slides the panel away. Any exception is
    ''' shown in a message box.
    ''' </summary>
    Private Sub frm_Config6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ShowBluePanel7()
            Me.pnlConfig.Visible = False
            Me.pbw10big.Visible = False
            Me.pbLogoBig.Visible = False
            ' Every KnownColor name is resolved through Color.FromName. System colours such as
            ' Control are skipped, as are names starting with "transp" (Transparent), which would
            ' draw no visible swatch; a name such as AliceBlue is kept.
            Dim names As String() = [Enum].GetNames(GetType(KnownColor))
            For Each name As String In names
                Dim known As Color = Color.FromName(name)
                If Not known.IsSystemColor AndAlso Not known.Name.ToLower.StartsWith("transp") Then
                    NumerPanelColorComboBox.Items.Add(known)
                End If
            Next
            InitColors()
            ResizeTab()
            Me.MyToolTip.AutoPopDelay = 5000
            Me.MyToolTip.InitialDelay = 1000
            Me.MyToolTip.ReshowDelay = 500
            Me.MyToolTip.ShowAlways = True
            ' If the designed height exceeds the primary screen's working area, the form moves to
            ' the top and shrinks to fit. For example, a 1100-pixel form on a 1040-pixel working
            ' area ends up at Top 0 with Height 1040.
            If Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
                Me.Top = 0
                Me.Height = Screen.PrimaryScreen.WorkingArea.Height
            End If
            ' Starting the timer last lets the slide-out begin only after the layout above is
            ' complete.
            Call EnableTimer1()
            Call CheckButtonState()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Owner-draw routine for the colour picker. Each item is a Color and is drawn as a swatch
    ''' followed by its name. Index -1 (no item) gets only the background and focus rectangle.
    ''' </summary>
    Private Sub ComboBox_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles NumerPanelColorComboBox.DrawItem
        e.DrawBackground()
        e.DrawFocusRectangle()
        If e.Index >= 0 Then
            Dim col As Color = CType(CType(sender, ComboBox).Items(e.Index), Color)
            ' The swatch is square to the item height, minus a small margin. With Bounds.Top 32
            ' and Height 16, r is (2, 34, 16, 11), and Inflate(1, 1) later turns it into (1, 33,
            ' 18, 13) for the black frame.
            Dim r As Rectangle = New Rectangle(2, e.Bounds.Top + 2, e.Bounds.Height, e.Bounds.Height - 5)
            Dim myBrush As Brush = Brushes.White
            e.DrawBackground()
            e.DrawFocusRectangle()

            ' White text for the highlighted item and for the edit portion of the combo box; black
            ' on the normal list background.
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected OrElse (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit Then
                myBrush = Brushes.White
            Else
                myBrush = Brushes.Black
            End If

            ' Pen and brush are created per colour and disposed by Using; the shared Brushes and
            ' Pens objects are not disposed.
            Using colPen As New Pen(col), colBrush As New SolidBrush(col)
                e.Graphics.DrawRectangle(colPen, r)
                e.Graphics.FillRectangle(colBrush, r)
            End Using
            r.Inflate(1, 1)
            e.Graphics.DrawRectangle(Pens.Black, r)
            ' The name starts 5 pixels to the right of the swatch and is centred vertically with
            ' integer division. With item height 16, Top 32 and a font height of 13, it is drawn
            ' at (21, 33).
            e.Graphics.DrawString(col.Name, CType(sender, ComboBox).Font, myBrush, e.Bounds.Height + 5, ((e.Bounds.Height - CType(sender, ComboBox).Font.Height) \ 2) + e.Bounds.Top)
        End If
    End Sub

    ''' <summary>
    ''' The chosen colour becomes the form's BackColor. A selection that is not a Color makes the
    ''' cast throw, and the exception text is shown.
    ''' </summary>
    Private Sub NumerPanelColorComboBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumerPanelColorComboBox.SelectedValueChanged
        Try
            Dim v As Object = Me.NumerPanelColorComboBox.SelectedItem
            Dim ComboBoxPanelColor As Color = CType(v, Color)
            Me.BackColor = ComboBoxPanelColor
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' InitColors copies the form's current BackColor, so the tab pages and group boxes follow the
    ''' form colour.
    ''' </summary>
    Private Sub NumerPanelColorComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NumerPanelColorComboBox.SelectedIndexChanged
        Call InitColors()
    End Sub
    ''' <summary>
    ''' Tab pages and the listed group boxes do not take their colour from the form automatically,
    ''' so the form's BackColor is copied to each of them explicitly. It is also called during Load
    ''' after the picker is filled.
    ''' </summary>
    Private Sub InitColors()
        For i = 0 To Me.TabControl1.TabCount - 1
            Me.TabControl1.TabPages(i).BackColor = Me.BackColor
        Next
        Me.gvAccount.BackColor = Me.BackColor
        Me.gvDefDomainValues.BackColor = Me.BackColor
        Me.gvDeleteIfEmpty.BackColor = Me.BackColor
        Me.gvExceptions.BackColor = Me.BackColor
        Me.gvExServer.BackColor = Me.BackColor
        Me.gvRACfG.BackColor = Me.BackColor
        Me.gvRbCfG.BackColor = Me.BackColor
        Me.gvReplace.BackColor = Me.BackColor
        Me.gvReplaceInVarAtRuntime.BackColor = Me.BackColor
    End Sub
#End Region

    ''' <summary>
    ''' Shows a fixed information text in German or English, chosen by the language prefix as
    ''' elsewhere in this form.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If Me.cboLanguage.Text.ToLower.StartsWith("de") Then
            MessageBox.Show("GALVENO-Sign ist Zertifiziert durch Microsoft und VeriSign.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("GALVENO-Sign is certified by Microsoft and VeriSign.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Like the other panel tools, creates a new instance each time and keeps it in a field, so
    ''' bnClose_Click can call its BackButton.
    ''' </summary>
    Private Sub cmdAddGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddGroup.Click
        pf_ReplacebyDay = New frmReplacebyDay()
        garbeLor.ShowConfigFormInPanel(pf_ReplacebyDay)
    End Sub

    Private Sub bnTestRegex_Click(sender As Object, e As EventArgs) Handles bnTestRegex.Click
        pf_RegexTest = New frmRegexTest()
        garbeLor.ShowConfigFormInPanel(pf_RegexTest)
    End Sub

    ''' <summary>
    ''' Relays label resizes to ResizeTab.
    ''' </summary>
    Private Sub lblInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInfo.Resize
        ResizeTab()
    End Sub
    Private Sub ResizeTab()
    End Sub

    'Menu
#Region "menu11"

    ''' <summary>
    ''' Stores the cursor's offset from the form's top-left corner when a drag starts on the custom
    ''' title bar. For example, cursor X 500 with form Left 300 gives mousex 200.
    ''' </summary>
    Private Sub PnlTopBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PnlTopBar.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    ''' <summary>
    ''' Keeps that offset while the mouse moves. Continuing the example, cursor X 550 gives Left 550
    ''' - 200 = 350, so the form follows the cursor without jumping.
    ''' </summary>
    Private Sub PnlTopBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PnlTopBar.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub PnlTopBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PnlTopBar.MouseUp
        drag = False
    End Sub
    ''' <summary>
    ''' While a child tool is shown in the config panel, the close button acts as a back button for
    ''' that tool and the form stays open. Only when the panel is hidden does it close the form.
    ''' </summary>
    Private Sub bnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnClose.Click
        If pnlConfig.Visible = True Then
            ' Select Case compares the lower-cased name of the active child form with each
            ' lower-cased form name; Option Compare Text would make this comparison
            ' case-insensitive anyway. A name matching no case calls no BackButton, but the user
            ' is still restored below.
            Select Case garbeLor.ActiveChildForm.Name.ToLower
                Case Is = "frmtest_owa".ToLower
                    If Not pf_Test_OWA Is Nothing Then pf_Test_OWA.BackButton()
                Case Is = "frmTest_Cloud".ToLower
                    If Not pf_Test_Cloud Is Nothing Then pf_Test_Cloud.BackButton()
                Case Is = "frmReplacebyDay".ToLower
                    If Not pf_ReplacebyDay Is Nothing Then pf_ReplacebyDay.BackButton()
                Case Is = "frmRegexTest".ToLower
                    If Not pf_RegexTest Is Nothing Then pf_RegexTest.BackButton()
                Case Is = "frmConfigure_EWS".ToLower
                    If Not pf_Configure_EWS Is Nothing Then pf_Configure_EWS.BackButton()
                Case Is = "frm_OUsersEdit".ToLower
                    ' The other-user editor is kept on garbeLor rather than in a field of this
                    ' form, unlike the other panel tools.
                    If Not garbeLor.fUserEdit Is Nothing Then garbeLor.fUserEdit.BackButton()
                Case Is = "frm_OWAExtend".ToLower
                    If Not pf_OWAExtend Is Nothing Then pf_OWAExtend.BackButton()
                Case Is = "frm_Proxy".ToLower
                    If Not pf_ProxySettings Is Nothing Then pf_ProxySettings.BackButton()
            End Select
            ' Undoes the user switch made by bnOtherUserEdit_Click, which saved the logged-on user
            ' in SaveLastCurrentUser before editing another one.
            If Not garbeLor.SaveLastCurrentUser Is Nothing Then garbeLor.CurrentUser = garbeLor.SaveLastCurrentUser
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles between maximised and normal, then refreshes the button image to match the new
    ''' state.
    ''' </summary>
    Private Sub bnMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnMax.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
        CheckMaxImage()
    End Sub
    ''' <summary>
    ''' Double-clicking the custom title bar does the same toggle as the maximise button.
    ''' </summary>
    Private Sub PnlTopBar_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PnlTopBar.DoubleClick
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
        CheckMaxImage()
    End Sub

    ''' <summary>
    ''' Any state other than Normal gets the restore-style image. After the two toggles above, that
    ''' state can only be Maximized.
    ''' </summary>
    Private Sub CheckMaxImage()
        If Me.WindowState = FormWindowState.Normal Then
            bnMax.Image = My.Resources.Resources.maximize
        Else
            bnMax.Image = My.Resources.Resources.windows
        End If
    End Sub

    Private Sub bnMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnMin.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub MyMenu1_MenuResized(ByVal isMinimized As Boolean) Handles MyMenu1.MenuResized

    End Sub

    ''' <summary>
    ''' A left press on the corner label releases mouse capture and builds a window message with
    ''' these fixed codes. The form's default window procedure then handles the press, so the
    ''' borderless form can be resized from that point.
    ''' </summary>
    Private Sub lblResize_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblResize.MouseDown
        If e.Button = MouseButtons.Left Then
            Me.lblResize.Capture = False
            Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(&H11), IntPtr.Zero)
            Me.DefWndProc(msg)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Unchecking the option raises CheckedChanged, which marks the form changed after startup;
    ''' CheckButtonState is also called here directly.
    ''' </summary>
    Private Sub ppDeployImage_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ppDeployImage.DoubleClick
        Me.cbOneSignatureForAll.Checked = False
        CheckButtonState()
    End Sub

    ''' <summary>
    ''' Shows the enlarged image over the small one. Its right edge sits 10 pixels past the right
    ''' edge of PictureBox1: with Left 100, Width 40 and a large width of 120, it is placed at 100 +
    ''' 40 - 120 + 10 = 30.
    ''' </summary>
    Private Sub PictureBox1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseHover
        If Me.pbw10big.Visible = False Then
            Me.pbw10big.Visible = True
            Me.pbw10big.Left = Me.PictureBox1.Left + Me.PictureBox1.Width - Me.pbw10big.Width + 10
            Me.pbw10big.Top = Me.PictureBox1.Top
        End If
    End Sub

    Private Sub PictureBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
    End Sub
    ''' <summary>
    ''' The enlarged image hides when the mouse leaves it, not when it leaves PictureBox1, whose
    ''' MouseLeave handler is empty; this keeps the enlarged image clickable.
    ''' </summary>
    Private Sub pbw10big_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbw10big.MouseLeave
        Me.pbw10big.Visible = False
    End Sub

#Region "OWA"
    Private Sub bnReadOwaFonts_Click(sender As Object, e As EventArgs)
        OpenOWATestform(True)
    End Sub

    ''' <summary>
    ''' Returns, in list order, the names from dllFileList that do not exist as files in workingDir.
    ''' An empty result means every file was found. Duplicate names are checked, and reported, once
    ''' per occurrence.
    ''' </summary>
    Private Function GetMissingFiles(ByVal workingDir As DirectoryInfo, ByVal dllFileList As List(Of String)) As List(Of String)
        Try
            Dim dllTotal As New List(Of String)()

            For i = 0 To dllFileList.Count - 1
                'Check if file exist in application running folder.
                'If not it add it in to the list of missing files.
                If Not File.Exists(Path.Combine(workingDir.FullName, dllFileList(i))) Then
                    dllTotal.Add(dllFileList(i))
                End If
            Next

            Return (dllTotal)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region 'OWA
#Region "doubleLoockImage"
    ''' <summary>
    ''' Places the enlarged logo 2 pixels up and left of the small title logo, so it appears to grow
    ''' out of it; it hides again on its own MouseLeave.
    ''' </summary>
    Private Sub pbTitleLogo_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTitleLogo.MouseHover
        If Me.pbLogoBig.Visible = False Then
            Me.pbLogoBig.Visible = True
            Me.pbLogoBig.Left = Me.pbTitleLogo.Left - 2
            Me.pbLogoBig.Top = Me.pbTitleLogo.Top - 2
        End If
    End Sub

    Private Sub pbLogoBig_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLogoBig.MouseLeave
        Me.pbLogoBig.Visible = False
    End Sub

    ''' <summary>
    ''' Clicking the enlarged logo opens the fixed web address in the default handler.
    ''' </summary>
    Private Sub pbLogoBig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLogoBig.Click
        System.Diagnostics.Process.Start("http://www.signature-vendor.example")
    End Sub
#End Region

    ''' <summary>
    ''' Cancels every tooltip while the side menu is collapsed.
    ''' </summary>
    Private Sub MyToolTip_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles MyToolTip.Popup
        If MyMenu1.IsMinimized Then
            e.Cancel = True
        End If
    End Sub

    Private Sub pbw10big_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbw10big.Click
        If Me.cboLanguage.Text.ToLower.StartsWith("de") Then
            MessageBox.Show("GALVENO-Sign ist Zertifiziert durch Microsoft und VeriSign.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("GALVENO-Sign is certified by Microsoft and VeriSign.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes directory data when Active Directory use is enabled, then checks the current user
    ''' against four fixed group names. Membership in any one of them is enough. Without it, a
    ''' localised error is shown, the exit is logged and nothing opens.
    ''' </summary>
    Private Sub bnConfigureEWS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnConfigureEWS.Click
        If garbeLor.mySettings.INI_UseActiveDirectory Then
            garbeLor.GetActiveDirectoryData()
        End If
        Dim hasRights As Boolean = False

        'In Domain
        If clsReplacements.FoundUserInGroup("*-ci-admin", garbeLor.CurrentUser, garbeLor.mySettings) Then hasRights = True
        If clsReplacements.FoundUserInGroup("ci-admin", garbeLor.CurrentUser, garbeLor.mySettings) Then hasRights = True
        If clsReplacements.FoundUserInGroup("gm_signaturen", garbeLor.CurrentUser, garbeLor.mySettings) Then hasRights = True
        If clsReplacements.FoundUserInGroup("DE OBMEREL WET GALVENO-Sign-Admin", garbeLor.CurrentUser, garbeLor.mySettings) Then hasRights = True

        If hasRights = False Then
            If garbeLor.mySettings.INI_Language.ToLower.StartsWith("de") Then
                MessageBox.Show("Sie haben keine Rechte, sich mit diesem Parameter anzumelden." & System.Environment.NewLine &
                                "Schlagen Sie ggf. im Handbuch nach den Bedingungen zu diesem Parameter nach.",
                                "Rechte nicht ausreichend!",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Not enough rights to logon with this Parameter." & System.Environment.NewLine &
                                "See Handbook for depencies.",
                                "Not enough rights",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            WriteToEventLog("GALVENO-Sign Admin... Permission exit", EventLogEntryType.Information)
            Return
        End If

        ' With sufficient rights, the EWS form is pre-filled from the cloud host, user and
        ' password fields, and the mailbox gets a placeholder.
        pf_Configure_EWS = New frmConfigure_EWS()
        pf_Configure_EWS.tbEWSServer.Text = Me.tbCloudHost.Text
        pf_Configure_EWS.tbEWSUser.Text = Me.tbCloudUser.Text
        pf_Configure_EWS.tbEWSPassword.Text = Me.tbCloudPass.Text
        pf_Configure_EWS.tbEWSMailbox.Text = "Mailbox@cloud.company.com"
        garbeLor.ShowConfigFormInPanel(pf_Configure_EWS)
    End Sub

#Region "Subs"
    ''' <summary>
    ''' Saves the current user first, so that bnClose_Click can switch back after another user's
    ''' data has been edited.
    ''' </summary>
    Private Sub bnOtherUserEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnOtherUserEdit.Click
        garbeLor.SaveLastCurrentUser = garbeLor.CurrentUser
        EditOtherUser()
    End Sub

    ''' <summary>
    ''' Loads user data from Active Directory or from the database, depending on the setting, and
    ''' then applies the same four-group rights check as bnConfigureEWS_Click. Without rights it
    ''' shows the localised error and returns before ciadmin is set.
    ''' </summary>
    Private Sub EditOtherUser()
        WriteToEventLog("GALVENO-Sign EditOtherUser", EventLogEntryType.Information)
        If garbeLor.mySettings.INI_UseActiveDirectory Then
            garbeLor.GetActiveDirectoryData()
        Else
            garbeLor.GetDatabaseData()
        End If
        Dim hasRights As Boolean = False

        'In Domain
        If clsReplacements.FoundUserInGroup("*-ci-admin", garbeLor.CurrentUser, garbeLor.mySettings) Then hasRights = True
        If clsReplacements.FoundUserInGroup("ci-admin", garbeLor.CurrentUser, garbeLor.mySettings) Then hasRights = True
        If clsReplacements.FoundUserInGroup("gm_signaturen", garbeLor.CurrentUser, garbeLor.mySettings) Then hasRights = True
        If clsReplacements.FoundUserInGroup("DE OBMEREL WET GALVENO-Sign-Admin", garbeLor.CurrentUser, garbeLor.mySettings) Then hasRights = True

        If hasRights = False Then
            If garbeLor.mySettings.INI_Language.ToLower.StartsWith("de") Then
                MessageBox.Show("Sie haben keine Rechte, sich mit diesem Parameter anzumelden." & System.Environment.NewLine &
                                "Schlagen Sie ggf. im Handbuch nach den Bedingungen zu diesem Parameter nach.",
                                "Rechte nicht ausreichend!",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Not enough rights to logon with this Parameter." & System.Environment.NewLine &
                                "See manual for depencies.",
                                "Not enough rights",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            WriteToEventLog("GALVENO-Sign Admin... Permission exit", EventLogEntryType.Information)
            Return
        End If
        garbeLor.ciadmin = True
        garbeLor.fUserEdit = New frm_OUsersEdit
        ' Init gets the multi-user signature path and the EWS-other-users flag. If it returns
        ' False, the editor is not shown and the path text is selected and focused so the user can
        ' correct it.
        If garbeLor.fUserEdit.Init(Me.tbPathMultiUserSig.Text, Me.cbEWSotherUsers.Checked) Then
            garbeLor.ShowConfigFormInPanel(garbeLor.fUserEdit)
        Else
            tbPathMultiUserSig.SelectAll()
            tbPathMultiUserSig.Focus()
        End If
    End Sub

    Private Sub bnOwaExtended_Click(sender As Object, e As EventArgs) Handles bnOwaExtended.Click
        pf_OWAExtend = New frm_OWAExtend()
        garbeLor.ShowConfigFormInPanel(pf_OWAExtend)
    End Sub

    ''' <summary>
    ''' The cloud extension button opens the same extension form as the OWA button, and the two
    ''' share pf_OWAExtend.
    ''' </summary>
    Private Sub bnCloudExtend_Click(sender As Object, e As EventArgs) Handles bnCloudExtend.Click
        pf_OWAExtend = New frm_OWAExtend()
        garbeLor.ShowConfigFormInPanel(pf_OWAExtend)
    End Sub


    ''' <summary>
    ''' Tests the server connection with the credentials typed on this page. The current user is
    ''' swapped for a clone carrying the typed account name, and the Finally block restores the
    ''' original, including on every early Return.
    ''' </summary>
    Private Sub bnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnTest.Click
        Dim sStartUser As CIUser = Nothing
        Try
            ' Because cWS is cleared just before the check, a new web-service client is always
            ' built from the current user, password and domain boxes.
            garbeLor.cWS = Nothing
            ' The status image starts as the failure icon and changes to the check mark only after
            ' the whole test succeeds.
            Me.ppTestOwa.Image = My.Resources.delete
            If garbeLor.cWS Is Nothing Then
                garbeLor.cWS = New clsWebService(Me.TxtUser.Text, Me.TxtPassword.Text, Me.TxtDomain.Text, False)
            End If
            ' The clone keeps the account change below off the saved user object. If CurrentUser
            ' is Nothing, the assignment below throws and the outer Catch shows the message.
            If garbeLor.CurrentUser Is Nothing = False Then
                sStartUser = garbeLor.CurrentUser
                garbeLor.CurrentUser = sStartUser.CloneMS()
            End If

            garbeLor.CurrentUser.sAMAccountName = Me.TxtUser.Text
            Try
                garbeLor.use_msExchHomeServerName = True
                garbeLor.SetOWA = True
                ' A failed session start returns without any message, leaving the failure icon as
                ' the only feedback.
                If garbeLor.GetActiveDirectoryData() Then
                    If garbeLor.cWS.InitSession2010(cboProtocol.Text, Me.TxtServerIP.Text, garbeLor.CurrentUser.Mail) = False Then
                        If sStartUser Is Nothing = False Then
                            garbeLor.CurrentUser = sStartUser
                        End If
                        Return
                    End If
                Else
                    MessageBox.Show("GetActiveDirectoryData = False", "Information", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
            Catch ex As Exception
                ' Any exception from the directory lookup or the session start is treated as a
                ' likely credential problem, with a bilingual hint plus the exception message.
                MessageBox.Show("Username/Password right?- Benutzername/Kennnwort korrekt?" & System.Environment.NewLine & ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End Try
            ' On success, the icon turns to the check mark and the user is reminded in German or
            ' English to run the shell command.
            Me.ppTestOwa.Image = My.Resources.check1
            If garbeLor.mySettings.INI_Language.ToLower.StartsWith("de") Then
                MessageBox.Show("Server-Test erfolgreich. Führen Sie das CMDLET in der Verwaltungskonsole aus, sofern noch nicht erledigt.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Server-Test sucessfull. Run the CMDLET inside Exchange-Shell if not already done.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        Finally
            If sStartUser Is Nothing = False Then
                garbeLor.CurrentUser = sStartUser
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the command text to the clipboard so it can be pasted into the shell.
    ''' </summary>
    Private Sub bnCopyClprd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnCopyClprd.Click
        Clipboard.SetText(Me.tbCmdlet.Text)
    End Sub
#End Region 'Subs

#Region "Proxy"
    Private Sub bnProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnProxy.Click
        ShowProxySettings()
    End Sub

    Private Sub bnProxyOwa_Click(sender As Object, e As EventArgs) Handles bnProxyOwa.Click
        ShowProxySettings()
    End Sub

    Private Sub bnProxyEWS_Click(sender As Object, e As EventArgs) Handles bnProxyEWS.Click
        ShowProxySettings()
    End Sub

    ''' <summary>
    ''' Re-lays out the hosted panel first and then the form's own controls, on every size change
    ''' including maximise and minimise.
    ''' </summary>
    Private Sub frm_Config6_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        garbeLor.resizePanel()
        SetControlsLayout()
    End Sub
#End Region

    Private Sub bnTesstImageFromSig_Click(sender As Object, e As EventArgs) Handles bnTesstImageFromSig.Click
        pf_ImageFromSig = New frmImageFromSig
        garbeLor.ShowConfigFormInPanel(pf_ImageFromSig)
    End Sub

    ''' <summary>
    ''' A change in the image-source choice counts as a settings change only after startup, like the
    ''' text and check box handlers.
    ''' </summary>
    Private Sub cboImageFromSig_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboImageFromSig.SelectedIndexChanged
        If StartupComplete = True Then
            SomeChanged = True
            CheckButtonState()
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit configuration dialog modally, and disposes and clears the reference once it
    ''' closes, so each click starts with a new dialog. Entry and exit are written to the event log.
    ''' </summary>
    Private Sub bnConfigureEdit_Click(sender As Object, e As EventArgs) Handles bnConfigureEdit.Click
        WriteToEventLog("GALVENO-Sign Configure Edit Language...", EventLogEntryType.Information)
        garbeLor.cuec = New frm_UserEditConfig()

        garbeLor.cuec.ShowDialog()
        garbeLor.cuec.Dispose()
        garbeLor.cuec = Nothing
        WriteToEventLog("GALVENO-Sign Exit", EventLogEntryType.Information)
    End Sub


    ''' <summary>
    ''' Same technique as lblResize_MouseDown, applied to the top resize label with a different
    ''' fixed code in the message.
    ''' </summary>
    Private Sub Label22_MouseDown(sender As Object, e As MouseEventArgs) Handles lblResizeTop.MouseDown
        If e.Button = MouseButtons.Left Then
            lblResizeTop.Capture = False
            Dim msg As Message = Message.Create(Me.Handle, &HA1, New IntPtr(14), IntPtr.Zero)
            Me.DefWndProc(msg)
        End If
    End Sub


#Region "Timer SlideOut Blue Panel7 Start-Title"
    ''' <summary>
    ''' Runs the whole slide-out within one tick: height and width shrink by 20 per pass until the
    ''' height is no longer positive, and DoEvents lets each step repaint. A 600-pixel panel needs
    ''' 30 passes. The timer is then stopped so the animation does not repeat.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        While pnlBlueStart.Height > 0
            pnlBlueStart.Height -= 20
            Try
                ' The width change is guarded separately, so an exception here does not stop the
                ' height loop.
                pnlBlueStart.Width -= 20
            Catch ex As Exception

            End Try
            Application.DoEvents()
        End While
        Timer1.Enabled = False
        Timer1.Stop()
    End Sub

    ''' <summary>
    ''' Double-clicking the info label resets the cover panel to full size and replays the
    ''' slide-out.
    ''' </summary>
    Private Sub lblInfo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInfo.DoubleClick
        ShowBluePanel7()
        EnableTimer1()
    End Sub
    ''' <summary>
    ''' Sets Enabled and calls Start; either alone would start the timer, so both only ensure it
    ''' runs.
    ''' </summary>
    Private Sub EnableTimer1()
        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Covers the client area below the title panel: the top sits directly under PnlTitle, and the
    ''' height and width fill the rest of the form.
    ''' </summary>
    Private Sub ShowBluePanel7()
        pnlBlueStart.Top = PnlTitle.Top + PnlTitle.Height
        pnlBlueStart.Left = 0
        pnlBlueStart.Height = Me.Height - pnlBlueStart.Top
        pnlBlueStart.Width = Me.Width
    End Sub

    ''' <summary>
    ''' If the portal is not yet verified, the login dialog must end with OK, otherwise the method
    ''' returns. The connect dialog is then opened modally with this form as owner. The form is
    ''' marked changed afterwards, whatever the dialog's result.
    ''' </summary>
    Private Sub bnConnectCloudConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnConnectCloudConfig.Click
        If garbeLor.mySettings.INI_IsCIPVerified = False Then
            Dim dlgx = New frmPortalLogin
            If dlgx.ShowDialog() = DialogResult.OK Then
            Else
                Return
            End If
        End If
        Dim dlg = New frmConnectCloud
        dlg.ShowDialog(Me)
        SomeChanged = True
        CheckButtonState()
    End Sub


#End Region

End Class
