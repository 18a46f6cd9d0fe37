' Computes the ultimate end-bearing capacity of one helical plate for a given stage and writes
' each step of the derivation to an XML report. It builds the soil at the plate elevation,
' optionally replaces its OCR, strength, friction and stiffness with estimates from SPT or CPT
' logs, then picks a bearing-factor equation and a bearing formulation from the analysis settings.
' The unit pressure is multiplied by the plate area, and the result is stored in the stage-indexed
' arrays of P, returned, and also passed back through QT. P.MySL(MyN) must be filled before the
' drilled-pile and Norlund branches, because they read the soil from it.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.Mod_Math
Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator
        Function CalculatePlateCapGEO_ULT_BearingEquations_FEM3D(ByRef P As MOD_Helical.HelicPlateResults,
                              ByRef MyN As Integer,
                              ByRef ST As MOD_StageClass.Stage,
                              ByRef GWT As MODwater.GroundWater,
                              ByRef MyB As MOD_BoringClass.Boring,
                              ByRef MySoils As List(Of MODsoils.Soil),
                              ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                              ByRef DS1 As MOD_DesignSectionClass.DesignSection,
                              ByRef UseCustomLineMode As Boolean,
                              ByRef SP As MOD_PILE_DEEPFND.Helical_Pile,
                              ByRef QT As Double,
                             ByRef MyXL As MOD_XmlResults.MyXML_Result,
                              ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings,
                             ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            '*************************************************************************************************
            '* Purpose: Calculate the ultimate bearing capacity for a single plate at elevation Z
            '*  (which can be at any depth in the layer at that elevation)
            '*************************************************************************************************
            Dim hb As Double
            Dim myk As Double
            Dim nOCR As Double
            Dim V_Sve As Double '.ANALYSIS_OPERATIVE_SVE

            Dim kPa As Double   ' cohesion converted with convC
            Dim phi As Double   ',  friction angle in radians

            Dim ESP As Double
            Dim MyW0 As Double
            Dim IsFrictionDefined As Boolean
            Dim IsCohesionDefined As Boolean
            Dim NC As Double
            Dim mytemp As Double
            Dim HelixDepthRatio As Double

            Dim convlength As Double
            Dim convC As Double
            Dim convGamma As Double
            Dim ST_MyN As Integer
            Dim Soil_nominal_capacity As Double
            Dim NOCR_Soil As MODsoils.Soil

            Const DEFAULT_FOOT As Integer = 12
            convlength = DEFAULT_FOOT
            convC = 1000
            ' Unit systems 2 and above take cohesion and length factors from the project;
            ' otherwise the defaults 1000 and 12 apply, so a cohesion of 2000 becomes 2 after the
            ' division by convC.
            If DS1.ProjectInfo.UnitSystem >= 2 Then
                convC = DS1.ProjectInfo.ConvC
                convlength = DS1.ProjectInfo.ConvLD
            End If
            If DS1.ProjectInfo.UnitSystem = 1 Then
                convGamma = 0.144
            Else
                convGamma = DS1.ProjectInfo.ConvC
                If DS1.ProjectInfo.UnitSystem = 5 Then convGamma = convGamma * 10000
            End If
            ' The stage index used to build the staged soil is clamped to the number of stages,
            ' while the arrays of P and the 3D stage properties are still indexed with MyN
            ' unclamped.
            ST_MyN = Math.Min(MyN, DS1.GetNumberOfStages)
            Dim lz As Integer
            Dim rg As Double        '*  bearing pressure before multiplying by plate area
            Dim Ubottom As Double        ', hydrostatic pressure at plate elevation
            Dim IsUndrained As Boolean
            Dim GWT_EL As Double
            Dim nQsoil As Double
            IsUndrained = False
            lz = ModBorings.LayerIndexAtEL(MyB, P.Z)             '*  layer index at plate elevation
            ' The staged soil is a working copy whose OCR, c, FR and E may be overwritten below;
            ' from here on it is the only soil description used.
            NOCR_Soil = ModMain.SoilAt_AdjustForStagingAndCodes(ST_MyN, P.Z, DS1, MyB, MySoils(lz), tempUserCode, False, False, False, P3)
            ' Layer 0 keeps the OCR of the adjusted soil; deeper layers take the OCR stored on the
            ' boring layer.
            If lz > 0 Then NOCR_Soil.OCR = MyB.MyLayers(lz).OCR

            ' ESP first holds the water value from WaterGW for the hydrostatic call; it is then
            ' reused as a depth below the ground surface in each estimate block.
            ESP = MODwater.WaterGW(DS1)
            GWT_EL = P3.GetWaterElevation(P.X, P.Y, MyN, DS1)
            Ubottom = MODwater.Water_Uhydrostatic(GWT_EL, P.Z, ESP)
            ' The vertical effective stress at the plate comes from the boring profile, using the
            ' stage water elevation and the hydrostatic pressure just computed.
            V_Sve = MOD_DeepCalculator.SVE_BASE_BORING(P.Z, GWT_EL, Ubottom, MyB, True, MySoils, DS1.ProjectInfo, DS1.Water(0).g)

            MyXL.Add_SimpleEqual("Water table EL", "GWT", Math.Round(GWT_EL, 3).ToString, DS1.ProjectInfo.UnitL)
            MyXL.Add_SimpleEqual("Water pressure u", "", Math.Round(Ubottom, 3).ToString, DS1.ProjectInfo.UnitS)

            Try
                ' A failure while writing this report line is shown in a message box and does not
                ' stop the calculation.
                MyXL.Add_SimpleEqual("Effective stress at plate " & GREEK_Sigma, "ve", Math.Round(V_Sve, 3).ToString, DS1.ProjectInfo.UnitS)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            ' The OCR is estimated from SPT only for soil types 0, 2 and 3, and only when the
            ' selected SPT record has DP data.
            If HA.Soil_EstimateOCR_FromSPT = True And DS1.SPTindex >= 0 Then
                If NOCR_Soil.SoilType = 0 Or NOCR_Soil.SoilType = 2 Or NOCR_Soil.SoilType = 3 Then
                    If Not P3.SPT_Records(DS1.SPTindex).DP Is Nothing Then
                        ESP = P3.GetSurfaceElevation(P.X, P.Y, 0)
                        ESP = ESP - P.Z
                        ESP = Math.Max(ESP, 0)
                        ' HelixDepthRatio is half the plate diameter in depth units here, so the
                        ' three SPT values are read at the plate, half a diameter below and one
                        ' diameter below, then averaged.
                        HelixDepthRatio = P.D * DS1.ProjectInfo.ConvDX / 2
                        MyW0 = P3.SPT_Records(DS1.SPTindex).GetSPTatDepth(ESP) + P3.SPT_Records(DS1.SPTindex).GetSPTatDepth(ESP + HelixDepthRatio) + P3.SPT_Records(DS1.SPTindex).GetSPTatDepth(ESP + 2 * HelixDepthRatio)
                        MyW0 *= 1 / 3
                        NOCR_Soil.OCR = P3.SPT_Records(DS1.SPTindex).SetOCRatElevation(ESP, NOCR_Soil, V_Sve, MyW0, V_Sve, P3.GeneralInfo)
                    End If
                End If
            End If
            If HA.Soil_EstimateSu_FromSPT = True And DS1.SPTindex >= 0 Then
                If NOCR_Soil.SoilType = 1 Then
                    ' Stage setting 0 forces drained, 1 forces undrained, 2 defers to the soil's
                    ' own flag; any other value leaves the soil drained, and Su is then not
                    ' estimated.
                    Select Case P3.FEM3d_stageproperties(MyN).UndrainedAnalysis
                        Case Is = 0
                            IsUndrained = False
                        Case Is = 1
                            IsUndrained = True
                        Case Is = 2
                            IsUndrained = NOCR_Soil.IsUndrained
                    End Select
                    If IsUndrained = True Then
                        ESP = P3.GetSurfaceElevation(P.X, P.Y, 0)
                        ESP = ESP - P.Z
                        ESP = Math.Max(ESP, 0)
                        NOCR_Soil.c = P3.SPT_Records(DS1.SPTindex).SetUndrainedStrengthAtElevation(ESP, NOCR_Soil, V_Sve, tempUserCode, MyXL, DS1.ProjectInfo)
                        ' This flag only suppresses the generic cohesion report line further down;
                        ' the CPT path below does not set it.
                        IsCohesionDefined = True
                    End If
                End If
            End If

            ' The friction angle is estimated from SPT for every soil type except 1, and the flag
            ' then suppresses the plain friction report line.
            If HA.SoilFrictionFromSPT > 0 And NOCR_Soil.SoilType <> 1 And DS1.SPTindex >= 0 Then
                ESP = P3.GetSurfaceElevation(P.X, P.Y, 0)
                ESP = ESP - P.Z
                ESP = Math.Max(ESP, 0)
                NOCR_Soil.FR = P3.SPT_Records(DS1.SPTindex).SetFrictionAtElevation(ESP, NOCR_Soil, V_Sve, tempUserCode, HA.SoilFrictionFromSPT, False, DS1.ProjectInfo, MyXL, myk, mytemp, HelixDepthRatio)
                IsFrictionDefined = True
            Else

            End If
            Dim TipESP As Double
            ' CPT estimates run after the SPT ones, so when both are enabled the CPT values
            ' overwrite FR and c.
            If P3.CPTlogs.Count > 0 And DS1.CPTindex >= 0 And HA.CPT_EstTipProperties = True Then
                ESP = P3.GetSurfaceElevation(P.X, P.Y, 0)
                ESP = ESP - P.Z
                ESP = Math.Max(ESP, 0)
                ' The CPT averaging window runs from the plate down to two plate diameters below
                ' it.
                TipESP = ESP + P.D * DS1.ProjectInfo.ConvDX * 2
                If HA.SoilFrictionFromSPT > 0 Then
                    ' On a successful average, the value left in HelixDepthRatio is taken as the
                    ' friction angle in degrees; the CPT friction path is gated by the SPT
                    ' friction setting.
                    If P3.CPTlogs(DS1.CPTindex).FindAveragePHI(ESP, TipESP, HelixDepthRatio, False, tempUserCode, ST.UndrainedAnalysis) Then
                        NOCR_Soil.FR = HelixDepthRatio
                    End If
                End If
                If HA.Soil_EstimateSu_FromSPT = True Then
                    If P3.CPTlogs(DS1.CPTindex).FindAverageSU(ESP, TipESP, myk, tempUserCode, ST.UndrainedAnalysis) = True Then
                        ' The CPT Su is returned in myk and scaled by convC so that it matches the
                        ' units of c, which are divided by convC again below.
                        NOCR_Soil.c = myk * convC
                    End If
                End If
            End If


            ' kPa holds the cohesion in reporting units: a soil c of 5000 with convC = 1000 gives
            ' 5.
            kPa = (NOCR_Soil.c) / convC             '* cohesion
            phi = NOCR_Soil.FR * Math.PI / 180            '* friction angle in radians
            MyXL.Add_SimpleText("Soil type: " & NOCR_Soil.Name)

            If IsCohesionDefined = True Then

            Else
                ' For non-clay soils c is labelled effective cohesion; a clay with a positive
                ' friction angle is treated as drained, and one with zero friction as undrained.
                If Not NOCR_Soil.SoilType = 1 Then  'sand case
                    MyXL.Add_SimpleEqual("Effective cohesion c", "", Math.Round(kPa, DS1.ProjectInfo.RoundF).ToString, DS1.ProjectInfo.UnitS)
                Else    'clay case
                    If NOCR_Soil.FR > 0 Then
                        MyXL.Add_SimpleEqual("Effective cohesion c", "", Math.Round(kPa, DS1.ProjectInfo.RoundF).ToString, DS1.ProjectInfo.UnitS & " (drained clay)")
                    Else
                        MyXL.Add_SimpleEqual("Undrained shear strength S", "u", Math.Round(kPa, DS1.ProjectInfo.RoundF).ToString, DS1.ProjectInfo.UnitS & " (undrained clay)")
                    End If
                End If

            End If
            If IsFrictionDefined = True Then

            Else
                MyXL.Add_SimpleEqual(GREEK_PHI, "", Math.Round(NOCR_Soil.FR, 3).ToString, " degrees")
            End If
            Try
                ' The per-stage soil array is grown with Preserve so that index MyN exists; any
                ' error in the copy is swallowed, and the later reads of P.MySL(MyN) depend on it.
                If P.MySL Is Nothing Then ReDim Preserve P.MySL(MyN)
                If P.MySL.GetUpperBound(0) < MyN Then ReDim Preserve P.MySL(MyN)
                NOCR_Soil.CopyTo(P.MySL(MyN), False, False)
            Catch ex As Exception

            End Try
            ' Formulation 6 takes the user bearing pressure directly and skips the bearing
            ' factors, the stiffness update and the D-gamma limit, so nQsoil, Esoil and Gsoil keep
            ' their earlier values for this stage.
            If HA.BearingCapacityFormulation = 6 Then
                Soil_nominal_capacity = NOCR_Soil.qBearingULT
                MyXL.Add_SimpleEqual("User defined bearing capacity q", "Bearing.ULT", Math.Round(Soil_nominal_capacity, DS1.ProjectInfo.RoundF).ToString, " for soil type " & NOCR_Soil.Name)
            Else
                ' Equations 0 and 3 use the Vesic form with FR in degrees: FR = 30 gives 0.5 ×
                ' 360^(30/54) ≈ 13.2; any value other than 0, 1 or 3 leaves nQsoil at 0.
                Select Case HA.BearingCapEquation
                    Case 0, 3   'Vesic method
                        nQsoil = 0.5 * ((NOCR_Soil.FR * 12) ^ (NOCR_Soil.FR / 54))
                        MyXL.Add_TwoParameterMultiplyLastParenthesesPower("N", "q", "0.5", "", "(", "", GREEK_PHI, "", "12)", "", "(" & GREEK_PHI & "/54)", Math.Round(nQsoil, 3).ToString, " (Vesic 1974)")

                    Case 1
                        ' For phi = 30°, e^(π tan 30°) ≈ 6.13 and tan²(60°) = 3, so Nq ≈ 18.4.
                        nQsoil = Math.Pow(Math.E, Math.PI * Math.Tan(phi)) * (Math.Pow(Math.Tan((Math.PI / 4) + (phi / 2)), 2))             'Meyerhoff equation
                        MyXL.Add_ThreeParameterMergePower("N", "q", "", "", "", "", "", "", "e", "", GREEK_PI & " tan(" & GREEK_PHI & ")", "", "(tan(0.25" & "" & GREEK_PI & " + 0.5 " & GREEK_PHI & "))", "", "2", "", Math.Round(nQsoil, 3).ToString, " Meyerhoff-Hansen equation")
                End Select
                ' nOCR is fixed at 1, so OCR affects capacity only through the stress and soil
                ' calls made above.
                nOCR = 1.0
                ' Esoil starts from the soil model at the current effective stress; SPT and then
                ' CPT estimates may replace it, and the last one that succeeds wins.
                P.Esoil(MyN) = MODsoils.SoilModel_ReturnE(NOCR_Soil, V_Sve, False)
                If HA.Soil_EstimateE_FromSPT = True And DS1.SPTindex >= 0 Then
                    ESP = Y_SurfaceGeneral(0, P.X, DS1, P3)
                    ESP = ESP - P.Z
                    ESP = Math.Max(ESP, 0)
                    ' Soil type 5 keeps its model modulus instead of an SPT estimate.
                    If Not NOCR_Soil.SoilType = 5 Then
                        P.Esoil(MyN) = P3.SPT_Records(DS1.SPTindex).SetElasticityAtElevation(ESP, NOCR_Soil, V_Sve, tempUserCode, P3.GeneralInfo)
                    End If
                End If
                'CPT-based Esoil estimates are used for clays and sands
                If P3.CPTlogs.Count > 0 And DS1.CPTindex >= 0 And HA.CPT_EstTipProperties = True Then
                    ' The CPT modulus is used only when the SPT modulus option is also on; it is
                    ' averaged over the same two-diameter window as the strength estimates.
                    If HA.Soil_EstimateE_FromSPT = True Then
                        ESP = Y_SurfaceGeneral(0, P.X, DS1, P3)
                        ESP = ESP - P.Z
                        ESP = Math.Max(ESP, 0)
                        TipESP = ESP + P.D * DS1.ProjectInfo.ConvDX * 2
                        If P3.CPTlogs(DS1.CPTindex).FindAverageE(ESP, TipESP, NC) Then
                            P.Esoil(MyN) = NC
                        End If
                    End If
                End If
                ' Shear modulus from E and Poisson's ratio: E = 20000 with v = 0.3 gives 20000 /
                ' 2.6 ≈ 7692.
                P.Gsoil(MyN) = P.Esoil(MyN) / (2 * (1 + NOCR_Soil.v))

                ' The cap is applied after the modulus is computed, so E uses the uncapped stress
                ' and only the bearing terms use the limited value.
                If HA.UseLimitingEffectiveStress = True Then
                    V_Sve = Math.Min(V_Sve, HA.LimitSVE)
                    MyXL.Add_SimpleEqual("Limiting vertical stress defined as: " & GREEK_Sigma, "ve.max", Math.Round(HA.LimitSVE, 3).ToString, DS1.ProjectInfo.UnitS)
                End If
                MyXL.Add_SimpleEqual("Effective stress at plate " & GREEK_Sigma, "ve.calc", Math.Round(V_Sve, 3).ToString, DS1.ProjectInfo.UnitS)


                ' myk now holds the N-gamma factor: with Nq ≈ 18.4 and phi = 30°, (18.4 − 1) × tan
                ' 42° ≈ 15.7.
                myk = (nQsoil - 1) * Math.Tan(1.4 * phi)
                MyXL.Add_ThreeParameterMerge("N", GREEK_GAMMA, "(N", "q", "", "-", "", "1)", "", "", "", "tan(1.4" & GREEK_PHI & ")", "", "", "", Math.Round(myk, 3).ToString, " ")
                mytemp = NOCR_Soil.GD            'initialize for above GWT case
                ' A plate at or below the water elevation uses the total unit weight minus the
                ' water unit weight; above it, the dry unit weight GD is kept.
                If P.Z <= GWT_EL Then                         ' BELOW GWT
                    mytemp = NOCR_Soil.GT - GWT.g          'set variable to buoyant element weight
                    MyXL.Add_TwoParameterSubtract(GREEK_GAMMA, "soil", GREEK_GAMMA, "total", GREEK_GAMMA, "water", Math.Round(mytemp, 3).ToString, DS1.ProjectInfo.UnitDS)
                Else                       'ABOVE GWT
                    MyXL.Add_SimpleEqual(GREEK_GAMMA, "soil", Math.Round(mytemp, 3).ToString, DS1.ProjectInfo.UnitDS & " (moist above water table)")
                End If
                Select Case HA.BearingCapacityFormulation
                    Case 0           'original DEEP EX equation
                        ' Formulation 0 is 9c + (Nq − 1)σve plus the 0.5 γ D Nγ term added below.
                        Soil_nominal_capacity = 9 * kPa + nOCR * (nQsoil - 1) * V_Sve
                        ' mytemp is converted in place, so the D-gamma limit further down sees the
                        ' converted unit weight under this formulation.
                        mytemp *= DS1.ProjectInfo.ConvG
                        hb = 0.5 * mytemp * P.D * myk * DS1.ProjectInfo.ConvDX
                        Soil_nominal_capacity += hb
                        Dim Eq1(4), eq2(4), eq3(4), eq4(4), eq5(4) As String
                        Eq1(0) = "9 c + (N" : eq2(0) = "q"
                        Eq1(1) = "-1)" & GREEK_Sigma : eq2(1) = "ve.calc"
                        Eq1(2) = "+0.5 " & GREEK_GAMMA : eq2(2) = "soil"
                        Eq1(3) = "D" : eq2(3) = "PL"
                        Eq1(4) = "N" : eq2(4) = GREEK_GAMMA
                        MyXL.Add_MergeGeneric("q", "ult", eq4, Eq1, eq2, eq5, Math.Round(Soil_nominal_capacity, DS1.ProjectInfo.RoundF).ToString, DS1.ProjectInfo.UnitS & " (General bearing capacity eq)")

                    Case 1       'Helicap bearing capacity, same as original equation but ignores D gamma term
                        ' Formulations 1 and 2 use the full Nq rather than Nq − 1 and have no
                        ' D-gamma term.
                        Soil_nominal_capacity = 9 * kPa + nOCR * nQsoil * V_Sve
                        Dim Eq1(1), eq2(1), eq3(1), eq4(1), eq5(1) As String
                        Eq1(0) = "9 c + N" : eq2(0) = "q"
                        Eq1(1) = GREEK_Sigma : eq2(1) = "ve.calc"
                        MyXL.Add_MergeGeneric("q", "ult", eq4, Eq1, eq2, eq5, Math.Round(Soil_nominal_capacity, DS1.ProjectInfo.RoundF).ToString, DS1.ProjectInfo.UnitS & " (General Helicap)")
                    Case 2   'Perko ultimate bearing capacity
                        ' A zero friction angle forces Nq to 0, so only the 9c cohesion term
                        ' remains.
                        If phi = 0 Then
                            MyXL.Add_SimpleEqual("Set N", "q", 0, " since friction angle " & GREEK_PHI & "= 0 deg")
                            nQsoil = 0
                        End If
                        Soil_nominal_capacity = 9 * kPa + nOCR * nQsoil * V_Sve
                        Dim Eq1(1), eq2(1), eq3(1), eq4(1), eq5(1) As String
                        Eq1(0) = "9 c + N" : eq2(0) = "q"
                        Eq1(1) = GREEK_Sigma : eq2(1) = "ve.calc"

                        MyXL.Add_MergeGeneric("q", "ult", eq4, Eq1, eq2, eq5, Math.Round(Soil_nominal_capacity, DS1.ProjectInfo.RoundF).ToString, DS1.ProjectInfo.UnitS & " (General Helicap, Perko)")
                    Case 3   'FHWA GEC 8 for CFA piles
                        If phi = 0 Then
                            MyXL.Add_SimpleEqual("Set N", "q", 0, " since friction angle " & GREEK_PHI & "= 0 deg")
                            nQsoil = 0
                        End If
                        Dim gec8_Nc As Double = 9
                        Dim fhwa_cfa As New MOD_Pile_CFA.FHWA_CFA_Methods
                        ' The ratio is the plate depth below the pile top over the plate diameter,
                        ' floored at 0: 10 ft × 12 / 12 in = 10.
                        Dim ZRatio As Double = Math.Max(((SP.Z - P.Z) * DS1.ProjectInfo.ConvLD) / P.D, 0)
                        ' The cohesion factor replaces the fixed 9 and depends on the modulus, the
                        ' cohesion and that depth ratio.
                        gec8_Nc = fhwa_cfa.FHWA_Nc(P.Esoil(MyN), kPa, ZRatio, DS1.ProjectInfo)

                        Soil_nominal_capacity = gec8_Nc * kPa + nOCR * nQsoil * V_Sve
                        Dim Eq1(1), eq2(1), eq3(1), eq4(1), eq5(1) As String
                        Eq1(0) = Math.Round(gec8_Nc, 3).ToString & " c + N" : eq2(0) = "q"
                        Eq1(1) = GREEK_Sigma : eq2(1) = "ve.calc"

                        MyXL.Add_MergeGeneric("q", "ult", eq4, Eq1, eq2, eq5, Math.Round(Soil_nominal_capacity, DS1.ProjectInfo.RoundF).ToString, DS1.ProjectInfo.UnitS & " (FHWA GEC8 - CFA Piles)")


                    Case 4   'FHWA GEC 10 for drilled piles
                        If phi = 0 Then
                            MyXL.Add_SimpleEqual("Set N", "q", 0, " since friction angle " & GREEK_PHI & "= 0 deg")
                            nQsoil = 0
                        End If
                        Dim gec8_Nc As Double = 9
                        Dim fhwa_pile As New MOD_Pile_DRILLED.FHWA_DRILLED_PILE_METHODS
                        ' Rock with method 1 skips the soil expression and uses Ncr times the rock
                        ' compressive strength.
                        If P.MySL(MyN).SoilType = 5 And HA.DrilledPile_QRockMethod = 1 Then
                            Soil_nominal_capacity = HA.DrilledPile_NcrRock * P.MySL(MyN).RockQu
                            MyXL.Add_TwoParameterMultiply("q", "ult", "N", "cr*", "Q", "u.rock", Math.Round(Soil_nominal_capacity, DS1.ProjectInfo.RoundF).ToString, DS1.ProjectInfo.UnitF & " FHWA-GEC10 for rock based on comp. strength", Math.Round(HA.DrilledPile_NcrRock, 3).ToString, Math.Round(P.MySL(MyN).RockQu, 3).ToString & DS1.ProjectInfo.UnitQ)

                        Else
                            Dim ZRatio As Double = Math.Max(((SP.Z - P.Z) * DS1.ProjectInfo.ConvLD) / P.D, 0)
                            gec8_Nc = fhwa_pile.FHWA_Nc(P.Esoil(MyN), kPa, ZRatio, DS1.ProjectInfo)

                            Soil_nominal_capacity = gec8_Nc * kPa + nOCR * nQsoil * V_Sve
                            Dim Eq1(1), eq2(1), eq3(1), eq4(1), eq5(1) As String
                            Eq1(0) = Math.Round(gec8_Nc, 3).ToString & " c + N" : eq2(0) = "q"
                            Eq1(1) = GREEK_Sigma : eq2(1) = "ve.calc"

                            MyXL.Add_MergeGeneric("q", "ult", eq4, Eq1, eq2, eq5, Math.Round(Soil_nominal_capacity, DS1.ProjectInfo.RoundF).ToString, DS1.ProjectInfo.UnitS & " (FHWA GEC10)")
                        End If
                    Case 5       'case 5: Norlund
                        ' Case 5 capacity starts from the general expression without the D-gamma term.
                        ' The Norlund tip pressure replaces it when the Norlund factors are evaluated.
                        Soil_nominal_capacity = 9 * kPa + nOCR * (nQsoil - 1) * V_Sve
                        Dim Norlund_alpha As Double     'Norlund_alpha     Norlund factor    unitless
                        Dim Norlund_phiMIN As Double    'Norlund_phiMIN   Minimum Norlund friction angle    degree
                        Dim Norlund_ZByB As Double      'Norlund_Z/B      ratio of plate depth below pile head to plate diameter    unitless
                        Dim NorlundPhiTemp As Double    'Norlund bearing capacity factor Nq*    unitless
                        Dim Norlund_qPp As Double
                        ' Only soil types 0, 2 and 3 reach the Norlund factors; other types, and
                        ' friction angles below 20°, keep the general value computed above.
                        If P.MySL(MyN).SoilType = 0 Or P.MySL(MyN).SoilType = 3 Or P.MySL(MyN).SoilType = 2 Then
                            Norlund_alpha = 1
                            MyXL.Add_SimpleText("Norlund method used for tip resistance of driven piles (sand or gravel)")
                            Norlund_phiMIN = 20
                            If P.MySL(MyN).FR < Norlund_phiMIN Then
                                MyXL.Add_SimpleText("Norlund method cannot be used because friction angle is smaller than 20 deg.")
                            Else
                                Norlund_ZByB = Math.Max(((SP.Z - P.Z) * DS1.ProjectInfo.ConvLD) / P.D, 0)
                                MyXL.Add_TwoParameterFraction("Depth to size ratio", "", "L", "", "B", "", Math.Round(Norlund_ZByB, 3).ToString, " ")
                                Dim NorlundPile As New MOD_Norlund_Method.NorlundMethod
                                NorlundPhiTemp = NorlundPile.getNc(NOCR_Soil.FR)
                                Norlund_alpha = NorlundPile.getAcoefficient(NOCR_Soil.FR, SP, P3.NonHelicalSections)            'revised equation in AASHTO
                                MyXL.Add_SimpleEqual(GREEK_ALPHA, "T", Math.Round(Norlund_alpha, 3).ToString, " from AASHTO LRFD 12: Fig. 10.7.3.8.6f-7")
                                MyXL.Add_SimpleEqual("N", "q*", Math.Round(NorlundPhiTemp, 3).ToString, " from AASHTO LRFD 12: Fig. 10.7.3.8.6f-8 (after Hannigan 2006, Bowles 1977)")
                                ' The Norlund tip pressure is αT × Nq* × σve and fully replaces
                                ' the general value.
                                Norlund_qPp = Norlund_alpha * NorlundPhiTemp * V_Sve
                                Soil_nominal_capacity = Norlund_qPp
                            End If
                        End If
                End Select

                ' The cap applies to every formulation except 6, and only to soils other than type
                ' 1; convlength is 12 by default or the project length factor.
                If HA.OptionLimitBearingDgamma = True Then
                    If Not NOCR_Soil.SoilType = 1 Then
                        'limit the D gamma term for soils other than clay
                        Dim LimitBearing As Double
                        ' The cap is the unit weight times the user factor times (Nq − 1) times
                        ' the plate diameter over convlength; the smaller of the cap and the
                        ' capacity is kept.
                        LimitBearing = mytemp * HA.LimitFactorBearingDgamma * (nQsoil - 1) * P.D / convlength
                        MyXL.Add_SimpleText("User has selected to limit bearing capacity according to:")
                        MyXL.Add_ThreeParameterMerge("q", "max", GREEK_GAMMA, "soil", "", "", "", HA.LimitFactorBearingDgamma & "(N", "q", "", "", "-1) D", "PL", "", "", Math.Round(LimitBearing, 3).ToString, DS1.ProjectInfo.UnitS)
                        Soil_nominal_capacity = Math.Min(Soil_nominal_capacity, LimitBearing)
                        MyXL.Add_SimpleEqual("q", "ult", Math.Round(Soil_nominal_capacity, 3).ToString, DS1.ProjectInfo.UnitS)

                    End If
                End If
            End If
            ' rg keeps the unit pressure so the report can show both the pressure and the
            ' area-multiplied force.
            rg = Soil_nominal_capacity
            Soil_nominal_capacity *= P.Ah
            MyXL.Add_TwoParameterMultiply("Q", "ult", "q", "ult", "A", "pl", Math.Round(Soil_nominal_capacity, 3).ToString, DS1.ProjectInfo.UnitF, Math.Round(rg, 3).ToString & DS1.ProjectInfo.UnitS, Math.Round(P.Ah, 3).ToString & DS1.ProjectInfo.UnitL & "2")

            ' Phi is converted back to degrees and rounded, so a CPT or SPT friction angle is
            ' stored, not the original soil value.
            P.PHI(MyN) = Math.Round(phi * 180 / Math.PI, 3)   'convert to degrees
            P.c(MyN) = kPa
            P.nQ(MyN) = nQsoil
            P.V_SVE(MyN) = V_Sve
            P.CAPGEOULT(MyN) = Soil_nominal_capacity
            ' The tension capacity array receives the same value as compression; QT returns the
            ' same force to the caller.
            P.CAPGEOULT_TENS(MyN) = Soil_nominal_capacity
            QT = Soil_nominal_capacity

            Return Soil_nominal_capacity
        End Function

    End Class
End Module
End Namespace
