<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Flist6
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
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lvwFiles = New System.Windows.Forms.ListView()
        Me.chUser = New System.Windows.Forms.ColumnHeader()
        Me.chFile = New System.Windows.Forms.ColumnHeader()
        Me.chChanged = New System.Windows.Forms.ColumnHeader()
        Me.bnEdit = New System.Windows.Forms.Button()
        Me.bnRefresh = New System.Windows.Forms.Button()
        Me.bnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(10, 12)
        Me.lblInfo.Text = "User data files:"
        Me.lblInfo.Name = "lblInfo"
        '
        'lvwFiles
        '
        Me.lvwFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chUser, Me.chFile, Me.chChanged})
        Me.lvwFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwFiles.FullRowSelect = True
        Me.lvwFiles.GridLines = True
        Me.lvwFiles.HideSelection = False
        Me.lvwFiles.Location = New System.Drawing.Point(10, 35)
        Me.lvwFiles.MultiSelect = False
        Me.lvwFiles.Size = New System.Drawing.Size(560, 380)
        Me.lvwFiles.UseCompatibleStateImageBehavior = False
        Me.lvwFiles.View = System.Windows.Forms.View.Details
        Me.lvwFiles.Name = "lvwFiles"
        '
        'chUser
        '
        Me.chUser.Text = "User"
        Me.chUser.Width = 150
        '
        'chFile
        '
        Me.chFile.Text = "File"
        Me.chFile.Width = 280
        '
        'chChanged
        '
        Me.chChanged.Text = "Changed"
        Me.chChanged.Width = 120
        '
        'bnEdit
        '
        Me.bnEdit.Location = New System.Drawing.Point(10, 425)
        Me.bnEdit.Size = New System.Drawing.Size(120, 28)
        Me.bnEdit.Text = "Edit..."
        Me.bnEdit.UseVisualStyleBackColor = True
        Me.bnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bnEdit.Name = "bnEdit"
        '
        'bnRefresh
        '
        Me.bnRefresh.Location = New System.Drawing.Point(140, 425)
        Me.bnRefresh.Size = New System.Drawing.Size(120, 28)
        Me.bnRefresh.Text = "Refresh"
        Me.bnRefresh.UseVisualStyleBackColor = True
        Me.bnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bnRefresh.Name = "bnRefresh"
        '
        'bnClose
        '
        Me.bnClose.Location = New System.Drawing.Point(450, 425)
        Me.bnClose.Size = New System.Drawing.Size(120, 28)
        Me.bnClose.Text = "Close"
        Me.bnClose.UseVisualStyleBackColor = True
        Me.bnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnClose.Name = "bnClose"
        '
        'frm_Flist6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.bnClose)
        Me.Controls.Add(Me.bnRefresh)
        Me.Controls.Add(Me.bnEdit)
        Me.Controls.Add(Me.lvwFiles)
        Me.Controls.Add(Me.lblInfo)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(580, 465)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CylaVik - Admin"
        Me.MinimumSize = New System.Drawing.Size(290, 232)
        Me.CancelButton = Me.bnClose
        Me.Name = "frm_Flist6"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lvwFiles As System.Windows.Forms.ListView
    Friend WithEvents chUser As System.Windows.Forms.ColumnHeader
    Friend WithEvents chFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents chChanged As System.Windows.Forms.ColumnHeader
    Friend WithEvents bnEdit As System.Windows.Forms.Button
    Friend WithEvents bnRefresh As System.Windows.Forms.Button
    Friend WithEvents bnClose As System.Windows.Forms.Button
End Class
