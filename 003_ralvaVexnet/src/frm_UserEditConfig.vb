' Lets the user view and edit per-language XML files named "ci-edit-lng-<code>.xml", each a root
' element holding Option elements that carry one attribute, whose name is a text key and whose
' value is the display text. Choosing a language in cbLanguages turns the entry's text into a file
' name with GetLngCode, and DisplayLanguageFileValues loads that file into two list-view columns.
' A floating TextBox edits a value cell in place, and bnSave writes the edited rows back through
' EditLanguageFile. When both INI_EWSIsConfigured and INI_EWSXML are set, file contents are read,
' created and deleted through garbeLor.cWServiceMailbox templates instead of only the folder
' PathForOpen. The current file name lives in lblLng.Text, unsaved edits are tracked by
' isModified, and SetButton turns both into enabled states after every change. A country panel
' lists the keys of LC, filters them and creates a new language file from a built-in set of
' English defaults.
Option Compare Text

Imports System.Xml
Imports System.IO
Imports System.Text

Public Class frm_UserEditConfig

    ''' <summary>
    ''' Created in Load over lvwLngValues; its MyScroll event hides the cell editor, because after
    ''' scrolling the editor's bounds no longer match the cell it was placed on.
    ''' </summary>
    Private WithEvents sl As ScrollListener
    ''' <summary>
    ''' Set only at the end of Load, so cbLanguages_SelectedIndexChanged ignores selection changes
    ''' raised while the form is still being set up.
    ''' </summary>
    Private StartupComplete As Boolean = False
    ''' <summary>
    ''' True once a list value has been committed and not yet saved or rejected; SetButton uses it
    ''' to lock language switching, adding and removing so edits cannot be silently replaced.
    ''' </summary>
    Private isModified As Boolean = False

    ''' <summary>
    ''' Hit-test result from the last double-click, kept so the Enter handler knows which row's
    ''' value cell to overwrite.
    ''' </summary>
    Private hitinfo As ListViewHitTestInfo
    ''' <summary>
    ''' Single TextBox reused as an in-place editor for the value column; it is parented to the list
    ''' view in Load and shown only while a cell is being edited.
    ''' </summary>
    Private tbLVHelper As New TextBox
    Public InfoNumericExist As Boolean = False

    Public iuserinfo As String()
    Public iinfo As String()

    Private XMLConfigFile As String = String.Empty
    Private XMLConfigText As String = String.Empty

    ''' <summary>
    ''' UI texts start as German defaults; Load replaces them according to INI_Language, and
    ''' XMLUserTextReader can replace them again from Option attributes.
    ''' </summary>
    Public frmEdit_TxtTextHeader As String = "Bearbeiten:"
    Public frmEdit_Label1Text As String = "Doppelklicken um einen Eintrag zu bearbeiten..."
    Public frmEdit_Label2Text As String = "Active-Directory (original Eintrag)"
    Public frmEdit_Label3Text As String = "XML-Eintrag (geänderter Eintrag)"
    Public frmEdit_Label4Text As String = "Farbschema:"
    Public frmEdit_LabelGivenName As String = "Vorname:"
    Public frmEdit_LabelSurname As String = " Nachname:"
    Public frmEdit_btnClearText As String = "Zurücksetzen"
    Public frmEdit_btnOKText As String = "OK"
    Public frmEdit_btnCancelText As String = "Abbrechen"
    Public frmEdit_Button1Text As String = "AD-Schreiben"

    Public frmEdit_lvwDescription As String = "Bezeichner"
    Public frmEdit_lvwValuetext As String = "Wert"
    Public frmEEdit_TxtTextHeader As String = "Bearbeiten:"
    Public frmEdit_cbRerunText As String = "OK führt CylaVik aus zur Aktualisierung der Signaturen (rerun)"

#Region "Form Functions"

    ''' <summary>
    ''' Wires the cell editor and scroll events, picks German or English texts, builds the two list
    ''' columns, fills the country list and sets button states; StartupComplete is set last so combo
    ''' events raised earlier are ignored.
    ''' </summary>
    Private Sub frm_UserEdit_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ''neues ScrollEvent
        sl = New ScrollListener(lvwLngValues)
        ''init liste der Länder
        modEditLng.InitLC()


        ''neuen Eventhandler für TextKeyPress
        tbLVHelper.Hide()
        ' Making the list view the parent means SubItem bounds, which are in list-view client
        ' coordinates, can be assigned to the editor's Bounds without conversion.
        tbLVHelper.Parent = lvwLngValues
        AddHandler tbLVHelper.KeyPress, AddressOf tbLVHelper_KeyPress
        AddHandler tbLVHelper.LostFocus, AddressOf tbLVHelper_LostFocus

        ''Scroll-Event initialisieren
        AddHandler sl.MyScroll, AddressOf sl_MyScroll

        ''ListView konfigurieren
        lvwLngValues.View = View.Details
        ' Columns are cleared before the two are added below, so the list always has exactly a
        ' description column and a value column.
        lvwLngValues.Columns.Clear()
        lvwLngValues.GridLines = True
        lvwLngValues.FullRowSelect = True

        ' Any INI_Language beginning with "de" in any letter case, such as "de-AT", selects the
        ' German texts; every other value, including an empty one, selects English.
        If (garbeLor.mySettings.INI_Language.ToLower.StartsWith("de")) Then
            frmEdit_TxtTextHeader = "CylaVik - Konfigurieren"
            frmEdit_Label1Text = "Doppelklicken um einen Eintrag zu bearbeiten..."
            frmEdit_Label2Text = "Active-Directory (original Eintrag)"
            frmEdit_Label3Text = "XML-Eintrag (geänderter Eintrag)"
            frmEdit_Label4Text = "Farbschema:"
            frmEdit_LabelGivenName = "Vorname:"
            frmEdit_LabelSurname = "Nachname:"
            frmEdit_btnClearText = "Zurücksetzen"
            frmEdit_Button1Text = "AD-Schreiben"
            frmEdit_lvwDescription = "Bezeichner"
            frmEdit_lvwValuetext = "Wert"
            frmEdit_btnOKText = "OK"
            frmEdit_btnCancelText = "Abbrechen"
            frmEEdit_TxtTextHeader = "Eintrag Bearbeiten"
            frmEdit_cbRerunText = "OK führt CylaVik aus zur Aktualisierung der Signaturen (rerun)"
        Else
            frmEdit_TxtTextHeader = "CylaVik - Configure"
            frmEdit_Label1Text = "Doubleclick for edit entry..."
            frmEdit_Label2Text = "Active-Directory (original entry)"
            frmEdit_Label3Text = "XML-Entry (changed entry)"
            frmEdit_Label4Text = "Color-Scheme:"
            frmEdit_LabelGivenName = "Givenname:"
            frmEdit_LabelSurname = "Surname:"
            frmEdit_btnClearText = "Reset"
            frmEdit_Button1Text = "Write to AD"
            frmEdit_lvwDescription = "Description"
            frmEdit_lvwValuetext = "Value"
            frmEdit_btnOKText = "OK"
            frmEdit_btnCancelText = "Cancel"
            frmEEdit_TxtTextHeader = "Edit entry"
            frmEdit_cbRerunText = "OK runs CylaVik for refresh Signatures (rerun)"
        End If

        ''Label-Text anpassen
        Me.Text = frmEdit_TxtTextHeader & " " & "(" & CurrentUser.sAMAccountName & ")"
        ' Only the title and Label1 are applied here; the other text fields are kept for code that
        ' reads them.
        Label1.Text = frmEdit_Label1Text

        ''Spalten hinzufügen
        lvwLngValues.Columns.Add(frmEdit_lvwDescription, 200, HorizontalAlignment.Left)
        ' Starting widths of 200 and 250 pixels; ResizeElements right after may override both when
        ' the form is wider than 500 pixels.
        lvwLngValues.Columns.Add(frmEdit_lvwValuetext, 250, HorizontalAlignment.Left)

        ''Kontrolle des Ausblendepanels
        pnlCountries.Visible = False

        ''Kontrolle der Countr-List
        FillCountryList()

        ''Größe der Objekte anpassen
        ResizeElements()

        ''Buttons einstellen
        SetButton()

        ''Ladevorgang abgeschlossen
        StartupComplete = True

    End Sub

    ''' <summary>
    ''' Fill the country list with all known countries
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillCountryList()
        ''Liste leeren
        lbCountries.Items.Clear()

        Try
            ' One list entry per key of LC, in the order the keys enumerate; PerformCountrySearch
            ' rebuilds the same list with a filter.
            For Each cLanguageItem As String In LC.Keys
                lbCountries.Items.Add(cLanguageItem)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Change the controls behavior
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetButton()
        ' Derives every control's enabled state from isModified, the combo contents and the
        ' country selection, so it must be called after each of those changes.
        Try
            ''Kontrolle
            ''Sind keine Sprachpakete vorhanden -> edit Combo disabled

            If (cbLanguages.Items.Count < 1) Then
                ' With no language files at all, the label and list are reset so no stale values
                ' from a previous file remain visible.
                cbLanguages.Enabled = False
                lblLng.Text = "-"

                lvwLngValues.Items.Clear()
            Else
                cbLanguages.Enabled = True
            End If

            ''Länderreiter abschließen; ?keine Auswahl
            If (lbCountries.SelectedItems.Count = 0) Then
                lblLngCode.Text = "-"
            End If

            ' Save and reject are only meaningful while there are uncommitted changes.
            bnSave.Enabled = isModified
            bnReject.Enabled = isModified

            ''Button Löschen Language
            bnAddLng.Enabled = Not isModified

            ' This later assignment decides the combo's final state: while edits are pending the
            ' user cannot switch to another file and lose them.
            cbLanguages.Enabled = Not isModified
            bnCreateNewLng.Enabled = (lbCountries.SelectedItems.Count > 0)

            ' Removal needs both a selected language and no pending edits; with SelectedIndex at
            ' -1 the RemoveAt in bnRemoveLng_Click would fail.
            bnRemoveLng.Enabled = ((Not isModified) AndAlso (cbLanguages.SelectedIndex > -1))

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Reads an XML file (bIsFile True, sXML is a path) or XML text (bIsFile False) and copies
    ''' attributes of Option elements into the matching public text fields; attribute names that
    ''' match no case are ignored.
    ''' </summary>
    Public Sub XMLUserTextReader(ByVal sXML As String, ByVal bIsFile As Boolean)

        ''Physikalische Datei?
        Dim xmlFile As XmlReader = Nothing

        ''Wenn der String ein Pfad zu einer Datei ist, dann Datei öffnen, 
        ''andernfallsmit dem STring als XML arbeiten
        If (bIsFile) Then
            ''XmlReader-Instanz erzeugen 
            xmlFile = New XmlTextReader(sXML) With {.XmlResolver = Nothing}
        Else
            ' In the text case the string itself is parsed, so sXML must hold a complete XML
            ' document, not a path.
            xmlFile = XmlReader.Create(New StringReader(sXML))
        End If

        ''XmlReader-Instanz 
        Dim reader As XmlReader
        reader = xmlFile
        Dim strElementName As String
        Dim strAttibName As String
        Dim objAttibValue As Object

        ' The reader is created before this Try, so a failure to open the file propagates without
        ' reaching the Finally; once reading starts, the Finally closes it even if parsing throws.
        Try

        ''Die Datei Zeile für Zeile einlesen 
        Do While (reader.Read)
            ''überprüfen, um welche Art von Knotentyp 
            ''es sich handelt 
            Select Case reader.NodeType
                ''Knoten ist vom Typ Element 
                Case Xml.XmlNodeType.Element
                    ''Name in die Konsole ausgeben 
                    Console.WriteLine("Es folgt ein Element vom Typ " + reader.Name)

                    ' Das Element in einer Variablen speichern.
                    strElementName = reader.Name

                    ''nun überprüfen, ob der Knoten Attribute besitzt 
                    If (reader.AttributeCount > 0) Then
                        ''enthaltene Attribute anzeigen 
                        Do While (reader.MoveToNextAttribute())
                            ''Attiutname und -wert anzeigen 
                            Console.WriteLine("Feldname: " + reader.Name + " -> Feldwert: " + reader.Value)

                            ' Existierende Feldnamen und Werte in je eine Variable speichern, um sie als 
                            ' Files ins AD schreiben zu können.
                            strAttibName = reader.Name
                            objAttibValue = reader.Value

                            ' Element names are compared in lower case, so "Option", "OPTION" and
                            ' "option" are all accepted.
                            If (strElementName.ToLower = "option") Then
                                ' Because of Option Compare Text at the top, this Select Case
                                ' matches attribute names case-insensitively; an attribute
                                ' "label1text" sets frmEdit_Label1Text just like "Label1Text".
                                Select Case strAttibName

                                    Case "TxtTextHeader"
                                        Try
                                            frmEdit_TxtTextHeader = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "EEditTxtTextHeader"
                                        Try
                                            frmEEdit_TxtTextHeader = Convert.ToString(objAttibValue)

                                        Catch ex As Exception
                                        End Try
                                    ' Both spellings are accepted; the files produced by XMLWriter
                                    ' and CreateLanguageFile use "cbRerun".
                                    Case "cbRerunText", "cbRerun"
                                        Try
                                            frmEdit_cbRerunText = Convert.ToString(objAttibValue)

                                        Catch ex As Exception
                                        End Try
                                    Case "Label1Text"
                                        Try
                                            frmEdit_Label1Text = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "Label2Text"
                                        Try
                                            frmEdit_Label2Text = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "Label3Text"
                                        Try
                                            frmEdit_Label3Text = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "Label4Text"
                                        Try
                                            frmEdit_Label4Text = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "LabelGivenName"
                                        Try
                                            frmEdit_LabelGivenName = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "LabelSurname"
                                        Try
                                            frmEdit_LabelSurname = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "btnClearText"
                                        Try
                                            frmEdit_btnClearText = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "btnOKText"
                                        Try
                                            frmEdit_btnOKText = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "btnCancelText"
                                        Try
                                            frmEdit_btnCancelText = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "Button1Text"
                                        Try
                                            frmEdit_Button1Text = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "lvwDescription"
                                        Try
                                            frmEdit_lvwDescription = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                    Case "lvwValuetext"
                                        Try
                                            frmEdit_lvwValuetext = Convert.ToString(objAttibValue)
                                        Catch ex As Exception
                                        End Try
                                End Select
                            Else
                                ' Written once for each attribute on any element other than
                                ' Option; a root element without attributes never reaches this
                                ' line.
                                WriteToEventLog("XML Data UNDEFINED!", EventLogEntryType.Error)
                            End If
                        Loop

                    End If
                Case Xml.XmlNodeType.Text
                    Console.WriteLine("Es folgt ein Text: " + reader.Value)
                Case Xml.XmlNodeType.Comment
                    Console.WriteLine("Es folgt ein Kommentar: " + reader.Value)

            End Select

        Loop
        ''nach Abarbeitung des Readers schließen 
        Finally
        ' Setting the variable to Nothing after Close drops the reference; the xmlFile variable
        ' still points to the same closed reader.
        reader.Close()
        reader = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Splits the form width evenly between the two columns; for widths of 500 or less the existing
    ''' column widths are kept.
    ''' </summary>
    Private Sub ResizeElements()
        If Me.Width > 500 Then
            Try
                ' Example: a form 800 pixels wide gives 800 / 2 - 20 = 380 pixels per column; if
                ' fewer than two columns exist yet, for instance on a resize before Load adds
                ' them, the indexing throws and is ignored.
                lvwLngValues.Columns(0).Width = CInt(Me.Width / 2 - 20)
                lvwLngValues.Columns(1).Width = CInt(Me.Width / 2 - 20)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub frm_UserEdit_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ResizeElements()
    End Sub

#End Region

#Region "Language Functions"

    ''' <summary>
    ''' Replaces the list contents with one row per Option element; in service mode the argument is
    ''' the XML text returned by Service_Template_Read, otherwise it is a file path.
    ''' </summary>
    Private Sub DisplayLanguageFileValues(ByVal path As String)
        ''Alle Einträge entfernen
        lvwLngValues.Items.Clear()

        Try
            Dim xDoc As New XmlDocument
            xDoc.XmlResolver = Nothing
            ''Welchen Server sollte man dazu verwenden?
            If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then
                ' LoadXml parses the string as content, which is why callers in service mode pass
                ' the template text rather than a path.
                xDoc.LoadXml(path)
            Else
                xDoc.Load(path)
            End If

            ''Nodelist erzeugen
            Dim xNodes As XmlNodeList = xDoc.GetElementsByTagName("Option")

            ' Only the first attribute of each Option is used; an Option without attributes makes
            ' Attributes(0) Nothing, and the resulting exception is rethrown to the caller.
            For Each node As XmlNode In xNodes
                Dim Description As String = node.Attributes(0).Name
                Dim Value As String = node.Attributes(0).Value

                ''wenn Value leer, dann Standardtext einsetzen
                If String.IsNullOrEmpty(Value.Trim) Then
                    ' Example: <Option btnOKText="   "/> becomes the row "btnOKText" | "N/A";
                    ' saving afterwards writes "N/A" into the file as the value.
                    Value = "N/A"
                End If

                ''Eintrag umsetzen
                lvwLngValues.Items.Add(Description).SubItems.Add(Value)
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes the list's value column back into the file at path by matching each Option's first
    ''' attribute name to a row's first column, then saves the document to the same path.
    ''' </summary>
    Private Sub EditLanguageFile(ByVal path As String)
        Try
            Dim xDoc As New XmlDocument
            xDoc.XmlResolver = Nothing
            xDoc.Load(path)

            ''Nodelist erzeugen
            Dim xNodes As XmlNodeList = xDoc.GetElementsByTagName("Option")

            For Each node As XmlNode In xNodes

                ''alle einträge der Listview durchgehen, ob änderungen 
                ''vorliegen
                For Each item As ListViewItem In lvwLngValues.Items
                    ' Names are compared in lower case; a row with no matching Option is ignored,
                    ' an Option with no matching row keeps its old value, and if two rows share a
                    ' name the later one wins.
                    If (node.Attributes(0).Name.ToLower = item.Text.ToLower) Then
                        node.Attributes(0).Value = item.SubItems(1).Text
                    End If
                Next
            Next

            ''Datei speichern
            xDoc.Save(path)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes a fresh language file at IniFile containing the same 15 default English entries as
    ''' CreateLanguageFile, indented by four spaces and encoded as UTF-16; an existing file at that
    ''' path is overwritten.
    ''' </summary>
    Private Sub XMLWriter(ByVal IniFile As String)
        ''LanguageFile anlegen
        Try
            ' Encoding.Unicode makes the file UTF-16, matching the declaration CreateLanguageFile
            ' writes.
            Dim myXmlTextWriter As New XmlTextWriter(IniFile, System.Text.Encoding.Unicode)

            myXmlTextWriter.Formatting = Formatting.Indented
            myXmlTextWriter.Indentation = 4

            myXmlTextWriter.WriteStartDocument()

            myXmlTextWriter.WriteStartElement("Optionen")

            ''Title
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("TxtTextHeader", "Edit:")
            myXmlTextWriter.WriteEndElement()

            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("EEditTxtTextHeader", "Edit entry")
            myXmlTextWriter.WriteEndElement()

            ''Label1.Text
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("Label1Text", "Doubleclick for edit entry...")
            myXmlTextWriter.WriteEndElement()

            ''Label2.Text
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("Label2Text", "Active-Directory (original entry)")
            myXmlTextWriter.WriteEndElement()

            ''Label3.Text
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("Label3Text", "XML-Entry (changed entry)")
            myXmlTextWriter.WriteEndElement()

            ''Label4.Text
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("Label4Text", "Color-Scheme:")
            myXmlTextWriter.WriteEndElement()

            ''Vorname
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("LabelGivenName", "Givenname:")
            myXmlTextWriter.WriteEndElement()

            ''Nachname
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("LabelSurname", "Surname:")
            myXmlTextWriter.WriteEndElement()

            ''Reset-Button
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("btnClearText", "Reset")
            myXmlTextWriter.WriteEndElement()

            ''OK-Button
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("btnOKText", "OK")
            myXmlTextWriter.WriteEndElement()

            ''Cancel Button
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("btnCancelText", "Cancel")
            myXmlTextWriter.WriteEndElement()

            ''Button Write to AD
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("Button1Text", "Write to AD")
            myXmlTextWriter.WriteEndElement()

            ''Description
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("lvwDescription", "Description")
            myXmlTextWriter.WriteEndElement()

            ''Value
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("lvwValuetext", "Value")
            myXmlTextWriter.WriteEndElement()

            ''ReRun
            myXmlTextWriter.WriteStartElement("Option")
            myXmlTextWriter.WriteAttributeString("cbRerun", "OK runs CylaVik for refresh Signatures (rerun)")
            myXmlTextWriter.WriteEndElement()


            myXmlTextWriter.WriteEndElement()

            ' Close flushes and releases the file, which CreateNewLanguage reads back with a
            ' StreamReader immediately after this call.
            myXmlTextWriter.Close()

        Catch ex As Exception
            ' Errors are only shown, not rethrown, so the calling code goes on to read and upload
            ' whatever was written.
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the default language document in memory: UTF-16 declaration, root element "Optionen",
    ''' then one Option per text key, and saves it to savePath.
    ''' </summary>
    Private Sub CreateLanguageFile(ByVal savePath As String)
        Try
            Dim xDoc As New XmlDocument
            Dim XMLdeclaration As XmlDeclaration = xDoc.CreateXmlDeclaration("1.0", "utf-16", Nothing)
            Dim newElem As XmlElement = xDoc.CreateElement("Optionen")

            ' The new document has no root yet, so DocumentElement is Nothing and the declaration
            ' simply becomes the first child; the root appended next follows it, as XML requires.
            xDoc.InsertBefore(XMLdeclaration, xDoc.DocumentElement)
            xDoc.AppendChild(newElem)

            ' AddSubNode appends to the root element, so these calls only work after the root has
            ' been appended above.
            AddSubNode(xDoc, "TxtTextHeader", "Edit:")
            AddSubNode(xDoc, "EEditTxtTextHeader", "Edit entry")

            AddSubNode(xDoc, "Label1Text", "Doubleclick for edit entry...")
            AddSubNode(xDoc, "Label2Text", "Active-Directory (original entry)")
            AddSubNode(xDoc, "Label3Text", "XML-Entry (changed entry)")
            AddSubNode(xDoc, "Label4Text", "Color-Scheme:")
            AddSubNode(xDoc, "LabelGivenName", "Givenname:")
            AddSubNode(xDoc, "LabelSurname", "Surname:")
            AddSubNode(xDoc, "btnClearText", "Reset")
            AddSubNode(xDoc, "btnOKText", "OK")
            AddSubNode(xDoc, "btnCancelText", "Cancel")
            AddSubNode(xDoc, "Button1Text", "Write to AD")
            AddSubNode(xDoc, "lvwDescription", "Description")
            AddSubNode(xDoc, "lvwValuetext", "Value")
            AddSubNode(xDoc, "cbRerun", "OK runs CylaVik for refresh Signatures (rerun)")

            xDoc.Save(savePath)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Appends to the document's root element an Option element with a single attribute named
    ''' sAttribute holding sValue; the document must already have a root element.
    ''' </summary>
    Private Sub AddSubNode(ByVal doc As XmlDocument, ByVal sAttribute As String, ByVal sValue As String)
        Try
            ' Without a root element this is Nothing and AppendChild fails with a
            ' NullReferenceException, which the XmlException handler below does not catch.
            Dim rootElement As XmlElement = doc.DocumentElement
            Dim newElement As XmlNode = doc.CreateElement("Option")
            Dim attribute As XmlAttribute = doc.CreateAttribute(sAttribute)

            attribute.InnerText = sValue
            newElement.Attributes.Append(attribute)
            rootElement.AppendChild(newElement)

        Catch xEx As XmlException
            Throw xEx
        End Try
    End Sub

    ''' <summary>
    ''' Shows the country panel over the whole form and puts the cursor in an empty search box.
    ''' </summary>
    Private Sub ShowLngPanel()
        Try
            pnlCountries.Dock = DockStyle.Fill
            pnlCountries.Visible = True

            ' If the box held text, clearing it raises TextChanged, whose search with an empty
            ' string matches every key, so the full country list reappears.
            tbLngSearch.Clear()
            tbLngSearch.Focus()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Private Sub HideLngPanel()
        pnlCountries.Visible = False
    End Sub

    ''' <summary>
    ''' Länderkennung extrahieren
    ''' </summary>
    ''' <param name="input"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLngCode(ByVal input As String) As String
        ' Extracts the language code from either a file name or a bracketed entry; if the
        ' delimiters are missing the Substring call throws and an empty string is returned.
        Dim result As String
        Try
            Dim iFrom As Integer
            Dim iTo As Integer

            ' Example: "ci-edit-lng-de.xml" takes the text between the last "-" and the last ".",
            ' giving "de".
            If (input.StartsWith("ci-edit-lng-")) Then
                iFrom = input.LastIndexOf("-") + 1
                iTo = input.LastIndexOf(".")
            Else
                ' Example: "Deutsch [de]" takes the text between the last "[" and the last "]",
                ' giving "de".
                iFrom = input.LastIndexOf("[") + 1
                iTo = input.LastIndexOf("]")
            End If

            result = input.Substring(iFrom, iTo - iFrom)
        Catch ex As Exception
            ' Example: "abc" has no "[" or "]", so iFrom is 0 and iTo is -1, the negative length
            ' throws, and the result is empty, which later gives the file name "ci-edit-lng-.xml".
            result = String.Empty
        End Try

        Return result
    End Function

    Private Sub bnAddLng_Click(sender As System.Object, e As System.EventArgs) Handles bnAddLng.Click
        ShowLngPanel()
    End Sub

    Private Sub cbLanguages_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbLanguages.SelectedIndexChanged
        ' Selection changes raised before Load finishes are skipped.
        If (StartupComplete) Then
            Me.Cursor = Cursors.WaitCursor

            ' The code is lowercased to form the file name, so entries "[DE]" and "[de]" refer to
            ' the same file.
            Dim strLng As String = GetLngCode(cbLanguages.Text)
            Dim strLngEditFile As String
            strLngEditFile = "ci-edit-lng-" & strLng.ToLower & ".xml"

            Try
                Dim sResult As String

                ''Language interpretieren
                If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then
                    ' In service mode the template text is fetched by file name and passed on as
                    ' XML content rather than as a path.
                    sResult = garbeLor.cWServiceMailbox.Service_Template_Read("_cylavik-settingfile_", strLngEditFile)
                    DisplayLanguageFileValues(sResult)
                Else
                    Dim firstLngFile As New IO.FileInfo(IO.Path.Combine(PathForOpen, strLngEditFile))
                    DisplayLanguageFileValues(firstLngFile.FullName)
                End If


                ' The file name is remembered here; bnSave, bnReject and bnRemoveLng all rebuild
                ' their target from this label.
                lblLng.Text = strLngEditFile
                SetButton()
            Catch ex As Exception
                MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                Me.Cursor = Cursors.Default
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Fills the language combo only once the form is shown, after Load has set StartupComplete, so
    ''' any selection made by the fill is loaded and displayed.
    ''' </summary>
    Private Sub frm_UserEditConfig_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ''Nach dem Laden des Formulars die vorhandenen Sprachpakete zuweisen
        modEditLng.GetAvailableEditLanguages(cbLanguages, True)
    End Sub

    ''' <summary>
    ''' Marks the current file as changed on any key press and refreshes the button states.
    ''' </summary>
    Private Sub tbEdit_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        isModified = True
        SetButton()
    End Sub

    Private Sub bnSave_Click(sender As System.Object, e As System.EventArgs) Handles bnSave.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Always writes into the local file under PathForOpen; in service mode the same file's
            ' full text is then uploaded.
            Dim fiLngFile As New IO.FileInfo(IO.Path.Combine(PathForOpen, lblLng.Text))
            Dim sFilename As String = fiLngFile.Name

            ''Lokales Schreiben
            EditLanguageFile(fiLngFile.FullName)

            ''Serverdaten bearbeiten (so vorhanden)
            If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then

                Dim sFileContent As String
                ' The file is read back only after EditLanguageFile has saved it, so the upload
                ' carries the edited values.
                Using sr As StreamReader = New StreamReader(fiLngFile.FullName)
                    sFileContent = sr.ReadToEnd
                End Using

                ' The upload reuses the local file name, so the template name stays equal to the
                ' name shown in lblLng.
                garbeLor.cWServiceMailbox.Service_Template_Create("_cylavik-settingfile_", sFilename, sFileContent)
            End If

            ''Datei geändert
            isModified = False

            ''Steuerelemente anpassen
            SetButton()

        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Discards edits by reloading the current file from its source, the service template or the
    ''' local folder, then clears isModified.
    ''' </summary>
    Private Sub bnReject_Click(sender As System.Object, e As System.EventArgs) Handles bnReject.Click
        Try
            Dim sFilename As String = lblLng.Text

            If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then
                DisplayLanguageFileValues(garbeLor.cWServiceMailbox.Service_Template_Read("_cylavik-settingfile_", sFilename))
            Else
                Dim fiLngFile As New IO.FileInfo(IO.Path.Combine(PathForOpen, sFilename))
                DisplayLanguageFileValues(fiLngFile.FullName)
            End If

            isModified = False
            SetButton()
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' After confirmation, deletes the current language either from the service or from disk,
    ''' removes it from the combo and selects the last remaining entry.
    ''' </summary>
    Private Sub bnRemoveLng_Click(sender As System.Object, e As System.EventArgs) Handles bnRemoveLng.Click
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim sFilename As String = lblLng.Text
            ''Lokales Schreiben
            Dim fiLngFile As New IO.FileInfo(IO.Path.Combine(PathForOpen, sFilename))

            If (MessageBox.Show("Möchten Sie die ausgewählte Sprachdatei wirklich löschen?", fiLngFile.Name & " löschen", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then

                ''Serverdaten bearbeiten (so vorhanden)
                If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then
                    ' In service mode the delete is skipped until the service reports
                    ' initialization complete, but the combo entry below is removed either way.
                    If modForEWS.EWSServiceInitComplete Then
                        garbeLor.cWServiceMailbox.Service_Template_Delete_Single("_cylavik-settingfile_", sFilename)
                    End If
                Else
                    fiLngFile.Delete()
                End If

                ''Sprache aus Langcombobox entfernen
                Me.cbLanguages.Items.RemoveAt(cbLanguages.SelectedIndex)
                ' Selecting the last entry raises SelectedIndexChanged, which loads that file;
                ' with an empty combo the index becomes -1 and nothing is loaded.
                Me.cbLanguages.SelectedIndex = cbLanguages.Items.Count - 1 'Most Recent
            End If

            SetButton()
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Places the editor exactly over the value cell of the row under the mouse; a double-click on
    ''' empty space leaves hitinfo.Item as Nothing and the error is shown in a message box.
    ''' </summary>
    Private Sub lvwLngValues_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwLngValues.MouseDoubleClick
        Try
            hitinfo = lvwLngValues.HitTest(e.X, e.Y)
            ' SubItems(1) is always the value column, so the first column cannot be edited.
            tbLVHelper.Bounds = hitinfo.Item.SubItems(1).Bounds
            tbLVHelper.Text = hitinfo.Item.SubItems(1).Text
            tbLVHelper.Show()
            tbLVHelper.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only hides the editor; text typed without pressing Enter is discarded.
    ''' </summary>
    Private Sub tbLVHelper_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        tbLVHelper.Hide()
    End Sub

    Private Sub tbLVHelper_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Try
            ' Keys.Enter and Keys.Escape have the character codes 13 and 27, so Chr turns them
            ' into the characters KeyPress reports.
            Select Case e.KeyChar
                Case Chr(Keys.Enter)
                    Dim value As String = tbLVHelper.Text

                    ''Bei Enter-Nullstring speichern? Dann Standardtext belassen
                    If (String.IsNullOrEmpty(value.Trim)) Then
                        ' Blank input becomes "N/A", the same placeholder
                        ' DisplayLanguageFileValues uses for empty values.
                        value = "N/A"
                    End If

                    ''Neuen Wert übernehmen
                    hitinfo.Item.SubItems(1).Text = value

                    ''Daten gespeichert
                    tbLVHelper_LostFocus(sender, Nothing)
                    ''Programmstatus setzen
                    isModified = True

                    ''GUI anpassen
                    SetButton()

                ' Escape closes the editor without touching the cell or isModified.
                Case Chr(Keys.Escape)
                    tbLVHelper_LostFocus(sender, Nothing)
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Scrolling moves the cells under a fixed editor, so the editor is hidden instead of left over
    ''' the wrong row.
    ''' </summary>
    Private Sub sl_MyScroll(ByVal sender As Object, ByVal e As EventArgs)
        tbLVHelper_LostFocus(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Changing a column's width moves the value cell, so the editor is hidden for the same reason.
    ''' </summary>
    Private Sub lvwLngValues_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles lvwLngValues.ColumnWidthChanging
        tbLVHelper_LostFocus(sender, Nothing)
    End Sub

#Region "Country Panel Events"

    ''' <summary>
    ''' Reuses the create button's handler, so a double-click creates a file for the selected
    ''' country just as the button does.
    ''' </summary>
    Private Sub lbCountries_DoubleClick(sender As Object, e As System.EventArgs) Handles lbCountries.DoubleClick
        ''simuliert Clicken des OK-Buttons CreatLngFile
        bnCreateNewLng.PerformClick()
    End Sub

    Private Sub lbCountries_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lbCountries.SelectedIndexChanged
        Dim sSelection As String

        ''Elementinhalt holen
        sSelection = lbCountries.GetItemText(lbCountries.SelectedItem)
        ' The code found for the selected key is kept in lblLngCode, which bnCreateNewLng_Click
        ' passes to CreateNewLanguage.
        lblLngCode.Text = GetCountryCode(sSelection, LC)

        SetButton()
    End Sub

    Private Sub btnCloseCountryPnl_Click(sender As Object, e As System.EventArgs) Handles btnCloseCountryPnl.Click
        HideLngPanel()
    End Sub

    Private Sub bnCreateNewLng_Click(sender As System.Object, e As System.EventArgs) Handles bnCreateNewLng.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The code is lowercased before it becomes part of the file name.
            CreateNewLanguage(lblLngCode.Text.ToLower)

            ''Sprachenliste aktualisieren

            modEditLng.GetAvailableEditLanguages(cbLanguages, True)


            ''Panel ausblenden
            HideLngPanel()
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Creates "ci-edit-lng-&lt;code&gt;.xml" for sLng locally or through the service, displays its
    ''' values, and in local mode adds and selects it in the combo; an empty code only refreshes the
    ''' buttons.
    ''' </summary>
    Private Sub CreateNewLanguage(ByVal sLng As String)
        Try
            If (Not String.IsNullOrEmpty(sLng)) Then
                Dim sFilename As String
                Dim fiLngFile As FileInfo
                sFilename = "ci-edit-lng-" & sLng.ToLower & ".xml"
                fiLngFile = New FileInfo(IO.Path.Combine(PathForOpen, sFilename))

                ''Verwendung des EWS-Servers
                ''Disclaimer existieren auf dem Server wenn EWS
                If mySettings.INI_EWSIsConfigured AndAlso mySettings.INI_EWSXML Then
                    ' The service template gets the bare file name, while the content is first
                    ' written to the local path under PathForOpen.
                    Dim strServiceFilename As String = fiLngFile.Name

                    ''File erzeugen
                    If modForEWS.EWSServiceInitComplete Then

                        ''File schreiben
                        XMLWriter(fiLngFile.FullName)
                        ' The file that XMLWriter just wrote and closed is read back in full so it
                        ' can be uploaded as the template content.
                        Dim sFileContent As String
                        Using sr As StreamReader = New StreamReader(fiLngFile.FullName)
                            sFileContent = sr.ReadToEnd
                        End Using

                        garbeLor.cWServiceMailbox.Service_Template_Create("_cylavik-settingfile_", strServiceFilename, sFileContent)

                        ''Anzeigen und Element hinzufügen zum Abarbeiten
                        ''display file
                        DisplayLanguageFileValues(garbeLor.cWServiceMailbox.Service_Template_Read("_cylavik-settingfile_", strServiceFilename))
                    End If
                Else
                    ''Verwendung der lokalen Daten
                    If (File.Exists(fiLngFile.FullName)) Then
                        ' An existing file is not overwritten; its name is still added to the
                        ' combo below and selected.
                        System.Windows.Forms.MessageBox.Show("Die Sprachdatei " & fiLngFile.Name & " existiert bereits")
                    Else
                        ''File erzeugen
                        CreateLanguageFile(fiLngFile.FullName)
                        ''Objekte anzeigen
                        DisplayLanguageFileValues(fiLngFile.FullName)
                    End If

                    Dim index As Integer
                    ' Selecting the new entry raises SelectedIndexChanged, which loads the file
                    ' again and updates lblLng.
                    index = cbLanguages.Items.Add(fiLngFile.Name)
                    cbLanguages.SelectedIndex = index
                End If
            End If

            SetButton()

        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the country list from the keys of LC, keeping keys that contain the trimmed search
    ''' text or, when rbContains is not checked, keys that start with it; both tests ignore letter
    ''' case.
    ''' </summary>
    Private Sub PerformCountrySearch(ByVal sCountryName As String)
        Try
            ''Liste leeren
            lbCountries.Items.Clear()

            For Each cLanguageItem As String In LC.Keys
                ' Example: search "str" keeps a key "Austria" in contains mode but drops it in
                ' starts-with mode; an empty search keeps every key in both modes.
                If (rbContains.Checked) Then
                    'suchen bis zur Länge des Sucheintrages, Groß-/Kleinschreibung unwichtig
                    If (cLanguageItem.ToLower.Contains(sCountryName.Trim().ToLower)) Then lbCountries.Items.Add(cLanguageItem)
                Else
                    ' The prefix test also runs when neither radio button is checked, since only
                    ' rbContains is tested.
                    If (cLanguageItem.ToLower.StartsWith(sCountryName.Trim().ToLower)) Then lbCountries.Items.Add(cLanguageItem)
                End If

            Next

            SetButton()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Filters the country list on every change of the search text.
    ''' </summary>
    Private Sub tbLngSearch_TextChanged(sender As System.Object, e As System.EventArgs) Handles tbLngSearch.TextChanged
        Try
            PerformCountrySearch(tbLngSearch.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Switching mode changes both radio buttons, so the search runs once for each of them with the
    ''' same result.
    ''' </summary>
    Private Sub rbStartsWith_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbStartsWith.CheckedChanged
        Try
            PerformCountrySearch(tbLngSearch.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub rbContains_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbContains.CheckedChanged
        Try
            PerformCountrySearch(tbLngSearch.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#End Region

End Class
