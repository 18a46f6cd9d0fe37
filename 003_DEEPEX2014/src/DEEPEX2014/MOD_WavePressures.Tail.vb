' Surface lookups of the wave and breakwater checks, the right-hand and slope counterparts of
' FindIntersectionFromLeft.
Namespace DEEPEX2014
Partial Module MOD_WavePressures
    ''' <summary>
    ''' X where a level targetY first meets a surface, walking its points from the right (the last
    ''' index). A crossing is interpolated on its segment; a flat segment at that level gives its
    ''' midpoint. With no crossing the surface's last X is returned.
    ''' </summary>
    Public Function FindIntersectionFromRight(ByVal surf() As Dpoint, ByVal targetY As Double) As Double
        For i As Integer = surf.Length - 1 To 1 Step -1
            Dim A As Dpoint = surf(i), B As Dpoint = surf(i - 1)
            If (A.Y <= targetY AndAlso B.Y >= targetY) OrElse (A.Y >= targetY AndAlso B.Y <= targetY) Then
                If Math.Abs(B.Y - A.Y) > 0.000001 Then
                    Return A.X + (targetY - A.Y) * (B.X - A.X) / (B.Y - A.Y)
                End If
                Return (A.X + B.X) / 2
            End If
        Next
        Return surf(surf.Length - 1).X
    End Function

    ''' <summary>
    ''' Slope in degrees of the left face at x: positive where the surface rises to the right (toward
    ''' the crest). 0 when x is outside the surface.
    ''' </summary>
    Public Function FindSlopeAngleFromLeft(ByVal surf() As Dpoint, ByVal x As Double) As Double
        Dim i As Integer = SurfaceSegmentAtX(surf, x)
        If i < 0 Then Return 0
        Return Math.Atan2(surf(i + 1).Y - surf(i).Y, Math.Abs(surf(i + 1).X - surf(i).X)) * 180 / Math.PI
    End Function

    ''' <summary>
    ''' Slope in degrees of the right face at x: positive where the surface rises to the left (toward
    ''' the crest). 0 when x is outside the surface.
    ''' </summary>
    Public Function FindSlopeAngleFromRight(ByVal surf() As Dpoint, ByVal x As Double) As Double
        Dim i As Integer = SurfaceSegmentAtX(surf, x)
        If i < 0 Then Return 0
        Return Math.Atan2(surf(i).Y - surf(i + 1).Y, Math.Abs(surf(i + 1).X - surf(i).X)) * 180 / Math.PI
    End Function

    ' Index of the first surface segment whose X range holds x (skipping vertical steps); -1 if none.
    Private Function SurfaceSegmentAtX(ByVal surf() As Dpoint, ByVal x As Double) As Integer
        For i As Integer = 0 To surf.Length - 2
            If surf(i + 1).X = surf(i).X Then Continue For
            If x >= Math.Min(surf(i).X, surf(i + 1).X) And x <= Math.Max(surf(i).X, surf(i + 1).X) Then Return i
        Next
        Return -1
    End Function
    Partial Public Class WaveAnalysisSettings
        ''' <summary>
        ''' X where a level targetY first meets a surface line, walking it from the right (its last
        ''' point), as MOD_WavePressures.FindIntersectionFromRight; NaN when the level meets no segment.
        ''' </summary>
        Public Shared Function FindIntersectionFromRight(ByVal surf As List(Of Dpoint), ByVal targetY As Double) As Double
            For i As Integer = surf.Count - 1 To 1 Step -1
                Dim A As Dpoint = surf(i), B As Dpoint = surf(i - 1)
                If (A.Y <= targetY AndAlso B.Y >= targetY) OrElse (A.Y >= targetY AndAlso B.Y <= targetY) Then
                    Return MOD_WavePressures.FindIntersectionFromRight({B, A}, targetY)
                End If
            Next
            Return Double.NaN
        End Function
    End Class
End Module
End Namespace
