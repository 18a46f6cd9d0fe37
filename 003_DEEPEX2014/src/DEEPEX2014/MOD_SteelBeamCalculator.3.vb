' Computes allowable stresses and combined-stress ratios for steel members under allowable stress
' design, checks kL/r slenderness limits, and assembles a text report for the load and resistance
' factor path. FbX_ASD, FbY_ASD, Fa_Comp_ASD and Fa_Tens_ASD each return an allowable stress in
' ksi from section properties and braced lengths, and report the governing equation through the
' by-reference MyEQ string. Check_SteelBeam_ASD expects the allowables Fa, Fbx, Fby and MaX to be
' stored on the Beam_Check beforehand, and turns them into an interaction ratio. LRFD_2_BeamCheck
' calls Check_KLR, the compactness classifier and the LRFD capacity functions in order, storing
' Fa, Pa, MaX, MaY and StressCheck on the Beam_Check. Lengths arrive in feet and moments in
' kip-feet, and both are multiplied by 12 to get inches.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator


#Region "ALLOWABLE ASD STRESS CHECK PER BUILDING CODE STEEL 36TH"
        ''' <summary>
        ''' Chooses the major-axis allowable bending stress from section type, compactness flags (0
        ''' compact, 1 noncompact, 2 slender) and unbraced length Lb against Lp. If no branch
        ''' assigns a value, the result stays 0 and MyEQ keeps whatever the caller passed in.
        ''' </summary>
        Public Function FbX_ASD(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MyEQ As String)
            'CALCULATE AXIAL AND BENDING ALLOWABLE STRESS: AXIS "X", DES. METHOD
            'Code checks that can be done:  
            '1. F1-1 
            '2. F1-3
            '3. F1-4
            '4. F1-5
            '5. F1-6
            '6. F1-7
            '7. F1-8
            Dim Fb_allow As Double

            ' W-sections (0), channels (3) and custom sections use the flange/web path. Types 1
            ' and 2 are handled further down, and that later block overwrites the result for a
            ' custom section that is also type 1 or 2.
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then 'W-SECTION OR CHANNEL

                'SLENDERNESS CHECK
                Dim actFxL As Double = MyS.bf * MyS.tf
                ' Lp is the smaller of 76bf/sqrt(Fy) and 20000/((d/Af)Fy) in inches, divided by 12
                ' to give feet. Example: bf=8, tf=0.5, d=16, Fy=36 gives 101.3 in against 138.9
                ' in, so Lp = 8.44 ft.
                Dim Lp As Double = Math.Min(76 * MyS.bf / (MyS.Fy ^ 0.5), 20000 / (MyS.D * MyS.Fy / actFxL)) / 12

                ' Within Lp only local buckling decides the allowable, so the order of the
                ' compactness branches below matters.
                If MyB.Lb <= Lp Then 'CHECK FOR YIELDING
                    If MyS.WebIsCompact = 0 And MyS.FlangeIsCompact = 0 Then
                        'COMPACT WEB AND FLANGE
                        Fb_allow = MyC.RbX * MyS.Fy
                        MyEQ = "ASD F1-1"
                    ElseIf MyS.WebIsCompact = 0 And MyS.FlangeIsCompact = 1 And MyS.Fy <= 65 Then
                        'AISC LIMITED TO 65ksi. NONCOMPACT FLANGE
                        Fb_allow = MyS.Fy * (0.79 - 0.002 * MyS.bf * (MyS.Fy ^ 0.5) / (2 * MyS.tf))
                        MyEQ = "ASD F1-3"
                    ElseIf MyS.IsCustom And MyS.Fy <= 65 And MyS.FlangeIsCompact = 1 Then
                        'AISC LIMITED TO 65ksi. NONCOMPACT FLANGE
                        Dim xt As Double = MyS.T / MyS.tw
                        Dim Kcr As Double = 1
                        If xt > 70 Then
                            Kcr = 4.05 / (xt ^ 0.46)
                        End If
                        ' Fy is divided by Kcr before the square root. Example: Fy=50, Kcr=0.487,
                        ' bf/2tf=9 gives 0.79-0.182=0.608, so Fb = 30.4 ksi.
                        Fb_allow = MyS.Fy * (0.79 - 0.002 * MyS.bf * (MyS.Fy / Kcr) ^ 0.5 / (2 * MyS.tf))
                        MyEQ = "ASD F1-4"
                    Else
                        'SLENDER SECTION
                        Fb_allow = 0.6 * MyS.Fy
                        MyEQ = "ASD F1-5"
                    End If
                End If
                ' The two tests are exclusive, so exactly one of the yielding or lateral-torsional
                ' blocks runs.
                If MyB.Lb > Lp Then 'CHECK FOR LATERAL TORSIONAL BUCKLING
                    'Check Requirements
                    If MyS.WebIsCompact >= 0 Then
                        ' The cap is written back into MyB, so the caller's Beam_Check keeps Cb at
                        ' no more than 2.3 after this call.
                        MyB.Cb = Math.Min(MyB.Cb, 2.3) 'NOT INCLUDING THE MOMENT GRADIENT FACTOR (IN LTB) SHOULD BE TAKEN AS 1.0 WHEN Cb IS DETERMINED PER AISC360-10 (F1-1)
                        ' Lr and Lr2 bound the l/rT ranges of F1-6 and F1-7. Example: Cb=1, Fy=36
                        ' gives 53.2 and 119.0.
                        Dim Lr As Double = (102000 * MyB.Cb / MyS.Fy) ^ 0.5
                        Dim Lr2 As Double = (510000 * MyB.Cb / MyS.Fy) ^ 0.5
                        ' Unbraced length converted to inches and divided by rT, so Lf is directly
                        ' comparable to Lr and Lr2.
                        Dim Lf As Double = MyB.Lb * 12 / MyS.rT
                        'PLASTIC BENDING:
                        If Lr <= Lf And Lf <= Lr2 Then
                            ' Example: Fy=36, Cb=1, Lf=80 gives 0.667 - 36*6400/1530000 = 0.516,
                            ' so Fb = 18.6 ksi.
                            Fb_allow = (0.6666666666666666 - MyS.Fy * (Lf) ^ 2 / (1530000 * MyB.Cb)) * MyS.Fy
                            MyEQ = "ASD F1-6"
                        ElseIf Lf > Lr2 Then
                            'ELASTIC LTB BENDING:
                            Fb_allow = 170000 * MyB.Cb / ((Lf) ^ 2)
                            MyEQ = "ASD F1-7"
                        End If
                        'CHECK FOR SMALLER ALLOWABLE STRESS AS PER (F1-8)
                        Dim Ft_10 As Double = (12000 * MyB.Cb / ((MyB.Lb * 12) * MyS.D / actFxL))
                        If Ft_10 > Fb_allow Then
                            ' F1-8 replaces the earlier value only when it is larger, and MyEQ
                            ' records that it governed.
                            Fb_allow = Math.Max(Fb_allow, Ft_10)
                            MyEQ = "ASD F1-8"
                        End If

                        ' Applied after F1-8, so the 25 ksi example with Fy=36 ends at 21.6 ksi.
                        Fb_allow = Math.Min(Fb_allow, 0.6 * MyS.Fy) 'LIMIT THE MAX. STRESS TO 0.6*Fy
                    End If
                End If
            End If

            ' Pipes (1) and hollow sections (2) use only the web flag: 0.66Fy when compact,
            ' otherwise 0.6Fy. Example: Fy=46 gives 30.36 or 27.6 ksi.
            If MyS.Type = 1 Or MyS.Type = 2 Then 'PIPE OR HOLLOW SECTIONS
                If MyS.WebIsCompact = 0 Then
                    Fb_allow = 0.66 * MyS.Fy
                    MyEQ = "ASD F3-1"
                Else
                    Fb_allow = 0.6 * MyS.Fy
                    MyEQ = "ASD F3-3"
                End If
            End If
            Return Fb_allow
        End Function
        ''' <summary>
        ''' Minor-axis allowable bending stress. The three If blocks run in sequence: the W/channel
        ''' result is replaced for custom sections, and both are replaced for types 1 and 2.
        ''' </summary>
        Public Function FbY_ASD(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MyEQ As String)
            'CALCULATE AXIAL AND BENDING ALLOWABLE STRESS: AXIS "Y", DES. METHOD
            Dim Fb_allow As Double
            If MyS.Type = 0 Or MyS.Type = 3 Then 'W-BEAM OR CHANNEL
                ' Compact flanges with Fy up to 65 ksi get 0.75Fy. Fy above 65 falls through to
                ' 0.6Fy regardless of compactness.
                If MyS.FlangeIsCompact = 0 And MyS.Fy <= 65 Then
                    Fb_allow = 0.75 * MyS.Fy 'NOT GOVERNED BY AISC (YIELDING)
                    MyEQ = "ASD F2-1"
                ElseIf MyS.FlangeIsCompact = 1 And MyS.Fy <= 65 Then
                    ' 0.5*bf/tf is bf/2tf. Example: Fy=50, bf/2tf=10 gives 1.075-0.354=0.721, so
                    ' Fb = 36.1 ksi.
                    Fb_allow = MyS.Fy * (1.075 - 0.005 * (0.5 * MyS.bf / MyS.tf) * (MyS.Fy ^ 0.5)) 'NOT GOVERNED BY AISC
                    MyEQ = "ASD F2-3"
                Else
                    Fb_allow = 0.6 * MyS.Fy
                    MyEQ = "ASD F2-2"
                End If
            End If

            ' Runs after the type test, so a custom section ends at 0.6Fy unless it is also type 1
            ' or 2.
            If MyS.IsCustom Then
                Fb_allow = 0.6 * MyS.Fy
                MyEQ = "ASD F2-2"
            End If

            If MyS.Type = 1 Or MyS.Type = 2 Then
                If MyS.WebIsCompact = 0 Then 'COMPACT PIPE AND FOR THIS DES. METHOD IF IT IS A HOLLOW SECTION IT IS ALSO COMPACT
                    Fb_allow = MyS.Fy * 0.66
                    MyEQ = "ASD F3-1"
                Else
                    Fb_allow = MyS.Fy * 0.6
                    MyEQ = "ASD F3-3"
                End If
            End If
            Return Fb_allow
        End Function



        ''' <summary>
        ''' Finds the allowable axial compression stress from the largest kL/r, appending each step
        ''' as a row string to MyCalc for the calculation report. It returns 0 when the section type
        ''' matches neither block.
        ''' </summary>
        Public Function Fa_Comp_ASD(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MyEQ As String, ByRef MyCalc As List(Of String))
            'FIND GOVERNING UNSTIFFENED LENGTH (Lx, Ly or Lb]
            Dim Lu As Double = Math.Max(MyB.Lx, MyB.Ly)
            Lu = Math.Max(Lu, MyB.Lb)
            Lu = Lu * 12 'TO INCHES
            'KL/r calculations
            Dim KlrX As Double
            Dim kLrY As Double
            Dim KlrW As Double
            Dim Klr As Double
            Dim Fa_allow As Double
            Dim Cc As Double
            Dim Fe As Double
            Dim MyStr As String

            'KlR COMPRESSION
            'CALCULATE ALLLOWABLE STREESS BASED ON KL/r
            '-Codes available: 
            '               E2-1
            '               E2-2

            MyStr = "Determine kL/r ratios for all directions."
            ' Each report row wraps the text in a single-quoted attribute v, so the text must not
            ' contain a single quote.
            MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

            ' Lengths are in feet, so each ratio multiplies by 12 to get inches over the radius of
            ' gyration in inches.
            KlrX = MyB.Kx * MyB.Lb * 12 / MyS.rX
            kLrY = MyB.Ky * MyB.Ly * 12 / MyS.rY
            KlrW = MyB.Kx * MyB.Lx * 12 / MyS.rX 'Weak Axis Buckling

            MyStr = "for flange kx * Lb/rx = " & Math.Round(KlrX, 3)
            MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
            MyStr = "for strong x-x axis kx * Lx/rx = " & Math.Round(kLrY, 3)
            MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
            MyStr = "for weak axis ky * Ly/ry = " & Math.Round(KlrW, 3)
            MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")


            ' The largest of the three ratios governs; the order of the two Max calls does not
            ' matter.
            KlrX = Math.Max(KlrX, kLrY)
            KlrX = Math.Max(KlrX, KlrW) 'TAKE MAX SLENDERNESS RATIO
            MyStr = "Critical kL/r= " & Math.Round(KlrX, 3)
            MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
            Klr = KlrX

            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then

                ' Flags of 0 or 1 on both web and flange use the column curve; a 2 on either sends
                ' the section to the slender-plate formula.
                If MyS.WebIsCompact <= 1 And MyS.FlangeIsCompact <= 1 Then
                    ' Cc is the kL/r where elastic buckling meets half of Fy. Example: E=29000,
                    ' Fy=36 gives Cc = 126.1.
                    Cc = (2 * Math.PI ^ 2 * MyS.E / MyS.Fy) ^ 0.5
                    MyStr = "Cc= (2 x " & Mod_Math.GREEK_PI & "^2 x E/Fy)^0.5 = " & Math.Round(Cc, 3)
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    If Klr < Cc Then
                        MyStr = "kL/r smaller than Cc, equation E2-1 applies for allowable compression."
                        MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                        ' E2-1 divides by a safety factor that grows from 5/3 with kL/r. Example:
                        ' kL/r=60, Cc=126.1, Fy=36 gives 0.887*36/1.832, so Fa = 17.43 ksi.
                        Fa_allow = (1 - 0.5 * (Klr / Cc) ^ 2) * MyS.Fy / (5.0# / 3.0# + 3 * Klr / (8 * Cc) - Klr ^ 3 / (8 * Cc ^ 3))
                        MyStr = "Fa= [1- (kL/r)^2/(2*Cc^2)] Fy/[5/3 + 3 (kL/r)/(8 Cc) - (kL/r)^3/(8 Cc^3)] = " & Math.Round(Fa_allow, 2) & "ksi"
                        MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                        MyEQ = "ASD E2-1"
                    Else
                        MyStr = "kL/r greater than Cc, equation E2-2 applies for allowable compression."
                        MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                        ' E2-2 is Euler stress with factor of safety 23/12. Example: kL/r=150,
                        ' E=29000 gives Fa = 6.64 ksi.
                        Fa_allow = 12 * Math.PI ^ 2 * MyS.E / (23 * Klr ^ 2)
                        MyStr = "Fa= 12 " & Mod_Math.GREEK_PI & "^2 E/[23 (kL/r)^2]= " & Math.Round(Fa_allow, 2) & "ksi"
                        MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                        MyEQ = "ASD E2-2"
                    End If

                Else
                    'Section is slender...slender allow. compr. is AISC-Eq. (C-B5-1)      
                    '(AISC- C-B5-1) is approximate as the last term assumes an equivalent section all stiffeners on them...  
                    Dim n As Double = 1, v As Double = 0.3, kc As Object = 0.425
                    MyStr = "Slender section, allowable compression EQ. ASD C-B5-1 used which is approximate. n=1, v=0.3, kc=0.425"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                    ' The constant is pi^2; the plate slenderness is (D-2k)/tw with kc=0.425,
                    ' v=0.3 and n=1.
                    Fa_allow = kc * (9.869604401089358 * MyS.E * n ^ 0.5 / (12 * (1 - v ^ 2) * ((MyS.D - 2 * MyS.k) / MyS.tw) ^ 2))
                    ' The E2-2 column value is computed as an upper bound, so the slender
                    ' allowable never exceeds overall Euler buckling.
                    Fe = (12 * Math.PI ^ 2 * MyS.E / (23 * Klr ^ 2))

                    MyStr = "Fa= kc " & Mod_Math.GREEK_PI & "^2 x n^0.5/[12 x (1-v^2) x ((D-2k)/tw)^2]= " & Math.Round(Fa_allow, 2) & "ksi"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                    MyStr = "But smaller than Fa= 12 " & Mod_Math.GREEK_PI & "^2 E/[23 (kL/r)^2]= " & Math.Round(Fe, 2) & "ksi, EQ. E2-2"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    Fa_allow = Math.Min(Fa_allow, Fe)
                    MyStr = "Fac= " & Math.Round(Fa_allow, 3) & "ksi"
                    ' MyEQ carries a warning text instead of an equation tag, and callers that
                    ' print MyEQ show it as is.
                    MyEQ = "WARNING EQ. ASD C-B5-1 IS APPROX."

                End If

            End If

            ' Pipes and hollow sections decide slenderness from the web flag alone.
            If MyS.Type = 1 Or MyS.Type = 2 Then
                If MyS.WebIsCompact <= 1 Then

                    Cc = (2 * Math.PI ^ 2 * MyS.E / MyS.Fy) ^ 0.5
                    MyStr = "Cc= (2 x " & Mod_Math.GREEK_PI & "^2 x E/Fy)^0.5 = " & Math.Round(Cc, 3)
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    If Klr < Cc Then

                        MyStr = "kL/r smaller than Cc, equation E2-1 applies for allowable compression."
                        MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                        Fa_allow = (1 - 0.5 * (Klr / Cc) ^ 2) * MyS.Fy / (5.0# / 3.0# + 3 * Klr / (8 * Cc) - Klr ^ 3 / (8 * Cc ^ 3))
                        MyStr = "Fa= [1- (kL/r)^2/(2*Cc^2)] Fy/[5/3 + 3 (kL/r)/(8 Cc) - (kL/r)^3/(8 Cc^3)] = " & Math.Round(Fa_allow, 2) & "ksi"
                        MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                        MyEQ = "ASD E2-1"
                    Else
                        MyStr = "kL/r greater than Cc, equation E2-2 applies for allowable compression."
                        MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                        Fa_allow = 12 * Math.PI ^ 2 * MyS.E / (23 * Klr ^ 2)
                        MyStr = "Fa= 12 " & Mod_Math.GREEK_PI & "^2 E/[23 (kL/r)^2]= " & Math.Round(Fa_allow, 2) & "ksi"
                        MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                        MyEQ = "ASD E2-2"
                    End If

                Else
                    'Section is slender...slender allow. compr. is AISC-Eq. (C-B5-1)        
                    Dim n As Double = 1, v As Double = 0.3, kc As Object = 0.425
                    MyStr = "Slender section, allowable compression EQ. ASD C-B5-1 used which is approximate. n=1, v=0.3, kc=0.425"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    ' Same plate formula as for W-sections, but the slenderness is (D-2tP)/tP,
                    ' based on wall thickness.
                    Fa_allow = kc * (9.869604401089358 * MyS.E * n ^ 0.5 / (12 * (1 - v ^ 2) * ((MyS.D - 2 * MyS.tP) / MyS.tP) ^ 2))
                    Fe = (12 * Math.PI ^ 2 * MyS.E / (23 * Klr ^ 2))

                    MyStr = "Fa= kc " & Mod_Math.GREEK_PI & "^2 x n^0.5/[12 x (1-v^2) x ((D-2 tp)/tp)^2]= " & Math.Round(Fa_allow, 2) & "ksi"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                    MyStr = "But smaller than Fa= 12 " & Mod_Math.GREEK_PI & "^2 E/[23 (kL/r)^2]= " & Math.Round(Fe, 2) & "ksi, EQ. E2-2"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    Fa_allow = Math.Min(Fa_allow, Fe)
                    MyStr = "Fa= " & Math.Round(Fa_allow, 3) & "ksi"
                    MyEQ = "WARNING EQ. ASD C-B5-1 IS APPROX."

                End If
            End If
            Return Fa_allow
        End Function
        ''' <summary>
        ''' Returns 0.6Fy whatever the slenderness. Example: Fy=36 gives 21.6 ksi.
        ''' </summary>
        Public Function Fa_Tens_ASD(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyC As MOD_SteelCodes.Steel_Code) 'CALCULATE ALLLOWABLE TENSION STREESS BASED ON KL/r

            Return 0.6 * MyS.Fy

        End Function
        ''' <summary>
        ''' Computes the combined axial-plus-bending ratio for ASD, using Fa, Fbx, Fby and MaX
        ''' already stored on MyB. As a side result, it sets Mdes_XX to the major-axis moment in
        ''' kip-feet that would bring the governing ratio to 1.
        ''' </summary>
        Public Function Check_SteelBeam_ASD(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MyEQ As String, ByVal P As Double, ByVal Mx As Double, ByVal Myy As Double, ByRef MyCalc As List(Of String), ByRef Mdes_XX As Double) As Double 'CHECK ADEQUANCE OF BEAM WITH APPLIED LOADS PER ASD
            ' The sign of P is kept: zero or positive is compression and negative is tension,
            ' which selects the branch below.
            Dim fa As Double = P / MyS.A
            Dim sa As Double
            Dim fbx As Double
            Dim fby As Double
            Dim MyStr As String

            MyStr = "Axial stress sa= P/Ast= " & Math.Round(P, 3) & "/" & Math.Round(MyS.A, 2) & "= " & Math.Round(fa, 2) & " ksi"
            MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

            ' Kip-feet are converted to kip-inches; the absolute value makes the moment's sign
            ' irrelevant.
            fbx = Math.Abs(Mx * 12 / MyS.Sxx)
            MyStr = "Bending stress major axis sbx= Mx/Sxx= " & Math.Round(Mx, 2) & " x 12/" & Math.Round(MyS.Sxx, 2) & "= " & Math.Round(fbx, 2) & " ksi"
            MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

            fby = Math.Abs(Myy * 12 / MyS.Syy)
            MyStr = "Bending stress minor axis sby= My/Syy= " & Math.Round(Myy, 2) & " x 12/" & Math.Round(MyS.Syy, 2) & "= " & Math.Round(fby, 2) & " ksi"
            MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")


            Dim ratP As Double
            Dim ratbx As Double
            Dim ratby As Double
            Dim rat As Double, rat1_2 As Double 'H1-2

            Dim Fex As Double
            Dim Fey As Double

            ' Mdes_XX stays at MaX whenever no branch below finds remaining capacity, including
            ' the tension case.
            Mdes_XX = MyB.MaX 'INITITALIZE DESIGN MOMENT TO MaX

            If P >= 0 Then 'COMPRESSION

                ratP = fa / MyB.Fa 'AXIAL COMPONENT OF INT. RATIO
                MyStr = "Axial stress/allowable compressive load ratP= sa/Fa = " & Math.Round(ratP, 3)

                ' Ratios from 0.15 to 1 use H1-1/H1-2, below 0.15 use H1-3, and above 1 fall to
                ' the final warning branch.
                If ratP >= 0.15 And ratP <= 1 Then

                    ' Fex is the Euler stress with safety 23/12. The term 1/(1-fa/Fex) amplifies
                    ' bending; for example fa=10 and Fex=30 give 1.5.
                    Fex = (12 * Math.PI ^ 2 * MyS.E / (23 * (MyB.Kx * MyB.Lx * 12 / MyS.rX) ^ 2))
                    ratbx = MyB.CmX * fbx / ((1 - fa / Fex) * MyB.Fbx)
                    MyStr = "Fex= 12 " & Mod_Math.GREEK_PI & "^2 E/[23 (Kx Lx/rx)^2]= " & Math.Round(Fex, 2) & "ksi"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")


                    Fey = 12 * Math.PI ^ 2 * MyS.E / (23 * (MyB.Ky * MyB.Ly * 12 / MyS.rY) ^ 2)
                    ratby = MyB.CmY * fby / ((1 - fa / Fey) * MyB.Fby)
                    MyStr = "Fey= 12 " & Mod_Math.GREEK_PI & "^2 E/[23 (Ky Ly/ry)^2]= " & Math.Round(Fey, 2) & "ksi"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    rat = ratP + ratbx + ratby
                    MyEQ = "fa/Fa>=0.15 ASD H1-1"
                    MyStr = "fa/Fa is greater than 0.15, Eq. H1-1 applies for combined stress check."
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                    MyStr = "RAT.H1-1= fa/Fa + Cmx fbx/[(1-fa/Fex)Fbx] + Cmy fby/[(1-fa/Fey)Fby]= " & Math.Round(rat, 3)
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")


                    ' H1-2 checks yield at the supports using 0.6Fy instead of Fa, without
                    ' amplification.
                    rat1_2 = (fa / (0.6 * MyS.Fy)) + fbx / MyB.Fbx + fby / MyB.Fby 'EQ. H1-2
                    MyStr = "Examine if equation H1-2 is more critical."
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    MyStr = "RAT.H1-2= fa/(0.60Fy) + fbx/Fbx + fby/Fby = " & Math.Round(rat1_2, 3)
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")


                    ' The larger of the two ratios is reported and drives the equation tag.
                    If rat1_2 > rat Then
                        'TAKE THE MORE CRITICAL
                        rat = rat1_2
                        MyStr = "Equation H1-2 is more critical than H1-1, stress ratio= " & Math.Round(rat, 3)
                        MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")
                        MyEQ = "fa/Fa>=0.15 ASD H1-2"

                        If fa / (0.6 * MyS.Fy) + fby / MyB.Fby < 1 Then
                            ' Solves H1-2 for fbx at ratio 1. Example: 0.3 axial and 0.2 minor,
                            ' with Fbx=24 and Sxx=50, leave 0.5*24*50/12 = 50 k-ft.
                            Mdes_XX = (1 - fa / (0.6 * MyS.Fy) - fby / MyB.Fby) * MyB.Fbx * MyS.Sxx / 12
                        End If


                    Else
                        If ratP + ratby < 1 Then
                            ' Solves H1-1 for the major-axis moment by undoing the amplification
                            ' (1-fa/Fex) and dividing by Cmx.
                            Mdes_XX = (1 - ratP - ratby) * ((1 - fa / Fex) * MyB.Fbx) * MyS.Sxx / MyB.CmX / 12
                        End If

                    End If

                ElseIf ratP < 0.15 Then

                    MyStr = "fa/Fa smaller than 0.15, equation H1-3 is permitted."
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    ' For H1-3, Fex and Fey are still computed and logged to the report.
                    Fex = 12 * Math.PI ^ 2 * MyS.E / (23 * (MyB.Kx * MyB.Lx * 12 / MyS.rX) ^ 2)
                    ratbx = MyB.CmX * fbx / ((1 - fa / Fex) * MyB.Fbx)
                    MyStr = "Fex= 12 " & Mod_Math.GREEK_PI & "^2 E/[23 (Kx Lx/rx)^2]= " & Math.Round(Fex, 2) & "ksi"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    Fey = 12 * Math.PI ^ 2 * MyS.E / (23 * (MyB.Ky * MyB.Ly * 12 / MyS.rY) ^ 2)
                    ratby = MyB.CmY * fby / ((1 - fa / Fey) * MyB.Fby)
                    MyStr = "Fey= 12 " & Mod_Math.GREEK_PI & "^2 E/[23 (Ky Ly/ry)^2]= " & Math.Round(Fey, 2) & "ksi"
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    ' H1-3 uses plain ratios without Cm or amplification, allowed because the
                    ' axial share is small.
                    rat = ratP + fbx / MyB.Fbx + fby / MyB.Fby 'AXIAL LESS CRITICAL, EARLIER CHECKS IF A SECTION PASSES IT PASSES FOR ALL AXIAL LOADS

                    MyEQ = "fa/Fa<=0.15 ASD H1-3"
                    MyStr = "RAT.H1-3= fa/Fa + fbx/Fbx + fby/Fby = " & Math.Round(rat, 3)
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    If ratP + fby / MyB.Fby < 1 Then
                        ' Solves H1-3 for the major-axis moment. Example: ratP=0.1, fby/Fby=0.2,
                        ' Fbx=24, Sxx=50 gives 0.7*24*50/12 = 70 k-ft.
                        Mdes_XX = (1 - ratP - fby / MyB.Fby) * MyB.Fbx * MyS.Sxx / 12
                    End If


                Else
                    'fa/Fa exceeds maximum allow. ratio...
                    rat = ratP + fbx / MyB.Fbx + fby / MyB.Fby
                    ' Reached when fa/Fa exceeds 1; the ratio is still returned, so the caller
                    ' sees a value above 1.
                    MyEQ = "WARNING: AXIAL FORCE EXCEEDS MAX. ALLOWABLE"
                    MyStr = MyEQ & Math.Round(rat, 3)
                    MyCalc.Add("<row><c><x v='" & MyStr & "'/></c></row>")

                    If ratP + fby / MyB.Fbx < 1 Then
                        Mdes_XX = (1 - ratP - fby / MyB.Fbx) * MyS.Sxx / 12
                    End If

                End If

            End If

            ' Tension uses MyB.Fa as the tensile allowable with a simple linear sum, tagged H2-2.
            If fa < 0 Then

                rat = Math.Abs(fa) / MyB.Fa + fbx / MyB.Fbx + fby / MyB.Fby 'TENSION CASE
                MyEQ = "TENSION ASD H2-2"

            End If

            ' With P=0 the H1-3 branch runs with ratP=0, so the result is just the sum of the
            ' bending ratios.
            Return rat

        End Function
        ''' <summary>
        ''' Returns warning lines for kL/r above 200 in compression (P zero or positive) or above
        ''' 300 in tension, and an empty string when both ratios pass. Example: Kx=1, Lx=20 ft, rX=1
        ''' gives 240, which warns only in compression.
        ''' </summary>
        Public Function Check_KLR(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyL As MOD_Loads.BeamLoad, ByRef MyB As MOD_SteelBeams.Beam_Check) As String
            Dim KlrX As Double, KLRY As Double

            Dim MyMsg As String = ""
            Try
                KlrX = MyB.Kx * MyB.Lx * 12 / MyS.rX
                KLRY = MyB.Ky * MyB.Ly * 12 / MyS.rY
            Catch ex As Exception
                KlrX = 0
                KLRY = 0
                MyMsg &= "ERROR: KL/r could not be calculated r=0" & vbNewLine
            End Try

            If MyL.P >= 0 Then 'Compression 
                If KlrX > 200 Then
                    MyMsg &= "SLENDERNESS WARNING: For Compression Kx Lx /rX  = " & Math.Round(KlrX, 1) & " > 200" & vbNewLine
                End If
                If KLRY > 200 Then
                    MyMsg &= "SLENDERNESS WARNING: For Compression Ky Ly /rY  = " & Math.Round(KLRY, 1) & " > 200" & vbNewLine
                End If
            Else  'Tension
                If KlrX > 300 Then
                    MyMsg &= "SLENDERNESS WARNING: Kx Lx /rX  = " & Math.Round(KlrX, 1) & " > 300" & vbNewLine
                End If
                If KLRY > 300 Then
                    MyMsg &= "SLENDERNESS WARNING: Ky Ly /rY  = " & Math.Round(KLRY, 1) & " > 300" & vbNewLine
                End If
            End If
            Return MyMsg
        End Function
#End Region
#Region "ALLOWABLE LRFD STRESS CHECK PER BUILDING CODE STEEL 36TH"
        Public Sub LRFD_2_BeamCheck(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MyL As MOD_Loads.BeamLoad, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyResult As String)
            'CALCULATES AND SELECTS BEAMS BASED ON LOADS

            Dim MyEQ As String = ""
            Dim Myst As String = ""
            Dim MyString As String = ""
            Dim fa As Double
            Dim fbx As Double
            Dim fby As Double
            Dim ComprType As Integer

            ' fa keeps its sign. Bending stresses add the absolute values of the total and dead
            ' load moments, times 12 over the section modulus.
            fa = MyL.P / MyS.A
            fbx = (Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)) * 12 / MyS.Sxx
            fby = (Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) * 12 / MyS.Syy

            ' Type 3 gets no type line here but is treated with W-sections below.
            Myst = "SECTION: " & MyS.DES & vbNewLine
            If MyS.Type = 0 Then Myst &= "Section is W or I beam" & vbNewLine
            If MyS.Type = 1 Then Myst &= "Section is pipe" & vbNewLine
            If MyS.Type = 2 Then Myst &= "Section is hollow type" & vbNewLine
            If MyS.IsCustom Then Myst &= "Section is custom" & vbNewLine
            Myst &= MyS.Section & vbNewLine
            MyString &= (Myst & vbNewLine)

            Myst = "Dead Load Moments: MxDL= " & Math.Round(MyL.MxDL, 2) & " k-ft, MyDL= " & Math.Round(MyL.MyDL, 2) & " k-ft"
            MyString &= (Myst & vbNewLine)

            '----------------------------------------------------------------------------------------------
            Myst = Check_KLR(MyS, MyL, MyB)
            ' Slenderness warnings come before compactness so they lead the report; Check_KLR
            ' already ends each line with a newline.
            MyString &= Myst
            '----------------------------------------------------------------------------------------------
            ComprType = LRFD_2_IsCompact(MyS, Math.Max(fa, 0), MyS.WebIsCompact, MyS.FlangeIsCompact, MyS.FlangeIsCompactB)
            '----------------------------------------------------------------------------------------------
            'ALLOWABLE COMPRESSIVE STRESS 
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then
                'W-SECTION OR CHANNEL
                If MyS.WebIsCompact = 0 Then Myst = "Section has compact web"
                ' Flag values 0, 1 and 2 map to compact, noncompact and slender.
                If MyS.WebIsCompact = 1 Then Myst = "Section has noncompact web"
                If MyS.WebIsCompact = 2 Then Myst = "Section has slender web"
                MyString &= (Myst & vbNewLine)

                If MyS.FlangeIsCompact = 0 Then Myst = "Section has compact flange in compression"
                If MyS.FlangeIsCompact = 1 Then Myst = "Section has noncompact flange in compression"
                If MyS.FlangeIsCompact = 2 Then Myst = "Section has slender flange in compression"
                MyString &= (Myst & vbNewLine)

                If MyS.FlangeIsCompactB = 0 Then Myst = "Section has compact flange in flexure"
                If MyS.FlangeIsCompactB = 1 Then Myst = "Section has noncompact flange in flexure"
                If MyS.FlangeIsCompactB = 2 Then Myst = "Section has slender flange in flexure"
                MyString &= (Myst & vbNewLine)

            End If


            If MyS.Type = 1 Then
                'PIPE
                If MyS.WebIsCompact = 0 Then Myst = "Pipe is compact"
                If MyS.WebIsCompact = 1 Then Myst = "Pipe is noncompact"
                If MyS.WebIsCompact = 2 Then Myst = "Pipe is slender"
                MyString &= (Myst & vbNewLine)
            End If

            If MyS.Type = 2 Then
                If MyS.WebIsCompact = 0 Then Myst = "Section is compact"
                If MyS.WebIsCompact = 1 Then Myst = "Section is noncompact"
                If MyS.WebIsCompact = 2 Then Myst = "Section is slender"
                MyString &= (Myst & vbNewLine)
            End If

            ' Zero axial stress is reported as compression and takes the compression capacity
            ' path.
            If fa >= 0 Then
                MyString &= ("Axial Compression Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbNewLine)
            Else
                MyString &= ("Axial Tensile Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbNewLine)
            End If
            MyString &= ("Bending Stress in X-X, fbx= " & Math.Round(Math.Abs(fbx), 2) & " ksi" & vbNewLine)
            MyString &= ("Bending Stress in Y-Y, fby= " & Math.Round(Math.Abs(fby), 2) & " ksi" & vbNewLine)
            If fa >= 0 Then
                ' Pa is the capacity stress times area. Example: Fa=20 ksi and A=10 in^2 give 200
                ' k.
                MyB.Fa = Fu_Comp_LRFD_2(MyS, MyB, MyC, MyEQ)
                MyB.Pa = MyB.Fa * MyS.A
                MyString &= ("Ult. Compression Cap. f Pn= " & Math.Round(MyB.Pa, 2) & " k, Eq. " & MyEQ & vbNewLine)
            Else
                MyB.Fa = Fu_Tens_LRFD_2(MyS)
                MyB.Pa = MyB.Fa * MyS.A
                MyString &= ("All. Tension Cap f Pn= " & Math.Round(MyB.Pa, 2) & " k" & vbNewLine)
            End If

            'BENDING X-AXIS ALLOWABLE
            MyB.MaX = Mux_LRFD_2(MyS, MyB, MyC, MyEQ)
            ' Each capacity call overwrites MyEQ, so each report line must be appended right after
            ' its call to show the correct equation.
            MyString &= ("Ult. Bending Cap. fMnx= " & Math.Round(MyB.MaX, 2) & " k-ft, Eq. " & MyEQ & vbNewLine)

            'BENDING Y-AXIS ALLOWABLE
            MyB.MaY = Muy_LRFD_2(MyS, MyB, MyC, MyEQ, MyS.WebIsCompact, MyS.FlangeIsCompactB)
            MyString &= ("Ult. Bending Cap. fMny= " & Math.Round(MyB.MaY, 2) & " k-ft, Eq. " & MyEQ & vbNewLine)

            ' The same summed absolute moments used for fbx and fby are passed in. The ratio is
            ' rounded to 3 decimals before the 1.0 test, so 1.0004 is reported as adequate.
            MyB.StressCheck = Math.Round(Check_SteelBeam_LRFD_2(MyS, MyB, MyC, MyEQ, MyL.P, Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL), Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)), 3)
            If MyB.StressCheck > 1.0 Then
                Myst = ">1.0 Section not adequate."
            Else
                Myst = "<=1.0 Section adequate."
            End If
            MyString &= ("Combined Stress Check= " & MyB.StressCheck & " " & Myst & " Eq. " & MyEQ & vbNewLine)
            ' MyResult is assigned only once the whole report is built.
            MyResult = MyString
        End Sub
#End Region
    End Class

End Module
End Namespace
