' Computes the lateral pressure that a soil layer exerts on a wall, where the layer's strength
' applies over a range of plane angles, by trying candidate failure planes one degree apart within
' that range. The per-layer routines first test whether the layer's angle range lies on the side
' being checked. They then reduce the strength by the given factors and call a wedge routine for
' each plane: the seismic active case keeps the largest pressure and the passive case keeps the
' smallest resistance. The wedge routines turn a Coulomb-type coefficient into a pressure on the
' effective vertical stress with cohesion terms, and can project it to horizontal. The list
' routine takes the least passive result over all layers.
Option Explicit On
Option Strict On
Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

    Partial Class ActivePassivePressureCalculator


        ''' <summary>
        ''' Returns the largest seismic active pressure over the layer's candidate planes. It
        ''' returns 0 if the layer applies but no plane in its range qualifies, and -1 if the
        ''' layer's angle range does not lie on the side given by DR_SIDE, so callers can tell an
        ''' inapplicable layer from a zero pressure.
        ''' </summary>
        Public Shared Function SeismicSoilPressureWedgeDiscreteStrengthProf(ByRef o As StrengthAnisotropyLayer, ByRef DR_SIDE As Integer, ByRef UseUndrained As Boolean, ByRef deltaDEG As Double, ByRef deltaP As Double, ByRef deltaType As Integer, ByRef aSUR As Double, ByRef svt As Double, ByRef u As Double, ByRef adhFACTOR As Double, ByRef mc As Double, ByRef mSU As Double, ByRef mtanFR As Double, ByRef MyI As ProjectInformation, ByRef ax As Double, ByRef ay As Double) As Double

            ' Running maximum of the wedge pressures, so an applicable layer with no usable plane
            ' yields 0.
            Dim emaN As Double = 0

            Dim AngleA As Double = RAD(o.AngleMin)
            Dim AngleB As Double = RAD(o.AngleMax)
            Dim Ave As Double = 0.5 * (AngleA + AngleB)
            Dim OK As Boolean = False
            ' Only the mean of the range is tested. With DR_SIDE <= 0 it must lie in the fourth
            ' quadrant (sin < 0, cos > 0), otherwise in the third (sin < 0, cos < 0). Example: a
            ' range of 120 to 160 degrees has mean 140, which fails the first test; if the layer
            ' also applies at +180, the mean becomes 320 and the whole range is shifted to 300 to
            ' 340.
            If DR_SIDE <= 0 Then
                If Math.Sin(Ave) < 0 And Math.Cos(Ave) > 0 Then
                    OK = True
                Else
                    If o.AppliesToPlus180 Then
                        Ave += Math.PI
                        If Math.Sin(Ave) < 0 And Math.Cos(Ave) > 0 Then
                            OK = True
                            AngleA += Math.PI
                            AngleB += Math.PI
                        End If
                    End If
                End If
            Else
                If Math.Sin(Ave) < 0 And Math.Cos(Ave) < 0 Then
                    OK = True
                Else
                    If o.AppliesToPlus180 Then
                        Ave += Math.PI
                        If Math.Sin(Ave) < 0 And Math.Cos(Ave) < 0 Then
                            OK = True
                            AngleA += Math.PI
                            AngleB += Math.PI
                        End If
                    End If
                End If
            End If
            If OK = False Then Return -1
            Dim phi As Double = RAD(o.FR)
            Dim c As Double = o.c * MyI.ConvC

            ' Undrained analysis drops friction and uses the converted undrained strength divided
            ' by mSU. Drained analysis divides cohesion by mc and tan(phi) by mtanFR, and a factor
            ' of 1 or less leaves phi unreduced. Example: phi of 30 degrees with mtanFR 1.25 gives
            ' atan(0.577/1.25), about 24.8 degrees.
            If UseUndrained Then
                phi = 0
                c = o.Su * MyI.ConvC / mSU
            Else
                c = c / mc
                If mtanFR > 1 Then phi = Math.Atan(Math.Tan(phi) / mtanFR)
            End If
            Dim PH, delta As Double
            Dim beta As Double = 0


            ' The wall friction angle held in beta is either the fraction deltaP of the already
            ' reduced phi (so 0 when undrained) or the fixed angle deltaDEG in degrees; any other
            ' deltaType leaves it 0. Example: phi 30 degrees and deltaP 0.5 give 15 degrees.
            If deltaType > 0 Then
                Select Case deltaType
                    Case 1
                        beta = phi * deltaP
                    Case 2
                        beta = RAD(deltaDEG)
                End Select
            End If

            If DR_SIDE <= 0 Then
                ' Planes are tried one degree apart across the range, which may have been shifted.
                ' Each angle is checked again for the quadrant because only the mean was tested,
                ' and sin < -0.05 skips planes flatter than about 2.9 degrees. PH is the plane's
                ' inclination from horizontal, between 0 and 90 degrees, whatever quadrant i is
                ' in.
                For i = Math.Min(AngleA, AngleB) To Math.Max(AngleA, AngleB) Step RAD(1)
                    If Math.Cos(i) > 0 And Math.Sin(i) < -0.05 Then
                        PH = Math.Atan(Math.Abs(Math.Sin(i) / Math.Cos(i)))
                        ' All angles are already radians, hence IsRAD True; alpha 0 is passed and
                        ' the horizontal component is returned.
                        delta = SeismicActiveSoilPressureWedge(phi, beta, aSUR, PH, c, svt, u, ax, ay, adhFACTOR, True, 0, True)
                        emaN = Math.Max(delta, emaN)
                    End If
                Next
            Else
                ' Same scan for the other side, accepting angles with negative cosine instead.
                For i = Math.Min(AngleA, AngleB) To Math.Max(AngleA, AngleB) Step RAD(1)
                    If Math.Cos(i) < 0 And Math.Sin(i) < -0.05 Then
                        PH = Math.Atan(Math.Abs(Math.Sin(i) / Math.Cos(i)))
                        delta = SeismicActiveSoilPressureWedge(phi, beta, aSUR, PH, c, svt, u, ax, ay, adhFACTOR, True, 0, True)
                        emaN = Math.Max(delta, emaN)
                    End If
                Next
            End If

            Return emaN

        End Function
        ''' <summary>
        ''' The pressure is the effective vertical stress times the coefficient and (1 - ay), less
        ''' two cohesion reductions, floored at 0, then multiplied by |cos(delta + seismic angle -
        ''' alpha)| when ToHorizontal. Example with ay 0, ax 0.1, svt 100, u 20, Kp 0.4, c 5 and
        ''' adhFactor 0.5: 80*0.4 = 32, Mw = 0.77, 2*5*0.632*0.77 ≈ 4.87, adhesion 2.5, giving about
        ''' 24.6 before projection.
        ''' </summary>
        Public Shared Function SeismicActiveSoilPressureWedge(ByVal phi As Double, ByVal delta As Double, ByVal beta As Double, ByVal theta As Double, ByVal c As Double, ByVal svt As Double, ByVal u As Double, ByVal ax As Double, ByVal ay As Double, ByRef adhFactor As Double, ByVal IsRAD As Boolean, Optional ByVal alpha As Double = 0, Optional ByVal ToHorizontal As Boolean = True) As Double
            Dim pressure As Double = 0
            Dim phiRad As Double = ToRadians(phi, IsRAD)
            Dim deltaRad As Double = ToRadians(delta, IsRAD)
            Dim betaRad As Double = ToRadians(beta, IsRAD)
            Dim thetaRad As Double = ToRadians(theta, IsRAD)

            Dim alphaRad As Double = ToRadians(alpha, IsRAD)

            Dim svt_effective As Double = svt - u
            ' A negative coefficient, which arises when the shifted plane angle is below phi, is
            ' clamped to 0 so the square root below stays defined.
            Dim Kp As Double = Math.Max(CalculateSeismicCoulombCoefficient(phiRad, deltaRad, betaRad, alphaRad, thetaRad, ax, ay), 0)

            ' Inclination of the seismic body force; with ax 0.1 and ay 0 it is about 5.7 degrees.
            Dim thetaSeismic As Double = Math.Atan(ax / (1 - ay))
            Dim maxVal As Double = Math.Max(svt_effective * Kp * (1 - ay), 0)
            Dim cohesionTerm As Double = c * adhFactor
            ' The cohesion reduction factor is 0.8 with no horizontal acceleration, falls by 0.3
            ' per unit of ax, and is held at 0.5 from ax = 1 upward.
            Dim Mw As Double = Math.Max(0.8 - 0.3 * ax, 0.5)

            Dim cohesionTermKp As Double = 2 * c * Math.Sqrt(Kp) * Mw

            Dim netVal As Double = Math.Max(maxVal - cohesionTermKp - cohesionTerm, 0)

            Dim finalAngle As Double = deltaRad + thetaSeismic
            'correct approach: final project back

            pressure = netVal
            ' The projection uses the wall friction angle plus the seismic inclination; Abs keeps
            ' the result non-negative for any angle.
            If ToHorizontal = True Then pressure = pressure * Math.Abs(Math.Cos(finalAngle - alphaRad))

            Return pressure
        End Function

        ''' <summary>
        ''' Coefficient for a trial plane at thetaRad, with the plane angle shifted by half the
        ''' seismic inclination. With ax and ay both 0 it reduces to sin(theta - phi) sin(theta -
        ''' delta - alpha) / (sin² theta sin(theta + beta)). For theta 60, phi 30 and delta, alpha
        ''' and beta 0, that is 0.5*0.866/(0.75*0.866) ≈ 0.667. It turns negative when the shifted
        ''' angle is below phi.
        ''' </summary>
        Public Shared Function CalculateSeismicCoulombCoefficient(
    ByVal phiRad As Double,
    ByVal deltaRad As Double,
    ByVal betaRad As Double,
    ByVal alphaRad As Double,
    ByVal thetaRad As Double,
    ByVal ax As Double,
    ByVal ay As Double
) As Double

            ' Calculate the seismic inclination angle theta_seismic
            Dim theta_seismic As Double = Math.Atan(ax / (1 - ay))

            Dim v As Double = 0.5 * Math.PI - alphaRad

            Dim phiRad_mod As Double = thetaRad + theta_seismic / 2

            ' Calculate the terms of the coefficient
            Dim c1 As Double = Math.Sin(phiRad_mod) * Math.Sin(phiRad_mod) * (1 - ay)
            Dim c2 As Double = ax / (1 - ay)
            Dim c3 As Double = Math.Sin(phiRad_mod - phiRad) * (1 + c2)
            Dim c4 As Double = Math.Sin(phiRad_mod - deltaRad - alphaRad)
            Dim c5 As Double = Math.Sin(phiRad_mod + betaRad)

            ' Calculate the seismic Coulomb coefficient
            Dim cp As Double = c3 * c4 / (c1 * c5)

            ' Apply the seismic influence factors
            Dim tav = 1 + 3 / 2 * ax
            tav = 1


            cp *= tav
            Return cp
        End Function
        ''' <summary>
        ''' Passive coefficient for a trial plane at thetaRad: sin(theta + phi) sin(theta + delta -
        ''' alpha) / (sin² theta sin(theta - beta)). Example: theta 30, phi 30 and delta, alpha and
        ''' beta 0 give 0.866*0.5/(0.25*0.5) ≈ 3.46. The denominator is zero when theta equals beta
        ''' and negative when theta is below it.
        ''' </summary>
        Private Shared Function CalculateCoulombCoefficientKp(ByVal phiRad As Double, ByVal deltaRad As Double, ByVal betaRad As Double, ByVal alphaRad As Double, ByVal thetaRad As Double) As Double
            ' Calculates the coefficient Kp, following Coulomb's formula
            Dim v As Double = 0.5 * Math.PI - alphaRad
            Dim c1 As Double = Math.Sin(thetaRad) * Math.Sin(thetaRad)
            Dim c2 As Double = Math.Sin(thetaRad + phiRad)
            Dim c3 As Double = Math.Sin(thetaRad + deltaRad - alphaRad)
            Dim c4 As Double = Math.Sin(thetaRad - betaRad)
            Dim kp = c2 * c3 / (c1 * c4)
            Return kp
        End Function
        ''' <summary>
        ''' Angles pass through unchanged when isRAD is True and are otherwise converted from
        ''' degrees.
        ''' </summary>
        Private Shared Function ToRadians(degrees As Double, isRAD As Boolean) As Double

            If isRAD Then

                Return degrees

            Else

                Return degrees * Math.PI / 180

            End If

        End Function
        ''' <summary>
        ''' Least passive resistance over all layers that apply to the side; layers returning -1 are
        ''' ignored. If none apply, the starting value 1E11 is returned, and that value signals that
        ''' no layer was applicable. Example: per-layer results of -1, 50 and 30 give 30.
        ''' </summary>
        Public Shared Function PassiveSoilPressureWedgeDiscreteStrengthProfs(ByRef L As List(Of StrengthAnisotropyLayer), ByRef RS_SIDE As Integer, ByRef delta As Double, ByRef deltaP As Double, ByRef deltaType As Integer, ByRef aSUR As Double, ByRef svt As Double, ByRef u As Double, ByRef adhFACTOR As Double, ByRef UseUndrained As Boolean, ByRef mc As Double, ByRef mSU As Double, ByRef mtanFR As Double, ByRef MyI As ProjectInformation) As Double
            Dim Out As Double = 100000000000
            For Each o As StrengthAnisotropyLayer In L
                Dim TEMP As Double = PassiveSoilPressureWedgeDiscreteStrengthProf(o, RS_SIDE, UseUndrained, delta, deltaP, deltaType, aSUR, svt, u, adhFACTOR, mc, mSU, mtanFR, MyI)
                If TEMP >= 0 Then
                    Out = Math.Min(TEMP, Out)
                End If
            Next
            Return Out
        End Function
        ''' <summary>
        ''' Uses the same side test and strength reduction as the seismic active routine but keeps
        ''' the smallest wedge resistance. It returns -1 when the layer does not apply and 0 when it
        ''' applies but no plane qualifies.
        ''' </summary>
        Public Shared Function PassiveSoilPressureWedgeDiscreteStrengthProf(ByRef o As StrengthAnisotropyLayer, ByRef RS_SIDE As Integer, ByRef UseUndrained As Boolean, ByRef deltaDEG As Double, ByRef deltaP As Double, ByRef deltaType As Integer, ByRef aSUR As Double, ByRef svt As Double, ByRef u As Double, ByRef adhFACTOR As Double, ByRef mc As Double, ByRef mSU As Double, ByRef mtanFR As Double, ByRef MyI As ProjectInformation) As Double

            Dim emaN As Double = 0

            Dim AngleA As Double = RAD(o.AngleMin)
            Dim AngleB As Double = RAD(o.AngleMax)
            Dim Ave As Double = 0.5 * (AngleA + AngleB)
            Dim OK As Boolean = False
            If RS_SIDE <= 0 Then
                If Math.Sin(Ave) < 0 And Math.Cos(Ave) > 0 Then
                    OK = True
                Else
                    If o.AppliesToPlus180 Then
                        Ave += Math.PI
                        If Math.Sin(Ave) < 0 And Math.Cos(Ave) > 0 Then
                            OK = True
                            AngleA += Math.PI
                            AngleB += Math.PI
                        End If
                    End If
                End If
            Else
                If Math.Sin(Ave) < 0 And Math.Cos(Ave) < 0 Then
                    OK = True
                Else
                    If o.AppliesToPlus180 Then
                        Ave += Math.PI
                        If Math.Sin(Ave) < 0 And Math.Cos(Ave) < 0 Then
                            OK = True
                            AngleA += Math.PI
                            AngleB += Math.PI
                        End If
                    End If
                End If
            End If
            If OK = False Then Return -1
            Dim phi As Double = RAD(o.FR)
            Dim c As Double = o.c * MyI.ConvC


            If UseUndrained Then
                phi = 0
                c = o.Su * MyI.ConvC / mSU
            Else
                c = c / mc
                If mtanFR > 1 Then phi = Math.Atan(Math.Tan(phi) / mtanFR)
            End If
            Dim PH, delta As Double
            Dim beta As Double = 0


            If deltaType > 0 Then
                Select Case deltaType
                    Case 1
                        beta = phi * deltaP
                    Case 2
                        beta = RAD(deltaDEG)
                End Select
            End If


            ' -1 marks that no plane has been accepted yet, so the first accepted value is taken
            ' as it is and later ones by Min; a plain Min against a start of 0 would always give
            ' 0.
            emaN = -1
            If RS_SIDE <= 0 Then
                For i = Math.Min(AngleA, AngleB) To Math.Max(AngleA, AngleB) Step RAD(1)
                    If Math.Cos(i) > 0 And Math.Sin(i) < -0.05 Then
                        PH = Math.Atan(Math.Abs(Math.Sin(i) / Math.Cos(i)))
                        ' The same argument order applies: wall friction goes into delta, aSUR
                        ' into the ground slope and PH into theta.
                        ' A plane no steeper than the ground forms no wedge (its Kp is clamped to 0),
                        ' so it is left out of the least resistance.
                        If PH > aSUR Then
                            delta = PassiveSoilPressureWedge(phi, beta, aSUR, PH, c, svt, u, adhFACTOR, True, 0, True)
                            emaN = If(emaN < 0, delta, Math.Min(delta, emaN))
                        End If
                    End If
                Next
            Else
                ' Same scan for the other side, accepting angles with negative cosine. aSUR is
                ' compared with PH in radians and passed with IsRAD True, so it is taken as
                ' radians here as well.
                For i = Math.Min(AngleA, AngleB) To Math.Max(AngleA, AngleB) Step RAD(1)
                    If Math.Cos(i) < 0 And Math.Sin(i) < -0.05 Then
                        PH = Math.Atan(Math.Abs(Math.Sin(i) / Math.Cos(i)))
                        If PH > aSUR Then
                            delta = PassiveSoilPressureWedge(phi, beta, aSUR, PH, c, svt, u, adhFACTOR, True, 0, True)
                            emaN = If(emaN < 0, delta, Math.Min(delta, emaN))
                        End If
                    End If
                Next
            End If
            ' With no accepted plane the marker becomes 0, so only an inapplicable layer returns
            ' -1 to the list routine.
            If emaN < 0 Then emaN = 0

            Return emaN

        End Function
        ''' <summary>
        ''' Passive pressure is the effective vertical stress times the clamped coefficient, plus
        ''' 2c·sqrt(Kp) and the adhesion c·adhFactor, floored at 0, then multiplied by |cos(delta -
        ''' alpha)| when ToHorizontal. Example: svt 100, u 20, Kp 3.46, c 5 and adhFactor 0.5 give
        ''' 277.1 + 18.6 + 2.5 ≈ 298.2; with delta and alpha 0 the projection leaves it unchanged.
        ''' </summary>
        Public Shared Function PassiveSoilPressureWedge(ByVal phi As Double, ByVal delta As Double, ByVal beta As Double, ByVal theta As Double, ByVal c As Double, ByVal svt As Double, ByVal u As Double, ByRef adhFactor As Double, ByVal IsRAD As Boolean, Optional ByVal alpha As Double = 0, Optional ByVal ToHorizontal As Boolean = True) As Double

            Dim phiRad As Double = ToRadians(phi, IsRAD)
            Dim deltaRad As Double = ToRadians(delta, IsRAD)
            Dim betaRad As Double = ToRadians(beta, IsRAD)
            Dim thetaRad As Double = ToRadians(theta, IsRAD)

            Dim alphaRad As Double = ToRadians(alpha, IsRAD)

            Dim svt_effective As Double = svt - u
            Dim Kp As Double = Math.Max(CalculateCoulombCoefficientKp(phiRad, deltaRad, betaRad, alphaRad, thetaRad), 0)

            Dim maxVal As Double = Math.Max(svt_effective * Kp, 0)

            Dim adh As Double = c * adhFactor
            Dim cohesionTermKp As Double = 2 * c * Math.Sqrt(Kp)
            Dim netVal As Double = Math.Max(maxVal + cohesionTermKp + adh, 0)


            Dim finalAngle As Double = deltaRad
            'correct approach: final project back

            Dim pressure As Double = netVal
            If ToHorizontal = True Then pressure = pressure * Math.Abs(Math.Cos(finalAngle - alphaRad))

            Return pressure
        End Function



    End Class

    ''' <summary>
    ''' Value type: copying it copies the flag, but the three array fields are references, so copies
    ''' share the same array contents until an array is reassigned.
    ''' </summary>
    Public Structure Ratios2D3Darching
        Public IsCalculated As Boolean
        Public RATI() As Double
        Public RATJ() As Double
        Public EL() As Double
    End Structure


End Module
End Namespace
