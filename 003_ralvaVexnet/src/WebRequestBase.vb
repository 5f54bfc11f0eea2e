' Builds a WCF SOAP client for a concrete service type. Subclasses supply ServiceAddress, Endpoint
' joins it to a base URL chosen by flags on garbeLor, and GetService creates the client, points it
' at that URL and attaches an HTTP binding. Credentials are stored as given and returned through
' CryptEncryptCI.CryptString.
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports ralvaVex.net.SecurityCI

Public MustInherit Class WebRequestBase(Of SoapClass As Class, SoapClientClass As {Global.System.ServiceModel.ClientBase(Of SoapClass), New})
    Protected sPassword As String = "PASSWORD_PLACEHOLDER"
    Protected sOK As String = "ok"
    Protected sError As String = "error"
    Private ReadOnly _localEdpoint As String = "https://localhost:44381/"
    Private _mainEndpont As String = "https://cloud.vendor.example/"
    Public MustOverride ReadOnly Property ServiceAddress As String

    Protected ReadOnly Property Endpoint As String
        Get
            ' The field is overwritten, so once the flag is seen this instance keeps the test host
            ' even if the flag later clears; isLocal still takes precedence.
            If garbeLor.isConnectTestSystem Then _mainEndpont = "https://testcloud.vendor.example/"
            Return IIf(garbeLor.isLocal, _localEdpoint, _mainEndpont).ToString() & ServiceAddress
        End Get
    End Property

    Public Function GetService() As SoapClientClass
        Dim retService = New SoapClientClass()
        retService.Endpoint.Address = New EndpointAddress(Endpoint)

        ' Transport security follows the URL scheme: https uses transport security and any other
        ' scheme sends plain HTTP.
        Dim _BasicHttpBinding = New BasicHttpBinding(If(Endpoint.ToLower().StartsWith("https"), _
                                     BasicHttpSecurityMode.Transport, _
                                                      BasicHttpSecurityMode.None))
        ' All size limits and reader quotas are set to their maximums so large responses are not
        ' rejected by the binding's defaults.
        _BasicHttpBinding.MaxReceivedMessageSize = 2147483647L
        _BasicHttpBinding.MaxBufferSize = Integer.MaxValue
        _BasicHttpBinding.MaxBufferPoolSize = 2147483647L
        _BasicHttpBinding.UseDefaultWebProxy = True

        With _BasicHttpBinding.ReaderQuotas
            .MaxStringContentLength = Integer.MaxValue
            .MaxDepth = Integer.MaxValue
            .MaxArrayLength = Integer.MaxValue
            .MaxBytesPerRead = Integer.MaxValue
            .MaxNameTableCharCount = Integer.MaxValue
        End With

        retService.Endpoint.Binding = _BasicHttpBinding
        Return retService
    End Function

    Public Property Password As String
        Get
            ' The getter returns the transformed value while the setter stores the raw one.
            Return CryptEncryptCI.CryptString(Me.sPassword)
        End Get
        Set(ByVal Value As String)
            sPassword = Value
        End Set
    End Property


    Private _webcode As String
    Public Property WebCode As String
        Get
            Return CryptEncryptCI.CryptString(_webcode)
        End Get
        Set(ByVal value As String)
            _webcode = value
        End Set
    End Property

    Private _customerid As String
    Public Property CustomerID As String
        Get
            Return CryptEncryptCI.CryptString(_customerid)
        End Get
        Set(ByVal value As String)
            _customerid = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored value without passing it through CryptString.
    ''' </summary>
    Public ReadOnly Property CustomerIDEncrypted As String
        Get
            Return _customerid
        End Get
    End Property


    Sub New(ByVal webcode As String, ByVal customerid As String)
        _webcode = webcode
        _customerid = customerid
    End Sub

End Class

Public Class CIProperties
End Class
