' Shows a notice in the top-left corner that closes itself after a configured number of seconds;
' clicking it instead stops the timer and opens the log window modally.
Imports System.Windows.Forms


Public Class frmLogLoad
    Private Sub frmLogLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' Stops the timer so its tick cannot close this form while the log dialog is open.
        Timer1.Enabled = False
        Dim s As New ralvaVex.net.frmLog
        s.ShowDialog()
        s.Dispose()
        Me.Close()
    End Sub

    Private Sub frmLogLoad_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = 0
        Me.Top = 0

        Timer1.Enabled = True
        Try
            ' The setting counts seconds: 5 gives 5000 ms, while 0 or a negative falls back to
            ' 1000.
            Dim i = (CInt(garbeLor.mySettings.INI_OSDTime) * 1000)
            If i < 1 Then i = 1000
            Timer1.Interval = i
        Catch ex As Exception
            modEventLog.WriteToEventLog("Error mySettings.ini_OnScreenDebug Value" & ex.ToString, EventLogEntryType.Error)
            Timer1.Interval = 10000
        End Try
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Close()
    End Sub
End Class
