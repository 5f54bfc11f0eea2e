Partial Public Class Mainform
    Inherits System.Windows.Forms.Form

    Private Property WebClient1 As New Net.WebClient

    'Required by the Windows Form Designer

    Dim IsLoaded As Boolean = False
    Dim JustRefreshThumbnails As Boolean = False

    Public Sub New()

        ' The event log entries bracket InitializeComponent and are written even when Debug_Mode
        ' is off. If "Main 15a" is logged but "Main 15b" is not, the failure happened while
        ' building the designer controls. In debug mode each message box blocks startup until it
        ' is dismissed.
        If StartMod.Debug_Mode = True Then MessageBox.Show("15a")
        clsmodEventLog.WriteToEventLog("Main 15a", EventLogEntryType.Information)

        InitializeComponent()

        ' This is reached only after InitializeComponent returns, so this marker confirms every
        ' control and component above was created.
        If StartMod.Debug_Mode = True Then MessageBox.Show("15b")
        clsmodEventLog.WriteToEventLog("Main 15b", EventLogEntryType.Information)

    End Sub


    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed objects are released only on an explicit Dispose; on the finalizer path they may
        ' already have been collected.
        If disposing Then
            ' components stays Nothing when the designer registered no container components, so
            ' this check avoids a null dereference on dispose.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so the form can free its window handle.
        MyBase.Dispose(disposing)
    End Sub

End Class
