''' <summary>
''' Settings of the signature program, as CylaVik.xml holds them. clsCylaVikXML reads a file into
''' a new instance and writes an instance back; the signature program, its manager and ci-web share
''' this one class. Each INI_ member stands for the Option attribute of the same name without the
''' prefix (INI_ModeAuto for ModeAuto).
''' </summary>
Public Class clsCylaVikSettings

    ''' <summary>
    ''' Last index of the AD attribute table: 49 gives the slots 0 to 49, written as
    ''' DefmyADAttribute1 to DefmyADAttribute50.
    ''' </summary>
    Public ReadOnly AdAttributeLength As Integer = 49

    ''' <summary>
    ''' Last index of the own values: 9 gives the slots 0 to 9, written as DefmyOwnValues1 to
    ''' DefmyOwnValues10.
    ''' </summary>
    Public ReadOnly OwnVariablesLength As Integer = 9

    ''' <summary>
    ''' Names of the AD attributes, slots 0 to AdAttributeLength. The default property reads and
    ''' writes the same slots.
    ''' </summary>
    Public str_AdAttribute() As String

    ''' <summary>
    ''' Values the current user has for the attribute named in the same slot of str_AdAttribute.
    ''' </summary>
    Public str_def() As String

    ''' <summary>
    ''' Own values, slots 0 to OwnVariablesLength.
    ''' </summary>
    Public INI_DefmyOwnValues() As String

    ' Default accounts of files at version 4 or below, one slot per number; the reader sizes them.
    Public INI_Version4_strAccountName() As String
    ''' <summary>
    ''' Like INI_Version4_strAccountName, it starts as an empty array in New.
    ''' </summary>
    Public INI_Version4_strSignatureName() As String
    Public INI_Version4_strSignatureRFName() As String

    ''' <summary>
    ''' Backs INI_UserDataPath; it starts empty, not Nothing.
    ''' </summary>
    Private m_UserDataPath As String = String.Empty

    ''' <summary>
    ''' Each list starts empty in New, so code reading a file can Add to it and code writing one can
    ''' loop over it without a null check.
    ''' </summary>
    Public INI_3_DefAccountData As List(Of String)
    Public INI_3_DefDomainValues As List(Of String)
    Public INI_3_DefExceptions As List(Of String)
    Public INI_3_DefmyDeleteIfEmpty As List(Of String)
    Public INI_3_DefmyMailServers As List(Of String)
    Public INI_3_DefRacfG As List(Of String)
    Public INI_3_DefRbcfG As List(Of String)
    Public INI_3_DefReplaceByMemberOrOU As List(Of String)
    Public INI_3_RegFontKey As List(Of String)
    Public INI_4_DefAutoGroup As List(Of String)
    Public INI_5_DefCopyFiles As List(Of String)
    Public INI_5_DefFormatRAC As List(Of String)
    Public INI_5_DefFormatRBC As List(Of String)
    Public INI_5_DefReplaceByDate As List(Of String)
    Public INI_5_DefReplaceInVariables As List(Of String)
    Public INI_7_DefExtensions As List(Of String)
    ''' <summary>
    ''' Has no digit after INI_, yet New creates it like the numbered lists.
    ''' </summary>
    Public INI_EWSDefLocalToADAccount As List(Of String)

    ''' <summary>
    ''' Whole-number settings start at 0 until a reader sets them.
    ''' </summary>
    Public INI_CheckID As Integer
    Public INI_FixExchangeVersion As Integer
    Public INI_MaintenanceDuration As Integer
    Public INI_QRImageZize As Integer
    Public INI_Quantity As Integer
    Public INI_Version As Integer
    Public INI_ViewMode As Integer

    ''' <summary>
    ''' Flags start False until a reader sets them.
    ''' </summary>
    Public INI_3_Delete_NewStationery As Boolean
    Public INI_3_Delete_NewTheme As Boolean
    Public INI_4_CreateMacInfoFile As Boolean
    Public INI_4_SetContact As Boolean
    Public INI_4_UpdateOoF As Boolean
    Public INI_4_UseTxtforOOF As Boolean
    Public INI_5_NotSavejpegPhoto As Boolean
    Public INI_5_NotSaveThumnail As Boolean
    Public INI_Addb As Boolean
    Public INI_AddSignatureVComputername As Boolean
    Public INI_AddSignatureVersion As Boolean
    Public INI_AddxData2x1ToMemberOf As Boolean
    Public INI_Allacounts As Boolean
    Public INI_AllowUserData As Boolean
    Public INI_AutoAddSignatureOnReply As Boolean
    Public INI_CloudAutoDiscover As Boolean
    Public INI_CloudImpersonate As Boolean
    Public INI_ComputerAsUsername As Boolean
    Public INI_CreateRtfFromHtm As Boolean
    Public INI_Debug As Boolean
    Public INI_DebugOnlyErrors As Boolean
    Public INI_DeleteOtherSignatures As Boolean
    Public INI_DeleteRegKeySendPicturesWithDocument As Boolean
    Public INI_DeploySubFolders As Boolean
    Public INI_DetectAccountAutomatic As Boolean
    Public INI_DetectSendASotherUsers As Boolean
    Public INI_DisableRoamingSignatures As Boolean
    Public INI_DisallowUserChange As Boolean
    Public INI_DoNotDeleteOWASig As Boolean
    Public INI_EWSIsConfigured As Boolean
    Public INI_EWSOnCloud As Boolean
    Public INI_EWSOUser As Boolean
    Public INI_EWSSyncUsers As Boolean
    Public INI_EWSUseSSL As Boolean
    Public INI_EWSWhileUserNotinAD As Boolean
    Public INI_EWSXML As Boolean
    Public INI_ExchangeImpersonate As Boolean
    Public INI_ExitEWSifAD As Boolean
    Public INI_HandleImages2016 As Boolean
    Public INI_Ioc As Boolean
    Public INI_IsCIPVerified As Boolean
    Public INI_JustDeploySignatures As Boolean
    Public INI_LicenceFromCICloudPortal As Boolean
    Public INI_LowerCaseMail As Boolean
    Public INI_LowerCaseSignature As Boolean
    Public INI_LSSTemplateForOwaOnly As Boolean
    Public INI_MailLogsOverMail As Boolean
    Public INI_MailOnlyOnError As Boolean
    Public INI_MailStatisticOverMail As Boolean
    Public INI_MFCCreate As Boolean
    Public INI_MFECreate As Boolean
    Public INI_MFSCreate As Boolean
    Public INI_ModeAuto As Boolean
    Public INI_NoAdExit As Boolean
    Public INI_NoCloudUpdate As Boolean
    Public INI_NoExchAdd As Boolean
    Public INI_NoLog As Boolean
    Public INI_Nosplash As Boolean
    Public INI_Office2013SendPicturesWithDocument As Boolean
    Public INI_OnlyDefaultProfile As Boolean
    Public INI_OnlyIfInGroup As Boolean
    Public INI_OnScreenDebug As Boolean
    Public INI_ProcessBaseUser As Boolean
    Public INI_QRAutoResize As Boolean
    Public INI_QRReplaceUmlauts As Boolean
    Public INI_QRTransparent As Boolean
    Public INI_QRUseNew As Boolean
    Public INI_RemovePictureInOwa As Boolean
    Public INI_SetCloud As Boolean
    Public INI_SetFonts As Boolean
    Public INI_SetGMail As Boolean
    Public INI_SetOWA As Boolean
    Public INI_SetReg As Boolean
    Public INI_SignaturesReadonly As Boolean
    Public INI_UseActiveDirectory As Boolean
    Public INI_UseAutoDiscover As Boolean
    Public INI_UseExchHSN As Boolean
    Public INI_UserFromCICloudPortal As Boolean
    Public INI_UseTxtforOWA As Boolean
    Public INI_UseUnicode As Boolean
    Public INI_UseUnicodeManually As Boolean

    ' Text settings start empty, not Nothing: the writer calls ToString on some of them.
    Public INI_4_UpdateOoFHeader As String = String.Empty
    Public INI_7_ExtensionsID As String = String.Empty
    Public INI_7_RoamingAddIndicator As String = String.Empty
    Public INI_7_RoamingAddValues As String = String.Empty
    Public INI_AD2ContactLastSyncDate As String = String.Empty
    Public INI_AdController As String = String.Empty
    Public INI_AddSignatureVText As String = String.Empty
    Public INI_AuthenticationMode As String = String.Empty
    Public INI_autoaddsignature As String = String.Empty
    Public INI_AutoDiscoverUrl As String = String.Empty
    Public INI_CloudDomain As String = String.Empty
    Public INI_CloudHostName As String = String.Empty
    Public INI_CloudJustForGroup As String = String.Empty
    Public INI_CloudPass As String = String.Empty
    Public INI_CloudUser As String = String.Empty
    Public INI_CloudUserExchangeAccount As String = String.Empty
    Public INI_CreateFilesInMultipleLanguage As String = String.Empty
    Public INI_CreateMultiFilesContains As String = String.Empty
    Public INI_CreateMultiFilesStartsWith As String = String.Empty
    Public INI_CustomerID As String = String.Empty
    Public INI_DBPath As String = String.Empty
    Public INI_DeleteIgnoreThisGroup As String = String.Empty
    Public INI_EWSdomain As String = String.Empty
    Public INI_EWSJustForGroup As String = String.Empty
    Public INI_EWSMail As String = String.Empty
    Public INI_EWSMailboxPassword As String = String.Empty
    Public INI_EWSMailboxUser As String = String.Empty
    Public INI_EWSpassword As String = String.Empty
    Public INI_EWSServerUrl As String = String.Empty
    Public INI_EWSSettingsUrl As String = String.Empty
    Public INI_EWSuser As String = String.Empty
    Public INI_ExchangeFixVersion As String = String.Empty
    Public INI_ExchangeLanguage As String = String.Empty
    Public INI_ExchangeServer As String = String.Empty
    Public INI_ExchangeServerDomain As String = String.Empty
    Public INI_ExchangeServerPass As String = String.Empty
    Public INI_ExchangeServerUser As String = String.Empty
    Public INI_ExchangeServerVersion As String = String.Empty
    Public INI_ExternalPicturePath As String = String.Empty
    Public INI_GALDisplay As String = String.Empty
    Public INI_GMailAccount As String = String.Empty
    Public INI_GMailDomain As String = String.Empty
    Public INI_GMailJustForGroup As String = String.Empty
    Public INI_GMailSettingsExePath As String = String.Empty
    Public INI_Intern As String = String.Empty
    Public INI_Language As String = String.Empty
    Public INI_LdapAuth As String = String.Empty
    Public INI_LdapKey As String = String.Empty
    Public INI_LdapPass As String = String.Empty
    Public INI_LdapUser As String = String.Empty
    Public INI_Logfile As String = String.Empty
    Public INI_LSSTemplate As String = String.Empty
    Public INI_MailFrom As String = String.Empty
    Public INI_MailPass As String = String.Empty
    Public INI_MailServer As String = String.Empty
    Public INI_MailSubject As String = String.Empty
    Public INI_MailTo As String = String.Empty
    Public INI_MailUser As String = String.Empty
    Public INI_MaintenanceDate As String = String.Empty
    Public INI_OSDTime As String = String.Empty
    Public INI_Osp As String = String.Empty
    Public INI_OtherDomain As String = String.Empty
    Public INI_OWAJustForGroup As String = String.Empty
    Public INI_PathForMultiUserSignatures As String = String.Empty
    Public INI_PicFromSig As String = String.Empty
    Public INI_PicxHeight As String = String.Empty
    Public INI_PicxLeft As String = String.Empty
    Public INI_PicxQuality As String = String.Empty
    Public INI_PicxTop As String = String.Empty
    Public INI_PicxWidth As String = String.Empty
    Public INI_Protocol As String = String.Empty
    Public INI_ProxyPort As String = String.Empty
    Public INI_ProxyProtocol As String = String.Empty
    Public INI_ProxyServer As String = String.Empty
    Public INI_QRBackColor As String = String.Empty
    Public INI_QRForeColor As String = String.Empty
    Public INI_QRXValue As String = String.Empty
    Public INI_Rac As String = String.Empty
    Public INI_Racf As String = String.Empty
    Public INI_RacFTT As String = String.Empty
    Public INI_Rbc As String = String.Empty
    Public INI_RbcFTT As String = String.Empty
    Public INI_RenameTo As String = String.Empty
    Public INI_Replace2 As String = String.Empty
    Public INI_RtfTag As String = String.Empty
    Public INI_SaveDateTimeUTC As String = String.Empty
    Public INI_SepArray As String = String.Empty
    Public INI_SepEnd As String = String.Empty
    Public INI_SepMidE As String = String.Empty
    Public INI_SepMidS As String = String.Empty
    Public INI_SepStart As String = String.Empty
    Public INI_Serial As String = String.Empty
    Public INI_SQLConnection As String = String.Empty
    Public INI_SQLPass As String = String.Empty
    Public INI_TemplatePath As String = String.Empty
    Public INI_TerminalServer As String = String.Empty
    Public INI_UserExchangeAccount As String = String.Empty
    Public INI_Username As String = String.Empty
    Public INI_UseTxtforOWAEndTag As String = String.Empty
    Public INI_UseTxtforOWAStartTag As String = String.Empty
    Public INI_WebCode As String = String.Empty

    ''' <summary>
    ''' VB runs field initializers before this body, so AdAttributeLength and OwnVariablesLength
    ''' already hold 49 and 9 here. ReDim x(49) makes 50 slots, 0 to 49.
    ''' </summary>
    Public Sub New()
        ReDim str_AdAttribute(AdAttributeLength)
        ' Gets the same upper bound as str_AdAttribute, so slot i of each array pairs up; ReDim
        ' leaves every slot Nothing.
        ReDim str_def(AdAttributeLength)
        ' 10 slots, 0 to 9.
        ReDim INI_DefmyOwnValues(OwnVariablesLength)
        ' Zero-length arrays, not Nothing: Length reads 0 and For Each runs no times when a file
        ' has no such entries.
        INI_Version4_strAccountName = New String() {}
        INI_Version4_strSignatureName = New String() {}
        INI_Version4_strSignatureRFName = New String() {}

        ' Every List field declared above gets its own empty list, so no two fields share an
        ' instance.
        INI_3_DefAccountData = New List(Of String)
        INI_3_DefDomainValues = New List(Of String)
        INI_3_DefExceptions = New List(Of String)
        INI_3_DefmyDeleteIfEmpty = New List(Of String)
        INI_3_DefmyMailServers = New List(Of String)
        INI_3_DefRacfG = New List(Of String)
        INI_3_DefRbcfG = New List(Of String)
        INI_3_DefReplaceByMemberOrOU = New List(Of String)
        INI_3_RegFontKey = New List(Of String)
        INI_4_DefAutoGroup = New List(Of String)
        INI_5_DefCopyFiles = New List(Of String)
        INI_5_DefFormatRAC = New List(Of String)
        INI_5_DefFormatRBC = New List(Of String)
        INI_5_DefReplaceByDate = New List(Of String)
        INI_5_DefReplaceInVariables = New List(Of String)
        INI_7_DefExtensions = New List(Of String)
        INI_EWSDefLocalToADAccount = New List(Of String)
    End Sub

    ''' <summary>
    ''' Name of the AD attribute in slot i (0 to AdAttributeLength).
    ''' </summary>
    Default Public Property AdAttribute(i As Integer) As String
        Get
            ' Reads whatever array str_AdAttribute holds now; since the field is public and can be
            ' replaced, an index outside that array throws IndexOutOfRangeException.
            Return str_AdAttribute(i)
        End Get
        Set(value As String)
            ' Writes into the same slot the getter reads, so settings(3) = "mail" changes
            ' str_AdAttribute(3).
            str_AdAttribute(i) = value
        End Set
    End Property

    ''' <summary>
    ''' Folder of the user data files.
    ''' </summary>
    Public Property INI_UserDataPath() As String
        Get
            ' Returns the stored folder as set, with no trailing-separator or existence check.
            Return m_UserDataPath
        End Get
        Set(value As String)
            ' Stores the value as given; Nothing is kept as Nothing.
            m_UserDataPath = value
        End Set
    End Property

End Class
