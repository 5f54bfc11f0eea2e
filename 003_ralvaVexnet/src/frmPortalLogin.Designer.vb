<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPortalLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lblPassword As System.Windows.Forms.Label
    Public WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblAuthenticated As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
    Friend WithEvents lblnosaveinfo As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCloud As System.Windows.Forms.CheckBox
    Friend WithEvents cbPortal1 As System.Windows.Forms.CheckBox
    Public WithEvents lblMasterRequired As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPortalLogin))
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblAuthenticated = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlConfigInfo = New System.Windows.Forms.Panel()
        Me.lblConfigInfo = New System.Windows.Forms.Label()
        Me.lblnosaveinfo = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbCloud = New System.Windows.Forms.CheckBox()
        Me.cbPortal1 = New System.Windows.Forms.CheckBox()
        Me.lblMasterRequired = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConfigInfo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.SystemColors.Control
        Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPassword.Location = New System.Drawing.Point(137, 129)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPassword.Size = New System.Drawing.Size(62, 13)
        Me.lblPassword.TabIndex = 10
        Me.lblPassword.Tag = ""
        Me.lblPassword.Text = "Password :"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.BackColor = System.Drawing.SystemColors.Control
        Me.lblEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEmail.Location = New System.Drawing.Point(137, 105)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEmail.Size = New System.Drawing.Size(37, 13)
        Me.lblEmail.TabIndex = 12
        Me.lblEmail.Tag = ""
        Me.lblEmail.Text = "Email:"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAuthenticated
        '
        Me.lblAuthenticated.Location = New System.Drawing.Point(0, 552)
        Me.lblAuthenticated.Name = "lblAuthenticated"
        Me.lblAuthenticated.Size = New System.Drawing.Size(100, 23)
        Me.lblAuthenticated.TabIndex = 13
        Me.lblAuthenticated.Text = "False"
        Me.lblAuthenticated.Visible = False
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(222, 102)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(192, 22)
        Me.txtUserName.TabIndex = 0
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(222, 126)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(192, 22)
        Me.txtPassword.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Image = My.Resources.Resources.checks
        Me.cmdOK.Location = New System.Drawing.Point(177, 197)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(120, 30)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Tag = "OK"
        Me.cmdOK.Text = "OK"
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Image = My.Resources.Resources.delete
        Me.cmdCancel.Location = New System.Drawing.Point(303, 197)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(120, 30)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Tag = "Cancel"
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.cloud_network
        Me.PictureBox1.Location = New System.Drawing.Point(1, 45)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'pnlConfigInfo
        '
        Me.pnlConfigInfo.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlConfigInfo.Controls.Add(Me.lblConfigInfo)
        Me.pnlConfigInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfigInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfigInfo.Name = "pnlConfigInfo"
        Me.pnlConfigInfo.Size = New System.Drawing.Size(435, 40)
        Me.pnlConfigInfo.TabIndex = 157
        '
        'lblConfigInfo
        '
        Me.lblConfigInfo.AutoSize = True
        Me.lblConfigInfo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblConfigInfo.ForeColor = System.Drawing.Color.White
        Me.lblConfigInfo.Location = New System.Drawing.Point(15, 10)
        Me.lblConfigInfo.Name = "lblConfigInfo"
        Me.lblConfigInfo.Size = New System.Drawing.Size(225, 21)
        Me.lblConfigInfo.TabIndex = 1
        Me.lblConfigInfo.Text = "GALVENO-Sign - GALVENO-Cloud-Portal Login"
        '
        'lblnosaveinfo
        '
        Me.lblnosaveinfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblnosaveinfo.AutoSize = True
        Me.lblnosaveinfo.Location = New System.Drawing.Point(12, 357)
        Me.lblnosaveinfo.Name = "lblnosaveinfo"
        Me.lblnosaveinfo.Size = New System.Drawing.Size(181, 13)
        Me.lblnosaveinfo.TabIndex = 158
        Me.lblnosaveinfo.Text = "Your credentials will not be saved!"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cbCloud)
        Me.GroupBox1.Controls.Add(Me.cbPortal1)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(177, 248)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(246, 72)
        Me.GroupBox1.TabIndex = 159
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Login-Status"
        Me.GroupBox1.Visible = False
        '
        'cbCloud
        '
        Me.cbCloud.AutoSize = True
        Me.cbCloud.Location = New System.Drawing.Point(15, 42)
        Me.cbCloud.Name = "cbCloud"
        Me.cbCloud.Size = New System.Drawing.Size(137, 17)
        Me.cbCloud.TabIndex = 2
        Me.cbCloud.Text = "Office365-Verification"
        Me.cbCloud.UseVisualStyleBackColor = True
        '
        'cbPortal1
        '
        Me.cbPortal1.AutoSize = True
        Me.cbPortal1.Location = New System.Drawing.Point(15, 21)
        Me.cbPortal1.Name = "cbPortal1"
        Me.cbPortal1.Size = New System.Drawing.Size(113, 17)
        Me.cbPortal1.TabIndex = 0
        Me.cbPortal1.Text = "Portalverification"
        Me.cbPortal1.UseVisualStyleBackColor = True
        '
        'lblMasterRequired
        '
        Me.lblMasterRequired.BackColor = System.Drawing.SystemColors.Control
        Me.lblMasterRequired.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMasterRequired.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMasterRequired.Location = New System.Drawing.Point(137, 48)
        Me.lblMasterRequired.Name = "lblMasterRequired"
        Me.lblMasterRequired.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMasterRequired.Size = New System.Drawing.Size(277, 51)
        Me.lblMasterRequired.TabIndex = 160
        Me.lblMasterRequired.Tag = ""
        Me.lblMasterRequired.Text = "Login with your GALVENO-Cloud-Portal Master-Account"
        Me.lblMasterRequired.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmPortalLogin
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(435, 379)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblMasterRequired)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblnosaveinfo)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.lblAuthenticated)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(424, 213)
        Me.Name = "frmPortalLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
