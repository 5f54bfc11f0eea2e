' Stand-in for the cloud portal's REST API that 003 calls (garbeLor.CloudApi.vb): /servicestate,
' v1.0/CylaVik/Check/ (gives a bearer token for a customer's web code, sent veiled, and customer
' number), and with that token and the customer's web code and number in the CustomWC/CustomId
' headers: GetCIUser/<name>, GetFile/<name> (subfolder in the CustomDir header) and
' UploadContent/<name> (folder in CustomDir, content in the Context header).
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class RestService

    Private Const ApiPath As String = "/v1.0/CylaVik/"
    Private ReadOnly Store As PortalStore
    ' token -> customer folder; a token lives as long as this process
    Private ReadOnly Tokens As New Dictionary(Of String, String)
    Private ReadOnly TokenLock As New Object

    Public Sub New(ByVal store As PortalStore)
        Me.Store = store
    End Sub

    Public Function Handle(ByVal context As HttpListenerContext) As Integer
        Dim req As HttpListenerRequest = context.Request
        Dim rawPath As String = req.RawUrl
        If rawPath.Contains("?") Then rawPath = rawPath.Substring(0, rawPath.IndexOf("?"))

        If String.Equals(rawPath.TrimEnd("/"c), "/servicestate", StringComparison.OrdinalIgnoreCase) Then
            Return Send(context, 200, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes("ok"))
        End If
        If Not rawPath.StartsWith(ApiPath, StringComparison.OrdinalIgnoreCase) Then Return Send(context, 404, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes("Not found"))

        Dim rest As String = rawPath.Substring(ApiPath.Length)
        Dim action As String = If(rest.Contains("/"), rest.Substring(0, rest.IndexOf("/")), rest)
        Dim name As String = If(rest.Contains("/"), Uri.UnescapeDataString(rest.Substring(rest.IndexOf("/") + 1)), String.Empty)
        Dim body As String
        Using r As New StreamReader(req.InputStream, Encoding.UTF8)
            body = r.ReadToEnd()
        End Using

        If String.Equals(action, "Check", StringComparison.OrdinalIgnoreCase) Then Return Check(context, body)

        ' The other calls need the token of a Check and the customer's own web code and number.
        Dim folder As String = Nothing
        Dim auth As String = If(req.Headers("Authorization"), String.Empty)
        Dim token As String = If(auth.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase), auth.Substring(7).Trim(), String.Empty)
        SyncLock TokenLock
            If token <> "" Then Tokens.TryGetValue(token, folder)
        End SyncLock
        Dim why As String = String.Empty
        Dim byHeaders As String = Store.Authorize(req.Headers("CustomId"), req.Headers("CustomWC"), why)
        If folder Is Nothing Then why = "No valid bearer token"
        If folder Is Nothing OrElse byHeaders Is Nothing OrElse Not String.Equals(folder, byHeaders, StringComparison.Ordinal) Then
            Return SendJson(context, 401, Reply(False, If(why = String.Empty, "Token is not the customer's", why), String.Empty))
        End If

        Select Case action.ToLowerInvariant()
            Case "getciuser"
                Dim user As JObject = Store.FindUser(folder, name)
                If user Is Nothing Then Return SendJson(context, 404, Reply(False, "User not found: " & name, String.Empty))
                Return Send(context, 200, "application/json; charset=utf-8", Encoding.UTF8.GetBytes(UserAsCIUser(user).ToString(Formatting.None)))
            Case "getfile"
                Dim dir As String = req.Headers("CustomDir")
                Dim rel As String = If(String.IsNullOrEmpty(dir), name, dir & "\" & name)
                Dim content As Byte() = Store.ReadFile(folder, rel)
                If content Is Nothing Then Return SendJson(context, 404, Reply(False, "File not found: " & rel, String.Empty))
                Return Send(context, 200, "application/octet-stream", content)
            Case "uploadcontent"
                Dim dir As String = req.Headers("CustomDir")
                Dim rel As String = If(String.IsNullOrEmpty(dir), name, dir & "\" & name) & ".txt"
                If Not Store.WriteFile(Path.Combine(folder, "uploads"), rel, Encoding.UTF8.GetBytes(If(req.Headers("Context"), String.Empty))) Then
                    Return SendJson(context, 400, Reply(False, "Path outside the customer's uploads: " & rel, String.Empty))
                End If
                Return SendJson(context, 200, Reply(True, "Stored: " & rel, "true"))
            Case Else
                Return SendJson(context, 404, Reply(False, "Unknown call: " & action, String.Empty))
        End Select
    End Function

    ''' <summary>
    ''' Check: the body's web code (veiled) and customer number must be a customer's; the reply's
    ''' returnValue is a new bearer token for that customer.
    ''' </summary>
    Private Function Check(ByVal context As HttpListenerContext, ByVal body As String) As Integer
        Dim json As JObject
        Try
            json = JObject.Parse(body)
        Catch ex As JsonException
            Return SendJson(context, 400, Reply(False, "No JSON: " & ex.Message, String.Empty))
        End Try
        Dim webcode As String = SoapService.Unveil(PortalStore.Text(json("webcode")))
        Dim why As String = "Web code not in the expected form"
        Dim folder As String = If(webcode Is Nothing, Nothing, Store.Authorize(PortalStore.Text(json("customer")), webcode, why))
        If folder Is Nothing Then Return SendJson(context, 200, Reply(False, why, String.Empty))
        Dim token As String = Guid.NewGuid().ToString("N") & Guid.NewGuid().ToString("N")
        SyncLock TokenLock
            Tokens(token) = folder
        End SyncLock
        Program.Log("token for " & Path.GetFileName(folder) & " (" & PortalStore.Text(json("info")) & ")")
        Return SendJson(context, 200, Reply(True, String.Empty, token))
    End Function

    ''' <summary>
    ''' The stored user in CIUser's JSON form: its values, with xDataArr holding the 31 slots 0..30.
    ''' </summary>
    Public Shared Function UserAsCIUser(ByVal user As JObject) As JObject
        Dim reply As JObject = CType(user.DeepClone(), JObject)
        Dim slots As New JArray()
        Dim given As JToken = reply.GetValue("xDataArr", StringComparison.OrdinalIgnoreCase)
        If given IsNot Nothing Then reply.Remove(CType(given.Parent, JProperty).Name)
        For i As Integer = 0 To 30
            If given IsNot Nothing AndAlso given.Type = JTokenType.Array AndAlso i < given.Count() Then
                slots.Add(PortalStore.Text(given(i)))
            Else
                slots.Add(String.Empty)
            End If
        Next
        reply("xDataArr") = slots
        Return reply
    End Function

    Private Shared Function Reply(ByVal ok As Boolean, ByVal message As String, ByVal value As String) As JObject
        Return New JObject From {{"responseState", If(ok, "ok", "error")}, {"responseValue", message}, {"returnValue", value}}
    End Function

    Private Shared Function SendJson(ByVal context As HttpListenerContext, ByVal status As Integer, ByVal json As JObject) As Integer
        Return Send(context, status, "application/json; charset=utf-8", Encoding.UTF8.GetBytes(json.ToString(Formatting.None)))
    End Function

    Private Shared Function Send(ByVal context As HttpListenerContext, ByVal status As Integer, ByVal contentType As String, ByVal content As Byte()) As Integer
        context.Response.StatusCode = status
        context.Response.ContentType = contentType
        context.Response.ContentLength64 = content.Length
        context.Response.OutputStream.Write(content, 0, content.Length)
        Return status
    End Function

End Class
