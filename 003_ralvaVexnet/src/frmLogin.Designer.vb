<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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
        Me.lblUser = New System.Windows.Forms.Label()
        Me.tbUser = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.lblDomain = New System.Windows.Forms.Label()
        Me.tbDomain = New System.Windows.Forms.TextBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.bnOK = New System.Windows.Forms.Button()
        Me.bnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(12, 20)
        Me.lblUser.Text = "User:"
        Me.lblUser.Name = "lblUser"
        '
        'tbUser
        '
        Me.tbUser.Location = New System.Drawing.Point(110, 17)
        Me.tbUser.Size = New System.Drawing.Size(220, 22)
        Me.tbUser.Name = "tbUser"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(12, 50)
        Me.lblPassword.Text = "Password:"
        Me.lblPassword.Name = "lblPassword"
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(110, 47)
        Me.tbPassword.Size = New System.Drawing.Size(220, 22)
        Me.tbPassword.UseSystemPasswordChar = True
        Me.tbPassword.Name = "tbPassword"
        '
        'lblDomain
        '
        Me.lblDomain.AutoSize = True
        Me.lblDomain.Location = New System.Drawing.Point(12, 80)
        Me.lblDomain.Text = "Domain:"
        Me.lblDomain.Name = "lblDomain"
        '
        'tbDomain
        '
        Me.tbDomain.Location = New System.Drawing.Point(110, 77)
        Me.tbDomain.Size = New System.Drawing.Size(220, 22)
        Me.tbDomain.Name = "tbDomain"
        '
        'lblMessage
        '
        Me.lblMessage.ForeColor = System.Drawing.Color.DarkRed
        Me.lblMessage.Location = New System.Drawing.Point(12, 108)
        Me.lblMessage.Size = New System.Drawing.Size(320, 20)
        Me.lblMessage.Name = "lblMessage"
        '
        'bnOK
        '
        Me.bnOK.Location = New System.Drawing.Point(130, 135)
        Me.bnOK.Size = New System.Drawing.Size(95, 28)
        Me.bnOK.Text = "OK"
        Me.bnOK.UseVisualStyleBackColor = True
        Me.bnOK.Name = "bnOK"
        '
        'bnCancel
        '
        Me.bnCancel.Location = New System.Drawing.Point(235, 135)
        Me.bnCancel.Size = New System.Drawing.Size(95, 28)
        Me.bnCancel.Text = "Cancel"
        Me.bnCancel.UseVisualStyleBackColor = True
        Me.bnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnCancel.Name = "bnCancel"
        '
        'frmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.bnCancel)
        Me.Controls.Add(Me.bnOK)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.tbDomain)
        Me.Controls.Add(Me.lblDomain)
        Me.Controls.Add(Me.tbPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.lblUser)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(345, 175)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CylaVik - Logon"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.AcceptButton = Me.bnOK
        Me.CancelButton = Me.bnCancel
        Me.Name = "frmLogin"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents tbUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblDomain As System.Windows.Forms.Label
    Friend WithEvents tbDomain As System.Windows.Forms.TextBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents bnOK As System.Windows.Forms.Button
    Friend WithEvents bnCancel As System.Windows.Forms.Button
End Class
