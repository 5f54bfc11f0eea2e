<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowser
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
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.txtSupport = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New System.Windows.Forms.Padding(8, 8, 0, 0)
        Me.lblHeader.Size = New System.Drawing.Size(500, 40)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Support"
        '
        'txtSupport
        '
        Me.txtSupport.BackColor = System.Drawing.Color.White
        Me.txtSupport.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSupport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSupport.Location = New System.Drawing.Point(0, 40)
        Me.txtSupport.Multiline = True
        Me.txtSupport.Name = "txtSupport"
        Me.txtSupport.ReadOnly = True
        Me.txtSupport.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSupport.Size = New System.Drawing.Size(500, 260)
        Me.txtSupport.TabIndex = 1
        '
        'frmBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(500, 300)
        Me.Controls.Add(Me.txtSupport)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmBrowser"
        Me.Text = "frmBrowser"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtSupport As System.Windows.Forms.TextBox
End Class
