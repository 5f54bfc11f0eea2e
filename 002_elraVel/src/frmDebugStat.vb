''' <summary>
''' Keeps a ContinueX flag that Button1 sets to True and only the property setter can set back to
''' False, so callers read the click through ContinueX; Button3 empties TextBox1.
''' </summary>
Public Class frmDebugStat

    Public Property ContinueX As Boolean
        Get
            Return _continueX
        End Get
        Set(value As Boolean)
            _continueX = value
        End Set
    End Property

        Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
            TextBox1.Text = ""


        End Sub

        Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
            _continueX = True

        End Sub

        Private _continueX As Boolean


    End Class
