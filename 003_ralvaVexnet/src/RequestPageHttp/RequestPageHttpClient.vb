Option Strict On
Option Explicit On
Imports System.ServiceModel

Namespace RequestPageHttp

    ''' <summary>
    ''' The cloud portal's SOAP service (namespace http://tempuri.org/), with the operations
    ''' WebRequestPage calls. Every call carries the veiled password, web code and customer number.
    ''' </summary>
    <ServiceContract([Namespace]:="http://tempuri.org/", ConfigurationName:="RequestPageHttp.RequestPageHttpSoap")>
    Public Interface RequestPageHttpSoap
        ''' <summary>
        ''' Each Action string is the SOAP action header the service dispatches on, so it must match
        ''' the server's operation name exactly; the method name on this side can differ. Every
        ''' operation takes password, webcode and customerid first, in that order.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/ConnectPortal")>
        Function ConnectPortal(password As String, webcode As String, customerid As String) As RequestTypes.returnBoolean
        ''' <summary>
        ''' Takes the mail and a pass on top of the three shared values.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/CheckMasterUser_2019")>
        Function CheckMasterUser_2019(password As String, webcode As String, customerid As String, mail As String, pass As String) As RequestTypes.returnBoolean
        ''' <summary>
        ''' Takes only the mail on top of the three shared values, with no pass.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/CheckMasterUser")>
        Function CheckMasterUser(password As String, webcode As String, customerid As String, mail As String) As RequestTypes.returnBoolean
        ''' <summary>
        ''' Unlike the other replies, this one carries customer_OfficeEndPoint instead of
        ''' returnValue.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/GetCustomerId")>
        Function GetCustomerId(password As String, webcode As String, customerid As String) As RequestTypes.returnCustomer
        ''' <summary>
        ''' The list comes back as text in returnValue.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/GetFilesList")>
        Function GetFilesList(password As String, webcode As String, customerid As String) As RequestTypes.returnString
        ''' <summary>
        ''' Returns the raw bytes without a reply wrapper, so there is no responseState to tell a
        ''' failure apart.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/GetFile")>
        Function GetFile(password As String, webcode As String, customerid As String, path As String) As Byte()
        ''' <summary>
        ''' The two flags ask for the thumbnail and the JPEG photo along with the named attributes
        ''' of the login.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/GetCIUserFull")>
        Function GetCIUserFull(password As String, webcode As String, customerid As String, login As String, attributes As String, withThumbnail As Boolean, withJpegPhoto As Boolean) As RequestTypes.returnString
        ''' <summary>
        ''' The domain is sent as given, and the answer is text in returnValue.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/GetCustomerByDomain")>
        Function GetCustomerByDomain(password As String, webcode As String, customerid As String, domain As String) As RequestTypes.returnString
        ''' <summary>
        ''' The ServiceStates value is serialized by name into the SOAP message, so both sides must
        ''' know the same members.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/GetServiceStateAndLicences_2019")>
        Function GetServiceStateAndLicences_2019(password As String, webcode As String, customerid As String, state As ServiceStates) As RequestTypes.returnString
        ''' <summary>
        ''' The byte array travels Base64-encoded inside the SOAP body, so the message is about a
        ''' third larger than the file.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/UploadAnyfile")>
        Function UploadAnyfile(password As String, webcode As String, customerid As String, content As Byte(), kind As String, subFolder As String, fileName As String) As RequestTypes.returnBoolean
        ''' <summary>
        ''' Returns a bare Boolean with no state or message, unlike UploadAnyfile.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/Uploadfile")>
        Function Uploadfile(password As String, webcode As String, customerid As String, content As Byte(), fileName As String) As Boolean
    End Interface

    ''' <summary>
    ''' Joins the contract with IClientChannel so that a channel built from this contract can also
    ''' be opened, closed and aborted.
    ''' </summary>
    Public Interface RequestPageHttpSoapChannel
        Inherits RequestPageHttpSoap, IClientChannel
    End Interface

    Partial Public Class RequestPageHttpSoapClient
        Inherits ClientBase(Of RequestPageHttpSoap)
        Implements RequestPageHttpSoap

        ''' <summary>
        ''' With no arguments, ClientBase takes its binding and address from the application's
        ''' configuration entry whose contract name matches ConfigurationName.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Each method forwards to Channel, the proxy ClientBase builds on first use. A SOAP fault
        ''' or a transport error reaches the caller as an exception, not as a reply.
        ''' </summary>
        Public Function ConnectPortal(password As String, webcode As String, customerid As String) As RequestTypes.returnBoolean Implements RequestPageHttpSoap.ConnectPortal
            Return Channel.ConnectPortal(password, webcode, customerid)
        End Function

        ''' <summary>
        ''' Passes mail and pass on in the same order the contract declares them.
        ''' </summary>
        Public Function CheckMasterUser_2019(password As String, webcode As String, customerid As String, mail As String, pass As String) As RequestTypes.returnBoolean Implements RequestPageHttpSoap.CheckMasterUser_2019
            Return Channel.CheckMasterUser_2019(password, webcode, customerid, mail, pass)
        End Function

        ''' <summary>
        ''' Same as CheckMasterUser_2019 but without the pass.
        ''' </summary>
        Public Function CheckMasterUser(password As String, webcode As String, customerid As String, mail As String) As RequestTypes.returnBoolean Implements RequestPageHttpSoap.CheckMasterUser
            Return Channel.CheckMasterUser(password, webcode, customerid, mail)
        End Function

        ''' <summary>
        ''' Passes the three shared values and returns the customer reply unchanged.
        ''' </summary>
        Public Function GetCustomerId(password As String, webcode As String, customerid As String) As RequestTypes.returnCustomer Implements RequestPageHttpSoap.GetCustomerId
            Return Channel.GetCustomerId(password, webcode, customerid)
        End Function

        ''' <summary>
        ''' Passes the three shared values and returns the service's reply unchanged.
        ''' </summary>
        Public Function GetFilesList(password As String, webcode As String, customerid As String) As RequestTypes.returnString Implements RequestPageHttpSoap.GetFilesList
            Return Channel.GetFilesList(password, webcode, customerid)
        End Function

        ''' <summary>
        ''' The byte array is returned as the service sent it.
        ''' </summary>
        Public Function GetFile(password As String, webcode As String, customerid As String, path As String) As Byte() Implements RequestPageHttpSoap.GetFile
            Return Channel.GetFile(password, webcode, customerid, path)
        End Function

        ''' <summary>
        ''' All seven arguments are forwarded in contract order.
        ''' </summary>
        Public Function GetCIUserFull(password As String, webcode As String, customerid As String, login As String, attributes As String, withThumbnail As Boolean, withJpegPhoto As Boolean) As RequestTypes.returnString Implements RequestPageHttpSoap.GetCIUserFull
            Return Channel.GetCIUserFull(password, webcode, customerid, login, attributes, withThumbnail, withJpegPhoto)
        End Function

        ''' <summary>
        ''' Passes the domain on after the three shared values.
        ''' </summary>
        Public Function GetCustomerByDomain(password As String, webcode As String, customerid As String, domain As String) As RequestTypes.returnString Implements RequestPageHttpSoap.GetCustomerByDomain
            Return Channel.GetCustomerByDomain(password, webcode, customerid, domain)
        End Function

        ''' <summary>
        ''' Passes the state value on after the three shared values.
        ''' </summary>
        Public Function GetServiceStateAndLicences_2019(password As String, webcode As String, customerid As String, state As ServiceStates) As RequestTypes.returnString Implements RequestPageHttpSoap.GetServiceStateAndLicences_2019
            Return Channel.GetServiceStateAndLicences_2019(password, webcode, customerid, state)
        End Function

        ''' <summary>
        ''' Content, kind, sub folder and file name follow the three shared values.
        ''' </summary>
        Public Function UploadAnyfile(password As String, webcode As String, customerid As String, content As Byte(), kind As String, subFolder As String, fileName As String) As RequestTypes.returnBoolean Implements RequestPageHttpSoap.UploadAnyfile
            Return Channel.UploadAnyfile(password, webcode, customerid, content, kind, subFolder, fileName)
        End Function

        ''' <summary>
        ''' Returns the service's plain Boolean.
        ''' </summary>
        Public Function Uploadfile(password As String, webcode As String, customerid As String, content As Byte(), fileName As String) As Boolean Implements RequestPageHttpSoap.Uploadfile
            Return Channel.Uploadfile(password, webcode, customerid, content, fileName)
        End Function
    End Class

End Namespace
