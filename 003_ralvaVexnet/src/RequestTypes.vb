Option Strict Off
Option Explicit On
Imports System.Runtime.Serialization

''' <summary>
''' The replies of the cloud portal: its SOAP service (RequestPageHttp) and its REST calls
''' (garbeLor.CloudApi.vb) answer with these. responseState is "ok" or "error", responseValue the message.
''' </summary>
Namespace RequestTypes

    <DataContract([Namespace]:="http://tempuri.org/")>
    Public Class returnString
        <DataMember()> Public Property responseState As String
        <DataMember()> Public Property responseValue As String
        <DataMember()> Public Property returnValue As String
    End Class

    <DataContract([Namespace]:="http://tempuri.org/")>
    Public Class returnBoolean
        <DataMember()> Public Property responseState As String
        <DataMember()> Public Property responseValue As String
        <DataMember()> Public Property returnValue As Boolean
    End Class

    <DataContract([Namespace]:="http://tempuri.org/")>
    Public Class returnCustomer
        <DataMember()> Public Property responseState As String
        <DataMember()> Public Property responseValue As String
        <DataMember()> Public Property customer_OfficeEndPoint As String
    End Class

End Namespace
