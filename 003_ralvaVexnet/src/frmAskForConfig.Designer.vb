<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAskForConfig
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
        Me.lblConfigInfo = New System.Windows.Forms.Label()
        Me.bnCloud = New System.Windows.Forms.Button()
        Me.bnLocal = New System.Windows.Forms.Button()
        Me.pnlConfigInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlConfigInfo
        '
        Me.pnlConfigInfo.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlConfigInfo.Controls.Add(Me.lblConfigInfo)
        Me.pnlConfigInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfigInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfigInfo.Name = "pnlConfigInfo"
        Me.pnlConfigInfo.Size = New System.Drawing.Size(570, 40)
        Me.pnlConfigInfo.TabIndex = 158
        '
        'lblConfigInfo
        '
        Me.lblConfigInfo.AutoSize = True
        Me.lblConfigInfo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblConfigInfo.ForeColor = System.Drawing.Color.White
        Me.lblConfigInfo.Location = New System.Drawing.Point(15, 10)
        Me.lblConfigInfo.Name = "lblConfigInfo"
        Me.lblConfigInfo.Size = New System.Drawing.Size(243, 21)
        Me.lblConfigInfo.TabIndex = 1
        Me.lblConfigInfo.Text = "GALVENO-Sign - Connect GALVENO-Cloud-Portal"
        '
        'bnCloud
        '
        Me.bnCloud.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCloud.Image = My.Resources.Resources.cloud_network
        Me.bnCloud.Location = New System.Drawing.Point(39, 97)
        Me.bnCloud.Name = "bnCloud"
        Me.bnCloud.Size = New System.Drawing.Size(208, 213)
        Me.bnCloud.TabIndex = 159
        Me.bnCloud.Text = "Button1"
        Me.bnCloud.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.bnCloud.UseVisualStyleBackColor = True
        '
        'bnLocal
        '
        Me.bnLocal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnLocal.Image = My.Resources.Resources.server_network
        Me.bnLocal.Location = New System.Drawing.Point(317, 97)
        Me.bnLocal.Name = "bnLocal"
        Me.bnLocal.Size = New System.Drawing.Size(208, 213)
        Me.bnLocal.TabIndex = 160
        Me.bnLocal.Text = "Button2"
        Me.bnLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.bnLocal.UseVisualStyleBackColor = True
        '
        'frmAskForConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(570, 357)
        Me.Controls.Add(Me.bnLocal)
        Me.Controls.Add(Me.bnCloud)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Name = "frmAskForConfig"
        Me.Text = "frmAskForConfig"
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
    Friend WithEvents bnCloud As System.Windows.Forms.Button
    Friend WithEvents bnLocal As System.Windows.Forms.Button
End Class
