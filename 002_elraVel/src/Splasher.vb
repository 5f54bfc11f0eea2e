' The splash controller: shows the information form (frm_Information) on a thread of its own, so
' the caller's work goes on while the form shows the status lines it is given.
' No Namespace statement: each project that compiles this file (002 and, linked, 003) takes it into
' its own root namespace, next to that project's frm_Information.
Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms

Public Class Splasher

    Private Shared _thread As Thread
    Private Shared _status(2) As String
    Private Shared _modePicture As Image

    ''' <summary>
    ''' The form on screen; Nothing until Show's thread has made it, and again after Hide/Close.
    ''' </summary>
    Public Shared Property MySplashForm As frm_Information

    ''' <summary>
    ''' Starts the splash thread and returns once its form is on screen (at most 5 seconds), so the
    ''' form's first painting is not drawn at the same time as the caller's work.
    ''' </summary>
    Public Shared Sub Show()
        If _thread IsNot Nothing AndAlso _thread.IsAlive Then Return
        _thread = New Thread(AddressOf ShowThread)
        _thread.IsBackground = True
        _thread.SetApartmentState(ApartmentState.STA)
        _thread.Start()
        Dim waited As Integer = 0
        Do While MySplashForm Is Nothing AndAlso _thread.IsAlive AndAlso waited < 5000
            Thread.Sleep(10)
            waited += 10
        Loop
    End Sub

    Private Shared Sub ShowThread()
        Dim splashForm As New frm_Information
        For i As Integer = 0 To _status.Length - 1
            splashForm(i) = _status(i)
        Next
        If _modePicture IsNot Nothing Then splashForm.ppMode.Image = _modePicture
        AddHandler splashForm.Shown, Sub(sender As Object, e As EventArgs) MySplashForm = splashForm
        Application.Run(splashForm)
    End Sub

    ''' <summary>
    ''' Closes the form and ends its thread.
    ''' </summary>
    Public Shared Sub Hide()
        Dim splashForm As frm_Information = MySplashForm
        MySplashForm = Nothing
        _status = New String(2) {}
        If splashForm Is Nothing Then Return
        Try
            If splashForm.InvokeRequired Then
                splashForm.Invoke(New MethodInvoker(AddressOf splashForm.Close))
            Else
                splashForm.Close()
            End If
        Catch ex As Exception
        End Try
        If _thread IsNot Nothing AndAlso _thread IsNot Thread.CurrentThread Then
            _thread.Join(2000)
        End If
        _thread = Nothing
    End Sub

    Public Shared Sub Close()
        Hide()
    End Sub

    ''' <summary>
    ''' Status line 0 (version), 1 or 2 (default, when no index is given) of the form.
    ''' </summary>
    Public Shared Property Status(Optional ByVal index As Integer = 2) As String
        Get
            Return _status(index)
        End Get
        Set(value As String)
            _status(index) = value
            Dim splashForm As frm_Information = MySplashForm
            If splashForm IsNot Nothing Then splashForm(index) = value
        End Set
    End Property

    ''' <summary>
    ''' The picture beside the status lines that tells the mode (file system, web service...).
    ''' </summary>
    Public Shared Property ModePicture As Image
        Get
            Return _modePicture
        End Get
        Set(value As Image)
            _modePicture = value
            Dim splashForm As frm_Information = MySplashForm
            If splashForm IsNot Nothing Then
                Try
                    splashForm.Invoke(New MethodInvoker(Sub() splashForm.ppMode.Image = value))
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

End Class
