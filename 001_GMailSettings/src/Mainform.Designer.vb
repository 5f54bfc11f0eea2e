<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Mainform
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Mainform))
        Me.msMain = New System.Windows.Forms.MenuStrip()
        Me.FIleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.sslUserCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lvProfiles = New System.Windows.Forms.ListView()
        Me.columnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.columnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.columnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.cmsProfileManage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutofOfficeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEmailSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.bwProfilesLoading = New System.ComponentModel.BackgroundWorker()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.tbMyUser = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.msMain.SuspendLayout()
        Me.ssStatus.SuspendLayout()
        Me.cmsProfileManage.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'msMain
        '
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FIleToolStripMenuItem})
        Me.msMain.Location = New System.Drawing.Point(0, 0)
        Me.msMain.Name = "msMain"
        Me.msMain.Size = New System.Drawing.Size(784, 24)
        Me.msMain.TabIndex = 0
        Me.msMain.Text = "MenuStrip1"
        '
        'FIleToolStripMenuItem
        '
        Me.FIleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miEmailSettings, Me.miExit})
        Me.FIleToolStripMenuItem.Name = "FIleToolStripMenuItem"
        Me.FIleToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FIleToolStripMenuItem.Text = "&File"
        '
        'miExit
        '
        Me.miExit.Name = "miExit"
        Me.miExit.Size = New System.Drawing.Size(92, 22)
        Me.miExit.Text = "&Exit"
        '
        'btnStop
        '
        Me.btnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStop.Enabled = False
        Me.btnStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStop.Location = New System.Drawing.Point(597, 6)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(173, 23)
        Me.btnStop.TabIndex = 9
        Me.btnStop.Text = "Stop Loading"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConnect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConnect.Location = New System.Drawing.Point(418, 6)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(173, 23)
        Me.btnConnect.TabIndex = 6
        Me.btnConnect.Text = "Load"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sslUserCount})
        Me.ssStatus.Location = New System.Drawing.Point(0, 539)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(784, 22)
        Me.ssStatus.TabIndex = 2
        Me.ssStatus.Text = "StatusStrip1"
        '
        'sslUserCount
        '
        Me.sslUserCount.Name = "sslUserCount"
        Me.sslUserCount.Size = New System.Drawing.Size(22, 17)
        Me.sslUserCount.Text = "     "
        '
        'lvProfiles
        '
        Me.lvProfiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader2, Me.columnHeader4, Me.columnHeader8, Me.ColumnHeader1})
        Me.lvProfiles.ContextMenuStrip = Me.cmsProfileManage
        Me.lvProfiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvProfiles.FullRowSelect = True
        Me.lvProfiles.GridLines = True
        Me.lvProfiles.Location = New System.Drawing.Point(0, 0)
        Me.lvProfiles.MultiSelect = False
        Me.lvProfiles.Name = "lvProfiles"
        Me.lvProfiles.Size = New System.Drawing.Size(784, 357)
        Me.lvProfiles.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvProfiles.TabIndex = 3
        Me.lvProfiles.UseCompatibleStateImageBehavior = False
        Me.lvProfiles.View = System.Windows.Forms.View.Details
        '
        'columnHeader2
        '
        Me.columnHeader2.Text = "Email"
        Me.columnHeader2.Width = 133
        '
        'columnHeader4
        '
        Me.columnHeader4.Text = "First Name"
        Me.columnHeader4.Width = 87
        '
        'columnHeader8
        '
        Me.columnHeader8.Text = "Last Name"
        Me.columnHeader8.Width = 108
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Full Name"
        Me.ColumnHeader1.Width = 191
        '
        'cmsProfileManage
        '
        Me.cmsProfileManage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowDetailsToolStripMenuItem, Me.OutofOfficeToolStripMenuItem})
        Me.cmsProfileManage.Name = "cmsProfileManage"
        Me.cmsProfileManage.Size = New System.Drawing.Size(157, 48)
        '
        'ShowDetailsToolStripMenuItem
        '
        Me.ShowDetailsToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ShowDetailsToolStripMenuItem.Name = "ShowDetailsToolStripMenuItem"
        Me.ShowDetailsToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.ShowDetailsToolStripMenuItem.Text = "Signature..."
        '
        'OutofOfficeToolStripMenuItem
        '
        Me.OutofOfficeToolStripMenuItem.Name = "OutofOfficeToolStripMenuItem"
        Me.OutofOfficeToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.OutofOfficeToolStripMenuItem.Text = "Out-of-Office..."
        '
        'miEmailSettings
        '
        Me.miEmailSettings.Enabled = False
        Me.miEmailSettings.Name = "miEmailSettings"
        Me.miEmailSettings.Size = New System.Drawing.Size(171, 22)
        Me.miEmailSettings.Text = "Edit &Email Settings"
        '
        'bwProfilesLoading
        '
        Me.bwProfilesLoading.WorkerReportsProgress = True
        Me.bwProfilesLoading.WorkerSupportsCancellation = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.tbMyUser)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.btnStop)
        Me.Panel2.Controls.Add(Me.btnConnect)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 99)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(784, 83)
        Me.Panel2.TabIndex = 5
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(239, 34)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(173, 23)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Load oof by Name"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'tbMyUser
        '
        Me.tbMyUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMyUser.Location = New System.Drawing.Point(597, 36)
        Me.tbMyUser.Name = "tbMyUser"
        Me.tbMyUser.Size = New System.Drawing.Size(173, 22)
        Me.tbMyUser.TabIndex = 13
        Me.tbMyUser.Text = "jdoe@company.example"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(418, 35)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(173, 23)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Load signature by Name"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lvProfiles)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 182)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(784, 357)
        Me.Panel3.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(784, 75)
        Me.Panel1.TabIndex = 4
        Me.Panel1.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Software is not configured!"
        '
        'Mainform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ssStatus)
        Me.Controls.Add(Me.msMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.msMain
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Mainform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GALVENO-G Suite - Signatures and Vacation ©Example Corp 2016"
        Me.msMain.ResumeLayout(False)
        Me.msMain.PerformLayout()
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.cmsProfileManage.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents msMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FIleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Private WithEvents lvProfiles As System.Windows.Forms.ListView
    Private WithEvents columnHeader2 As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader4 As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmsProfileManage As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miEmailSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sslUserCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents bwProfilesLoading As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ShowDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbMyUser As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OutofOfficeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
