Option Strict Off
Option Explicit On
Imports System.IO
Imports System.ServiceModel
Imports ralvaVex.net.RequestPageHttp
Imports ralvaVex.net.RequestTypes

''' <summary>
''' The cloud portal's SOAP client for this program: each call opens the service at Endpoint,
''' sends the veiled password, web code and customer number with the call's values, and closes
''' it. A call that fails (no answer, fault) comes back as a reply with responseState "error"
''' and the message in responseValue.
''' </summary>
Public Class WebRequestPage
    Inherits WebRequestBase(Of RequestPageHttpSoap, RequestPageHttpSoapClient)

    Public Overrides ReadOnly Property ServiceAddress As String
        Get
            Return "RequestPageHttp.asmx"
        End Get
    End Property

    ''' <summary>
    ''' The base class keeps the web code and customer number and supplies WebCode, CustomerID and
    ''' Password to each call below.
    ''' </summary>
    Sub New(ByVal webcode As String, ByVal customerid As String)
        MyBase.New(webcode, customerid)
    End Sub

    ''' <summary>
    ''' Gets a client, runs work on it and closes it. Close sits inside the Try, so a failing Close
    ''' also ends in the Catch and the result is dropped. On any exception the name and message go
    ''' to the event log. The client is aborted rather than closed, because a faulted channel cannot
    ''' close cleanly. The caller then gets onError's reply built from the message.
    ''' </summary>
    Private Function Calling(Of T)(ByVal name As String, ByVal work As Func(Of RequestPageHttpSoapClient, T), ByVal onError As Func(Of String, T)) As T
        Dim client As RequestPageHttpSoapClient = Nothing
        Try
            client = GetService()
            Dim result As T = work(client)
            client.Close()
            Return result
        Catch ex As Exception
            WriteToEventLog("WebRequestPage." & name & ": " & ex.Message, EventLogEntryType.Error)
            If client IsNot Nothing Then client.Abort()
            Return onError(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The error reply for Boolean operations: responseState is sError and returnValue is False, so
    ''' callers that read only returnValue see a definite "no".
    ''' </summary>
    Private Function ErrorBoolean(ByVal msg As String) As returnBoolean
        Return New returnBoolean With {.responseState = sError, .responseValue = msg, .returnValue = False}
    End Function

    ''' <summary>
    ''' Same as ErrorBoolean, with returnValue set to an empty string.
    ''' </summary>
    Private Function ErrorString(ByVal msg As String) As returnString
        Return New returnString With {.responseState = sError, .responseValue = msg, .returnValue = String.Empty}
    End Function

    Public Function ConnectPortal() As returnBoolean
        Return Calling("ConnectPortal", Function(c) c.ConnectPortal(Password, WebCode, CustomerID), AddressOf ErrorBoolean)
    End Function

    Public Function CheckMasterUser_2019(ByVal sMail As String, ByVal sPass As String) As returnBoolean
        Return Calling("CheckMasterUser_2019", Function(c) c.CheckMasterUser_2019(Password, WebCode, CustomerID, sMail, sPass), AddressOf ErrorBoolean)
    End Function

    Public Function CheckMasterUser(ByVal sMail As String) As returnBoolean
        Return Calling("CheckMasterUser", Function(c) c.CheckMasterUser(Password, WebCode, CustomerID, sMail), AddressOf ErrorBoolean)
    End Function

    ''' <summary>
    ''' Builds its own error reply inline, because returnCustomer has customer_OfficeEndPoint in
    ''' place of returnValue.
    ''' </summary>
    Public Function GetCustomerId() As returnCustomer
        Return Calling("GetCustomerId", Function(c) c.GetCustomerId(Password, WebCode, CustomerID),
                       Function(msg) New returnCustomer With {.responseState = sError, .responseValue = msg, .customer_OfficeEndPoint = String.Empty})
    End Function

    Public Function GetFilesList() As returnString
        Return Calling("GetFilesList", Function(c) c.GetFilesList(Password, WebCode, CustomerID), AddressOf ErrorString)
    End Function

    ''' <summary>
    ''' The file's bytes, Nothing when it can't be had.
    ''' </summary>
    Public Function GetFile(ByVal sPath As String) As Byte()
        ' T is named explicitly. On failure the caller gets Nothing, not an error reply, and only
        ' the event log holds the reason.
        Return Calling(Of Byte())("GetFile", Function(c) c.GetFile(Password, WebCode, CustomerID, sPath), Function(msg) Nothing)
    End Function

    Public Function GetCIUserFull(ByVal sLogin As String, ByVal sAttributes As String, ByVal bWithThumbnail As Boolean, ByVal bWithJpegPhoto As Boolean) As returnString
        Return Calling("GetCIUserFull", Function(c) c.GetCIUserFull(Password, WebCode, CustomerID, sLogin, sAttributes, bWithThumbnail, bWithJpegPhoto), AddressOf ErrorString)
    End Function

    Public Function GetCustomerByDomain(ByVal sDomain As String) As returnString
        Return Calling("GetCustomerByDomain", Function(c) c.GetCustomerByDomain(Password, WebCode, CustomerID, sDomain), AddressOf ErrorString)
    End Function

    Public Function GetServiceStateAndLicences_2019(ByVal state As ServiceStates) As returnString
        Return Calling("GetServiceStateAndLicences_2019", Function(c) c.GetServiceStateAndLicences_2019(Password, WebCode, CustomerID, state), AddressOf ErrorString)
    End Function

    ''' <summary>
    ''' Sends the file sFileName of the local folder sFilePath, of kind sKind (and sub folder), to the portal.
    ''' </summary>
    Public Function UploadAnyfile(ByVal sFilePath As String, ByVal sKind As String, ByVal sSubFolder As String, ByVal sFileName As String) As returnBoolean
        ' The file is read inside the lambda, after GetService has returned a client. A missing or
        ' unreadable local file is therefore caught by Calling, logged, and returned as an error
        ' reply, and the client is aborted.
        Return Calling("UploadAnyfile", Function(c) c.UploadAnyfile(Password, WebCode, CustomerID, File.ReadAllBytes(Path.Combine(sFilePath, sFileName)), sKind, sSubFolder, sFileName), AddressOf ErrorBoolean)
    End Function

    Public Function Uploadfile(ByVal sFilePath As String) As Boolean
        ' Only the file name part is sent. A failure of any kind gives False, which looks the same
        ' as the service answering False.
        Return Calling("Uploadfile", Function(c) c.Uploadfile(Password, WebCode, CustomerID, File.ReadAllBytes(sFilePath), Path.GetFileName(sFilePath)), Function(msg) False)
    End Function

End Class
