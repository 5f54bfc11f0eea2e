' Stands in for the Google.Apis.Admin.Directory.directory_v1 client library (no registry serves
' it): DirectoryService with users.list. The request goes through the real Google.Apis request
' machinery; instead of the Admin SDK's host it is answered by DirectoryStoreHandler from the
' stand-in store's users.txt (StandInStore.vb).
Imports Google.Apis.Admin.Directory.directory_v1.Data
Imports Google.Apis.Discovery
Imports Google.Apis.Requests
Imports Google.Apis.Services
Imports Google.Apis.Util

Namespace Google.Apis.Admin.Directory.directory_v1

    Public Class DirectoryService
        Inherits BaseClientService

        Private ReadOnly _users As UsersResource

        Public Sub New(initializer As BaseClientService.Initializer)
            ' The initializer's HttpClientFactory is overwritten here. Any factory the caller set
            ' is dropped, and every request is answered in-process by DirectoryStoreHandler
            ' instead of going to admin.googleapis.com as it would with the library's service.
            MyBase.New(DirectoryStoreHandler.UseStore(initializer))
            _users = New UsersResource(Me)
        End Sub

        Public Overridable ReadOnly Property Users As UsersResource
            Get
                Return _users
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "admin"
            End Get
        End Property

        Public Overrides ReadOnly Property BaseUri As String
            Get
                Return "https://admin.googleapis.com/"
            End Get
        End Property

        Public Overrides ReadOnly Property BasePath As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property BatchUri As String
            Get
                Return "https://admin.googleapis.com/batch/admin/directory_v1"
            End Get
        End Property

        Public Overrides ReadOnly Property BatchPath As String
            Get
                Return "batch/admin/directory_v1"
            End Get
        End Property

        Public Overrides ReadOnly Property Features As IList(Of String)
            Get
                Return New String() {}
            End Get
        End Property
    End Class

    Public Class UsersResource
        Private ReadOnly _service As IClientService

        Public Sub New(service As IClientService)
            _service = service
        End Sub

        ''' <summary>Lists the users of a customer or a domain, one page a request.</summary>
        Public Overridable Function List() As ListRequest
            Return New ListRequest(_service)
        End Function

        Public Class ListRequest
            Inherits ClientServiceRequest(Of Data.Users)

            Public Sub New(service As IClientService)
                MyBase.New(service)
                InitParameters()
            End Sub

            Public Enum OrderByEnum
                <StringValue("email")> Email
                <StringValue("familyName")> FamilyName
                <StringValue("givenName")> GivenName
            End Enum

            ''' <summary>
            ''' Only customer, maxResults and orderBy are declared. The library's ListRequest also
            ''' has domain, pageToken, query and more, so the domain filter that
            ''' DirectoryStoreHandler reads can't be set through this request.
            ''' </summary>
            <RequestParameter("customer", RequestParameterType.Query)>
            Public Overridable Property Customer As String

            <RequestParameter("maxResults", RequestParameterType.Query)>
            Public Overridable Property MaxResults As Integer?

            <RequestParameter("orderBy", RequestParameterType.Query)>
            Public Overridable Property OrderBy As OrderByEnum?

            Public Overrides ReadOnly Property MethodName As String
                Get
                    Return "list"
                End Get
            End Property

            Public Overrides ReadOnly Property HttpMethod As String
                Get
                    Return "GET"
                End Get
            End Property

            Public Overrides ReadOnly Property RestPath As String
                Get
                    Return "admin/directory/v1/users"
                End Get
            End Property

            Protected Overrides Sub InitParameters()
                MyBase.InitParameters()
                RequestParameters.Add("customer", New Parameter With {.Name = "customer", .IsRequired = False, .ParameterType = "query"})
                RequestParameters.Add("maxResults", New Parameter With {.Name = "maxResults", .IsRequired = False, .ParameterType = "query"})
                RequestParameters.Add("orderBy", New Parameter With {.Name = "orderBy", .IsRequired = False, .ParameterType = "query"})
            End Sub
        End Class
    End Class

End Namespace

Namespace Google.Apis.Admin.Directory.directory_v1.Data

    Public Class Users
        <Newtonsoft.Json.JsonProperty("users")>
        Public Overridable Property UsersValue As IList(Of User)
    End Class

    Public Class User
        <Newtonsoft.Json.JsonProperty("primaryEmail")>
        Public Overridable Property PrimaryEmail As String

        <Newtonsoft.Json.JsonProperty("name")>
        Public Overridable Property Name As UserName
    End Class

    Public Class UserName
        <Newtonsoft.Json.JsonProperty("givenName")>
        Public Overridable Property GivenName As String

        <Newtonsoft.Json.JsonProperty("familyName")>
        Public Overridable Property FamilyName As String

        <Newtonsoft.Json.JsonProperty("fullName")>
        Public Overridable Property FullName As String
    End Class

End Namespace
