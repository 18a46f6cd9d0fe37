Imports System.Math
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_SheetPiles

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator


#Region "IS800 Analyze Beam Section and Stresses"
        ''' <summary>
        ''' Checks a section to IS800-2007 and fills B with the shear ratio, the capacities and the
        ''' governing combined ratio. It appends a summary to MyResult and the detailed steps to
        ''' MyCalc. Class 4 sections stop right after classification.
        ''' </summary>
        Private Sub IS800_2007_Analyze(ByRef S As SteelBeam, ByRef B As Beam_Check, ByRef L As BeamLoad, ByRef MyI As ProjectInformation, ByRef C As Steel_Code, ByRef MyCalc As MyXML_Result, ByRef MyResult As String)


            Dim B_Tension As Double = S.Fy ' B-1 Tension in yielding in the gross section
            Dim B_Shear As Double = S.Fy ' B-2 Shear  Section 8.4 in IS:800-2007
            Dim B_Buckling As Double = S.Fy ' B-3 buckling
            ' This is G = E / (2(1 + 0.3)) with Poisson's ratio 0.3. For example, E = 200000 gives
            ' G ≈ 76923 in the same units.
            Dim E_shear As Double = S.E / (2.60)

            MyResult = MyResult & "Steel section examine according To IS800-2007" & vbNewLine
            'classification of steel section
            Dim Yc As Double
            ' The classify call fills these in signature order: Y1 = web class, y2 = section
            ' class, Y = flange class. For pipes only y2 is set, so Y1 and Y stay 0.
            Dim Y As Integer, Y1 As Integer, y2 As Integer
            IS800_2007_Classify_Section(S, L, MyI, Y1, y2, Y, MyCalc)
            MyResult = MyResult & "Steel section classified As Class " & y2 & vbNewLine

            'Class 4 sections
            If y2 = 4 Then ' 8.32
                ' Exiting here leaves every capacity and stress field of B untouched by this call.
                MyResult = MyResult & "Class 4 section cannot be analyzed." & vbNewLine
                MyCalc.Add_SimpleText("Class 4 sections cannot be analyzed.")
                ''buckling analysis required
                Exit Sub
            End If

            Dim Mx As Double, My As Double, N As Double, Nrd As Double, Mry As Double, Mrz As Double, Tau As Double, Vplrd As Double, Mvz As Double, Mvy As Double, Vzplrd As Double, Vyplrd As Double

            'Shear stress. Steel strength according to VONM in case of shear

            MyCalc.Add_TwoParameterFraction("Shear modulus G", "", "E", "", "2(1+0.3)", "", System.Math.Round(E_shear, MyI.RoundF), MyI.UnitFy)
            MyCalc.Add_SimpleText("z= strong axis, y= weak axis")


            ' Live and dead moments are summed before taking the absolute value, so a negative
            ' dead moment can offset a positive live one. After this only magnitudes are used.
            Mx = L.Mx + L.MxDL
            My = L.Myy + L.MyDL
            Mx = Abs(Mx)
            My = Abs(My)
            N = L.P

            'Plastic Shear resistance according to EC3. Vpl,y.rd and Vpl,z.rd
            Dim Avy As Double
            Dim Avz As Double

            Avy = EC7_ShearArea_Avx(S, MyCalc, MyI, Nothing) ' according to Eurocode 3
            Avz = EC7_ShearArea_Avy(S, MyCalc, MyI)
            '
            Vzplrd = EC7_Shear_VplRD(Avy, B_Shear, C, MyI, MyCalc, "z") 'according to Eurocode 3
            Vyplrd = EC7_Shear_VplRD(Avz, B_Shear, C, MyI, MyCalc, "y")

            Dim Sry As Double
            Dim Srz As Double
            'check shear capacity
            Sry = Math.Abs(L.Vx) / Vzplrd
            Srz = Math.Abs(L.Vy) / Vyplrd
            MyCalc.Add_TwoParameterFractionExtended("Shear capacity stress check RAT", "vy", "V", "y.ed", "", "V", "zRD", "", System.Math.Round(Sry, 3), " ")
            MyCalc.Add_TwoParameterFractionExtended("Shear capacity stress check RAT", "vz", "V", "z.ed", "", "V", "yRD", "", System.Math.Round(Srz, 3), " ")

            ' The reported shear ratio is the worse of the two directions.
            B.StressCheckV = Max(Sry, Srz)

            MyCalc.Add_TwoParameterMaxComma("Shear stress check RAT", "V", "RAT", "vy", "RAT", "vz", System.Math.Round(B.StressCheckV, 3), " ")


            Dim red_Vy As Double
            Dim red_Vz As Double

            red_Vz = IS800_ReductionInMomentCap_DueToShear(L.Vx, Vzplrd, MyCalc, "z")
            red_Vy = IS800_ReductionInMomentCap_DueToShear(L.Vy, Vyplrd, MyCalc, "y")

            Dim max_red_shear As Double

            ' One reduction, the larger of the two directions, is applied to the yield strength
            ' for bending about both axes.
            max_red_shear = Max(red_Vz, red_Vy)
            If max_red_shear > 0 Then
                MyCalc.Add_SimpleEqual("Maximum reduction If yield strength due To shear RED", "max", System.Math.Round(max_red_shear, 3), " ")
            End If


            Dim Ft As Double
            ' For example, Fy = 250 and RED = 0.2 give Ft = 250 × 0.8 = 200.
            Ft = B_Tension * (1 - max_red_shear) ' EC3 Clause 6.2.8.2
            ' A reduction above 1 would make Ft negative, so it is clamped at 0. Ft = 0 then takes
            ' the overstressed path below.
            Ft = Max(Ft, 0) 'set to zero if the maximum reduction is one

            If max_red_shear > 0 Then
                MyCalc.Add_ThreeParameterMerge("Reduced steel strength For bending F", "ym", "F", "y", "", "", "(", "1", "", "", "-", "RED", "max", "", ")", System.Math.Round(B_Tension, MyI.RoundF), 1, System.Math.Round(max_red_shear, 3), System.Math.Round(Ft, MyI.RoundF), MyI.UnitFy)
            End If

            Dim Mpl_z As Double
            Dim Mpl_y As Double
            Dim MayRed As Double
            Dim MazRed As Double

            ' The shear capacities are stored before the Ft test, so they are set even when
            ' bending capacity is zero.
            B.VcapXX = Vzplrd ' only shear resistance as applied load
            B.VcapYY = Vyplrd
            If Ft = 0 Then
                ' 100 marks the section as failed outright. The capacity and verdict lines at the
                ' end are not written on this path.
                B.StressCheck = 100
            Else
                Mpl_z = EC7_Moment_Mcrd_XX(S, Ft, C, MyI, y2, C.GammaM0, MyCalc, "plz", "RD") 'yield moment
                Mpl_y = EC7_Moment_Mcrd_YY(S, Ft, C, MyI, y2, C.GammaM0, MyCalc, "ply", "RD") 'yield moment
                MayRed = EC7_Moment_Mcrd_XX(S, Ft, C, MyI, y2, 1, MyCalc, "", "zRK")
                MazRed = EC7_Moment_Mcrd_YY(S, Ft, C, MyI, y2, 1, MyCalc, "", "yRK")
                Dim Nplrd As Double
                ' The axial resistance uses the unreduced strength, not Ft. ConvFY brings A × Fy
                ' into force units.
                Nplrd = S.A * B_Tension * MyI.ConvFY
                MyCalc.Add_TwoParameterMultiply("N", "cRD", "A", "st", "F", "y", System.Math.Round(Nplrd, MyI.RoundF), MyI.UnitF & " Elastic axial strength")

                Dim Mdz As Double, Mdy As Double

                Mdz = IS800_Moment_Mdz(S, B_Shear, Ft, C, MyI, y2, Y, C.GammaM0, MyCalc, N, Vzplrd, L.Vx, B)  ' EC3 clause 6.2.5.(3) 
                Mdy = IS800_Moment_Mdy(S, B_Shear, Ft, C, MyI, y2, Y, C.GammaM0, MyCalc, N, Vyplrd, L.Vy, B)

                Dim Mndz As Double, Mndy As Double
                ' Class 1 and 2 sections use the moment capacity reduced for axial load. A
                ' negative reduced value falls back to the full plastic moment.
                If y2 <= 2 Then ' clause 8.2.1 for class 1 or 2 sections

                    MyCalc.Add_SimpleText("Class 2 section moment capacity")
                    Mndz = IS800_Moment_Mndz_StrongAxis(S, B_Shear, Ft, C, MyI, y2, C.GammaM0, MyCalc, Mdz, N)
                    Mndy = IS800_Moment_Mndy_weakAxis(S, B_Shear, Ft, C, MyI, y2, C.GammaM0, MyCalc, Mdy, N)

                    If Mndz >= 0 Then ' May with axial load
                        B.MaX = Min(Mndz, Mdz)
                        MyCalc.Add_TwoParameterMinComma("M", "ry", "M", "ndy", "M", "dy", System.Math.Round(B.MaX, MyI.RoundM), MyI.UnitM)
                    Else
                        B.MaX = Mpl_z  ' not with axial load
                    End If
                    If Mndy >= 0 Then ' May with axial load
                        B.MaY = Min(Mndy, Mdy)
                    Else
                        B.MaY = Mpl_y  ' not with axial load
                    End If
                Else
                    MyCalc.Add_SimpleText("Class 3 use elastic strength")
                    ' Class 3 sections use the design moments directly, with no axial reduction.
                    B.MaX = Mdz
                    B.MaY = Mdy
                End If

                ' Nplrd is overwritten here with the tension resistance. That is why it is
                ' recomputed before the combined checks further down.
                If N <= 0 Then 'No tension is applied. Search for max tension acceptable. N>S.A*B_Tension)
                    Nplrd = EC7_Tension_NplRD(S, B_Tension, C, MyI, MyCalc)

                    If y2 <= 2 Then
                        'Check stress acc to IS800 Equation 9.3.1 (Limit of elastic resistance ) for class 1 and 2 sections
                        Dim FyTC As Double
                        ' This strength uses Ft, so a shear reduction also lowers the axial limit
                        ' in the class 1 and 2 check.
                        FyTC = S.A * Ft * MyI.ConvFY / C.GammaM0
                        MyCalc.Add_FractionTwoByOne("N", "d.Tension", "A", "", "", "f", "ym", "", GREEK_GAMMA, "m0", "", System.Math.Round(FyTC, MyI.RoundF), MyI.UnitF & "for tension or zero axial")
                        '    'limit of plastic moment resistance class 1 or 2 check capacity 
                        Dim MaX_Tension As Double, MaY_Tension As Double, Pa_Tension As Double
                        B.StressCheck = IS800_Combined_Check_Class_1_2(S, N, FyTC, Math.Abs(My), Mndy, Math.Abs(Mx), Mndz, MyCalc, MyI, MaX_Tension, MaY_Tension)
                        B.Pa = Nplrd
                        B.MaX = MaX_Tension
                        B.MaY = MaY_Tension
                        Dim stresscheckTemp As Double = IS800_CombinedCheck_Simplified(N, Nplrd, Mx, Mdy, My, Mdz, MyCalc, MyI, MaX_Tension, MaY_Tension, Pa_Tension)
                        ' The two checks are run and the larger ratio governs. The reported
                        ' capacities are switched to the ones from the governing check.
                        If stresscheckTemp > B.StressCheck Then
                            B.StressCheck = stresscheckTemp
                            MyCalc.Add_SimpleEqual("RAT", "combined", System.Math.Round(B.StressCheck, 3), " second stress check governs")
                            'give Fmax and Fk
                            B.MaX = MaX_Tension
                            B.MaX = MaX_Tension
                            B.MaY = MaY_Tension
                            B.Pa = Pa_Tension
                        End If
                        ' Class 1 and 2 sections with N <= 0 end here. They skip the buckling
                        ' checks and the summary and verdict lines at the end of the method. Class
                        ' 3 continues on to them.
                        Exit Sub

                    ElseIf y2 = 3 Then ' check  stresses , clause 9.4.1.1 semi-compact
                        ''limit of plastic moment resistance class 3 check capacity 
                        Dim FyT As Double
                        FyT = S.A * Ft * MyI.ConvFY / C.GammaM0
                        Dim MaX_SemiTension As Double, MaY_SemiTension As Double, Pa_SemiTension As Double
                        Dim Stress_Check As Double = IS800_CombinedCheck_Simplified(N, Nplrd, Mx, Mdy, My, Mdz, MyCalc, MyI, MaX_SemiTension, MaY_SemiTension, Pa_SemiTension)
                        B.StressCheck = Stress_Check
                        MyCalc.Add_SimpleEqual("RAT", "combined", System.Math.Round(B.StressCheck, 3), " second stress check governs")
                        'give Fmax and Fk
                        B.MaX = MaX_SemiTension
                        B.MaX = MaX_SemiTension
                        B.MaY = MaY_SemiTension
                        B.Pa = Pa_SemiTension
                    End If
                End If

                MyCalc.Add_SimpleText("Examine compression buckling according To section 7.1.2.1:")

                MyCalc.Add_SimpleText("Note: IS800 formulations match EC3 definitions and equations")


                Dim Nbrd As Double
                Dim NcrT As Double
                Dim NcrTf As Double
                Dim NkrT As Double
                Dim cMaxFlex As Double
                Dim cMinFlex As Double
                Dim cMinLatTor As Double
                Dim NcrT_EC As Double, NcrTf_EC As Double, NkrT_EC As Double
                Dim cMaxFlex_EC As Double, cMinFlex_EC As Double, cMinLatTor_EC As Double

                '7.1.2.1.Determine Nkrd = compression resistance of cross section
                'Critical load an slenderness due to flexural buckling for major and minor axis
                Nbrd = IS800_Design_CompressionBuckling_NbRd(S, B, N, B_Buckling, MyI, C.GammaM1, NcrT, NcrTf, NkrT, cMaxFlex, cMinFlex, cMinLatTor, MyCalc)
                MyCalc.Add_SimpleEqual("N", "bRD", System.Math.Round(Nbrd, MyI.RoundF), MyI.UnitF)

                MyCalc.Add_SimpleText("Examine compression buckling according To section 7.1.2.1:")
                MyCalc.Add_SimpleText("IS800 missing definitions, use matching EC3 sections 6.3.1.1 and 6.3.1.3:")
                'section 6.3.1.1
                Dim Nkrd As Double
                Nkrd = EC7_FlexuralBuckling_NbRd(S, B, N, B_Buckling, MyI, C.GammaM1, NcrT_EC, NcrTf_EC, NkrT_EC, cMaxFlex_EC, cMinFlex_EC, cMinLatTor_EC, MyCalc)
                MyCalc.Add_SimpleEqual("N", "FbRD", System.Math.Round(Nkrd, MyI.RoundF), MyI.UnitF)
                ' The torsional and torsional-flexural check runs only for S.Type 0 or 3. Nba is
                ' reported only and does not enter StressCheck.
                If S.Type = 0 Or S.Type = 3 Then    ' Section 6.3.1.4.  torsional" and "torsional flexural" 'only for Singly symmetric and unsymmetric
                    MyCalc.Add_SimpleText("IS800 missing equations for torsional flexural buckling.")
                    MyCalc.Add_SimpleText("Examine torsional and torsional flexural buckling according to EC3 section 6.3.1.4:")
                    Dim Nba As Double
                    Nba = EC7_TorsionalFlexural_NbRd(S, B, B_Buckling, MyI, C.GammaM1, MyCalc)
                    MyCalc.Add_SimpleEqual("N", "ctRD", System.Math.Round(Nba, MyI.RoundF), MyI.UnitF)
                End If
                'Examine combined checks according to section 8.2
                Dim L_lim_c_z As Double, L_lim_c_y As Double, L_lim_t_z As Double, L_lim_t_y As Double
                ' Restores the axial resistance, which may have been replaced by the tension
                ' resistance in the N <= 0 branch.
                Nplrd = S.A * B_Tension * MyI.ConvFY
                L_lim_c_z = Min(cMinFlex, NcrT_EC)
                L_lim_c_y = Min(cMinLatTor, NcrTf_EC)
                L_lim_t_z = Max(NkrT, cMinFlex_EC)
                L_lim_t_y = Max(cMaxFlex, cMinLatTor_EC)

                Dim Stress_Check_Local As Double = 1
                If y2 <= 2 Then
                    If Mndz > 0 And Mndy > 0 Then

                        ' The design axial capacity is the least of the plastic resistance, the
                        ' EC3 flexural buckling resistance and the IS800 buckling resistance. For
                        ' example, 1200, 900 and 950 give 900.
                        Nkrd = Min(Nplrd, Nkrd)
                        MyCalc.Add_TwoParameterMinComma("N", "d", "N", "rk", "N", "FbRD", System.Math.Round(Nkrd, MyI.RoundF), MyI.UnitF)
                        Nbrd = Min(Nkrd, Nbrd)
                        MyCalc.Add_TwoParameterMinComma("N", "d", "N", "d", "N", "bRD", System.Math.Round(Nbrd, MyI.RoundF), MyI.UnitF)

                        Dim MaX_Compression As Double, MaY_Compression As Double
                        B.StressCheck = IS800_Combined_Check_Class_1_2(S, N, Nbrd, Math.Abs(My), Mndy, Math.Abs(Mx), Mndz, MyCalc, MyI, MaX_Compression, MaY_Compression)
                        B.Pa = Nplrd
                        B.MaX = MaX_Compression
                        B.MaY = MaY_Compression
                    End If
                ElseIf y2 = 3 Then
                    MyCalc.Add_SimpleText("Semi-compact section examine simplified checks (also considers shear reductions if applicable)")
                    ' The semi-compact check takes the lesser of the plastic and EC3 flexural
                    ' buckling resistances. The IS800 buckling value Nbrd is replaced, not
                    ' included.
                    Nbrd = Min(Nplrd, Nkrd)
                    Dim MaX_SemiCompact As Double, MaY_SemiCompact As Double, Pa_SemiCompact As Double
                    B.StressCheck = IS800_CombinedCheck_Simplified(N, Nbrd, Mx, Mdy, My, Mdz, MyCalc, MyI, MaX_SemiCompact, MaY_SemiCompact, Pa_SemiCompact)
                    B.Pa = Pa_SemiCompact
                    B.MaX = MaX_SemiCompact
                    B.MaY = MaY_SemiCompact
                Else
                    ' Any class above 3 that reaches here ends with the failed ratio of 100 and
                    ' zero moment capacities.
                    B.StressCheck = 100
                    B.MaX = 0
                    B.MaY = 0
                    Exit Sub
                End If

                If N > 0 Then 'first order method, For all class sections
                    MyCalc.Add_SimpleText("Examine combined checks according to 9.3.2.2 for members with bending and compression")
                    Dim Lim_df As Double = Min(NcrT, NkrT_EC)
                    Dim Lim_dfy As Double = Min(NcrTf, cMaxFlex_EC)

                    Dim Pa_9322 As Double
                    Dim stressCheckTemp = IS800_CombinedCheck_CompressionBucklingAndBending_9322(S, B_Buckling, y2, N, Lim_df, Lim_dfy, Math.Abs(Mx), Mdy, Math.Abs(My), Mdz, MyCalc, MyI, Mry, Mrz, Pa_9322, B, L_lim_t_y, L_lim_t_z)
                    If stressCheckTemp > B.StressCheck Then
                        MyCalc.Add_SimpleText("Stress checks accoring to 9.3.2.2 are more critical")
                        B.StressCheck = stressCheckTemp
                        B.Pa = Pa_9322
                        B.MaX = Mry
                        B.MaY = Mrz
                    End If
                End If

                MyResult = MyResult & "Strong axis moment capacity Mz.cap= " & System.Math.Round(B.MaX, MyI.RoundM) & MyI.UnitM & vbNewLine
                MyResult = MyResult & "Weax axis moment capacity My.cap= " & System.Math.Round(B.MaY, MyI.RoundM) & MyI.UnitM & vbNewLine

                Dim CheckString As String = ", section is adequate."

                ' A ratio of exactly 1 still counts as adequate.
                If B.StressCheck > 1 Then
                    CheckString = ", N.G. section is overstressed!"
                End If
                MyResult = MyResult & "Critical stress check RAT= " & System.Math.Round(B.StressCheck, 3) & CheckString & vbNewLine
                MyCalc.Add_SimpleEqual("Critical combined stress check RAT", "", System.Math.Round(B.StressCheck, 3), CheckString)
            End If

        End Sub

        ''' <summary>
        ''' Web and flange classes are found separately and the section takes the higher of the two.
        ''' For pipes only SectionClass is set.
        ''' </summary>
        Private Sub IS800_2007_Classify_Section(ByRef S As SteelBeam, ByRef MyL As BeamLoad, ByRef MyI As ProjectInformation, ByRef WebClass As Integer, ByRef SectionClass As Integer, ByRef FlangeClass As Integer, ByRef MyCalc As MyXML_Result)
            Dim Mx As Double, My As Double, N As Double

            Dim Fy As Double = S.Fy

            ' Unlike the analysis, signs are kept here. Any nonzero N, tension or compression,
            ' selects the axial branches.
            Mx = MyL.Mx + MyL.MxDL
            My = MyL.Myy + MyL.MyDL
            N = MyL.P

            If S.Type = 1 Then ' for pipe
                SectionClass = IS800_Classify_Pipe(S, Fy, MyI.UnitSystem, MyCalc, MyI, N)
            Else 'For the other sections
                Dim MyMom As BeamLoad

                'Class 1 web sections
                If Mx = 0 And N <> 0 Then ' IS800 Table 2
                    'compression
                    MyCalc.Add_SimpleText("Classify section, according to Table 2, compression.")
                    WebClass = IS800_Classify_WebClass_Compression(S, Fy, MyI.UnitSystem, MyCalc, MyI)

                ElseIf N = 0 And Mx <> 0 Then ' IS800  Table 2
                    MyCalc.Add_SimpleText("Classify section, according to Table 2, bending.")
                    'pure bending
                    WebClass = IS800_Classify_WebClass_Bending(S, Fy, MyI.UnitSystem, MyCalc, MyI)

                ElseIf N = 0 And Mx = 0 Then
                    'even if no bending or axial load is applied consider class 1 section (0 is class 1 category)
                    MyCalc.Add_SimpleText("Classify section, according to Table 2, no load, class 1 set.")
                    WebClass = 1

                Else   'Axial compression and bending Table 2
                    ' Only Mx, Myy and P of MyMom are set before it is passed on.
                    MyMom.Mx = Mx
                    MyMom.Myy = My
                    MyMom.P = N
                    MyCalc.Add_SimpleText("Classify section web, according to Table 2, bending and axial load.")
                    WebClass = IS800_Classify_WebClass_CompressionAndBending(S, Fy, MyI.UnitSystem, N, MyI, MyMom, MyCalc)
                End If

                'Class 1 Flange sections
                If My = 0 And N <> 0 Then
                    FlangeClass = IS800_Classify_FlangeClass_Compression(S, Fy, MyI.UnitSystem, MyCalc)

                ElseIf N = 0 And My <> 0 Then
                    FlangeClass = IS800_Classify_FlangeWeakAxialAndBending(S, Fy, My, Mx, N, MyI, MyCalc)

                ElseIf N = 0 And Mx = 0 Then
                    FlangeClass = 1
                Else
                    FlangeClass = IS800_Classify_FlangeWeakAxialAndBending(S, Fy, My, Mx, N, MyI, MyCalc)

                End If
                ' The larger number is the less compact class, so the worst element governs the
                ' section.
                SectionClass = Math.Max(FlangeClass, WebClass)
                MyCalc.Add_SimpleText("Steel section classified as class " & SectionClass)
            End If

        End Sub

        ''' <summary>
        ''' Returns the web class, 1 to 4, from the ratio of S.T to S.tw against the Table 2
        ''' compression limits.
        ''' </summary>
        Private Function IS800_Classify_WebClass_Compression(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer

            Dim Web_Class_Lim_2 As Double
            Dim Web_Class_Lim_3 As Double
            Dim Web_Class_Lim_4 As Double
            Dim T_Web As Double
            ' Reference strength of 250 MPa used in epsilon = sqrt(250 / Fy).
            Dim E1 As Double = 250

            Dim Epsilon As Double
            IS800_Classify_WebClass_Compression = 1


            '----'In case of boxes according to EC3 t is the wall thickness. ( and bo=tw=2tf)
            ''I may see Eurocode 3 B.3.(2) good for I, H, U  Table 6.1 
            'In case of I beams according to EC3 t is tw' (and bo=tw=2tf)
            'For I beams Epsilon is applied on flange only. 
            'If compression belongs to flanges , the higher c/t is considered greater for the web, where t = tw and c = T ??!!
            'and h-2tf top can be used instead of 
            'see also EC document B3... [c/t <=72] 1-t/tf<=9
            'Table 6.1 for webs has considered that the flange has a class 1!
            'a-b-c in case of I , c. e.t.c 

            '##c/t, t is width of the web , c is height of hw = h-tf-fillet radius , fillet radius assumed 0 
            '### c/t <=72 1-t/tf<=9
            'Standard Ernopais ##### close to Eurocode with the -fillet radius 
            'Table 5.2 a-b-c in case of I.  c is the height of the straight portion of the WEB .hw is given by hw = h-tf-fillet radius(for rolled section not assumed 0 ) 
            '### c/t <=33 for less than class 1 Table
            'Therefore this case is more correct


            '##c/t, t is width of the web , c is height of Full height of the web
            '### c/t <=72 1-t/tf<=9
            'US Standards
            '##c/t, t is width of the web , c is height of straight portion of the web
            '### c/t <=70

            'TABLE 6.1 and tab5.2
            'According to IS800-2007
            If MyU <> 2 Then ' 250 MPa converted to the project units
                ' Unit system 2 uses 250 as is. Other systems scale it by the ratio of the
                ' UnitConvert stress factors, so it matches the units of Fy.
                E1 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            ' For example, Fy = 350 MPa gives ε = √(250/350) ≈ 0.845. The limits are then about
            ' 27.9, 32.1 and 35.5.
            Epsilon = Math.Sqrt(E1 / Fy)
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "250 MPa", "", "", "F", "y", "", System.Math.Round(Epsilon, 3), " ", System.Math.Round(E1, 3), 0, 0, System.Math.Round(Fy, 3), 1)
            'class 1 check, web under compression...

            Web_Class_Lim_2 = 33 * Epsilon
            Web_Class_Lim_3 = 38 * Epsilon
            Web_Class_Lim_4 = 42 * Epsilon
            MyCalc.Add_TwoParameterMultiply("Web in compression class 1 limit, LIM", "1", "33", "", GREEK_Epsilon, "", System.Math.Round(Web_Class_Lim_2, 3), ", Table 2.")
            MyCalc.Add_TwoParameterMultiply("Web in compression class 2 limit, LIM", "2", "38", "", GREEK_Epsilon, "", System.Math.Round(Web_Class_Lim_3, 3), ", Table 2.")
            MyCalc.Add_TwoParameterMultiply("Web in compression class 3 limit, LIM", "3", "42", "", GREEK_Epsilon, "", System.Math.Round(Web_Class_Lim_4, 3), ", Table 2.")
            'check web class in compression
            T_Web = S.T / S.tw


            MyCalc.Add_TwoParameterFractionExtended("T/tw = C/t =", "", "T", "", "", "t", "w", "", System.Math.Round(T_Web, 3), " ", System.Math.Round(S.T, MyI.RoundDX), 1, 1, System.Math.Round(S.tw, MyI.RoundDX))
            ' Each upper limit is inclusive, so a ratio exactly on a limit stays in the lower
            ' class. Anything at or below the first limit keeps the default class 1.
            If T_Web > Web_Class_Lim_2 And T_Web <= Web_Class_Lim_3 Then
                IS800_Classify_WebClass_Compression = 2
                MyCalc.Add_SimpleText("T/tw between Web class 1 and 2 limits. Web for compression classified as Class 2")
            ElseIf T_Web > Web_Class_Lim_3 And T_Web <= Web_Class_Lim_4 Then
                IS800_Classify_WebClass_Compression = 3
                MyCalc.Add_SimpleText("T/tw between Web class 2 and 3 limits. Web for compression classified as Class 3")
            ElseIf T_Web > Web_Class_Lim_4 Then
                IS800_Classify_WebClass_Compression = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web for compression classified as Class 4")
            Else ' class 1
                MyCalc.Add_SimpleText("T/tw smaller than Web Class 1 limit. Web for compression classified as Class 1")
                'Nothing is added or Changed
            End If

        End Function

#End Region

    End Class

End Module
End Namespace
