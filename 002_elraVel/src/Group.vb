''' <summary>
''' A directory group with its members, as ADController.GetGroup returns it. Declared in the root
''' namespace, so the name wins over System.Text.RegularExpressions.Group in the files that import
''' that namespace.
''' </summary>
Public Class Group

    ''' <summary>
    ''' The group returned when none was found: no name and no users.
    ''' </summary>
    Public Shared ReadOnly Property Empty As Group
        Get
            Return New Group(String.Empty)
        End Get
    End Property

    Public Sub New(ByVal name As String)
        Me.Name = name
    End Sub

    Public Property Name As String
    Public Property Description As String
    Public Property DistinguishedName As String
    Public Property Users As New List(Of User)

End Class
