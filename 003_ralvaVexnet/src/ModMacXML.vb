Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Xml
Imports Newtonsoft.Json.Linq
Module ModMacXML


    ''' <summary>Info-file with information about the uses templates (PC) and installed signatures (MAC)</summary>
    Public MacInfoFile As String
    Public JsonInfoFile As String

#Region "Make an XML-file for Mac"
    ''' <summary>
    ''' The XML file is always written. The JSON file is only written when
    ''' CreateSignaturesInAzureAsService is set. Both list files found in PathForSave.
    ''' </summary>
    Public Sub MacXMLWriter(ByVal MacIniFile As String, ByVal JSONIniFile As String, ByVal ModeHTMorTXT As String, ByVal last_NEW_Signature As String, ByVal last_FR_Signature As String, ByVal bCreateImagelist As Boolean, ByVal bDeleteOtherSignatures As Boolean, ByVal bJustDeploySignatures As Boolean, ByVal sCurrentUserMail As String)
        Dim MacIniFileC As XmlTextWriter = Nothing
        Try
            Dim jObjectTemplateSettings As JObject = New JObject()
            Dim UE = New Text.UnicodeEncoding()

            ' MacIniFile must contain a folder separator. Otherwise LastIndexOf gives -1, Substring
            ' throws, and the outer Catch skips both files.
            Dim dpath As String = MacIniFile.Substring(0, MacIniFile.LastIndexOf(Path.DirectorySeparatorChar))
            If Not Directory.Exists(dpath) Then Directory.CreateDirectory(dpath)

            ' UnicodeEncoding writes UTF-16 with a byte order mark, and the XML declaration states
            ' utf-16. An existing file is overwritten.
            MacIniFileC = New XmlTextWriter(MacIniFile, UE)

            ' Use automatic string indenting for nicer XML
            MacIniFileC.Formatting = System.Xml.Formatting.Indented
            MacIniFileC.Indentation = 4

            ' Write the XML declaration
            MacIniFileC.WriteStartDocument()

            ' Write our root node
            MacIniFileC.WriteStartElement("Options")
            '
            ' write the ModeHTMorTXT tag attribute to the XML
            MacIniFileC.WriteStartElement("Option")
            MacIniFileC.WriteAttributeString("ModeHTMorTXT", ModeHTMorTXT)
            MacIniFileC.WriteEndElement()
            '
            ' write the last_NEW_Signature tag attribute to the XML
            MacIniFileC.WriteStartElement("Option")
            MacIniFileC.WriteAttributeString("last_NEW_Signature", last_NEW_Signature)
            MacIniFileC.WriteEndElement()
            '
            ' write the last_FR_Signature tag attribute to the XML
            MacIniFileC.WriteStartElement("Option")
            MacIniFileC.WriteAttributeString("last_FR_Signature", last_FR_Signature)
            MacIniFileC.WriteEndElement()
            '
            ' write the bDeleteOtherSignatures tag attribute to the XML
            MacIniFileC.WriteStartElement("Option")
            ' With implicit conversion the Boolean is written as "True" or "False" in the XML. In
            ' the JSON below it stays a real boolean.
            MacIniFileC.WriteAttributeString("DeleteOtherSignatures", bDeleteOtherSignatures)
            MacIniFileC.WriteEndElement()
            '
            ' write the dJustDeploySignatures tag attribute to the XML
            MacIniFileC.WriteStartElement("Option")
            MacIniFileC.WriteAttributeString("JustDeploySignatures", bJustDeploySignatures)
            MacIniFileC.WriteEndElement()
            '
            ' write the sCurrentUserMail  to the JSON
            jObjectTemplateSettings("Mail") = sCurrentUserMail
            '
            swMain.Stop()
            ' VB "/" is floating-point division, so 2500 ms is stored as 2.5 seconds.
            jObjectTemplateSettings("ProcessTime") = swMain.ElapsedMilliseconds / 1000
            '
            ' write the ModeHTMorTXT  to the JSON
            jObjectTemplateSettings("ModeHTMorTXT") = ModeHTMorTXT
            '
            ' write the last_NEW_Signature  to the JSON
            jObjectTemplateSettings("last_NEW_Signature") = last_NEW_Signature
            '
            ' write the last_FR_Signature  to the JSON
            jObjectTemplateSettings("last_FR_Signature") = last_FR_Signature
            '
            ' write the bDeleteOtherSignatures  to the JSON
            jObjectTemplateSettings("DeleteOtherSignatures") = bDeleteOtherSignatures
            '
            ' write the dJustDeploySignatures  to the JSON
            jObjectTemplateSettings("JustDeploySignatures") = bJustDeploySignatures
            '
            ' write the created  to the JSON
            Dim UTCnow = Now.ToUniversalTime
            ' This is whole seconds since 1970-01-01, measured against UTC. One day after that
            ' point gives 86400.
            Dim seconds_since_epoch As Long = DateDiff(DateInterval.Second, #1/1/1970#, UTCnow)
            '
            jObjectTemplateSettings("Created") = seconds_since_epoch
            '

            ' write the files of signatures as Entry-Name to the XML
            Dim FInfo() As System.IO.FileInfo = GetFileNamesList(PathForSave, "*.htm")
            Dim FlistSignatures As New JArray()
            '
            For h As Integer = 0 To FInfo.Length - 1
                '
                If Not FInfo(h).Name.StartsWith("__") Then
                    '
                    ' Write the list to the XML
                    MacIniFileC.WriteStartElement("Option")
                    MacIniFileC.WriteAttributeString("FileList", FInfo(h).Name)
                    MacIniFileC.WriteEndElement()
                    '
                    ' JSON
                    Dim JSignature As New JObject()
                    JSignature("File") = FInfo(h).Name
                    JSignature("Size") = FInfo(h).Length
                    FlistSignatures.Add(JSignature)
                End If  ' not begins with "__"
                '
            Next
            '
            If FlistSignatures.Count > 0 Then
                ' Write signature's files to the JSON
                jObjectTemplateSettings("FileList") = FlistSignatures
            End If
            '
            ' write the files of uses Templates as Entry-Name to the XML
            Dim FInfoHTM() As System.IO.FileInfo = GetFileNamesList(PathForSave, "*.htm")
            Dim FlistHTM As New JArray()
            ' write HTM-Entries
            If FInfoHTM.Length > 0 Then
                ' The FListHTM, FListRTF, FListTXT and iList wrapper elements are only written
                ' when they would have children.
                MacIniFileC.WriteStartElement("FListHTM")
                '
                For h As Integer = 0 To FInfoHTM.Length - 1
                    '
                    ' Write the list to the XML
                    MacIniFileC.WriteStartElement("Option")
                    MacIniFileC.WriteAttributeString("HTMFile", FInfoHTM(h).Name)
                    MacIniFileC.WriteEndElement()
                    '
                    ' Write to JSON
                    Dim JFile As New JObject()
                    JFile("File") = FInfoHTM(h).Name
                    JFile("Size") = FInfoHTM(h).Length
                    FlistHTM.Add(JFile)
                    '
                Next
                '
                MacIniFileC.WriteEndElement()
            End If
            '
            ' write the files of uses Templates as Entry-Name to the XML and JSON

            If FlistHTM.Count > 0 Then
                ' Write template's files to the JSON
                jObjectTemplateSettings("HTMFile") = FlistHTM
            End If
            '
            ' write RTF-Entries
            Dim FInfoRTF() As System.IO.FileInfo = GetFileNamesList(PathForSave, "*.rtf")
            Dim FlistRTF As New JArray()
            If FInfoRTF.Length > 0 Then
                MacIniFileC.WriteStartElement("FListRTF")
                '
                For h As Integer = 0 To FInfoRTF.Length - 1
                    '
                    ' Write the list to the XML
                    MacIniFileC.WriteStartElement("Option")
                    MacIniFileC.WriteAttributeString("RTFFile", FInfoRTF(h).Name)
                    MacIniFileC.WriteEndElement()
                    '
                    ' Write to JSON
                    Dim JFile As New JObject()
                    JFile("File") = FInfoRTF(h).Name
                    JFile("Size") = FInfoRTF(h).Length
                    FlistRTF.Add(JFile)
                    '
                Next
                '
                MacIniFileC.WriteEndElement()
            End If
            '
            ' write the files of uses Templates as Entry-Name to the XML and JSON
            If FlistRTF.Count > 0 Then
                ' Write template's files to the JSON
                jObjectTemplateSettings("RTFFile") = FlistRTF
            End If
            '
            ' write TXT-Entries
            Dim FInfoTXT() As System.IO.FileInfo = GetFileNamesList(PathForSave, "*.txt")
            Dim FlistTXT As New JArray
            If FInfoTXT.Length > 0 Then
                MacIniFileC.WriteStartElement("FListTXT")
                '
                For h As Integer = 0 To FInfoTXT.Length - 1
                    '
                    ' Write the list to the XML
                    MacIniFileC.WriteStartElement("Option")
                    MacIniFileC.WriteAttributeString("TXTFile", FInfoTXT(h).Name)
                    MacIniFileC.WriteEndElement()
                    '
                    ' Write to JSON
                    Dim JFile As New JObject()
                    JFile("File") = FInfoTXT(h).Name
                    JFile("Size") = FInfoTXT(h).Length
                    FlistTXT.Add(JFile)
                    '
                Next
                '
                MacIniFileC.WriteEndElement()
            End If
            '
            ' write the files of uses Templates as Entry-Name to the XML and JSON
            If FlistTXT.Count > 0 Then
                ' Write template's files to the JSON
                jObjectTemplateSettings("TXTFile") = FlistTXT
            End If
            '
            ' write the files of images as Entry-Name to the XML
            If bCreateImagelist Then
                ' Images are collected from every *.htm file and de-duplicated with a
                ' case-sensitive compare. They keep the order in which they first appear.
                Dim ImageList As New System.Collections.Generic.List(Of String)
                Dim IListTEMP As New System.Collections.Generic.List(Of String)
                If FInfoHTM.Length > 0 Then
                    '
                    ' Create a image-list out the templates
                    For k As Integer = 0 To FInfoHTM.Length - 1
                        ' Add the images from templates to image list
                        IListTEMP = GetImagesFromHTMFile(FInfoHTM(k).FullName)
                        ' GetImagesFromHTMFile returns an empty list on a regex error, so this
                        ' loop simply adds nothing.
                        For l As Integer = 0 To IListTEMP.Count - 1
                            If Not ImageList.Contains(IListTEMP(l)) Then
                                ImageList.Add(IListTEMP(l))
                            End If
                        Next
                    Next k
                    '
                    ' Write the image list to the Xml
                    If ImageList.Count > 0 Then
                        MacIniFileC.WriteStartElement("iList")
                        Dim JFileImages As New JArray()
                        For m As Integer = 0 To ImageList.Count - 1
                            MacIniFileC.WriteStartElement("Image")
                            MacIniFileC.WriteAttributeString("Filename", ImageList(m))
                            MacIniFileC.WriteEndElement()

                            ' Write to JSON
                            Dim JFile As New JObject()
                            JFile("File") = ImageList(m)
                            JFile("Size") = ImageList(m).Length
                            JFileImages.Add(JFile)

                        Next
                        MacIniFileC.WriteEndElement()
                        If JFileImages.Count > 0 Then
                            ' Write template's files to the JSON
                            jObjectTemplateSettings("IMAGEFile") = JFileImages
                        End If
                    End If
                End If
            End If
            ' This closes the root "Options" element. It must stay after all the optional lists so
            ' they nest inside it.
            MacIniFileC.WriteEndElement()
            MacIniFileC.Close()
            MacIniFileC = Nothing
            '
            ' write the JSON-file to disk --> JSONINI-File
            '
            If CreateSignaturesInAzureAsService Then
                ' The JSON is only written after the XML has closed without error. Any exception
                ' above means no JSON file and only a log entry.
                Using sw As StreamWriter = FileUtils.CreateText(JSONIniFile)
                    ' Write calls JObject.ToString, which Newtonsoft formats as indented JSON.
                    sw.Write(jObjectTemplateSettings)
                End Using
            End If
            '
        Catch ex As Exception
            ' Errors are swallowed here. They reach the event log only in DebugMode.
            If DebugMode Then WriteToEventLog("ERROR MacXMLWriter: " & ex.ToString, EventLogEntryType.[Error])
        Finally
            If MacIniFileC IsNot Nothing Then MacIniFileC.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the src values of img tags that look local. Duplicates within one file are kept.
    ''' </summary>
    Public Function GetImagesFromHTMFile(ByVal TemplateName As String) As List(Of String)
        Dim IList As New List(Of String)
        Try
            Dim SR As StreamReader = New StreamReader(TemplateName)
            Dim content As String = SR.ReadToEnd()
            SR.Close()
            ' Group 1 is a src value in single or double quotes. An unquoted src is not matched.
            ' At least one character must come between "<img" and "src=".
            Dim re As Regex = New Regex("<img[^>]+src=[""']([^""']+)[""']", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim iname As String
            Dim m As Match = re.Match(content)
            Do While (m.Success)
                iname = m.Groups(1).Value
                iname = Trim(iname)
                If Not (iname.ToLower.StartsWith("http:") Or
                                iname.ToLower.StartsWith("https:") Or
                                iname.ToLower.StartsWith("www.") Or
                                iname.ToLower.StartsWith("file:")) Then
                    IList.Add(iname)
                End If
                m = m.NextMatch()
            Loop
        Catch ex As ArgumentException
            If DebugMode Then WriteToEventLog("ERROR GetImagesFromHTMFile (RegEx): " & ex.ToString, EventLogEntryType.[Error])
        End Try
        Return IList
    End Function
#End Region


End Module
