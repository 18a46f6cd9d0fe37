' Computes allowable stresses for steel members and a combined axial-plus-bending stress check,
' writing each step as a formatted equation into a MyXML_Result report. AREMA_2021_Fb1 and
' AREMA_2021_Fb2 work out member slenderness about the x and y axes, pass it to
' AREMA_2021_Fa_Bending for a section-type-dependent allowable, and then scale that allowable by
' the overstress factor when one is set. AREMA_2021_SteelCheck takes those two allowables, the
' axial capacity and the actual stresses, and returns the governing interaction ratio. It also
' fills Mdes_XX and Mdes_yy through ByRef arguments. When the axial ratio exceeds 0.15, it calls
' AREMA_2021_BendingCapAdjustForAxial once per axis to reduce the bending allowables. The report
' calls follow the order of the arithmetic, so reordering steps also reorders the printed
' derivation.
Option Explicit On

Namespace DEEPEX2014
    Partial Module MOD_SteelBeamCalculator

        Partial Public Class SteelBeamCalculator
            Public Function AREMA_2021_Fa_Bending _
                (ByRef klByr As Double, _
                 ByRef MyS As DEEPEX2014.MOD_SteelBeams.SteelBeam, _
                 ByRef MyI As DEEPEX2014.MODprojectInfo.ProjectInformation, _
                 ByRef MyXML As DEEPEX2014.MOD_XmlResults.MyXML_Result, ByRef myAXIS As String, ByRef Myy As Double, _
                 ByRef IsWeakAxis As Boolean, ByRef Lb As Double) _
                 As Double
                'receives klbyr in consisten units, lb in consistent units...
                'This function deals with compression only
                'in case of interaction, see AREMA_2021_SteelCheck
                Dim K As Double = 0.55 * MyS.Fy  'make a local variable
                Dim Fa1 As Double
                Dim Fa2 As Double

                ' muBraces enters only as Sqrt(1 + 0.28), about 1.131, which multiplies t in both
                ' the I-section and channel cases.
                Dim muBraces As Double = 0.28 '0.28 assume infinetly ducttile beam without braces
                '                                with full lateral support ductillity is not default...
                Dim t As Double
                Dim SteelCode_Eq_number As Integer = MyS.Type
                Select Case SteelCode_Eq_number
                    Case 0
                        ' non hybrid , symmetric I section
                        If IsWeakAxis = False Then
                            ' On the strong axis two lateral-buckling limits are computed and the
                            ' smaller one governs. Fa1 uses the unbraced length Lb over rY, not
                            ' the klByr argument, so it does not depend on Kx or Lx.
                            MyXML.Add_SimpleText("Examine symmetrical I member")
                            ' The slenderness term here is Lb·ConvLD/rY, taken squared.
                            ' Example with Fy = 50, E = 29000 and Lb/rY = 100: 27.5 - 0.000763·100^2
                            ' gives about 19.87.
                            Fa1 = 0.55 * MyS.Fy - 0.55 * (MyS.Fy ^ 2) / (6.3 * Math.PI ^ 2 * MyS.E) * (Lb * MyI.ConvLD / MyS.rY) ^ 2

                            MyXML.Add_SimpleEqual("F", "a.1" & myAXIS, "0.55 Fy - (0.55 Fy ^ 2) / (6.3 " & Mod_Math.GREEK_PI & "^ 2 * E) (Lb /rY))", CStr(Math.Round(Fa1, MyI.RoundF)) & MyI.UnitFy)
                            ' Example with Lb = 120, D = 12, bf = 6, tf = 0.5 and ConvLD = 1: t =
                            ' 120·12·1.131/3, which is about 543.
                            t = (Lb * MyS.D * MyI.ConvLD * Math.Sqrt(1 + muBraces)) / (MyS.bf * MyS.tf)
                            MyXML.Add_SimpleEqual("m", "a.1" & myAXIS, "Lb D * Sqrt(1 + mu) / (bf * tf)", CStr(Math.Round(t, MyI.RoundF + 1)))

                            ' Fa2 falls in inverse proportion to t. With E = 29000 and t = 543 it
                            ' is about 22. When Lb = 0, t is zero, Fa2 becomes positive infinity
                            ' and Math.Min leaves Fa1 governing.
                            Fa2 = ((0.4115486376202629 * MyS.E) / t)


                            MyXML.Add_FractionSimple("F", "a.2" & myAXIS, "", "0.131 " & Mod_Math.GREEK_PI & " E", "", "", "", "m", "a.1" & myAXIS, "", "", CStr(Math.Round(Fa2, MyI.RoundF)) & MyI.UnitFy, " ")


                            Dim Kmin As Object = Math.Min(Fa1, Fa2)
                            ' K becomes the least of 0.55·Fy, Fa1 and Fa2.
                            K = Math.Min(K, Math.Min(Fa1, Fa2))
                            MyXML.Add_TwoParameterMinComma("F", "a.min" & myAXIS, "F", "a.1" & myAXIS, "F", "a.2" & myAXIS, Math.Round(Kmin, MyI.RoundF) & MyI.UnitFy, " ")

                            MyXML.Add_TwoParameterMinComma("F", "a" & myAXIS, "F", "a.min" & myAXIS, "F", "a.min" & myAXIS, CStr(Math.Round(K, MyI.RoundF)) & MyI.UnitFy, " ")

                            Dim a As Double = 0.55 * MyS.Fy
                            MyXML.Add_TwoParameterMultiply("F", "a.max." & myAXIS, "0.55", "", "F", "y", CStr(Math.Round(a, MyI.RoundF)), MyI.UnitFy & " for compression")
                            ' K already started at 0.55·Fy, so this step can only confirm that
                            ' limit. Its purpose is to print the cap in the report.
                            K = Math.Min(K, a)
                            MyXML.Add_TwoParameterMinComma("F", "a" & myAXIS, "F", "a" & myAXIS, "F", "a.max" & myAXIS, CStr(Math.Round(K, MyI.RoundF)) & MyI.UnitFy, " ")
                        Else
                            ' On the weak axis no lateral-buckling reduction is applied. The
                            ' allowable is 0.55·Fy, and only the cap line is reported.
                            Dim a As Double = 0.55 * MyS.Fy
                            MyXML.Add_TwoParameterMultiply("F", "a.max." & myAXIS, "0.55", "", "F", "y", CStr(Math.Round(a, MyI.RoundF)), MyI.UnitFy & " for flex compression of weak axis extreme fibers")
                            K = Math.Min(K, a)
                        End If


                    ' This case has no statements, so the function returns 0.55·Fy without adding
                    ' anything to the report.
                    Case 1
                        '  Code_AISC=1'''CodeHybrid

                    Case 2

                        MyXML.Add_SimpleText("Examine symmetrical box member welded or built flexural")
                        ' Box members use the caller's klByr, either Kx·Lx/rX or Ky·Ly/rY, so
                        ' unlike case 0 the result changes with the axis being checked.
                        Dim kl_r As Double = klByr
                        ' Example with Fy = 50, E = 29000 and klByr = 60: the coefficient is about
                        ' 0.000763, times 3600 gives 2.75, so Fa1 is about 24.75.
                        Fa1 = 0.55 * MyS.Fy - 0.55 * (MyS.Fy ^ 2) / (6.3 * Math.PI ^ 2 * MyS.E) * (klByr) ^ 2
                        MyXML.Add_SimpleEqual("F", "a.1" & myAXIS, "0.55 Fy - (0.55 Fy ^ 2) / (6.3 " & Mod_Math.GREEK_PI & "^ 2 * E) (k L /r))", CStr(Math.Round(Fa1, MyI.RoundF)) & MyI.UnitFy)

                        K = Math.Min(Fa1, K)

                        MyXML.Add_TwoParameterMinComma("F", "a" & myAXIS, "F", "a" & myAXIS, "F", "a.1" & myAXIS, CStr(Math.Round(K, MyI.RoundF)) & MyI.UnitFy, " ")

                    Case 3

                        'examine channel
                        MyXML.Add_SimpleText("Examine channel member")
                        ' Channels use only the t-based limit, and it applies whether or not
                        ' IsWeakAxis is set.
                        t = (Lb * MyS.D * MyI.ConvLD * Math.Sqrt(1 + muBraces)) / (MyS.bf * MyS.tf)
                        MyXML.Add_SimpleEqual("m", "a.1" & myAXIS, "Lb D * Sqrt(1 + mu) / (bf * tf)", CStr(Math.Round(t, MyI.RoundF + 1)))

                        Fa2 = ((0.4115486376202629 * MyS.E) / t)
                        MyXML.Add_FractionSimple("F", "a.2" & myAXIS, "", "0.131 " & Mod_Math.GREEK_PI & " E", "", "", "", "m", "a.1" & myAXIS, "", "", CStr(Math.Round(Fa2, MyI.RoundF)) & MyI.UnitFy, " ")

                        K = Math.Min(K, Fa2)

                        MyXML.Add_TwoParameterMinComma("F", "a" & myAXIS, "F", "a" & myAXIS, "F", "a.2" & myAXIS, CStr(Math.Round(K, MyI.RoundF)) & MyI.UnitFy, " ")

                        Dim a As Double = 0.55 * MyS.Fy
                        MyXML.Add_TwoParameterMultiply("F", "a.max." & myAXIS, "0.55", "", "F", "y", CStr(Math.Round(a, MyI.RoundF)), MyI.UnitFy & " for flex compression extreme fibers")
                        K = Math.Min(K, a)
                        MyXML.Add_TwoParameterMinComma("F", "a" & myAXIS, "F", "a" & myAXIS, "F", "a.max" & myAXIS, CStr(Math.Round(K, MyI.RoundF)) & MyI.UnitFy, " ")
                End Select

                ' Because every branch only takes minima, the returned value lies between the
                ' smallest computed limit and 0.55·Fy.
                AREMA_2021_Fa_Bending = K
            End Function

            Public Function AREMA_2021_Fb1(ByRef S As DEEPEX2014.MOD_SteelBeams.SteelBeam, ByRef MyB As DEEPEX2014.MOD_SteelBeams.Beam_Check, ByRef MyI As DEEPEX2014.MODprojectInfo.ProjectInformation, ByRef MyXML As DEEPEX2014.MOD_XmlResults.MyXML_Result, ByRef Fcr As Double, ByRef Myy As Double) As Double
                ' The x-axis slenderness uses Kx, Lx and rX, converted by ConvLD. MyB.Lb is passed
                ' separately and is used only by the I-section and channel formulas.
                Dim KL_r As Double = (MyB.Kx * MyB.Lx * MyI.ConvLD / S.rX)
                Dim K As Double = AREMA_2021_Fa_Bending(KL_r, S, MyI, MyXML, "xx", Myy, False, MyB.Lb)

                ' Overstress is applied after the 0.55·Fy cap, so the result can exceed it. For
                ' example, Overstress = 1.33 gives 0.7315·Fy.
                If MyB.HasOverstress = True Then
                    K = K * MyB.Overstress

                    MyXML.Add_TwoParameterMultiply("F", "a.xx", "F", "a.xx", CStr(Math.Round(MyB.Overstress, 3)), "", CStr(Math.Round(K, MyI.RoundF)), MyI.UnitFy & " for case overstress")
                End If
                Return K
            End Function
            Public Function AREMA_2021_Fb2(ByRef S As DEEPEX2014.MOD_SteelBeams.SteelBeam, ByRef MyB As DEEPEX2014.MOD_SteelBeams.Beam_Check, ByRef MyI As DEEPEX2014.MODprojectInfo.ProjectInformation, ByRef MyXML As DEEPEX2014.MOD_XmlResults.MyXML_Result, ByRef Fcr As Double, ByRef Myy As Double) As Double
                Dim KL_r As Double = (MyB.Ky * MyB.Ly * MyI.ConvLD / S.rY)
                Dim K As Double = AREMA_2021_Fa_Bending(KL_r, S, MyI, MyXML, "yy", Myy, True, MyB.Lb)


                If MyB.HasOverstress = True Then
                    K = K * MyB.Overstress

                    MyXML.Add_TwoParameterMultiply("F", "a.yy", "F", "a.yy", CStr(Math.Round(MyB.Overstress, 3)), "", CStr(Math.Round(K, MyI.RoundF)), MyI.UnitFy & " for case overstress")
                End If

                Return K
            End Function

            ''' <summary>
            ''' fa, fax and fay are the actual axial and bending stresses. FaCAP is the axial
            ''' allowable, and Fb1 and Fb2 are the bending allowables. The return value is the
            ''' governing interaction ratio. Mdes_XX and Mdes_yy are overwritten with the design
            ''' moments that remain for each axis.
            ''' </summary>
            Public Function AREMA_2021_SteelCheck(ByRef MyS As DEEPEX2014.MOD_SteelBeams.SteelBeam,
                               ByRef MyB As DEEPEX2014.MOD_SteelBeams.Beam_Check,
                               ByRef MyC As DEEPEX2014.Mod_SteelCodes.Steel_Code,
                               ByRef fa As Double, ByRef fax As Double, ByRef fay As Double,
                               ByRef FaCAP As Double,
                               ByRef Fb1 As Double, ByRef Fb2 As Double,
                               ByRef MyXML As MOD_XmlResults.MyXML_Result,
                               ByRef Mdes_XX As Double, ByRef Mdes_yy As Double,
                               ByRef MyI As MODprojectInfo.ProjectInformation) As Double

                'new version (check in this way ay Ax adjustment from Axial column
                Dim Rat As Double = fa / FaCAP
                Dim RaX As Double
                Dim RaY As Double
                Dim KLByR_Major As Double
                Dim KLByR_Minor As Double
                Dim Fba As Double
                Dim Fbay As Double
                'this is done...
                Dim Rtot As Double
                ' For a small axial ratio the check is a plain sum of absolute ratios. For
                ' example, 0.1 + 0.5 + 0.2 gives Rtot = 0.8.
                If Rat <= 0.15 Then
                    MyXML.Add_FractionSimple("rat", "a", "", "f", "a", "", "", "F", "a", "", "", CStr(Math.Round(Rat, 3)), " axial stress ratio smaller equal than 0.15")
                    Rtot = System.Math.Abs(fa / FaCAP) + System.Math.Abs(fax / Fb1) + System.Math.Abs(fay / Fb2)

                    RaX = System.Math.Abs(fax / Fb1)
                    RaY = System.Math.Abs(fay / Fb2)
                    'XMl only
                    MyXML.Add_FractionSimple("rat", "mx", "", "f", "bx", "", "", "F", "b1", "", "", CStr(Math.Round(RaX, 3)), " bending stress ratio in x axis")
                    MyXML.Add_FractionSimple("rat", "my", "", "f", "by", "", "", "F", "b2", "", "", CStr(Math.Round(RaY, 3)), " bending stress ratio in y axis")

                    ' Each design moment uses the share of capacity left after the axial ratio and
                    ' the other axis's ratio, clamped at zero. With ratios of 0.1 and 0.2 the
                    ' factor is 0.7, then it is multiplied by Fb, the section modulus and 1/12.
                    Mdes_XX = Fb1 * Math.Max(1 - System.Math.Abs(fa / FaCAP) - System.Math.Abs(fay / Fb2), 0) * MyS.Sxx / 12
                    Mdes_yy = Fb2 * Math.Max(1 - System.Math.Abs(fa / FaCAP) - System.Math.Abs(fax / Fb1), 0) * MyS.Syy / 12
                    'so far so good
                    MyXML.Add_ThreeParameterAdd("RAT", "STR", "rat", "a", "", "+", "rat", "mx", "", "+",
                     "rat", "my", "", CStr(Math.Round(Rtot, 3)), " combined stress check")
                    AREMA_2021_SteelCheck = Rtot
                Else
                    'ok so far so good .....bend.fig 14.4.1-2 is formulated here.... 

                    KLByR_Major = MyB.Kx * MyB.Lx * MyI.ConvLD / MyS.rX
                    ' These slenderness values are recomputed the same way as in Fb1 and Fb2,
                    ' because the reduction factors need them per axis.
                    KLByR_Minor = MyB.Ky * MyB.Ly * MyI.ConvLD / MyS.rY
                    '1. evaluate Reductions to Fbx due to axial load
                    Fba = Me.AREMA_2021_BendingCapAdjustForAxial(fa, KLByR_Major, "x", MyXML, MyS.E)
                    ' One reduction factor is obtained per axis. Each one lies between 1e-6 and 1
                    ' for positive fa.
                    Fbay = Me.AREMA_2021_BendingCapAdjustForAxial(fa, KLByR_Minor, "y", MyXML, MyS.E)
                    '2. calculate Ratio
                    MyXML.Add_FractionSimple("rat", "a", "", "f", "a", "", "", "F", "a", "", "", CStr(Math.Round(Rat, 3)), " axial stress ratio smaller equal than 0.15")
                    ' Dividing by Fb·α magnifies the bending ratios. With α = 0.565, a raw ratio
                    ' of 0.5 becomes about 0.885.
                    RaX = System.Math.Abs(fax / (Fb1 * Fba))
                    RaY = System.Math.Abs(fay / (Fb2 * Fbay))
                    Rtot = System.Math.Abs(Rat) + System.Math.Abs(RaX) + System.Math.Abs(RaY)

                    MyXML.Add_FractionOneByTwo("rat", "mx", "f", "bx", "", "F", "b1", "", Mod_Math.GREEK_ALPHA, "b.x", "", CStr(Math.Round(RaX, 3)), " bending stress ratio in x axis")
                    MyXML.Add_FractionOneByTwo("rat", "my", "f", "by", "", "F", "b2", "", Mod_Math.GREEK_ALPHA, "b.y", "", CStr(Math.Round(RaY, 3)), " bending stress ratio in y axis")
                    '3. Published Check for interaction...
                    Mdes_XX = Fb1 * Math.Max(1 - System.Math.Abs(Rat) - System.Math.Abs(RaY), 0) * MyS.Sxx / 12
                    ' Each design moment subtracts the magnified ratio of the other axis. Its own
                    ' axis's Fb is used without α.
                    Mdes_yy = Fb2 * Math.Max(1 - System.Math.Abs(Rat) - System.Math.Abs(RaX), 0) * MyS.Syy / 12
                    MyXML.Add_ThreeParameterAdd("RAT", "STR", "rat", "a", "", "+", "rat", "mx", "", "+",
                     "rat", "my", "", CStr(Math.Round(Rtot, 3)), " combined stress check")
                    '1. Since Bending is oblique we must consider additional unfactored Mxx and Myy's
                    Dim K As Double
                    'get the right code compression factor
                    K = 0.55
                    ' The overstress factor raises the 0.55 coefficient only for the second check.
                    If MyB.HasOverstress = True Then
                        K = K * MyB.Overstress

                        MyXML.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "axial", CStr(Math.Round(K, 3)), " increased for overstress in the following check")

                    End If
                    Dim BigRatio As Double
                    ' The second check compares fa against K·Fy and pairs it with unmagnified
                    ' bending ratios.
                    BigRatio = (fa / (K * MyS.Fy))


                    MyXML.Add_FractionSimple("rat", "a2", "", "f", "a", "", "", CStr(K) & " F", "y", "", "", CStr(Math.Round(BigRatio, 3)), " additional check")

                    RaX = System.Math.Abs(fax / Fb1)
                    RaY = System.Math.Abs(fay / Fb2)

                    MyXML.Add_FractionSimple("rat", "m.x2", "", "f", "bx", "", "", "F", "b1", "", "", CStr(Math.Round(RaX, 3)), " bending stress ratio in x axis")

                    MyXML.Add_FractionSimple("rat", "m.y2", "", "f", "by", "", "", "F", "b2", "", "", CStr(Math.Round(RaY, 3)), " bending stress ratio in y axis")


                    Dim Rtot2 As Double = System.Math.Abs(BigRatio) + System.Math.Abs(RaX) + System.Math.Abs(RaY)

                    MyXML.Add_ThreeParameterAdd("RAT", "STR2", "rat", "a2", "", "+", "rat", "mx2", "", "+",
                     "rat", "my2", "", CStr(Math.Round(Rtot2, 3)), " combined stress check")

                    ' The larger of the two sums governs. When the second check governs, the
                    ' design moments are recomputed with BigRatio in place of Rat.
                    If Rtot2 > Rtot Then
                        'what happens if the interactio is increased!!! 
                        Mdes_XX = Fb1 * Math.Max(1 - System.Math.Abs(BigRatio) - System.Math.Abs(RaY), 0) * MyS.Sxx / 12
                        Mdes_yy = Fb2 * Math.Max(1 - System.Math.Abs(BigRatio) - System.Math.Abs(RaX), 0) * MyS.Syy / 12
                        Rtot = Rtot2
                    End If
                    MyXML.Add_TwoParameterMinComma("RAT", "STR", "RAT", "STR", "RAT", "STR2", CStr(Math.Round(Rtot, 3)), " critical check")


                    AREMA_2021_SteelCheck = Rtot

                End If

            End Function

            Public Function AREMA_2021_BendingCapAdjustForAxial(ByRef fa As Double, ByRef klbyR As Double,
                                                                ByRef myAxis As String, ByRef MyXML As MOD_XmlResults.MyXML_Result,
                                                                ByRef Esteel As Double) As Double
                ' Example with fa = 10, E = 29000 and klbyR = 80: 10/(5.073·29000) is about
                ' 6.8e-5, and times 6400 gives 0.435, so α = 0.565. The floor of 1e-6 keeps the
                ' caller's division finite when the member is very slender.
                Dim Fba As Double = 1 - (fa / (5.07297666215993 * Esteel)) * (klbyR) ^ 2
                ' to avoid numerical issues...
                Fba = Math.Max(Fba, 0.000001)
                'linear reduction for Fbx based on CASE B...
                MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_ALPHA, "b." & myAxis, "1", "", "-", "f", "a", "0.514 " & GREEK_PI & "^2 E (k L" & myAxis & "/r " & myAxis & ")^2", "", CStr(Math.Round(Fba, 6)), " adjustment for axial load bukcling")
                ' When fa is negative the subtraction adds, so the factor returned is above 1.
                Return Fba

            End Function
        End Class

    End Module
End Namespace
