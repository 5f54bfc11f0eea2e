Partial Class Mainform
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das
    '     Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Mainform))
        Dim UiStatusBarPanel1 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Dim UiStatusBarPanel2 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Dim UiStatusBarPanel3 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Dim UiStatusBarPanel4 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Dim UiStatusBarPanel5 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Dim UiStatusBarPanel6 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.UiPanelManager1 = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.uiPanelErr = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanelErrContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.lblErrInfo = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.uipNav = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uipnEditor = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipneditorContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipnSpecial = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipnSpecialContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipnTemplate = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipnTemplateContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipnStatistic = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipnStatisticContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipnSupport = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipnSupportContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipnGroups = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipnGroupsContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uiPnFtp = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPnFtpContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uiPanelCloud = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanelCloudContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.lblIntoCloud = New System.Windows.Forms.Label()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.lblCloudProducts = New System.Windows.Forms.Label()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.lblCloudVSDesktop = New System.Windows.Forms.Label()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.lblRoamingSignatures = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cbNeverShowCloud = New Janus.Windows.EditControls.UICheckBox()
        Me.bnCloseCloudInfo = New Janus.Windows.EditControls.UIButton()
        Me.pnlTopInfo = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.uiPanel1 = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uiPError = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPErrorContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.EditBox1 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.uipEditor = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanel2Container = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipSpecial = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipSpecialContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipTemplate = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipTemplateContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uiPStatistic = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPStatisticContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipSupport = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipSupportContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipGroups = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipGroupsContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uiPFTP = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPFTPContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.ebOtherUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.DropDownCommand1 = New Janus.Windows.Ribbon.DropDownCommand()
        Me.uiPanel0 = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.Ribbon1 = New Janus.Windows.Ribbon.Ribbon()
        Me.btLanguage = New Janus.Windows.Ribbon.BackstageTab()
        Me.BackstageTabControl1 = New Janus.Windows.Ribbon.BackstageTabControl()
        Me.gbLanguages = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblLanguages = New System.Windows.Forms.Label()
        Me.cboLanguages = New Janus.Windows.EditControls.UIComboBox()
        Me.uibAcceptOther = New Janus.Windows.EditControls.UIButton()
        Me.lblLngInfo = New System.Windows.Forms.Label()
        Me.uibEnglish = New Janus.Windows.EditControls.UIButton()
        Me.uibGerman = New Janus.Windows.EditControls.UIButton()
        Me.bcOptions = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcExit = New Janus.Windows.Ribbon.ButtonCommand()
        Me.ctUpdate = New Janus.Windows.Ribbon.RibbonContextualTab()
        Me.rtUpdate = New Janus.Windows.Ribbon.RibbonTab()
        Me.rgUpdate = New Janus.Windows.Ribbon.RibbonGroup()
        Me.lblcmdUpdate1 = New Janus.Windows.Ribbon.LabelCommand()
        Me.lblcmdUpdate2 = New Janus.Windows.Ribbon.LabelCommand()
        Me.sc1 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.lblcmdUpdate3 = New Janus.Windows.Ribbon.LabelCommand()
        Me.lblcmdUpdate4 = New Janus.Windows.Ribbon.LabelCommand()
        Me.sc2 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.rcmdupdate2 = New Janus.Windows.Ribbon.ButtonCommand()
        Me.ddcmdoptions = New Janus.Windows.Ribbon.DropDownCommand()
        Me.rbexit = New Janus.Windows.Ribbon.DropDownCommand()
        Me.rcmdlogin = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdconfigcisign = New Janus.Windows.Ribbon.ButtonCommand()
        Me.RibbonTab1 = New Janus.Windows.Ribbon.RibbonTab()
        Me.RibbonGroup2 = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rgrpMode = New Janus.Windows.Ribbon.RibbonGroup()
        Me.cbCylaVikMode = New Janus.Windows.Ribbon.ButtonCommand()
        Me.cbCIMPMode = New Janus.Windows.Ribbon.ButtonCommand()
        Me.cmdDirectory = New Janus.Windows.Ribbon.DropDownCommand()
        Me.rgTools = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rcddRTFtxt = New Janus.Windows.Ribbon.DropDownCommand()
        Me.ddcRtfAndText = New Janus.Windows.Ribbon.DropDownCommand()
        Me.ddcRtfOnly = New Janus.Windows.Ribbon.DropDownCommand()
        Me.ddcTxtOnly = New Janus.Windows.Ribbon.DropDownCommand()
        Me.rcmdeditrtf = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdedittxt = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdproject = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdupdate = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdConvertToUnicode = New Janus.Windows.Ribbon.ButtonCommand()
        Me.cbRtfTxtAuto = New Janus.Windows.Ribbon.ButtonCommand()
        Me.cbUnicodeAuto = New Janus.Windows.Ribbon.ButtonCommand()
        Me.cbcSpecialVarContainer = New Janus.Windows.Ribbon.ContainerControlCommand()
        Me.cbcSpecialVar = New Janus.Windows.EditControls.UIComboBox()
        Me.bcCloud = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rgPictures = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rcmdimportpicture = New Janus.Windows.Ribbon.ButtonCommand()
        Me.Gallery1 = New Janus.Windows.Ribbon.Gallery()
        Me.rgrpPreview = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rcmdpreviewhtmcisign = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdpreviewrtfcisign = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdpreviewtxtcisign = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rgCylaVik = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rcmdstartcisign = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmddeploy = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdimport = New Janus.Windows.Ribbon.ButtonCommand()
        Me.RibbonGroup5 = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rcmdhelp = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdSupport = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcHowTo = New Janus.Windows.Ribbon.ButtonCommand()
        Me.RibbonTab2 = New Janus.Windows.Ribbon.RibbonTab()
        Me.rgTestCenter = New Janus.Windows.Ribbon.RibbonGroup()
        Me.ContainerControlCommand2 = New Janus.Windows.Ribbon.ContainerControlCommand()
        Me.ContainerControlCommand1 = New Janus.Windows.Ribbon.ContainerControlCommand()
        Me.CalendarCombo1 = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.SeparatorCommand2 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.bcRun2 = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcPrevMgr = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rcmdconfigcisign2 = New Janus.Windows.Ribbon.ButtonCommand()
        Me.SeparatorCommand3 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.bcUserEdit = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcUserAdmin = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rgTcInfo = New Janus.Windows.Ribbon.RibbonGroup()
        Me.lblTestHeader = New Janus.Windows.Ribbon.LabelCommand()
        Me.lblcmdTestHeader2 = New Janus.Windows.Ribbon.LabelCommand()
        Me.rtTools = New Janus.Windows.Ribbon.RibbonTab()
        Me.RibbonGroup6 = New Janus.Windows.Ribbon.RibbonGroup()
        Me.lblcmdParamHeader = New Janus.Windows.Ribbon.LabelCommand()
        Me.TextBoxCommand1 = New Janus.Windows.Ribbon.TextBoxCommand()
        Me.rcmdparamstartcisign = New Janus.Windows.Ribbon.ButtonCommand()
        Me.RibbonGroup3 = New Janus.Windows.Ribbon.RibbonGroup()
        Me.bcwpcompatible = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcComapre = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcCloudImport = New Janus.Windows.Ribbon.ButtonCommand()
        Me.UiStatusBar1 = New Janus.Windows.UI.StatusBar.UIStatusBar()
        Me.ButtonCommand1 = New Janus.Windows.Ribbon.ButtonCommand()
        Me.ButtonCommand2 = New Janus.Windows.Ribbon.ButtonCommand()
        Me.ButtonCommand4 = New Janus.Windows.Ribbon.ButtonCommand()
        Me.ButtonCommand3 = New Janus.Windows.Ribbon.ButtonCommand()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.uiPanelCloudC = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanelCloudCContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPanelErr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelErr.SuspendLayout()
        Me.uiPanelErrContainer.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uipNav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipNav.SuspendLayout()
        CType(Me.uipnEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipnEditor.SuspendLayout()
        CType(Me.uipnSpecial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipnSpecial.SuspendLayout()
        CType(Me.uipnTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipnTemplate.SuspendLayout()
        CType(Me.uipnStatistic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipnStatistic.SuspendLayout()
        CType(Me.uipnSupport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipnSupport.SuspendLayout()
        CType(Me.uipnGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipnGroups.SuspendLayout()
        CType(Me.uiPnFtp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPnFtp.SuspendLayout()
        CType(Me.uiPanelCloud, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelCloud.SuspendLayout()
        Me.uiPanelCloudContainer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlTopInfo.SuspendLayout()
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel1.SuspendLayout()
        CType(Me.uiPError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPError.SuspendLayout()
        Me.uiPErrorContainer.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uipEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipEditor.SuspendLayout()
        CType(Me.uipSpecial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipSpecial.SuspendLayout()
        CType(Me.uipTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipTemplate.SuspendLayout()
        CType(Me.uiPStatistic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPStatistic.SuspendLayout()
        CType(Me.uipSupport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipSupport.SuspendLayout()
        CType(Me.uipGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipGroups.SuspendLayout()
        CType(Me.uiPFTP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPFTP.SuspendLayout()
        CType(Me.uiPanel0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ribbon1.SuspendLayout()
        Me.BackstageTabControl1.SuspendLayout()
        CType(Me.gbLanguages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLanguages.SuspendLayout()
        CType(Me.uiPanelCloudC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelCloudC.SuspendLayout()
        Me.SuspendLayout()
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.System
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'UiPanelManager1
        '
        Me.UiPanelManager1.ContainerControl = Me
        Me.UiPanelManager1.DockingStyleMode = Janus.Windows.UI.Dock.DockingStyleMode.Office2010
        Me.UiPanelManager1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.UiPanelManager1.VisualStyleManager = Me.VisualStyleManager1
        '
        'uiPanelErr
        '
        Me.uiPanelErr.Id = New System.Guid("1aa35d33-6b81-4088-b3a9-d98b316cdcff")
        Me.UiPanelManager1.Panels.Add(Me.uiPanelErr)
        '
        'uipNav
        '
        Me.uipNav.Id = New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6")
        Me.uipNav.StaticGroup = True
        '
        'uipnEditor
        '
        Me.uipnEditor.Id = New System.Guid("4692a707-9c81-4b9b-8662-d854b3dd4670")
        Me.uipNav.Panels.Add(Me.uipnEditor)
        '
        'uipnSpecial
        '
        Me.uipnSpecial.Id = New System.Guid("ff8aa168-fd4c-40a2-ae7e-2637a5edb488")
        Me.uipNav.Panels.Add(Me.uipnSpecial)
        '
        'uipnTemplate
        '
        Me.uipnTemplate.Id = New System.Guid("a68b6261-ec9f-40f7-9e82-5af8b5674e41")
        Me.uipNav.Panels.Add(Me.uipnTemplate)
        '
        'uipnStatistic
        '
        Me.uipnStatistic.Id = New System.Guid("e7b484a0-b242-4011-aea0-589d494f3b8f")
        Me.uipNav.Panels.Add(Me.uipnStatistic)
        '
        'uipnSupport
        '
        Me.uipnSupport.Id = New System.Guid("fb3eaa93-6b9c-418e-8d48-0b7ef6954642")
        Me.uipNav.Panels.Add(Me.uipnSupport)
        '
        'uipnGroups
        '
        Me.uipnGroups.Id = New System.Guid("e726af6f-a5d1-4cc4-9cae-adcf53514773")
        Me.uipNav.Panels.Add(Me.uipnGroups)
        '
        'uiPnFtp
        '
        Me.uiPnFtp.Id = New System.Guid("aae370be-097a-415c-952b-8aa2360c2156")
        Me.uipNav.Panels.Add(Me.uiPnFtp)
        Me.UiPanelManager1.Panels.Add(Me.uipNav)
        '
        'uiPanelCloud
        '
        Me.uiPanelCloud.Id = New System.Guid("b647fe52-fd4f-473e-87db-8002fdad0abd")
        Me.UiPanelManager1.Panels.Add(Me.uiPanelCloud)
        '
        'uiPanel1
        '
        Me.uiPanel1.Id = New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094")
        Me.uiPanel1.StaticGroup = True
        '
        'uiPError
        '
        Me.uiPError.Id = New System.Guid("c30064d1-ce6d-41a4-84a8-1e44c9a2a9b1")
        Me.uiPanel1.Panels.Add(Me.uiPError)
        '
        'uipEditor
        '
        Me.uipEditor.Id = New System.Guid("9e714744-5890-4638-a7d5-cc3e9ab7af45")
        Me.uiPanel1.Panels.Add(Me.uipEditor)
        '
        'uipSpecial
        '
        Me.uipSpecial.Id = New System.Guid("63c45f13-d85c-4d71-8bb8-76276228163f")
        Me.uiPanel1.Panels.Add(Me.uipSpecial)
        '
        'uipTemplate
        '
        Me.uipTemplate.Id = New System.Guid("999aaaf4-2b98-4207-aede-ff1df24f6bc1")
        Me.uiPanel1.Panels.Add(Me.uipTemplate)
        '
        'uiPStatistic
        '
        Me.uiPStatistic.Id = New System.Guid("3f7b157d-d33a-4c93-99ba-706ef4ac4719")
        Me.uiPanel1.Panels.Add(Me.uiPStatistic)
        '
        'uipSupport
        '
        Me.uipSupport.Id = New System.Guid("e653b70e-a5be-497f-9a8c-3b9c26249a7c")
        Me.uiPanel1.Panels.Add(Me.uipSupport)
        '
        'uipGroups
        '
        Me.uipGroups.Id = New System.Guid("8eddac71-ce69-4505-b0d2-80c486969b7c")
        Me.uiPanel1.Panels.Add(Me.uipGroups)
        '
        'uiPFTP
        '
        Me.uiPFTP.Id = New System.Guid("ea9a5021-4b70-4b36-bb2e-28f2096c9c1d")
        Me.uiPanel1.Panels.Add(Me.uiPFTP)
        Me.UiPanelManager1.Panels.Add(Me.uiPanel1)
        Me.UiPanelManager1.BeginPanelInfo()
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("1aa35d33-6b81-4088-b3a9-d98b316cdcff"), Janus.Windows.UI.Dock.PanelDockStyle.Top, New System.Drawing.Size(1155, 30), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6"), Janus.Windows.UI.Dock.PanelGroupStyle.OutlookNavigationBar, Janus.Windows.UI.Dock.PanelDockStyle.Left, True, New System.Drawing.Size(256, 549), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("4692a707-9c81-4b9b-8662-d854b3dd4670"), New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6"), -1, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("ff8aa168-fd4c-40a2-ae7e-2637a5edb488"), New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6"), -1, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("a68b6261-ec9f-40f7-9e82-5af8b5674e41"), New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6"), -1, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("e7b484a0-b242-4011-aea0-589d494f3b8f"), New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6"), -1, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("fb3eaa93-6b9c-418e-8d48-0b7ef6954642"), New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6"), -1, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("e726af6f-a5d1-4cc4-9cae-adcf53514773"), New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6"), -1, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("aae370be-097a-415c-952b-8aa2360c2156"), New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6"), -1, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("b647fe52-fd4f-473e-87db-8002fdad0abd"), Janus.Windows.UI.Dock.PanelDockStyle.Right, New System.Drawing.Size(400, 549), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), Janus.Windows.UI.Dock.PanelGroupStyle.Standard, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(499, 549), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("c30064d1-ce6d-41a4-84a8-1e44c9a2a9b1"), New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), 173, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("9e714744-5890-4638-a7d5-cc3e9ab7af45"), New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), 95, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("63c45f13-d85c-4d71-8bb8-76276228163f"), New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), 59, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("999aaaf4-2b98-4207-aede-ff1df24f6bc1"), New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), 66, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("3f7b157d-d33a-4c93-99ba-706ef4ac4719"), New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), 67, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("e653b70e-a5be-497f-9a8c-3b9c26249a7c"), New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), 66, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("8eddac71-ce69-4505-b0d2-80c486969b7c"), New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), 177, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("ea9a5021-4b70-4b36-bb2e-28f2096c9c1d"), New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), 66, True)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("de08b236-674d-418a-b431-02720037c0c2"), Janus.Windows.UI.Dock.PanelGroupStyle.OutlookNavigationBar, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("6fc31f04-9897-4b40-b500-ae2c3efd7094"), Janus.Windows.UI.Dock.PanelGroupStyle.Standard, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("9e714744-5890-4638-a7d5-cc3e9ab7af45"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("35d22aa4-9c58-459d-abdc-9a6d43a22051"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("7ba7c1e1-7015-4070-86f5-c78185dfbae6"), Janus.Windows.UI.Dock.PanelGroupStyle.OutlookNavigationBar, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("4692a707-9c81-4b9b-8662-d854b3dd4670"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("2d9ba71f-4c6d-4763-aa4b-3e4c8cbbe1e0"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("e726af6f-a5d1-4cc4-9cae-adcf53514773"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("8eddac71-ce69-4505-b0d2-80c486969b7c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("ff8aa168-fd4c-40a2-ae7e-2637a5edb488"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("63c45f13-d85c-4d71-8bb8-76276228163f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("e7b484a0-b242-4011-aea0-589d494f3b8f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("3f7b157d-d33a-4c93-99ba-706ef4ac4719"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("fb3eaa93-6b9c-418e-8d48-0b7ef6954642"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("e653b70e-a5be-497f-9a8c-3b9c26249a7c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("aae370be-097a-415c-952b-8aa2360c2156"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("ea9a5021-4b70-4b36-bb2e-28f2096c9c1d"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("c30064d1-ce6d-41a4-84a8-1e44c9a2a9b1"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("a68b6261-ec9f-40f7-9e82-5af8b5674e41"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("999aaaf4-2b98-4207-aede-ff1df24f6bc1"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("1aa35d33-6b81-4088-b3a9-d98b316cdcff"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("b647fe52-fd4f-473e-87db-8002fdad0abd"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.EndPanelInfo()
        '
        'uiPanelErr
        '
        Me.uiPanelErr.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPanelErr.InnerContainer = Me.uiPanelErrContainer
        Me.uiPanelErr.Location = New System.Drawing.Point(3, 148)
        Me.uiPanelErr.Name = "uiPanelErr"
        Me.uiPanelErr.Size = New System.Drawing.Size(1155, 30)
        Me.uiPanelErr.TabIndex = 4
        Me.uiPanelErr.Text = "PanelErr"
        '
        'uiPanelErrContainer
        '
        Me.uiPanelErrContainer.Controls.Add(Me.lblErrInfo)
        Me.uiPanelErrContainer.Controls.Add(Me.PictureBox2)
        Me.uiPanelErrContainer.Location = New System.Drawing.Point(1, 1)
        Me.uiPanelErrContainer.Name = "uiPanelErrContainer"
        Me.uiPanelErrContainer.Size = New System.Drawing.Size(1153, 24)
        Me.uiPanelErrContainer.TabIndex = 0
        '
        'lblErrInfo
        '
        Me.lblErrInfo.AutoSize = True
        Me.lblErrInfo.Location = New System.Drawing.Point(30, 6)
        Me.lblErrInfo.Name = "lblErrInfo"
        Me.lblErrInfo.Size = New System.Drawing.Size(82, 13)
        Me.lblErrInfo.TabIndex = 3
        Me.lblErrInfo.Text = "Synced value..."
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.sign_warning
        Me.PictureBox2.Location = New System.Drawing.Point(6, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 2
        Me.PictureBox2.TabStop = False
        '
        'uipNav
        '
        Me.uipNav.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uipNav.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.OutlookNavigationBar
        Me.uipNav.Location = New System.Drawing.Point(3, 178)
        Me.uipNav.Name = "uipNav"
        Me.uipNav.SelectedPanel = Me.uipnEditor
        Me.uipNav.Size = New System.Drawing.Size(256, 549)
        Me.uipNav.TabIndex = 4
        '
        'uipnEditor
        '
        Me.uipnEditor.Image = CType(resources.GetObject("uipnEditor.Image"), System.Drawing.Image)
        Me.uipnEditor.InnerContainer = Me.uipneditorContainer
        Me.uipnEditor.Location = New System.Drawing.Point(0, 0)
        Me.uipnEditor.Name = "uipnEditor"
        Me.uipnEditor.Size = New System.Drawing.Size(252, 317)
        Me.uipnEditor.TabIndex = 4
        Me.uipnEditor.Text = "Editor"
        '
        'uipneditorContainer
        '
        Me.uipneditorContainer.Location = New System.Drawing.Point(1, 40)
        Me.uipneditorContainer.Name = "uipneditorContainer"
        Me.uipneditorContainer.Size = New System.Drawing.Size(250, 277)
        Me.uipneditorContainer.TabIndex = 0
        '
        'uipnSpecial
        '
        Me.uipnSpecial.Image = CType(resources.GetObject("uipnSpecial.Image"), System.Drawing.Image)
        Me.uipnSpecial.InnerContainer = Me.uipnSpecialContainer
        Me.uipnSpecial.Location = New System.Drawing.Point(0, 0)
        Me.uipnSpecial.Name = "uipnSpecial"
        Me.uipnSpecial.Size = New System.Drawing.Size(252, 317)
        Me.uipnSpecial.TabIndex = 4
        Me.uipnSpecial.Text = "Spezialvariables / Marketing"
        '
        'uipnSpecialContainer
        '
        Me.uipnSpecialContainer.Location = New System.Drawing.Point(1, 40)
        Me.uipnSpecialContainer.Name = "uipnSpecialContainer"
        Me.uipnSpecialContainer.Size = New System.Drawing.Size(250, 277)
        Me.uipnSpecialContainer.TabIndex = 0
        '
        'uipnTemplate
        '
        Me.uipnTemplate.Image = CType(resources.GetObject("uipnTemplate.Image"), System.Drawing.Image)
        Me.uipnTemplate.InnerContainer = Me.uipnTemplateContainer
        Me.uipnTemplate.Location = New System.Drawing.Point(0, 0)
        Me.uipnTemplate.Name = "uipnTemplate"
        Me.uipnTemplate.Size = New System.Drawing.Size(252, 317)
        Me.uipnTemplate.TabIndex = 4
        Me.uipnTemplate.Text = "Templates"
        '
        'uipnTemplateContainer
        '
        Me.uipnTemplateContainer.Location = New System.Drawing.Point(1, 40)
        Me.uipnTemplateContainer.Name = "uipnTemplateContainer"
        Me.uipnTemplateContainer.Size = New System.Drawing.Size(250, 277)
        Me.uipnTemplateContainer.TabIndex = 0
        '
        'uipnStatistic
        '
        Me.uipnStatistic.Image = CType(resources.GetObject("uipnStatistic.Image"), System.Drawing.Image)
        Me.uipnStatistic.InnerContainer = Me.uipnStatisticContainer
        Me.uipnStatistic.Location = New System.Drawing.Point(0, 0)
        Me.uipnStatistic.Name = "uipnStatistic"
        Me.uipnStatistic.Size = New System.Drawing.Size(252, 317)
        Me.uipnStatistic.TabIndex = 4
        Me.uipnStatistic.Text = "Statistic"
        '
        'uipnStatisticContainer
        '
        Me.uipnStatisticContainer.Location = New System.Drawing.Point(1, 40)
        Me.uipnStatisticContainer.Name = "uipnStatisticContainer"
        Me.uipnStatisticContainer.Size = New System.Drawing.Size(250, 277)
        Me.uipnStatisticContainer.TabIndex = 0
        '
        'uipnSupport
        '
        Me.uipnSupport.Image = CType(resources.GetObject("uipnSupport.Image"), System.Drawing.Image)
        Me.uipnSupport.InnerContainer = Me.uipnSupportContainer
        Me.uipnSupport.Location = New System.Drawing.Point(0, 0)
        Me.uipnSupport.Name = "uipnSupport"
        Me.uipnSupport.Size = New System.Drawing.Size(252, 317)
        Me.uipnSupport.TabIndex = 4
        Me.uipnSupport.Text = "Support"
        '
        'uipnSupportContainer
        '
        Me.uipnSupportContainer.Location = New System.Drawing.Point(1, 40)
        Me.uipnSupportContainer.Name = "uipnSupportContainer"
        Me.uipnSupportContainer.Size = New System.Drawing.Size(250, 277)
        Me.uipnSupportContainer.TabIndex = 0
        '
        'uipnGroups
        '
        Me.uipnGroups.Closed = True
        Me.uipnGroups.Image = CType(resources.GetObject("uipnGroups.Image"), System.Drawing.Image)
        Me.uipnGroups.InnerContainer = Me.uipnGroupsContainer
        Me.uipnGroups.Location = New System.Drawing.Point(0, 0)
        Me.uipnGroups.Name = "uipnGroups"
        Me.uipnGroups.Size = New System.Drawing.Size(252, 317)
        Me.uipnGroups.TabIndex = 4
        Me.uipnGroups.Text = "Groups"
        '
        'uipnGroupsContainer
        '
        Me.uipnGroupsContainer.Location = New System.Drawing.Point(0, 0)
        Me.uipnGroupsContainer.Name = "uipnGroupsContainer"
        Me.uipnGroupsContainer.Size = New System.Drawing.Size(252, 316)
        Me.uipnGroupsContainer.TabIndex = 0
        '
        'uiPnFtp
        '
        Me.uiPnFtp.Image = CType(resources.GetObject("uiPnFtp.Image"), System.Drawing.Image)
        Me.uiPnFtp.InnerContainer = Me.uiPnFtpContainer
        Me.uiPnFtp.Location = New System.Drawing.Point(0, 0)
        Me.uiPnFtp.Name = "uiPnFtp"
        Me.uiPnFtp.Size = New System.Drawing.Size(252, 317)
        Me.uiPnFtp.TabIndex = 4
        Me.uiPnFtp.Text = "Web-Interface"
        '
        'uiPnFtpContainer
        '
        Me.uiPnFtpContainer.Location = New System.Drawing.Point(1, 40)
        Me.uiPnFtpContainer.Name = "uiPnFtpContainer"
        Me.uiPnFtpContainer.Size = New System.Drawing.Size(250, 277)
        Me.uiPnFtpContainer.TabIndex = 0
        '
        'uiPanelCloud
        '
        Me.uiPanelCloud.BackColor = System.Drawing.SystemColors.ControlDark
        Me.uiPanelCloud.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPanelCloud.InnerContainer = Me.uiPanelCloudContainer
        Me.uiPanelCloud.Location = New System.Drawing.Point(758, 178)
        Me.uiPanelCloud.Name = "uiPanelCloud"
        Me.uiPanelCloud.Size = New System.Drawing.Size(400, 549)
        Me.uiPanelCloud.TabIndex = 4
        Me.uiPanelCloud.Text = "CI-Cloud-Portal"
        '
        'uiPanelCloudContainer
        '
        Me.uiPanelCloudContainer.BackColor = System.Drawing.SystemColors.Control
        Me.uiPanelCloudContainer.Controls.Add(Me.lblIntoCloud)
        Me.uiPanelCloudContainer.Controls.Add(Me.LinkLabel4)
        Me.uiPanelCloudContainer.Controls.Add(Me.lblCloudProducts)
        Me.uiPanelCloudContainer.Controls.Add(Me.LinkLabel3)
        Me.uiPanelCloudContainer.Controls.Add(Me.lblCloudVSDesktop)
        Me.uiPanelCloudContainer.Controls.Add(Me.LinkLabel2)
        Me.uiPanelCloudContainer.Controls.Add(Me.lblRoamingSignatures)
        Me.uiPanelCloudContainer.Controls.Add(Me.LinkLabel1)
        Me.uiPanelCloudContainer.Controls.Add(Me.Label3)
        Me.uiPanelCloudContainer.Controls.Add(Me.Panel2)
        Me.uiPanelCloudContainer.Controls.Add(Me.pnlTopInfo)
        Me.uiPanelCloudContainer.Location = New System.Drawing.Point(5, 1)
        Me.uiPanelCloudContainer.Name = "uiPanelCloudContainer"
        Me.uiPanelCloudContainer.Size = New System.Drawing.Size(394, 547)
        Me.uiPanelCloudContainer.TabIndex = 0
        '
        'lblIntoCloud
        '
        Me.lblIntoCloud.AutoSize = True
        Me.lblIntoCloud.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntoCloud.Location = New System.Drawing.Point(30, 345)
        Me.lblIntoCloud.Name = "lblIntoCloud"
        Me.lblIntoCloud.Size = New System.Drawing.Size(152, 17)
        Me.lblIntoCloud.TabIndex = 55
        Me.lblIntoCloud.Text = "Wechseln in die CI-Cloud"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Location = New System.Drawing.Point(46, 370)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(124, 13)
        Me.LinkLabel4.TabIndex = 54
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Weitere Informationen"
        '
        'lblCloudProducts
        '
        Me.lblCloudProducts.AutoSize = True
        Me.lblCloudProducts.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloudProducts.Location = New System.Drawing.Point(30, 280)
        Me.lblCloudProducts.Name = "lblCloudProducts"
        Me.lblCloudProducts.Size = New System.Drawing.Size(223, 17)
        Me.lblCloudProducts.TabIndex = 53
        Me.lblCloudProducts.Text = "CI-Cloud Produkt- und Preisüberischt"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(46, 305)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(124, 13)
        Me.LinkLabel3.TabIndex = 52
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Weitere Informationen"
        '
        'lblCloudVSDesktop
        '
        Me.lblCloudVSDesktop.AutoSize = True
        Me.lblCloudVSDesktop.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloudVSDesktop.Location = New System.Drawing.Point(30, 215)
        Me.lblCloudVSDesktop.Name = "lblCloudVSDesktop"
        Me.lblCloudVSDesktop.Size = New System.Drawing.Size(255, 17)
        Me.lblCloudVSDesktop.TabIndex = 51
        Me.lblCloudVSDesktop.Text = "Cloud oder Desktop Produkte verwenden?"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(46, 240)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(124, 13)
        Me.LinkLabel2.TabIndex = 50
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Weitere Informationen"
        '
        'lblRoamingSignatures
        '
        Me.lblRoamingSignatures.AutoSize = True
        Me.lblRoamingSignatures.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRoamingSignatures.Location = New System.Drawing.Point(30, 150)
        Me.lblRoamingSignatures.Name = "lblRoamingSignatures"
        Me.lblRoamingSignatures.Size = New System.Drawing.Size(126, 17)
        Me.lblRoamingSignatures.TabIndex = 49
        Me.lblRoamingSignatures.Text = "Roaming Signaturen"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(46, 175)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(124, 13)
        Me.LinkLabel1.TabIndex = 48
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Weitere Informationen"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(394, 86)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "Es gibt wichtige Informationen für Kunden die bereits zu Microsoft 365 gewechsel" &
    "t haben, aber auch für Kunden, die dies in Zukunft vorhaben."
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cbNeverShowCloud)
        Me.Panel2.Controls.Add(Me.bnCloseCloudInfo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 453)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(394, 94)
        Me.Panel2.TabIndex = 46
        '
        'cbNeverShowCloud
        '
        Me.cbNeverShowCloud.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbNeverShowCloud.Location = New System.Drawing.Point(22, 60)
        Me.cbNeverShowCloud.Name = "cbNeverShowCloud"
        Me.cbNeverShowCloud.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.cbNeverShowCloud.Size = New System.Drawing.Size(345, 23)
        Me.cbNeverShowCloud.TabIndex = 45
        Me.cbNeverShowCloud.Text = "Never display this dialog in future"
        Me.cbNeverShowCloud.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnCloseCloudInfo
        '
        Me.bnCloseCloudInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bnCloseCloudInfo.BackColor = System.Drawing.Color.Snow
        Me.bnCloseCloudInfo.Image = My.Resources.Resources.check
        Me.bnCloseCloudInfo.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.bnCloseCloudInfo.Location = New System.Drawing.Point(22, 22)
        Me.bnCloseCloudInfo.Name = "bnCloseCloudInfo"
        Me.bnCloseCloudInfo.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.bnCloseCloudInfo.Size = New System.Drawing.Size(106, 32)
        Me.bnCloseCloudInfo.TabIndex = 44
        Me.bnCloseCloudInfo.Text = "&Close"
        Me.bnCloseCloudInfo.VisualStyleManager = Me.VisualStyleManager1
        '
        'pnlTopInfo
        '
        Me.pnlTopInfo.BackColor = System.Drawing.Color.White
        Me.pnlTopInfo.Controls.Add(Me.Label2)
        Me.pnlTopInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopInfo.Name = "pnlTopInfo"
        Me.pnlTopInfo.Size = New System.Drawing.Size(394, 55)
        Me.pnlTopInfo.TabIndex = 45
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(269, 30)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Microsoft 365 - Information"
        '
        'uiPanel1
        '
        Me.uiPanel1.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPanel1.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPanel1.Location = New System.Drawing.Point(259, 178)
        Me.uiPanel1.Name = "uiPanel1"
        Me.uiPanel1.Size = New System.Drawing.Size(499, 549)
        Me.uiPanel1.TabIndex = 4
        '
        'uiPError
        '
        Me.uiPError.InnerContainer = Me.uiPErrorContainer
        Me.uiPError.Location = New System.Drawing.Point(0, 0)
        Me.uiPError.Name = "uiPError"
        Me.uiPError.Size = New System.Drawing.Size(499, 154)
        Me.uiPError.TabIndex = 4
        Me.uiPError.Text = "Error"
        '
        'uiPErrorContainer
        '
        Me.uiPErrorContainer.BackColor = System.Drawing.SystemColors.Control
        Me.uiPErrorContainer.Controls.Add(Me.Panel1)
        Me.uiPErrorContainer.Location = New System.Drawing.Point(1, 23)
        Me.uiPErrorContainer.Name = "uiPErrorContainer"
        Me.uiPErrorContainer.Size = New System.Drawing.Size(497, 130)
        Me.uiPErrorContainer.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.Controls.Add(Me.EditBox1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(497, 130)
        Me.Panel1.TabIndex = 0
        '
        'EditBox1
        '
        Me.EditBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EditBox1.BackColor = System.Drawing.SystemColors.Info
        Me.EditBox1.Location = New System.Drawing.Point(35, 32)
        Me.EditBox1.Multiline = True
        Me.EditBox1.Name = "EditBox1"
        Me.EditBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.EditBox1.Size = New System.Drawing.Size(454, 85)
        Me.EditBox1.TabIndex = 2
        Me.EditBox1.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Error has encountered. Check your settings."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.delete
        Me.PictureBox1.Location = New System.Drawing.Point(10, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'uipEditor
        '
        Me.uipEditor.InnerContainer = Me.uiPanel2Container
        Me.uipEditor.Location = New System.Drawing.Point(0, 158)
        Me.uipEditor.Name = "uipEditor"
        Me.uipEditor.Size = New System.Drawing.Size(499, 85)
        Me.uipEditor.TabIndex = 4
        Me.uipEditor.Text = "HTML-Editor"
        Me.uipEditor.Visible = False
        '
        'uiPanel2Container
        '
        Me.uiPanel2Container.Location = New System.Drawing.Point(1, 23)
        Me.uiPanel2Container.Name = "uiPanel2Container"
        Me.uiPanel2Container.Size = New System.Drawing.Size(497, 61)
        Me.uiPanel2Container.TabIndex = 0
        '
        'uipSpecial
        '
        Me.uipSpecial.InnerContainer = Me.uipSpecialContainer
        Me.uipSpecial.Location = New System.Drawing.Point(0, 247)
        Me.uipSpecial.Name = "uipSpecial"
        Me.uipSpecial.Size = New System.Drawing.Size(499, 53)
        Me.uipSpecial.TabIndex = 4
        Me.uipSpecial.Text = "Edit Spezialvariables"
        '
        'uipSpecialContainer
        '
        Me.uipSpecialContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipSpecialContainer.Name = "uipSpecialContainer"
        Me.uipSpecialContainer.Size = New System.Drawing.Size(497, 29)
        Me.uipSpecialContainer.TabIndex = 0
        '
        'uipTemplate
        '
        Me.uipTemplate.InnerContainer = Me.uipTemplateContainer
        Me.uipTemplate.Location = New System.Drawing.Point(0, 304)
        Me.uipTemplate.Name = "uipTemplate"
        Me.uipTemplate.Size = New System.Drawing.Size(499, 58)
        Me.uipTemplate.TabIndex = 4
        Me.uipTemplate.Text = "Templates"
        '
        'uipTemplateContainer
        '
        Me.uipTemplateContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipTemplateContainer.Name = "uipTemplateContainer"
        Me.uipTemplateContainer.Size = New System.Drawing.Size(497, 34)
        Me.uipTemplateContainer.TabIndex = 0
        '
        'uiPStatistic
        '
        Me.uiPStatistic.InnerContainer = Me.uiPStatisticContainer
        Me.uiPStatistic.Location = New System.Drawing.Point(0, 366)
        Me.uiPStatistic.Name = "uiPStatistic"
        Me.uiPStatistic.Size = New System.Drawing.Size(499, 59)
        Me.uiPStatistic.TabIndex = 4
        Me.uiPStatistic.Text = "Statistic"
        '
        'uiPStatisticContainer
        '
        Me.uiPStatisticContainer.Location = New System.Drawing.Point(1, 23)
        Me.uiPStatisticContainer.Name = "uiPStatisticContainer"
        Me.uiPStatisticContainer.Size = New System.Drawing.Size(497, 35)
        Me.uiPStatisticContainer.TabIndex = 0
        '
        'uipSupport
        '
        Me.uipSupport.InnerContainer = Me.uipSupportContainer
        Me.uipSupport.Location = New System.Drawing.Point(0, 429)
        Me.uipSupport.Name = "uipSupport"
        Me.uipSupport.Size = New System.Drawing.Size(499, 58)
        Me.uipSupport.TabIndex = 4
        Me.uipSupport.Text = "Support"
        '
        'uipSupportContainer
        '
        Me.uipSupportContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipSupportContainer.Name = "uipSupportContainer"
        Me.uipSupportContainer.Size = New System.Drawing.Size(497, 34)
        Me.uipSupportContainer.TabIndex = 0
        '
        'uipGroups
        '
        Me.uipGroups.Closed = True
        Me.uipGroups.InnerContainer = Me.uipGroupsContainer
        Me.uipGroups.Location = New System.Drawing.Point(0, 244)
        Me.uipGroups.Name = "uipGroups"
        Me.uipGroups.Size = New System.Drawing.Size(598, 239)
        Me.uipGroups.TabIndex = 4
        Me.uipGroups.Text = "Administrate Groups"
        '
        'uipGroupsContainer
        '
        Me.uipGroupsContainer.Location = New System.Drawing.Point(0, 0)
        Me.uipGroupsContainer.Name = "uipGroupsContainer"
        Me.uipGroupsContainer.Size = New System.Drawing.Size(598, 239)
        Me.uipGroupsContainer.TabIndex = 0
        '
        'uiPFTP
        '
        Me.uiPFTP.InnerContainer = Me.uiPFTPContainer
        Me.uiPFTP.Location = New System.Drawing.Point(0, 491)
        Me.uiPFTP.Name = "uiPFTP"
        Me.uiPFTP.Size = New System.Drawing.Size(499, 58)
        Me.uiPFTP.TabIndex = 4
        Me.uiPFTP.Text = "Web-Interface"
        '
        'uiPFTPContainer
        '
        Me.uiPFTPContainer.Location = New System.Drawing.Point(1, 23)
        Me.uiPFTPContainer.Name = "uiPFTPContainer"
        Me.uiPFTPContainer.Size = New System.Drawing.Size(497, 34)
        Me.uiPFTPContainer.TabIndex = 0
        '
        'ebOtherUser
        '
        Me.ebOtherUser.BackColor = System.Drawing.Color.White
        Me.ebOtherUser.ButtonImage = CType(resources.GetObject("ebOtherUser.ButtonImage"), System.Drawing.Image)
        Me.ebOtherUser.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.ImageAndText
        Me.ebOtherUser.Location = New System.Drawing.Point(77, 58)
        Me.ebOtherUser.Name = "ebOtherUser"
        Me.ebOtherUser.Size = New System.Drawing.Size(200, 24)
        Me.ebOtherUser.TabIndex = 0
        '
        'DropDownCommand1
        '
        Me.DropDownCommand1.Key = "rcbexit"
        Me.DropDownCommand1.Name = "DropDownCommand1"
        Me.DropDownCommand1.Text = "Beenden"
        '
        'uiPanel0
        '
        Me.uiPanel0.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.OutlookNavigationBar
        Me.uiPanel0.Location = New System.Drawing.Point(3, 257)
        Me.uiPanel0.Name = "uiPanel0"
        Me.uiPanel0.Size = New System.Drawing.Size(200, 393)
        Me.uiPanel0.TabIndex = 4
        Me.uiPanel0.Text = "Panel 0"
        '
        'Ribbon1
        '
        Me.Ribbon1.BackstageCommands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.btLanguage, Me.bcOptions, Me.bcExit})
        Me.Ribbon1.BackstageMenuData = resources.GetString("Ribbon1.BackstageMenuData")
        Me.Ribbon1.ContextualTabs.AddRange(New Janus.Windows.Ribbon.RibbonContextualTab() {Me.ctUpdate})
        Me.Ribbon1.ControlBoxMenu.LeftCommands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.ddcmdoptions, Me.rbexit})
        Me.Ribbon1.Controls.Add(Me.ebOtherUser)
        Me.Ribbon1.Controls.Add(Me.CalendarCombo1)
        Me.Ribbon1.EnableGlassEffect = False
        '
        'Ribbon1.HelpButton
        '
        Me.Ribbon1.HelpButton.Image = CType(resources.GetObject("Ribbon1.HelpButton.Image"), System.Drawing.Image)
        Me.Ribbon1.HelpButton.Key = "HelpButton"
        Me.Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.QuickAccessCommands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.rcmdlogin, Me.rcmdconfigcisign})
        Me.Ribbon1.Size = New System.Drawing.Size(1161, 145)
        Me.Ribbon1.SuperTipComponent.AutoPopDelay = 9000
        Me.Ribbon1.SuperTipComponent.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Ribbon1.SuperTipComponent.ImageList = Nothing
        Me.Ribbon1.SuperTipComponent.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.System
        Me.Ribbon1.SuperTipComponent.OfficeCustomColor = System.Drawing.SystemColors.Control
        Me.Ribbon1.TabIndex = 5
        Me.Ribbon1.Tabs.AddRange(New Janus.Windows.Ribbon.RibbonTab() {Me.RibbonTab1, Me.RibbonTab2, Me.rtTools})
        Me.Ribbon1.Text = ""
        Me.Ribbon1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2010
        '
        'btLanguage
        '
        Me.btLanguage.Font = Nothing
        Me.btLanguage.Key = "btLanguage"
        Me.btLanguage.Name = "btLanguage"
        Me.btLanguage.TabPage = Me.BackstageTabControl1
        Me.btLanguage.Text = "Sprache / Language"
        '
        'BackstageTabControl1
        '
        Me.BackstageTabControl1.Controls.Add(Me.gbLanguages)
        Me.BackstageTabControl1.Controls.Add(Me.lblLngInfo)
        Me.BackstageTabControl1.Controls.Add(Me.uibEnglish)
        Me.BackstageTabControl1.Controls.Add(Me.uibGerman)
        Me.BackstageTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.BackstageTabControl1.Name = "BackstageTabControl1"
        Me.BackstageTabControl1.Size = New System.Drawing.Size(1008, 649)
        Me.BackstageTabControl1.TabIndex = 0
        '
        'gbLanguages
        '
        Me.gbLanguages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbLanguages.Controls.Add(Me.lblLanguages)
        Me.gbLanguages.Controls.Add(Me.cboLanguages)
        Me.gbLanguages.Controls.Add(Me.uibAcceptOther)
        Me.gbLanguages.Enabled = False
        Me.gbLanguages.FrameStyle = Janus.Windows.EditControls.FrameStyle.Top
        Me.gbLanguages.Location = New System.Drawing.Point(60, 313)
        Me.gbLanguages.Name = "gbLanguages"
        Me.gbLanguages.Size = New System.Drawing.Size(936, 134)
        Me.gbLanguages.TabIndex = 28
        Me.gbLanguages.Visible = False
        '
        'lblLanguages
        '
        Me.lblLanguages.AutoSize = True
        Me.lblLanguages.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblLanguages.Location = New System.Drawing.Point(29, 21)
        Me.lblLanguages.Name = "lblLanguages"
        Me.lblLanguages.Size = New System.Drawing.Size(140, 21)
        Me.lblLanguages.TabIndex = 22
        Me.lblLanguages.Text = "Further Languages"
        '
        'cboLanguages
        '
        Me.cboLanguages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLanguages.Location = New System.Drawing.Point(33, 54)
        Me.cboLanguages.Name = "cboLanguages"
        Me.cboLanguages.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.cboLanguages.Size = New System.Drawing.Size(421, 20)
        Me.cboLanguages.TabIndex = 23
        Me.cboLanguages.VisualStyleManager = Me.VisualStyleManager1
        '
        'uibAcceptOther
        '
        Me.uibAcceptOther.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uibAcceptOther.Icon = CType(resources.GetObject("uibAcceptOther.Icon"), System.Drawing.Icon)
        Me.uibAcceptOther.ImageSize = New System.Drawing.Size(48, 48)
        Me.uibAcceptOther.Location = New System.Drawing.Point(460, 40)
        Me.uibAcceptOther.Name = "uibAcceptOther"
        Me.uibAcceptOther.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.uibAcceptOther.Size = New System.Drawing.Size(60, 51)
        Me.uibAcceptOther.TabIndex = 24
        Me.uibAcceptOther.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblLngInfo
        '
        Me.lblLngInfo.AutoSize = True
        Me.lblLngInfo.Location = New System.Drawing.Point(68, 282)
        Me.lblLngInfo.Name = "lblLngInfo"
        Me.lblLngInfo.Size = New System.Drawing.Size(16, 13)
        Me.lblLngInfo.TabIndex = 27
        Me.lblLngInfo.Text = "..."
        '
        'uibEnglish
        '
        Me.uibEnglish.Icon = CType(resources.GetObject("uibEnglish.Icon"), System.Drawing.Icon)
        Me.uibEnglish.ImageSize = New System.Drawing.Size(48, 48)
        Me.uibEnglish.Location = New System.Drawing.Point(60, 174)
        Me.uibEnglish.Name = "uibEnglish"
        Me.uibEnglish.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.uibEnglish.Size = New System.Drawing.Size(198, 99)
        Me.uibEnglish.TabIndex = 1
        Me.uibEnglish.Text = "English"
        Me.uibEnglish.VisualStyleManager = Me.VisualStyleManager1
        '
        'uibGerman
        '
        Me.uibGerman.Icon = CType(resources.GetObject("uibGerman.Icon"), System.Drawing.Icon)
        Me.uibGerman.ImageSize = New System.Drawing.Size(48, 48)
        Me.uibGerman.Location = New System.Drawing.Point(60, 45)
        Me.uibGerman.Name = "uibGerman"
        Me.uibGerman.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.uibGerman.Size = New System.Drawing.Size(198, 99)
        Me.uibGerman.TabIndex = 0
        Me.uibGerman.Text = "German"
        Me.uibGerman.VisualStyleManager = Me.VisualStyleManager1
        '
        'bcOptions
        '
        Me.bcOptions.Image = CType(resources.GetObject("bcOptions.Image"), System.Drawing.Image)
        Me.bcOptions.Key = "bcOptions"
        Me.bcOptions.Name = "bcOptions"
        Me.bcOptions.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndTextLarge
        Me.bcOptions.Text = "Options..."
        '
        'bcExit
        '
        Me.bcExit.Image = CType(resources.GetObject("bcExit.Image"), System.Drawing.Image)
        Me.bcExit.Key = "bcExit"
        Me.bcExit.Name = "bcExit"
        Me.bcExit.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndTextLarge
        Me.bcExit.Text = "Exit"
        '
        'ctUpdate
        '
        Me.ctUpdate.AllowMerge = False
        Me.ctUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(119, Byte), Integer))
        Me.ctUpdate.Key = "ctUpdate"
        Me.ctUpdate.Name = "ctUpdate"
        Me.ctUpdate.Tabs.AddRange(New Janus.Windows.Ribbon.RibbonTab() {Me.rtUpdate})
        Me.ctUpdate.Text = "Update available"
        '
        'rtUpdate
        '
        Me.rtUpdate.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.rgUpdate})
        Me.rtUpdate.Key = "rtUpdate"
        Me.rtUpdate.Name = "rtUpdate"
        Me.rtUpdate.Text = "Update"
        '
        'rgUpdate
        '
        Me.rgUpdate.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.lblcmdUpdate1, Me.lblcmdUpdate2, Me.sc1, Me.lblcmdUpdate3, Me.lblcmdUpdate4, Me.sc2, Me.rcmdupdate2})
        Me.rgUpdate.DialogButtonSuperTipSettings.ImageListProvider = Me.rgUpdate
        Me.rgUpdate.ImageKey = ""
        Me.rgUpdate.Key = "rgUpdate"
        Me.rgUpdate.Name = "rgUpdate"
        Me.rgUpdate.Text = "Internet Update"
        '
        'lblcmdUpdate1
        '
        Me.lblcmdUpdate1.Key = "lblcmdUpdate1"
        Me.lblcmdUpdate1.Name = "lblcmdUpdate1"
        Me.lblcmdUpdate1.Text = "lblcmdUpdate1"
        '
        'lblcmdUpdate2
        '
        Me.lblcmdUpdate2.Key = "lblcmdUpdate2"
        Me.lblcmdUpdate2.Name = "lblcmdUpdate2"
        Me.lblcmdUpdate2.Text = "lblcmdUpdate2"
        '
        'sc1
        '
        Me.sc1.Key = "sc1"
        Me.sc1.Name = "sc1"
        '
        'lblcmdUpdate3
        '
        Me.lblcmdUpdate3.Key = "lblcmdUpdate3"
        Me.lblcmdUpdate3.Name = "lblcmdUpdate3"
        Me.lblcmdUpdate3.Text = "lblcmdUpdate3"
        '
        'lblcmdUpdate4
        '
        Me.lblcmdUpdate4.Key = "lblcmdUpdate4"
        Me.lblcmdUpdate4.Name = "lblcmdUpdate4"
        Me.lblcmdUpdate4.Text = "lblcmdUpdate4"
        '
        'sc2
        '
        Me.sc2.Key = "sc2"
        Me.sc2.Name = "sc2"
        '
        'rcmdupdate2
        '
        Me.rcmdupdate2.Image = CType(resources.GetObject("rcmdupdate2.Image"), System.Drawing.Image)
        Me.rcmdupdate2.Key = "rcmdupdate2"
        Me.rcmdupdate2.Name = "rcmdupdate2"
        Me.rcmdupdate2.Text = "Update"
        '
        'ddcmdoptions
        '
        Me.ddcmdoptions.Icon = CType(resources.GetObject("ddcmdoptions.Icon"), System.Drawing.Icon)
        Me.ddcmdoptions.Key = "ddcmdoptions"
        Me.ddcmdoptions.Name = "ddcmdoptions"
        Me.ddcmdoptions.Text = "Options"
        '
        'rbexit
        '
        Me.rbexit.Icon = CType(resources.GetObject("rbexit.Icon"), System.Drawing.Icon)
        Me.rbexit.Key = "rcbexit"
        Me.rbexit.Name = "rbexit"
        Me.rbexit.Text = "Exit"
        '
        'rcmdlogin
        '
        Me.rcmdlogin.Image = CType(resources.GetObject("rcmdlogin.Image"), System.Drawing.Image)
        Me.rcmdlogin.Key = "rcmdlogin"
        Me.rcmdlogin.Name = "rcmdlogin"
        Me.rcmdlogin.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.rcmdlogin.Text = "Einloggen"
        '
        'rcmdconfigcisign
        '
        Me.rcmdconfigcisign.Image = CType(resources.GetObject("rcmdconfigcisign.Image"), System.Drawing.Image)
        Me.rcmdconfigcisign.Key = "rcmdconfigcisign"
        Me.rcmdconfigcisign.Name = "rcmdconfigcisign"
        Me.rcmdconfigcisign.SupertipSettingsData = "<?xml version=""1.0"" encoding=""utf-8""?><SupertipSettings><HeaderText>cylaVik conf" &
    "iguration</HeaderText><Text>configure cylaVik...</Text></SupertipSettings>"
        Me.rcmdconfigcisign.Text = "CylaVik Configuration"
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.RibbonGroup2, Me.rgrpMode, Me.rgTools, Me.rgPictures, Me.rgrpPreview, Me.rgCylaVik, Me.RibbonGroup5})
        Me.RibbonTab1.Image = CType(resources.GetObject("RibbonTab1.Image"), System.Drawing.Image)
        Me.RibbonTab1.ImageKey = Nothing
        Me.RibbonTab1.Key = "RibbonTab1"
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Start"
        '
        'RibbonGroup2
        '
        Me.RibbonGroup2.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.rcmdlogin})
        Me.RibbonGroup2.DialogButtonSuperTipSettings.ImageListProvider = Me.RibbonGroup2
        Me.RibbonGroup2.ImageKey = ""
        Me.RibbonGroup2.Key = "RibbonGroup2"
        Me.RibbonGroup2.Name = "RibbonGroup2"
        Me.RibbonGroup2.Text = "Anmelden"
        Me.RibbonGroup2.Visible = False
        '
        'rgrpMode
        '
        Me.rgrpMode.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.cbCylaVikMode, Me.cbCIMPMode, Me.cmdDirectory})
        Me.rgrpMode.DialogButtonSuperTipSettings.ImageListProvider = Me.rgrpMode
        Me.rgrpMode.Image = CType(resources.GetObject("rgrpMode.Image"), System.Drawing.Image)
        Me.rgrpMode.ImageKey = ""
        Me.rgrpMode.Key = "rgrpMode"
        Me.rgrpMode.Name = "rgrpMode"
        Me.rgrpMode.Text = "Mode"
        '
        'cbCylaVikMode
        '
        Me.cbCylaVikMode.ActAsOptionButton = True
        Me.cbCylaVikMode.Checked = True
        Me.cbCylaVikMode.Image = CType(resources.GetObject("cbCylaVikMode.Image"), System.Drawing.Image)
        Me.cbCylaVikMode.Key = "cbCylaVikMode"
        Me.cbCylaVikMode.Name = "cbCylaVikMode"
        Me.cbCylaVikMode.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndTextLarge
        Me.cbCylaVikMode.Text = "CylaVik"
        '
        'cbCIMPMode
        '
        Me.cbCIMPMode.ActAsOptionButton = True
        Me.cbCIMPMode.Image = CType(resources.GetObject("cbCIMPMode.Image"), System.Drawing.Image)
        Me.cbCIMPMode.Key = "cbCIMPMode"
        Me.cbCIMPMode.Name = "cbCIMPMode"
        Me.cbCIMPMode.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndTextLarge
        Me.cbCIMPMode.Text = "CI-Mail-Policy"
        '
        'cmdDirectory
        '
        Me.cmdDirectory.Image = CType(resources.GetObject("cmdDirectory.Image"), System.Drawing.Image)
        Me.cmdDirectory.Key = "cmdDirectory"
        Me.cmdDirectory.Name = "cmdDirectory"
        Me.cmdDirectory.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndTextLarge
        Me.cmdDirectory.Text = "Directory..."
        '
        'rgTools
        '
        Me.rgTools.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.rcddRTFtxt, Me.rcmdeditrtf, Me.rcmdedittxt, Me.rcmdproject, Me.rcmdupdate, Me.rcmdConvertToUnicode, Me.cbRtfTxtAuto, Me.cbUnicodeAuto, Me.cbcSpecialVarContainer, Me.bcCloud})
        Me.rgTools.DialogButtonSuperTipSettings.ImageListProvider = Me.rgTools
        Me.rgTools.Image = CType(resources.GetObject("rgTools.Image"), System.Drawing.Image)
        Me.rgTools.ImageKey = ""
        Me.rgTools.Key = "rgTools"
        Me.rgTools.Name = "rgTools"
        Me.rgTools.Text = "Tools"
        '
        'rcddRTFtxt
        '
        Me.rcddRTFtxt.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.ddcRtfAndText, Me.ddcRtfOnly, Me.ddcTxtOnly})
        Me.rcddRTFtxt.Image = CType(resources.GetObject("rcddRTFtxt.Image"), System.Drawing.Image)
        Me.rcddRTFtxt.Key = "DropDownCommand3"
        Me.rcddRTFtxt.Name = "rcddRTFtxt"
        Me.rcddRTFtxt.Text = "RTF/TXT"
        '
        'ddcRtfAndText
        '
        Me.ddcRtfAndText.Image = CType(resources.GetObject("ddcRtfAndText.Image"), System.Drawing.Image)
        Me.ddcRtfAndText.Key = "ddcRtfAndText"
        Me.ddcRtfAndText.Name = "ddcRtfAndText"
        Me.ddcRtfAndText.Text = "create RTF and TXT"
        '
        'ddcRtfOnly
        '
        Me.ddcRtfOnly.Image = CType(resources.GetObject("ddcRtfOnly.Image"), System.Drawing.Image)
        Me.ddcRtfOnly.Key = "ddcRtfOnly"
        Me.ddcRtfOnly.Name = "ddcRtfOnly"
        Me.ddcRtfOnly.Text = "create RTF only"
        '
        'ddcTxtOnly
        '
        Me.ddcTxtOnly.Image = CType(resources.GetObject("ddcTxtOnly.Image"), System.Drawing.Image)
        Me.ddcTxtOnly.Key = "ddcTxtOnly"
        Me.ddcTxtOnly.Name = "ddcTxtOnly"
        Me.ddcTxtOnly.Text = "create TXT only"
        '
        'rcmdeditrtf
        '
        Me.rcmdeditrtf.Image = CType(resources.GetObject("rcmdeditrtf.Image"), System.Drawing.Image)
        Me.rcmdeditrtf.Key = "rcmdeditrtf"
        Me.rcmdeditrtf.Name = "rcmdeditrtf"
        Me.rcmdeditrtf.Text = "RTF edit..."
        '
        'rcmdedittxt
        '
        Me.rcmdedittxt.Image = CType(resources.GetObject("rcmdedittxt.Image"), System.Drawing.Image)
        Me.rcmdedittxt.Key = "rcmdedittxt"
        Me.rcmdedittxt.Name = "rcmdedittxt"
        Me.rcmdedittxt.Text = "TXT edit..."
        '
        'rcmdproject
        '
        Me.rcmdproject.Enabled = False
        Me.rcmdproject.Icon = CType(resources.GetObject("rcmdproject.Icon"), System.Drawing.Icon)
        Me.rcmdproject.Key = "rcmdproject"
        Me.rcmdproject.Name = "rcmdproject"
        Me.rcmdproject.Text = "Projekte"
        Me.rcmdproject.Visible = False
        '
        'rcmdupdate
        '
        Me.rcmdupdate.Image = CType(resources.GetObject("rcmdupdate.Image"), System.Drawing.Image)
        Me.rcmdupdate.Key = "rcmdupdate"
        Me.rcmdupdate.Name = "rcmdupdate"
        Me.rcmdupdate.Text = "Internet Update"
        '
        'rcmdConvertToUnicode
        '
        Me.rcmdConvertToUnicode.Image = CType(resources.GetObject("rcmdConvertToUnicode.Image"), System.Drawing.Image)
        Me.rcmdConvertToUnicode.Key = "rcmdConvertToUnicode"
        Me.rcmdConvertToUnicode.Name = "rcmdConvertToUnicode"
        Me.rcmdConvertToUnicode.Text = "Unicode..."
        '
        'cbRtfTxtAuto
        '
        Me.cbRtfTxtAuto.Checked = True
        Me.cbRtfTxtAuto.CheckOnClick = True
        Me.cbRtfTxtAuto.Image = CType(resources.GetObject("cbRtfTxtAuto.Image"), System.Drawing.Image)
        Me.cbRtfTxtAuto.Key = "cbRtfTxtAuto"
        Me.cbRtfTxtAuto.Name = "cbRtfTxtAuto"
        Me.cbRtfTxtAuto.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndTextLarge
        Me.cbRtfTxtAuto.Text = "RTF/TXT auto"
        '
        'cbUnicodeAuto
        '
        Me.cbUnicodeAuto.CheckOnClick = True
        Me.cbUnicodeAuto.Image = CType(resources.GetObject("cbUnicodeAuto.Image"), System.Drawing.Image)
        Me.cbUnicodeAuto.Key = "cbUnicodeAuto"
        Me.cbUnicodeAuto.Name = "cbUnicodeAuto"
        Me.cbUnicodeAuto.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndTextLarge
        Me.cbUnicodeAuto.Text = "Unicode auto"
        '
        'cbcSpecialVarContainer
        '
        Me.cbcSpecialVarContainer.Control = Me.cbcSpecialVar
        Me.cbcSpecialVarContainer.Key = "cbcSpecialVarContainer"
        Me.cbcSpecialVarContainer.Name = "cbcSpecialVarContainer"
        Me.cbcSpecialVarContainer.Text = "Spezialvariables:"
        '
        'cbcSpecialVar
        '
        Me.cbcSpecialVar.Location = New System.Drawing.Point(451, 103)
        Me.cbcSpecialVar.Name = "cbcSpecialVar"
        Me.cbcSpecialVar.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.cbcSpecialVar.Size = New System.Drawing.Size(100, 20)
        Me.cbcSpecialVar.TabIndex = 0
        Me.cbcSpecialVar.VisualStyleManager = Me.VisualStyleManager1
        '
        'bcCloud
        '
        Me.bcCloud.Image = CType(resources.GetObject("bcCloud.Image"), System.Drawing.Image)
        Me.bcCloud.Key = "bcCloud"
        Me.bcCloud.Name = "bcCloud"
        Me.bcCloud.Text = "CI-Cloud"
        '
        'rgPictures
        '
        Me.rgPictures.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.rcmdimportpicture, Me.Gallery1})
        Me.rgPictures.DialogButtonSuperTipSettings.ImageListProvider = Me.rgPictures
        Me.rgPictures.Image = CType(resources.GetObject("rgPictures.Image"), System.Drawing.Image)
        Me.rgPictures.ImageKey = ""
        Me.rgPictures.Key = "rgPictures"
        Me.rgPictures.Name = "rgPictures"
        Me.rgPictures.Text = "Images"
        '
        'rcmdimportpicture
        '
        Me.rcmdimportpicture.Image = CType(resources.GetObject("rcmdimportpicture.Image"), System.Drawing.Image)
        Me.rcmdimportpicture.Key = "rcmdimportpicture"
        Me.rcmdimportpicture.Name = "rcmdimportpicture"
        Me.rcmdimportpicture.Text = "Import / Manage"
        '
        'Gallery1
        '
        Me.Gallery1.ImageSize = New System.Drawing.Size(0, 0)
        Me.Gallery1.ItemsBackColor = System.Drawing.Color.Empty
        Me.Gallery1.Key = "Gallery1"
        Me.Gallery1.MaxDropDownItems = -1
        Me.Gallery1.MaxGalleryColumns = 1
        Me.Gallery1.Name = "Gallery1"
        Me.Gallery1.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndText
        '
        'rgrpPreview
        '
        Me.rgrpPreview.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.rcmdpreviewhtmcisign, Me.rcmdpreviewrtfcisign, Me.rcmdpreviewtxtcisign})
        Me.rgrpPreview.DialogButtonSuperTipSettings.ImageListProvider = Me.rgrpPreview
        Me.rgrpPreview.Image = CType(resources.GetObject("rgrpPreview.Image"), System.Drawing.Image)
        Me.rgrpPreview.ImageKey = ""
        Me.rgrpPreview.Key = "rgrpPreview"
        Me.rgrpPreview.Name = "rgrpPreview"
        Me.rgrpPreview.Text = "Preview"
        '
        'rcmdpreviewhtmcisign
        '
        Me.rcmdpreviewhtmcisign.Image = CType(resources.GetObject("rcmdpreviewhtmcisign.Image"), System.Drawing.Image)
        Me.rcmdpreviewhtmcisign.Key = "rcmdpreviewhtmcisign"
        Me.rcmdpreviewhtmcisign.Name = "rcmdpreviewhtmcisign"
        Me.rcmdpreviewhtmcisign.Text = "HTM"
        '
        'rcmdpreviewrtfcisign
        '
        Me.rcmdpreviewrtfcisign.Key = "rcmdpreviewrtfcisign"
        Me.rcmdpreviewrtfcisign.Name = "rcmdpreviewrtfcisign"
        Me.rcmdpreviewrtfcisign.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndTextLarge
        Me.rcmdpreviewrtfcisign.Text = "RTF"
        '
        'rcmdpreviewtxtcisign
        '
        Me.rcmdpreviewtxtcisign.Key = "rcmdpreviewtxtcisign"
        Me.rcmdpreviewtxtcisign.Name = "rcmdpreviewtxtcisign"
        Me.rcmdpreviewtxtcisign.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.ImageAndTextLarge
        Me.rcmdpreviewtxtcisign.Text = "TXT"
        '
        'rgCylaVik
        '
        Me.rgCylaVik.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.rcmdstartcisign, Me.rcmdconfigcisign, Me.rcmddeploy, Me.rcmdimport})
        Me.rgCylaVik.DialogButtonSuperTipSettings.ImageListProvider = Me.rgCylaVik
        Me.rgCylaVik.Image = CType(resources.GetObject("rgCylaVik.Image"), System.Drawing.Image)
        Me.rgCylaVik.ImageKey = ""
        Me.rgCylaVik.Key = "rgCylaVik"
        Me.rgCylaVik.Name = "rgCylaVik"
        Me.rgCylaVik.Text = "CylaVik"
        '
        'rcmdstartcisign
        '
        Me.rcmdstartcisign.Icon = CType(resources.GetObject("rcmdstartcisign.Icon"), System.Drawing.Icon)
        Me.rcmdstartcisign.Key = "rcmdstartcisign"
        Me.rcmdstartcisign.Name = "rcmdstartcisign"
        Me.rcmdstartcisign.SupertipSettingsData = "<?xml version=""1.0"" encoding=""utf-8""?><SupertipSettings><HeaderText>Run</HeaderTe" &
    "xt><Text>run cylaVik ...</Text></SupertipSettings>"
        Me.rcmdstartcisign.Text = "Run"
        '
        'rcmddeploy
        '
        Me.rcmddeploy.Image = CType(resources.GetObject("rcmddeploy.Image"), System.Drawing.Image)
        Me.rcmddeploy.Key = "rcmddeploy"
        Me.rcmddeploy.Name = "rcmddeploy"
        Me.rcmddeploy.SupertipSettingsData = "<?xml version=""1.0"" encoding=""utf-8""?><SupertipSettings><HeaderText>Deploy</Heade" &
    "rText><Text>Deploy cylaVik into Netlogon or GPO</Text></SupertipSettings>"
        Me.rcmddeploy.Text = "Deploy"
        '
        'rcmdimport
        '
        Me.rcmdimport.Image = CType(resources.GetObject("rcmdimport.Image"), System.Drawing.Image)
        Me.rcmdimport.Key = "rcmdimport"
        Me.rcmdimport.Name = "rcmdimport"
        Me.rcmdimport.SupertipSettingsData = "<?xml version=""1.0"" encoding=""utf-8""?><SupertipSettings><HeaderText>Import</Heade" &
    "rText><Text>import cylaVik</Text></SupertipSettings>"
        Me.rcmdimport.Text = "Import"
        '
        'RibbonGroup5
        '
        Me.RibbonGroup5.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.rcmdhelp, Me.rcmdSupport, Me.bcHowTo})
        Me.RibbonGroup5.DialogButtonSuperTipSettings.ImageListProvider = Me.RibbonGroup5
        Me.RibbonGroup5.Image = CType(resources.GetObject("RibbonGroup5.Image"), System.Drawing.Image)
        Me.RibbonGroup5.ImageKey = ""
        Me.RibbonGroup5.Key = "RibbonGroup5"
        Me.RibbonGroup5.Name = "RibbonGroup5"
        Me.RibbonGroup5.Text = "Help"
        '
        'rcmdhelp
        '
        Me.rcmdhelp.Image = CType(resources.GetObject("rcmdhelp.Image"), System.Drawing.Image)
        Me.rcmdhelp.Key = "rcmdhelp"
        Me.rcmdhelp.Name = "rcmdhelp"
        Me.rcmdhelp.Text = "Help"
        '
        'rcmdSupport
        '
        Me.rcmdSupport.Image = CType(resources.GetObject("rcmdSupport.Image"), System.Drawing.Image)
        Me.rcmdSupport.Key = "rcmdSupport"
        Me.rcmdSupport.Name = "rcmdSupport"
        Me.rcmdSupport.Text = "Online Support"
        '
        'bcHowTo
        '
        Me.bcHowTo.Image = CType(resources.GetObject("bcHowTo.Image"), System.Drawing.Image)
        Me.bcHowTo.Key = "bcHowTo"
        Me.bcHowTo.Name = "bcHowTo"
        Me.bcHowTo.Text = "How To"
        '
        'RibbonTab2
        '
        Me.RibbonTab2.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.rgTestCenter, Me.rgTcInfo})
        Me.RibbonTab2.Image = CType(resources.GetObject("RibbonTab2.Image"), System.Drawing.Image)
        Me.RibbonTab2.Key = "RibbonTab2"
        Me.RibbonTab2.Name = "RibbonTab2"
        Me.RibbonTab2.Text = "Testcenter"
        '
        'rgTestCenter
        '
        Me.rgTestCenter.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.ContainerControlCommand2, Me.ContainerControlCommand1, Me.SeparatorCommand2, Me.bcRun2, Me.bcPrevMgr, Me.rcmdconfigcisign2, Me.SeparatorCommand3, Me.bcUserEdit, Me.bcUserAdmin})
        Me.rgTestCenter.DialogButtonSuperTipSettings.ImageListProvider = Me.rgTestCenter
        Me.rgTestCenter.Image = CType(resources.GetObject("rgTestCenter.Image"), System.Drawing.Image)
        Me.rgTestCenter.ImageKey = ""
        Me.rgTestCenter.Key = "RibbonGroup1"
        Me.rgTestCenter.Name = "rgTestCenter"
        Me.rgTestCenter.Text = "Test"
        '
        'ContainerControlCommand2
        '
        Me.ContainerControlCommand2.Control = Me.ebOtherUser
        Me.ContainerControlCommand2.ControlWidth = 200
        Me.ContainerControlCommand2.Key = "ContainerControlCommand2"
        Me.ContainerControlCommand2.Name = "ContainerControlCommand2"
        Me.ContainerControlCommand2.Text = "Other User:"
        '
        'ContainerControlCommand1
        '
        Me.ContainerControlCommand1.Control = Me.CalendarCombo1
        Me.ContainerControlCommand1.ControlWidth = 200
        Me.ContainerControlCommand1.Key = "ContainerControlCommand1"
        Me.ContainerControlCommand1.Name = "ContainerControlCommand1"
        Me.ContainerControlCommand1.Text = "Other Date:"
        '
        'CalendarCombo1
        '
        Me.CalendarCombo1.Checked = False
        Me.CalendarCombo1.DropDownCalendar.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.System
        Me.CalendarCombo1.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.CalendarCombo1.Location = New System.Drawing.Point(77, 82)
        Me.CalendarCombo1.Name = "CalendarCombo1"
        Me.CalendarCombo1.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.System
        Me.CalendarCombo1.ShowCheckBox = True
        Me.CalendarCombo1.Size = New System.Drawing.Size(200, 22)
        Me.CalendarCombo1.TabIndex = 0
        Me.CalendarCombo1.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.CalendarCombo1.VisualStyleManager = Me.VisualStyleManager1
        '
        'SeparatorCommand2
        '
        Me.SeparatorCommand2.Key = "SeparatorCommand2"
        Me.SeparatorCommand2.Name = "SeparatorCommand2"
        '
        'bcRun2
        '
        Me.bcRun2.Icon = CType(resources.GetObject("bcRun2.Icon"), System.Drawing.Icon)
        Me.bcRun2.Key = "bcRun2"
        Me.bcRun2.Name = "bcRun2"
        Me.bcRun2.Text = "Run"
        '
        'bcPrevMgr
        '
        Me.bcPrevMgr.Image = CType(resources.GetObject("bcPrevMgr.Image"), System.Drawing.Image)
        Me.bcPrevMgr.Key = "bcPrevMgr"
        Me.bcPrevMgr.Name = "bcPrevMgr"
        Me.bcPrevMgr.Text = "User Preview"
        '
        'rcmdconfigcisign2
        '
        Me.rcmdconfigcisign2.Image = CType(resources.GetObject("rcmdconfigcisign2.Image"), System.Drawing.Image)
        Me.rcmdconfigcisign2.Key = "rcmdconfigcisign2"
        Me.rcmdconfigcisign2.Name = "rcmdconfigcisign2"
        Me.rcmdconfigcisign2.Text = "CylaVik Configuration"
        '
        'SeparatorCommand3
        '
        Me.SeparatorCommand3.Key = "SeparatorCommand3"
        Me.SeparatorCommand3.Name = "SeparatorCommand3"
        '
        'bcUserEdit
        '
        Me.bcUserEdit.Image = CType(resources.GetObject("bcUserEdit.Image"), System.Drawing.Image)
        Me.bcUserEdit.Key = "bcUserEdit"
        Me.bcUserEdit.Name = "bcUserEdit"
        Me.bcUserEdit.Text = "CI-Edit"
        '
        'bcUserAdmin
        '
        Me.bcUserAdmin.Image = CType(resources.GetObject("bcUserAdmin.Image"), System.Drawing.Image)
        Me.bcUserAdmin.Key = "bcUserAdmin"
        Me.bcUserAdmin.Name = "bcUserAdmin"
        Me.bcUserAdmin.Text = "CI-Admin"
        '
        'rgTcInfo
        '
        Me.rgTcInfo.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.lblTestHeader, Me.lblcmdTestHeader2})
        Me.rgTcInfo.DialogButtonSuperTipSettings.ImageListProvider = Me.rgTcInfo
        Me.rgTcInfo.Image = CType(resources.GetObject("rgTcInfo.Image"), System.Drawing.Image)
        Me.rgTcInfo.ImageKey = ""
        Me.rgTcInfo.Key = "RibbonGroup4"
        Me.rgTcInfo.Name = "rgTcInfo"
        Me.rgTcInfo.Text = "Info"
        '
        'lblTestHeader
        '
        Me.lblTestHeader.Icon = CType(resources.GetObject("lblTestHeader.Icon"), System.Drawing.Icon)
        Me.lblTestHeader.Key = "LabelCommand2"
        Me.lblTestHeader.Name = "lblTestHeader"
        Me.lblTestHeader.Text = "Here you can test with other user and date."
        '
        'lblcmdTestHeader2
        '
        Me.lblcmdTestHeader2.Key = "LabelCommand3"
        Me.lblcmdTestHeader2.Name = "lblcmdTestHeader2"
        Me.lblcmdTestHeader2.Text = "Special-Variables will show indicator for valid (green) or not (red) for selecte" &
    "d date."
        '
        'rtTools
        '
        Me.rtTools.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.RibbonGroup6, Me.RibbonGroup3})
        Me.rtTools.Image = CType(resources.GetObject("rtTools.Image"), System.Drawing.Image)
        Me.rtTools.ImageKey = Nothing
        Me.rtTools.Key = "rtTools"
        Me.rtTools.Name = "rtTools"
        Me.rtTools.Text = "Tools"
        '
        'RibbonGroup6
        '
        Me.RibbonGroup6.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.lblcmdParamHeader, Me.TextBoxCommand1, Me.rcmdparamstartcisign})
        Me.RibbonGroup6.DialogButtonSuperTipSettings.ImageListProvider = Me.RibbonGroup6
        Me.RibbonGroup6.Image = CType(resources.GetObject("RibbonGroup6.Image"), System.Drawing.Image)
        Me.RibbonGroup6.ImageKey = ""
        Me.RibbonGroup6.Key = "RibbonGroup6"
        Me.RibbonGroup6.Name = "RibbonGroup6"
        Me.RibbonGroup6.Text = "Start CylaVik with Parameters"
        '
        'lblcmdParamHeader
        '
        Me.lblcmdParamHeader.Key = "LabelCommand1"
        Me.lblcmdParamHeader.Name = "lblcmdParamHeader"
        Me.lblcmdParamHeader.Text = "Parameter:"
        '
        'TextBoxCommand1
        '
        Me.TextBoxCommand1.ControlWidth = 300
        Me.TextBoxCommand1.Key = "TextBoxCommand1"
        Me.TextBoxCommand1.Name = "TextBoxCommand1"
        Me.TextBoxCommand1.TextBox.Location = New System.Drawing.Point(5, 81)
        Me.TextBoxCommand1.TextBox.Name = ""
        Me.TextBoxCommand1.TextBox.Size = New System.Drawing.Size(300, 20)
        Me.TextBoxCommand1.TextBox.TabIndex = 0
        '
        'rcmdparamstartcisign
        '
        Me.rcmdparamstartcisign.Image = CType(resources.GetObject("rcmdparamstartcisign.Image"), System.Drawing.Image)
        Me.rcmdparamstartcisign.Key = "rcmdparamstartcisign"
        Me.rcmdparamstartcisign.Name = "rcmdparamstartcisign"
        Me.rcmdparamstartcisign.Text = "Run with Parameters"
        '
        'RibbonGroup3
        '
        Me.RibbonGroup3.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcwpcompatible, Me.bcComapre, Me.bcCloudImport})
        Me.RibbonGroup3.DialogButtonSuperTipSettings.ImageListProvider = Me.RibbonGroup3
        Me.RibbonGroup3.Image = CType(resources.GetObject("RibbonGroup3.Image"), System.Drawing.Image)
        Me.RibbonGroup3.ImageKey = ""
        Me.RibbonGroup3.Key = "RibbonGroup3"
        Me.RibbonGroup3.Name = "RibbonGroup3"
        Me.RibbonGroup3.Text = "Others"
        '
        'bcwpcompatible
        '
        Me.bcwpcompatible.CheckOnClick = True
        Me.bcwpcompatible.Image = CType(resources.GetObject("bcwpcompatible.Image"), System.Drawing.Image)
        Me.bcwpcompatible.Key = "bcwpcompatible"
        Me.bcwpcompatible.Name = "bcwpcompatible"
        Me.bcwpcompatible.Text = "WordPad compatible"
        '
        'bcComapre
        '
        Me.bcComapre.Image = CType(resources.GetObject("bcComapre.Image"), System.Drawing.Image)
        Me.bcComapre.Key = "bcComapre"
        Me.bcComapre.Name = "bcComapre"
        Me.bcComapre.Text = "Compare"
        '
        'bcCloudImport
        '
        Me.bcCloudImport.Image = CType(resources.GetObject("bcCloudImport.Image"), System.Drawing.Image)
        Me.bcCloudImport.Key = "bcCloudImport"
        Me.bcCloudImport.Name = "bcCloudImport"
        Me.bcCloudImport.Text = "Cloud-Import"
        '
        'UiStatusBar1
        '
        Me.UiStatusBar1.Location = New System.Drawing.Point(0, 730)
        Me.UiStatusBar1.Name = "UiStatusBar1"
        Me.UiStatusBar1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        UiStatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        UiStatusBarPanel1.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel1.Key = ""
        UiStatusBarPanel1.ProgressBarValue = 0
        UiStatusBarPanel1.Width = 1080
        UiStatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UiStatusBarPanel2.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel2.Key = ""
        UiStatusBarPanel2.ProgressBarValue = 0
        UiStatusBarPanel2.Width = 10
        UiStatusBarPanel3.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UiStatusBarPanel3.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel3.Key = ""
        UiStatusBarPanel3.ProgressBarValue = 0
        UiStatusBarPanel3.Width = 10
        UiStatusBarPanel4.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UiStatusBarPanel4.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel4.Key = ""
        UiStatusBarPanel4.ProgressBarValue = 0
        UiStatusBarPanel4.Width = 10
        UiStatusBarPanel5.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UiStatusBarPanel5.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel5.Key = ""
        UiStatusBarPanel5.ProgressBarValue = 0
        UiStatusBarPanel5.Width = 10
        UiStatusBarPanel6.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UiStatusBarPanel6.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel6.Key = ""
        UiStatusBarPanel6.ProgressBarValue = 0
        UiStatusBarPanel6.Width = 10
        Me.UiStatusBar1.Panels.AddRange(New Janus.Windows.UI.StatusBar.UIStatusBarPanel() {UiStatusBarPanel1, UiStatusBarPanel2, UiStatusBarPanel3, UiStatusBarPanel4, UiStatusBarPanel5, UiStatusBarPanel6})
        Me.UiStatusBar1.Size = New System.Drawing.Size(1161, 23)
        Me.UiStatusBar1.TabIndex = 6
        Me.UiStatusBar1.VisualStyleManager = Me.VisualStyleManager1
        '
        'ButtonCommand1
        '
        Me.ButtonCommand1.Icon = CType(resources.GetObject("ButtonCommand1.Icon"), System.Drawing.Icon)
        Me.ButtonCommand1.Key = "rcmdconfigcisign"
        Me.ButtonCommand1.LargeIcon = CType(resources.GetObject("ButtonCommand1.LargeIcon"), System.Drawing.Icon)
        Me.ButtonCommand1.Name = "rcmdconfigcisign"
        Me.ButtonCommand1.Text = "CylaVik Konfiguration"
        '
        'ButtonCommand2
        '
        Me.ButtonCommand2.Icon = CType(resources.GetObject("ButtonCommand2.Icon"), System.Drawing.Icon)
        Me.ButtonCommand2.Key = "rcmdstartcisign"
        Me.ButtonCommand2.Name = "rcmdstartcisign"
        Me.ButtonCommand2.Text = "Starten"
        '
        'ButtonCommand4
        '
        Me.ButtonCommand4.Icon = CType(resources.GetObject("ButtonCommand4.Icon"), System.Drawing.Icon)
        Me.ButtonCommand4.Key = "rcmdstartcisign"
        Me.ButtonCommand4.Name = "rcmdstartcisign"
        Me.ButtonCommand4.SupertipSettingsData = "<?xml version=""1.0"" encoding=""utf-8""?><SupertipSettings><HeaderText>Run</HeaderTe" &
    "xt><Text>run cylaVik ...</Text></SupertipSettings>"
        Me.ButtonCommand4.Text = "Run"
        '
        'ButtonCommand3
        '
        Me.ButtonCommand3.Icon = CType(resources.GetObject("ButtonCommand3.Icon"), System.Drawing.Icon)
        Me.ButtonCommand3.Key = "rcmdconfigcisign"
        Me.ButtonCommand3.LargeIcon = CType(resources.GetObject("ButtonCommand3.LargeIcon"), System.Drawing.Icon)
        Me.ButtonCommand3.Name = "rcmdconfigcisign"
        Me.ButtonCommand3.SupertipSettingsData = "<?xml version=""1.0"" encoding=""utf-8""?><SupertipSettings><HeaderText>cylaVik conf" &
    "iguration</HeaderText><Text>configure cylaVik...</Text></SupertipSettings>"
        Me.ButtonCommand3.Text = "CylaVik Configuration"
        '
        'Timer1
        '
        Me.Timer1.Interval = 10000
        '
        'uiPanelCloudC
        '
        Me.uiPanelCloudC.InnerContainer = Me.uiPanelCloudCContainer
        Me.uiPanelCloudC.Location = New System.Drawing.Point(0, 22)
        Me.uiPanelCloudC.Name = "uiPanelCloudC"
        Me.uiPanelCloudC.Size = New System.Drawing.Size(196, 519)
        Me.uiPanelCloudC.TabIndex = 4
        Me.uiPanelCloudC.Text = "uiPanelCloudC"
        '
        'uiPanelCloudCContainer
        '
        Me.uiPanelCloudCContainer.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelCloudCContainer.Name = "uiPanelCloudCContainer"
        Me.uiPanelCloudCContainer.Size = New System.Drawing.Size(196, 519)
        Me.uiPanelCloudCContainer.TabIndex = 0
        '
        'Mainform
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(1161, 753)
        Me.Controls.Add(Me.uiPanel1)
        Me.Controls.Add(Me.uiPanelCloud)
        Me.Controls.Add(Me.uipNav)
        Me.Controls.Add(Me.uiPanelErr)
        Me.Controls.Add(Me.UiStatusBar1)
        Me.Controls.Add(Me.Ribbon1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(538, 460)
        Me.Name = "Mainform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ELRAVEL"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanelErr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelErr.ResumeLayout(False)
        Me.uiPanelErrContainer.ResumeLayout(False)
        Me.uiPanelErrContainer.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uipNav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipNav.ResumeLayout(False)
        CType(Me.uipnEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipnEditor.ResumeLayout(False)
        CType(Me.uipnSpecial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipnSpecial.ResumeLayout(False)
        CType(Me.uipnTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipnTemplate.ResumeLayout(False)
        CType(Me.uipnStatistic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipnStatistic.ResumeLayout(False)
        CType(Me.uipnSupport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipnSupport.ResumeLayout(False)
        CType(Me.uipnGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipnGroups.ResumeLayout(False)
        CType(Me.uiPnFtp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPnFtp.ResumeLayout(False)
        CType(Me.uiPanelCloud, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelCloud.ResumeLayout(False)
        Me.uiPanelCloudContainer.ResumeLayout(False)
        Me.uiPanelCloudContainer.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.pnlTopInfo.ResumeLayout(False)
        Me.pnlTopInfo.PerformLayout()
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel1.ResumeLayout(False)
        CType(Me.uiPError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPError.ResumeLayout(False)
        Me.uiPErrorContainer.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uipEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipEditor.ResumeLayout(False)
        CType(Me.uipSpecial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipSpecial.ResumeLayout(False)
        CType(Me.uipTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipTemplate.ResumeLayout(False)
        CType(Me.uiPStatistic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPStatistic.ResumeLayout(False)
        CType(Me.uipSupport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipSupport.ResumeLayout(False)
        CType(Me.uipGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipGroups.ResumeLayout(False)
        CType(Me.uiPFTP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPFTP.ResumeLayout(False)
        CType(Me.uiPanel0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ribbon1.ResumeLayout(False)
        Me.Ribbon1.PerformLayout()
        Me.BackstageTabControl1.ResumeLayout(False)
        Me.BackstageTabControl1.PerformLayout()
        CType(Me.gbLanguages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLanguages.ResumeLayout(False)
        Me.gbLanguages.PerformLayout()
        CType(Me.uiPanelCloudC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelCloudC.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
