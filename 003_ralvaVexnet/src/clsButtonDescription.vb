''' <summary>
''' The text of one side-menu button, found by the button's name (MyMenu.UpdateButtons).
''' </summary>
Public Class clsButtonDescription

    Public ButtonName As String
    Public Text As String

    Public Sub New(ByVal buttonName As String, ByVal text As String)
        Me.ButtonName = buttonName
        Me.Text = text
    End Sub

End Class
