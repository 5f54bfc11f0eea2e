Partial Class Mainform
    Inherits System.Windows.Forms.Form

    Private ProjectFiles() As System.IO.FileInfo

    Private blnShowPath As Boolean

    Friend WithEvents cmdDirectory As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents rcddRTFtxt As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents ddcRtfAndText As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents ddcRtfOnly As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents ddcTxtOnly As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents uipnStatistic As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uipnStatisticContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiPStatistic As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPStatisticContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uipnSupport As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uipnSupportContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uipSupport As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uipSupportContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents rcmdSupport As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents uiPnFtp As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPnFtpContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiPFTP As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPFTPContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiPError As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPErrorContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents EditBox1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents bcOptions As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcExit As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents btLanguage As Janus.Windows.Ribbon.BackstageTab
    Friend WithEvents BackstageTabControl1 As Janus.Windows.Ribbon.BackstageTabControl
    Friend WithEvents uibGerman As Janus.Windows.EditControls.UIButton
    Friend WithEvents uibEnglish As Janus.Windows.EditControls.UIButton
    Friend WithEvents uipnTemplate As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uipnTemplateContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uipTemplate As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uipTemplateContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents rgPictures As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents Gallery1 As Janus.Windows.Ribbon.Gallery
    Friend WithEvents CalendarCombo1 As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents ContainerControlCommand1 As Janus.Windows.Ribbon.ContainerControlCommand
    Friend WithEvents bcRun2 As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents ButtonCommand4 As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents ebOtherUser As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents ContainerControlCommand2 As Janus.Windows.Ribbon.ContainerControlCommand
    Friend WithEvents RibbonTab2 As Janus.Windows.Ribbon.RibbonTab
    Friend WithEvents rgTestCenter As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents SeparatorCommand2 As Janus.Windows.Ribbon.SeparatorCommand
    Friend WithEvents SeparatorCommand3 As Janus.Windows.Ribbon.SeparatorCommand
    Friend WithEvents lblTestHeader As Janus.Windows.Ribbon.LabelCommand
    Friend WithEvents lblcmdTestHeader2 As Janus.Windows.Ribbon.LabelCommand
    Friend WithEvents rcmdconfigcisign2 As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents ButtonCommand3 As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents gbLanguages As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblLanguages As System.Windows.Forms.Label
    Friend WithEvents cboLanguages As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents uibAcceptOther As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblLngInfo As System.Windows.Forms.Label
    Friend WithEvents bcHowTo As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcUserEdit As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcUserAdmin As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcPrevMgr As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents rgTcInfo As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents ctUpdate As Janus.Windows.Ribbon.RibbonContextualTab
    Friend WithEvents rtUpdate As Janus.Windows.Ribbon.RibbonTab
    Friend WithEvents rgUpdate As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents rcmdupdate2 As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblcmdUpdate1 As Janus.Windows.Ribbon.LabelCommand
    Friend WithEvents lblcmdUpdate2 As Janus.Windows.Ribbon.LabelCommand
    Friend WithEvents sc1 As Janus.Windows.Ribbon.SeparatorCommand
    Friend WithEvents lblcmdUpdate3 As Janus.Windows.Ribbon.LabelCommand
    Friend WithEvents lblcmdUpdate4 As Janus.Windows.Ribbon.LabelCommand
    Friend WithEvents sc2 As Janus.Windows.Ribbon.SeparatorCommand
    Friend WithEvents bcComapre As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents uiPanelErr As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanelErrContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents lblErrInfo As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents bcCloudImport As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents uiPanelCloud As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanelCloudContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiPanelCloudC As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanelCloudCContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents bcCloud As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents pnlTopInfo As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bnCloseCloudInfo As Janus.Windows.EditControls.UIButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblCloudProducts As System.Windows.Forms.Label
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCloudVSDesktop As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblRoamingSignatures As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblIntoCloud As System.Windows.Forms.Label
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents cbNeverShowCloud As Janus.Windows.EditControls.UICheckBox

    Private strUserLanguage As String
    Private components As System.ComponentModel.IContainer
End Class
