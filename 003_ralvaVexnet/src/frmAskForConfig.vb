''' <summary>
''' Form handling clicks on buttons bnCloud and bnLocal; neither handler contains any statements.
''' </summary>
Public Class frmAskForConfig

    Private Sub bnCloud_Click(sender As Object, e As EventArgs) Handles bnCloud.Click

    End Sub

    Private Sub bnLocal_Click(sender As Object, e As EventArgs) Handles bnLocal.Click

    End Sub
End Class
