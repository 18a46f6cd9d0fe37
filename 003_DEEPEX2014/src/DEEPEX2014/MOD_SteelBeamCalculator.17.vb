' Computes local-buckling flexural strength, the web load-shedding factor and the combined
' axial-plus-bending interaction ratio for a steel beam, writing each step into an XML result
' report. AASHTO_9TH_H_Mnx classifies the web by slenderness against a limit from
' AASHTO_9TH_LAMDA_rw and returns a moment capacity in k-ft. AASHTO_9TH_Rb computes the
' load-shedding factor and calls AASHTO_9TH_Awc only when the web ratio exceeds its limit. For
' built-up sections, Awc gets plate coefficients from AASHTO_9TH_SET_C1C2C3 and passes them to
' AASHTO_9TH_be. AASHTO_9TH_COMBINED_CHECKS turns the axial load and both moments into one ratio.
' Several results go back through ByRef parameters (Rpc, IsCompactFlex, Max, May), so callers must
' read them after the call.
Imports System.Drawing
Imports TopoMarkMapProjections
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
#Region "AASHTO 9th edition"
        'Noncomposite Stee or edition Composite Sections in Positive Flexure with D/tw > Dcp - reduced plastic sections, sec 6.10.6.3.2.2
        'this section is compact or non-compact for flexure depending on the D/tw ratio but it is compact for local buckling
        Function AASHTO_9TH_H_Mnx(ByRef S As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef Rpc As Double, ByRef IsCompactFlex As Boolean) As Double
            Dim dc As Double
            Dim tw As Double
            Dim Lamda_pw As Double
            Dim Lamda_rw As Double
            Dim AWC As Double
            Dim D_tw_pcp As Double
            Dim D_tw As Double
            Dim Mp As Double
            Dim My As Double
            Dim Rh As Double
            MyXML.Add_SimpleText("Examine local buckling for I section A6.2, pg. 6-357")
            ' Depth is measured from mid-depth minus one flange, so the neutral axis is taken at
            ' half the section depth.
            dc = 0.5 * S.D - S.tf
            tw = 0.5 * S.D - S.tf
            ' My uses the elastic modulus and Mp the plastic modulus; both stay in the section's
            ' own units until they are divided by 12 at the end.
            My = S.Fy * S.Sxx
            Mp = S.Fy * S.Zxx
            Rh = 1.0
            ' Rpc starts as the shape factor Zxx/Sxx. Only the intermediate-slenderness branch
            ' overwrites it, so the compact and slender results return this ratio to the caller.
            Rpc = S.Zxx / S.Sxx
            ' Ratio of twice the compressed web area to the flange area; for example 2 * 10 * 0.5
            ' / (10 * 1) = 1.0.
            AWC = 2 * tw * S.tw / (S.bf * S.tf)
            Lamda_pw = AASHTO_9TH_LAMDA_rw(S, AWC)
            'This d1 is coming from the 9th edition not 7th ed.
            D_tw_pcp = System.Math.Sqrt(S.E / S.Fy) / ((0.54 * Mp / (Rh * My) - 0.09) ^ 2) 'beam is compact
            D_tw = Lamda_pw * dc / tw
            ' Taking the minimum keeps the compact limit from exceeding the scaled noncompact
            ' limit, so the compact test below can never pass a web that the noncompact test would
            ' reject.
            D_tw_pcp = Math.Min(D_tw_pcp, D_tw)
            Dim D_tw1 As Double = 2.0 * dc / S.tw

            ' A compact web returns the full plastic moment and flags the section as compact for
            ' the caller's later combined check.
            If D_tw1 <= D_tw_pcp Then ' compact section
                IsCompactFlex = True
                MyXML.Add_SimpleText("Section is compact for local buckling")
                AASHTO_9TH_H_Mnx = Mp
            Else 'noncompact 
                MyXML.Add_SimpleText("Section is non-compact for local buckling")
                Dim D_tw2 As Double = 2.0 * tw / S.tw
                ' The web lies between the compact and noncompact limits, so the strength is
                ' interpolated between Mp and My.
                If D_tw2 < Lamda_pw Then
                    'flexural strength is at least My
                    'Calculate Rpc for noncompact sections
                    Dim D_tw_rp As Double
                    ' The compact limit is rescaled by tw/dc and capped at Lamda_pw so that the
                    ' interpolation denominator below stays non-negative.
                    D_tw_rp = D_tw_pcp * (tw / dc)
                    D_tw_rp = Math.Min(D_tw_rp, Lamda_pw)

                    ' Linear interpolation from Mp at D_tw_rp down to Rh*My at Lamda_pw, capped at
                    ' Mp and re-expressed as a factor on My. Midway with Mp/My = 1.12: 1 - 0.107 *
                    ' 0.5 = 0.946, and 0.946 * 1.12 gives Rpc = 1.06.
                    Rpc = Math.Min(1.0 - (1.0 - Rh * My / Mp) * (D_tw2 - D_tw_rp) / (Lamda_pw - D_tw_rp), 1.0) * Mp / My
                    AASHTO_9TH_H_Mnx = Rpc * My
                Else
                    MyXML.Add_SimpleText("Slender section, local equations not applible, set elastic moment strength, LTB only to be examined.")
                    ' Slender webs fall back to My; Rpc keeps its shape-factor value from above.
                    AASHTO_9TH_H_Mnx = My
                End If
            End If
            ' Converts k-in to k-ft to match the reported unit; for example, 1200 k-in becomes 100
            ' k-ft.
            AASHTO_9TH_H_Mnx = AASHTO_9TH_H_Mnx * (1.0 / 12.0)
            MyXML.Add_SimpleEqual("M", "nx.loc", Math.Round(AASHTO_9TH_H_Mnx, 3), "k-ft")
        End Function
        ''' <summary>
        ''' The limit is (3.1 + 5/awc) * sqrt(E/Fy), clamped to the range 4.6 to 5.7 times
        ''' sqrt(E/Fy). It is unclamped only for awc between about 1.92 and 3.33. At awc = 1, 8.1 is
        ''' clamped to 5.7. At awc = 0, the double division gives Infinity, which is also clamped to
        ''' 5.7.
        ''' </summary>
        Function AASHTO_9TH_LAMDA_rw(ByRef S As SteelBeam, ByRef awc As Double) As Double
            Dim R1 As Double = 4.6 * Math.Sqrt(S.E / S.Fy)
            Dim R2 As Double = 5.7 * Math.Sqrt(S.E / S.Fy)
            AASHTO_9TH_LAMDA_rw = (3.1 + 5 / (awc)) * Math.Sqrt(S.E / S.Fy)
            AASHTO_9TH_LAMDA_rw = Math.Max(AASHTO_9TH_LAMDA_rw, R1)
            AASHTO_9TH_LAMDA_rw = Math.Min(AASHTO_9TH_LAMDA_rw, R2)

        End Function
        Function AASHTO_9TH_Rb(ByRef S As SteelBeam, ByRef IsXaxis As Boolean, ByRef Fcr As Double, ByRef MyXML As MyXML_Result, ByRef Lamda_rweb As Double, ByRef lamda_rflange As Double) As Double
            Dim c As Double
            Dim tw As Double
            Dim r1 As Double
            Dim D_Tw As Double
            ' Defaults to the web limit. Only a built-up section checked about its y-axis switches
            ' to the flange limit below.
            D_Tw = Lamda_rweb
            MyXML.Add_SimpleText("Calculate web load-shedding factor Rb, pgs. 6-151, 6-152")
            ' Built-up sections take both the depth deduction and the thickness from the plate
            ' thickness tP; about y, the flange width stands in for the depth.
            If S.Type = BeamTypes.BUILTUP_I Then 'new to 9th Ed.
                If IsXaxis Then
                    c = 0.5 * S.D - S.tP
                Else
                    c = 0.5 * S.bf - S.tP
                    D_Tw = lamda_rflange
                End If
                tw = S.tP
            Else

                c = 0.5 * S.D - S.tf
                tw = S.tw
            End If
            MyXML.Add_SimpleEqual("D", "c", Math.Round(c, 3), "in")
            MyXML.Add_SimpleEqual("t", "w", Math.Round(tw, 3), "in")

            r1 = 2 * c / tw
            MyXML.Add_FractionSimple("m", "", "", "D", "c", "", "", "t", "w", "", "", Math.Round(r1, 4), ", Eq. 6.10.1.10.2-1")
            MyXML.Add_SimpleEqual(GREEK_Lamda, "rw", Math.Round(D_Tw, 3), " from previous calculations")

            ' Within the limit, no load shedding is applied and Rb is 1. Awc is computed only on
            ' the other branch.
            If 2.0 * c / tw <= D_Tw Then
                AASHTO_9TH_Rb = 1.0
                MyXML.Add_SimpleEqual("R", "b", "1", " m smaller than " & GREEK_Lamda + ".rw")
            Else
                MyXML.Add_SimpleText("m greater than " & GREEK_Lamda + ".rw")
                Dim Awc As Double
                Awc = AASHTO_9TH_Awc(S, IsXaxis, Fcr, MyXML, Lamda_rweb, lamda_rflange)
                ' Example with Awc = 1, 2c/tw = 150 and a limit of 137: 0.12 / 1500 * 13 =
                ' 0.00104, giving 1.069, which the next step caps to 1.0.
                AASHTO_9TH_Rb = 1.07 - (0.12 * Awc) / (1200 + 300 * Awc) * (2.0 * c / tw - D_Tw)
                MyXML.Add_SimpleEqual("R", "b", "1.07 - 0.12 awc /(1200 + 300 awc) (2 Dc/ tw - " & GREEK_Lamda & " rw)=" & Math.Round(AASHTO_9TH_Rb, 3), ", Eq. 6.10.1.10.2-3")
                AASHTO_9TH_Rb = Math.Min(AASHTO_9TH_Rb, 1.0)
                MyXML.Add_SimpleEqual("R", "b", Math.Round(AASHTO_9TH_Rb, 3), " but one or smaller")
            End If

        End Function
        ''' <summary>
        ''' For built-up sections, Awc is computed against an effective compression area derived
        ''' from the plate buckling width. Rolled shapes use the same web-to-flange area ratio as
        ''' AASHTO_9TH_H_Mnx.
        ''' </summary>
        Function AASHTO_9TH_Awc(ByRef S As SteelBeam, ByRef IsXaxis As Boolean, ByRef Fcr As Double, ByRef MyXML As MyXML_Result, ByRef Lamda_rweb As Double, ByRef lamda_rflange As Double) As Double
            Dim Pb As Double
            Dim dc As Double
            Dim b1 As Double
            Dim t1 As Double
            Dim C1 As Double
            Dim C2 As Double
            Dim lamda_p As Double
            Dim C3 As Double
            Dim bO As Boolean
            If S.Type = BeamTypes.BUILTUP_I Then 'new to 9th Ed.
                'Figure out the plate buckling limit state
                AASHTO_9TH_SET_C1C2C3(S, IsXaxis, C1, C2, C3, b1, t1, bO)
                If IsXaxis Then
                    lamda_p = lamda_rflange
                    ' About x, the plate buckling width uses the flange width with the flange
                    ' limit; about y, it uses the depth with the web limit, the reverse of the
                    ' dimension used for dc below.
                    Pb = AASHTO_9TH_be(S.bf, S.tP, lamda_p, S.Fy, Fcr, C1, C2, C3, MyXML)
                Else
                    lamda_p = Lamda_rweb
                    Pb = AASHTO_9TH_be(S.D, S.tP, lamda_p, S.Fy, Fcr, C1, C2, C3, MyXML)
                End If

                ' Half of the effective width times the plate thickness is taken as the compressed
                ' area that dc is compared against.
                Dim A_Comp As Double = 0.5 * Pb * S.tP
                If IsXaxis Then ' local axis
                    dc = 0.5 * S.D - S.tP
                Else
                    dc = 0.5 * S.bf - S.tP
                End If
                AASHTO_9TH_Awc = 2 * dc * S.tP / A_Comp
            Else
                dc = 0.5 * S.D - S.tf
                ' Example: D = 20, tf = 1, tw = 0.5 and bf = 10 give dc = 9 and 2 * 9 * 0.5 / 10 =
                ' 0.9.
                AASHTO_9TH_Awc = 2 * dc * S.tw / (S.bf * S.tf)
            End If
        End Function
        ''' <summary>
        ''' Sets the buckling coefficients and the clear width b1 by section type and axis. Types
        ''' not listed leave every ByRef output as the caller passed it. Only BUILTUP_I sets t1 and
        ''' AddTwice, and C3 is 0 in every branch.
        ''' </summary>
        Public Sub AASHTO_9TH_SET_C1C2C3(ByRef S As SteelBeam, ByRef IsXaxis As Boolean, ByRef C1 As Double, ByRef C2 As Double, ByRef C3 As Double, ByRef b1 As Double, ByRef t1 As Double, ByRef AddTwice As Boolean)
            'Set Coefficenents using values based on current cope 
            If IsXaxis Then 'local axis
                Select Case S.Type
                    Case BeamTypes.WSHAPE_U_OPEN, BeamTypes.CHANNEL, BeamTypes.SECTION_PIPE
                        ' Welded sections deduct two flange thicknesses from the depth; rolled
                        ' ones deduct 2k, which includes the fillet region.
                        If S.IsWelded Then
                            b1 = S.D - 2 * S.tf
                        Else
                            b1 = S.D - 2 * S.k
                        End If


                        C1 = 0.18
                        C2 = 1.49
                        C3 = 0
                    Case BeamTypes.BUILTUP_I
                        t1 = S.tP
                        ' Built-up plates deduct three plate thicknesses, and cold-formed plates
                        ' get C1 = 0.22 instead of 0.2.
                        b1 = S.D - 3 * S.tP 'New for 9th ED
                        If S.IsColdFormed Then
                            C1 = 0.22
                            C2 = 1.38
                            C3 = 0
                        Else
                            C1 = 0.2
                            C2 = 1.38
                            C3 = 0

                        End If
                        AddTwice = True
                    Case BeamTypes.RECTANGULAR_BAR_UP
                        b1 = S.D
                        C1 = 0.18
                        C2 = 1.49
                        C3 = 0
                    Case BeamTypes.TEE
                        If S.IsWelded Then
                            b1 = S.D - 2 * S.tf
                        Else
                            b1 = S.D - 2 * S.k
                        End If
                        C1 = 0.18
                        C2 = 1.49
                        C3 = 0
                End Select
            Else  'Axis Y perpendicular to RF
                Select Case S.Type
                    Case BeamTypes.WSHAPE_U_OPEN, BeamTypes.CHANNEL, BeamTypes.SECTION_PIPE
                        b1 = S.bf
                        C1 = 0.18
                        C2 = 1.49
                        C3 = 0
                    Case BeamTypes.BUILTUP_I
                        t1 = S.tP
                        b1 = S.bf - 3 * S.tP
                        If S.IsColdFormed Then
                            C1 = 0.22
                            C2 = 1.38
                            C3 = 0
                        Else
                            C1 = 0.2
                            C2 = 1.38
                            C3 = 0

                        End If
                        AddTwice = True
                    Case BeamTypes.RECTANGULAR_BAR_UP
                        b1 = S.bf
                        C1 = 0.18
                        C2 = 1.49
                        C3 = 0
                    Case BeamTypes.TEE
                        'RF perp to web
                        If S.IsWelded Then
                            b1 = S.bf - 2 * S.tf
                        Else
                            b1 = S.bf - 2 * S.k
                        End If
                        C1 = 0.18
                        C2 = 1.49
                        C3 = 0
                End Select
            End If
        End Sub
        ''' <summary>
        ''' P is positive for compression and negative for tension. Returns the interaction ratio
        ''' and writes, through Max and May, the moment still available about each axis with P and
        ''' the other moment held fixed.
        ''' </summary>
        Function AASHTO_9TH_COMBINED_CHECKS(ByRef S As SteelBeam, ByRef IsCompactFlex As Boolean, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByVal P As Double, ByVal Mxx As Double, ByVal Myy As Double, ByRef MyXML As MyXML_Result, ByRef Max As Double, ByRef May As Double) As Double
            Dim pr As Double
            Dim EQ As Double
            'Figure out what checks need to be executed
            If P >= 0 Then
                MyXML.Add_SimpleText("Examine combined beam check with article 6.9.2.2.1 for compression.")
            Else
                MyXML.Add_SimpleText("Examine combined beam check with article 6.8.2.2.1 for tension.")
            End If
            If IsCompactFlex Then  'compact for flexure sec 6.9.2.2
                If P >= 0 Then
                    MyXML.Add_SimpleText("Section is compact for flexure under compression:")
                    pr = P / MyB.Pa
                    ' An axial ratio below 0.2 selects the halved-axial linear form; otherwise the
                    ' axial ratio is taken in full and the moment terms are scaled by 8/9. For
                    ' example, P = 50 and Pa = 500 give 0.05 for the axial term.
                    If pr < 0.2 Then
                        EQ = P / (2 * MyB.Pa) + Math.Abs(Mxx) / MyB.MaX + Math.Abs(Myy) / MyB.MaY
                        MyXML.Add_ThreeFractionsAddSubtract("Stress check", "", "", 0, "P", "u", "", "2 P", "r", "", "+", 0, "M", "ux", "", "M", "rx", "", "+", 0, "M", "uy", "", "M", "ry", "", Math.Round(EQ, 3), ", Eq. 6.9.2.2.1-1")
                    Else
                        EQ = P / MyB.Pa + 8 / 9 * (Math.Abs(Mxx) / MyB.MaX + Math.Abs(Myy) / MyB.MaY)
                        MyXML.Add_ThreeFractionsAddSubtract("Stress check", "", "", 0, "P", "u", "", "P", "r", "", "+", 0, "8 M", "ux", "", "9 M", "rx", "", "+", 0, "8 M", "uy", "", "9 M", "ry", "", Math.Round(EQ, 3), ", Eq. 6.9.2.2.1-2")
                    End If
                    If EQ <= 1 Then
                        If pr < 0.2 Then
                            ' Solving the interaction equation at 1 for one moment: an axial term
                            ' of 0.05 and Myy/MaY = 0.3 leave Max = 0.65 * MaX.
                            Max = (1 - P / (2 * MyB.Pa) - Math.Abs(Myy) / MyB.MaY) * MyB.MaX
                            May = (1 - P / (2 * MyB.Pa) - Math.Abs(Mxx) / MyB.MaX) * MyB.MaY
                        Else
                            ' VB's / operator divides in floating point, so 8/9 is 0.889. With pr
                            ' = 0.4 and Myy/MaY = 0.18, Max = (1 - 0.4 - 0.16) * 9/8 = 0.495 *
                            ' MaX.
                            Max = (1 - P / MyB.Pa - 8 / 9 * Math.Abs(Myy) / MyB.MaY) * 9 * MyB.MaX / 8
                            May = (1 - P / MyB.Pa - 8 / 9 * Math.Abs(Mxx) / MyB.MaX) * 9 * MyB.MaY / 8
                        End If
                    Else
                        ' When the check already fails, the full capacities are reported instead
                        ' of a reduced allowance.
                        Max = MyB.MaX
                        May = MyB.MaY
                    End If
                End If

            Else ' Non-compact under positive flexure sec 6.9.2.2.2
                ' Non-compact sections use one linear sum of all three ratios, with no 0.2 split
                ' and no 8/9 factor.
                If P >= 0 Then
                    MyXML.Add_SimpleText("Section is non-compact for flexure under compression:")
                    'ULTIMATE STRENGTH
                    EQ = P / MyB.Pa + Math.Abs(Mxx) / MyB.MaX + Math.Abs(Myy) / MyB.MaY
                    'Report
                    MyXML.Add_ThreeFractionsAddSubtract("Stress check", "", "", 0, "P", "u", "", "P", "r", "", "+", 0, "M", "ux", "", "M", "rx", "", "+", 0, "M", "uy", "", "M", "ry", "", Math.Round(EQ, 3), ", Eq. 6.9.2.2.1-1")
                    If EQ <= 1 Then
                        'IT SEEMS TO ME WE CAN CALCULATE MOMENT REDUCTION FACTOR 
                        'Assuming that P remains the same 
                        'PU NEEDS TO BE COMING THROUGH AS POSITIVE FOR COMPRESSION, NEGATE FOR TENSION
                        Max = (1 - P / MyB.Pa - Math.Abs(Myy) / MyB.MaY) * MyB.MaX
                        May = (1 - P / MyB.Pa - Math.Abs(Mxx) / MyB.MaX) * MyB.MaY
                    Else
                        Max = MyB.MaX
                        May = MyB.MaY
                    End If
                End If
            End If
            ' Runs for tension whatever the compactness flag, since the blocks above act only when
            ' P >= 0. Absolute values let the compression formulas serve for the tension
            ' equations.
            If P < 0 Then
                pr = Math.Abs(P / MyB.Pa)
                If pr < 0.2 Then
                    EQ = Math.Abs(P / (2 * MyB.Pa)) + Math.Abs(Mxx) / MyB.MaX + Math.Abs(Myy) / MyB.MaY
                    MyXML.Add_ThreeFractionsAddSubtract("Stress check", "", "", 0, "P", "u", "", "2 P", "r", "", "+", "", "M", "ux", "", "M", "rx", "", "+", "", "M", "uy", "", "M", "ry", "", Math.Round(EQ, 3), ", Eq. 6.8.2.2.1-1")
                Else
                    EQ = Math.Abs(P / MyB.Pa) + 8 / 9 * (Math.Abs(Mxx) / MyB.MaX + Math.Abs(Myy) / MyB.MaY)
                    MyXML.Add_ThreeFractionsAddSubtract("Stress check", "", "", 0, "P", "u", "", "P", "r", "", "+", "", "8 M", "ux", "", "9 M", "rx", "", "+", "", "8 M", "uy", "", "9 M", "ry", "", Math.Round(EQ, 3), ", Eq. 6.8.2.2.1-2")
                End If
                If EQ <= 1 Then
                    If pr < 0.2 Then
                        Max = (1 - Math.Abs(P) / (2 * MyB.Pa) - Math.Abs(Myy) / MyB.MaY) * MyB.MaX
                        May = (1 - Math.Abs(P) / (2 * MyB.Pa) - Math.Abs(Mxx) / MyB.MaX) * MyB.MaY
                    Else
                        Max = (1 - Math.Abs(P) / MyB.Pa - 8 / 9 * Math.Abs(Myy) / MyB.MaY) * 9 * MyB.MaX / 8
                        May = (1 - Math.Abs(P) / MyB.Pa - 8 / 9 * Math.Abs(Mxx) / MyB.MaX) * 9 * MyB.MaY / 8
                    End If
                Else
                    Max = MyB.MaX
                    May = MyB.MaY
                End If
            End If

            ' Every path assigns EQ before this point, so the final message always reflects the
            ' equation that was actually used.
            If EQ <= 1 Then
                MyXML.Add_SimpleText("Combined stress check is smaller than or equal to 1, stress check is ok.")
            Else
                MyXML.Add_SimpleText("Warning, beam is overstressed, combined stress check is greater than 1.")
            End If
            Return EQ

        End Function

#End Region
    End Class
End Module
End Namespace
