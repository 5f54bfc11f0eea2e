' Animated busy indicator: a ring of segments, the transition segment running round the ring.
' No Namespace statement: the project's root namespace applies (elraVel.SpinningProgress).
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class SpinningProgress
    Inherits Control

    Private Const SegmentCount As Integer = 12
    Private WithEvents _timer As Timer
    Private _autoIncrement As Boolean
    Private _behindIsActive As Boolean = True
    Private _transitionSegment As Integer

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        _timer = New Timer()
        _timer.Interval = 100
    End Sub

    ''' <summary>
    ''' True moves the transition segment on by itself, one segment per timer tick.
    ''' </summary>
    Public Property AutoIncrement As Boolean
        Get
            Return _autoIncrement
        End Get
        Set(value As Boolean)
            _autoIncrement = value
            _timer.Enabled = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' True draws the segments behind the transition segment as active (dark), False the ones ahead.
    ''' </summary>
    Public Property BehindTransistionSegmentIsActive As Boolean
        Get
            Return _behindIsActive
        End Get
        Set(value As Boolean)
            _behindIsActive = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Index (0..11) of the segment where active and inactive segments meet.
    ''' </summary>
    Public Property TransistionSegment As Integer
        Get
            Return _transitionSegment
        End Get
        Set(value As Integer)
            _transitionSegment = ((value Mod SegmentCount) + SegmentCount) Mod SegmentCount
            Invalidate()
        End Set
    End Property

    Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        ' Once the ring is full, the other half of the segments becomes the active one.
        If _transitionSegment = SegmentCount - 1 Then
            _behindIsActive = Not _behindIsActive
        End If
        TransistionSegment = _transitionSegment + 1
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
        Dim size As Single = Math.Min(Width, Height)
        Dim cx As Single = Width / 2.0F
        Dim cy As Single = Height / 2.0F
        Dim outer As Single = size / 2.0F - 1.0F
        Dim inner As Single = outer * 0.5F
        For i As Integer = 0 To SegmentCount - 1
            Dim isActive As Boolean
            If i = _transitionSegment Then
                isActive = True
            ElseIf i < _transitionSegment Then
                isActive = _behindIsActive
            Else
                isActive = Not _behindIsActive
            End If
            Dim angle As Double = (i * 360.0 / SegmentCount - 90.0) * Math.PI / 180.0
            Dim p1 As New PointF(cx + CSng(inner * Math.Cos(angle)), cy + CSng(inner * Math.Sin(angle)))
            Dim p2 As New PointF(cx + CSng(outer * Math.Cos(angle)), cy + CSng(outer * Math.Sin(angle)))
            Dim segmentColor As Color = If(isActive, Color.DimGray, Color.Gainsboro)
            If i = _transitionSegment Then segmentColor = Color.Black
            Using pen As New Pen(segmentColor, Math.Max(2.0F, size / 10.0F))
                pen.StartCap = LineCap.Round
                pen.EndCap = LineCap.Round
                e.Graphics.DrawLine(pen, p1, p2)
            End Using
        Next
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _timer IsNot Nothing Then
            _timer.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
