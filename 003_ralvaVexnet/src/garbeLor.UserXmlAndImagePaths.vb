' Saves the current user's directory attributes to an XML file and loads them back, and hands a
' list of image files to the HTML and RTF replacement routines. XMLADUserWriter writes each
' CurrentUser property as its own Option element with one attribute, and XMLADUserReader reads
' those attributes back into CurrentUser by attribute name, so both methods must use the same
' attribute names. Option Compare Text makes the string Select Case in the reader ignore case. The
' image routines walk myFiles and turn each file name into a matching .htm or .rtf path under
' PathForSave.
Option Compare Text
Imports Microsoft.Win32
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.DirectoryServices
Imports Newtonsoft.Json
Partial Module garbeLor

#Region "Variables"

#End Region

#Region "Configfiles"

    ''' <summary>
    ''' Writes CurrentUser to XMLFile as UTF-16 XML, one Option element per property, so that
    ''' XMLADUserReader can later restore it. Any existing file is deleted first. Errors while
    ''' writing are shown to the user in a message box and are not passed to the caller, so the
    ''' caller cannot tell whether the file was written.
    ''' </summary>
    Private Sub XMLADUserWriter(ByVal XMLFile As String)
        '=================================================================
        'Löschen einer Datei, soweit vorhanden
        '-----------------------------------------------------------------
        If File.Exists(XMLFile) Then
            ' If the delete fails, the failure is only logged to the event log and writing is
            ' still attempted below.
            Try
                IO.File.Delete(XMLFile)
            Catch ex As Exception
                WriteToEventLog("Could not delete Userfile File: " & XMLFile, EventLogEntryType.[Error])
            End Try
        End If

        ' An exception anywhere in this block stops writing partway, so the file can be left
        ' holding only the Option elements written before the failure.
        Try
            '=================================================================
            'XML Writer to XMLFile
            '-----------------------------------------------------------------
            Dim objXML As New XmlTextWriter(XMLFile, System.Text.Encoding.Unicode)

            With objXML
                ' Indentation only affects layout. The reader ignores whitespace nodes, so
                ' changing this does not change what is read back.
                .Formatting = System.Xml.Formatting.Indented
                .Indentation = 4

                ' Writes the XML declaration. Its encoding matches the Unicode (UTF-16) encoding
                ' given to the writer.
                .WriteStartDocument()
                ' The reader never checks the root name. The root has no attributes, so the reader
                ' passes over it without the "UserAD XML Undefined" message.
                .WriteStartElement("Optionen")

                ' Each value goes into a separate element whose only attribute is named after the
                ' property. The reader matches on that attribute name, so the element order here
                ' mostly does not matter.
                .WriteStartElement("Option")
                .WriteAttributeString("givenName", CurrentUser.givenName)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("initials", CurrentUser.initials)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("middleName", CurrentUser.middleName)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("division", CurrentUser.division)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("sn", CurrentUser.sn)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("displayName", CurrentUser.DisplayName)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("description", CurrentUser.Description)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("PhysicalDeliveryOfficeName", CurrentUser.PhysicalDeliveryOfficeName)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("telephoneNumber", CurrentUser.TelephoneNumber)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("otherTelephone", CurrentUser.otherTelephone)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("mail", CurrentUser.Mail)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("wWWHomepage", CurrentUser.wWWHomepage)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("url", CurrentUser.url)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("streetAdress", CurrentUser.streetAdress)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("postOfficeBox", CurrentUser.postOfficeBox)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("st", CurrentUser.st)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("postalCode", CurrentUser.postalCode)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CO", CurrentUser.CO)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("C", CurrentUser.C)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("UserPrincipalName", CurrentUser.UserPrincipalName)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("sAMAccountName", CurrentUser.sAMAccountName)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("logonWorkstations", CurrentUser.logonWorkstations)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("l", CurrentUser.l)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("profilePath", CurrentUser.profilePath)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("scriptPath", CurrentUser.scriptPath)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("homeDirectory", CurrentUser.homeDirectory)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("homeDrive", CurrentUser.homeDrive)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("homePhone", CurrentUser.homePhone)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("otherHomePhone", CurrentUser.otherHomePhone)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("pager", CurrentUser.pager)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("otherPager", CurrentUser.otherPager)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("mobile", CurrentUser.mobile)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("otherMobile", CurrentUser.otherMobile)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("facsimileTelephoneNumber", CurrentUser.FacsimileTelephoneNumber)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("otherFacsimileTelephoneNumber", CurrentUser.otherFacsimileTelephoneNumber)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ipPhone", CurrentUser.ipPhone)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("otherIpPhone", CurrentUser.otherIpPhone)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("otherIpPhone", CurrentUser.otherIpPhone)
                .WriteEndElement()

                ' The info text is written twice, under "info" and "info_Enter". On reading,
                ' "info" also rebuilds InfoArr, while "info_Enter" only sets info again, and with
                ' the same value.
                .WriteStartElement("Option")
                .WriteAttributeString("info", CurrentUser.info)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("info_Enter", CurrentUser.info)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("title", CurrentUser.title)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("preferredLanguage", CurrentUser.preferredLanguage)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("department", CurrentUser.department)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("company", CurrentUser.company)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("manager", CurrentUser.manager)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("cn", CurrentUser.cn)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("distinguishedName", CurrentUser.DistinguishedName)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("personalTitle", CurrentUser.personalTitle)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("extensionName", CurrentUser.extensionName)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("employeeType", CurrentUser.employeeType)
                .WriteEndElement()

                ' Group names are joined with "|" between them but not after the last one. For
                ' example, groups A, B and C become "A|B|C". A group name that contains "|" would
                ' be split into two entries when read back.
                .WriteStartElement("Option")
                Dim szMemberOf As String = String.Empty
                Dim i As Integer
                ' When MemberOf is Nothing, the attribute is written as an empty string.
                If Not CurrentUser.MemberOf Is Nothing Then
                    For i = 0 To CurrentUser.MemberOf.Count - 1
                        szMemberOf += CurrentUser.MemberOf(i)
                        If i < CurrentUser.MemberOf.Count - 1 Then
                            szMemberOf += "|"
                        End If
                    Next
                End If
                .WriteAttributeString("MemberOf", szMemberOf)
                .WriteEndElement()

                ' The fifteen values from CurrentUser's indexer, positions 1 to 15, are stored as
                ' xData1 to xData15. These names must match the xData cases in the reader.
                For i = 1 To 15
                    .WriteStartElement("Option")
                    .WriteAttributeString("xData" + i.ToString, CurrentUser(i))
                    .WriteEndElement()
                Next

                ' Closes the root Optionen element. Close then flushes the writer and releases the
                ' file.
                .WriteEndElement()
                .Close()
            End With
            objXML = Nothing
        Catch ex As Exception
            ' Shows the full exception text, including the stack trace, to the user.
            MessageBox.Show(ex.ToString, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an XML file in the format of XMLADUserWriter and copies each known Option attribute
    ''' into CurrentUser. Attributes that are missing leave the current value untouched. Unknown
    ''' attribute names are ignored. Malformed XML or a missing file raises an exception to the
    ''' caller.
    ''' </summary>
    Public Sub XMLADUserReader(ByVal XMLFile As String)
        '==============================================================================
        'Signatur XML Reader
        '==============================================================================
        Dim objXML As XmlTextReader = New XmlTextReader(XMLFile)
        ' With no resolver, external DTDs and entities named in the file are not fetched while
        ' reading.
        objXML.XmlResolver = Nothing

        ' The Finally closes the reader even when Read fails on bad XML, but that exception still
        ' reaches the caller.
        Try
        ' Reads node by node. Only Element nodes with attributes change any state; Text and
        ' Comment nodes are just traced to the console.
        Do While objXML.Read
            Select Case objXML.NodeType
                Case XmlNodeType.Element
                    ' The German console lines are trace output only and do not affect the result.
                    Console.WriteLine("Es folgt ein Element vom Typ " & objXML.Name)

                    Dim szNodeType As String = objXML.Name
                    Dim AttName As String
                    Dim AttValue As Object

                    ' MoveToNextAttribute moves the reader onto each attribute in turn. The next
                    ' Read then moves on from there to the following node.
                    If objXML.AttributeCount > 0 Then
                        Do While objXML.MoveToNextAttribute
                            Console.WriteLine("Feldname: " & objXML.Name & " -> Feldwert: " & objXML.Value)
                            AttName = objXML.Name

                            AttValue = objXML.Value

                            ' The ToLower call plus Option Compare Text make the element name
                            ' check ignore case. Any other element that carries attributes falls
                            ' to the Else branch.
                            If szNodeType.ToLower = "option" Then
                                Try
                                    ' These string cases follow Option Compare Text, so "Mail"
                                    ' also matches "mail". A name with no case, such as a
                                    ' misspelled attribute, is skipped without notice.
                                    Select Case AttName
                                        Case Is = "givenName"
                                            CurrentUser.givenName = Convert.ToString(AttValue)
                                        Case Is = "initials"
                                            CurrentUser.initials = Convert.ToString(AttValue)
                                        Case Is = "middleName"
                                            CurrentUser.middleName = Convert.ToString(AttValue)
                                        Case Is = "division"
                                            CurrentUser.division = Convert.ToString(AttValue)
                                        Case Is = "sn"
                                            CurrentUser.sn = Convert.ToString(AttValue)
                                        Case Is = "displayName"
                                            CurrentUser.DisplayName = Convert.ToString(AttValue)
                                        Case Is = "description"
                                            CurrentUser.Description = Convert.ToString(AttValue)
                                        Case Is = "PhysicalDeliveryOfficeName"
                                            CurrentUser.PhysicalDeliveryOfficeName = Convert.ToString(AttValue)
                                        Case Is = "telephoneNumber"
                                            CurrentUser.TelephoneNumber = Convert.ToString(AttValue)
                                        Case Is = "otherTelephone"
                                            CurrentUser.otherTelephone = Convert.ToString(AttValue)
                                        Case Is = "mail"
                                            CurrentUser.Mail = Convert.ToString(AttValue)
                                        Case Is = "wWWHomepage"
                                            CurrentUser.wWWHomepage = Convert.ToString(AttValue)
                                        Case Is = "url"
                                            CurrentUser.url = Convert.ToString(AttValue)
                                        Case Is = "streetAdress"
                                            CurrentUser.streetAdress = Convert.ToString(AttValue)
                                        Case Is = "postOfficeBox"
                                            CurrentUser.postOfficeBox = Convert.ToString(AttValue)
                                        Case Is = "st"
                                            CurrentUser.st = Convert.ToString(AttValue)
                                        Case Is = "postalCode"
                                            CurrentUser.postalCode = Convert.ToString(AttValue)
                                        Case Is = "CO"
                                            CurrentUser.CO = Convert.ToString(AttValue)
                                        Case Is = "C"
                                            CurrentUser.C = Convert.ToString(AttValue)
                                        Case Is = "UserPrincipalName"
                                            CurrentUser.UserPrincipalName = Convert.ToString(AttValue)
                                        Case Is = "sAMAccountName"
                                            CurrentUser.sAMAccountName = Convert.ToString(AttValue)
                                        Case Is = "logonWorkstations"
                                            CurrentUser.logonWorkstations = Convert.ToString(AttValue)
                                        Case Is = "l"
                                            CurrentUser.l = Convert.ToString(AttValue)
                                        Case Is = "profilePath"
                                            CurrentUser.profilePath = Convert.ToString(AttValue)
                                        Case Is = "scriptPath"
                                            CurrentUser.scriptPath = Convert.ToString(AttValue)
                                        Case Is = "homeDirectory"
                                            CurrentUser.homeDirectory = Convert.ToString(AttValue)
                                        Case Is = "homeDrive"
                                            CurrentUser.homeDrive = Convert.ToString(AttValue)
                                        Case Is = "homePhone"
                                            CurrentUser.homePhone = Convert.ToString(AttValue)
                                        Case Is = "otherHomePhone"
                                            CurrentUser.otherHomePhone = Convert.ToString(AttValue)
                                        Case Is = "pager"
                                            CurrentUser.pager = Convert.ToString(AttValue)
                                        Case Is = "otherPager"
                                            CurrentUser.otherPager = Convert.ToString(AttValue)
                                        Case Is = "mobile"
                                            CurrentUser.mobile = Convert.ToString(AttValue)
                                        Case Is = "otherMobile"
                                            CurrentUser.otherMobile = Convert.ToString(AttValue)
                                        Case Is = "facsimileTelephoneNumber"
                                            CurrentUser.FacsimileTelephoneNumber = Convert.ToString(AttValue)
                                        Case Is = "otherFacsimileTelephoneNumber"
                                            CurrentUser.otherFacsimileTelephoneNumber = Convert.ToString(AttValue)
                                        Case Is = "ipPhone"
                                            CurrentUser.ipPhone = Convert.ToString(AttValue)
                                        Case Is = "otherIpPhone"
                                            CurrentUser.otherIpPhone = Convert.ToString(AttValue)
                                        Case Is = "otherIpPhone"
                                            CurrentUser.otherIpPhone = Convert.ToString(AttValue)
                                        Case Is = "info"
                                            CurrentUser.info = Convert.ToString(AttValue)
                                            ' Splits info into lines for InfoArr. For example, "a"
                                            ' & NewLine & "b" gives two entries; the ReDim below
                                            ' grows the array to 10 entries, and the loop turns
                                            ' the 8 new Nothing entries into empty strings.
                                            CurrentUser.InfoArr = Split(CurrentUser.info, Environment.NewLine, -1, CompareMethod.Text)
                                            ' Upper bound 9 means exactly 10 entries. Text with
                                            ' more than 10 lines loses the lines beyond the tenth
                                            ' in InfoArr, but info itself keeps the full text.
                                            ReDim Preserve CurrentUser.InfoArr(9)
                                            For i As Integer = 0 To 9
                                                If CurrentUser.InfoArr(i) Is Nothing Then
                                                    CurrentUser.InfoArr(i) = String.Empty
                                                End If
                                            Next
                                        ' Only sets info and leaves InfoArr as the earlier "info"
                                        ' case built it.
                                        Case Is = "info_Enter"
                                            CurrentUser.info = Convert.ToString(AttValue)

                                        Case Is = "title"
                                            CurrentUser.title = Convert.ToString(AttValue)
                                        Case Is = "preferredLanguage"
                                            CurrentUser.preferredLanguage = Convert.ToString(AttValue)
                                        Case Is = "department"
                                            CurrentUser.department = Convert.ToString(AttValue)
                                        Case Is = "company"
                                            CurrentUser.company = Convert.ToString(AttValue)
                                        Case Is = "manager"
                                            CurrentUser.manager = Convert.ToString(AttValue)
                                        Case Is = "cn"
                                            CurrentUser.cn = Convert.ToString(AttValue)
                                        Case Is = "distinguishedName"
                                            CurrentUser.DistinguishedName = Convert.ToString(AttValue)
                                        Case Is = "personalTitle"
                                            CurrentUser.personalTitle = Convert.ToString(AttValue)
                                        Case Is = "extensionName"
                                            CurrentUser.extensionName = Convert.ToString(AttValue)
                                        Case Is = "employeeType"
                                            CurrentUser.employeeType = Convert.ToString(AttValue)
                                        Case Is = "MemberOf"
                                            Dim Arr() As String
                                            ' An empty attribute gives a one-element array holding
                                            ' an empty string, so MemberOf ends up with one empty
                                            ' entry instead of none.
                                            Arr = Split(Convert.ToString(AttValue), "|", -1, CompareMethod.Text)
                                            ' If MemberOf is Nothing, Clear throws. The Catch
                                            ' below swallows that, and the group list is then not
                                            ' loaded.
                                            CurrentUser.MemberOf.Clear()
                                            For i As Integer = 0 To Arr.Length - 1
                                                CurrentUser.MemberOf.Add(Arr(i))
                                            Next
                                        ' These cases restore the fifteen indexed values that the
                                        ' writer stored as xData1 to xData15. The number in the
                                        ' name is the index passed to CurrentUser.
                                        Case Is = "xData1"
                                            CurrentUser(1) = Convert.ToString(AttValue)
                                        Case Is = "xData2"
                                            CurrentUser(2) = Convert.ToString(AttValue)
                                        Case Is = "xData3"
                                            CurrentUser(3) = Convert.ToString(AttValue)
                                        Case Is = "xData4"
                                            CurrentUser(4) = Convert.ToString(AttValue)
                                        Case Is = "xData5"
                                            CurrentUser(5) = Convert.ToString(AttValue)
                                        Case Is = "xData6"
                                            CurrentUser(6) = Convert.ToString(AttValue)
                                        Case Is = "xData7"
                                            CurrentUser(7) = Convert.ToString(AttValue)
                                        Case Is = "xData8"
                                            CurrentUser(8) = Convert.ToString(AttValue)
                                        Case Is = "xData9"
                                            CurrentUser(9) = Convert.ToString(AttValue)
                                        Case Is = "xData10"
                                            CurrentUser(10) = Convert.ToString(AttValue)
                                        Case Is = "xData11"
                                            CurrentUser(11) = Convert.ToString(AttValue)
                                        Case Is = "xData12"
                                            CurrentUser(12) = Convert.ToString(AttValue)
                                        Case Is = "xData13"
                                            CurrentUser(13) = Convert.ToString(AttValue)
                                        Case Is = "xData14"
                                            CurrentUser(14) = Convert.ToString(AttValue)
                                        Case Is = "xData15"
                                            CurrentUser(15) = Convert.ToString(AttValue)
                                    End Select
                                Catch ex As Exception
                                End Try
                            Else
                                ' Shown once for each attribute of a non-Option element, so an
                                ' element with three attributes gives three message boxes. Reading
                                ' then continues.
                                MessageBox.Show("UserAD XML Undefined", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        Loop
                    End If

                ' Text content is never stored; values are read only from attributes.
                Case XmlNodeType.Text
                    Console.WriteLine("Es folgt ein Text: " & objXML.Value)

                Case XmlNodeType.Comment
                    Console.WriteLine("Es folgt ein Kommentar: " & objXML.Value)

            End Select
        Loop

        Finally
            ' Releases the file handle, both after a full read and after a failure.
            objXML.Close()
        End Try
        objXML = Nothing
    End Sub

#End Region

#Region "Images"

    ''' <summary>
    ''' For each file in myFiles whose name does not start with "__", calls ReplaceInHTMFile on the
    ''' .htm file with the same base name in PathForSave. When myFiles is an empty array, UBound is
    ''' -1 and the loop does not run.
    ''' </summary>
    Public Sub AddImagePath2HTM()
        Dim i As Integer
        For i = 0 To UBound(myFiles)
            'Check, if Image is a Company-Image
            Dim extlen, filelen, difflen As Integer
            extlen = myFiles(i).Extension.Length
            filelen = myFiles(i).Name.Length
            ' The name length minus the extension length gives the base name length. For example,
            ' "logo.png" is 8 characters and ".png" is 4, so the first 4 characters give "logo". A
            ' file with no extension has an empty Extension, so the whole name is kept.
            difflen = filelen - extlen
            Dim NewName As String = myFiles(i).Name.Substring(0, difflen)

            ' Names starting with "__" are passed over because the empty Then branch does nothing.
            ' Only the other files get a call below.
            If myFiles(i).Name.StartsWith("__") Then
            Else
                ' For example, "logo.png" leads to PathForSave combined with "logo.htm".
                ReplaceInHTMFile(IO.Path.Combine(garbeLor.PathForSave, NewName & ".htm"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does the same as AddImagePath2HTM, but calls ReplaceInRTFFile on the .rtf file with the same
    ''' base name in PathForSave. The same "__" rule applies.
    ''' </summary>
    Public Sub AddImagePath2RTF()
        Dim i As Integer
        For i = 0 To UBound(myFiles)
            'Check, if Image is a Company-Image
            Dim extlen, filelen, difflen As Integer
            extlen = myFiles(i).Extension.Length
            filelen = myFiles(i).Name.Length
            ' Same base name calculation as in AddImagePath2HTM: "logo.png" becomes "logo".
            difflen = filelen - extlen
            Dim NewName As String = myFiles(i).Name.Substring(0, difflen)

            If myFiles(i).Name.StartsWith("__") Then
            Else
                ' For example, "logo.png" leads to PathForSave combined with "logo.rtf".
                ReplaceInRTFFile(IO.Path.Combine(garbeLor.PathForSave, NewName & ".rtf"))
            End If
        Next
    End Sub

#End Region

End Module
