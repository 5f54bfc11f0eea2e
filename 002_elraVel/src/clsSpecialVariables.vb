''' <summary>
''' One special variable of a template: its name and the whole {##name}...{end ##name} block.
''' visibility is False when the logged-in user's pattern hides it.
''' </summary>
Public Class clsSpecialVariables

    Public Sub New(ByVal name As String, ByVal content As String, ByVal visibility As Boolean)
        Me.Name = name
        Me.Content = content
        Me.visibility = visibility
    End Sub

    Public Property Name As String
    Public Property Content As String
    Public Property visibility As Boolean

End Class
