''' <summary>
''' One row of the address list (AdressListAD): the values of the chosen entry.
''' </summary>
Public Class GALUser

    Public Property Name As String
    Public Property Mail As String
    Public Property Position As String
    Public Property Businessphone As String
    Public Property Office As String
    Public Property Department As String
    Public Property Company As String
    Public Property UserAlias As String

End Class
