<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_UserEdit6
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
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lvwValues = New System.Windows.Forms.ListView()
        Me.chDescription = New System.Windows.Forms.ColumnHeader()
        Me.chADValue = New System.Windows.Forms.ColumnHeader()
        Me.chXMLValue = New System.Windows.Forms.ColumnHeader()
        Me.lblEdit = New System.Windows.Forms.Label()
        Me.tbValue = New System.Windows.Forms.TextBox()
        Me.bnSet = New System.Windows.Forms.Button()
        Me.bnReset = New System.Windows.Forms.Button()
        Me.cbRerun = New System.Windows.Forms.CheckBox()
        Me.bnWriteAD = New System.Windows.Forms.Button()
        Me.bnOK = New System.Windows.Forms.Button()
        Me.bnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(10, 10)
        Me.lblHeader.Text = "Edit:"
        Me.lblHeader.Name = "lblHeader"
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(12, 40)
        Me.lblInfo.Text = "Doubleclick for edit entry..."
        Me.lblInfo.Name = "lblInfo"
        '
        'lvwValues
        '
        Me.lvwValues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chDescription, Me.chADValue, Me.chXMLValue})
        Me.lvwValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwValues.FullRowSelect = True
        Me.lvwValues.GridLines = True
        Me.lvwValues.HideSelection = False
        Me.lvwValues.Location = New System.Drawing.Point(10, 60)
        Me.lvwValues.MultiSelect = False
        Me.lvwValues.Size = New System.Drawing.Size(660, 330)
        Me.lvwValues.UseCompatibleStateImageBehavior = False
        Me.lvwValues.View = System.Windows.Forms.View.Details
        Me.lvwValues.Name = "lvwValues"
        '
        'chDescription
        '
        Me.chDescription.Text = "Description"
        Me.chDescription.Width = 200
        '
        'chADValue
        '
        Me.chADValue.Text = "Active-Directory (original entry)"
        Me.chADValue.Width = 220
        '
        'chXMLValue
        '
        Me.chXMLValue.Text = "XML-Entry (changed entry)"
        Me.chXMLValue.Width = 220
        '
        'lblEdit
        '
        Me.lblEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEdit.AutoSize = True
        Me.lblEdit.Location = New System.Drawing.Point(10, 403)
        Me.lblEdit.Text = "Edit:"
        Me.lblEdit.Name = "lblEdit"
        '
        'tbValue
        '
        Me.tbValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbValue.Location = New System.Drawing.Point(130, 400)
        Me.tbValue.Size = New System.Drawing.Size(340, 22)
        Me.tbValue.Name = "tbValue"
        '
        'bnSet
        '
        Me.bnSet.Location = New System.Drawing.Point(480, 398)
        Me.bnSet.Size = New System.Drawing.Size(90, 28)
        Me.bnSet.Text = "Apply"
        Me.bnSet.UseVisualStyleBackColor = True
        Me.bnSet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnSet.Name = "bnSet"
        '
        'bnReset
        '
        Me.bnReset.Location = New System.Drawing.Point(580, 398)
        Me.bnReset.Size = New System.Drawing.Size(90, 28)
        Me.bnReset.Text = "Reset"
        Me.bnReset.UseVisualStyleBackColor = True
        Me.bnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnReset.Name = "bnReset"
        '
        'cbRerun
        '
        Me.cbRerun.AutoSize = True
        Me.cbRerun.Location = New System.Drawing.Point(10, 440)
        Me.cbRerun.Text = "OK runs CylaVik for refresh Signatures (rerun)"
        Me.cbRerun.UseVisualStyleBackColor = True
        Me.cbRerun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbRerun.Name = "cbRerun"
        '
        'bnWriteAD
        '
        Me.bnWriteAD.Location = New System.Drawing.Point(10, 470)
        Me.bnWriteAD.Size = New System.Drawing.Size(130, 28)
        Me.bnWriteAD.Text = "Write to AD"
        Me.bnWriteAD.UseVisualStyleBackColor = True
        Me.bnWriteAD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bnWriteAD.Name = "bnWriteAD"
        '
        'bnOK
        '
        Me.bnOK.Location = New System.Drawing.Point(480, 470)
        Me.bnOK.Size = New System.Drawing.Size(90, 28)
        Me.bnOK.Text = "OK"
        Me.bnOK.UseVisualStyleBackColor = True
        Me.bnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnOK.Name = "bnOK"
        '
        'bnCancel
        '
        Me.bnCancel.Location = New System.Drawing.Point(580, 470)
        Me.bnCancel.Size = New System.Drawing.Size(90, 28)
        Me.bnCancel.Text = "Cancel"
        Me.bnCancel.UseVisualStyleBackColor = True
        Me.bnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnCancel.Name = "bnCancel"
        '
        'frm_UserEdit6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.bnCancel)
        Me.Controls.Add(Me.bnOK)
        Me.Controls.Add(Me.bnWriteAD)
        Me.Controls.Add(Me.cbRerun)
        Me.Controls.Add(Me.bnReset)
        Me.Controls.Add(Me.bnSet)
        Me.Controls.Add(Me.tbValue)
        Me.Controls.Add(Me.lblEdit)
        Me.Controls.Add(Me.lvwValues)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(680, 510)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CylaVik - Edit"
        Me.MinimumSize = New System.Drawing.Size(340, 255)
        Me.AcceptButton = Me.bnOK
        Me.CancelButton = Me.bnCancel
        Me.Name = "frm_UserEdit6"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lvwValues As System.Windows.Forms.ListView
    Friend WithEvents chDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents chADValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents chXMLValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblEdit As System.Windows.Forms.Label
    Friend WithEvents tbValue As System.Windows.Forms.TextBox
    Friend WithEvents bnSet As System.Windows.Forms.Button
    Friend WithEvents bnReset As System.Windows.Forms.Button
    Friend WithEvents cbRerun As System.Windows.Forms.CheckBox
    Friend WithEvents bnWriteAD As System.Windows.Forms.Button
    Friend WithEvents bnOK As System.Windows.Forms.Button
    Friend WithEvents bnCancel As System.Windows.Forms.Button
End Class
