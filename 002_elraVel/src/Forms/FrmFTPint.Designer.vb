Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFTPint
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFTPint))
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Ribbon1 = New Janus.Windows.Ribbon.Ribbon()
        Me.rTabBrowser = New Janus.Windows.Ribbon.RibbonTab()
        Me.RibbonGroup1 = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rcmdrefresh = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcCreate = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rgInfoLocal = New Janus.Windows.Ribbon.RibbonGroup()
        Me.TextBoxCommand1 = New Janus.Windows.Ribbon.TextBoxCommand()
        Me.TextBoxCommand4 = New Janus.Windows.Ribbon.TextBoxCommand()
        Me.cbCreateXML = New Janus.Windows.Ribbon.CheckBoxCommand()
        Me.TextBoxCommand2 = New Janus.Windows.Ribbon.TextBoxCommand()
        Me.TextBoxCommand3 = New Janus.Windows.Ribbon.TextBoxCommand()
        Me.TextBoxCommand5 = New Janus.Windows.Ribbon.TextBoxCommand()
        Me.txtstatus = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New Janus.Windows.EditControls.UIProgressBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        CType(Me.Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Ribbon1
        '
        Me.Ribbon1.BackstageMenuData = "<?xml version=""1.0"" encoding=""utf-8""?><BackstageMenu><ImageKey /><Key /><Text>F" & _
    "ile</Text></BackstageMenu>"
        Me.Ribbon1.EnableGlassEffect = False
        Me.Ribbon1.HelpButton.Image = CType(resources.GetObject("Ribbon1.HelpButton.Image"), System.Drawing.Image)
        Me.Ribbon1.HelpButton.Key = "HelpButton"
        Me.Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Size = New System.Drawing.Size(837, 141)
        Me.Ribbon1.SuperTipComponent.AutoPopDelay = 2000
        Me.Ribbon1.SuperTipComponent.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Ribbon1.SuperTipComponent.ImageList = Nothing
        Me.Ribbon1.TabIndex = 3
        Me.Ribbon1.Tabs.AddRange(New Janus.Windows.Ribbon.RibbonTab() {Me.rTabBrowser})
        Me.Ribbon1.Text = ""
        Me.Ribbon1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2007
        '
        'rTabBrowser
        '
        Me.rTabBrowser.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.RibbonGroup1, Me.rgInfoLocal})
        Me.rTabBrowser.Image = CType(resources.GetObject("rTabBrowser.Image"), System.Drawing.Image)
        Me.rTabBrowser.ImageKey = Nothing
        Me.rTabBrowser.Key = "rTabBrowser"
        Me.rTabBrowser.Name = "rTabBrowser"
        Me.rTabBrowser.Text = "Start"
        '
        'RibbonGroup1
        '
        Me.RibbonGroup1.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.rcmdrefresh, Me.bcCreate})
        Me.RibbonGroup1.DialogButtonSuperTipSettings.ImageListProvider = Me.RibbonGroup1
        Me.RibbonGroup1.Key = "RibbonGroup1"
        Me.RibbonGroup1.MergeType = Janus.Windows.Ribbon.CommandMergeType.Add
        Me.RibbonGroup1.Name = "RibbonGroup1"
        Me.RibbonGroup1.Text = "Standard"
        '
        'rcmdrefresh
        '
        Me.rcmdrefresh.Image = CType(resources.GetObject("rcmdrefresh.Image"), System.Drawing.Image)
        Me.rcmdrefresh.Key = "rcmdrefresh"
        Me.rcmdrefresh.Name = "rcmdrefresh"
        Me.rcmdrefresh.Text = "Refresh"
        '
        'bcCreate
        '
        Me.bcCreate.Image = CType(resources.GetObject("bcCreate.Image"), System.Drawing.Image)
        Me.bcCreate.Key = "bcCreate"
        Me.bcCreate.Name = "bcCreate"
        Me.bcCreate.Text = "Create CI-Web"
        '
        'rgInfoLocal
        '
        Me.rgInfoLocal.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.TextBoxCommand1, Me.TextBoxCommand4, Me.cbCreateXML, Me.TextBoxCommand2, Me.TextBoxCommand3, Me.TextBoxCommand5})
        Me.rgInfoLocal.DialogButtonSuperTipSettings.ImageListProvider = Me.rgInfoLocal
        Me.rgInfoLocal.Key = "rgInfoLocal"
        Me.rgInfoLocal.Name = "rgInfoLocal"
        Me.rgInfoLocal.Text = "Local Information"
        '
        'TextBoxCommand1
        '
        Me.TextBoxCommand1.Key = "TextBoxCommand1"
        Me.TextBoxCommand1.Name = "TextBoxCommand1"
        Me.TextBoxCommand1.Text = "Core ci-web:"
        Me.TextBoxCommand1.TextBox.Location = New System.Drawing.Point(184, 54)
        Me.TextBoxCommand1.TextBox.Name = ""
        Me.TextBoxCommand1.TextBox.TabIndex = 0
        '
        'TextBoxCommand4
        '
        Me.TextBoxCommand4.Key = "TextBoxCommand4"
        Me.TextBoxCommand4.Name = "TextBoxCommand4"
        Me.TextBoxCommand4.Text = "Core cylavik:"
        Me.TextBoxCommand4.TextBox.Location = New System.Drawing.Point(184, 76)
        Me.TextBoxCommand4.TextBox.Name = ""
        Me.TextBoxCommand4.TextBox.TabIndex = 4
        '
        'cbCreateXML
        '
        Me.cbCreateXML.CheckBox.BackColor = System.Drawing.Color.Transparent
        Me.cbCreateXML.CheckBox.Checked = True
        Me.cbCreateXML.CheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCreateXML.CheckBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.cbCreateXML.CheckBox.Location = New System.Drawing.Point(264, 98)
        Me.cbCreateXML.CheckBox.Name = ""
        Me.cbCreateXML.CheckBox.ShowFocusRectangle = False
        Me.cbCreateXML.CheckBox.Size = New System.Drawing.Size(20, 22)
        Me.cbCreateXML.CheckBox.TabIndex = 3
        Me.cbCreateXML.CheckBox.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        Me.cbCreateXML.Checked = True
        Me.cbCreateXML.ControlWidth = 20
        Me.cbCreateXML.Key = "cbCreateXML"
        Me.cbCreateXML.Name = "cbCreateXML"
        Me.cbCreateXML.Text = "Create user-XML"
        '
        'TextBoxCommand2
        '
        Me.TextBoxCommand2.Key = "TextBoxCommand2"
        Me.TextBoxCommand2.Name = "TextBoxCommand2"
        Me.TextBoxCommand2.Text = "Templates:"
        Me.TextBoxCommand2.TextBox.Location = New System.Drawing.Point(350, 54)
        Me.TextBoxCommand2.TextBox.Name = ""
        Me.TextBoxCommand2.TextBox.TabIndex = 1
        '
        'TextBoxCommand3
        '
        Me.TextBoxCommand3.Key = "TextBoxCommand3"
        Me.TextBoxCommand3.Name = "TextBoxCommand3"
        Me.TextBoxCommand3.Text = "XML-Files:"
        Me.TextBoxCommand3.TextBox.Location = New System.Drawing.Point(350, 76)
        Me.TextBoxCommand3.TextBox.Name = ""
        Me.TextBoxCommand3.TextBox.TabIndex = 2
        '
        'TextBoxCommand5
        '
        Me.TextBoxCommand5.Key = "TextBoxCommand5"
        Me.TextBoxCommand5.Name = "TextBoxCommand5"
        Me.TextBoxCommand5.Text = "Domain:"
        Me.TextBoxCommand5.TextBox.Location = New System.Drawing.Point(350, 98)
        Me.TextBoxCommand5.TextBox.Name = ""
        Me.TextBoxCommand5.TextBox.TabIndex = 5
        '
        'txtstatus
        '
        Me.txtstatus.Location = New System.Drawing.Point(606, 106)
        Me.txtstatus.Name = "txtstatus"
        Me.txtstatus.Size = New System.Drawing.Size(85, 22)
        Me.txtstatus.TabIndex = 18
        Me.txtstatus.Visible = False
        Me.txtstatus.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(603, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Download Speed:"
        Me.Label7.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBar1.Location = New System.Drawing.Point(606, 65)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(174, 23)
        Me.ProgressBar1.TabIndex = 17
        Me.ProgressBar1.Visible = False
        Me.ProgressBar1.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        Me.ProgressBar1.VisualStyleManager = Me.VisualStyleManager1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GridEX1)
        Me.Panel1.Controls.Add(Me.txtstatus)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 141)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(837, 0)
        Me.Panel1.TabIndex = 5
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        GridEXLayout1.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEXLayout1
        Me.GridEX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX1.DynamicFiltering = True
        Me.GridEX1.FilterMode = Janus.Windows.GridEX.FilterMode.Automatic
        Me.GridEX1.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.GridEX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX1.Location = New System.Drawing.Point(0, 0)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
        Me.GridEX1.Size = New System.Drawing.Size(837, 0)
        Me.GridEX1.TabIndex = 59
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        Me.GridEX1.VisualStyleManager = Me.VisualStyleManager1
        '
        'FrmFTPint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(837, 123)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Ribbon1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(200, 199)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFTPint"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Intranet"
        Me.Text = "Intranet"
        CType(Me.Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Ribbon1 As Janus.Windows.Ribbon.Ribbon
    Friend WithEvents rTabBrowser As Janus.Windows.Ribbon.RibbonTab
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RibbonGroup1 As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents rcmdrefresh As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents bcCreate As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents txtstatus As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As Janus.Windows.EditControls.UIProgressBar
    Friend WithEvents rgInfoLocal As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents TextBoxCommand1 As Janus.Windows.Ribbon.TextBoxCommand
    Friend WithEvents TextBoxCommand2 As Janus.Windows.Ribbon.TextBoxCommand
    Friend WithEvents TextBoxCommand3 As Janus.Windows.Ribbon.TextBoxCommand
    Friend WithEvents cbCreateXML As Janus.Windows.Ribbon.CheckBoxCommand
    Friend WithEvents TextBoxCommand4 As Janus.Windows.Ribbon.TextBoxCommand
    Friend WithEvents TextBoxCommand5 As Janus.Windows.Ribbon.TextBoxCommand
End Class
End Namespace
