' Stands in for Gmail's host (users.settings.sendAs of the Gmail API): answers the requests of the
' GmailService stand-in from the stand-in store (StandInStore.vb) as the service would, with its
' JSON and its error replies. The signature of each send-as address is the file
' users\<user>\sendAs\<address>.htm; the user's primary address always exists.
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks
Imports Google.Apis.Gmail.v1.Data
Imports Google.Apis.Http
Imports Google.Apis.Services
Imports Google.StandIn
Imports Newtonsoft.Json

Namespace Google.Apis.Gmail.v1

    Friend Class GmailStoreHandler
        Inherits HttpMessageHandler

        Private Shared ReadOnly ReadScopes() As String = {GmailService.Scope.GmailSettingsBasic, "https://mail.google.com/", "https://www.googleapis.com/auth/gmail.modify", "https://www.googleapis.com/auth/gmail.readonly"}
        ''' <summary>
        ''' Patch takes only the basic settings scope here, whereas Gmail also accepts the settings
        ''' sharing scope for it.
        ''' </summary>
        Private Shared ReadOnly WriteScopes() As String = {GmailService.Scope.GmailSettingsBasic}

        ''' <summary>The service's HTTP client hands its requests to this handler.</summary>
        Friend Shared Function UseStore(initializer As BaseClientService.Initializer) As BaseClientService.Initializer
            initializer.HttpClientFactory = New StoreClientFactory()
            Return initializer
        End Function

        Private Class StoreClientFactory
            Inherits HttpClientFactory

            Protected Overrides Function CreateHandler(args As CreateHttpClientArgs) As HttpMessageHandler
                Return New GmailStoreHandler()
            End Function
        End Class

        Protected Overrides Function SendAsync(request As HttpRequestMessage, cancellationToken As CancellationToken) As Task(Of HttpResponseMessage)
            ' The cancellation token is never looked at and the reply is built synchronously, so a
            ' cancelled request is still answered, unlike a network handler, which gives up with a
            ' cancellation exception.
            Return Task.FromResult(Answer(request))
        End Function

        Private Function Answer(request As HttpRequestMessage) As HttpResponseMessage
            Dim auth = request.Headers.Authorization
            Dim token As StoreToken = If(auth Is Nothing, Nothing, StandInStore.ReadToken(auth.Parameter))
            If token Is Nothing Then
                Return ErrorReply(HttpStatusCode.Unauthorized, "UNAUTHENTICATED", "Request is missing required authentication credential. Expected OAuth 2 access token, login cookie or other valid authentication credential.")
            End If

            ' gmail/v1/users/{userId}/settings/sendAs[/{sendAsEmail}]
            Dim parts() As String = request.RequestUri.AbsolutePath.Trim("/"c).Split("/"c).Select(Function(p) Uri.UnescapeDataString(p)).ToArray()
            If parts.Length < 6 OrElse parts(0) <> "gmail" OrElse parts(2) <> "users" OrElse parts(4) <> "settings" OrElse parts(5) <> "sendAs" Then
                Return ErrorReply(HttpStatusCode.NotFound, "NOT_FOUND", "Not Found")
            End If

            Dim user As StoreUser = StandInStore.FindUser(token.User)
            If user Is Nothing Then
                Return ErrorReply(HttpStatusCode.BadRequest, "FAILED_PRECONDITION", "Invalid email or User ID: " & token.User)
            End If
            If parts(3) <> "me" AndAlso Not String.Equals(parts(3), user.PrimaryEmail, StringComparison.OrdinalIgnoreCase) Then
                Return ErrorReply(HttpStatusCode.Forbidden, "PERMISSION_DENIED", "Delegation denied for " & token.User)
            End If

            Dim sendAsDir As String = Path.Combine(StandInStore.UserFolder(user.PrimaryEmail), "sendAs")

            If parts.Length = 6 AndAlso request.Method = HttpMethod.Get Then
                If Not StandInStore.HasScope(token, ReadScopes) Then Return InsufficientScopes()
                Dim response As New ListSendAsResponse
                response.SendAs = New List(Of SendAs)
                response.SendAs.Add(ReadSendAs(sendAsDir, user.PrimaryEmail))
                If Directory.Exists(sendAsDir) Then
                    For Each file As String In Directory.GetFiles(sendAsDir, "*.htm").OrderBy(Function(f) f, StringComparer.OrdinalIgnoreCase)
                        Dim address As String = Path.GetFileNameWithoutExtension(file)
                        If Not String.Equals(address, user.PrimaryEmail, StringComparison.OrdinalIgnoreCase) Then
                            response.SendAs.Add(ReadSendAs(sendAsDir, address))
                        End If
                    Next
                End If
                Return JsonReply(response)
            End If

            If parts.Length = 7 AndAlso request.Method.Method = "PATCH" Then
                If Not StandInStore.HasScope(token, WriteScopes) Then Return InsufficientScopes()
                Dim address As String = parts(6).ToLowerInvariant()
                Dim file As String = Path.Combine(sendAsDir, address & ".htm")
                If address.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse (address <> user.PrimaryEmail AndAlso Not IO.File.Exists(file)) Then
                    Return ErrorReply(HttpStatusCode.NotFound, "NOT_FOUND", "Requested entity was not found.")
                End If
                Dim body As SendAs = JsonConvert.DeserializeObject(Of SendAs)(ReadBody(request))
                If body IsNot Nothing AndAlso body.Signature IsNot Nothing Then
                    Directory.CreateDirectory(sendAsDir)
                    IO.File.WriteAllText(file, body.Signature, New UTF8Encoding(False))
                End If
                ' The reply holds only the address and the signature, where Gmail returns the
                ' whole alias resource.
                Return JsonReply(ReadSendAs(sendAsDir, address))
            End If

            Return ErrorReply(HttpStatusCode.NotFound, "NOT_FOUND", "Not Found")
        End Function

        ''' <summary>The client sends its bodies gzip-compressed unless told not to.</summary>
        Private Shared Function ReadBody(request As HttpRequestMessage) As String
            Dim raw() As Byte = request.Content.ReadAsByteArrayAsync().Result
            If request.Content.Headers.ContentEncoding.Contains("gzip") Then
                Using unzip As New IO.Compression.GZipStream(New MemoryStream(raw), IO.Compression.CompressionMode.Decompress),
                      reader As New StreamReader(unzip, Encoding.UTF8)
                    Return reader.ReadToEnd()
                End Using
            End If
            Return Encoding.UTF8.GetString(raw)
        End Function

        Private Shared Function ReadSendAs(sendAsDir As String, address As String) As SendAs
            Dim file As String = Path.Combine(sendAsDir, address.ToLowerInvariant() & ".htm")
            Dim item As New SendAs
            item.SendAsEmail = address.ToLowerInvariant()
            item.Signature = If(IO.File.Exists(file), IO.File.ReadAllText(file, Encoding.UTF8), "")
            Return item
        End Function

        Private Shared Function InsufficientScopes() As HttpResponseMessage
            Return ErrorReply(HttpStatusCode.Forbidden, "PERMISSION_DENIED", "Request had insufficient authentication scopes.")
        End Function

        Private Shared Function JsonReply(value As Object) As HttpResponseMessage
            Dim reply As New HttpResponseMessage(HttpStatusCode.OK)
            reply.Content = New StringContent(JsonConvert.SerializeObject(value, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}), Encoding.UTF8, "application/json")
            Return reply
        End Function

        Private Shared Function ErrorReply(code As HttpStatusCode, status As String, message As String) As HttpResponseMessage
            Dim err As New Dictionary(Of String, Object) From {
                {"error", New Dictionary(Of String, Object) From {
                    {"code", CInt(code)}, {"message", message}, {"status", status},
                    {"errors", New Object() {New Dictionary(Of String, Object) From {{"message", message}, {"domain", "global"}, {"reason", status.ToLowerInvariant()}}}}}}}
            Dim reply As New HttpResponseMessage(code)
            reply.Content = New StringContent(JsonConvert.SerializeObject(err), Encoding.UTF8, "application/json")
            Return reply
        End Function

    End Class

End Namespace
