''' <summary>
''' Water level of a stage, a polyline of points (x, y) with x increasing. The level at any x is
''' interpolated linearly between the points and held constant beyond the first and the last.
''' A table without points has no water: every point lies above it.
''' </summary>
Public Class WaterTable
    Public x As New List(Of Double)
    Public y As New List(Of Double)

    Public Sub New()
    End Sub

    Public Sub New(ByVal x As List(Of Double), ByVal y As List(Of Double))
        Me.x = x
        Me.y = y
    End Sub

    ''' <summary>
    ''' Water level (head) at abscissa xp; yp is not needed by a polyline table.
    ''' </summary>
    Public Function getYwater(ByVal xp As Double, ByVal yp As Double) As Double
        If x.Count = 0 Then Return Double.NegativeInfinity
        If xp <= x(0) Then Return y(0)
        For i = 1 To x.Count - 1
            If xp <= x(i) Then
                Return y(i - 1) + (y(i) - y(i - 1)) * (xp - x(i - 1)) / (x(i) - x(i - 1))
            End If
        Next
        Return y(y.Count - 1)
    End Function

    ''' <summary>
    ''' True when the point (xp, yp) lies below the water level.
    ''' </summary>
    Public Function below(ByVal xp As Double, ByVal yp As Double) As Boolean
        Return yp < getYwater(xp, yp)
    End Function

    Public Function copyme() As WaterTable
        Return New WaterTable(New List(Of Double)(x), New List(Of Double)(y))
    End Function
End Class
