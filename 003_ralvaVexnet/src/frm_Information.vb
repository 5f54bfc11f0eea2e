''' <summary>
''' Shows three status lines in labels: setting a line through the default indexed property stores
''' it and refreshes all three labels, switching to the UI thread when needed. The form snaps back
''' to the top-left origin on every resize.
''' </summary>
Public Class frm_Information


#Region "Overrides"
    ''' <summary>
    ''' Index 0 feeds the version label, 1 the user label and 2 the status label; other indexes
    ''' throw.
    ''' </summary>
    Private _StatusInfo(2) As String

    Default Public Property StatusInfo(ByVal line As Integer) As String
        Get
            Return _StatusInfo(line)
        End Get
        Set(ByVal Value As String)
            _StatusInfo(line) = Value
            ChangeStatusText()
        End Set
    End Property


    Public Sub ChangeStatusText()
        Try
            If Me.InvokeRequired Then
                ' Re-runs this method on the UI thread, so the label writes below only happen
                ' there.
                Me.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf ChangeStatusText))
                Return
            End If

            lblVersionInfo.Text = _StatusInfo(0)
            lblUserInfo.Text = _StatusInfo(1)
            lblStatusInfo.Text = _StatusInfo(2)
        Catch ex As Exception
        End Try


    End Sub

#End Region

#Region "Private Members"

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' This is a shared setting, so it turns off the cross-thread check for every control, not
        ' just this form.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

    End Sub

#End Region

#Region "Events"
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = 0
        Me.Top = 0
    End Sub

#End Region


End Class
