Partial Class frm_Config6
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Config6))
        '
        'tbov2
        '
        Me.tbov2.Location = New System.Drawing.Point(118, 40)
        Me.tbov2.Name = "tbov2"
        Me.tbov2.Size = New System.Drawing.Size(209, 22)
        Me.tbov2.TabIndex = 1
        '
        'lblov1
        '
        Me.lblov1.AutoSize = True
        Me.lblov1.Location = New System.Drawing.Point(6, 20)
        Me.lblov1.Name = "lblov1"
        Me.lblov1.Size = New System.Drawing.Size(93, 13)
        Me.lblov1.TabIndex = 34
        Me.lblov1.Text = "Own Value (ov1):"
        '
        'tbov1
        '
        Me.tbov1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbov1.Location = New System.Drawing.Point(118, 17)
        Me.tbov1.Name = "tbov1"
        Me.tbov1.Size = New System.Drawing.Size(209, 22)
        Me.tbov1.TabIndex = 0
        '
        'lblReplace2
        '
        Me.lblReplace2.AutoSize = True
        Me.lblReplace2.Location = New System.Drawing.Point(6, 24)
        Me.lblReplace2.Name = "lblReplace2"
        Me.lblReplace2.Size = New System.Drawing.Size(56, 13)
        Me.lblReplace2.TabIndex = 31
        Me.lblReplace2.Text = "Replace2:"
        '
        'tbReplace2
        '
        Me.tbReplace2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbReplace2.Location = New System.Drawing.Point(118, 21)
        Me.tbReplace2.MaxLength = 1
        Me.tbReplace2.Name = "tbReplace2"
        Me.tbReplace2.Size = New System.Drawing.Size(209, 22)
        Me.tbReplace2.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(172, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "(min=8 / 30)"
        '
        'lblQRsize
        '
        Me.lblQRsize.AutoSize = True
        Me.lblQRsize.Location = New System.Drawing.Point(6, 24)
        Me.lblQRsize.Name = "lblQRsize"
        Me.lblQRsize.Size = New System.Drawing.Size(82, 13)
        Me.lblQRsize.TabIndex = 90
        Me.lblQRsize.Text = "QR Code (mm):"
        '
        'tbQRSize
        '
        Me.tbQRSize.Location = New System.Drawing.Point(118, 21)
        Me.tbQRSize.MaxLength = 2
        Me.tbQRSize.Name = "tbQRSize"
        Me.tbQRSize.Size = New System.Drawing.Size(35, 22)
        Me.tbQRSize.TabIndex = 0
        '
        'grpWord
        '
        Me.grpWord.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpWord.Controls.Add(Me.bnSelectWordPath)
        Me.grpWord.Controls.Add(Me.lblWordPath)
        Me.grpWord.Controls.Add(Me.txtWordPath)
        Me.grpWord.Location = New System.Drawing.Point(8, 8)
        Me.grpWord.Name = "grpWord"
        Me.grpWord.Size = New System.Drawing.Size(670, 48)
        Me.grpWord.TabIndex = 0
        Me.grpWord.TabStop = False
        Me.grpWord.Text = "Word Schnittstelle"
        '
        'bnSelectWordPath
        '
        Me.bnSelectWordPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnSelectWordPath.BackColor = System.Drawing.Color.Transparent
        Me.bnSelectWordPath.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnSelectWordPath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnSelectWordPath.Image = My.Resources.Resources.folder3
        Me.bnSelectWordPath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bnSelectWordPath.Location = New System.Drawing.Point(634, 15)
        Me.bnSelectWordPath.Name = "bnSelectWordPath"
        Me.bnSelectWordPath.Size = New System.Drawing.Size(30, 30)
        Me.bnSelectWordPath.TabIndex = 2
        Me.bnSelectWordPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bnSelectWordPath.UseVisualStyleBackColor = False
        '
        'lblWordPath
        '
        Me.lblWordPath.AutoSize = True
        Me.lblWordPath.Location = New System.Drawing.Point(16, 24)
        Me.lblWordPath.Name = "lblWordPath"
        Me.lblWordPath.Size = New System.Drawing.Size(113, 13)
        Me.lblWordPath.TabIndex = 0
        Me.lblWordPath.Text = "Word-Vorlagenpfad:"
        '
        'txtWordPath
        '
        Me.txtWordPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWordPath.Location = New System.Drawing.Point(144, 20)
        Me.txtWordPath.Name = "txtWordPath"
        Me.txtWordPath.Size = New System.Drawing.Size(484, 22)
        Me.txtWordPath.TabIndex = 1
        '
        'tbPath
        '
        Me.tbPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPath.Location = New System.Drawing.Point(102, 70)
        Me.tbPath.Name = "tbPath"
        Me.tbPath.Size = New System.Drawing.Size(536, 22)
        Me.tbPath.TabIndex = 3
        '
        'pnlOWA
        '
        Me.pnlOWA.AutoScroll = True
        Me.pnlOWA.BackColor = System.Drawing.Color.Transparent
        Me.pnlOWA.Controls.Add(Me.bnProxyOwa)
        Me.pnlOWA.Controls.Add(Me.bnOwaExtended)
        Me.pnlOWA.Controls.Add(Me.ppTestOwa)
        Me.pnlOWA.Controls.Add(Me.bnTest)
        Me.pnlOWA.Controls.Add(Me.gbOWAAuthenticate)
        Me.pnlOWA.Controls.Add(Me.gbOWAcmdlet)
        Me.pnlOWA.Controls.Add(Me.gbOWASettings)
        Me.pnlOWA.Controls.Add(Me.bnTestForm)
        Me.pnlOWA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOWA.Location = New System.Drawing.Point(0, 80)
        Me.pnlOWA.Name = "pnlOWA"
        Me.pnlOWA.Size = New System.Drawing.Size(692, 556)
        Me.pnlOWA.TabIndex = 2
        '
        'bnProxyOwa
        '
        Me.bnProxyOwa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnProxyOwa.BackColor = System.Drawing.Color.Transparent
        Me.bnProxyOwa.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnProxyOwa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnProxyOwa.Image = My.Resources.Resources.earth_link
        Me.bnProxyOwa.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnProxyOwa.Location = New System.Drawing.Point(550, 158)
        Me.bnProxyOwa.Name = "bnProxyOwa"
        Me.bnProxyOwa.Size = New System.Drawing.Size(130, 70)
        Me.bnProxyOwa.TabIndex = 7
        Me.bnProxyOwa.Text = "Proxy..."
        Me.bnProxyOwa.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnProxyOwa.UseVisualStyleBackColor = False
        '
        'bnOwaExtended
        '
        Me.bnOwaExtended.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnOwaExtended.BackColor = System.Drawing.Color.Transparent
        Me.bnOwaExtended.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnOwaExtended.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnOwaExtended.Image = My.Resources.Resources.radio_button_group
        Me.bnOwaExtended.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnOwaExtended.Location = New System.Drawing.Point(550, 234)
        Me.bnOwaExtended.Name = "bnOwaExtended"
        Me.bnOwaExtended.Size = New System.Drawing.Size(130, 70)
        Me.bnOwaExtended.TabIndex = 8
        Me.bnOwaExtended.Text = "Extend"
        Me.bnOwaExtended.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnOwaExtended.UseVisualStyleBackColor = False
        '
        'ppTestOwa
        '
        Me.ppTestOwa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ppTestOwa.Image = My.Resources.Resources.question
        Me.ppTestOwa.Location = New System.Drawing.Point(556, 88)
        Me.ppTestOwa.Name = "ppTestOwa"
        Me.ppTestOwa.Size = New System.Drawing.Size(16, 16)
        Me.ppTestOwa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ppTestOwa.TabIndex = 76
        Me.ppTestOwa.TabStop = False
        '
        'bnTest
        '
        Me.bnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnTest.BackColor = System.Drawing.Color.Transparent
        Me.bnTest.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnTest.Image = My.Resources.Resources.progress_bar
        Me.bnTest.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnTest.Location = New System.Drawing.Point(550, 82)
        Me.bnTest.Name = "bnTest"
        Me.bnTest.Size = New System.Drawing.Size(130, 70)
        Me.bnTest.TabIndex = 6
        Me.bnTest.Text = "Test"
        Me.bnTest.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnTest.UseVisualStyleBackColor = False
        '
        'gbOWAAuthenticate
        '
        Me.gbOWAAuthenticate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOWAAuthenticate.Controls.Add(Me.lblDomUser)
        Me.gbOWAAuthenticate.Controls.Add(Me.lblnoDom)
        Me.gbOWAAuthenticate.Controls.Add(Me.lblyourDom)
        Me.gbOWAAuthenticate.Controls.Add(Me.cboProtocol)
        Me.gbOWAAuthenticate.Controls.Add(Me.rbUseWinBasic)
        Me.gbOWAAuthenticate.Controls.Add(Me.ILExchInfo)
        Me.gbOWAAuthenticate.Controls.Add(Me.rbUseFBAUser)
        Me.gbOWAAuthenticate.Controls.Add(Me.lblServer)
        Me.gbOWAAuthenticate.Controls.Add(Me.rbUseWinIntegrated)
        Me.gbOWAAuthenticate.Controls.Add(Me.rbUseFBADomainUser)
        Me.gbOWAAuthenticate.Controls.Add(Me.TxtUser)
        Me.gbOWAAuthenticate.Controls.Add(Me.lblPassword)
        Me.gbOWAAuthenticate.Controls.Add(Me.TxtPassword)
        Me.gbOWAAuthenticate.Controls.Add(Me.lblUser)
        Me.gbOWAAuthenticate.Controls.Add(Me.TxtServerIP)
        Me.gbOWAAuthenticate.Controls.Add(Me.lblDomain)
        Me.gbOWAAuthenticate.Controls.Add(Me.TxtDomain)
        Me.gbOWAAuthenticate.Location = New System.Drawing.Point(6, 6)
        Me.gbOWAAuthenticate.Name = "gbOWAAuthenticate"
        Me.gbOWAAuthenticate.Size = New System.Drawing.Size(531, 214)
        Me.gbOWAAuthenticate.TabIndex = 1
        Me.gbOWAAuthenticate.TabStop = False
        Me.gbOWAAuthenticate.Text = "Exchange - Authentication"
        '
        'lblDomUser
        '
        Me.lblDomUser.AutoSize = True
        Me.lblDomUser.Location = New System.Drawing.Point(365, 91)
        Me.lblDomUser.Name = "lblDomUser"
        Me.lblDomUser.Size = New System.Drawing.Size(30, 13)
        Me.lblDomUser.TabIndex = 17
        Me.lblDomUser.Text = "User"
        '
        'lblnoDom
        '
        Me.lblnoDom.AutoSize = True
        Me.lblnoDom.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnoDom.ForeColor = System.Drawing.Color.DarkRed
        Me.lblnoDom.Location = New System.Drawing.Point(314, 91)
        Me.lblnoDom.Name = "lblnoDom"
        Me.lblnoDom.Size = New System.Drawing.Size(50, 13)
        Me.lblnoDom.TabIndex = 14
        Me.lblnoDom.Text = "domain\"
        '
        'lblyourDom
        '
        Me.lblyourDom.AutoSize = True
        Me.lblyourDom.Location = New System.Drawing.Point(314, 137)
        Me.lblyourDom.Name = "lblyourDom"
        Me.lblyourDom.Size = New System.Drawing.Size(96, 13)
        Me.lblyourDom.TabIndex = 16
        Me.lblyourDom.Text = "yourdomain.local"
        '
        'cboProtocol
        '
        Me.cboProtocol.Items.AddRange(New Object() {"http://", "https://"})
        Me.cboProtocol.Location = New System.Drawing.Point(43, 37)
        Me.cboProtocol.Name = "cboProtocol"
        Me.cboProtocol.Size = New System.Drawing.Size(79, 21)
        Me.cboProtocol.TabIndex = 2
        '
        'ILExchInfo
        '
        Me.ILExchInfo.BackColor = System.Drawing.SystemColors.Info
        Me.ILExchInfo.Location = New System.Drawing.Point(127, 14)
        Me.ILExchInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.ILExchInfo.Name = "ILExchInfo"
        Me.ILExchInfo.Size = New System.Drawing.Size(328, 20)
        Me.ILExchInfo.TabIndex = 1
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(12, 18)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(67, 13)
        Me.lblServer.TabIndex = 0
        Me.lblServer.Text = "Server or IP:"
        '
        'TxtServerIP
        '
        Me.TxtServerIP.Location = New System.Drawing.Point(127, 37)
        Me.TxtServerIP.Name = "TxtServerIP"
        Me.TxtServerIP.Size = New System.Drawing.Size(181, 22)
        Me.TxtServerIP.TabIndex = 3
        '
        'gbOWASettings
        '
        Me.gbOWASettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOWASettings.Controls.Add(Me.cbAutoAddSignatureOnReply)
        Me.gbOWASettings.Controls.Add(Me.cbExchangeImpersonate)
        Me.gbOWASettings.Controls.Add(Me.lblOwaPicture)
        Me.gbOWASettings.Controls.Add(Me.tbOWAPath)
        Me.gbOWASettings.Controls.Add(Me.CheckSignatureOutgoing)
        Me.gbOWASettings.Location = New System.Drawing.Point(6, 219)
        Me.gbOWASettings.Name = "gbOWASettings"
        Me.gbOWASettings.Size = New System.Drawing.Size(531, 125)
        Me.gbOWASettings.TabIndex = 2
        Me.gbOWASettings.TabStop = False
        Me.gbOWASettings.Text = "OWA Options"
        '
        'cbAutoAddSignatureOnReply
        '
        Me.cbAutoAddSignatureOnReply.AutoSize = True
        Me.cbAutoAddSignatureOnReply.Location = New System.Drawing.Point(9, 70)
        Me.cbAutoAddSignatureOnReply.Name = "cbAutoAddSignatureOnReply"
        Me.cbAutoAddSignatureOnReply.Size = New System.Drawing.Size(351, 17)
        Me.cbAutoAddSignatureOnReply.TabIndex = 4
        Me.cbAutoAddSignatureOnReply.Text = "Signature automatically add in messages for forward or answer"
        '
        'cbExchangeImpersonate
        '
        Me.cbExchangeImpersonate.AutoSize = True
        Me.cbExchangeImpersonate.Location = New System.Drawing.Point(9, 93)
        Me.cbExchangeImpersonate.Name = "cbExchangeImpersonate"
        Me.cbExchangeImpersonate.Size = New System.Drawing.Size(90, 17)
        Me.cbExchangeImpersonate.TabIndex = 3
        Me.cbExchangeImpersonate.Text = "Impersonate"
        '
        'lblOwaPicture
        '
        Me.lblOwaPicture.AutoSize = True
        Me.lblOwaPicture.Location = New System.Drawing.Point(6, 22)
        Me.lblOwaPicture.Name = "lblOwaPicture"
        Me.lblOwaPicture.Size = New System.Drawing.Size(77, 13)
        Me.lblOwaPicture.TabIndex = 0
        Me.lblOwaPicture.Text = "OWA Pictures"
        '
        'tbOWAPath
        '
        Me.tbOWAPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbOWAPath.Location = New System.Drawing.Point(137, 19)
        Me.tbOWAPath.Name = "tbOWAPath"
        Me.tbOWAPath.Size = New System.Drawing.Size(222, 22)
        Me.tbOWAPath.TabIndex = 1
        '
        'CheckSignatureOutgoing
        '
        Me.CheckSignatureOutgoing.AutoSize = True
        Me.CheckSignatureOutgoing.Location = New System.Drawing.Point(9, 47)
        Me.CheckSignatureOutgoing.Name = "CheckSignatureOutgoing"
        Me.CheckSignatureOutgoing.Size = New System.Drawing.Size(294, 17)
        Me.CheckSignatureOutgoing.TabIndex = 2
        Me.CheckSignatureOutgoing.Text = "Signature on outgoing messages automatically add."
        '
        'bnTestForm
        '
        Me.bnTestForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnTestForm.BackColor = System.Drawing.Color.Transparent
        Me.bnTestForm.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnTestForm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnTestForm.Image = My.Resources.Resources.window_oscillograph1
        Me.bnTestForm.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnTestForm.Location = New System.Drawing.Point(550, 6)
        Me.bnTestForm.Name = "bnTestForm"
        Me.bnTestForm.Size = New System.Drawing.Size(130, 70)
        Me.bnTestForm.TabIndex = 5
        Me.bnTestForm.Text = "Testform"
        Me.bnTestForm.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnTestForm.UseVisualStyleBackColor = False
        '
        'lblwizardOWA
        '
        Me.lblwizardOWA.AutoSize = True
        Me.lblwizardOWA.BackColor = System.Drawing.Color.Transparent
        Me.lblwizardOWA.Location = New System.Drawing.Point(63, 35)
        Me.lblwizardOWA.Name = "lblwizardOWA"
        Me.lblwizardOWA.Size = New System.Drawing.Size(113, 13)
        Me.lblwizardOWA.TabIndex = 58
        Me.lblwizardOWA.Text = "See Manual Page: 27"
        '
        'cbUpdateOWA
        '
        Me.cbUpdateOWA.AutoSize = True
        Me.cbUpdateOWA.Location = New System.Drawing.Point(44, 12)
        Me.cbUpdateOWA.Name = "cbUpdateOWA"
        Me.cbUpdateOWA.Size = New System.Drawing.Size(209, 17)
        Me.cbUpdateOWA.TabIndex = 0
        Me.cbUpdateOWA.Text = "Update Outlook Web Access (OWA)"
        '
        'TabOWA
        '
        Me.TabOWA.AutoScroll = True
        Me.TabOWA.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabOWA.BackColor = System.Drawing.SystemColors.Control
        Me.TabOWA.Controls.Add(Me.pnlOWA)
        Me.TabOWA.Controls.Add(Me.pnlOwaHeader)
        Me.TabOWA.Location = New System.Drawing.Point(4, 9)
        Me.TabOWA.Name = "TabOWA"
        Me.TabOWA.Size = New System.Drawing.Size(692, 636)
        Me.TabOWA.TabIndex = 2
        Me.TabOWA.Text = "Outlook Web Access (OWA)"
        '
        'pnlOwaHeader
        '
        Me.pnlOwaHeader.Controls.Add(Me.bnGetServerName)
        Me.pnlOwaHeader.Controls.Add(Me.PictureBox9)
        Me.pnlOwaHeader.Controls.Add(Me.lblwizardOWA)
        Me.pnlOwaHeader.Controls.Add(Me.cbUpdateOWA)
        Me.pnlOwaHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOwaHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlOwaHeader.Name = "pnlOwaHeader"
        Me.pnlOwaHeader.Size = New System.Drawing.Size(692, 80)
        Me.pnlOwaHeader.TabIndex = 60
        '
        'bnGetServerName
        '
        Me.bnGetServerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnGetServerName.BackColor = System.Drawing.Color.Transparent
        Me.bnGetServerName.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnGetServerName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnGetServerName.Image = My.Resources.Resources.magic_wand3
        Me.bnGetServerName.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnGetServerName.Location = New System.Drawing.Point(550, 9)
        Me.bnGetServerName.Name = "bnGetServerName"
        Me.bnGetServerName.Size = New System.Drawing.Size(130, 70)
        Me.bnGetServerName.TabIndex = 1
        Me.bnGetServerName.Text = "Automatic"
        Me.bnGetServerName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnGetServerName.UseVisualStyleBackColor = False
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = My.Resources.Resources.officeicon
        Me.PictureBox9.Location = New System.Drawing.Point(6, 6)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox9.TabIndex = 59
        Me.PictureBox9.TabStop = False
        '
        'lblUncPath
        '
        Me.lblUncPath.AutoSize = True
        Me.lblUncPath.Location = New System.Drawing.Point(35, 74)
        Me.lblUncPath.Name = "lblUncPath"
        Me.lblUncPath.Size = New System.Drawing.Size(60, 13)
        Me.lblUncPath.TabIndex = 2
        Me.lblUncPath.Text = "UNC-Pfad:"
        '
        'cbAllowUserData
        '
        Me.cbAllowUserData.AutoSize = True
        Me.cbAllowUserData.Location = New System.Drawing.Point(24, 20)
        Me.cbAllowUserData.Name = "cbAllowUserData"
        Me.cbAllowUserData.Size = New System.Drawing.Size(232, 17)
        Me.cbAllowUserData.TabIndex = 0
        Me.cbAllowUserData.Text = "Vom Benutzer geänderte Daten einlesen"
        '
        'Label21
        '
        Me.Label21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.Location = New System.Drawing.Point(40, 97)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(630, 64)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = resources.GetString("Label21.Text")
        '
        'gbReplace
        '
        Me.gbReplace.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReplace.Controls.Add(Me.gvDeleteIfEmpty)
        Me.gbReplace.Location = New System.Drawing.Point(8, 6)
        Me.gbReplace.Name = "gbReplace"
        Me.gbReplace.Size = New System.Drawing.Size(670, 205)
        Me.gbReplace.TabIndex = 0
        Me.gbReplace.TabStop = False
        Me.gbReplace.Text = "Replace on Empty Variable"
        '
        'gvDeleteIfEmpty
        '
        Me.gvDeleteIfEmpty.AutoSize = True
        Me.gvDeleteIfEmpty.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvDeleteIfEmpty.BackColor = System.Drawing.Color.Transparent
        Me.gvDeleteIfEmpty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvDeleteIfEmpty.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvDeleteIfEmpty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvDeleteIfEmpty.Location = New System.Drawing.Point(3, 18)
        Me.gvDeleteIfEmpty.Name = "gvDeleteIfEmpty"
        Me.gvDeleteIfEmpty.NumberOfColumns = 4
        Me.gvDeleteIfEmpty.NumberOfRows = 0
        Me.gvDeleteIfEmpty.PasswordMode = False
        Me.gvDeleteIfEmpty.sControlLanguage = ""
        Me.gvDeleteIfEmpty.Size = New System.Drawing.Size(664, 184)
        Me.gvDeleteIfEmpty.TabIndex = 0
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.Location = New System.Drawing.Point(11, 16)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(147, 12)
        Me.lblVersion.TabIndex = 57
        Me.lblVersion.Text = "Version"
        '
        'cbUseAD
        '
        Me.cbUseAD.AutoSize = True
        Me.cbUseAD.Checked = True
        Me.cbUseAD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUseAD.Location = New System.Drawing.Point(25, 8)
        Me.cbUseAD.Name = "cbUseAD"
        Me.cbUseAD.Size = New System.Drawing.Size(389, 17)
        Me.cbUseAD.TabIndex = 0
        Me.cbUseAD.Text = "Use Active Directory (If not checked the Database Name is: cylavik.mdb)"
        Me.MyToolTip.SetToolTip(Me.cbUseAD, "Default = Use Active Directory")
        '
        'cmdAddGroup
        '
        Me.cmdAddGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddGroup.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddGroup.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.cmdAddGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddGroup.Image = My.Resources.Resources.window_oscillograph
        Me.cmdAddGroup.Location = New System.Drawing.Point(634, 156)
        Me.cmdAddGroup.Name = "cmdAddGroup"
        Me.cmdAddGroup.Size = New System.Drawing.Size(30, 30)
        Me.cmdAddGroup.TabIndex = 99
        Me.cmdAddGroup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MyToolTip.SetToolTip(Me.cmdAddGroup, "Test...")
        Me.cmdAddGroup.UseVisualStyleBackColor = False
        '
        'bnOK
        '
        Me.bnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnOK.BackColor = System.Drawing.Color.Transparent
        Me.bnOK.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnOK.Image = My.Resources.Resources.checks
        Me.bnOK.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnOK.Location = New System.Drawing.Point(304, 11)
        Me.bnOK.Name = "bnOK"
        Me.bnOK.Size = New System.Drawing.Size(120, 30)
        Me.bnOK.TabIndex = 0
        Me.bnOK.Text = "OK"
        Me.bnOK.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.MyToolTip.SetToolTip(Me.bnOK, "Save configuration and exit")
        Me.bnOK.UseVisualStyleBackColor = False
        '
        'bnCancel
        '
        Me.bnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCancel.BackColor = System.Drawing.Color.Transparent
        Me.bnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnCancel.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCancel.Image = My.Resources.Resources.delete
        Me.bnCancel.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnCancel.Location = New System.Drawing.Point(430, 11)
        Me.bnCancel.Name = "bnCancel"
        Me.bnCancel.Size = New System.Drawing.Size(120, 30)
        Me.bnCancel.TabIndex = 1
        Me.bnCancel.Text = "Cancel"
        Me.bnCancel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.MyToolTip.SetToolTip(Me.bnCancel, "cancel configuration and exit")
        Me.bnCancel.UseVisualStyleBackColor = False
        '
        'bnApply
        '
        Me.bnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnApply.BackColor = System.Drawing.Color.Transparent
        Me.bnApply.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnApply.Image = My.Resources.Resources.check1
        Me.bnApply.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnApply.Location = New System.Drawing.Point(556, 11)
        Me.bnApply.Name = "bnApply"
        Me.bnApply.Size = New System.Drawing.Size(120, 30)
        Me.bnApply.TabIndex = 2
        Me.bnApply.Text = "Apply"
        Me.bnApply.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.MyToolTip.SetToolTip(Me.bnApply, "save configuration without exit")
        Me.bnApply.UseVisualStyleBackColor = False
        '
        'bnTesstImageFromSig
        '
        Me.bnTesstImageFromSig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnTesstImageFromSig.BackColor = System.Drawing.SystemColors.Control
        Me.bnTesstImageFromSig.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnTesstImageFromSig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnTesstImageFromSig.Image = My.Resources.Resources.window_oscillograph
        Me.bnTesstImageFromSig.Location = New System.Drawing.Point(298, 16)
        Me.bnTesstImageFromSig.Name = "bnTesstImageFromSig"
        Me.bnTesstImageFromSig.Size = New System.Drawing.Size(30, 30)
        Me.bnTesstImageFromSig.TabIndex = 100
        Me.bnTesstImageFromSig.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MyToolTip.SetToolTip(Me.bnTesstImageFromSig, "Test...")
        Me.bnTesstImageFromSig.UseVisualStyleBackColor = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(11, 28)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(284, 13)
        Me.LinkLabel1.TabIndex = 53
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "For more information, description and help click here."
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(98, 177)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(116, 22)
        Me.NumericUpDown1.TabIndex = 3
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblRegMaintenance
        '
        Me.lblRegMaintenance.AutoSize = True
        Me.lblRegMaintenance.Location = New System.Drawing.Point(10, 181)
        Me.lblRegMaintenance.Name = "lblRegMaintenance"
        Me.lblRegMaintenance.Size = New System.Drawing.Size(77, 13)
        Me.lblRegMaintenance.TabIndex = 7
        Me.lblRegMaintenance.Text = "Maintenance:"
        '
        'lblRegDate
        '
        Me.lblRegDate.AutoSize = True
        Me.lblRegDate.Location = New System.Drawing.Point(11, 158)
        Me.lblRegDate.Name = "lblRegDate"
        Me.lblRegDate.Size = New System.Drawing.Size(34, 13)
        Me.lblRegDate.TabIndex = 5
        Me.lblRegDate.Text = "Date:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(98, 153)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(116, 22)
        Me.DateTimePicker1.TabIndex = 2
        '
        'lblRegQuantity
        '
        Me.lblRegQuantity.AutoSize = True
        Me.lblRegQuantity.Location = New System.Drawing.Point(10, 133)
        Me.lblRegQuantity.Name = "lblRegQuantity"
        Me.lblRegQuantity.Size = New System.Drawing.Size(80, 13)
        Me.lblRegQuantity.TabIndex = 3
        Me.lblRegQuantity.Text = "User Quantity:"
        '
        'TextBoxUsers
        '
        Me.TextBoxUsers.Location = New System.Drawing.Point(98, 129)
        Me.TextBoxUsers.Name = "TextBoxUsers"
        Me.TextBoxUsers.Size = New System.Drawing.Size(116, 22)
        Me.TextBoxUsers.TabIndex = 1
        '
        'lblRegSerial
        '
        Me.lblRegSerial.AutoSize = True
        Me.lblRegSerial.Location = New System.Drawing.Point(11, 204)
        Me.lblRegSerial.Name = "lblRegSerial"
        Me.lblRegSerial.Size = New System.Drawing.Size(38, 13)
        Me.lblRegSerial.TabIndex = 9
        Me.lblRegSerial.Text = "Serial:"
        '
        'lblRegUsername
        '
        Me.lblRegUsername.AutoSize = True
        Me.lblRegUsername.Location = New System.Drawing.Point(11, 108)
        Me.lblRegUsername.Name = "lblRegUsername"
        Me.lblRegUsername.Size = New System.Drawing.Size(61, 13)
        Me.lblRegUsername.TabIndex = 1
        Me.lblRegUsername.Text = "Username:"
        '
        'TextBoxSerial
        '
        Me.TextBoxSerial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSerial.Location = New System.Drawing.Point(98, 201)
        Me.TextBoxSerial.Name = "TextBoxSerial"
        Me.TextBoxSerial.Size = New System.Drawing.Size(377, 22)
        Me.TextBoxSerial.TabIndex = 4
        '
        'TextBoxName
        '
        Me.TextBoxName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxName.Location = New System.Drawing.Point(98, 105)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(377, 22)
        Me.TextBoxName.TabIndex = 0
        '
        'lblModeInfo
        '
        Me.lblModeInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModeInfo.BackColor = System.Drawing.SystemColors.Info
        Me.lblModeInfo.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModeInfo.Location = New System.Drawing.Point(10, 40)
        Me.lblModeInfo.Name = "lblModeInfo"
        Me.lblModeInfo.Size = New System.Drawing.Size(676, 33)
        Me.lblModeInfo.TabIndex = 0
        Me.lblModeInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(28, 14)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(28, 16)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "von"
        '
        'cboWichOutlook
        '
        Me.cboWichOutlook.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWichOutlook.Location = New System.Drawing.Point(60, 10)
        Me.cboWichOutlook.Name = "cboWichOutlook"
        Me.cboWichOutlook.Size = New System.Drawing.Size(168, 21)
        Me.cboWichOutlook.TabIndex = 0
        '
        'TabRegistration
        '
        Me.TabRegistration.AutoScroll = True
        Me.TabRegistration.AutoScrollMinSize = New System.Drawing.Size(600, 60)
        Me.TabRegistration.BackColor = System.Drawing.SystemColors.Control
        Me.TabRegistration.Controls.Add(Me.pnlregNormal)
        Me.TabRegistration.Controls.Add(Me.pnlRegHeader)
        Me.TabRegistration.Location = New System.Drawing.Point(4, 9)
        Me.TabRegistration.Name = "TabRegistration"
        Me.TabRegistration.Size = New System.Drawing.Size(692, 636)
        Me.TabRegistration.TabIndex = 1
        Me.TabRegistration.Text = "Registration"
        '
        'pnlregNormal
        '
        Me.pnlregNormal.Controls.Add(Me.lblSerialInfo)
        Me.pnlregNormal.Controls.Add(Me.lblSupportInfo)
        Me.pnlregNormal.Controls.Add(Me.lblRegInfo)
        Me.pnlregNormal.Controls.Add(Me.NumericUpDown1)
        Me.pnlregNormal.Controls.Add(Me.lblModeInfo)
        Me.pnlregNormal.Controls.Add(Me.lblRegMaintenance)
        Me.pnlregNormal.Controls.Add(Me.TextBoxName)
        Me.pnlregNormal.Controls.Add(Me.lblRegDate)
        Me.pnlregNormal.Controls.Add(Me.TextBoxSerial)
        Me.pnlregNormal.Controls.Add(Me.DateTimePicker1)
        Me.pnlregNormal.Controls.Add(Me.lblRegUsername)
        Me.pnlregNormal.Controls.Add(Me.lblRegQuantity)
        Me.pnlregNormal.Controls.Add(Me.lblRegSerial)
        Me.pnlregNormal.Controls.Add(Me.TextBoxUsers)
        Me.pnlregNormal.Controls.Add(Me.PictureBox2)
        Me.pnlregNormal.Controls.Add(Me.ilDemo)
        Me.pnlregNormal.Controls.Add(Me.ilSerialInfo)
        Me.pnlregNormal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlregNormal.Location = New System.Drawing.Point(0, 183)
        Me.pnlregNormal.Name = "pnlregNormal"
        Me.pnlregNormal.Size = New System.Drawing.Size(692, 453)
        Me.pnlregNormal.TabIndex = 51
        '
        'lblSerialInfo
        '
        Me.lblSerialInfo.AutoSize = True
        Me.lblSerialInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblSerialInfo.Location = New System.Drawing.Point(100, 228)
        Me.lblSerialInfo.Name = "lblSerialInfo"
        Me.lblSerialInfo.Size = New System.Drawing.Size(207, 13)
        Me.lblSerialInfo.TabIndex = 50
        Me.lblSerialInfo.Text = "11111-22222-33333-44444-55555-66666"
        '
        'lblSupportInfo
        '
        Me.lblSupportInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSupportInfo.BackColor = System.Drawing.SystemColors.Info
        Me.lblSupportInfo.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.lblSupportInfo.ForeColor = System.Drawing.Color.DarkRed
        Me.lblSupportInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSupportInfo.Location = New System.Drawing.Point(10, 73)
        Me.lblSupportInfo.Name = "lblSupportInfo"
        Me.lblSupportInfo.Size = New System.Drawing.Size(676, 25)
        Me.lblSupportInfo.TabIndex = 45
        Me.lblSupportInfo.Text = "Information about Support"
        Me.lblSupportInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSupportInfo.Visible = False
        '
        'lblRegInfo
        '
        Me.lblRegInfo.AutoSize = True
        Me.lblRegInfo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegInfo.Location = New System.Drawing.Point(10, 10)
        Me.lblRegInfo.Name = "lblRegInfo"
        Me.lblRegInfo.Size = New System.Drawing.Size(182, 21)
        Me.lblRegInfo.TabIndex = 12
        Me.lblRegInfo.Text = "Registration-Information"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.SmapleSerial
        Me.PictureBox2.Location = New System.Drawing.Point(98, 300)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(255, 67)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 47
        Me.PictureBox2.TabStop = False
        '
        'ilDemo
        '
        Me.ilDemo.BackColor = System.Drawing.SystemColors.Info
        Me.ilDemo.Location = New System.Drawing.Point(6, 369)
        Me.ilDemo.Margin = New System.Windows.Forms.Padding(4)
        Me.ilDemo.Name = "ilDemo"
        Me.ilDemo.Size = New System.Drawing.Size(677, 105)
        Me.ilDemo.TabIndex = 49
        '
        'ilSerialInfo
        '
        Me.ilSerialInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ilSerialInfo.BackColor = System.Drawing.SystemColors.Info
        Me.ilSerialInfo.Location = New System.Drawing.Point(6, 245)
        Me.ilSerialInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.ilSerialInfo.Name = "ilSerialInfo"
        Me.ilSerialInfo.Size = New System.Drawing.Size(680, 49)
        Me.ilSerialInfo.TabIndex = 48
        '
        'pnlRegHeader
        '
        Me.pnlRegHeader.Controls.Add(Me.PictureBox7)
        Me.pnlRegHeader.Controls.Add(Me.lblRegistrationHeader)
        Me.pnlRegHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRegHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlRegHeader.Name = "pnlRegHeader"
        Me.pnlRegHeader.Size = New System.Drawing.Size(692, 183)
        Me.pnlRegHeader.TabIndex = 50
        '
        'PictureBox7
        '
        Me.PictureBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox7.Image = My.Resources.Resources.cloud_network
        Me.PictureBox7.Location = New System.Drawing.Point(558, 49)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 66
        Me.PictureBox7.TabStop = False
        '
        'lblRegistrationHeader
        '
        Me.lblRegistrationHeader.AutoSize = True
        Me.lblRegistrationHeader.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistrationHeader.Location = New System.Drawing.Point(10, 23)
        Me.lblRegistrationHeader.Name = "lblRegistrationHeader"
        Me.lblRegistrationHeader.Size = New System.Drawing.Size(467, 21)
        Me.lblRegistrationHeader.TabIndex = 13
        Me.lblRegistrationHeader.Text = "License over CI-Cloud-Portal is active. No further License required."
        '
        'pnlCloudRegister
        '
        Me.pnlCloudRegister.BackColor = System.Drawing.Color.White
        Me.pnlCloudRegister.Controls.Add(Me.cbNoCloudUpdate)
        Me.pnlCloudRegister.Controls.Add(Me.bnCheckPW)
        Me.pnlCloudRegister.Controls.Add(Me.cbUsersFromCICloudPortal)
        Me.pnlCloudRegister.Controls.Add(Me.cbLicenceFromCICloudPortal)
        Me.pnlCloudRegister.Controls.Add(Me.pbCloud1)
        Me.pnlCloudRegister.Controls.Add(Me.pbIsCloudResult)
        Me.pnlCloudRegister.Controls.Add(Me.lblIsCloudConfigured)
        Me.pnlCloudRegister.Controls.Add(Me.bnConnectCloudConfig)
        Me.pnlCloudRegister.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCloudRegister.Location = New System.Drawing.Point(3, 3)
        Me.pnlCloudRegister.Name = "pnlCloudRegister"
        Me.pnlCloudRegister.Size = New System.Drawing.Size(686, 142)
        Me.pnlCloudRegister.TabIndex = 56
        '
        'cbNoCloudUpdate
        '
        Me.cbNoCloudUpdate.AutoSize = True
        Me.cbNoCloudUpdate.Location = New System.Drawing.Point(143, 99)
        Me.cbNoCloudUpdate.Name = "cbNoCloudUpdate"
        Me.cbNoCloudUpdate.Size = New System.Drawing.Size(203, 17)
        Me.cbNoCloudUpdate.TabIndex = 154
        Me.cbNoCloudUpdate.Text = "Don't update Software over Cloud"
        Me.cbNoCloudUpdate.UseVisualStyleBackColor = True
        '
        'bnCheckPW
        '
        Me.bnCheckPW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCheckPW.BackColor = System.Drawing.Color.Transparent
        Me.bnCheckPW.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnCheckPW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCheckPW.Image = My.Resources.Resources.question
        Me.bnCheckPW.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnCheckPW.Location = New System.Drawing.Point(550, 93)
        Me.bnCheckPW.Name = "bnCheckPW"
        Me.bnCheckPW.Size = New System.Drawing.Size(130, 30)
        Me.bnCheckPW.TabIndex = 153
        Me.bnCheckPW.Text = "Test..."
        Me.bnCheckPW.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnCheckPW.UseVisualStyleBackColor = False
        '
        'cbUsersFromCICloudPortal
        '
        Me.cbUsersFromCICloudPortal.AutoSize = True
        Me.cbUsersFromCICloudPortal.Location = New System.Drawing.Point(143, 76)
        Me.cbUsersFromCICloudPortal.Name = "cbUsersFromCICloudPortal"
        Me.cbUsersFromCICloudPortal.Size = New System.Drawing.Size(261, 17)
        Me.cbUsersFromCICloudPortal.TabIndex = 151
        Me.cbUsersFromCICloudPortal.Text = "Get users from CI-Cloud-Portal (otherwise AD)"
        Me.cbUsersFromCICloudPortal.UseVisualStyleBackColor = True
        '
        'cbLicenceFromCICloudPortal
        '
        Me.cbLicenceFromCICloudPortal.AutoSize = True
        Me.cbLicenceFromCICloudPortal.Location = New System.Drawing.Point(143, 53)
        Me.cbLicenceFromCICloudPortal.Name = "cbLicenceFromCICloudPortal"
        Me.cbLicenceFromCICloudPortal.Size = New System.Drawing.Size(191, 17)
        Me.cbLicenceFromCICloudPortal.TabIndex = 150
        Me.cbLicenceFromCICloudPortal.Text = "Get Licence over CI-Cloud-Portal"
        Me.cbLicenceFromCICloudPortal.UseVisualStyleBackColor = True
        '
        'pbCloud1
        '
        Me.pbCloud1.Image = My.Resources.Resources.cloud_network
        Me.pbCloud1.Location = New System.Drawing.Point(9, 6)
        Me.pbCloud1.Name = "pbCloud1"
        Me.pbCloud1.Size = New System.Drawing.Size(128, 128)
        Me.pbCloud1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbCloud1.TabIndex = 142
        Me.pbCloud1.TabStop = False
        '
        'pbIsCloudResult
        '
        Me.pbIsCloudResult.Image = My.Resources.Resources.question
        Me.pbIsCloudResult.Location = New System.Drawing.Point(143, 7)
        Me.pbIsCloudResult.Name = "pbIsCloudResult"
        Me.pbIsCloudResult.Size = New System.Drawing.Size(16, 16)
        Me.pbIsCloudResult.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbIsCloudResult.TabIndex = 141
        Me.pbIsCloudResult.TabStop = False
        '
        'lblIsCloudConfigured
        '
        Me.lblIsCloudConfigured.AutoSize = True
        Me.lblIsCloudConfigured.Location = New System.Drawing.Point(167, 10)
        Me.lblIsCloudConfigured.Name = "lblIsCloudConfigured"
        Me.lblIsCloudConfigured.Size = New System.Drawing.Size(16, 13)
        Me.lblIsCloudConfigured.TabIndex = 5
        Me.lblIsCloudConfigured.Text = "..."
        '
        'bnConnectCloudConfig
        '
        Me.bnConnectCloudConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnConnectCloudConfig.BackColor = System.Drawing.Color.Transparent
        Me.bnConnectCloudConfig.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnConnectCloudConfig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnConnectCloudConfig.Image = My.Resources.Resources.window_oscillograph1
        Me.bnConnectCloudConfig.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnConnectCloudConfig.Location = New System.Drawing.Point(550, 17)
        Me.bnConnectCloudConfig.Name = "bnConnectCloudConfig"
        Me.bnConnectCloudConfig.Size = New System.Drawing.Size(130, 70)
        Me.bnConnectCloudConfig.TabIndex = 1
        Me.bnConnectCloudConfig.Text = "Configure..."
        Me.bnConnectCloudConfig.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnConnectCloudConfig.UseVisualStyleBackColor = False
        '
        'TabReplacements
        '
        Me.TabReplacements.AutoScroll = True
        Me.TabReplacements.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabReplacements.Controls.Add(Me.gbReplaceByDate)
        Me.TabReplacements.Controls.Add(Me.gbReplaceGroupsOU)
        Me.TabReplacements.Controls.Add(Me.gbReplace)
        Me.TabReplacements.Location = New System.Drawing.Point(4, 9)
        Me.TabReplacements.Name = "TabReplacements"
        Me.TabReplacements.Padding = New System.Windows.Forms.Padding(3)
        Me.TabReplacements.Size = New System.Drawing.Size(692, 636)
        Me.TabReplacements.TabIndex = 6
        Me.TabReplacements.Text = "Replacements"
        Me.TabReplacements.UseVisualStyleBackColor = True
        '
        'gbReplaceByDate
        '
        Me.gbReplaceByDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReplaceByDate.Controls.Add(Me.cmdAddGroup)
        Me.gbReplaceByDate.Controls.Add(Me.gvReplaceByDay)
        Me.gbReplaceByDate.Location = New System.Drawing.Point(8, 428)
        Me.gbReplaceByDate.Name = "gbReplaceByDate"
        Me.gbReplaceByDate.Size = New System.Drawing.Size(670, 205)
        Me.gbReplaceByDate.TabIndex = 2
        Me.gbReplaceByDate.TabStop = False
        Me.gbReplaceByDate.Text = "Replace by Date"
        '
        'gvReplaceByDay
        '
        Me.gvReplaceByDay.AutoSize = True
        Me.gvReplaceByDay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvReplaceByDay.BackColor = System.Drawing.Color.Transparent
        Me.gvReplaceByDay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvReplaceByDay.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvReplaceByDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvReplaceByDay.Location = New System.Drawing.Point(3, 18)
        Me.gvReplaceByDay.Name = "gvReplaceByDay"
        Me.gvReplaceByDay.NumberOfColumns = 4
        Me.gvReplaceByDay.NumberOfRows = 0
        Me.gvReplaceByDay.PasswordMode = False
        Me.gvReplaceByDay.sControlLanguage = ""
        Me.gvReplaceByDay.Size = New System.Drawing.Size(664, 184)
        Me.gvReplaceByDay.TabIndex = 0
        '
        'gbReplaceGroupsOU
        '
        Me.gbReplaceGroupsOU.Anchor = CType((((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReplaceGroupsOU.Controls.Add(Me.gvReplace)
        Me.gbReplaceGroupsOU.Location = New System.Drawing.Point(8, 217)
        Me.gbReplaceGroupsOU.Name = "gbReplaceGroupsOU"
        Me.gbReplaceGroupsOU.Size = New System.Drawing.Size(670, 205)
        Me.gbReplaceGroupsOU.TabIndex = 1
        Me.gbReplaceGroupsOU.TabStop = False
        Me.gbReplaceGroupsOU.Text = "Replace by AD-Groups and OU's"
        '
        'gvReplace
        '
        Me.gvReplace.AutoSize = True
        Me.gvReplace.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvReplace.BackColor = System.Drawing.Color.Transparent
        Me.gvReplace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvReplace.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvReplace.Location = New System.Drawing.Point(3, 18)
        Me.gvReplace.Name = "gvReplace"
        Me.gvReplace.NumberOfColumns = 4
        Me.gvReplace.NumberOfRows = 0
        Me.gvReplace.PasswordMode = False
        Me.gvReplace.sControlLanguage = ""
        Me.gvReplace.Size = New System.Drawing.Size(664, 184)
        Me.gvReplace.TabIndex = 0
        '
        'gbFontsFileInfo
        '
        Me.gbFontsFileInfo.Controls.Add(Me.cb2016reg)
        Me.gbFontsFileInfo.Controls.Add(Me.cb2013reg)
        Me.gbFontsFileInfo.Controls.Add(Me.lblRegDeploySettings)
        Me.gbFontsFileInfo.Controls.Add(Me.cb2000reg)
        Me.gbFontsFileInfo.Controls.Add(Me.cb2003reg)
        Me.gbFontsFileInfo.Controls.Add(Me.cb2007reg)
        Me.gbFontsFileInfo.Controls.Add(Me.cb2010reg)
        Me.gbFontsFileInfo.Enabled = False
        Me.gbFontsFileInfo.Location = New System.Drawing.Point(8, 39)
        Me.gbFontsFileInfo.Name = "gbFontsFileInfo"
        Me.gbFontsFileInfo.Size = New System.Drawing.Size(366, 218)
        Me.gbFontsFileInfo.TabIndex = 2
        Me.gbFontsFileInfo.TabStop = False
        Me.gbFontsFileInfo.Text = "Reg-File-Information"
        '
        'cb2016reg
        '
        Me.cb2016reg.AutoSize = True
        Me.cb2016reg.Location = New System.Drawing.Point(23, 25)
        Me.cb2016reg.Name = "cb2016reg"
        Me.cb2016reg.Size = New System.Drawing.Size(50, 17)
        Me.cb2016reg.TabIndex = 0
        Me.cb2016reg.Text = "2016"
        Me.cb2016reg.UseVisualStyleBackColor = True
        '
        'cb2013reg
        '
        Me.cb2013reg.AutoSize = True
        Me.cb2013reg.Location = New System.Drawing.Point(23, 48)
        Me.cb2013reg.Name = "cb2013reg"
        Me.cb2013reg.Size = New System.Drawing.Size(50, 17)
        Me.cb2013reg.TabIndex = 1
        Me.cb2013reg.Text = "2013"
        Me.cb2013reg.UseVisualStyleBackColor = True
        '
        'lblRegDeploySettings
        '
        Me.lblRegDeploySettings.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblRegDeploySettings.Location = New System.Drawing.Point(3, 164)
        Me.lblRegDeploySettings.Name = "lblRegDeploySettings"
        Me.lblRegDeploySettings.Size = New System.Drawing.Size(360, 51)
        Me.lblRegDeploySettings.TabIndex = 6
        Me.lblRegDeploySettings.Text = "Deploy Fonts for EACH Outlook Version!"
        '
        'cb2000reg
        '
        Me.cb2000reg.AutoSize = True
        Me.cb2000reg.Location = New System.Drawing.Point(23, 141)
        Me.cb2000reg.Name = "cb2000reg"
        Me.cb2000reg.Size = New System.Drawing.Size(66, 17)
        Me.cb2000reg.TabIndex = 5
        Me.cb2000reg.Text = "2000/XP"
        Me.cb2000reg.UseVisualStyleBackColor = True
        '
        'cb2003reg
        '
        Me.cb2003reg.AutoSize = True
        Me.cb2003reg.Location = New System.Drawing.Point(23, 118)
        Me.cb2003reg.Name = "cb2003reg"
        Me.cb2003reg.Size = New System.Drawing.Size(50, 17)
        Me.cb2003reg.TabIndex = 4
        Me.cb2003reg.Text = "2003"
        Me.cb2003reg.UseVisualStyleBackColor = True
        '
        'cb2007reg
        '
        Me.cb2007reg.AutoSize = True
        Me.cb2007reg.Location = New System.Drawing.Point(23, 94)
        Me.cb2007reg.Name = "cb2007reg"
        Me.cb2007reg.Size = New System.Drawing.Size(50, 17)
        Me.cb2007reg.TabIndex = 3
        Me.cb2007reg.Text = "2007"
        Me.cb2007reg.UseVisualStyleBackColor = True
        '
        'cb2010reg
        '
        Me.cb2010reg.AutoSize = True
        Me.cb2010reg.Location = New System.Drawing.Point(23, 71)
        Me.cb2010reg.Name = "cb2010reg"
        Me.cb2010reg.Size = New System.Drawing.Size(50, 17)
        Me.cb2010reg.TabIndex = 2
        Me.cb2010reg.Text = "2010"
        Me.cb2010reg.UseVisualStyleBackColor = True
        '
        'gbDeleteKeys
        '
        Me.gbDeleteKeys.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbDeleteKeys.Controls.Add(Me.cbDeleteNewStationery)
        Me.gbDeleteKeys.Controls.Add(Me.cbDeleteNewTheme)
        Me.gbDeleteKeys.Location = New System.Drawing.Point(8, 263)
        Me.gbDeleteKeys.Name = "gbDeleteKeys"
        Me.gbDeleteKeys.Size = New System.Drawing.Size(670, 73)
        Me.gbDeleteKeys.TabIndex = 5
        Me.gbDeleteKeys.TabStop = False
        Me.gbDeleteKeys.Text = "Delete Keys"
        '
        'cbDeleteNewStationery
        '
        Me.cbDeleteNewStationery.AutoSize = True
        Me.cbDeleteNewStationery.Location = New System.Drawing.Point(23, 46)
        Me.cbDeleteNewStationery.Name = "cbDeleteNewStationery"
        Me.cbDeleteNewStationery.Size = New System.Drawing.Size(137, 17)
        Me.cbDeleteNewStationery.TabIndex = 1
        Me.cbDeleteNewStationery.Text = "Delete NewStationery"
        Me.cbDeleteNewStationery.UseVisualStyleBackColor = True
        '
        'cbDeleteNewTheme
        '
        Me.cbDeleteNewTheme.AutoSize = True
        Me.cbDeleteNewTheme.Location = New System.Drawing.Point(23, 23)
        Me.cbDeleteNewTheme.Name = "cbDeleteNewTheme"
        Me.cbDeleteNewTheme.Size = New System.Drawing.Size(119, 17)
        Me.cbDeleteNewTheme.TabIndex = 0
        Me.cbDeleteNewTheme.Text = "Delete NewTheme"
        Me.cbDeleteNewTheme.UseVisualStyleBackColor = True
        '
        'gbReginfo
        '
        Me.gbReginfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReginfo.Controls.Add(Me.cbnewstationery)
        Me.gbReginfo.Controls.Add(Me.cbNewTheme)
        Me.gbReginfo.Controls.Add(Me.cbTextFontSimple)
        Me.gbReginfo.Controls.Add(Me.cbTextFontComplex)
        Me.gbReginfo.Controls.Add(Me.cbReplyFontSimple)
        Me.gbReginfo.Controls.Add(Me.cbReplyFontComplex)
        Me.gbReginfo.Controls.Add(Me.cbComposeFontSimple)
        Me.gbReginfo.Controls.Add(Me.cbComposeFontComplex)
        Me.gbReginfo.Enabled = False
        Me.gbReginfo.Location = New System.Drawing.Point(379, 39)
        Me.gbReginfo.Name = "gbReginfo"
        Me.gbReginfo.Size = New System.Drawing.Size(298, 218)
        Me.gbReginfo.TabIndex = 3
        Me.gbReginfo.TabStop = False
        Me.gbReginfo.Text = "Registry-Information"
        '
        'cbnewstationery
        '
        Me.cbnewstationery.AutoSize = True
        Me.cbnewstationery.Location = New System.Drawing.Point(17, 187)
        Me.cbnewstationery.Name = "cbnewstationery"
        Me.cbnewstationery.Size = New System.Drawing.Size(101, 17)
        Me.cbnewstationery.TabIndex = 7
        Me.cbnewstationery.Text = "NewStationery"
        Me.cbnewstationery.UseVisualStyleBackColor = True
        '
        'cbNewTheme
        '
        Me.cbNewTheme.AutoSize = True
        Me.cbNewTheme.Location = New System.Drawing.Point(17, 164)
        Me.cbNewTheme.Name = "cbNewTheme"
        Me.cbNewTheme.Size = New System.Drawing.Size(83, 17)
        Me.cbNewTheme.TabIndex = 6
        Me.cbNewTheme.Text = "NewTheme"
        Me.cbNewTheme.UseVisualStyleBackColor = True
        '
        'cbTextFontSimple
        '
        Me.cbTextFontSimple.AutoSize = True
        Me.cbTextFontSimple.Location = New System.Drawing.Point(17, 141)
        Me.cbTextFontSimple.Name = "cbTextFontSimple"
        Me.cbTextFontSimple.Size = New System.Drawing.Size(104, 17)
        Me.cbTextFontSimple.TabIndex = 5
        Me.cbTextFontSimple.Text = "TextFontSimple"
        Me.cbTextFontSimple.UseVisualStyleBackColor = True
        '
        'cbTextFontComplex
        '
        Me.cbTextFontComplex.AutoSize = True
        Me.cbTextFontComplex.Location = New System.Drawing.Point(17, 118)
        Me.cbTextFontComplex.Name = "cbTextFontComplex"
        Me.cbTextFontComplex.Size = New System.Drawing.Size(114, 17)
        Me.cbTextFontComplex.TabIndex = 4
        Me.cbTextFontComplex.Text = "TextFontComplex"
        Me.cbTextFontComplex.UseVisualStyleBackColor = True
        '
        'cbReplyFontSimple
        '
        Me.cbReplyFontSimple.AutoSize = True
        Me.cbReplyFontSimple.Location = New System.Drawing.Point(17, 94)
        Me.cbReplyFontSimple.Name = "cbReplyFontSimple"
        Me.cbReplyFontSimple.Size = New System.Drawing.Size(112, 17)
        Me.cbReplyFontSimple.TabIndex = 3
        Me.cbReplyFontSimple.Text = "ReplyFontSimple"
        Me.cbReplyFontSimple.UseVisualStyleBackColor = True
        '
        'cbReplyFontComplex
        '
        Me.cbReplyFontComplex.AutoSize = True
        Me.cbReplyFontComplex.Location = New System.Drawing.Point(17, 71)
        Me.cbReplyFontComplex.Name = "cbReplyFontComplex"
        Me.cbReplyFontComplex.Size = New System.Drawing.Size(122, 17)
        Me.cbReplyFontComplex.TabIndex = 2
        Me.cbReplyFontComplex.Text = "ReplyFontComplex"
        Me.cbReplyFontComplex.UseVisualStyleBackColor = True
        '
        'cbComposeFontSimple
        '
        Me.cbComposeFontSimple.AutoSize = True
        Me.cbComposeFontSimple.Location = New System.Drawing.Point(17, 48)
        Me.cbComposeFontSimple.Name = "cbComposeFontSimple"
        Me.cbComposeFontSimple.Size = New System.Drawing.Size(132, 17)
        Me.cbComposeFontSimple.TabIndex = 1
        Me.cbComposeFontSimple.Text = "ComposeFontSimple"
        Me.cbComposeFontSimple.UseVisualStyleBackColor = True
        '
        'cbComposeFontComplex
        '
        Me.cbComposeFontComplex.AutoSize = True
        Me.cbComposeFontComplex.Location = New System.Drawing.Point(17, 25)
        Me.cbComposeFontComplex.Name = "cbComposeFontComplex"
        Me.cbComposeFontComplex.Size = New System.Drawing.Size(142, 17)
        Me.cbComposeFontComplex.TabIndex = 0
        Me.cbComposeFontComplex.Text = "ComposeFontComplex"
        Me.cbComposeFontComplex.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Location = New System.Drawing.Point(8, 475)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox2.Size = New System.Drawing.Size(669, 127)
        Me.TextBox2.TabIndex = 7
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(8, 342)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(669, 127)
        Me.TextBox1.TabIndex = 6
        '
        'cbFonts
        '
        Me.cbFonts.AutoSize = True
        Me.cbFonts.Location = New System.Drawing.Point(6, 6)
        Me.cbFonts.Name = "cbFonts"
        Me.cbFonts.Size = New System.Drawing.Size(256, 17)
        Me.cbFonts.TabIndex = 0
        Me.cbFonts.Text = "Schriftarten wie in lokalem Outlook verteilen"
        '
        'lblrbcftt
        '
        Me.lblrbcftt.AutoSize = True
        Me.lblrbcftt.Location = New System.Drawing.Point(8, 153)
        Me.lblrbcftt.Name = "lblrbcftt"
        Me.lblrbcftt.Size = New System.Drawing.Size(143, 13)
    End Sub

End Class
