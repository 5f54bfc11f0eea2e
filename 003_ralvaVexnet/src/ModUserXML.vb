Option Compare Text

Imports System.Xml
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.AppDomain
Imports System.Text

''' <summary>
''' Holds one set of user fields as module-wide state, plus three operations on it. XMLUserWriter
''' saves every field that is not at the sentinel to a UTF-16 XML file. XMLUserReader resets all
''' fields and loads them back from a file or from XML text. XMLUserConfigWriter writes a separate
''' default settings file with a label and input settings for each field. Because Option Compare
''' Text is set at the top, every string = and Select Case in this module ignores case.
''' </summary>
Module ModUserXML
    ''' <summary>
    ''' "NoValueSet" is the sentinel for "no value". XMLUserWriter skips every field that holds it.
    ''' ResetUserVariables and the reader's Catch branches put it back. An empty string is a real
    ''' value and is written to the file.
    ''' </summary>
    Public INI_USER_PhysicalDeliveryOfficeName As String = "NoValueSet"
    ''' <summary>
    ''' From here down, each variable named INI_USER_ plus a suffix pairs with the XML attribute
    ''' USER_ plus the same suffix, spelled exactly alike. XMLUserWriter, ResetUserVariables and the
    ''' Case list in XMLUserReader each name the fields one by one. A new field must be added to all
    ''' three, or it is silently skipped on save, reset or load. XMLUserConfigWriter has its own
    ''' list as well.
    ''' </summary>
    Public INI_USER_telephoneNumber As String = "NoValueSet"
    ''' <summary>
    ''' These are Public module fields, so the module holds only one set of them for the whole
    ''' program. A read overwrites whatever an earlier read or an edit left here, field by field.
    ''' </summary>
    Public INI_USER_wWWHomepage As String = "NoValueSet"
    Public INI_USER_homePhone As String = "NoValueSet"
    Public INI_USER_pager As String = "NoValueSet"
    Public INI_USER_mobile As String = "NoValueSet"
    Public INI_USER_facsimileTelephoneNumber As String = "NoValueSet"
    Public INI_USER_ipPhone As String = "NoValueSet"
    ''' <summary>
    ''' INI_USER_title and INI_USER_personalTitle are separate fields with separate attributes, and
    ''' each is saved and loaded on its own.
    ''' </summary>
    Public INI_USER_title As String = "NoValueSet"
    Public INI_USER_department As String = "NoValueSet"
    Public INI_USER_company As String = "NoValueSet"
    Public INI_USER_initials As String = "NoValueSet"
    Public INI_USER_postofficebox As String = "NoValueSet"
    ''' <summary>
    ''' The suffix streetAdress is spelled this way in the attribute name in both writers and in the
    ''' reader. Renaming it in one place alone breaks the match with files already on disk, because
    ''' the reader compares attribute names as literal text, apart from case.
    ''' </summary>
    Public INI_USER_streetAdress As String = "NoValueSet"
    Public INI_USER_postalcode As String = "NoValueSet"
    Public INI_USER_l As String = "NoValueSet"
    ''' <summary>
    ''' The fourteen extensionAttribute fields are handled exactly like the others. Nothing in this
    ''' module treats them specially or checks their content.
    ''' </summary>
    Public INI_USER_extensionAttribute1 As String = "NoValueSet"
    Public INI_USER_extensionAttribute2 As String = "NoValueSet"
    Public INI_USER_extensionAttribute3 As String = "NoValueSet"
    Public INI_USER_extensionAttribute4 As String = "NoValueSet"
    Public INI_USER_extensionAttribute5 As String = "NoValueSet"
    Public INI_USER_extensionAttribute6 As String = "NoValueSet"
    Public INI_USER_extensionAttribute7 As String = "NoValueSet"
    Public INI_USER_extensionAttribute8 As String = "NoValueSet"
    Public INI_USER_extensionAttribute9 As String = "NoValueSet"
    Public INI_USER_extensionAttribute10 As String = "NoValueSet"
    Public INI_USER_extensionAttribute11 As String = "NoValueSet"
    Public INI_USER_extensionAttribute12 As String = "NoValueSet"
    Public INI_USER_extensionAttribute13 As String = "NoValueSet"
    Public INI_USER_extensionAttribute14 As String = "NoValueSet"
    Public INI_USER_Description As String = "NoValueSet"
    ''' <summary>
    ''' INI_USER_personalTitle and INI_USER_employeeType are saved and loaded like the rest, but
    ''' XMLUserConfigWriter writes no default entry for either of them.
    ''' </summary>
    Public INI_USER_personalTitle As String = "NoValueSet"
    Public INI_USER_employeeType As String = "NoValueSet"
    Public INI_USER_st As String = "NoValueSet"
    Public INI_USER_CO As String = "NoValueSet"
    Public INI_USER_C As String = "NoValueSet"
    ''' <summary>
    ''' When XMLUserReader reads a value into this field, it also splits the value into lines and
    ''' copies them into CurrentUser.InfoArr. ResetUserVariables clears only this string, so InfoArr
    ''' keeps its old lines when a later file has no USER_info attribute.
    ''' </summary>
    Public INI_USER_info As String = "NoValueSet"

    ''' <summary>
    ''' This writes every field that is not at the sentinel into XMLFile. Each field becomes its own
    ''' Option element with a single attribute named USER_ plus the field name. XMLUserReader reads
    ''' this layout back. The attribute names here must stay identical to its Case labels.
    ''' </summary>
    Function XMLUserWriter(XMLFile As String) As Boolean
        'http://msdn.microsoft.com/de-de/library/ms256071.aspx
        'http://www.add-in-express.com/creating-addins-blog/2015/01/20/outlook-global-address-list-exchange/
        'https://msdn.microsoft.com/en-us/library/cc245490.aspx
        'https://blogs.technet.microsoft.com/exovoss/2011/01/31/active-directory-attribute-mappings-to-ldif-and-friendly-names/
        'http://www.add-in-express.com/creating-addins-blog/2015/01/20/outlook-global-address-list-exchange/

        Dim bEmpty As Boolean = False

        ' Because of Option Compare Text, these comparisons ignore case. A real value spelled
        ' "novalueset" in any case counts as unset, is not written, and is lost on the next read.
        If Not INI_USER_PhysicalDeliveryOfficeName = "NoValueSet" Then bEmpty = True
        ' These checks only ever set the flag to True and never set it back, so their order does
        ' not matter, and one non-sentinel field anywhere is enough to go on to writing. For
        ' example, if every field is at the sentinel except department = "", the flag ends True
        ' and a file with one empty USER_department attribute is written.
        If Not INI_USER_telephoneNumber = "NoValueSet" Then bEmpty = True
        If Not INI_USER_wWWHomepage = "NoValueSet" Then bEmpty = True
        If Not INI_USER_homePhone = "NoValueSet" Then bEmpty = True
        If Not INI_USER_pager = "NoValueSet" Then bEmpty = True
        If Not INI_USER_mobile = "NoValueSet" Then bEmpty = True
        If Not INI_USER_facsimileTelephoneNumber = "NoValueSet" Then bEmpty = True
        If Not INI_USER_ipPhone = "NoValueSet" Then bEmpty = True
        If Not INI_USER_title = "NoValueSet" Then bEmpty = True
        If Not INI_USER_department = "NoValueSet" Then bEmpty = True
        If Not INI_USER_company = "NoValueSet" Then bEmpty = True
        If Not INI_USER_initials = "NoValueSet" Then bEmpty = True
        If Not INI_USER_postofficebox = "NoValueSet" Then bEmpty = True
        If Not INI_USER_streetAdress = "NoValueSet" Then bEmpty = True
        If Not INI_USER_postalcode = "NoValueSet" Then bEmpty = True
        If Not INI_USER_l = "NoValueSet" Then bEmpty = True
        ' Each check compares against the literal text instead of a shared constant. The same text
        ' appears in every check, every writing block, ResetUserVariables and each Catch in the
        ' reader, and all of them must keep the same spelling.
        If Not INI_USER_extensionAttribute1 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute2 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute3 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute4 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute5 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute6 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute7 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute8 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute9 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute10 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute11 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute12 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute13 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_extensionAttribute14 = "NoValueSet" Then bEmpty = True
        If Not INI_USER_Description = "NoValueSet" Then bEmpty = True
        If Not INI_USER_personalTitle = "NoValueSet" Then bEmpty = True
        If Not INI_USER_employeeType = "NoValueSet" Then bEmpty = True
        If Not INI_USER_st = "NoValueSet" Then bEmpty = True
        If Not INI_USER_CO = "NoValueSet" Then bEmpty = True
        ' This list of checks covers the same fields, in the same order, as the writing blocks
        ' below. If a field were added to the writing blocks but not here, a file that held only
        ' that field would be deleted instead of written.
        If Not INI_USER_info = "NoValueSet" Then bEmpty = True

        ' bEmpty is True when at least one field holds a value, so this branch runs only when
        ' every field is still at the sentinel. In that case no empty file is left behind. Any
        ' existing file is removed and the function returns True.
        If bEmpty = False Then
            ' When no file exists there is nothing to remove, and the function goes straight to
            ' Return True without touching the disk.
            If File.Exists(XMLFile) = True Then
                Try
                    ' If the delete fails, the error is only logged and the function still returns
                    ' True. The old file then stays on disk with its earlier values.
                    File.Delete(XMLFile)
                Catch ex As Exception
                    'FEHLER -> Datei -> Kann nicht gelöscht werden! Pfad verfügbar? Rechte?
                    modEventLog.WriteToEventLog("could not delete Userfile File: " & garbeLor.UserFile, EventLogEntryType.Error)
                End Try
            End If
            ' True here means only that nothing had to be saved. From the return value alone, a
            ' caller cannot tell this case from a successful write.
            Return True
        End If

        ' XmlTextWriter opened on a path creates the file, or overwrites it if it already exists.
        ' Encoding.Unicode means UTF-16 little-endian with a byte order mark, and the XML
        ' declaration names utf-16.
        Try
            'XML Writer Object instantiieren
            Dim xmlWriter As New XmlTextWriter(XMLFile, System.Text.Encoding.Unicode)

            'Einrückung für Lesbarkeit einstellen
            xmlWriter.Formatting = Formatting.Indented
            ' Indentation is 4 of the default indent character, a space. This only affects
            ' readability; the reader ignores the whitespace.
            xmlWriter.Indentation = 4


            'Das XML-Dokument beginnen
            xmlWriter.WriteStartDocument()

            'Ein erstes Element schreiben
            xmlWriter.WriteStartElement("Optionen")

            '---------------------------------------------------------------------------

            If Not INI_USER_PhysicalDeliveryOfficeName = "NoValueSet" Then
                ' A field that is not set gets no element at all. On the next read, it keeps the
                ' sentinel that ResetUserVariables assigned.
                xmlWriter.WriteStartElement("Option")
                ' WriteAttributeString escapes quotes, ampersands and angle brackets in the value,
                ' so any text survives being read back.
                xmlWriter.WriteAttributeString("USER_PhysicalDeliveryOfficeName", INI_USER_PhysicalDeliveryOfficeName)
                ' WriteEndElement on an element with no content writes the short self-closing
                ' form, so each set field becomes a single line under the Optionen root. For
                ' example, with only title = "Dr." and department = "Sales" set, the body is
                ' exactly <Option USER_title="Dr." /> followed by <Option USER_department="Sales"
                ' />.
                xmlWriter.WriteEndElement()
            End If
            ' The blocks run in a fixed order, and that is the order the elements appear in the
            ' file. XMLUserReader does not depend on this order, because it matches each attribute
            ' by its name.
            If Not INI_USER_telephoneNumber = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_telephoneNumber", INI_USER_telephoneNumber)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_wWWHomepage = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_wWWHomepage", INI_USER_wWWHomepage)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_homePhone = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_homePhone", INI_USER_homePhone)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_pager = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_pager", INI_USER_pager)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_mobile = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_mobile", INI_USER_mobile)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_facsimileTelephoneNumber = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_facsimileTelephoneNumber", INI_USER_facsimileTelephoneNumber)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_ipPhone = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_ipPhone", INI_USER_ipPhone)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_title = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_title", INI_USER_title)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_department = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_department", INI_USER_department)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_company = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_company", INI_USER_company)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_initials = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_initials", INI_USER_initials)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_postofficebox = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_postofficebox", INI_USER_postofficebox)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_streetAdress = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_streetAdress", INI_USER_streetAdress)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_postalcode = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_postalcode", INI_USER_postalcode)
                xmlWriter.WriteEndElement()
            End If
            ' The attribute name is exactly USER_l, and XMLUserReader has a Case label with the
            ' same text. The two must be changed together.
            If Not INI_USER_l = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_l", INI_USER_l)
                xmlWriter.WriteEndElement()
            End If
            ' The extensionAttribute blocks differ only in their number. Each writes its own
            ' attribute name, so the reader can tell them apart even though they all sit in
            ' identically named Option elements.
            If Not INI_USER_extensionAttribute1 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute1", INI_USER_extensionAttribute1)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute2 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute2", INI_USER_extensionAttribute2)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute3 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute3", INI_USER_extensionAttribute3)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute4 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute4", INI_USER_extensionAttribute4)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute5 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute5", INI_USER_extensionAttribute5)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute6 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute6", INI_USER_extensionAttribute6)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute7 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute7", INI_USER_extensionAttribute7)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute8 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute8", INI_USER_extensionAttribute8)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute9 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute9", INI_USER_extensionAttribute9)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute10 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute10", INI_USER_extensionAttribute10)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute11 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute11", INI_USER_extensionAttribute11)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute12 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute12", INI_USER_extensionAttribute12)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute13 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute13", INI_USER_extensionAttribute13)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_extensionAttribute14 = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_extensionAttribute14", INI_USER_extensionAttribute14)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_Description = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_Description", INI_USER_Description)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_personalTitle = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_personalTitle", INI_USER_personalTitle)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_employeeType = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_employeeType", INI_USER_employeeType)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_st = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_st", INI_USER_st)
                xmlWriter.WriteEndElement()
            End If
            If Not INI_USER_CO = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_CO", INI_USER_CO)
                xmlWriter.WriteEndElement()
            End If
            ' USER_info is written as one attribute, even when its value holds several lines. No
            ' splitting happens on this side; the reader splits the value into CurrentUser.InfoArr
            ' when it loads the file.
            If Not INI_USER_info = "NoValueSet" Then
                xmlWriter.WriteStartElement("Option")
                xmlWriter.WriteAttributeString("USER_info", INI_USER_info)
                xmlWriter.WriteEndElement()
            End If

            'Aktuelles Element (Option) beenden
            xmlWriter.WriteEndElement()

            '---------------------------------------------------------------------------

            'Dokument beenden
            xmlWriter.Close()
            ' Close flushes the output and writes the end of any element still open, then releases
            ' the file.
            xmlWriter = Nothing
            Return True
        Catch ex As Exception
            ' Any write error is shown in this message box and not thrown any further. Execution
            ' then falls through to Return False.
            MessageBox.Show(ex.ToString(), "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' A file that was written completely returns True inside the Try. Only a write that
        ' failed reaches this line and returns False.
        Return False

    End Function


    ''' <summary>
    ''' This puts every field that the reader and writer handle back to the sentinel.
    ''' CurrentUser.InfoArr is not touched here.
    ''' </summary>
    Sub ResetUserVariables()
        ' XMLUserReader calls this before parsing, and that is why a missing attribute reads back
        ' as unset. Code that fills the fields for another record needs this call first as well.
        ' Otherwise any field it does not assign keeps the earlier value, and XMLUserWriter would
        ' save that value.
        INI_USER_PhysicalDeliveryOfficeName = "NoValueSet"
        INI_USER_telephoneNumber = "NoValueSet"
        INI_USER_wWWHomepage = "NoValueSet"
        INI_USER_homePhone = "NoValueSet"
        INI_USER_pager = "NoValueSet"
        INI_USER_mobile = "NoValueSet"
        INI_USER_facsimileTelephoneNumber = "NoValueSet"
        INI_USER_ipPhone = "NoValueSet"
        INI_USER_title = "NoValueSet"
        INI_USER_department = "NoValueSet"
        INI_USER_company = "NoValueSet"
        INI_USER_initials = "NoValueSet"
        INI_USER_postofficebox = "NoValueSet"
        INI_USER_streetAdress = "NoValueSet"
        INI_USER_postalcode = "NoValueSet"
        INI_USER_l = "NoValueSet"
        INI_USER_extensionAttribute1 = "NoValueSet"
        INI_USER_extensionAttribute2 = "NoValueSet"
        INI_USER_extensionAttribute3 = "NoValueSet"
        INI_USER_extensionAttribute4 = "NoValueSet"
        INI_USER_extensionAttribute5 = "NoValueSet"
        INI_USER_extensionAttribute6 = "NoValueSet"
        INI_USER_extensionAttribute7 = "NoValueSet"
        INI_USER_extensionAttribute8 = "NoValueSet"
        INI_USER_extensionAttribute9 = "NoValueSet"
        INI_USER_extensionAttribute10 = "NoValueSet"
        INI_USER_extensionAttribute11 = "NoValueSet"
        INI_USER_extensionAttribute12 = "NoValueSet"
        INI_USER_extensionAttribute13 = "NoValueSet"
        INI_USER_extensionAttribute14 = "NoValueSet"
        INI_USER_Description = "NoValueSet"
        INI_USER_personalTitle = "NoValueSet"
        INI_USER_employeeType = "NoValueSet"
        INI_USER_st = "NoValueSet"
        INI_USER_CO = "NoValueSet"
        INI_USER_info = "NoValueSet"
    End Sub
    ''' <summary>
    ''' Loads the fields from a user file or from XML text. It resets every field, opens a
    ''' forward-only reader over sXML and walks all nodes. For each element it saves the element
    ''' name, then visits the element's attributes. When the element is named Option, it copies each
    ''' known USER_ attribute into its field. Position in the tree does not matter, so an Option
    ''' element nested at any depth is read the same way. The Finally block closes the reader even
    ''' when parsing throws.
    ''' </summary>
    Public Sub XMLUserReader(sXML As String, bIsFile As Boolean)
        ' Resetting comes first because the file only contains the fields that were set. Without
        ' this, an attribute that is missing from the file would leave the value from the previous
        ' read in place.
        ResetUserVariables()

        ' The variable is declared as the base XmlReader type so that one loop can serve both
        ' branches below: the XmlTextReader and the reader returned by XmlReader.Create.
        Dim xmlReader As XmlReader = Nothing
        ' bIsFile decides how sXML is interpreted. File content passed with True, or a path passed
        ' with False, makes reading fail because the input is not what that reader expects. With
        ' False and sXML Nothing, the StringReader constructor throws ArgumentNullException before
        ' the Try, after every field has already been reset.
        If bIsFile = True Then
            ' With bIsFile True, sXML is a path or URI, not XML text. Any DOCTYPE is rejected, and
            ' Read then throws an XmlException.
            xmlReader = New XmlTextReader(sXML) With {.DtdProcessing = DtdProcessing.Prohibit}
        Else
            ' With bIsFile False, sXML must be the XML text itself. XmlReader.Create with default
            ' settings also prohibits DTDs.
            xmlReader = Xml.XmlReader.Create(New StringReader(sXML))
        End If

        ' FieldName holds the current element's name, FieldContent holds the current attribute's
        ' name and ValueContent holds that attribute's value. All three are overwritten as the
        ' reader moves on, so nothing carries from one Option element to the next except through
        ' the module fields.
        Dim FieldName As String
        Dim FieldContent As String
        Dim ValueContent As Object

        ' Inside this With block, every .Read, .Name, .Value and .Close refers to this one reader.
        With xmlReader
            ' The Try has no Catch, only a Finally. Close runs first, and then any parsing
            ' exception continues outward unchanged.
            Try

            ' Malformed XML throws from Read, and this Sub does not catch it. The exception
            ' reaches the caller. Fields already read keep their new values, and all the others
            ' stay at the sentinel.
            Do While .Read()

                ' Only Element, Text and Comment nodes have a Case here. The XML declaration,
                ' whitespace from the indentation, end tags and all other node types match nothing
                ' and are passed over with no output.
                Select Case .NodeType
                    ' An element written in short form, such as <Option USER_title="Dr." />,
                    ' produces only this one Element node and no separate end tag. All of its
                    ' attributes are handled in this branch.
                    Case XmlNodeType.Element
                        ' The console lines in this Sub trace every element, attribute, text node
                        ' and comment. They only produce output and never change a field.
                        Console.WriteLine("Es folgt ein Element vom Typ " & .Name)
                        ' The element name is saved here because once MoveToNextAttribute runs,
                        ' .Name returns the attribute name instead. FieldName is the only place
                        ' left that still holds "Option" while the attributes are being matched.
                        FieldName = .Name

                        'Wenn das Element möglicherweise Attribute besitzt,
                        'handelt es sich näheren sich mit der Eigenschaft
                        'AttributeCount die Anzahl jener Attribute an. 
                        'Abfrage starten, wenn mind. 1 Attribut vorhanden
                        If .AttributeCount > 0 Then
                            '.MoveToNextAttribute() gibt True zurück, bis alle Attribute gelesen wurden
                            Do While .MoveToNextAttribute()
                                ' Here .Name and .Value refer to the attribute the reader is
                                ' positioned on, not to the element. When the inner loop ends, the
                                ' reader stays on the last attribute. The next .Read then moves to
                                ' the node after the element, so no MoveToElement call is needed.
                                Console.WriteLine("Feldname: " & .Name & " -> Feldwert: " & .Value)
                                FieldContent = .Name 'Feldname
                                ' ValueContent receives the attribute value with XML escapes
                                ' already resolved, so &amp; in the file arrives here as a plain
                                ' ampersand.
                                ValueContent = .Value 'DB Feldwert

                                ' ToLower together with Option Compare Text makes the match
                                ' case-insensitive, so "Option" and "OPTION" both count. The
                                ' Optionen root written by XMLUserWriter has no attributes, so it
                                ' never gets this far.
                                Select Case FieldName.ToLower() 'FieldName ist ein Schlüsselwort!!! (siehe Proc oben)
                                    ' This test runs once per attribute, not once per element. An
                                    ' Option element with three attributes passes through this
                                    ' Select three times, once for each attribute name.
                                    Case "option"

                                        ' Under Option Compare Text this Select Case ignores case,
                                        ' so "user_mobile" also matches. Attribute names not
                                        ' listed here, such as Inputtype, Valuelist or Visible,
                                        ' are skipped silently. If the same name appears in
                                        ' several Option elements, the last one read wins.
                                        Select Case FieldContent
                                            ' Each Case assigns one field and leaves all others
                                            ' alone. For example, a file holding <Option
                                            ' USER_title="Dr." /> and then <Option
                                            ' USER_title="Prof." /> leaves INI_USER_title =
                                            ' "Prof." and every other field at "NoValueSet".
                                            Case "USER_PhysicalDeliveryOfficeName"
                                                Try
                                                    ' ValueContent always holds the attribute's string.
                                                    ' If the conversion fails, the field falls back to
                                                    ' the sentinel and the writer will drop it.
                                                    INI_USER_PhysicalDeliveryOfficeName = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_PhysicalDeliveryOfficeName = "NoValueSet"
                                                End Try
                                            ' Every Case below has the same shape: assign the
                                            ' converted value, and on any exception fall back to
                                            ' the sentinel. Only the attribute name and the field
                                            ' change from one Case to the next.
                                            Case "USER_telephoneNumber"
                                                Try
                                                    INI_USER_telephoneNumber = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_telephoneNumber = "NoValueSet"
                                                End Try
                                            Case "USER_wWWHomepage"
                                                Try
                                                    INI_USER_wWWHomepage = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_wWWHomepage = "NoValueSet"
                                                End Try
                                            Case "USER_homePhone"
                                                Try
                                                    INI_USER_homePhone = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_homePhone = "NoValueSet"
                                                End Try
                                            Case "USER_pager"
                                                Try
                                                    INI_USER_pager = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_pager = "NoValueSet"
                                                End Try
                                            ' The value is taken as stored. No trimming, format
                                            ' check or length check is done, for phone numbers or
                                            ' for any other field.
                                            Case "USER_mobile"
                                                Try
                                                    INI_USER_mobile = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_mobile = "NoValueSet"
                                                End Try
                                            Case "USER_facsimileTelephoneNumber"
                                                Try
                                                    INI_USER_facsimileTelephoneNumber = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_facsimileTelephoneNumber = "NoValueSet"
                                                End Try
                                            Case "USER_ipPhone"
                                                Try
                                                    INI_USER_ipPhone = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_ipPhone = "NoValueSet"
                                                End Try
                                            Case "USER_title"
                                                Try
                                                    INI_USER_title = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_title = "NoValueSet"
                                                End Try
                                            Case "USER_department"
                                                Try
                                                    INI_USER_department = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_department = "NoValueSet"
                                                End Try
                                            Case "USER_company"
                                                Try
                                                    INI_USER_company = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_company = "NoValueSet"
                                                End Try
                                            Case "USER_initials"
                                                Try
                                                    INI_USER_initials = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_initials = "NoValueSet"
                                                End Try
                                            Case "USER_postofficebox"
                                                Try
                                                    INI_USER_postofficebox = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_postofficebox = "NoValueSet"
                                                End Try
                                            Case "USER_streetAdress"
                                                Try
                                                    INI_USER_streetAdress = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_streetAdress = "NoValueSet"
                                                End Try
                                            Case "USER_postalcode"
                                                Try
                                                    INI_USER_postalcode = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_postalcode = "NoValueSet"
                                                End Try
                                            Case "USER_l"
                                                Try
                                                    INI_USER_l = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_l = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute1"
                                                Try
                                                    INI_USER_extensionAttribute1 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute1 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute2"
                                                Try
                                                    INI_USER_extensionAttribute2 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute2 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute3"
                                                Try
                                                    INI_USER_extensionAttribute3 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute3 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute4"
                                                Try
                                                    INI_USER_extensionAttribute4 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute4 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute5"
                                                Try
                                                    INI_USER_extensionAttribute5 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute5 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute6"
                                                Try
                                                    INI_USER_extensionAttribute6 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute6 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute7"
                                                Try
                                                    INI_USER_extensionAttribute7 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute7 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute8"
                                                Try
                                                    INI_USER_extensionAttribute8 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute8 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute9"
                                                Try
                                                    INI_USER_extensionAttribute9 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute9 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute10"
                                                Try
                                                    INI_USER_extensionAttribute10 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute10 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute11"
                                                Try
                                                    INI_USER_extensionAttribute11 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute11 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute12"
                                                Try
                                                    INI_USER_extensionAttribute12 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute12 = "NoValueSet"
                                                End Try
                                            Case "USER_extensionAttribute13"
                                                Try
                                                    INI_USER_extensionAttribute13 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute13 = "NoValueSet"
                                                End Try
                                            ' This is the last extensionAttribute Case. A name
                                            ' such as USER_extensionAttribute15 matches no Case
                                            ' and is dropped without a message.
                                            Case "USER_extensionAttribute14"
                                                Try
                                                    INI_USER_extensionAttribute14 = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_extensionAttribute14 = "NoValueSet"
                                                End Try
                                            Case "USER_Description"
                                                Try
                                                    INI_USER_Description = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_Description = "NoValueSet"
                                                End Try
                                            Case "USER_personalTitle"
                                                Try
                                                    INI_USER_personalTitle = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_personalTitle = "NoValueSet"
                                                End Try
                                            Case "USER_employeeType"
                                                Try
                                                    INI_USER_employeeType = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_employeeType = "NoValueSet"
                                                End Try
                                            Case "USER_st"
                                                Try
                                                    INI_USER_st = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_st = "NoValueSet"
                                                End Try
                                            ' The Case text USER_CO matches the writer's attribute
                                            ' name. Because comparison ignores case, a file with
                                            ' USER_co or USER_Co also loads into this field.
                                            Case "USER_CO"
                                                Try
                                                    INI_USER_CO = Convert.ToString(ValueContent)
                                                Catch ex As Exception
                                                    INI_USER_CO = "NoValueSet"
                                                End Try
                                            ' This is the only Case that does more than one
                                            ' assignment. If a step after the first assignment
                                            ' throws, the Catch below puts INI_USER_info back to
                                            ' the sentinel even though the string itself had been
                                            ' read.
                                            Case "USER_info"
                                                Try
                                                    INI_USER_info = Convert.ToString(ValueContent)

                                                    ' Split breaks on the whole Environment.NewLine
                                                    ' string, which is CR+LF on Windows. For example,
                                                    ' "Line A" + CR+LF + "Line B" gives the array {"Line
                                                    ' A", "Line B"}. An empty value gives a single empty
                                                    ' element.
                                                    CurrentUser.InfoArr = Split(INI_USER_info, Environment.NewLine)

                                                    ' ReDim Preserve sets the upper bound to 9, so the
                                                    ' array always has exactly 10 entries, whatever
                                                    ' Split returned. For example, three lines keep
                                                    ' indexes 0 to 2 and gain new slots 3 to 9. Twelve
                                                    ' lines keep only the first ten and lose the last
                                                    ' two.
                                                    ReDim Preserve CurrentUser.InfoArr(9)
                                                    ' The new slots that ReDim creates are Nothing. This
                                                    ' loop turns them into String.Empty, so after it
                                                    ' every one of the 10 entries is a non-Nothing
                                                    ' string.
                                                    For i = 0 To 9
                                                        If CurrentUser.InfoArr(i) Is Nothing Then
                                                            CurrentUser.InfoArr(i) = String.Empty
                                                        End If
                                                    Next
                                                Catch ex As Exception
                                                    ' Only INI_USER_info is reset here. Depending on
                                                    ' which step failed, CurrentUser.InfoArr may already
                                                    ' hold the new split lines or may still hold its
                                                    ' previous content.
                                                    INI_USER_info = "NoValueSet"
                                                End Try
                                        End Select
                                    ' The inner Select Case on FieldContent has no Case Else, so
                                    ' unknown attribute names on an Option element do nothing, and
                                    ' this outer Case Else is the only place a message appears.
                                    ' For example, an element <Item a="1" b="2" /> produces two
                                    ' message boxes.
                                    Case Else
                                        ' This shows one message box for every attribute of any
                                        ' element that is not named Option. Reading then continues
                                        ' with the next attribute.
                                        MsgBox("User XML Undefined")
                                End Select

                            Loop
                        End If
                    ' Values are taken only from attributes. Element text and comments are only
                    ' echoed to the console and never stored.
                    Case XmlNodeType.Text
                        ' XMLUserWriter never writes element text or comments, so these two Cases
                        ' only fire for XML that came from somewhere else.
                        Console.WriteLine("Es folgt ein Text: " & .Value)
                    Case XmlNodeType.Comment
                        Console.WriteLine("Es folgt ein Kommentar: " & .Value)
                End Select
            Loop
            Finally
            'XmlReader schließen und Ressourcen freigeben
            .Close()
            End Try

        End With

        ' The reader has already been closed above. This line only drops the reference.
        xmlReader = Nothing

    End Sub



    ''' <summary>
    ''' This writes the default settings file. There is one Option element per field. The USER_
    ''' attribute holds the display label, and Inputtype, Valuelist and Visible hold that field's
    ''' input settings. Any existing file at XMLFile is overwritten.
    ''' </summary>
    Sub XMLUserConfigWriter(XMLFile As String)
        'http://msdn.microsoft.com/de-de/library/ms256071.aspx
        'http://www.add-in-express.com/creating-addins-blog/2015/01/20/outlook-global-address-list-exchange/
        'https://msdn.microsoft.com/en-us/library/cc245490.aspx
        'https://blogs.technet.microsoft.com/exovoss/2011/01/31/active-directory-attribute-mappings-to-ldif-and-friendly-names/
        'http://www.add-in-express.com/creating-addins-blog/2015/01/20/outlook-global-address-list-exchange/

        Try
            'XML Writer Object instantiieren
            Dim unicodeencoding As New System.Text.UnicodeEncoding()

            ' A new UnicodeEncoding() is UTF-16 little-endian with a byte order mark. That is the
            ' same encoding XMLUserWriter uses for the data file.
            Dim xmlWriter As New XmlTextWriter(XMLFile, unicodeencoding)

            'Einrückung für Lesbarkeit einstellen
            xmlWriter.Formatting = Formatting.Indented
            ' Together with Formatting.Indented, this puts each Option element on its own line,
            ' indented four spaces. The layout matches the one XMLUserWriter uses.
            xmlWriter.Indentation = 4

            'Das XML-Dokument beginnen
            xmlWriter.WriteStartDocument()

            'Ein erstes Element schreiben
            xmlWriter.WriteStartElement("Optionen")

            '---------------------------------------------------------------------------

            xmlWriter.WriteStartElement("Option")
            ' The attribute name must match the USER_ name that the data file and XMLUserReader
            ' use. The value is only the label text.
            xmlWriter.WriteAttributeString("USER_PhysicalDeliveryOfficeName", "Büro")
            ' Every default entry uses the same settings: Inputtype "Text", an empty Valuelist and
            ' Visible "True". Only the label changes from field to field.
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            ' WriteAttributeString with an empty value still writes the attribute, as
            ' Valuelist="". The attribute is therefore present in every entry, even when it holds
            ' nothing.
            xmlWriter.WriteAttributeString("Valuelist", "")
            ' Visible is written as the text "True". XML attributes carry no type, so any code
            ' that reads this setting has to interpret the string itself.
            xmlWriter.WriteAttributeString("Visible", "True")
            ' Each entry here carries four attributes on one Option element, while an Option
            ' element in the data file carries just one. The element is closed in the short
            ' self-closing form.
            xmlWriter.WriteEndElement()


            ' Each entry starts a new Option element and writes all of its attributes before the
            ' element is ended. XmlTextWriter accepts attributes only directly after
            ' WriteStartElement, before any content, so new attributes must stay in that position.
            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_telephoneNumber", "Rufnummer")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_wWWHomepage", "Webseite")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_homePhone", "Privat")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_pager", "Funkruf")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_mobile", "Mobil")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_facsimileTelephoneNumber", "Fax")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_ipPhone", "IP-Telefon")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            ' A label may contain spaces and slashes. The writer puts quotes around the whole
            ' attribute value, so the label is stored in one piece.
            xmlWriter.WriteAttributeString("USER_title", "Anrede / Titel")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_department", "Abteilung")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_company", "Firma")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_initials", "Initialien")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_postofficebox", "Postfach")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_streetAdress", "Strasse")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_postalcode", "PLZ")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_l", "Ort")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            ' The fourteen extensionAttribute labels carry the same numbers as their attribute
            ' names, 1 through 14. Each entry is keyed by its own distinct attribute name.
            xmlWriter.WriteAttributeString("USER_extensionAttribute1", "Benutzerdefiniert 1")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute2", "Benutzerdefiniert 2")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute3", "Benutzerdefiniert 3")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute4", "Benutzerdefiniert 4")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute5", "Benutzerdefiniert 5")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute6", "Benutzerdefiniert 6")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute7", "Benutzerdefiniert 7")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute8", "Benutzerdefiniert 8")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute9", "Benutzerdefiniert 9")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute10", "Benutzerdefiniert 10")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute11", "Benutzerdefiniert 11")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute12", "Benutzerdefiniert 12")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute13", "Benutzerdefiniert 13")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_extensionAttribute14", "Benutzerdefiniert 14")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_Description", "Beschreibung")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            'Private Adresse USER_personalTitle
            'Private Adresse USER_employeeType


            xmlWriter.WriteStartElement("Option")
            ' personalTitle and employeeType get no entry in this file, so the default file starts
            ' without settings for those two fields.
            xmlWriter.WriteAttributeString("USER_st", "Bundesland / Kanton")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            xmlWriter.WriteAttributeString("USER_CO", "Land / Region")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("Option")
            ' USER_info is the last entry, as it is in XMLUserWriter. It gets Inputtype "Text"
            ' like every other entry here, even though the reader treats its value as several
            ' lines.
            xmlWriter.WriteAttributeString("USER_info", "Anmerkung")
            xmlWriter.WriteAttributeString("Inputtype", "Text")
            xmlWriter.WriteAttributeString("Valuelist", "")
            xmlWriter.WriteAttributeString("Visible", "True")
            ' After this entry, only the Optionen root is still open. The WriteEndElement below
            ' closes it, and Close then flushes the output and releases the file.
            xmlWriter.WriteEndElement()


            'Aktuelles Element (Option) beenden
            xmlWriter.WriteEndElement()

            '---------------------------------------------------------------------------

            'Dokument beenden
            xmlWriter.Close()

        Catch ex As Exception
            ' Failure is reported only through this message box. The Sub has no return value, and
            ' the exception does not reach the caller.
            MessageBox.Show(ex.ToString(), "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Module
