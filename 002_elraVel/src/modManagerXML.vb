' Saves the manager's settings to an XML file of Option elements and loads them back into the
' public fields declared in this module. XMLManagerWriter goes through the fields in a fixed order
' and writes each one as the single attribute of its own Option element under an Optionen root.
' XMLManagerReader streams the file and sends every attribute of every Option element, by name,
' into the matching field. The two methods share no state except these fields. Any value missing
' from the file keeps whatever the field held before. Password-like values are passed through
' StartMod.PassWordCrypt when saved and StartMod.PassWordEnCrypt when loaded, and the writer
' restores its fields in the same way after each write.
Option Compare Text
Option Explicit On
Option Strict On

Imports System
Imports System.Xml
Imports System.Text

Module modManagerXML

#Region " cylaVik XML DEKLARATIONEN "
    Public IniManagerFile As String
    ''' <summary>
    ''' Filled from the Version attribute when the file is loaded. XMLManagerWriter does not write
    ''' this field; it always writes the literal "1".
    ''' </summary>
    Public INI_ManagerVersion As String = "0"
    Public INI_ManagerStartUp_Language As String = String.Empty
    Public INI_ManagerStartUpMode As String = String.Empty
    ''' <summary>
    ''' Default start directory. The reader's fallback for StartUpDir uses the same value.
    ''' </summary>
    Public INI_ManagerStartUpDir As String = "CylaVik"
    Public INI_ManagerGroupPanelVisible As Boolean = False
    Public INI_MangerExchangeServerUser As String = String.Empty
    ''' <summary>
    ''' Like AP, ProxyPass, StatisticExchangeServerPassword, ZipPass and each AccountData entry,
    ''' this field holds the form that PassWordEnCrypt returns, both after a load and after a save.
    ''' The file holds the form that PassWordCrypt returns.
    ''' </summary>
    Public INI_ManagerExchangeServerPass As String = String.Empty
    Public INI_ManagerExchangeServerDomain As String = String.Empty
    ''' <summary>
    ''' The font face is kept as a number and written as decimal text, which Convert.ToInt32 reads
    ''' back.
    ''' </summary>
    Public INI_ManagerRTFFontFace As Int32 = 0
    Public INI_ManagerRTFFontSize As Int32 = 10
    Public INI_ManagerAP As String = "admin"
    Public INI_ManagerHelpName As String = String.Empty
    Public INI_ManagerHelpEMail As String = String.Empty
    Public INI_ManagerMainGroup As String = "ci-Marketing"
    ''' <summary>
    ''' GroupName0 through GroupName9 each get their own Option element. Their attribute names count
    ''' from zero, unlike the AccountData names.
    ''' </summary>
    Public INI_ManagerGroupName0 As String = "ci-MG_01"
    Public INI_ManagerGroupName1 As String = "ci-MG_02"
    Public INI_ManagerGroupName2 As String = "ci-MG_03"
    Public INI_ManagerGroupName3 As String = "ci-MG_04"
    Public INI_ManagerGroupName4 As String = "ci-MG_05"
    Public INI_ManagerGroupName5 As String = "ci-MG_06"
    Public INI_ManagerGroupName6 As String = "ci-MG_07"
    Public INI_ManagerGroupName7 As String = "ci-MG_08"
    Public INI_ManagerGroupName8 As String = "ci-MG_09"
    Public INI_ManagerGroupName9 As String = "ci-MG_10"
    ''' <summary>
    ''' UseProxy is a Boolean, and ProxyPort is kept as text that this module does not check.
    ''' </summary>
    Public INI_ManagerUseProxy As Boolean = False
    Public INI_ManagerProxyAdress As String = String.Empty
    Public INI_ManagerProxyPort As String = String.Empty
    Public INI_ManagerProxyUser As String = String.Empty
    Public INI_ManagerProxyPass As String = String.Empty
    Public INI_ManagerProxyDomain As String = String.Empty

    ''' <summary>
    ''' Statistic mailbox settings. The password is stored under the shorter attribute name
    ''' StatisticExchangeServerP, not under the full field name.
    ''' </summary>
    Public INI_ManagerStatisticExchangeServerVersion As String = String.Empty
    Public INI_ManagerStatisticExchangeServerUser As String = String.Empty
    Public INI_ManagerStatisticExchangeServerPassword As String = String.Empty
    Public INI_ManagerStatisticExchangeServerDomain As String = String.Empty
    Public INI_ManagerStatisticExchangeServerUseFBA As Boolean = False
    ''' <summary>
    ''' Declared True. A StatisticUseTLS12 value in the file that cannot be read as a Boolean leaves
    ''' it False.
    ''' </summary>
    Public INI_ManagerStatisticUseTLS12 As Boolean = True
    Public INI_ManagerStatisticExchangeServerUrl As String = String.Empty
    Public INI_ManagerStatisticExchangeMailbox As String = String.Empty
    Public INI_ManagerStatisticLastGetFromMailbox As String = String.Empty
    Public INI_ManagerStatisticPathToDatabase As String = String.Empty

    Public INI_ManagerWebServerUrl As String = String.Empty
    Public INI_ManagerZipPass As String = String.Empty
    Public INI_ManagerWebGroup As String = ""

    ''' <summary>
    ''' The reader's fallbacks for the three warning image values equal these declared defaults:
    ''' 100, 1000 and 1000.
    ''' </summary>
    Public INI_ManagerWarningImageSize As Int32 = 100
    Public INI_ManagerWarningImageHeight As Int32 = 1000
    Public INI_ManagerWarningImageWidth As Int32 = 1000
    ''' <summary>
    ''' The writer replaces each entry in place, so the count and order stay the same. The reader
    ''' only appends, so entries already in the list stay in front of those it loads.
    ''' </summary>
    Public INI_ManagerManagerDefAccountData As List(Of String) = New List(Of String)
    Public INI_ManagerLoginRequired As Boolean = False
    Public INI_ManagerCreateDailyBackUp As Boolean = True
    Public INI_ManagerNoLog As Boolean = False
    Public INI_ManagerMailLogsOverMail As Boolean = False
    Public INI_ManagerRTFTextAuto As Boolean = False
    Public INI_ManagerUnicodeAuto As Boolean = True
    Public INI_UpdateCheckAuto As Boolean = True
    Public INI_MultipleUserInfo As Boolean = False
    Public INI_ManagerClearDirectoryInLockedMode As Boolean = False
    Public INI_ManagerAdController As String = String.Empty


#End Region

#Region " XML-Region "
    ''' <summary>
    ''' Overwrites IniFile completely with a snapshot of the current field values. Any exception is
    ''' caught and shown in a message box, so the caller never gets an error back.
    ''' </summary>
    Public Sub XMLManagerWriter(ByVal IniFile As String) 'IniManagerFile
        ' UnicodeEncoding defaults to little-endian UTF-16 with a byte-order mark, and the
        ' XmlTextWriter records that encoding in the XML declaration it writes.
        Try
            'Creates a new instance of the UnicodeEncoding class in C# or New instance of the UnicodeEncoding class in Visual Basic .NET.
            Dim xmlEnc As New System.Text.UnicodeEncoding
            ' Init the XmlTextWriter.
            Dim xml As New XmlTextWriter(IniFile, xmlEnc)
            ' ' Use automatic indentation for more readable output.
            xml.Formatting = Formatting.Indented
            ' Define the XmlTextWriter indentation.
            xml.Indentation = 4

            ' Begin writing.
            xml.WriteStartDocument()

            ' Every Option element below is a child of this root until the matching end element
            ' closes it. Each Option carries exactly one attribute, so a True group panel flag
            ' comes out as <Option GroupPanelVisible="True" />.
            xml.WriteStartElement("Optionen") 'Start - Optionen------------------------------------------------------
            ' Write tag Optionen
            xml.WriteStartElement("Option")
            ' The literal "1" is written here instead of INI_ManagerVersion. On load the reader
            ' copies it into INI_ManagerVersion.
            xml.WriteAttributeString("Version", "1")
            xml.WriteEndElement()
            ' Write tag Option
            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StartupLanguage", INI_ManagerStartUp_Language)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StartupMode", INI_ManagerStartUpMode)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' Boolean.ToString gives "True" or "False", and Convert.ToBoolean in the reader parses
            ' either one back.
            xml.WriteAttributeString("GroupPanelVisible", INI_ManagerGroupPanelVisible.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StartUpDir", INI_ManagerStartUpDir)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("RTFTextAuto", INI_ManagerRTFTextAuto.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("UnicodeAuto", INI_ManagerUnicodeAuto.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("UpdateCheckAuto", INI_UpdateCheckAuto.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("MultipleUserInfo", INI_MultipleUserInfo.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("ExchangeServerUser", INI_MangerExchangeServerUser)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' The steps must run in this order: encode the field, write it, then restore it. The
            ' written attribute holds the PassWordCrypt form, and the restore passes that written
            ' value through PassWordEnCrypt, which is the same step the reader applies. Without
            ' the restore, the field would keep the file form and the next save would run
            ' PassWordCrypt over it a second time.
            INI_ManagerExchangeServerPass = StartMod.PassWordCrypt(INI_ManagerExchangeServerPass)
            xml.WriteAttributeString("ExchangeServerPass", INI_ManagerExchangeServerPass)
            INI_ManagerExchangeServerPass = StartMod.PassWordEnCrypt(INI_ManagerExchangeServerPass)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("ExchangeServerDomain", INI_ManagerExchangeServerDomain)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' Integers are written as decimal text. The reader turns them back into numbers with
            ' Convert.ToInt32 and uses a fallback if that fails.
            xml.WriteAttributeString("RTFFontFace", INI_ManagerRTFFontFace.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("RTFFontSize", INI_ManagerRTFFontSize.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("WarningImageSize", INI_ManagerWarningImageSize.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("WarningImageHeight", INI_ManagerWarningImageHeight.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("WarningImageWidth", INI_ManagerWarningImageWidth.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' AP follows the same encode, write, restore pattern. Before any load this means the
            ' declared default "admin" also goes through PassWordCrypt.
            INI_ManagerAP = StartMod.PassWordCrypt(INI_ManagerAP)
            xml.WriteAttributeString("AP", INI_ManagerAP)
            INI_ManagerAP = StartMod.PassWordEnCrypt(INI_ManagerAP)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("HelpName", INI_ManagerHelpName)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("HelpEMail", INI_ManagerHelpEMail)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("MainGroup", INI_ManagerMainGroup)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' The attribute name ends in the digit of the field, so GroupName0 pairs with
            ' INI_ManagerGroupName0, and so on up to 9.
            xml.WriteAttributeString("GroupName0", INI_ManagerGroupName0)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("GroupName1", INI_ManagerGroupName1)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("GroupName2", INI_ManagerGroupName2)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("GroupName3", INI_ManagerGroupName3)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("GroupName4", INI_ManagerGroupName4)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("GroupName5", INI_ManagerGroupName5)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("GroupName6", INI_ManagerGroupName6)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("GroupName7", INI_ManagerGroupName7)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("GroupName8", INI_ManagerGroupName8)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("GroupName9", INI_ManagerGroupName9)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("UseProxy", INI_ManagerUseProxy.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("ProxyAdress", INI_ManagerProxyAdress)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("ProxyPort", INI_ManagerProxyPort)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("ProxyUser", INI_ManagerProxyUser)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' Proxy password, with the same encode, write and restore steps as the Exchange
            ' password.
            INI_ManagerProxyPass = StartMod.PassWordCrypt(INI_ManagerProxyPass)
            xml.WriteAttributeString("ProxyPass", INI_ManagerProxyPass)
            INI_ManagerProxyPass = StartMod.PassWordEnCrypt(INI_ManagerProxyPass)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("ProxyDomain", INI_ManagerProxyDomain)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StatisticExchangeServerVersion", INI_ManagerStatisticExchangeServerVersion)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StatisticExchangeServerUser", INI_ManagerStatisticExchangeServerUser)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' The attribute name is StatisticExchangeServerP. The reader's Case matches exactly
            ' this name, so both must be renamed together.
            INI_ManagerStatisticExchangeServerPassword = StartMod.PassWordCrypt(INI_ManagerStatisticExchangeServerPassword)
            xml.WriteAttributeString("StatisticExchangeServerP", INI_ManagerStatisticExchangeServerPassword)
            INI_ManagerStatisticExchangeServerPassword = StartMod.PassWordEnCrypt(INI_ManagerStatisticExchangeServerPassword)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StatisticExchangeServerDomain", INI_ManagerStatisticExchangeServerDomain)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StatisticExchangeServerUseFBA", INI_ManagerStatisticExchangeServerUseFBA.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' Written from the current flag. If the field was never loaded, the declared True is
            ' written.
            xml.WriteAttributeString("StatisticUseTLS12", INI_ManagerStatisticUseTLS12.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StatisticExchangeServerUrl", INI_ManagerStatisticExchangeServerUrl)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StatisticExchangeMailbox", INI_ManagerStatisticExchangeMailbox)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' Stored as a plain string. This module does not parse it as a date or number.
            xml.WriteAttributeString("StatisticLastGetFromMailbox", INI_ManagerStatisticLastGetFromMailbox)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("StatisticPathToDatabase", INI_ManagerStatisticPathToDatabase)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("LoginRequired", INI_ManagerLoginRequired.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("CreateDailyBackUp", INI_ManagerCreateDailyBackUp.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("NoLog", INI_ManagerNoLog.ToString)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("ClearDirectoryInLockedMode", INI_ManagerClearDirectoryInLockedMode.ToString)
            xml.WriteEndElement()

            ' Each account entry becomes its own Option element, numbered from 1. A list with two
            ' entries writes AccountData1 and AccountData2. An empty list writes no AccountData
            ' elements at all.
            For i As Int32 = 0 To INI_ManagerManagerDefAccountData.Count - 1
                xml.WriteStartElement("Option")
                Dim temp As String = CStr(INI_ManagerManagerDefAccountData.Item(i))
                ' temp now holds the PassWordCrypt form, and that form is what the attribute
                ' receives.
                temp = StartMod.PassWordCrypt(temp)
                xml.WriteAttributeString("AccountData" & CStr(i + 1), temp)
                xml.WriteEndElement()
                ' The entry is rebuilt from the written form with PassWordEnCrypt, matching what
                ' the reader stores for an AccountData attribute. It is written back at the same
                ' index, so the list is not reordered.
                Dim temp2 As String = StartMod.PassWordEnCrypt(temp)
                INI_ManagerManagerDefAccountData.Item(i) = temp2
            Next

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("WebServerUrl", INI_ManagerWebServerUrl)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            ' Zip password, with the same encode, write and restore steps as the other password
            ' fields.
            INI_ManagerZipPass = StartMod.PassWordCrypt(INI_ManagerZipPass)
            xml.WriteAttributeString("ZipPass", INI_ManagerZipPass)
            INI_ManagerZipPass = StartMod.PassWordEnCrypt(INI_ManagerZipPass)
            xml.WriteEndElement()

            xml.WriteStartElement("Option")
            xml.WriteAttributeString("WebGroup", INI_ManagerWebGroup)
            xml.WriteEndElement()


            ' Closes the Optionen root opened at the start. Without it the document would not be
            ' well formed, and a reader would fail at the end of the file.
            xml.WriteEndElement()

            ' Close the XmlTextWriter.
            xml.Close()
            xml = Nothing

        Catch ex As Exception
            ' gSettings and clr are checked before the title lookup, so the message box still
            ' opens when no language is set. In that case it falls back to the title "Error".
            MessageBox.Show(ex.ToString, If(gSettings IsNot Nothing AndAlso clr.ContainsKey(gSettings.UserLanguage), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), "Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads IniFile node by node and assigns each recognised Option attribute to its field. A bad
    ''' value only resets that one field to a fallback. Fields whose attributes are absent keep
    ''' their current values, and AccountData entries are appended to the list.
    ''' </summary>
    Public Sub XMLManagerReader(ByVal IniFile As String)
        'Objekt erzeugen
        Dim Reader As System.Xml.XmlReader = Nothing

        'Datensatz oeffnen
        Reader = New System.Xml.XmlTextReader(IniFile)
        ' There is no Catch here, so errors from Read, such as malformed XML, reach the caller.
        ' The Finally block still closes the reader first.
        Try
        ' The element name is saved before the attribute loop because, once MoveToNextAttribute
        ' moves the reader onto an attribute, Reader.Name returns the attribute's name instead.
        Dim NodeName As String
        Dim AttributeName As String
        Dim AttributeValue As String
        'Alle Daten durchgehen
        Do While Reader.Read()
            'Abhängig vom Datentyp Ausgabe erzeugen
            Select Case Reader.NodeType
                'Elementtyp, Eigenschaften ausgeben
                Case System.Xml.XmlNodeType.Element
                    ' The Console lines only trace the parse. No setting depends on them.
                    System.Console.WriteLine("Es folgt ein Element vom Typ " & Reader.Name)
                    NodeName = Reader.Name

                    'Attribute des Elements ausgeben                                           
                    If Reader.AttributeCount > 0 Then

                        ' MoveToNextAttribute visits each attribute of the current element in
                        ' document order and returns False after the last one. The next Read then
                        ' moves on to the following node.
                        Do While Reader.MoveToNextAttribute()

                            System.Console.WriteLine("Feldname: " & Reader.Name & " -> Feldwert: " & Reader.Value)

                            AttributeName = Reader.Name
                            AttributeValue = Reader.Value

                            ' Both sides are compared in lower case. The Optionen root has no
                            ' attributes and so never reaches this test. Any other element that
                            ' has attributes goes to the Else branch.
                            If NodeName.ToLower = "option" Then 'globale Optionen'------------------------------------
                                'MultiCheck
                                Select Case AttributeName
                                    ' Under Option Compare Text these Case strings match attribute
                                    ' names in any letter case, so "version" and "VERSION" both
                                    ' land here.
                                    Case "Version"
                                        Try
                                            ' Takes the file's version text, which the writer
                                            ' always sets to "1".
                                            INI_ManagerVersion = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerVersion = "0"
                                        End Try
                                    Case "StartupLanguage"
                                        Try
                                            INI_ManagerStartUp_Language = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStartUp_Language = ""
                                        End Try
                                    Case "StartupMode"
                                        Try
                                            INI_ManagerStartUpMode = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStartUpMode = ""
                                        End Try
                                    Case "StartUpDir"
                                        Try
                                            INI_ManagerStartUpDir = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStartUpDir = "CylaVik"
                                        End Try
                                    Case "RTFTextAuto"
                                        Try
                                            ' Convert.ToBoolean accepts "True" or "False" in any
                                            ' letter case. Text such as "yes" throws
                                            ' FormatException, and the Catch sets the fallback.
                                            INI_ManagerRTFTextAuto = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerRTFTextAuto = False
                                        End Try
                                    Case "UnicodeAuto"
                                        Try
                                            INI_ManagerUnicodeAuto = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            ' The fallback True equals the field's declared
                                            ' default.
                                            INI_ManagerUnicodeAuto = True
                                        End Try
                                    Case "UpdateCheckAuto"
                                        Try
                                            INI_UpdateCheckAuto = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_UpdateCheckAuto = True
                                        End Try
                                    Case "MultipleUserInfo"
                                        Try
                                            INI_MultipleUserInfo = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_MultipleUserInfo = False
                                        End Try
                                    Case "GroupPanelVisible"
                                        Try
                                            INI_ManagerGroupPanelVisible = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupPanelVisible = False
                                        End Try
                                    Case "ExchangeServerUser"
                                        Try
                                            INI_MangerExchangeServerUser = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_MangerExchangeServerUser = ""
                                        End Try
                                    Case "ExchangeServerPass"
                                        Try
                                            ' The stored PassWordCrypt form is passed through
                                            ' PassWordEnCrypt, which is the same form the writer
                                            ' leaves in the field after a save.
                                            INI_ManagerExchangeServerPass = Convert.ToString(AttributeValue)
                                            INI_ManagerExchangeServerPass = StartMod.PassWordEnCrypt(INI_ManagerExchangeServerPass)
                                        Catch ex As Exception
                                            INI_ManagerExchangeServerPass = ""
                                        End Try
                                    Case "ExchangeServerDomain"
                                        Try
                                            INI_ManagerExchangeServerDomain = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerExchangeServerDomain = ""
                                        End Try
                                    Case "ExchangeServerDomain"
                                        Try
                                            INI_ManagerExchangeServerDomain = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerExchangeServerDomain = ""
                                        End Try
                                    Case "RTFFontFace"
                                        Try
                                            ' "12" gives 12. "12.5" or "abc" throws
                                            ' FormatException, and a value past Int32's range
                                            ' throws OverflowException; both fall back to 0.
                                            INI_ManagerRTFFontFace = Convert.ToInt32(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerRTFFontFace = 0
                                        End Try
                                    Case "RTFFontSize"
                                        Try
                                            INI_ManagerRTFFontSize = Convert.ToInt32(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerRTFFontSize = 0
                                        End Try
                                    Case "WarningImageSize"
                                        Try
                                            ' A value that cannot be read, such as "abc", sets
                                            ' 100, the same as the declared default.
                                            INI_ManagerWarningImageSize = Convert.ToInt32(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerWarningImageSize = 100
                                        End Try
                                    Case "WarningImageHeight"
                                        Try
                                            INI_ManagerWarningImageHeight = Convert.ToInt32(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerWarningImageHeight = 1000
                                        End Try
                                    Case "WarningImageWidth"
                                        Try
                                            INI_ManagerWarningImageWidth = Convert.ToInt32(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerWarningImageWidth = 1000
                                        End Try
                                    Case "AP"
                                        Try
                                            INI_ManagerAP = Convert.ToString(AttributeValue)
                                            ' AP is loaded through PassWordEnCrypt in the same way
                                            ' as the other password fields.
                                            INI_ManagerAP = StartMod.PassWordEnCrypt(INI_ManagerAP)
                                        Catch ex As Exception
                                            INI_ManagerAP = ""
                                        End Try
                                    Case "HelpName"
                                        Try
                                            INI_ManagerHelpName = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerHelpName = ""
                                        End Try
                                    Case "HelpEMail"
                                        Try
                                            INI_ManagerHelpEMail = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerHelpEMail = ""
                                        End Try
                                    Case "MainGroup"
                                        Try
                                            INI_ManagerMainGroup = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerMainGroup = ""
                                        End Try
                                    ' Each GroupName attribute overwrites its own field. A name
                                    ' absent from the file keeps its declared default.
                                    Case "GroupName0"
                                        Try
                                            INI_ManagerGroupName0 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName0 = ""
                                        End Try
                                    Case "GroupName1"
                                        Try
                                            INI_ManagerGroupName1 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName1 = ""
                                        End Try
                                    Case "GroupName2"
                                        Try
                                            INI_ManagerGroupName2 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName2 = ""
                                        End Try
                                    Case "GroupName3"
                                        Try
                                            INI_ManagerGroupName3 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName3 = ""
                                        End Try
                                    Case "GroupName4"
                                        Try
                                            INI_ManagerGroupName4 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName4 = ""
                                        End Try
                                    Case "GroupName5"
                                        Try
                                            INI_ManagerGroupName5 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName5 = ""
                                        End Try
                                    Case "GroupName6"
                                        Try
                                            INI_ManagerGroupName6 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName6 = ""
                                        End Try
                                    Case "GroupName7"
                                        Try
                                            INI_ManagerGroupName7 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName7 = ""
                                        End Try
                                    Case "GroupName8"
                                        Try
                                            INI_ManagerGroupName8 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName8 = ""
                                        End Try
                                    Case "GroupName9"
                                        Try
                                            INI_ManagerGroupName9 = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerGroupName9 = ""
                                        End Try
                                    Case "UseProxy"
                                        Try
                                            INI_ManagerUseProxy = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerUseProxy = False
                                        End Try
                                    Case "ProxyAdress"
                                        Try
                                            INI_ManagerProxyAdress = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerProxyAdress = ""
                                        End Try
                                    ' The port is kept as text, so a non-numeric value is stored
                                    ' unchanged.
                                    Case "ProxyPort"
                                        Try
                                            INI_ManagerProxyPort = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerProxyPort = ""
                                        End Try
                                    Case "ProxyUser"
                                        Try
                                            INI_ManagerProxyUser = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerProxyUser = ""
                                        End Try
                                    Case "ProxyPass"
                                        Try
                                            INI_ManagerProxyPass = Convert.ToString(AttributeValue)
                                            INI_ManagerProxyPass = StartMod.PassWordEnCrypt(INI_ManagerProxyPass)
                                        Catch ex As Exception
                                            INI_ManagerProxyPass = ""
                                        End Try
                                    Case "ProxyDomain"
                                        Try
                                            INI_ManagerProxyDomain = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerProxyDomain = ""
                                        End Try
                                    Case "StatisticExchangeServerVersion"
                                        Try
                                            INI_ManagerStatisticExchangeServerVersion = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStatisticExchangeServerVersion = ""
                                        End Try
                                    Case "StatisticExchangeServerUser"
                                        Try
                                            INI_ManagerStatisticExchangeServerUser = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStatisticExchangeServerUser = ""
                                        End Try
                                    ' Matches the shortened attribute name that the writer uses
                                    ' for this password.
                                    Case "StatisticExchangeServerP"
                                        Try
                                            INI_ManagerStatisticExchangeServerPassword = Convert.ToString(AttributeValue)
                                            INI_ManagerStatisticExchangeServerPassword = StartMod.PassWordEnCrypt(INI_ManagerStatisticExchangeServerPassword)
                                        Catch ex As Exception
                                            INI_ManagerStatisticExchangeServerPassword = ""
                                        End Try
                                    Case "StatisticExchangeServerDomain"
                                        Try
                                            INI_ManagerStatisticExchangeServerDomain = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStatisticExchangeServerDomain = ""
                                        End Try
                                    Case "StatisticExchangeServerUseFBA"
                                        Try
                                            INI_ManagerStatisticExchangeServerUseFBA = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStatisticExchangeServerUseFBA = False
                                        End Try
                                    Case "StatisticUseTLS12"
                                        Try
                                            INI_ManagerStatisticUseTLS12 = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStatisticUseTLS12 = False
                                        End Try
                                    Case "StatisticExchangeServerUrl"
                                        Try
                                            INI_ManagerStatisticExchangeServerUrl = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStatisticExchangeServerUrl = ""
                                        End Try
                                    Case "StatisticExchangeMailbox"
                                        Try
                                            INI_ManagerStatisticExchangeMailbox = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStatisticExchangeMailbox = ""
                                        End Try
                                    Case "StatisticLastGetFromMailbox"
                                        Try
                                            INI_ManagerStatisticLastGetFromMailbox = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStatisticLastGetFromMailbox = ""
                                        End Try
                                    Case "StatisticPathToDatabase"
                                        Try
                                            INI_ManagerStatisticPathToDatabase = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerStatisticPathToDatabase = ""
                                        End Try
                                    Case "WebServerUrl"
                                        Try
                                            INI_ManagerWebServerUrl = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerWebServerUrl = ""
                                        End Try
                                    Case "ZipPass"
                                        Try
                                            INI_ManagerZipPass = Convert.ToString(AttributeValue)
                                            INI_ManagerZipPass = StartMod.PassWordEnCrypt(INI_ManagerZipPass)
                                        Catch ex As Exception
                                            INI_ManagerZipPass = ""
                                        End Try
                                    Case "WebGroup"
                                        Try
                                            INI_ManagerWebGroup = Convert.ToString(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerWebGroup = ""
                                        End Try
                                    Case "LoginRequired"
                                        Try
                                            INI_ManagerLoginRequired = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerLoginRequired = False
                                        End Try
                                    Case "CreateDailyBackUp"
                                        Try
                                            INI_ManagerCreateDailyBackUp = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerCreateDailyBackUp = Nothing
                                        End Try
                                    Case "NoLog"
                                        Try
                                            INI_ManagerNoLog = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerNoLog = False
                                        End Try
                                    Case "ClearDirectoryInLockedMode"
                                        Try
                                            INI_ManagerClearDirectoryInLockedMode = Convert.ToBoolean(AttributeValue)
                                        Catch ex As Exception
                                            INI_ManagerClearDirectoryInLockedMode = Nothing
                                        End Try
                                    ' Attribute names not listed above are ignored, unless they
                                    ' start with AccountData.
                                    Case Else
                                        ' Both sides are lowercased before the prefix check, so
                                        ' any letter case of AccountData matches.
                                        If AttributeName.ToLower.StartsWith("AccountData".ToLower) Then
                                            ' The text after the 11-character prefix goes through
                                            ' CInt outside the inner Try, so "AccountData3" yields
                                            ' 3. A name such as "AccountDataX" throws out of the
                                            ' method after the Finally block closes the reader.
                                            Dim Index As Integer = CInt(AttributeName.Substring(Len("AccountData")))
                                            Try
                                                ' The attribute value goes through PassWordEnCrypt
                                                ' and is appended, so entries end up in the order
                                                ' the file lists them.
                                                Dim tag As String = StartMod.PassWordEnCrypt(AttributeValue)
                                                INI_ManagerManagerDefAccountData.Add(Convert.ToString(tag))
                                            Catch ex As Exception
                                            End Try
                                        End If
                                End Select

                            Else
                                ' Shown once for each attribute of an element not named Option.
                                ' The loop then carries on with the next attribute.
                                MessageBox.Show("XML Undefined", If(gSettings IsNot Nothing AndAlso clr.ContainsKey(gSettings.UserLanguage), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), "Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If

                        Loop
                    End If


                    'Element-? Text des Elements ausgeben
                Case System.Xml.XmlNodeType.Text
                    ' Text and comment nodes are only traced to the console. The writer produces
                    ' none.
                    System.Console.WriteLine("Es folgt ein Text: " & Reader.Value)

                    'Element-? Kommentar ausgeben
                Case System.Xml.XmlNodeType.Comment
                    System.Console.WriteLine("Es folgt ein Kommentar: " & Reader.Value)

            End Select
        Loop

        Finally
        ' Releases the file even when Read or an AccountData suffix throws, because this line sits
        ' in the Finally block.
        Reader.Close()
        Reader = Nothing
        End Try

    End Sub

#End Region

End Module
