''' <summary>
''' Gives read-only access to one Vacation made with the instance; callers can still change its
''' fields.
''' </summary>
Public Class VacationSettings
    Private _vacation As New Vacation()

    Public ReadOnly Property [Vacation] As Vacation
        Get
            Return _vacation
        End Get
    End Property
End Class
