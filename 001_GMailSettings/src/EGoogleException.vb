' Wraps errors from the Google calls in one exception type; a GDataRequestException contributes
' its server response text, or its own message when that text is empty, and stays as the inner
' exception.
Imports Google.GData.Client
Imports System.Runtime.Serialization

Public Class EGoogleException
    Inherits Exception

    Public Sub New()
    End Sub

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(message As String, inner As Exception)
        MyBase.New(message, inner)
    End Sub

    Public Sub New(ex As GDataRequestException)
        MyBase.New(IIf(String.IsNullOrEmpty(ex.ResponseString), ex.Message, ex.ResponseString), ex)
    End Sub

    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
