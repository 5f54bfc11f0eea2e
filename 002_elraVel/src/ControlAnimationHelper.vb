Imports System.ComponentModel

''' <summary>
''' Makes a nice animation of a control moving to specified
''' location with specified size in specified time.
''' </summary>
Public Class ControlAnimationHelper
    Dim _startLocation As Point
    Dim _startSize As Size
    Dim _endLocation As Point
    Dim _endSize As Size
    Dim _time As TimeSpan
    Dim _startTime As DateTime
    Dim _control As Control
    Dim WithEvents _worker As New BackgroundWorker
    Public Sub New()
        _worker.WorkerReportsProgress = False
        _worker.WorkerSupportsCancellation = True
    End Sub
    ''' <summary>
    ''' Animate the specified control.
    ''' </summary>
    ''' <param name="control">A control to animate.</param>
    ''' <param name="targetLocation">A target location of the animation.</param>
    ''' <param name="targetSize">A target size of the animation.</param>
    ''' <param name="time">A time the animation will last.</param>
    Public Sub DoAnimation(ByVal control As Control, ByVal targetLocation As Point, ByVal targetSize As Size, ByVal time As TimeSpan)
        ' Stops a running animation first; RunWorkerAsync throws while the worker is busy, and the
        ' fields below would change under it.
        Cancel()

        _startLocation = control.Location
        _endLocation = targetLocation
        _startSize = control.Size
        _endSize = targetSize
        _time = time
        _control = control

        _worker.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Cancels current animation.
    ''' Use this function to stop animation before it finishes normally.
    ''' </summary>
    Public Sub Cancel()
        If IsBusy Then
            _worker.CancelAsync()
            ' Keeps pumping messages while waiting, because the worker blocks on Control.Invoke,
            ' which only completes on this thread; a plain wait would hang.
            While (IsBusy) : Application.DoEvents()
            End While
        End If
    End Sub
    ''' <summary>
    ''' Determine wether animation is in progress.
    ''' </summary>
    ''' <returns><b>True</b> if animation is in progress; otherwise - <b>false</b>.</returns>
    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return _worker.IsBusy
        End Get
    End Property

    ''' <summary>
    ''' This thread does the loong job.
    ''' At first it invokes the Animation method for time that equals 0,
    ''' and then runs a while loop which lasts as long as needed.
    ''' </summary>
    Private Sub _worker_DoWork(ByVal sender As Object, ByVal e As _
      System.ComponentModel.DoWorkEventArgs) Handles _worker.DoWork
        _startTime = DateTime.Now

        Dim methodInvoker As New MethodInvoker(AddressOf Animation)
        Try
            ' Animation runs through Invoke because the control may only be changed on the thread
            ' that created it.
            _control.Invoke(methodInvoker)

            While (DateTime.Now.Subtract(_startTime) < _time)
                'stop looping if worker is canceled
                If _worker.CancellationPending Then Exit While

                System.Threading.Thread.Sleep(10)
                _control.Invoke(methodInvoker)
            End While

            ' One last step after the loop: once the time is up this snaps to the end size and
            ' location; after a cancel it leaves the control mid-way.
            _control.Invoke(methodInvoker)
        Catch ex As Exception
            'squelsh all exceptions silently.
        End Try
    End Sub

    Private Sub _worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _worker.RunWorkerCompleted
        ' Drops the reference so the helper does not keep the control alive.
        _control = Nothing
    End Sub

    ''' <summary>
    ''' Resizes and moves the control to a new location depending
    ''' on time passed since animation started.
    ''' </summary>
    Private Sub Animation()
        Dim newSize As Size
        Dim newLoc As Point
        Dim currTime As DateTime = DateTime.Now
        If currTime.Subtract(_startTime) < _time Then
            ' E.g. 150 ms of 300 ms gives 0.5, so a width going from 100 to 200 becomes 150.
            Dim frac As Double = currTime.Subtract(_startTime).TotalMilliseconds / _time.TotalMilliseconds
            newSize = New Size(CInt(_startSize.Width + (frac * (_endSize.Width - _startSize.Width))), CInt(_startSize.Height + (frac * (_endSize.Height - _startSize.Height))))
            newLoc = New Point(CInt(_startLocation.X + (frac * (_endLocation.X - _startLocation.X))), CInt(_startLocation.Y + (frac * (_endLocation.Y - _startLocation.Y))))
        Else
            newSize = _endSize
            newLoc = _endLocation
        End If

        _control.SuspendLayout()
        _control.Size = newSize
        _control.Location = newLoc
        _control.ResumeLayout()
    End Sub
End Class
