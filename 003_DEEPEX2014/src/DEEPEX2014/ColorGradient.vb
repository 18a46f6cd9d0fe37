' Maps a numeric value to a color by linear interpolation of each ARGB channel between MinColor at
' MinValue and MaxColor at MaxValue. Values outside that range are clamped to the end colors. The
' end colors' channels are copied into Single fields on the first interpolated call.
Namespace DEEPEX2014
Public Class ColorGradient
    Public MinValue As Double
    Public MaxValue As Double
    Public MinColor As System.Drawing.Color
    Public MaxColor As System.Drawing.Color
    Public PerimeterColor As Color
    Public ContourColor As Color
    Public ValueStep As Double
    Private minA As Single
    Private minR As Single
    Private minG As Single
    Private minB As Single
    Private maxA As Single
    Private maxR As Single
    Private maxG As Single
    Private maxB As Single
    ''' <summary>
    ''' Once set, the cached channels are never refreshed, so changing MinColor or MaxColor after
    ''' the first interpolated call does not change later results.
    ''' </summary>
    Private isInitialized As Boolean = False
    Sub New()

    End Sub
    Private Sub Initialize()
        minA = MinColor.A
        minR = MinColor.R
        minG = MinColor.G
        minB = MinColor.B

        maxA = MaxColor.A
        maxR = MaxColor.R
        maxG = MaxColor.G
        maxB = MaxColor.B
        isInitialized = True
    End Sub

    Public Function InterpolateColor(
       ByVal value As Double) As Color
        ' The clamping runs before the cache check, so values at or beyond either end return the
        ' end color without touching the cached channels.
        If (value <= MinValue) Then
            Return MinColor
        End If
        If (value >= MaxValue) Then
            Return MaxColor
        End If
        If (isInitialized = False) Then
            Me.Initialize()
        End If
        Try
            ' Fraction of the way through the range: with MinValue 0, MaxValue 10 and value 2.5 it
            ' is 0.25, so a red channel going from 0 to 200 gives 50.
            Dim Multiplier As Single = CType(((value - MinValue) / (MaxValue - MinValue)), Single)
            Dim R As Single = minR + ((maxR - minR) * Multiplier)
            Dim G As Single = minG + ((maxG - minG) * Multiplier)
            Dim B As Single = minB + ((maxB - minB) * Multiplier)
            Dim A As Single = minA + ((maxA - minA) * Multiplier)
            Return System.Drawing.Color.FromArgb(CInt(A), CInt(R), CInt(G), CInt(B))
        Catch ex As Exception
            ' On any exception the function beeps and returns the default Color value.
            Beep()
        End Try
    End Function

End Class
End Namespace
