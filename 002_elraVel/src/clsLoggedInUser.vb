''' <summary>
''' The rights of a user logged in through an AccountData entry of ElraVel.xml
''' (user;language;note;editor;sigpattern;svpattern;svNew;svDelete;adEdit). "-" in Editor locks
''' the editors, in svNew/svDelete the New/Copy and Delete buttons; SvPattern is a "|" list of
''' x*, *x or *x* filters for the special variables shown.
''' </summary>
Public Class clsLoggedInUser

    Public Sub New(ByVal login As String)
        Me.Login = login
    End Sub

    Public Property Login As String
    Public Property Language As String
    Public Property Note As String
    Public Property Editor As String
    Public Property SigPattern As String
    Public Property SvPattern As String
    Public Property svNew As String
    Public Property svDelete As String
    Public Property adEdit As String

End Class
