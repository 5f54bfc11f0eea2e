' Stands in for Google.Apis.Auth's service-account sign-in (Google.Apis.Auth.OAuth2.ServiceAccountCredential):
' the real one sends a signed JWT to Google's OAuth2 token server, which can't be reached here.
' This one signs the same assertion with the certificate's private key, checks the signature with
' the certificate's public key and takes the token from the stand-in store (StandInStore.vb), which
' records the user it acts as and the scopes. As an IConfigurableHttpClientInitializer of the real
' Google.Apis package it puts "Authorization: Bearer <token>" on every request of a service.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks
Imports Google.Apis.Auth.OAuth2.Responses
Imports Google.Apis.Http
Imports Google.StandIn
Imports Newtonsoft.Json

Namespace Google.Apis.Auth.OAuth2

    Public Class ServiceAccountCredential
        Implements IConfigurableHttpClientInitializer, IHttpExecuteInterceptor

        Private Const TokenServerUrl As String = "https://oauth2.googleapis.com/token"

        Public Class Initializer
            Private ReadOnly _id As String
            Private _certificate As X509Certificate2

            Public Sub New(id As String)
                _id = id
            End Sub

            Friend ReadOnly Property Id As String
                Get
                    Return _id
                End Get
            End Property

            ''' <summary>The user the service account acts as (domain-wide delegation).</summary>
            Public Property User As String

            Public Property Scopes As IEnumerable(Of String) = New String() {}

            Friend ReadOnly Property Certificate As X509Certificate2
                Get
                    Return _certificate
                End Get
            End Property

            Public Function FromCertificate(certificate As X509Certificate2) As Initializer
                _certificate = certificate
                Return Me
            End Function
        End Class

        Private ReadOnly _initializer As Initializer
        Private _token As TokenResponse

        Public Sub New(initializer As Initializer)
            _initializer = initializer
        End Sub

        Public ReadOnly Property Token As TokenResponse
            Get
                Return _token
            End Get
        End Property

        ''' <summary>
        ''' True once a token is stored in Token. No service-account id, a certificate without its
        ''' private key, or a signature that does not verify, ends in a faulted task, as a refused
        ''' grant does.
        ''' </summary>
        Public Function RequestAccessTokenAsync(taskCancellationToken As CancellationToken) As Task(Of Boolean)
            Return Task.Run(Function() RequestAccessToken(), taskCancellationToken)
        End Function

        Private Function RequestAccessToken() As Boolean
            Dim certificate As X509Certificate2 = _initializer.Certificate
            If certificate Is Nothing OrElse Not certificate.HasPrivateKey Then
                Throw New InvalidOperationException("Error:""invalid_grant"", Description:""Invalid JWT Signature."", Uri:""""")
            End If

            If String.IsNullOrEmpty(_initializer.Id) Then
                Throw New InvalidOperationException("Error:""invalid_request"", Description:""Invalid JWT: no issuer (service account email)."", Uri:""""")
            End If

            Dim now As Long = CLng((DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds)
            Dim scope As String = String.Join(" ", _initializer.Scopes)
            Dim header As String = JsonConvert.SerializeObject(New Dictionary(Of String, Object) From {{"alg", "RS256"}, {"typ", "JWT"}})
            Dim claims As New Dictionary(Of String, Object) From {
                {"iss", _initializer.Id}, {"scope", scope}, {"aud", TokenServerUrl}, {"iat", now}, {"exp", now + 3600}}
            If Not String.IsNullOrEmpty(_initializer.User) Then claims.Add("sub", _initializer.User)
            Dim signedPart As String = UrlBase64(Encoding.UTF8.GetBytes(header)) & "." & UrlBase64(Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(claims)))

            Dim signature() As Byte
            Using key As RSA = certificate.GetRSAPrivateKey()
                signature = key.SignData(Encoding.ASCII.GetBytes(signedPart), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
            End Using
            ' What the token server does with the assertion: verify it with the account's public key.
            Using publicKey As RSA = certificate.GetRSAPublicKey()
                If Not publicKey.VerifyData(Encoding.ASCII.GetBytes(signedPart), signature, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1) Then
                    Throw New InvalidOperationException("Error:""invalid_grant"", Description:""Invalid JWT Signature."", Uri:""""")
                End If
            End Using

            Dim response As New TokenResponse
            response.AccessToken = StandInStore.IssueToken(_initializer.User, _initializer.Scopes, TimeSpan.FromHours(1))
            response.TokenType = "Bearer"
            response.ExpiresInSeconds = 3600
            response.IssuedUtc = DateTime.UtcNow
            _token = response
            Return True
        End Function

        Private Shared Function UrlBase64(data() As Byte) As String
            Return Convert.ToBase64String(data).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
        End Function

        Public Sub Initialize(httpClient As ConfigurableHttpClient) Implements IConfigurableHttpClientInitializer.Initialize
            httpClient.MessageHandler.AddExecuteInterceptor(Me)
        End Sub

        ''' <summary>
        ''' Gets a token first when none is held or it has run out.
        ''' </summary>
        Public Async Function InterceptAsync(request As HttpRequestMessage, cancellationToken As CancellationToken) As Task Implements IHttpExecuteInterceptor.InterceptAsync
            If _token Is Nothing OrElse _token.IssuedUtc.AddSeconds(If(_token.ExpiresInSeconds, 0) - 60) < DateTime.UtcNow Then
                Await RequestAccessTokenAsync(cancellationToken).ConfigureAwait(False)
            End If
            request.Headers.Authorization = New AuthenticationHeaderValue("Bearer", _token.AccessToken)
        End Function

    End Class

End Namespace

Namespace Google.Apis.Auth.OAuth2.Responses

    Public Class TokenResponse
        Public Property AccessToken As String
        Public Property TokenType As String
        Friend Property ExpiresInSeconds As Long?
        Friend Property IssuedUtc As DateTime
    End Class

End Namespace
