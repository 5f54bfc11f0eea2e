' Keeps the program's settings in module-level fields and saves them to, or loads them from, an
' XML file. The writer emits an Optionen root holding one Option element per setting, each with a
' single attribute. The reader walks that file node by node and copies each recognised attribute
' back into the matching field. The fields are shared state: callers fill them before writing and
' read them after loading.
Imports System
Imports System.Xml
Imports System.Text
Imports System.Windows.Forms
Imports System.Diagnostics
Module ModXML
	''' <summary>
	''' Both routines take a parameter with this same name, which shadows this field inside them.
	''' </summary>
	Public IniFile As String = String.Empty
	Public INI_NoLog As Boolean = False
	Public INI_MailLogsOverMail As Boolean = False
	Public INI_Language As String = "Deutsch"
	Public INI_Version As Integer = 1
	Public INI_AdminUserEmail As String = String.Empty
	Public INI_ServiceAccountEmail As String = String.Empty
	Public INI_Domain As String = String.Empty
	Public INI_ApplicationName As String = String.Empty
	''' <summary>
	''' Overwrites the file as UTF-16 text. Any exception is shown in a message box rather than
	''' passed to the caller.
	''' </summary>
	Sub XMLGMailWriter(ByVal IniFile As String)
		Try
			Dim m_Write As New UnicodeEncoding
			Dim m_xmltd As XmlTextWriter = New XmlTextWriter(IniFile, m_Write)

			With m_xmltd
				.Formatting = Formatting.Indented
				.Indentation = 4

				.WriteStartDocument()
				.WriteStartElement("Optionen")

				.WriteStartElement("Option")
				' The version is always written as the literal 1, not from INI_Version.
				.WriteAttributeString("IniVersion", "1")
				.WriteEndElement()
				.WriteStartElement("Option")
				.WriteAttributeString("AdminUserEmail", INI_AdminUserEmail)
				.WriteEndElement()
				.WriteStartElement("Option")
				.WriteAttributeString("ServiceAccountEmail", INI_ServiceAccountEmail)
				.WriteEndElement()
				.WriteStartElement("Option")
				.WriteAttributeString("Domain", INI_Domain)
				.WriteEndElement()
				.WriteStartElement("Option")
				.WriteAttributeString("ApplicationName", INI_ApplicationName)
				.WriteEndElement()

				.WriteEndElement()
				.Close()
			End With
		Catch exp As Exception
			MessageBox.Show(exp.ToString, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub
	''' <summary>
	''' Settings absent from the file keep their current field values. DTDs are ignored and no
	''' resolver is set, so no external resources are fetched.
	''' </summary>
	Public Sub XMLGMailReader(ByVal IniFile As String)
		Dim m_xmltr As XmlReader = New XmlTextReader(IniFile) With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing}
		Dim m_xmlNodeName As String
		Dim m_xmlAttributeName As String
		Dim m_xmlAttributeWert As Object
		Try
		With m_xmltr
			While .Read
				Select Case .NodeType
					Case XmlNodeType.Element
						Console.WriteLine("Es folgt ein Element vom Typ " & .Name)
						m_xmlNodeName = .Name
						If .AttributeCount > 0 Then
							' Each Option attribute is matched case-sensitively against the cases
							' below, while the element name is compared in lower case.
							While .MoveToNextAttribute
								Console.WriteLine("Feldname: " & .Name & " -> Feldwert: " & .Value)
								m_xmlAttributeName = .Name
								m_xmlAttributeWert = .Value

								Select Case m_xmlNodeName.ToLower
									Case "option"
										Select Case m_xmlAttributeName
											Case "IniVersion"
												Try
													INI_Version = Convert.ToInt32(m_xmlAttributeWert)
												Catch exp As Exception
													' A non-numeric value such as "abc" makes
													' Convert.ToInt32 throw, so the version falls back
													' to 1.
													INI_Version = 1
												End Try
											Case "AdminUserEmail"
												Try
													INI_AdminUserEmail = Convert.ToString(m_xmlAttributeWert)
												Catch exp As Exception
													INI_AdminUserEmail = ""
												End Try
											Case "ServiceAccountEmail"
												Try
													INI_ServiceAccountEmail = Convert.ToString(m_xmlAttributeWert)
												Catch exp As Exception
													INI_ServiceAccountEmail = ""
												End Try
											Case "Domain"
												Try
													INI_Domain = Convert.ToString(m_xmlAttributeWert)
												Catch exp As Exception
													INI_Domain = ""
												End Try
											Case "ApplicationName"
												Try
													INI_ApplicationName = Convert.ToString(m_xmlAttributeWert)
												Catch exp As Exception
													INI_ApplicationName = ""
												End Try

										End Select
									' Each attribute on an element other than Option writes one
									' error entry to the event log.
									Case Else
										WriteToEventLog("XML Data UNDEFINED!", Application.ProductName, EventLogEntryType.Error, "Application")
								End Select

							End While
						End If
					Case XmlNodeType.Text
						Console.WriteLine("Es folgt ein Text: " & .Value)
					Case XmlNodeType.Comment
						Console.WriteLine("Es folgt ein Kommentar: " & .Value)
				End Select
			End While
			.Close()
		End With
		Finally
			' Runs even when Read throws on malformed XML; that exception still reaches the
			' caller, since there is no Catch.
			m_xmltr.Close()
		End Try
	End Sub
End Module
