''' <summary>
''' Pairs an email address with its signature text as plain fields.
''' </summary>
Public Class Signature
    Public Email As String
    Public SignatureText As String
End Class
