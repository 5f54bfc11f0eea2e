Partial Class frm_Config6
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Config6))
        Me.lblrbcftt.TabIndex = 4
        Me.lblrbcftt.Text = "Replace with Table (rbcftt):"
        Me.tbrbcftt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbrbcftt.Location = New System.Drawing.Point(11, 174)
        Me.tbrbcftt.Name = "tbrbcftt"
        Me.tbrbcftt.Size = New System.Drawing.Size(627, 22)
        Me.tbrbcftt.TabIndex = 5
        Me.lblOtherDomain.AutoSize = True
        Me.lblOtherDomain.Location = New System.Drawing.Point(8, 357)
        Me.lblOtherDomain.Name = "lblOtherDomain"
        Me.lblOtherDomain.Size = New System.Drawing.Size(76, 13)
        Me.lblOtherDomain.TabIndex = 12
        Me.lblOtherDomain.Text = "Otherdomain"
        Me.lblLogfile.AutoSize = True
        Me.lblLogfile.Location = New System.Drawing.Point(8, 300)
        Me.lblLogfile.Name = "lblLogfile"
        Me.lblLogfile.Size = New System.Drawing.Size(208, 13)
        Me.lblLogfile.TabIndex = 10
        Me.lblLogfile.Text = "Logfile (%temp%, %samaccountname%)"
        Me.tbLogfile.Location = New System.Drawing.Point(11, 320)
        Me.tbLogfile.Name = "tbLogfile"
        Me.tbLogfile.Size = New System.Drawing.Size(347, 22)
        Me.tbLogfile.TabIndex = 11
        Me.tbOtherDomain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbOtherDomain.Location = New System.Drawing.Point(113, 354)
        Me.tbOtherDomain.Name = "tbOtherDomain"
        Me.tbOtherDomain.Size = New System.Drawing.Size(245, 22)
        Me.tbOtherDomain.TabIndex = 13
        Me.lblrenameto.AutoSize = True
        Me.lblrenameto.Location = New System.Drawing.Point(446, 300)
        Me.lblrenameto.Name = "lblrenameto"
        Me.lblrenameto.Size = New System.Drawing.Size(60, 13)
        Me.lblrenameto.TabIndex = 16
        Me.lblrenameto.Text = "/renameto"
        Me.tbrenameto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbrenameto.Location = New System.Drawing.Point(449, 320)
        Me.tbrenameto.Name = "tbrenameto"
        Me.tbrenameto.Size = New System.Drawing.Size(189, 22)
        Me.tbrenameto.TabIndex = 17
        Me.lblosp.AutoSize = True
        Me.lblosp.Location = New System.Drawing.Point(446, 252)
        Me.lblosp.Name = "lblosp"
        Me.lblosp.Size = New System.Drawing.Size(30, 13)
        Me.lblosp.TabIndex = 14
        Me.lblosp.Text = "/osp"
        Me.tbosp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbosp.Location = New System.Drawing.Point(449, 272)
        Me.tbosp.Name = "tbosp"
        Me.tbosp.Size = New System.Drawing.Size(189, 22)
        Me.tbosp.TabIndex = 15
        Me.lblrtftag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblrtftag.AutoSize = True
        Me.lblrtftag.Location = New System.Drawing.Point(364, 357)
        Me.lblrtftag.Name = "lblrtftag"
        Me.lblrtftag.Size = New System.Drawing.Size(36, 13)
        Me.lblrtftag.TabIndex = 88
        Me.lblrtftag.Text = "rtftag"
        Me.lblintern.AutoSize = True
        Me.lblintern.Location = New System.Drawing.Point(8, 252)
        Me.lblintern.Name = "lblintern"
        Me.lblintern.Size = New System.Drawing.Size(42, 13)
        Me.lblintern.TabIndex = 8
        Me.lblintern.Text = "/intern"
        Me.tbintern.Location = New System.Drawing.Point(11, 272)
        Me.tbintern.Name = "tbintern"
        Me.tbintern.Size = New System.Drawing.Size(347, 22)
        Me.tbintern.TabIndex = 9
        Me.tbrtftag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbrtftag.Location = New System.Drawing.Point(448, 354)
        Me.tbrtftag.Name = "tbrtftag"
        Me.tbrtftag.Size = New System.Drawing.Size(190, 22)
        Me.tbrtftag.TabIndex = 18
        Me.lblracf.AutoSize = True
        Me.lblracf.Location = New System.Drawing.Point(8, 106)
        Me.lblracf.Name = "lblracf"
        Me.lblracf.Size = New System.Drawing.Size(26, 13)
        Me.lblracf.TabIndex = 2
        Me.lblracf.Text = "racf"
        Me.tbracf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbracf.Location = New System.Drawing.Point(11, 127)
        Me.tbracf.Name = "tbracf"
        Me.tbracf.Size = New System.Drawing.Size(627, 22)
        Me.tbracf.TabIndex = 3
        Me.lblrac.AutoSize = True
        Me.lblrac.Location = New System.Drawing.Point(479, 59)
        Me.lblrac.Name = "lblrac"
        Me.lblrac.Size = New System.Drawing.Size(22, 13)
        Me.lblrac.TabIndex = 72
        Me.lblrac.Text = "rac"
        Me.tbrac.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbrac.Location = New System.Drawing.Point(482, 80)
        Me.tbrac.Name = "tbrac"
        Me.tbrac.Size = New System.Drawing.Size(156, 22)
        Me.tbrac.TabIndex = 1
        Me.lblrbc.AutoSize = True
        Me.lblrbc.Location = New System.Drawing.Point(8, 59)
        Me.lblrbc.Name = "lblrbc"
        Me.lblrbc.Size = New System.Drawing.Size(23, 13)
        Me.lblrbc.TabIndex = 69
        Me.lblrbc.Text = "rbc"
        Me.tbrbc.Location = New System.Drawing.Point(11, 80)
        Me.tbrbc.Name = "tbrbc"
        Me.tbrbc.Size = New System.Drawing.Size(432, 22)
        Me.tbrbc.TabIndex = 0
        Me.lblparaminfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblparaminfo.Location = New System.Drawing.Point(0, 0)
        Me.lblparaminfo.Name = "lblparaminfo"
        Me.lblparaminfo.Size = New System.Drawing.Size(692, 43)
        Me.lblparaminfo.TabIndex = 21
        Me.lblparaminfo.Text = resources.GetString("lblparaminfo.Text")
        Me.lblracftt.AutoSize = True
        Me.lblracftt.Location = New System.Drawing.Point(8, 201)
        Me.lblracftt.Name = "lblracftt"
        Me.lblracftt.Size = New System.Drawing.Size(142, 13)
        Me.lblracftt.TabIndex = 6
        Me.lblracftt.Text = "Replace with Table (racftt):"
        Me.tbracftt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbracftt.Location = New System.Drawing.Point(11, 222)
        Me.tbracftt.Name = "tbracftt"
        Me.tbracftt.Size = New System.Drawing.Size(627, 22)
        Me.tbracftt.TabIndex = 7
        Me.tbmultifileContains.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbmultifileContains.Location = New System.Drawing.Point(115, 43)
        Me.tbmultifileContains.Name = "tbmultifileContains"
        Me.tbmultifileContains.Size = New System.Drawing.Size(424, 22)
        Me.tbmultifileContains.TabIndex = 2
        Me.lblmultifileContains.AutoSize = True
        Me.lblmultifileContains.Location = New System.Drawing.Point(10, 46)
        Me.lblmultifileContains.Name = "lblmultifileContains"
        Me.lblmultifileContains.Size = New System.Drawing.Size(101, 13)
        Me.lblmultifileContains.TabIndex = 100
        Me.lblmultifileContains.Text = "MultiFileContains:"
        Me.tbmultifileStart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbmultifileStart.Location = New System.Drawing.Point(115, 17)
        Me.tbmultifileStart.Name = "tbmultifileStart"
        Me.tbmultifileStart.Size = New System.Drawing.Size(424, 22)
        Me.tbmultifileStart.TabIndex = 0
        Me.lblmultifileStart.AutoSize = True
        Me.lblmultifileStart.Location = New System.Drawing.Point(10, 20)
        Me.lblmultifileStart.Name = "lblmultifileStart"
        Me.lblmultifileStart.Size = New System.Drawing.Size(79, 13)
        Me.lblmultifileStart.TabIndex = 98
        Me.lblmultifileStart.Text = "MultiFileStart:"
        Me.tbmultilingual.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbmultilingual.Location = New System.Drawing.Point(115, 69)
        Me.tbmultilingual.Name = "tbmultilingual"
        Me.tbmultilingual.Size = New System.Drawing.Size(424, 22)
        Me.tbmultilingual.TabIndex = 4
        Me.lblmultilingual.AutoSize = True
        Me.lblmultilingual.Location = New System.Drawing.Point(10, 72)
        Me.lblmultilingual.Name = "lblmultilingual"
        Me.lblmultilingual.Size = New System.Drawing.Size(73, 13)
        Me.lblmultilingual.TabIndex = 10
        Me.lblmultilingual.Text = "Multilingual:"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControl1.Controls.Add(Me.TabOptions)
        Me.TabControl1.Controls.Add(Me.TabTools)
        Me.TabControl1.Controls.Add(Me.TabOWA)
        Me.TabControl1.Controls.Add(Me.TabCloud)
        Me.TabControl1.Controls.Add(Me.TabEWS)
        Me.TabControl1.Controls.Add(Me.TabReplacements)
        Me.TabControl1.Controls.Add(Me.TabFiles)
        Me.TabControl1.Controls.Add(Me.TabOUsers)
        Me.TabControl1.Controls.Add(Me.TabFonts)
        Me.TabControl1.Controls.Add(Me.TabException)
        Me.TabControl1.Controls.Add(Me.TabWord)
        Me.TabControl1.Controls.Add(Me.TabParameter)
        Me.TabControl1.Controls.Add(Me.TabOtherFunctions)
        Me.TabControl1.Controls.Add(Me.TabInformation)
        Me.TabControl1.Controls.Add(Me.TabRegistration)
        Me.TabControl1.ItemSize = New System.Drawing.Size(1, 1)
        Me.TabControl1.Location = New System.Drawing.Point(0, 30)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(700, 649)
        Me.TabControl1.TabIndex = 0
        '
        'TabOptions
        '
        Me.TabOptions.AutoScroll = True
        Me.TabOptions.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabOptions.BackColor = System.Drawing.SystemColors.Control
        Me.TabOptions.Controls.Add(Me.grpView)
        Me.TabOptions.Controls.Add(Me.grpLanguage)
        Me.TabOptions.Controls.Add(Me.grpOptions)
        Me.TabOptions.Location = New System.Drawing.Point(4, 9)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Size = New System.Drawing.Size(692, 636)
        Me.TabOptions.TabIndex = 0
        Me.TabOptions.Text = "Options"
        '
        'grpView
        '
        Me.grpView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpView.Controls.Add(Me.lblColor)
        Me.grpView.Controls.Add(Me.NumerPanelColorComboBox)
        Me.grpView.Controls.Add(Me.rbView1)
        Me.grpView.Controls.Add(Me.rbView0)
        Me.grpView.Location = New System.Drawing.Point(228, 8)
        Me.grpView.Name = "grpView"
        Me.grpView.Size = New System.Drawing.Size(450, 48)
        Me.grpView.TabIndex = 1
        Me.grpView.TabStop = False
        Me.grpView.Text = "View"
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Location = New System.Drawing.Point(245, 21)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(38, 13)
        Me.lblColor.TabIndex = 2
        Me.lblColor.Text = "Color:"
        '
        'NumerPanelColorComboBox
        '
        Me.NumerPanelColorComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.NumerPanelColorComboBox.Enabled = False
        Me.NumerPanelColorComboBox.FormattingEnabled = True
        Me.NumerPanelColorComboBox.Location = New System.Drawing.Point(292, 17)
        Me.NumerPanelColorComboBox.Name = "NumerPanelColorComboBox"
        Me.NumerPanelColorComboBox.Size = New System.Drawing.Size(143, 23)
        Me.NumerPanelColorComboBox.TabIndex = 3
        '
        'rbView1
        '
        Me.rbView1.AutoSize = True
        Me.rbView1.Location = New System.Drawing.Point(113, 18)
        Me.rbView1.Name = "rbView1"
        Me.rbView1.Size = New System.Drawing.Size(57, 17)
        Me.rbView1.TabIndex = 1
        Me.rbView1.Text = "Expert"
        Me.rbView1.UseVisualStyleBackColor = True
        '
        'rbView0
        '
        Me.rbView0.AutoSize = True
        Me.rbView0.Checked = True
        Me.rbView0.Location = New System.Drawing.Point(25, 18)
        Me.rbView0.Name = "rbView0"
        Me.rbView0.Size = New System.Drawing.Size(63, 17)
        Me.rbView0.TabIndex = 0
        Me.rbView0.TabStop = True
        Me.rbView0.Text = "Default"
        Me.rbView0.UseVisualStyleBackColor = True
        '
        'grpLanguage
        '
        Me.grpLanguage.Controls.Add(Me.cboLanguage)
        Me.grpLanguage.Location = New System.Drawing.Point(8, 8)
        Me.grpLanguage.Name = "grpLanguage"
        Me.grpLanguage.Size = New System.Drawing.Size(214, 48)
        Me.grpLanguage.TabIndex = 0
        Me.grpLanguage.TabStop = False
        Me.grpLanguage.Text = "Language / Sprache"
        '
        'cboLanguage
        '
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguage.Items.AddRange(New Object() {"English", "Deutsch"})
        Me.cboLanguage.Location = New System.Drawing.Point(32, 20)
        Me.cboLanguage.Name = "cboLanguage"
        Me.cboLanguage.Size = New System.Drawing.Size(145, 21)
        Me.cboLanguage.TabIndex = 0
        '
        'grpOptions
        '
        Me.grpOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOptions.Controls.Add(Me.Panel12)
        Me.grpOptions.Controls.Add(Me.pnlOpt3)
        Me.grpOptions.Controls.Add(Me.pnlOpt2)
        Me.grpOptions.Controls.Add(Me.pnlOpt1)
        Me.grpOptions.Location = New System.Drawing.Point(8, 60)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(670, 573)
        Me.grpOptions.TabIndex = 2
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.LIChangeDeployment)
        Me.Panel12.Controls.Add(Me.ppDeployImage)
        Me.Panel12.Controls.Add(Me.cbJustDeploySignatures)
        Me.Panel12.Controls.Add(Me.gvAccount)
        Me.Panel12.Controls.Add(Me.cbDeployWhereUserInGroup)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel12.Location = New System.Drawing.Point(3, 237)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(664, 333)
        Me.Panel12.TabIndex = 73
        '
        'LIChangeDeployment
        '
        Me.LIChangeDeployment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LIChangeDeployment.BackColor = System.Drawing.SystemColors.Info
        Me.LIChangeDeployment.Location = New System.Drawing.Point(50, 18)
        Me.LIChangeDeployment.Margin = New System.Windows.Forms.Padding(4)
        Me.LIChangeDeployment.Name = "LIChangeDeployment"
        Me.LIChangeDeployment.Size = New System.Drawing.Size(566, 45)
        Me.LIChangeDeployment.TabIndex = 69
        '
        'ppDeployImage
        '
        Me.ppDeployImage.Image = Global.ralvaVex.net.My.Resources.Resources.Account_EN
        Me.ppDeployImage.Location = New System.Drawing.Point(50, 71)
        Me.ppDeployImage.Name = "ppDeployImage"
        Me.ppDeployImage.Size = New System.Drawing.Size(556, 165)
        Me.ppDeployImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ppDeployImage.TabIndex = 67
        Me.ppDeployImage.TabStop = False
        '
        'cbJustDeploySignatures
        '
        Me.cbJustDeploySignatures.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbJustDeploySignatures.AutoSize = True
        Me.cbJustDeploySignatures.Location = New System.Drawing.Point(41, 308)
        Me.cbJustDeploySignatures.Name = "cbJustDeploySignatures"
        Me.cbJustDeploySignatures.Size = New System.Drawing.Size(324, 17)
        Me.cbJustDeploySignatures.TabIndex = 12
        Me.cbJustDeploySignatures.Text = "Don't change settings to Outlook - just deploy signatures"
        '
        'gvAccount
        '
        Me.gvAccount.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gvAccount.BackColor = System.Drawing.Color.Transparent
        Me.gvAccount.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvAccount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvAccount.Location = New System.Drawing.Point(2, 3)
        Me.gvAccount.Name = "gvAccount"
        Me.gvAccount.NumberOfColumns = 4
        Me.gvAccount.NumberOfRows = 0
        Me.gvAccount.PasswordMode = False
        Me.gvAccount.sControlLanguage = ""
        Me.gvAccount.Size = New System.Drawing.Size(659, 276)
        Me.gvAccount.TabIndex = 10
        '
        'cbDeployWhereUserInGroup
        '
        Me.cbDeployWhereUserInGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbDeployWhereUserInGroup.AutoSize = True
        Me.cbDeployWhereUserInGroup.Location = New System.Drawing.Point(25, 285)
        Me.cbDeployWhereUserInGroup.Name = "cbDeployWhereUserInGroup"
        Me.cbDeployWhereUserInGroup.Size = New System.Drawing.Size(271, 17)
        Me.cbDeployWhereUserInGroup.TabIndex = 11
        Me.cbDeployWhereUserInGroup.Text = "Only deploy Signatures where user is in Groups"
        '
        'pnlOpt3
        '
        Me.pnlOpt3.Controls.Add(Me.lblDeleteIgnoreGroup)
        Me.pnlOpt3.Controls.Add(Me.tbDeleteIgnoreThisGroup)
        Me.pnlOpt3.Controls.Add(Me.cbSignaturesReadOnly)
        Me.pnlOpt3.Controls.Add(Me.cbDeploySubFolders)
        Me.pnlOpt3.Controls.Add(Me.cbOneSignatureForAll)
        Me.pnlOpt3.Controls.Add(Me.cbDeleteOtherSignatures)
        Me.pnlOpt3.Controls.Add(Me.cbOnlyDefProfile)
        Me.pnlOpt3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOpt3.Location = New System.Drawing.Point(3, 119)
        Me.pnlOpt3.Name = "pnlOpt3"
        Me.pnlOpt3.Size = New System.Drawing.Size(664, 118)
        Me.pnlOpt3.TabIndex = 70
        '
        'lblDeleteIgnoreGroup
        '
        Me.lblDeleteIgnoreGroup.AutoSize = True
        Me.lblDeleteIgnoreGroup.Location = New System.Drawing.Point(278, 30)
        Me.lblDeleteIgnoreGroup.Name = "lblDeleteIgnoreGroup"
        Me.lblDeleteIgnoreGroup.Size = New System.Drawing.Size(0, 13)
        Me.lblDeleteIgnoreGroup.TabIndex = 42
        '
        'tbDeleteIgnoreThisGroup
        '
        Me.tbDeleteIgnoreThisGroup.Location = New System.Drawing.Point(384, 27)
        Me.tbDeleteIgnoreThisGroup.Name = "tbDeleteIgnoreThisGroup"
        Me.tbDeleteIgnoreThisGroup.Size = New System.Drawing.Size(229, 22)
        Me.tbDeleteIgnoreThisGroup.TabIndex = 41
        '
        'cbSignaturesReadOnly
        '
        Me.cbSignaturesReadOnly.AutoSize = True
        Me.cbSignaturesReadOnly.Location = New System.Drawing.Point(25, 52)
        Me.cbSignaturesReadOnly.Name = "cbSignaturesReadOnly"
        Me.cbSignaturesReadOnly.Size = New System.Drawing.Size(163, 17)
        Me.cbSignaturesReadOnly.TabIndex = 8
        Me.cbSignaturesReadOnly.Text = "Make Signatures read only"
        '
        'cbDeploySubFolders
        '
        Me.cbDeploySubFolders.AutoSize = True
        Me.cbDeploySubFolders.Location = New System.Drawing.Point(25, 75)
        Me.cbDeploySubFolders.Name = "cbDeploySubFolders"
        Me.cbDeploySubFolders.Size = New System.Drawing.Size(121, 17)
        Me.cbDeploySubFolders.TabIndex = 7
        Me.cbDeploySubFolders.Text = "Deploy Subfolders"
        '
        'cbOneSignatureForAll
        '
        Me.cbOneSignatureForAll.AutoSize = True
        Me.cbOneSignatureForAll.Location = New System.Drawing.Point(25, 98)
        Me.cbOneSignatureForAll.Name = "cbOneSignatureForAll"
        Me.cbOneSignatureForAll.Size = New System.Drawing.Size(184, 17)
        Me.cbOneSignatureForAll.TabIndex = 8
        Me.cbOneSignatureForAll.Text = "One Signature for all Accounts"
        '
        'cbDeleteOtherSignatures
        '
        Me.cbDeleteOtherSignatures.AutoSize = True
        Me.cbDeleteOtherSignatures.Location = New System.Drawing.Point(25, 29)
        Me.cbDeleteOtherSignatures.Name = "cbDeleteOtherSignatures"
        Me.cbDeleteOtherSignatures.Size = New System.Drawing.Size(353, 17)
        Me.cbDeleteOtherSignatures.TabIndex = 6
        Me.cbDeleteOtherSignatures.Text = "Delete other Signatures (without Question) - Ignore this Group:"
        '
        'cbOnlyDefProfile
        '
        Me.cbOnlyDefProfile.AutoSize = True
        Me.cbOnlyDefProfile.Checked = True
        Me.cbOnlyDefProfile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbOnlyDefProfile.Location = New System.Drawing.Point(25, 6)
        Me.cbOnlyDefProfile.Name = "cbOnlyDefProfile"
        Me.cbOnlyDefProfile.Size = New System.Drawing.Size(205, 17)
        Me.cbOnlyDefProfile.TabIndex = 5
        Me.cbOnlyDefProfile.Text = "Only Default Profile (Otherwise All)"
        '
        'pnlOpt2
        '
        Me.pnlOpt2.Controls.Add(Me.cbComputerNameIsUser)
        Me.pnlOpt2.Controls.Add(Me.bnSelDBPath)
        Me.pnlOpt2.Controls.Add(Me.tbDBPath)
        Me.pnlOpt2.Controls.Add(Me.lblDBPath)
        Me.pnlOpt2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOpt2.Location = New System.Drawing.Point(3, 44)
        Me.pnlOpt2.Name = "pnlOpt2"
        Me.pnlOpt2.Size = New System.Drawing.Size(664, 75)
        Me.pnlOpt2.TabIndex = 71
        Me.pnlOpt2.Visible = False
        '
        'cbComputerNameIsUser
        '
        Me.cbComputerNameIsUser.AutoSize = True
        Me.cbComputerNameIsUser.Location = New System.Drawing.Point(41, 7)
        Me.cbComputerNameIsUser.Name = "cbComputerNameIsUser"
        Me.cbComputerNameIsUser.Size = New System.Drawing.Size(164, 17)
        Me.cbComputerNameIsUser.TabIndex = 1
        Me.cbComputerNameIsUser.Text = "Computername=Username"
        '
        'bnSelDBPath
        '
        Me.bnSelDBPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnSelDBPath.BackColor = System.Drawing.Color.Transparent
        Me.bnSelDBPath.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnSelDBPath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnSelDBPath.Image = Global.ralvaVex.net.My.Resources.Resources.folder3
        Me.bnSelDBPath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bnSelDBPath.Location = New System.Drawing.Point(623, 42)
        Me.bnSelDBPath.Name = "bnSelDBPath"
        Me.bnSelDBPath.Size = New System.Drawing.Size(30, 30)
        Me.bnSelDBPath.TabIndex = 4
        Me.bnSelDBPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bnSelDBPath.UseVisualStyleBackColor = False
        '
        'tbDBPath
        '
        Me.tbDBPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDBPath.BackColor = System.Drawing.SystemColors.Window
        Me.tbDBPath.Location = New System.Drawing.Point(41, 48)
        Me.tbDBPath.Name = "tbDBPath"
        Me.tbDBPath.Size = New System.Drawing.Size(572, 22)
        Me.tbDBPath.TabIndex = 3
        '
        'lblDBPath
        '
        Me.lblDBPath.AutoSize = True
        Me.lblDBPath.Location = New System.Drawing.Point(40, 30)
        Me.lblDBPath.Name = "lblDBPath"
        Me.lblDBPath.Size = New System.Drawing.Size(51, 13)
        Me.lblDBPath.TabIndex = 2
        Me.lblDBPath.Text = "DB-Pfad:"
        '
        'pnlOpt1
        '
        Me.pnlOpt1.Controls.Add(Me.cbUseAD)
        Me.pnlOpt1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOpt1.Location = New System.Drawing.Point(3, 18)
        Me.pnlOpt1.Name = "pnlOpt1"
        Me.pnlOpt1.Size = New System.Drawing.Size(664, 26)
        Me.pnlOpt1.TabIndex = 72
        '
        'TabTools
        '
        Me.TabTools.AutoScroll = True
        Me.TabTools.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabTools.BackColor = System.Drawing.SystemColors.Control
        Me.TabTools.Controls.Add(Me.gbImageFromSignature)
        Me.TabTools.Controls.Add(Me.gbMore)
        Me.TabTools.Controls.Add(Me.gbOwnADVar)
        Me.TabTools.Controls.Add(Me.gbOwnVars)
        Me.TabTools.Controls.Add(Me.gbQRCode)
        Me.TabTools.Controls.Add(Me.goToolsParameter)
        Me.TabTools.Location = New System.Drawing.Point(4, 9)
        Me.TabTools.Name = "TabTools"
        Me.TabTools.Size = New System.Drawing.Size(692, 636)
        Me.TabTools.TabIndex = 4
        Me.TabTools.Text = "Tools"
        '
        'gbImageFromSignature
        '
        Me.gbImageFromSignature.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbImageFromSignature.Controls.Add(Me.cboImageFromSig)
        Me.gbImageFromSignature.Controls.Add(Me.Label11)
        Me.gbImageFromSignature.Controls.Add(Me.lblIFSQuality)
        Me.gbImageFromSignature.Controls.Add(Me.tbifsQuality)
        Me.gbImageFromSignature.Controls.Add(Me.lblIFSScope)
        Me.gbImageFromSignature.Controls.Add(Me.lblIFSSignature)
        Me.gbImageFromSignature.Controls.Add(Me.tbifsheight)
        Me.gbImageFromSignature.Controls.Add(Me.tbifswidth)
        Me.gbImageFromSignature.Controls.Add(Me.bnTesstImageFromSig)
        Me.gbImageFromSignature.Controls.Add(Me.tbifstop)
        Me.gbImageFromSignature.Controls.Add(Me.tbifsleft)
        Me.gbImageFromSignature.Location = New System.Drawing.Point(346, 383)
        Me.gbImageFromSignature.Name = "gbImageFromSignature"
        Me.gbImageFromSignature.Size = New System.Drawing.Size(334, 99)
        Me.gbImageFromSignature.TabIndex = 5
        Me.gbImageFromSignature.TabStop = False
        Me.gbImageFromSignature.Text = "Image from Signature (ifs_@@sAMAccountName)"
        '
        'cboImageFromSig
        '
        Me.cboImageFromSig.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboImageFromSig.FormattingEnabled = True
        Me.cboImageFromSig.Location = New System.Drawing.Point(118, 21)
        Me.cboImageFromSig.Name = "cboImageFromSig"
        Me.cboImageFromSig.Size = New System.Drawing.Size(177, 21)
        Me.cboImageFromSig.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(159, 70)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 13)
        Me.Label11.TabIndex = 108
        Me.Label11.Text = "(max=100)"
        '
        'lblIFSQuality
        '
        Me.lblIFSQuality.AutoSize = True
        Me.lblIFSQuality.Location = New System.Drawing.Point(6, 70)
        Me.lblIFSQuality.Name = "lblIFSQuality"
        Me.lblIFSQuality.Size = New System.Drawing.Size(46, 13)
        Me.lblIFSQuality.TabIndex = 107
        Me.lblIFSQuality.Text = "Quality:"
        '
        'tbifsQuality
        '
        Me.tbifsQuality.Location = New System.Drawing.Point(118, 67)
        Me.tbifsQuality.Name = "tbifsQuality"
        Me.tbifsQuality.Size = New System.Drawing.Size(35, 22)
        Me.tbifsQuality.TabIndex = 106
        Me.tbifsQuality.Text = "0"
        '
        'lblIFSScope
        '
        Me.lblIFSScope.AutoSize = True
        Me.lblIFSScope.Location = New System.Drawing.Point(6, 46)
        Me.lblIFSScope.Name = "lblIFSScope"
        Me.lblIFSScope.Size = New System.Drawing.Size(41, 13)
        Me.lblIFSScope.TabIndex = 105
        Me.lblIFSScope.Text = "Scope:"
        '
        'lblIFSSignature
        '
        Me.lblIFSSignature.AutoSize = True
        Me.lblIFSSignature.Location = New System.Drawing.Point(6, 24)
        Me.lblIFSSignature.Name = "lblIFSSignature"
        Me.lblIFSSignature.Size = New System.Drawing.Size(60, 13)
        Me.lblIFSSignature.TabIndex = 32
        Me.lblIFSSignature.Text = "Signature:"
        '
        'tbifsheight
        '
        Me.tbifsheight.Location = New System.Drawing.Point(242, 43)
        Me.tbifsheight.Name = "tbifsheight"
        Me.tbifsheight.Size = New System.Drawing.Size(35, 22)
        Me.tbifsheight.TabIndex = 104
        Me.tbifsheight.Text = "300"
        '
        'tbifswidth
        '
        Me.tbifswidth.Location = New System.Drawing.Point(201, 43)
        Me.tbifswidth.Name = "tbifswidth"
        Me.tbifswidth.Size = New System.Drawing.Size(35, 22)
        Me.tbifswidth.TabIndex = 103
        Me.tbifswidth.Text = "500"
        '
        'tbifstop
        '
        Me.tbifstop.Location = New System.Drawing.Point(118, 43)
        Me.tbifstop.Name = "tbifstop"
        Me.tbifstop.Size = New System.Drawing.Size(35, 22)
        Me.tbifstop.TabIndex = 102
        Me.tbifstop.Text = "0"
        '
        'tbifsleft
        '
        Me.tbifsleft.Location = New System.Drawing.Point(160, 43)
        Me.tbifsleft.Name = "tbifsleft"
        Me.tbifsleft.Size = New System.Drawing.Size(35, 22)
        Me.tbifsleft.TabIndex = 101
        Me.tbifsleft.Text = "0"
        '
        'gbMore
        '
        Me.gbMore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbMore.Controls.Add(Me.tbReplace2)
        Me.gbMore.Controls.Add(Me.cbAddVersion)
        Me.gbMore.Controls.Add(Me.lblReplace2)
        Me.gbMore.Controls.Add(Me.tbAddVersionText)
        Me.gbMore.Location = New System.Drawing.Point(346, 303)
        Me.gbMore.Name = "gbMore"
        Me.gbMore.Size = New System.Drawing.Size(334, 74)
        Me.gbMore.TabIndex = 3
        Me.gbMore.TabStop = False
        Me.gbMore.Text = "More"
        '
        'gbOwnADVar
        '
        Me.gbOwnADVar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOwnADVar.Controls.Add(Me.lblOad5)
        Me.gbOwnADVar.Controls.Add(Me.tboad5)
        Me.gbOwnADVar.Controls.Add(Me.lblOad4)
        Me.gbOwnADVar.Controls.Add(Me.tboad4)
        Me.gbOwnADVar.Controls.Add(Me.lblOad3)
        Me.gbOwnADVar.Controls.Add(Me.tboad3)
        Me.gbOwnADVar.Controls.Add(Me.lblOad2)
        Me.gbOwnADVar.Controls.Add(Me.tboad2)
        Me.gbOwnADVar.Controls.Add(Me.lblOad1)
        Me.gbOwnADVar.Controls.Add(Me.tboad1)
        Me.gbOwnADVar.Location = New System.Drawing.Point(346, 154)
        Me.gbOwnADVar.Name = "gbOwnADVar"
        Me.gbOwnADVar.Size = New System.Drawing.Size(334, 143)
        Me.gbOwnADVar.TabIndex = 2
        Me.gbOwnADVar.TabStop = False
        Me.gbOwnADVar.Text = "Define Additional AD Variables"
        '
        'lblOad5
        '
        Me.lblOad5.AutoSize = True
        Me.lblOad5.Location = New System.Drawing.Point(6, 116)
        Me.lblOad5.Name = "lblOad5"
        Me.lblOad5.Size = New System.Drawing.Size(78, 13)
        Me.lblOad5.TabIndex = 44
        Me.lblOad5.Text = "AD Variable 5:"
        '
        'tboad5
        '
        Me.tboad5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tboad5.Location = New System.Drawing.Point(118, 113)
        Me.tboad5.Name = "tboad5"
        Me.tboad5.Size = New System.Drawing.Size(209, 22)
        Me.tboad5.TabIndex = 4
        '
        'lblOad4
        '
        Me.lblOad4.AutoSize = True
        Me.lblOad4.Location = New System.Drawing.Point(6, 93)
        Me.lblOad4.Name = "lblOad4"
        Me.lblOad4.Size = New System.Drawing.Size(78, 13)
        Me.lblOad4.TabIndex = 42
        Me.lblOad4.Text = "AD Variable 4:"
        '
        'tboad4
        '
        Me.tboad4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tboad4.Location = New System.Drawing.Point(118, 90)
        Me.tboad4.Name = "tboad4"
        Me.tboad4.Size = New System.Drawing.Size(209, 22)
        Me.tboad4.TabIndex = 3
        '
        'lblOad3
        '
        Me.lblOad3.AutoSize = True
        Me.lblOad3.Location = New System.Drawing.Point(6, 70)
        Me.lblOad3.Name = "lblOad3"
        Me.lblOad3.Size = New System.Drawing.Size(78, 13)
        Me.lblOad3.TabIndex = 40
        Me.lblOad3.Text = "AD Variable 3:"
        '
        'tboad3
        '
        Me.tboad3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tboad3.Location = New System.Drawing.Point(118, 67)
        Me.tboad3.Name = "tboad3"
        Me.tboad3.Size = New System.Drawing.Size(209, 22)
        Me.tboad3.TabIndex = 2
        '
        'lblOad2
        '
        Me.lblOad2.AutoSize = True
        Me.lblOad2.Location = New System.Drawing.Point(6, 47)
        Me.lblOad2.Name = "lblOad2"
        Me.lblOad2.Size = New System.Drawing.Size(78, 13)
        Me.lblOad2.TabIndex = 38
        Me.lblOad2.Text = "AD Variable 2:"
        '
        'tboad2
        '
        Me.tboad2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tboad2.Location = New System.Drawing.Point(118, 44)
        Me.tboad2.Name = "tboad2"
        Me.tboad2.Size = New System.Drawing.Size(209, 22)
        Me.tboad2.TabIndex = 1
        '
        'lblOad1
        '
        Me.lblOad1.AutoSize = True
        Me.lblOad1.Location = New System.Drawing.Point(6, 24)
        Me.lblOad1.Name = "lblOad1"
        Me.lblOad1.Size = New System.Drawing.Size(78, 13)
        Me.lblOad1.TabIndex = 36
        Me.lblOad1.Text = "AD Variable 1:"
        '
        'tboad1
        '
        Me.tboad1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tboad1.Location = New System.Drawing.Point(118, 21)
        Me.tboad1.Name = "tboad1"
        Me.tboad1.Size = New System.Drawing.Size(209, 22)
        Me.tboad1.TabIndex = 0
        '
        'gbOwnVars
        '
        Me.gbOwnVars.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOwnVars.Controls.Add(Me.tbov1)
        Me.gbOwnVars.Controls.Add(Me.lblov1)
        Me.gbOwnVars.Controls.Add(Me.tbov2)
        Me.gbOwnVars.Controls.Add(Me.lblov2)
        Me.gbOwnVars.Controls.Add(Me.tbov3)
        Me.gbOwnVars.Controls.Add(Me.lblov3)
        Me.gbOwnVars.Controls.Add(Me.tbov4)
        Me.gbOwnVars.Controls.Add(Me.lblov4)
        Me.gbOwnVars.Controls.Add(Me.tbov5)
        Me.gbOwnVars.Controls.Add(Me.lblov5)
        Me.gbOwnVars.Location = New System.Drawing.Point(346, 8)
        Me.gbOwnVars.Name = "gbOwnVars"
        Me.gbOwnVars.Size = New System.Drawing.Size(334, 140)
        Me.gbOwnVars.TabIndex = 1
        Me.gbOwnVars.TabStop = False
        Me.gbOwnVars.Text = "Own Variables"
        '
        'gbQRCode
        '
        Me.gbQRCode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbQRCode.Controls.Add(Me.lblQRsize)
        Me.gbQRCode.Controls.Add(Me.tbQRSize)
        Me.gbQRCode.Controls.Add(Me.Label6)
        Me.gbQRCode.Controls.Add(Me.bnCreateSample)
        Me.gbQRCode.Location = New System.Drawing.Point(346, 488)
        Me.gbQRCode.Name = "gbQRCode"
        Me.gbQRCode.Size = New System.Drawing.Size(334, 145)
        Me.gbQRCode.TabIndex = 4
        Me.gbQRCode.TabStop = False
        Me.gbQRCode.Text = "QR-Code"
        '
        'bnCreateSample
        '
        Me.bnCreateSample.BackColor = System.Drawing.Color.Transparent
        Me.bnCreateSample.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnCreateSample.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCreateSample.Image = Global.ralvaVex.net.My.Resources.Resources.barcode1
        Me.bnCreateSample.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnCreateSample.Location = New System.Drawing.Point(24, 62)
        Me.bnCreateSample.Name = "bnCreateSample"
        Me.bnCreateSample.Size = New System.Drawing.Size(130, 70)
        Me.bnCreateSample.TabIndex = 2
        Me.bnCreateSample.Text = "Create __qrcode.txt and qrcode.jpg ..."
        Me.bnCreateSample.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnCreateSample.UseVisualStyleBackColor = False
        '
        'TabCloud
        '
        Me.TabCloud.AutoScroll = True
        Me.TabCloud.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabCloud.BackColor = System.Drawing.SystemColors.Control
        Me.TabCloud.Controls.Add(Me.CloudPanel)
        Me.TabCloud.Controls.Add(Me.Panel10)
        Me.TabCloud.Location = New System.Drawing.Point(4, 9)
        Me.TabCloud.Name = "TabCloud"
        Me.TabCloud.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCloud.Size = New System.Drawing.Size(692, 636)
        Me.TabCloud.TabIndex = 11
        Me.TabCloud.Text = "Office 365/Cloud"
        '
        'CloudPanel
        '
        Me.CloudPanel.Controls.Add(Me.bnCloudExtend)
        Me.CloudPanel.Controls.Add(Me.lblCloudPictures)
        Me.CloudPanel.Controls.Add(Me.tbCloudPictures)
        Me.CloudPanel.Controls.Add(Me.bnProxy)
        Me.CloudPanel.Controls.Add(Me.bnCloudDemoData)
        Me.CloudPanel.Controls.Add(Me.bnTestCloud)
        Me.CloudPanel.Controls.Add(Me.lblCloudHost)
        Me.CloudPanel.Controls.Add(Me.cbCloudAutoDiscover)
        Me.CloudPanel.Controls.Add(Me.gbCloudAuthentication)
        Me.CloudPanel.Controls.Add(Me.tbCloudHost)
        Me.CloudPanel.Controls.Add(Me.tbCloudDomain)
        Me.CloudPanel.Controls.Add(Me.tbCloudUserExchangeAccount)
        Me.CloudPanel.Controls.Add(Me.lblCloudJustForGroup)
        Me.CloudPanel.Controls.Add(Me.lblCloudDomain)
        Me.CloudPanel.Controls.Add(Me.tbCloudJustForGroup)
        Me.CloudPanel.Controls.Add(Me.lblCloudUserExchangeAccount)
        Me.CloudPanel.Controls.Add(Me.lblCloudAccountSample)
        Me.CloudPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.CloudPanel.Location = New System.Drawing.Point(3, 147)
        Me.CloudPanel.Name = "CloudPanel"
        Me.CloudPanel.Size = New System.Drawing.Size(686, 312)
        Me.CloudPanel.TabIndex = 1
        '
        'bnCloudExtend
        '
        Me.bnCloudExtend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCloudExtend.BackColor = System.Drawing.Color.Transparent
        Me.bnCloudExtend.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnCloudExtend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCloudExtend.Image = Global.ralvaVex.net.My.Resources.Resources.radio_button_group
        Me.bnCloudExtend.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnCloudExtend.Location = New System.Drawing.Point(550, 234)
        Me.bnCloudExtend.Name = "bnCloudExtend"
        Me.bnCloudExtend.Size = New System.Drawing.Size(130, 70)
        Me.bnCloudExtend.TabIndex = 46
        Me.bnCloudExtend.Text = "Extend"
        Me.bnCloudExtend.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnCloudExtend.UseVisualStyleBackColor = False
        '
        'lblCloudPictures
        '
        Me.lblCloudPictures.AutoSize = True
        Me.lblCloudPictures.Location = New System.Drawing.Point(28, 111)
        Me.lblCloudPictures.Name = "lblCloudPictures"
        Me.lblCloudPictures.Size = New System.Drawing.Size(84, 13)
        Me.lblCloudPictures.TabIndex = 43
        Me.lblCloudPictures.Text = "Cloud Pictures:"
        '
        'tbCloudPictures
        '
        Me.tbCloudPictures.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbCloudPictures.Location = New System.Drawing.Point(184, 108)
        Me.tbCloudPictures.Name = "tbCloudPictures"
        Me.tbCloudPictures.Size = New System.Drawing.Size(220, 22)
        Me.tbCloudPictures.TabIndex = 44
        '
        'bnProxy
        '
        Me.bnProxy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnProxy.BackColor = System.Drawing.Color.Transparent
        Me.bnProxy.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnProxy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnProxy.Image = Global.ralvaVex.net.My.Resources.Resources.earth_link
        Me.bnProxy.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnProxy.Location = New System.Drawing.Point(550, 158)
        Me.bnProxy.Name = "bnProxy"
        Me.bnProxy.Size = New System.Drawing.Size(130, 70)
        Me.bnProxy.TabIndex = 7
        Me.bnProxy.Text = "Proxy..."
        Me.bnProxy.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnProxy.UseVisualStyleBackColor = False
        '
        'bnCloudDemoData
        '
        Me.bnCloudDemoData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCloudDemoData.BackColor = System.Drawing.Color.Transparent
        Me.bnCloudDemoData.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnCloudDemoData.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCloudDemoData.Image = Global.ralvaVex.net.My.Resources.Resources.sticky_note_text1
        Me.bnCloudDemoData.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnCloudDemoData.Location = New System.Drawing.Point(550, 6)
        Me.bnCloudDemoData.Name = "bnCloudDemoData"
        Me.bnCloudDemoData.Size = New System.Drawing.Size(130, 70)
        Me.bnCloudDemoData.TabIndex = 6
        Me.bnCloudDemoData.Text = "Demo"
        Me.bnCloudDemoData.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnCloudDemoData.UseVisualStyleBackColor = False
        '
        'bnTestCloud
        '
        Me.bnTestCloud.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnTestCloud.BackColor = System.Drawing.Color.Transparent
        Me.bnTestCloud.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnTestCloud.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnTestCloud.Image = Global.ralvaVex.net.My.Resources.Resources.window_oscillograph1
        Me.bnTestCloud.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnTestCloud.Location = New System.Drawing.Point(550, 82)
        Me.bnTestCloud.Name = "bnTestCloud"
        Me.bnTestCloud.Size = New System.Drawing.Size(130, 70)
        Me.bnTestCloud.TabIndex = 8
        Me.bnTestCloud.Text = "Testform"
        Me.bnTestCloud.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnTestCloud.UseVisualStyleBackColor = False
        '
        'lblCloudHost
        '
        Me.lblCloudHost.Location = New System.Drawing.Point(28, 12)
        Me.lblCloudHost.Name = "lblCloudHost"
        Me.lblCloudHost.Size = New System.Drawing.Size(88, 16)
        Me.lblCloudHost.TabIndex = 42
        Me.lblCloudHost.Text = "Hostname:"
        '
        'cbCloudAutoDiscover
        '
        Me.cbCloudAutoDiscover.AutoSize = True
        Me.cbCloudAutoDiscover.Location = New System.Drawing.Point(433, 11)
        Me.cbCloudAutoDiscover.Name = "cbCloudAutoDiscover"
        Me.cbCloudAutoDiscover.Size = New System.Drawing.Size(93, 17)
        Me.cbCloudAutoDiscover.TabIndex = 1
        Me.cbCloudAutoDiscover.Text = "Autodiscover"
        Me.cbCloudAutoDiscover.UseVisualStyleBackColor = True
        '
        'gbCloudAuthentication
        '
        Me.gbCloudAuthentication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCloudAuthentication.Controls.Add(Me.cbCloudImpersonate)
        Me.gbCloudAuthentication.Controls.Add(Me.lblCloudUser)
        Me.gbCloudAuthentication.Controls.Add(Me.tbCloudPass)
        Me.gbCloudAuthentication.Controls.Add(Me.lblCloudPass)
        Me.gbCloudAuthentication.Controls.Add(Me.tbCloudUser)
        Me.gbCloudAuthentication.Location = New System.Drawing.Point(8, 140)
        Me.gbCloudAuthentication.Name = "gbCloudAuthentication"
        Me.gbCloudAuthentication.Size = New System.Drawing.Size(524, 100)
        Me.gbCloudAuthentication.TabIndex = 5
        Me.gbCloudAuthentication.TabStop = False
        Me.gbCloudAuthentication.Text = "Office 365 (Cloud) - Authentication"
        '
        'cbCloudImpersonate
        '
        Me.cbCloudImpersonate.AutoSize = True
        Me.cbCloudImpersonate.BackColor = System.Drawing.Color.Transparent
        Me.cbCloudImpersonate.Location = New System.Drawing.Point(12, 21)
        Me.cbCloudImpersonate.Name = "cbCloudImpersonate"
        Me.cbCloudImpersonate.Size = New System.Drawing.Size(172, 17)
        Me.cbCloudImpersonate.TabIndex = 0
        Me.cbCloudImpersonate.Text = "Impersonate (default = True)"
        Me.cbCloudImpersonate.UseVisualStyleBackColor = False
        '
        'lblCloudUser
        '
        Me.lblCloudUser.AutoSize = True
        Me.lblCloudUser.Location = New System.Drawing.Point(20, 49)
        Me.lblCloudUser.Name = "lblCloudUser"
        Me.lblCloudUser.Size = New System.Drawing.Size(46, 13)
        Me.lblCloudUser.TabIndex = 4
        Me.lblCloudUser.Text = "lblUser:"
        '
        'tbCloudPass
        '
        Me.tbCloudPass.Location = New System.Drawing.Point(176, 69)
        Me.tbCloudPass.Name = "tbCloudPass"
        Me.tbCloudPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbCloudPass.Size = New System.Drawing.Size(220, 22)
        Me.tbCloudPass.TabIndex = 1
        '
        'lblCloudPass
        '
        Me.lblCloudPass.AutoSize = True
        Me.lblCloudPass.Location = New System.Drawing.Point(20, 72)
        Me.lblCloudPass.Name = "lblCloudPass"
        Me.lblCloudPass.Size = New System.Drawing.Size(72, 13)
        Me.lblCloudPass.TabIndex = 6
        Me.lblCloudPass.Text = "lblPassword:"
        '
        'tbCloudUser
        '
        Me.tbCloudUser.Location = New System.Drawing.Point(176, 46)
        Me.tbCloudUser.Name = "tbCloudUser"
        Me.tbCloudUser.Size = New System.Drawing.Size(220, 22)
        Me.tbCloudUser.TabIndex = 0
        '
        'tbCloudHost
        '
        Me.tbCloudHost.Location = New System.Drawing.Point(184, 9)
        Me.tbCloudHost.Name = "tbCloudHost"
        Me.tbCloudHost.Size = New System.Drawing.Size(220, 22)
        Me.tbCloudHost.TabIndex = 0
        '
        'tbCloudDomain
        '
        Me.tbCloudDomain.Location = New System.Drawing.Point(184, 59)
        Me.tbCloudDomain.Name = "tbCloudDomain"
        Me.tbCloudDomain.Size = New System.Drawing.Size(219, 22)
        Me.tbCloudDomain.TabIndex = 3
        '
        'tbCloudUserExchangeAccount
        '
        Me.tbCloudUserExchangeAccount.Location = New System.Drawing.Point(184, 35)
        Me.tbCloudUserExchangeAccount.Name = "tbCloudUserExchangeAccount"
        Me.tbCloudUserExchangeAccount.Size = New System.Drawing.Size(219, 22)
        Me.tbCloudUserExchangeAccount.TabIndex = 2
        '
        'lblCloudJustForGroup
        '
        Me.lblCloudJustForGroup.AutoSize = True
        Me.lblCloudJustForGroup.Location = New System.Drawing.Point(28, 86)
        Me.lblCloudJustForGroup.Name = "lblCloudJustForGroup"
        Me.lblCloudJustForGroup.Size = New System.Drawing.Size(118, 13)
        Me.lblCloudJustForGroup.TabIndex = 40
        Me.lblCloudJustForGroup.Text = "nur für diese Gruppe:"
        '
        'lblCloudDomain
        '
        Me.lblCloudDomain.AutoSize = True
        Me.lblCloudDomain.Location = New System.Drawing.Point(28, 62)
        Me.lblCloudDomain.Name = "lblCloudDomain"
        Me.lblCloudDomain.Size = New System.Drawing.Size(84, 13)
        Me.lblCloudDomain.TabIndex = 37
        Me.lblCloudDomain.Text = "Cloud Domain:"
        '
        'tbCloudJustForGroup
        '
        Me.tbCloudJustForGroup.Location = New System.Drawing.Point(184, 83)
        Me.tbCloudJustForGroup.Name = "tbCloudJustForGroup"
        Me.tbCloudJustForGroup.Size = New System.Drawing.Size(219, 22)
        Me.tbCloudJustForGroup.TabIndex = 4
        '
        'lblCloudUserExchangeAccount
        '
        Me.lblCloudUserExchangeAccount.AutoSize = True
        Me.lblCloudUserExchangeAccount.Location = New System.Drawing.Point(28, 38)
        Me.lblCloudUserExchangeAccount.Name = "lblCloudUserExchangeAccount"
        Me.lblCloudUserExchangeAccount.Size = New System.Drawing.Size(105, 13)
        Me.lblCloudUserExchangeAccount.TabIndex = 34
        Me.lblCloudUserExchangeAccount.Text = "Exchange-Account:"
        '
        'lblCloudAccountSample
        '
        Me.lblCloudAccountSample.AutoSize = True
        Me.lblCloudAccountSample.Location = New System.Drawing.Point(430, 39)
        Me.lblCloudAccountSample.Name = "lblCloudAccountSample"
        Me.lblCloudAccountSample.Size = New System.Drawing.Size(98, 13)
        Me.lblCloudAccountSample.TabIndex = 36
        Me.lblCloudAccountSample.Text = "Example: @@mail"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.llRoaming)
        Me.Panel10.Controls.Add(Me.llEWS)
        Me.Panel10.Controls.Add(Me.cbUpdateCloud)
        Me.Panel10.Controls.Add(Me.PictureBox3)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Location = New System.Drawing.Point(3, 3)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(686, 144)
        Me.Panel10.TabIndex = 50
        '
        'llRoaming
        '
        Me.llRoaming.BackColor = System.Drawing.SystemColors.Info
        Me.llRoaming.Dock = System.Windows.Forms.DockStyle.Top
        Me.llRoaming.Location = New System.Drawing.Point(0, 45)
        Me.llRoaming.Name = "llRoaming"
        Me.llRoaming.Size = New System.Drawing.Size(686, 45)
        Me.llRoaming.TabIndex = 114
        Me.llRoaming.TabStop = True
        Me.llRoaming.Text = "Microsoft roll out Roaming Signatures. You configuration need a move to GALVENO-Cloud."
        '
        'llEWS
        '
        Me.llEWS.BackColor = System.Drawing.SystemColors.Info
        Me.llEWS.Dock = System.Windows.Forms.DockStyle.Top
        Me.llEWS.Location = New System.Drawing.Point(0, 0)
        Me.llEWS.Name = "llEWS"
        Me.llEWS.Size = New System.Drawing.Size(686, 45)
        Me.llEWS.TabIndex = 113
        Me.llEWS.TabStop = True
        Me.llEWS.Text = "Essential changes on the part of Microsoft make the access via username / passwo" & _
    "rd impossible. A hybrid configuration must be operated in the GALVENO cloud portal in" & _
    " the future. "
        '
        'cbUpdateCloud
        '
        Me.cbUpdateCloud.AutoSize = True
        Me.cbUpdateCloud.Location = New System.Drawing.Point(44, 106)
        Me.cbUpdateCloud.Name = "cbUpdateCloud"
        Me.cbUpdateCloud.Size = New System.Drawing.Size(159, 17)
        Me.cbUpdateCloud.TabIndex = 0
        Me.cbUpdateCloud.Text = "Update Office 365 (Cloud)"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.ralvaVex.net.My.Resources.Resources.officeicon
        Me.PictureBox3.Location = New System.Drawing.Point(6, 97)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 48
        Me.PictureBox3.TabStop = False
        '
        'TabEWS
        '
        Me.TabEWS.AutoScroll = True
        Me.TabEWS.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabEWS.Controls.Add(Me.pnlEwsMode)
        Me.TabEWS.Controls.Add(Me.lblHeaderEWS)
        Me.TabEWS.Controls.Add(Me.pnlCloudRegister)
        Me.TabEWS.Location = New System.Drawing.Point(4, 9)
        Me.TabEWS.Name = "TabEWS"
        Me.TabEWS.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEWS.Size = New System.Drawing.Size(692, 636)
        Me.TabEWS.TabIndex = 13
        Me.TabEWS.Text = "Out-of-Office"
        Me.TabEWS.UseVisualStyleBackColor = True
        '
        'pnlEwsMode
        '
        Me.pnlEwsMode.Controls.Add(Me.cbUseEWS)
        Me.pnlEwsMode.Controls.Add(Me.IlEwsConfig)
        Me.pnlEwsMode.Controls.Add(Me.pbExchangeLogo)
        Me.pnlEwsMode.Controls.Add(Me.pnlUseEWS)
        Me.pnlEwsMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEwsMode.Location = New System.Drawing.Point(3, 185)
        Me.pnlEwsMode.Name = "pnlEwsMode"
        Me.pnlEwsMode.Size = New System.Drawing.Size(686, 272)
        Me.pnlEwsMode.TabIndex = 55
        '
        'cbUseEWS
        '
        Me.cbUseEWS.AutoSize = True
        Me.cbUseEWS.BackColor = System.Drawing.Color.Transparent
        Me.cbUseEWS.Location = New System.Drawing.Point(143, 27)
        Me.cbUseEWS.Name = "cbUseEWS"
        Me.cbUseEWS.Size = New System.Drawing.Size(116, 17)
        Me.cbUseEWS.TabIndex = 0
        Me.cbUseEWS.Text = "Use EWS if no AD"
        Me.cbUseEWS.UseVisualStyleBackColor = False
        '
        'IlEwsConfig
        '
        Me.IlEwsConfig.BackColor = System.Drawing.SystemColors.Info
        Me.IlEwsConfig.Dock = System.Windows.Forms.DockStyle.Top
        Me.IlEwsConfig.Location = New System.Drawing.Point(0, 0)
        Me.IlEwsConfig.Margin = New System.Windows.Forms.Padding(4)
        Me.IlEwsConfig.Name = "IlEwsConfig"
        Me.IlEwsConfig.Size = New System.Drawing.Size(686, 20)
        Me.IlEwsConfig.TabIndex = 54
        '
        'pbExchangeLogo
        '
        Me.pbExchangeLogo.Image = Global.ralvaVex.net.My.Resources.Resources.ex20161
        Me.pbExchangeLogo.Location = New System.Drawing.Point(6, 24)
        Me.pbExchangeLogo.Name = "pbExchangeLogo"
        Me.pbExchangeLogo.Size = New System.Drawing.Size(128, 121)
        Me.pbExchangeLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbExchangeLogo.TabIndex = 52
        Me.pbExchangeLogo.TabStop = False
        '
        'pnlUseEWS
        '
        Me.pnlUseEWS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlUseEWS.Controls.Add(Me.cbExitEWSifAD)
        Me.pnlUseEWS.Controls.Add(Me.bnProxyEWS)
        Me.pnlUseEWS.Controls.Add(Me.pbTestresult)
        Me.pnlUseEWS.Controls.Add(Me.lblIsEWSConfigured)
        Me.pnlUseEWS.Controls.Add(Me.bnConfigureEWS)
        Me.pnlUseEWS.Location = New System.Drawing.Point(0, 73)
        Me.pnlUseEWS.Name = "pnlUseEWS"
        Me.pnlUseEWS.Size = New System.Drawing.Size(680, 164)
        Me.pnlUseEWS.TabIndex = 1
        '
        'cbExitEWSifAD
        '
        Me.cbExitEWSifAD.AutoSize = True
        Me.cbExitEWSifAD.BackColor = System.Drawing.Color.Transparent
        Me.cbExitEWSifAD.Location = New System.Drawing.Point(143, 43)
        Me.cbExitEWSifAD.Name = "cbExitEWSifAD"
        Me.cbExitEWSifAD.Size = New System.Drawing.Size(208, 17)
        Me.cbExitEWSifAD.TabIndex = 142
        Me.cbExitEWSifAD.Text = "Exit EWS if Active Directory is found"
        Me.cbExitEWSifAD.UseVisualStyleBackColor = False
        '
        'bnProxyEWS
        '
        Me.bnProxyEWS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnProxyEWS.BackColor = System.Drawing.Color.Transparent
        Me.bnProxyEWS.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnProxyEWS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnProxyEWS.Image = Global.ralvaVex.net.My.Resources.Resources.earth_link
        Me.bnProxyEWS.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnProxyEWS.Location = New System.Drawing.Point(550, 79)
        Me.bnProxyEWS.Name = "bnProxyEWS"
        Me.bnProxyEWS.Size = New System.Drawing.Size(130, 70)
        Me.bnProxyEWS.TabIndex = 0
        Me.bnProxyEWS.Text = "Proxy..."
        Me.bnProxyEWS.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnProxyEWS.UseVisualStyleBackColor = False
        '
        'pbTestresult
        '
        Me.pbTestresult.Image = Global.ralvaVex.net.My.Resources.Resources.question
        Me.pbTestresult.Location = New System.Drawing.Point(143, 3)
        Me.pbTestresult.Name = "pbTestresult"
        Me.pbTestresult.Size = New System.Drawing.Size(16, 16)
        Me.pbTestresult.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbTestresult.TabIndex = 141
        Me.pbTestresult.TabStop = False
        '
        'lblIsEWSConfigured
        '
        Me.lblIsEWSConfigured.AutoSize = True
        Me.lblIsEWSConfigured.Location = New System.Drawing.Point(167, 6)
        Me.lblIsEWSConfigured.Name = "lblIsEWSConfigured"
        Me.lblIsEWSConfigured.Size = New System.Drawing.Size(16, 13)
        Me.lblIsEWSConfigured.TabIndex = 5
        Me.lblIsEWSConfigured.Text = "..."
        '
        'bnConfigureEWS
        '
        Me.bnConfigureEWS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnConfigureEWS.BackColor = System.Drawing.Color.Transparent
        Me.bnConfigureEWS.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnConfigureEWS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnConfigureEWS.Image = Global.ralvaVex.net.My.Resources.Resources.window_oscillograph1
        Me.bnConfigureEWS.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnConfigureEWS.Location = New System.Drawing.Point(550, 3)
        Me.bnConfigureEWS.Name = "bnConfigureEWS"
        Me.bnConfigureEWS.Size = New System.Drawing.Size(130, 70)
        Me.bnConfigureEWS.TabIndex = 1
        Me.bnConfigureEWS.Text = "Configure..."
        Me.bnConfigureEWS.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnConfigureEWS.UseVisualStyleBackColor = False
        '
        'lblHeaderEWS
        '
        Me.lblHeaderEWS.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblHeaderEWS.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeaderEWS.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblHeaderEWS.ForeColor = System.Drawing.Color.White
        Me.lblHeaderEWS.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHeaderEWS.Location = New System.Drawing.Point(3, 145)
        Me.lblHeaderEWS.Name = "lblHeaderEWS"
        Me.lblHeaderEWS.Size = New System.Drawing.Size(686, 40)
        Me.lblHeaderEWS.TabIndex = 60
        Me.lblHeaderEWS.Text = "Allgemein"
        Me.lblHeaderEWS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabFiles
        '
        Me.TabFiles.AutoScroll = True
        Me.TabFiles.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabFiles.Controls.Add(Me.gbRbCFG)
        Me.TabFiles.Controls.Add(Me.grpFiles)
        Me.TabFiles.Controls.Add(Me.gbRACFG)
        Me.TabFiles.Location = New System.Drawing.Point(4, 9)
        Me.TabFiles.Name = "TabFiles"
    End Sub

End Class
