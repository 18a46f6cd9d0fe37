' Runs a steel member check that the code reports as following EC3, and writes the outcome into
' the Beam_Check record, the MyResult summary text and the MyCalc calculation log. The section
' class comes first and steers every later branch. Shear then reduces the yield strength used for
' bending, and that value sets the design and characteristic moment resistances. Tension or
' compression buckling results follow, and their outputs feed interaction factors for Eq. 6.61 and
' 6.62 under method 1, method 2 or both. Later stages reuse values left in shared local variables
' by earlier calls, so the order of the calls matters.
Imports GeometryLibNet
Imports Clipper2Lib
Imports System.Net.Http
Imports System.Data.SqlClient
Imports System.Text.Json
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Results leave through B (StressCheckV, VcapXX, VcapYY, MaX, MaY, Pa, StressCheck) and
        ''' through text appended to MyResult and MyCalc. Nothing is returned. A class 4 section
        ''' writes only a message, and a class 1 or 2 section in tension leaves early through Exit
        ''' Sub.
        ''' </summary>
        Private Sub EC7_Analyze(ByRef S As SteelBeam, ByRef B As Beam_Check, ByRef L As BeamLoad, ByRef MyI As ProjectInformation, ByRef C As Steel_Code, ByRef MyCalc As MyXML_Result, ByRef MyResult As String, ByRef MySheet As SheetPile)


            Dim Urt As Integer  ' utilisation ratio for torsional flexural buckling(lowest as possible)
            Dim Urtf As Integer

            ' All three start at S.Fy. Only FModified is later reduced for shear. FNoLocalBuckling
            ' feeds the shear resistances, and FOriginal feeds the axial, buckling and interaction
            ' checks.
            Dim FOriginal As Double
            Dim FNoLocalBuckling As Double
            Dim FModified As Double
            Dim Classes As Integer
            Dim EpsilonModified As Double


            FOriginal = S.Fy
            FModified = S.Fy
            FNoLocalBuckling = S.Fy


            ' 2.6 equals 2(1+0.3), which gives G = E/(2(1+ν)) with Poisson's ratio 0.3. For E =
            ' 210000 this is about 80769. Despite its name, this value is later passed in as the
            ' shear modulus for torsional buckling.
            EpsilonModified = S.E / 2.6 ' shear modulus

            MyResult = MyResult & "Steel section examine according To EC3" & vbCrLf
            '*********************************
            'Step 1 : Class section
            '*********************************
            EC7_Classify_Section(S, L, MyI, Urtf, Classes, Urt, MyCalc, MySheet)

            ' Classes holds whatever the classification call left in it. Each later branch tests
            ' it: 4 stops the analysis, 2 or less enables the plastic interaction moments, and 3
            ' skips them.
            MyResult = MyResult & "Steel section classified As Class " & Classes & vbCrLf


            Dim Np As Double
            Dim NpbRD As Double
            Dim MXcrd As Double
            Dim MyCrd As Double
            Dim MXcrk As Double
            Dim MyCrk As Double
            Dim Ratio As Double
            Dim Aef As Double
            Dim MbkL_Rd_XX As Double
            Dim MbkL_Rd_YY As Double
            Dim Urm As Double
            Dim Urn As Double
            Dim Attitude As Double
            Dim FlexUrm As Double
            Dim FlexUrn As Double
            Dim ACudly As Double
            Dim ACudlz As Double
            Dim FlexMy As Double
            Dim FlexMz As Double
            Dim Relative_Lamda As Double


            Dim Nsd As Double
            Dim Mxsd As Double
            Dim Mysd As Double


            Dim nRD As Double
            Dim MnxRD As Double
            Dim MNyRD As Double


            Dim AggregateStressRatio As Double

            Dim SectionAdequate As String
            Dim Lambda As Double


            Dim CH As Double

            Dim EpsilonFY As Double
            Dim NbRd As Double


            Dim Zero As Integer

            Dim NcrY As Double
            Dim NcrZ As Double


            Dim Ncrpl As Double
            Dim NcrT As Double


            Dim FbRD As Double


            Dim MbRD As Double
            Dim Relative_Lamda_General As Double

            Dim Xlt As Double
            Dim Xltmod As Double

            Dim Npl As Double
            Dim Ncr As Double


            Dim Ncr_TF As Double

            Dim My_cap As Double
            Dim Mz_Cap As Double

            Dim RAT_661 As Double
            Dim RAT_662 As Double

            Dim Kyy As Double
            Dim Kyz As Double
            Dim Kzy As Double
            Dim Kzz As Double

            Dim CriticalStress As Double
            Dim ReductionFactor As Double


            Dim My_Cap2 As Double
            Dim MZ_Cap2 As Double
            Dim My_Cap3 As Double
            Dim Mz_Cap3 As Double
            Dim Axial_Capacity2 As Double
            Dim Axial_Capacity3 As Double
            Dim Axial_Capacity4 As Double
            Dim Axial_Capacity5 As Double
            Dim NzSd As Double


            ' The class 4 branch writes only the message and leaves every field of B unchanged.
            If Classes = 4 Then
                '***********************************************
                'Not possible to analyze class 4 sections
                '***********************************************


                MyResult = MyResult & "Class 4 section cannot be analyzed." & vbCrLf
                MyCalc.Add_SimpleText("Class 4 sections cannot be analyzed.")
            Else

                MyCalc.Add_TwoParameterFraction("Shear modulus G", "", "E", "", "2(1+0.3)", "", CStr(Math.Round(EpsilonModified, MyI.RoundF)), MyI.UnitFy)

                ' Permanent and variable moments are summed before the absolute value is taken, so
                ' opposite signs cancel. For Mx = -30 and MxDL = 10 the result is |-20| = 20.
                Mxsd = L.Mx + L.MxDL
                Mysd = L.Myy + L.MyDL

                Mxsd = Math.Abs(Mxsd)
                Mysd = Math.Abs(Mysd)


                ' Positive P is treated as compression. Zero or negative P takes the tension path
                ' further down.
                Nsd = L.P

                '**************************
                'Shear buckling neglected
                '**************************

                'Shear area


                Dim V_PlRD_Y As Double
                Dim V_PlRD_Z As Double


                Dim AvX As Double

                ' The area from EC7_ShearArea_Avx serves the y-direction shear resistance and the
                ' area from EC7_ShearArea_Avy serves z. The pairing with Vx and Vy below follows
                ' the same order.
                AvX = EC7_ShearArea_Avx(S, MyCalc, MyI, MySheet)


                Dim AvY As Double = EC7_ShearArea_Avy(S, MyCalc, MyI)


                'Shear capacity
                V_PlRD_Y = EC7_Shear_VplRD(AvX, FNoLocalBuckling, C, MyI, MyCalc, "y")
                V_PlRD_Z = EC7_Shear_VplRD(AvY, FNoLocalBuckling, C, MyI, MyCalc, "z")

                'Utilization of capacity
                Dim RatV_Y = Math.Abs(L.Vx) / V_PlRD_Y
                ' Each ratio is the absolute shear force divided by its plastic shear resistance.
                ' For example, Vx = 50 against V_PlRD_Y = 200 gives 0.25.
                Dim RatV_Z = Math.Abs(L.Vy) / V_PlRD_Z

                MyCalc.Add_TwoParameterFractionExtended("Shear capacity stress check RAT", "vy", "V", "y.ed", "", "V", "yRD", "", CStr(Math.Round(RatV_Y, 3)), " ")
                MyCalc.Add_TwoParameterFractionExtended("Shear capacity stress check RAT", "vz", "V", "z.ed", "", "V", "zRD", "", CStr(Math.Round(RatV_Z, 3)), " ")


                ' The governing shear ratio is stored on its own and does not enter the final
                ' StressCheck.
                B.StressCheckV = Math.Max(CDbl(RatV_Y), CDbl(RatV_Z))

                MyCalc.Add_TwoParameterMaxComma("Shear stress check RAT", "V", "RAT", "vy", "RAT", "vz", CStr(Math.Round(B.StressCheckV, 3)), " ")
                Dim ReduVplY = EC7_ReductionInMomentCap_DueToShear(L.Vx, V_PlRD_Y, MyCalc, "y")
                Dim ReduVplz = EC7_ReductionInMomentCap_DueToShear(L.Vy, V_PlRD_Z, MyCalc, "z")


                ' Only the larger of the two shear reductions is applied, and it is applied to
                ' bending about both axes.
                Dim ReductionInMomenstCapDueToShear = Math.Max(ReduVplY, ReduVplz)

                If ReductionInMomenstCapDueToShear > 0 Then
                    MyCalc.Add_SimpleEqual("Maximum reduction If yield strength due To shear RED", "max", CStr(Math.Round(ReductionInMomenstCapDueToShear, 3)), " ")
                End If


                ' For Fy = 355 and a reduction of 0.2, the yield strength used for bending becomes
                ' 284. The clamp keeps the result from going negative when the reduction exceeds
                ' 1.
                FModified = FModified * (1 - ReductionInMomenstCapDueToShear)
                FModified = Math.Max(FModified, 0)
                If ReductionInMomenstCapDueToShear > 0 Then

                    MyCalc.Add_ThreeParameterMerge("Reduced steel strength For bending F", "ym", "F", "y", "", "", "(", "1", "", "", "-", "RED", "max", "", ")", Math.Round(FNoLocalBuckling, MyI.RoundF), 1, Math.Round(ReductionInMomenstCapDueToShear, 3), CStr(Math.Round(FModified, MyI.RoundF)), MyI.UnitFy)

                End If

                B.VcapXX = V_PlRD_Y
                B.VcapYY = V_PlRD_Z

                ' When shear leaves no bending strength, StressCheck is set to 100 to mark the
                ' section as failing. All capacity checks are skipped, and no ratio line is added
                ' to MyResult.
                If FModified = 0 Then
                    B.StressCheck = 100
                Else
                    ' Design resistances divide by GammaM0 and carry the "pl"/"RD" labels.
                    MXcrd = EC7_Moment_Mcrd_XX(S, FModified, C, MyI, Classes, C.GammaM0, MyCalc, "pl", "RD")
                    MyCrd = EC7_Moment_Mcrd_YY(S, FModified, C, MyI, Classes, C.GammaM0, MyCalc, "pl", "RD")

                    ' The same moments are computed again with a partial factor of 1, giving
                    ' characteristic values that the Eq. 6.61/6.62 checks later divide by GammaM1
                    ' themselves.
                    MXcrk = EC7_Moment_Mcrd_XX(S, FModified, C, MyI, Classes, 1, MyCalc, "", "RK")
                    MyCrk = EC7_Moment_Mcrd_YY(S, FModified, C, MyI, Classes, 1, MyCalc, "", "RK")


                    ' This is the squash load using the unreduced yield strength and MyI.ConvFY
                    ' for unit conversion. It is not divided by a partial factor here.
                    NpbRD = S.A * FOriginal * MyI.ConvFY

                    MyCalc.Add_TwoParameterMultiply("N", "cRD", "A", "st", "F", "y", CStr(Math.Round(NpbRD, MyI.RoundF)), MyI.UnitF & " Eq. 6.10")

                    ' Only class 1 and 2 sections get the axial-reduced plastic moments. For class
                    ' 3, MnxRD and MNyRD keep their default of 0 when they are copied into B.MaX
                    ' and B.MaY below.
                    If Classes <= 2 Then


                        EC7_Moment_Class_1_2_MnyRD_XX(S, FOriginal, C, MyI, MXcrd, MyCrd, L.P, NpbRD, MnxRD, MNyRD, MyCalc)

                    End If

                    ' These values are provisional, because each later branch that completes
                    ' (tension class 1/2, method 1 or method 2) overwrites them.
                    B.MaX = MnxRD
                    B.MaY = MNyRD


                    If Nsd <= 0 Then

                        'Tension === Calculations


                        'Section capacity tension
                        NpbRD = EC7_Tension_NplRD(S, FOriginal, C, MyI, MyCalc)


                        'Overall

                        If Classes <= 2 Then


                            ' The combined tension and bending check returns the final ratio and
                            ' also supplies the moment capacities stored in B.
                            B.StressCheck = EC7_Combined_Check_Class_1_2(S, Nsd, NpbRD, Math.Abs(Mxsd), MnxRD, Math.Abs(Mysd), MNyRD, MyCalc, MyI, MbkL_Rd_XX, MbkL_Rd_YY)
                            B.Pa = NpbRD
                            B.MaX = MbkL_Rd_XX
                            B.MaY = MbkL_Rd_YY


                            ' Leaving here skips the buckling and interaction work, and also skips
                            ' the capacity and ratio lines that are otherwise appended to
                            ' MyResult.
                            Exit Sub


                        Else
                            ' A class 3 member in tension records its tension resistance and then
                            ' carries on through the compression buckling and interaction steps
                            ' below.
                            B.Pa = NpbRD



                        End If
                    End If


                    '*********************
                    'Axial compression
                    '*********************


                    '==============================
                    'Special considerations
                    'Torsion, current code does not consider torsion!
                    '==============================

                    MyCalc.Add_SimpleText("Examine compression buckling according To section 6.3.1.1:")




                    ' Besides NbRd, this call supplies Aef, MbkL_Rd_XX/YY, Urm, Urn and Attitude
                    ' through its arguments. Several of these are used later as axial and moment
                    ' resistances in the interaction stage.
                    NbRd = EC7_Design_CompressionBuckling_NbRd(S, B, Nsd, FOriginal, MyI, C.GammaM1, Aef, MbkL_Rd_XX, MbkL_Rd_YY, Urm, Urn, Attitude, MyCalc)



                    MyCalc.Add_SimpleEqual("N", "bRD", CStr(Math.Round(NbRd, MyI.RoundF)), MyI.UnitF)


                    '*************************
                    'Column fexual buckling
                    '*************************


                    MyCalc.Add_SimpleText("Examine flexural buckling according to section 6.3.1.1 and 6.3.1.3:")


                    ' The flexural buckling call likewise supplies FlexUrm, FlexUrn, FlexMy and
                    ' FlexMz. They are paired with the compression-buckling outputs at the start
                    ' of section 6.3.3.
                    FbRD = EC7_FlexuralBuckling_NbRd(S, B, Nsd, FOriginal, MyI, C.GammaM1, FlexUrm, FlexUrn, ACudly, ACudlz, FlexMy, FlexMz, MyCalc)

                    MyCalc.Add_SimpleEqual("N", "FbRD", CStr(Math.Round(FbRD, MyI.RoundF)), MyI.UnitF)

                    ' Torsional-flexural buckling is computed only for section types 0 and 3. Its
                    ' result is reported but not used by any later check.
                    If S.Type = 0 Or S.Type = 3 Then

                        MyCalc.Add_SimpleText("Examine torsional  and torsional flexural buckling according to section 6.3.1.4:")

                        Dim TorsionalFlexuralBucklingCapacity = EC7_TorsionalFlexural_NbRd(S, B, FOriginal, MyI, C.GammaM1, MyCalc)

                        MyCalc.Add_SimpleEqual("N", "ctRD", CStr(Math.Round(TorsionalFlexuralBucklingCapacity, MyI.RoundF)), MyI.UnitF)

                    End If

                    ' Recomputed because the class 3 tension path may have replaced NpbRD with the
                    ' tension resistance. The interaction checks need the compressive squash load.
                    NpbRD = S.A * FOriginal * MyI.ConvFY

                    '********************************************
                    'Section 6.3.3 Member subjected to bending and axial compression
                    '********************************************

                    Dim Ncr_min As Double = Math.Min(Urn, FlexUrm)
                    ' Ncr_min and Ncr_max take the smaller of the paired buckling values and feed
                    ' Eq. 6.61 and 6.62 respectively. The two moment resistances take the larger
                    ' of each pair.
                    Dim Ncr_max As Double = Math.Min(Attitude, FlexUrn)
                    Dim My_pl_RD As Double = Math.Max(MbkL_Rd_YY, FlexMy)
                    Dim Mz_pl_RD As Double = Math.Max(Urm, FlexMz)


                    '***********************************************
                    'Interaction factors Kyy, Kyz, Kzy, Kzz according method 1
                    'Annex c
                    ' A for build up sections the values Kyy and Kyz cannot be negative
                    ' For I and channel shaped sections
                    '***********************************************
                    ReductionFactor = 1


                    ' InteractionMethod 0 runs both this block and the method 2 block. With any
                    ' value other than 0, 1 or 2, neither block runs, RAT_661 and RAT_662 stay 0,
                    ' and StressCheck ends at 0.
                    If C.InteractionMethod = 1 Or C.InteractionMethod = 0 Then

                        MyCalc.Add_SimpleText("EC3 annex considers interaction method 1 factors:")


                        '********************************************
                        ' C.3 lateral torsional buckling
                        '********************************************

                        MyCalc.Add_SimpleText("Examine lateral torsional buckling:")

                        ' CH returned here is passed to the method 1 interaction factors as the
                        ' lateral torsional reference slenderness term.
                        CH = EC7_LateralTorsional_Lamda0(S, FOriginal, B, Classes, MyI, Nsd, MyCalc)


                        '*************************************
                        ' Elastic critical force for flexural buckling for Iy and Iz
                        '**************************************

                        MyCalc.Add_SimpleText("Calculate euler elastic buckling loads NcrY, NcrZ")

                        ' Effective lengths are Lx·Kx about the strong axis (Ixx) and Ly·Ky about
                        ' the weak axis (Iyy).
                        NcrY = Euler_Buckling_Load(S.E, S.Ixx, B.Lx * B.Kx, MyI, MyCalc, "crY", "y", "yy", "N")
                        NcrZ = Euler_Buckling_Load(S.E, S.Iyy, B.Ly * B.Ky, MyI, MyCalc, "crZ", "z", "zz", "N")

                        '*********************************************
                        ' Elastic critical force for torsional buckling
                        '********************************************

                        MyCalc.Add_SimpleText("Calculate elastic torsional buckling force NcrT")
                        ' Uses E/2.6 as G, so changing that line changes NcrT and Ncr_TF.
                        NcrT = EC7_TorsiolalBuckling_NcrT(S, B, EpsilonModified, MyI, MyCalc)
                        MyCalc.Add_SimpleEqual("Torsional buckling resistance N", "cRT", CStr(Math.Round(NcrT, MyI.RoundF)), MyI.UnitF)


                        '**********************************************
                        'Elastic critical force for flexural torsional buckling
                        '***********************************************

                        MyCalc.Add_SimpleText("Calculate elastic torsional flexural buckling force NcrT")
                        ' Only NcrY is combined with NcrT here, and only NcrT goes on to the
                        ' interaction factors.
                        Ncr_TF = EC7_TorsionalFlexural_NcrTF(S, NcrT, NcrY, MyCalc, MyI)
                        MyCalc.Add_SimpleEqual("Torsional flexural buckling resistance N", "cRTF", CStr(Math.Round(Ncr_TF, MyI.RoundF)), MyI.UnitF)


                        ' ReductionFactor starts at 1 before this call. When method 2 runs alone,
                        ' it calls this routine itself before its combined checks.
                        MbRD = EC7_LateralTorsionalBucklign_MbRd(S, FOriginal, B, Classes, MyI, C.GammaM1, ReductionFactor, MyCalc)


                        ' Calculate factor kyy  module P6 chapter6.3.3
                        EC7_Interaction_Factor_Kii_Method1(S, B, Classes, FOriginal, MyI, Nsd, NcrY, NcrZ, NcrT, NpbRD, Ncr_min, Ncr_max, ReductionFactor, C.GammaM1, C.GammaM0, Mxsd, Mysd, MXcrd, MyCrd, CH, My_pl_RD, Mz_pl_RD, Kyy, Kzz, Kzy, Kyz, MyCalc)
                        'Check for compression buc
                        RAT_661 = EC7_CombinedCheck_General_EQ_661(Nsd, Ncr_min, NpbRD, Kyy, Mxsd, 0, ReductionFactor, MXcrk, Kyz, Mysd, 0, MyCrk, C.GammaM1, MyCalc, MyI, My_cap, Mz_Cap, Axial_Capacity2)


                        ' Eq. 6.62 uses Ncr_max and the Kzy/Kzz factors. The zero arguments in
                        ' both checks mean no moment shift is added to either axis. Each check
                        ' also returns its own capacities through its final three arguments.
                        RAT_662 = CDbl(EC7_CombinedCheck_General_EQ_662(Nsd, Ncr_max, NpbRD, Kzy, Mxsd, 0, ReductionFactor, MXcrk, Kzz, Mysd, 0, MyCrk, C.GammaM1, MyCalc, MyI, My_Cap2, Mz_Cap2, Axial_Capacity3))


                        ' The method 1 governing ratio is kept apart so that, when both methods
                        ' run, it can be compared with the method 2 ratios at the end.
                        AggregateStressRatio = Math.Max(RAT_661, RAT_662)



                        ' The smaller of the two equations' capacities governs each quantity.
                        B.MaX = Math.Min(My_cap, My_Cap2)
                        B.MaY = Math.Min(Mz_Cap, Mz_Cap2)
                        B.Pa = Math.Min(Axial_Capacity2, Axial_Capacity3)
                        MyCalc.Add_SimpleEqual("Strong axis moment capacity M", "y.cap", CStr(Math.Round(B.MaX, MyI.RoundM)), MyI.UnitM)
                        MyCalc.Add_SimpleEqual("Weax axis moment capacity M", "z.cap", CStr(Math.Round(B.MaY, MyI.RoundM)), MyI.UnitM)
                        MyCalc.Add_SimpleText("End of calculations for interaction method 1.")

                    End If

                    If C.InteractionMethod = 2 Or C.InteractionMethod = 0 Then

                        MyCalc.Add_SimpleText("EC3 annex considers interaction method 2 factors:")

                        ' When both methods run, method 2 reuses MbRD and ReductionFactor as left
                        ' by the method 1 call, so that call is repeated only for method 2 alone.
                        If C.InteractionMethod = 2 Then MbRD = EC7_LateralTorsionalBucklign_MbRd(S, FOriginal, B, Classes, MyI, C.GammaM1, ReductionFactor, MyCalc)


                        ' Section types 0 and 3 use the factors for members susceptible to
                        ' torsional deformation, and all other types use the no-torsion factors.
                        If S.Type = 0 Or S.Type = 3 Then
                            EC7_Interaction_Factor_Kii_Method2_Torsion(S, B, Classes, FOriginal, MyI, Nsd, NpbRD, Ncr_min, Ncr_max, C.GammaM1, My_pl_RD, Mz_pl_RD, Kyy, Kzz, Kzy, Kyz, MyCalc)
                        Else

                            EC7_Interaction_Factor_Kii_Method2_NoTorsion(S, B, Classes, FOriginal, MyI, Nsd, NpbRD, Ncr_min, Ncr_max, C.GammaM1, My_pl_RD, Mz_pl_RD, Kyy, Kzz, Kzy, Kyz, MyCalc)

                        End If

                        'interaction
                        RAT_661 = EC7_CombinedCheck_General_EQ_661(Nsd, Ncr_min, NpbRD, Kyy, Mxsd, 0, ReductionFactor, MXcrk, Kyz, Mysd, 0, MyCrk, C.GammaM1, MyCalc, MyI, My_cap, Mz_Cap, Axial_Capacity4)

                        ' These calls overwrite RAT_661 and RAT_662 and the shared capacity
                        ' variables. That is why the method 1 results were copied into B and
                        ' AggregateStressRatio beforehand.
                        RAT_662 = CDbl(EC7_CombinedCheck_General_EQ_662(Nsd, Ncr_max, NpbRD, Kzy, Mxsd, 0, ReductionFactor, MXcrk, Kzz, Mysd, 0, MyCrk, C.GammaM1, MyCalc, MyI, My_Cap2, Mz_Cap2, Axial_Capacity5))


                        Dim MyCapMethod2 As Double = Math.Min(My_cap, My_Cap2)
                        Dim MzCapMethod2 As Double = Math.Min(Mz_Cap, Mz_Cap2)
                        Dim AxialCapMethod2 As Double = Math.Min(Axial_Capacity4, Axial_Capacity5)
                        ' When method 2 runs alone its capacities go straight to B. When both
                        ' methods run, each capacity becomes the smaller of the two methods'
                        ' values.
                        If C.InteractionMethod <> 0 Then
                            B.MaX = MyCapMethod2
                            B.MaY = MzCapMethod2
                            B.Pa = AxialCapMethod2
                            MyCalc.Add_SimpleEqual("Strong axis moment capacity M", "y.cap", CStr(Math.Round(B.MaX, MyI.RoundM)), MyI.UnitM)
                            MyCalc.Add_SimpleEqual("Weax axis moment capacity M", "z.cap", CStr(Math.Round(B.MaY, MyI.RoundM)), MyI.UnitM)
                            MyCalc.Add_SimpleEqual("Axial capacity N", "cap", CStr(Math.Round(B.Pa, MyI.RoundDX)), MyI.UnitF)
                        Else

                            MyCalc.Add_SimpleEqual("Method 2 Strong axis moment capacity M", "y2.cap", CStr(Math.Round(MyCapMethod2, MyI.RoundM)), MyI.UnitM)
                            MyCalc.Add_SimpleEqual("Method 2 Weax axis moment capacity M", "z2.cap", CStr(Math.Round(MzCapMethod2, MyI.RoundM)), MyI.UnitM)
                            MyCalc.Add_SimpleEqual("Method 2 Axial capacity N", "2.cap", CStr(Math.Round(AxialCapMethod2, MyI.RoundDX)), MyI.UnitF)


                            ' For example, method 1 strong-axis capacity 120 and method 2 capacity
                            ' 110 give B.MaX = 110.
                            B.MaX = Math.Min(MyCapMethod2, B.MaX)
                            B.MaY = Math.Min(MzCapMethod2, B.MaY)
                            B.Pa = Math.Min(AxialCapMethod2, B.Pa)

                            MyCalc.Add_SimpleEqual("Strong axis moment capacity M", "y.cap", CStr(Math.Round(B.MaX, MyI.RoundM)), MyI.UnitM)
                            MyCalc.Add_SimpleEqual("Weax axis moment capacity M", "z.cap", CStr(Math.Round(B.MaY, MyI.RoundM)), MyI.UnitM)
                            MyCalc.Add_SimpleEqual("Axial capacity N", "cap", CStr(Math.Round(B.Pa, MyI.RoundDX)), MyI.UnitF)

                        End If

                        MyCalc.Add_SimpleText("End of calculations for interaction method 2.")

                    End If

                    ' MyResult always receives the ratios from the last interaction block that
                    ' ran. When both methods run, these are the method 2 values.
                    MyResult = MyResult & "Strong axis moment capacity My.cap= " & CStr(Math.Round(B.MaX, MyI.RoundM)) & MyI.UnitM & vbCrLf
                    MyResult = MyResult & "Weax axis moment capacity Mz.cap= " & CStr(Math.Round(B.MaY, MyI.RoundM)) & MyI.UnitM & vbCrLf
                    MyResult = MyResult & "Stress check Eq. 6.61 RAT1= " & CStr(Math.Round(RAT_661, 3)) & vbCrLf
                    MyResult = MyResult & "Stress check Eq. 6.62 RAT2= " & CStr(Math.Round(RAT_662, 3)) & vbCrLf

                    B.StressCheck = Math.Max(RAT_661, RAT_662)

                    ' When both methods run, the overall ratio is the larger across them. Method 1
                    ' at 0.82 with method 2 at 0.75 and 0.90 gives 0.90.
                    If C.InteractionMethod = 0 Then B.StressCheck = Math.Max(B.StressCheck, AggregateStressRatio)

                    SectionAdequate = ", section is adequate."

                    ' A ratio of exactly 1 still counts as adequate, and only values above 1 are
                    ' flagged as overstressed.
                    If B.StressCheck > 1 Then SectionAdequate = ", N.G. section is overstressed!"

                    MyResult = MyResult & "Critical stress check RAT= " & CStr(Math.Round(B.StressCheck, 3)) & SectionAdequate & vbCrLf

                    MyCalc.Add_SimpleEqual("Critical combined stress check RAT", "", CStr(Math.Round(B.StressCheck, 3)), SectionAdequate)

                End If

            End If


        End Sub

    End Class
End Module
End Namespace
