' Computes the ultimate geotechnical bearing capacity of one helical plate at stage MyN and writes
' every intermediate step to the MyXL report. It first resolves the soil at the plate location,
' along with water pressure, water table elevation and effective vertical stress. Strength, OCR
' and stiffness may then be replaced with values estimated from the SPT record or averaged from
' the CPT log. Next it picks an Nq equation and one of several unit-bearing formulations, or the
' soil's own value, and optionally caps the result. The unit value is multiplied by the plate
' area, and the per-stage results are stored in P's arrays and QT. A snapshot of the final soil
' must be copied into P.MySL before the formulations run, because two of them read that copy.
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

Partial Public Class PileAnalysisCalculator

    ''' <summary>
    ''' Several ByRef arguments are changed: P gets per-stage results, QT receives the returned
    ''' capacity, and MySoil is taken from SoilAt_XYZ and edited here.
    ''' </summary>
    Public Function CalculatePlateCapGEO_ULT_BearingEquations(ByRef P As MOD_Helical.HelicPlateResults, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage,
                                       ByRef GWT As MODwater.GroundWater, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil),
                                       ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS1 As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean,
                                       ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef QT As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result,
                                       ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        Dim Qult As Double
        Dim MySoil As MODsoils.Soil
        Dim Cohesion, PHI_rad As Double

        Dim PHI_Factor As Double = 1000.0#
        ' Q_Factor is used only as the divisor in the optional D-gamma cap on unit bearing.
        Dim Q_Factor As Double = 12.0#
        Dim C_Factor As Double

        If DS1.ProjectInfo.UnitSystem >= 2 Then
            PHI_Factor = DS1.ProjectInfo.ConvC
            Q_Factor = DS1.ProjectInfo.ConvLD
        End If

        If DS1.ProjectInfo.UnitSystem = 1 Then
            C_Factor = 0.144
        Else
            C_Factor = DS1.ProjectInfo.ConvC

            If DS1.ProjectInfo.UnitSystem = 5 Then
                C_Factor = C_Factor * 10000
            End If

        End If

        Dim Nq, FactorQ, U, WTEL, SVE_Fac As Double
        Dim UseUndrainedStrength As Boolean = False
        Dim LayerIndex, tempIndex As Integer
        Dim CohesionFromSPT, FrictionFromSPT As Boolean
        Dim FricA, FricB, FricC, PHIavg, SUavg, Ngamma, gam_temp, QultUnit As Double

        ' The OCR is replaced by the layer value only when LayerAt_XYZ finds a positive layer
        ' index.
        MySoil = SoilAt_XYZ(MyN, P.X, P.Z, DS1, MyB, MySoils, tempUserCode, False, UseCustomLineMode, False, False, P3.Slabs, P3, 0.0#)
        LayerIndex = LayerAt_XYZ(MyN, P.X, P.Z, DS1, MyB, UseCustomLineMode, P3.Soils, P3)
        If LayerIndex > 0 Then MySoil.OCR = LayerOCR_At_XYZ(MyN, P.X, P.Z, MyB, DS1, UseCustomLineMode, P3.Soils, P3)

        U = MODwater.Water_UatXYZ(MyN, DS1, P.X, P.Z, 0.0#, DS1.ProjectInfo)

        ' The water table elevation is taken from the first staging entry for stage MyN; tempIndex
        ' is only an output of that call.
        WTEL = MODwater.Water_EL(MyN, P.X, DS1, tempIndex, DS1.Staging(0).S(MyN))

        ' SVE_Fac is the effective vertical stress at the plate. It feeds every SPT/CPT estimate
        ' below and later the bearing terms, which may use a limited value.
        SVE_Fac = SVE(P3.Slabs, MyN, P.X, P.Z, WTEL, U, MyB, True, DS1.ProjectInfo.UnitSystem, MySoils, DS1, True, UseCustomLineMode, SoilCodes(0), False, P3)

        MyXL.Add_SimpleEqual("Water table EL", "GWT", Math.Round(WTEL, 3), DS1.ProjectInfo.UnitL)
        MyXL.Add_SimpleEqual("Water pressure u", "", Math.Round(U, 3), DS1.ProjectInfo.UnitS)
        ' If writing the report line fails, a message box is shown and the calculation continues.
        Try
            MyXL.Add_SimpleEqual("Effective stress at plate " & GREEK_Sigma, "ve", Math.Round(SVE_Fac, 3), DS1.ProjectInfo.UnitS)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' OCR is re-estimated only for soil types 0, 2 and 3, and only when the SPT record has
        ' depth data.
        If HA.Soil_EstimateOCR_FromSPT And DS1.SPTindex >= 0 Then
            If MySoil.SoilType = 0 Or MySoil.SoilType = 2 Or MySoil.SoilType = 3 Then
                If P3.SPT_Records(DS1.SPTindex).DP IsNot Nothing Then
                    Dim Depth, HalfD, SPTavg As Double
                    ' Depth is the ground surface at X minus the plate elevation, clamped to zero,
                    ' so a plate above the surface reads SPT at depth 0.
                    Depth = Y_SurfaceGeneral(0, P.X, DS1, P3)
                    Depth = Depth - P.Z
                    Depth = Math.Max(Depth, 0.0#)
                    HalfD = P.D * DS1.ProjectInfo.ConvDX / 2
                    ' SPT is sampled at the plate depth, half a plate diameter below it, and one
                    ' diameter below it, then averaged. For example, at depth 10 with a converted
                    ' diameter of 1, it reads depths 10, 10.5 and 11 and divides the sum by 3.
                    SPTavg = P3.SPT_Records(DS1.SPTindex).GetSPTatDepth(Depth) + P3.SPT_Records(DS1.SPTindex).GetSPTatDepth(Depth + HalfD) + P3.SPT_Records(DS1.SPTindex).GetSPTatDepth(Depth + 2 * HalfD)
                    SPTavg *= 1 / 3
                    MySoil.OCR = P3.SPT_Records(DS1.SPTindex).SetOCRatElevation(Depth, MySoil, SVE_Fac, SPTavg, SVE_Fac, P3.GeneralInfo)
                End If
            End If
        End If

        ' Undrained strength from SPT applies only to soil type 1. The stage's UndrainedAnalysis
        ' flag decides when: 0 never, 1 always, 2 per the soil's own IsUndrained. Any other value
        ' leaves it False.
        If HA.Soil_EstimateSu_FromSPT And DS1.SPTindex >= 0 Then
            If MySoil.SoilType = 1 Then
                Select Case DS1.Staging(0).S(MyN).UndrainedAnalysis
                    Case 0
                        UseUndrainedStrength = False
                    Case 1
                        UseUndrainedStrength = True
                    Case 2
                        UseUndrainedStrength = MySoil.IsUndrained
                End Select
                If UseUndrainedStrength Then
                    Dim Depth As Double
                    Depth = Y_SurfaceGeneral(0, P.X, DS1, P3)
                    Depth = Depth - P.Z
                    Depth = Math.Max(Depth, 0.0#)
                    MySoil.c = P3.SPT_Records(DS1.SPTindex).SetUndrainedStrengthAtElevation(Depth, MySoil, SVE_Fac, tempUserCode, MyXL, DS1.ProjectInfo)
                    MySoil.c *= PHI_Factor
                    CohesionFromSPT = True
                End If
            End If
        End If

        ' Friction from SPT applies to every soil type except 1. The value of SoilFrictionFromSPT
        ' is passed through as the estimation choice.
        If HA.SoilFrictionFromSPT > 0 And MySoil.SoilType <> 1 And DS1.SPTindex >= 0 Then
            Dim Depth As Double
            Depth = Y_SurfaceGeneral(0, P.X, DS1, P3)
            Depth = Depth - P.Z
            Depth = Math.Max(Depth, 0.0#)
            MySoil.FR = P3.SPT_Records(DS1.SPTindex).SetFrictionAtElevation(Depth, MySoil, SVE_Fac, tempUserCode, HA.SoilFrictionFromSPT, False, DS1.ProjectInfo, MyXL, FricA, FricB, FricC)
            FrictionFromSPT = True
        End If

        ' CPT averages run after the SPT estimates and cover the plate depth to two plate
        ' diameters below it. A successful CPT lookup therefore overrides SPT-derived friction or
        ' strength, with no soil-type check. Because CohesionFromSPT is not set here, the cohesion
        ' report line is still written.
        If P3.CPTlogs.Count > 0 And DS1.CPTindex >= 0 And HA.CPT_EstTipProperties Then
            Dim Depth, DepthBottom As Double
            Depth = Y_SurfaceGeneral(0, P.X, DS1, P3)
            Depth = Depth - P.Z
            Depth = Math.Max(Depth, 0.0#)
            DepthBottom = Depth + P.D * DS1.ProjectInfo.ConvDX * 2
            If HA.SoilFrictionFromSPT > 0 Then
                If P3.CPTlogs(DS1.CPTindex).FindAveragePHI(Depth, DepthBottom, PHIavg, False, tempUserCode, ST.UndrainedAnalysis) Then MySoil.FR = PHIavg
            End If
            If HA.Soil_EstimateSu_FromSPT Then
                If P3.CPTlogs(DS1.CPTindex).FindAverageSU(Depth, DepthBottom, SUavg, tempUserCode, ST.UndrainedAnalysis) Then MySoil.c = SUavg * PHI_Factor
            End If
        End If

        ' Cohesion is in working units from here on, and PHI_rad is the friction angle in radians
        ' for the trigonometric Nq and Ngamma forms.
        Cohesion = MySoil.c / PHI_Factor
        PHI_rad = MySoil.FR * Math.PI / 180
        MyXL.Add_SimpleText("Soil type: " & MySoil.Name)

        ' When cohesion came from SPT, its report line is skipped; the SPT routine was given MyXL
        ' itself.
        If CohesionFromSPT Then
        Else
            If MySoil.SoilType <> 1 Then
                MyXL.Add_SimpleEqual("Effective cohesion c", "", Math.Round(Cohesion, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitS)
            Else
                ' For soil type 1, a positive friction angle labels the value as drained cohesion;
                ' zero friction labels it as undrained shear strength.
                If MySoil.FR > 0 Then
                    MyXL.Add_SimpleEqual("Effective cohesion c", "", Math.Round(Cohesion, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitS & " (drained clay)")
                Else
                    MyXL.Add_SimpleEqual("Undrained shear strength S", "u", Math.Round(Cohesion, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitS & " (undrained clay)")
                End If
            End If
        End If

        If FrictionFromSPT Then
        Else
            MyXL.Add_SimpleEqual(GREEK_PHI, "", Math.Round(MySoil.FR, 3), " degrees")
        End If

        ' P.MySL is grown, or created when Nothing, so index MyN exists before the soil snapshot
        ' is copied in. Any exception is swallowed. Formulations 4 and 5 read this copy, so this
        ' step must come first.
        Try
            If P.MySL Is Nothing Then
                ReDim Preserve P.MySL(MyN)
            End If
            If P.MySL.GetUpperBound(0) < MyN Then
                ReDim Preserve P.MySL(MyN)
            End If
            MySoil.CopyTo(P.MySL(MyN), False, False)
        Catch ex As Exception
        End Try

        ' Formulation 6 takes the soil's own qBearingULT and skips Nq, E, G, stress limiting and
        ' the cap. Nq stays 0, so P.nQ stores 0.
        If HA.BearingCapacityFormulation = 6 Then
            Qult = MySoil.qBearingULT
            MyXL.Add_SimpleEqual("User defined bearing capacity q", "Bearing.ULT", Math.Round(Qult, DS1.ProjectInfo.RoundF), " for soil type " & MySoil.Name)
        Else
            Select Case HA.BearingCapEquation
                ' Here Nq = 0.5·(12φ)^(φ/54), with φ in degrees. For example, φ = 30 gives
                ' 0.5·360^0.556 ≈ 13.2. At φ = 0, Math.Pow(0, 0) = 1 gives Nq = 0.5, and other
                ' equation codes leave Nq at 0.
                Case 0, 3
                    Nq = 0.5 * Math.Pow(MySoil.FR * 12, MySoil.FR / 54)
                    MyXL.Add_TwoParameterMultiplyLastParenthesesPower("N", "q", "0.5", "", "(", "", GREEK_PHI, "", "12)", "", "(" & GREEK_PHI & "/54)", Math.Round(Nq, 3), " (Vesic 1974)")
                Case 1
                    ' Nq = e^(π·tanφ)·tan²(45° + φ/2). For example, φ = 30° gives 6.135·3 ≈ 18.4,
                    ' and φ = 0 gives 1.
                    Nq = Math.Pow(Math.E, Math.PI * Math.Tan(PHI_rad)) * Math.Pow(Math.Tan(Math.PI / 4 + PHI_rad / 2), 2)
                    MyXL.Add_ThreeParameterMergePower("N", "q", "", "", "", "", "", "", "e", "", GREEK_PI & " tan(" & GREEK_PHI & ")", "", "(tan(0.25" & GREEK_PI & " + 0.5 " & GREEK_PHI & "))", "", "2", "", Math.Round(Nq, 3), " Meyerhoff-Hansen equation")
            End Select

            FactorQ = 1
            ' E starts from the soil model at the current effective stress. It may then be
            ' replaced by an SPT estimate (not for soil type 5) and then by a CPT average, the
            ' last successful source winning.
            P.Esoil(MyN) = MODsoils.SoilModel_ReturnE(MySoil, SVE_Fac, False)

            If HA.Soil_EstimateE_FromSPT And DS1.SPTindex >= 0 Then
                Dim Depth As Double
                Depth = Y_SurfaceGeneral(0, P.X, DS1, P3)
                Depth = Depth - P.Z
                Depth = Math.Max(Depth, 0.0#)
                If MySoil.SoilType <> 5 Then P.Esoil(MyN) = P3.SPT_Records(DS1.SPTindex).SetElasticityAtElevation(Depth, MySoil, SVE_Fac, tempUserCode, P3.GeneralInfo)
            End If

            If P3.CPTlogs.Count > 0 And DS1.CPTindex >= 0 And HA.CPT_EstTipProperties Then
                If HA.Soil_EstimateE_FromSPT Then
                    Dim Depth, DepthBottom, Eavg As Double
                    Depth = Y_SurfaceGeneral(0, P.X, DS1, P3)
                    Depth = Depth - P.Z
                    Depth = Math.Max(Depth, 0.0#)
                    DepthBottom = Depth + P.D * DS1.ProjectInfo.ConvDX * 2
                    If P3.CPTlogs(DS1.CPTindex).FindAverageE(Depth, DepthBottom, Eavg) Then P.Esoil(MyN) = Eavg
                End If
            End If

            ' The shear modulus follows from E and Poisson's ratio. For example, E = 30000 and v =
            ' 0.3 give about 11538.
            P.Gsoil(MyN) = P.Esoil(MyN) / (2 * (1 + MySoil.v))

            ' The stress limit is applied only after the OCR, strength and E estimates, so those
            ' used the unlimited stress. The bearing terms and the stored P.V_SVE use the limited
            ' one.
            If HA.UseLimitingEffectiveStress Then
                SVE_Fac = Math.Min(SVE_Fac, HA.LimitSVE)
                MyXL.Add_SimpleEqual("Limiting vertical stress defined as: " & GREEK_Sigma, "ve.max", Math.Round(HA.LimitSVE, 3), DS1.ProjectInfo.UnitS)
            End If
            MyXL.Add_SimpleEqual("Effective stress at plate " & GREEK_Sigma, "ve.calc", Math.Round(SVE_Fac, 3), DS1.ProjectInfo.UnitS)

            ' For example, Nq = 18.4 at φ = 30° gives 17.4·tan(42°) ≈ 15.7.
            Ngamma = (Nq - 1) * Math.Tan(1.4 * PHI_rad)
            MyXL.Add_ThreeParameterMerge("N", GREEK_GAMMA, "(N", "q", "", "-", "", "1)", "", "", "", "tan(1.4" & GREEK_PHI & ")", "", "", "", Math.Round(Ngamma, 3), " ")

            ' The dry unit weight is used above the water table. At or below it, the buoyant
            ' weight (total minus water unit weight) is used.
            gam_temp = MySoil.gd
            If P.Z <= WTEL Then
                gam_temp = MySoil.gt - GWT.g
                MyXL.Add_TwoParameterSubtract(GREEK_GAMMA, "soil", GREEK_GAMMA, "total", GREEK_GAMMA, "water", Math.Round(gam_temp, 3), DS1.ProjectInfo.UnitDS)
            Else
                MyXL.Add_SimpleEqual(GREEK_GAMMA, "soil", Math.Round(gam_temp, 3), DS1.ProjectInfo.UnitDS & " (moist above water table)")
            End If

            Select Case HA.BearingCapacityFormulation
                Case 0
                    ' Only this formulation adds the 0.5·γ·D·Ngamma term and uses Nq−1. gam_temp
                    ' is converted by ConvG here and stays converted for the cap below.
                    Qult = 9 * Cohesion + FactorQ * (Nq - 1) * SVE_Fac
                    gam_temp *= DS1.ProjectInfo.ConvG
                    Dim Qgamma As Double = 0.5 * gam_temp * P.D * Ngamma * DS1.ProjectInfo.ConvDX
                    Qult += Qgamma
                    Dim EqText(4) As String
                    Dim EqSub(4) As String
                    Dim EqSup(4) As String
                    Dim EqPre(4) As String
                    Dim EqPost(4) As String
                    EqText(0) = "9 c + (N"
                    EqSub(0) = "q"
                    EqText(1) = "-1)" & GREEK_Sigma
                    EqSub(1) = "ve.calc"
                    EqText(2) = "+0.5 " & GREEK_GAMMA
                    EqSub(2) = "soil"
                    EqText(3) = "D"
                    EqSub(3) = "PL"
                    EqText(4) = "N"
                    EqSub(4) = GREEK_GAMMA
                    MyXL.Add_MergeGeneric("q", "ult", EqPre, EqText, EqSub, EqPost, Math.Round(Qult, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitS & " (General bearing capacity eq)")
                Case 1
                    ' This plain Helicap form uses Nq, not Nq−1, and has no self-weight term.
                    Qult = 9 * Cohesion + FactorQ * Nq * SVE_Fac
                    Dim EqText(1) As String
                    Dim EqSub(1) As String
                    Dim EqSup(1) As String
                    Dim EqPre(1) As String
                    Dim EqPost(1) As String
                    EqText(0) = "9 c + N"
                    EqSub(0) = "q"
                    EqText(1) = GREEK_Sigma
                    EqSub(1) = "ve.calc"
                    MyXL.Add_MergeGeneric("q", "ult", EqPre, EqText, EqSub, EqPost, Math.Round(Qult, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitS & " (General Helicap)")
                Case 2
                    ' Forcing Nq to 0 at zero friction matters because the Nq equations still give
                    ' 0.5 or 1 at φ = 0.
                    If PHI_rad = 0 Then
                        MyXL.Add_SimpleEqual("Set N", "q", 0, " since friction angle " & GREEK_PHI & "= 0 deg")
                        Nq = 0
                    End If
                    Qult = 9 * Cohesion + FactorQ * Nq * SVE_Fac
                    Dim EqText(1) As String
                    Dim EqSub(1) As String
                    Dim EqSup(1) As String
                    Dim EqPre(1) As String
                    Dim EqPost(1) As String
                    EqText(0) = "9 c + N"
                    EqSub(0) = "q"
                    EqText(1) = GREEK_Sigma
                    EqSub(1) = "ve.calc"
                    MyXL.Add_MergeGeneric("q", "ult", EqPre, EqText, EqSub, EqPost, Math.Round(Qult, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitS & " (General Helicap, Perko)")
                Case 3
                    If PHI_rad = 0 Then
                        MyXL.Add_SimpleEqual("Set N", "q", 0, " since friction angle " & GREEK_PHI & "= 0 deg")
                        Nq = 0
                    End If
                    Dim NcFactor As Double = 9
                    Dim CFA As New MOD_Pile_CFA.FHWA_CFA_Methods
                    ' L/D is the depth from SP.Z down to the plate, scaled by ConvLD and divided
                    ' by the plate diameter, clamped at zero when the plate sits above SP.Z. It
                    ' and E drive the FHWA Nc factor.
                    Dim LD_Ratio As Double = Math.Max((SP.Z - P.Z) * DS1.ProjectInfo.ConvLD / P.D, 0.0#)
                    NcFactor = CFA.FHWA_Nc(P.Esoil(MyN), Cohesion, LD_Ratio, DS1.ProjectInfo)
                    Qult = NcFactor * Cohesion + FactorQ * Nq * SVE_Fac
                    Dim EqText(1) As String
                    Dim EqSub(1) As String
                    Dim EqSup(1) As String
                    Dim EqPre(1) As String
                    Dim EqPost(1) As String
                    EqText(0) = Math.Round(NcFactor, 3) & " c + N"
                    EqSub(0) = "q"
                    EqText(1) = GREEK_Sigma
                    EqSub(1) = "ve.calc"
                    MyXL.Add_MergeGeneric("q", "ult", EqPre, EqText, EqSub, EqPost, Math.Round(Qult, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitS & " (FHWA GEC8 - CFA Piles)")
                Case 4
                    If PHI_rad = 0 Then
                        MyXL.Add_SimpleEqual("Set N", "q", 0, " since friction angle " & GREEK_PHI & "= 0 deg")
                        Nq = 0
                    End If
                    Dim NcFactor As Double = 9
                    Dim Drilled As New MOD_Pile_DRILLED.FHWA_DRILLED_PILE_METHODS
                    ' The rock branch uses the copied soil: type 5 with rock method 1 gives Ncr
                    ' times the rock compressive strength, with no cohesion or Nq term.
                    If P.MySL(MyN).SoilType = 5 And HA.DrilledPile_QRockMethod = 1 Then
                        Qult = HA.DrilledPile_NcrRock * P.MySL(MyN).RockQu
                        MyXL.Add_TwoParameterMultiply("q", "ult", "N", "cr*", "Q", "u.rock", Math.Round(Qult, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF & " FHWA-GEC10 for rock based on comp. strength", Math.Round(HA.DrilledPile_NcrRock, 3), Math.Round(P.MySL(MyN).RockQu, 3) & DS1.ProjectInfo.UnitQ)
                    Else
                        Dim LD_Ratio As Double = Math.Max((SP.Z - P.Z) * DS1.ProjectInfo.ConvLD / P.D, 0.0#)
                        NcFactor = Drilled.FHWA_Nc(P.Esoil(MyN), Cohesion, LD_Ratio, DS1.ProjectInfo)
                        Qult = NcFactor * Cohesion + FactorQ * Nq * SVE_Fac
                        Dim EqText(1) As String
                        Dim EqSub(1) As String
                        Dim EqSup(1) As String
                        Dim EqPre(1) As String
                        Dim EqPost(1) As String
                        EqText(0) = Math.Round(NcFactor, 3) & " c + N"
                        EqSub(0) = "q"
                        EqText(1) = GREEK_Sigma
                        EqSub(1) = "ve.calc"
                        MyXL.Add_MergeGeneric("q", "ult", EqPre, EqText, EqSub, EqPost, Math.Round(Qult, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitS & " (FHWA GEC10)")
                    End If
                Case 5
                    ' This general value stays the result unless the soil is type 0, 2 or 3 with φ
                    ' of at least 20°. In that case the Nordlund tip αT·Nq*·σ'v replaces it; for
                    ' example, φ = 15° keeps the general value.
                    Qult = 9 * Cohesion + FactorQ * (Nq - 1) * SVE_Fac
                    If P.MySL(MyN).SoilType = 0 Or P.MySL(MyN).SoilType = 3 Or P.MySL(MyN).SoilType = 2 Then
                        Dim AlphaT As Double = 1
                        MyXL.Add_SimpleText("Norlund method used for tip resistance of driven piles (sand or gravel)")
                        Dim MinPHI As Double = 20
                        If P.MySL(MyN).FR < MinPHI Then
                            MyXL.Add_SimpleText("Norlund method cannot be used because friction angle is smaller than 20 deg.")
                        Else
                            Dim LD_Ratio As Double = Math.Max((SP.Z - P.Z) * DS1.ProjectInfo.ConvLD / P.D, 0.0#)
                            MyXL.Add_TwoParameterFraction("Depth to size ratio", "", "L", "", "B", "", Math.Round(LD_Ratio, 3), " ")
                            Dim Norlund As New MOD_Norlund_Method.NorlundMethod
                            Dim NqStar As Double = CDbl(Norlund.getNc(MySoil.FR))
                            AlphaT = CDbl(Norlund.getAcoefficient(MySoil.FR, SP, P3.NonHelicalSections))
                            MyXL.Add_SimpleEqual(GREEK_ALPHA, "T", Math.Round(AlphaT, 3), " from AASHTO LRFD 12: Fig. 10.7.3.8.6f-7")
                            MyXL.Add_SimpleEqual("N", "q*", Math.Round(NqStar, 3), " from AASHTO LRFD 12: Fig. 10.7.3.8.6f-8 (after Hannigan 2006, Bowles 1977)")
                            Dim QtipNorlund As Double = AlphaT * NqStar * SVE_Fac
                            Qult = QtipNorlund
                        End If
                    End If
            End Select

            ' The cap applies to every soil except type 1: qmax = γ·factor·(Nq−1)·D / Q_Factor,
            ' and the lower of qult and qmax is kept.
            If HA.OptionLimitBearingDgamma Then
                If MySoil.SoilType <> 1 Then
                    Dim QMax As Double = gam_temp * HA.LimitFactorBearingDgamma * (Nq - 1) * P.D / Q_Factor
                    MyXL.Add_SimpleText("User has selected to limit bearing capacity according to:")
                    MyXL.Add_ThreeParameterMerge("q", "max", GREEK_GAMMA, "soil", "", "", "", HA.LimitFactorBearingDgamma & "(N", "q", "", "", "-1) D", "PL", "", "", Math.Round(QMax, 3), DS1.ProjectInfo.UnitS)
                    Qult = Math.Min(Qult, QMax)
                    MyXL.Add_SimpleEqual("q", "ult", Math.Round(Qult, 3), DS1.ProjectInfo.UnitS)
                End If
            End If
        End If

        ' QultUnit keeps the unit pressure for the report, while Qult becomes a force through
        ' multiplication by the plate area P.Ah.
        QultUnit = Qult
        Qult *= P.Ah
        MyXL.Add_TwoParameterMultiply("Q", "ult", "q", "ult", "A", "pl", Math.Round(Qult, 3), DS1.ProjectInfo.UnitF, Math.Round(QultUnit, 3) & DS1.ProjectInfo.UnitS, Math.Round(P.Ah, 3) & DS1.ProjectInfo.UnitL & "2")

        ' The friction angle is stored back in degrees, rounded to 3 places. Compression and
        ' tension capacities both receive the same ultimate value, which is also returned and
        ' written to QT.
        P.PHI(MyN) = Math.Round(PHI_rad * 180 / Math.PI, 3)
        P.c(MyN) = Cohesion
        P.nQ(MyN) = Nq
        P.V_SVE(MyN) = SVE_Fac
        P.CAPGEOULT(MyN) = Qult
        P.CAPGEOULT_TENS(MyN) = Qult
        QT = Qult
        Return Qult

    End Function

End Class

End Module
End Namespace
