<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLog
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
        Me.lvLog = New System.Windows.Forms.ListView()
        Me.chType = New System.Windows.Forms.ColumnHeader()
        Me.chTime = New System.Windows.Forms.ColumnHeader()
        Me.chUser = New System.Windows.Forms.ColumnHeader()
        Me.chEntry = New System.Windows.Forms.ColumnHeader()
        Me.cbOnlyErrors = New System.Windows.Forms.CheckBox()
        Me.bnCopy = New System.Windows.Forms.Button()
        Me.bnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvLog
        '
        Me.lvLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chType, Me.chTime, Me.chUser, Me.chEntry})
        Me.lvLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvLog.FullRowSelect = True
        Me.lvLog.GridLines = True
        Me.lvLog.HideSelection = False
        Me.lvLog.Location = New System.Drawing.Point(10, 10)
        Me.lvLog.MultiSelect = False
        Me.lvLog.Size = New System.Drawing.Size(760, 400)
        Me.lvLog.UseCompatibleStateImageBehavior = False
        Me.lvLog.View = System.Windows.Forms.View.Details
        Me.lvLog.Name = "lvLog"
        '
        'chType
        '
        Me.chType.Text = "Type"
        Me.chType.Width = 90
        '
        'chTime
        '
        Me.chTime.Text = "Time"
        Me.chTime.Width = 140
        '
        'chUser
        '
        Me.chUser.Text = "User"
        Me.chUser.Width = 110
        '
        'chEntry
        '
        Me.chEntry.Text = "Entry"
        Me.chEntry.Width = 400
        '
        'cbOnlyErrors
        '
        Me.cbOnlyErrors.AutoSize = True
        Me.cbOnlyErrors.Location = New System.Drawing.Point(10, 422)
        Me.cbOnlyErrors.Text = "Errors only"
        Me.cbOnlyErrors.UseVisualStyleBackColor = True
        Me.cbOnlyErrors.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbOnlyErrors.Name = "cbOnlyErrors"
        '
        'bnCopy
        '
        Me.bnCopy.Location = New System.Drawing.Point(530, 418)
        Me.bnCopy.Size = New System.Drawing.Size(115, 28)
        Me.bnCopy.Text = "Copy"
        Me.bnCopy.UseVisualStyleBackColor = True
        Me.bnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCopy.Name = "bnCopy"
        '
        'bnClose
        '
        Me.bnClose.Location = New System.Drawing.Point(655, 418)
        Me.bnClose.Size = New System.Drawing.Size(115, 28)
        Me.bnClose.Text = "Close"
        Me.bnClose.UseVisualStyleBackColor = True
        Me.bnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnClose.Name = "bnClose"
        '
        'frmLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.bnClose)
        Me.Controls.Add(Me.bnCopy)
        Me.Controls.Add(Me.cbOnlyErrors)
        Me.Controls.Add(Me.lvLog)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(780, 455)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CylaVik - Log"
        Me.MinimumSize = New System.Drawing.Size(390, 227)
        Me.CancelButton = Me.bnClose
        Me.Name = "frmLog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvLog As System.Windows.Forms.ListView
    Friend WithEvents chType As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents chUser As System.Windows.Forms.ColumnHeader
    Friend WithEvents chEntry As System.Windows.Forms.ColumnHeader
    Friend WithEvents cbOnlyErrors As System.Windows.Forms.CheckBox
    Friend WithEvents bnCopy As System.Windows.Forms.Button
    Friend WithEvents bnClose As System.Windows.Forms.Button
End Class
