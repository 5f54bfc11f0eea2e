Imports System.Xml
Imports System.IO
''' <summary>
''' Keeps the manager settings as module-wide fields and moves them to and from an XML file.
''' XMLManagerWriter writes the current field values into a fixed element tree. XMLManagerReader
''' walks such a file and assigns each element it recognises back to its field. Main calls the
''' writer first when no file exists and then the reader, so a field's initializer is the value that
''' stays in effect whenever its element is missing from the file.
''' </summary>
Module modManagerXML
#Region "xml Reader"
    ''' <summary>
    ''' These initial values are the defaults: a first-run file is written from them, and a field
    ''' keeps its value from here when the reader finds no element for it.
    ''' </summary>
    Public INI_Version As String = "0"
    Public INI_Username As String = "signature.admin@mail.example"
    Public INI_Password As String = ""
    Public INI_imageFolder As String = ""
    Public INI_ManagerLastLogin As String = ""
    Public INI_ManagerAutoRunSign As Boolean = True
    Public INI_ManagerCreateReplacelist As Boolean = False
    Public INI_ManagerCalculateCounts As Boolean = False
    Public INI_ManagerLoginRequired As Boolean = False
    Public INI_ManagerDeleteUser As Boolean = True
    Public INI_ManagerImagefilter As String = "*.gif,*.jpg,*.png"
    Public INI_ManagerJPGPercent As Integer = 75
    Public INI_ManagerSignFolder As String = "\Kunden\Signd"
    Public INI_ManagerResizePicture As Boolean = False
    Public INI_ManagerResizePictureTo As Integer = 240
    Public INI_ManagerUsePseudonym As Boolean = False
    Public INI_ManagerUseTitle_ENG_Evvarel As Boolean = False
    Public INI_ManagerLoadRecourcefiles As Boolean = True
    Public INI_ManagerStartUpDir As String = "Kunden\Signd"
    Public INI_ManagerAvatarResizePicture As Boolean = False
    Public INI_ManagerAvatarResizePictureTo As Integer = 70
    Public INI_ManagerCELimit As Integer = 10
    Public INI_ManagerCondLimit As Integer = 19
    Public INI_ManagerStartUp_Language As String = "de"
    Public INI_Manager_Swap_EMailZIP As Boolean = False
    Public INI_ManagerShowNaviPictures As Boolean = True
    Public INI_ManagerShowCapicon As Boolean = True
    Public INI_ManagerShowDefaultConcact As Boolean = False
    ''' <summary>
    ''' This initializer runs when the module is first used, with whatever PathForOpen holds at that
    ''' moment. Main assigns IniManagerFile again after it sets PathForOpen, so the path used for
    ''' reading and writing is the startup folder plus ElraVel.xml.
    ''' </summary>
    Public IniManagerFile As String = Path.Combine(PathForOpen, "ElraVel.xml")
    Public INI_ManagerVersion As String = "0"
    Public INI_ManagerCreatePageTemplates As Boolean = False
    Public INI_MailIdentchar As String = "."
    Public INI_AutoSaveSettings As Boolean = False
    Public INI_UseWhitespaceInFileNames As Boolean = False
    Public INI_ManagerIncludeCompleteHtm As Boolean = True
    Public INI_ManagerTopLinkaddIMG As Boolean = True
    Public INI_TopLinkHref As String = "[###]:www.vendor.example/services/,img:ALL_OCF_Buttom2_withCP.gif"
    Public INI_ManagerandEditorUseSameStartImageSrc As Boolean = False
    Public INI_ManagerandEditorLastImageSrc As String = ""
    Public INI_ManagerReplaceOnlyInLinkToMailAddress As Boolean = False
    Public INI_state As Boolean = False
    Public INI_ConvertToXHTML As Boolean = False
    Public INI_UseServerStylesheetTemplate As Boolean = False
    Public INI_CreateUnicodeFiles As Boolean = True
    Public INI_ShowDownloadImages As Boolean = True
    Public INI_UseAutoText As Boolean = True
    Public INI_UseReplaceList As Boolean = True
    Public INI_CopyImages As Boolean = True
    Public INI_RemoveAtSaving_Email As Boolean = False
    Public INI_ImageAlign As String = "center"
    Public INI_ImageClimbPosition As String = "0"
    Public INI_ResizeIMG As Integer = 0
    Public INI_Headline As String = String.Empty
    Public INI_LastElraVelVersion As String = "0"
    Public INI_LastCheckForUpdatesDate As String = "0001-01-01"
    Public INI_UpdateCheckAuto As Boolean = True
    Public INI_ShowStartUpNews As Boolean = True
    Public INI_CreateDailyBackUp As Boolean = False
    Public INI_ManagerCreateDailyBackUp As Boolean = False

    ''' <summary>
    ''' The four text-style flags are written inside EditorSettings and read back by element name
    ''' alone.
    ''' </summary>
    Public INI_UnderlinText1 As Boolean = True
    Public INI_BoldWhiteText1 As Boolean = True
    Public INI_DoubleUnderText1 As Boolean = False
    Public INI_CuttingText1 As Boolean = False
    ''' <summary>
    ''' Filled from the WhiteSpaceInFileNames section. The reader replaces this list with a new one
    ''' when that section starts and adds one entry per Member element; each entry's Member flag
    ''' comes from the nested ViewMember text.
    ''' </summary>
    Public list_UseWhiteChars As New List(Of UseWhiteSpaceToAvoidReplaceInWordlists)
    ''' <summary>
    ''' Filled from the SpecialCharsInDesc section, with one entry per ViewMember element found
    ''' before the whitespace section. The reader appends to it without emptying it first, and the
    ''' writer emits one Member element per entry, in list order.
    ''' </summary>
    Public list_SpecialCharsInDesc As New List(Of SpecialCharInDesc)

    ''' <summary>
    ''' Writes every setting into filepath, replacing any existing file, as one Config root. The
    ''' root holds Language, GlobalSettings, CylaVikSettings, ExtendedSettings and EditorSettings,
    ''' followed by the two list sections. Booleans go through ToString, so they become True or
    ''' False, the form Boolean.Parse accepts when reading. Nothing is caught here: an I/O failure
    ''' propagates to the caller, and the reader depends on the element order this method produces.
    ''' </summary>
    Public Sub XMLManagerWriter(filepath As String)
        ' "ElraVel.xml"

        Dim writer = New XmlTextWriter(filepath, Nothing)
        ' Indented output puts whitespace nodes between elements. XmlTextReader reports these as
        ' nodes with an empty Name, which the reader's name checks simply pass over.
        writer.Formatting = Formatting.Indented
        ' Because the writer was created with a Nothing encoding, the output is UTF-8 and the
        ' declaration carries no encoding attribute.
        writer.WriteStartDocument()
        writer.WriteComment("CI Manager XML")
        ' Config is the single root. Its end tag is written after both list sections, and every
        ' section opened in between must be closed before it.
        writer.WriteStartElement("Config")

        ' Main compares the value read back from this element with 0; on a match it rewrites the
        ' file and reads it again.
        writer.WriteStartElement("ManagerVersion")
        writer.WriteString(modManagerXML.INI_ManagerVersion)
        writer.WriteEndElement()

        ' The language code sits in its own Language section. The reader replaces an empty or
        ' unsupported code with de or en.
        writer.WriteStartElement("Language")
        writer.WriteStartElement("ManagerStartUp_Language")
        writer.WriteString(modManagerXML.INI_ManagerStartUp_Language)
        writer.WriteEndElement()
        writer.WriteEndElement()

        ' Each flag is written as True or False and parsed back with Boolean.Parse. In Main,
        ' ManagerLoginRequired decides whether the login dialog appears.
        writer.WriteStartElement("GlobalSettings")
        writer.WriteStartElement("ManagerLoginRequired")
        writer.WriteString(modManagerXML.INI_ManagerLoginRequired.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("ManagerAutoRunSign")
        writer.WriteString(modManagerXML.INI_ManagerAutoRunSign.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("ManagerDeleteUser")
        writer.WriteString(modManagerXML.INI_ManagerDeleteUser.ToString())
        writer.WriteEndElement()
        writer.WriteEndElement()

        ' Unlike the other sections, these three values come from frmLogin.mySettings rather than
        ' from this module's fields.
        writer.WriteStartElement("CylaVikSettings")
        writer.WriteStartElement("Last_Login")
        writer.WriteString(frmLogin.mySettings.LastSucessFullLogin)
        writer.WriteEndElement()
        writer.WriteStartElement("imageFolder")
        ' Only a folder without a drive part is stored. For example, Bilder is written as it is,
        ' while C:\Bilder contains :\ and is written as an empty element, the same as a missing
        ' value.
        If Not String.IsNullOrEmpty(frmLogin.mySettings.INI_imageFolder) AndAlso
            frmLogin.mySettings.INI_imageFolder.Contains(":\") = False Then
            ' nur den Zusatzpfad schreiben wenn das Laufwerk z:\ oder c:\...
            writer.WriteString(frmLogin.mySettings.INI_imageFolder)
        Else
            writer.WriteString("")
        End If

        writer.WriteEndElement()
        writer.WriteStartElement("Version")
        ' Read back by ZahlAuslesen into frmLogin.mySettings.INI_Version, which PassWordEnCrypt
        ' consults when it chooses its key.
        writer.WriteString(frmLogin.mySettings.modINIManagerVersion)
        writer.WriteEndElement()
        writer.WriteEndElement()

        ' Element names here drop the Manager prefix of the field names, so renaming either side
        ' also means changing the matching If in XMLManagerReader.
        writer.WriteStartElement("ExtendedSettings")
        writer.WriteStartElement("CreateReplacelist")
        writer.WriteString(modManagerXML.INI_ManagerCreateReplacelist.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("CalculateCounts")
        writer.WriteString(modManagerXML.INI_ManagerCalculateCounts.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("Imagefilter")
        writer.WriteString(modManagerXML.INI_ManagerImagefilter)
        writer.WriteEndElement()
        writer.WriteStartElement("JPGPercent")
        ' The Integer field is converted implicitly to its decimal text, so the default 75 is
        ' stored as 75, and ZahlAuslesen turns it back into a number.
        writer.WriteString(modManagerXML.INI_ManagerJPGPercent)
        writer.WriteEndElement()
        writer.WriteStartElement("SignFolder")
        writer.WriteString(modManagerXML.INI_ManagerSignFolder)
        writer.WriteEndElement()
        writer.WriteStartElement("ResizePicture")
        writer.WriteString(modManagerXML.INI_ManagerResizePicture.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("ResizePictureTo")
        writer.WriteString(modManagerXML.INI_ManagerResizePictureTo)
        writer.WriteEndElement()
        writer.WriteStartElement("UsePseudonym")
        writer.WriteString(modManagerXML.INI_ManagerUsePseudonym.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("UseTitle_ENG_Evvarel")
        writer.WriteString(modManagerXML.INI_ManagerUseTitle_ENG_Evvarel.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("LoadRecourcefiles")
        writer.WriteString(modManagerXML.INI_ManagerLoadRecourcefiles.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("StartUpDir")
        writer.WriteString(modManagerXML.INI_ManagerStartUpDir)
        writer.WriteEndElement()
        writer.WriteStartElement("AvatarResizePicture")
        writer.WriteString(modManagerXML.INI_ManagerAvatarResizePicture.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("AvatarResizePictureTo")
        writer.WriteString(modManagerXML.INI_ManagerAvatarResizePictureTo)
        writer.WriteEndElement()
        writer.WriteStartElement("CELimit")
        writer.WriteString(modManagerXML.INI_ManagerCELimit)
        writer.WriteEndElement()
        writer.WriteStartElement("CondLimit")
        writer.WriteString(modManagerXML.INI_ManagerCondLimit)
        writer.WriteEndElement()
        writer.WriteStartElement("Swap_EMailZIP")
        writer.WriteString(modManagerXML.INI_Manager_Swap_EMailZIP.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("ShowNaviPictures")
        writer.WriteString(modManagerXML.INI_ManagerShowNaviPictures.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("ShowDefaultConcact")
        writer.WriteString(modManagerXML.INI_ManagerShowDefaultConcact.ToString())
        writer.WriteEndElement()
        ' CreatePageTemplates and MailIdentchar sit in ExtendedSettings here. The reader matches
        ' by name at any depth, so their position inside Config does not matter to it.
        writer.WriteStartElement("CreatePageTemplates")
        writer.WriteString(modManagerXML.INI_ManagerCreatePageTemplates.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("MailIdentchar")
        writer.WriteString(modManagerXML.INI_MailIdentchar)
        writer.WriteEndElement()
        writer.WriteStartElement("IncludeCompleteHtm")
        writer.WriteString(modManagerXML.INI_ManagerIncludeCompleteHtm.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("TopLinkaddIMG")
        writer.WriteString(modManagerXML.INI_ManagerTopLinkaddIMG.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("TopLinkHref")
        writer.WriteString(modManagerXML.INI_TopLinkHref)
        writer.WriteEndElement()
        writer.WriteStartElement("UseSameStartImageSrc")
        writer.WriteString(modManagerXML.INI_ManagerandEditorUseSameStartImageSrc.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("ReplaceOnlyInLinkToMailAddress")
        writer.WriteString(modManagerXML.INI_ManagerReplaceOnlyInLinkToMailAddress.ToString())
        writer.WriteEndElement()
        writer.WriteEndElement()

        writer.WriteStartElement("EditorSettings")
        writer.WriteStartElement("AutoSaveSettings")
        writer.WriteString(modManagerXML.INI_AutoSaveSettings.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("UseWhitespaceInFileNames")
        writer.WriteString(modManagerXML.INI_UseWhitespaceInFileNames.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("ConvertToXHTML")
        writer.WriteString(modManagerXML.INI_ConvertToXHTML.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("UseServerStylesheetTemplate")
        writer.WriteString(modManagerXML.INI_UseServerStylesheetTemplate.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("CreateUnicodeFiles")
        writer.WriteString(modManagerXML.INI_CreateUnicodeFiles.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("ShowDownloadImages")
        writer.WriteString(modManagerXML.INI_ShowDownloadImages.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("UseAutoText")
        writer.WriteString(modManagerXML.INI_UseAutoText.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("UseReplaceList")
        writer.WriteString(modManagerXML.INI_UseReplaceList.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("CopyImages")
        writer.WriteString(modManagerXML.INI_CopyImages.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("RemoveAtSaving_Email")
        writer.WriteString(modManagerXML.INI_RemoveAtSaving_Email.ToString())
        writer.WriteEndElement()
        writer.WriteStartElement("ImageAlign")
        writer.WriteString(modManagerXML.INI_ImageAlign)
        writer.WriteEndElement()
        writer.WriteStartElement("ImageClimbPosition")
        writer.WriteString(modManagerXML.INI_ImageClimbPosition)
        writer.WriteEndElement()

        ' These four flags still belong to EditorSettings; its end tag follows the last of them.
        writer.WriteStartElement("UnderlinText1")
        writer.WriteString(modManagerXML.INI_UnderlinText1.ToString)
        writer.WriteEndElement()
        writer.WriteStartElement("BoldWhiteText1")
        writer.WriteString(modManagerXML.INI_BoldWhiteText1.ToString)
        writer.WriteEndElement()
        writer.WriteStartElement("DoubleUnderText1")
        writer.WriteString(modManagerXML.INI_DoubleUnderText1.ToString)
        writer.WriteEndElement()
        writer.WriteStartElement("CuttingText1")
        writer.WriteString(modManagerXML.INI_CuttingText1.ToString)
        writer.WriteEndElement()

        writer.WriteEndElement()

        ' ******************** SpecialCharsInDesc    *************************************
        writer.WriteStartElement("SpecialCharsInDesc")
        ' Each entry becomes a Member element with ViewMember, SearchFor and ReplaceTo children in
        ' that order. The reader creates the entry at ViewMember and fills it from the next two,
        ' so this order must not change. An empty list leaves an empty SpecialCharsInDesc element.
        If list_SpecialCharsInDesc.Count > 0 Then
            For i As Integer = 0 To list_SpecialCharsInDesc.Count - 1

                writer.WriteStartElement("Member")
                writer.WriteStartElement("ViewMember")
                ' ViewMember is a Boolean here and is written as True or False.
                writer.WriteString(list_SpecialCharsInDesc(i).ViewMember.ToString)
                writer.WriteEndElement()
                writer.WriteStartElement("SearchFor")
                writer.WriteString(list_SpecialCharsInDesc(i).SearchFor)
                writer.WriteEndElement()
                writer.WriteStartElement("ReplaceTo")
                writer.WriteString(list_SpecialCharsInDesc(i).ReplaceTo)
                writer.WriteEndElement()
                writer.WriteEndElement()
            Next
        End If
        writer.WriteEndElement()

        ' ******************** WhiteSpaces    *************************************
        writer.WriteStartElement("WhiteSpaceInFileNames")

        ' This section must follow SpecialCharsInDesc. Once the reader sees the
        ' WhiteSpaceInFileNames tag, it switches ViewMember handling to this list and discards
        ' whatever its Member branch added before.
        If list_UseWhiteChars.Count > 0 Then
            For i As Integer = 0 To list_UseWhiteChars.Count - 1

                writer.WriteStartElement("Member")
                writer.WriteStartElement("ViewMember")
                ' The entry's Member flag is stored under the tag name ViewMember, the same name
                ' the special-character entries use. Only the reader's section flag tells the two
                ' apart.
                writer.WriteString(list_UseWhiteChars(i).Member.ToString)
                writer.WriteEndElement()
                writer.WriteEndElement()
            Next
        End If
        writer.WriteEndElement()

        writer.WriteEndElement()

        ' WriteEndDocument closes any element still open. The file content is complete only after
        ' Flush and Close.
        writer.WriteEndDocument()
        writer.Flush()
        writer.Close()
    End Sub

    ''' <summary>
    ''' Reads filepath node by node. For each element whose name it recognises, it takes the
    ''' element's text with ReadString and stores it in the matching field, converting booleans with
    ''' Boolean.Parse and numbers with ZahlAuslesen. Names are matched wherever they appear in the
    ''' tree, so section nesting is not checked. Any exception stops reading at that point and is
    ''' shown in a message box, for example a missing file, malformed XML or a value Boolean.Parse
    ''' rejects. Fields assigned before the failure keep their new values.
    ''' </summary>
    Public Sub XMLManagerReader(filepath As String)


        ' Declared outside the Try so that the Finally block can close it; it stays Nothing if the
        ' constructor throws.
        Dim reader As XmlTextReader = Nothing
        Try
            reader = New XmlTextReader(filepath)
            ' With no resolver, references to external DTDs or entities in the file are not
            ' fetched.
            reader.XmlResolver = Nothing
            ' Becomes True at the WhiteSpaceInFileNames start tag and is never reset, so every
            ' later ViewMember is treated as a whitespace entry.
            Dim inWhiteSpaceInFileNames As Boolean = False
            While (reader.Read())

                Select Case reader.NodeType

                    Case XmlNodeType.Element

                        ' These checks are separate Ifs rather than ElseIf. That works because
                        ' ReadString leaves the reader on the end tag of the same element, whose
                        ' name matches no other branch. Two branches share the name ViewMember and
                        ' are kept apart by inWhiteSpaceInFileNames.
                        If reader.Name = "ManagerVersion" Then
                            INI_ManagerVersion = clsCylaVik.auslesen(reader.ReadString())
                        End If

                        '  *************************** Language ****************************************
                        If reader.Name = "ManagerStartUp_Language" Then
                            INI_ManagerStartUp_Language = clsCylaVik.auslesen(reader.ReadString())
                            ' A code that starts with neither de nor en, or an empty one, falls
                            ' back to the current UI culture. For example, fr with a UI culture of
                            ' de-AT yields de, and fr with en-US or fr-FR yields en. The UI
                            ' culture is switched only in this fallback; a valid stored code is
                            ' left for Main to apply.
                            If String.IsNullOrEmpty(INI_ManagerStartUp_Language) OrElse (INI_ManagerStartUp_Language.StartsWith("de") = False AndAlso INI_ManagerStartUp_Language.StartsWith("en") = False) Then
                                Dim currentCulture = System.Globalization.CultureInfo.CurrentUICulture.Name

                                If currentCulture.ToLower.StartsWith("de", StringComparison.InvariantCultureIgnoreCase) Then
                                    My.Application.ChangeUICulture("de")
                                    INI_ManagerStartUp_Language = "de"
                                Else
                                    My.Application.ChangeUICulture("en")
                                    INI_ManagerStartUp_Language = "en"
                                End If

                            End If
                        End If
                        '  *************************** Global Settings ****************************************
                        '                        <ManagerLoginRequired>false</ManagerLoginRequired>
                        '                        <ManagerAutoRunSign>true</ManagerAutoRunSign>
                        If reader.Name = "ManagerLoginRequired" Then
                            ' Boolean.Parse accepts True or False in any letter case, with
                            ' surrounding whitespace. Any other text throws, which ends the whole
                            ' read through the Catch below.
                            INI_ManagerLoginRequired = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "ManagerAutoRunSign" Then
                            INI_ManagerAutoRunSign = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        '
                        ' ************************* CylaVikSettings ******************************************
                        If reader.Name = "imageFolder" Then
                            ' Stored in this module's INI_imageFolder, whereas the writer takes
                            ' imageFolder from frmLogin.mySettings.INI_imageFolder.
                            INI_imageFolder = StartMod.auslesen(reader.ReadString)
                        End If

                        If reader.Name = "Version" Then
                            ' A non-numeric value becomes 0 through ZahlAuslesen, and
                            ' PassWordEnCrypt then selects its older key because 0 is below 6.
                            frmLogin.mySettings.INI_Version = StartMod.ZahlAuslesen(reader.ReadString)
                        End If

                        If reader.Name = "Last_Login" Then
                            ' Last_Login goes back into the same mySettings property the writer
                            ' read it from.
                            frmLogin.mySettings.LastSucessFullLogin = StartMod.auslesen(reader.ReadString)
                        End If
                        ' ************************* Extended Setttings ******************************************

                        If reader.Name = "CreateReplacelist" Then
                            INI_ManagerCreateReplacelist = Boolean.Parse(StartMod.auslesen(reader.ReadString))
                        End If
                        If reader.Name = "CalculateCounts" Then
                            INI_ManagerCalculateCounts = Boolean.Parse(StartMod.auslesen(reader.ReadString))
                        End If
                        If reader.Name = "Imagefilter" Then
                            INI_ManagerImagefilter = StartMod.auslesen(reader.ReadString)
                        End If
                        If reader.Name = "JPGPercent" Then
                            ' Numeric settings use ZahlAuslesen, so text such as 75 becomes 75,
                            ' and text CInt cannot convert becomes 0 instead of raising an error.
                            INI_ManagerJPGPercent = StartMod.ZahlAuslesen(reader.ReadString())
                        End If

                        If reader.Name = "SignFolder" Then
                            INI_ManagerSignFolder = StartMod.auslesen(reader.ReadString)
                        End If
                        If reader.Name = "ResizePicture" Then
                            INI_ManagerResizePicture = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "ResizePictureTo" Then
                            INI_ManagerResizePictureTo = StartMod.ZahlAuslesen(reader.ReadString())
                        End If

                        If reader.Name = "UsePseudonym" Then
                            INI_ManagerUsePseudonym = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "UseTitle_ENG_Evvarel" Then
                            INI_ManagerUseTitle_ENG_Evvarel = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "LoadRecourcefiles" Then
                            INI_ManagerLoadRecourcefiles = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        ' *************************** Start Up Dir ****************************************
                        If reader.Name = "StartUpDir" Then
                            ' After reading, Main resolves this value into MyProjectPath. It
                            ' treats the value as a UNC path, a rooted path, or a folder under the
                            ' parent of the application folder.
                            INI_ManagerStartUpDir = StartMod.auslesen(reader.ReadString)
                        End If
                        '  *************************** More Settings ****************************************
                        If reader.Name = "AvatarResizePicture" Then
                            INI_ManagerAvatarResizePicture = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "AvatarResizePictureTo" Then
                            INI_ManagerAvatarResizePictureTo = StartMod.ZahlAuslesen(reader.ReadString())
                        End If
                        If reader.Name = "CELimit" Then
                            INI_ManagerCELimit = StartMod.ZahlAuslesen(reader.ReadString())
                        End If
                        If reader.Name = "CondLimit" Then
                            INI_ManagerCondLimit = StartMod.ZahlAuslesen(reader.ReadString())
                        End If
                        If reader.Name = "Swap_EMailZIP" Then
                            INI_Manager_Swap_EMailZIP = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "ShowNaviPictures" Then
                            INI_ManagerShowNaviPictures = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "ShowDefaultConcact" Then
                            INI_ManagerShowDefaultConcact = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "IncludeCompleteHtm" Then
                            INI_ManagerIncludeCompleteHtm = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "TopLinkaddIMG" Then
                            INI_ManagerTopLinkaddIMG = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        If reader.Name = "TopLinkHref" Then
                            INI_TopLinkHref = StartMod.auslesen(reader.ReadString())
                        End If

                        If reader.Name = "UseSameStartImageSrc" Then
                            INI_ManagerandEditorUseSameStartImageSrc = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        If reader.Name = "ReplaceOnlyInLinkToMailAddress" Then
                            INI_ManagerReplaceOnlyInLinkToMailAddress = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        ' *************************** EditorSEttings Dir ****************************************
                        If reader.Name = "CreatePageTemplates" Then
                            INI_ManagerCreatePageTemplates = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        If reader.Name = "MailIdentchar" Then
                            INI_MailIdentchar = StartMod.auslesen(reader.ReadString())
                        End If

                        If reader.Name = "AutoSaveSettings" Then
                            INI_AutoSaveSettings = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        If reader.Name = "UseWhitespaceInFileNames" Then
                            INI_UseWhitespaceInFileNames = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        If reader.Name = "ConvertToXHTML" Then
                            INI_ConvertToXHTML = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "UseServerStylesheetTemplate" Then
                            INI_UseServerStylesheetTemplate = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "CreateUnicodeFiles" Then
                            INI_CreateUnicodeFiles = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "ShowDownloadImages" Then
                            INI_ShowDownloadImages = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "UseAutoText" Then
                            INI_UseAutoText = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "UseReplaceList" Then
                            INI_UseReplaceList = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        If reader.Name = "CopyImages" Then
                            INI_CopyImages = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        If reader.Name = "RemoveAtSaving_Email" Then
                            INI_RemoveAtSaving_Email = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        If reader.Name = "ImageAlign" Then
                            INI_ImageAlign = StartMod.auslesen(reader.ReadString())
                        End If
                        If reader.Name = "ImageClimbPosition" Then
                            INI_ImageClimbPosition = StartMod.auslesen(reader.ReadString())
                        End If
                        '  *************************** CI Signatur ****************************************

                        If reader.Name = "UnderlinText1" Then
                            INI_UnderlinText1 = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "BoldWhiteText1" Then
                            INI_BoldWhiteText1 = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "DoubleUnderText1" Then
                            INI_DoubleUnderText1 = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If
                        If reader.Name = "CuttingText1" Then
                            INI_CuttingText1 = Boolean.Parse(StartMod.auslesen(reader.ReadString()))
                        End If

                        ' *************************** SpecialCharsInDesc     ****************************************
                        If reader.Name = "ViewMember" AndAlso Not inWhiteSpaceInFileNames Then
                            list_SpecialCharsInDesc.Add(New SpecialCharInDesc())
                            list_SpecialCharsInDesc(list_SpecialCharsInDesc.Count - 1).ViewMember = Boolean.Parse(StartMod.auslesen(reader.ReadString()))

                        End If
                        If reader.Name = "SearchFor" Then
                            list_SpecialCharsInDesc(list_SpecialCharsInDesc.Count - 1).SearchFor = StartMod.auslesen(reader.ReadString)
                        End If
                        If reader.Name = "ReplaceTo" Then
                            list_SpecialCharsInDesc(list_SpecialCharsInDesc.Count - 1).ReplaceTo = StartMod.auslesen(reader.ReadString)
                        End If

                        ' *************************** ReplaceList    ****************************************
                        If reader.Name = "WhiteSpaceInFileNames" Then
                            inWhiteSpaceInFileNames = True
                            reader.Read() '  EndElement
                            list_UseWhiteChars = Nothing
                            list_UseWhiteChars = New List(Of UseWhiteSpaceToAvoidReplaceInWordlists)
                        End If

                        ' Member elements of both list sections reach this branch, and each one
                        ' adds a whitespace entry. Only the entries added after the reset above
                        ' survive.
                        If reader.Name = "Member" Then
                            reader.Read() '  EndElement
                            list_UseWhiteChars.Add(New UseWhiteSpaceToAvoidReplaceInWordlists())
                        End If

                        ' Sets the flag on the entry most recently added by the Member branch.
                        If reader.Name = "ViewMember" AndAlso inWhiteSpaceInFileNames Then
                            list_UseWhiteChars(list_UseWhiteChars.Count - 1).Member = Boolean.Parse(StartMod.auslesen(reader.ReadString()))

                        End If
                        ' ******************************************************************************


                End Select

            End While
            reader.Close()

        Catch ex As Exception
            ' The message caption comes from the language container for gSettings.userLanguage.
            ' Values assigned before the failing element stay in effect.
            MessageBox.Show(ex.Message, clr(gSettings.userLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK,
                              MessageBoxIcon.Error)
        Finally
            ' Closes the reader on both the normal path and the error path; on success, the Close
            ' inside the Try runs first.
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Sub


#End Region


End Module
