Partial Public Class Mainform

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called by Sub Main once the window is made, before it is shown. The splash is closed here
    ''' when no login has closed it already.
    ''' </summary>
    Public Sub init()
        If mySplash IsNot Nothing AndAlso Not mySplash.IsDisposed Then
            mySplash.Close()
        End If
    End Sub

End Class
