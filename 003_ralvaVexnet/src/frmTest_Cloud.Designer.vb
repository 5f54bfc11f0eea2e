<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest_Cloud
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTest_Cloud))
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.tbMailbox = New System.Windows.Forms.TextBox()
        Me.lblMailbox = New System.Windows.Forms.Label()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.lbPassword = New System.Windows.Forms.Label()
        Me.tbUser = New System.Windows.Forms.TextBox()
        Me.lbUser = New System.Windows.Forms.Label()
        Me.cbUseAutodiscover = New System.Windows.Forms.CheckBox()
        Me.tbServer = New System.Windows.Forms.TextBox()
        Me.lblExchangeHost = New System.Windows.Forms.Label()
        Me.cbImpersonate = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.gbLog = New System.Windows.Forms.GroupBox()
        Me.gbSignature = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.tbSignature = New System.Windows.Forms.TextBox()
        Me.cbAddSignature = New System.Windows.Forms.CheckBox()
        Me.pnlConfigInfo = New System.Windows.Forms.Panel()
        Me.bnBack = New System.Windows.Forms.Button()
        Me.lblConfigInfo = New System.Windows.Forms.Label()
        Me.btLogoff = New System.Windows.Forms.Button()
        Me.bnDemoOn = New System.Windows.Forms.Button()
        Me.btSave = New System.Windows.Forms.Button()
        Me.btGet = New System.Windows.Forms.Button()
        Me.btLogin = New System.Windows.Forms.Button()
        Me.gbLog.SuspendLayout()
        Me.gbSignature.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnlConfigInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbMailbox
        '
        Me.tbMailbox.Location = New System.Drawing.Point(106, 77)
        Me.tbMailbox.Name = "tbMailbox"
        Me.tbMailbox.Size = New System.Drawing.Size(252, 22)
        Me.tbMailbox.TabIndex = 1
        '
        'lblMailbox
        '
        Me.lblMailbox.AutoSize = True
        Me.lblMailbox.Location = New System.Drawing.Point(6, 80)
        Me.lblMailbox.Name = "lblMailbox"
        Me.lblMailbox.Size = New System.Drawing.Size(51, 13)
        Me.lblMailbox.TabIndex = 32
        Me.lblMailbox.Text = "Mailbox:"
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(106, 140)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(252, 22)
        Me.tbPassword.TabIndex = 3
        '
        'lbPassword
        '
        Me.lbPassword.AutoSize = True
        Me.lbPassword.Location = New System.Drawing.Point(6, 143)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(59, 13)
        Me.lbPassword.TabIndex = 26
        Me.lbPassword.Text = "Password:"
        '
        'tbUser
        '
        Me.tbUser.Location = New System.Drawing.Point(106, 114)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(252, 22)
        Me.tbUser.TabIndex = 2
        '
        'lbUser
        '
        Me.lbUser.AutoSize = True
        Me.lbUser.Location = New System.Drawing.Point(6, 117)
        Me.lbUser.Name = "lbUser"
        Me.lbUser.Size = New System.Drawing.Size(33, 13)
        Me.lbUser.TabIndex = 22
        Me.lbUser.Text = "User:"
        '
        'cbUseAutodiscover
        '
        Me.cbUseAutodiscover.AutoSize = True
        Me.cbUseAutodiscover.Location = New System.Drawing.Point(364, 53)
        Me.cbUseAutodiscover.Name = "cbUseAutodiscover"
        Me.cbUseAutodiscover.Size = New System.Drawing.Size(94, 17)
        Me.cbUseAutodiscover.TabIndex = 4
        Me.cbUseAutodiscover.Text = "AutoDiscover"
        '
        'tbServer
        '
        Me.tbServer.Location = New System.Drawing.Point(106, 51)
        Me.tbServer.Name = "tbServer"
        Me.tbServer.Size = New System.Drawing.Size(252, 22)
        Me.tbServer.TabIndex = 0
        '
        'lblExchangeHost
        '
        Me.lblExchangeHost.AutoSize = True
        Me.lblExchangeHost.Location = New System.Drawing.Point(6, 54)
        Me.lblExchangeHost.Name = "lblExchangeHost"
        Me.lblExchangeHost.Size = New System.Drawing.Size(85, 13)
        Me.lblExchangeHost.TabIndex = 37
        Me.lblExchangeHost.Text = "Exchange host:"
        '
        'cbImpersonate
        '
        Me.cbImpersonate.AutoSize = True
        Me.cbImpersonate.Location = New System.Drawing.Point(364, 116)
        Me.cbImpersonate.Name = "cbImpersonate"
        Me.cbImpersonate.Size = New System.Drawing.Size(145, 17)
        Me.cbImpersonate.TabIndex = 5
        Me.cbImpersonate.Text = "Impersonate (def=True)"
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(3, 18)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(692, 113)
        Me.TextBox1.TabIndex = 39
        '
        'gbLog
        '
        Me.gbLog.Controls.Add(Me.TextBox1)
        Me.gbLog.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gbLog.Location = New System.Drawing.Point(0, 544)
        Me.gbLog.Name = "gbLog"
        Me.gbLog.Size = New System.Drawing.Size(698, 134)
        Me.gbLog.TabIndex = 41
        Me.gbLog.TabStop = False
        Me.gbLog.Text = "Log"
        '
        'gbSignature
        '
        Me.gbSignature.Controls.Add(Me.TabControl1)
        Me.gbSignature.Controls.Add(Me.cbAddSignature)
        Me.gbSignature.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gbSignature.Enabled = False
        Me.gbSignature.Location = New System.Drawing.Point(0, 278)
        Me.gbSignature.Name = "gbSignature"
        Me.gbSignature.Size = New System.Drawing.Size(698, 266)
        Me.gbSignature.TabIndex = 11
        Me.gbSignature.TabStop = False
        Me.gbSignature.Text = "Options"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(9, 45)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(683, 215)
        Me.TabControl1.TabIndex = 10
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.WebBrowser1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(675, 189)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "HTML"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(669, 183)
        Me.WebBrowser1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.tbSignature)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(675, 189)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Text"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tbSignature
        '
        Me.tbSignature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbSignature.Location = New System.Drawing.Point(3, 3)
        Me.tbSignature.Multiline = True
        Me.tbSignature.Name = "tbSignature"
        Me.tbSignature.Size = New System.Drawing.Size(669, 183)
        Me.tbSignature.TabIndex = 8
        '
        'cbAddSignature
        '
        Me.cbAddSignature.AutoSize = True
        Me.cbAddSignature.Location = New System.Drawing.Point(9, 19)
        Me.cbAddSignature.Name = "cbAddSignature"
        Me.cbAddSignature.Size = New System.Drawing.Size(266, 17)
        Me.cbAddSignature.TabIndex = 0
        Me.cbAddSignature.Text = "Add signature to new email in OWA by default"
        '
        'pnlConfigInfo
        '
        Me.pnlConfigInfo.BackColor = System.Drawing.Color.Black
        Me.pnlConfigInfo.Controls.Add(Me.bnBack)
        Me.pnlConfigInfo.Controls.Add(Me.lblConfigInfo)
        Me.pnlConfigInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfigInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfigInfo.Name = "pnlConfigInfo"
        Me.pnlConfigInfo.Size = New System.Drawing.Size(698, 40)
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
        Me.lblConfigInfo.Location = New System.Drawing.Point(51, 10)
        Me.lblConfigInfo.Name = "lblConfigInfo"
        Me.lblConfigInfo.Size = New System.Drawing.Size(19, 21)
        Me.lblConfigInfo.TabIndex = 1
        Me.lblConfigInfo.Text = "..."
        '
        'btLogoff
        '
        Me.btLogoff.BackColor = System.Drawing.Color.Transparent
        Me.btLogoff.Enabled = False
        Me.btLogoff.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btLogoff.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btLogoff.Image = My.Resources.Resources.log_out1
        Me.btLogoff.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btLogoff.Location = New System.Drawing.Point(555, 202)
        Me.btLogoff.Name = "btLogoff"
        Me.btLogoff.Size = New System.Drawing.Size(130, 70)
        Me.btLogoff.TabIndex = 8
        Me.btLogoff.Text = "Logout"
        Me.btLogoff.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btLogoff.UseVisualStyleBackColor = False
        '
        'bnDemoOn
        '
        Me.bnDemoOn.BackColor = System.Drawing.Color.Transparent
        Me.bnDemoOn.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnDemoOn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnDemoOn.Image = My.Resources.Resources.sticky_note_text1
        Me.bnDemoOn.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnDemoOn.Location = New System.Drawing.Point(556, 50)
        Me.bnDemoOn.Name = "bnDemoOn"
        Me.bnDemoOn.Size = New System.Drawing.Size(130, 70)
        Me.bnDemoOn.TabIndex = 6
        Me.bnDemoOn.Text = "Demo"
        Me.bnDemoOn.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnDemoOn.UseVisualStyleBackColor = False
        '
        'btSave
        '
        Me.btSave.BackColor = System.Drawing.Color.Transparent
        Me.btSave.Enabled = False
        Me.btSave.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btSave.Image = My.Resources.Resources.box_into1
        Me.btSave.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btSave.Location = New System.Drawing.Point(242, 202)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(130, 70)
        Me.btSave.TabIndex = 9
        Me.btSave.Text = "Save options"
        Me.btSave.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btSave.UseVisualStyleBackColor = False
        '
        'btGet
        '
        Me.btGet.BackColor = System.Drawing.Color.Transparent
        Me.btGet.Enabled = False
        Me.btGet.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btGet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btGet.Image = My.Resources.Resources.box_out1
        Me.btGet.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btGet.Location = New System.Drawing.Point(106, 202)
        Me.btGet.Name = "btGet"
        Me.btGet.Size = New System.Drawing.Size(130, 70)
        Me.btGet.TabIndex = 10
        Me.btGet.Text = "Get options"
        Me.btGet.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btGet.UseVisualStyleBackColor = False
        '
        'btLogin
        '
        Me.btLogin.BackColor = System.Drawing.Color.Transparent
        Me.btLogin.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btLogin.Image = My.Resources.Resources.log_in2
        Me.btLogin.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btLogin.Location = New System.Drawing.Point(556, 126)
        Me.btLogin.Name = "btLogin"
        Me.btLogin.Size = New System.Drawing.Size(130, 70)
        Me.btLogin.TabIndex = 7
        Me.btLogin.Text = "Login"
        Me.btLogin.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btLogin.UseVisualStyleBackColor = False
        '
        'frmTest_Cloud
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(698, 678)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Controls.Add(Me.gbSignature)
        Me.Controls.Add(Me.btLogoff)
        Me.Controls.Add(Me.gbLog)
        Me.Controls.Add(Me.bnDemoOn)
        Me.Controls.Add(Me.cbUseAutodiscover)
        Me.Controls.Add(Me.tbServer)
        Me.Controls.Add(Me.lblExchangeHost)
        Me.Controls.Add(Me.btSave)
        Me.Controls.Add(Me.btGet)
        Me.Controls.Add(Me.tbMailbox)
        Me.Controls.Add(Me.lblMailbox)
        Me.Controls.Add(Me.tbPassword)
        Me.Controls.Add(Me.lbPassword)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.lbUser)
        Me.Controls.Add(Me.btLogin)
        Me.Controls.Add(Me.cbImpersonate)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(550, 500)
        Me.Name = "frmTest_Cloud"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Office 365 (Cloud) - Test"
        Me.gbLog.ResumeLayout(False)
        Me.gbLog.PerformLayout()
        Me.gbSignature.ResumeLayout(False)
        Me.gbSignature.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents btGet As System.Windows.Forms.Button
    Friend WithEvents tbMailbox As System.Windows.Forms.TextBox
    Friend WithEvents lblMailbox As System.Windows.Forms.Label
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents tbUser As System.Windows.Forms.TextBox
    Friend WithEvents lbUser As System.Windows.Forms.Label
    Friend WithEvents btLogin As System.Windows.Forms.Button
    Friend WithEvents cbUseAutodiscover As System.Windows.Forms.CheckBox
    Friend WithEvents tbServer As System.Windows.Forms.TextBox
    Friend WithEvents lblExchangeHost As System.Windows.Forms.Label
    Friend WithEvents cbImpersonate As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents bnDemoOn As System.Windows.Forms.Button
    Friend WithEvents gbLog As System.Windows.Forms.GroupBox
    Friend WithEvents btLogoff As System.Windows.Forms.Button
    Friend WithEvents gbSignature As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents tbSignature As System.Windows.Forms.TextBox
    Friend WithEvents cbAddSignature As System.Windows.Forms.CheckBox
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents bnBack As System.Windows.Forms.Button
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
End Class
