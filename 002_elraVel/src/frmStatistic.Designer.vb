<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatistic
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.btnGet = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.dgvStatistic = New System.Windows.Forms.DataGridView()
        Me.colAccount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUserName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colComputer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReceived = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlTop.SuspendLayout()
        CType(Me.dgvStatistic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblInfo)
        Me.pnlTop.Controls.Add(Me.btnGet)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(640, 36)
        Me.pnlTop.TabIndex = 0
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(6, 6)
        Me.btnGet.Name = "btnGet"
        Me.btnGet.Size = New System.Drawing.Size(140, 25)
        Me.btnGet.TabIndex = 0
        Me.btnGet.Text = "Get from mailbox"
        Me.btnGet.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(156, 12)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(40, 13)
        Me.lblInfo.TabIndex = 1
        Me.lblInfo.Text = ""
        '
        'dgvStatistic
        '
        Me.dgvStatistic.AllowUserToAddRows = False
        Me.dgvStatistic.AllowUserToDeleteRows = False
        Me.dgvStatistic.BackgroundColor = System.Drawing.Color.White
        Me.dgvStatistic.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStatistic.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAccount, Me.colUserName, Me.colComputer, Me.colVersion, Me.colStatus, Me.colReceived})
        Me.dgvStatistic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvStatistic.Location = New System.Drawing.Point(0, 36)
        Me.dgvStatistic.Name = "dgvStatistic"
        Me.dgvStatistic.ReadOnly = True
        Me.dgvStatistic.RowHeadersVisible = False
        Me.dgvStatistic.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvStatistic.Size = New System.Drawing.Size(640, 324)
        Me.dgvStatistic.TabIndex = 1
        '
        'colAccount
        '
        Me.colAccount.HeaderText = "Account"
        Me.colAccount.Name = "colAccount"
        Me.colAccount.ReadOnly = True
        Me.colAccount.Width = 120
        '
        'colUserName
        '
        Me.colUserName.HeaderText = "Name"
        Me.colUserName.Name = "colUserName"
        Me.colUserName.ReadOnly = True
        Me.colUserName.Width = 160
        '
        'colComputer
        '
        Me.colComputer.HeaderText = "Computer"
        Me.colComputer.Name = "colComputer"
        Me.colComputer.ReadOnly = True
        Me.colComputer.Width = 120
        '
        'colVersion
        '
        Me.colVersion.HeaderText = "Version"
        Me.colVersion.Name = "colVersion"
        Me.colVersion.ReadOnly = True
        Me.colVersion.Width = 90
        '
        'colStatus
        '
        Me.colStatus.HeaderText = "Status"
        Me.colStatus.Name = "colStatus"
        Me.colStatus.ReadOnly = True
        Me.colStatus.Width = 200
        '
        'colReceived
        '
        Me.colReceived.HeaderText = "Received"
        Me.colReceived.Name = "colReceived"
        Me.colReceived.ReadOnly = True
        Me.colReceived.Width = 120
        '
        'frmStatistic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 360)
        Me.Controls.Add(Me.dgvStatistic)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmStatistic"
        Me.Text = "frmStatistic"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.dgvStatistic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents dgvStatistic As System.Windows.Forms.DataGridView
    Friend WithEvents colAccount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUserName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colComputer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colReceived As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
