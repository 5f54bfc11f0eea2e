' Stand-in for Binarymission.WinFormControls.PopupControls (the commercial Binarymission alert
' pop-up, not served by any registry): a small window with a title and a text that appears at the
' bottom right of the working area (or at a given screen position), fades in, stays and fades out
' over the given times in milliseconds, then closes itself. It does not take the focus.
Namespace Binarymission.WinFormControls.PopupControls

    Public Enum BinaryAlertPopupStyle
        Information = 0
    End Enum

    Public Class BinaryAlertPopup
        Inherits Component

        Private Const PopupWidth As Integer = 340
        Private Const PopupHeight As Integer = 70
        Private Const TickMs As Integer = 40

        Public Property AlertPopupStyle As BinaryAlertPopupStyle

        ''' <summary>Shows the pop-up at the bottom right of the primary screen's working area.</summary>
        Public Overloads Sub Show(ByVal title As String, ByVal text As String, ByVal startMs As Integer, ByVal showMs As Integer, ByVal closeMs As Integer)
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            Show(title, text, startMs, showMs, closeMs, New Point(area.Right - PopupWidth - 8, area.Bottom - PopupHeight - 8))
        End Sub

        ''' <summary>Shows the pop-up with its top left corner at a screen position.</summary>
        Public Overloads Sub Show(ByVal title As String, ByVal text As String, ByVal startMs As Integer, ByVal showMs As Integer, ByVal closeMs As Integer, ByVal screenPosition As Point)
            Dim f As New PopupForm(title, text, AlertPopupStyle)
            f.Location = screenPosition
            f.Size = New Size(PopupWidth, PopupHeight)
            f.Run(Math.Max(0, startMs), Math.Max(0, showMs), Math.Max(0, closeMs))
        End Sub

        ''' <summary>The window; a timer steps it through fading in, staying and fading out.</summary>
        Private Class PopupForm
            Inherits Form

            Private ReadOnly mTimer As New Timer()
            Private mStart, mShow, mClose As Integer
            Private mElapsed As Integer

            Public Sub New(ByVal title As String, ByVal text As String, ByVal style As BinaryAlertPopupStyle)
                FormBorderStyle = FormBorderStyle.FixedToolWindow
                StartPosition = FormStartPosition.Manual
                ShowInTaskbar = False
                TopMost = True
                ControlBox = False
                Me.Text = If(title, "")
                BackColor = SystemColors.Info
                Dim icon As New PictureBox()
                icon.Image = SystemIcons.Information.ToBitmap()
                icon.SizeMode = PictureBoxSizeMode.CenterImage
                icon.Dock = DockStyle.Left
                icon.Width = 44
                Dim label As New Label()
                label.Text = If(text, "")
                label.Dock = DockStyle.Fill
                label.TextAlign = ContentAlignment.MiddleLeft
                label.ForeColor = SystemColors.InfoText
                Controls.Add(label)
                Controls.Add(icon)
                AddHandler label.Click, Sub(s, e) Close()
                mTimer.Interval = TickMs
                AddHandler mTimer.Tick, AddressOf Step_Tick
            End Sub

            Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Sub Run(ByVal startMs As Integer, ByVal showMs As Integer, ByVal closeMs As Integer)
                mStart = startMs
                mShow = showMs
                mClose = closeMs
                Opacity = If(startMs > 0, 0.0, 1.0)
                Show()
                mTimer.Start()
            End Sub

            Private Sub Step_Tick(ByVal sender As Object, ByVal e As EventArgs)
                mElapsed += TickMs
                If mElapsed < mStart Then
                    Opacity = mElapsed / mStart
                ElseIf mElapsed < mStart + mShow Then
                    Opacity = 1.0
                ElseIf mElapsed < mStart + mShow + mClose Then
                    Opacity = 1.0 - (mElapsed - mStart - mShow) / mClose
                Else
                    mTimer.Stop()
                    Close()
                End If
            End Sub

            Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
                mTimer.Stop()
                mTimer.Dispose()
                MyBase.OnFormClosed(e)
            End Sub
        End Class
    End Class

End Namespace
