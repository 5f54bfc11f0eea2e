Partial Class frm_Config6
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Config6))
        Me.TabFiles.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFiles.Size = New System.Drawing.Size(692, 636)
        Me.TabFiles.TabIndex = 10
        Me.TabFiles.Text = "Files"
        Me.TabFiles.UseVisualStyleBackColor = True
        '
        'gbRbCFG
        '
        Me.gbRbCFG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbRbCFG.Controls.Add(Me.gvRbCfG)
        Me.gbRbCFG.Location = New System.Drawing.Point(8, 217)
        Me.gbRbCFG.Name = "gbRbCFG"
        Me.gbRbCFG.Size = New System.Drawing.Size(670, 205)
        Me.gbRbCFG.TabIndex = 1
        Me.gbRbCFG.TabStop = False
        Me.gbRbCFG.Text = "Replace by AD-Groups inside Files (bevore convert)"
        '
        'gvRbCfG
        '
        Me.gvRbCfG.AutoSize = True
        Me.gvRbCfG.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvRbCfG.BackColor = System.Drawing.Color.Transparent
        Me.gvRbCfG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvRbCfG.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvRbCfG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvRbCfG.Location = New System.Drawing.Point(3, 18)
        Me.gvRbCfG.Name = "gvRbCfG"
        Me.gvRbCfG.NumberOfColumns = 4
        Me.gvRbCfG.NumberOfRows = 0
        Me.gvRbCfG.PasswordMode = False
        Me.gvRbCfG.sControlLanguage = ""
        Me.gvRbCfG.Size = New System.Drawing.Size(664, 184)
        Me.gvRbCfG.TabIndex = 0
        '
        'grpFiles
        '
        Me.grpFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFiles.Controls.Add(Me.cbMFECreate)
        Me.grpFiles.Controls.Add(Me.cbMFCCreate)
        Me.grpFiles.Controls.Add(Me.cbMFSCreate)
        Me.grpFiles.Controls.Add(Me.Label15)
        Me.grpFiles.Controls.Add(Me.Label14)
        Me.grpFiles.Controls.Add(Me.Label13)
        Me.grpFiles.Controls.Add(Me.lblmultifilesample)
        Me.grpFiles.Controls.Add(Me.lblSepMidE)
        Me.grpFiles.Controls.Add(Me.tbSepMidE)
        Me.grpFiles.Controls.Add(Me.lblSepEnd)
        Me.grpFiles.Controls.Add(Me.tbSepEnd)
        Me.grpFiles.Controls.Add(Me.lblSepMidS)
        Me.grpFiles.Controls.Add(Me.tbSepMidS)
        Me.grpFiles.Controls.Add(Me.lblSepStart)
        Me.grpFiles.Controls.Add(Me.tbSepStart)
        Me.grpFiles.Controls.Add(Me.tbmultifileStart)
        Me.grpFiles.Controls.Add(Me.tbmultifileContains)
        Me.grpFiles.Controls.Add(Me.lblmultifileStart)
        Me.grpFiles.Controls.Add(Me.lblmultilingual)
        Me.grpFiles.Controls.Add(Me.tbmultilingual)
        Me.grpFiles.Controls.Add(Me.lblmultifileContains)
        Me.grpFiles.Location = New System.Drawing.Point(8, 6)
        Me.grpFiles.Name = "grpFiles"
        Me.grpFiles.Size = New System.Drawing.Size(670, 205)
        Me.grpFiles.TabIndex = 0
        Me.grpFiles.TabStop = False
        Me.grpFiles.Text = "Files"
        '
        'cbMFECreate
        '
        Me.cbMFECreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbMFECreate.Location = New System.Drawing.Point(545, 71)
        Me.cbMFECreate.Name = "cbMFECreate"
        Me.cbMFECreate.Size = New System.Drawing.Size(119, 17)
        Me.cbMFECreate.TabIndex = 5
        Me.cbMFECreate.Text = "always create"
        Me.cbMFECreate.UseVisualStyleBackColor = True
        '
        'cbMFCCreate
        '
        Me.cbMFCCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbMFCCreate.Location = New System.Drawing.Point(545, 45)
        Me.cbMFCCreate.Name = "cbMFCCreate"
        Me.cbMFCCreate.Size = New System.Drawing.Size(119, 17)
        Me.cbMFCCreate.TabIndex = 3
        Me.cbMFCCreate.Text = "always create"
        Me.cbMFCCreate.UseVisualStyleBackColor = True
        '
        'cbMFSCreate
        '
        Me.cbMFSCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbMFSCreate.Location = New System.Drawing.Point(545, 19)
        Me.cbMFSCreate.Name = "cbMFSCreate"
        Me.cbMFSCreate.Size = New System.Drawing.Size(119, 17)
        Me.cbMFSCreate.TabIndex = 1
        Me.cbMFSCreate.Text = "always create"
        Me.cbMFSCreate.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(413, 173)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(99, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "@@xPeOfFile=DE"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(413, 147)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 13)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "@@xPcOfFile=Extern"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(413, 121)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(132, 13)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "@@xPsOfFile=Company"
        '
        'lblmultifilesample
        '
        Me.lblmultifilesample.AutoSize = True
        Me.lblmultifilesample.Location = New System.Drawing.Point(10, 97)
        Me.lblmultifilesample.Name = "lblmultifilesample"
        Me.lblmultifilesample.Size = New System.Drawing.Size(273, 13)
        Me.lblmultifilesample.TabIndex = 6
        Me.lblmultifilesample.Text = "Sample: Company-Extern-DE    (All Separators are '-')"
        '
        'lblSepMidE
        '
        Me.lblSepMidE.AutoSize = True
        Me.lblSepMidE.Location = New System.Drawing.Point(191, 147)
        Me.lblSepMidE.Name = "lblSepMidE"
        Me.lblSepMidE.Size = New System.Drawing.Size(70, 13)
        Me.lblSepMidE.TabIndex = 10
        Me.lblSepMidE.Text = "Middle-End:"
        '
        'tbSepMidE
        '
        Me.tbSepMidE.Location = New System.Drawing.Point(296, 144)
        Me.tbSepMidE.Name = "tbSepMidE"
        Me.tbSepMidE.Size = New System.Drawing.Size(47, 22)
        Me.tbSepMidE.TabIndex = 11
        '
        'lblSepEnd
        '
        Me.lblSepEnd.AutoSize = True
        Me.lblSepEnd.Location = New System.Drawing.Point(10, 173)
        Me.lblSepEnd.Name = "lblSepEnd"
        Me.lblSepEnd.Size = New System.Drawing.Size(84, 13)
        Me.lblSepEnd.TabIndex = 106
        Me.lblSepEnd.Text = "End-Separator:"
        '
        'tbSepEnd
        '
        Me.tbSepEnd.Location = New System.Drawing.Point(115, 170)
        Me.tbSepEnd.Name = "tbSepEnd"
        Me.tbSepEnd.Size = New System.Drawing.Size(47, 22)
        Me.tbSepEnd.TabIndex = 9
        '
        'lblSepMidS
        '
        Me.lblSepMidS.AutoSize = True
        Me.lblSepMidS.Location = New System.Drawing.Point(10, 147)
        Me.lblSepMidS.Name = "lblSepMidS"
        Me.lblSepMidS.Size = New System.Drawing.Size(74, 13)
        Me.lblSepMidS.TabIndex = 104
        Me.lblSepMidS.Text = "Middle-Start:"
        '
        'tbSepMidS
        '
        Me.tbSepMidS.Location = New System.Drawing.Point(115, 144)
        Me.tbSepMidS.Name = "tbSepMidS"
        Me.tbSepMidS.Size = New System.Drawing.Size(47, 22)
        Me.tbSepMidS.TabIndex = 8
        '
        'lblSepStart
        '
        Me.lblSepStart.AutoSize = True
        Me.lblSepStart.Location = New System.Drawing.Point(10, 121)
        Me.lblSepStart.Name = "lblSepStart"
        Me.lblSepStart.Size = New System.Drawing.Size(88, 13)
        Me.lblSepStart.TabIndex = 102
        Me.lblSepStart.Text = "Start-Separator:"
        '
        'tbSepStart
        '
        Me.tbSepStart.Location = New System.Drawing.Point(115, 118)
        Me.tbSepStart.Name = "tbSepStart"
        Me.tbSepStart.Size = New System.Drawing.Size(47, 22)
        Me.tbSepStart.TabIndex = 7
        '
        'gbRACFG
        '
        Me.gbRACFG.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbRACFG.Controls.Add(Me.gvRACfG)
        Me.gbRACFG.Location = New System.Drawing.Point(8, 428)
        Me.gbRACFG.Name = "gbRACFG"
        Me.gbRACFG.Size = New System.Drawing.Size(670, 205)
        Me.gbRACFG.TabIndex = 2
        Me.gbRACFG.TabStop = False
        Me.gbRACFG.Text = "Replace by AD-Groups inside Files (after convert)"
        '
        'gvRACfG
        '
        Me.gvRACfG.AutoSize = True
        Me.gvRACfG.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvRACfG.BackColor = System.Drawing.Color.Transparent
        Me.gvRACfG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvRACfG.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvRACfG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvRACfG.Location = New System.Drawing.Point(3, 18)
        Me.gvRACfG.Name = "gvRACfG"
        Me.gvRACfG.NumberOfColumns = 4
        Me.gvRACfG.NumberOfRows = 0
        Me.gvRACfG.PasswordMode = False
        Me.gvRACfG.sControlLanguage = ""
        Me.gvRACfG.Size = New System.Drawing.Size(664, 184)
        Me.gvRACfG.TabIndex = 0
        '
        'TabOUsers
        '
        Me.TabOUsers.AutoScroll = True
        Me.TabOUsers.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabOUsers.BackColor = System.Drawing.SystemColors.Control
        Me.TabOUsers.Controls.Add(Me.gbReplaceInsideVars)
        Me.TabOUsers.Controls.Add(Me.gbAutoGroup)
        Me.TabOUsers.Location = New System.Drawing.Point(4, 9)
        Me.TabOUsers.Name = "TabOUsers"
        Me.TabOUsers.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOUsers.Size = New System.Drawing.Size(692, 636)
        Me.TabOUsers.TabIndex = 12
        Me.TabOUsers.Text = "Other Users/Groups"
        '
        'gbReplaceInsideVars
        '
        Me.gbReplaceInsideVars.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReplaceInsideVars.Controls.Add(Me.bnTestRegex)
        Me.gbReplaceInsideVars.Controls.Add(Me.gvReplaceInVarAtRuntime)
        Me.gbReplaceInsideVars.Location = New System.Drawing.Point(8, 323)
        Me.gbReplaceInsideVars.Name = "gbReplaceInsideVars"
        Me.gbReplaceInsideVars.Size = New System.Drawing.Size(670, 312)
        Me.gbReplaceInsideVars.TabIndex = 1
        Me.gbReplaceInsideVars.TabStop = False
        Me.gbReplaceInsideVars.Text = "Replace in Variable at Runtime"
        '
        'bnTestRegex
        '
        Me.bnTestRegex.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnTestRegex.BackColor = System.Drawing.Color.Transparent
        Me.bnTestRegex.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnTestRegex.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnTestRegex.Image = Global.ralvaVex.net.My.Resources.Resources.window_oscillograph
        Me.bnTestRegex.Location = New System.Drawing.Point(634, 156)
        Me.bnTestRegex.Name = "bnTestRegex"
        Me.bnTestRegex.Size = New System.Drawing.Size(30, 30)
        Me.bnTestRegex.TabIndex = 2
        Me.bnTestRegex.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bnTestRegex.UseVisualStyleBackColor = False
        '
        'gvReplaceInVarAtRuntime
        '
        Me.gvReplaceInVarAtRuntime.AutoSize = True
        Me.gvReplaceInVarAtRuntime.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvReplaceInVarAtRuntime.BackColor = System.Drawing.Color.Transparent
        Me.gvReplaceInVarAtRuntime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvReplaceInVarAtRuntime.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvReplaceInVarAtRuntime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvReplaceInVarAtRuntime.Location = New System.Drawing.Point(3, 18)
        Me.gvReplaceInVarAtRuntime.Name = "gvReplaceInVarAtRuntime"
        Me.gvReplaceInVarAtRuntime.NumberOfColumns = 4
        Me.gvReplaceInVarAtRuntime.NumberOfRows = 0
        Me.gvReplaceInVarAtRuntime.PasswordMode = False
        Me.gvReplaceInVarAtRuntime.sControlLanguage = ""
        Me.gvReplaceInVarAtRuntime.Size = New System.Drawing.Size(664, 291)
        Me.gvReplaceInVarAtRuntime.TabIndex = 0
        '
        'gbAutoGroup
        '
        Me.gbAutoGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbAutoGroup.Controls.Add(Me.gvAutoGroup)
        Me.gbAutoGroup.Location = New System.Drawing.Point(8, 6)
        Me.gbAutoGroup.Name = "gbAutoGroup"
        Me.gbAutoGroup.Size = New System.Drawing.Size(670, 311)
        Me.gbAutoGroup.TabIndex = 0
        Me.gbAutoGroup.TabStop = False
        Me.gbAutoGroup.Text = "Add Member to Group at Runtime"
        '
        'gvAutoGroup
        '
        Me.gvAutoGroup.AutoSize = True
        Me.gvAutoGroup.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvAutoGroup.BackColor = System.Drawing.Color.Transparent
        Me.gvAutoGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvAutoGroup.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvAutoGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvAutoGroup.Location = New System.Drawing.Point(3, 18)
        Me.gvAutoGroup.Name = "gvAutoGroup"
        Me.gvAutoGroup.NumberOfColumns = 4
        Me.gvAutoGroup.NumberOfRows = 0
        Me.gvAutoGroup.PasswordMode = False
        Me.gvAutoGroup.sControlLanguage = ""
        Me.gvAutoGroup.Size = New System.Drawing.Size(664, 290)
        Me.gvAutoGroup.TabIndex = 0
        '
        'TabFonts
        '
        Me.TabFonts.AutoScroll = True
        Me.TabFonts.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabFonts.BackColor = System.Drawing.SystemColors.Control
        Me.TabFonts.Controls.Add(Me.Panel2)
        Me.TabFonts.Controls.Add(Me.cbFonts)
        Me.TabFonts.Location = New System.Drawing.Point(4, 9)
        Me.TabFonts.Name = "TabFonts"
        Me.TabFonts.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFonts.Size = New System.Drawing.Size(692, 636)
        Me.TabFonts.TabIndex = 8
        Me.TabFonts.Text = "Fonts"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.gbFontsFileInfo)
        Me.Panel2.Controls.Add(Me.cboWichOutlook)
        Me.Panel2.Controls.Add(Me.gbDeleteKeys)
        Me.Panel2.Controls.Add(Me.cmdReadFonts)
        Me.Panel2.Controls.Add(Me.gbReginfo)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.TextBox2)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Location = New System.Drawing.Point(0, 29)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(680, 604)
        Me.Panel2.TabIndex = 1
        '
        'cmdReadFonts
        '
        Me.cmdReadFonts.BackColor = System.Drawing.Color.Transparent
        Me.cmdReadFonts.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.cmdReadFonts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdReadFonts.Image = Global.ralvaVex.net.My.Resources.Resources.refresh
        Me.cmdReadFonts.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.cmdReadFonts.Location = New System.Drawing.Point(254, 4)
        Me.cmdReadFonts.Name = "cmdReadFonts"
        Me.cmdReadFonts.Size = New System.Drawing.Size(120, 30)
        Me.cmdReadFonts.TabIndex = 1
        Me.cmdReadFonts.Text = "Aktualisieren"
        Me.cmdReadFonts.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdReadFonts.UseVisualStyleBackColor = False
        '
        'TabException
        '
        Me.TabException.AutoScroll = True
        Me.TabException.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabException.Controls.Add(Me.gbException)
        Me.TabException.Controls.Add(Me.gbrbcFormat)
        Me.TabException.Controls.Add(Me.gbracFormat)
        Me.TabException.Location = New System.Drawing.Point(4, 9)
        Me.TabException.Name = "TabException"
        Me.TabException.Padding = New System.Windows.Forms.Padding(3)
        Me.TabException.Size = New System.Drawing.Size(692, 636)
        Me.TabException.TabIndex = 9
        Me.TabException.Text = "Exceptions"
        Me.TabException.UseVisualStyleBackColor = True
        '
        'gbException
        '
        Me.gbException.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbException.Controls.Add(Me.gvExceptions)
        Me.gbException.Location = New System.Drawing.Point(8, 8)
        Me.gbException.Name = "gbException"
        Me.gbException.Size = New System.Drawing.Size(670, 205)
        Me.gbException.TabIndex = 0
        Me.gbException.TabStop = False
        Me.gbException.Text = "Exceptions"
        '
        'gvExceptions
        '
        Me.gvExceptions.AutoSize = True
        Me.gvExceptions.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvExceptions.BackColor = System.Drawing.Color.Transparent
        Me.gvExceptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvExceptions.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvExceptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvExceptions.Location = New System.Drawing.Point(3, 18)
        Me.gvExceptions.Name = "gvExceptions"
        Me.gvExceptions.NumberOfColumns = 4
        Me.gvExceptions.NumberOfRows = 0
        Me.gvExceptions.PasswordMode = False
        Me.gvExceptions.sControlLanguage = ""
        Me.gvExceptions.Size = New System.Drawing.Size(664, 184)
        Me.gvExceptions.TabIndex = 0
        '
        'gbrbcFormat
        '
        Me.gbrbcFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbrbcFormat.Controls.Add(Me.gvRbcFormat)
        Me.gbrbcFormat.Location = New System.Drawing.Point(8, 219)
        Me.gbrbcFormat.Name = "gbrbcFormat"
        Me.gbrbcFormat.Size = New System.Drawing.Size(670, 205)
        Me.gbrbcFormat.TabIndex = 1
        Me.gbrbcFormat.TabStop = False
        Me.gbrbcFormat.Text = "Replace by Format inside Files (bevore convert)"
        '
        'gvRbcFormat
        '
        Me.gvRbcFormat.AutoSize = True
        Me.gvRbcFormat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvRbcFormat.BackColor = System.Drawing.Color.Transparent
        Me.gvRbcFormat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvRbcFormat.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvRbcFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvRbcFormat.Location = New System.Drawing.Point(3, 18)
        Me.gvRbcFormat.Name = "gvRbcFormat"
        Me.gvRbcFormat.NumberOfColumns = 4
        Me.gvRbcFormat.NumberOfRows = 0
        Me.gvRbcFormat.PasswordMode = False
        Me.gvRbcFormat.sControlLanguage = ""
        Me.gvRbcFormat.Size = New System.Drawing.Size(664, 184)
        Me.gvRbcFormat.TabIndex = 0
        '
        'gbracFormat
        '
        Me.gbracFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbracFormat.Controls.Add(Me.gvRacFormat)
        Me.gbracFormat.Location = New System.Drawing.Point(8, 430)
        Me.gbracFormat.Name = "gbracFormat"
        Me.gbracFormat.Size = New System.Drawing.Size(670, 205)
        Me.gbracFormat.TabIndex = 2
        Me.gbracFormat.TabStop = False
        Me.gbracFormat.Text = "Replace by Format inside Files (after convert)"
        '
        'gvRacFormat
        '
        Me.gvRacFormat.AutoSize = True
        Me.gvRacFormat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvRacFormat.BackColor = System.Drawing.Color.Transparent
        Me.gvRacFormat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvRacFormat.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvRacFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvRacFormat.Location = New System.Drawing.Point(3, 18)
        Me.gvRacFormat.Name = "gvRacFormat"
        Me.gvRacFormat.NumberOfColumns = 4
        Me.gvRacFormat.NumberOfRows = 0
        Me.gvRacFormat.PasswordMode = False
        Me.gvRacFormat.sControlLanguage = ""
        Me.gvRacFormat.Size = New System.Drawing.Size(664, 184)
        Me.gvRacFormat.TabIndex = 0
        '
        'TabWord
        '
        Me.TabWord.AutoScroll = True
        Me.TabWord.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabWord.Controls.Add(Me.gbCopyFiles)
        Me.TabWord.Controls.Add(Me.grpWord)
        Me.TabWord.Location = New System.Drawing.Point(4, 9)
        Me.TabWord.Name = "TabWord"
        Me.TabWord.Padding = New System.Windows.Forms.Padding(3)
        Me.TabWord.Size = New System.Drawing.Size(692, 636)
        Me.TabWord.TabIndex = 15
        Me.TabWord.Text = "Word"
        Me.TabWord.UseVisualStyleBackColor = True
        '
        'gbCopyFiles
        '
        Me.gbCopyFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCopyFiles.Controls.Add(Me.gvDevCopyFiles)
        Me.gbCopyFiles.Location = New System.Drawing.Point(8, 62)
        Me.gbCopyFiles.Name = "gbCopyFiles"
        Me.gbCopyFiles.Size = New System.Drawing.Size(670, 571)
        Me.gbCopyFiles.TabIndex = 1
        Me.gbCopyFiles.TabStop = False
        Me.gbCopyFiles.Text = "Kopiere Dateien und verarbeite Variablen"
        '
        'gvDevCopyFiles
        '
        Me.gvDevCopyFiles.AutoSize = True
        Me.gvDevCopyFiles.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gvDevCopyFiles.BackColor = System.Drawing.Color.Transparent
        Me.gvDevCopyFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvDevCopyFiles.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvDevCopyFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvDevCopyFiles.Location = New System.Drawing.Point(3, 18)
        Me.gvDevCopyFiles.Name = "gvDevCopyFiles"
        Me.gvDevCopyFiles.NumberOfColumns = 4
        Me.gvDevCopyFiles.NumberOfRows = 0
        Me.gvDevCopyFiles.PasswordMode = False
        Me.gvDevCopyFiles.sControlLanguage = ""
        Me.gvDevCopyFiles.Size = New System.Drawing.Size(664, 550)
        Me.gvDevCopyFiles.TabIndex = 0
        '
        'TabParameter
        '
        Me.TabParameter.AutoScroll = True
        Me.TabParameter.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabParameter.Controls.Add(Me.lblTerminalServer)
        Me.TabParameter.Controls.Add(Me.tbTerminalServer)
        Me.TabParameter.Controls.Add(Me.gbSQLServer)
        Me.TabParameter.Controls.Add(Me.gbadtypes)
        Me.TabParameter.Controls.Add(Me.lblrbcftt)
        Me.TabParameter.Controls.Add(Me.gbdifferentad)
        Me.TabParameter.Controls.Add(Me.tbrbcftt)
        Me.TabParameter.Controls.Add(Me.lblparaminfo)
        Me.TabParameter.Controls.Add(Me.lblOtherDomain)
        Me.TabParameter.Controls.Add(Me.tbracftt)
        Me.TabParameter.Controls.Add(Me.lblLogfile)
        Me.TabParameter.Controls.Add(Me.lblracftt)
        Me.TabParameter.Controls.Add(Me.tbLogfile)
        Me.TabParameter.Controls.Add(Me.tbOtherDomain)
        Me.TabParameter.Controls.Add(Me.tbrbc)
        Me.TabParameter.Controls.Add(Me.lblrbc)
        Me.TabParameter.Controls.Add(Me.lblrenameto)
        Me.TabParameter.Controls.Add(Me.tbrenameto)
        Me.TabParameter.Controls.Add(Me.tbrac)
        Me.TabParameter.Controls.Add(Me.lblrac)
        Me.TabParameter.Controls.Add(Me.lblosp)
        Me.TabParameter.Controls.Add(Me.tbracf)
        Me.TabParameter.Controls.Add(Me.tbosp)
        Me.TabParameter.Controls.Add(Me.lblracf)
        Me.TabParameter.Controls.Add(Me.tbrtftag)
        Me.TabParameter.Controls.Add(Me.lblrtftag)
        Me.TabParameter.Controls.Add(Me.tbintern)
        Me.TabParameter.Controls.Add(Me.lblintern)
        Me.TabParameter.Location = New System.Drawing.Point(4, 9)
        Me.TabParameter.Name = "TabParameter"
        Me.TabParameter.Size = New System.Drawing.Size(692, 636)
        Me.TabParameter.TabIndex = 7
        Me.TabParameter.Text = "Parameter"
        Me.TabParameter.UseVisualStyleBackColor = True
        '
        'lblTerminalServer
        '
        Me.lblTerminalServer.AutoSize = True
        Me.lblTerminalServer.Location = New System.Drawing.Point(8, 385)
        Me.lblTerminalServer.Name = "lblTerminalServer"
        Me.lblTerminalServer.Size = New System.Drawing.Size(83, 13)
        Me.lblTerminalServer.TabIndex = 89
        Me.lblTerminalServer.Text = "Terminalserver:"
        '
        'tbTerminalServer
        '
        Me.tbTerminalServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTerminalServer.Location = New System.Drawing.Point(113, 382)
        Me.tbTerminalServer.Name = "tbTerminalServer"
        Me.tbTerminalServer.Size = New System.Drawing.Size(245, 22)
        Me.tbTerminalServer.TabIndex = 90
        '
        'gbSQLServer
        '
        Me.gbSQLServer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbSQLServer.Controls.Add(Me.lblSQLInfo)
        Me.gbSQLServer.Controls.Add(Me.lblSQLCString)
        Me.gbSQLServer.Controls.Add(Me.tbSQLCString)
        Me.gbSQLServer.Controls.Add(Me.lblSQLPass)
        Me.gbSQLServer.Controls.Add(Me.tbSQLPass)
        Me.gbSQLServer.Location = New System.Drawing.Point(8, 410)
        Me.gbSQLServer.Name = "gbSQLServer"
        Me.gbSQLServer.Size = New System.Drawing.Size(670, 140)
        Me.gbSQLServer.TabIndex = 20
        Me.gbSQLServer.TabStop = False
        Me.gbSQLServer.Text = "SQL-Server"
        '
        'lblSQLInfo
        '
        Me.lblSQLInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSQLInfo.ForeColor = System.Drawing.Color.Maroon
        Me.lblSQLInfo.Location = New System.Drawing.Point(15, 40)
        Me.lblSQLInfo.Name = "lblSQLInfo"
        Me.lblSQLInfo.Size = New System.Drawing.Size(640, 77)
        Me.lblSQLInfo.TabIndex = 4
        Me.lblSQLInfo.Text = resources.GetString("lblSQLInfo.Text")
        '
        'lblSQLCString
        '
        Me.lblSQLCString.AutoSize = True
        Me.lblSQLCString.Location = New System.Drawing.Point(15, 18)
        Me.lblSQLCString.Name = "lblSQLCString"
        Me.lblSQLCString.Size = New System.Drawing.Size(70, 13)
        Me.lblSQLCString.TabIndex = 0
        Me.lblSQLCString.Text = "Connection:"
        '
        'tbSQLCString
        '
        Me.tbSQLCString.Location = New System.Drawing.Point(105, 15)
        Me.tbSQLCString.Name = "tbSQLCString"
        Me.tbSQLCString.Size = New System.Drawing.Size(245, 22)
        Me.tbSQLCString.TabIndex = 1
        '
        'lblSQLPass
        '
        Me.lblSQLPass.AutoSize = True
        Me.lblSQLPass.Location = New System.Drawing.Point(361, 18)
        Me.lblSQLPass.Name = "lblSQLPass"
        Me.lblSQLPass.Size = New System.Drawing.Size(59, 13)
        Me.lblSQLPass.TabIndex = 2
        Me.lblSQLPass.Text = "Password:"
        '
        'tbSQLPass
        '
        Me.tbSQLPass.Location = New System.Drawing.Point(440, 15)
        Me.tbSQLPass.Name = "tbSQLPass"
        Me.tbSQLPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbSQLPass.Size = New System.Drawing.Size(190, 22)
        Me.tbSQLPass.TabIndex = 3
        '
        'gbadtypes
        '
        Me.gbadtypes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbadtypes.Controls.Add(Me.TextBox7)
        Me.gbadtypes.Location = New System.Drawing.Point(337, 788)
        Me.gbadtypes.Name = "gbadtypes"
        Me.gbadtypes.Size = New System.Drawing.Size(270, 67)
        Me.gbadtypes.TabIndex = 72
        Me.gbadtypes.TabStop = False
        Me.gbadtypes.Text = "Active-Directory authentication types"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(6, 16)
        Me.TextBox7.Multiline = True
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox7.Size = New System.Drawing.Size(255, 45)
        Me.TextBox7.TabIndex = 18
        Me.TextBox7.Text = "0   = None" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1   = Secure (Default)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2   = Encryption" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2   = SecureSocketsLayer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "4   = ReadOnlyServer" &
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "16  = Anonymous" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "32  = fastbind" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "64  = Signing" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "128 = Sealing" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "256 = Delegation" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "512 = ServerBind"
    '
    'gbdifferentad
    '
    Me.gbdifferentad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.gbdifferentad.Controls.Add(Me.tbldapkey)
    Me.gbdifferentad.Controls.Add(Me.lbldiffadkey)
    Me.gbdifferentad.Controls.Add(Me.lbldiffaduser)
    Me.gbdifferentad.Controls.Add(Me.tbldapAuth)
    Me.gbdifferentad.Controls.Add(Me.lbldiffadauth)
    Me.gbdifferentad.Controls.Add(Me.tbldappass)
    Me.gbdifferentad.Controls.Add(Me.lbldiffadpass)
    Me.gbdifferentad.Controls.Add(Me.tbldapuser)
    Me.gbdifferentad.Location = New System.Drawing.Point(8, 556)
    Me.gbdifferentad.Name = "gbdifferentad"
    Me.gbdifferentad.Size = New System.Drawing.Size(670, 77)
    Me.gbdifferentad.TabIndex = 21
    Me.gbdifferentad.TabStop = False
    Me.gbdifferentad.Text = "Different Active-Directory Settings"
    '
    'tbldapkey
    '
    Me.tbldapkey.Location = New System.Drawing.Point(440, 43)
    Me.tbldapkey.Name = "tbldapkey"
    Me.tbldapkey.Size = New System.Drawing.Size(190, 22)
    Me.tbldapkey.TabIndex = 7
    '
    'lbldiffadkey
    '
    Me.lbldiffadkey.AutoSize = True
    Me.lbldiffadkey.Location = New System.Drawing.Point(361, 46)
    Me.lbldiffadkey.Name = "lbldiffadkey"
    Me.lbldiffadkey.Size = New System.Drawing.Size(61, 13)
    Me.lbldiffadkey.TabIndex = 6
    Me.lbldiffadkey.Text = "Key (uid=):"
    '
    'lbldiffaduser
    '
    Me.lbldiffaduser.AutoSize = True
    Me.lbldiffaduser.Location = New System.Drawing.Point(15, 19)
    Me.lbldiffaduser.Name = "lbldiffaduser"
    Me.lbldiffaduser.Size = New System.Drawing.Size(33, 13)
    Me.lbldiffaduser.TabIndex = 0
    Me.lbldiffaduser.Text = "User:"
    '
    'tbldapAuth
    '
    Me.tbldapAuth.Location = New System.Drawing.Point(440, 16)
    Me.tbldapAuth.Name = "tbldapAuth"
    Me.tbldapAuth.Size = New System.Drawing.Size(190, 22)
    Me.tbldapAuth.TabIndex = 5
    '
    'lbldiffadauth
    '
    Me.lbldiffadauth.AutoSize = True
    Me.lbldiffadauth.Location = New System.Drawing.Point(361, 19)
    Me.lbldiffadauth.Name = "lbldiffadauth"
    Me.lbldiffadauth.Size = New System.Drawing.Size(33, 13)
    Me.lbldiffadauth.TabIndex = 4
    Me.lbldiffadauth.Text = "Type:"
    '
    'tbldappass
    '
    Me.tbldappass.Location = New System.Drawing.Point(102, 43)
    Me.tbldappass.Name = "tbldappass"
    Me.tbldappass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.tbldappass.Size = New System.Drawing.Size(245, 22)
    Me.tbldappass.TabIndex = 3
    '
    'lbldiffadpass
    '
    Me.lbldiffadpass.AutoSize = True
    Me.lbldiffadpass.Location = New System.Drawing.Point(15, 46)
    Me.lbldiffadpass.Name = "lbldiffadpass"
    Me.lbldiffadpass.Size = New System.Drawing.Size(59, 13)
    Me.lbldiffadpass.TabIndex = 2
    Me.lbldiffadpass.Text = "Password:"
    '
    'tbldapuser
    '
    Me.tbldapuser.Location = New System.Drawing.Point(102, 16)
    Me.tbldapuser.Name = "tbldapuser"
    Me.tbldapuser.Size = New System.Drawing.Size(245, 22)
    Me.tbldapuser.TabIndex = 1
    '
    'TabOtherFunctions
    '
    Me.TabOtherFunctions.AutoScroll = True
    Me.TabOtherFunctions.AutoScrollMinSize = New System.Drawing.Size(600, 600)
    Me.TabOtherFunctions.Controls.Add(Me.gbXMLFiles)
    Me.TabOtherFunctions.Controls.Add(Me.gbOtherUser)
    Me.TabOtherFunctions.Location = New System.Drawing.Point(4, 9)
    Me.TabOtherFunctions.Name = "TabOtherFunctions"
    Me.TabOtherFunctions.Padding = New System.Windows.Forms.Padding(3)
    Me.TabOtherFunctions.Size = New System.Drawing.Size(692, 636)
    Me.TabOtherFunctions.TabIndex = 14
    Me.TabOtherFunctions.Text = "Older Functions"
    Me.TabOtherFunctions.UseVisualStyleBackColor = True
    '
    'gbXMLFiles
    '
    Me.gbXMLFiles.Controls.Add(Me.bnConfigureEdit)
    Me.gbXMLFiles.Controls.Add(Me.cbEWSXML)
    Me.gbXMLFiles.Controls.Add(Me.cbAllowUserData)
    Me.gbXMLFiles.Controls.Add(Me.Label21)
    Me.gbXMLFiles.Controls.Add(Me.bnSelectxmlUNC)
    Me.gbXMLFiles.Controls.Add(Me.tbPath)
    Me.gbXMLFiles.Controls.Add(Me.lblUncPath)
    Me.gbXMLFiles.Dock = System.Windows.Forms.DockStyle.Top
    Me.gbXMLFiles.Location = New System.Drawing.Point(3, 409)
    Me.gbXMLFiles.Name = "gbXMLFiles"
    Me.gbXMLFiles.Size = New System.Drawing.Size(686, 164)
    Me.gbXMLFiles.TabIndex = 3
    Me.gbXMLFiles.TabStop = False
    Me.gbXMLFiles.Text = "XML-Dateien der Benutzer (nur bei Verwendung von Active Directory)"
    '
    'bnConfigureEdit
    '
    Me.bnConfigureEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bnConfigureEdit.BackColor = System.Drawing.Color.Transparent
    Me.bnConfigureEdit.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
    Me.bnConfigureEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.bnConfigureEdit.Image = Global.ralvaVex.net.My.Resources.Resources.gearwheels
    Me.bnConfigureEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.bnConfigureEdit.Location = New System.Drawing.Point(647, 29)
    Me.bnConfigureEdit.Name = "bnConfigureEdit"
    Me.bnConfigureEdit.Size = New System.Drawing.Size(30, 30)
    Me.bnConfigureEdit.TabIndex = 4
    Me.bnConfigureEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.bnConfigureEdit.UseVisualStyleBackColor = False
    '
    'cbEWSXML
    '
    Me.cbEWSXML.AutoSize = True
    Me.cbEWSXML.BackColor = System.Drawing.Color.Transparent
    Me.cbEWSXML.Location = New System.Drawing.Point(24, 43)
    Me.cbEWSXML.Name = "cbEWSXML"
    Me.cbEWSXML.Size = New System.Drawing.Size(188, 17)
    Me.cbEWSXML.TabIndex = 1
    Me.cbEWSXML.Text = "Process XML-Interface over EWS"
    Me.cbEWSXML.UseVisualStyleBackColor = False
    '
    'bnSelectxmlUNC
    '
    Me.bnSelectxmlUNC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bnSelectxmlUNC.BackColor = System.Drawing.Color.Transparent
    Me.bnSelectxmlUNC.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
    Me.bnSelectxmlUNC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.bnSelectxmlUNC.Image = Global.ralvaVex.net.My.Resources.Resources.folder3
    Me.bnSelectxmlUNC.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.bnSelectxmlUNC.Location = New System.Drawing.Point(647, 65)
    Me.bnSelectxmlUNC.Name = "bnSelectxmlUNC"
    Me.bnSelectxmlUNC.Size = New System.Drawing.Size(30, 30)
    Me.bnSelectxmlUNC.TabIndex = 5
    Me.bnSelectxmlUNC.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.bnSelectxmlUNC.UseVisualStyleBackColor = False
    '
    'gbOtherUser
    '
    Me.gbOtherUser.Controls.Add(Me.tbRoamingAddIndicator)
    Me.gbOtherUser.Controls.Add(Me.lblRoamingAddIndicator)
    Me.gbOtherUser.Controls.Add(Me.tbRoamingAddValues)
    Me.gbOtherUser.Controls.Add(Me.lblRoamingAddValues)
    Me.gbOtherUser.Controls.Add(Me.cbSendASotherUsers)
    Me.gbOtherUser.Controls.Add(Me.cbDetectAccountAutomatic)
    Me.gbOtherUser.Controls.Add(Me.cbEWSotherUsers)
    Me.gbOtherUser.Controls.Add(Me.bnOtherUserEdit)
    Me.gbOtherUser.Controls.Add(Me.gvDefDomainValues)
    Me.gbOtherUser.Controls.Add(Me.bnPathMultiUserSig)
    Me.gbOtherUser.Controls.Add(Me.tbPathMultiUserSig)
    Me.gbOtherUser.Controls.Add(Me.lblPathMultiUserSig)
    Me.gbOtherUser.Dock = System.Windows.Forms.DockStyle.Top
    Me.gbOtherUser.Location = New System.Drawing.Point(3, 3)
    Me.gbOtherUser.Name = "gbOtherUser"
    Me.gbOtherUser.Size = New System.Drawing.Size(686, 406)
    Me.gbOtherUser.TabIndex = 2
    Me.gbOtherUser.TabStop = False
    Me.gbOtherUser.Text = "XML-Dateien der Benutzer (nur bei Verwendung von Active Directory)"
    '
    'tbRoamingAddIndicator
    '
    Me.tbRoamingAddIndicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbRoamingAddIndicator.Location = New System.Drawing.Point(102, 348)
    Me.tbRoamingAddIndicator.Name = "tbRoamingAddIndicator"
    Me.tbRoamingAddIndicator.Size = New System.Drawing.Size(503, 22)
    Me.tbRoamingAddIndicator.TabIndex = 11
    '
    'lblRoamingAddIndicator
    '
    Me.lblRoamingAddIndicator.AutoSize = True
    Me.lblRoamingAddIndicator.Location = New System.Drawing.Point(35, 352)
    Me.lblRoamingAddIndicator.Name = "lblRoamingAddIndicator"
    Me.lblRoamingAddIndicator.Size = New System.Drawing.Size(56, 13)
    Me.lblRoamingAddIndicator.TabIndex = 10
    Me.lblRoamingAddIndicator.Text = "Indicator:"
    '
    'tbRoamingAddValues
    '
    Me.tbRoamingAddValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbRoamingAddValues.Location = New System.Drawing.Point(102, 376)
    Me.tbRoamingAddValues.Name = "tbRoamingAddValues"
    Me.tbRoamingAddValues.Size = New System.Drawing.Size(503, 22)
    Me.tbRoamingAddValues.TabIndex = 9
    '
    'lblRoamingAddValues
    '
    Me.lblRoamingAddValues.AutoSize = True
    Me.lblRoamingAddValues.Location = New System.Drawing.Point(35, 380)
    Me.lblRoamingAddValues.Name = "lblRoamingAddValues"
    Me.lblRoamingAddValues.Size = New System.Drawing.Size(43, 13)
    Me.lblRoamingAddValues.TabIndex = 8
    Me.lblRoamingAddValues.Text = "Values:"
    '
    'cbSendASotherUsers
    '
    Me.cbSendASotherUsers.AutoSize = True
    Me.cbSendASotherUsers.BackColor = System.Drawing.Color.Transparent
    Me.cbSendASotherUsers.Location = New System.Drawing.Point(24, 46)
    Me.cbSendASotherUsers.Name = "cbSendASotherUsers"
    Me.cbSendASotherUsers.Size = New System.Drawing.Size(343, 17)
    Me.cbSendASotherUsers.TabIndex = 7
    Me.cbSendASotherUsers.Text = "Process Other Users defined over SendAS (Exchange required)"
    Me.cbSendASotherUsers.UseVisualStyleBackColor = False
    '
    'cbDetectAccountAutomatic
    '
    Me.cbDetectAccountAutomatic.AutoSize = True
    Me.cbDetectAccountAutomatic.BackColor = System.Drawing.Color.Transparent
    Me.cbDetectAccountAutomatic.Location = New System.Drawing.Point(24, 23)
    Me.cbDetectAccountAutomatic.Name = "cbDetectAccountAutomatic"
    Me.cbDetectAccountAutomatic.Size = New System.Drawing.Size(312, 17)
    Me.cbDetectAccountAutomatic.TabIndex = 6
    Me.cbDetectAccountAutomatic.Text = "Detect other Accounts and set with their user-signature"
    Me.cbDetectAccountAutomatic.UseVisualStyleBackColor = False
    '
    'cbEWSotherUsers
    '
    Me.cbEWSotherUsers.AutoSize = True
    Me.cbEWSotherUsers.BackColor = System.Drawing.Color.Transparent
    Me.cbEWSotherUsers.Location = New System.Drawing.Point(24, 69)
    Me.cbEWSotherUsers.Name = "cbEWSotherUsers"
    Me.cbEWSotherUsers.Size = New System.Drawing.Size(179, 17)
    Me.cbEWSotherUsers.TabIndex = 0
    Me.cbEWSotherUsers.Text = "Process Other Users over EWS"
    Me.cbEWSotherUsers.UseVisualStyleBackColor = False
    '
    'bnOtherUserEdit
    '
    Me.bnOtherUserEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bnOtherUserEdit.BackColor = System.Drawing.Color.Transparent
    Me.bnOtherUserEdit.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
    Me.bnOtherUserEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.bnOtherUserEdit.Image = Global.ralvaVex.net.My.Resources.Resources.edit
    Me.bnOtherUserEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.bnOtherUserEdit.Location = New System.Drawing.Point(647, 90)
    Me.bnOtherUserEdit.Name = "bnOtherUserEdit"
    Me.bnOtherUserEdit.Size = New System.Drawing.Size(30, 30)
    Me.bnOtherUserEdit.TabIndex = 4
    Me.bnOtherUserEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.bnOtherUserEdit.UseVisualStyleBackColor = False
    '
    'gvDefDomainValues
    '
    Me.gvDefDomainValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.gvDefDomainValues.BackColor = System.Drawing.Color.Transparent
    Me.gvDefDomainValues.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.gvDefDomainValues.ForeColor = System.Drawing.SystemColors.ControlText
    Me.gvDefDomainValues.Location = New System.Drawing.Point(6, 123)
    Me.gvDefDomainValues.Name = "gvDefDomainValues"
    Me.gvDefDomainValues.NumberOfColumns = 4
    Me.gvDefDomainValues.NumberOfRows = 0
    Me.gvDefDomainValues.PasswordMode = False
    Me.gvDefDomainValues.sControlLanguage = ""
    Me.gvDefDomainValues.Size = New System.Drawing.Size(674, 204)
    Me.gvDefDomainValues.TabIndex = 5
    '
    'bnPathMultiUserSig
    '
    Me.bnPathMultiUserSig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bnPathMultiUserSig.BackColor = System.Drawing.Color.Transparent
    Me.bnPathMultiUserSig.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
    Me.bnPathMultiUserSig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.bnPathMultiUserSig.Image = Global.ralvaVex.net.My.Resources.Resources.folder3
    Me.bnPathMultiUserSig.Location = New System.Drawing.Point(611, 90)
    Me.bnPathMultiUserSig.Name = "bnPathMultiUserSig"
    Me.bnPathMultiUserSig.Size = New System.Drawing.Size(30, 30)
    Me.bnPathMultiUserSig.TabIndex = 3
    Me.bnPathMultiUserSig.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.bnPathMultiUserSig.UseVisualStyleBackColor = False
    '
    'tbPathMultiUserSig
    '
    Me.tbPathMultiUserSig.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbPathMultiUserSig.Location = New System.Drawing.Point(102, 95)
    Me.tbPathMultiUserSig.Name = "tbPathMultiUserSig"
    Me.tbPathMultiUserSig.Size = New System.Drawing.Size(503, 22)
    Me.tbPathMultiUserSig.TabIndex = 2
    '
    'lblPathMultiUserSig
    '
    Me.lblPathMultiUserSig.AutoSize = True
    Me.lblPathMultiUserSig.Location = New System.Drawing.Point(35, 99)
    Me.lblPathMultiUserSig.Name = "lblPathMultiUserSig"
    Me.lblPathMultiUserSig.Size = New System.Drawing.Size(60, 13)
    Me.lblPathMultiUserSig.TabIndex = 1
    Me.lblPathMultiUserSig.Text = "UNC-Pfad:"
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.lblUTC)
    Me.Panel1.Controls.Add(Me.Panel6)
    Me.Panel1.Controls.Add(Me.bnOK)
    Me.Panel1.Controls.Add(Me.bnCancel)
    Me.Panel1.Controls.Add(Me.bnApply)
    Me.Panel1.Controls.Add(Me.lblResize)
    Me.Panel1.Controls.Add(Me.LinkLabel1)
    Me.Panel1.Controls.Add(Me.lblVersion)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel1.Location = New System.Drawing.Point(283, 747)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(703, 50)
    Me.Panel1.TabIndex = 0
    '
    'lblUTC
    '
    Me.lblUTC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblUTC.Location = New System.Drawing.Point(11, 3)
    Me.lblUTC.Name = "lblUTC"
    Me.lblUTC.Size = New System.Drawing.Size(147, 12)
    Me.lblUTC.TabIndex = 63
    Me.lblUTC.Text = "Version"
    '
    'Panel6
    '
    Me.Panel6.BackColor = System.Drawing.Color.RoyalBlue
    Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel6.Location = New System.Drawing.Point(700, 0)
    Me.Panel6.Name = "Panel6"
    Me.Panel6.Size = New System.Drawing.Size(3, 50)
    Me.Panel6.TabIndex = 61
    '
    'lblResize
    '
    Me.lblResize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblResize.BackColor = System.Drawing.Color.Transparent
    Me.lblResize.Cursor = System.Windows.Forms.Cursors.SizeAll
    Me.lblResize.Image = Global.ralvaVex.net.My.Resources.Resources.resize
    Me.lblResize.Location = New System.Drawing.Point(682, 34)
    Me.lblResize.Name = "lblResize"
    Me.lblResize.Size = New System.Drawing.Size(22, 18)
    Me.lblResize.TabIndex = 62
    '
    'Panel7
    '
    Me.Panel7.BackColor = System.Drawing.Color.RoyalBlue
    Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel7.Location = New System.Drawing.Point(0, 797)
    Me.Panel7.Name = "Panel7"
    Me.Panel7.Size = New System.Drawing.Size(986, 3)
    Me.Panel7.TabIndex = 62
    '
    'lblInfo
    '
    Me.lblInfo.BackColor = System.Drawing.Color.RoyalBlue
    Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblInfo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
    Me.lblInfo.ForeColor = System.Drawing.Color.White
    Me.lblInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.lblInfo.Location = New System.Drawing.Point(40, 0)
    Me.lblInfo.Name = "lblInfo"
    Me.lblInfo.Size = New System.Drawing.Size(660, 40)
    Me.lblInfo.TabIndex = 59
    Me.lblInfo.Text = "Allgemein"
    Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'PnlTitle
    '
    Me.PnlTitle.Controls.Add(Me.pbIsCloudVerified)
    Me.PnlTitle.Controls.Add(Me.lblResizeTop)
    Me.PnlTitle.Controls.Add(Me.lblSupport2)
    Me.PnlTitle.Controls.Add(Me.lblSubtitle)
    Me.PnlTitle.Controls.Add(Me.pbTitleLogo)
    Me.PnlTitle.Controls.Add(Me.PictureBox1)
    Me.PnlTitle.Controls.Add(Me.Panel9)
    Me.PnlTitle.Controls.Add(Me.Panel8)
    Me.PnlTitle.Controls.Add(Me.bnClose)
    Me.PnlTitle.Controls.Add(Me.bnMax)
    Me.PnlTitle.Controls.Add(Me.bnMin)
    Me.PnlTitle.Controls.Add(Me.lblTitle)
    Me.PnlTitle.Controls.Add(Me.PnlTopBar)
    Me.PnlTitle.Dock = System.Windows.Forms.DockStyle.Top
    Me.PnlTitle.Location = New System.Drawing.Point(3, 0)
    Me.PnlTitle.Name = "PnlTitle"
    Me.PnlTitle.Size = New System.Drawing.Size(983, 61)
    Me.PnlTitle.TabIndex = 63
    '
    'pbIsCloudVerified
    '
    Me.pbIsCloudVerified.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pbIsCloudVerified.Image = Global.ralvaVex.net.My.Resources.Resources.cloud_network2
    Me.pbIsCloudVerified.Location = New System.Drawing.Point(771, 11)
    Me.pbIsCloudVerified.Name = "pbIsCloudVerified"
    Me.pbIsCloudVerified.Size = New System.Drawing.Size(48, 48)
    Me.pbIsCloudVerified.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.pbIsCloudVerified.TabIndex = 65
    Me.pbIsCloudVerified.TabStop = False
    '
    'lblResizeTop
    '
    Me.lblResizeTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblResizeTop.BackColor = System.Drawing.Color.Transparent
    Me.lblResizeTop.Cursor = System.Windows.Forms.Cursors.SizeAll
    Me.lblResizeTop.Image = Global.ralvaVex.net.My.Resources.Resources.resize
    Me.lblResizeTop.Location = New System.Drawing.Point(954, 29)
    Me.lblResizeTop.Name = "lblResizeTop"
    Me.lblResizeTop.Size = New System.Drawing.Size(22, 18)
    Me.lblResizeTop.TabIndex = 64
    '
    'lblSupport2
    '
    Me.lblSupport2.AutoSize = True
    Me.lblSupport2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblSupport2.Location = New System.Drawing.Point(80, 41)
    Me.lblSupport2.Name = "lblSupport2"
    Me.lblSupport2.Size = New System.Drawing.Size(16, 13)
    Me.lblSupport2.TabIndex = 63
    Me.lblSupport2.Text = "..."
    '
    'lblSubtitle
    '
    Me.lblSubtitle.AutoSize = True
    Me.lblSubtitle.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblSubtitle.Location = New System.Drawing.Point(57, 41)
    Me.lblSubtitle.Name = "lblSubtitle"
    Me.lblSubtitle.Size = New System.Drawing.Size(16, 13)
    Me.lblSubtitle.TabIndex = 62
    Me.lblSubtitle.Text = "..."
    '
    'pbTitleLogo
    '
    Me.pbTitleLogo.Image = CType(resources.GetObject("pbTitleLogo.Image"), System.Drawing.Image)
    Me.pbTitleLogo.Location = New System.Drawing.Point(4, 11)
    Me.pbTitleLogo.Name = "pbTitleLogo"
    Me.pbTitleLogo.Size = New System.Drawing.Size(46, 46)
    Me.pbTitleLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.pbTitleLogo.TabIndex = 61
    Me.pbTitleLogo.TabStop = False
    '
    'PictureBox1
    '
    Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(825, 12)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(36, 46)
    Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictureBox1.TabIndex = 58
    Me.PictureBox1.TabStop = False
    '
    'Panel9
    '
    Me.Panel9.BackColor = System.Drawing.Color.RoyalBlue
    Me.Panel9.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel9.Location = New System.Drawing.Point(980, 0)
    Me.Panel9.Name = "Panel9"
    Me.Panel9.Size = New System.Drawing.Size(3, 61)
    Me.Panel9.TabIndex = 60
    '
    'Panel8
    '
    Me.Panel8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Panel8.BackColor = System.Drawing.Color.RoyalBlue
    Me.Panel8.Location = New System.Drawing.Point(872, 0)
    Me.Panel8.Name = "Panel8"
    Me.Panel8.Size = New System.Drawing.Size(112, 3)
    Me.Panel8.TabIndex = 59
    '
    'bnClose
    '
    Me.bnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bnClose.FlatAppearance.BorderSize = 0
    Me.bnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.bnClose.Image = Global.ralvaVex.net.My.Resources.Resources.close
    Me.bnClose.Location = New System.Drawing.Point(950, 3)
    Me.bnClose.Name = "bnClose"
    Me.bnClose.Size = New System.Drawing.Size(30, 23)
    Me.bnClose.TabIndex = 4
    Me.bnClose.UseVisualStyleBackColor = True
    '
    'bnMax
    '
    Me.bnMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bnMax.FlatAppearance.BorderSize = 0
    Me.bnMax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.bnMax.Image = Global.ralvaVex.net.My.Resources.Resources.maximize
    Me.bnMax.Location = New System.Drawing.Point(914, 3)
    Me.bnMax.Name = "bnMax"
    Me.bnMax.Size = New System.Drawing.Size(30, 23)
    Me.bnMax.TabIndex = 3
    Me.bnMax.UseVisualStyleBackColor = True
    '
    'bnMin
    '
    Me.bnMin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bnMin.FlatAppearance.BorderSize = 0
    Me.bnMin.FlatStyle = System.Windows.Forms.FlatStyle.Flat

End Sub

End Class
