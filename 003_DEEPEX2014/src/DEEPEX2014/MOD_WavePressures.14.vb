Imports System.Runtime
Imports Newtonsoft.Json.Linq
Imports Clipper2Lib
Imports System.Diagnostics.Eventing.Reader
Imports System.Net.Security
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Namespace DEEPEX2014
Partial Module MOD_WavePressures


    Partial Public Class WaveAnalysisSettings



#Region "Impact and Pulsating Pressures"


        ''' <summary>
        ''' Documented in Martin 1999 - Wave forces on Coastal and Offshore Structures
        ''' </summary>
        Public Sub WavePressures_Martin1999_Impact(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef gw As Double, ByRef WaveSide As Integer, ByRef Ru As Double, ByRef bermDIM As BermResult, ByRef pi_final As Double, ByRef Zeff_final As Double, ByRef pu_base_final As Double, ByRef ElsurFINAL As Double, ByRef MyI As ProjectInformation, ByRef plow As Double, ByRef Ppulse As Double, ByRef zTOPpulse As Double, ByRef pp_toe_pulse As Double _
                                                                           , ByRef pp_base_pulse As Double, ByRef MyXML As MyXML_Result)

            'Calculation of impact pressures

            'get water elevation on the wave side of the structure
            'get reference surface elevation from the same side

            Dim LTopActive As Double = DS.Staging(Windex).S(MyN).WallTopActive 'elevation of wall top
            Dim LBottomActive As Double = DS.Staging(Windex).S(MyN).WallBottomActive 'elevation of wall toe
            Dim HStruct As Double = LTopActive - LBottomActive


            Dim SWL As Double 'still water level on the wave side

            Dim F As Double
            Dim Angle As Double = 0
            Dim LWL As Double 'water level elevation left
            Dim RWL As Double 'water level elevation right
            ' Both water levels are read at the wall X, whichever side carries the waves.
            DS.Staging(Windex).S(MyN).GetLeftRightWaterElev(LWL, RWL, DS.Staging(Windex).MyWall.X)


            Dim ELsur As Double 'reference elevation
            Dim waterdepth As Double 'water depth
            Dim Hb As Double = 0 'height of berm

            ' Zero and negative WaveSide both select the left side in this routine.
            If (WaveSide <= 0) Then  'left side
                SWL = LWL
                ELsur = DS.Staging(Windex).S(MyN).GetSurfaceELleft
                Dim LastUnderwaterIndex As Integer = -1  ' Initialize with -1 to indicate no valid index found

                If bermDIM.HasBerm = True Then

                    Dim count As Integer = DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)

                    ' An upper bound above 1 means at least three surface points. With fewer, the
                    ' berm angle and HB are not taken from the surface.
                    If count > 1 Then
                        For i As Integer = count - 1 To 0 Step -1     ' //start from the last point until the first point

                            ' The scan runs from the second-last point down to index 0 and stops
                            ' at the first point lower than the one after it. If none is found,
                            ' the index stays -1 and the angle falls back to alphaMain.
                            If Math.Round(DS.Staging(Windex).S(MyN).SurfaceL(i).Y, 4) < Math.Round(DS.Staging(Windex).S(MyN).SurfaceL(i + 1).Y, 4) Then ' //LOOK FOR THE FIRST '//point (starting from toe) that is lower than next one which is the deepest one

                                LastUnderwaterIndex = i
                                Exit For
                            End If
                        Next
                    End If

                    If LastUnderwaterIndex >= 0 Then
                        Angle = MOD_Math.FindAnglefromX(DS.Staging(Windex).S(MyN).SurfaceL(LastUnderwaterIndex), DS.Staging(Windex).S(MyN).SurfaceL(LastUnderwaterIndex + 1))
                        ' HB is the horizontal distance from the point after the found one to the
                        ' last left surface point.
                        HB = DS.Staging(Windex).S(MyN).SurfaceL(count).X - DS.Staging(Windex).S(MyN).SurfaceL(LastUnderwaterIndex + 1).X
                    Else
                        Angle = bermDIM.AlphaMain
                    End If
                Else
                    Angle = bermDIM.alphaMain
                End If


            Else 'right side is the seaside
                SWL = RWL
                ELsur = DS.Staging(Windex).S(MyN).GetSurfaceELright
                Dim LastUnderwaterIndex As Integer = -1  ' Initialize with -1 to indicate no valid index found

                If bermDIM.HasBerm = True Then

                    Dim count As Integer = DS.Staging(Windex).S(MyN).SurfaceR.GetUpperBound(0)
                    If count > 1 Then
                        For i As Integer = 1 To count    'start from the 2nd point until the last point

                            ' The scan runs from index 1 upward and stops at the first point lower
                            ' than the one before it.
                            If Math.Round(DS.Staging(Windex).S(MyN).SurfaceR(i).Y, 4) < Math.Round(DS.Staging(Windex).S(MyN).SurfaceR(i - 1).Y, 4) Then ' // from toe up find the first point that is deeper

                                LastUnderwaterIndex = i
                                Exit For
                            End If
                        Next
                    End If

                    If LastUnderwaterIndex >= 0 Then
                        ' The angle is taken as PI/2 minus the angle between the found point and
                        ' the point before it.
                        Angle = Math.PI / 2 - MOD_Math.FindAnglefromX(DS.Staging(Windex).S(MyN).SurfaceR(LastUnderwaterIndex), DS.Staging(Windex).S(MyN).SurfaceR(LastUnderwaterIndex - 1))
                        ' HB runs from the first right surface point to the point before the found
                        ' one.
                        HB = DS.Staging(Windex).S(MyN).SurfaceR(LastUnderwaterIndex - 1).X - DS.Staging(Windex).S(MyN).SurfaceR(0).X
                    Else
                        Angle = bermDIM.alphaMain
                    End If
                Else
                    Angle = bermDIM.alphaMain
                End If
            End If

            'step 1 
            'make sure that a runup can occur
            waterdepth = ELsur - SWL
            ' Both early exits leave every ByRef output untouched, so the caller keeps whatever
            ' values it passed in. Nothing is written to the report in that case.
            If waterdepth < 0 Then Exit Sub

            'check if runup can occur at all
            Dim RuMax As Double = SWL + Ru
            If RuMax <= ELsur Then Exit Sub

            'step 2
            HB = Math.Max(HB, 0)
            Dim SW As Double

            'distance from wall top to reference surface
            Dim sw2 As Double = LTopActive - ELsur

            SW = HStruct - sw2

            ' then distance from ru to wave impact location is 
            Dim dRc As Double = (Ru - waterdepth) * Math.Sin(rad(15)) / (Math.Sin(Angle) * Math.Cos(Angle - rad(15)))
            F = Math.Min(dRc / 2, sw2) 'structure submergence  

            'step 5 PARAMETERS
            Dim L1 As Integer = 3
            Dim wl As Double = ReturnWaveLength(L1, DS.ProjectInfo, MyXML)
            Dim Hinc As MOD_XmlResults.MyXML_Result = Nothing
            ' This local H hides the class field H. Everything below uses the value from
            ' Return_Hinc, not the field.
            Dim H As Double = Return_Hinc(Hinc, MyI) 'incident wave height
            Dim n As Double = ReturnPorosityFromArmorType(ArmorType) 'porosity factor
            Dim Au As Double = MartinAuParameter(n) 'for use in fig. 5.86
            Dim bu As Double = MartinBuParameter(n) 'for use in fig. 5.86
            ' With ey fixed at 1, the coefficients are constants: ap = 0.446, bp = 0.068, cp =
            ' 259.
            Dim ey As Double = 1 'relative berm width e/L; assumed sea bottom so e/L = 1
            Dim ap As Double = MartinsPulsatingCoefficient_a(ey) 'pulsating pressure coefficient from table. 5.51
            Dim bp As Double = MartinsPulsatingCoefficient_b(ey) 'pulsating pressure coefficient from table. 5.51
            Dim cp As Double = MartinsPulsatingCoefficient_c(ey) 'pulsating pressure coefficient from table. 5.51


            If Not MyXML Is Nothing Then
                MyXML.Add_SimpleEqual("H", "des", Math.Round(H, 3), DS.ProjectInfo.UnitL & " design wave height")
                MyXML.Add_SimpleEqual("n", "", Math.Round(n, 3), " porosity factor")
                MyXML.Add_SimpleEqual("A", "u", Math.Round(Au, 3), " Martin Au parameter from Fig. 5.86")
                MyXML.Add_SimpleEqual("B", "u", Math.Round(bu, 3), " Martin Bu parameter from Fig. 5.86")
                MyXML.Add_SimpleEqual("B", "e/L", Math.Round(ey, 3), " relative berm width")
                MyXML.Add_SimpleEqual("a", "p", Math.Round(ap, 3), " pulsating coefficient a from Table 5.51")
                MyXML.Add_SimpleEqual("b", "p", Math.Round(bp, 3), " pulsating coefficient b from Table 5.51")
                MyXML.Add_SimpleEqual("c", "p", Math.Round(cp, 3), " pulsating coefficient c from Table 5.51")
                MyXML.Add_SimpleEqual("L", "om", Math.Round(wl, 3), DS.ProjectInfo.UnitL & " mean wave length")
            End If

            'loads
            'impact pressures
            Dim ax As Double
            ax = SWL + H - ELsur

            ' H in the divisor must be non-zero. For Ru = 3, Angle = 30 degrees and H = 2: C1 =
            ' 2.9 * (3 * 0.866 / 2)^2 = 4.89.
            Dim C1 As Double = 2.9 * (Ru * Math.Cos(Angle) / H) ^ 2
            L1 = 1
            Dim L2 As Double = ReturnWaveLength(L1, MyI, MyXML)
            ' For HB = 5 and L2 = 50, C2 = 0.8 * e^-1.09 = 0.269.
            Dim C2 As Double = 0.8 * Math.Exp(-10.9 * (HB) / L2)
            Dim pi As Double
            pi = C1 * (gw) * (ax)

            plow = C2 * pi
            Dim pu_base As Double = plow
            pu_base_final = pu_base

            'output

            pi_final = pi
            zEff_final = Math.Min(LTopActive, SWL + H)
            Elsurfinal = ELsur


            'pulsating pressure


            Dim zbase As Double = SWL + ax + waterdepth

            ' cp is positive, so CM >= 0 and pp is never below ap. For H/L2 = 0.04, CM = 259 *
            ' (0.04 - 0.068)^2 = 0.203, and pp = 0.446 * e^0.203 = 0.546.
            Dim CM As Double = cp * ((H / L2) - bp) ^ 2
            Dim pp As Double = ap * Math.Exp(cm)
            ' Because waterdepth = ELsur - SWL, ax + waterdepth always equals H, so this is pp *
            ' gw * H. With H = 2, pp = 0.546 and gw = 10, Ppulse = 10.92.
            Ppulse = pp * (gw) * (ax + waterdepth)


            pp_base_pulse = pp * (gw) * (zbase - LBottomActive)
            zTOPpulse = SWL + ax + waterdepth

            If Not MyXML Is Nothing Then
                MyXML.Add_ThreeParameterAdd("S", "o", "EL", "w", "", "+", "H", "des", "", "-", "EL", "sur", "", Math.Round(ax, 3), DS.ProjectInfo.UnitL & " Eq. 5.209")
                MyXML.Add_SimpleEqual("c", "w1", "2.9 * (Ru cos(" & MOD_Math.GREEK_ALPHA & ".rp)/ Hdes *)^ 2 = " & Math.Round(C1, 3), " Eq. 5.211")
                MyXML.Add_SimpleEqual("c", "w2", " 0.8  Exp(-10.9 * Ba / Lp) = " & Math.Round(C2, 3), " Eq. 5.213")
                MyXML.Add_ThreeParameterMultiply("p", "i", "c", "w1", GREEK_GAMMA & "", "w", "S", "o", Math.Round(pi, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " impact pressure")
                MyXML.Add_TwoParameterMultiply("p", "low", "c", "w2", "p", "i", Math.Round(plow, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " reduced pressure at base")
                MyXML.Add_TwoParameterMinComma("EL", "eff", "EL", "top", "EL", "w + H.des", Math.Round(Zeff_final, 3), DS.ProjectInfo.UnitL & " effective pressure elevation")
                MyXML.Add_TwoParameterAdd("EL", "so", "EL", "w", "S", "o + R.ca", Math.Round(zbase, 3), DS.ProjectInfo.UnitL & " reference elevation for pulsating")
                MyXML.Add_SimpleEqual("c", "o", "cp (Hdes / Lp - bp) ^ 2=" & Math.Round(cm, 3), " Eq. 5.217")
                MyXML.Add_TwoParameterMultiply("c", "w3", GREEK_ALPHA, "p", "Exp(co)", "", Math.Round(pp, 3), " Eq. 5.216")
                MyXML.Add_TwoParameterMultiply("p", "low", "c", "w2", "p", "i", Math.Round(plow, 3), " Eq. 5.213 heel pressure at impact")


                MyXML.Add_ThreeParameterMultiply("p", "pulse", "c", "w3", GREEK_GAMMA & "", "w", "(S", "o + R.ca)", Math.Round(Ppulse, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " max pulsating pressure")
                MyXML.Add_SimpleEqual("z", "TOP.pulse", Math.Round(zTOPpulse, 3), DS.ProjectInfo.UnitL & " elevation of max pulsating pressure")
                MyXML.Add_TwoParameterSubtract("p", "p.base", "p", "pulse", "(EL", "so - EL.bot)", Math.Round(pp_base_pulse, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " pulsating pressure at base")
            End If

            ' This span is measured from the left surface X to the first right surface point,
            ' whatever WaveSide is. For an RT wall it is replaced by ReturnWallBase(0).
            Dim reductionDistance As Double = DS.Staging(Windex).S(MyN).SurfaceR(0).X - DS.Staging(Windex).S(MyN).GetSurfaceELleftX

            If DS.Staging(Windex).MyWall.UseRT_Wall = True Then
                reductionDistance = DS.Staging(Windex).RT_Wal.ReturnWallBase(0)
            End If

            ' Back of Structure to Toe Distance
            Dim xFR As Double = reductionDistance / L2

            'find ratio of pressure at toe to pressure at heel
            ' via tabulated values from Martin 1999
            Dim pra_pre As Double = GetPraPreRatio_Martins(xFR, n)

            pp_toe_pulse = pra_pre * pp_base_pulse

            If Not MyXML Is Nothing Then
                MyXML.Add_SimpleEqual("F/L", "p", Math.Round(xFR, 3), " foundation width to wavelength ratio")
                MyXML.Add_SimpleEqual("r", "ratio", Math.Round(pra_pre, 3), " pressure reduction ratio at toe from figure 5.87")
                MyXML.Add_TwoParameterMultiply("p", "p.toe", "r", "ratio", "p", "p.base", Math.Round(pp_toe_pulse, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " pulsating pressure at toe")
            End If

        End Sub

#End Region


#Region "Support Testing Based on Martin 1999 - pulsating and impact pressures on low crested breakwaters, seawalls and coastlines"


        ''' <summary>
        ''' Any type not listed gets 0.35, the same value as rock.
        ''' </summary>
        Public Shared Function ReturnPorosityFromArmorType(ByRef TYP As Integer) As Double

            Dim aDefault As Double = 0.35

            Select Case TYP

                Case DEEPEX_ArmorType.stone
                    Return 0.45
                Case DEEPEX_ArmorType.concrete
                    Return 0.58
                Case DEEPEX_ArmorType.timber
                    Return 0.38
                Case DEEPEX_ArmorType.rock
                    Return 0.35
                Case DEEPEX_ArmorType.reef
                    Return 0.5

                Case Else
                    Return aDefault

            End Select

        End Function


        'Function: (a 2D Double Interpolation function)
        Public Shared Function MartinAuParameter(ByRef n As Double) As Double

            ' --> porosity (0 to 1)
            ' <-- Table 5.4.4
            ' Au= -4.210526n + 3.025263
            ' via 2D linear interpolation

            Return -4.210526 * n + 3.025263

        End Function

        'Function: (a 2D Double Interpolation function)
        Public Shared Function MartinBuParameter(ByRef n As Double) As Double

            ' --> porosity (0 to 1)
            ' <-- Table 5.4.4
            ' Bu= 1.684211n - 0.072105
            ' via 2D linear interpolation

            Return 1.684211 * n - 0.072105
        End Function

        'Subroutine: Martin's Pulsating Coefficients from Table 5.4.5
        Public Function MartinsPulsatingCoefficient_a(ByVal rat As Double) As Double
            'a = -0.075(Ba/Lm) + 0.521
            Return -0.075 * rat + 0.521
        End Function

        'Subroutine: Martin's Pulsating Coefficients from Table 5.4.5
        Public Function MartinsPulsatingCoefficient_b(ByVal rat As Double) As Double
            'b = 0.0025Ba/Lm + 0.0655
            Return 0.0025 * rat + 0.0655
        End Function

        'Subroutine: Martin's Pulsating Coefficients from Table 5.4.5
        Public Function MartinsPulsatingCoefficient_c(ByVal rat As Double) As Double
            'c = 62.05(Ba/Lm) + 196.95
            Return 62.05 * rat + 196.95
        End Function


        ''' <summary>
        ''' This function uses equations for average porosity values from Martin 1999
        ''' </summary>
        Public Shared Function GetPraPreRatio_Porosity03(ByVal FbyLratio As Double) As Double
            'coefficient= 0.0252, exponent = -1.0561
            Return 0.02519542165608804 * (FbyLratio ^ -1.0560661868769128)
        End Function

        ''' <summary>
        ''' This function uses equations for average porosity values from Martin 1999
        ''' </summary>
        Public Shared Function GetPraPreRatio_Porosity04(ByVal FbyLratio As Double) As Double
            'coefficient= 0.0394, exponent = -0.9224
            Return 0.03935144084303533 * (FbyLratio ^ -0.922446570037005)
        End Function

        ''' <summary>
        ''' This function uses equations for average porosity values from Martin 1999
        ''' </summary>
        Public Shared Function GetPraPreRatio_Porosity05(ByVal FbyLratio As Double) As Double
            'coefficient= 0.0519, exponent = -0.8396
            Return 0.05194289599208792 * (FbyLratio ^ -0.8396479240822828)
        End Function


        ''' <summary>
        ''' Porosity outside 0.3 to 0.5 is held to the end curves, not extrapolated. Between the
        ''' curves the results are blended linearly. For n = 0.45 and F/L = 1: 0.03935 + 0.5 *
        ''' (0.05194 - 0.03935) = 0.04565.
        ''' </summary>
        Public Shared Function GetPraPreRatio_Martins(ByVal FbyLratio As Double, ByVal n As Double) As Double
            'Returns the ratio of the pressure at the structure toe to the pressure at the heel
            'Based on parameters from Martin 1999

            If n <= 0.3 Then
                Return GetPraPreRatio_Porosity03(FbyLratio)
            ElseIf n >= 0.5 Then
                Return GetPraPreRatio_Porosity05(FbyLratio)
            ElseIf n = 0.4 Then 'exact value from Martin's table
                Return GetPraPreRatio_Porosity04(FbyLratio)
            Else 'needs interpolation between 0.3 - 0.4  or 0.4-0.5

                If n < 0.4 Then 'between 0.3 and 0.4 
                    Dim v03 As Double = GetPraPreRatio_Porosity03(FbyLratio)
                    Dim v04 As Double = GetPraPreRatio_Porosity04(FbyLratio)
                    Dim stepS = (n - 0.3) / (0.4 - 0.3)

                    Return v03 + stepS * (v04 - v03)
                Else 'between 0.4 and 0.5
                    Dim v04 As Double = GetPraPreRatio_Porosity04(FbyLratio)
                    Dim v05 As Double = GetPraPreRatio_Porosity05(FbyLratio)
                    Dim stepS = (n - 0.4) / (0.5 - 0.4)

                    Return v04 + stepS * (v05 - v04)

                End If

            End If

        End Function


        ''' <summary>
        ''' Returns ratio of pressure at structure toe to pressure at heel based on Martin's 1999 parameterized equations from figure 5.87
        ''' </summary>
        Public Shared Function GetPraPreRatio_ParameterInterpolation(ByVal FbyLratio As Double, ByVal n As Double) As Double

            ' Normalize n to 0.3–0.5 range for interpolation

            Dim porm As Double = Math.Max(0.3, Math.Min(0.5, n))
            Dim coefficient As Double
            Dim exponent As Double

            ' Interpolate coefficient and exponent based on n in [0.3, 0.5]
            If porm <= 0.3 Then '{0.0252, -1.0561},
                coefficient = 0.02519542165608804
                exponent = -1.0560661868769128
            ElseIf porm >= 0.5 Then '{0.0519, -0.8396}
                coefficient = 0.05194289599208792
                exponent = -0.8396479240822828
            ElseIf porm <= 0.4 Then

                'between 0.3 and 0.4'{0.0394, -0.9224},

                Dim stepS As Double = (porm - 0.3) / (0.4 - 0.3)
                coefficient = 0.02519542165608804 + stepS * (0.03935144084303533 - 0.02519542165608804)
                exponent = -1.0560661868769128 + stepS * (-0.922446570037005 - (-1.0560661868769128))

            Else
                ' Between 0.4 and 0.5

                Dim stepS As Double = (porm - 0.4) / (0.5 - 0.4)
                coefficient = 0.03935144084303533 + stepS * (0.05194289599208792 - 0.03935144084303533)
                exponent = -0.922446570037005 + stepS * (-0.8396479240822828 - (-0.922446570037005))

            End If

            ' Compute Pra/Pre
            Return coefficient * (FbyLratio ^ exponent)

        End Function

#End Region

        ''' <summary>
        ''' The water level is read at the left surface X for either side. Only a negative WaveSide
        ''' selects the left surface.
        ''' </summary>
        Public Shared Function FindRunupPoint(ByVal ST As MOD_StageClass.Stage, ByVal Ru As Double, ByVal WaveSide As Integer) As Dpoint

            'logic  
            ' Step 1: Get water elevation and surface points 
            ' Step 2: Find the runup point’s X-coordinate using linear interpolation


            Dim LWL As Double
            Dim RWL As Double
            ST.GetLeftRightWaterElev(LWL, RWL, ST.GetSurfaceELleftX)

            ' Determine which side you're interested in
            Dim surf() As Dpoint
            Dim startY As Double

            Dim ELx As Double

            If WaveSide < 0 Then
                surf = ST.SurfaceL
                startY = LWL
            Else
                surf = ST.SurfaceR
                startY = RWL
            End If

            'runup elevation from the water level on the wave side
            ELx = startY + Ru

            'Find intersection
            Dim runupPointX As Double = FindIntersectionX(surf, ELx)

            ' Return as Dpoint
            'return a dpoint with X  and Y
            If Double.IsNaN(runupPointX) Then
                ' With no crossing, X is moved to the outer end of the surface: the last left
                ' point or the first right point. Y stays at the run-up elevation even though it
                ' is not on the surface. An empty surface array throws here.
                If WaveSide < 0 Then
                    runupPointX = surf(surf.Length - 1).X
                Else
                    runupPointX = surf(0).X
                End If
            End If

            Return New Dpoint() With {
            .X = runupPointX,
            .Y = ELx
                }

        End Function

        Private Shared Function FindIntersectionX(ByVal surf() As Dpoint, ByVal targetY As Double) As Double

            ' The first crossing in array order is returned. A surface with fewer than two points
            ' gives NaN.
            For i As Integer = 0 To surf.Length - 2
                Dim pointA As Object = surf(i)
                Dim pointB As Object = surf(i + 1)

                ' Both comparisons are inclusive, so a vertex exactly at targetY is matched by the
                ' earlier of its two segments.
                If (pointA.Y <= targetY AndAlso pointB.Y >= targetY) OrElse (pointA.Y >= targetY AndAlso pointB.Y <= targetY) Then
                    ' Check that the segment is not flat
                    If Math.Abs(pointB.Y - pointA.Y) > 0.000001 Then
                        Return pointA.X + (targetY - pointA.Y) * (pointB.X - pointA.X) / (pointB.Y - pointA.Y)
                    Else
                        ' A flat segment at targetY would divide by nearly zero, so its midpoint
                        ' is used instead.
                        Return (pointA.X + pointB.X) / 2
                    End If
                End If
            Next

            Return Double.NaN
        End Function

        ''' <summary>
        ''' Example: Hmo = 2, slope = 2 %, Tm1_0 = 8, g = 9.81. This gives L0 = 99.92 and iOmega0 =
        ''' 0.1414. The slope-based setup is 0.057 and the simple setup is 0.32, so 0.32 is
        ''' returned.
        ''' </summary>
        Public Shared Function CalculateWaveSetup(ByVal Hmo As Double _
                                                  , ByVal foreshoreSlopePct As Double _
                                                  , ByVal Tm1_0 As Double _
                                                  , ByVal g As Double, ByRef MyXML As MyXML_Result _
                                                  , ByRef MyI As ProjectInformation) As Double

            ' CEM VI-5-28 and VI-5-29
            Dim SetupSimple As Double = 0.16 * Hmo 'from CEM VI-5-29
            ' The slope is given in percent, so 2 means 0.02.
            Dim foreshoreSlope As Double = foreshoreSlopePct / 100
            Dim L0 = g * Tm1_0 * Tm1_0 / (2 * Math.PI)
            ' Hmo = 0 divides by zero here. Tm1_0 = 0 makes iOmega0 zero, so only 0.16 * Hmo is
            ' left.
            Dim iOmega0 = foreshoreSlope / System.Math.Sqrt(Hmo / L0) 'from CEM VI-5-28

            'from CEM VI-5-29: the larger of the simple setup and the slope based setup is used

            Dim gam As Double = 0.2
            Dim SetupSimpleCalc As Double = gam * Hmo * iOmega0

            ' For positive inputs the result is never below 0.16 * Hmo.
            Dim Setup = Math.Max(SetupSimple, SetupSimpleCalc)

            If Not MyXML Is Nothing Then

                MyXML.Add_SimpleText("Calculate wave setup with simplified approach:")

                MyXML.Add_TwoParameterMultiply("WaveSetup", "simple", "0.16", "", "H", "mo", Math.Round(SetupSimple, 3), MyI.UnitL)

                MyXML.Add_FractionTwoByOne("L", "0", "g", "", "", "T", "m1_0", "2", "2 " & MOD_Math.GREEK_PI, "", "", Math.Round(L0, 3), MyI.UnitL)

                MyXML.Add_FractionOneByTwo(MOD_Math.GREEK_Xi, "mo", MOD_Math.GREEK_BETA, "foreshore", "", "H", "mo", "0.5", "/L", "0", "0.5", Math.Round(iOmega0, 3), "")

                MyXML.Add_TwoParameterMultiply("WaveSetup", "sim", "0.2 H", "mo", MOD_Math.GREEK_Xi, "mo", Math.Round(SetupSimpleCalc, 3), MyI.UnitL)


                MyXML.Add_TwoParameterMaxComma("WaveSetup", "", "WaveSetup", "simple", "WaveSetup", "sim", Math.Round(Setup, 3), MyI.UnitL)

            End If



            Return Setup


        End Function


    End Class


End Module
End Namespace
