<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImageFromSig
	Inherits System.Windows.Forms.Form

	'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
		Me.pictureBox = New System.Windows.Forms.PictureBox()
		Me.navigateLinkLabel = New System.Windows.Forms.LinkLabel()
		Me.urlTextBox = New System.Windows.Forms.TextBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.bnSelDBPath = New System.Windows.Forms.Button()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.tbifsheight = New System.Windows.Forms.TextBox()
		Me.tbifswidth = New System.Windows.Forms.TextBox()
		Me.tbifstop = New System.Windows.Forms.TextBox()
		Me.tbifsleft = New System.Windows.Forms.TextBox()
		Me.pnlConfigInfo = New System.Windows.Forms.Panel()
		Me.bnBack = New System.Windows.Forms.Button()
		Me.lblConfigInfo = New System.Windows.Forms.Label()
		Me.pnlBtm = New System.Windows.Forms.Panel()
		Me.bnCancel = New System.Windows.Forms.Button()
		Me.bnApply = New System.Windows.Forms.Button()
		CType(Me.pictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel1.SuspendLayout()
		Me.pnlConfigInfo.SuspendLayout()
		Me.pnlBtm.SuspendLayout()
		Me.SuspendLayout()
		'
		'pictureBox
		'
		Me.pictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pictureBox.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pictureBox.Location = New System.Drawing.Point(0, 126)
		Me.pictureBox.Name = "pictureBox"
		Me.pictureBox.Size = New System.Drawing.Size(735, 468)
		Me.pictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.pictureBox.TabIndex = 11
		Me.pictureBox.TabStop = False
		'
		'navigateLinkLabel
		'
		Me.navigateLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.navigateLinkLabel.AutoSize = True
		Me.navigateLinkLabel.Location = New System.Drawing.Point(666, 14)
		Me.navigateLinkLabel.Name = "navigateLinkLabel"
		Me.navigateLinkLabel.Size = New System.Drawing.Size(22, 13)
		Me.navigateLinkLabel.TabIndex = 8
		Me.navigateLinkLabel.TabStop = True
		Me.navigateLinkLabel.Text = "Go"
		'
		'urlTextBox
		'
		Me.urlTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.urlTextBox.Location = New System.Drawing.Point(71, 11)
		Me.urlTextBox.Name = "urlTextBox"
		Me.urlTextBox.Size = New System.Drawing.Size(514, 22)
		Me.urlTextBox.TabIndex = 7
		'
		'label1
		'
		Me.label1.AutoSize = True
		Me.label1.Location = New System.Drawing.Point(16, 14)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(22, 13)
		Me.label1.TabIndex = 6
		Me.label1.Text = "Url"
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.Button1)
		Me.Panel1.Controls.Add(Me.bnSelDBPath)
		Me.Panel1.Controls.Add(Me.Label6)
		Me.Panel1.Controls.Add(Me.Label5)
		Me.Panel1.Controls.Add(Me.Label4)
		Me.Panel1.Controls.Add(Me.Label3)
		Me.Panel1.Controls.Add(Me.Label2)
		Me.Panel1.Controls.Add(Me.tbifsheight)
		Me.Panel1.Controls.Add(Me.tbifswidth)
		Me.Panel1.Controls.Add(Me.tbifstop)
		Me.Panel1.Controls.Add(Me.tbifsleft)
		Me.Panel1.Controls.Add(Me.urlTextBox)
		Me.Panel1.Controls.Add(Me.label1)
		Me.Panel1.Controls.Add(Me.navigateLinkLabel)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 40)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(735, 86)
		Me.Panel1.TabIndex = 12
		'
		'Button1
		'
		Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Button1.BackColor = System.Drawing.Color.Transparent
		Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
		Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Button1.Image = My.Resources.Resources.save_as
		Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Button1.Location = New System.Drawing.Point(591, 41)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(30, 30)
		Me.Button1.TabIndex = 19
		Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.Button1.UseVisualStyleBackColor = False
		'
		'bnSelDBPath
		'
		Me.bnSelDBPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.bnSelDBPath.BackColor = System.Drawing.Color.Transparent
		Me.bnSelDBPath.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
		Me.bnSelDBPath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.bnSelDBPath.Image = My.Resources.Resources.folder3
		Me.bnSelDBPath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.bnSelDBPath.Location = New System.Drawing.Point(591, 5)
		Me.bnSelDBPath.Name = "bnSelDBPath"
		Me.bnSelDBPath.Size = New System.Drawing.Size(30, 30)
		Me.bnSelDBPath.TabIndex = 18
		Me.bnSelDBPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.bnSelDBPath.UseVisualStyleBackColor = False
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(221, 61)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(42, 13)
		Me.Label6.TabIndex = 17
		Me.Label6.Text = "Height"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(170, 61)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(39, 13)
		Me.Label5.TabIndex = 16
		Me.Label5.Text = "Width"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(119, 59)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(26, 13)
		Me.Label4.TabIndex = 15
		Me.Label4.Text = "Left"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(68, 59)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(26, 13)
		Me.Label3.TabIndex = 14
		Me.Label3.Text = "Top"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(16, 39)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(41, 13)
		Me.Label2.TabIndex = 13
		Me.Label2.Text = "Scope:"
		'
		'tbifsheight
		'
		Me.tbifsheight.Location = New System.Drawing.Point(224, 36)
		Me.tbifsheight.Name = "tbifsheight"
		Me.tbifsheight.Size = New System.Drawing.Size(35, 22)
		Me.tbifsheight.TabIndex = 12
		Me.tbifsheight.Text = "300"
		'
		'tbifswidth
		'
		Me.tbifswidth.Location = New System.Drawing.Point(173, 36)
		Me.tbifswidth.Name = "tbifswidth"
		Me.tbifswidth.Size = New System.Drawing.Size(35, 22)
		Me.tbifswidth.TabIndex = 11
		Me.tbifswidth.Text = "500"
		'
		'tbifstop
		'
		Me.tbifstop.Location = New System.Drawing.Point(71, 36)
		Me.tbifstop.Name = "tbifstop"
		Me.tbifstop.Size = New System.Drawing.Size(35, 22)
		Me.tbifstop.TabIndex = 10
		Me.tbifstop.Text = "0"
		'
		'tbifsleft
		'
		Me.tbifsleft.Location = New System.Drawing.Point(122, 36)
		Me.tbifsleft.Name = "tbifsleft"
		Me.tbifsleft.Size = New System.Drawing.Size(35, 22)
		Me.tbifsleft.TabIndex = 9
		Me.tbifsleft.Text = "0"
		'
		'pnlConfigInfo
		'
		Me.pnlConfigInfo.BackColor = System.Drawing.Color.Black
		Me.pnlConfigInfo.Controls.Add(Me.bnBack)
		Me.pnlConfigInfo.Controls.Add(Me.lblConfigInfo)
		Me.pnlConfigInfo.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlConfigInfo.Location = New System.Drawing.Point(0, 0)
		Me.pnlConfigInfo.Name = "pnlConfigInfo"
		Me.pnlConfigInfo.Size = New System.Drawing.Size(735, 40)
		Me.pnlConfigInfo.TabIndex = 13
		'
		'bnBack
		'
		Me.bnBack.BackColor = System.Drawing.Color.DimGray
		Me.bnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.bnBack.Image = My.Resources.Resources.nav_left
		Me.bnBack.Location = New System.Drawing.Point(0, 0)
		Me.bnBack.Name = "bnBack"
		Me.bnBack.Size = New System.Drawing.Size(40, 40)
		Me.bnBack.TabIndex = 0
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
		'pnlBtm
		'
		Me.pnlBtm.Controls.Add(Me.bnCancel)
		Me.pnlBtm.Controls.Add(Me.bnApply)
		Me.pnlBtm.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlBtm.Location = New System.Drawing.Point(0, 594)
		Me.pnlBtm.Name = "pnlBtm"
		Me.pnlBtm.Size = New System.Drawing.Size(735, 47)
		Me.pnlBtm.TabIndex = 14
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
		Me.bnCancel.Location = New System.Drawing.Point(462, 8)
		Me.bnCancel.Name = "bnCancel"
		Me.bnCancel.Size = New System.Drawing.Size(120, 30)
		Me.bnCancel.TabIndex = 1
		Me.bnCancel.Text = "Cancel"
		Me.bnCancel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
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
		Me.bnApply.Location = New System.Drawing.Point(588, 8)
		Me.bnApply.Name = "bnApply"
		Me.bnApply.Size = New System.Drawing.Size(120, 30)
		Me.bnApply.TabIndex = 0
		Me.bnApply.Text = "Apply"
		Me.bnApply.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		Me.bnApply.UseVisualStyleBackColor = False
		'
		'frmImageFromSig
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(735, 641)
		Me.Controls.Add(Me.pictureBox)
		Me.Controls.Add(Me.pnlBtm)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.pnlConfigInfo)
		Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Name = "frmImageFromSig"
		Me.Text = "Form1"
		CType(Me.pictureBox, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.pnlConfigInfo.ResumeLayout(False)
		Me.pnlConfigInfo.PerformLayout()
		Me.pnlBtm.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents pictureBox As System.Windows.Forms.PictureBox
	Private WithEvents navigateLinkLabel As System.Windows.Forms.LinkLabel
	Private WithEvents urlTextBox As System.Windows.Forms.TextBox
	Private WithEvents label1 As System.Windows.Forms.Label
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents tbifsheight As System.Windows.Forms.TextBox
	Friend WithEvents tbifswidth As System.Windows.Forms.TextBox
	Friend WithEvents tbifstop As System.Windows.Forms.TextBox
	Friend WithEvents tbifsleft As System.Windows.Forms.TextBox
	Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
	Friend WithEvents bnBack As System.Windows.Forms.Button
	Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
	Friend WithEvents pnlBtm As System.Windows.Forms.Panel
	Friend WithEvents bnCancel As System.Windows.Forms.Button
	Friend WithEvents bnApply As System.Windows.Forms.Button
	Private WithEvents Label6 As System.Windows.Forms.Label
	Private WithEvents Label5 As System.Windows.Forms.Label
	Private WithEvents Label4 As System.Windows.Forms.Label
	Private WithEvents Label3 As System.Windows.Forms.Label
	Private WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents bnSelDBPath As System.Windows.Forms.Button
	Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
