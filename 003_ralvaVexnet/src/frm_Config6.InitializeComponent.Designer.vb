Partial Class frm_Config6
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.chkSendLogsbyMail = New System.Windows.Forms.CheckBox()
        Me.TxtUser = New System.Windows.Forms.TextBox()
        Me.TabInformation = New System.Windows.Forms.TabPage()
        Me.gbGroups = New System.Windows.Forms.GroupBox()
        Me.tbRoot = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.tbSelectedGroup = New System.Windows.Forms.TextBox()
        Me.lblSelectedGroup = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.bnListGroups = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.lblMembers = New System.Windows.Forms.Label()
        Me.lblGroups = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkSendMailOnlyOnError = New System.Windows.Forms.CheckBox()
        Me.gvExServer = New ralvaVex.net.GridViewRelease.GridView()
        Me.chkStatisticbyMail = New System.Windows.Forms.CheckBox()
        Me.gbLogFile = New System.Windows.Forms.GroupBox()
        Me.lblLogFiles = New System.Windows.Forms.Label()
        Me.gbOWAcmdlet = New System.Windows.Forms.GroupBox()
        Me.bnCopyClprd = New System.Windows.Forms.Button()
        Me.LIExCMDLet = New ralvaVex.net.infoLabelCtl()
        Me.tbCmdlet = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rbUseWinBasic = New System.Windows.Forms.RadioButton()
        Me.rbUseFBAUser = New System.Windows.Forms.RadioButton()
        Me.rbUseWinIntegrated = New System.Windows.Forms.RadioButton()
        Me.rbUseFBADomainUser = New System.Windows.Forms.RadioButton()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.TxtDomain = New System.Windows.Forms.TextBox()
        Me.lblDomain = New System.Windows.Forms.Label()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.goToolsParameter = New System.Windows.Forms.GroupBox()
        Me.cbDisableRoamingSignatures = New System.Windows.Forms.CheckBox()
        Me.cbHandleImages2016 = New System.Windows.Forms.CheckBox()
        Me.cbUseTLS12 = New System.Windows.Forms.CheckBox()
        Me.cbProcessBaseUser = New System.Windows.Forms.CheckBox()
        Me.cbNotSavejpegPhoto = New System.Windows.Forms.CheckBox()
        Me.cbNotSaveThumnail = New System.Windows.Forms.CheckBox()
        Me.cbSignaturesToContact = New System.Windows.Forms.CheckBox()
        Me.cbOffice2013SendPicturesWithDocument = New System.Windows.Forms.CheckBox()
        Me.cbCreateMacInfo = New System.Windows.Forms.CheckBox()
        Me.cbDoNotAllowUserChange = New System.Windows.Forms.CheckBox()
        Me.cbAddComputername = New System.Windows.Forms.CheckBox()
        Me.cbDeletePicturesWithDocument = New System.Windows.Forms.CheckBox()
        Me.cbCreateRtfFromHtm = New System.Windows.Forms.CheckBox()
        Me.cbaddb = New System.Windows.Forms.CheckBox()
        Me.cbLcs = New System.Windows.Forms.CheckBox()
        Me.lblSecond = New System.Windows.Forms.Label()
        Me.tbOsDTime = New System.Windows.Forms.TextBox()
        Me.cbShowOnScreenDebug = New System.Windows.Forms.CheckBox()
        Me.cbDebugOnlyErrors = New System.Windows.Forms.CheckBox()
        Me.cbDebug = New System.Windows.Forms.CheckBox()
        Me.cbNoSplash = New System.Windows.Forms.CheckBox()
        Me.cbSetreg = New System.Windows.Forms.CheckBox()
        Me.cbLcm = New System.Windows.Forms.CheckBox()
        Me.cbIoc = New System.Windows.Forms.CheckBox()
        Me.cbUnicode = New System.Windows.Forms.CheckBox()
        Me.cbNoAdExit = New System.Windows.Forms.CheckBox()
        Me.tbAddVersionText = New System.Windows.Forms.TextBox()
        Me.cbAddVersion = New System.Windows.Forms.CheckBox()
        Me.lblov5 = New System.Windows.Forms.Label()
        Me.tbov5 = New System.Windows.Forms.TextBox()
        Me.lblov4 = New System.Windows.Forms.Label()
        Me.tbov4 = New System.Windows.Forms.TextBox()
        Me.lblov3 = New System.Windows.Forms.Label()
        Me.tbov3 = New System.Windows.Forms.TextBox()
        Me.lblov2 = New System.Windows.Forms.Label()
        Me.tbov2 = New System.Windows.Forms.TextBox()
        Me.lblov1 = New System.Windows.Forms.Label()
        Me.tbov1 = New System.Windows.Forms.TextBox()
        Me.lblReplace2 = New System.Windows.Forms.Label()
        Me.tbReplace2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblQRsize = New System.Windows.Forms.Label()
        Me.tbQRSize = New System.Windows.Forms.TextBox()
        Me.grpWord = New System.Windows.Forms.GroupBox()
        Me.bnSelectWordPath = New System.Windows.Forms.Button()
        Me.lblWordPath = New System.Windows.Forms.Label()
        Me.txtWordPath = New System.Windows.Forms.TextBox()
        Me.tbPath = New System.Windows.Forms.TextBox()
        Me.pnlOWA = New System.Windows.Forms.Panel()
        Me.bnProxyOwa = New System.Windows.Forms.Button()
        Me.bnOwaExtended = New System.Windows.Forms.Button()
        Me.ppTestOwa = New System.Windows.Forms.PictureBox()
        Me.bnTest = New System.Windows.Forms.Button()
        Me.gbOWAAuthenticate = New System.Windows.Forms.GroupBox()
        Me.lblDomUser = New System.Windows.Forms.Label()
        Me.lblnoDom = New System.Windows.Forms.Label()
        Me.lblyourDom = New System.Windows.Forms.Label()
        Me.cboProtocol = New System.Windows.Forms.ComboBox()
        Me.ILExchInfo = New ralvaVex.net.infoLabelCtl()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.TxtServerIP = New System.Windows.Forms.TextBox()
        Me.gbOWASettings = New System.Windows.Forms.GroupBox()
        Me.cbAutoAddSignatureOnReply = New System.Windows.Forms.CheckBox()
        Me.cbExchangeImpersonate = New System.Windows.Forms.CheckBox()
        Me.lblOwaPicture = New System.Windows.Forms.Label()
        Me.tbOWAPath = New System.Windows.Forms.TextBox()
        Me.CheckSignatureOutgoing = New System.Windows.Forms.CheckBox()
        Me.bnTestForm = New System.Windows.Forms.Button()
        Me.lblwizardOWA = New System.Windows.Forms.Label()
        Me.cbUpdateOWA = New System.Windows.Forms.CheckBox()
        Me.TabOWA = New System.Windows.Forms.TabPage()
        Me.pnlOwaHeader = New System.Windows.Forms.Panel()
        Me.bnGetServerName = New System.Windows.Forms.Button()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.lblUncPath = New System.Windows.Forms.Label()
        Me.cbAllowUserData = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.gbReplace = New System.Windows.Forms.GroupBox()
        Me.gvDeleteIfEmpty = New ralvaVex.net.GridViewRelease.GridView()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.MyToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbUseAD = New System.Windows.Forms.CheckBox()
        Me.cmdAddGroup = New System.Windows.Forms.Button()
        Me.bnOK = New System.Windows.Forms.Button()
        Me.bnCancel = New System.Windows.Forms.Button()
        Me.bnApply = New System.Windows.Forms.Button()
        Me.bnTesstImageFromSig = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.lblRegMaintenance = New System.Windows.Forms.Label()
        Me.lblRegDate = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.lblRegQuantity = New System.Windows.Forms.Label()
        Me.TextBoxUsers = New System.Windows.Forms.TextBox()
        Me.lblRegSerial = New System.Windows.Forms.Label()
        Me.lblRegUsername = New System.Windows.Forms.Label()
        Me.TextBoxSerial = New System.Windows.Forms.TextBox()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.lblModeInfo = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboWichOutlook = New System.Windows.Forms.ComboBox()
        Me.TabRegistration = New System.Windows.Forms.TabPage()
        Me.pnlregNormal = New System.Windows.Forms.Panel()
        Me.lblSerialInfo = New System.Windows.Forms.Label()
        Me.lblSupportInfo = New System.Windows.Forms.Label()
        Me.lblRegInfo = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ilDemo = New ralvaVex.net.infoLabelCtl()
        Me.ilSerialInfo = New ralvaVex.net.infoLabelCtl()
        Me.pnlRegHeader = New System.Windows.Forms.Panel()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.lblRegistrationHeader = New System.Windows.Forms.Label()
        Me.pnlCloudRegister = New System.Windows.Forms.Panel()
        Me.cbNoCloudUpdate = New System.Windows.Forms.CheckBox()
        Me.bnCheckPW = New System.Windows.Forms.Button()
        Me.cbUsersFromCICloudPortal = New System.Windows.Forms.CheckBox()
        Me.cbLicenceFromCICloudPortal = New System.Windows.Forms.CheckBox()
        Me.pbCloud1 = New System.Windows.Forms.PictureBox()
        Me.pbIsCloudResult = New System.Windows.Forms.PictureBox()
        Me.lblIsCloudConfigured = New System.Windows.Forms.Label()
        Me.bnConnectCloudConfig = New System.Windows.Forms.Button()
        Me.TabReplacements = New System.Windows.Forms.TabPage()
        Me.gbReplaceByDate = New System.Windows.Forms.GroupBox()
        Me.gvReplaceByDay = New ralvaVex.net.GridViewRelease.GridView()
        Me.gbReplaceGroupsOU = New System.Windows.Forms.GroupBox()
        Me.gvReplace = New ralvaVex.net.GridViewRelease.GridView()
        Me.gbFontsFileInfo = New System.Windows.Forms.GroupBox()
        Me.cb2016reg = New System.Windows.Forms.CheckBox()
        Me.cb2013reg = New System.Windows.Forms.CheckBox()
        Me.lblRegDeploySettings = New System.Windows.Forms.Label()
        Me.cb2000reg = New System.Windows.Forms.CheckBox()
        Me.cb2003reg = New System.Windows.Forms.CheckBox()
        Me.cb2007reg = New System.Windows.Forms.CheckBox()
        Me.cb2010reg = New System.Windows.Forms.CheckBox()
        Me.gbDeleteKeys = New System.Windows.Forms.GroupBox()
        Me.cbDeleteNewStationery = New System.Windows.Forms.CheckBox()
        Me.cbDeleteNewTheme = New System.Windows.Forms.CheckBox()
        Me.gbReginfo = New System.Windows.Forms.GroupBox()
        Me.cbnewstationery = New System.Windows.Forms.CheckBox()
        Me.cbNewTheme = New System.Windows.Forms.CheckBox()
        Me.cbTextFontSimple = New System.Windows.Forms.CheckBox()
        Me.cbTextFontComplex = New System.Windows.Forms.CheckBox()
        Me.cbReplyFontSimple = New System.Windows.Forms.CheckBox()
        Me.cbReplyFontComplex = New System.Windows.Forms.CheckBox()
        Me.cbComposeFontSimple = New System.Windows.Forms.CheckBox()
        Me.cbComposeFontComplex = New System.Windows.Forms.CheckBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.cbFonts = New System.Windows.Forms.CheckBox()
        Me.lblrbcftt = New System.Windows.Forms.Label()
        Me.tbrbcftt = New System.Windows.Forms.TextBox()
        Me.lblOtherDomain = New System.Windows.Forms.Label()
        Me.lblLogfile = New System.Windows.Forms.Label()
        Me.tbLogfile = New System.Windows.Forms.TextBox()
        Me.tbOtherDomain = New System.Windows.Forms.TextBox()
        Me.lblrenameto = New System.Windows.Forms.Label()
        Me.tbrenameto = New System.Windows.Forms.TextBox()
        Me.lblosp = New System.Windows.Forms.Label()
        Me.tbosp = New System.Windows.Forms.TextBox()
        Me.lblrtftag = New System.Windows.Forms.Label()
        Me.lblintern = New System.Windows.Forms.Label()
        Me.tbintern = New System.Windows.Forms.TextBox()
        Me.tbrtftag = New System.Windows.Forms.TextBox()
        Me.lblracf = New System.Windows.Forms.Label()
        Me.tbracf = New System.Windows.Forms.TextBox()
        Me.lblrac = New System.Windows.Forms.Label()
        Me.tbrac = New System.Windows.Forms.TextBox()
        Me.lblrbc = New System.Windows.Forms.Label()
        Me.tbrbc = New System.Windows.Forms.TextBox()
        Me.lblparaminfo = New System.Windows.Forms.Label()
        Me.lblracftt = New System.Windows.Forms.Label()
        Me.tbracftt = New System.Windows.Forms.TextBox()
        Me.tbmultifileContains = New System.Windows.Forms.TextBox()
        Me.lblmultifileContains = New System.Windows.Forms.Label()
        Me.tbmultifileStart = New System.Windows.Forms.TextBox()
        Me.lblmultifileStart = New System.Windows.Forms.Label()
        Me.tbmultilingual = New System.Windows.Forms.TextBox()
        Me.lblmultilingual = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabOptions = New System.Windows.Forms.TabPage()
        Me.grpView = New System.Windows.Forms.GroupBox()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.NumerPanelColorComboBox = New System.Windows.Forms.ComboBox()
        Me.rbView1 = New System.Windows.Forms.RadioButton()
        Me.rbView0 = New System.Windows.Forms.RadioButton()
        Me.grpLanguage = New System.Windows.Forms.GroupBox()
        Me.cboLanguage = New System.Windows.Forms.ComboBox()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.LIChangeDeployment = New ralvaVex.net.infoLabelCtl()
        Me.ppDeployImage = New System.Windows.Forms.PictureBox()
        Me.cbJustDeploySignatures = New System.Windows.Forms.CheckBox()
        Me.gvAccount = New ralvaVex.net.GridViewRelease.GridView()
        Me.cbDeployWhereUserInGroup = New System.Windows.Forms.CheckBox()
        Me.pnlOpt3 = New System.Windows.Forms.Panel()
        Me.lblDeleteIgnoreGroup = New System.Windows.Forms.Label()
        Me.tbDeleteIgnoreThisGroup = New System.Windows.Forms.TextBox()
        Me.cbSignaturesReadOnly = New System.Windows.Forms.CheckBox()
        Me.cbDeploySubFolders = New System.Windows.Forms.CheckBox()
        Me.cbOneSignatureForAll = New System.Windows.Forms.CheckBox()
        Me.cbDeleteOtherSignatures = New System.Windows.Forms.CheckBox()
        Me.cbOnlyDefProfile = New System.Windows.Forms.CheckBox()
        Me.pnlOpt2 = New System.Windows.Forms.Panel()
        Me.cbComputerNameIsUser = New System.Windows.Forms.CheckBox()
        Me.bnSelDBPath = New System.Windows.Forms.Button()
        Me.tbDBPath = New System.Windows.Forms.TextBox()
        Me.lblDBPath = New System.Windows.Forms.Label()
        Me.pnlOpt1 = New System.Windows.Forms.Panel()
        Me.TabTools = New System.Windows.Forms.TabPage()
        Me.gbImageFromSignature = New System.Windows.Forms.GroupBox()
        Me.cboImageFromSig = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblIFSQuality = New System.Windows.Forms.Label()
        Me.tbifsQuality = New System.Windows.Forms.TextBox()
        Me.lblIFSScope = New System.Windows.Forms.Label()
        Me.lblIFSSignature = New System.Windows.Forms.Label()
        Me.tbifsheight = New System.Windows.Forms.TextBox()
        Me.tbifswidth = New System.Windows.Forms.TextBox()
        Me.tbifstop = New System.Windows.Forms.TextBox()
        Me.tbifsleft = New System.Windows.Forms.TextBox()
        Me.gbMore = New System.Windows.Forms.GroupBox()
        Me.gbOwnADVar = New System.Windows.Forms.GroupBox()
        Me.lblOad5 = New System.Windows.Forms.Label()
        Me.tboad5 = New System.Windows.Forms.TextBox()
        Me.lblOad4 = New System.Windows.Forms.Label()
        Me.tboad4 = New System.Windows.Forms.TextBox()
        Me.lblOad3 = New System.Windows.Forms.Label()
        Me.tboad3 = New System.Windows.Forms.TextBox()
        Me.lblOad2 = New System.Windows.Forms.Label()
        Me.tboad2 = New System.Windows.Forms.TextBox()
        Me.lblOad1 = New System.Windows.Forms.Label()
        Me.tboad1 = New System.Windows.Forms.TextBox()
        Me.gbOwnVars = New System.Windows.Forms.GroupBox()
        Me.gbQRCode = New System.Windows.Forms.GroupBox()
        Me.bnCreateSample = New System.Windows.Forms.Button()
        Me.TabCloud = New System.Windows.Forms.TabPage()
        Me.CloudPanel = New System.Windows.Forms.Panel()
        Me.bnCloudExtend = New System.Windows.Forms.Button()
        Me.lblCloudPictures = New System.Windows.Forms.Label()
        Me.tbCloudPictures = New System.Windows.Forms.TextBox()
        Me.bnProxy = New System.Windows.Forms.Button()
        Me.bnCloudDemoData = New System.Windows.Forms.Button()
        Me.bnTestCloud = New System.Windows.Forms.Button()
        Me.lblCloudHost = New System.Windows.Forms.Label()
        Me.cbCloudAutoDiscover = New System.Windows.Forms.CheckBox()
        Me.gbCloudAuthentication = New System.Windows.Forms.GroupBox()
        Me.cbCloudImpersonate = New System.Windows.Forms.CheckBox()
        Me.lblCloudUser = New System.Windows.Forms.Label()
        Me.tbCloudPass = New System.Windows.Forms.TextBox()
        Me.lblCloudPass = New System.Windows.Forms.Label()
        Me.tbCloudUser = New System.Windows.Forms.TextBox()
        Me.tbCloudHost = New System.Windows.Forms.TextBox()
        Me.tbCloudDomain = New System.Windows.Forms.TextBox()
        Me.tbCloudUserExchangeAccount = New System.Windows.Forms.TextBox()
        Me.lblCloudJustForGroup = New System.Windows.Forms.Label()
        Me.lblCloudDomain = New System.Windows.Forms.Label()
        Me.tbCloudJustForGroup = New System.Windows.Forms.TextBox()
        Me.lblCloudUserExchangeAccount = New System.Windows.Forms.Label()
        Me.lblCloudAccountSample = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.llRoaming = New System.Windows.Forms.LinkLabel()
        Me.llEWS = New System.Windows.Forms.LinkLabel()
        Me.cbUpdateCloud = New System.Windows.Forms.CheckBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.TabEWS = New System.Windows.Forms.TabPage()
        Me.pnlEwsMode = New System.Windows.Forms.Panel()
        Me.cbUseEWS = New System.Windows.Forms.CheckBox()
        Me.IlEwsConfig = New ralvaVex.net.infoLabelCtl()
        Me.pbExchangeLogo = New System.Windows.Forms.PictureBox()
        Me.pnlUseEWS = New System.Windows.Forms.Panel()
        Me.cbExitEWSifAD = New System.Windows.Forms.CheckBox()
        Me.bnProxyEWS = New System.Windows.Forms.Button()
        Me.pbTestresult = New System.Windows.Forms.PictureBox()
        Me.lblIsEWSConfigured = New System.Windows.Forms.Label()
        Me.bnConfigureEWS = New System.Windows.Forms.Button()
        Me.lblHeaderEWS = New System.Windows.Forms.Label()
        Me.TabFiles = New System.Windows.Forms.TabPage()
        Me.gbRbCFG = New System.Windows.Forms.GroupBox()
        Me.gvRbCfG = New ralvaVex.net.GridViewRelease.GridView()
        Me.grpFiles = New System.Windows.Forms.GroupBox()
        Me.cbMFECreate = New System.Windows.Forms.CheckBox()
        Me.cbMFCCreate = New System.Windows.Forms.CheckBox()
        Me.cbMFSCreate = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblmultifilesample = New System.Windows.Forms.Label()
        Me.lblSepMidE = New System.Windows.Forms.Label()
        Me.tbSepMidE = New System.Windows.Forms.TextBox()
        Me.lblSepEnd = New System.Windows.Forms.Label()
        Me.tbSepEnd = New System.Windows.Forms.TextBox()
        Me.lblSepMidS = New System.Windows.Forms.Label()
        Me.tbSepMidS = New System.Windows.Forms.TextBox()
        Me.lblSepStart = New System.Windows.Forms.Label()
        Me.tbSepStart = New System.Windows.Forms.TextBox()
        Me.gbRACFG = New System.Windows.Forms.GroupBox()
        Me.gvRACfG = New ralvaVex.net.GridViewRelease.GridView()
        Me.TabOUsers = New System.Windows.Forms.TabPage()
        Me.gbReplaceInsideVars = New System.Windows.Forms.GroupBox()
        Me.bnTestRegex = New System.Windows.Forms.Button()
        Me.gvReplaceInVarAtRuntime = New ralvaVex.net.GridViewRelease.GridView()
        Me.gbAutoGroup = New System.Windows.Forms.GroupBox()
        Me.gvAutoGroup = New ralvaVex.net.GridViewRelease.GridView()
        Me.TabFonts = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdReadFonts = New System.Windows.Forms.Button()
        Me.TabException = New System.Windows.Forms.TabPage()
        Me.gbException = New System.Windows.Forms.GroupBox()
        Me.gvExceptions = New ralvaVex.net.GridViewRelease.GridView()
        Me.gbrbcFormat = New System.Windows.Forms.GroupBox()
        Me.gvRbcFormat = New ralvaVex.net.GridViewRelease.GridView()
        Me.gbracFormat = New System.Windows.Forms.GroupBox()
        Me.gvRacFormat = New ralvaVex.net.GridViewRelease.GridView()
        Me.TabWord = New System.Windows.Forms.TabPage()
        Me.gbCopyFiles = New System.Windows.Forms.GroupBox()
        Me.gvDevCopyFiles = New ralvaVex.net.GridViewRelease.GridView()
        Me.TabParameter = New System.Windows.Forms.TabPage()
        Me.lblTerminalServer = New System.Windows.Forms.Label()
        Me.tbTerminalServer = New System.Windows.Forms.TextBox()
        Me.gbSQLServer = New System.Windows.Forms.GroupBox()
        Me.lblSQLInfo = New System.Windows.Forms.Label()
        Me.lblSQLCString = New System.Windows.Forms.Label()
        Me.tbSQLCString = New System.Windows.Forms.TextBox()
        Me.lblSQLPass = New System.Windows.Forms.Label()
        Me.tbSQLPass = New System.Windows.Forms.TextBox()
        Me.gbadtypes = New System.Windows.Forms.GroupBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.gbdifferentad = New System.Windows.Forms.GroupBox()
        Me.tbldapkey = New System.Windows.Forms.TextBox()
        Me.lbldiffadkey = New System.Windows.Forms.Label()
        Me.lbldiffaduser = New System.Windows.Forms.Label()
        Me.tbldapAuth = New System.Windows.Forms.TextBox()
        Me.lbldiffadauth = New System.Windows.Forms.Label()
        Me.tbldappass = New System.Windows.Forms.TextBox()
        Me.lbldiffadpass = New System.Windows.Forms.Label()
        Me.tbldapuser = New System.Windows.Forms.TextBox()
        Me.TabOtherFunctions = New System.Windows.Forms.TabPage()
        Me.gbXMLFiles = New System.Windows.Forms.GroupBox()
        Me.bnConfigureEdit = New System.Windows.Forms.Button()
        Me.cbEWSXML = New System.Windows.Forms.CheckBox()
        Me.bnSelectxmlUNC = New System.Windows.Forms.Button()
        Me.gbOtherUser = New System.Windows.Forms.GroupBox()
        Me.tbRoamingAddIndicator = New System.Windows.Forms.TextBox()
        Me.lblRoamingAddIndicator = New System.Windows.Forms.Label()
        Me.tbRoamingAddValues = New System.Windows.Forms.TextBox()
        Me.lblRoamingAddValues = New System.Windows.Forms.Label()
        Me.cbSendASotherUsers = New System.Windows.Forms.CheckBox()
        Me.cbDetectAccountAutomatic = New System.Windows.Forms.CheckBox()
        Me.cbEWSotherUsers = New System.Windows.Forms.CheckBox()
        Me.bnOtherUserEdit = New System.Windows.Forms.Button()
        Me.gvDefDomainValues = New ralvaVex.net.GridViewRelease.GridView()
        Me.bnPathMultiUserSig = New System.Windows.Forms.Button()
        Me.tbPathMultiUserSig = New System.Windows.Forms.TextBox()
        Me.lblPathMultiUserSig = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblUTC = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.lblResize = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.PnlTitle = New System.Windows.Forms.Panel()
        Me.pbIsCloudVerified = New System.Windows.Forms.PictureBox()
        Me.lblResizeTop = New System.Windows.Forms.Label()
        Me.lblSupport2 = New System.Windows.Forms.Label()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.pbTitleLogo = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.bnClose = New System.Windows.Forms.Button()
        Me.bnMax = New System.Windows.Forms.Button()
        Me.bnMin = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.PnlTopBar = New System.Windows.Forms.Panel()
        Me.pnlConfig = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PanelTopInfo = New System.Windows.Forms.Panel()
        Me.pbBack = New System.Windows.Forms.PictureBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pbLogoBig = New System.Windows.Forms.PictureBox()
        Me.pbw10big = New System.Windows.Forms.PictureBox()
        Me.pnlBlueStart = New System.Windows.Forms.Panel()
        Me.lblcopyrightblue = New System.Windows.Forms.Label()
        Me.lblCIStart = New System.Windows.Forms.Label()
        Me.lblCI7 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MyMenu1 = New ralvaVex.net.MyMenu()
        Me.TabInformation.SuspendLayout()
        Me.gbGroups.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.gbLogFile.SuspendLayout()
        Me.gbOWAcmdlet.SuspendLayout()
        Me.goToolsParameter.SuspendLayout()
        Me.grpWord.SuspendLayout()
        Me.pnlOWA.SuspendLayout()
        CType(Me.ppTestOwa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbOWAAuthenticate.SuspendLayout()
        Me.gbOWASettings.SuspendLayout()
        Me.TabOWA.SuspendLayout()
        Me.pnlOwaHeader.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbReplace.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabRegistration.SuspendLayout()
        Me.pnlregNormal.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRegHeader.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCloudRegister.SuspendLayout()
        CType(Me.pbCloud1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbIsCloudResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabReplacements.SuspendLayout()
        Me.gbReplaceByDate.SuspendLayout()
        Me.gbReplaceGroupsOU.SuspendLayout()
        Me.gbFontsFileInfo.SuspendLayout()
        Me.gbDeleteKeys.SuspendLayout()
        Me.gbReginfo.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        Me.grpView.SuspendLayout()
        Me.grpLanguage.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.Panel12.SuspendLayout()
        CType(Me.ppDeployImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOpt3.SuspendLayout()
        Me.pnlOpt2.SuspendLayout()
        Me.pnlOpt1.SuspendLayout()
        Me.TabTools.SuspendLayout()
        Me.gbImageFromSignature.SuspendLayout()
        Me.gbMore.SuspendLayout()
        Me.gbOwnADVar.SuspendLayout()
        Me.gbOwnVars.SuspendLayout()
        Me.gbQRCode.SuspendLayout()
        Me.TabCloud.SuspendLayout()
        Me.CloudPanel.SuspendLayout()
        Me.gbCloudAuthentication.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabEWS.SuspendLayout()
        Me.pnlEwsMode.SuspendLayout()
        CType(Me.pbExchangeLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUseEWS.SuspendLayout()
        CType(Me.pbTestresult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabFiles.SuspendLayout()
        Me.gbRbCFG.SuspendLayout()
        Me.grpFiles.SuspendLayout()
        Me.gbRACFG.SuspendLayout()
        Me.TabOUsers.SuspendLayout()
        Me.gbReplaceInsideVars.SuspendLayout()
        Me.gbAutoGroup.SuspendLayout()
        Me.TabFonts.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabException.SuspendLayout()
        Me.gbException.SuspendLayout()
        Me.gbrbcFormat.SuspendLayout()
        Me.gbracFormat.SuspendLayout()
        Me.TabWord.SuspendLayout()
        Me.gbCopyFiles.SuspendLayout()
        Me.TabParameter.SuspendLayout()
        Me.gbSQLServer.SuspendLayout()
        Me.gbadtypes.SuspendLayout()
        Me.gbdifferentad.SuspendLayout()
        Me.TabOtherFunctions.SuspendLayout()
        Me.gbXMLFiles.SuspendLayout()
        Me.gbOtherUser.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PnlTitle.SuspendLayout()
        CType(Me.pbIsCloudVerified, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTitleLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.PanelTopInfo.SuspendLayout()
        CType(Me.pbBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLogoBig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbw10big, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBlueStart.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkSendLogsbyMail
        '
        Me.chkSendLogsbyMail.AutoSize = True
        Me.chkSendLogsbyMail.Location = New System.Drawing.Point(17, 42)
        Me.chkSendLogsbyMail.Name = "chkSendLogsbyMail"
        Me.chkSendLogsbyMail.Size = New System.Drawing.Size(140, 17)
        Me.chkSendLogsbyMail.TabIndex = 1
        Me.chkSendLogsbyMail.Text = "Sende Logs per E-Mail"
        '
        'TxtUser
        '
        Me.TxtUser.Location = New System.Drawing.Point(127, 88)
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.Size = New System.Drawing.Size(181, 22)
        Me.TxtUser.TabIndex = 6
        '
        'TabInformation
        '
        Me.TabInformation.AutoScroll = True
        Me.TabInformation.AutoScrollMinSize = New System.Drawing.Size(600, 600)
        Me.TabInformation.Controls.Add(Me.gbGroups)
        Me.TabInformation.Controls.Add(Me.GroupBox8)
        Me.TabInformation.Controls.Add(Me.gbLogFile)
        Me.TabInformation.Location = New System.Drawing.Point(4, 9)
        Me.TabInformation.Name = "TabInformation"
        Me.TabInformation.Size = New System.Drawing.Size(692, 636)
        Me.TabInformation.TabIndex = 5
        Me.TabInformation.Text = "Information"
        Me.TabInformation.UseVisualStyleBackColor = True
        '
        'gbGroups
        '
        Me.gbGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbGroups.Controls.Add(Me.tbRoot)
        Me.gbGroups.Controls.Add(Me.CheckBox1)
        Me.gbGroups.Controls.Add(Me.tbSelectedGroup)
        Me.gbGroups.Controls.Add(Me.lblSelectedGroup)
        Me.gbGroups.Controls.Add(Me.ListBox2)
        Me.gbGroups.Controls.Add(Me.bnListGroups)
        Me.gbGroups.Controls.Add(Me.ListBox1)
        Me.gbGroups.Controls.Add(Me.lblMembers)
        Me.gbGroups.Controls.Add(Me.lblGroups)
        Me.gbGroups.Location = New System.Drawing.Point(8, 313)
        Me.gbGroups.Name = "gbGroups"
        Me.gbGroups.Size = New System.Drawing.Size(646, 263)
        Me.gbGroups.TabIndex = 1
        Me.gbGroups.TabStop = False
        Me.gbGroups.Text = "Groups"
        '
        'tbRoot
        '
        Me.tbRoot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbRoot.Location = New System.Drawing.Point(266, 42)
        Me.tbRoot.Name = "tbRoot"
        Me.tbRoot.Size = New System.Drawing.Size(361, 22)
        Me.tbRoot.TabIndex = 4
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(166, 44)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(43, 17)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "OU"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'tbSelectedGroup
        '
        Me.tbSelectedGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbSelectedGroup.Location = New System.Drawing.Point(266, 17)
        Me.tbSelectedGroup.Name = "tbSelectedGroup"
        Me.tbSelectedGroup.Size = New System.Drawing.Size(361, 22)
        Me.tbSelectedGroup.TabIndex = 2
        '
        'lblSelectedGroup
        '
        Me.lblSelectedGroup.AutoSize = True
        Me.lblSelectedGroup.Location = New System.Drawing.Point(163, 20)
        Me.lblSelectedGroup.Name = "lblSelectedGroup"
        Me.lblSelectedGroup.Size = New System.Drawing.Size(89, 13)
        Me.lblSelectedGroup.TabIndex = 1
        Me.lblSelectedGroup.Text = "Selected Group:"
        '
        'ListBox2
        '
        Me.ListBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(438, 84)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(189, 134)
        Me.ListBox2.TabIndex = 6
        '
        'bnListGroups
        '
        Me.bnListGroups.BackColor = System.Drawing.Color.Transparent
        Me.bnListGroups.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnListGroups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnListGroups.Image = My.Resources.Resources.list_style_bullets
        Me.bnListGroups.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.bnListGroups.Location = New System.Drawing.Point(16, 19)
        Me.bnListGroups.Name = "bnListGroups"
        Me.bnListGroups.Size = New System.Drawing.Size(141, 30)
        Me.bnListGroups.TabIndex = 0
        Me.bnListGroups.Text = "List groups"
        Me.bnListGroups.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bnListGroups.UseVisualStyleBackColor = False
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(16, 84)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(416, 134)
        Me.ListBox1.TabIndex = 5
        '
        'lblMembers
        '
        Me.lblMembers.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMembers.AutoSize = True
        Me.lblMembers.Location = New System.Drawing.Point(441, 66)
        Me.lblMembers.Name = "lblMembers"
        Me.lblMembers.Size = New System.Drawing.Size(54, 13)
        Me.lblMembers.TabIndex = 19
        Me.lblMembers.Text = "Members"
        '
        'lblGroups
        '
        Me.lblGroups.AutoSize = True
        Me.lblGroups.Location = New System.Drawing.Point(18, 66)
        Me.lblGroups.Name = "lblGroups"
        Me.lblGroups.Size = New System.Drawing.Size(45, 13)
        Me.lblGroups.TabIndex = 18
        Me.lblGroups.Text = "Groups"
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.chkSendMailOnlyOnError)
        Me.GroupBox8.Controls.Add(Me.gvExServer)
        Me.GroupBox8.Controls.Add(Me.chkStatisticbyMail)
        Me.GroupBox8.Controls.Add(Me.chkSendLogsbyMail)
        Me.GroupBox8.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(646, 299)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Logs per E-Mail"
        '
        'chkSendMailOnlyOnError
        '
        Me.chkSendMailOnlyOnError.AutoSize = True
        Me.chkSendMailOnlyOnError.Location = New System.Drawing.Point(37, 65)
        Me.chkSendMailOnlyOnError.Name = "chkSendMailOnlyOnError"
        Me.chkSendMailOnlyOnError.Size = New System.Drawing.Size(212, 17)
        Me.chkSendMailOnlyOnError.TabIndex = 2
        Me.chkSendMailOnlyOnError.Text = "Statistik / Log nur bei Fehler senden"
        '
        'gvExServer
        '
        Me.gvExServer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gvExServer.BackColor = System.Drawing.Color.Transparent
        Me.gvExServer.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvExServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gvExServer.Location = New System.Drawing.Point(6, 86)
        Me.gvExServer.Name = "gvExServer"
        Me.gvExServer.NumberOfColumns = 4
        Me.gvExServer.NumberOfRows = 0
        Me.gvExServer.PasswordMode = False
        Me.gvExServer.sControlLanguage = ""
        Me.gvExServer.Size = New System.Drawing.Size(634, 207)
        Me.gvExServer.TabIndex = 3
        '
        'chkStatisticbyMail
        '
        Me.chkStatisticbyMail.AutoSize = True
        Me.chkStatisticbyMail.Location = New System.Drawing.Point(17, 19)
        Me.chkStatisticbyMail.Name = "chkStatisticbyMail"
        Me.chkStatisticbyMail.Size = New System.Drawing.Size(157, 17)
        Me.chkStatisticbyMail.TabIndex = 0
        Me.chkStatisticbyMail.Text = "Sende Statistik per E-Mail"
        '
        'gbLogFile
        '
        Me.gbLogFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbLogFile.Controls.Add(Me.lblLogFiles)
        Me.gbLogFile.Location = New System.Drawing.Point(8, 582)
        Me.gbLogFile.Name = "gbLogFile"
        Me.gbLogFile.Size = New System.Drawing.Size(646, 51)
        Me.gbLogFile.TabIndex = 2
        Me.gbLogFile.TabStop = False
        Me.gbLogFile.Text = "Logfiles / Protokolle"
        '
        'lblLogFiles
        '
        Me.lblLogFiles.AutoSize = True
        Me.lblLogFiles.Location = New System.Drawing.Point(16, 20)
        Me.lblLogFiles.Name = "lblLogFiles"
        Me.lblLogFiles.Size = New System.Drawing.Size(339, 13)
        Me.lblLogFiles.TabIndex = 0
        Me.lblLogFiles.Text = "LogFiles erstellen sie mit dem Parameter: ""/log:\\Pfad\Dateiname"""
        '
        'gbOWAcmdlet
        '
        Me.gbOWAcmdlet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOWAcmdlet.Controls.Add(Me.bnCopyClprd)
        Me.gbOWAcmdlet.Controls.Add(Me.LIExCMDLet)
        Me.gbOWAcmdlet.Controls.Add(Me.tbCmdlet)
        Me.gbOWAcmdlet.Controls.Add(Me.Label2)
        Me.gbOWAcmdlet.Location = New System.Drawing.Point(6, 479)
        Me.gbOWAcmdlet.Name = "gbOWAcmdlet"
        Me.gbOWAcmdlet.Size = New System.Drawing.Size(531, 74)
        Me.gbOWAcmdlet.TabIndex = 4
        Me.gbOWAcmdlet.TabStop = False
        Me.gbOWAcmdlet.Text = "Exchange 2007 / 2010 / 2013 / 2016 - CMDLET (Exchange-Shell)"
        '
        'bnCopyClprd
        '
        Me.bnCopyClprd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnCopyClprd.FlatAppearance.BorderColor = System.Drawing.Color.RoyalBlue
        Me.bnCopyClprd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCopyClprd.Image = My.Resources.Resources.clipboard_paste
        Me.bnCopyClprd.Location = New System.Drawing.Point(496, 36)
        Me.bnCopyClprd.Name = "bnCopyClprd"
        Me.bnCopyClprd.Size = New System.Drawing.Size(30, 23)
        Me.bnCopyClprd.TabIndex = 3
        Me.bnCopyClprd.UseVisualStyleBackColor = True
        '
        'LIExCMDLet
        '
        Me.LIExCMDLet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LIExCMDLet.BackColor = System.Drawing.SystemColors.Info
        Me.LIExCMDLet.Location = New System.Drawing.Point(8, 14)
        Me.LIExCMDLet.Margin = New System.Windows.Forms.Padding(4)
        Me.LIExCMDLet.Name = "LIExCMDLet"
        Me.LIExCMDLet.Size = New System.Drawing.Size(518, 20)
        Me.LIExCMDLet.TabIndex = 0
        '
        'tbCmdlet
        '
        Me.tbCmdlet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbCmdlet.Location = New System.Drawing.Point(65, 36)
        Me.tbCmdlet.Name = "tbCmdlet"
        Me.tbCmdlet.Size = New System.Drawing.Size(425, 22)
        Me.tbCmdlet.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "CMDLET:"
        '
        'rbUseWinBasic
        '
        Me.rbUseWinBasic.AutoSize = True
        Me.rbUseWinBasic.Location = New System.Drawing.Point(282, 162)
        Me.rbUseWinBasic.Name = "rbUseWinBasic"
        Me.rbUseWinBasic.Size = New System.Drawing.Size(152, 17)
        Me.rbUseWinBasic.TabIndex = 12
        Me.rbUseWinBasic.Text = "Use basic authentication"
        '
        'rbUseFBAUser
        '
        Me.rbUseFBAUser.AutoSize = True
        Me.rbUseFBAUser.Location = New System.Drawing.Point(15, 185)
        Me.rbUseFBAUser.Name = "rbUseFBAUser"
        Me.rbUseFBAUser.Size = New System.Drawing.Size(321, 17)
        Me.rbUseFBAUser.TabIndex = 13
        Me.rbUseFBAUser.Text = "Use Formularbased-Authentication (FBA) - Username Only"
        '
        'rbUseWinIntegrated
        '
        Me.rbUseWinIntegrated.AutoSize = True
        Me.rbUseWinIntegrated.Location = New System.Drawing.Point(15, 162)
        Me.rbUseWinIntegrated.Name = "rbUseWinIntegrated"
        Me.rbUseWinIntegrated.Size = New System.Drawing.Size(232, 17)
        Me.rbUseWinIntegrated.TabIndex = 11
        Me.rbUseWinIntegrated.Text = "Use Windows integrated authentication"
        '
        'rbUseFBADomainUser
        '
        Me.rbUseFBADomainUser.AutoSize = True
        Me.rbUseFBADomainUser.Checked = True
        Me.rbUseFBADomainUser.Location = New System.Drawing.Point(15, 65)
        Me.rbUseFBADomainUser.Name = "rbUseFBADomainUser"
        Me.rbUseFBADomainUser.Size = New System.Drawing.Size(338, 17)
        Me.rbUseFBADomainUser.TabIndex = 4
        Me.rbUseFBADomainUser.TabStop = True
        Me.rbUseFBADomainUser.Text = "Use Formularbased-Authentication (FBA) - Domain\Username"
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(40, 91)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(46, 13)
        Me.lblUser.TabIndex = 5
        Me.lblUser.Text = "lblUser:"
        '
        'TxtDomain
        '
        Me.TxtDomain.Location = New System.Drawing.Point(127, 134)
        Me.TxtDomain.Name = "TxtDomain"
        Me.TxtDomain.Size = New System.Drawing.Size(181, 22)
        Me.TxtDomain.TabIndex = 10
        '
        'lblDomain
        '
        Me.lblDomain.AutoSize = True
        Me.lblDomain.Location = New System.Drawing.Point(40, 137)
        Me.lblDomain.Name = "lblDomain"
        Me.lblDomain.Size = New System.Drawing.Size(63, 13)
        Me.lblDomain.TabIndex = 9
        Me.lblDomain.Text = "lblDomain:"
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(127, 111)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Size = New System.Drawing.Size(181, 22)
        Me.TxtPassword.TabIndex = 8
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(40, 114)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(72, 13)
        Me.lblPassword.TabIndex = 7
        Me.lblPassword.Text = "lblPassword:"
        '
        'goToolsParameter
        '
        Me.goToolsParameter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.goToolsParameter.Controls.Add(Me.cbDisableRoamingSignatures)
        Me.goToolsParameter.Controls.Add(Me.cbHandleImages2016)
        Me.goToolsParameter.Controls.Add(Me.cbUseTLS12)
        Me.goToolsParameter.Controls.Add(Me.cbProcessBaseUser)
        Me.goToolsParameter.Controls.Add(Me.cbNotSavejpegPhoto)
        Me.goToolsParameter.Controls.Add(Me.cbNotSaveThumnail)
        Me.goToolsParameter.Controls.Add(Me.cbSignaturesToContact)
        Me.goToolsParameter.Controls.Add(Me.cbOffice2013SendPicturesWithDocument)
        Me.goToolsParameter.Controls.Add(Me.cbCreateMacInfo)
        Me.goToolsParameter.Controls.Add(Me.cbDoNotAllowUserChange)
        Me.goToolsParameter.Controls.Add(Me.cbAddComputername)
        Me.goToolsParameter.Controls.Add(Me.cbDeletePicturesWithDocument)
        Me.goToolsParameter.Controls.Add(Me.cbCreateRtfFromHtm)
        Me.goToolsParameter.Controls.Add(Me.cbaddb)
        Me.goToolsParameter.Controls.Add(Me.cbLcs)
        Me.goToolsParameter.Controls.Add(Me.lblSecond)
        Me.goToolsParameter.Controls.Add(Me.tbOsDTime)
        Me.goToolsParameter.Controls.Add(Me.cbShowOnScreenDebug)
        Me.goToolsParameter.Controls.Add(Me.cbDebugOnlyErrors)
        Me.goToolsParameter.Controls.Add(Me.cbDebug)
        Me.goToolsParameter.Controls.Add(Me.cbNoSplash)
        Me.goToolsParameter.Controls.Add(Me.cbSetreg)
        Me.goToolsParameter.Controls.Add(Me.cbLcm)
        Me.goToolsParameter.Controls.Add(Me.cbIoc)
        Me.goToolsParameter.Controls.Add(Me.cbUnicode)
        Me.goToolsParameter.Controls.Add(Me.cbNoAdExit)
        Me.goToolsParameter.Location = New System.Drawing.Point(8, 8)
        Me.goToolsParameter.Name = "goToolsParameter"
        Me.goToolsParameter.Size = New System.Drawing.Size(332, 625)
        Me.goToolsParameter.TabIndex = 0
        Me.goToolsParameter.TabStop = False
        Me.goToolsParameter.Text = "Parameter"
        '
        'cbDisableRoamingSignatures
        '
        Me.cbDisableRoamingSignatures.AutoSize = True
        Me.cbDisableRoamingSignatures.Location = New System.Drawing.Point(24, 479)
        Me.cbDisableRoamingSignatures.Name = "cbDisableRoamingSignatures"
        Me.cbDisableRoamingSignatures.Size = New System.Drawing.Size(171, 17)
        Me.cbDisableRoamingSignatures.TabIndex = 25
        Me.cbDisableRoamingSignatures.Text = "Disable Roaming Signatures"
        Me.cbDisableRoamingSignatures.UseVisualStyleBackColor = True
        '
        'cbHandleImages2016
        '
        Me.cbHandleImages2016.AutoSize = True
        Me.cbHandleImages2016.Location = New System.Drawing.Point(24, 341)
        Me.cbHandleImages2016.Name = "cbHandleImages2016"
        Me.cbHandleImages2016.Size = New System.Drawing.Size(245, 17)
        Me.cbHandleImages2016.TabIndex = 24
        Me.cbHandleImages2016.Text = "Images in Outlook Style (Default: disabled)"
        Me.cbHandleImages2016.UseVisualStyleBackColor = True
        '
        'cbUseTLS12
        '
        Me.cbUseTLS12.AutoSize = True
        Me.cbUseTLS12.Location = New System.Drawing.Point(24, 456)
        Me.cbUseTLS12.Name = "cbUseTLS12"
        Me.cbUseTLS12.Size = New System.Drawing.Size(77, 17)
        Me.cbUseTLS12.TabIndex = 23
        Me.cbUseTLS12.Text = "Use TLS12"
        Me.cbUseTLS12.UseVisualStyleBackColor = True
        '
        'cbProcessBaseUser
        '
        Me.cbProcessBaseUser.AutoSize = True
        Me.cbProcessBaseUser.Location = New System.Drawing.Point(24, 226)
        Me.cbProcessBaseUser.Name = "cbProcessBaseUser"
        Me.cbProcessBaseUser.Size = New System.Drawing.Size(226, 17)
        Me.cbProcessBaseUser.TabIndex = 9
        Me.cbProcessBaseUser.Text = "Process base user (Var: BUxx) (baseuser)"
        '
        'cbNotSavejpegPhoto
        '
        Me.cbNotSavejpegPhoto.AutoSize = True
        Me.cbNotSavejpegPhoto.Location = New System.Drawing.Point(24, 433)
        Me.cbNotSavejpegPhoto.Name = "cbNotSavejpegPhoto"
        Me.cbNotSavejpegPhoto.Size = New System.Drawing.Size(162, 17)
        Me.cbNotSavejpegPhoto.TabIndex = 17
        Me.cbNotSavejpegPhoto.Text = "jpegPhoto nicht speichern"
        Me.cbNotSavejpegPhoto.UseVisualStyleBackColor = True
        '
        'cbNotSaveThumnail
        '
        Me.cbNotSaveThumnail.AutoSize = True
        Me.cbNotSaveThumnail.Location = New System.Drawing.Point(24, 410)
        Me.cbNotSaveThumnail.Name = "cbNotSaveThumnail"
        Me.cbNotSaveThumnail.Size = New System.Drawing.Size(192, 17)
        Me.cbNotSaveThumnail.TabIndex = 16
        Me.cbNotSaveThumnail.Text = "thumbnailPhoto nicht speichern"
        Me.cbNotSaveThumnail.UseVisualStyleBackColor = True
        '
        'cbSignaturesToContact
        '
        Me.cbSignaturesToContact.AutoSize = True
        Me.cbSignaturesToContact.Location = New System.Drawing.Point(24, 203)
        Me.cbSignaturesToContact.Name = "cbSignaturesToContact"
        Me.cbSignaturesToContact.Size = New System.Drawing.Size(205, 17)
        Me.cbSignaturesToContact.TabIndex = 8
        Me.cbSignaturesToContact.Text = "Write IPhone signatures to contact"
        '
        'cbOffice2013SendPicturesWithDocument
        '
        Me.cbOffice2013SendPicturesWithDocument.AutoSize = True
        Me.cbOffice2013SendPicturesWithDocument.Location = New System.Drawing.Point(24, 318)
        Me.cbOffice2013SendPicturesWithDocument.Name = "cbOffice2013SendPicturesWithDocument"
        Me.cbOffice2013SendPicturesWithDocument.Size = New System.Drawing.Size(274, 17)
        Me.cbOffice2013SendPicturesWithDocument.TabIndex = 12
        Me.cbOffice2013SendPicturesWithDocument.Text = "Send Pictures With Document (Office 2013/2016)"
        Me.cbOffice2013SendPicturesWithDocument.UseVisualStyleBackColor = True
        '
        'cbCreateMacInfo
        '
        Me.cbCreateMacInfo.AutoSize = True
        Me.cbCreateMacInfo.Location = New System.Drawing.Point(24, 180)
        Me.cbCreateMacInfo.Name = "cbCreateMacInfo"
        Me.cbCreateMacInfo.Size = New System.Drawing.Size(291, 17)
        Me.cbCreateMacInfo.TabIndex = 7
        Me.cbCreateMacInfo.Text = "Create a Mac-Info File (XML) for Iphone and Mac OS"
        '
        'cbDoNotAllowUserChange
        '
        Me.cbDoNotAllowUserChange.AutoSize = True
        Me.cbDoNotAllowUserChange.Location = New System.Drawing.Point(24, 249)
        Me.cbDoNotAllowUserChange.Name = "cbDoNotAllowUserChange"
        Me.cbDoNotAllowUserChange.Size = New System.Drawing.Size(250, 17)
        Me.cbDoNotAllowUserChange.TabIndex = 9
        Me.cbDoNotAllowUserChange.Text = "Do not allow User to change these Settings"
        '
        'cbAddComputername
        '
        Me.cbAddComputername.AutoSize = True
        Me.cbAddComputername.Location = New System.Drawing.Point(24, 272)
        Me.cbAddComputername.Name = "cbAddComputername"
        Me.cbAddComputername.Size = New System.Drawing.Size(126, 17)
        Me.cbAddComputername.TabIndex = 10
        Me.cbAddComputername.Text = "AddComputername"
        Me.cbAddComputername.UseVisualStyleBackColor = True
        '
        'cbDeletePicturesWithDocument
        '
        Me.cbDeletePicturesWithDocument.AutoSize = True
        Me.cbDeletePicturesWithDocument.Location = New System.Drawing.Point(24, 295)
        Me.cbDeletePicturesWithDocument.Name = "cbDeletePicturesWithDocument"
        Me.cbDeletePicturesWithDocument.Size = New System.Drawing.Size(206, 17)
        Me.cbDeletePicturesWithDocument.TabIndex = 11
        Me.cbDeletePicturesWithDocument.Text = "Delete SendPicturesWithDocument"
        Me.cbDeletePicturesWithDocument.UseVisualStyleBackColor = True
        '
        'cbCreateRtfFromHtm
        '
        Me.cbCreateRtfFromHtm.AutoSize = True
        Me.cbCreateRtfFromHtm.Location = New System.Drawing.Point(24, 364)
        Me.cbCreateRtfFromHtm.Name = "cbCreateRtfFromHtm"
        Me.cbCreateRtfFromHtm.Size = New System.Drawing.Size(121, 17)
        Me.cbCreateRtfFromHtm.TabIndex = 14
        Me.cbCreateRtfFromHtm.Text = "CreateRtfFromHtm"
        Me.cbCreateRtfFromHtm.UseVisualStyleBackColor = True
        '
        'cbaddb
        '
        Me.cbaddb.AutoSize = True
        Me.cbaddb.Location = New System.Drawing.Point(24, 387)
        Me.cbaddb.Name = "cbaddb"
        Me.cbaddb.Size = New System.Drawing.Size(53, 17)
        Me.cbaddb.TabIndex = 15
        Me.cbaddb.Text = "addb"
        Me.cbaddb.UseVisualStyleBackColor = True
        '
        'cbLcs
        '
        Me.cbLcs.AutoSize = True
        Me.cbLcs.Location = New System.Drawing.Point(24, 88)
        Me.cbLcs.Name = "cbLcs"
        Me.cbLcs.Size = New System.Drawing.Size(186, 17)
        Me.cbLcs.TabIndex = 3
        Me.cbLcs.Text = "Signatur klein geschrieben (lcs)"
        Me.cbLcs.UseVisualStyleBackColor = True
        '
        'lblSecond
        '
        Me.lblSecond.AutoSize = True
        Me.lblSecond.Location = New System.Drawing.Point(187, 561)
        Me.lblSecond.Name = "lblSecond"
        Me.lblSecond.Size = New System.Drawing.Size(50, 13)
        Me.lblSecond.TabIndex = 22
        Me.lblSecond.Text = "Seconds"
        '
        'tbOsDTime
        '
        Me.tbOsDTime.Location = New System.Drawing.Point(136, 558)
        Me.tbOsDTime.Name = "tbOsDTime"
        Me.tbOsDTime.Size = New System.Drawing.Size(45, 22)
        Me.tbOsDTime.TabIndex = 21
        '
        'cbShowOnScreenDebug
        '
        Me.cbShowOnScreenDebug.AutoSize = True
        Me.cbShowOnScreenDebug.Location = New System.Drawing.Point(24, 560)
        Me.cbShowOnScreenDebug.Name = "cbShowOnScreenDebug"
        Me.cbShowOnScreenDebug.Size = New System.Drawing.Size(111, 17)
        Me.cbShowOnScreenDebug.TabIndex = 20
        Me.cbShowOnScreenDebug.Text = "OnScreenDebug"
        Me.cbShowOnScreenDebug.UseVisualStyleBackColor = True
        '
        'cbDebugOnlyErrors
        '
        Me.cbDebugOnlyErrors.AutoSize = True
        Me.cbDebugOnlyErrors.Location = New System.Drawing.Point(24, 537)
        Me.cbDebugOnlyErrors.Name = "cbDebugOnlyErrors"
        Me.cbDebugOnlyErrors.Size = New System.Drawing.Size(177, 17)
        Me.cbDebugOnlyErrors.TabIndex = 19
        Me.cbDebugOnlyErrors.Text = "Nur Fehler in Ereignisanzeige"
        Me.cbDebugOnlyErrors.UseVisualStyleBackColor = True
        '
        'cbDebug
        '
        Me.cbDebug.AutoSize = True
        Me.cbDebug.Location = New System.Drawing.Point(24, 514)
        Me.cbDebug.Name = "cbDebug"
        Me.cbDebug.Size = New System.Drawing.Size(61, 17)
        Me.cbDebug.TabIndex = 18
        Me.cbDebug.Text = "Debug"
        Me.cbDebug.UseVisualStyleBackColor = True
        '
        'cbNoSplash
        '
        Me.cbNoSplash.AutoSize = True
        Me.cbNoSplash.Location = New System.Drawing.Point(24, 111)
        Me.cbNoSplash.Name = "cbNoSplash"
        Me.cbNoSplash.Size = New System.Drawing.Size(75, 17)
        Me.cbNoSplash.TabIndex = 4
        Me.cbNoSplash.Text = "NoSplash"
        Me.cbNoSplash.UseVisualStyleBackColor = True
        '
        'cbSetreg
        '
        Me.cbSetreg.AutoSize = True
        Me.cbSetreg.Location = New System.Drawing.Point(24, 19)
        Me.cbSetreg.Name = "cbSetreg"
        Me.cbSetreg.Size = New System.Drawing.Size(62, 17)
        Me.cbSetreg.TabIndex = 0
        Me.cbSetreg.Text = "SetReg"
        Me.cbSetreg.UseVisualStyleBackColor = True
        '
        'cbLcm
        '
        Me.cbLcm.AutoSize = True
        Me.cbLcm.Location = New System.Drawing.Point(24, 65)
        Me.cbLcm.Name = "cbLcm"
        Me.cbLcm.Size = New System.Drawing.Size(178, 17)
        Me.cbLcm.TabIndex = 2
        Me.cbLcm.Text = "E-Mail klein geschrieben (lcm)"
        Me.cbLcm.UseVisualStyleBackColor = True
        '
        'cbIoc
        '
        Me.cbIoc.AutoSize = True
        Me.cbIoc.Location = New System.Drawing.Point(24, 157)
        Me.cbIoc.Name = "cbIoc"
        Me.cbIoc.Size = New System.Drawing.Size(45, 17)
        Me.cbIoc.TabIndex = 6
        Me.cbIoc.Text = "IOC"
        Me.cbIoc.UseVisualStyleBackColor = True
        '
        'cbUnicode
        '
        Me.cbUnicode.AutoSize = True
        Me.cbUnicode.Enabled = False
        Me.cbUnicode.Location = New System.Drawing.Point(24, 134)
        Me.cbUnicode.Name = "cbUnicode"
        Me.cbUnicode.Size = New System.Drawing.Size(69, 17)
        Me.cbUnicode.TabIndex = 5
        Me.cbUnicode.Text = "Unicode"
        Me.cbUnicode.UseVisualStyleBackColor = True
        '
        'cbNoAdExit
        '
        Me.cbNoAdExit.AutoSize = True
        Me.cbNoAdExit.Location = New System.Drawing.Point(24, 42)
        Me.cbNoAdExit.Name = "cbNoAdExit"
        Me.cbNoAdExit.Size = New System.Drawing.Size(74, 17)
        Me.cbNoAdExit.TabIndex = 1
        Me.cbNoAdExit.Text = "NoADExit"
        Me.cbNoAdExit.UseVisualStyleBackColor = True
        '
        'tbAddVersionText
        '
        Me.tbAddVersionText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAddVersionText.Location = New System.Drawing.Point(168, 44)
        Me.tbAddVersionText.Name = "tbAddVersionText"
        Me.tbAddVersionText.Size = New System.Drawing.Size(159, 22)
        Me.tbAddVersionText.TabIndex = 1
        '
        'cbAddVersion
        '
        Me.cbAddVersion.AutoSize = True
        Me.cbAddVersion.Location = New System.Drawing.Point(9, 46)
        Me.cbAddVersion.Name = "cbAddVersion"
        Me.cbAddVersion.Size = New System.Drawing.Size(84, 17)
        Me.cbAddVersion.TabIndex = 20
        Me.cbAddVersion.Text = "AddInHTM:"
        Me.cbAddVersion.UseVisualStyleBackColor = True
        '
        'lblov5
        '
        Me.lblov5.AutoSize = True
        Me.lblov5.Location = New System.Drawing.Point(6, 112)
        Me.lblov5.Name = "lblov5"
        Me.lblov5.Size = New System.Drawing.Size(93, 13)
        Me.lblov5.TabIndex = 42
        Me.lblov5.Text = "Own Value (ov5):"
        '
        'tbov5
        '
        Me.tbov5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbov5.Location = New System.Drawing.Point(118, 109)
        Me.tbov5.Name = "tbov5"
        Me.tbov5.Size = New System.Drawing.Size(209, 22)
        Me.tbov5.TabIndex = 4
        '
        'lblov4
        '
        Me.lblov4.AutoSize = True
        Me.lblov4.Location = New System.Drawing.Point(6, 89)
        Me.lblov4.Name = "lblov4"
        Me.lblov4.Size = New System.Drawing.Size(93, 13)
        Me.lblov4.TabIndex = 40
        Me.lblov4.Text = "Own Value (ov4):"
        '
        'tbov4
        '
        Me.tbov4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbov4.Location = New System.Drawing.Point(118, 86)
        Me.tbov4.Name = "tbov4"
        Me.tbov4.Size = New System.Drawing.Size(209, 22)
        Me.tbov4.TabIndex = 3
        '
        'lblov3
        '
        Me.lblov3.AutoSize = True
        Me.lblov3.Location = New System.Drawing.Point(6, 66)
        Me.lblov3.Name = "lblov3"
        Me.lblov3.Size = New System.Drawing.Size(93, 13)
        Me.lblov3.TabIndex = 38
        Me.lblov3.Text = "Own Value (ov3):"
        '
        'tbov3
        '
        Me.tbov3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbov3.Location = New System.Drawing.Point(118, 63)
        Me.tbov3.Name = "tbov3"
        Me.tbov3.Size = New System.Drawing.Size(209, 22)
        Me.tbov3.TabIndex = 2
        '
        'lblov2
        '
        Me.lblov2.AutoSize = True
        Me.lblov2.Location = New System.Drawing.Point(6, 43)
        Me.lblov2.Name = "lblov2"
        Me.lblov2.Size = New System.Drawing.Size(93, 13)
        Me.lblov2.TabIndex = 36
        Me.lblov2.Text = "Own Value (ov2):"
        '
        'tbov2
        '
        Me.tbov2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
