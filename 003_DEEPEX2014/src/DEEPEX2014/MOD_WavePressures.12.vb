Namespace DEEPEX2014
Partial Module MOD_WavePressures
    Partial Public Class WaveAnalysisSettings

        Private Shared Function HorizontalLength(p1 As Dpoint, p2 As Dpoint, y_low As Double, y_high As Double) As Double
            'This routine will remove any horizontal line segments from the slope
            If p1.y < y_low AndAlso p2.y < y_low Then Return 0.0  '// Below interval
            If p1.y > y_high AndAlso p2.y > y_high Then Return 0.0  '// Above interval

            '// Clamp end points to the interval
            Dim ClampLowerPoint1 = p1
            If p1.y < y_low OrElse p1.y > y_high Then ClampLowerPoint1 = InterpY(p1, p2, ClampY(p1.y, y_low, y_high))
            Dim ClampLowerPoint2 = p2
            If p2.y < y_low OrElse p2.y > y_high Then ClampLowerPoint2 = InterpY(p1, p2, ClampY(p2.y, y_low, y_high))

            ' Example: p1 = (0, -5), p2 = (10, 5), band [-2, 2]. The ends move to x = 3 and x = 7,
            ' giving 4. A horizontal segment inside the band returns its full length.
            Return Math.Abs(ClampLowerPoint2.x - ClampLowerPoint1.x)
        End Function

        Private Shared Function ClampY(ByVal y As Double, ByVal y1 As Double, ByVal y2 As Double) As Double
            ' If y1 > y2 the result is always y1.
            Return Math.Max(y1, Math.Min(y2, y))
        End Function

        Private Shared Function InterpY(ByVal a As Dpoint, b As Dpoint, yT As Double) As Dpoint
            If Math.Abs(b.y - a.y) < 0.000000000001 Then Return New Dpoint With {.x = a.x, .y = yT}
            Dim t = (yT - a.y) / (b.y - a.y)
            Return New Dpoint With {
                .x = a.x + t * (b.x - a.x),
                .y = yT
            }
        End Function

        Private Shared Function SlopeRatio(p1 As Dpoint, p2 As Dpoint) As Double
            Dim a = p2.x - p1.x
            Dim b = p2.y - p1.y
            ' Returns horizontal run per unit rise, the n in a 1:n slope: (0,0) to (3,1) gives 3.
            ' A vertical segment returns 0 and a flat one +Infinity.
            If Math.Abs(a) < 0.000000000001 Then Return 0
            If Math.Abs(b / a) < 0.000000000001 Then Return Double.PositiveInfinity
            Return 1.0 / (Math.Abs(b / a))
        End Function

        Private Shared Function LocalSlopeAroundX(surf As Dpoint(), x0 As Double, Optional windowX As Double = 0.0) As Double
            '# Returns a representative local slope around x0
            '# Method: find the segment that contains x0 and return dy/dx.
            For i As Integer = 0 To UBound(surf) - 1
                ' Segments in either x order are accepted, and at a shared vertex the earlier
                ' segment wins. The result is signed dy/dx, unlike SlopeRatio.
                If (surf(i).x <= x0 AndAlso surf(i + 1).x >= x0) OrElse (surf(i).x >= x0 AndAlso surf(i + 1).x <= x0) Then
                    Dim dx As Double = surf(i + 1).x - surf(i).x
                    Dim dy As Double = surf(i + 1).y - surf(i).y
                    If Math.Abs(dx) < 1.0E-12 Then Return 0.0
                    Return dy / dx
                End If
            Next
            '# No containing segment found
            Return 0.0
        End Function

        Private Shared Function EstimateWindowX(Hmo As Double, surf As Dpoint()) As Double
            '# A local window size around breaker point for slope averaging
            '# Use a fraction of Hmo and of profile length, whichever is larger
            '# Tunable: fraction 0.02 = 2% of profile length; lower bound = Hmo
            Dim span As Double = Math.Abs(surf(surf.GetUpperBound(0)).x - surf(0).x)
            ' Example: span 200 and Hmo 2.5 give max(4, 2.5) = 4. A single-point profile gives
            ' Hmo, and an empty array throws.
            Return Math.Max(0.02 * span, 1.0 * Hmo)
        End Function

        Private Shared Function EstimateMainSeawardSlopeAngle(surf As Dpoint(), yLow As Double, ELW As Double, waveDirection As Integer) As Double
            '# Calculate slope angle averaged over the main incline section
            '# between Deq and ELW. This represents the toe slope that controls
            '# wave velocity and breaking, excluding the reflecting berm section above ELW.
            '#
            '# The calculation measures horizontal length within the slope segments
            '# that intersect the elevation range [yLow, ELW], and weights the slope
            '# angle by this horizontal length.

            Dim totalHorizontalLength As Double = 0.0
            Dim weightedSlopeSum As Double = 0.0

            '# Iterate through segments
            Dim startIdx As Integer = If(waveDirection < 0, 0, UBound(surf))
            Dim endIdx As Integer = If(waveDirection < 0, UBound(surf) - 1, 1)
            Dim stepIdx As Integer = If(waveDirection < 0, 1, -1)

            For i As Integer = startIdx To endIdx Step stepIdx
                Dim segStart As Dpoint = surf(i)
                Dim segEnd As Dpoint = surf(i + stepIdx)

                Dim dy As Double = segEnd.y - segStart.y
                Dim dx As Double = segEnd.x - segStart.x

                '# Skip vertical segments (no horizontal length contribution)
                If Math.Abs(dx) < 0.000001 Then Continue For

                '# Determine elevation range of this segment
                Dim segYMin As Double = Math.Min(segStart.y, segEnd.y)
                Dim segYMax As Double = Math.Max(segStart.y, segEnd.y)

                '# Only include segments that intersect [yLow, ELW]
                If segYMax < yLow OrElse segYMin > ELW Then Continue For

                '# Clip segment to the [yLow, ELW] range
                Dim clipYMin As Double = Math.Max(segYMin, yLow)
                Dim clipYMax As Double = Math.Min(segYMax, ELW)

                '# Convert elevation limits to horizontal distances using segment slope
                Dim segSlope As Double = dy / dx
                Dim xMinInRange As Double
                Dim xMaxInRange As Double

                If Math.Abs(segSlope) > 0.000001 Then
                    ' The clipped elevations are mapped back to x on this segment. On a falling
                    ' slope xMin can exceed xMax, hence the Abs below.
                    xMinInRange = segStart.x + (clipYMin - segStart.y) / segSlope
                    xMaxInRange = segStart.x + (clipYMax - segStart.y) / segSlope
                Else
                    '# Nearly horizontal segment (rare on slopes)
                    xMinInRange = Math.Min(segStart.x, segEnd.x)
                    xMaxInRange = Math.Max(segStart.x, segEnd.x)
                End If

                '# Horizontal length of segment portion within range
                Dim horizontalLength As Double = Math.Abs(xMaxInRange - xMinInRange)

                If horizontalLength > 0.000001 Then
                    '# Slope at this segment
                    Dim slopeAngle As Double = Math.Abs(segSlope)

                    '# Weight the slope angle by horizontal length
                    weightedSlopeSum += slopeAngle * horizontalLength
                    totalHorizontalLength += horizontalLength
                End If

                '# Stop iterating if we've exited the relevant elevation range
                If waveDirection < 0 AndAlso segYMax >= ELW Then Exit For  '# Coming from ELW going down
                ' With waveDirection >= 0 the loop stops once a segment reaches ELW.
                If waveDirection >= 0 AndAlso segYMax >= ELW Then Exit For  '# Coming from seaward going up
            Next

            If totalHorizontalLength > 0.000001 Then
                ' This is the length-weighted mean of |dy/dx|, returned as an angle in radians.
                ' Example: slope 0.5 over 4 m and 0.25 over 4 m give 0.375, and atan gives 0.359
                ' rad (about 20.6 degrees).
                Dim avgSlope As Double = weightedSlopeSum / totalHorizontalLength
                Return Math.Atan(avgSlope)
            Else
                ' This is also returned when the band holds only vertical segments, so callers
                ' cannot tell that case from a flat profile.
                Return 0.0  '# Fallback: no valid slope found
            End If
        End Function

        ''' <summary>
        ''' Berm breaker number Xi determined using ship-induced wave run-up method of the PIANC recommendations (1987) the
        ''' Xi value is based on the breaker parameter in which the wave height in the breaker zone is used instead of Hs. Klein
        ''' Breuer (1978) in PIANC Supplement 2012 Eq. 5.18 Andreas Klonaris M.Sc. Thesis 2015
        ''' </summary>
        ''' <param name="alphaSUR">bottom surface slope angle in the wave run-up zone</param>
        ''' <remarks></remarks>
        Public Shared Function WaveRunUp_ShipInducedXi(ByRef wset As WaveAnalysisSettings, ByRef alphaSUR As Double, ByRef MyXML As MyXML_Result) As Double
            ' alphaSUR is in radians, and Abs makes the sign of the slope irrelevant. Example:
            ' tan(alpha) = 0.2, H = 1, L = 25 gives 0.2 / sqrt(0.04) = 1.0. H = 0 divides by zero.
            Dim xi As Double = Math.Abs(Math.Tan(alphaSUR)) / Math.Sqrt(wset.H / wset.L)
            If Not MyXML Is Nothing Then
                Call MyXML.Add_FractionSimple(GREEK_Xi, "ship", "tan(" & GREEK_ALPHA & ")", "", "Hwave/Lwave", "", CStr(Math.Round(xi, 5)), " breaker parameter with local wave parameters")
            End If
            Return xi
        End Function

        ''' <summary>
        ''' Method for wave run-up as a result of ship-induced waves along dock walls with rubble mound structures (Berm) based
        ''' both on data from Goda et al (1966) and Klein Breuer (1978) PIANC Supplement 2012 Andreas Klonaris M.Sc. Thesis
        ''' 2015 and the resulting run-up ratio is the ratio of the run-up and the significant shape wave height. The solid run-
        ''' up line in the figures relates to a situation in which all the waves pass during the measured sea state. Quayside parts
        ''' that have no free passage to the water, do not have to be considered. The dashed run-up line provides a relationship
        ''' on stormy days. Local factors such as wind and tide should be taken into account.
        ''' </summary>
        ''' <param name="xi">breaker number</param>
        ''' <remarks></remarks>
        Public Shared Function WaverRunUp_Method_ShipInduced_PIANC_1987_RuRatio(ByRef xi As Double, ByRef MyXML As MyXML_Result) As Double
            ' At xi = 2.6 the ratio drops from 2.6 to the flat 2.0 of the middle band, so the
            ' curve is continuous at 3 but not at 2.6.
            If xi <= 2.6 Then
                If Not MyXML Is Nothing Then
                    Call MyXML.Add_TwoParameterMultiply("ru", "rat.1ship", "", "", GREEK_Xi, "ship", CStr(Math.Round(xi, 3)), " Eq. 5.19 for " & GREEK_Xi & " 2.6 or smaller")
                End If
                Return xi
            ElseIf xi >= 3.0 Then
                If Not MyXML Is Nothing Then
                    Call MyXML.Add_TwoParameterSubtract("ru", "rat1.ship", "6.5", "", "1.5" & GREEK_Xi, "ship", CStr(Math.Round(xi, 3)), " Eq. 5.20 for " & GREEK_Xi & " 3 or greater")
                End If
                ' At xi = 3 this gives 2.0, matching the middle band. Above xi ≈ 4.33 it turns
                ' negative, and no lower bound is applied.
                Return 6.5 - 1.5 * xi
            Else
                If Not MyXML Is Nothing Then
                    Call MyXML.Add_SimpleEqual("ru", "rat1.ship", "2", " Eq. 5.21 for " & GREEK_Xi & " between 2.6 and 3")
                End If
                Return 2.0
            End If
        End Function

        Public Function WaveRunUpImpactPressure_Jensen_Bradbury_1988(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef berm_dim As BermResult, ByRef WaveSide As Integer, ByRef gw As Double) As Double
            Dim waterElevationL As Double = DS.Staging(Windex).S(MyN).WallTopActive
            Dim waterElevationR As Double = DS.Staging(Windex).S(MyN).WallBottomActive
            ' This is the height between the active wall top and bottom. It cancels in the final
            ' pressure unless it is zero.
            Dim dc As Double = waterElevationL - waterElevationR
            Dim WindowCrownType As Boolean
            If ArmorType = 1 Then
                '//Armor is a block and not rubble mound thus wall moves with block with instant change not smooth
                WindowCrownType = True
            Else
                WindowCrownType = False
            End If
            Dim CAT As Integer = Jensen_WallCrownType(MyN, DS, Windex, berm_dim, WaveSide, WindowCrownType)
            Dim alpha As Double = CrownWall_Jensen_Alpha(CAT)
            Dim beta As Double = CrownWall_Jensen_beta(CAT)
            Dim Ddock As Double = 0  '//Not sure what to use for this value thus I set it ot zero
            ' Negative Hs is floored to 0. With Hs = 0 the factor is -beta, so the pressure
            ' comes out negative.
            Dim Hsis As Double = Math.Max(Me.Hs - Ddock, 0)
            Dim RcaJENSEN As Double = CrownWall_Jensen_Rcb(CAT)
            Return WaveRunUpImpactPressure_Jensen_Bradbury_1988_Equation(Hsis, RcaJENSEN, dc, Me.L, alpha, beta, gw)
        End Function

        Public Shared Function WaveRunUpImpactForce_Jensen_Bradbury_1988(ByRef Hs As Double, ByRef Rca As Double, ByRef dc As Double, ByRef Lop As Double, ByRef alpha As Double, ByRef beta As Double, ByRef gw As Double) As Double
            '//Hs = Wave height
            '//Rca = Relative height of wall
            '//dc = water depth above the wall
            '//L0p W0ave length in the section at depth dc
            '//gw = water Density
            Dim d As Double = gw * dc * Lop * (alpha * Hs / Rca - beta)
            Return d
        End Function

        Public Shared Function WaveRunUpImpactPressure_Jensen_Bradbury_1988_Equation(ByRef Hs As Double, ByRef Rca As Double, ByRef dc As Double, ByRef Lop As Double, ByRef alpha As Double, ByRef beta As Double, ByRef gw As Double) As Double
            Dim ruLOht_Impact As Double = WaveRunUpImpactForce_Jensen_Bradbury_1988(Hs, Rca, dc, Lop, alpha, beta, gw)
            ' dc cancels, so the result is gw * Lop * (alpha * Hs / Rca - beta), and dc = 0 gives
            ' NaN. Example for CAT 0 with Hs = 4, Lop = 50, gw = 10: 500 * (0.051 * 4 / 5.6 -
            ' 0.026) ≈ 5.21.
            Return ruLOht_Impact / dc
        End Function

        Public Shared Function Jensen_WallCrownType(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef berm_dim As BermResult, ByRef WaveSide As Integer, ArmorTypeIsBlock As Boolean) As Integer
            Dim waterElevationL As Double = DS.Staging(Windex).S(MyN).WallTopActive
            Dim waterElevationR As Double = DS.Staging(Windex).S(MyN).WallBottomActive
            'I will assume that a concrete wall will be higher than 2 m thus I will only do this>>  CrownWall_Type = 0  '//Concreate Wall with Toe Berm (Rca = 5.6)  Thus no wall with toe berm (ie just tied back wall) will be considered
            Dim CrownWall_Type As Integer = 0
            '//See if theer is a toe berm
            Dim elevationLtoeBerm As Double
            Dim elevationRtoeBerm As Double
            ' Only 0, 1 and 4 are returned; 2 and 3 have coefficients but never come from this
            ' function. A WaveSide other than -1 or 1 leaves both berm elevations at 0.
            If berm_dim.HasBerm Then  '//If there is a berm then wall type = 4 if the rubble mound block. otherwise wall type is  = conrete block and rubble mound
                Select Case WaveSide
                    Case -1
                        elevationLtoeBerm = DS.Staging(Windex).S(MyN).GetSurfaceELleft
                        Dim uboundL As Integer = DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)
                        ' This is the second-to-last point of the left surface. SurfaceR(1) is the
                        ' matching neighbour on the right side.
                        elevationRtoeBerm = DS.Staging(Windex).S(MyN).SurfaceL(uboundL - 1).Y
                    Case 1 '//right
                        elevationLtoeBerm = DS.Staging(Windex).S(MyN).GetSurfaceELright
                        elevationRtoeBerm = DS.Staging(Windex).S(MyN).SurfaceR(1).Y
                End Select
                ' This is a single-line nested If: block armour with the berm level below the wall
                ' top returns 0 here. Otherwise the test below picks 4 or 1.
                If elevationLtoeBerm < waterElevationL Then If ArmorTypeIsBlock Then Return 0
                If elevationRtoeBerm > elevationLtoeBerm And elevationLtoeBerm <= waterElevationL Then
                    Return 4
                Else
                    Return 1
                End If
            Else
                Return CrownWall_Type
            End If
        End Function

        Public Shared Function CrownWall_Jensen_Rcb(ByRef CAT As Integer) As Double
            Select Case CAT
                Case 0
                    Return 5.6
                Case 1
                    Return 1.5
                Case 2
                    Return 0.1
                Case 3
                    Return 0.14
                Case 4
                    Return 0.18
                Case Else
                    Return 5.6
            End Select
        End Function

        Public Shared Function CrownWall_Jensen_Alpha(ByRef CAT As Integer) As Double
            Dim d As Double
            Select Case CAT
                Case 0
                    d = 0.051
                Case 1
                    d = 0.025
                Case 2
                    d = 0.043
                Case 3
                    d = 0.028
                Case 4
                    ' Any CAT outside 0–4 leaves d at 0, unlike CrownWall_Jensen_Rcb, which falls
                    ' back to the CAT 0 value. Alpha and beta of 0 make the pressure factor
                    ' zero.
                    d = 0.011
            End Select
            Return d
        End Function

        Public Shared Function CrownWall_Jensen_beta(ByRef CAT As Integer) As Double
            Dim d As Double
            Select Case CAT
                Case 0
                    d = 0.026
                Case 1
                    d = 0.016
                Case 2
                    d = 0.038
                Case 3
                    d = 0.025
                Case 4
                    d = 0.01
            End Select
            Return d
        End Function
    End Class
End Module
End Namespace
