<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_UserInput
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_UserInput))
        Me.TxtUser = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.lblDomain = New System.Windows.Forms.Label()
        Me.TxtDomain = New System.Windows.Forms.TextBox()
        Me.lblTop1 = New System.Windows.Forms.Label()
        Me.lblTop2 = New System.Windows.Forms.Label()
        Me.pnlBtm = New System.Windows.Forms.Panel()
        Me.bnOK = New System.Windows.Forms.Button()
        Me.bnCancel = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlBtm.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtUser
        '
        Me.TxtUser.Location = New System.Drawing.Point(223, 58)
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.Size = New System.Drawing.Size(181, 22)
        Me.TxtUser.TabIndex = 10
        Me.TxtUser.Text = "Administrator"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(136, 84)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(72, 13)
        Me.lblPassword.TabIndex = 13
        Me.lblPassword.Text = "lblPassword:"
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(223, 81)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Size = New System.Drawing.Size(181, 22)
        Me.TxtPassword.TabIndex = 11
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(136, 61)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(46, 13)
        Me.lblUser.TabIndex = 9
        Me.lblUser.Text = "lblUser:"
        '
        'lblDomain
        '
        Me.lblDomain.AutoSize = True
        Me.lblDomain.Location = New System.Drawing.Point(136, 107)
        Me.lblDomain.Name = "lblDomain"
        Me.lblDomain.Size = New System.Drawing.Size(63, 13)
        Me.lblDomain.TabIndex = 14
        Me.lblDomain.Text = "lblDomain:"
        '
        'TxtDomain
        '
        Me.TxtDomain.Location = New System.Drawing.Point(223, 104)
        Me.TxtDomain.Name = "TxtDomain"
        Me.TxtDomain.Size = New System.Drawing.Size(181, 22)
        Me.TxtDomain.TabIndex = 12
        '
        'lblTop1
        '
        Me.lblTop1.AutoSize = True
        Me.lblTop1.Location = New System.Drawing.Point(136, 10)
        Me.lblTop1.Name = "lblTop1"
        Me.lblTop1.Size = New System.Drawing.Size(268, 13)
        Me.lblTop1.TabIndex = 16
        Me.lblTop1.Text = "Tragen Sie hier einen Administrativen Benutzer ein,"
        '
        'lblTop2
        '
        Me.lblTop2.AutoSize = True
        Me.lblTop2.Location = New System.Drawing.Point(136, 32)
        Me.lblTop2.Name = "lblTop2"
        Me.lblTop2.Size = New System.Drawing.Size(330, 13)
        Me.lblTop2.TabIndex = 18
        Me.lblTop2.Text = "der künftig Zugriff (Impersonalisierung) auf die Postfächer hat."
        '
        'pnlBtm
        '
        Me.pnlBtm.Controls.Add(Me.bnOK)
        Me.pnlBtm.Controls.Add(Me.bnCancel)
        Me.pnlBtm.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBtm.Location = New System.Drawing.Point(0, 152)
        Me.pnlBtm.Name = "pnlBtm"
        Me.pnlBtm.Size = New System.Drawing.Size(500, 50)
        Me.pnlBtm.TabIndex = 20
        '
        'bnOK
        '
        Me.bnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnOK.BackColor = System.Drawing.Color.Transparent
        Me.bnOK.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnOK.Image = Global.ralvaVex.net.My.Resources.Resources.checks
        Me.bnOK.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnOK.Location = New System.Drawing.Point(353, 11)
        Me.bnOK.Name = "bnOK"
        Me.bnOK.Size = New System.Drawing.Size(120, 30)
        Me.bnOK.TabIndex = 2
        Me.bnOK.Text = "OK"
        Me.bnOK.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnOK.UseVisualStyleBackColor = False
        '
        'bnCancel
        '
        Me.bnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCancel.BackColor = System.Drawing.Color.Transparent
        Me.bnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnCancel.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCancel.Image = Global.ralvaVex.net.My.Resources.Resources.delete
        Me.bnCancel.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnCancel.Location = New System.Drawing.Point(227, 11)
        Me.bnCancel.Name = "bnCancel"
        Me.bnCancel.Size = New System.Drawing.Size(120, 30)
        Me.bnCancel.TabIndex = 1
        Me.bnCancel.Text = "Cancel"
        Me.bnCancel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnCancel.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.ralvaVex.net.My.Resources.Resources.log_in1
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        '
        'frm_UserInput
        '
        Me.AcceptButton = Me.bnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bnCancel
        Me.ClientSize = New System.Drawing.Size(500, 202)
        Me.Controls.Add(Me.pnlBtm)
        Me.Controls.Add(Me.lblTop2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblTop1)
        Me.Controls.Add(Me.TxtUser)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.TxtPassword)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.lblDomain)
        Me.Controls.Add(Me.TxtDomain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(487, 241)
        Me.Name = "frm_UserInput"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Administrativer Benutzer"
        Me.pnlBtm.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblDomain As System.Windows.Forms.Label
    Friend WithEvents TxtDomain As System.Windows.Forms.TextBox
    Friend WithEvents lblTop1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTop2 As System.Windows.Forms.Label
    Friend WithEvents pnlBtm As System.Windows.Forms.Panel
    Friend WithEvents bnCancel As System.Windows.Forms.Button
    Friend WithEvents bnOK As System.Windows.Forms.Button
End Class
