<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_OUsersEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_OUsersEdit))
        Me.lblEntrys = New System.Windows.Forms.Label()
        Me.lvwFiles = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbContent = New System.Windows.Forms.TextBox()
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.bnSave = New System.Windows.Forms.Button()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.pnlConfigInfo = New System.Windows.Forms.Panel()
        Me.bnBack = New System.Windows.Forms.Button()
        Me.lblConfigInfo = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEdit.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConfigInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblEntrys
        '
        Me.lblEntrys.AutoSize = True
        Me.lblEntrys.Location = New System.Drawing.Point(12, 132)
        Me.lblEntrys.Name = "lblEntrys"
        Me.lblEntrys.Size = New System.Drawing.Size(16, 13)
        Me.lblEntrys.TabIndex = 4
        Me.lblEntrys.Text = "..."
        Me.lblEntrys.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lvwFiles
        '
        Me.lvwFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwFiles.FullRowSelect = True
        Me.lvwFiles.HideSelection = False
        Me.lvwFiles.Location = New System.Drawing.Point(134, 3)
        Me.lvwFiles.MultiSelect = False
        Me.lvwFiles.Name = "lvwFiles"
        Me.lvwFiles.Size = New System.Drawing.Size(352, 251)
        Me.lvwFiles.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwFiles.TabIndex = 6
        Me.lvwFiles.UseCompatibleStateImageBehavior = False
        Me.lvwFiles.View = System.Windows.Forms.View.Details
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(527, 21)
        Me.Panel1.TabIndex = 7
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.Resources.server
        Me.PictureBox1.Location = New System.Drawing.Point(508, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(131, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(229, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Wählen Sie einen Eintrag zum bearbeiten..."
        '
        'tbContent
        '
        Me.tbContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbContent.Location = New System.Drawing.Point(134, 23)
        Me.tbContent.Multiline = True
        Me.tbContent.Name = "tbContent"
        Me.tbContent.Size = New System.Drawing.Size(352, 135)
        Me.tbContent.TabIndex = 8
        '
        'pnlEdit
        '
        Me.pnlEdit.Controls.Add(Me.lblDetails)
        Me.pnlEdit.Controls.Add(Me.tbContent)
        Me.pnlEdit.Controls.Add(Me.bnSave)
        Me.pnlEdit.Controls.Add(Me.cmdSelect)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlEdit.Location = New System.Drawing.Point(0, 321)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(527, 170)
        Me.pnlEdit.TabIndex = 107
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Location = New System.Drawing.Point(131, 3)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(45, 13)
        Me.lblDetails.TabIndex = 107
        Me.lblDetails.Text = "Details:"
        '
        'bnSave
        '
        Me.bnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnSave.BackColor = System.Drawing.Color.Transparent
        Me.bnSave.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnSave.Image = My.Resources.Resources.floppy_disks
        Me.bnSave.Location = New System.Drawing.Point(492, 23)
        Me.bnSave.Name = "bnSave"
        Me.bnSave.Size = New System.Drawing.Size(30, 30)
        Me.bnSave.TabIndex = 106
        Me.bnSave.UseVisualStyleBackColor = False
        '
        'cmdSelect
        '
        Me.cmdSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelect.BackColor = System.Drawing.Color.Transparent
        Me.cmdSelect.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.cmdSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSelect.Image = My.Resources.Resources.users
        Me.cmdSelect.Location = New System.Drawing.Point(492, 59)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(30, 30)
        Me.cmdSelect.TabIndex = 105
        Me.cmdSelect.UseVisualStyleBackColor = False
        Me.cmdSelect.Visible = False
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.PictureBox2)
        Me.pnlMain.Controls.Add(Me.lblEntrys)
        Me.pnlMain.Controls.Add(Me.lvwFiles)
        Me.pnlMain.Controls.Add(Me.cmdDelete)
        Me.pnlMain.Controls.Add(Me.cmdAdd)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 61)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(527, 260)
        Me.pnlMain.TabIndex = 152
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.user_progress
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 150
        Me.PictureBox2.TabStop = False
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.BackColor = System.Drawing.Color.Transparent
        Me.cmdDelete.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDelete.Image = My.Resources.Resources.minus
        Me.cmdDelete.Location = New System.Drawing.Point(492, 39)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(30, 30)
        Me.cmdDelete.TabIndex = 103
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.BackColor = System.Drawing.Color.Transparent
        Me.cmdAdd.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAdd.Image = My.Resources.Resources.plus
        Me.cmdAdd.Location = New System.Drawing.Point(492, 6)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(30, 30)
        Me.cmdAdd.TabIndex = 102
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'pnlConfigInfo
        '
        Me.pnlConfigInfo.BackColor = System.Drawing.Color.Black
        Me.pnlConfigInfo.Controls.Add(Me.bnBack)
        Me.pnlConfigInfo.Controls.Add(Me.lblConfigInfo)
        Me.pnlConfigInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfigInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfigInfo.Name = "pnlConfigInfo"
        Me.pnlConfigInfo.Size = New System.Drawing.Size(527, 40)
        Me.pnlConfigInfo.TabIndex = 151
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
        'frm_OUsersEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(527, 491)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlEdit)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_OUsersEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Administrate other users..."
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEdit.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEntrys As System.Windows.Forms.Label
    Friend WithEvents lvwFiles As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbContent As System.Windows.Forms.TextBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents bnSave As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents bnBack As System.Windows.Forms.Button
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
End Class
