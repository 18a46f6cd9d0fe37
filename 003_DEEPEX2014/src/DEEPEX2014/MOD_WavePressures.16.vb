' Estimates armour stability numbers for the seaward face of a breakwater section from the stage
' geometry and the wave settings. WaveSide <= 0 selects the left surface everywhere and any
' positive value selects the right. The stage water elevations give the still-water crossing on
' the chosen surface, FindBreakwaterToe gives the toe x and Y_SurfaceGeneral gives its elevation.
' These feed both the damage-method selector and CalculateWaveDamageFromToeToTop, which walks the
' slope between the run-down and run-up points and weights each sample's stability number
' sinusoidally. Notional permeability at a point comes from stepping inward along the slope normal
' through the soil layers; the remaining shared functions are closed-form armour formulas,
' damage-level tables and Cpl/Cs percentiles.
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_WavePressures
    Partial Public Class WaveAnalysisSettings

        ''' <summary>
        ''' Picks a damage-method code from the toe depth and the foreshore gradient. It returns 0
        ''' when still water does not rise above the outer end of the chosen surface or the toe
        ''' depth is negative. It returns 4 when depth / H1_3 &gt;= 3. Otherwise it returns 3,
        ''' unless the foreshore gradient is &lt;= 0.25, nWaves &lt; 3000, tan(alpha_sur) lies in
        ''' 0.25..0.5 and Sd &lt; 30; only then does it return 5.
        ''' </summary>
        Public Shared Function GetWaveDamageMethod_Automatic(ByRef ST As Stage, ByRef w As WaveAnalysisSettings, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef WaveSide As Integer, ByRef P3 As Project3D_Deep, ByRef xi_m As Double, ByRef nWaves As Integer, ByRef alpha_sur As Double, ByRef Sd As Double)
            'Find breakwater x
            Dim cteLeft, ctrRight As Double
            ' Fills cteLeft and ctrRight by reference, passing the stage's GetSurfaceELleftX value
            ' as the third argument.
            ST.GetLeftRightWaterElev(cteLeft, ctrRight, ST.GetSurfaceELleftX)

            Dim L As Dpoint = New Dpoint
            Dim wTopX As Double
            Dim LxWater As Double
            Dim wToeX As Double
            If WaveSide <= 0 Then 'use left side
                ' If the left water is not above the first point of the left surface, there is no
                ' submerged face to assess.
                If cteLeft <= ST.SurfaceL(0).Y Then Return 0
                LxWater = FindIntersectionFromLeft(ST.SurfaceL, cteLeft)
                wToeX = FindBreakwaterToe(ST.SurfaceL, LxWater, True, cteLeft, DS, MyN, P3)
                wTopX = cteLeft
                L = New Dpoint() With {.X = ST.SurfaceL(0).X, .Y = ST.SurfaceL(0).Y}
            Else
                ' On the right side the outer end is the last point of SurfaceR, so the same dry
                ' test uses GetUpperBound(0).
                If ctrRight <= ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).Y Then Return 0
                LxWater = MOD_WavePressures.FindIntersectionFromRight(ST.SurfaceR, ctrRight)
                wToeX = FindBreakwaterToe(ST.SurfaceR, LxWater, False, ctrRight, DS, MyN, P3)
                wTopX = ctrRight
                Dim n As Integer = ST.SurfaceR.GetUpperBound(0)
                L = New Dpoint() With {.X = ST.SurfaceR(n).X, .Y = ST.SurfaceR(n).Y}
            End If
            ' The toe elevation is read from the general surface at the toe x, not from the side
            ' polyline.
            Dim wToeY As Double = Y_SurfaceGeneral(MyN, wToeX, DS, P3)

            'Calculate depth water condition
            Dim H As Double = wTopX - wToeY
            ' wTopX holds the still-water elevation assigned above, so H is the water depth at the
            ' toe; a toe above water stops with 0.
            If H < 0 Then Return 0

            'Ratio of water depth to wave height
            Dim Hs As Double = w.H1_3
            ' Example: depth 5 and H1_3 2 give 2.5, which is below 3 and so takes the shallow
            ' branch; depth 6 gives exactly 3 and returns 4.
            Dim Hs_hBreaker As Double = H / Hs

            If (Hs_hBreaker < 3) Then
                Dim ModeResult As Integer = 3
                ' This is the rise from the outer surface end to the toe divided by the horizontal
                ' distance; Abs keeps the distance positive on either side. Example: toe at -4,
                ' outer end at -10, 40 apart gives 6/40 = 0.15, which is <= 0.25. If both x values
                ' are equal, the result is Infinity or NaN, the test below fails and the code
                ' stays 3.
                Dim lSurf_waterDepth As Double = (wToeY - L.Y) / Abs(wToeX - L.X)

                If lSurf_waterDepth <= 0.25 Then
                    ModeResult = 5

                    If nWaves < 3000 Then
                        ' A gentle foreshore with few waves still falls back to 3 when the slope
                        ' tangent is outside 0.25..0.5; VB Or evaluates both sides.
                        If Tan(alpha_sur) > 0.5 Or Tan(alpha_sur) < 0.25 Then Return 3
                        If Sd >= 30 Then Return 3
                    Else
                        Return 3
                    End If

                End If
                Return ModeResult
            Else
                Return 4
            End If

        End Function
        ''' <summary>
        ''' Gathers crest geometry, freeboard, toe positions, wave steepness values and breaker
        ''' parameters, writing intermediate values to MyXML when it is supplied.
        ''' </summary>
        Public Shared Function CalculateHydraulicDamageResults(ByRef st As Stage, ByRef runUPPT As Dpoint, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef w As WaveAnalysisSettings, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep, ByRef Qdischarge As Double) As HydraulicDamageResults

            'Estimate flowrate
            Dim cteBreakwaterRightX = st.GetSurfaceELleftX

            ' from the results at TOP POINT or WALL top

            If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Start flow through calculations:")


            Dim cteLeft, ctrRight As Double
            st.GetLeftRightWaterElev(cteLeft, ctrRight, st.GetSurfaceELleftX)
            Dim breakwaterFreeboard As Double = 0
            ' The crest is the highest surface elevation on either side. A wall top is considered
            ' only when a wall is active and the run-up point is higher than that crest, and Max
            ' ensures it can only raise the value.
            Dim myTop As Double = Math.Max(st.GetMaxSurfaceELleft, st.GetMaxSurfaceELright)
            If st.AnyWallIsActive Then
                If runUPPT.Y > myTop Then myTop = Math.Max(myTop, st.WallTopActive)
            End If
            ' Freeboard is measured from the higher of the two water levels. Example: crest 5 and
            ' water levels 2 and 1.5 give 3.
            breakwaterFreeboard = myTop - Math.Max(cteLeft, ctrRight)
            Dim crestWidth As Double = BreakwaterTopWidth(st)

            Dim Hs As Double = w.Hs  'm
            Dim LengthWavelength As Double = w.ReturnWaveLength(1, MyI, MyXML)
            Dim Bxmini As Double = 0.5 'm
            Dim RiepilogoWidthFW As Double = 0.3 'm


            ' Sets a band from SWL + Hs down to SWL - Hs/2. Example: SWL 2 and Hs 2 give 4 and 1.
            Dim runupTipT As Double = Math.Max(cteLeft, ctrRight) + Hs
            Dim runupTipB As Double = Math.Max(cteLeft, ctrRight) - (1 / 2) * Hs
            Dim cte_X_Breakwater_Axis As Double = st.GetSurfaceELleftX
            Dim DEF_Minimum_water_depth_0016m = 0.001  'meters

            ' The 0.001 depth floor is scaled by 0.3048 when UnitSystem is 1.
            If MyI.UnitSystem = 1 Then DEF_Minimum_water_depth_0016m = DEF_Minimum_water_depth_0016m * 0.3048


            Dim L As Double = FindIntersectionFromLeft(st.SurfaceL, cteLeft)
            Dim R As Double = MOD_WavePressures.FindIntersectionFromRight(st.SurfaceR, ctrRight)


            ' Both toes are searched with the higher of the two water levels, not with each side's
            ' own level.
            Dim bl As Double = FindBreakwaterToe(st.SurfaceL, L, True, Math.Max(cteLeft, ctrRight), DS, MyN, P3) 'Bottom of seaside face
            Dim br As Double = FindBreakwaterToe(st.SurfaceR, R, False, Math.Max(cteLeft, ctrRight), DS, MyN, P3)

            Dim eltoeLEFT As Double = Y_SurfaceGeneral(MyN, bl, DS, P3)
            Dim eltoeRIGHT As Double = Y_SurfaceGeneral(MyN, br, DS, P3)

            ' Crest height above the mean of the two toe elevations.
            Dim averageToe As Double = myTop - (1 / 2) * (eltoeLEFT + eltoeRIGHT)
            If MyXML IsNot Nothing Then

                MyXML.Add_SimpleEqual("x", "L", Math.Round(L, 3), MyI.UnitL & " x intersection for left water")
                MyXML.Add_SimpleEqual("x", "R", Math.Round(R, 3), MyI.UnitL & " x intersection for left water")

                MyXML.Add_SimpleEqual("x", "L.breakwater", Math.Round(bl, 3), MyI.UnitL & " left limit for breakwater")
                MyXML.Add_SimpleEqual("x", "R.breakwater", Math.Round(br, 3), MyI.UnitL & " right limit for breakwater")
                MyXML.Add_SimpleEqual("B", "crest", Math.Round(crestWidth, 3), MyI.UnitL & " top breakwater width")
                MyXML.Add_SimpleEqual("R", "c", Math.Round(breakwaterFreeboard, 3), MyI.UnitL & " free board length")

            End If

            Dim DEF_GRAVIT_METERS As Double = 9.81
            ' Gravity 9.81 is scaled by 3.2808… when UnitSystem is 1, so the steepness calls below
            ' get g in the matching length unit.
            If DS.ProjectInfo.UnitSystem = 1 Then DEF_GRAVIT_METERS = DEF_GRAVIT_METERS * 3.280839895013123

            ' Tp / 1.1 is the usual estimate of the spectral period T m-1,0 used by the last two
            ' steepness values.
            Dim Tp1_0 = w.Tp / 1.1

            Dim OM_1_3 As Double = WaveSteepness_Som(w.H1_3, w.Tavg, DEF_GRAVIT_METERS, MyXML, "om", "m", "1_3")
            Dim OP_1_3 As Double = WaveSteepness_So(w.H1_3, w.Tp, DEF_GRAVIT_METERS, MyXML, "op", "p", "1_3")
            Dim OM1_0_1_3 As Double = WaveSteepness_Som(w.H1_3, Tp1_0, DEF_GRAVIT_METERS, MyXML, "s_1.0", "m_1.0", "1_3")

            ' Passing Nothing for MyXML keeps this steepness out of the report.
            Dim OMM0_1_0 As Double = WaveSteepness_Som1_0(w.Hmo, Tp1_0, DEF_GRAVIT_METERS, Nothing, "om1_0", "m1_0", "m0")
            ' All four breaker parameters are computed with the same fixed slope value of 10.
            Dim ALPHAss As Double = 10
            Dim xi_m = BreakerParameter(ALPHAss, OM_1_3, MyXML, "m")
            Dim xi_p = BreakerParameter(ALPHAss, OP_1_3, MyXML, "p")
            Dim xi_oms1_0 = BreakerParameter(ALPHAss, OM1_0_1_3, MyXML, "s_1.0")
            Dim xi_omm0_1_0 = BreakerParameter(ALPHAss, OMM0_1_0, MyXML, "m_1.0")

            Return Nothing

        End Function


        ''' <summary>
        ''' Adds the water held in saturated pores to the rock density. Example: 2650 + 1000 · 0.3 ·
        ''' 1 = 2950.
        ''' </summary>
        Public Shared Function calculateApparentDensity(ByRef gammaW As Double, ByRef porosity As Double, ByRef Sr As Double, ByRef gammaRock As Double)
            '-Formula for porous stones:
            'gamm_app = gamm_s + gamm_w · n · Sr

            'gammaRock is the bulk density of the rock (typically 2650 kg / m3)
            'gammaW is the density of water (typically 1000 kg / m3)
            'porosity is void ratio
            'Sr is the degree of saturation

            Dim gammaApparent = gammaRock + gammaW * porosity * Sr
            Return gammaApparent
        End Function

        '-Structure 10.1) MEDIAN WEIGHT OF ARMOUR UNITS
        Public Shared Function PackingDensity(ByRef thickness As Double, ByRef nV As Double, ByRef Dn50 As Double) As Double
            'thickness is the actual armour layer thickness, nV is the actual porosity of the armour layer

            Dim rLayer As Double = thickness * (1 - nV) / Dn50 ^ 2.0
            ' Example: thickness 2, nV 0.35 and Dn50 1 give 2 · 0.65 / 1 = 1.3.
            Return rLayer
        End Function
        Public Shared Function MediamWeightArmorstone_Hudson_1957(ByRef gamma_apparent As Double, ByRef Kd As Double, ByRef Delta_Stone As Double, ByRef Hwave As Double, ByRef alpha_rad As Double) As Double
            ' W = γ·H³ / (Kd·Δ³·cotα). Example: γ 26.5, H 2, Kd 4, Δ 1.6 and cot 2 give 212 /
            ' 32.768 ≈ 6.47.
            Dim ArmorStoneWeightMedian As Double = gamma_apparent * (Hwave ^ 3) / (Kd * (Delta_Stone ^ 3) * cot(alpha_rad))
            Return ArmorStoneWeightMedian
        End Function
        Public Shared Function CalculateArmorstoneDn50(ByRef Hs As Double, ByRef alpha_SUR As Double, ByRef Delta_Stone As Double, ByRef IsBrakingWave As Boolean) As Double


            'Dn50 = 1.27* H * (2*ctg α / Δ)^1/3 - Breaking wave (stable construction, with no damage) (O'Donoghue et al., 1998a)
            'Dn50 = 1.27* H * (4*ctg α / Δ)^1/3 -	Non - breaking wave(stable construction, no damage) Sigmoidal shape / S - shape 2(O'Donoghue et al., 1998a)
            ' NOTE THE CONSTANT IS INVERTED

            Dim cte As Double = Math.Pow(2 * cot(alpha_SUR), 1 / 3.0)
            ' Breaking waves use (2·cotα)^(1/3) and non-breaking waves use (4·cotα)^(1/3). The
            ' larger value yields a smaller stone.
            If IsBrakingWave = False Then cte = Math.Pow(4 * cot(alpha_SUR), 1 / 3.0) 'MORE STABLE

            ' Example: Hs 2, Δ 1.6 and cot 2. Breaking gives cte = 4^(1/3) ≈ 1.587, so 2.54 /
            ' 2.539 ≈ 1.0; non-breaking gives cte = 2, so 2.54 / 3.2 ≈ 0.79.
            Dim RATED50 = (Hs * 1.27) / (Delta_Stone * cte)
            Return RATED50

        End Function
        Public Shared Function CalculateArmorstoneHsD0(ByRef alpha_SUR As Double, ByRef Delta_Stone As Double, ByRef Dn50 As Double, ByRef IsBrakingWave As Boolean) As Double
            'Dn50 = 1.27* H * (2*ctg α / Δ)^1/3 - Breaking wave (stable construction, with no damage) (O'Donoghue et al., 1998a)
            'Dn50 = 1.27* H * (4*ctg α / Δ)^1/3 -	Non - breaking wave(stable construction, no damage) Sigmoidal shape / S - shape 2(O'Donoghue et al., 1998a)

            ' NOTE THE CONSTANT IS INVERTED
            Dim cte As Double = Math.Pow(2 * cot(alpha_SUR), 1 / 3.0)
            If IsBrakingWave = False Then cte = Math.Pow(4 * cot(alpha_SUR), 1 / 3.0) 'MORE STABLE

            ' Inverts CalculateArmorstoneDn50 for the same slope and wave type. Example: Dn50 1.0,
            ' Δ 1.6 and cte 1.587 return about 2.0.
            Dim RES_HD0 = (Dn50 * Delta_Stone * cte) / 1.27
            Return RES_HD0
        End Function

        'a) VAN DER MEER FORMULAE FOR STONE DIAMETER
        Public Shared Function CalculateSd(ByRef damagePercent As Double) As Double
            'Sd Degree of Damage (Leaky Inshore Head)
            '
            '0-5 2
            '5-10 6
            '10-15 10
            '15-20 14
            '20-30 20
            '30-40 28
            '40-50 36

            If damagePercent <= 5 Then
                ' Each upper bound is inclusive, so 12 maps to 10 and exactly 30 maps to 20. Zero
                ' and negative inputs also return 2, and anything above 40 returns 36.
                Return 2
            ElseIf damagePercent <= 10 Then
                Return 6
            ElseIf damagePercent <= 15 Then
                Return 10
            ElseIf damagePercent <= 20 Then
                Return 14
            ElseIf damagePercent <= 30 Then
                Return 20
            ElseIf damagePercent <= 40 Then
                Return 28
            Else
                Return 36
            End If
        End Function


        'b)ADJUSTMENT OF HYDRAULIC STABILITY CALCULATIONS
        Public Shared Function RelativeWaveHeightAtDamageCategory(ByRef Sd As Double, ByRef IsSmoothArmourstone As Boolean) As Double
            'IsSmoothArmourstone = TRUE = Smooth (ROUNDED) Stones = 1.08, 1.14, 1.2, 1.29...
            'IsSmoothArmourstone = FALSE = Rough Angular Stone = 1.08, 1.19, 1.27...
            Dim Sd_points() As Double = {2.0, 6.0, 10.0, 14.0, 20.0, 28.0, 36.0}

            ' This initial array matches the smooth set and is replaced in both branches below.
            Dim Ks_points() As Double = {1, 1.08, 1.14, 1.2, 1.29, 1.41, 1.54}
            ' Damage levels at or below the first table point use a factor of exactly 1 without a
            ' lookup.
            If Sd <= 2 Then
                Return 1
            End If
            If IsSmoothArmourstone Then
                'Smooth (ROUNDED) Stones
                Ks_points = {1, 1.08, 1.14, 1.2, 1.29, 1.41, 1.54}
            Else
                Ks_points = {1, 1.08, 1.19, 1.27, 1.37, 1.47, 1.56}

            End If

            Dim wdHs As Double
            ' Find_VALatX is given the Sd points and the chosen factors; when it reports failure,
            ' the last factor (1.54 or 1.56) is used.
            If Find_VALatX(Sd_points, Ks_points, Sd, wdHs, 0) Then
                Return wdHs
            Else
                Return Ks_points(Ks_points.GetUpperBound(0))
            End If

        End Function
        Public Shared Function StabilityNumber_Hudson(ByRef Kd As Double, ByRef alpha_sur As Double) As Double
            'just a reminder to hudson equation
            Dim Nstab = (Kd * cot(alpha_sur)) ^ (1.0 / 3.0) / 1.27
            Return Nstab
        End Function

        Public Shared Function StabilityNumber_VanDerMeer_1988b(ByRef Kd As Double, ByRef alpha_sur As Double, ByRef Sd As Double) As Double
            Dim goffisre_K0 As Double = 0.7
            ' Example: Kd 4, cot 2 and Sd 2 give 0.7 · 2 · 2^0.15 ≈ 1.55.
            Dim Nstab = goffisre_K0 * (Kd * cot(alpha_sur)) ^ (1.0 / 3.0) * (Sd ^ 0.15)
            Return Nstab

        End Function
        Public Shared Function StabilityNumber_VanDerMeer_1988b_DeepWater(ByRef Sd As Double, ByVal nWaves As Integer, ByRef Tm As Double, ByRef xi_m As Double, ByRef p_structure As Double, ByRef alpha_Sur As Double, Optional Cpl As Double = 6.2, Optional Cs As Double = 1) As Double
            'Cpl = 6.2 "+-0.6"
            'Cs = 1 "	+-0.22"

            'min Nwa= 1000
            'max Nwa= 7500

            Dim IsPlungingWave As Boolean = False
            Dim critSR As Double = CriticalSurfSimilarity_XiCR(Cpl, Cs, p_structure, alpha_Sur)
            ' A breaker parameter below the critical value is treated as plunging; equal or above
            ' is surging.
            If xi_m < critSR Then IsPlungingWave = True

            Dim Nstab = StabilityNumber_VanDerMeer_1988b_DeepWater_BASE(Sd, nWaves, Tm, xi_m, p_structure, alpha_Sur, IsPlungingWave, Cpl, Cs)
            Return Nstab
        End Function


        Public Shared Function StabilityNumber_VanGent_2004_ShalowForeshores(ByRef Sd As Double, ByVal nWaves As Integer, ByRef Tm As Double, ByRef xi_s1 As Double, ByRef p_structure As Double, ByRef alpha_Sur As Double, ByRef Hs As Double, ByRef H_2percent As Double, Optional Cpl As Double = 6.2, Optional Cs As Double = 1) As Double
            'Cpl = 6.2 "+-0.6"
            'Cs = 1 "	+-0.22"
            'min Nwa= 1000
            'max Nwa= 7500

            Dim IsPlungingWave As Boolean = False
            Dim critSR As Double = CriticalSurfSimilarity_XiCR(Cpl, Cs, p_structure, alpha_Sur)
            If xi_s1 < critSR Then IsPlungingWave = True

            Dim Nstab = StabilityNumber_VanGent_2004_BASE(Sd, nWaves, Tm, xi_s1, p_structure, alpha_Sur, IsPlungingWave, Hs, H_2percent, Cpl, Cs)
            Return Nstab
        End Function
        Public Shared Function StabilityNumber_VanDerMeer_1988b_DeepWater_BASE(ByRef Sd As Double, ByVal nWaves1 As Integer, ByRef Tm As Double, ByRef xi_m As Double, ByRef p_structure As Double, ByRef alpha_Sur As Double, ByRef IsPlungingWave As Boolean, Optional Cpl As Double = 6.2, Optional Cs As Double = 1) As Double
            'Cpl = 6.2 "+-0.6"
            'Cs = 1 "	+-0.22"

            Dim nWaves = Math.Min(nWaves1, 7500) 'max Nwa= 7500
            If nWaves < 1000 Then nWaves = 1000  'min Nwa= 1000

            Dim Nstab As Double
            If IsPlungingWave Then
                ' Plunging form: Cpl·P^0.18·(Sd/√N)^0.2·ξ^-0.5. Example: Sd 2, N 1000, P 0.4 and ξ
                ' 3 give 6.2 · 0.848 · 0.576 · 0.577 ≈ 1.75.
                Nstab = (Cpl * (p_structure ^ 0.18) * (Sd / Math.Sqrt(nWaves)) ^ 0.2) * xi_m ^ -0.5
            Else
                ' Surging form: Cs·P^-0.13·(Sd/√N)^0.2·√cotα·ξ^P, so the permeability also sets
                ' the exponent on ξ.
                Nstab = (Cs * p_structure ^ -0.13 * (Sd / Math.Sqrt(nWaves)) ^ 0.2 * Math.Sqrt(cot(alpha_Sur))) * xi_m ^ p_structure
            End If
            If nWaves1 < 1000 Then Nstab = Nstab * (nWaves1 / 1000) 'reduction for low number of waves

            Return Nstab
        End Function
        Public Shared Function StabilityNumber_VanGent_2004_BASE(ByRef Sd As Double, ByVal nWaves1 As Integer, ByRef Tm As Double, ByRef xi_s1 As Double, ByRef p_structure As Double, ByRef alpha_Sur As Double, ByRef IsPlungingWave As Boolean, ByRef Hs As Double, ByRef H_2percent As Double, Optional Cpl As Double = 6.2, Optional Cs As Double = 1) As Double
            'Cpl = 6.2 "+-0.6"
            'Cs = 1 "	+-0.22"

            Dim nWaves = Math.Min(nWaves1, 7500) 'max Nwa= 7500
            If nWaves < 1000 Then nWaves = 1000  'min Nwa= 1000

            'δ accounts for non - uniformity of the wave height distribution
            Dim delta As Double = Hs / H_2percent

            Dim Nstab As Double
            If IsPlungingWave Then
                Nstab = (Cpl * (p_structure ^ 0.18) * (Sd / Math.Sqrt(nWaves)) ^ 0.2) * delta * xi_s1 ^ -0.5
            Else
                Nstab = (Cs * p_structure ^ -0.13 * (Sd / Math.Sqrt(nWaves)) ^ 0.2 * delta * Math.Sqrt(cot(alpha_Sur))) * xi_s1 ^ p_structure
            End If

            If nWaves1 < 1000 Then Nstab = Nstab * (nWaves1 / 1000) 'reduction for low number of waves

            Return Nstab

        End Function

        ''' <summary>
        ''' Maps a layering case to P: 0→0.1, 1→0.4, 2→0.5 and 3→0.6. Any other index, including the
        ''' -1 left by GetNominalPermeabilityAtDirection, also gives 0.6.
        ''' </summary>
        Public Shared Function NotionalPermeability(ByRef MyCase As Integer) As Double
            Select Case MyCase
                Case 0
                    Return 0.1
                Case 1
                    Return 0.4
                Case 2
                    Return 0.5
                Case 3
                    Return 0.6
                Case Else
                    Return 0.6
            End Select
        End Function

        Public Shared Function CriticalSurfSimilarity_XiCR(ByRef Cpl As Double, ByRef cs As Double, ByRef pStructure As Double, ByRef alpha_Sur As Double) As Double
            ' ξcr = (Cpl·P^0.31·√tanα / Cs)^(1/(P+0.5)). Example: Cpl 6.2, Cs 1, P 0.4 and tanα
            ' 0.5 give 3.30^(1.111) ≈ 3.77.
            Dim xiCR As Double = (Cpl * Math.Sqrt(Math.Tan(alpha_Sur)) * pStructure ^ 0.31 / cs) ^ (1 / (pStructure + 0.5))
            Return xiCR
        End Function

        Public Shared Function ReturnErrodedArea_Ae(ByRef Sd As Double, ByRef Dn50 As Double)
            ' Example: Sd 2 and Dn50 1.2 give an eroded area of 2.88.
            Return Sd * Dn50 ^ 2.0
        End Function

        Public Shared Function IsDeepWaterDamageCondition(ByRef hWater As Double, ByRef hsTOE As Double) As Boolean
            ' A zero wave height returns False before the division. The ratio must be strictly
            ' above 3, so depth 6 with height 2 is not deep.
            If hsTOE = 0 Then
                Return False
            ElseIf hWater / Math.Abs(hsTOE) > 3 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Function WaveDamage_Cpl(Optional ByRef lowerPercent As Double = 5) As Double
            ' The 5 and 50 percentiles are returned as fixed values; these are exact floating
            ' comparisons.
            If lowerPercent = 5 Then
                Return 5.5
            ElseIf lowerPercent = 50 Then
                Return 6.2
            Else
                Dim sigma As Double = 0.4
                Dim probability As Double = lowerPercent / 100
                ' Other percentiles come from xAtCumulativeDensityFunction with centre 6.2, sigma
                ' 0.4 and the fraction lowerPercent / 100.
                Dim result As Double = CDbl(xAtCumulativeDensityFunction(6.2, sigma, probability))
                Return result
            End If
        End Function

        Public Shared Function WaveDamage_Cs(Optional ByRef lowerPercent As Double = 5) As Double
            If lowerPercent = 5 Then
                Return 0.87
            ElseIf lowerPercent = 50 Then
                Return 1
            Else
                Dim sigma As Double = 0.08
                Dim probability As Double = lowerPercent / 100
                ' Same scheme as Cpl, with centre 1 and sigma 0.08.
                Dim result As Double = CDbl(xAtCumulativeDensityFunction(1, sigma, probability))
                Return result
            End If
        End Function

        ''' <summary>
        ''' Probes permeability from the surface point at x, heading inward along the face normal of
        ''' the chosen side.
        ''' </summary>
        Public Shared Function GetNotionalPermeabilityAtX(ByRef MyN As Integer, ByRef x As Double, ByRef ST As Stage, ByRef WaveSide As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef Eltoe As Double, ByRef MyB As Boring) As Double
            Dim ySurf As Double = Y_SurfaceGeneral(MyN, x, DS, P3)
            Dim slopeAngle As Double
            If WaveSide <= 0 Then
                slopeAngle = FindSlopeAngleFromLeft(ST.SurfaceL, x)
            Else
                slopeAngle = FindSlopeAngleFromRight(ST.SurfaceR, x)
            End If
            Dim dirAngle As Double
            If WaveSide <= 0 Then
                dirAngle = slopeAngle - 90
            Else
                ' The angles are in degrees (GetNominalPermeabilityAtDirection converts them with
                ' PI/180). Example: a slope of 30 gives -60 on the left, so the probe steps down
                ' and toward +x. On the right it gives 240, stepping down and toward -x.
                dirAngle = 180 - slopeAngle + 90
            End If
            Dim nPermeability As Double = GetNominalPermeabilityAtDirection(x, ySurf, dirAngle, MyN, DS, MySoils, tempUserCode, Eltoe, MyB, P3)
            Return nPermeability
        End Function

        ''' <summary>
        ''' Returns a weighted stability number for the face below and above still water, and
        ''' appends one HydraulicDamageResults per sampled x to HLINE. It returns 0 for a dry face
        ''' or negative toe depth. It returns 2 when no sample has a positive slope.
        ''' </summary>
        Public Shared Function CalculateWaveDamageFromToeToTop(ByRef st As Stage, ByRef runUPPT As Dpoint, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef w As WaveAnalysisSettings, ByRef WaveSide As Integer, ByRef WaveDamageMethod As Integer, ByRef MyXML As MyXML_Result, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep, ByRef xi_m As Double, ByRef nWAVES As Integer, ByRef sd As Double, ByRef xi_s1 As Double, ByRef HLINE As HydraulicDamageResultLine, ByRef alpha_main_rad As Double, ByRef xi_p As Double, ByRef Som As Double) As Double
            Dim cteLeft, ctrRight As Double
            Dim sumWeights As Double
            Dim sumWeightedNstab As Double
            st.GetLeftRightWaterElev(cteLeft, ctrRight, st.GetSurfaceELleftX)

            Dim LxWater As Double
            Dim wToeX As Double
            Dim wTopY As Double
            If WaveSide <= 0 Then 'use left side
                If cteLeft <= st.SurfaceL(0).Y Then Return 0
                LxWater = FindIntersectionFromLeft(st.SurfaceL, cteLeft)
                wToeX = FindBreakwaterToe(st.SurfaceL, LxWater, True, cteLeft, DS, MyN, P3)
                wTopY = cteLeft
            Else
                If ctrRight <= st.SurfaceR(st.SurfaceR.GetUpperBound(0)).Y Then Return 0
                LxWater = MOD_WavePressures.FindIntersectionFromRight(st.SurfaceR, ctrRight)
                wToeX = FindBreakwaterToe(st.SurfaceR, LxWater, False, ctrRight, DS, MyN, P3)
                wTopY = ctrRight
            End If
            Dim wToeY As Double = Y_SurfaceGeneral(MyN, wToeX, DS, P3)
            ' This permeability is taken at the waterline crossing, with the toe elevation as the
            ' probe's depth limit, and is used only for run-down.
            Dim nPermeability As Double = GetNotionalPermeabilityAtX(MyN, LxWater, st, WaveSide, DS, P3, MySoils, tempUserCode, wToeY, MyB)
            Dim Hm0 As Double = w.Hmo
            Dim runDown As Double = WaveRunDownH(w.WaveRunDownEquation, Hm0, xi_p, alpha_main_rad, nPermeability, Som)
            ' Run-down is measured downward from still water; its crossing with the chosen surface
            ' is where the walk starts.
            Dim runDownY As Double = wTopY - runDown
            Dim runDownX As Double
            If WaveSide <= 0 Then
                runDownX = FindIntersectionFromLeft(st.SurfaceL, runDownY)
            Else
                runDownX = MOD_WavePressures.FindIntersectionFromRight(st.SurfaceR, runDownY)
            End If

            'Water depth at the toe
            Dim H As Double = wTopY - wToeY
            If H < 0 Then Return 0

            ' Example: Hm0 2.8 gives a breaker height of 2.
            Dim Hbreak As Double = Hm0 / 1.4
            Dim stepSize As Double = 3
            ' The step is 3 length units, or 1 when UnitSystem is above 1.
            If DS.ProjectInfo.UnitSystem > 1 Then stepSize = 1
            Dim stepX As Double = stepSize
            ' The right face is walked toward decreasing x. If the start and end are in the
            ' opposite order to the step sign, the loop runs zero times and the method returns 2.
            If WaveSide > 0 Then stepX = -stepSize

            Dim NstabList As New List(Of Double)
            Dim slopeList As New List(Of Double)
            Dim weightList As New List(Of Double)
            Dim porosityList As New List(Of Double)
            Dim kdList As New List(Of Double)

            Dim Cpl As Double = WaveDamage_Cpl(5)
            Dim Cs As Double = WaveDamage_Cs(5)

            'Walk the slope from the run-down point up to the run-up point
            For xPos As Double = runDownX To runUPPT.X Step stepX
                Dim yPos As Double = Y_SurfaceGeneral(MyN, xPos, DS, P3)
                ' The weight peaks at 1 at still water and falls to 0 at the run-down and run-up
                ' elevations.
                Dim mf As Double = WeightingFunctionSinusoidal(yPos, wTopY, runDownY, runUPPT.Y)
                Dim slopeAngle As Double
                If WaveSide <= 0 Then
                    slopeAngle = FindSlopeAngleFromLeft(st.SurfaceL, xPos)
                Else
                    slopeAngle = FindSlopeAngleFromRight(st.SurfaceR, xPos)
                End If
                Dim res As New HydraulicDamageResults
                res.PT = New Dpoint() With {.X = xPos, .Y = yPos}
                res.mf = mf
                res.alpha_sur = slopeAngle
                res.Nstab = 0
                res.Nstab_NotAdjusted = 0
                ' Points with a non-positive slope angle are still recorded in HLINE but with
                ' Nstab 0, and they stay out of the lists used for averaging.
                If slopeAngle > 0 Then
                    Dim kd As Double = 4
                    slopeList.Add(slopeAngle)
                    weightList.Add(mf)
                    Dim nPor As Double = 0.6
                    Dim dirAngle As Double
                    If WaveSide <= 0 Then
                        dirAngle = slopeAngle - 90
                    Else
                        dirAngle = 180 - slopeAngle + 90
                    End If
                    nPor = GetNominalPermeabilityAtDirection(xPos, yPos, dirAngle, MyN, DS, MySoils, tempUserCode, wToeY, MyB, P3)
                    ' A nearly impermeable core (P <= 0.1) drops Kd from 4 to 1.
                    If nPor <= 0.1 Then
                        kd = 1
                    Else
                        kd = 4
                    End If
                    kdList.Add(kd)
                    porosityList.Add(nPor)
                    Dim Nstab As Double = CalculateWaveDamageSpecificMethod(WaveDamageMethod, nWAVES, slopeAngle, sd, w, xi_m, nPor, MyN, kd, Cpl, Cs, Hm0, Hbreak, xi_s1)
                    res.Nstab_NotAdjusted = Nstab
                    res.kd = kd
                    ' HLINE keeps the weighted value, while NstabList keeps the unweighted one,
                    ' since weighting is applied again in the final average.
                    res.Nstab = Nstab * mf
                    res.nPOR = nPor
                    NstabList.Add(Nstab)
                End If
                HLINE.PT.Add(res)
            Next

            ' With three or more samples the result is the weighted mean. Example: Nstab 2, 3 and
            ' 4 with weights 0.5, 1 and 0.5 give 6 / 2 = 3. With one or two samples the first one
            ' is returned. If the weights sum to zero or less, the maximum is returned.
            If NstabList.Count = 0 Then
                Return 2
            ElseIf NstabList.Count <= 2 Then
                Return NstabList(0)
            Else
                For k As Integer = 0 To NstabList.Count - 1
                    sumWeights += weightList(k)
                    sumWeightedNstab += weightList(k) * NstabList(k)
                Next
                If sumWeights > 0 Then
                    Return sumWeightedNstab / sumWeights
                Else
                    Return List_FindMAX(NstabList)
                End If
            End If
        End Function

        ''' <summary>
        ''' Outside z_lower..z_upper the weight is 0; inside it is a quarter cosine on each side of
        ''' SWL.
        ''' </summary>
        Public Shared Function WeightingFunctionSinusoidal(ByVal z As Double, ByVal SWL As Double, ByVal z_lower As Double, ByVal z_upper As Double) As Double
            If z < z_lower Or z > z_upper Then
                Return 0
            Else
                Dim phase As Double
                If z <= SWL Then
                    Dim lowerSpan As Double = SWL - z_lower
                    ' Example: SWL 2, z_lower 0 and z 1 give phase -π/4, so the weight is 0.707.
                    phase = -PI / 2 * (1 - (z - z_lower) / lowerSpan)
                Else
                    Dim upperSpan As Double = z_upper - SWL
                    phase = PI / 2 * (z - SWL) / upperSpan
                End If
                Return Math.Cos(phase)
            End If
        End Function

        Public Shared Function GetNominalPermeabilityAtDirection(ByRef x As Double, ByRef y As Double, ByRef alpha_DIR As Double, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef ELtoe As Double, ByRef MyB As Boring, ByRef P3 As Project3D_Deep) As Double
            Dim stepLength As Double = 0.1
            Dim minDepth As Double = 3
            ' The default step is 0.1 with a depth margin of 3; UnitSystem 1 uses 0.5 and 1.
            If DS.ProjectInfo.UnitSystem = 1 Then
                stepLength = 0.5
                minDepth = 1
            End If
            Dim xc As Double = x
            ' Starting a hair below the surface makes the first sample fall inside material rather
            ' than on the boundary.
            Dim yc As Double = y - 0.000000001
            Dim impermeableTypes As New List(Of Integer)
            ' Soil types 1, 2 and 4 count as impermeable.
            impermeableTypes.Add(1)
            impermeableTypes.Add(4)
            impermeableTypes.Add(2)
            Dim layerIds As New List(Of Integer)
            Dim layerPoints As New List(Of Dpoint)
            Dim foundImpermeable As Boolean = False
            Dim d50mm As New List(Of Double)
            Dim d50m As New List(Of Double)

            'Walk inside the structure until an impermeable or fine layer is found
            Do While yc > ELtoe + minDepth
                yc += Math.Sin(alpha_DIR * PI / 180) * stepLength
                xc += Math.Cos(alpha_DIR * PI / 180) * stepLength
                Dim layer As Integer = LayerAt_XYZ(MyN, xc, yc, DS, MyB, DS.UseCustomLineMode, MySoils, P3)
                Dim isNewLayer As Boolean = False
                If layerIds.Count = 0 Then
                    layerIds.Add(layer)
                    layerPoints.Add(New Dpoint() With {.X = xc, .Y = yc})
                    isNewLayer = True
                Else
                    If layerIds(layerIds.Count - 1) <> layer Then
                        layerPoints.Add(New Dpoint() With {.X = xc, .Y = yc})
                        layerIds.Add(layer)
                        isNewLayer = True
                    End If
                End If
                If isNewLayer Then
                    Dim layerSoil As Soil = SoilAt_XYZ(MyN, xc, yc, DS, MyB, MySoils, tempUserCode, True, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                    ' An impermeable layer adds a zero D50 marker and ends the walk. That marker
                    ' is how the cases below recognise the bottom layer.
                    If impermeableTypes.Contains(layerSoil.SoilType) Then
                        foundImpermeable = True
                        d50mm.Add(0)
                        d50m.Add(0)
                        Exit Do
                    End If
                    ' D50 is divided by 1000 for the metre list; at 25 or below, the layer is
                    ' treated like an impermeable one.
                    If layerSoil.D50 > 25 Then
                        d50mm.Add(layerSoil.D50)
                        d50m.Add(layerSoil.D50 / 1000)
                    Else
                        foundImpermeable = True
                        d50mm.Add(0)
                        d50m.Add(0)
                        Exit Do
                    End If
                End If
            Loop

            Dim layerThickness As New List(Of Double)
            If layerPoints.Count > 1 Then
                ' The first boundary is reset to the exact start point, so the first thickness is
                ' measured from the surface. The stopping layer gets no thickness.
                layerPoints(0) = New Dpoint() With {.X = x, .Y = y}
                For k As Integer = 0 To layerPoints.Count - 2
                    layerThickness.Add(DistanceBetweenPoints(layerPoints(k), layerPoints(k + 1)))
                Next
            End If

            Dim permeabilityCase As Integer = -1
            If foundImpermeable Then
                ' A lone marker means the surface material itself ended the search.
                If d50mm.Count = 1 Then Return 0.01
                If d50mm.Count = 2 Then
                    If d50m(0) > 0 AndAlso d50m(1) = 0 Then
                        Dim D1 As Double = d50m(0)
                        Dim T1 As Double = layerThickness(0)
                        ' One coarse layer over an impermeable one. Example: D1 1 and T1 2 give 2
                        ' >= 1.5 but < 3, so case 2 and P = 0.5.
                        If T1 >= 3 * D1 Then
                            permeabilityCase = 3
                        ElseIf T1 >= 1.5 * D1 Then
                            permeabilityCase = 2
                        Else
                            permeabilityCase = 1
                        End If
                    End If
                ElseIf d50mm.Count >= 3 Then
                    ' With more than three entries the third is not the zero marker, so the case
                    ' stays -1 and gives 0.6.
                    If d50m(0) > 0 AndAlso d50m(1) > 0 AndAlso d50m(2) = 0 Then
                        Dim D1 As Double = d50m(0)
                        Dim D2 As Double = d50m(1)
                        Dim T1 As Double = layerThickness(0)
                        Dim T2 As Double = layerThickness(1)
                        Dim ratio As Double = D1 / D2
                        If T1 >= 3 * D1 Then
                            If T2 >= 1 * D1 Then
                                permeabilityCase = 1
                            Else
                                permeabilityCase = 2
                            End If
                        ElseIf T1 >= 1.5 * D1 AndAlso T1 <= 2.5 * D1 AndAlso T2 >= 0.3 * D1 AndAlso T2 <= 0.7 * D1 AndAlso ratio >= 4 AndAlso ratio <= 5 Then
                            permeabilityCase = 0
                        ElseIf T1 >= 1.5 * D1 AndAlso T1 <= 2.5 * D1 AndAlso T2 >= 1 * D1 AndAlso T2 <= 2 * D1 AndAlso ratio >= 1.5 AndAlso ratio <= 2.5 Then
                            permeabilityCase = 1
                        Else
                            permeabilityCase = 1
                        End If
                    End If
                End If
            Else
                ' Here the walk reached the depth limit. A single layer needs D50 above 100 to
                ' count as permeable. If no layer was recorded at all, the Else branch gives case
                ' 3.
                If d50mm.Count = 1 Then
                    If d50mm(0) > 100 Then
                        permeabilityCase = 3
                    Else
                        Return 0.01
                    End If
                Else
                    permeabilityCase = 3
                End If
            End If
            Return NotionalPermeability(permeabilityCase)
        End Function

    End Class
End Module
End Namespace
