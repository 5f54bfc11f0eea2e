<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Word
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
        Me.lblTemplates = New System.Windows.Forms.Label()
        Me.lstTemplates = New System.Windows.Forms.ListBox()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.bnCreate = New System.Windows.Forms.Button()
        Me.bnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.Location = New System.Drawing.Point(10, 10)
        Me.lblUser.Text = "User"
        Me.lblUser.Name = "lblUser"
        '
        'lblTemplates
        '
        Me.lblTemplates.AutoSize = True
        Me.lblTemplates.Location = New System.Drawing.Point(10, 40)
        Me.lblTemplates.Text = "Word templates:"
        Me.lblTemplates.Name = "lblTemplates"
        '
        'lstTemplates
        '
        Me.lstTemplates.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstTemplates.FormattingEnabled = True
        Me.lstTemplates.IntegralHeight = False
        Me.lstTemplates.Location = New System.Drawing.Point(10, 60)
        Me.lstTemplates.Size = New System.Drawing.Size(460, 250)
        Me.lstTemplates.Name = "lstTemplates"
        '
        'lblResult
        '
        Me.lblResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResult.Location = New System.Drawing.Point(10, 318)
        Me.lblResult.Size = New System.Drawing.Size(460, 40)
        Me.lblResult.Name = "lblResult"
        '
        'bnCreate
        '
        Me.bnCreate.Location = New System.Drawing.Point(230, 365)
        Me.bnCreate.Size = New System.Drawing.Size(120, 28)
        Me.bnCreate.Text = "Create document"
        Me.bnCreate.UseVisualStyleBackColor = True
        Me.bnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCreate.Name = "bnCreate"
        '
        'bnClose
        '
        Me.bnClose.Location = New System.Drawing.Point(360, 365)
        Me.bnClose.Size = New System.Drawing.Size(110, 28)
        Me.bnClose.Text = "Close"
        Me.bnClose.UseVisualStyleBackColor = True
        Me.bnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnClose.Name = "bnClose"
        '
        'frm_Word
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.bnClose)
        Me.Controls.Add(Me.bnCreate)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.lstTemplates)
        Me.Controls.Add(Me.lblTemplates)
        Me.Controls.Add(Me.lblUser)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(480, 405)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CylaVik - Word"
        Me.MinimumSize = New System.Drawing.Size(240, 202)
        Me.CancelButton = Me.bnClose
        Me.Name = "frm_Word"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblTemplates As System.Windows.Forms.Label
    Friend WithEvents lstTemplates As System.Windows.Forms.ListBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents bnCreate As System.Windows.Forms.Button
    Friend WithEvents bnClose As System.Windows.Forms.Button
End Class
