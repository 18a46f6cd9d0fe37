Namespace DEEPEX2014
Partial Module MOD_WavePressures
    ''' <summary>
    ''' X where a level targetY first meets a surface, walking its points from the left (index 0).
    ''' A crossing is interpolated on its segment; a flat segment at that level gives its
    ''' midpoint. With no crossing the surface's first X is returned (the level is above or below
    ''' the whole surface).
    ''' </summary>
    Public Function FindIntersectionFromLeft(ByVal surf() As Dpoint, ByVal targetY As Double) As Double
        For i As Integer = 0 To surf.Length - 2
            Dim A As Dpoint = surf(i), B As Dpoint = surf(i + 1)
            If (A.Y <= targetY AndAlso B.Y >= targetY) OrElse (A.Y >= targetY AndAlso B.Y <= targetY) Then
                If Math.Abs(B.Y - A.Y) > 0.000001 Then
                    Return A.X + (targetY - A.Y) * (B.X - A.X) / (B.Y - A.Y)
                End If
                Return (A.X + B.X) / 2
            End If
        Next
        Return surf(0).X
    End Function
End Module
End Namespace
