''' <summary>
''' Holds an e-mail address and a sAMAccountName as two independent settable strings, with no checks
''' or defaults beyond Nothing.
''' </summary>
Public Class clsAdditionalUser

    Private _email As String
    Public Property EMail() As String
        Get
            Return _email
        End Get
        Set(ByVal value As String)
            _email = value
        End Set
    End Property

    Private _sAMAccountName As String
    Public Property sAMAccountName() As String
        Get
            Return _sAMAccountName
        End Get
        Set(ByVal value As String)
            _sAMAccountName = value
        End Set
    End Property
End Class
