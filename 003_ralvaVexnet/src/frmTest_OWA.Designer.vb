<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest_OWA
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
        Me.pnlConfigInfo = New System.Windows.Forms.Panel()
        Me.bnBack = New System.Windows.Forms.Button()
        Me.lblConfigInfo = New System.Windows.Forms.Label()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.tbServer = New System.Windows.Forms.TextBox()
        Me.cbUseSSL = New System.Windows.Forms.CheckBox()
        Me.lbUser = New System.Windows.Forms.Label()
        Me.tbUser = New System.Windows.Forms.TextBox()
        Me.lbPassword = New System.Windows.Forms.Label()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.lblDomain = New System.Windows.Forms.Label()
        Me.tbDomain = New System.Windows.Forms.TextBox()
        Me.lblMailbox = New System.Windows.Forms.Label()
        Me.tbMailbox = New System.Windows.Forms.TextBox()
        Me.gbAuth = New System.Windows.Forms.GroupBox()
        Me.rbUseWinIntegrated = New System.Windows.Forms.RadioButton()
        Me.rbUseWinBasic = New System.Windows.Forms.RadioButton()
        Me.rbUseFBAUser = New System.Windows.Forms.RadioButton()
        Me.rbUseFBADomainUser = New System.Windows.Forms.RadioButton()
        Me.btLogin = New System.Windows.Forms.Button()
        Me.btGet = New System.Windows.Forms.Button()
        Me.btSave = New System.Windows.Forms.Button()
        Me.gbSignature = New System.Windows.Forms.GroupBox()
        Me.cbAddSignature = New System.Windows.Forms.CheckBox()
        Me.tbSignature = New System.Windows.Forms.TextBox()
        Me.pnlConfigInfo.SuspendLayout()
        Me.gbAuth.SuspendLayout()
        Me.gbSignature.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlConfigInfo
        '
        Me.pnlConfigInfo.Controls.Add(Me.lblConfigInfo)
        Me.pnlConfigInfo.Controls.Add(Me.bnBack)
        Me.pnlConfigInfo.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlConfigInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfigInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfigInfo.Size = New System.Drawing.Size(700, 40)
        Me.pnlConfigInfo.Name = "pnlConfigInfo"
        '
        'bnBack
        '
        Me.bnBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.bnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnBack.ForeColor = System.Drawing.Color.White
        Me.bnBack.Image = My.Resources.Resources.nav_left
        Me.bnBack.Location = New System.Drawing.Point(0, 0)
        Me.bnBack.Size = New System.Drawing.Size(40, 40)
        Me.bnBack.UseVisualStyleBackColor = False
        Me.bnBack.Name = "bnBack"
        '
        'lblConfigInfo
        '
        Me.lblConfigInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblConfigInfo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigInfo.ForeColor = System.Drawing.Color.White
        Me.lblConfigInfo.Location = New System.Drawing.Point(40, 0)
        Me.lblConfigInfo.Size = New System.Drawing.Size(660, 40)
        Me.lblConfigInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConfigInfo.Name = "lblConfigInfo"
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(10, 55)
        Me.lblServer.Text = "Exchange server:"
        Me.lblServer.Name = "lblServer"
        '
        'tbServer
        '
        Me.tbServer.Location = New System.Drawing.Point(130, 52)
        Me.tbServer.Size = New System.Drawing.Size(250, 22)
        Me.tbServer.Name = "tbServer"
        '
        'cbUseSSL
        '
        Me.cbUseSSL.AutoSize = True
        Me.cbUseSSL.Location = New System.Drawing.Point(390, 54)
        Me.cbUseSSL.Text = "SSL"
        Me.cbUseSSL.UseVisualStyleBackColor = True
        Me.cbUseSSL.Name = "cbUseSSL"
        '
        'lbUser
        '
        Me.lbUser.AutoSize = True
        Me.lbUser.Location = New System.Drawing.Point(10, 85)
        Me.lbUser.Text = "User:"
        Me.lbUser.Name = "lbUser"
        '
        'tbUser
        '
        Me.tbUser.Location = New System.Drawing.Point(130, 82)
        Me.tbUser.Size = New System.Drawing.Size(250, 22)
        Me.tbUser.Name = "tbUser"
        '
        'lbPassword
        '
        Me.lbPassword.AutoSize = True
        Me.lbPassword.Location = New System.Drawing.Point(10, 115)
        Me.lbPassword.Text = "Password:"
        Me.lbPassword.Name = "lbPassword"
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(130, 112)
        Me.tbPassword.Size = New System.Drawing.Size(250, 22)
        Me.tbPassword.UseSystemPasswordChar = True
        Me.tbPassword.Name = "tbPassword"
        '
        'lblDomain
        '
        Me.lblDomain.AutoSize = True
        Me.lblDomain.Location = New System.Drawing.Point(10, 145)
        Me.lblDomain.Text = "Domain:"
        Me.lblDomain.Name = "lblDomain"
        '
        'tbDomain
        '
        Me.tbDomain.Location = New System.Drawing.Point(130, 142)
        Me.tbDomain.Size = New System.Drawing.Size(250, 22)
        Me.tbDomain.Name = "tbDomain"
        '
        'lblMailbox
        '
        Me.lblMailbox.AutoSize = True
        Me.lblMailbox.Location = New System.Drawing.Point(10, 175)
        Me.lblMailbox.Text = "Mailbox:"
        Me.lblMailbox.Name = "lblMailbox"
        '
        'tbMailbox
        '
        Me.tbMailbox.Location = New System.Drawing.Point(130, 172)
        Me.tbMailbox.Size = New System.Drawing.Size(250, 22)
        Me.tbMailbox.Name = "tbMailbox"
        '
        'gbAuth
        '
        Me.gbAuth.Controls.Add(Me.rbUseFBADomainUser)
        Me.gbAuth.Controls.Add(Me.rbUseFBAUser)
        Me.gbAuth.Controls.Add(Me.rbUseWinBasic)
        Me.gbAuth.Controls.Add(Me.rbUseWinIntegrated)
        Me.gbAuth.Location = New System.Drawing.Point(440, 50)
        Me.gbAuth.Size = New System.Drawing.Size(240, 130)
        Me.gbAuth.Text = "Authentication"
        Me.gbAuth.Name = "gbAuth"
        '
        'rbUseWinIntegrated
        '
        Me.rbUseWinIntegrated.AutoSize = True
        Me.rbUseWinIntegrated.Location = New System.Drawing.Point(10, 22)
        Me.rbUseWinIntegrated.Text = "Windows integrated (NTLM)"
        Me.rbUseWinIntegrated.UseVisualStyleBackColor = True
        Me.rbUseWinIntegrated.Name = "rbUseWinIntegrated"
        '
        'rbUseWinBasic
        '
        Me.rbUseWinBasic.AutoSize = True
        Me.rbUseWinBasic.Location = New System.Drawing.Point(10, 47)
        Me.rbUseWinBasic.Text = "Basic"
        Me.rbUseWinBasic.UseVisualStyleBackColor = True
        Me.rbUseWinBasic.Name = "rbUseWinBasic"
        '
        'rbUseFBAUser
        '
        Me.rbUseFBAUser.AutoSize = True
        Me.rbUseFBAUser.Location = New System.Drawing.Point(10, 72)
        Me.rbUseFBAUser.Text = "FBA user"
        Me.rbUseFBAUser.UseVisualStyleBackColor = True
        Me.rbUseFBAUser.Name = "rbUseFBAUser"
        '
        'rbUseFBADomainUser
        '
        Me.rbUseFBADomainUser.AutoSize = True
        Me.rbUseFBADomainUser.Location = New System.Drawing.Point(10, 97)
        Me.rbUseFBADomainUser.Text = "FBA domain\user"
        Me.rbUseFBADomainUser.UseVisualStyleBackColor = True
        Me.rbUseFBADomainUser.Name = "rbUseFBADomainUser"
        '
        'btLogin
        '
        Me.btLogin.Location = New System.Drawing.Point(130, 205)
        Me.btLogin.Size = New System.Drawing.Size(120, 28)
        Me.btLogin.Text = "Login"
        Me.btLogin.UseVisualStyleBackColor = True
        Me.btLogin.Name = "btLogin"
        '
        'btGet
        '
        Me.btGet.Location = New System.Drawing.Point(260, 205)
        Me.btGet.Size = New System.Drawing.Size(120, 28)
        Me.btGet.Text = "Get options"
        Me.btGet.UseVisualStyleBackColor = True
        Me.btGet.Name = "btGet"
        '
        'btSave
        '
        Me.btSave.Location = New System.Drawing.Point(390, 205)
        Me.btSave.Size = New System.Drawing.Size(120, 28)
        Me.btSave.Text = "Save options"
        Me.btSave.UseVisualStyleBackColor = True
        Me.btSave.Name = "btSave"
        '
        'gbSignature
        '
        Me.gbSignature.Controls.Add(Me.tbSignature)
        Me.gbSignature.Controls.Add(Me.cbAddSignature)
        Me.gbSignature.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbSignature.Location = New System.Drawing.Point(10, 245)
        Me.gbSignature.Size = New System.Drawing.Size(670, 265)
        Me.gbSignature.Text = "Options"
        Me.gbSignature.Name = "gbSignature"
        '
        'cbAddSignature
        '
        Me.cbAddSignature.AutoSize = True
        Me.cbAddSignature.Location = New System.Drawing.Point(10, 20)
        Me.cbAddSignature.Text = "Add signature to new email in OWA by default"
        Me.cbAddSignature.UseVisualStyleBackColor = True
        Me.cbAddSignature.Name = "cbAddSignature"
        '
        'tbSignature
        '
        Me.tbSignature.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbSignature.Location = New System.Drawing.Point(10, 45)
        Me.tbSignature.Multiline = True
        Me.tbSignature.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbSignature.Size = New System.Drawing.Size(650, 210)
        Me.tbSignature.Name = "tbSignature"
        '
        'frmTest_OWA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbSignature)
        Me.Controls.Add(Me.btSave)
        Me.Controls.Add(Me.btGet)
        Me.Controls.Add(Me.btLogin)
        Me.Controls.Add(Me.gbAuth)
        Me.Controls.Add(Me.tbMailbox)
        Me.Controls.Add(Me.lblMailbox)
        Me.Controls.Add(Me.tbDomain)
        Me.Controls.Add(Me.lblDomain)
        Me.Controls.Add(Me.tbPassword)
        Me.Controls.Add(Me.lbPassword)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.lbUser)
        Me.Controls.Add(Me.cbUseSSL)
        Me.Controls.Add(Me.tbServer)
        Me.Controls.Add(Me.lblServer)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(700, 520)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(550, 500)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Outlook Web Access - Test"
        Me.Name = "frmTest_OWA"
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        Me.gbAuth.ResumeLayout(False)
        Me.gbAuth.PerformLayout()
        Me.gbSignature.ResumeLayout(False)
        Me.gbSignature.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents bnBack As System.Windows.Forms.Button
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents tbServer As System.Windows.Forms.TextBox
    Friend WithEvents cbUseSSL As System.Windows.Forms.CheckBox
    Friend WithEvents lbUser As System.Windows.Forms.Label
    Friend WithEvents tbUser As System.Windows.Forms.TextBox
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblDomain As System.Windows.Forms.Label
    Friend WithEvents tbDomain As System.Windows.Forms.TextBox
    Friend WithEvents lblMailbox As System.Windows.Forms.Label
    Friend WithEvents tbMailbox As System.Windows.Forms.TextBox
    Friend WithEvents gbAuth As System.Windows.Forms.GroupBox
    Friend WithEvents rbUseWinIntegrated As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseWinBasic As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseFBAUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseFBADomainUser As System.Windows.Forms.RadioButton
    Friend WithEvents btLogin As System.Windows.Forms.Button
    Friend WithEvents btGet As System.Windows.Forms.Button
    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents gbSignature As System.Windows.Forms.GroupBox
    Friend WithEvents cbAddSignature As System.Windows.Forms.CheckBox
    Friend WithEvents tbSignature As System.Windows.Forms.TextBox
End Class
