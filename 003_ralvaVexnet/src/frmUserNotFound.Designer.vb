<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserNotFound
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
        Me.pbInfo = New System.Windows.Forms.PictureBox()
        Me.lblText = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.bnOK = New System.Windows.Forms.Button()
        CType(Me.pbInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbInfo
        '
        Me.pbInfo.Image = My.Resources.Resources.information
        Me.pbInfo.Location = New System.Drawing.Point(12, 15)
        Me.pbInfo.Size = New System.Drawing.Size(32, 32)
        Me.pbInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbInfo.TabStop = False
        Me.pbInfo.Name = "pbInfo"
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(55, 15)
        Me.lblText.Size = New System.Drawing.Size(330, 50)
        Me.lblText.Text = "The user could not be found."
        Me.lblText.Name = "lblText"
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.Location = New System.Drawing.Point(55, 70)
        Me.lblUser.Text = "user"
        Me.lblUser.Name = "lblUser"
        '
        'bnOK
        '
        Me.bnOK.Location = New System.Drawing.Point(290, 105)
        Me.bnOK.Size = New System.Drawing.Size(95, 28)
        Me.bnOK.Text = "OK"
        Me.bnOK.UseVisualStyleBackColor = True
        Me.bnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bnOK.Name = "bnOK"
        '
        'frmUserNotFound
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.bnOK)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.pbInfo)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(400, 145)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CylaVik"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.AcceptButton = Me.bnOK
        Me.TopMost = True
        Me.Name = "frmUserNotFound"
        CType(Me.pbInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbInfo As System.Windows.Forms.PictureBox
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents bnOK As System.Windows.Forms.Button
End Class
