<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_QrCode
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
        Me.lblText = New System.Windows.Forms.Label()
        Me.tbQRText = New System.Windows.Forms.TextBox()
        Me.pbQR = New System.Windows.Forms.PictureBox()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.nudSize = New System.Windows.Forms.NumericUpDown()
        Me.cbUseNew = New System.Windows.Forms.CheckBox()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.bnCreate = New System.Windows.Forms.Button()
        Me.bnClose = New System.Windows.Forms.Button()
        CType(Me.pbQR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(10, 12)
        Me.lblText.Text = "__qrcode.txt:"
        Me.lblText.Name = "lblText"
        '
        'tbQRText
        '
        Me.tbQRText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbQRText.Location = New System.Drawing.Point(10, 32)
        Me.tbQRText.Multiline = True
        Me.tbQRText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbQRText.Size = New System.Drawing.Size(330, 300)
        Me.tbQRText.Name = "tbQRText"
        '
        'pbQR
        '
        Me.pbQR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbQR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbQR.Location = New System.Drawing.Point(350, 32)
        Me.pbQR.Size = New System.Drawing.Size(220, 220)
        Me.pbQR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbQR.TabStop = False
        Me.pbQR.Name = "pbQR"
        '
        'lblSize
        '
        Me.lblSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(10, 347)
        Me.lblSize.Text = "Size:"
        Me.lblSize.Name = "lblSize"
        '
        'nudSize
        '
        Me.nudSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudSize.Location = New System.Drawing.Point(110, 345)
        Me.nudSize.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.nudSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSize.Size = New System.Drawing.Size(60, 22)
        Me.nudSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        Me.nudSize.Name = "nudSize"
        '
        'cbUseNew
        '
        Me.cbUseNew.AutoSize = True
        Me.cbUseNew.Location = New System.Drawing.Point(190, 347)
        Me.cbUseNew.Text = "New generator"
        Me.cbUseNew.UseVisualStyleBackColor = True
        Me.cbUseNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbUseNew.Name = "cbUseNew"
        '
        'lblFile
        '
        Me.lblFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFile.Location = New System.Drawing.Point(10, 375)
        Me.lblFile.Size = New System.Drawing.Size(560, 20)
        Me.lblFile.Name = "lblFile"
        '
        'bnCreate
        '
        Me.bnCreate.Location = New System.Drawing.Point(340, 400)
        Me.bnCreate.Size = New System.Drawing.Size(110, 28)
        Me.bnCreate.Text = "Create"
        Me.bnCreate.UseVisualStyleBackColor = True
        Me.bnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCreate.Name = "bnCreate"
        '
        'bnClose
        '
        Me.bnClose.Location = New System.Drawing.Point(460, 400)
        Me.bnClose.Size = New System.Drawing.Size(110, 28)
        Me.bnClose.Text = "Close"
        Me.bnClose.UseVisualStyleBackColor = True
        Me.bnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnClose.Name = "bnClose"
        '
        'frm_QrCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.bnClose)
        Me.Controls.Add(Me.bnCreate)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.cbUseNew)
        Me.Controls.Add(Me.nudSize)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.pbQR)
        Me.Controls.Add(Me.tbQRText)
        Me.Controls.Add(Me.lblText)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(580, 440)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QR-Code"
        Me.MinimumSize = New System.Drawing.Size(290, 220)
        Me.CancelButton = Me.bnClose
        Me.Name = "frm_QrCode"
        CType(Me.pbQR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents tbQRText As System.Windows.Forms.TextBox
    Friend WithEvents pbQR As System.Windows.Forms.PictureBox
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents nudSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbUseNew As System.Windows.Forms.CheckBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents bnCreate As System.Windows.Forms.Button
    Friend WithEvents bnClose As System.Windows.Forms.Button
End Class
