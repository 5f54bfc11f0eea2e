<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnectCloud
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnectCloud))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlConfigInfo = New System.Windows.Forms.Panel()
        Me.bnBack = New System.Windows.Forms.Button()
        Me.lblConfigInfo = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.bnBackBig = New System.Windows.Forms.Button()
        Me.pnlImportExport = New System.Windows.Forms.Panel()
        Me.lblImportConfig = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbImportConfig = New System.Windows.Forms.CheckBox()
        Me.lblBtmInfo = New System.Windows.Forms.Label()
        Me.bnDeployToCloud = New System.Windows.Forms.Button()
        Me.bnImport = New System.Windows.Forms.Button()
        Me.btResetPortal = New System.Windows.Forms.Button()
        Me.llCloudportal = New System.Windows.Forms.LinkLabel()
        Me.cbIsCIPVerified = New System.Windows.Forms.CheckBox()
        Me.btConnectPortal = New System.Windows.Forms.Button()
        Me.btChangePortal = New System.Windows.Forms.Button()
        Me.tbWebCode = New System.Windows.Forms.TextBox()
        Me.tbCustomerID = New System.Windows.Forms.TextBox()
        Me.lblResponce = New System.Windows.Forms.Label()
        Me.lblWebCode = New System.Windows.Forms.Label()
        Me.lblCustomerID = New System.Windows.Forms.Label()
        Me.lblInfoHeader2 = New System.Windows.Forms.Label()
        Me.lblInfoHeader = New System.Windows.Forms.Label()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.bnUpload = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConfigInfo.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlImportExport.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.cloud_network
        Me.PictureBox1.Location = New System.Drawing.Point(10, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'pnlConfigInfo
        '
        Me.pnlConfigInfo.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlConfigInfo.Controls.Add(Me.bnBack)
        Me.pnlConfigInfo.Controls.Add(Me.lblConfigInfo)
        Me.pnlConfigInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfigInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfigInfo.Name = "pnlConfigInfo"
        Me.pnlConfigInfo.Size = New System.Drawing.Size(970, 40)
        Me.pnlConfigInfo.TabIndex = 157
        '
        'bnBack
        '
        Me.bnBack.BackColor = System.Drawing.Color.DimGray
        Me.bnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnBack.Image = My.Resources.Resources.nav_left
        Me.bnBack.Location = New System.Drawing.Point(0, 0)
        Me.bnBack.Name = "bnBack"
        Me.bnBack.Size = New System.Drawing.Size(40, 40)
        Me.bnBack.TabIndex = 2
        Me.bnBack.UseVisualStyleBackColor = False
        '
        'lblConfigInfo
        '
        Me.lblConfigInfo.AutoSize = True
        Me.lblConfigInfo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblConfigInfo.ForeColor = System.Drawing.Color.White
        Me.lblConfigInfo.Location = New System.Drawing.Point(97, 10)
        Me.lblConfigInfo.Name = "lblConfigInfo"
        Me.lblConfigInfo.Size = New System.Drawing.Size(243, 21)
        Me.lblConfigInfo.TabIndex = 1
        Me.lblConfigInfo.Text = "GALVENO-Sign - Connect GALVENO-Cloud-Portal"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.pnlMain)
        Me.Panel10.Controls.Add(Me.lblInfoHeader2)
        Me.Panel10.Controls.Add(Me.lblInfoHeader)
        Me.Panel10.Controls.Add(Me.pnlTop)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(143, 40)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(827, 721)
        Me.Panel10.TabIndex = 160
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.bnBackBig)
        Me.pnlMain.Controls.Add(Me.pnlImportExport)
        Me.pnlMain.Controls.Add(Me.btResetPortal)
        Me.pnlMain.Controls.Add(Me.llCloudportal)
        Me.pnlMain.Controls.Add(Me.cbIsCIPVerified)
        Me.pnlMain.Controls.Add(Me.btConnectPortal)
        Me.pnlMain.Controls.Add(Me.btChangePortal)
        Me.pnlMain.Controls.Add(Me.tbWebCode)
        Me.pnlMain.Controls.Add(Me.tbCustomerID)
        Me.pnlMain.Controls.Add(Me.lblResponce)
        Me.pnlMain.Controls.Add(Me.lblWebCode)
        Me.pnlMain.Controls.Add(Me.lblCustomerID)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 138)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(827, 583)
        Me.pnlMain.TabIndex = 152
        '
        'bnBackBig
        '
        Me.bnBackBig.BackColor = System.Drawing.Color.Transparent
        Me.bnBackBig.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnBackBig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnBackBig.Image = My.Resources.Resources.nav_left
        Me.bnBackBig.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bnBackBig.Location = New System.Drawing.Point(447, 75)
        Me.bnBackBig.Name = "bnBackBig"
        Me.bnBackBig.Size = New System.Drawing.Size(120, 111)
        Me.bnBackBig.TabIndex = 160
        Me.bnBackBig.Text = "Connect"
        Me.bnBackBig.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnBackBig.UseVisualStyleBackColor = False
        '
        'pnlImportExport
        '
        Me.pnlImportExport.Controls.Add(Me.lblImportConfig)
        Me.pnlImportExport.Controls.Add(Me.Label2)
        Me.pnlImportExport.Controls.Add(Me.Label1)
        Me.pnlImportExport.Controls.Add(Me.cbImportConfig)
        Me.pnlImportExport.Controls.Add(Me.lblBtmInfo)
        Me.pnlImportExport.Controls.Add(Me.bnDeployToCloud)
        Me.pnlImportExport.Controls.Add(Me.bnImport)
        Me.pnlImportExport.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlImportExport.Location = New System.Drawing.Point(0, 261)
        Me.pnlImportExport.Name = "pnlImportExport"
        Me.pnlImportExport.Size = New System.Drawing.Size(827, 322)
        Me.pnlImportExport.TabIndex = 159
        '
        'lblImportConfig
        '
        Me.lblImportConfig.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblImportConfig.BackColor = System.Drawing.Color.Transparent
        Me.lblImportConfig.Location = New System.Drawing.Point(121, 35)
        Me.lblImportConfig.Name = "lblImportConfig"
        Me.lblImportConfig.Size = New System.Drawing.Size(651, 70)
        Me.lblImportConfig.TabIndex = 161
        Me.lblImportConfig.Text = "Activate this option if you want to import your current local settings. Otherwise, the settings from the GALVENO-Cloud apply."
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(81, 172)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 21)
        Me.Label2.TabIndex = 160
        Me.Label2.Text = "(2)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(81, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 21)
        Me.Label1.TabIndex = 159
        Me.Label1.Text = "(1)"
        '
        'cbImportConfig
        '
        Me.cbImportConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbImportConfig.AutoSize = True
        Me.cbImportConfig.Checked = True
        Me.cbImportConfig.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbImportConfig.Location = New System.Drawing.Point(125, 108)
        Me.cbImportConfig.Name = "cbImportConfig"
        Me.cbImportConfig.Size = New System.Drawing.Size(323, 25)
        Me.cbImportConfig.TabIndex = 158
        Me.cbImportConfig.Text = "Import config (XML-Files - Overwrite exist)"
        Me.cbImportConfig.UseVisualStyleBackColor = True
        '
        'lblBtmInfo
        '
        Me.lblBtmInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBtmInfo.AutoSize = True
        Me.lblBtmInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblBtmInfo.Location = New System.Drawing.Point(121, 266)
        Me.lblBtmInfo.Name = "lblBtmInfo"
        Me.lblBtmInfo.Size = New System.Drawing.Size(19, 21)
        Me.lblBtmInfo.TabIndex = 157
        Me.lblBtmInfo.Text = "..."
        '
        'bnDeployToCloud
        '
        Me.bnDeployToCloud.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bnDeployToCloud.BackColor = System.Drawing.Color.Transparent
        Me.bnDeployToCloud.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnDeployToCloud.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnDeployToCloud.Image = My.Resources.Resources.window_oscillograph1
        Me.bnDeployToCloud.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnDeployToCloud.Location = New System.Drawing.Point(279, 172)
        Me.bnDeployToCloud.Name = "bnDeployToCloud"
        Me.bnDeployToCloud.Size = New System.Drawing.Size(130, 70)
        Me.bnDeployToCloud.TabIndex = 156
        Me.bnDeployToCloud.Text = "Upload..."
        Me.bnDeployToCloud.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnDeployToCloud.UseVisualStyleBackColor = False
        '
        'bnImport
        '
        Me.bnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bnImport.BackColor = System.Drawing.Color.Transparent
        Me.bnImport.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnImport.Image = My.Resources.Resources.window_oscillograph1
        Me.bnImport.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnImport.Location = New System.Drawing.Point(125, 172)
        Me.bnImport.Name = "bnImport"
        Me.bnImport.Size = New System.Drawing.Size(130, 70)
        Me.bnImport.TabIndex = 155
        Me.bnImport.Text = "Import..."
        Me.bnImport.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnImport.UseVisualStyleBackColor = False
        '
        'btResetPortal
        '
        Me.btResetPortal.BackColor = System.Drawing.Color.Transparent
        Me.btResetPortal.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btResetPortal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btResetPortal.Image = My.Resources.Resources.delete
        Me.btResetPortal.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btResetPortal.Location = New System.Drawing.Point(304, 153)
        Me.btResetPortal.Name = "btResetPortal"
        Me.btResetPortal.Size = New System.Drawing.Size(120, 33)
        Me.btResetPortal.TabIndex = 151
        Me.btResetPortal.Text = "Reset"
        Me.btResetPortal.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btResetPortal.UseVisualStyleBackColor = False
        '
        'llCloudportal
        '
        Me.llCloudportal.AutoSize = True
        Me.llCloudportal.Location = New System.Drawing.Point(10, 10)
        Me.llCloudportal.Name = "llCloudportal"
        Me.llCloudportal.Size = New System.Drawing.Size(206, 21)
        Me.llCloudportal.TabIndex = 150
        Me.llCloudportal.TabStop = True
        Me.llCloudportal.Text = "GALVENO-Cloud-Portal hier öffnen..."
        '
        'cbIsCIPVerified
        '
        Me.cbIsCIPVerified.AutoSize = True
        Me.cbIsCIPVerified.Enabled = False
        Me.cbIsCIPVerified.Location = New System.Drawing.Point(125, 207)
        Me.cbIsCIPVerified.Name = "cbIsCIPVerified"
        Me.cbIsCIPVerified.Size = New System.Drawing.Size(210, 25)
        Me.cbIsCIPVerified.TabIndex = 147
        Me.cbIsCIPVerified.Text = "Verified at GALVENO-Cloud-Portal"
        Me.cbIsCIPVerified.UseVisualStyleBackColor = True
        '
        'btConnectPortal
        '
        Me.btConnectPortal.BackColor = System.Drawing.Color.Transparent
        Me.btConnectPortal.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btConnectPortal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btConnectPortal.Image = My.Resources.Resources.cloud_network1
        Me.btConnectPortal.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btConnectPortal.Location = New System.Drawing.Point(304, 75)
        Me.btConnectPortal.Name = "btConnectPortal"
        Me.btConnectPortal.Size = New System.Drawing.Size(120, 33)
        Me.btConnectPortal.TabIndex = 145
        Me.btConnectPortal.Text = "Connect"
        Me.btConnectPortal.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btConnectPortal.UseVisualStyleBackColor = False
        '
        'btChangePortal
        '
        Me.btChangePortal.BackColor = System.Drawing.Color.Transparent
        Me.btChangePortal.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btChangePortal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btChangePortal.Image = My.Resources.Resources.edit
        Me.btChangePortal.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btChangePortal.Location = New System.Drawing.Point(304, 114)
        Me.btChangePortal.Name = "btChangePortal"
        Me.btChangePortal.Size = New System.Drawing.Size(120, 33)
        Me.btChangePortal.TabIndex = 146
        Me.btChangePortal.Text = "Change"
        Me.btChangePortal.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btChangePortal.UseVisualStyleBackColor = False
        '
        'tbWebCode
        '
        Me.tbWebCode.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.tbWebCode.Location = New System.Drawing.Point(125, 114)
        Me.tbWebCode.MaxLength = 11
        Me.tbWebCode.Name = "tbWebCode"
        Me.tbWebCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbWebCode.Size = New System.Drawing.Size(173, 33)
        Me.tbWebCode.TabIndex = 144
        Me.tbWebCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbCustomerID
        '
        Me.tbCustomerID.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.tbCustomerID.Location = New System.Drawing.Point(125, 75)
        Me.tbCustomerID.MaxLength = 8
        Me.tbCustomerID.Name = "tbCustomerID"
        Me.tbCustomerID.Size = New System.Drawing.Size(173, 33)
        Me.tbCustomerID.TabIndex = 143
        Me.tbCustomerID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblResponce
        '
        Me.lblResponce.AutoSize = True
        Me.lblResponce.Location = New System.Drawing.Point(10, 44)
        Me.lblResponce.Name = "lblResponce"
        Me.lblResponce.Size = New System.Drawing.Size(19, 21)
        Me.lblResponce.TabIndex = 140
        Me.lblResponce.Text = "..."
        '
        'lblWebCode
        '
        Me.lblWebCode.AutoSize = True
        Me.lblWebCode.BackColor = System.Drawing.Color.Transparent
        Me.lblWebCode.Location = New System.Drawing.Point(8, 120)
        Me.lblWebCode.Name = "lblWebCode"
        Me.lblWebCode.Size = New System.Drawing.Size(80, 21)
        Me.lblWebCode.TabIndex = 142
        Me.lblWebCode.Text = "WebCode:"
        '
        'lblCustomerID
        '
        Me.lblCustomerID.AutoSize = True
        Me.lblCustomerID.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomerID.Location = New System.Drawing.Point(8, 81)
        Me.lblCustomerID.Name = "lblCustomerID"
        Me.lblCustomerID.Size = New System.Drawing.Size(102, 21)
        Me.lblCustomerID.TabIndex = 141
        Me.lblCustomerID.Text = "Customer-ID:"
        '
        'lblInfoHeader2
        '
        Me.lblInfoHeader2.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInfoHeader2.Location = New System.Drawing.Point(0, 61)
        Me.lblInfoHeader2.Name = "lblInfoHeader2"
        Me.lblInfoHeader2.Size = New System.Drawing.Size(827, 77)
        Me.lblInfoHeader2.TabIndex = 149
        Me.lblInfoHeader2.Text = "Ihre Kunden-ID sowie den WebCode finden Sie im GALVENO-Cloud-Portal unter Unternehmensprofil."
        '
        'lblInfoHeader
        '
        Me.lblInfoHeader.AutoSize = True
        Me.lblInfoHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInfoHeader.Location = New System.Drawing.Point(0, 40)
        Me.lblInfoHeader.Name = "lblInfoHeader"
        Me.lblInfoHeader.Size = New System.Drawing.Size(394, 21)
        Me.lblInfoHeader.TabIndex = 148
        Me.lblInfoHeader.Text = "Logon at GALVENO-Cloud-Portal to complete the configuration."
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(827, 40)
        Me.pnlTop.TabIndex = 151
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(143, 721)
        Me.Panel1.TabIndex = 161
        '
        'bnUpload
        '
        Me.bnUpload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnUpload.BackColor = System.Drawing.Color.Transparent
        Me.bnUpload.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnUpload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnUpload.Image = My.Resources.Resources.window_oscillograph1
        Me.bnUpload.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnUpload.Location = New System.Drawing.Point(279, 295)
        Me.bnUpload.Name = "bnUpload"
        Me.bnUpload.Size = New System.Drawing.Size(130, 70)
        Me.bnUpload.TabIndex = 156
        Me.bnUpload.Text = "Upload..."
        Me.bnUpload.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnUpload.UseVisualStyleBackColor = False
        '
        'frmConnectCloud
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 22)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(970, 761)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(424, 213)
        Me.Name = "frmConnectCloud"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlImportExport.ResumeLayout(False)
        Me.pnlImportExport.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents cbIsCIPVerified As System.Windows.Forms.CheckBox
    Friend WithEvents btConnectPortal As System.Windows.Forms.Button
    Friend WithEvents btChangePortal As System.Windows.Forms.Button
    Friend WithEvents tbWebCode As System.Windows.Forms.TextBox
    Friend WithEvents tbCustomerID As System.Windows.Forms.TextBox
    Friend WithEvents lblResponce As System.Windows.Forms.Label
    Friend WithEvents lblWebCode As System.Windows.Forms.Label
    Friend WithEvents lblCustomerID As System.Windows.Forms.Label
    Friend WithEvents lblInfoHeader As System.Windows.Forms.Label
    Friend WithEvents llCloudportal As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btResetPortal As System.Windows.Forms.Button
    Friend WithEvents bnDeployToCloud As System.Windows.Forms.Button
    Friend WithEvents bnImport As System.Windows.Forms.Button
    Friend WithEvents bnUpload As System.Windows.Forms.Button
    Friend WithEvents lblBtmInfo As System.Windows.Forms.Label
    Friend WithEvents cbImportConfig As System.Windows.Forms.CheckBox
    Friend WithEvents pnlImportExport As System.Windows.Forms.Panel
    Friend WithEvents bnBack As System.Windows.Forms.Button
    Friend WithEvents bnBackBig As System.Windows.Forms.Button
    Friend WithEvents lblImportConfig As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblInfoHeader2 As System.Windows.Forms.Label
End Class
