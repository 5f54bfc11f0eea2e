''' <summary>
''' Holds a signature list that starts empty; the setter swaps in whatever list it is given, Nothing
''' included.
''' </summary>
Public Class SignatureSettings
    Private _signatures As New List(Of Signature)

    Public Property Signatures As IList(Of Signature)
        Get
            Return _signatures
        End Get
        Set(ByVal Value As IList(Of Signature))
            _signatures = Value
        End Set
    End Property
End Class
