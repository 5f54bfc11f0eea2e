' Keeps the web settings in module-level fields and saves them to, or loads them from, an XML
' file. XMLWebWriter writes a root Optionen element that holds one Option element per setting,
' each with a single attribute named after that setting. XMLWebReader walks every node of such a
' file and assigns each recognized attribute back to its field. Both password fields pass through
' modCrypt on the way out and again on the way in, so the field holds a different form than the
' file does. Settings absent from the file keep whatever value the field already had, starting
' with the defaults below.
Option Strict Off
Option Explicit On

Imports System.Xml

Module WebXmlConfig
    'INI File Default Values
    Public INI_WebVersion As String = "0"
    Public INI_WebStartUpLanguage As String = String.Empty
    Public INI_WebUseProxy As Boolean = False
    Public INI_WebProxyAdress As String = String.Empty
    Public INI_WebProxyPort As String = String.Empty
    Public INI_WebProxyUser As String = String.Empty
    Public INI_WebProxyPass As String = String.Empty
    Public INI_WebProxyDomain As String = String.Empty
    Public INI_WebOWASignature As Boolean = False
    Public INI_WebWebServerUrl As String = String.Empty
    Public INI_WebZipPass As String = String.Empty
    Public INI_WebUserToStart As String = String.Empty
    ''' <summary>
    ''' Defaults to True, yet a WebUseTLS12 value that fails to parse sets it to False, not back to
    ''' this default.
    ''' </summary>
    Public INI_WebUseTLS12 As Boolean = True

    ''' <summary>
    ''' Creates or overwrites IniFile with every setting, in a fixed order. Any exception, such as
    ''' an unwritable path, is shown in a message box and swallowed, so callers get no sign that the
    ''' save failed.
    ''' </summary>
    Public Sub XMLWebWriter(ByVal IniFile As String)

        Try

            ' The parameterless UnicodeEncoding writes UTF-16 little-endian with a byte order
            ' mark, and the XML declaration names utf-16 to match.
            Dim uniEncode As New System.Text.UnicodeEncoding()
            Using XMLWriter As New XmlTextWriter(IniFile, uniEncode)

            With XMLWriter

                ' Mit Formatierung schreiben.
                .Formatting = Formatting.Indented

                ' Einrückung vier Zeichen.
                .Indentation = 4

                ' Dokument beginnen.
                .WriteStartDocument()

                ' Wurzelelement schreiben. Das ist <Optionen>
                .WriteStartElement("Optionen")

                ' Weitere Elemente schreiben
                .WriteStartElement("Option")
                ' A literal, so the file always records version 1 regardless of INI_WebVersion.
                .WriteAttributeString("Version", "1")
                .WriteEndElement()

                'Web
                .WriteStartElement("Option")
                .WriteAttributeString("StartupLanguage", INI_WebStartUpLanguage)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' Boolean.ToString yields "True" or "False", which Convert.ToBoolean in the reader
                ' parses back.
                .WriteAttributeString("UseProxy", INI_WebUseProxy.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ProxyAdress", INI_WebProxyAdress)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ProxyPort", INI_WebProxyPort)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ProxyUser", INI_WebProxyUser)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' The field itself is overwritten, first with the PassWordCrypt result and then
                ' with PassWordEnCrypt of that result, while the file receives the PassWordCrypt
                ' form. If anything throws between these two assignments, the field is left
                ' holding the PassWordCrypt form.
                INI_WebProxyPass = modCrypt.PassWordCrypt(INI_WebProxyPass)
                .WriteAttributeString("ProxyPass", INI_WebProxyPass)
                INI_WebProxyPass = modCrypt.PassWordEnCrypt(INI_WebProxyPass)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ProxyDomain", INI_WebProxyDomain)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' A Boolean is passed where a string is expected; Option Strict Off lets it
                ' convert implicitly to "True" or "False", the same text the other flags write.
                .WriteAttributeString("WebOWASignature", INI_WebOWASignature)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("WebServerUrl", INI_WebWebServerUrl)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("WebUseTLS12", INI_WebUseTLS12.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' Same two-step handling as ProxyPass: the file gets the PassWordCrypt output, and
                ' the field is reassigned with PassWordEnCrypt of it.
                INI_WebZipPass = modCrypt.PassWordCrypt(INI_WebZipPass)
                .WriteAttributeString("ZipPass", INI_WebZipPass)
                INI_WebZipPass = modCrypt.PassWordEnCrypt(INI_WebZipPass)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("WebUserToStart", INI_WebUserToStart)
                .WriteEndElement()

                ' Element </Optionen> schreiben.
                .WriteEndElement()

                ' Daten in Datei schreiben, das Dokument beenden und XMLTextWriter schließen.
                .Close()

            End With

            End Using

        Catch e As Exception

            MessageBox.Show(e.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Reads IniFile node by node and sets the matching fields as attributes are met. There is no
    ''' Try here, so a missing file or malformed XML propagates to the caller, possibly after some
    ''' fields were already assigned. If an attribute appears twice, the later one wins.
    ''' </summary>
    Public Sub XMLWebReader(ByVal IniFile As String)

        Dim fieldread As String
        Dim fieldname As String
        Dim fieldvalue As String

        Using XMLReader As XmlReader = New XmlTextReader(IniFile)

        With XMLReader

            Do While .Read() = True

                Select Case .NodeType

                    Case XmlNodeType.Element
                        Console.WriteLine("Es folgt ein Element vom Typ " & .Name)

                        ' The element name is saved before MoveToNextAttribute moves the reader
                        ' onto attributes, where .Name becomes the attribute name.
                        fieldread = .Name

                        ' The root Optionen carries no attributes, so it is passed over here
                        ' rather than reaching the Case Else error message.
                        If .AttributeCount > 0 Then

                            While .MoveToNextAttribute

                                Console.WriteLine("Feldname: " & .Name & " -> Feldwert: " & .Value)

                                fieldname = .Name
                                fieldvalue = .Value

                                ' Lowercased, so Option, OPTION and option all match. Any other
                                ' element that carries attributes shows one error box per
                                ' attribute.
                                Select Case fieldread.ToLower

                                    Case "option"

                                        ' Attribute names not listed below fall through silently,
                                        ' since this Select has no Case Else.
                                        Select Case fieldname

                                            Case "Version"

                                                Try

                                                    ' Whatever text the file holds is stored as is, e.g.
                                                    ' "1" from the writer.
                                                    INI_WebVersion = Convert.ToString(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebVersion = "0"

                                                End Try


                                            Case "StartupLanguage"

                                                Try

                                                    INI_WebStartUpLanguage = Convert.ToString(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebStartUpLanguage = ""

                                                End Try

                                            Case "UseProxy"

                                                Try

                                                    ' Convert.ToBoolean accepts "True" or "False" in any
                                                    ' letter case. Something like "yes" throws
                                                    ' FormatException, and the catch sets False.
                                                    INI_WebUseProxy = Convert.ToBoolean(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebUseProxy = False

                                                End Try

                                            Case "ProxyAdress"

                                                Try

                                                    INI_WebProxyAdress = Convert.ToString(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebProxyAdress = ""

                                                End Try

                                            Case "ProxyPort"

                                                Try

                                                    INI_WebProxyPort = Convert.ToString(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebProxyPort = ""

                                                End Try

                                            Case "ProxyUser"

                                                Try

                                                    INI_WebProxyUser = Convert.ToString(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebProxyUser = ""

                                                End Try

                                            Case "ProxyPass"

                                                Try

                                                    INI_WebProxyPass = Convert.ToString(fieldvalue)
                                                    ' Applies PassWordEnCrypt to the stored
                                                    ' PassWordCrypt text, mirroring the writer's last
                                                    ' step. After loading, the field therefore holds the
                                                    ' same form the writer leaves in it,
                                                    ' PassWordEnCrypt(PassWordCrypt(x)).
                                                    INI_WebProxyPass = modCrypt.PassWordEnCrypt(INI_WebProxyPass)

                                                Catch ex As Exception

                                                    INI_WebProxyPass = ""

                                                End Try

                                            Case "ProxyDomain"

                                                Try

                                                    INI_WebProxyDomain = Convert.ToString(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebProxyDomain = ""

                                                End Try

                                            Case "WebOWASignature"

                                                Try

                                                    INI_WebOWASignature = Convert.ToBoolean(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebOWASignature = False

                                                End Try

                                            Case "WebServerUrl"

                                                Try

                                                    INI_WebWebServerUrl = Convert.ToString(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebWebServerUrl = ""

                                                End Try

                                            Case "WebUseTLS12"

                                                Try

                                                    INI_WebUseTLS12 = Convert.ToBoolean(fieldvalue)

                                                Catch ex As Exception

                                                    ' Falls back to False, not to the True default of
                                                    ' the field.
                                                    INI_WebUseTLS12 = False

                                                End Try

                                            Case "ZipPass"

                                                Try

                                                    INI_WebZipPass = Convert.ToString(fieldvalue)
                                                    ' Same treatment as ProxyPass, so the field ends up
                                                    ' in the form the writer leaves behind.
                                                    INI_WebZipPass = modCrypt.PassWordEnCrypt(INI_WebZipPass)

                                                Catch ex As Exception

                                                    INI_WebZipPass = ""

                                                End Try

                                            Case "WebUserToStart"

                                                Try

                                                    INI_WebUserToStart = Convert.ToString(fieldvalue)

                                                Catch ex As Exception

                                                    INI_WebUserToStart = ""

                                                End Try

                                        End Select

                                    Case Else

                                        ' Shown once for each attribute of the unexpected element,
                                        ' so an element with three attributes produces three
                                        ' boxes.
                                        MessageBox.Show("XML Undefined", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                                End Select

                            End While

                        End If

                    Case XmlNodeType.Text
                        ' Text and comment nodes are only traced to the console; settings are read
                        ' only from attributes.
                        Console.WriteLine("Es folgt ein Text: " & .Value)

                    Case XmlNodeType.Comment
                        Console.WriteLine("Es folgt ein Kommentar: " & .Value)

                End Select

            Loop

            ' Closes explicitly inside the Using block, which disposes the reader again on exit.
            .Close()

        End With

        End Using

    End Sub

End Module
