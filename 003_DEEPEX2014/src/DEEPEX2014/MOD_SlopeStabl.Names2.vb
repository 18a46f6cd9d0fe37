' Indices of the critical shear limits the soil nail code names; numbered 0 to 3 as their names say.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Public Enum CriticalShearIndeces
        tcLimit0 = 0
        tcLimit1 = 1
        tcLimit2 = 2
        tcLimit3 = 3
    End Enum
    Partial Public Class SlidingSurface
        ''' <summary>
        ''' The angle criteria that a trial slip surface must meet, as the manual surfaces are checked
        ''' (CheckSurfaceIsReasonableSpecificPoint): at every inner point the angle between the two
        ''' segments is held to NegAngLim (by its sine) and PosAngLim when those limits are on, and
        ''' with AngleConstraintsEnabled every segment's inclination must lie in MinAngle..MaxAngle
        ''' (degrees). The ground is not part of these criteria.
        ''' </summary>
        Public Shared Function SlopeSurfaceMeetsAngleLimitCriteria(ByRef S As SurfaceLine, ByRef Xground() As Double, ByRef Zground() As Double, ByRef SL As SlopeSearch) As Boolean
            If S Is Nothing OrElse S.PT Is Nothing Then Return False
            Dim NS As Integer = S.PT.GetUpperBound(0)
            Dim Ang As Double
            For iP As Integer = 1 To NS - 1
                If SL.LimitNegativeAngle Then
                    Ang = FindAngle_From3Points(S.PT(iP), S.PT(iP + 1), S.PT(iP - 1))
                    If Math.Sin(Ang) < Math.Sin(RAD(SL.NegAngLim)) Then Return False
                End If
                If SL.LimitAngleSmall Then
                    Ang = FindAngle_From3Points(S.PT(iP), S.PT(iP + 1), S.PT(iP - 1))
                    If Ang < RAD(SL.PosAngLim) Then Return False
                End If
            Next
            If SL.AngleConstraintsEnabled Then
                For i As Integer = 1 To NS
                    Dim angle As Double = Math.Atan2(S.PT(i).Y - S.PT(i - 1).Y, S.PT(i).X - S.PT(i - 1).X) * 180 / Math.PI
                    If angle < SL.MinAngle OrElse angle > SL.MaxAngle Then Return False
                Next
            End If
            Return True
        End Function
    End Class
End Module
End Namespace
