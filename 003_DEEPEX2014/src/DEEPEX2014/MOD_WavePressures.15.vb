' Computes three wave-related results for a breakwater stage: a wave transmission coefficient, a
' through-flow rate across the mound, and an armour damage or stability value from a chosen
' formula. Transmission is selected by an integer method code. The specialised formulas signal
' that they do not apply by returning zero or less, and the dispatcher then falls back to the
' piecewise relation on freeboard over wave height. The flow-through path reads water levels and
' toe positions from the stage surfaces, averages grain size and porosity sampled down a vertical
' line, and passes heads, slopes and porosity to the dam flow equation. Every routine writes its
' intermediate steps to the XML result only when one is supplied.
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.Ccl
Imports DEEPEX2014.MOD_CSVresults

Namespace DEEPEX2014
Partial Module MOD_WavePressures

    Partial Public Class WaveAnalysisSettings


        ''' <summary>
        ''' The ratio Rc/Hwave is computed once up front because every branch, including each
        ''' fallback, can end in the simplified relation. Code 2, and any code not listed (1
        ''' included), goes straight to that relation. Example: Rc=1 and Hwave=2 give 0.5, and the
        ''' simplified relation returns 0.46-0.15=0.31. If Hwave is zero, a nonzero Rc gives an
        ''' infinite ratio and the result is 0; Rc=0 gives NaN, which fails every comparison and
        ''' also reaches the final branch, returning 0.
        ''' </summary>
        Public Shared Function CalculateWaveTransmisionCt(ByRef Rc As Double, ByRef Hwave As Double, ByRef MyMethod As Integer, ByRef Hs As Double, ByRef Lp As Double, ByRef xi_p As Double, ByRef At1 As Double, ByRef CrestWidth As Double, ByRef Dn50 As Double, ByRef beta_deg As Double, ByRef Hi As Double, _
                                                      ByRef MyXML As MyXML_Result) As Double
            Dim rc_h As Double = Rc / Hwave
            Select Case MyMethod
                Case 2
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Examine wave transmission with simplified Rock Manual approach:")
                    Return WaveTransmissionSimplifiedCT(rc_h, MyXML)

                Case 3
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Examine wave transmission with small waves-large free boards Ahrens 1987:")
                    ' The Ahrens routine returns 0 only when Dn50 is zero or negative, so the
                    ' fallback here is reached only when no positive grain size is supplied.
                    Dim Ct As Double = WaveTrasmission_SmallWavesLargeFreeboards_Ahrens1987(Hs, Lp, At1, Dn50, MyXML)
                    If Ct <= 0 Then
                        If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Ahrens not applicable switch to simplified Rock Manual approach:")
                        Return WaveTransmissionSimplifiedCT(rc_h, MyXML)
                    Else
                        Return Ct
                    End If
                Case 4
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Examine wave transmission with smooth low structures equations (Rock Manual):")
                    ' A zero or negative result comes either from the range checks in the
                    ' smooth-structure formula or from a large Rc/Hs that drives the formula
                    ' itself below zero; both cases fall back.
                    Dim Ct As Double = WaveTransmission_SmoothLowCrestedStructures(Rc, Hs, xi_p, beta_deg, CrestWidth, MyXML)
                    If Ct <= 0 Then
                        If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Initial transmission method not applicable, switch to simplified Rock Manual approach:")
                        Return WaveTransmissionSimplifiedCT(rc_h, MyXML)
                    Else
                        Return Ct
                    End If
                Case 5
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Examine wave transmission for Rubble Mound low crested structures (Rock Manual):")
                    ' The rubble-mound result is raised to at least 0.05 before the upper cap is
                    ' applied, so it reaches zero or below only when that cap is non-positive,
                    ' which happens once Bcrest/Hs is 155 or more.
                    Dim Ct As Double = WaveTransmission_RubbleMound_LowCrestedStructures(CrestWidth, Rc, Hs, Hi, xi_p, MyXML)
                    If Ct <= 0 Then
                        If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Initial transmission method not applicable, switch to simplified Rock Manual approach:")
                        Return WaveTransmissionSimplifiedCT(rc_h, MyXML)
                    Else
                        Return Ct
                    End If

                Case Else
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Examine wave transmission with simplified approach by Rock Manual:")
                    Return WaveTransmissionSimplifiedCT(rc_h, MyXML)
            End Select
        End Function

        ''' <summary>
        ''' The piecewise relation returns 0.8 for deeply submerged crests, a linear decrease in the
        ''' middle range, 0.1 for the next band, and 0 for high freeboards. The linear part nearly
        ''' meets its neighbours: at -1.13 it gives 0.799, and at 1.2 it gives 0.10, so the
        ''' coefficient has no large jumps between bands.
        ''' </summary>
        Public Shared Function WaveTransmissionSimplifiedCT(ByRef rat As Double, ByRef MyXML As MyXML_Result) As Double
            'simplified transmission eq Rock Manual pg 369
            'applicability not respected breakwater slopes lead to wider freeboards
            If MyXML IsNot Nothing Then MyXML.Add_FractionSimple("rat", "rc", "R", "c", "H", "s", Math.Round(rat, 3), "")
            If rat < -1.13 Then
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("C", "t", "0.8", "Eq. 5.58 for rat.rc smaller than -1.13")
                Return 0.8
            ElseIf rat < 1.2 Then
                If MyXML IsNot Nothing Then MyXML.Add_TwoParameterSubtract("C", "t", "0.46", "", "0.3 rat", "rc", Math.Round(0.46 - 0.3 * rat, 3), "Eq. 5.59 for rat.rc -1.13 to smaller than 1.2")
                Return 0.46 - 0.3 * rat
            ElseIf rat < 2 Then
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("C", "t", "0.1", "Eq. 5.0 for rat.rc values 1.2 up to 2")
                Return 0.1
            Else
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("C", "t", "0", "for rat.rc 2 or greater")
                Return 0
            End If

        End Function

        Public Shared Function WaveTrasmission_SmallWavesLargeFreeboards_Ahrens1987(ByRef Hs As Double, ByRef Lp As Double, ByRef At As Double, ByRef Dn50 As Double, ByRef MyXML As MyXML_Result) As Double
            'Rock Manual 5.4.4.1 page 371
            If Dn50 <= 0 Then Return 0

            ' Example: Hs=1, At=10, Lp=50 and Dn50=1 give x=0.2. Then 0.2^0.592 is about 0.386, so
            ' Ct=1/1.386≈0.722. Since x is not negative in such cases, Ct stays within 0 to 1.
            Dim x As Double = (Hs * At) / (Lp * Math.Pow(Dn50, 2))
            Dim Ct As Double = 1 / (1 + Math.Pow(x, 0.592))
            If MyXML IsNot Nothing Then
                MyXML.Add_FractionTwoByTwo("x", "", "H", "s", "", "A", "t", "", "L", "p", "", "D", "n50", "2", Math.Round(x, 3), " Eq. 5.62")
                MyXML.Add_FractionOneByTwo("C", "t", "1", "", "", "1", "", "", "+ x", "", "0.592", Math.Round(Ct, 3), "Eq. 5.61")
            End If
            Return Ct
        End Function

        Public Shared Function WaveTransmission_SmoothLowCrestedStructures(ByRef Rc As Double, ByRef Hs As Double, ByRef xi_p As Double, ByRef beta_deg As Double, ByRef CrestWidth As Double, ByRef MyXML As MyXML_Result) As Double
            'Rock Manual 5.4.4.2 pag 374
            If xi_p <= 1 Then
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText(GREEK_Xi & ".p is smaller equal to 1, method not applicable.")
                Return 0
            End If
            If xi_p >= 3 Then
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText(GREEK_Xi & ".p is 3 or greater, method not applicable.")
                Return 0
            End If
            If beta_deg > 70 Then
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Wave angle of attack greater than 70 deg, method not applicable.")
                Return 0
            End If

            ' The angle is converted from degrees by RAD before taking the cosine. Example: Rc=0,
            ' Hs=1, xi_p=2 and beta=0 give 0.75*(1-e^-1)≈0.474. A large positive Rc/Hs can make
            ' the result negative, which the caller treats as not applicable.
            Dim Ct As Double = (-0.3 * Rc / Hs + 0.75 * (1 - Math.Exp(-0.5 * xi_p))) * Math.Pow(Math.Cos(RAD(beta_deg)), 2 / 3.0)
            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleEqual("C", "t", "[-0.3 Rc/Hs + 0.75 (1 - e^(-0.5 " & GREEK_Xi & ".p))] Cos(" & GREEK_BETA & Chr(34) & ")^(2/3)= " & Math.Round(Ct, 3), " Eq. 5.63")
            End If
            Return Ct
        End Function

        Public Shared Function WaveTransmission_RubbleMound_LowCrestedStructures(ByRef Bcrest As Double, ByRef Rc As Double, ByRef Hs As Double, ByRef Hi As Double, ByRef xi_p As Double, ByRef MyXML As MyXML_Result) As Double
            'Rock Manual pag 389
            'ct results between 0.05 and min(Ct,0.93-0.006*B/Hs)

            Dim bc_h As Double = Bcrest / Hi

            ' The branch test uses Hi, while both formulas scale Rc and Bcrest by Hs.
            Dim ct As Double
            ' The branch depends on the crest width relative to the incident wave height,
            ' Bcrest/Hi.
            If bc_h < 10 Then
                ' Example: Rc=0, Bcrest=Hs and xi_p=2 give 0.64*1*(1-e^-1)≈0.405.
                ct = -0.4 * Rc / Hs + 0.64 * (Bcrest / Hs) ^ (-0.31) * (1 - Math.Exp(-0.5 * xi_p))
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("C", "t", "-0.4 Rc/Hs + 0.64(B.crest/Hs)^(-0.31) * (1 - e^(-0.5 " & GREEK_Xi & ".p))= " & Math.Round(ct, 3), " Eq. 5.66")
            Else
                ct = -0.35 * Rc / Hs + 0.51 * (Bcrest / Hs) ^ (-0.75) * (1 - Math.Exp(-0.41 * xi_p))
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("C", "t", "-0.35 Rc/Hs + 0.51(B.crest/Hs)^(-0.75) * (1 - e^(-0.41 " & GREEK_Xi & ".p))= " & Math.Round(ct, 3), " Eq. 5.66")
            End If
            ' The lower bound is applied before the upper cap. When the cap falls below 0.05, the
            ' cap wins and the result can end up under 0.05.
            ct = Math.Max(ct, 0.05)

            ' Example: Bcrest/Hs=20 gives a cap of 0.93-0.12=0.81.
            Dim max_ct As Double = -0.006 * Bcrest / Hs + 0.93
            ct = Math.Min(ct, max_ct)

            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleEqual("C", "t.max", "-0.006 B.crest/Hs + 0.93= " & Math.Round(max_ct, 3), " Eq. 5.68")
                MyXML.Add_SimpleEqual("C", "t", Math.Round(ct, 3), " 0.05 or larger, and up to CtMax")
            End If

            Return ct
        End Function

        ''' <summary>
        ''' The effective water head on the wave side is limited by the run-up point. Geometry is
        ''' taken from the stage surfaces and section, and soil properties are sampled at the left
        ''' surface x-position. The numeric work is delegated to DamFlowThroughRate, and the result
        ''' is scaled by the settings' adjust factor.
        ''' </summary>
        Public Shared Function CalculateWaveFlowThroughRate(ByRef st As Stage, ByRef runUPPT As Dpoint, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef w As WaveAnalysisSettings, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep) As Double
            'Rock Manual page 394

            If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Start flow through calculations:")

            Dim SEA_yL As Double
            Dim SEA_yR As Double
            ' These are the left and right still-water elevations, read at the x-position of the
            ' left surface point.
            st.GetLeftRightWaterElev(SEA_yL, SEA_yR, st.GetSurfaceELleftX)

            Dim Ah As Double = 0
            ' The higher surface elevation on either side is used as the reference level. When a
            ' wall is active and the run-up point lies above that level, the level is raised to
            ' the wall top instead.
            Dim SEALEVEL As Double = Math.Max(st.GetMaxSurfaceELleft, st.GetMaxSurfaceELright)
            If st.AnyWallIsActive Then
                If runUPPT.Y > SEALEVEL Then SEALEVEL = Math.Max(SEALEVEL, st.WallTopActive)
            End If
            ' Freeboard above the higher still-water level; it appears only in the report.
            Ah = SEALEVEL - Math.Max(SEA_yL, SEA_yR)

            Dim Bcrest As Double = BreakwaterTopWidth(st)
            Dim WaveMethod As Integer = 2
            Dim h1 As Double = w.Hs
            Dim L As Double = w.ReturnWaveLength(1, MyI, MyXML)
            ' These defaults stay in effect when the sampling loop finds no positive D50 or e0.
            Dim Dn50 As Double = 0.5
            Dim n_PORO As Double = 0.3

            ' The sampling band runs from one wave height above still water down to half a wave
            ' height below it.
            Dim h2 As Double = Math.Max(SEA_yL, SEA_yR) + h1
            Dim h3 As Double = Math.Max(SEA_yL, SEA_yR) - 0.5 * h1
            Dim xSL As Double = st.GetSurfaceELleftX

            ' Each sampled D50 is multiplied by this factor: 0.001 normally, or 0.0003048 when
            ' UnitSystem is 1.
            Dim xL As Double = 0.001
            If MyI.UnitSystem = 1 Then xL *= 0.3048

            ' The water-line crossings on each side are the starting points for locating the
            ' breakwater toes.
            Dim xLIntersect As Double = FindIntersectionFromLeft(st.SurfaceL, SEA_yL)
            Dim xRIntersect As Double = MOD_WavePressures.FindIntersectionFromRight(st.SurfaceR, SEA_yR)
            Dim LeftBerm As Double = FindBreakwaterToe(st.SurfaceL, xLIntersect, True, Math.Max(SEA_yL, SEA_yR), DS, MyN, P3)
            Dim RightBerm As Double = FindBreakwaterToe(st.SurfaceR, xRIntersect, False, Math.Max(SEA_yL, SEA_yR), DS, MyN, P3)
            Dim yBreakwaterToeL As Double = Y_SurfaceGeneral(MyN, LeftBerm, DS, P3)
            Dim yBreakwaterToeR As Double = Y_SurfaceGeneral(MyN, RightBerm, DS, P3)

            ' This is the height of the reference level above the mean of the two toe elevations,
            ' and it is passed on as the breakwater height.
            Dim c As Double = SEALEVEL - 0.5 * (yBreakwaterToeL + yBreakwaterToeR)

            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleEqual("x", "L", Math.Round(xLIntersect, 3), MyI.UnitL & " x intersection for left water")
                MyXML.Add_SimpleEqual("x", "R", Math.Round(xRIntersect, 3), MyI.UnitL & " x intersection for left water")
                MyXML.Add_SimpleEqual("x", "L.breakwater", Math.Round(LeftBerm, 3), MyI.UnitL & " left limit for breakwater")
                MyXML.Add_SimpleEqual("x", "R.breakwater", Math.Round(RightBerm, 3), MyI.UnitL & " right limit for breakwater")
                MyXML.Add_SimpleEqual("B", "crest", Math.Round(Bcrest, 3), MyI.UnitL & " top breakwater width")
                MyXML.Add_SimpleEqual("R", "c", Math.Round(Ah, 3), MyI.UnitL & " free board length")
            End If

            Dim SUM As Double = 0 'sum of d50 in meter
            Dim total_samples As Integer = 0
            Dim e0med As Double = 0 'sum of n porosity from e0
            Dim esample As Integer = 0
            ' The lower of the two toe elevations is used as the floor of the sampling loop.
            Dim layer_UPPER_Y As Double = Math.Min(Y_SurfaceGeneral(MyN, LeftBerm, DS, P3), Y_SurfaceGeneral(MyN, RightBerm, DS, P3))
            ' The loop steps down by 0.5 from the lower of h2 and the left surface elevation, to
            ' the higher of h3 and the toe floor. If the start is already below the end, no
            ' samples are taken. Example: still water at 5 and Hs=2 give h2=7 and h3=4; with a
            ' surface at 6 and toes at 0, the samples are at 6, 5.5, 5, 4.5 and 4.
            For yCheck As Double = Math.Min(h2, st.GetSurfaceELleft) To Math.Max(h3, layer_UPPER_Y) Step -0.5
                Dim sm As Soil = DS.SoilAt_XYZ_DS(MyN, xSL, yCheck, MySoils, tempUserCode, True, False, False, P3.Slabs, P3.Borings, P3)
                If sm.D50 > 0 Then
                    SUM += sm.D50 * xL
                    total_samples += 1
                End If
                If sm.e0 > 0 Then
                    ' Void ratio is converted to porosity as e0/(1+e0); for example, e0=0.5 gives
                    ' 0.333.
                    e0med += (sm.e0 / (sm.e0 + 1))
                    esample += 1
                End If
            Next

            If total_samples > 0 Then Dn50 = SUM / total_samples
            If esample > 0 Then n_PORO = e0med / esample

            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleEqual("D", "n50", Math.Round(Dn50, 4), MyI.UnitL & " size")
                MyXML.Add_SimpleEqual("n", "average", Math.Round(n_PORO, 3), " median porosity")
            End If

            ' Each slope angle is the rise from toe to reference level over the horizontal run
            ' from toe to crest edge. The crest is taken as centred on the left surface
            ' x-position.
            Dim THETA_seaside_rad As Double = Math.Atan((SEALEVEL - yBreakwaterToeL) / (st.GetSurfaceELleftX - Bcrest / 2 - LeftBerm))
            Dim THETA_harbor_rad As Double = Math.Atan((SEALEVEL - yBreakwaterToeR) / (RightBerm - st.GetSurfaceELleftX - Bcrest / 2))

            Dim h1_pointUpper_Adjusted As Double
            Dim aSEA As Double
            Dim h3_harbor_side As Double
            Dim aHARBOR As Double
            ' If the run-up point lies left of the first right-surface point, the left side is
            ' treated as the wave side. Otherwise the roles of the two slopes and water depths
            ' swap. In both cases h1 is capped at the reference level's height above the wave-side
            ' toe.
            If runUPPT.X < st.SurfaceR(0).X Then
                'on left
                h1_pointUpper_Adjusted = Math.Min(runUPPT.Y - yBreakwaterToeL, SEALEVEL - yBreakwaterToeL)
                aSEA = THETA_seaside_rad
                h3_harbor_side = SEA_yR - yBreakwaterToeR
                aHARBOR = THETA_harbor_rad
            Else
                h1_pointUpper_Adjusted = Math.Min(runUPPT.Y - yBreakwaterToeR, SEALEVEL - yBreakwaterToeR)
                aSEA = THETA_harbor_rad
                h3_harbor_side = SEA_yL - yBreakwaterToeL
                aHARBOR = THETA_seaside_rad
            End If

            Dim wd As Double = DamFlowThroughRate(h1_pointUpper_Adjusted, h3_harbor_side, aSEA, aHARBOR, Dn50, Bcrest, c, MyI, n_PORO, MyXML, w.WaveFlowThroughAdjustFactor)

            Return wd
        End Function

        ''' <summary>
        ''' The seepage length s adds, to the crest width, the horizontal run of each slope between
        ''' 0.67 of its water head and the breakwater height (via the cotangent). Example: n=0.3,
        ''' Dn50=0.5 and s=20 give C≈4.05e-5. With h1=3 and h3=2, 2*9.81*8*(1.5^3-1)≈372.8, so
        ''' q≈0.00636*19.31≈0.123. When h1 is below h3 the inner term is negative and Math.Sqrt
        ''' returns NaN.
        ''' </summary>
        Public Shared Function DamFlowThroughRate(ByRef h1 As Double, ByRef h3 As Double, ByRef aSEA As Double, ByRef aHARBOR As Double, ByRef Dn50 As Double, ByRef Bcrest As Double, ByRef BreakwaterH As Double, ByRef MyI As ProjectInformation, ByRef nPOROSITY As Double, ByRef MyXML As MyXML_Result, ByRef adjustFactor As Double) As Double
            'Rock Manual page 394

            Dim s As Double = Bcrest + (BreakwaterH - 0.67 * h1) * (1 / Math.Tan(aSEA)) + (BreakwaterH - 0.67 * h3) * (1 / Math.Tan(aHARBOR))
            Dim n As Double = nPOROSITY
            Dim P As Double = 0.5
            Dim C As Double = Math.Pow(n, 5) * Dn50 / (3 * P * s)

            Dim g As Double = 9.81
            ' When UnitSystem is 1, gravity is converted to feet per second squared so that it
            ' matches lengths in feet.
            If MyI.UnitSystem = 1 Then g *= 3.280839895013123
            Dim q As Double = Math.Sqrt(C) * Math.Sqrt(Math.Pow(h3, 3) * 2 * g * (Math.Pow(h1 / h3, 3) - 1))

            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleEqual("B", "crest", Math.Round(Bcrest, 3), MyI.UnitL & " crest width")
                MyXML.Add_SimpleEqual("H", "breakwater", Math.Round(BreakwaterH, 3), MyI.UnitL & " breakwater height")
                MyXML.Add_SimpleEqual(GREEK_ALPHA, "seaside", Math.Round(DEG(aSEA), 2), " deg approximate seaside breakwater angle")
                MyXML.Add_SimpleEqual(GREEK_ALPHA, "harbor", Math.Round(DEG(aHARBOR), 2), " deg approximate harbor side breakwater angle")
                MyXML.Add_SimpleEqual("h", "1", Math.Round(h1, 3), MyI.UnitL & " effective water height + wave up to top surface on seaside")
                MyXML.Add_SimpleEqual("h", "3", Math.Round(h3, 3), MyI.UnitL & " effective water height on harbor sde")
                MyXML.Add_SimpleEqual("n", "v", Math.Round(n, 3), " median porosity")
                MyXML.Add_SimpleEqual("L", "s", "Bcrest + (H.breakwater - 0.67 h1)cot(aSEA) + (H.breakwater - 0.67 h3)cot(aHARBOR)= " & Math.Round(s, 3), " Eq. 5.87")
                MyXML.Add_FractionTwoByOne("c", "p", "n", "v", "5", "D", "n50", "", "0.5 * 3 L", "s", "", Math.Round(C, 3), " Eq. 5.88")
                MyXML.Add_SimpleEqual("q", "through.flow", "cP^0.5  [2 g h3^3 ((h1/h3)^3 - 1)]^0.5 = " & Math.Round(q, 3), MyI.UnitL & "3/sec Eq. 5.86")

            End If

            ' A negative adjust factor is treated as zero, so the returned rate is never scaled by
            ' a negative number.
            q = q * Math.Max(adjustFactor, 0.0)
            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleText("Adjust estimated flow rate to account for the fact that equations developed for steady state conditions:")
                MyXML.Add_TwoParameterMultiply("q", "adjusted", Math.Round(adjustFactor, 3), "", "q", "through.flow", Math.Round(q, 3), MyI.UnitL & "3/sec")
            End If

            Return q
        End Function

        ''' <summary>
        ''' The damage method comes from the settings; code 1 requests automatic selection. A
        ''' resolved method of zero or less skips the calculation and returns 0.
        ''' </summary>
        Public Shared Function CalculateWaveDamage(ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef runUPPT As Dpoint, ByRef w As WaveAnalysisSettings, ByRef WaveSide As Integer, ByRef xi_m As Double, ByRef xi_s1 As Double, ByRef P3 As Project3D_Deep, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef MyXML As MyXML_Result, ByRef alpha_rad_main As Double, ByRef HLINE As HydraulicDamageResultLine, ByRef xi_p As Double, ByRef Som As Double) As Double

            Dim WaveDamageMethod As Integer = w.WaveDamageAssesment
            Dim nWaves As Integer = 3000
            ' Without a positive mean period, 3000 waves are assumed. Otherwise duration in hours
            ' is converted to seconds and divided by the period; for example, 6 h with Tavg=8 s
            ' gives 2700. CInt rounds to the nearest integer, with halves going to the even value.
            If w.Tavg > 0 Then nWaves = CInt(w.Duration * 3600 / w.Tavg) 'n of waves N= 3 hs time duration /Tm
            Dim SD As Double = CalculateSd(w.WaveDamageAcceptablePercent)

            If w.WaveDamageAssesment = 1 Then
                WaveDamageMethod = GetWaveDamageMethod_Automatic(ST, w, MyN, DS, WaveSide, P3, xi_m, nWaves, alpha_rad_main, SD)
            End If
            If WaveDamageMethod <= 0 Then Return 0

            Dim dam As Double = CalculateWaveDamageFromToeToTop(ST, runUPPT, DS, MyN, w, WaveSide, WaveDamageMethod, MyXML, MyB, MySoils, tempUserCode, P3, xi_m, nWaves, SD, xi_s1, HLINE, alpha_rad_main, xi_p, Som)

            Return dam
        End Function

        ''' <summary>
        ''' Each method code maps to one stability formula. Codes 2 and 3 use only kd, the slope
        ''' angle and, for code 3, SD. Code 4 uses the supplied cpl and cs, and code 5 uses the
        ''' fixed 8.4 and 1.3. In both of those, user values replace the coefficients when CPL mode
        ''' is 1. HsTOE and H_2percent are used only by code 5, and any other code returns 0.
        ''' </summary>
        Public Shared Function CalculateWaveDamageSpecificMethod(ByRef WaveDamageMethod As Integer, ByRef nWaves As Integer, ByRef alphaSUR As Double, ByRef SD As Double, ByRef w As WaveAnalysisSettings, ByRef xi_m As Double,
                                                         ByRef p_structure As Double, ByRef MyN As Integer, ByRef kd As Double, ByRef cpl As Double, ByRef cs As Double, ByRef HsTOE As Double, ByRef H_2percent As Double, ByRef xi_s1 As Double) As Double
            Select Case WaveDamageMethod
                Case 2
                    Return StabilityNumber_Hudson(kd, alphaSUR)

                Case 3
                    Return StabilityNumber_VanDerMeer_1988b(kd, alphaSUR, SD)

                Case 4
                    Dim wcpl As Double = cpl
                    Dim wcs As Double = cs
                    If w.WaveDamage_CPL_MODE = 1 Then
                        wcpl = w.WaveDamage_CPLuser
                        wcs = w.WaveDamage_CsUser
                    End If
                    Return StabilityNumber_VanDerMeer_1988b_DeepWater(SD, nWaves, w.Tavg, xi_m, p_structure, alphaSUR, wcpl, wcs)
                Case 5
                    Dim wcpl As Double = 8.4
                    Dim wcs As Double = 1.3
                    If w.WaveDamage_CPL_MODE = 1 Then
                        wcpl = w.WaveDamage_CPLuser
                        wcs = w.WaveDamage_CsUser
                    End If
                    Return StabilityNumber_VanGent_2004_ShalowForeshores(SD, nWaves, w.Tavg, xi_s1, p_structure, alphaSUR, HsTOE, H_2percent, wcpl, wcs)
            End Select
            Return 0.0
        End Function

    End Class

End Module
End Namespace
