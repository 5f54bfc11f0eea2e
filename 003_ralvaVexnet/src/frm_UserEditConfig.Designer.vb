<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_UserEditConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_UserEditConfig))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblLng = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.bnRemoveLng = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbLanguages = New System.Windows.Forms.ComboBox()
        Me.bnAddLng = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ppMode = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bnSave = New System.Windows.Forms.Button()
        Me.lvwLngValues = New System.Windows.Forms.ListView()
        Me.bnReject = New System.Windows.Forms.Button()
        Me.lblLngCode = New System.Windows.Forms.Label()
        Me.tbLngSearch = New System.Windows.Forms.TextBox()
        Me.bnCreateNewLng = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbCountries = New System.Windows.Forms.ListBox()
        Me.pnlCountries = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rbContains = New System.Windows.Forms.RadioButton()
        Me.rbStartsWith = New System.Windows.Forms.RadioButton()
        Me.btnCloseCountryPnl = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ppMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCountries.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblLng)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.bnRemoveLng)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cbLanguages)
        Me.Panel1.Controls.Add(Me.bnAddLng)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.ppMode)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(588, 131)
        Me.Panel1.TabIndex = 0
        '
        'lblLng
        '
        Me.lblLng.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLng.AutoSize = True
        Me.lblLng.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLng.Location = New System.Drawing.Point(225, 61)
        Me.lblLng.Name = "lblLng"
        Me.lblLng.Size = New System.Drawing.Size(40, 13)
        Me.lblLng.TabIndex = 51
        Me.lblLng.Text = "lblLng"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(141, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 13)
        Me.Label6.TabIndex = 50
        Me.Label6.Text = "Aktuelle Datei:"
        '
        'bnRemoveLng
        '
        Me.bnRemoveLng.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnRemoveLng.BackColor = System.Drawing.Color.Transparent
        Me.bnRemoveLng.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnRemoveLng.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnRemoveLng.Image = Global.ralvaVex.net.My.Resources.Resources.delete
        Me.bnRemoveLng.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnRemoveLng.Location = New System.Drawing.Point(483, 17)
        Me.bnRemoveLng.Name = "bnRemoveLng"
        Me.bnRemoveLng.Size = New System.Drawing.Size(81, 30)
        Me.bnRemoveLng.TabIndex = 1
        Me.bnRemoveLng.Text = "Löschen"
        Me.bnRemoveLng.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnRemoveLng.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(141, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 13)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Vorhandene Sprachen:"
        '
        'cbLanguages
        '
        Me.cbLanguages.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLanguages.FormattingEnabled = True
        Me.cbLanguages.Location = New System.Drawing.Point(144, 38)
        Me.cbLanguages.Name = "cbLanguages"
        Me.cbLanguages.Size = New System.Drawing.Size(168, 21)
        Me.cbLanguages.TabIndex = 2
        '
        'bnAddLng
        '
        Me.bnAddLng.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnAddLng.BackColor = System.Drawing.Color.Transparent
        Me.bnAddLng.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnAddLng.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnAddLng.Image = Global.ralvaVex.net.My.Resources.Resources.add
        Me.bnAddLng.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnAddLng.Location = New System.Drawing.Point(396, 17)
        Me.bnAddLng.Name = "bnAddLng"
        Me.bnAddLng.Size = New System.Drawing.Size(81, 30)
        Me.bnAddLng.TabIndex = 0
        Me.bnAddLng.Text = "Neu"
        Me.bnAddLng.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnAddLng.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.ralvaVex.net.My.Resources.Resources.user_edit
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'ppMode
        '
        Me.ppMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ppMode.Image = Global.ralvaVex.net.My.Resources.Resources.server
        Me.ppMode.Location = New System.Drawing.Point(569, 3)
        Me.ppMode.Name = "ppMode"
        Me.ppMode.Size = New System.Drawing.Size(16, 16)
        Me.ppMode.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ppMode.TabIndex = 5
        Me.ppMode.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(141, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(255, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Doppelklicken um einen Eintrag zu bearbeiten..."
        '
        'bnSave
        '
        Me.bnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnSave.BackColor = System.Drawing.Color.Transparent
        Me.bnSave.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnSave.Image = Global.ralvaVex.net.My.Resources.Resources.floppy_disks
        Me.bnSave.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnSave.Location = New System.Drawing.Point(486, 471)
        Me.bnSave.Name = "bnSave"
        Me.bnSave.Size = New System.Drawing.Size(90, 30)
        Me.bnSave.TabIndex = 2
        Me.bnSave.Text = "Speichern"
        Me.bnSave.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnSave.UseVisualStyleBackColor = False
        '
        'lvwLngValues
        '
        Me.lvwLngValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwLngValues.Location = New System.Drawing.Point(15, 140)
        Me.lvwLngValues.Name = "lvwLngValues"
        Me.lvwLngValues.Size = New System.Drawing.Size(561, 316)
        Me.lvwLngValues.TabIndex = 1
        Me.lvwLngValues.UseCompatibleStateImageBehavior = False
        '
        'bnReject
        '
        Me.bnReject.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnReject.BackColor = System.Drawing.Color.Transparent
        Me.bnReject.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnReject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnReject.Image = Global.ralvaVex.net.My.Resources.Resources.refresh
        Me.bnReject.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnReject.Location = New System.Drawing.Point(390, 471)
        Me.bnReject.Name = "bnReject"
        Me.bnReject.Size = New System.Drawing.Size(90, 30)
        Me.bnReject.TabIndex = 3
        Me.bnReject.Text = "Verwerfen"
        Me.bnReject.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnReject.UseVisualStyleBackColor = False
        '
        'lblLngCode
        '
        Me.lblLngCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLngCode.AutoSize = True
        Me.lblLngCode.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLngCode.Location = New System.Drawing.Point(295, 125)
        Me.lblLngCode.Name = "lblLngCode"
        Me.lblLngCode.Size = New System.Drawing.Size(11, 13)
        Me.lblLngCode.TabIndex = 6
        Me.lblLngCode.Text = "-"
        '
        'tbLngSearch
        '
        Me.tbLngSearch.Location = New System.Drawing.Point(62, 25)
        Me.tbLngSearch.Name = "tbLngSearch"
        Me.tbLngSearch.Size = New System.Drawing.Size(185, 22)
        Me.tbLngSearch.TabIndex = 5
        '
        'bnCreateNewLng
        '
        Me.bnCreateNewLng.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCreateNewLng.BackColor = System.Drawing.Color.Transparent
        Me.bnCreateNewLng.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnCreateNewLng.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCreateNewLng.Image = Global.ralvaVex.net.My.Resources.Resources.check1
        Me.bnCreateNewLng.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnCreateNewLng.Location = New System.Drawing.Point(295, 92)
        Me.bnCreateNewLng.Name = "bnCreateNewLng"
        Me.bnCreateNewLng.Size = New System.Drawing.Size(90, 28)
        Me.bnCreateNewLng.TabIndex = 4
        Me.bnCreateNewLng.Text = "OK"
        Me.bnCreateNewLng.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnCreateNewLng.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(188, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Wählen Sie das Land ihrer Sprache:"
        '
        'lbCountries
        '
        Me.lbCountries.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbCountries.FormattingEnabled = True
        Me.lbCountries.Location = New System.Drawing.Point(21, 92)
        Me.lbCountries.Name = "lbCountries"
        Me.lbCountries.Size = New System.Drawing.Size(268, 186)
        Me.lbCountries.TabIndex = 0
        '
        'pnlCountries
        '
        Me.pnlCountries.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCountries.Controls.Add(Me.Label3)
        Me.pnlCountries.Controls.Add(Me.rbContains)
        Me.pnlCountries.Controls.Add(Me.rbStartsWith)
        Me.pnlCountries.Controls.Add(Me.btnCloseCountryPnl)
        Me.pnlCountries.Controls.Add(Me.lbCountries)
        Me.pnlCountries.Controls.Add(Me.Label2)
        Me.pnlCountries.Controls.Add(Me.lblLngCode)
        Me.pnlCountries.Controls.Add(Me.bnCreateNewLng)
        Me.pnlCountries.Controls.Add(Me.tbLngSearch)
        Me.pnlCountries.Location = New System.Drawing.Point(50, 168)
        Me.pnlCountries.Name = "pnlCountries"
        Me.pnlCountries.Size = New System.Drawing.Size(396, 297)
        Me.pnlCountries.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Suche"
        '
        'rbContains
        '
        Me.rbContains.AutoSize = True
        Me.rbContains.Location = New System.Drawing.Point(62, 69)
        Me.rbContains.Name = "rbContains"
        Me.rbContains.Size = New System.Drawing.Size(62, 17)
        Me.rbContains.TabIndex = 9
        Me.rbContains.Text = "Enthält"
        Me.rbContains.UseVisualStyleBackColor = True
        '
        'rbStartsWith
        '
        Me.rbStartsWith.AutoSize = True
        Me.rbStartsWith.Checked = True
        Me.rbStartsWith.Location = New System.Drawing.Point(62, 51)
        Me.rbStartsWith.Name = "rbStartsWith"
        Me.rbStartsWith.Size = New System.Drawing.Size(78, 17)
        Me.rbStartsWith.TabIndex = 8
        Me.rbStartsWith.TabStop = True
        Me.rbStartsWith.Text = "Startet mit"
        Me.rbStartsWith.UseVisualStyleBackColor = True
        '
        'btnCloseCountryPnl
        '
        Me.btnCloseCountryPnl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseCountryPnl.BackColor = System.Drawing.Color.Transparent
        Me.btnCloseCountryPnl.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.btnCloseCountryPnl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloseCountryPnl.Image = Global.ralvaVex.net.My.Resources.Resources.navigate_right
        Me.btnCloseCountryPnl.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnCloseCountryPnl.Location = New System.Drawing.Point(295, 250)
        Me.btnCloseCountryPnl.Name = "btnCloseCountryPnl"
        Me.btnCloseCountryPnl.Size = New System.Drawing.Size(90, 28)
        Me.btnCloseCountryPnl.TabIndex = 7
        Me.btnCloseCountryPnl.Text = "Zurück"
        Me.btnCloseCountryPnl.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnCloseCountryPnl.UseVisualStyleBackColor = False
        '
        'frm_UserEditConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(588, 510)
        Me.Controls.Add(Me.pnlCountries)
        Me.Controls.Add(Me.lvwLngValues)
        Me.Controls.Add(Me.bnReject)
        Me.Controls.Add(Me.bnSave)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_UserEditConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CylaVik - Edit / Bearbeiten"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ppMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCountries.ResumeLayout(False)
        Me.pnlCountries.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ppMode As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents bnAddLng As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents bnRemoveLng As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbLanguages As System.Windows.Forms.ComboBox
    Friend WithEvents bnSave As System.Windows.Forms.Button
    Friend WithEvents lvwLngValues As System.Windows.Forms.ListView
    Friend WithEvents bnReject As System.Windows.Forms.Button
    Friend WithEvents lblLng As System.Windows.Forms.Label
    Friend WithEvents lbCountries As System.Windows.Forms.ListBox
    Friend WithEvents bnCreateNewLng As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLngCode As System.Windows.Forms.Label
    Friend WithEvents tbLngSearch As System.Windows.Forms.TextBox
    Friend WithEvents pnlCountries As System.Windows.Forms.Panel
    Friend WithEvents btnCloseCountryPnl As System.Windows.Forms.Button
    Friend WithEvents rbContains As System.Windows.Forms.RadioButton
    Friend WithEvents rbStartsWith As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
