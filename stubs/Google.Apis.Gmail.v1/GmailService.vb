' Stands in for the Google.Apis.Gmail.v1 client library (no registry serves it): GmailService with
' users.settings.sendAs list and patch. The requests go through the real Google.Apis request
' machinery (URL, parameters, JSON, the credential's Authorization header, errors as
' Google.GoogleApiException); instead of Gmail's host they are answered by GmailStoreHandler from
' the stand-in store (StandInStore.vb).
Imports Google.Apis.Discovery
Imports Google.Apis.Gmail.v1.Data
Imports Google.Apis.Requests
Imports Google.Apis.Services
Imports Google.Apis.Util

Namespace Google.Apis.Gmail.v1

    Public Class GmailService
        Inherits BaseClientService

        ''' <summary>
        ''' Only the two settings scopes are defined here; the library's Scope class also holds the
        ''' other Gmail scopes, such as the full mail scope.
        ''' </summary>
        Public Class Scope
            Public Const GmailSettingsBasic As String = "https://www.googleapis.com/auth/gmail.settings.basic"
            Public Const GmailSettingsSharing As String = "https://www.googleapis.com/auth/gmail.settings.sharing"
        End Class

        Private ReadOnly _users As UsersResource

        Public Sub New(initializer As BaseClientService.Initializer)
            ' Any HttpClientFactory the caller put on the initializer is replaced, so every
            ' request is answered in process by GmailStoreHandler; the library's constructor keeps
            ' the caller's factory and sends the requests to Gmail's host.
            MyBase.New(GmailStoreHandler.UseStore(initializer))
            _users = New UsersResource(Me)
        End Sub

        Public Overridable ReadOnly Property Users As UsersResource
            Get
                Return _users
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "gmail"
            End Get
        End Property

        Public Overrides ReadOnly Property BaseUri As String
            Get
                Return "https://gmail.googleapis.com/"
            End Get
        End Property

        Public Overrides ReadOnly Property BasePath As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property BatchUri As String
            Get
                Return "https://gmail.googleapis.com/batch"
            End Get
        End Property

        Public Overrides ReadOnly Property BatchPath As String
            Get
                Return "batch"
            End Get
        End Property

        Public Overrides ReadOnly Property Features As IList(Of String)
            Get
                Return New String() {}
            End Get
        End Property
    End Class

    Public Class UsersResource
        Private ReadOnly _settings As SettingsResource

        Public Sub New(service As IClientService)
            _settings = New SettingsResource(service)
        End Sub

        Public Overridable ReadOnly Property Settings As SettingsResource
            Get
                Return _settings
            End Get
        End Property

        Public Class SettingsResource
            Private ReadOnly _sendAs As SendAsResource

            Public Sub New(service As IClientService)
                _sendAs = New SendAsResource(service)
            End Sub

            Public Overridable ReadOnly Property SendAs As SendAsResource
                Get
                    Return _sendAs
                End Get
            End Property

            ''' <summary>
            ''' Only List and Patch exist here; the library's send-as resource also has Get, Create,
            ''' Update, Delete and Verify.
            ''' </summary>
            Public Class SendAsResource
                Private ReadOnly _service As IClientService

                Public Sub New(service As IClientService)
                    _service = service
                End Sub

                ''' <summary>Lists the send-as aliases of the user ("me" = the signed-in user).</summary>
                Public Overridable Function List(userId As String) As ListRequest
                    Return New ListRequest(_service, userId)
                End Function

                ''' <summary>Changes the fields set in body of one send-as alias.</summary>
                Public Overridable Function Patch(body As SendAs, userId As String, sendAsEmail As String) As PatchRequest
                    Return New PatchRequest(_service, body, userId, sendAsEmail)
                End Function

                Public Class ListRequest
                    Inherits ClientServiceRequest(Of ListSendAsResponse)

                    Public Sub New(service As IClientService, userId As String)
                        MyBase.New(service)
                        Me.UserId = userId
                        InitParameters()
                    End Sub

                    <RequestParameter("userId", RequestParameterType.Path)>
                    Public Overridable Property UserId As String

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
                            Return "gmail/v1/users/{userId}/settings/sendAs"
                        End Get
                    End Property

                    Protected Overrides Sub InitParameters()
                        MyBase.InitParameters()
                        RequestParameters.Add("userId", New Parameter With {.Name = "userId", .IsRequired = True, .ParameterType = "path"})
                    End Sub
                End Class

                Public Class PatchRequest
                    Inherits ClientServiceRequest(Of SendAs)

                    Private ReadOnly _body As SendAs

                    Public Sub New(service As IClientService, body As SendAs, userId As String, sendAsEmail As String)
                        MyBase.New(service)
                        _body = body
                        Me.UserId = userId
                        Me.SendAsEmail = sendAsEmail
                        InitParameters()
                    End Sub

                    <RequestParameter("userId", RequestParameterType.Path)>
                    Public Overridable Property UserId As String

                    <RequestParameter("sendAsEmail", RequestParameterType.Path)>
                    Public Overridable Property SendAsEmail As String

                    Protected Overrides Function GetBody() As Object
                        Return _body
                    End Function

                    Public Overrides ReadOnly Property MethodName As String
                        Get
                            Return "patch"
                        End Get
                    End Property

                    Public Overrides ReadOnly Property HttpMethod As String
                        Get
                            Return "PATCH"
                        End Get
                    End Property

                    Public Overrides ReadOnly Property RestPath As String
                        Get
                            Return "gmail/v1/users/{userId}/settings/sendAs/{sendAsEmail}"
                        End Get
                    End Property

                    Protected Overrides Sub InitParameters()
                        MyBase.InitParameters()
                        RequestParameters.Add("userId", New Parameter With {.Name = "userId", .IsRequired = True, .ParameterType = "path"})
                        RequestParameters.Add("sendAsEmail", New Parameter With {.Name = "sendAsEmail", .IsRequired = True, .ParameterType = "path"})
                    End Sub
                End Class
            End Class
        End Class
    End Class

End Namespace

Namespace Google.Apis.Gmail.v1.Data

    ''' <summary>
    ''' Only the address and the signature are mapped, so other fields Gmail gives an alias, such as
    ''' displayName and isPrimary, are dropped when read and never sent.
    ''' </summary>
    Public Class SendAs
        <Newtonsoft.Json.JsonProperty("sendAsEmail")>
        Public Overridable Property SendAsEmail As String

        <Newtonsoft.Json.JsonProperty("signature")>
        Public Overridable Property Signature As String
    End Class

    Public Class ListSendAsResponse
        <Newtonsoft.Json.JsonProperty("sendAs")>
        Public Overridable Property SendAs As IList(Of SendAs)
    End Class

End Namespace
