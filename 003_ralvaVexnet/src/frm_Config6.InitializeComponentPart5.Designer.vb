Partial Class frm_Config6
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Config6))
        Me.bnMin.Image = My.Resources.Resources.minimize
        Me.bnMin.Location = New System.Drawing.Point(878, 3)
        Me.bnMin.Name = "bnMin"
        Me.bnMin.Size = New System.Drawing.Size(30, 23)
        Me.bnMin.TabIndex = 2
        Me.bnMin.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(57, 17)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(39, 21)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Title"
        '
        'PnlTopBar
        '
        Me.PnlTopBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlTopBar.BackColor = System.Drawing.Color.RoyalBlue
        Me.PnlTopBar.Location = New System.Drawing.Point(0, 0)
        Me.PnlTopBar.Name = "PnlTopBar"
        Me.PnlTopBar.Size = New System.Drawing.Size(872, 10)
        Me.PnlTopBar.TabIndex = 0
        '
        'pnlConfig
        '
        Me.pnlConfig.BackColor = System.Drawing.Color.White
        Me.pnlConfig.Location = New System.Drawing.Point(0, 103)
        Me.pnlConfig.Name = "pnlConfig"
        Me.pnlConfig.Size = New System.Drawing.Size(5, 5)
        Me.pnlConfig.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PanelTopInfo)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.TabControl1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(283, 61)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(703, 686)
        Me.Panel4.TabIndex = 64
        '
        'PanelTopInfo
        '
        Me.PanelTopInfo.Controls.Add(Me.lblInfo)
        Me.PanelTopInfo.Controls.Add(Me.pbBack)
        Me.PanelTopInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTopInfo.Location = New System.Drawing.Point(0, 0)
        Me.PanelTopInfo.Name = "PanelTopInfo"
        Me.PanelTopInfo.Size = New System.Drawing.Size(700, 40)
        Me.PanelTopInfo.TabIndex = 61
        '
        'pbBack
        '
        Me.pbBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.pbBack.Image = My.Resources.Resources.nav_left40
        Me.pbBack.Location = New System.Drawing.Point(0, 0)
        Me.pbBack.Name = "pbBack"
        Me.pbBack.Size = New System.Drawing.Size(40, 40)
        Me.pbBack.TabIndex = 0
        Me.pbBack.TabStop = False
        Me.pbBack.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.RoyalBlue
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(700, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(3, 686)
        Me.Panel5.TabIndex = 60
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.RoyalBlue
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(3, 797)
        Me.Panel3.TabIndex = 1
        '
        'pbLogoBig
        '
        Me.pbLogoBig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbLogoBig.Image = My.Resources.Resources.Logo_flat_farbe_trans_160
        Me.pbLogoBig.Location = New System.Drawing.Point(163, 1)
        Me.pbLogoBig.Name = "pbLogoBig"
        Me.pbLogoBig.Size = New System.Drawing.Size(162, 162)
        Me.pbLogoBig.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbLogoBig.TabIndex = 65
        Me.pbLogoBig.TabStop = False
        Me.pbLogoBig.Visible = False
        '
        'pbw10big
        '
        Me.pbw10big.Image = My.Resources.Resources.w10compatible
        Me.pbw10big.Location = New System.Drawing.Point(134, 0)
        Me.pbw10big.Name = "pbw10big"
        Me.pbw10big.Size = New System.Drawing.Size(108, 135)
        Me.pbw10big.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbw10big.TabIndex = 61
        Me.pbw10big.TabStop = False
        '
        'pnlBlueStart
        '
        Me.pnlBlueStart.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlBlueStart.Controls.Add(Me.lblcopyrightblue)
        Me.pnlBlueStart.Controls.Add(Me.lblCIStart)
        Me.pnlBlueStart.Controls.Add(Me.lblCI7)
        Me.pnlBlueStart.Location = New System.Drawing.Point(0, 62)
        Me.pnlBlueStart.Name = "pnlBlueStart"
        Me.pnlBlueStart.Size = New System.Drawing.Size(30, 30)
        Me.pnlBlueStart.TabIndex = 66
        '
        'lblcopyrightblue
        '
        Me.lblcopyrightblue.AutoSize = True
        Me.lblcopyrightblue.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcopyrightblue.ForeColor = System.Drawing.Color.White
        Me.lblcopyrightblue.Location = New System.Drawing.Point(325, 257)
        Me.lblcopyrightblue.Name = "lblcopyrightblue"
        Me.lblcopyrightblue.Size = New System.Drawing.Size(164, 13)
        Me.lblcopyrightblue.TabIndex = 2
        Me.lblcopyrightblue.Text = "© Example Software Ltd. 2018-2024"
        '
        'lblCIStart
        '
        Me.lblCIStart.AutoSize = True
        Me.lblCIStart.Font = New System.Drawing.Font("Segoe UI", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCIStart.ForeColor = System.Drawing.Color.White
        Me.lblCIStart.Location = New System.Drawing.Point(306, 171)
        Me.lblCIStart.Name = "lblCIStart"
        Me.lblCIStart.Size = New System.Drawing.Size(244, 86)
        Me.lblCIStart.TabIndex = 0
        Me.lblCIStart.Text = "GALVENO-Sign"
        '
        'lblCI7
        '
        Me.lblCI7.AutoSize = True
        Me.lblCI7.BackColor = System.Drawing.Color.Transparent
        Me.lblCI7.Font = New System.Drawing.Font("Segoe UI", 272.0!)
        Me.lblCI7.ForeColor = System.Drawing.Color.White
        Me.lblCI7.Location = New System.Drawing.Point(471, -29)
        Me.lblCI7.Name = "lblCI7"
        Me.lblCI7.Size = New System.Drawing.Size(398, 483)
        Me.lblCI7.TabIndex = 1
        Me.lblCI7.Text = "7"
        '
        'Timer1
        '
        Me.Timer1.Interval = 800
        '
        'MyMenu1
        '
        Me.MyMenu1.DefaultWidth = 280
        Me.MyMenu1.Dock = System.Windows.Forms.DockStyle.Left
        Me.MyMenu1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyMenu1.IsMinimized = False
        Me.MyMenu1.Location = New System.Drawing.Point(3, 61)
        Me.MyMenu1.Margin = New System.Windows.Forms.Padding(4)
        Me.MyMenu1.MinimizedWidth = 40
        Me.MyMenu1.Name = "MyMenu1"
        Me.MyMenu1.Size = New System.Drawing.Size(280, 736)
        Me.MyMenu1.TabIndex = 62
        Me.MyMenu1.ViewMode = MyMenu.myViewMode.DefaultView
        '
        'frm_Config6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(986, 800)
        Me.Controls.Add(Me.pnlBlueStart)
        Me.Controls.Add(Me.pnlConfig)
        Me.Controls.Add(Me.pbLogoBig)
        Me.Controls.Add(Me.pbw10big)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MyMenu1)
        Me.Controls.Add(Me.PnlTitle)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel7)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(597, 664)
        Me.Name = "frm_Config6"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "cylavik - Configuration Manager"
        Me.TabInformation.ResumeLayout(False)
        Me.gbGroups.ResumeLayout(False)
        Me.gbGroups.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.gbLogFile.ResumeLayout(False)
        Me.gbLogFile.PerformLayout()
        Me.gbOWAcmdlet.ResumeLayout(False)
        Me.gbOWAcmdlet.PerformLayout()
        Me.goToolsParameter.ResumeLayout(False)
        Me.goToolsParameter.PerformLayout()
        Me.grpWord.ResumeLayout(False)
        Me.grpWord.PerformLayout()
        Me.pnlOWA.ResumeLayout(False)
        Me.pnlOWA.PerformLayout()
        CType(Me.ppTestOwa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbOWAAuthenticate.ResumeLayout(False)
        Me.gbOWAAuthenticate.PerformLayout()
        Me.gbOWASettings.ResumeLayout(False)
        Me.gbOWASettings.PerformLayout()
        Me.TabOWA.ResumeLayout(False)
        Me.pnlOwaHeader.ResumeLayout(False)
        Me.pnlOwaHeader.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbReplace.ResumeLayout(False)
        Me.gbReplace.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabRegistration.ResumeLayout(False)
        Me.pnlregNormal.ResumeLayout(False)
        Me.pnlregNormal.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRegHeader.ResumeLayout(False)
        Me.pnlRegHeader.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCloudRegister.ResumeLayout(False)
        Me.pnlCloudRegister.PerformLayout()
        CType(Me.pbCloud1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbIsCloudResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabReplacements.ResumeLayout(False)
        Me.gbReplaceByDate.ResumeLayout(False)
        Me.gbReplaceByDate.PerformLayout()
        Me.gbReplaceGroupsOU.ResumeLayout(False)
        Me.gbReplaceGroupsOU.PerformLayout()
        Me.gbFontsFileInfo.ResumeLayout(False)
        Me.gbFontsFileInfo.PerformLayout()
        Me.gbDeleteKeys.ResumeLayout(False)
        Me.gbDeleteKeys.PerformLayout()
        Me.gbReginfo.ResumeLayout(False)
        Me.gbReginfo.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabOptions.ResumeLayout(False)
        Me.grpView.ResumeLayout(False)
        Me.grpView.PerformLayout()
        Me.grpLanguage.ResumeLayout(False)
        Me.grpOptions.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        CType(Me.ppDeployImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOpt3.ResumeLayout(False)
        Me.pnlOpt3.PerformLayout()
        Me.pnlOpt2.ResumeLayout(False)
        Me.pnlOpt2.PerformLayout()
        Me.pnlOpt1.ResumeLayout(False)
        Me.pnlOpt1.PerformLayout()
        Me.TabTools.ResumeLayout(False)
        Me.gbImageFromSignature.ResumeLayout(False)
        Me.gbImageFromSignature.PerformLayout()
        Me.gbMore.ResumeLayout(False)
        Me.gbMore.PerformLayout()
        Me.gbOwnADVar.ResumeLayout(False)
        Me.gbOwnADVar.PerformLayout()
        Me.gbOwnVars.ResumeLayout(False)
        Me.gbOwnVars.PerformLayout()
        Me.gbQRCode.ResumeLayout(False)
        Me.gbQRCode.PerformLayout()
        Me.TabCloud.ResumeLayout(False)
        Me.CloudPanel.ResumeLayout(False)
        Me.CloudPanel.PerformLayout()
        Me.gbCloudAuthentication.ResumeLayout(False)
        Me.gbCloudAuthentication.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabEWS.ResumeLayout(False)
        Me.pnlEwsMode.ResumeLayout(False)
        Me.pnlEwsMode.PerformLayout()
        CType(Me.pbExchangeLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUseEWS.ResumeLayout(False)
        Me.pnlUseEWS.PerformLayout()
        CType(Me.pbTestresult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabFiles.ResumeLayout(False)
        Me.gbRbCFG.ResumeLayout(False)
        Me.gbRbCFG.PerformLayout()
        Me.grpFiles.ResumeLayout(False)
        Me.grpFiles.PerformLayout()
        Me.gbRACFG.ResumeLayout(False)
        Me.gbRACFG.PerformLayout()
        Me.TabOUsers.ResumeLayout(False)
        Me.gbReplaceInsideVars.ResumeLayout(False)
        Me.gbReplaceInsideVars.PerformLayout()
        Me.gbAutoGroup.ResumeLayout(False)
        Me.gbAutoGroup.PerformLayout()
        Me.TabFonts.ResumeLayout(False)
        Me.TabFonts.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabException.ResumeLayout(False)
        Me.gbException.ResumeLayout(False)
        Me.gbException.PerformLayout()
        Me.gbrbcFormat.ResumeLayout(False)
        Me.gbrbcFormat.PerformLayout()
        Me.gbracFormat.ResumeLayout(False)
        Me.gbracFormat.PerformLayout()
        Me.TabWord.ResumeLayout(False)
        Me.gbCopyFiles.ResumeLayout(False)
        Me.gbCopyFiles.PerformLayout()
        Me.TabParameter.ResumeLayout(False)
        Me.TabParameter.PerformLayout()
        Me.gbSQLServer.ResumeLayout(False)
        Me.gbSQLServer.PerformLayout()
        Me.gbadtypes.ResumeLayout(False)
        Me.gbadtypes.PerformLayout()
        Me.gbdifferentad.ResumeLayout(False)
        Me.gbdifferentad.PerformLayout()
        Me.TabOtherFunctions.ResumeLayout(False)
        Me.gbXMLFiles.ResumeLayout(False)
        Me.gbXMLFiles.PerformLayout()
        Me.gbOtherUser.ResumeLayout(False)
        Me.gbOtherUser.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PnlTitle.ResumeLayout(False)
        Me.PnlTitle.PerformLayout()
        CType(Me.pbIsCloudVerified, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTitleLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.PanelTopInfo.ResumeLayout(False)
        CType(Me.pbBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLogoBig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbw10big, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBlueStart.ResumeLayout(False)
        Me.pnlBlueStart.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
