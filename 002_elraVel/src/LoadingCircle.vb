' Animated busy indicator: spokes around a circle, one bright spoke running round while Active.
' No Namespace statement: each project that compiles this file (002 and, linked, 003) takes it
' into its own root namespace (elraVel.LoadingCircle, ralvaVex.net.LoadingCircle).
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class LoadingCircle
    Inherits Control

    Public Enum StylePresets
        MacOSX
        IE7
    End Enum

    ''' <summary>
    ''' WithEvents lets _timer_Tick handle Tick. A Windows Forms Timer ticks on the UI thread, so
    ''' the handler can call Invalidate directly.
    ''' </summary>
    Private WithEvents _timer As Timer
    Private _active As Boolean
    Private _color As Color = Color.DarkGray
    Private _innerCircleRadius As Integer = 8
    Private _outerCircleRadius As Integer = 10
    Private _numberSpoke As Integer = 10
    Private _spokeThickness As Integer = 4
    Private _rotationSpeed As Integer = 80
    Private _stylePreset As StylePresets = StylePresets.MacOSX
    ''' <summary>
    ''' Index of the brightest spoke, 0 to _numberSpoke - 1, moved on by each tick.
    ''' </summary>
    Private _progressValue As Integer

    Public Sub New()
        ' Double buffering with full repaints avoids flicker on each tick. ResizeRedraw repaints
        ' on resize, because the spokes are centred on the control's size.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        _timer = New Timer()
        ' The timer starts disabled; setting Active to True starts it.
        _timer.Interval = _rotationSpeed
    End Sub

    ''' <summary>
    ''' True turns the spokes; False stops them and shows all spokes in the base colour.
    ''' </summary>
    Public Property Active As Boolean
        Get
            Return _active
        End Get
        Set(value As Boolean)
            _active = value
            _timer.Enabled = value
            Invalidate()
        End Set
    End Property

    Public Property Color As Color
        Get
            Return _color
        End Get
        Set(value As Color)
            _color = value
            Invalidate()
        End Set
    End Property

    Public Property InnerCircleRadius As Integer
        Get
            Return _innerCircleRadius
        End Get
        Set(value As Integer)
            ' Negative radii are clamped to 0.
            _innerCircleRadius = Math.Max(0, value)
            Invalidate()
        End Set
    End Property

    Public Property OuterCircleRadius As Integer
        Get
            Return _outerCircleRadius
        End Get
        Set(value As Integer)
            _outerCircleRadius = Math.Max(0, value)
            Invalidate()
        End Set
    End Property

    Public Property NumberSpoke As Integer
        Get
            Return _numberSpoke
        End Get
        Set(value As Integer)
            ' At least one spoke is kept, so the Mod and division in _timer_Tick and OnPaint never
            ' divide by zero.
            _numberSpoke = Math.Max(1, value)
            Invalidate()
        End Set
    End Property

    Public Property SpokeThickness As Integer
        Get
            Return _spokeThickness
        End Get
        Set(value As Integer)
            _spokeThickness = Math.Max(1, value)
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Milliseconds from one spoke to the next.
    ''' </summary>
    Public Property RotationSpeed As Integer
        Get
            Return _rotationSpeed
        End Get
        Set(value As Integer)
            ' Values of zero or less are ignored, since Timer.Interval throws for values below 1.
            If value > 0 Then
                _rotationSpeed = value
                _timer.Interval = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets radii, spoke count and thickness at once.
    ''' </summary>
    Public Property StylePreset As StylePresets
        Get
            Return _stylePreset
        End Get
        Set(value As StylePresets)
            Select Case value
                Case StylePresets.MacOSX
                    ' The presets write the fields through SetCircleAppearance, bypassing the
                    ' property clamps. The arguments are spokes, thickness, inner radius and outer
                    ' radius.
                    SetCircleAppearance(12, 2, 5, 11)
                Case StylePresets.IE7
                    SetCircleAppearance(24, 4, 7, 8)
            End Select
            _stylePreset = value
        End Set
    End Property

    Private Sub SetCircleAppearance(numberSpoke As Integer, spokeThickness As Integer, innerCircleRadius As Integer, outerCircleRadius As Integer)
        _numberSpoke = numberSpoke
        _spokeThickness = spokeThickness
        _innerCircleRadius = innerCircleRadius
        _outerCircleRadius = outerCircleRadius
        Invalidate()
    End Sub

    Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        ' Wraps round: with 10 spokes, 9 becomes 0. After NumberSpoke shrinks, the Mod also brings
        ' an old, larger value back into range.
        _progressValue = (_progressValue + 1) Mod _numberSpoke
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If _numberSpoke <= 0 Then Return
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
        Dim center As New PointF(Width / 2.0F, Height / 2.0F)
        Dim angleStep As Double = 360.0 / _numberSpoke
        For i As Integer = 0 To _numberSpoke - 1
            ' The spoke at the current position is drawn in full colour, the ones behind it fade out.
            Dim distance As Integer = (_progressValue - i + _numberSpoke) Mod _numberSpoke
            Dim alpha As Integer = 255
            ' Fade step per spoke is 215 \ n + 1. With 10 spokes the step is 22, so distances 0, 1
            ' and 9 give alphas 255, 233 and 57. With 100 spokes the step is 3 and far spokes fall
            ' below 0, so the floor of 40 applies. When the control is not active, every spoke
            ' uses 255.
            If _active Then alpha = Math.Max(40, 255 - distance * (215 \ _numberSpoke + 1))
            ' Subtracting 90 degrees puts spoke 0 at the top. Screen y grows downward, so
            ' increasing angles run clockwise.
            Dim angle As Double = (i * angleStep - 90.0) * Math.PI / 180.0
            Dim p1 As New PointF(center.X + CSng(_innerCircleRadius * Math.Cos(angle)), center.Y + CSng(_innerCircleRadius * Math.Sin(angle)))
            Dim p2 As New PointF(center.X + CSng(_outerCircleRadius * Math.Cos(angle)), center.Y + CSng(_outerCircleRadius * Math.Sin(angle)))
            Using pen As New Pen(Color.FromArgb(alpha, _color), _spokeThickness)
                pen.StartCap = LineCap.Round
                pen.EndCap = LineCap.Round
                e.Graphics.DrawLine(pen, p1, p2)
            End Using
        Next
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The timer is not in a components container, so it is disposed here with the control.
        If disposing AndAlso _timer IsNot Nothing Then
            _timer.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
