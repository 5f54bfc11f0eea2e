<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReplacebyDay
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
        Me.bnBack = New System.Windows.Forms.Button()
        Me.lblConfigInfo = New System.Windows.Forms.Label()
        Me.lstEntries = New System.Windows.Forms.ListBox()
        Me.lblExecute = New System.Windows.Forms.Label()
        Me.cboExecute = New System.Windows.Forms.ComboBox()
        Me.lblDay = New System.Windows.Forms.Label()
        Me.cboDay = New System.Windows.Forms.ComboBox()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.cboTime = New System.Windows.Forms.ComboBox()
        Me.lblRange = New System.Windows.Forms.Label()
        Me.cboRange = New System.Windows.Forms.ComboBox()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.tbSearch = New System.Windows.Forms.TextBox()
        Me.lblReplaceTrue = New System.Windows.Forms.Label()
        Me.tbReplaceTrue = New System.Windows.Forms.TextBox()
        Me.lblReplaceFalse = New System.Windows.Forms.Label()
        Me.tbReplaceFalse = New System.Windows.Forms.TextBox()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.tbGroup = New System.Windows.Forms.TextBox()
        Me.bnAdd = New System.Windows.Forms.Button()
        Me.bnDelete = New System.Windows.Forms.Button()
        Me.bnSave = New System.Windows.Forms.Button()
        Me.pnlConfigInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlConfigInfo
        '
        Me.pnlConfigInfo.Controls.Add(Me.lblConfigInfo)
        Me.pnlConfigInfo.Controls.Add(Me.bnBack)
        Me.pnlConfigInfo.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlConfigInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfigInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfigInfo.Size = New System.Drawing.Size(700, 40)
        Me.pnlConfigInfo.Name = "pnlConfigInfo"
        '
        'bnBack
        '
        Me.bnBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.bnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnBack.ForeColor = System.Drawing.Color.White
        Me.bnBack.Image = My.Resources.Resources.nav_left
        Me.bnBack.Location = New System.Drawing.Point(0, 0)
        Me.bnBack.Size = New System.Drawing.Size(40, 40)
        Me.bnBack.UseVisualStyleBackColor = False
        Me.bnBack.Name = "bnBack"
        '
        'lblConfigInfo
        '
        Me.lblConfigInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblConfigInfo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigInfo.ForeColor = System.Drawing.Color.White
        Me.lblConfigInfo.Location = New System.Drawing.Point(40, 0)
        Me.lblConfigInfo.Size = New System.Drawing.Size(660, 40)
        Me.lblConfigInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConfigInfo.Name = "lblConfigInfo"
        '
        'lstEntries
        '
        Me.lstEntries.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstEntries.FormattingEnabled = True
        Me.lstEntries.IntegralHeight = False
        Me.lstEntries.Location = New System.Drawing.Point(10, 290)
        Me.lstEntries.Size = New System.Drawing.Size(670, 220)
        Me.lstEntries.Name = "lstEntries"
        '
        'lblExecute
        '
        Me.lblExecute.AutoSize = True
        Me.lblExecute.Location = New System.Drawing.Point(10, 55)
        Me.lblExecute.Text = "Execute:"
        Me.lblExecute.Name = "lblExecute"
        '
        'cboExecute
        '
        Me.cboExecute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExecute.Location = New System.Drawing.Point(130, 52)
        Me.cboExecute.Size = New System.Drawing.Size(150, 21)
        Me.cboExecute.Name = "cboExecute"
        '
        'lblDay
        '
        Me.lblDay.AutoSize = True
        Me.lblDay.Location = New System.Drawing.Point(300, 55)
        Me.lblDay.Text = "Day:"
        Me.lblDay.Name = "lblDay"
        '
        'cboDay
        '
        Me.cboDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDay.Location = New System.Drawing.Point(420, 52)
        Me.cboDay.Size = New System.Drawing.Size(150, 21)
        Me.cboDay.Name = "cboDay"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(10, 85)
        Me.lblTime.Text = "Time:"
        Me.lblTime.Name = "lblTime"
        '
        'cboTime
        '
        Me.cboTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTime.Location = New System.Drawing.Point(130, 82)
        Me.cboTime.Size = New System.Drawing.Size(150, 21)
        Me.cboTime.Name = "cboTime"
        '
        'lblRange
        '
        Me.lblRange.AutoSize = True
        Me.lblRange.Location = New System.Drawing.Point(300, 85)
        Me.lblRange.Text = "Range:"
        Me.lblRange.Name = "lblRange"
        '
        'cboRange
        '
        Me.cboRange.Location = New System.Drawing.Point(420, 82)
        Me.cboRange.Size = New System.Drawing.Size(250, 21)
        Me.cboRange.Name = "cboRange"
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Location = New System.Drawing.Point(10, 115)
        Me.lblSearch.Text = "Search for:"
        Me.lblSearch.Name = "lblSearch"
        '
        'tbSearch
        '
        Me.tbSearch.Location = New System.Drawing.Point(130, 112)
        Me.tbSearch.Size = New System.Drawing.Size(250, 22)
        Me.tbSearch.Name = "tbSearch"
        '
        'lblReplaceTrue
        '
        Me.lblReplaceTrue.AutoSize = True
        Me.lblReplaceTrue.Location = New System.Drawing.Point(10, 145)
        Me.lblReplaceTrue.Text = "Replace if true:"
        Me.lblReplaceTrue.Name = "lblReplaceTrue"
        '
        'tbReplaceTrue
        '
        Me.tbReplaceTrue.Location = New System.Drawing.Point(130, 142)
        Me.tbReplaceTrue.Size = New System.Drawing.Size(250, 22)
        Me.tbReplaceTrue.Name = "tbReplaceTrue"
        '
        'lblReplaceFalse
        '
        Me.lblReplaceFalse.AutoSize = True
        Me.lblReplaceFalse.Location = New System.Drawing.Point(10, 175)
        Me.lblReplaceFalse.Text = "Replace if false:"
        Me.lblReplaceFalse.Name = "lblReplaceFalse"
        '
        'tbReplaceFalse
        '
        Me.tbReplaceFalse.Location = New System.Drawing.Point(130, 172)
        Me.tbReplaceFalse.Size = New System.Drawing.Size(250, 22)
        Me.tbReplaceFalse.Name = "tbReplaceFalse"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(10, 205)
        Me.lblGroup.Text = "Group:"
        Me.lblGroup.Name = "lblGroup"
        '
        'tbGroup
        '
        Me.tbGroup.Location = New System.Drawing.Point(130, 202)
        Me.tbGroup.Size = New System.Drawing.Size(250, 22)
        Me.tbGroup.Name = "tbGroup"
        '
        'bnAdd
        '
        Me.bnAdd.Location = New System.Drawing.Point(130, 240)
        Me.bnAdd.Size = New System.Drawing.Size(120, 28)
        Me.bnAdd.Text = "Add"
        Me.bnAdd.UseVisualStyleBackColor = True
        Me.bnAdd.Name = "bnAdd"
        '
        'bnDelete
        '
        Me.bnDelete.Location = New System.Drawing.Point(260, 240)
        Me.bnDelete.Size = New System.Drawing.Size(120, 28)
        Me.bnDelete.Text = "Delete"
        Me.bnDelete.UseVisualStyleBackColor = True
        Me.bnDelete.Name = "bnDelete"
        '
        'bnSave
        '
        Me.bnSave.Location = New System.Drawing.Point(390, 240)
        Me.bnSave.Size = New System.Drawing.Size(120, 28)
        Me.bnSave.Text = "Save"
        Me.bnSave.UseVisualStyleBackColor = True
        Me.bnSave.Name = "bnSave"
        '
        'frmReplacebyDay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.bnSave)
        Me.Controls.Add(Me.bnDelete)
        Me.Controls.Add(Me.bnAdd)
        Me.Controls.Add(Me.tbGroup)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.tbReplaceFalse)
        Me.Controls.Add(Me.lblReplaceFalse)
        Me.Controls.Add(Me.tbReplaceTrue)
        Me.Controls.Add(Me.lblReplaceTrue)
        Me.Controls.Add(Me.tbSearch)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.cboRange)
        Me.Controls.Add(Me.lblRange)
        Me.Controls.Add(Me.cboTime)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.cboDay)
        Me.Controls.Add(Me.lblDay)
        Me.Controls.Add(Me.cboExecute)
        Me.Controls.Add(Me.lblExecute)
        Me.Controls.Add(Me.lstEntries)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(700, 520)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(550, 500)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Replace by day"
        Me.Name = "frmReplacebyDay"
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents bnBack As System.Windows.Forms.Button
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
    Friend WithEvents lstEntries As System.Windows.Forms.ListBox
    Friend WithEvents lblExecute As System.Windows.Forms.Label
    Friend WithEvents cboExecute As System.Windows.Forms.ComboBox
    Friend WithEvents lblDay As System.Windows.Forms.Label
    Friend WithEvents cboDay As System.Windows.Forms.ComboBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents cboTime As System.Windows.Forms.ComboBox
    Friend WithEvents lblRange As System.Windows.Forms.Label
    Friend WithEvents cboRange As System.Windows.Forms.ComboBox
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents tbSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblReplaceTrue As System.Windows.Forms.Label
    Friend WithEvents tbReplaceTrue As System.Windows.Forms.TextBox
    Friend WithEvents lblReplaceFalse As System.Windows.Forms.Label
    Friend WithEvents tbReplaceFalse As System.Windows.Forms.TextBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents tbGroup As System.Windows.Forms.TextBox
    Friend WithEvents bnAdd As System.Windows.Forms.Button
    Friend WithEvents bnDelete As System.Windows.Forms.Button
    Friend WithEvents bnSave As System.Windows.Forms.Button
End Class
