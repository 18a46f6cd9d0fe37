' Computes LRFD compactness classes, design axial and bending capacities, and combined interaction
' ratios for steel sections, then builds a text report from them. The compactness routines write
' classes (0 compact, 1 noncompact, 2 slender) through ByRef arguments, and the capacity routines
' later read those classes back from the SteelBeam. Every capacity routine also returns, through
' the ByRef MyEQ, a label naming the equation that governed, and each call overwrites the label
' left by the previous one. The combined check reads Pa, MaX and MaY already stored on the
' Beam_Check, so capacities must be computed first. LRFD_3_BeamCheck runs that order: classify,
' then axial capacity, then both bending capacities, then the interaction check.
Imports System.Math
Imports MathNet.Numerics.Integration
Imports DEEPEX2014.MOD_SteelBeams
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Sets the flange and web classes through its ByRef arguments and returns the worst of
        ''' WebIsCompact, FlangeIsCompact and FlangeIsCompactB. FlangeIsCompactB is not reset at
        ''' entry. For a shape that is neither rolled, channel, custom, pipe nor tube, it keeps
        ''' whatever value the caller passed in, and that value still feeds the return. The pipe
        ''' branch sets only the web and compression-flange classes.
        ''' </summary>
        Public Function LRFD_2_IsCompact(ByRef MyS As SteelBeam, fa As Double, ByRef WebIsCompact As Integer, ByRef FlangeIsCompact As Integer, ByRef FlangeIsCompactB As Integer) As Integer
            FlangeIsCompact = 0
            WebIsCompact = 0
            Dim bftf As Double
            Dim Fratio1 As Double, Fratio2 As Double, Fratio3 As Double
            Dim Wratio1 As Double, Wratio2 As Double, Wratio3 As Double
            Dim RetVal As Integer

            'Flange check
            'Table B4.1a
            'Only important for Rolled I-shaped Members
            'Check rolled I-shaped members
            If MyS.Type = SteelBeamType.ROLLEDISHAPE Or MyS.Type = SteelBeamType.ROLLEDCHANNELSHAPE Or MyS.IsCustom Then
                'bf/2tf = 65/sqrt(fy)
                bftf = MyS.bf / (2 * MyS.tf)
                ' The limits are in ksi form. For example, Fy = 50 gives 65/7.071 = 9.19, 95/7.071
                ' = 13.43 and 141/sqrt(40) = 22.29. Fratio3 needs Fy > 10; otherwise the square
                ' root of a negative number is NaN and every comparison against it is False.
                Fratio1 = 65 / MyS.Fy ^ 0.5 'Compact section
                Fratio2 = 95 / MyS.Fy ^ 0.5 'Non Compact section
                Fratio3 = 141 / (MyS.Fy - 10) ^ 0.5 'Bending section from Beam data book page B-94
                'Flange 1
                If bftf <= Fratio1 Then
                    FlangeIsCompact = 0
                ElseIf bftf > Fratio1 And bftf <= Fratio2 Then
                    FlangeIsCompact = 1
                ElseIf bftf > Fratio2 Then
                    FlangeIsCompact = 2
                End If
                'Flange 2 page B-94 data beam handbook
                If bftf <= Fratio1 Then
                    ' The second flange class uses the wider flexural limit Fratio3 in place of
                    ' Fratio2. At Fy = 50, a bf/2tf of 15 gives FlangeIsCompact = 2 but
                    ' FlangeIsCompactB = 1.
                    FlangeIsCompactB = 0
                ElseIf bftf > Fratio1 And bftf <= Fratio3 Then
                    FlangeIsCompactB = 1
                ElseIf bftf > Fratio3 Then
                    FlangeIsCompactB = 2
                End If

                'Web Check
                Wratio1 = (MyS.D - 2 * MyS.k) / MyS.tw
                ' The axial ratio fa/Fy picks the web limit, and a ratio of exactly 0.16 takes the
                ' first case. For example, Fy = 50 and fa = 5 give a ratio of 0.1, so the limit is
                ' 640*(1 - 0.374)/7.071 = 56.7.
                Select Case fa / MyS.Fy
                    Case Is <= 0.16
                        ''Table B4.1b-15
                        Wratio2 = 640 * (1 - 3.74 * (fa) / MyS.Fy) / MyS.Fy ^ 0.5
                        ''Table B4.1b-15
                        If Wratio1 <= Wratio2 Then
                            WebIsCompact = 0
                        Else
                            WebIsCompact = 1
                        End If
                    Case Is > 0.16
                        ''Table B4.1b-15
                        Wratio2 = 257 / MyS.Fy ^ 0.5
                        ''Table B4.1b-15
                        If Wratio1 <= Wratio2 Then
                            WebIsCompact = 0
                        Else
                            WebIsCompact = 1
                        End If
                        ' In the high-axial case the result from the 257 limit is overwritten. The
                        ' ratio T/tw tested against 760/sqrt(Fy) alone decides WebIsCompact, as
                        ' either 0 or 2.
                        Wratio1 = MyS.T / MyS.tw
                        Wratio3 = 760 / MyS.Fy ^ 0.5
                        If Wratio1 <= Wratio3 Then
                            WebIsCompact = 0
                        Else
                            WebIsCompact = 2
                        End If
                End Select
            End If
            'Check pipes (hollow round shapes)
            If MyS.Type = SteelBeamType.PIPESHAPE Or MyS.Type = SteelBeamType.TUBESHAPE Then
                ' Round and tube shapes use D/t against 3330/Fy, which is 92.5 at Fy = 36. The web
                ' and flange take the same class, either 0 or 2.
                bftf = MyS.D / MyS.tP
                Wratio2 = 3330 / MyS.Fy
                If bftf <= Wratio2 Then
                    WebIsCompact = 0
                    FlangeIsCompact = 0
                Else
                    WebIsCompact = 2
                    FlangeIsCompact = 2
                End If
            End If
            ' The returned value is the worst of the three classes, so a single slender element
            ' makes the whole section report 2.
            RetVal = Max(WebIsCompact, FlangeIsCompact)
            RetVal = Max(RetVal, FlangeIsCompactB)
            Return RetVal
        End Function
        ''' <summary>
        ''' Returns the design compressive stress in ksi, which is 0.85 times the governing critical
        ''' stress, and writes the governing equation label into MyEQ. Lengths on the Beam_Check are
        ''' in feet and are converted to inches against radii of gyration in inches.
        ''' </summary>
        Public Function Fu_Comp_LRFD_2(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String) As Double
            'Find length of brace pages 76-84 Steel construction manul 8th edition
            Dim Lu As Double
            'Determine unbraced length to use K*Lu in FaX/FaY
            Lu = Max(MyB.Lx, MyB.Ly) 'Will use maximum of unbraced lengths
            Lu = Max(Lu, MyB.Lb) 'Will use maximum of unbraced lengths
            Lu = Lu * 12

            Dim KLu1 As Double, KLu2 As Double
            Dim KLu3 As Double
            Dim KLu As Double, KLu_r As Double
            Dim Fcr As Double, lamdac As Double
            'Find Kl/r for toe X-X axix and Y-Y axis
            KLu1 = MyB.Kx * MyB.Lb * 12 / MyS.rX
            KLu2 = MyB.Ky * MyB.Ly * 12 / MyS.rY
            KLu3 = MyB.Kx * MyB.Lx * 12 / MyS.rX
            KLu1 = Max(KLu1, KLu2)
            KLu1 = Max(KLu1, KLu3)
            KLu = KLu1

            KLu_r = KLu
            ' This is the inelastic/elastic boundary, 4.71*sqrt(E/Fy). With E = 29000 and Fy = 50
            ' it is 4.71*24.08 = 113.4.
            lamdac = 4.71 * (MyS.E / MyS.Fy) ^ 0.5
            'Chapter C, Specification Table C-C2.1
            If KLu_r <= lamdac Then
                ' Exponential form of the inelastic curve. With KL/r = 50, Fy = 50 and E = 29000,
                ' the exponent is -0.0424*0.001724*2500 = -0.183, so Fcr = 0.833*50 = 41.6 ksi.
                Fcr = (2.718281828 ^ (-0.0424 * (MyS.Fy / MyS.E) * KLu_r * KLu_r)) * (MyS.Fy)
                MyEQ = "LRFD 2nd: C-E2-2"
            Else
                ' Elastic range. With KL/r = 150, Fcr = 0.877*9.87*29000/22500 = 11.2 ksi.
                Fcr = 0.877 * PI ^ 2 * MyS.E / KLu_r ^ 2
                MyEQ = "LRFD 2nd: C-E2-3"
            End If

            Dim hlamda As Double, Fcr1 As Double
            ' For compact or noncompact sections, hlamda is the slenderness parameter
            ' (KL/r)/pi*sqrt(Fy/E). The matching E2-2 or E2-3 value replaces Fcr, and its label,
            ' only when it is not larger. Because 0.0424 is close to -ln(0.658)/pi^2, the two
            ' forms nearly coincide, and rounding decides which label is kept.
            If MyS.WebIsCompact <= 1 And MyS.FlangeIsCompact <= 1 Then
                hlamda = KLu_r / PI * (MyS.Fy / MyS.E) ^ (1 / 2)
                If hlamda <= 1.5 Then
                    Fcr1 = (0.658 ^ (hlamda ^ 2)) * MyS.Fy
                    If Fcr1 <= Fcr Then
                        Fcr = Fcr1
                        MyEQ = "LRFD 2nd: E2-2"
                    End If
                Else
                    Fcr1 = (0.877 / (hlamda ^ 2)) * MyS.Fy
                    If Fcr1 <= Fcr Then
                        Fcr = Fcr1
                        MyEQ = "LRFD 2nd: E2-3"
                    End If
                End If
            End If
            ' This condition is the exact complement of the one above, so exactly one of the two
            ' blocks runs. The slender block repeats the same comparison and then applies the Qs
            ' reduction to rolled, channel and custom shapes.
            If MyS.WebIsCompact > 1 Or MyS.FlangeIsCompact > 1 Then
                hlamda = KLu_r / PI * (MyS.Fy / MyS.E) ^ (1 / 2)
                If hlamda <= 1.5 Then
                    Fcr1 = (0.658 ^ (hlamda ^ 2)) * MyS.Fy
                    If Fcr1 <= Fcr Then
                        Fcr = Fcr1
                        MyEQ = "LRFD 2nd: E2-2"
                    End If
                Else
                    Fcr1 = (0.877 / (hlamda ^ 2)) * MyS.Fy
                    If Fcr1 <= Fcr Then
                        Fcr = Fcr1
                        MyEQ = "LRFD 2nd: E2-3"
                    End If
                End If
                If MyS.Type = SteelBeamType.ROLLEDISHAPE Or MyS.Type = SteelBeamType.ROLLEDCHANNELSHAPE Or MyS.IsCustom Then
                    ''APPENDIX B5.1
                    Dim lamdax As Double, Qs As Double
                    ' Qs comes from h/tw*sqrt(Fy/E) and is clamped to the range 0 to 1. For
                    ' example, h/tw = 60 at Fy = 50 gives 2.491, so Qs = (1 - 0.437)/0.74 = 0.761
                    ' and Fcr drops by about 24 percent.
                    lamdax = (MyS.D - 2 * MyS.k) / MyS.tw * Sqrt(MyS.Fy / MyS.E)
                    Qs = (1 - lamdax / 5.7) / (0.74)  'Table B5.1 (must be between 0.6 - 0.9
                    Qs = Math.Min(Math.Max(Qs, 0.0#), 1.0#)
                    Fcr = Fcr * Qs
                    MyEQ = MyEQ + ", Slender section App. B5.1"
                End If
            End If
            Return Fcr * 0.85 'Special case changed form 0.90 to this due to 1 bolt.
        End Function
        ''' <summary>
        ''' Returns RbX times the nominal major-axis moment in kip-ft and writes the governing label
        ''' into MyEQ. The function name serves as the result variable, and later blocks read or
        ''' overwrite it. Rolled, channel and custom shapes pass through the compact branch, then
        ''' the noncompact branch, then the Cb &gt; 1 adjustment. Pipes and tubes use the D/t
        ''' branch. A section too slender for interpolation jumps to the ASD-based fallback.
        ''' </summary>
        Public Function Mux_LRFD_2(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code,
                                   ByRef MyEQ As String) As Double
            Dim Lp As Double, Lr As Double, Lm As Double
            Dim Mm As Double, Mp As Double
            Dim bftf As Double
            Dim Fratio1 As Double, Fratio2 As Double
            Dim Wratio1 As Double, Wratio2 As Double, Wratio3 As Double
            Dim Lp1 As Double, Lm1 As Double
            Dim Fcr As Double, Fcr1 As Double, Mn1 As Double
            Dim c As Double, RootTerm As Double, Jtors As Double
            Dim Rts As Double, cKsi As Double, aKsi As Double, LrFt As Double
            Dim Mcx_web As Double, Mcx_flng As Double
            Dim fb_Lr As Double, fb_Lm As Double, Fb As Double

            Dim JJ As Double 'see AISC hand book page 3-53
            Dim fy_c As Double  'Fy compensated for Fb/fmax Flexure and compressive stress
            ' Fy minus this 10 ksi is the stress used for Lr and Mm. JJ is the steel shear modulus
            ' in ksi, and every GJ term is written as JJ*MyS.J.
            fy_c = 10  '10 ksi bending stresses reduced to 10 ksi for Fy > 36ksi
            JJ = 11200
            ''Bending check
            'page 5-6 of steel construction manual
            'Find Lp
            If MyS.Type = SteelBeamType.ROLLEDISHAPE Or MyS.Type = SteelBeamType.ROLLEDCHANNELSHAPE Or MyS.IsCustom Then
                ' Lp is 300*ry/sqrt(Fy) in inches, divided by 12 to give feet. For example, ry = 2
                ' and Fy = 50 give 84.9 in, or 7.07 ft.
                Lp = 300 * MyS.rY / MyS.Fy ^ 0.5 / 12 '3-52 AISC manual SS beams w/ toe
                'Find Lr
                Rts = PI / MyS.Sxx * ((MyS.E * JJ * MyS.J * MyS.A) / 2) ^ 0.5
                ' Rts and cKsi are the X1 and X2 section constants. Lr is ry*X1/(Fy - 10)*sqrt(1 +
                ' sqrt(1 + X2*(Fy - 10)^2)) in inches, and then it is converted to feet so it can
                ' be compared with Lb.
                cKsi = 4 * MyS.Cw * (MyS.Sxx / (JJ * MyS.J)) ^ 2 / MyS.Iyy
                aKsi = (1 + (1 + cKsi * (MyS.Fy - fy_c) ^ 2) ^ 0.5) ^ 0.5
                LrFt = MyS.rY * Rts * aKsi / (MyS.Fy - fy_c) '3-52 AISC manual SS beams w/ toe
                Lr = LrFt / 12
                'AISC 13th edition pp3-52 formulaes
                'Find moment
                'first compute Mp and Mm
                Mp = MyS.Zxx * MyS.Fy / 12  'Convert to ft
                Mm = MyS.Sxx * (MyS.Fy - fy_c) / 12  'Convert to ft
                ' The compact branch covers all Lb values through three ranges: fully braced,
                ' inelastic interpolation, and elastic buckling.
                If MyS.WebIsCompact = 0 And MyS.FlangeIsCompactB = 0 Then 'Section OK (Is a compact section)
                    'Case 1 of F63  LTB
                    If MyB.Lb <= Lp Then ' Then the section was fully braced AISC-F2
                        Mux_LRFD_2 = Mp
                        MyEQ = "LRFD 2nd: Cb=1 Lb<=Lp= " & Round(Lp, 2) & " ft"
                    End If
                    'Case 2 of F64 LTB
                    If MyB.Lb > Lp And MyB.Lb < Lr Then
                        Mm = MyS.Sxx * (MyS.Fy - fy_c) / 12   'Convert to ft
                        ' Straight-line interpolation from Mp at Lp down to Mm at Lr. With Lp = 7,
                        ' Lr = 21 and Lb = 14, the result is 416.7 - 116.7*0.5 = 358.3 kip-ft.
                        Mux_LRFD_2 = Mp - (Mp - Mm) * (MyB.Lb - Lp) / (Lr - Lp)
                        'B5.3 Mb 2 shall not exceed My
                        Mux_LRFD_2 = Min(Mux_LRFD_2, Mp)
                        MyEQ = "LRFD 2nd: Cb=1 Lp= " & Round(Lp, 2) & " ft< Lb < Lr= " & Round(Lr, 2) & " ft"
                    End If
                    'Case 3 of F6-3 LTB Elastic lateral torsional buckling
                    If MyB.Lb >= Lr Then
                        MyEQ = "LRFD 2nd: Cb=1 Lb >= Lr= " & Round(Lr, 2) & " ft"
                        Mm = MyS.Sxx * (MyS.Fy - fy_c) / 12  'Convert to ft
                        ' Fcr1 is the elastic buckling moment in kip-in, not a stress. The
                        ' sqrt(E*Iy*G*J + Iy*Cw*(pi*E/L)^2) term times pi/L carries units of
                        ' kip-in. Dividing by 12 gives kip-ft, and the result is then capped at
                        ' Mm.
                        Fcr1 = PI / (MyB.Lb * 12) * (((MyS.E * MyS.Iyy * JJ * MyS.J) + MyS.Iyy * MyS.Cw * (PI * MyS.E / (MyB.Lb * 12)) ^ 2) ^ 0.5) 'Ksi
                        Fcr1 = Fcr1 / 12 'Convert to ft
                        Mux_LRFD_2 = Min(Fcr1, Mm)
                    End If
                End If
                ' This repeats the shape test so that noncompact handling and the Cb adjustment
                ' also run after the compact branch. For compact sections the inner class test is
                ' False, so only the Cb block can change the result.
                If MyS.Type = SteelBeamType.ROLLEDISHAPE Or MyS.Type = SteelBeamType.ROLLEDCHANNELSHAPE Or MyS.IsCustom Then
                    If MyS.WebIsCompact > 0 Or MyS.FlangeIsCompactB > 0 Then
                        Mm = MyS.Sxx * (MyS.Fy - fy_c) / 12  'Convert to ft
                        bftf = MyS.bf / (2 * MyS.tf)
                        Fratio1 = 65 / MyS.Fy ^ 0.5 'Compact section
                        Fratio2 = 141 / (MyS.Fy - 10) ^ 0.5 'Bending section from Beam data book page B-94
                        ' A flange beyond 141/sqrt(Fy - 10) skips interpolation and goes to the
                        ' ASD-based slender fallback. Otherwise, at Fy = 50 with bf/2tf = 12,
                        ' Mcx_flng = 416.7 - 116.7*(2.81/13.10) = 391.7 kip-ft.
                        If bftf > Fratio2 Then GoTo Check_Rt_B414_5
                        'Find flange local buckling moment
                        Mcx_flng = Mp - (Mp - Mm) * (bftf - Fratio1) / (Fratio2 - Fratio1)
                        ' The cap matters when bf/2tf is below Fratio1, for example when only the
                        ' web is noncompact. In that case the interpolation would exceed Mp.
                        Mcx_flng = Min(Mp, Mcx_flng)
                        'Find web local buckling moment
                        Wratio1 = (MyS.D - 2 * MyS.k) / MyS.tw
                        ' The web limits at Fy = 50 are 90.5 and 137.2. A web ratio above 137.2
                        ' also goes to the slender fallback.
                        Wratio2 = 640 / MyS.Fy ^ 0.5
                        Wratio3 = 970 / MyS.Fy ^ 0.5
                        If Wratio1 > Wratio3 Then GoTo Check_Rt_B414_5
                        Mcx_web = Mp - (Mp - Mm) * (Wratio1 - Wratio2) / (Wratio3 - Wratio2)
                        Mcx_web = Min(Mcx_web, Mp)
                        'Find Lp1
                        Lp1 = Max(Lp + (Lr - Lp) * (Mp - Mcx_web) / (Mp - Mm), Lp + (Lr - Lp) * (Mp - Mcx_flng) / (Mp - Mm))
                        'Find Mn1
                        If MyB.Lb <= Lp1 Then
                            ' Lp1, set just above, inverts the LTB line: it is the Lb at which the
                            ' interpolated LTB moment falls to the web or flange local moment. The
                            ' larger of the two governs. Up to Lp1, local buckling alone limits
                            ' the moment.
                            Mux_LRFD_2 = Min(Mcx_flng, Mcx_web)
                            If Mcx_flng <= Mcx_web Then
                                MyEQ = "LRFD 2nd: Local flange buckling, Non-compact Lb<=Lp', Cb=1.0"
                            Else
                                MyEQ = "LRFD 2nd: Local web buckling, Non-compact Lb<=Lp', Cb=1.0"
                            End If
                        ElseIf MyB.Lb > Lp1 And MyB.Lb <= Lr Then
                            ' The local moments are recomputed here without the Mp cap. The cap is
                            ' applied only once, at the end, after the minimum with the LTB
                            ' interpolation.
                            Mcx_flng = Mp - (Mp - Mm) * (bftf - Fratio1) / (Fratio2 - Fratio1)
                            Mcx_web = Mp - (Mp - Mm) * (Wratio1 - Wratio2) / (Wratio3 - Wratio2)
                            Mn1 = Mp - (Mp - Mm) * (MyB.Lb - Lp) / (Lr - Lp)
                            Mn1 = Min(Mn1, Mcx_web)
                            Mn1 = Min(Mcx_flng, Mn1)
                            Mux_LRFD_2 = Min(Mn1, Mp)
                            MyEQ = "LRFD 2nd: Lr< Lb <=Lp', Cb=1.0"
                        Else
                            ' Beyond Lr, the result is the smallest of the elastic buckling
                            ' moment, Mm, and the capped local buckling moments.
                            Fcr1 = PI / (MyB.Lb * 12) * (((MyS.E * MyS.Iyy * JJ * MyS.J) + MyS.Iyy * MyS.Cw * (PI * MyS.E / (MyB.Lb * 12)) ^ 2) ^ 0.5) 'Ksi
                            Fcr1 = Fcr1 / 12 'Convert to ft
                            Mux_LRFD_2 = Min(Min(Fcr1, Mm), Min(Mcx_flng, Mcx_web))
                            MyEQ = "LRFD 2nd: Non-compact Lb > Lr= " & Round(Lr, 2) & " ft, Cb=1.0"
                        End If
                    End If
                    ' For Cb > 1, Lp, Lr, Mp and Mm are recomputed with the same values. Lm is the
                    ' shorter of two lengths: where Cb times the inelastic line reaches Mp
                    ' (fb_Lr), and fb_Lm. With Cb = 1.5, Mp = 416.7, Mm = 300, Lp = 7 and Lr = 21,
                    ' fb_Lr = 7 + 208.4*14/175.1 = 23.7 ft.
                    If MyB.Cb > 1 Then
                        'Find Lp
                        Lp = 300 * MyS.rY / MyS.Fy ^ 0.5 / 12 '3-52 AISC manual SS beams w/ toe
                        'Find Lr
                        Rts = PI / MyS.Sxx * ((MyS.E * JJ * MyS.J * MyS.A) / 2) ^ 0.5
                        cKsi = 4 * MyS.Cw / MyS.Iyy * (MyS.Sxx / (JJ * MyS.J)) ^ 2
                        Lr = MyS.rY * Rts / (MyS.Fy - fy_c) * ((1 + (1 + cKsi * (MyS.Fy - fy_c) ^ 2) ^ 0.5) ^ 0.5)
                        Lr = Lr / 12
                        Mp = MyS.Zxx * MyS.Fy / 12 'Convert to ft
                        Mm = MyS.Sxx * (MyS.Fy - fy_c) / 12 'Convert to ft
                        'find Lm
                        fb_Lr = Lp + (MyB.Cb * Mp - Mp) * (Lr - Lp) / (MyB.Cb * (Mp - Mm))
                        'F2-6
                        c = (MyS.E * MyS.Iyy * JJ * MyS.J / 2) ^ 0.5
                        Jtors = MyS.J
                        RootTerm = (1 + (1 + 4 * MyS.Cw * Mp * Mp / (MyS.Iyy * MyB.Cb * MyB.Cb * JJ * JJ * Jtors * Jtors)) ^ 0.5) ^ 0.5
                        fb_Lm = MyB.Cb * PI / Mp * c * RootTerm
                        Lm = Min(fb_Lr, fb_Lm)
                        Dim CbIn As Double = MyB.Cb
                        ' When Lb equals Lm exactly, Cb is temporarily replaced by Mp/Mm, computed
                        ' as Fy*Zx/((Fy - 10)*Sx). MyB is passed ByRef, so CbIn is saved first and
                        ' restored after the checks; without that, the caller's Cb would be
                        ' changed.
                        If MyB.Lb = Lm Then
                            MyB.Cb = MyS.Fy * MyS.Zxx / ((MyS.Fy - 10) * MyS.Sxx)
                        End If
                        'Compact section
                        If MyS.FlangeIsCompactB = 0 And MyS.WebIsCompact = 0 Then 'Section OK (Is a compact section)
                            ' For compact sections, Lb at or below Lm gives Mp. Above Lm, Cb
                            ' scales the Cb = 1 moment already held in Mux_LRFD_2 by the compact
                            ' branch, capped at Mp.
                            If MyB.Lb <= Lm Then
                                Mux_LRFD_2 = Mp
                                MyEQ = "LRFD 2nd: Compact Section, Cb>1, Lb<= Lm= " & Round(Lm, 2) & " ft"
                            ElseIf MyB.Lb > Lm Then
                                Mux_LRFD_2 = Min(MyB.Cb * Mux_LRFD_2, Mp)
                                MyEQ = "LRFD 2nd: Mn = f*Mn(Cb=1.0) Compact Section, Cb>1, Lb> Lm= " & Round(Lm, 2) & " ft"
                            End If
                        End If
                        'Non compact Beam
                        If MyS.FlangeIsCompactB = 1 Or MyS.WebIsCompact = 1 Then
                            ' Fcr here is again the elastic buckling moment in kip-ft, capped at
                            ' Mm. Lm1 builds on Lp1 from the noncompact block above, which ran
                            ' because a class of 1 or more sent the section through it.
                            Fcr = PI / (MyB.Lb * 12) * (MyS.E * MyS.Iyy * JJ * MyS.J + MyS.Iyy * MyS.Cw * (PI * MyS.E / (MyB.Lb * 12)) ^ 2) ^ 0.5 / 12 'Ksi
                            Fcr = Min(Fcr, Mm)
                            Lm1 = Lp1 + (MyB.Cb * Fcr - Fcr) * (Lr - Lp) / (MyB.Cb * (Mp - Mm))
                            'Case if unbraced length is less than Lm1(shorter than Lm1)
                            If MyB.Lb <= Lm1 Then
                                Mux_LRFD_2 = Min(Mux_LRFD_2, Mp)
                                MyEQ = "LRFD 2nd: Non Compact Section Mn= f*Mn',  Cb>1, Lb<= Lm'= " & Round(Lm, 2) & " ft"
                            ElseIf MyB.Lb > Lm1 Then
                                ' Beyond Lm1, Cb scales the Cb = 1 noncompact moment, capped at
                                ' the elastic moment Fcr.
                                Mux_LRFD_2 = Min(MyB.Cb * Mux_LRFD_2, Fcr)
                                MyEQ = "LRFD 2nd: Mn = f*Mn(Cb=1.0)<=f*Mn' NonCompact Section, Cb>1, Lb> Lm=' " & Round(Lm, 2) & " ft"
                            End If
                        End If
                        MyB.Cb = CbIn
                    End If
                End If
            End If
            'HSS BOX OR PIPE COMPACT SECTIONS LRFD 2ND ED. PAGE 5-20 charter f (moment)
            If MyS.Type = SteelBeamType.PIPESHAPE Or MyS.Type = SteelBeamType.TUBESHAPE Then
                Fb = FbX_ASD(MyS, MyB, MyC, MyEQ)
                Mux_LRFD_2 = Min(Fb * MyS.Sxx / 0.66, MyS.Sxx * MyS.Fy) / 12
                MyEQ = "LRFD 2nd: Pipe Section Fbx From f*M(ASD)/0.66 <0.9 Sx Fy"
            End If
            'Local buckling section F7 pg5-22 LRFD 2nd edition pipes or hss box
            'compact local buckling
            If MyS.Type = SteelBeamType.PIPESHAPE Or MyS.Type = SteelBeamType.TUBESHAPE Then
                Dim Lamdapf As Double, Lamdapf1 As Double, Lamdarf As Double, Lamdarw As Double
                ' The D/t limits scale with E/Fy. With E = 29000 and Fy = 42, they are 49.3, 213.4
                ' and 309.3.
                Lamdapf = MyS.D / MyS.tP
                Lamdapf1 = 0.0714 * MyS.E / MyS.Fy
                Lamdarf = 0.309 * MyS.E / MyS.Fy
                Lamdarw = 0.448 * MyS.E / MyS.Fy
                ' A D/t above the last limit gives zero capacity and jumps straight to the final
                ' RbX scaling.
                If Lamdapf > Lamdarw Then
                    Mux_LRFD_2 = 0
                    MyEQ = "LRFD 2nd: Pipe Section Lamda>limit Lamda"
                    GoTo Check_Rt_B414_1
                End If
                'LRFD-2nd pg. 5-28 Mn = f*Mn (section F7)
                If Lamdapf <= Lamdapf1 Then
                    Mux_LRFD_2 = MyS.Fy * MyS.Zxx / 12 'convert to foot
                    MyEQ = "LRFD 2nd: Mnx Lamda<= LamdaP"
                ElseIf Lamdapf > Lamdapf1 And Lamdapf <= Lamdarf Then
                    ' The noncompact pipe moment is (0.0207*E/(D*Fy/t) + 1)*Fy*Sx. For example,
                    ' D/t = 100 with E = 29000 and Fy = 42 gives a factor of 1 + 600.3/4200 =
                    ' 1.143.
                    Mux_LRFD_2 = (0.0207 * MyS.E / (MyS.D * MyS.Fy / MyS.tP) + 1) * MyS.Fy * MyS.Sxx / 12 'convert to foot
                    MyEQ = "LRFD 2nd: Mnx LamdaP < Lamda <= LamdaR"
                ElseIf Lamdapf > Lamdarf And Lamdapf <= Lamdarw Then
                    Mux_LRFD_2 = 0.33 * MyS.E * MyS.Sxx / (MyS.D / MyS.tP) / 12 'convert to ft
                    MyEQ = "LRFD 3rd: Mnx Lamda> LamdaR"
                End If
            End If
            ' All normal paths jump past the slender fallback, which is reached only through the
            ' two GoTo statements in the noncompact block.
            GoTo Check_Rt_B414_1
' Slender fallback: the ASD allowable stress from FbX_ASD is divided by 0.65, multiplied by Sx,
' capped at Sx*Fy, and converted to kip-ft.
Check_Rt_B414_5:
            Fb = FbX_ASD(MyS, MyB, MyC, MyEQ)
            Mux_LRFD_2 = Min(Fb * MyS.Sxx / 0.65, MyS.Sxx * MyS.Fy) / 12
            MyEQ = "WARNING SECTION IS SLENDER LRFD 2nd: Fbx From f*M(ASD)/0.65 <0.9 Sx Fy"
Check_Rt_B414_1:
            ' Every path ends here, so RbX scales every returned moment, including the zero case.
            Return MyC.RbX * Mux_LRFD_2
        End Function
        ''' <summary>
        ''' Minor-axis counterpart of Mux_LRFD_2. It takes compactness as ByVal arguments rather
        ''' than reading it from MyS, and with no declared return type it returns an Object holding
        ''' the product. Compact rolled sections use Zy*Fy. Noncompact ones interpolate with Lp and
        ''' Lr from the major-axis formulas, but with Mp and Mm built from Zyy and Syy.
        ''' </summary>
        Public Function Muy_LRFD_2(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code,
                                   ByRef MyEQ As String,
                                   ByVal WebIsCompact As Integer, ByVal FlangeIsCompact As Integer)
            Dim Fb As Double
            Dim Lp As Double, Lr As Double
            Dim Mm As Double, Mp As Double
            Dim Fratio1 As Double, Fratio2 As Double, Fratio3 As Double
            Dim Wratio1 As Double, Wratio2 As Double
            Dim Lp1 As Double
            Dim Mn1 As Double
            Dim Rts As Double, cKsi As Double, aKsi As Double, LrFt As Double
            Dim Mcy_flng As Double, Mcy_web As Double, Mcy_LTB As Double
            Dim JJ As Double 'See AISC Steel construction manual page 3-53
            Dim fy_c As Double  'Compensated for bending max stress

            fy_c = 10
            JJ = 11200
            ''Bending check
            If MyS.Type = SteelBeamType.ROLLEDISHAPE Or MyS.Type = SteelBeamType.ROLLEDCHANNELSHAPE Or MyS.IsCustom Then
                If WebIsCompact = 0 And FlangeIsCompact = 0 Then 'Section OK (Is a compact section)
                    Muy_LRFD_2 = MyS.Zyy * MyS.Fy / 12  'Change to ft
                    MyEQ = "LRFD 2nd, pg 4-6, Compact Section use Zyy x fy"
                Else
                    '13th ed. page 3-52 formulates
                    'Find Lp
                    Lp = 300 * MyS.rY / MyS.Fy ^ 0.5 / 12 '3-52 AISC manual SS beams w/ toe
                    'Find Lr
                    Rts = PI / MyS.Sxx * ((MyS.E * JJ * MyS.J * MyS.A) / 2) ^ 0.5
                    cKsi = 4 * MyS.Cw * (MyS.Sxx / (JJ * MyS.J)) ^ 2 / MyS.Iyy
                    aKsi = (1 + (1 + cKsi * (MyS.Fy - fy_c) ^ 2) ^ 0.5) ^ 0.5
                    LrFt = MyS.rY * Rts * aKsi / (MyS.Fy - fy_c) '3-52 AISC manual SS beams w/ toe
                    Lr = LrFt / 12
                    'Find moment
                    'first compute Mp and Mm
                    Mp = MyS.Zyy * MyS.Fy / 12  'Convert to ft
                    Mm = MyS.Syy * (MyS.Fy - fy_c) / 12  'Convert to ft
                    Dim bftf As Double
                    bftf = MyS.bf / (2 * MyS.tf)
                    Fratio1 = 65 / MyS.Fy ^ 0.5 'Compact section
                    Fratio2 = 141 / (MyS.Fy - 10) ^ 0.5 'Bending section from Beam data book page B-94
                    'Find Mn2 = fb*FbY1 (Equation A1-90
                    Mcy_flng = Mp - (Mp - Mm) * (bftf - Fratio1) / (Fratio2 - Fratio1)
                    Mcy_flng = Min(Mcy_flng, Mp)
                    ' Mcy_flng is computed before this test, and a flange beyond 141/sqrt(Fy - 10)
                    ' then jumps to the ASD-based fallback. Unlike the major-axis routine, there
                    ' is no separate jump for a slender web.
                    If bftf > Fratio2 Then GoTo Check_Rt_B415_4 'else Moment larger than section
                    Wratio1 = (MyS.D - 2 * MyS.k) / MyS.tw
                    Wratio2 = 640 / MyS.Fy ^ 0.5
                    Fratio3 = 970 / MyS.Fy ^ 0.5
                    Mcy_web = Mp - (Mp - Mm) * (Wratio1 - Wratio2) / (Fratio3 - Wratio2)
                    Mcy_web = Min(Mcy_web, Mp)
                    ' Lp1 is the length at which the LTB interpolation drops to the governing
                    ' local buckling moment. It splits the three Lb cases below.
                    Lp1 = Max(Lp + (Lr - Lp) * (Mp - Mcy_web) / (Mp - Mm), Lp + (Lr - Lp) * (Mp - Mcy_flng) / (Mp - Mm))
                    If MyB.Lb <= Lp1 Then 'UNREESTRAINED BEAMS WITH LATERAL TORSIONAL BUCKLING
                        Muy_LRFD_2 = Min(Mcy_flng, Mcy_web)
                        If Mcy_flng <= Mcy_web Then
                            MyEQ = "LRFD 2nd: Local flange buckling, Non-compact Lb<=Lp', Cb=1.0"
                        Else
                            MyEQ = "LRFD 2nd: Local web buckling, Non-compact Lb<=Lp', Cb=1.0"
                        End If
                    ElseIf MyB.Lb > Lp1 And MyB.Lb <= Lr Then
                        'Internediately lateals supported members (Lp'< Lb <= Lr)
                        Mcy_flng = Mp - (Mp - Mm) * (bftf - Fratio1) / (Fratio2 - Fratio1)
                        Mcy_web = Mp - (Mp - Mm) * (Wratio1 - Wratio2) / (Fratio3 - Wratio2)
                        Mcy_LTB = Mp - (Mp - Mm) * (MyB.Lb - Lp) / (Lr - Lp)
                        Mn1 = Min(Mcy_LTB, Mcy_web)
                        Mn1 = Min(Mcy_flng, Mn1)
                        Muy_LRFD_2 = Mn1
                        MyEQ = "LRFD 2nd: Lr< Lb <=Lp', Cb=1.0"
                    Else
                        ' Beyond Lr, the result is the smallest of the capped local moments and
                        ' Mm. No elastic buckling term is used on this axis.
                        Muy_LRFD_2 = Min(Min(Mcy_flng, Mcy_web), Mm)
                        MyEQ = "LRFD 2nd: Non-compact Lb > Lr, Cb=1.0"
                    End If
                End If
                ' Rolled, channel and custom shapes always leave here, bypassing the fallback and
                ' the pipe block, unless the slender-flange jump was taken.
                GoTo Check_Rt_B415_1
            End If
' Reached by the slender-flange jump and by fall-through for any shape that is not rolled, channel
' or custom. For shapes other than pipes and tubes, this ASD-derived value is the one returned.
Check_Rt_B415_4:
            Fb = FbX_ASD(MyS, MyB, MyC, MyEQ)
            Muy_LRFD_2 = Min(Fb * MyS.Syy / 0.65, MyS.Syy * MyS.Fy) / 12
            MyEQ = "WARNING SECTION IS SLENDER LRFD 2nd: Fbx From f*M(ASD)/0.65 <0.9 Sx Fy"
            ' Pipes and tubes use the same three D/t limits as the major axis, 0.0714, 0.309 and
            ' 0.448 times E/Fy, and a D/t above the last limit sets zero.
            If MyS.Type = SteelBeamType.PIPESHAPE Or MyS.Type = SteelBeamType.TUBESHAPE Then
                Dim Lamdapf As Double, Lamdarf As Double, Lamdarw As Double
                Dim Lamdapf1 As Double
                Lamdapf = MyS.D / MyS.tP
                Lamdapf1 = 0.0714 * MyS.E / MyS.Fy
                Lamdarf = 0.309 * MyS.E / MyS.Fy
                Lamdarw = 0.448 * MyS.E / MyS.Fy
                If Lamdapf > Lamdarw Then
                    Muy_LRFD_2 = 0
                    MyEQ = "LRFD 2nd: Pipe Section Lamda>limit Lamda"
                    GoTo Check_Rt_B415_1
                End If
                'LRFD-2nd pg. 5-28 Mn = f*Mn (section F7)
                If Lamdapf <= Lamdapf1 Then
                    Muy_LRFD_2 = MyS.Fy * MyS.Zyy / 12 'convert to foot
                    MyEQ = "LRFD 2nd: Mny Lamda<= LamdaP"
                ElseIf Lamdapf > Lamdapf1 And Lamdapf <= Lamdarf Then
                    Muy_LRFD_2 = (0.0207 * MyS.E / (MyS.D * MyS.Fy / MyS.tP) + 1) * MyS.Fy * MyS.Sxx / 12 'convert to foot
                    MyEQ = "LRFD 2nd: Mny LamdaP < Lamda <= LamdaR"
                ElseIf Lamdapf > Lamdarf And Lamdapf <= Lamdarw Then
                    Muy_LRFD_2 = 0.33 * MyS.E * MyS.Syy / (MyS.D / MyS.tP) / 12 'convert to ft
                    MyEQ = "LRFD 3rd: Mny Lamda> LamdaR"
                End If
            End If
Check_Rt_B415_1:
            ' RbY scales every minor-axis result, just as RbX does for the major axis.
            Return MyC.RbY * Muy_LRFD_2
        End Function
        ''' <summary>
        ''' Design tensile stress in ksi is 0.9*Fy, which is 45 ksi at Fy = 50. With no declared
        ''' return type, the value is returned as an Object.
        ''' </summary>
        Public Function Fu_Tens_LRFD_2(ByRef MyS As SteelBeam)
            Return MyS.Fy * 0.9
        End Function

        ''' <summary>
        ''' Returns the interaction ratio from the stored capacities MyB.Pa, MyB.MaX and MyB.MaY, so
        ''' these must already be set. P is in kips, and the moments are in kip-ft to match the
        ''' capacity units.
        ''' </summary>
        Public Function Check_SteelBeam_LRFD_2(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code,
                                               ByRef MyEQ As String, ByVal P As Double, ByVal Mx As Double, ByVal Myy As Double) As Double
            'Simple check fa/Fa+fbx/Fbx+fby/Fby
            Dim fa As Double, fbx As Double, fby As Double
            Dim C As Double
            Dim fatio As Double, fbxratio As Double, fbyratio As Double

            fa = P / MyS.A 'Change from k to foot
            fbx = Math.Abs(Mx * 12 / MyS.Sxx)  'Change from k-ft to inc.
            fby = Math.Abs(Myy * 12 / MyS.Syy)
            ' The axial ratio picks the equation. For 0.4 axial, 0.3 X and 0.1 Y, H1-1a gives 0.4
            ' + 0.267 + 0.089 = 0.756. For 0.1, 0.5 and 0.2, H1-1b gives 0.05 + 0.7 = 0.75.
            fatio = Math.Abs(P / MyB.Pa)  'Biggest ratio
            fbxratio = Math.Abs(Mx) / MyB.MaX
            fbyratio = Math.Abs(Myy) / MyB.MaY
            'Check combined stresses pg. 5-22
            If fatio >= 0.2 And fatio <= 1.0 Then 'LRFD-2 H1-1a
                C = fatio + 8 * (fbxratio) / 9 + 8 * fbyratio / 9
                MyEQ = "Pu/f Pn>= 0.2 LRFD-2 H1-1a"
            ElseIf fatio < 0.2 Then 'LRFD-2 H1-1b
                C = fatio / 2 + fbxratio + fbyratio
                MyEQ = "Pu/f Pn< 0.2 LRFD-2 H1-1b"
            Else
                ' An axial ratio above 1 uses a plain sum of the ratios and replaces the label
                ' with a warning.
                C = fatio + fbxratio + fbyratio
                MyEQ = "WARNING: AXIAL FORCE EXCEEDS MAX. ALLOWABLE"
            End If
            Return C

        End Function

        ''' <summary>
        ''' Runs the full LRFD check for one load case. It classifies the section, computes axial
        ''' and bending capacities into MyB, runs the interaction check, and replaces MyResult with
        ''' the assembled report. MyS is written to, because the compactness classes are stored on
        ''' it.
        ''' </summary>
        Public Sub LRFD_3_BeamCheck(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code,
                            ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String)
            'Analyzes SteelBeam LRFD 3rd ed. (call compute sections properties before)
            Dim fa As Double, fbx As Double
            Dim fby As Double
            Dim Result As Integer
            Dim MyEQ As String
            Dim TempS As String
            Dim ResultS As String
            'initiation
            MyEQ = ""
            TempS = ""
            ResultS = ""
            'compute stresses under loads
            fa = MyL.P / MyS.A
            fbx = (Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)) * 12 / MyS.Sxx
            fby = (Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) * 12 / MyS.Syy
            TempS = "SECTION: " & MyS.Name & vbCrLf
            If MyS.Type = 0 Then TempS = TempS & "Section is W or I beam" & vbCrLf
            If MyS.Type = 1 Then TempS = TempS & "Section is pipe" & vbCrLf
            If MyS.Type = 2 Then TempS = TempS & "Section is hollow" & vbCrLf
            If MyS.IsCustom Then TempS = TempS & "Section is custom" & vbCrLf
            TempS = TempS & MyS.Section & vbCrLf
            ResultS = ResultS & TempS & vbCrLf


            TempS = "Dead Load Moments: MxDL= " & Round(MyL.MxDL, 2) & " k-ft, " _
                    & "MyDL= " & Round(MyL.MyDL, 2) & " k-ft"
            ResultS = ResultS & TempS & vbCrLf
            ' Check_KLR supplies the slenderness text that follows the section heading.
            TempS = Check_KLR(MyS, MyL, MyB)
            ResultS = ResultS & TempS

            ''Compression stress Sections F.4.1 First Case of F.4.3 (This is the general case)
            Result = LRFD_3_IsCompact(MyS, Math.Max(fa, 0), MyS.WebIsCompact, MyS.WebIsCompactB, MyS.FlangeIsCompact, MyS.FlangeIsCompactB)
            ' The type is tested by its numeric value here. Types 0 and 3 and custom sections
            ' report all four classes, while pipes report only the web class below.
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then
                'Web;
                Select Case MyS.WebIsCompact
                    Case 0
                        TempS = "Section has compact web in compression"
                    Case 1
                        TempS = "Section has noncompact web in compression"
                    Case 2
                        TempS = "Section has slender web in compression"
                End Select
                ResultS = ResultS & TempS & vbCrLf
                Select Case MyS.WebIsCompactB
                    Case 0
                        TempS = "Section has compact web in flexure"
                    Case 1
                        TempS = "Section has noncompact web in flexure"
                    Case 2
                        TempS = "Section has slender web in flexure"
                End Select
                ResultS = ResultS & TempS & vbCrLf
                'Flanges
                Select Case MyS.FlangeIsCompact
                    Case 0
                        TempS = "Section has compact flange in compression"
                    Case 1
                        TempS = "Section has noncompact flange in compression"
                    Case 2
                        TempS = "Section has slender flange in compression"
                End Select
                ResultS = ResultS & TempS & vbCrLf
                Select Case MyS.FlangeIsCompactB
                    Case 0
                        TempS = "Section has compact flange in flexure"
                    Case 1
                        TempS = "Section has noncompact flange in flexure"
                    Case 2
                        TempS = "Section has slender flange in flexure"
                End Select
                ResultS = ResultS & TempS & vbCrLf
            End If

            If MyS.Type = SteelBeamType.PIPESHAPE Then
                Select Case MyS.WebIsCompact
                    Case 0
                        TempS = "Pipe is compact"
                    Case 1
                        TempS = "Pipe is noncompact"
                    Case 2
                        TempS = "Pipe is slender"
                End Select
                ResultS = ResultS & TempS & vbCrLf
            End If

            If fa >= 0 Then
                ResultS = ResultS & "Axial Compression Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbCrLf
            Else
                ResultS = ResultS & "Axial Tensile Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbCrLf
            End If
            ResultS = ResultS & "Bending Stress in X-X, fbx= " & Math.Round(Math.Abs(fbx), 2) & " ksi" & vbCrLf
            ResultS = ResultS & "Bending Stress in Y-Y, fby= " & Math.Round(Math.Abs(fby), 2) & " ksi" & vbCrLf
            'Calculate allowable stress in compression and Tension
            If fa >= 0 Then
                ' The axial capacity Pa in kips is stress times area, and MyEQ carries the
                ' governing label into the report line.
                MyB.Fa = Fu_Comp_LRFD_3(MyS, MyB, MyC, fa, MyEQ)
                MyB.Pa = MyB.Fa * MyS.A
                ResultS = ResultS & "Ult. Compression Cap. f Pn= " & Math.Round(MyB.Pa, 2) & " k, Eq. " & MyEQ & vbCrLf
            Else
                MyB.Fa = Fu_Tens_LRFD_3(MyS)
                MyB.Pa = MyB.Fa * MyS.A
                ResultS = ResultS & "All. Tension Cap f Pn= " & Math.Round(MyB.Pa, 2) & " k" & vbCrLf
            End If
            'bending stresses
            MyB.MaX = MuX_LRFD_3(MyS, MyB, MyC, MyEQ)
            ResultS = ResultS & "Ult. Bending Cap. fMnx= " & Math.Round(MyB.MaX, 2) & " k-ft, Eq. " & MyEQ & vbCrLf
            MyB.MaY = MuY_LRFD_3(MyS, MyB, MyC, MyEQ)
            ResultS = ResultS & "Ult. Bending Cap. fMny= " & Math.Round(MyB.MaY, 2) & " k-ft, Eq. " & MyEQ & vbCrLf
            'Check bending Stress
            MyB.StressCheck = Math.Round(Check_SteelBeam_LRFD_3(MyS, MyB, MyC, MyEQ, MyL.P, Math.Abs(MyL.Mx) + _
                            Math.Abs(MyL.MxDL), Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)), 3)
            ' The ratio is rounded to three decimals before the test, so a computed 1.0004 is
            ' stored as 1.0 and reported as adequate.
            If MyB.StressCheck > 1.0 Then
                TempS = ">1.0 Section not adequate."
            Else
                TempS = "<=1.0 Section adequate."
            End If
            ResultS = ResultS & "Combined Stress Check= " & MyB.StressCheck & " " & TempS & " Eq. " & MyEQ & vbCrLf
            ' MyResult is replaced, not appended to.
            MyResult = ResultS
        End Sub
        ''LRFD-BASED SEECTION CALCULATOR (THIRD EDITION LRFD)
        ''Compactness webs and flanges see pages 43-57
        ''Most function pages 23-77
        Public Function LRFD_3_IsCompact(ByRef MyS As SteelBeam, ByVal fa As Double, ByRef WebIsCompact As Integer, ByRef WebIsCompactB As Integer, ByRef FlangeIsCompact As Integer, ByRef FlangeIsCompactB As Integer) As Integer

            ' Classifies using E/Fy-based limits. The compression classes take only 0 or 2, while
            ' the flexure classes take 0, 1 or 2. WebIsCompactB and FlangeIsCompactB are not
            ' reset, so shapes outside both branches keep the incoming values. The return
            ' considers only the compression classes.
            FlangeIsCompact = 0
            WebIsCompact = 0
            Dim Fratio1 As Double, Fratio3 As Double  'For theFlanges
            Dim Wratio1 As Double, Wratio2 As Double, Wratio3 As Double  'For the Webs
            Dim bftf As Double, RetVal As Integer
            ''Table B-4.1(Page 86 of LRFD manual 3rd Ed)
            'Flange check
            If MyS.Type = SteelBeamType.ROLLEDISHAPE Or MyS.Type = SteelBeamType.ROLLEDCHANNELSHAPE Or MyS.IsCustom Then
                bftf = MyS.bf / (2 * MyS.tf)    '47 of manual
                ' At E = 29000 and Fy = 50, sqrt(E/Fy) = 24.08. The flange limits are 13.5 for
                ' compression, and 9.15 and 19.99 for flexure.
                Fratio1 = 0.56 * (MyS.E / MyS.Fy) ^ 0.5 'Table B5.1 (compact >=0.6 noncompact<=0.9 slender <0.7
                If bftf <= Fratio1 Then
                    FlangeIsCompact = 0
                Else 'if more than 0.56(E/Fy)^ 1/2
                    FlangeIsCompact = 2
                End If
                'Bending
                'bfa2tf <= 0.38 * Sqrt(E / fy)(47)
                Fratio1 = 0.38 * (MyS.E / MyS.Fy) ^ 0.5
                'bfa2tf <= 0.83 * Sqrt(E / fy)(82)
                Fratio3 = 0.83 * (MyS.E / MyS.Fy) ^ 0.5
                If bftf <= Fratio1 Then
                    FlangeIsCompactB = 0
                ElseIf bftf > Fratio1 And bftf <= Fratio3 Then
                    FlangeIsCompactB = 1
                ElseIf bftf > Fratio3 Then
                    FlangeIsCompactB = 2
                End If
                'Web compression
                Wratio1 = (MyS.D - MyS.k * 2) / (MyS.tw)
                ' At the same E and Fy, the web compression limit is 35.9. The flexural limits set
                ' below are 90.3 and 137.3, with Wratio2 reused for the lower one.
                Wratio2 = 1.49 * (MyS.E / MyS.Fy) ^ 0.5 'B4.1 pg 89 Table B4.1
                If Wratio1 <= Wratio2 Then
                    WebIsCompact = 0
                Else
                    WebIsCompact = 2
                End If
                'Bending
                Wratio3 = 5.7 * (MyS.E / MyS.Fy) ^ 0.5
                Wratio2 = 3.75 * (MyS.E / MyS.Fy) ^ 0.5
                If Wratio1 <= Wratio2 Then
                    WebIsCompactB = 0
                ElseIf Wratio1 > Wratio2 And Wratio1 <= Wratio3 Then
                    WebIsCompactB = 1
                ElseIf Wratio1 > Wratio3 Then
                    WebIsCompactB = 2
                End If
            End If
            'Compactness for pipes pg. 47 LRFD 3rd ed.
            If MyS.Type = SteelBeamType.TUBESHAPE Or MyS.Type = SteelBeamType.PIPESHAPE Then
                ' For pipes and tubes at E = 29000 and Fy = 42, the limits are 76.0 for
                ' compression, and 48.3 and 214.0 for flexure. A D/t exactly equal to the upper
                ' flexural limit falls to class 2 because that test is strict.
                Wratio1 = MyS.D / MyS.tP
                Wratio2 = 0.11 * MyS.E / MyS.Fy
                If Wratio1 <= Wratio2 Then
                    WebIsCompact = 0
                    FlangeIsCompact = 0
                Else
                    WebIsCompact = 2
                    FlangeIsCompact = 2
                End If
                'Compactness in bendig for pipe
                'LRFD page 47/88
                Wratio2 = 0.07 * MyS.E / MyS.Fy
                Wratio3 = 0.31 * MyS.E / MyS.Fy
                If Wratio1 <= Wratio2 Then
                    WebIsCompactB = 0
                ElseIf Wratio1 > Wratio2 And Wratio1 < Wratio3 Then
                    WebIsCompactB = 1
                Else
                    WebIsCompactB = 2
                End If
                ' The flange flexure class copies the web one, because a round or tube wall has a
                ' single slenderness.
                FlangeIsCompactB = WebIsCompactB
            End If
            ' Unlike LRFD_2_IsCompact, the return ignores the flexure classes, so a section
            ' slender only in bending still returns 0.
            RetVal = Math.Max(WebIsCompact, FlangeIsCompact)
            Return RetVal
        End Function
    End Class
End Module
End Namespace
