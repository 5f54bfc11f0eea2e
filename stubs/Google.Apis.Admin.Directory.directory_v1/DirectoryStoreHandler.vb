' Stands in for the Admin SDK Directory API's host (users.list): answers the DirectoryService
' stand-in's requests from the stand-in store's users.txt (StandInStore.vb) as the service would,
' the first page of at most maxResults users (default 100, at most 500), and the service's JSON
' error replies.
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks
Imports Google.Apis.Admin.Directory.directory_v1.Data
Imports Google.Apis.Http
Imports Google.Apis.Services
Imports Google.StandIn
Imports Newtonsoft.Json

Namespace Google.Apis.Admin.Directory.directory_v1

    Friend Class DirectoryStoreHandler
        Inherits HttpMessageHandler

        Private Shared ReadOnly ReadScopes() As String = {"https://www.googleapis.com/auth/admin.directory.user.readonly", "https://www.googleapis.com/auth/admin.directory.user"}

        ''' <summary>The service's HTTP client hands its requests to this handler.</summary>
        Friend Shared Function UseStore(initializer As BaseClientService.Initializer) As BaseClientService.Initializer
            initializer.HttpClientFactory = New StoreClientFactory()
            Return initializer
        End Function

        Private Class StoreClientFactory
            Inherits HttpClientFactory

            Protected Overrides Function CreateHandler(args As CreateHttpClientArgs) As HttpMessageHandler
                Return New DirectoryStoreHandler()
            End Function
        End Class

        Protected Overrides Function SendAsync(request As HttpRequestMessage, cancellationToken As CancellationToken) As Task(Of HttpResponseMessage)
            Return Task.FromResult(Answer(request))
        End Function

        Private Function Answer(request As HttpRequestMessage) As HttpResponseMessage
            Dim auth = request.Headers.Authorization
            Dim token As StoreToken = If(auth Is Nothing, Nothing, StandInStore.ReadToken(auth.Parameter))
            If token Is Nothing Then
                Return ErrorReply(HttpStatusCode.Unauthorized, "Login Required.", "required")
            End If
            If request.Method <> HttpMethod.Get OrElse request.RequestUri.AbsolutePath.TrimEnd("/"c) <> "/admin/directory/v1/users" Then
                Return ErrorReply(HttpStatusCode.NotFound, "Not Found", "notFound")
            End If
            If Not StandInStore.HasScope(token, ReadScopes) Then
                Return ErrorReply(HttpStatusCode.Forbidden, "Request had insufficient authentication scopes.", "insufficientPermissions")
            End If
            ' The account the service account acts as must be a user of the domain.
            Dim admin As StoreUser = StandInStore.FindUser(token.User)
            If admin Is Nothing Then
                Return ErrorReply(HttpStatusCode.Forbidden, "Not Authorized to access this resource/api", "forbidden")
            End If

            Dim query As New Dictionary(Of String, String)(StringComparer.Ordinal)
            For Each pair As String In request.RequestUri.Query.TrimStart("?"c).Split("&"c)
                If pair.Length = 0 Then Continue For
                Dim kv() As String = pair.Split(New Char() {"="c}, 2)
                query(Uri.UnescapeDataString(kv(0))) = If(kv.Length > 1, Uri.UnescapeDataString(kv(1).Replace("+", " ")), "")
            Next

            Dim users As IEnumerable(Of StoreUser) = StandInStore.ReadUsers()
            Dim adminDomain As String = admin.PrimaryEmail.Substring(admin.PrimaryEmail.IndexOf("@"c) + 1)
            If query.ContainsKey("customer") Then
                ' Any customer value other than my_customer is refused with 400, whereas the
                ' Directory API also accepts the account's own customer ID.
                If query("customer") <> "my_customer" Then Return ErrorReply(HttpStatusCode.BadRequest, "Bad Request", "badRequest")
            ElseIf query.ContainsKey("domain") Then
                Dim domain As String = query("domain").ToLowerInvariant()
                users = users.Where(Function(u) u.PrimaryEmail.EndsWith("@" & domain))
            Else
                Return ErrorReply(HttpStatusCode.BadRequest, "Bad Request", "badRequest")
            End If

            Dim orderBy As String = If(query.ContainsKey("orderBy"), query("orderBy"), "")
            Select Case orderBy
                Case "email" : users = users.OrderBy(Function(u) u.PrimaryEmail, StringComparer.OrdinalIgnoreCase)
                Case "familyName" : users = users.OrderBy(Function(u) u.FamilyName, StringComparer.OrdinalIgnoreCase)
                Case "givenName" : users = users.OrderBy(Function(u) u.GivenName, StringComparer.OrdinalIgnoreCase)
            End Select

            Dim maxResults As Integer = 100
            If query.ContainsKey("maxResults") AndAlso Not Integer.TryParse(query("maxResults"), maxResults) Then
                Return ErrorReply(HttpStatusCode.BadRequest, "Invalid Input", "invalid")
            End If
            If maxResults < 1 OrElse maxResults > 500 Then maxResults = 500
            Dim page As New Data.Users
            ' Only the first page is sent and the reply never carries a nextPageToken, unlike the
            ' Directory API, which adds one when more users remain. Because ListRequest has no
            ' pageToken either, users past maxResults can't be reached.
            page.UsersValue = users.Take(maxResults).Select(Function(u) New User With {
                .PrimaryEmail = u.PrimaryEmail,
                .Name = New UserName With {.GivenName = u.GivenName, .FamilyName = u.FamilyName, .FullName = u.FullName}}).ToList()

            Dim reply As New HttpResponseMessage(HttpStatusCode.OK)
            reply.Content = New StringContent(JsonConvert.SerializeObject(page, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}), Encoding.UTF8, "application/json")
            Return reply
        End Function

        Private Shared Function ErrorReply(code As HttpStatusCode, message As String, reason As String) As HttpResponseMessage
            Dim err As New Dictionary(Of String, Object) From {
                {"error", New Dictionary(Of String, Object) From {
                    {"code", CInt(code)}, {"message", message},
                    {"errors", New Object() {New Dictionary(Of String, Object) From {{"message", message}, {"domain", "global"}, {"reason", reason}}}}}}}
            Dim reply As New HttpResponseMessage(code)
            reply.Content = New StringContent(JsonConvert.SerializeObject(err), Encoding.UTF8, "application/json")
            Return reply
        End Function

    End Class

End Namespace
