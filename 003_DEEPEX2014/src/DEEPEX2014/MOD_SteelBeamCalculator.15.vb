' Computes nominal flexural resistance for steel members and appends every intermediate quantity,
' in calculation order, as a formatted row to a MyXML_Result report. The
' lateral-torsional-buckling method for I-shapes compares the effective unbraced length with the
' limits Lp and Lr to pick a compact, inelastic or elastic branch, calling the fyr helper only in
' the last two. The pipe/HSS method classifies wall slenderness D/tp against three limits and
' returns zero above the largest. Both moment methods work in k-in and divide by 12 to return
' k-ft.
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Returns the compression-flange yield-onset stress in the same units as S.Fy, taking the
        ''' smaller of fyr1 and fyr2 and then raising it to at least 0.5 Fy. With Fy = 50 and Rh =
        ''' 1, fyr1 = 35, fyr2 evaluates left to right to 50 + 50 = 100, and fyr_MIN = 25, so the
        ''' result is 35.
        ''' </summary>
        Public Function AASHTO_9TH_fyr(ByRef S As SteelBeam, ByRef MyXML As MyXML_Result) As Double
            Dim fyr1 As Double = 0.7D * S.Fy '9th Eq. 6.10.1.10.2-6
            ' Rh is fixed at 1 here, so the hybrid factor never changes fyr2.
            Dim Rh As Double = 1.0R 'In Input
            Dim fyr2 As Double = Rh * S.Fy * S.Sxx / S.Sxx + S.Fy '9th Eq. 6.10.1.10.2-5
            Dim fyr_MIN As Double = 0.5D * S.Fy
            MyXML.Add_SimpleText("Calcule compression flange stress at onset of nominal yielding, pg. 6-361")
            MyXML.Add_TwoParameterMultiply("F", "yr1", "0.7", "", "f", "yc", Math.Round(fyr1, 3), " ksi")
            MyXML.Add_FractionTwoByOneMergeParameter("F", "yr2", "Rh", "", "", "fy S", "xt", "", "S", "xc", "", "+", "F", "yw", Math.Round(fyr2, 3), " ksi")
            MyXML.Add_TwoParameterMultiply("F", "yr.min", "0.5", "", "f", "y", Math.Round(fyr_MIN, 3), " ksi")
            Dim fyr As Double = Math.Min(fyr1, fyr2)
            MyXML.Add_TwoParameterMinComma("F", "yr", "F", "yr1", "F", "yr2", Math.Round(fyr, 3), " ksi")
            ' The floor is applied after the minimum, so 0.5 Fy wins whenever both fyr1 and fyr2
            ' fall below it.
            fyr = Math.Max(fyr, fyr_MIN)
            MyXML.Add_TwoParameterMaxComma("F", "yr", "F", "yr", "F", "yr.min", Math.Round(fyr, 3), "ksi")
            Return fyr
        End Function 'AASHTO_9TH_fyr

        ''' <summary>
        ''' Returns the LTB moment in k-ft. IsCompactLTB is only ever set to True here, never reset,
        ''' so the caller must initialise it. Rpc is supplied by the caller and scales the yield
        ''' moment in every branch.
        ''' </summary>
        Public Function AASHTO_9TH_H_Mnx_LTB(ByRef S As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Rpc As Double, ByRef MyXML As MyXML_Result, ByRef IsCompactLTB As Boolean) As Double
            Dim Munx As Double

            MyXML.Add_SimpleText("Examine lateral torsional buckling resistance with section A6.3.3")
            ' With E = 29000 and Fy = 50, sqrt(E/Fy) is about 24.08, so Lp is about 24.08 times
            ' rT.
            Dim Lp As Double = S.rT * Math.Sqrt(S.E / S.Fy)
            MyXML.MyRow.Add("<row><c><x v='L'/><s v='p'/><x v='= rt '/></c><f v='1'><n><x v='E'/><s v='s'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " + Math.Round(Lp, 3).ToString + " in, Eq. A6.3.3-4'/></c></row>")
            ' Lb is the stored unbraced length scaled by Kx and by the project's length conversion
            ' factor, so it can be compared with Lp and Lr.
            Dim Lb As Double = MyB.Lb * MyB.Kx * MyI.ConvLD
            MyXML.Add_TwoParameterMultiply("L", "b", "K", "x", "L", "bi", Math.Round(Lb, 3).ToString, "in")
            ' Mp is Fy times Sxx and is reported as the compression-flange yield moment Myc; every
            ' branch caps or scales from Rpc times this value.
            Dim Mp As Double = S.Fy * S.Sxx
            MyXML.Add_TwoParameterMultiply("M", "yc", "S", "xx", "f", "y", Math.Round(Mp, 3).ToString, " k-in, yield moment for compression flange")
#Region "RpcMyc-compact"
            ' Lb at or below Lp gives the full plateau Rpc·Myc with no buckling reduction.
            If Lb <= Lp Then
                MyXML.Add_SimpleText("Section is compact")
                IsCompactLTB = True
                Munx = Rpc * Mp
                MyXML.Add_TwoParameterMultiply("M", "nc.LTB", "R", "pc", "M", "yc", Math.Round(Munx, 3).ToString, "k-in, Eq. A6.3.3-1")
#End Region
            Else
#Region "Noncompact"
                Dim J As Double = S.D * S.tw ^ 3 / 3 + S.bf * S.tf ^ 3 / 3 * (1 - 0.63 * S.tf / S.bf) + S.bf * S.tf ^ 3 / 3 * (1 - 0.63 * S.tf / S.bf) 'Eq. A6.3.3-9
                MyXML.Add_SimpleEqual("J", "", "D tw ^3/3 + (bf.c tf.c ^3/3)(1 - 0.63 tf.c/ bf.c) + (bf.t tf.t^ 3/3)(1 - 0.63 tf.t/bf.t)", " Eq. A6.3.3-9")
                MyXML.Add_SimpleEqual("J", "", Math.Round(J, 2).ToString, "in4, St. Venant torsional constant, Eq. A6.3.3-9")
                Dim h As Double = S.D - S.tf
                ' fyr is computed only for noncompact lengths, so its report rows appear inside
                ' this branch.
                Dim Fyr As Double = AASHTO_9TH_fyr(S, MyXML)
                Dim val1 As Double = Math.Sqrt(1 + 6.76 * (Fyr * S.Sxx * h / (S.E * J)) ^ 2)
                MyXML.Add_SimpleEqual("val", "1", "[(1 + 6.76 * (Fyr Sxx h / (E J))^2)]^0.5", Math.Round(val1, 3).ToString)
                Dim Lr As Double = 1.95 * S.rT * (S.E / Fyr) * Math.Sqrt(J / (S.Sxx * h)) * Math.Sqrt(1 + val1)
                MyXML.Add_SimpleEqual("L", "r", "1.95 rT (E/Fyr) * (J/ (Sxx h))^0.5 [1 + val1]^0.5", Math.Round(Lr, 3).ToString + " in, Eq. A6.3.3-5")
                If Lb <= Lr Then
                    ' Linear interpolation between Lp and Lr, with Cb raised to at least 1. For
                    ' example, with Lb halfway between the limits, Fyr·Sxx/(Rpc·Myc) = 0.7 and Cb
                    ' = 1, val2 = 1 − 0.3 × 0.5 = 0.85.
                    Dim val2 As Double = Math.Max(MyB.Cb, 1) * (1 - (1 - Fyr * S.Sxx / (Rpc * Mp)) * (Lb - Lp) / (Lr - Lp))
                    MyXML.Add_SimpleEqual("val", "2", "Cb (1 - (1 - Fyr Sxx /(Rpc Myc)) (Lb - Lp) / (Lr - Lp))=", Math.Round(val2, 3).ToString + " part Eq. A6.3.3-2")
                    ' The cap at 1 keeps the inelastic result from exceeding Rpc times the yield moment.
                    val2 = Math.Min(val2, 1)
                    MyXML.Add_SimpleEqual("But one or smaller, val", "2", Math.Round(val2, 3).ToString, " ")
                    Munx = val2 * Rpc * Mp
                    MyXML.Add_ThreeParameterMultiply("M", "nc.LTB", "val", "2", "R", "pc", "M", "yc", Math.Round(Munx, 3).ToString, "k-in, Eq. A6.3.3-2")
                Else
                    Dim Fcr As Double
                    Dim val3 As Double = S.D / 2 - S.tf
                    Dim rt As Double = S.bf / Math.Sqrt(12 * (1 + val3 * S.tw / (3 * S.bf * S.tf)))
                    MyXML.Add_SimpleEqual("r", "t", "bf / [12 (1 + Dc tw / (3 bf tf))]^0.5=" + Math.Round(rt, 3).ToString, " in, Eq. A6.3.3-10")
                    ' Elastic buckling stress for Lb beyond Lr, again with Cb raised to at least
                    ' 1. It uses S.rT, not the locally computed rt.
                    Fcr = Math.Max(MyB.Cb, 1) * Math.PI ^ 2 * S.E / (Lb / S.rT) ^ 2 * Math.Sqrt(1 + 0.078 * J * (Lb / S.rT) ^ 2 / (S.Sxx * h))
                    MyXML.Add_SimpleEqual("F", "cr", "[Cb " & GREEK_PI & "^2  E/(Lb /rT) ^ 2] (1 + 0.078 J (Lb / rT)^2 / (Sxx h))", ", Eq. A6.3.3-8")
                    MyXML.Add_SimpleEqual("F", "cr", Math.Round(Fcr, 3).ToString, "ksi")
                    Munx = Fcr * S.Sxx
                    MyXML.Add_TwoParameterMultiply("M", "nc.LTB", "F", "cr", "S", "xc", Math.Round(Munx, 3).ToString, "k-in, Eq. A6.3.3-3")
                    Dim Mn2 As Object = Rpc * Mp
                    MyXML.Add_TwoParameterMultiply("M", "nc.max", "R", "pc", "M", "yc", Math.Round(Mn2, 3), "k-in, Eq. A6.3.3-3")
                    ' The elastic moment is capped at Rpc·Myc, so it cannot exceed the compact
                    ' plateau.
                    Munx = Math.Min(Munx, Mn2)
                    MyXML.Add_SimpleEqual("M", "nc.LTB", Math.Round(Munx, 3).ToString, "k-in")
                End If
#End Region
            End If
            ' All branches above produce k-in; dividing by 12 gives the k-ft value returned and
            ' reported.
            Munx *= 1 / 12 'Moment in kft
            MyXML.Add_SimpleEqual("M", "nc.LTB", Math.Round(Munx, 3).ToString, "k-ft")
            Return Munx
        End Function 'AASHTO_9TH_H_Mnx_LTB

        ''' <summary>
        ''' Returns the nominal moment about the axis chosen by IsXaxis: Zxx/Sxx when True, Zyy/Syy
        ''' when False. IsCompactFlex is only set to True, never reset.
        ''' </summary>
        Public Function AASHTO_9TH_PIPE_HSS_Mnx_Mny(ByRef s As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result, ByRef IsXaxis As Boolean, ByRef IsCompactFlex As Boolean) As Double
            Dim Mnx As Double
            ' The largest slenderness limit. With E = 29000 and Fy = 50 it is 0.45 × 580 = 261.
            Dim Mnx1 As Double = 0.45 * s.E / s.Fy
            Dim lamdaf As Double = s.D / s.tP
            MyXML.Add_FractionSimple(GREEK_Lamda, "1", "", "D", "", "", "", "t", "p", "", "", Math.Round(lamdaf, 3), " ")
            MyXML.Add_FractionSimple(GREEK_Lamda, "rf", "", "0.45 E", "s", "", "", "f", "y", "", "", Math.Round(Mnx1, 3), " ")
            ' Above this limit the method returns 0 immediately. That return skips the k-ft
            ' conversion and leaves IsCompactFlex unchanged.
            If lamdaf > Mnx1 Then
                MyXML.Add_SimpleText("D/tp excees " & GREEK_Lamda & ".rf, strength set to zero because not permitted by code")
                Return 0
            Else
                ' The compact limit, 0.07 × 580 = 40.6 for the same E and Fy.
                Dim Mnx2 As Double = 0.07 * s.E / s.Fy
                MyXML.Add_FractionSimple(GREEK_Lamda, "2", "", "0.07 E", "s", "", "", "f", "y", "", "", Math.Round(Mnx2, 3), " ")
                If lamdaf <= Mnx2 Then
                    IsCompactFlex = True
                    MyXML.Add_SimpleText(GREEK_Lamda & ".1 smaller equal to " & GREEK_Lamda & ".2 treat as compact section.")
                    If IsXaxis Then
                        ' Compact sections use the plastic modulus times Fy.
                        Mnx = s.Zxx * s.Fy
                        MyXML.Add_TwoParameterMultiply("M", "nx", "Z", "xx", "f", "y", Math.Round(Mnx, 3), "k-in, Eq. 6.12.2.2.3-1")
                    Else
                        Mnx = s.Zyy * s.Fy
                        MyXML.Add_TwoParameterMultiply("M", "ny", "Z", "yy", "f", "y", Math.Round(Mnx, 3), "k-in, Eq. 6.12.2.2.3-1")
                    End If
                Else
                    ' Splits the noncompact range. With E/Fy = 580 it is 179.8, so D/tp between
                    ' 40.6 and 179.8 uses the 0.021 E/λ + Fy stress and larger values use 0.33
                    ' E/λ.
                    Dim Mnr = 0.31 * s.E / s.Fy
                    MyXML.Add_FractionSimple(GREEK_Lamda, "3", "", "0.31 E", "s", "", "", "f", "y", "", "", Math.Round(Mnr, 3), " ")
                    If IsXaxis = True Then
                        If lamdaf <= Mnr Then
                            ' The stress rises as λ falls: at λ = 100 with E = 29000 and Fy = 50
                            ' it is 6.09 + 50 = 56.09 before multiplying by Sxx.
                            Mnx = (0.021 * s.E / lamdaf + s.Fy) * s.Sxx
                            MyXML.Add_SimpleEqual("M", "nx", "(0.021 E/" & GREEK_Lamda & "1 + fy) Sxx = " & Math.Round(Mnx, 3).ToString, "k-in, Eq. 6.12.2.2.3-2")
                        Else
                            Dim Fcr As Double = 0.33 * s.E / lamdaf
                            MyXML.Add_FractionSimple("F", "cr", "", "0.33 E", "s", "", "", GREEK_Lamda, "1", "", "", Math.Round(Fcr, 3), "ksi, Eq. 6.12.2.2.3-4")
                            Mnx = Fcr * s.Sxx
                            MyXML.Add_TwoParameterMultiply("M", "nx", "S", "xx", "f", "y", Math.Round(Mnx, 3), "k-in, Eq. 6.12.2.2.3-2")
                        End If
                    Else 'Y-axis is being investigated
                        If lamdaf <= Mnr Then
                            Mnx = (0.021 * s.E / lamdaf + s.Fy) * s.Syy
                            MyXML.Add_SimpleEqual("M", "ny", "(0.021 E/" & GREEK_Lamda & "1 + fy) Syy = " & Math.Round(Mnx, 3).ToString, "k-in, Eq. 6.12.2.2.3-3")
                        Else
                            Dim Fcr As Double = 0.33 * s.E / lamdaf
                            MyXML.Add_FractionSimple("F", "cr", "", "0.33 E", "s", "", "", GREEK_Lamda, "1", "", "", Math.Round(Fcr, 3), "ksi, Eq. 6.12.2.2.3-2")
                            Mnx = Fcr * s.Syy
                            MyXML.Add_TwoParameterMultiply("M", "ny", "S", "yy", "f", "y", Math.Round(Mnx, 3), "k-in, Eq. 6.12.2.2.3-2")
                        End If
                    End If 'IsXaxis

                End If
                ' Converts the k-in result to k-ft; the zero return above never reaches this line.
                Mnx *= 1 / 12
                If IsXaxis Then
                    MyXML.Add_SimpleEqual("M", "nx", Math.Round(Mnx, 3).ToString, "k-ft")
                Else
                    MyXML.Add_SimpleEqual("M", "ny", Math.Round(Mnx, 3).ToString, "k-ft")
                End If
                Return Mnx
            End If
        End Function 'AASHTO_9TH_PIPE_HSS_Mnx_Mny
    End Class
End Module
End Namespace
