' Estimates soil design parameters from field and index data: friction angle, undrained strength
' and p-y style constants from SPT blow counts, undrained strength from cone resistance or
' plasticity and OCR, preconsolidation stress, OCR and Ko, and a stress-dependent modulus. Most
' empirical constants are written for one base unit system and rescaled through UnitConvert,
' indexed by the project unit system minus one, so unit system 1 reads entry 0. Angle inputs and
' outputs switch between degrees and radians by a flag. Overloads that take a MyXML_Result repeat
' the calculation and write each equation step to that report. The Ko chain runs from the blow
' count to preconsolidation stress, then to OCR, then to Ko. A separate pair of subs gathers the
' soil layer indices used across design sections.
Namespace DEEPEX2014
Partial Module MODsoils

    ''' <summary>
    ''' Divides the blow count by a soil-type divisor: types 1 and 3 use 20 and type 2 uses 15. Any
    ''' other type leaves PL at zero. Example: Nspt = 30 with type 2 gives PL = 2 before unit
    ''' scaling.
    ''' </summary>
    Public Function EstimatePLfromSPT(ByRef Nspt As Double, ByRef MyU As Integer, ByVal SoilType As Integer) As Double
        Dim PL As Double
        Select Case SoilType
            Case 1
                PL = Nspt / 20
            Case 2
                PL = Nspt / 15
            Case 3
                PL = Nspt / 20
            Case 4
        End Select

        'from psi to tsf
        Dim fc As Double = 1
        ' The divisors are calibrated for unit system 2 (UnitConvert index 1), so only the other
        ' systems are rescaled by the ratio of their fc factors.
        If MyU <> 2 Then
            fc = UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            PL = PL * fc
        End If

        Return PL
    End Function
    Public Function EstimateFrictionFromSPT(ByRef N60 As Double, ByRef SVE1 As Double, ByRef MyI As ProjectInformation, ByRef IsRad As Boolean) As Double
        ' With On Error Resume Next, a failing statement is skipped and the function still returns
        ' whatever Est_FR holds at that point.
        On Error Resume Next
        Dim Est_FR As Double, SVE_psf As Double
        'Based on Hatanaka and Uchida (1996).  The Japanese code
        SVE_psf = SVE1
        Dim cfc As Double = 0.048 'this is to keep it in skempton values which for medium sand =0.048
        ' If it is not psf, we must change it to psf and scale 0.048
        If MyI.UnitSystem > 1 Then
            ' Brings the stress into the base system (UnitConvert index 0) so that the fixed 0.048
            ' coefficient stays valid.
            SVE_psf = SVE1 * MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S / MOD_UnitConversions.UnitConvert(0).S
        End If
        'convert to kpc
        SVE_psf *= 1000
        ' Worked example: N60 = 20 and a base stress of 1 scaled to 1000 gives 20 / 48 = 0.417,
        ' whose square root is 0.645, so the angle is 25 + 18.1 = 43.1 degrees. For a positive
        ' N60, a zero stress makes the square root infinite, and the cap then returns 55.
        Est_FR = 25 + 28 * Math.Sqrt((N60 / (cfc * SVE_psf)))
        '            power 0.5 may have limitations for SVE < 1000, be careful
        Est_FR = Math.Min(Est_FR, 55)

        'the results are in degrees, convert to radians when requested
        If IsRad = True Then
            Est_FR *= Math.PI / 180.0 '0.01745329252
        End If

        Return Est_FR
    End Function
    ''' <summary>
    ''' Matches the overload above, but also reports the capped angle in degrees before any radian
    ''' conversion.
    ''' </summary>
    Public Function EstimateFrictionFromSPT(ByRef N60 As Double, ByRef SVE1 As Double, ByRef MyI As ProjectInformation, ByRef IsRad As Boolean, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
        On Error Resume Next
        Dim Est_FR As Double, SVE_psf As Double
        'Based on Hatanaka and Uchida (1996).  The Japanese code
        SVE_psf = SVE1
        Dim cfc As Double = 0.048 'this is to keep it in skempton values which for medium sand =0.048
        ' If it is not psf, we must change it to psf and scale 0.048
        If MyI.UnitSystem > 1 Then
            SVE_psf = SVE1 * MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S / MOD_UnitConversions.UnitConvert(0).S
        End If
        'convert to kpc
        SVE_psf *= 1000
        Est_FR = 25 + 28 * Math.Sqrt((N60 / (cfc * SVE_psf)))
        '            power 0.5 may have limitations for SVE < 1000, be careful
        Est_FR = Math.Min(Est_FR, 55)
        ' The report entry is written before the radian conversion, so it always shows degrees
        ' whatever IsRad is.
        MyXL.Add_OneParameterMergeTwoParameterFraction(GREEK_PHI, "SPT", "25 + 28", "", "", "N", "60", Math.Round(cfc, 4) & " " & GREEK_Sigma, "ve", Math.Round(Est_FR, 3), "deg but smaller than 55 deg")

        'the results are in degrees, convert to radians when requested
        If IsRad = True Then
            Est_FR *= Math.PI / 180.0 '0.01745329252
        End If

        Return Est_FR
    End Function
    ''' <summary>
    ''' Builds a reference stress of 100 in unit system 2 and rescales it to the project system. The
    ''' reference divides the effective stress, which makes the ratio dimensionless. Atan returns
    ''' radians, so unlike the methods above, the conversion runs only when degrees are requested.
    ''' </summary>
    Public Function EstimateFrictionFromSPT_Ftc(ByRef N As Double, ByRef SVE1 As Double, ByRef MyI As ProjectInformation, ByRef IsRad As Boolean) As Double
        'this is based on the triaxial compression results
        Dim SVE_psf As Double = 100
        If MyI.UnitSystem <> 2 Then
            SVE_psf *= MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
        End If
        ' Example: N = 20 at an effective stress equal to the reference gives 20 / 32.5 = 0.615.
        ' Raised to 0.34 that is 0.848, and atan gives about 40.3 degrees.
        Dim FRtc As Double = (N / (12.2 + (20.3 * SVE1 / SVE_psf))) ^ 0.34
        FRtc = System.Math.Atan(FRtc)
        If IsRad = False Then
            FRtc *= 180 / Math.PI
        End If
        Return FRtc
    End Function
    Public Function EstimateFrictionFromSPT_Ftc(ByRef N As Double, ByRef SVE1 As Double, ByRef MyI As ProjectInformation, ByRef IsRad As Boolean, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
        'this is based on the triaxial compression results
        Dim SVE_psf As Double = 100
        If MyI.UnitSystem <> 2 Then
            SVE_psf *= MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
        End If
        Dim FRtc As Double = (N / (12.2 + (20.3 * SVE1 / SVE_psf))) ^ 0.34
        ' Logs the bracketed ratio before the 0.34 power is applied. The next entry shows the
        ' angle converted to degrees for display, independent of IsRad.
        MyXL.Add_FractionOneByTwo("a", "1", "N", "SPT", "", "12.2 + 20.3 " & GREEK_Sigma, "ve", "", "/" & Math.Round(SVE_psf, 3), "", "", Math.Round(N / (12.2 + (20.3 * SVE1 / SVE_psf)), 3), " ")
        FRtc = System.Math.Atan(FRtc)
        MyXL.Add_ThreeParameterMerge(GREEK_PHI, "SPT.tc", "atan[", "", "", "", "", "a", "1", "0.34", "", ")", "", "", "", Math.Round(FRtc * 180 / Math.PI, 2), " degrees (Triaxial compression eq)")

        If IsRad = False Then
            FRtc *= 180 / Math.PI
        End If
        Return FRtc
    End Function
    ''' <summary>
    ''' Example: N60 = 10 gives 27.5 + 9.2 = 36.7 degrees. N60 must be positive, because Log10 of
    ''' zero is negative infinity.
    ''' </summary>
    Public Function EstimateFrictionFromSPT_KullhawyChen_2007(ByRef N60 As Double, ByRef IsRAD As Boolean) As Double
        Dim FR As Double
        FR = 27.5 + 9.2 * System.Math.Log10(N60)
        If IsRAD = True Then
            FR = FR * (Math.PI / 180)
        End If
        Return FR
    End Function
    Public Function EstimateFrictionFromSPT_KullhawyChen_2007(ByRef N60 As Double, ByRef IsRAD As Boolean, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
        Dim FR As Double
        FR = 27.5 + 9.2 * System.Math.Log10(N60)
        ' Logs the degree value before the optional radian conversion.
        MyXL.Add_ThreeParameterMerge(GREEK_PHI, "", "27.5", "", "", "+", "", "9.2 log(", "", "", "", "N", "60", "", ")", Math.Round(FR, 3), " deg, Kullhaway-Chen 2007")
        If IsRAD = True Then
            FR = FR * (Math.PI / 180)
        End If

        Return FR
    End Function
    ''' <summary>
    ''' Uses the same expression as EstimateFrictionFromSPT_Ftc, but the caller supplies the
    ''' atmospheric pressure PA in the same units as MySVE, so no unit conversion happens here.
    ''' </summary>
    Public Function EstimateFrictionFromSPT_Kullhawy_Mayne_1990(ByRef N60 As Double, ByRef IsRAD As Boolean, ByRef MySVE As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef PA As Double) As Double
        Dim PHImed As Double
        PHImed = System.Math.Atan(System.Math.Pow(N60 / (12.2 + (20.3 * (MySVE / PA))), 0.34))
        If IsRAD = False Then
            PHImed *= 180 / Math.PI
        End If
        ' Recomputes the denominator and ratio only so they can be reported as the intermediate
        ' terms m1 and m2.
        Dim den As Double = 12.2 + (20.3 * (MySVE / PA))
        Dim fraction As Double = N60 / den
        MyXL.Add_OneParameterMergeTwoParameterFraction("m", "1", "12.2", "", "20.3", GREEK_Sigma, "ve", "p", "a", Math.Round(den, 3), "")
        MyXL.Add_ParenthesesTwoParameterFractionExternalPower("m", "2", "N", "60", "m", "1", "", fraction, "")
        Dim DegRad As String = "deg"
        If IsRAD = False Then
        Else
            DegRad = "rad"
        End If
        ' The final entry shows PHImed after conversion, so its label follows IsRAD.
        MyXL.Add_ThreeParameterMerge(GREEK_PHI, "", "tan", "", "-1", "[(", "", "m", "2", "", ")", "", "", "0.34", "]", Math.Round(PHImed, 3), DegRad)
        Return PHImed
    End Function
    Public Function EstimateFrictionFromSPT_Sabatini_2002(ByRef N160 As Double, ByRef IsRAD As Boolean, ByRef MySVE As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef PA As Double) As Double
        Dim PHImed As Double
        ' Example: N160 = 10 gives sqrt(154) = 12.41, so the angle is 32.4 degrees.
        PHImed = System.Math.Pow(15.4 * N160, 0.5) + 20
        Dim DegRad As String = "deg"
        If IsRAD = False Then

        Else
            PHImed = PHImed * (Math.PI / 180)
            DegRad = "rad"
        End If
        ' Logs the value after the optional conversion, with a matching deg or rad label.
        MyXL.Add_ThreeParameterMerge(GREEK_PHI, "", "15.4", "", "0.5", "", "", "N1", "60", "0.5", "+", "20", "", "", "", Math.Round(PHImed, 3), DegRad)
        Return PHImed
    End Function
    ''' <summary>
    ''' Applies the same form as EstimateFrictionFromSPT, since 48 is 0.048 times 1000. Here,
    ''' though, the stress stays in project units and the constant is rescaled instead. Example in
    ''' unit system 1: N60 = 12 and SVE = 1 give sqrt(12 / 48) = 0.5, so the angle is 25 + 14 = 39
    ''' degrees.
    ''' </summary>
    Public Function EstimateFrictionFromSPT_Clays_Perry_1977(ByRef N60 As Double, ByRef SVE As Double, ByRef MyI As ProjectInformation, ByRef IsRAD As Boolean, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
        Dim UR As Double
        Dim Kp As Double = 48
        If MyI.UnitSystem > 1 Then
            ' UR is the base-to-project stress factor. Dividing Kp by it converts the base-unit
            ' constant to the project system.
            UR = MOD_UnitConversions.UnitConvert(0).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
            Kp = Kp * (1 / UR) '0.33 when metric
        End If

        Dim PHImed As Double = 25 + 28 * Math.Sqrt((N60) / (Kp * SVE))
        MyXL.Add_ThreeParameterMerge(GREEK_PHI, "", "25", "", "", "+", "", "28 (", "", "", "", "N", "60", "", ")", Math.Round(PHImed, 3), " deg, Kullhaway-Chen 2007")
        MyXL.Add_OneParameterMergeOneParamTimesOneParameterByTwoFraction(GREEK_PHI, "cv", "25", "", "28", "", "+", "N", "60", GREEK_Lamda, GREEK_PHI, GREEK_Sigma, "ve", "0.5", Math.Round(PHImed, 3), " degrees")
        MyXL.Add_SimpleEqual(GREEK_Sigma, "ve", Math.Round(SVE, 3), MyI.UnitS)
        MyXL.Add_SimpleEqual(GREEK_Lamda, GREEK_PHI, Math.Round(Kp, 4), "blows/ft" & "/" & MyI.UnitS)

        'the results are in degrees, convert to radians when requested
        If IsRAD = True Then
            PHImed *= Math.PI / 180.0 '0.01745329252
        End If
        Return PHImed
    End Function
    ''' <summary>
    ''' IsRAD is numeric here: zero means FR is in degrees. FR is passed ByVal, so the radian
    ''' conversion does not touch the caller's value.
    ''' </summary>
    Public Function Estimate_KreeseFromFrictionAngle(ByVal FR As Double, ByRef IsRAD As Double, ByRef MyU As Integer) As Double
        Dim Kd As Double
        Dim phif As Double = FR
        If IsRAD = 0 Then
            phif = phif * (Math.PI / 180)
        End If
        ' Example: 35 degrees gives 320 x 0.700 - 152.38 = 71.7. The floor of 10 takes over below
        ' about 26.9 degrees, and it is applied in base units before the unit scaling.
        Kd = (320 * Math.Tan(phif)) - 152.38
        Kd = Math.Max(Kd, 10)
        If MyU > 1 Then
            Kd = Kd * (UnitConvert(0).Fsub / UnitConvert(MyU - 1).Fsub)
        End If
        Return Kd
    End Function
    Public Function Estimate_e50_FromSu(ByRef Su As Double, ByRef MyU As Integer) As Double
        Dim e50 As Double
        ' Converts Su from project units to the base units in which the table's Su values are
        ' expressed.
        Dim SuPSF As Double = Su
        If MyU > 1 Then
            SuPSF = SuPSF * (UnitConvert(MyU - 1).c / UnitConvert(0).c)
        End If
        ' The table holds e50 at 0.03 up to an Su of 200, falls to 0.004 at 7250, and holds that
        ' value out to a very large Su so that realistic inputs fall inside the table.
        Dim Xval(7) As Double
        Dim Yval(7) As Double
        Xval(0) = 0
        Yval(0) = 0.03
        Xval(1) = 200
        Yval(1) = 0.03
        Xval(2) = 500
        Yval(2) = 0.02
        Xval(3) = 800
        Yval(3) = 0.01
        Xval(4) = 1250
        Yval(4) = 0.007
        Xval(5) = 3000
        Yval(5) = 0.005
        Xval(6) = 7250
        Yval(6) = 0.004
        Xval(7) = 7.25 * (10 ^ 11)
        Yval(7) = 0.004
        Dim ii As Integer = 0
        ' When the lookup reports failure, the result falls back to the soft-clay value of 0.03.
        If Find_VALatX(Xval, Yval, SuPSF, e50, ii) = True Then
        Else
            e50 = 0.03
        End If
        Return e50
    End Function
    ''' <summary>
    ''' Chains the SPT-based OCR into the Mayne-Kulhawy sand equation. FR keeps whatever angle unit
    ''' IsRAD declares.
    ''' </summary>
    Public Function Estimate_KoOCR_FrictionalSoils_Mayne_SPT(ByRef N160 As Double, ByRef FR As Double, ByRef SL As Soil, ByRef SVeff1 As Double, ByRef IsRAD As Boolean, ByRef MyI As ProjectInformation) As Double
        Dim OCR As Double
        Dim KO As Double
        OCR = Estimate_OCR_FrictionalSoils_Mayne_SPT(N160, SL, SVeff1, MyI)
        KO = Ko_MayneKullhawy_1982_Sands(OCR, FR, IsRAD)
        Return KO
    End Function
    Public Function Estimate_OCR_FrictionalSoils_Mayne_SPT(ByRef N160 As Double, ByRef SL As Soil, ByRef SVeff1 As Double, ByRef MyI As ProjectInformation) As Double
        Dim OCR As Double
        Dim SIgma_p As Double
        OCR = 1
        SIgma_p = Estimate_SigmaPast_FromSPT(N160, SL, MyI)
        ' A non-positive effective stress leaves OCR at 1. Otherwise OCR is floored at 1, so a
        ' past pressure below the current stress is treated as normally consolidated. Example: a
        ' past pressure of 4 over a stress of 1 gives OCR = 4.
        If SVeff1 > 0 Then
            OCR = SIgma_p / SVeff1
            OCR = System.Math.Max(OCR, 1)
        End If

        Return OCR
    End Function
    ''' <summary>
    ''' Same as the Soil overload above, but takes the soil type code directly.
    ''' </summary>
    Public Function Estimate_OCR_FrictionalSoils_Mayne_SPT(ByRef N160 As Double, ByRef SOILTYPE As Integer, ByRef SVeff1 As Double, ByRef MyI As ProjectInformation) As Double
        Dim OCR As Double
        Dim SIgma_p As Double
        OCR = 1
        SIgma_p = Estimate_SigmaPast_FromSPT(N160, SOILTYPE, MyI)
        If SVeff1 > 0 Then
            OCR = SIgma_p / SVeff1
            OCR = System.Math.Max(OCR, 1)
        End If

        Return OCR
    End Function
    Public Function Estimate_SigmaPast_FromSPT(ByRef N160 As Double, ByRef SL As Soil, ByRef MyI As ProjectInformation) As Double
        Return Estimate_SigmaPast_FromSPT(N160, SL.SoilType, MyI)
    End Function
    Public Function Estimate_SigmaPast_FromSPT(ByRef N160 As Double, ByRef SOILTYPE As Integer, ByRef MyI As ProjectInformation) As Double
        Dim Sigmap As Double
        ' 2.1162 is atmospheric pressure in the unit system 1 stress unit. It is rescaled for
        ' other systems so that the results come out in project units.
        Dim Patmo As Double = 2.1162
        If MyI.UnitSystem <> enumUnitSystem.English Then
            Patmo = Patmo * (UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S)
        End If
        Dim M As Double = 0.6 '0.6 for clay, 0.8 for sand
        If SOILTYPE = 2 Then
            M = 0.8
        End If

        ' Type 3 uses the linear gravel form, and types 0 and 2 use the power form. Any other type
        ' returns zero, which the OCR routines then floor to an OCR of 1.
        If SOILTYPE = 3 Then
            Sigmap = Estimate_SigmaPast_FromSPT_Gravel(N160, Patmo)
        Else
            If SOILTYPE = 0 Or SOILTYPE = 2 Then
                Sigmap = Estimate_SigmaPast_FromSPT(N160, M, Patmo)
            End If

        End If
        Return Sigmap
    End Function
    ''' <summary>
    ''' Example: N160 = 16 with m = 0.8 and the base Patm gives 0.47 x 2.1162 x 9.19, which is about
    ''' 9.14.
    ''' </summary>
    Public Function Estimate_SigmaPast_FromSPT(ByRef N160 As Double, ByRef m As Double, ByRef Patm As Double) As Double
        Return 0.47 * Patm * (N160 ^ m)
    End Function
    ''' <summary>
    ''' Example: N160 = 20 gives 0.15 x 2.1162 x 20 = 6.35.
    ''' </summary>
    Public Function Estimate_SigmaPast_FromSPT_Gravel(ByRef N160 As Double, ByRef Patm As Double) As Double
        Return 0.15 * Patm * N160
    End Function
    ''' <summary>
    ''' Normalises the blow count to one atmosphere. The correction factor is sqrt(Patm / stress)
    ''' raised to CnExp, which is the quarter power for most soils and the square root for type 1.
    ''' Example: N60 = 20 at a stress of 1.0 base unit gives 20 x 1.206 = 24.1, or 29.1 for type 1.
    ''' </summary>
    Public Function SPT_N1_60(ByRef SL As MODsoils.Soil, ByRef N60 As Integer, ByRef SVeff1 As Double, ByRef MyI As ProjectInformation) As Double
        Dim N160 As Double
        Dim Patm As Double = 2.1162
        Dim CnExp As Double = 0.5
        If SL.SoilType = 1 Then
            CnExp = 1
        End If
        ' The floor on the stress keeps shallow or zero stresses from inflating the correction. It
        ' already carries ConvG, so only Patm is rescaled.
        Dim SVmin As Double = SL.gd * MyI.ConvG * 7.5
        If MyI.UnitSystem <> 1 Then
            Patm *= UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S
        End If
        SVmin = System.Math.Max(SVmin, SVeff1)
        N160 = N60 * (System.Math.Sqrt(Patm / SVmin) ^ CnExp)
        Return N160
    End Function
    ''' <summary>
    ''' Same correction, but without a soil record. The stress floor here is the fixed value 0.8625
    ''' in base units, rescaled together with Patm.
    ''' </summary>
    Public Function SPT_N1_60(ByRef SOILTYP As Integer, ByRef N60 As Integer, ByRef SVeff1 As Double, ByRef MyI As ProjectInformation) As Double
        Dim N160 As Double
        Dim Patm As Double = 2.1162
        Dim CnExp As Double = 0.5
        If SOILTYP = 1 Then
            CnExp = 1
        End If
        Dim SVmin As Double = 0.8625
        If MyI.UnitSystem <> 1 Then
            Patm *= UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S
            SVmin *= UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S
        End If
        SVmin = System.Math.Max(SVmin, SVeff1)
        N160 = N60 * (System.Math.Sqrt(Patm / SVmin) ^ CnExp)
        Return N160
    End Function
    ''' <summary>
    ''' Rock always takes the stored E, whatever its model. For other soils, both stress-dependent
    ''' models scale E by (sv / Pref) raised to m, so sv = 4 Pref with m = 0.5 doubles E. A model
    ''' value not listed leaves E at zero.
    ''' </summary>
    Public Function SoilModel_ReturnE(ByRef s As MODsoils.Soil, ByRef sv As Double, ByVal OptConsiderSide As Boolean) As Double
        Dim E As Double

        If s.SoilType = enumSoilType.Rock Then
            E = s.E
        Else
            Select Case s.Model
                Case Is = ModelTypes.Elastic
                    E = s.E
                Case ModelTypes.StressDependentPower
                    E = s.E * ((sv / s.Pref) ^ (s.m))
                Case ModelTypes.StressDependentHyperbolic
                    E = s.E * ((sv / s.Pref) ^ (s.m))
            End Select
        End If
        ' The side ratio applies only to rock, and only when the caller asks for side values.
        If OptConsiderSide = True Then
            If s.SoilType = enumSoilType.Rock Then
                E = E * s.RatioErock_Side
            End If
        End If
        Return E
    End Function
    ''' <summary>
    ''' Uses Su = 0.06 N Pa with a floor. In unit system 1, N = 10 gives 0.06 x 10 x 2116 = 1269.6,
    ''' while N = 1 gives 127, which is raised to the floor of 200. Other systems start from metric
    ''' values and rescale them from UnitConvert index 1. MyU is a Double, hence the CInt.
    ''' </summary>
    Public Function Soil_EST_Su_Nspt(ByRef N As Double, ByRef MyU As Double) As Double
        Dim Su As Double
        Dim Pa As Double = 2116
        Dim SuMin As Double = 200  'The minimum value of Su ( 200 psf)
        If MyU > 1 Then
            SuMin = 10 'in / kpc based on Sc = 2 kpc and Kd=1.0
            Pa = 101.3 '101.3 kpc
            SuMin = SuMin * UnitConvert(1).c / UnitConvert(CInt(MyU - 1)).c
            Pa = Pa * UnitConvert(1).c / UnitConvert(CInt(MyU - 1)).c
        End If
        Su = 0.06 * N * Pa
        Return System.Math.Max(Su, SuMin)
    End Function
    ''' <summary>
    ''' The same estimate with Pa and the floor in thousands of base units, so N = 10 gives 1.27.
    ''' Each step is also written to the report.
    ''' </summary>
    Public Function Soil_EST_Su_Nspt_KSF(ByRef N As Double, ByRef MyU As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
        Dim Su As Double
        Dim Pa As Double = 2.116 'ksf
        Dim SuMin As Double = 0.2  'The minimum value of Su ( 200 psf)
        If MyU > 1 Then
            SuMin = 10 'in / kpc based on Sc = 2 kpc and Kd=1.0
            Pa = 101.3 '101.3 kpc
            SuMin = SuMin * UnitConvert(1).c / UnitConvert(CInt(MyU - 1)).c
            Pa = Pa * UnitConvert(1).c / UnitConvert(CInt(MyU - 1)).c
        End If
        MyXL.Add_TwoParameterMultiply("S", "u", "0.06 N", "SPT", Math.Round(Pa, 5), "", Math.Round(0.06 * N * Pa, 3), MyI.UnitS & " 0.06 N (ksf)")
        MyXL.Add_SimpleEqual("S", "u.min", Math.Round(SuMin, 3), MyI.UnitS & "(min value)")
        ' The floor is applied after the unfloored product has been reported, so the report shows
        ' both values.
        Su = System.Math.Max(0.06 * N * Pa, SuMin)
        MyXL.Add_SimpleEqual("S", "u", Math.Round(Su, 3), MyI.UnitS)
        Return Su
    End Function
    ''' <summary>
    ''' Generalises the 0.06 factor to a caller-supplied lamda, defaulting to 0.065, so N = 10 gives
    ''' 0.065 x 10 x 2.116 = 1.375. Lamda itself is not unit-scaled here.
    ''' </summary>
    Public Function Soil_EST_Su_Nspt_KSF_Extended(ByRef N As Double, ByRef MyI As ProjectInformation, ByRef MyXL As MOD_XmlResults.MyXML_Result, Optional ByRef lamda As Double = 0.065) As Double
        Dim Su As Double
        Dim Pa As Double = 2.116 'ksf
        Dim SuMin As Double = 0.2  'The minimum value of Su ( 200 psf)
        If MyI.UnitSystem > 1 Then
            SuMin = 10 'in / kpc based on Sc = 2 kpc and Kd=1.0
            Pa = 101.3 '101.3 kpc
            SuMin = SuMin * UnitConvert(1).c / UnitConvert(CInt(MyI.UnitSystem - 1)).c
            Pa = Pa * UnitConvert(1).c / UnitConvert(CInt(MyI.UnitSystem - 1)).c
        End If
        MyXL.Add_TwoParameterMultiply("S", "u", GREEK_Lamda & " N", "SPT", Math.Round(Pa, 5), "" & lamda, Math.Round(lamda * N * Pa, 3), MyI.UnitS)
        MyXL.Add_SimpleEqual(GREEK_Lamda, "", Math.Round(lamda, 3), "ksf/bpf adjusted based on units")
        MyXL.Add_SimpleEqual("S", "u.min", Math.Round(SuMin, 3), MyI.UnitS & "(min value)")
        Su = System.Math.Max(lamda * N * Pa, SuMin)
        MyXL.Add_SimpleEqual("S", "u", Math.Round(Su, 3), MyI.UnitS)
        Return Su
    End Function
    ''' <summary>
    ''' Su is the net cone resistance divided by Nk. No floor is applied, so qC below SVT gives a
    ''' negative Su. Example: qC = 20, SVT = 2 and Nk = 15 give 1.2.
    ''' </summary>
    Public Function Soil_EST_Su_qCNK(ByRef SVT As Double, ByRef Nk As Double, ByRef qC As Double) As Double
        Dim Su As Double
        Try
            Su = (qC - SVT) / Nk
        Catch ex As Exception
            Su = 0
        End Try
        Return Su
    End Function
    ''' <summary>
    ''' RATIO is an output: the caller receives the Su/SVE ratio as well as Su. Example: PI = 20 and
    ''' OCR = 2 give 0.184 x 1.741 = 0.320. Only the returned Su is floored at zero.
    ''' </summary>
    Public Function Soil_EST_Su_PI_OCR(ByRef OCR As Double, ByRef SVE As Double, ByRef PIindex As Double, ByRef RATIO As Double) As Double
        Dim Su As Double
        Try
            RATIO = (0.11 + 0.0037 * PIindex) * (OCR ^ 0.8)
            Su = RATIO * SVE
        Catch ex As Exception
            Su = 0
            RATIO = 0
        End Try
        Return System.Math.Max(Su, 0)
    End Function
    ''' <summary>
    ''' K0 is (1 - sin phi) times OCR raised to sin phi, capped at the passive coefficient so it
    ''' cannot exceed passive conditions. FR is ByVal, so converting it to radians stays local.
    ''' Example: 30 degrees with OCR = 4 gives 0.5 x 2 = 1.0.
    ''' </summary>
    Public Function Ko_MayneKullhawy_1982_Sands(ByRef OCR As Double, ByVal FR As Double, ByRef IsRAD As Boolean) As Double
        Dim KO As Double
        Dim KOnc As Double
        Dim Kp As Double
        If IsRAD = False Then
            FR = FR * (Math.PI / 180)
        End If
        Kp = Rankine_Kp(FR, True)
        KOnc = (1 - Math.Sin(FR))
        KO = KOnc * (OCR ^ (Math.Sin(FR)))
        KO = Math.Min(KO, Kp)
        Return KO
    End Function
    ''' <summary>
    ''' Applies the soil's own normally consolidated Ko and OCR exponent. Example: KoNC = 0.5 with
    ''' nOCR = 0.5 and OCR = 4 gives 1.0.
    ''' </summary>
    Public Function Ko_nOCR(ByRef MySL As Soil, ByRef MyOCR As Double) As Double
        Return MySL.KoNC * (MyOCR ^ MySL.nOCR)
    End Function
    Public Sub UsedSoilsInAllDesignSections(ByRef DS() As DesignSection, ByRef B As List(Of Boring), ByRef Iused() As Integer)
        Dim i As Integer
        Dim ISold As Integer
        ISold = DS.GetUpperBound(0)
        Dim iup As Integer = DS.GetUpperBound(0)
        ' Each design section appends its indices to Iused, so any entries already in the array
        ' are kept.
        For i = 0 To iup
            UsedSoils(DS(i), B, Iused)
        Next
        ' Remove repeated index
        ISold = Mod_Math.Array_removeDuplicates(Iused)
        ' Negative indices are removed after de-duplication. The loop walks from the end so that
        ' each removal only shifts positions that have already been checked.
        For i = Iused.GetUpperBound(0) To 0 Step -1
            If Iused(i) < 0 Then
                Mod_Math.Array_RemoveItem(Iused, i)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Appends the soil layer indices of one design section to Iused, growing the array with ReDim
    ''' Preserve. A Nothing array starts from an upper bound of -1.
    ''' </summary>
    Sub UsedSoils(ByRef DS As DesignSection, ByRef B As List(Of Boring), ByRef Iused() As Integer)
        Dim i As Integer
        Dim Imax As Integer
        Dim ISold As Integer

        If Iused Is Nothing Then
            ISold = -1
        Else
            ISold = Iused.GetUpperBound(0)
        End If

        ' Boring mode adds Imax slots and copies layers 1 to Imax, so layer 0 of the boring is
        ' never recorded. Example: an empty Iused with four layers becomes three entries, holding
        ' layers 1 to 3.
        If DS.UseCustomLineMode = False Or DS.LayerLines.Count = 0 Then
            Imax = B(DS.BoringIndex).MyLayers.Count - 1
            ReDim Preserve Iused(ISold + Imax)
            For i = 1 To Imax
                Iused(ISold + i) = B(DS.BoringIndex).MyLayers(i).LayerIndx
            Next
        Else
            Imax = DS.LayerLines.Count - 1
            ReDim Preserve Iused(ISold + Imax + 1)
            For i = 0 To Imax
                Iused(ISold + i + 1) = DS.LayerLines(i).Index
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sets p1 and p2 as outputs. Clays (type 1) take fixed fractions stepped by Su/gt, type 5
    ''' takes a fixed 0.005, and every other type uses Rankine Ka times a unit weight divided by
    ''' 1.3.
    ''' </summary>
    Public Sub Soil_EstPressProp(ByRef s As Soil, ByRef p1 As Double, ByRef p2 As Double, ByRef gammaW As Double, ByRef MyI As ProjectInformation)
        ' p1 is the active horizontal deformation undersuface load,  fraction of the surface load  with depth... tsf / tsf
        'PHI AS......   Friction angle  Deg
        Dim gw As Double = gammaW
        If s.SoilType = 1 Then
            ' The bands are tested in order, so a ratio of exactly 10 falls in the first band.
            ' Example: Su = 1.0 and gt = 0.12 give 8.3, so p1 = 0.04 and p2 = 0.02.
            If s.Su / s.gt <= 10 Then
                p1 = 0.04
                p2 = 0.02
            ElseIf s.Su / s.gt >= 10 And s.Su / s.gt <= 20 Then
                p1 = 0.03
                p2 = 0.015
            Else
                p1 = 0.02
                p2 = 0.01
            End If
        ElseIf s.SoilType = 5 Then
            p1 = 0.005
            p2 = 0.005
        Else

            ' p2 uses the submerged weight (gt minus the water weight) and p1 uses gd. Both are
            ' multiplied by ConvG, and this branch is not rescaled below.
            p2 = Rankine_Ka(s.FR, False) * (s.gt - gw) * MyI.ConvG / 1.3
            p1 = Rankine_Ka(s.FR, False) * s.gd * MyI.ConvG / 1.3

        End If
        ' Only the fixed fractions of types 1 and 5 are in base units, so only they are scaled by
        ' the S/L ratio of the unit convertor.
        If s.SoilType = 1 Or s.SoilType = 5 Then
            'when it is in ksf or MPa, we must change the values accordingly

            If MyI.UnitSystem > 1 Then
                Dim UR = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                p1 = p1 * (UR.S / UR.L)
                p2 = p2 * (UR.S / UR.L)
            End If

        End If

        ' Both outputs are rounded to one more decimal than the project's rounding setting.
        p1 = System.Math.Round(p1, MyI.RoundF + 1)
        p2 = System.Math.Round(p2, MyI.RoundF + 1)

    End Sub

End Module
End Namespace
