<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigure_EWS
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
        Me.lblEWSServer = New System.Windows.Forms.Label()
        Me.tbEWSServer = New System.Windows.Forms.TextBox()
        Me.cbUseSSL = New System.Windows.Forms.CheckBox()
        Me.lblEWSUser = New System.Windows.Forms.Label()
        Me.tbEWSUser = New System.Windows.Forms.TextBox()
        Me.lblEWSPassword = New System.Windows.Forms.Label()
        Me.tbEWSPassword = New System.Windows.Forms.TextBox()
        Me.lblEWSMailbox = New System.Windows.Forms.Label()
        Me.tbEWSMailbox = New System.Windows.Forms.TextBox()
        Me.bnTest = New System.Windows.Forms.Button()
        Me.bnUpload = New System.Windows.Forms.Button()
        Me.pbResult = New System.Windows.Forms.PictureBox()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.tbLog = New System.Windows.Forms.TextBox()
        Me.pnlConfigInfo.SuspendLayout()
        CType(Me.pbResult, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'lblEWSServer
        '
        Me.lblEWSServer.AutoSize = True
        Me.lblEWSServer.Location = New System.Drawing.Point(10, 55)
        Me.lblEWSServer.Text = "EWS server:"
        Me.lblEWSServer.Name = "lblEWSServer"
        '
        'tbEWSServer
        '
        Me.tbEWSServer.Location = New System.Drawing.Point(130, 52)
        Me.tbEWSServer.Size = New System.Drawing.Size(250, 22)
        Me.tbEWSServer.Name = "tbEWSServer"
        '
        'cbUseSSL
        '
        Me.cbUseSSL.AutoSize = True
        Me.cbUseSSL.Location = New System.Drawing.Point(390, 54)
        Me.cbUseSSL.Text = "SSL"
        Me.cbUseSSL.UseVisualStyleBackColor = True
        Me.cbUseSSL.Checked = True
        Me.cbUseSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUseSSL.Name = "cbUseSSL"
        '
        'lblEWSUser
        '
        Me.lblEWSUser.AutoSize = True
        Me.lblEWSUser.Location = New System.Drawing.Point(10, 85)
        Me.lblEWSUser.Text = "User:"
        Me.lblEWSUser.Name = "lblEWSUser"
        '
        'tbEWSUser
        '
        Me.tbEWSUser.Location = New System.Drawing.Point(130, 82)
        Me.tbEWSUser.Size = New System.Drawing.Size(250, 22)
        Me.tbEWSUser.Name = "tbEWSUser"
        '
        'lblEWSPassword
        '
        Me.lblEWSPassword.AutoSize = True
        Me.lblEWSPassword.Location = New System.Drawing.Point(10, 115)
        Me.lblEWSPassword.Text = "Password:"
        Me.lblEWSPassword.Name = "lblEWSPassword"
        '
        'tbEWSPassword
        '
        Me.tbEWSPassword.Location = New System.Drawing.Point(130, 112)
        Me.tbEWSPassword.Size = New System.Drawing.Size(250, 22)
        Me.tbEWSPassword.UseSystemPasswordChar = True
        Me.tbEWSPassword.Name = "tbEWSPassword"
        '
        'lblEWSMailbox
        '
        Me.lblEWSMailbox.AutoSize = True
        Me.lblEWSMailbox.Location = New System.Drawing.Point(10, 145)
        Me.lblEWSMailbox.Text = "Service mailbox:"
        Me.lblEWSMailbox.Name = "lblEWSMailbox"
        '
        'tbEWSMailbox
        '
        Me.tbEWSMailbox.Location = New System.Drawing.Point(130, 142)
        Me.tbEWSMailbox.Size = New System.Drawing.Size(250, 22)
        Me.tbEWSMailbox.Name = "tbEWSMailbox"
        '
        'bnTest
        '
        Me.bnTest.Location = New System.Drawing.Point(130, 180)
        Me.bnTest.Size = New System.Drawing.Size(160, 28)
        Me.bnTest.Text = "Test and save"
        Me.bnTest.UseVisualStyleBackColor = True
        Me.bnTest.Name = "bnTest"
        '
        'bnUpload
        '
        Me.bnUpload.Location = New System.Drawing.Point(300, 180)
        Me.bnUpload.Size = New System.Drawing.Size(160, 28)
        Me.bnUpload.Text = "Upload templates"
        Me.bnUpload.UseVisualStyleBackColor = True
        Me.bnUpload.Name = "bnUpload"
        '
        'pbResult
        '
        Me.pbResult.Location = New System.Drawing.Point(470, 180)
        Me.pbResult.Size = New System.Drawing.Size(28, 28)
        Me.pbResult.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbResult.TabStop = False
        Me.pbResult.Name = "pbResult"
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(505, 187)
        Me.lblResult.Text = ""
        Me.lblResult.Name = "lblResult"
        '
        'tbLog
        '
        Me.tbLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLog.Location = New System.Drawing.Point(10, 220)
        Me.tbLog.Multiline = True
        Me.tbLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbLog.Size = New System.Drawing.Size(670, 290)
        Me.tbLog.ReadOnly = True
        Me.tbLog.Name = "tbLog"
        '
        'frmConfigure_EWS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbLog)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.pbResult)
        Me.Controls.Add(Me.bnUpload)
        Me.Controls.Add(Me.bnTest)
        Me.Controls.Add(Me.tbEWSMailbox)
        Me.Controls.Add(Me.lblEWSMailbox)
        Me.Controls.Add(Me.tbEWSPassword)
        Me.Controls.Add(Me.lblEWSPassword)
        Me.Controls.Add(Me.tbEWSUser)
        Me.Controls.Add(Me.lblEWSUser)
        Me.Controls.Add(Me.cbUseSSL)
        Me.Controls.Add(Me.tbEWSServer)
        Me.Controls.Add(Me.lblEWSServer)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(700, 520)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(550, 500)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "EWS - Service mailbox"
        Me.Name = "frmConfigure_EWS"
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        CType(Me.pbResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents bnBack As System.Windows.Forms.Button
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
    Friend WithEvents lblEWSServer As System.Windows.Forms.Label
    Friend WithEvents tbEWSServer As System.Windows.Forms.TextBox
    Friend WithEvents cbUseSSL As System.Windows.Forms.CheckBox
    Friend WithEvents lblEWSUser As System.Windows.Forms.Label
    Friend WithEvents tbEWSUser As System.Windows.Forms.TextBox
    Friend WithEvents lblEWSPassword As System.Windows.Forms.Label
    Friend WithEvents tbEWSPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblEWSMailbox As System.Windows.Forms.Label
    Friend WithEvents tbEWSMailbox As System.Windows.Forms.TextBox
    Friend WithEvents bnTest As System.Windows.Forms.Button
    Friend WithEvents bnUpload As System.Windows.Forms.Button
    Friend WithEvents pbResult As System.Windows.Forms.PictureBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents tbLog As System.Windows.Forms.TextBox
End Class
