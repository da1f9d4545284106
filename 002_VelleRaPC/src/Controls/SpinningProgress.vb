Namespace Controls

    ''' <summary>
    ''' A ring of segments: while IsSpinning, a timer moves the highlighted (transition) segment one
    ''' step every AutoIncrementFrequency milliseconds; the segments behind it fade to the inactive colour.
    ''' </summary>
    Public Class SpinningProgress
        Inherits Control

        ''' <summary>
        ''' Twelve segments: TransitionSegment wraps at this count, and OnPaint spaces the spokes
        ''' 2π/12 (30 degrees) apart.
        ''' </summary>
        Private Const _SEGMENTS As Integer = 12
        ''' <summary>
        ''' WithEvents lets _timer_Tick handle Tick, so each step runs on the UI thread and can call
        ''' Invalidate directly. The timer starts disabled until IsSpinning is set, and Dispose
        ''' releases it.
        ''' </summary>
        Private WithEvents _timer As New Timer()
        Private _inactiveSegmentColour As Color = Color.LightGray
        Private _transitionSegment As Integer

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
            ForeColor = Color.SteelBlue
            ' Default step of 100 ms, which is ten segment moves per second.
            _timer.Interval = 100
        End Sub

        Public Property AutoIncrementFrequency() As Double
            Get
                Return _timer.Interval
            End Get
            Set(ByVal value As Double)
                ' CInt rounds to the nearest integer (a half goes to even), and anything that
                ' rounds below 1 becomes 1 ms. For example, 0.4 rounds to 0 and is stored as 1.
                _timer.Interval = Math.Max(1, CInt(value))
            End Set
        End Property

        Public Property InactiveSegmentColour() As Color
            Get
                Return _inactiveSegmentColour
            End Get
            Set(ByVal value As Color)
                _inactiveSegmentColour = value
                Invalidate()
            End Set
        End Property

        Public Property TransitionSegment() As Integer
            Get
                Return _transitionSegment
            End Get
            Set(ByVal value As Integer)
                ' The value is wrapped into 0 to 11 for negative inputs too, since VB's Mod keeps
                ' the sign of the dividend. For -1: (-1 Mod 12) = -1, plus 12 is 11, Mod 12 gives
                ' 11. For 13 the result is 1.
                _transitionSegment = ((value Mod _SEGMENTS) + _SEGMENTS) Mod _SEGMENTS
                Invalidate()
            End Set
        End Property

        Public Property IsSpinning() As Boolean
            Get
                Return _timer.Enabled
            End Get
            Set(ByVal value As Boolean)
                _timer.Enabled = value
            End Set
        End Property

        Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
            ' Goes through the property setter, so 11 + 1 wraps to 0 and the control is repainted.
            TransitionSegment += 1
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' The ring fits the smaller client side less a 2 px margin. At 6 px or less in that
            ' side, nothing is drawn.
            Dim size As Single = Math.Min(ClientSize.Width, ClientSize.Height) - 2
            If size <= 4 Then Return
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            Dim c As New PointF(ClientSize.Width / 2.0F, ClientSize.Height / 2.0F)
            For i As Integer = 0 To _SEGMENTS - 1
                ' Segments up to 4 steps behind the transition segment blend from the active colour.
                Dim behind As Integer = (_transitionSegment - i + _SEGMENTS) Mod _SEGMENTS
                ' The blend factor falls 0.2 per step behind. 0 behind gives 1 (full ForeColor), 1
                ' gives 0.8, 4 gives 0.2, and 5 or more gives 0 (inactive colour).
                Dim f As Single = If(behind < 5, 1.0F - behind / 5.0F, 0.0F)
                ' Each channel is interpolated linearly, and FromArgb with three arguments makes
                ' the colour opaque. For LightGray red 211 to SteelBlue red 70 at f 0.6: 211 + (70
                ' - 211) × 0.6 = 126.4, which gives 126.
                Dim col As Color = Color.FromArgb(CInt(_inactiveSegmentColour.R + (ForeColor.R - CInt(_inactiveSegmentColour.R)) * f), _
                                                  CInt(_inactiveSegmentColour.G + (ForeColor.G - CInt(_inactiveSegmentColour.G)) * f), _
                                                  CInt(_inactiveSegmentColour.B + (ForeColor.B - CInt(_inactiveSegmentColour.B)) * f))
                ' Sine for x and minus cosine for y put segment 0 at twelve o'clock and advance
                ' clockwise, so segment 3 is at three o'clock.
                Dim a As Double = i * 2 * Math.PI / _SEGMENTS
                ' The spoke width is a tenth of the ring size. Each spoke runs from 22% to 42% of
                ' the size out from the centre.
                Using p As New Pen(col, size / 10.0F)
                    p.StartCap = LineCap.Round : p.EndCap = LineCap.Round
                    e.Graphics.DrawLine(p, c.X + CSng(Math.Sin(a) * size * 0.22), c.Y - CSng(Math.Cos(a) * size * 0.22), _
                                        c.X + CSng(Math.Sin(a) * size * 0.42), c.Y - CSng(Math.Cos(a) * size * 0.42))
                End Using
            Next
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The timer is released only on an explicit Dispose, not from a finalizer.
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
