' Stand-in for the cloud portal's SOAP service RequestPageHttp.asmx (namespace http://tempuri.org/,
' SOAP 1.1 as BasicHttpBinding sends it) that 003's WebRequestPage calls. Every call carries the
' password, web code and customer number veiled as SecurityCI.CryptEncryptCI makes them ("Xw", 4
' characters, Base64 of the UTF-8 text, 6 characters); the web code and customer number must be a
' customer's of the store. The licence question is always refused.
Imports System.Net
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class SoapService

    Private Const Tns As String = "http://tempuri.org/"
    Private Shared ReadOnly XsiNs As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
    Private ReadOnly Store As PortalStore

    Public Sub New(ByVal store As PortalStore)
        Me.Store = store
    End Sub

    ''' <summary>
    ''' The text a CryptEncryptCI value veils, Nothing when the value has not that form.
    ''' </summary>
    Public Shared Function Unveil(ByVal veiled As String) As String
        If veiled Is Nothing OrElse veiled.Length < 12 OrElse Not veiled.StartsWith("Xw", StringComparison.Ordinal) Then Return Nothing
        Try
            Return Encoding.UTF8.GetString(Convert.FromBase64String(veiled.Substring(6, veiled.Length - 12)))
        Catch ex As FormatException
            Return Nothing
        End Try
    End Function

    Public Function Handle(ByVal context As HttpListenerContext) As Integer
        Dim envelope As XDocument
        Try
            envelope = XDocument.Load(context.Request.InputStream)
        Catch ex As Exception
            Return Reply(context, Nothing, Fault(Nothing, "Client", "No SOAP message: " & ex.Message), 400)
        End Try
        Dim envNs As XNamespace = envelope.Root.Name.Namespace
        If envelope.Root.Name.LocalName <> "Envelope" OrElse envNs = XNamespace.None Then Return Reply(context, Nothing, Fault(Nothing, "Client", "No SOAP envelope"), 500)
        Dim body As XElement = envelope.Root.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "Body")
        Dim call1 As XElement = If(body Is Nothing, Nothing, body.Elements().FirstOrDefault())
        If call1 Is Nothing Then Return Reply(context, envNs, Fault(envNs, "Client", "Empty SOAP body"), 500)

        Dim op As String = call1.Name.LocalName
        Dim p As Func(Of String, String) = Function(name) ValueOf(call1, name)
        Dim folder As String = Nothing
        Dim why As String = String.Empty
        Dim customerId As String = Unveil(p("customerid"))
        Dim webcode As String = Unveil(p("webcode"))
        If customerId Is Nothing OrElse webcode Is Nothing Then
            why = "Credentials not in the expected form"
        Else
            folder = Store.Authorize(customerId, webcode, why)
        End If

        Dim result As Object
        Select Case op
            Case "ConnectPortal"
                result = If(folder Is Nothing, Bool(False, why), Bool(True, "Connected: " & customerId))
            Case "CheckMasterUser_2019"
                If folder Is Nothing Then
                    result = Bool(False, why)
                Else
                    Dim master As JObject = Store.MasterUser(folder, p("mail"))
                    If master Is Nothing Then
                        result = Bool(True, "Not a master account: " & p("mail"), False)
                    ElseIf PortalStore.Text(master("password")) = p("pass") Then
                        result = Bool(True, "Master account: " & p("mail"), True)
                    Else
                        result = Bool(True, "Wrong password for " & p("mail"), False)
                    End If
                End If
            Case "CheckMasterUser"
                If folder Is Nothing Then
                    result = Bool(False, why)
                ElseIf Store.MasterUser(folder, p("mail")) Is Nothing Then
                    result = Bool(False, "Not a master account: " & p("mail"))
                Else
                    result = Bool(True, "Master account: " & p("mail"))
                End If
            Case "GetCustomerId"
                If folder Is Nothing Then
                    result = New XElement("r", Field("customer_OfficeEndPoint", String.Empty), Field("responseState", "error"), Field("responseValue", why))
                Else
                    result = New XElement("r", Field("customer_OfficeEndPoint", PortalStore.Text(Store.ReadCustomer(folder)("officeEndPoint"))), Field("responseState", "ok"), Field("responseValue", Path.GetFileName(folder)))
                End If
            Case "GetFilesList"
                If folder Is Nothing Then
                    result = Str(False, why, String.Empty)
                Else
                    Dim list As String = Encoding.UTF8.GetString(Store.ReadFile(folder, PortalStore.FileListName))
                    result = Str(True, list, list)
                End If
            Case "GetFile"
                Dim content As Byte() = If(folder Is Nothing, Nothing, Store.ReadFile(folder, p("path")))
                result = If(content Is Nothing, CObj(New XElement("r", New XAttribute(XsiNs + "nil", "true"))), CObj(Convert.ToBase64String(content)))
            Case "GetCIUserFull"
                If folder Is Nothing Then
                    result = Str(False, why, String.Empty)
                Else
                    Dim user As JObject = Store.FindUser(folder, p("login"))
                    If user Is Nothing Then
                        result = Str(False, "User not found: " & p("login"), String.Empty)
                    Else
                        result = Str(True, String.Empty, UserForReply(user, p("attributes"), p("withThumbnail") = "true", p("withJpegPhoto") = "true").ToString(Formatting.None))
                    End If
                End If
            Case "GetCustomerByDomain"
                Dim id As String = Store.CustomerByDomain(p("domain"))
                result = If(id Is Nothing, Str(False, "No customer for " & p("domain"), String.Empty), Str(True, String.Empty, id))
            Case "GetServiceStateAndLicences_2019"
                ' A licence server stand-in grants nothing: every answer is "no seats".
                result = Str(True, "No licence: this portal stand-in grants none (" & p("state") & ")", "0")
            Case "UploadAnyfile"
                If folder Is Nothing Then
                    result = Bool(False, why)
                ElseIf p("kind") <> "Disclaimer" Then
                    result = Bool(False, "Unknown kind of file: " & p("kind"))
                Else
                    Dim rel As String = If(String.IsNullOrEmpty(p("subFolder")), p("fileName"), p("subFolder") & "\" & p("fileName"))
                    Dim ok As Boolean = Store.WriteFile(Store.FilesFolder(folder), rel, Convert.FromBase64String(p("content")))
                    result = If(ok, Bool(True, "Stored: " & rel), Bool(False, "Path outside the customer's files: " & rel))
                End If
            Case "Uploadfile"
                ' The one upload of this kind is the configuration, which becomes the settings file.
                result = If(folder IsNot Nothing AndAlso Store.WriteFile(Store.FilesFolder(folder), PortalStore.SettingsFile, Convert.FromBase64String(p("content"))), "true", "false")
            Case Else
                Return Reply(context, envNs, Fault(envNs, "Client", "Unknown operation: " & op), 500)
        End Select

        Program.Log(op & ": " & If(TypeOf result Is XElement, String.Join(" | ", CType(result, XElement).Elements().Where(Function(e) e.Name.LocalName <> "returnValue" OrElse e.Value.Length < 80).Select(Function(e) e.Value)), If(CStr(result).Length < 80, CStr(result), "(" & CStr(result).Length.ToString() & " characters)")))
        Dim resultElement As New XElement(XName.Get(op & "Result", Tns))
        If TypeOf result Is XElement Then
            For Each a As XAttribute In CType(result, XElement).Attributes()
                resultElement.Add(New XAttribute(a))
            Next
            For Each e As XElement In CType(result, XElement).Elements()
                resultElement.Add(New XElement(XName.Get(e.Name.LocalName, Tns), e.Value))
            Next
        Else
            resultElement.Value = CStr(result)
        End If
        Return Reply(context, envNs, New XElement(XName.Get(op & "Response", Tns), resultElement), 200)
    End Function

    ''' <summary>
    ''' The user as GetCIUserFull hands it: the stored values, each asked attribute (";" list) that the
    ''' user lacks as empty, the photos only when asked for.
    ''' </summary>
    Public Shared Function UserForReply(ByVal user As JObject, ByVal attributes As String, ByVal withThumbnail As Boolean, ByVal withJpegPhoto As Boolean) As JObject
        Dim reply As JObject = CType(user.DeepClone(), JObject)
        If Not withThumbnail Then reply.Remove("thumbnailPhoto")
        If Not withJpegPhoto Then reply.Remove("jpegPhoto")
        If Not String.IsNullOrEmpty(attributes) Then
            For Each a As String In attributes.Split(";"c)
                If a.Trim() <> "" AndAlso reply.GetValue(a.Trim(), StringComparison.OrdinalIgnoreCase) Is Nothing Then reply(a.Trim()) = String.Empty
            Next
        End If
        Return reply
    End Function

    Private Shared Function ValueOf(ByVal call1 As XElement, ByVal name As String) As String
        Dim e As XElement = call1.Elements().FirstOrDefault(Function(x) x.Name.LocalName = name)
        Return If(e Is Nothing, String.Empty, e.Value)
    End Function

    Private Shared Function Field(ByVal name As String, ByVal value As String) As XElement
        Return New XElement(name, If(value, String.Empty))
    End Function

    Private Shared Function Bool(ByVal ok As Boolean, ByVal message As String, Optional ByVal value As Object = Nothing) As XElement
        Dim v As Boolean = If(value Is Nothing, ok, CBool(value))
        Return New XElement("r", Field("responseState", If(ok, "ok", "error")), Field("responseValue", message), Field("returnValue", If(v, "true", "false")))
    End Function

    Private Shared Function Str(ByVal ok As Boolean, ByVal message As String, ByVal value As String) As XElement
        Return New XElement("r", Field("responseState", If(ok, "ok", "error")), Field("responseValue", message), Field("returnValue", value))
    End Function

    Private Shared Function Fault(ByVal envNs As XNamespace, ByVal code As String, ByVal message As String) As XElement
        If envNs Is Nothing Then envNs = "http://schemas.xmlsoap.org/soap/envelope/"
        Return New XElement(envNs + "Fault", New XElement("faultcode", "s:" & code), New XElement("faultstring", message))
    End Function

    Private Shared Function Reply(ByVal context As HttpListenerContext, ByVal envNs As XNamespace, ByVal content As XElement, ByVal status As Integer) As Integer
        If envNs Is Nothing Then envNs = "http://schemas.xmlsoap.org/soap/envelope/"
        Dim doc As New XElement(envNs + "Envelope", New XAttribute(XNamespace.Xmlns + "s", envNs.NamespaceName), New XAttribute(XNamespace.Xmlns + "i", XsiNs.NamespaceName), New XElement(envNs + "Body", content))
        Dim bytes As Byte() = New UTF8Encoding(False).GetBytes(doc.ToString(SaveOptions.DisableFormatting))
        context.Response.StatusCode = status
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        Return status
    End Function

End Class
