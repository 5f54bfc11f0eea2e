<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegexTest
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
        Me.lblPattern = New System.Windows.Forms.Label()
        Me.tbPattern = New System.Windows.Forms.TextBox()
        Me.lblReplace = New System.Windows.Forms.Label()
        Me.tbReplace = New System.Windows.Forms.TextBox()
        Me.cbIgnoreCase = New System.Windows.Forms.CheckBox()
        Me.bnTest = New System.Windows.Forms.Button()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.tbInput = New System.Windows.Forms.TextBox()
        Me.lvMatches = New System.Windows.Forms.ListView()
        Me.chIndex = New System.Windows.Forms.ColumnHeader()
        Me.chPosition = New System.Windows.Forms.ColumnHeader()
        Me.chValue = New System.Windows.Forms.ColumnHeader()
        Me.chGroups = New System.Windows.Forms.ColumnHeader()
        Me.lblMatches = New System.Windows.Forms.Label()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.tbResult = New System.Windows.Forms.TextBox()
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
        'lblPattern
        '
        Me.lblPattern.AutoSize = True
        Me.lblPattern.Location = New System.Drawing.Point(10, 55)
        Me.lblPattern.Text = "Regular expression:"
        Me.lblPattern.Name = "lblPattern"
        '
        'tbPattern
        '
        Me.tbPattern.Location = New System.Drawing.Point(130, 52)
        Me.tbPattern.Size = New System.Drawing.Size(550, 22)
        Me.tbPattern.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPattern.Name = "tbPattern"
        '
        'lblReplace
        '
        Me.lblReplace.AutoSize = True
        Me.lblReplace.Location = New System.Drawing.Point(10, 85)
        Me.lblReplace.Text = "Replace with:"
        Me.lblReplace.Name = "lblReplace"
        '
        'tbReplace
        '
        Me.tbReplace.Location = New System.Drawing.Point(130, 82)
        Me.tbReplace.Size = New System.Drawing.Size(550, 22)
        Me.tbReplace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbReplace.Name = "tbReplace"
        '
        'cbIgnoreCase
        '
        Me.cbIgnoreCase.AutoSize = True
        Me.cbIgnoreCase.Location = New System.Drawing.Point(130, 110)
        Me.cbIgnoreCase.Text = "Ignore case"
        Me.cbIgnoreCase.UseVisualStyleBackColor = True
        Me.cbIgnoreCase.Checked = True
        Me.cbIgnoreCase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbIgnoreCase.Name = "cbIgnoreCase"
        '
        'bnTest
        '
        Me.bnTest.Location = New System.Drawing.Point(560, 106)
        Me.bnTest.Size = New System.Drawing.Size(120, 28)
        Me.bnTest.Text = "Test"
        Me.bnTest.UseVisualStyleBackColor = True
        Me.bnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnTest.Name = "bnTest"
        '
        'lblInput
        '
        Me.lblInput.AutoSize = True
        Me.lblInput.Location = New System.Drawing.Point(10, 140)
        Me.lblInput.Text = "Text:"
        Me.lblInput.Name = "lblInput"
        '
        'tbInput
        '
        Me.tbInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbInput.Location = New System.Drawing.Point(130, 140)
        Me.tbInput.Multiline = True
        Me.tbInput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbInput.Size = New System.Drawing.Size(550, 90)
        Me.tbInput.Name = "tbInput"
        '
        'lvMatches
        '
        Me.lvMatches.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chIndex, Me.chPosition, Me.chValue, Me.chGroups})
        Me.lvMatches.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvMatches.FullRowSelect = True
        Me.lvMatches.GridLines = True
        Me.lvMatches.HideSelection = False
        Me.lvMatches.Location = New System.Drawing.Point(130, 240)
        Me.lvMatches.Size = New System.Drawing.Size(550, 140)
        Me.lvMatches.UseCompatibleStateImageBehavior = False
        Me.lvMatches.View = System.Windows.Forms.View.Details
        Me.lvMatches.Name = "lvMatches"
        '
        'chIndex
        '
        Me.chIndex.Text = "#"
        Me.chIndex.Width = 40
        '
        'chPosition
        '
        Me.chPosition.Text = "Position"
        Me.chPosition.Width = 70
        '
        'chValue
        '
        Me.chValue.Text = "Match"
        Me.chValue.Width = 200
        '
        'chGroups
        '
        Me.chGroups.Text = "Groups"
        Me.chGroups.Width = 220
        '
        'lblMatches
        '
        Me.lblMatches.AutoSize = True
        Me.lblMatches.Location = New System.Drawing.Point(10, 240)
        Me.lblMatches.Text = "Matches:"
        Me.lblMatches.Name = "lblMatches"
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(10, 390)
        Me.lblResult.Text = "Result:"
        Me.lblResult.Name = "lblResult"
        '
        'tbResult
        '
        Me.tbResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbResult.Location = New System.Drawing.Point(130, 390)
        Me.tbResult.Multiline = True
        Me.tbResult.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbResult.Size = New System.Drawing.Size(550, 120)
        Me.tbResult.ReadOnly = True
        Me.tbResult.Name = "tbResult"
        '
        'frmRegexTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbResult)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.lblMatches)
        Me.Controls.Add(Me.lvMatches)
        Me.Controls.Add(Me.tbInput)
        Me.Controls.Add(Me.lblInput)
        Me.Controls.Add(Me.bnTest)
        Me.Controls.Add(Me.cbIgnoreCase)
        Me.Controls.Add(Me.tbReplace)
        Me.Controls.Add(Me.lblReplace)
        Me.Controls.Add(Me.tbPattern)
        Me.Controls.Add(Me.lblPattern)
        Me.Controls.Add(Me.pnlConfigInfo)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(700, 520)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(550, 500)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Regular expression - Test"
        Me.Name = "frmRegexTest"
        Me.pnlConfigInfo.ResumeLayout(False)
        Me.pnlConfigInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlConfigInfo As System.Windows.Forms.Panel
    Friend WithEvents bnBack As System.Windows.Forms.Button
    Friend WithEvents lblConfigInfo As System.Windows.Forms.Label
    Friend WithEvents lblPattern As System.Windows.Forms.Label
    Friend WithEvents tbPattern As System.Windows.Forms.TextBox
    Friend WithEvents lblReplace As System.Windows.Forms.Label
    Friend WithEvents tbReplace As System.Windows.Forms.TextBox
    Friend WithEvents cbIgnoreCase As System.Windows.Forms.CheckBox
    Friend WithEvents bnTest As System.Windows.Forms.Button
    Friend WithEvents lblInput As System.Windows.Forms.Label
    Friend WithEvents tbInput As System.Windows.Forms.TextBox
    Friend WithEvents lvMatches As System.Windows.Forms.ListView
    Friend WithEvents chIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPosition As System.Windows.Forms.ColumnHeader
    Friend WithEvents chValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents chGroups As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblMatches As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents tbResult As System.Windows.Forms.TextBox
End Class
