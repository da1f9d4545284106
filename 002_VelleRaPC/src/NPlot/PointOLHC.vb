Imports VelleRa.PC
Namespace Global.NPlot
''' <summary>
'''   Represents a five valued data point as required by a candle stick chart
'''   (Open, Low, High, Close, X).
''' </summary>
Public Class PointOLHC

    ''' <summary>
    ''' Nothing ties the values together: low may exceed high, and open or close may fall outside
    ''' them. Callers keep them consistent.
    ''' </summary>
    Private x_ As Double
    Private open_ As Double
    Private close_ As Double
    Private low_ As Double
    Private high_ As Double

    ''' <summary>
    '''    Construct a Point with the specified X, Y, Low, and High values.
    ''' </summary>
    ''' <param name="x">The x value</param>
    ''' <param name="open">The open value</param>
    ''' <param name="low">The low value</param>
    ''' <param name="high">The high value</param>
    ''' <param name="close">The close value</param>
    Public Sub New(ByVal x As Double, ByVal open As Double, ByVal low As Double, ByVal high As Double, ByVal close As Double)

        ' Arguments arrive as x, open, low, high, close, not in the OLHC order of the class name.
        ' All are Double, so a call with swapped values still compiles.
        Me.x_ = x
        Me.open_ = open
        Me.close_ = close
        Me.low_ = low
        Me.high_ = high

    End Sub

    ''' <summary>
    '''   The X coordinate of the point.
    ''' </summary>
    Public Property X() As Double
        Get
            Return Me.x_
        End Get
        Set(ByVal Value As Double)
            Me.x_ = Value
        End Set
    End Property

    ''' <summary>
    '''   The Open coordinate of the point.
    ''' </summary>
    Public Property Open() As Double
        Get
            Return Me.open_
        End Get
        Set(ByVal Value As Double)
            Me.open_ = Value
        End Set
    End Property

    ''' <summary>
    '''   The Close coordinate of the point.
    ''' </summary>
    Public Property Close() As Double
        Get
            Return Me.close_
        End Get
        Set(ByVal Value As Double)
            Me.close_ = Value
        End Set
    End Property

    ''' <summary>
    '''    The lower limit of the error bar for the point indication a lower
    '''    certainty about the lowest value in the interval.
    ''' </summary>
    Public Property Low() As Double
        Get
            Return Me.low_
        End Get
        Set(ByVal Value As Double)
            Me.low_ = Value
        End Set
    End Property

    ''' <summary>
    '''    The uppor limit of the error bar for the point indication a lower
    '''    certainty about the highest value in the interval.
    ''' </summary>
    Public Property High() As Double
        Get
            Return Me.high_
        End Get
        Set(ByVal Value As Double)
            Me.high_ = Value
        End Set
    End Property

End Class
End Namespace
