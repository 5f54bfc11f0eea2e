''' <summary>
''' Holds a subject, message, two flags and optional start and end dates as plain fields.
''' </summary>
Public Class Vacation
    Public Subject As String
    Public ContactsOnly As Boolean
    Public Enable As Boolean
    Public Message As String
    Public EndDate As Date?
    Public StartDate As Date?

End Class
