<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_OWAExtend
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_OWAExtend))
        Me.pnlBtm = New System.Windows.Forms.Panel()
        Me.bnCancel = New System.Windows.Forms.Button()
        Me.bnApply = New System.Windows.Forms.Button()
        Me.pnlConfigInfo = New System.Windows.Forms.Panel()
        Me.bnBack = New System.Windows.Forms.Button()
        Me.lblConfigInfo = New System.Windows.Forms.Label()
        Me.gbOWAExtend = New System.Windows.Forms.GroupBox()
        Me.cbDoNotDeleteOWASig = New System.Windows.Forms.CheckBox()
        Me.cBoxLss = New System.Windows.Forms.ComboBox()
        Me.txtExAccount = New System.Windows.Forms.TextBox()
        Me.gbOOF = New System.Windows.Forms.GroupBox()
        Me.cbUseTxtForOOF = New System.Windows.Forms.CheckBox()
        Me.cbUpdateOOF = New System.Windows.Forms.CheckBox()
        Me.tbOoFHeader = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cbLSSTemplateForOwaOnly = New System.Windows.Forms.CheckBox()
        Me.LlblOwaLang = New System.Windows.Forms.LinkLabel()
        Me.cbUseTxtForOWA = New System.Windows.Forms.CheckBox()
        Me.lblExAccount = New System.Windows.Forms.Label()
        Me.cbRemovePictureInOwa = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblExAccountSample = New System.Windows.Forms.Label()
        Me.tbStartTag = New System.Windows.Forms.TextBox()
        Me.tbOwaJustGroup = New System.Windows.Forms.TextBox()
        Me.tbEndTag = New System.Windows.Forms.TextBox()
        Me.lblOwaLang = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lblOwaJustGroup = New System.Windows.Forms.Label()
        Me.tbOWALang = New System.Windows.Forms.TextBox()
        Me.cbUseExchHSN = New System.Windows.Forms.CheckBox()
        Me.cbNoExchAdd = New System.Windows.Forms.CheckBox()
        Me.pnlBtm.SuspendLayout()
        Me.pnlConfigInfo.SuspendLayout()
        Me.gbOWAExtend.SuspendLayout()
        Me.gbOOF.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBtm
        '
        Me.pnlBtm.Controls.Add(Me.bnCancel)
        Me.pnlBtm.Controls.Add(Me.bnApply)
        Me.pnlBtm.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBtm.Location = New System.Drawing.Point(0, 628)
        Me.pnlBtm.Name = "pnlBtm"
        Me.pnlBtm.Size = New System.Drawing.Size(821, 50)
        Me.pnlBtm.TabIndex = 2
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
        Me.bnCancel.Location = New System.Drawing.Point(548, 11)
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
        Me.bnApply.Image = Global.ralvaVex.net.My.Resources.Resources.check1
        Me.bnApply.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnApply.Location = New System.Drawing.Point(674, 11)
        Me.bnApply.Name = "bnApply"
        Me.bnApply.Size = New System.Drawing.Size(120, 30)
        Me.bnApply.TabIndex = 0
        Me.bnApply.Text = "Apply"
        Me.bnApply.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnApply.UseVisualStyleBackColor = False
        '
        'pnlConfigInfo
        '
        Me.pnlConfigInfo.BackColor = System.Drawing.Color.Black
        Me.pnlConfigInfo.Controls.Add(Me.bnBack)
        Me.pnlConfigInfo.Controls.Add(Me.lblConfigInfo)
        Me.pnlConfigInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfigInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfigInfo.Name = "pnlConfigInfo"
        Me.pnlConfigInfo.Size = New System.Drawing.Size(821, 40)
        Me.pnlConfigInfo.TabIndex = 0
        '
        'bnBack
        '
        Me.bnBack.BackColor = System.Drawing.Color.DimGray
        Me.bnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnBack.Image = Global.ralvaVex.net.My.Resources.Resources.nav_left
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
        'gbOWAExtend
        '
        Me.gbOWAExtend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOWAExtend.Controls.Add(Me.cbDoNotDeleteOWASig)
        Me.gbOWAExtend.Controls.Add(Me.cBoxLss)
        Me.gbOWAExtend.Controls.Add(Me.txtExAccount)
        Me.gbOWAExtend.Controls.Add(Me.gbOOF)
        Me.gbOWAExtend.Controls.Add(Me.Label33)
        Me.gbOWAExtend.Controls.Add(Me.cbLSSTemplateForOwaOnly)
        Me.gbOWAExtend.Controls.Add(Me.LlblOwaLang)
        Me.gbOWAExtend.Controls.Add(Me.cbUseTxtForOWA)
        Me.gbOWAExtend.Controls.Add(Me.lblExAccount)
        Me.gbOWAExtend.Controls.Add(Me.cbRemovePictureInOwa)
        Me.gbOWAExtend.Controls.Add(Me.Label32)
        Me.gbOWAExtend.Controls.Add(Me.lblExAccountSample)
        Me.gbOWAExtend.Controls.Add(Me.tbStartTag)
        Me.gbOWAExtend.Controls.Add(Me.tbOwaJustGroup)
        Me.gbOWAExtend.Controls.Add(Me.tbEndTag)
        Me.gbOWAExtend.Controls.Add(Me.lblOwaLang)
        Me.gbOWAExtend.Controls.Add(Me.Label31)
        Me.gbOWAExtend.Controls.Add(Me.lblOwaJustGroup)
        Me.gbOWAExtend.Controls.Add(Me.tbOWALang)
        Me.gbOWAExtend.Controls.Add(Me.cbUseExchHSN)
        Me.gbOWAExtend.Controls.Add(Me.cbNoExchAdd)
        Me.gbOWAExtend.Location = New System.Drawing.Point(12, 46)
        Me.gbOWAExtend.Name = "gbOWAExtend"
        Me.gbOWAExtend.Size = New System.Drawing.Size(797, 576)
        Me.gbOWAExtend.TabIndex = 1
        Me.gbOWAExtend.TabStop = False
        Me.gbOWAExtend.Text = "Extended Options"
        '
        'cbDoNotDeleteOWASig
        '
        Me.cbDoNotDeleteOWASig.AutoSize = True
        Me.cbDoNotDeleteOWASig.Location = New System.Drawing.Point(312, 46)
        Me.cbDoNotDeleteOWASig.Name = "cbDoNotDeleteOWASig"
        Me.cbDoNotDeleteOWASig.Size = New System.Drawing.Size(233, 17)
        Me.cbDoNotDeleteOWASig.TabIndex = 55
        Me.cbDoNotDeleteOWASig.Text = "Vorlage nicht löschen, nach Ausführung"
        Me.cbDoNotDeleteOWASig.UseVisualStyleBackColor = True
        '
        'cBoxLss
        '
        Me.cBoxLss.Location = New System.Drawing.Point(138, 21)
        Me.cBoxLss.Name = "cBoxLss"
        Me.cBoxLss.Size = New System.Drawing.Size(168, 21)
        Me.cBoxLss.TabIndex = 0
        Me.cBoxLss.Text = "ComboBox19"
        '
        'txtExAccount
        '
        Me.txtExAccount.Location = New System.Drawing.Point(138, 99)
        Me.txtExAccount.Name = "txtExAccount"
        Me.txtExAccount.Size = New System.Drawing.Size(166, 22)
        Me.txtExAccount.TabIndex = 1
        '
        'gbOOF
        '
        Me.gbOOF.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOOF.Controls.Add(Me.cbUseTxtForOOF)
        Me.gbOOF.Controls.Add(Me.cbUpdateOOF)
        Me.gbOOF.Controls.Add(Me.tbOoFHeader)
        Me.gbOOF.Location = New System.Drawing.Point(6, 401)
        Me.gbOOF.Name = "gbOOF"
        Me.gbOOF.Size = New System.Drawing.Size(785, 169)
        Me.gbOOF.TabIndex = 3
        Me.gbOOF.TabStop = False
        Me.gbOOF.Text = "Out-of-Office Message"
        '
        'cbUseTxtForOOF
        '
        Me.cbUseTxtForOOF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbUseTxtForOOF.AutoSize = True
        Me.cbUseTxtForOOF.Location = New System.Drawing.Point(9, 142)
        Me.cbUseTxtForOOF.Name = "cbUseTxtForOOF"
        Me.cbUseTxtForOOF.Size = New System.Drawing.Size(181, 17)
        Me.cbUseTxtForOOF.TabIndex = 2
        Me.cbUseTxtForOOF.Text = "Verwende Txt Vorlage für OOF"
        Me.cbUseTxtForOOF.UseVisualStyleBackColor = True
        '
        'cbUpdateOOF
        '
        Me.cbUpdateOOF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbUpdateOOF.AutoSize = True
        Me.cbUpdateOOF.Location = New System.Drawing.Point(9, 21)
        Me.cbUpdateOOF.Name = "cbUpdateOOF"
        Me.cbUpdateOOF.Size = New System.Drawing.Size(290, 17)
        Me.cbUpdateOOF.TabIndex = 0
        Me.cbUpdateOOF.Text = "Update Out-of-Office (Exchange 2010 / 2013 / 2016)"
        '
        'tbOoFHeader
        '
        Me.tbOoFHeader.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbOoFHeader.Location = New System.Drawing.Point(9, 44)
        Me.tbOoFHeader.Multiline = True
        Me.tbOoFHeader.Name = "tbOoFHeader"
        Me.tbOoFHeader.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbOoFHeader.Size = New System.Drawing.Size(771, 92)
        Me.tbOoFHeader.TabIndex = 1
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(10, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(80, 13)
        Me.Label33.TabIndex = 11
        Me.Label33.Text = "OWA-Vorlage:"
        '
        'cbLSSTemplateForOwaOnly
        '
        Me.cbLSSTemplateForOwaOnly.AutoSize = True
        Me.cbLSSTemplateForOwaOnly.Location = New System.Drawing.Point(312, 23)
        Me.cbLSSTemplateForOwaOnly.Name = "cbLSSTemplateForOwaOnly"
        Me.cbLSSTemplateForOwaOnly.Size = New System.Drawing.Size(149, 17)
        Me.cbLSSTemplateForOwaOnly.TabIndex = 2
        Me.cbLSSTemplateForOwaOnly.Text = "Vorlage ist nur für OWA"
        Me.cbLSSTemplateForOwaOnly.UseVisualStyleBackColor = True
        '
        'LlblOwaLang
        '
        Me.LlblOwaLang.AutoSize = True
        Me.LlblOwaLang.Location = New System.Drawing.Point(309, 159)
        Me.LlblOwaLang.Name = "LlblOwaLang"
        Me.LlblOwaLang.Size = New System.Drawing.Size(28, 13)
        Me.LlblOwaLang.TabIndex = 54
        Me.LlblOwaLang.TabStop = True
        Me.LlblOwaLang.Text = "Info"
        '
        'cbUseTxtForOWA
        '
        Me.cbUseTxtForOWA.AutoSize = True
        Me.cbUseTxtForOWA.Location = New System.Drawing.Point(13, 206)
        Me.cbUseTxtForOWA.Name = "cbUseTxtForOWA"
        Me.cbUseTxtForOWA.Size = New System.Drawing.Size(136, 17)
        Me.cbUseTxtForOWA.TabIndex = 3
        Me.cbUseTxtForOWA.Text = "Verwende Txt Vorlage"
        Me.cbUseTxtForOWA.UseVisualStyleBackColor = True
        '
        'lblExAccount
        '
        Me.lblExAccount.AutoSize = True
        Me.lblExAccount.Location = New System.Drawing.Point(10, 102)
        Me.lblExAccount.Name = "lblExAccount"
        Me.lblExAccount.Size = New System.Drawing.Size(105, 13)
        Me.lblExAccount.TabIndex = 20
        Me.lblExAccount.Text = "Exchange-Account:"
        Me.lblExAccount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbRemovePictureInOwa
        '
        Me.cbRemovePictureInOwa.AutoSize = True
        Me.cbRemovePictureInOwa.Location = New System.Drawing.Point(13, 183)
        Me.cbRemovePictureInOwa.Name = "cbRemovePictureInOwa"
        Me.cbRemovePictureInOwa.Size = New System.Drawing.Size(152, 17)
        Me.cbRemovePictureInOwa.TabIndex = 1
        Me.cbRemovePictureInOwa.Text = "Bilder in OWA entfernen"
        Me.cbRemovePictureInOwa.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(10, 347)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(52, 13)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "End-Tag:"
        '
        'lblExAccountSample
        '
        Me.lblExAccountSample.Location = New System.Drawing.Point(309, 102)
        Me.lblExAccountSample.Name = "lblExAccountSample"
        Me.lblExAccountSample.Size = New System.Drawing.Size(128, 16)
        Me.lblExAccountSample.TabIndex = 22
        Me.lblExAccountSample.Text = "Example: @@mail"
        '
        'tbStartTag
        '
        Me.tbStartTag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbStartTag.Location = New System.Drawing.Point(138, 321)
        Me.tbStartTag.Name = "tbStartTag"
        Me.tbStartTag.Size = New System.Drawing.Size(644, 22)
        Me.tbStartTag.TabIndex = 4
        '
        'tbOwaJustGroup
        '
        Me.tbOwaJustGroup.Location = New System.Drawing.Point(138, 127)
        Me.tbOwaJustGroup.Name = "tbOwaJustGroup"
        Me.tbOwaJustGroup.Size = New System.Drawing.Size(166, 22)
        Me.tbOwaJustGroup.TabIndex = 2
        '
        'tbEndTag
        '
        Me.tbEndTag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbEndTag.Location = New System.Drawing.Point(138, 344)
        Me.tbEndTag.Name = "tbEndTag"
        Me.tbEndTag.Size = New System.Drawing.Size(644, 22)
        Me.tbEndTag.TabIndex = 5
        '
        'lblOwaLang
        '
        Me.lblOwaLang.AutoSize = True
        Me.lblOwaLang.Location = New System.Drawing.Point(10, 158)
        Me.lblOwaLang.Name = "lblOwaLang"
        Me.lblOwaLang.Size = New System.Drawing.Size(92, 13)
        Me.lblOwaLang.TabIndex = 33
        Me.lblOwaLang.Text = "OWA-Language:"
        Me.lblOwaLang.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(10, 324)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(56, 13)
        Me.Label31.TabIndex = 6
        Me.Label31.Text = "Start-Tag:"
        '
        'lblOwaJustGroup
        '
        Me.lblOwaJustGroup.AutoSize = True
        Me.lblOwaJustGroup.Location = New System.Drawing.Point(10, 130)
        Me.lblOwaJustGroup.Name = "lblOwaJustGroup"
        Me.lblOwaJustGroup.Size = New System.Drawing.Size(118, 13)
        Me.lblOwaJustGroup.TabIndex = 30
        Me.lblOwaJustGroup.Text = "nur für diese Gruppe:"
        Me.lblOwaJustGroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbOWALang
        '
        Me.tbOWALang.Location = New System.Drawing.Point(138, 155)
        Me.tbOWALang.Name = "tbOWALang"
        Me.tbOWALang.Size = New System.Drawing.Size(166, 22)
        Me.tbOWALang.TabIndex = 3
        '
        'cbUseExchHSN
        '
        Me.cbUseExchHSN.AutoSize = True
        Me.cbUseExchHSN.Location = New System.Drawing.Point(13, 229)
        Me.cbUseExchHSN.Name = "cbUseExchHSN"
        Me.cbUseExchHSN.Size = New System.Drawing.Size(90, 17)
        Me.cbUseExchHSN.TabIndex = 18
        Me.cbUseExchHSN.Text = "UseExchHSN"
        Me.cbUseExchHSN.UseVisualStyleBackColor = True
        '
        'cbNoExchAdd
        '
        Me.cbNoExchAdd.AutoSize = True
        Me.cbNoExchAdd.Location = New System.Drawing.Point(13, 252)
        Me.cbNoExchAdd.Name = "cbNoExchAdd"
        Me.cbNoExchAdd.Size = New System.Drawing.Size(87, 17)
        Me.cbNoExchAdd.TabIndex = 19
        Me.cbNoExchAdd.Text = "NOExchAdd"
        Me.cbNoExchAdd.UseVisualStyleBackColor = True
        '
        'frm_OWAExtend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(821, 678)
        Me.Controls.Add(Me.gbOWAExtend)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Controls.Add(Me.pnlBtm)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(550, 500)
        Me.Name = "frm_OWAExtend"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmConfigurre_EWS"
        Me.pnlBtm.ResumeLayout(False)
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        Me.gbOWAExtend.ResumeLayout(False)
        Me.gbOWAExtend.PerformLayout()
        Me.gbOOF.ResumeLayout(False)
        Me.gbOOF.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBtm As System.Windows.Forms.Panel
    Friend WithEvents bnCancel As System.Windows.Forms.Button
    Friend WithEvents bnApply As System.Windows.Forms.Button
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents bnBack As System.Windows.Forms.Button
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
    Friend WithEvents gbOWAExtend As System.Windows.Forms.GroupBox
    Friend WithEvents txtExAccount As System.Windows.Forms.TextBox
    Friend WithEvents LlblOwaLang As System.Windows.Forms.LinkLabel
    Friend WithEvents lblExAccount As System.Windows.Forms.Label
    Friend WithEvents lblExAccountSample As System.Windows.Forms.Label
    Friend WithEvents tbOwaJustGroup As System.Windows.Forms.TextBox
    Friend WithEvents lblOwaLang As System.Windows.Forms.Label
    Friend WithEvents lblOwaJustGroup As System.Windows.Forms.Label
    Friend WithEvents tbOWALang As System.Windows.Forms.TextBox
    Friend WithEvents cbUseExchHSN As System.Windows.Forms.CheckBox
    Friend WithEvents cbNoExchAdd As System.Windows.Forms.CheckBox
    Friend WithEvents cBoxLss As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents cbLSSTemplateForOwaOnly As System.Windows.Forms.CheckBox
    Friend WithEvents cbUseTxtForOWA As System.Windows.Forms.CheckBox
    Friend WithEvents cbRemovePictureInOwa As System.Windows.Forms.CheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents tbStartTag As System.Windows.Forms.TextBox
    Friend WithEvents tbEndTag As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents cbDoNotDeleteOWASig As System.Windows.Forms.CheckBox
    Friend WithEvents gbOOF As System.Windows.Forms.GroupBox
    Friend WithEvents cbUseTxtForOOF As System.Windows.Forms.CheckBox
    Friend WithEvents cbUpdateOOF As System.Windows.Forms.CheckBox
    Friend WithEvents tbOoFHeader As System.Windows.Forms.TextBox
End Class
