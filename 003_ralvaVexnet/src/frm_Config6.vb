' Declares the control fields and form-level state for a configuration window, as one part of a
' partial Form class whose parts are merged at compile time. The DesignerGenerated attribute marks
' the class as managed by the Windows Forms designer, which creates and lays out the controls
' declared here. Each control field is declared WithEvents, so handlers in any part of the class
' that use a Handles clause are attached to whichever control the field currently holds. Alongside
' the controls, the class keeps a drag flag with two coordinates and a set of references to other
' form types, all of which start at their default values (False, 0 or Nothing) until code in
' another part assigns them.
Imports ralvaVex.net.ClassDebug2
Imports System.DirectoryServices
Imports System.Net.Sockets
Imports System.Net.Mail
Imports ralvaVex.net.VariousDataTyp
Imports ralvaVex.net.ClassEncryptString

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Config6
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.

    Friend WithEvents bnGetServerName As System.Windows.Forms.Button
    ''' <summary>
    ''' Every control field in this block is Friend, so code elsewhere in the same assembly can
    ''' reach these controls directly. Because they are WithEvents, assigning a different control to
    ''' one of them detaches its Handles-bound handlers from the old control and attaches them to
    ''' the new one.
    ''' </summary>
    Friend WithEvents chkSendLogsbyMail As System.Windows.Forms.CheckBox
    Friend WithEvents bnApply As System.Windows.Forms.Button
    Friend WithEvents MyToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents TxtUser As System.Windows.Forms.TextBox
    Friend WithEvents TabInformation As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents bnTestForm As System.Windows.Forms.Button
    ''' <summary>
    ''' These four radio buttons are separate fields. Windows Forms makes checking one uncheck the
    ''' others only when they share the same parent container, so moving one to another panel or
    ''' group box would let two be checked at once.
    ''' </summary>
    Friend WithEvents rbUseFBADomainUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseWinBasic As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseFBAUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseWinIntegrated As System.Windows.Forms.RadioButton
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents TxtDomain As System.Windows.Forms.TextBox
    Friend WithEvents lblDomain As System.Windows.Forms.Label
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents goToolsParameter As System.Windows.Forms.GroupBox
    Friend WithEvents lblReplace2 As System.Windows.Forms.Label
    Friend WithEvents tbReplace2 As System.Windows.Forms.TextBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents bnListGroups As System.Windows.Forms.Button
    Friend WithEvents lblSecond As System.Windows.Forms.Label
    Friend WithEvents tbOsDTime As System.Windows.Forms.TextBox
    Friend WithEvents cbShowOnScreenDebug As System.Windows.Forms.CheckBox
    Friend WithEvents cbDebugOnlyErrors As System.Windows.Forms.CheckBox
    Friend WithEvents cbDebug As System.Windows.Forms.CheckBox
    Friend WithEvents cbNoSplash As System.Windows.Forms.CheckBox
    Friend WithEvents cbSetreg As System.Windows.Forms.CheckBox
    Friend WithEvents cbLcm As System.Windows.Forms.CheckBox
    Friend WithEvents cbIoc As System.Windows.Forms.CheckBox
    Friend WithEvents cbUnicode As System.Windows.Forms.CheckBox
    Friend WithEvents cbNoAdExit As System.Windows.Forms.CheckBox
    Friend WithEvents bnSelectxmlUNC As System.Windows.Forms.Button
    Friend WithEvents grpWord As System.Windows.Forms.GroupBox
    Friend WithEvents bnSelectWordPath As System.Windows.Forms.Button
    Friend WithEvents lblWordPath As System.Windows.Forms.Label
    Friend WithEvents txtWordPath As System.Windows.Forms.TextBox
    Friend WithEvents tbPath As System.Windows.Forms.TextBox
    Friend WithEvents CheckSignatureOutgoing As System.Windows.Forms.CheckBox
    Friend WithEvents cboProtocol As System.Windows.Forms.ComboBox
    Friend WithEvents TxtServerIP As System.Windows.Forms.TextBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents cbUpdateOWA As System.Windows.Forms.CheckBox
    Friend WithEvents TabOWA As System.Windows.Forms.TabPage
    Friend WithEvents lblUncPath As System.Windows.Forms.Label
    Friend WithEvents cbAllowUserData As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents gbReplace As System.Windows.Forms.GroupBox
    Friend WithEvents lblCI7 As System.Windows.Forms.Label
    Friend WithEvents lblcopyrightblue As System.Windows.Forms.Label
    Friend WithEvents pnlEwsMode As System.Windows.Forms.Panel
    Friend WithEvents pnlCloudRegister As System.Windows.Forms.Panel
    Friend WithEvents pbIsCloudResult As System.Windows.Forms.PictureBox
    Friend WithEvents lblIsCloudConfigured As System.Windows.Forms.Label
    Friend WithEvents bnConnectCloudConfig As System.Windows.Forms.Button
    Friend WithEvents pbIsCloudVerified As System.Windows.Forms.PictureBox
    Friend WithEvents pbCloud1 As System.Windows.Forms.PictureBox
    Friend WithEvents cbUsersFromCICloudPortal As System.Windows.Forms.CheckBox
    Friend WithEvents cbLicenceFromCICloudPortal As System.Windows.Forms.CheckBox
    Friend WithEvents pnlOwaHeader As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents lblHeaderEWS As System.Windows.Forms.Label
    Friend WithEvents pnlOpt1 As System.Windows.Forms.Panel
    Friend WithEvents pnlOpt2 As System.Windows.Forms.Panel
    Friend WithEvents pnlOpt3 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents lblUTC As System.Windows.Forms.Label
    Friend WithEvents pnlregNormal As System.Windows.Forms.Panel
    Friend WithEvents pnlRegHeader As System.Windows.Forms.Panel
    Friend WithEvents lblRegistrationHeader As System.Windows.Forms.Label
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents lblSerialInfo As System.Windows.Forms.Label
    Friend WithEvents lblTerminalServer As System.Windows.Forms.Label
    Friend WithEvents tbTerminalServer As System.Windows.Forms.TextBox
    Friend WithEvents lblDeleteIgnoreGroup As System.Windows.Forms.Label
    Friend WithEvents tbDeleteIgnoreThisGroup As System.Windows.Forms.TextBox
    Friend WithEvents cbUseTLS12 As System.Windows.Forms.CheckBox
    Friend WithEvents cbHandleImages2016 As System.Windows.Forms.CheckBox
    Friend WithEvents bnCheckPW As System.Windows.Forms.Button
    Friend WithEvents bnCloudExtend As System.Windows.Forms.Button
    Friend WithEvents cbDisableRoamingSignatures As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' LinkLabel raises LinkClicked when its link text is clicked. A handler for that event is
    ''' wired up through the WithEvents declaration, so it stops firing if the field is set to
    ''' Nothing.
    ''' </summary>
    Friend WithEvents llEWS As System.Windows.Forms.LinkLabel
    Friend WithEvents llRoaming As System.Windows.Forms.LinkLabel
    Friend WithEvents tbRoamingAddIndicator As System.Windows.Forms.TextBox
    Friend WithEvents lblRoamingAddIndicator As Label
    Friend WithEvents tbRoamingAddValues As TextBox
    Friend WithEvents lblRoamingAddValues As Label
    Friend WithEvents cbNoCloudUpdate As CheckBox

#Region "declaration"
#Region "private"
    ''' <summary>
    ''' Form-level state kept private to this class: a Boolean named drag and two Integer
    ''' coordinates. They default to False and 0, so any code that reads them before the first
    ''' assignment sees those values.
    ''' </summary>
    Private drag As Boolean
    Private mousex As Integer
    Private mousey As Integer

#End Region 'private
#Region "public"
    ''' <summary>
    ''' Public fields that hold instances of other form types. Callers outside this class can read
    ''' or replace them, and each stays Nothing until it is assigned, so code using one has to
    ''' create it or check it first.
    ''' </summary>
    Public pf_Test_OWA As frmTest_OWA
    Public pf_Test_Cloud As frmTest_Cloud
    Public pf_ProxySettings As frm_Proxy
    Public pf_ReplacebyDay As frmReplacebyDay
    Public pf_RegexTest As frmRegexTest
    ''' <summary>
    ''' Unlike its neighbours in this region, this field is Private despite the region label. Only
    ''' code inside frm_Config6 can assign or read it.
    ''' </summary>
    Private pf_Configure_EWS As frmConfigure_EWS
    Public pf_OWAExtend As frm_OWAExtend
    Public pf_ImageFromSig As frmImageFromSig

#End Region 'public
#End Region 'declaration

End Class
