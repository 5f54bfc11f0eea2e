''' <summary>
''' A file or folder that could not be deleted, with the error text.
''' </summary>
Public Class ErrorAtFileOrFolder

    Public Sub New(ByVal name As String, ByVal sError As String)
        Me.Name = name
        Me.sError = sError
    End Sub

    Public Property Name As String
    Public Property sError As String

End Class
