Option Strict Off
Option Explicit On

Public Enum LoginMethodEnum
    NTLM
    Basic
    FBA_User
    FBA_Domain_User
End Enum

''' <summary>
''' The on-premises web mail session as loginOWA2010 set it up (one for the program).
''' </summary>
Public Class Settings
    Public Shared ReadOnly Instance As Settings = New Settings()

    Private Sub New()
    End Sub

    Public Property LoginMethod As LoginMethodEnum
    Public Property ExchangeServer As String
    Public Property Proxy As String
    Public Property User As String
    Public Property Password As String
    Public Property Domain As String
    Public Property Mailbox As String
    Public Property UseSSL As Boolean
End Class
