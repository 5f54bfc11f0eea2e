Option Compare Text

Imports System.Text
Imports Microsoft.VisualBasic
Imports System.Xml

''' <summary>
''' Converts a clsCylaVikSettings object to and from an XML file in which every setting is one
''' attribute on its own Option element. Saving runs through XMLWriterCylaVik. Loading runs through
''' XMLReaderCylaVik, which opens the file and passes the reader to XMLReaderCylaVikReader, where
''' each attribute name is matched to a property and old-format data is converted. The class has no
''' fields and all three functions are Shared, so the two directions share only the attribute names
''' and value formats spelled out in their code.
''' </summary>
Public Class clsCylaVikXML


#Region "Public Functions"

    ''' <summary>
    ''' Writes every option in settings to IniFile under the root "Optionen", with one "Option"
    ''' element per value and one attribute per element. Lists are written as numbered attributes
    ''' starting at 1. Returns True on success and False on any exception; no exception leaves the
    ''' method. When bNewSaveDate is True, the current UTC time is also stored in
    ''' settings.INI_SaveDateTimeUTC before it is written.
    ''' </summary>
    Public Shared Function XMLWriterCylaVik(IniFile As String, settings As clsCylaVikSettings, Optional bNewSaveDate As Boolean = True) As Boolean
        ' The Try covers every step from opening the file to Close. A path in a missing folder, a
        ' read-only or locked file, or an exception raised while reading a settings property all
        ' end in the same Return False. A caller that needs the reason must check the path itself
        ' before calling.
        Try
            Dim XMLwi As System.Xml.XmlTextWriter

            ' The constructor creates or truncates the file at once. If a later step throws, the
            ' Catch returns False and the file may hold only part of the options, so a caller
            ' seeing False must not trust the file on disk. Encoding.Unicode writes UTF-16 with a
            ' byte-order mark, and the declaration names utf-16, which XmlTextReader detects on
            ' load.
            XMLwi = New System.Xml.XmlTextWriter(IniFile, System.Text.Encoding.Unicode)


            ' Indentation adds only whitespace between elements. On load those whitespace nodes
            ' fall through the reader's Select Case, which handles only Element, Text and Comment
            ' nodes, so the layout can change without changing what is read.
            XMLwi.Formatting = System.Xml.Formatting.Indented ' Text in Node einrücken
            XMLwi.Indentation = 4

            ' Must come before the first element. The writer accepts the declaration only at the
            ' start of output, and calling it after WriteStartElement raises
            ' InvalidOperationException, which the Catch would turn into False.
            XMLwi.WriteStartDocument()

            ' The reader never checks the root name. It looks only at elements named "Option", so
            ' renaming the root would not break loading.
            XMLwi.WriteStartElement("Optionen")


            ' The reader accepts several attributes on one Option element, but this writer always
            ' uses one attribute per element.
            XMLwi.WriteStartElement("Option")
            ' Every file written here is marked version 6, whatever version it was loaded from. On
            ' load, 5 or lower runs the mail-server conversion and 4 or lower runs the account
            ' conversion. A value of 5 or lower here would let those upgrade steps run on the
            ' file's next load.
            XMLwi.WriteAttributeString("IniVersion", "6")
            ' Each option is written with the same three calls: open an Option element, write its
            ' single attribute, close it. A new option needs this trio here and a Case with the
            ' identical attribute name in XMLReaderCylaVikReader. Without that Case the name
            ' reaches Case Else, where it is ignored unless it begins with one of the list
            ' prefixes such as "AccountData", in which case its value is appended to that list
            ' instead.
            XMLwi.WriteEndElement()

            ' With bNewSaveDate False, the stamp already held in settings is written unchanged, so
            ' re-saving a loaded file keeps its stored time. If that stamp is empty, an empty
            ' attribute is written and the reader later replaces it with the load time.
            If bNewSaveDate Then
                ' Save Date in UTC 
                Dim today As DateTime = DateTime.UtcNow
                ' This builds the stamp in UTC as "dd.MM.yyyy HH:mm:ss". Every part is
                ' zero-padded, with day 5 becoming "05" and the year always four digits, so the
                ' text is always 19 characters. The reader checks the stamp by these fixed
                ' positions, so the layout must not change on one side alone. The caller's
                ' settings object is updated as well as the file.
                settings.INI_SaveDateTimeUTC = Format(today.Day, "00") & "." & Format(today.Month, "00") & "." & Format(today.Year, "0000") & " " & Format(today.Hour, "00") & ":" & Format(today.Minute, "00") & ":" & Format(today.Second, "00")
            End If
            ' The reader does not care where a scalar option stands among the Option elements; it
            ' handles each attribute where it meets it. Only the list options depend on the order
            ' in which they are written.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SaveDateTimeUTC", settings.INI_SaveDateTimeUTC)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            ' Booleans are written as "True" or "False". The reader's Convert.ToBoolean accepts
            ' these in any letter case. Text such as "1" or "yes" fails there and the field takes
            ' the default in its Catch, which differs from field to field.
            XMLwi.WriteAttributeString("ModeAuto", Convert.ToString(settings.INI_ModeAuto))
            XMLwi.WriteEndElement()

            ' An Integer round-trips exactly, negative values included, because the reader parses
            ' the same decimal text that Convert.ToString produces here.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ViewMode", Convert.ToString(settings.INI_ViewMode))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CheckID", Convert.ToString(settings.INI_CheckID))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UseActiveDirectory", Convert.ToString(settings.INI_UseActiveDirectory))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("NoCloudUpdate", Convert.ToString(settings.INI_NoCloudUpdate))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("OnlyDefaultProfile", Convert.ToString(settings.INI_OnlyDefaultProfile))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DeleteOtherSignatures", Convert.ToString(settings.INI_DeleteOtherSignatures))
            XMLwi.WriteEndElement()

            ' DeleteIgnoreThisGroup is written as text with no conversion, and the reader stores
            ' the text as read, so an empty group name survives a save and a load as an empty
            ' string.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DeleteIgnoreThisGroup", settings.INI_DeleteIgnoreThisGroup)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SignaturesReadonly", Convert.ToString(settings.INI_SignaturesReadonly))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DetectAccountAutomatic", Convert.ToString(settings.INI_DetectAccountAutomatic))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DetectSendASotherUsers", Convert.ToString(settings.INI_DetectSendASotherUsers))
            XMLwi.WriteEndElement()


            ' The three portal flags are ordinary Booleans written as "True" or "False". The
            ' reader handles each one in its own Case under the same attribute name.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("LicenceFromCICloudPortal", Convert.ToString(settings.INI_LicenceFromCICloudPortal))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UserFromCICloudPortal", Convert.ToString(settings.INI_UserFromCICloudPortal))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("IsCIPVerified", Convert.ToString(settings.INI_IsCIPVerified))
            XMLwi.WriteEndElement()

            ' CustomerID and WebCode, and further down TerminalServer, EWSMailboxUser and
            ' EWSMailboxPassword, call ToString on the property itself. If one of those properties
            ' holds Nothing, that call throws, and the whole save ends in the Catch with False.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CustomerID", settings.INI_CustomerID.ToString)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("WebCode", settings.INI_WebCode.ToString)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("TerminalServer", settings.INI_TerminalServer.ToString)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            ' The attribute name is the file format and differs from the property name. The
            ' reader's Case "AllAccounts" must change together with this string.
            XMLwi.WriteAttributeString("AllAccounts", Convert.ToString(settings.INI_Allacounts))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AddxData2x1ToMemberOf", Convert.ToString(settings.INI_AddxData2x1ToMemberOf))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DisallowUserChange", Convert.ToString(settings.INI_DisallowUserChange))
            XMLwi.WriteEndElement()
            ' Writes AccountData1 up to AccountDataN with 1-based numbers. The reader ignores the
            ' number and appends in document order, so only the writing order survives. An empty
            ' list writes no attribute at all.
            For i As Integer = 0 To settings.INI_3_DefAccountData.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("AccountData", Convert.ToString(i + 1)), settings.INI_3_DefAccountData(i))
                XMLwi.WriteEndElement()
            Next

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DeploySubFolders", Convert.ToString(settings.INI_DeploySubFolders))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UserName", settings.INI_Username)
            XMLwi.WriteEndElement()

            ' Quantity and MaintenanceDuration are written from integers, so a file saved here
            ' always reads back. Only a value edited by hand into something that is not a whole
            ' number reaches the reader's unguarded conversion.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Quantity", Convert.ToString(settings.INI_Quantity))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Serial", settings.INI_Serial)
            XMLwi.WriteEndElement()

            ' MaintenanceDate is stored as whatever text the property holds. Neither side checks
            ' it against a date layout, unlike SaveDateTimeUTC.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("MaintenanceDate", settings.INI_MaintenanceDate)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("MaintenanceDuration", Convert.ToString(settings.INI_MaintenanceDuration))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            ' The attribute name must stay exactly as written here to match Case "QRImageZize" in
            ' the reader. Files already on disk carry this name.
            XMLwi.WriteAttributeString("QRImageZize", Convert.ToString(settings.INI_QRImageZize))
            XMLwi.WriteEndElement()

            ' QRXValue is stored and read back as text, with no number parsing on either side, so
            ' whatever characters it holds come back unchanged.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("QRXValue", settings.INI_QRXValue)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("QRUseNew", Convert.ToString(settings.INI_QRUseNew))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("QRAutoResize", Convert.ToString(settings.INI_QRAutoResize))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("QRTransparent", Convert.ToString(settings.INI_QRTransparent))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("QRReplaceUmlauts", Convert.ToString(settings.INI_QRReplaceUmlauts))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("QRBackColor", settings.INI_QRBackColor)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("QRForeColor", settings.INI_QRForeColor)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AddSignatureVersion", Convert.ToString(settings.INI_AddSignatureVersion))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AddSignatureVText", settings.INI_AddSignatureVText)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AddSignatureVComputername", Convert.ToString(settings.INI_AddSignatureVComputername))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SetOWA", Convert.ToString(settings.INI_SetOWA))
            XMLwi.WriteEndElement()

            ' Protocol, ProxyProtocol, ProxyServer and ProxyPort are all text. ProxyPort in
            ' particular is not parsed as a number, so no range is checked when it is saved or
            ' loaded.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Protocol", settings.INI_Protocol)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExchangeServer", settings.INI_ExchangeServer)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UseAutoDiscover", Convert.ToString(settings.INI_UseAutoDiscover))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AutoDiscoverUrl", settings.INI_AutoDiscoverUrl)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            ' AutoAddSignature is a text value, not a Boolean, and is written without conversion.
            ' The reader keeps it as text too.
            XMLwi.WriteAttributeString("AutoAddSignature", settings.INI_autoaddsignature)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AutoAddSignatureOnReply", Convert.ToString(settings.INI_AutoAddSignatureOnReply))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ProxyProtocol", settings.INI_ProxyProtocol)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ProxyServer", settings.INI_ProxyServer)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ProxyPort", settings.INI_ProxyPort)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ComputerAsUsername", Convert.ToString(settings.INI_ComputerAsUsername))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Language", settings.INI_Language)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SetFonts", Convert.ToString(settings.INI_SetFonts))
            XMLwi.WriteEndElement()

            ' Properties whose names carry a number, such as INI_5_NotSaveThumnail or
            ' INI_4_UpdateOoF, are written under an attribute name without that part. The reader's
            ' Case labels use the same short names, so the stored name and not the property name
            ' is the format.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("NotSaveThumnail", Convert.ToString(settings.INI_5_NotSaveThumnail))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("NotSavejpegPhoto", Convert.ToString(settings.INI_5_NotSavejpegPhoto))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UpdateOoF", Convert.ToString(settings.INI_4_UpdateOoF))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UseTxtforOOF", Convert.ToString(settings.INI_4_UseTxtforOOF))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UpdateOoFHeader", settings.INI_4_UpdateOoFHeader)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CreateMacInfoFile", Convert.ToString(settings.INI_4_CreateMacInfoFile))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SetContact", Convert.ToString(settings.INI_4_SetContact))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Delete_NewStationery", Convert.ToString(settings.INI_3_Delete_NewStationery))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Delete_NewTheme", Convert.ToString(settings.INI_3_Delete_NewTheme))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DeleteRegKeySendPicturesWithDocument ", Convert.ToString(settings.INI_DeleteRegKeySendPicturesWithDocument))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("cbOffice2013SendPicturesWithDocument ", Convert.ToString(settings.INI_Office2013SendPicturesWithDocument))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("LdapUser", settings.INI_LdapUser)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("LdapPass", settings.INI_LdapPass)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("LdapAuth", settings.INI_LdapAuth)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("LdapKey", settings.INI_LdapKey)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SQLConnection", settings.INI_SQLConnection)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SQLPass", settings.INI_SQLPass)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExchangeServerVersion", settings.INI_ExchangeServerVersion)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExchangeFixVersion ", settings.INI_ExchangeFixVersion)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExchangeImpersonate", Convert.ToString(settings.INI_ExchangeImpersonate))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExchangeServerUser ", settings.INI_ExchangeServerUser)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExchangeServerPass", settings.INI_ExchangeServerPass)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExchangeServerDomain", settings.INI_ExchangeServerDomain)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AuthenticationMode", settings.INI_AuthenticationMode)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DisableRoamingSignatures", Convert.ToString(settings.INI_DisableRoamingSignatures))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SetCloud", Convert.ToString(settings.INI_SetCloud))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CloudAutoDiscover", Convert.ToString(settings.INI_CloudAutoDiscover))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CloudHostName", settings.INI_CloudHostName)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CloudUserExchangeAccount", settings.INI_CloudUserExchangeAccount)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CloudDomain", settings.INI_CloudDomain)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CloudJustForGroup", settings.INI_CloudJustForGroup)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CloudImpersonate", Convert.ToString(settings.INI_CloudImpersonate))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CloudUser", settings.INI_CloudUser)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CloudPass", settings.INI_CloudPass)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SetGMail", Convert.ToString(settings.INI_SetGMail))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("GMailAccount", settings.INI_GMailAccount)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("GMailDomain", settings.INI_GMailDomain)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("GMailJustForGroup", settings.INI_GMailJustForGroup)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("GMailSettingsExePath", settings.INI_GMailSettingsExePath)
            XMLwi.WriteEndElement()

            ' FixExchangeVersion is an Integer, unlike the text option ExchangeFixVersion written
            ' above. The two are separate attributes handled by separate Cases in the reader.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("FixExchangeVersion", Convert.ToString(settings.INI_FixExchangeVersion))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AllowUserData", Convert.ToString(settings.INI_AllowUserData))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UserDataPath", settings.INI_UserDataPath)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UserExchangeAccount", settings.INI_UserExchangeAccount)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExchangeLanguage", settings.INI_ExchangeLanguage)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("TemplatePath", settings.INI_TemplatePath)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("OnlyIfInGroup", Convert.ToString(settings.INI_OnlyIfInGroup))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("JustDeploySignatures", Convert.ToString(settings.INI_JustDeploySignatures))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("MailLogsOverMail", Convert.ToString(settings.INI_MailLogsOverMail))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            ' The stored name "MailStatisticByMail" maps to INI_MailStatisticOverMail. The
            ' reader's Case uses the same stored name, not the property name.
            XMLwi.WriteAttributeString("MailStatisticByMail", Convert.ToString(settings.INI_MailStatisticOverMail))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("MailOnlyOnError", Convert.ToString(settings.INI_MailOnlyOnError))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("LowerCaseMail", Convert.ToString(settings.INI_LowerCaseMail))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("LowerCaseSignature", Convert.ToString(settings.INI_LowerCaseSignature))
            XMLwi.WriteEndElement()


            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SetReg", Convert.ToString(settings.INI_SetReg))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Ioc", Convert.ToString(settings.INI_Ioc))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("NoAdExit", Convert.ToString(settings.INI_NoAdExit))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("NoExchAdd", Convert.ToString(settings.INI_NoExchAdd))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UseExchHSN", Convert.ToString(settings.INI_UseExchHSN))
            XMLwi.WriteEndElement()

            ' INI_UseUnicode has no attribute of its own. Whatever it holds at save time is not
            ' written, and after the next load it takes the value stored here.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UseUnicodeManually", Convert.ToString(settings.INI_UseUnicodeManually))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Nosplash", Convert.ToString(settings.INI_Nosplash))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Debug", Convert.ToString(settings.INI_Debug))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DebugOnlyErrors", Convert.ToString(settings.INI_DebugOnlyErrors))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("RemovePictureInOwa", Convert.ToString(settings.INI_RemovePictureInOwa))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DoNotDeleteOWASig", Convert.ToString(settings.INI_DoNotDeleteOWASig))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("LSSTemplateForOwaOnly", Convert.ToString(settings.INI_LSSTemplateForOwaOnly))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UseTxtforOWA", Convert.ToString(settings.INI_UseTxtforOWA))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UseTxtforOWAStartTag", settings.INI_UseTxtforOWAStartTag)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("UseTxtforOWAEndTag", settings.INI_UseTxtforOWAEndTag)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("LSSTemplate", settings.INI_LSSTemplate)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("OWAJustForGroup", settings.INI_OWAJustForGroup)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("OnScreenDebug", Convert.ToString(settings.INI_OnScreenDebug))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("OSDTime", settings.INI_OSDTime)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("DBPath", settings.INI_DBPath)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Replace2", settings.INI_Replace2)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("PathForMultiUserSignatures", settings.INI_PathForMultiUserSignatures)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("NoLog", Convert.ToString(settings.INI_NoLog))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CreateMultiFilesStartsWith", settings.INI_CreateMultiFilesStartsWith)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CreateMultiFilesContains", settings.INI_CreateMultiFilesContains)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CreateFilesInMultipleLanguage", settings.INI_CreateFilesInMultipleLanguage)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("MFSCreate", Convert.ToString(settings.INI_MFSCreate))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("MFCCreate", Convert.ToString(settings.INI_MFCCreate))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("MFECreate", Convert.ToString(settings.INI_MFECreate))
            XMLwi.WriteEndElement()

            ' Separators are written even when empty, but an empty one does not survive a load. A
            ' save and a load keep a separator exactly only if it is not empty.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SepStart", settings.INI_SepStart)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SepMidS", settings.INI_SepMidS)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SepMidE", settings.INI_SepMidE)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SepEnd", settings.INI_SepEnd)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("SepArray", settings.INI_SepArray)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("RacFTT", settings.INI_RacFTT)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("RbcFTT", settings.INI_RbcFTT)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Rbc", settings.INI_Rbc)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Rac", settings.INI_Rac)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Racf", settings.INI_Racf)
            XMLwi.WriteEndElement()

            ' The property is INI_RtfTag and the attribute is "Rtftag". Because of Option Compare
            ' Text the reader's Case matches whatever the letter case, so only the letters
            ' themselves must agree.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Rtftag", settings.INI_RtfTag)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Logfile", settings.INI_Logfile)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("OtherDomain", settings.INI_OtherDomain)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExternalPicturePath", settings.INI_ExternalPicturePath)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Intern", settings.INI_Intern)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Osp", settings.INI_Osp)
            XMLwi.WriteEndElement()


            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("RenameTo", settings.INI_RenameTo)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("Addb", Convert.ToString(settings.INI_Addb))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("CreateRtfFromHtm", Convert.ToString(settings.INI_CreateRtfFromHtm))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ProcessBaseUser", Convert.ToString(settings.INI_ProcessBaseUser))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSWhileUserNotinAD", Convert.ToString(settings.INI_EWSWhileUserNotinAD))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExitEWSifAD", Convert.ToString(settings.INI_ExitEWSifAD))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSIsConfigured", Convert.ToString(settings.INI_EWSIsConfigured))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSSyncUsers", Convert.ToString(settings.INI_EWSSyncUsers))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSXML", Convert.ToString(settings.INI_EWSXML))
            XMLwi.WriteEndElement()


            ' AD2ContactLastSyncDate is stored as plain text, with no format applied or checked on
            ' either side.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AD2ContactLastSyncDate", settings.INI_AD2ContactLastSyncDate)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("AdController", settings.INI_AdController)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSMail", settings.INI_EWSMail)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSServerUrl", settings.INI_EWSServerUrl)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSUseSSL", Convert.ToString(settings.INI_EWSUseSSL))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSOnCloud", Convert.ToString(settings.INI_EWSOnCloud))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSMailboxUser", settings.INI_EWSMailboxUser.ToString)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSMailboxPassword", settings.INI_EWSMailboxPassword.ToString)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSuser", settings.INI_EWSuser)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSpassword", settings.INI_EWSpassword)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSdomain", settings.INI_EWSdomain)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSJustForGroup", settings.INI_EWSJustForGroup)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSOUser", Convert.ToString(settings.INI_EWSOUser))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("EWSSettingsUrl", settings.INI_EWSSettingsUrl)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("GALDisplay", settings.INI_GALDisplay)
            XMLwi.WriteEndElement()


            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("PicFromSig", settings.INI_PicFromSig)
            XMLwi.WriteEndElement()

            ' PicxTop, PicxLeft, PicxWidth, PicxHeight and PicxQuality are stored as text, not
            ' numbers, so no range or format is checked when they are saved or loaded.
            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("PicxTop", settings.INI_PicxTop)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("PicxLeft", settings.INI_PicxLeft)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("PicxWidth", settings.INI_PicxWidth)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("PicxHeight", settings.INI_PicxHeight)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("PicxQuality", settings.INI_PicxQuality)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("HandleImages2016", Convert.ToString(settings.INI_HandleImages2016))
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("ExtensionsID", settings.INI_7_ExtensionsID)
            XMLwi.WriteEndElement()

            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("RoamingAddIndicator", settings.INI_7_RoamingAddIndicator)
            XMLwi.WriteEndElement()


            XMLwi.WriteStartElement("Option")
            XMLwi.WriteAttributeString("RoamingAddValues", settings.INI_7_RoamingAddValues)
            XMLwi.WriteEndElement()

            ' EWSDefLocalToADAccount entries come back in this order with empty entries kept,
            ' because the reader appends each value without testing it.
            For i As Integer = 0 To settings.INI_EWSDefLocalToADAccount.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("EWSDefLocalToADAccount", Convert.ToString(i + 1)), settings.INI_EWSDefLocalToADAccount(i))
                XMLwi.WriteEndElement()
            Next


            ' Unlike the list loops, the upper bound is AdAttributeLength itself, an inclusive
            ' last index: 49 writes DefmyADAttribute1 to DefmyADAttribute50. Values come from the
            ' settings object's default indexer, and the reader puts each one back into the slot
            ' its number names.
            For i As Integer = 0 To settings.AdAttributeLength
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefmyADAttribute", Convert.ToString(i + 1)), settings(i))
                XMLwi.WriteEndElement()
            Next


            ' Same inclusive bound as the attribute table: OwnVariablesLength 9 writes
            ' DefmyOwnValues1 to DefmyOwnValues10, and the reader restores each by its number.
            For i As Integer = 0 To settings.OwnVariablesLength
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefmyOwnValues", Convert.ToString(i + 1)), settings.INI_DefmyOwnValues(i))
                XMLwi.WriteEndElement()
            Next


            ' Empty entries of this list, and of DefReplaceInVariables, DefReplaceByDate and
            ' DefDomainValues, are written here but skipped on load.
            For i As Integer = 0 To settings.INI_3_DefmyDeleteIfEmpty.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefmyDeleteIfEmpty", Convert.ToString(i + 1)), settings.INI_3_DefmyDeleteIfEmpty(i))
                XMLwi.WriteEndElement()
            Next

            For i As Integer = 0 To settings.INI_5_DefReplaceInVariables.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefReplaceInVariables", Convert.ToString(i + 1)), settings.INI_5_DefReplaceInVariables(i))
                XMLwi.WriteEndElement()
            Next
            For i As Integer = 0 To settings.INI_5_DefReplaceByDate.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefReplaceByDate", Convert.ToString(i + 1)), settings.INI_5_DefReplaceByDate(i))
                XMLwi.WriteEndElement()
            Next
            For i As Integer = 0 To settings.INI_3_DefDomainValues.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefDomainValues", Convert.ToString(i + 1)), settings.INI_3_DefDomainValues(i))
                XMLwi.WriteEndElement()
            Next

            For i As Integer = 0 To settings.INI_3_DefReplaceByMemberOrOU.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefReplaceByMemberOrOU", Convert.ToString(i + 1)), settings.INI_3_DefReplaceByMemberOrOU(i))
                XMLwi.WriteEndElement()
            Next
            For i As Integer = 0 To settings.INI_4_DefAutoGroup.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefAutoGroup", Convert.ToString(i + 1)), settings.INI_4_DefAutoGroup(i))
                XMLwi.WriteEndElement()
            Next
            ' The attribute prefix "DefRacf" differs from the property name INI_3_DefRacfG; the
            ' reader matches the prefix, not the property. It also differs from the scalar "Racf",
            ' which the reader handles in its own exact Case before any prefix test.
            For i As Integer = 0 To settings.INI_3_DefRacfG.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefRacf", Convert.ToString(i + 1)), settings.INI_3_DefRacfG(i))
                XMLwi.WriteEndElement()
            Next

            For i As Integer = 0 To settings.INI_3_DefRbcfG.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefRbcf", Convert.ToString(i + 1)), settings.INI_3_DefRbcfG(i))
                XMLwi.WriteEndElement()
            Next


            ' The property INI_5_DefFormatRBC is written under the prefix "DefFormatRbc". The
            ' reader lowers both sides before StartsWith, so only the spelling of the prefix
            ' matters, not its letter case.
            For i As Integer = 0 To settings.INI_5_DefFormatRBC.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefFormatRbc", Convert.ToString(i + 1)), settings.INI_5_DefFormatRBC(i))
                XMLwi.WriteEndElement()
            Next

            For i As Integer = 0 To settings.INI_5_DefFormatRAC.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefFormatRac", Convert.ToString(i + 1)), settings.INI_5_DefFormatRAC(i))
                XMLwi.WriteEndElement()
            Next

            For i As Integer = 0 To settings.INI_5_DefCopyFiles.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefCopyFiles", Convert.ToString(i + 1)), settings.INI_5_DefCopyFiles(i))
                XMLwi.WriteEndElement()
            Next
            ' When a file of version 5 or older was loaded, this list also holds the entry built
            ' from its old MailServer attributes. That entry was appended after the
            ' DefmyMailServers entries read from the same file, so it is written with the highest
            ' number.
            For i As Integer = 0 To settings.INI_3_DefmyMailServers.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefmyMailServers", Convert.ToString(i + 1)), settings.INI_3_DefmyMailServers(i))
                XMLwi.WriteEndElement()
            Next

            For i As Integer = 0 To settings.INI_3_RegFontKey.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("RegFontKey", Convert.ToString(i + 1)), settings.INI_3_RegFontKey(i))
                XMLwi.WriteEndElement()
            Next

            For i As Integer = 0 To settings.INI_3_DefExceptions.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefExceptions", Convert.ToString(i + 1)), settings.INI_3_DefExceptions(i))
                XMLwi.WriteEndElement()
            Next
            ' DefExtensions and DefExceptions share the start "DefEx", but neither full prefix
            ' begins the other, so the order of their ElseIf tests in the reader does not matter.
            For i As Integer = 0 To settings.INI_7_DefExtensions.Count - 1
                XMLwi.WriteStartElement("Option")
                XMLwi.WriteAttributeString(String.Concat("DefExtensions", Convert.ToString(i + 1)), settings.INI_7_DefExtensions(i))
                XMLwi.WriteEndElement()
            Next
            ' Closes the root "Optionen" opened before the first option.
            XMLwi.WriteEndElement()



            ' Close flushes the buffered output and releases the file. Without it the file would
            ' stay open and could be incomplete.
            XMLwi.Close()
            ' Clears only the local variable; Close has already released the file.
            XMLwi = Nothing

        Catch ex As Exception
            ' Any failure ends here with False, whether from the path, access rights or a value
            ' the writer rejects. Callers get no detail about the cause.
            Return False
        End Try

        ' Reached only after Close has returned, so True means every option and the end of the
        ' root element were written and flushed.
        Return True
    End Function


    ''' <summary>
    ''' Opens IniFile and reads it into a new settings object. DTD processing is prohibited, so a
    ''' file with a DOCTYPE raises XmlException during reading. With XmlResolver set to Nothing, no
    ''' external resource is fetched. A missing file or malformed XML raises an exception to the
    ''' caller; unlike the writer, this method returns no failure flag.
    ''' </summary>
    Public Shared Function XMLReaderCylaVik(IniFile As String) As clsCylaVikSettings

        ' If opening or reading throws before XMLReaderCylaVikReader closes the reader, the Using
        ' block still disposes it as the exception leaves this method.
        Using myXmlReader As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(IniFile)
            myXmlReader.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            myXmlReader.XmlResolver = Nothing
            ' The called method closes the reader itself. Using then disposes a reader that is
            ' already closed, which has no further effect.
            Return XMLReaderCylaVikReader(myXmlReader)
        End Using


    End Function

    ''' <summary>
    ''' Reads Option attributes from any XmlReader into a new clsCylaVikSettings. Values that fail to
    ''' convert get per-field defaults, and data from older file versions is upgraded afterwards.
    ''' Attributes missing from the file leave whatever value the new object starts with. The reader
    ''' passed in is closed before return, so callers must not use it afterwards. Exceptions raised
    ''' by Read on malformed XML are not caught here.
    ''' </summary>
    Public Shared Function XMLReaderCylaVikReader(myXmlReader As System.Xml.XmlReader) As clsCylaVikSettings
        ' The element name is saved in myname because, once the reader moves onto an attribute,
        ' its Name property returns the attribute's name. The "option" check below needs the
        ' element's name while its attributes are walked.
        Dim myname As String
        Dim myattname As String
        ' The attribute text arrives as a String but is held as Object, so each Case calls the
        ' Object overloads of Convert, which parse the string content. For example, "true" gives
        ' True for a Boolean field, and " 42 " gives 42 for an Integer field, since surrounding
        ' spaces are accepted.
        Dim myattvalue As Object

        ' Every property the file does not mention keeps the value this constructor gives it. A
        ' file that lacks some options still loads, with those options at their constructor
        ' values.
        Dim re As New clsCylaVikSettings

        ' The lists are emptied first so they hold only entries from the file, whatever the
        ' constructor put into them. Entries are then appended as their attributes arrive.
        re.INI_3_DefAccountData.Clear()
        re.INI_3_DefmyDeleteIfEmpty.Clear()
        re.INI_5_DefReplaceInVariables.Clear()
        re.INI_5_DefReplaceByDate.Clear()
        re.INI_3_DefReplaceByMemberOrOU.Clear()
        re.INI_4_DefAutoGroup.Clear()
        re.INI_3_DefDomainValues.Clear()
        re.INI_3_DefRacfG.Clear()
        re.INI_3_DefRbcfG.Clear()
        re.INI_5_DefCopyFiles.Clear()
        re.INI_3_DefmyMailServers.Clear()
        re.INI_3_DefExceptions.Clear()
        re.INI_7_DefExtensions.Clear()
        re.INI_5_DefFormatRAC.Clear()
        re.INI_5_DefFormatRBC.Clear()
        re.INI_3_RegFontKey.Clear()
        re.INI_EWSDefLocalToADAccount.Clear()


        ' A second variable for the same reader object. Assigning a reference does not copy the
        ' reader, so reading and closing through this variable act on the caller's instance.
        Dim myXmlReaderwi As System.Xml.XmlReader
        myXmlReaderwi = myXmlReader


        ' Read advances one node at a time and returns False after the last node, which ends the
        ' loop. When the previous pass stopped on an attribute, Read moves on to the node after
        ' that element, so the attribute walk does not disturb the main loop. Malformed XML throws
        ' from this call and is not caught in this method.
        While myXmlReaderwi.Read

            ' Typen des aktuellen Knotens abfragen


            Select Case myXmlReaderwi.NodeType
                ' Only start elements carry attributes; end elements, whitespace and the
                ' declaration fall through. Attributes of every element are visited, but only
                ' those on "Option" elements are used.
                Case System.Xml.XmlNodeType.Element
                    ' Element gefunden, Name des Elements bestimmen
                    myname = myXmlReaderwi.Name
                    ' Gibt es Attribute für dieses Element?

                    If myXmlReaderwi.AttributeCount > 0 Then

                        ' alle Attribute durchlaufen
                        While myXmlReaderwi.MoveToNextAttribute()
                            ' Namen und Wert des Attributes bestimmen
                            myattname = myXmlReaderwi.Name
                            ' An Option element may carry several attributes, and all are handled.
                            ' A repeated scalar name lets the later value win; a repeated list
                            ' name adds another entry.
                            myattvalue = myXmlReaderwi.Value

                            ' The element name is compared in lower case, so "OPTION" and "option"
                            ' both count.
                            If myname.ToLower() = "option" Then
                                ' Option Compare Text at the top of the file makes this Select
                                ' Case compare without case, so "modeauto" matches "ModeAuto".
                                ' Changing that setting would make attribute names case-sensitive.
                                Select Case myattname
                                    ' The number is only stored here. It is acted on after the
                                    ' loop, where 4 or lower and 5 or lower select the
                                    ' conversions. A file without this attribute keeps the
                                    ' constructor's INI_Version, and whether the conversions run
                                    ' then depends on that value.
                                    Case "IniVersion"
                                        Try

                                            ' IniVersion text that is not a whole number gives 7,
                                            ' above both upgrade thresholds, so no old-format
                                            ' conversion runs for such a file.
                                            re.INI_Version = Convert.ToInt32(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Version = 7
                                        End Try
                                    Case "SaveDateTimeUTC"
                                        Try
                                            re.INI_SaveDateTimeUTC = Convert.ToString(myattvalue)
                                            ' An attribute that is present but empty is replaced
                                            ' with the current UTC time. After this case
                                            ' INI_SaveDateTimeUTC is never empty; a file without
                                            ' the attribute keeps the new object's own value.
                                            If String.IsNullOrEmpty(re.INI_SaveDateTimeUTC) Then
                                                ' Save Date in UTC 
                                                Dim today As DateTime = DateTime.UtcNow
                                                ' The fallback stamp is built exactly as the writer
                                                ' builds it, so a stamp created here has the same
                                                ' 19-character layout and passes the position check
                                                ' on the next load.
                                                Dim SaveDate As String = Format(today.Day, "00") & "." & Format(today.Month, "00") & "." & Format(today.Year, "0000") & " " & Format(today.Hour, "00") & ":" & Format(today.Minute, "00") & ":" & Format(today.Second, "00")
                                                re.INI_SaveDateTimeUTC = SaveDate
                                            Else
                                                Try
                                                    ' The stamp is parsed by fixed positions in
                                                    ' "dd.MM.yyyy HH:mm:ss": day at 0, month at 3, year
                                                    ' at 6 with four digits, hour at 11, minute at 14
                                                    ' and second at 17. A string shorter than 19
                                                    ' characters, or one with non-digits in those
                                                    ' places, throws, and the stamp is replaced with the
                                                    ' current UTC time. DateSerial and TimeSerial roll
                                                    ' out-of-range parts over instead of failing, so a
                                                    ' month of 13 still passes. The parsed value serves
                                                    ' only as this check; INI_SaveDateTimeUTC keeps the
                                                    ' text as read.
                                                    Dim lgzTime As DateTime = DateSerial(CInt(re.INI_SaveDateTimeUTC.Substring(6, 4)), CInt(re.INI_SaveDateTimeUTC.Substring(3, 2)), CInt(re.INI_SaveDateTimeUTC.Substring(0, 2)))

                                                    lgzTime.Add(TimeSerial(CInt(re.INI_SaveDateTimeUTC.Substring(11, 2)), CInt(re.INI_SaveDateTimeUTC.Substring(14, 2)), CInt(re.INI_SaveDateTimeUTC.Substring(17, 2))).TimeOfDay())
                                                Catch ex2 As Exception
                                                    Dim today As DateTime = DateTime.UtcNow
                                                    Dim SaveDate As String = Format(today.Day, "00") & "." & Format(today.Month, "00") & "." & Format(today.Year, "0000") & " " & Format(today.Hour, "00") & ":" & Format(today.Minute, "00") & ":" & Format(today.Second, "00")
                                                    re.INI_SaveDateTimeUTC = SaveDate
                                                End Try
                                            End If


                                        Catch ex As Exception
                                            ' Reached only if something above throws outside the
                                            ' inner Try. It gives the same fallback: the current
                                            ' UTC time in the writer's format.
                                            Dim today As DateTime = DateTime.UtcNow
                                            Dim SaveDate As String = Format(today.Day, "00") & "." & Format(today.Month, "00") & "." & Format(today.Year, "0000") & " " & Format(today.Hour, "00") & ":" & Format(today.Minute, "00") & ":" & Format(today.Second, "00")
                                            re.INI_SaveDateTimeUTC = SaveDate
                                        End Try
                                    Case "ModeAuto"
                                        Try
                                            ' This pattern repeats below. A value
                                            ' Convert.ToBoolean cannot read falls back to the
                                            ' value in the Catch, which is True here and differs
                                            ' from field to field.
                                            re.INI_ModeAuto = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ModeAuto = True
                                        End Try
                                    Case "ViewMode"
                                        Try
                                            ' Integer fields fall back on any text that is not a
                                            ' whole number, including an empty string, since
                                            ' Convert.ToInt32 on "" throws.
                                            re.INI_ViewMode = Convert.ToInt32(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ViewMode = 0
                                        End Try
                                    Case "CheckID"
                                        Try
                                            ' A number too large for Int32, such as "3000000000",
                                            ' throws OverflowException and also ends in the -1
                                            ' fallback.
                                            re.INI_CheckID = Convert.ToInt32(myattvalue)
                                        Catch ex As Exception
                                            ' CheckID falls back to -1 rather than 0.
                                            re.INI_CheckID = -1
                                        End Try
                                    ' UseActiveDirectory, OnlyDefaultProfile, AllAccounts,
                                    ' AddxData2x1ToMemberOf, AutoAddSignatureOnReply,
                                    ' AddSignatureVersion, DeleteRegKeySendPicturesWithDocument,
                                    ' cbOffice2013SendPicturesWithDocument,
                                    ' DisableRoamingSignatures, CloudAutoDiscover, SetReg,
                                    ' NoAdExit, EWSSyncUsers and EWSUseSSL share ModeAuto's True
                                    ' fallback. Every other Boolean option in this Select Case
                                    ' falls back to False, so an unreadable value turns those
                                    ' fourteen on and the rest off.
                                    Case "UseActiveDirectory"
                                        Try

                                            re.INI_UseActiveDirectory = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_UseActiveDirectory = True
                                        End Try

                                    Case "NoCloudUpdate"
                                        Try

                                            re.INI_NoCloudUpdate = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_NoCloudUpdate = False
                                        End Try
                                    Case "OnlyDefaultProfile"
                                        Try
                                            re.INI_OnlyDefaultProfile = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_OnlyDefaultProfile = True
                                        End Try

                                    Case "DeleteOtherSignatures"
                                        Try
                                            re.INI_DeleteOtherSignatures = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DeleteOtherSignatures = False
                                        End Try
                                    Case "DeleteIgnoreThisGroup"
                                        Try
                                            re.INI_DeleteIgnoreThisGroup = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DeleteIgnoreThisGroup = ""
                                        End Try
                                    Case "SignaturesReadonly"
                                        Try
                                            re.INI_SignaturesReadonly = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_SignaturesReadonly = False
                                        End Try
                                    Case "DetectAccountAutomatic"
                                        Try
                                            re.INI_DetectAccountAutomatic = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DetectAccountAutomatic = False
                                        End Try
                                    Case "DetectSendASotherUsers"
                                        Try
                                            re.INI_DetectSendASotherUsers = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DetectSendASotherUsers = False
                                        End Try



                                    Case "LicenceFromCICloudPortal"
                                        Try
                                            re.INI_LicenceFromCICloudPortal = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_LicenceFromCICloudPortal = False
                                        End Try
                                    Case "UserFromCICloudPortal"
                                        Try
                                            re.INI_UserFromCICloudPortal = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_UserFromCICloudPortal = False
                                        End Try
                                    Case "IsCIPVerified"
                                        Try
                                            re.INI_IsCIPVerified = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_IsCIPVerified = False
                                        End Try


                                    Case "WebCode"
                                        Try
                                            re.INI_WebCode = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_WebCode = String.Empty
                                        End Try
                                    Case "CustomerID"
                                        Try
                                            re.INI_CustomerID = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CustomerID = String.Empty
                                        End Try
                                    Case "TerminalServer"
                                        Try
                                            re.INI_TerminalServer = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_TerminalServer = String.Empty
                                        End Try

                                    Case "AllAccounts"
                                        Try

                                            re.INI_Allacounts = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Allacounts = True
                                        End Try

                                    Case "AddxData2x1ToMemberOf"
                                        Try
                                            re.INI_AddxData2x1ToMemberOf = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AddxData2x1ToMemberOf = True
                                        End Try


                                    Case "DisallowUserChange"
                                        Try

                                            re.INI_DisallowUserChange = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DisallowUserChange = False
                                        End Try

                                    Case "DeploySubFolders"
                                        Try

                                            re.INI_DeploySubFolders = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DeploySubFolders = False
                                        End Try
                                    Case "SetOWA"
                                        Try

                                            re.INI_SetOWA = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_SetOWA = False
                                        End Try
                                    Case "Protocol"
                                        Try

                                            re.INI_Protocol = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Protocol = "http://"
                                        End Try
                                    Case "ExchangeServer"
                                        Try
                                            re.INI_ExchangeServer = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ExchangeServer = ""
                                        End Try
                                    Case "UseAutoDiscover"
                                        Try

                                            re.INI_UseAutoDiscover = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_UseAutoDiscover = False
                                        End Try
                                    Case "AutoDiscoverUrl"
                                        Try
                                            re.INI_AutoDiscoverUrl = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AutoDiscoverUrl = ""
                                        End Try
                                    Case "AutoAddSignature"
                                        Try
                                            re.INI_autoaddsignature = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_autoaddsignature = "1"
                                        End Try

                                    Case "AutoAddSignatureOnReply"
                                        Try

                                            re.INI_AutoAddSignatureOnReply = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AutoAddSignatureOnReply = True
                                        End Try
                                    Case "ProxyProtocol"
                                        Try

                                            re.INI_ProxyProtocol = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ProxyProtocol = "http://"
                                        End Try
                                    Case "ProxyServer"
                                        Try
                                            re.INI_ProxyServer = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ProxyServer = ""
                                        End Try
                                    Case "ProxyPort"
                                        Try
                                            re.INI_ProxyPort = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ProxyPort = ""
                                        End Try
                                    ' UseFBA and MixedMode are matched here and dropped, which
                                    ' keeps them out of Case Else. They are never written back, so
                                    ' they vanish from the file on the next save.
                                    Case "UseFBA"

                                    Case "MixedMode"

                                    Case "ComputerAsUsername"
                                        Try
                                            re.INI_ComputerAsUsername = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ComputerAsUsername = False
                                        End Try
                                    Case "UserName"
                                        ' UserName and Serial need no Try, since converting the
                                        ' text value cannot fail.
                                        re.INI_Username = Convert.ToString(myattvalue)
                                    Case "Quantity"
                                        ' Quantity has no Try. Text that is not a whole number
                                        ' raises FormatException and ends the whole load.
                                        re.INI_Quantity = Convert.ToInt32(myattvalue)
                                    Case "Serial"
                                        re.INI_Serial = Convert.ToString(myattvalue)
                                    Case "MaintenanceDate"
                                        Try
                                            ' The Catch is empty, so a failure here keeps the
                                            ' value the new object started with.
                                            re.INI_MaintenanceDate = myattvalue.ToString
                                        Catch ex As Exception

                                        End Try

                                    Case "MaintenanceDuration"
                                        ' Like Quantity, MaintenanceDuration has no Try, so text
                                        ' that is not a whole number ends the whole load.
                                        re.INI_MaintenanceDuration = Convert.ToInt32(myattvalue)
                                    Case "Language"
                                        Try

                                            re.INI_Language = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Language = "English"
                                        End Try
                                    ' Text that is not a whole number, such as an empty value or
                                    ' "8px", gives 8.
                                    Case "QRImageZize"
                                        Try
                                            re.INI_QRImageZize = Convert.ToInt32(myattvalue)
                                        Catch ex As Exception
                                            re.INI_QRImageZize = 8
                                        End Try
                                    Case "QRXValue"
                                        Try
                                            re.INI_QRXValue = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_QRXValue = "0,6"
                                        End Try
                                    Case "QRUseNew"
                                        Try
                                            re.INI_QRUseNew = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_QRUseNew = False
                                        End Try

                                    Case "QRAutoResize"
                                        Try
                                            re.INI_QRAutoResize = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_QRAutoResize = False
                                        End Try

                                    Case "QRTransparent"
                                        Try
                                            re.INI_QRTransparent = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_QRTransparent = False
                                        End Try
                                    Case "QRReplaceUmlauts"
                                        Try
                                            re.INI_QRReplaceUmlauts = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_QRReplaceUmlauts = False
                                        End Try

                                    Case "QRBackColor"
                                        Try
                                            re.INI_QRBackColor = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_QRBackColor = ""
                                        End Try


                                    Case "QRForeColor"
                                        Try
                                            re.INI_QRForeColor = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_QRForeColor = ""
                                        End Try

                                    Case "AddSignatureVersion"
                                        Try
                                            re.INI_AddSignatureVersion = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AddSignatureVersion = True
                                        End Try
                                    Case "AddSignatureVText"
                                        Try
                                            re.INI_AddSignatureVText = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AddSignatureVText = "1.0"
                                        End Try
                                    Case "AddSignatureVComputername"
                                        Try
                                            re.INI_AddSignatureVComputername = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AddSignatureVComputername = False
                                        End Try
                                    Case "SetFonts"
                                        Try
                                            re.INI_SetFonts = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_SetFonts = False
                                        End Try
                                    Case "NotSaveThumnail"
                                        Try
                                            re.INI_5_NotSaveThumnail = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_5_NotSaveThumnail = False
                                        End Try
                                    Case "NotSavejpegPhoto"
                                        Try
                                            re.INI_5_NotSavejpegPhoto = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_5_NotSavejpegPhoto = False
                                        End Try
                                    Case "UpdateOoF"
                                        Try
                                            re.INI_4_UpdateOoF = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_4_UpdateOoF = False
                                        End Try
                                    Case "UseTxtforOOF"
                                        Try
                                            re.INI_4_UseTxtforOOF = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_4_UseTxtforOOF = False
                                        End Try
                                    Case "UpdateOoFHeader"
                                        Try
                                            re.INI_4_UpdateOoFHeader = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_4_UpdateOoFHeader = ""
                                        End Try
                                    Case "CreateMacInfoFile"
                                        Try
                                            re.INI_4_CreateMacInfoFile = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_4_CreateMacInfoFile = False
                                        End Try

                                    Case "SetContact"
                                        Try
                                            re.INI_4_SetContact = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_4_SetContact = False
                                        End Try

                                    Case "Delete_NewStationery"
                                        Try
                                            re.INI_3_Delete_NewStationery = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_3_Delete_NewStationery = False
                                        End Try
                                    Case "Delete_NewTheme"
                                        Try
                                            re.INI_3_Delete_NewTheme = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_3_Delete_NewTheme = False
                                        End Try
                                    Case "DeleteRegKeySendPicturesWithDocument"
                                        Try
                                            re.INI_DeleteRegKeySendPicturesWithDocument = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DeleteRegKeySendPicturesWithDocument = True
                                        End Try

                                    Case "cbOffice2013SendPicturesWithDocument"
                                        Try
                                            re.INI_Office2013SendPicturesWithDocument = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Office2013SendPicturesWithDocument = True
                                        End Try

                                    Case "LdapUser"
                                        Try
                                            re.INI_LdapUser = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_LdapUser = ""
                                        End Try
                                    Case "LdapPass"
                                        Try
                                            re.INI_LdapPass = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_LdapPass = ""
                                        End Try
                                    Case "LdapAuth"
                                        Try
                                            re.INI_LdapAuth = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_LdapAuth = ""
                                        End Try
                                    Case "LdapKey"
                                        Try
                                            re.INI_LdapKey = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_LdapKey = ""
                                        End Try
                                    Case "SQLConnection"
                                        Try
                                            re.INI_SQLConnection = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_SQLConnection = ""
                                        End Try
                                    Case "SQLPass"
                                        Try
                                            re.INI_SQLPass = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_SQLPass = ""
                                        End Try

                                    Case "ExchangeServerVersion"
                                        Try
                                            re.INI_ExchangeServerVersion = Convert.ToString(myattvalue)
                                            ' Under Option Compare Text these comparisons ignore
                                            ' case. A stored "2008" becomes "2007" and "2011"
                                            ' becomes "2010", so those two values never reach the
                                            ' rest of the program and are saved back in mapped
                                            ' form. Any other value, including an empty one, is
                                            ' kept as read.
                                            If re.INI_ExchangeServerVersion = "2008" Then
                                                re.INI_ExchangeServerVersion = "2007"
                                            End If
                                            If re.INI_ExchangeServerVersion = "2011" Then
                                                re.INI_ExchangeServerVersion = "2010"
                                            End If

                                        Catch ex As Exception
                                            re.INI_ExchangeServerVersion = "2003"
                                        End Try

                                    Case "ExchangeImpersonate"
                                        Try

                                            re.INI_ExchangeImpersonate = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ExchangeImpersonate = False
                                        End Try
                                    Case "ExchangeFixVersion"
                                        Try
                                            re.INI_ExchangeFixVersion = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ExchangeFixVersion = ""
                                        End Try
                                    Case "ExchangeServerUser"
                                        Try
                                            re.INI_ExchangeServerUser = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ExchangeServerUser = ""
                                        End Try
                                    Case "ExchangeServerPass"
                                        Try
                                            re.INI_ExchangeServerPass = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ExchangeServerPass = ""
                                        End Try
                                    Case "ExchangeServerDomain"
                                        Try
                                            re.INI_ExchangeServerDomain = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ExchangeServerDomain = ""
                                        End Try
                                    Case "AuthenticationMode"
                                        Try
                                            re.INI_AuthenticationMode = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AuthenticationMode = "NTLM"
                                        End Try
                                    Case "DisableRoamingSignatures"
                                        Try

                                            re.INI_DisableRoamingSignatures = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DisableRoamingSignatures = True
                                        End Try
                                    Case "SetCloud"
                                        Try

                                            re.INI_SetCloud = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_SetCloud = False
                                        End Try
                                    Case "CloudAutoDiscover"
                                        Try

                                            re.INI_CloudAutoDiscover = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CloudAutoDiscover = True
                                        End Try
                                    Case "CloudHostName"
                                        Try
                                            re.INI_CloudHostName = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CloudHostName = ""
                                        End Try
                                    Case "CloudUserExchangeAccount"
                                        Try
                                            re.INI_CloudUserExchangeAccount = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CloudUserExchangeAccount = ""
                                        End Try
                                    Case "CloudDomain"
                                        Try
                                            re.INI_CloudDomain = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CloudDomain = ""
                                        End Try
                                    Case "CloudJustForGroup"
                                        Try
                                            re.INI_CloudJustForGroup = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CloudJustForGroup = ""
                                        End Try
                                    Case "CloudImpersonate"
                                        Try

                                            re.INI_CloudImpersonate = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CloudImpersonate = False
                                        End Try
                                    Case "CloudUser"
                                        Try
                                            re.INI_CloudUser = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CloudUser = ""
                                        End Try
                                    Case "CloudPass"
                                        Try
                                            re.INI_CloudPass = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CloudPass = ""
                                        End Try
                                    Case "SetGMail"
                                        Try

                                            re.INI_SetGMail = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_SetGMail = False
                                        End Try
                                    Case "GMailAccount"
                                        Try
                                            re.INI_GMailAccount = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_GMailAccount = ""
                                        End Try
                                    Case "GMailDomain"
                                        Try
                                            re.INI_GMailDomain = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_GMailDomain = ""
                                        End Try
                                    Case "GMailJustForGroup"
                                        Try
                                            re.INI_GMailJustForGroup = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_GMailJustForGroup = ""
                                        End Try
                                    Case "GMailSettingsExePath"
                                        Try
                                            re.INI_GMailSettingsExePath = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_GMailSettingsExePath = ""
                                        End Try
                                    ' Like CheckID, this option falls back to -1 rather than 0 for
                                    ' text that is not a whole number.
                                    Case "FixExchangeVersion"
                                        Try
                                            re.INI_FixExchangeVersion = Convert.ToInt32(myattvalue)
                                        Catch ex As Exception
                                            re.INI_FixExchangeVersion = -1
                                        End Try
                                    Case "AllowUserData"
                                        Try
                                            re.INI_AllowUserData = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AllowUserData = False
                                        End Try
                                    Case "UserDataPath"
                                        Try
                                            re.INI_UserDataPath = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_UserDataPath = ""
                                        End Try
                                    Case "UserExchangeAccount"
                                        Try
                                            re.INI_UserExchangeAccount = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_UserExchangeAccount = ""
                                        End Try
                                    Case "ExchangeLanguage"
                                        Try
                                            re.INI_ExchangeLanguage = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ExchangeLanguage = "1031"
                                        End Try
                                    Case "TemplatePath"
                                        Try
                                            re.INI_TemplatePath = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_TemplatePath = ""
                                        End Try
                                    Case "OnlyIfInGroup"
                                        Try

                                            re.INI_OnlyIfInGroup = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_OnlyIfInGroup = False
                                        End Try

                                    Case "JustDeploySignatures"
                                        Try

                                            re.INI_JustDeploySignatures = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_JustDeploySignatures = False
                                        End Try

                                    Case "MailLogsOverMail"
                                        Try

                                            re.INI_MailLogsOverMail = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MailLogsOverMail = False
                                        End Try
                                    Case "MailOnlyOnError"
                                        Try

                                            re.INI_MailOnlyOnError = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MailOnlyOnError = False
                                        End Try
                                    Case "MailStatisticByMail"
                                        Try

                                            re.INI_MailStatisticOverMail = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MailStatisticOverMail = False
                                        End Try
                                    ' MailServer and the five Mail attributes after it are read
                                    ' only for the version 5 upgrade at the end. The writer does
                                    ' not store them.
                                    Case "MailServer"
                                        Try
                                            re.INI_MailServer = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MailServer = ""
                                        End Try
                                    Case "MailUser"
                                        Try
                                            re.INI_MailUser = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MailUser = ""
                                        End Try
                                    Case "MailPass"
                                        Try
                                            re.INI_MailPass = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MailPass = ""
                                        End Try
                                    Case "MailFrom"
                                        Try
                                            re.INI_MailFrom = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MailFrom = ""
                                        End Try
                                    Case "MailTo"
                                        Try
                                            re.INI_MailTo = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MailTo = ""
                                        End Try
                                    Case "MailSubject"
                                        Try
                                            re.INI_MailSubject = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MailSubject = ""
                                        End Try
                                    Case "LowerCaseMail"
                                        Try

                                            re.INI_LowerCaseMail = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_LowerCaseMail = False
                                        End Try
                                    Case "LowerCaseSignature"
                                        Try

                                            re.INI_LowerCaseSignature = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_LowerCaseSignature = False
                                        End Try
                                    Case "SetReg"
                                        Try

                                            re.INI_SetReg = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_SetReg = True
                                        End Try
                                    Case "Ioc"
                                        Try

                                            re.INI_Ioc = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Ioc = False
                                        End Try
                                    Case "NoAdExit"
                                        Try

                                            re.INI_NoAdExit = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_NoAdExit = True
                                        End Try
                                    Case "NoExchAdd"
                                        Try

                                            re.INI_NoExchAdd = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_NoExchAdd = False
                                        End Try
                                    Case "UseExchHSN"
                                        Try

                                            re.INI_UseExchHSN = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_UseExchHSN = False
                                        End Try
                                    Case "UseUnicodeManually"
                                        Try

                                            ' The single attribute UseUnicodeManually sets both
                                            ' INI_UseUnicode and INI_UseUnicodeManually. The
                                            ' writer stores only the latter, so after a load the
                                            ' two always agree.
                                            re.INI_UseUnicode = Convert.ToBoolean(myattvalue)
                                            re.INI_UseUnicodeManually = re.INI_UseUnicode
                                        Catch ex As Exception
                                            re.INI_UseUnicode = False
                                            re.INI_UseUnicodeManually = re.INI_UseUnicode
                                        End Try
                                    Case "Nosplash"
                                        Try

                                            re.INI_Nosplash = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Nosplash = False
                                        End Try
                                    Case "Debug"
                                        Try

                                            re.INI_Debug = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Debug = False
                                        End Try
                                    Case "DebugOnlyErrors"
                                        Try

                                            re.INI_DebugOnlyErrors = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DebugOnlyErrors = False
                                        End Try
                                    Case "RemovePictureInOwa"
                                        Try

                                            re.INI_RemovePictureInOwa = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_RemovePictureInOwa = False
                                        End Try
                                    Case "DoNotDeleteOWASig"
                                        Try

                                            re.INI_DoNotDeleteOWASig = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DoNotDeleteOWASig = False
                                        End Try

                                    Case "LSSTemplateForOwaOnly"
                                        Try

                                            re.INI_LSSTemplateForOwaOnly = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_LSSTemplateForOwaOnly = False
                                        End Try

                                    Case "LSSTemplate"
                                        Try
                                            re.INI_LSSTemplate = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_LSSTemplate = ""
                                        End Try
                                    Case "OWAJustForGroup"
                                        Try
                                            re.INI_OWAJustForGroup = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_OWAJustForGroup = ""
                                        End Try

                                    Case "OnScreenDebug"
                                        Try

                                            re.INI_OnScreenDebug = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_OnScreenDebug = False
                                        End Try
                                    Case "UseTxtforOWA"
                                        Try

                                            re.INI_UseTxtforOWA = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_UseTxtforOWA = False
                                        End Try
                                    Case "UseTxtforOWAStartTag"
                                        Try
                                            re.INI_UseTxtforOWAStartTag = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_UseTxtforOWAStartTag = ""
                                        End Try
                                        If String.IsNullOrEmpty(re.INI_UseTxtforOWAStartTag) Then
                                            re.INI_UseTxtforOWAStartTag = ""
                                        End If
                                    Case "UseTxtforOWAEndTag"
                                        Try
                                            re.INI_UseTxtforOWAEndTag = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_UseTxtforOWAEndTag = ""
                                        End Try
                                        If String.IsNullOrEmpty(re.INI_UseTxtforOWAEndTag) Then
                                            re.INI_UseTxtforOWAEndTag = ""
                                        End If
                                    Case "OSDTime"
                                        Try
                                            ' The value goes through CInt and back to text. "15"
                                            ' stays "15", a fraction comes back as a whole number,
                                            ' and text that is not a number becomes "10".
                                            re.INI_OSDTime = Convert.ToString(CInt(Convert.ToString(myattvalue)))
                                        Catch ex As Exception
                                            re.INI_OSDTime = "10"
                                        End Try

                                    Case "DBPath"
                                        Try
                                            re.INI_DBPath = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_DBPath = ""
                                        End Try
                                    Case "Replace2"
                                        Try
                                            re.INI_Replace2 = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Replace2 = ""
                                        End Try
                                    Case "PathForMultiUserSignatures"
                                        Try
                                            re.INI_PathForMultiUserSignatures = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_PathForMultiUserSignatures = ""
                                        End Try
                                    Case "NoLog"
                                        Try

                                            re.INI_NoLog = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_NoLog = False
                                        End Try
                                    Case "CreateMultiFilesStartsWith"
                                        Try
                                            re.INI_CreateMultiFilesStartsWith = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CreateMultiFilesStartsWith = ""
                                        End Try
                                    Case "CreateMultiFilesContains"
                                        Try
                                            re.INI_CreateMultiFilesContains = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CreateMultiFilesContains = ""
                                        End Try
                                    Case "CreateFilesInMultipleLanguage"
                                        Try
                                            re.INI_CreateFilesInMultipleLanguage = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CreateFilesInMultipleLanguage = ""
                                        End Try
                                    Case "MFSCreate"
                                        Try

                                            re.INI_MFSCreate = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MFSCreate = False
                                        End Try
                                    Case "MFCCreate"
                                        Try

                                            re.INI_MFCCreate = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MFCCreate = False
                                        End Try
                                    Case "MFECreate"
                                        Try

                                            re.INI_MFECreate = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_MFECreate = False
                                        End Try
                                    Case "SepStart"
                                        Try
                                            re.INI_SepStart = Convert.ToString(myattvalue)
                                            ' An empty separator becomes "-", so after this case
                                            ' INI_SepStart is never empty. SepMidS, SepMidE and
                                            ' SepEnd follow the same rule.
                                            If String.IsNullOrEmpty(re.INI_SepStart) Then
                                                re.INI_SepStart = "-"
                                            End If

                                        Catch ex As Exception
                                            re.INI_SepStart = "-"
                                        End Try


                                    Case "SepMidS"
                                        Try
                                            re.INI_SepMidS = Convert.ToString(myattvalue)
                                            If String.IsNullOrEmpty(re.INI_SepMidS) Then
                                                re.INI_SepMidS = "-"
                                            End If
                                        Catch ex As Exception
                                            re.INI_SepMidS = "-"
                                        End Try

                                    Case "SepMidE"
                                        Try
                                            re.INI_SepMidE = Convert.ToString(myattvalue)
                                            If String.IsNullOrEmpty(re.INI_SepMidE) Then
                                                re.INI_SepMidE = "-"
                                            End If
                                        Catch ex As Exception
                                            re.INI_SepMidE = "-"
                                        End Try

                                    Case "SepEnd"
                                        Try
                                            re.INI_SepEnd = Convert.ToString(myattvalue)
                                            If String.IsNullOrEmpty(re.INI_SepEnd) Then
                                                re.INI_SepEnd = "-"
                                            End If
                                        Catch ex As Exception
                                            re.INI_SepEnd = "-"
                                        End Try
                                    Case "SepArray"
                                        Try
                                            re.INI_SepArray = Convert.ToString(myattvalue)
                                            ' SepArray falls back to ";" rather than "-" when
                                            ' empty.
                                            If String.IsNullOrEmpty(re.INI_SepArray) Then
                                                re.INI_SepArray = ";"
                                            End If
                                        Catch ex As Exception
                                            re.INI_SepArray = ";"
                                        End Try
                                    ' The exact Cases RacFTT, RbcFTT, Rbc, Rac and Racf compare
                                    ' the whole attribute name, not a prefix. Names such as
                                    ' "DefRacf1" therefore pass them by and reach the prefix tests
                                    ' in Case Else.
                                    Case "RacFTT"
                                        Try
                                            re.INI_RacFTT = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_RacFTT = ""
                                        End Try
                                    Case "RbcFTT"
                                        Try
                                            re.INI_RbcFTT = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_RbcFTT = ""
                                        End Try
                                    Case "Rbc"
                                        Try
                                            re.INI_Rbc = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Rbc = ""
                                        End Try
                                    Case "Rac"
                                        Try
                                            re.INI_Rac = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Rac = ""
                                        End Try
                                    Case "Racf"
                                        Try
                                            re.INI_Racf = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Racf = ""
                                        End Try
                                    Case "Rtftag"
                                        Try
                                            re.INI_RtfTag = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_RtfTag = ""
                                        End Try
                                    Case "Logfile"
                                        Try
                                            re.INI_Logfile = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Logfile = ""
                                        End Try
                                    Case "OtherDomain"
                                        Try
                                            re.INI_OtherDomain = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_OtherDomain = ""
                                        End Try
                                    Case "ExternalPicturePath"
                                        Try
                                            re.INI_ExternalPicturePath = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ExternalPicturePath = ""
                                        End Try
                                    Case "Intern"
                                        Try
                                            re.INI_Intern = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Intern = ""
                                        End Try
                                    Case "Osp"
                                        Try
                                            re.INI_Osp = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Osp = ""
                                        End Try
                                    Case "RenameTo"
                                        Try
                                            re.INI_RenameTo = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_RenameTo = ""
                                        End Try

                                    Case "Addb"
                                        Try

                                            re.INI_Addb = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_Addb = False
                                        End Try
                                    Case "CreateRtfFromHtm"
                                        Try

                                            re.INI_CreateRtfFromHtm = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_CreateRtfFromHtm = False
                                        End Try
                                    Case "ProcessBaseUser"
                                        Try

                                            re.INI_ProcessBaseUser = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ProcessBaseUser = False
                                        End Try

                                    Case "EWSWhileUserNotinAD"
                                        Try

                                            re.INI_EWSWhileUserNotinAD = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSWhileUserNotinAD = False
                                        End Try
                                    Case "ExitEWSifAD"
                                        Try

                                            re.INI_ExitEWSifAD = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_ExitEWSifAD = False
                                        End Try
                                    Case "EWSIsConfigured"
                                        Try

                                            re.INI_EWSIsConfigured = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSIsConfigured = False
                                        End Try
                                    Case "EWSSyncUsers"
                                        Try

                                            re.INI_EWSSyncUsers = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSSyncUsers = True
                                        End Try
                                    Case "EWSXML"
                                        Try

                                            re.INI_EWSXML = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSXML = False
                                        End Try



                                    Case "AD2ContactLastSyncDate"
                                        Try
                                            re.INI_AD2ContactLastSyncDate = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AD2ContactLastSyncDate = ""
                                        End Try
                                    Case "AdController"
                                        Try
                                            re.INI_AdController = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_AdController = ""
                                        End Try


                                    Case "EWSMail"
                                        Try
                                            re.INI_EWSMail = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSMail = ""
                                        End Try
                                    Case "EWSServerUrl"
                                        Try
                                            re.INI_EWSServerUrl = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSServerUrl = ""
                                        End Try
                                    Case "EWSUseSSL"
                                        Try

                                            re.INI_EWSUseSSL = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSUseSSL = True
                                        End Try
                                    Case "EWSOnCloud"
                                        Try

                                            re.INI_EWSOnCloud = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSOnCloud = False
                                        End Try
                                    Case "EWSMailboxUser"
                                        Try
                                            re.INI_EWSMailboxUser = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSMailboxUser = ""
                                        End Try
                                    Case "EWSMailboxPassword"
                                        Try
                                            re.INI_EWSMailboxPassword = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSMailboxPassword = ""
                                        End Try

                                    Case "EWSuser"
                                        Try
                                            re.INI_EWSuser = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSuser = ""
                                        End Try
                                    Case "EWSpassword"
                                        Try
                                            re.INI_EWSpassword = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSpassword = ""
                                        End Try
                                    Case "EWSdomain"
                                        Try
                                            re.INI_EWSdomain = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSdomain = ""
                                        End Try
                                    Case "EWSJustForGroup"
                                        Try
                                            re.INI_EWSJustForGroup = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSJustForGroup = ""
                                        End Try
                                    Case "EWSOUser"
                                        Try

                                            re.INI_EWSOUser = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSOUser = False
                                        End Try
                                    Case "EWSSettingsUrl"
                                        Try
                                            re.INI_EWSSettingsUrl = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_EWSSettingsUrl = String.Empty
                                        End Try

                                    Case "GALDisplay"
                                        Try
                                            re.INI_GALDisplay = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_GALDisplay = "16;12;12;0;0;12;12;12"
                                        End Try




                                    Case "PicFromSig"
                                        Try
                                            re.INI_PicFromSig = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_PicFromSig = ""
                                        End Try
                                    ' These picture values are kept as text with no number check,
                                    ' so a value like "abc" is stored and later written back
                                    ' unchanged.
                                    Case "PicxTop"
                                        Try
                                            re.INI_PicxTop = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_PicxTop = "0"
                                        End Try
                                    Case "PicxLeft"
                                        Try
                                            re.INI_PicxLeft = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_PicxLeft = "0"
                                        End Try
                                    Case "PicxWidth"
                                        Try
                                            re.INI_PicxWidth = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_PicxWidth = "600"
                                        End Try
                                    Case "PicxHeight"
                                        Try
                                            re.INI_PicxHeight = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_PicxHeight = "250"
                                        End Try
                                    Case "PicxQuality"
                                        Try
                                            re.INI_PicxQuality = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_PicxQuality = "250"
                                        End Try

                                    Case "HandleImages2016"
                                        Try
                                            re.INI_HandleImages2016 = Convert.ToBoolean(myattvalue)
                                        Catch ex As Exception
                                            re.INI_HandleImages2016 = False
                                        End Try

                                    Case "ExtensionsID"
                                        Try
                                            re.INI_7_ExtensionsID = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_7_ExtensionsID = ""
                                        End Try

                                    Case "RoamingAddIndicator"
                                        Try
                                            re.INI_7_RoamingAddIndicator = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_7_RoamingAddIndicator = ""
                                        End Try
                                    Case "RoamingAddValues"
                                        Try
                                            re.INI_7_RoamingAddValues = Convert.ToString(myattvalue)
                                        Catch ex As Exception
                                            re.INI_7_RoamingAddValues = ""
                                        End Try

                                    Case Else

                                        ' Only names that no Case above matched arrive here, so
                                        ' exact names such as "Rac" or "Racf" never reach the
                                        ' prefix checks. Prefixes are compared after lowering both
                                        ' sides, so "accountdata3" and "AccountData3" are treated
                                        ' alike. A name matching no prefix is ignored without
                                        ' error.
                                        If myattname.ToLower.StartsWith("AccountName".ToLower) Then
                                            Dim lngacc As Int32
                                            ' The digits after the prefix are the 1-based slot
                                            ' number: "AccountName3" gives 3 and array index 2.
                                            ' CInt runs outside the Try, so a name whose suffix is
                                            ' not a number ends the whole load with an exception.
                                            lngacc = CInt(myattname.Substring(Len("accountname")))
                                            Try
                                                ' Only this branch sizes the three old-format
                                                ' arrays, always to exactly the number just read;
                                                ' AccountName3 gives arrays with three slots.
                                                ' SignatureNameN and SignatureRFNameN therefore need
                                                ' AccountNameN, or a higher number, to come earlier
                                                ' in the file. A lower number read after a higher
                                                ' one shrinks all three arrays and drops the higher
                                                ' slots. Files written in rising order, such as
                                                ' AccountName1, AccountName2 and so on, keep every
                                                ' slot.
                                                ReDim Preserve re.INI_Version4_strAccountName(lngacc - 1)
                                                ReDim Preserve re.INI_Version4_strSignatureName(lngacc - 1)
                                                ReDim Preserve re.INI_Version4_strSignatureRFName(lngacc - 1)
                                                re.INI_Version4_strAccountName(lngacc - 1) = Convert.ToString(myattvalue)
                                            Catch ex As Exception
                                                ' The Catch writes into the same slot, so it also
                                                ' relies on the ReDim above having made room for it.
                                                re.INI_Version4_strAccountName(lngacc - 1) = ""
                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("SignatureName".ToLower) Then
                                            Dim lngacc As Int32
                                            ' This writes into an array sized only by the
                                            ' AccountName branch. The slot for this number must
                                            ' already exist when the attribute is read.
                                            lngacc = CInt(myattname.Substring(Len("SignatureName")))
                                            ' If no earlier AccountName has made the array long
                                            ' enough, this assignment throws. The Catch then
                                            ' writes to the same missing slot, and that second
                                            ' exception leaves the method and ends the load. A
                                            ' number of 0 gives index -1 with the same result.
                                            Try
                                                re.INI_Version4_strSignatureName(lngacc - 1) = Convert.ToString(myattvalue)
                                            Catch ex As Exception
                                                re.INI_Version4_strSignatureName(lngacc - 1) = ""
                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("SignatureRFName".ToLower) Then
                                            Dim lngacc As Int32
                                            ' Same rule as SignatureName: the matching AccountName
                                            ' must have sized the array first.
                                            lngacc = CInt(myattname.Substring(Len("SignatureRFName")))
                                            ' The same failure path as SignatureName applies when
                                            ' the slot for this number does not exist yet.
                                            Try
                                                re.INI_Version4_strSignatureRFName(lngacc - 1) = Convert.ToString(myattvalue)
                                            Catch ex As Exception
                                                re.INI_Version4_strSignatureRFName(lngacc - 1) = ""
                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("AccountData".ToLower) Then
                                            Try

                                                ' List attributes ignore the number in their name
                                                ' and are appended in document order. The order of
                                                ' the Option elements is therefore the order of the
                                                ' list: an "AccountData7" read first becomes the
                                                ' first entry. Gaps in the numbering leave no gaps
                                                ' in the list.
                                                re.INI_3_DefAccountData.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefmyADAttribute".ToLower) Then

                                            Dim aLen As Int32
                                            ' DefmyADAttribute is a fixed-slot table, not a list.
                                            ' The number picks the slot through the settings
                                            ' object's default indexer, so the order in the file
                                            ' does not matter and a repeated number overwrites
                                            ' that slot. Numbers must lie between 1 and
                                            ' AdAttributeLength + 1, the range the writer
                                            ' produces.
                                            aLen = CInt(myattname.Substring(Len("DefmyADAttribute")))

                                            Try
                                                re(aLen - 1) = Convert.ToString(myattvalue)
                                            Catch ex As Exception
                                                re(aLen - 1) = ""
                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefmyOwnValues".ToLower) Then

                                            Dim aLen As Int32
                                            ' Same slot rule as DefmyADAttribute: the number picks
                                            ' the slot. Numbers must lie between 1 and
                                            ' OwnVariablesLength + 1, the range the writer
                                            ' produces.
                                            aLen = CInt(myattname.Substring(Len("DefmyOwnValues")))
                                            Try
                                                re.INI_DefmyOwnValues(aLen - 1) = Convert.ToString(myattvalue)
                                            Catch ex As Exception
                                                re.INI_DefmyOwnValues(aLen - 1) = ""
                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefmyDeleteIfEmpty".ToLower) Then
                                            Try
                                                ' DefmyDeleteIfEmpty, DefReplaceInVariables,
                                                ' DefReplaceByDate and DefDomainValues drop empty
                                                ' values on load, while every other list keeps them.
                                                ' A list in these four with empty entries comes back
                                                ' shorter after a save and a load, and the later
                                                ' entries move up.
                                                If Not String.IsNullOrEmpty(Convert.ToString(myattvalue)) Then
                                                    re.INI_3_DefmyDeleteIfEmpty.Add(Convert.ToString(myattvalue))
                                                End If
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefReplaceInVariables".ToLower) Then
                                            Try
                                                If Not String.IsNullOrEmpty(Convert.ToString(myattvalue)) Then
                                                    re.INI_5_DefReplaceInVariables.Add(Convert.ToString(myattvalue))
                                                End If

                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefReplaceByDate".ToLower) Then
                                            Try
                                                If Not String.IsNullOrEmpty(Convert.ToString(myattvalue)) Then
                                                    re.INI_5_DefReplaceByDate.Add(Convert.ToString(myattvalue))
                                                End If
                                            Catch ex As Exception

                                            End Try
                                        ElseIf myattname.ToLower.StartsWith("DefDomainValues".ToLower) Then
                                            Try
                                                If Not String.IsNullOrEmpty(Convert.ToString(myattvalue)) Then
                                                    re.INI_3_DefDomainValues.Add(Convert.ToString(myattvalue))
                                                End If
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefReplaceByMemberOrOU".ToLower) Then
                                            Try

                                                ' Empty values are kept here, unlike
                                                ' DefmyDeleteIfEmpty and the three lists that follow
                                                ' it, so this list keeps its length through a save
                                                ' and a load.
                                                re.INI_3_DefReplaceByMemberOrOU.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf myattname.ToLower.StartsWith("DefAutoGroup".ToLower) Then
                                            Try
                                                re.INI_4_DefAutoGroup.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefRacf".ToLower) Then
                                            ' The prefix branches are tested from top to bottom
                                            ' and the first match wins. A new prefix that begins
                                            ' an existing one, such as a shorter "DefR", must go
                                            ' below it, or it would capture that list's
                                            ' attributes.
                                            Try
                                                re.INI_3_DefRacfG.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefRbcf".ToLower) Then
                                            Try
                                                re.INI_3_DefRbcfG.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefFormatRbc".ToLower) Then
                                            Try
                                                re.INI_5_DefFormatRBC.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf myattname.ToLower.StartsWith("DefFormatRac".ToLower) Then
                                            Try
                                                re.INI_5_DefFormatRAC.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefCopyFiles".ToLower) Then
                                            Try
                                                re.INI_5_DefCopyFiles.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefmyMailServers".ToLower) Then
                                            Try
                                                re.INI_3_DefmyMailServers.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("RegFontKey".ToLower) Then
                                            Try
                                                re.INI_3_RegFontKey.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf myattname.ToLower.StartsWith("DefExtensions".ToLower) Then
                                            Try
                                                re.INI_7_DefExtensions.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try

                                        ElseIf myattname.ToLower.StartsWith("DefExceptions".ToLower) Then
                                            Try
                                                re.INI_3_DefExceptions.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try
                                        ElseIf myattname.ToLower.StartsWith("EWSDefLocalToADAccount".ToLower) Then
                                            Try
                                                re.INI_EWSDefLocalToADAccount.Add(Convert.ToString(myattvalue))
                                            Catch ex As Exception

                                            End Try

                                        End If

                                End Select
                            End If
                        End While
                    End If
                ' Text and comment nodes are only echoed to the console and never change the
                ' settings.
                Case System.Xml.XmlNodeType.Text
                    ' Files written by XMLWriterCylaVik contain no text or comment nodes, since
                    ' every value lives in an attribute, so these lines run only for files edited
                    ' by hand. The indentation arrives as Whitespace nodes, not Text, and is not
                    ' echoed.
                    Console.WriteLine("Es folgt ein Text: " & myXmlReaderwi.Value)
                Case System.Xml.XmlNodeType.Comment
                    Console.WriteLine("Es folgt ein Kommentar: " & myXmlReaderwi.Value)
            End Select
        End While
        ' This closes the reader the caller passed in, not a copy of it.
        myXmlReaderwi.Close()

        ' Clears only the local reference. The caller's variable still points to the reader, which
        ' is now closed.
        myXmlReaderwi = Nothing

        ' Files at version 4 or below keep each default account as three numbered attributes:
        ' AccountName, SignatureName and SignatureRFName. Here each number is joined into one
        ' "account;signature;rfname" entry and appended to INI_3_DefAccountData. For example,
        ' AccountName2 "A", SignatureName2 "S" and SignatureRFName2 "R" become "A;S;R". This check
        ' runs after the whole file has been read, so IniVersion may stand anywhere among the
        ' options. The writer stores only the joined AccountData form and always marks the file as
        ' version 6, so the conversion happens once and the old attributes are gone after the next
        ' save.
        If re.INI_Version <= 4 Then
            ' Wenn es Version 4 oder niedriger war muss ich die Default Accounts + Daten umschreiben!
            For i As Integer = 0 To re.INI_Version4_strAccountName.Length - 1
                ' A slot with an empty or unset account name adds nothing, so numbers that were
                ' never read leave no entry. Entries built here come after any AccountData entries
                ' already read from the same file. The joined text uses ";" as separator, so a
                ' name containing ";" shifts the fields that follow it.
                If Not String.IsNullOrEmpty(re.INI_Version4_strAccountName(i)) Then
                    ' Within this method only the AccountName branch resizes the three arrays, and
                    ' it resizes all three together, so after any AccountName attribute they share
                    ' one length and indexing them by i stays in range. A signature slot created
                    ' by ReDim and never filled holds Nothing, which the + operator joins as empty
                    ' text. For example, AccountName1 "A" alone gives "A;;".
                    re.INI_3_DefAccountData.Add(re.INI_Version4_strAccountName(i) + ";" + re.INI_Version4_strSignatureName(i) + ";" + re.INI_Version4_strSignatureRFName(i))
                End If
            Next

        End If

        ' Version 5 and older kept one mail server as separate MailServer, MailUser, MailPass,
        ' MailFrom, MailTo and MailSubject attributes. They are folded into one
        ' INI_3_DefmyMailServers entry shaped "*;server;user;pass;from;to;subject", with "*" in
        ' the first field. The writer never writes the separate attributes back, so after one save
        ' the server exists only in the list. As with the account conversion, a ";" inside any
        ' field shifts every later field in the joined entry.
        If re.INI_Version <= 5 Then
            ' Without a server name nothing is added, even when user, sender or recipient values
            ' were present in the file.
            If Not String.IsNullOrEmpty(re.INI_MailServer) Then
                ' For example, MailServer "srv" and MailUser "u" with the other four properties
                ' empty or Nothing give "*;srv;u;;;;". The entry comes after any DefmyMailServers
                ' entries read from the same file. A file at version 4 or below meets both
                ' conditions, so the account conversion runs first and this one second.
                re.INI_3_DefmyMailServers.Add("*;" + re.INI_MailServer + ";" + re.INI_MailUser + ";" + re.INI_MailPass + ";" + re.INI_MailFrom + ";" + re.INI_MailTo + ";" + re.INI_MailSubject)
            End If
        End If
        ' The result has every conversion applied. Saving it writes version 6 in the new list
        ' forms only.
        Return re

    End Function


#End Region
End Class
