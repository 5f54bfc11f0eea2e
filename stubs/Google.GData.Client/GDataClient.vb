' Stands in for the google-gdata library's Google.GData.Client (no registry serves it): the
' request exception with the server's response text, and the OAuth2 request factory that carries
' the access token to a Data API service (here the GoogleMailSettingsService stand-in).

Namespace Google.GData.Client

    ''' <summary>
    ''' A Data API request the server answered with an error; ResponseString holds the reply body.
    ''' </summary>
    Public Class GDataRequestException
        Inherits Exception

        Private ReadOnly _responseString As String
        Public Sub New(message As String, responseString As String)
            MyBase.New(message)
            _responseString = responseString
        End Sub

        Public ReadOnly Property ResponseString As String
            Get
                Return _responseString
            End Get
        End Property
    End Class

    Public Class OAuth2Parameters
        Public Property AccessToken As String
        Public Property TokenType As String
    End Class

    Public Interface IGDataRequestFactory
        ''' <summary>The Authorization header value the requests are sent with.</summary>
        Function AuthorizationHeader() As String
    End Interface

    Public Class GOAuth2RequestFactory
        Implements IGDataRequestFactory

        Private ReadOnly _service As String
        Private ReadOnly _applicationName As String
        Private ReadOnly _parameters As OAuth2Parameters

        Public Sub New(service As String, applicationName As String, parameters As OAuth2Parameters)
            _service = service
            _applicationName = applicationName
            _parameters = parameters
        End Sub

        Public Function AuthorizationHeader() As String Implements IGDataRequestFactory.AuthorizationHeader
            If _parameters Is Nothing OrElse String.IsNullOrEmpty(_parameters.AccessToken) Then Return Nothing
            Return If(String.IsNullOrEmpty(_parameters.TokenType), "Bearer", _parameters.TokenType) & " " & _parameters.AccessToken
        End Function
    End Class

End Namespace
