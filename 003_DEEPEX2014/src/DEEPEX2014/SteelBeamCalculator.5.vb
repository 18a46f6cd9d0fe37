' Works out strength checks for steel beam members and writes every step twice: once as formatted
' equations in a result document and once as a plain-text summary. One routine evaluates a
' three-term interaction ratio of axial load plus bending about two axes, recording it first with
' symbols and then with numbers. The allowable-stress beam check computes the applied stresses and
' reports section class and slenderness. It then gets the allowable axial stress through a chain
' of calls: capacity, then full allowable stress, then per-axis stress. Only after that does it
' compute bending capacities and the combined ratio, because the later steps take the allowable
' axial stress set by the earlier one. Capacities and the ratio are stored on the beam-check
' object, and the summary text comes back through MyResult.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Returns Ned/Pdz + 0.6·Ky·Cmy·|Myy|/Mdy + Kz·Cmz·|Mxx|/Mdz, taking moments as absolute
        ''' values so sign never lowers the ratio. For example, Ned/Pdz = 0.3, 0.6·1·1·50/200 = 0.15
        ''' and 1·1·40/160 = 0.25 give 0.70. Zero capacities produce an infinite or NaN ratio.
        ''' </summary>
        Public Function IS800_Check9322_2(ByRef Ned As Double, ByRef Pdz As Double, ByRef Ky As Double, ByRef Cmy As Double, ByRef Myy As Double, ByRef Mdy As Double, ByRef Kz As Double, ByRef Mxx As Double, ByRef Mdz As Double, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef Cmz As Double) As Double
            Dim My As Double = Ned / Pdz + 0.6 * Ky * Cmy * Math.Abs(Myy) / Mdy + Kz * Cmz * Math.Abs(Mxx) / Mdz
            ' One formatted fraction per interaction term, filled twice: first with symbols, then
            ' with substituted values.
            Dim MyV(2) As String
            Dim n(0) As String
            Dim v(0) As String
            Dim nn(0) As String
            Dim nv(0) As String
            Dim d(0) As String
            Dim dv(0) As String
            Dim MyD(0) As String
            Dim MyN(0) As String
            ' Each term is built from parallel arrays: n/nn hold numerator symbols and their
            ' subscripts, and d/dv hold denominator symbols and subscripts. The other arrays are
            ' passed empty.
            ReDim n(0), v(0), nn(0), nv(0), d(0), dv(0), MyD(0)
            Dim msg As String
            n(0) = "N" : nn(0) = "ed" : d(0) = "P" : dv(0) = "dz"
            MyV(0) = MyCalc.Return_FractionGeneric("", "", MyN, n, nn, nv, v, d, dv, MyD)
            ' ReDim without Preserve reallocates the arrays, so no text from the previous term
            ' leaks into this one. The three slots become the three factors of the numerator.
            ReDim n(2), MyN(2), nn(2), nv(2)
            n(0) = "0.6 k" : nn(0) = "y" : n(1) = "C" : nn(1) = "my" : n(2) = "M" : nn(2) = "yy"
            ' A leading "+" joins this fraction to the previous term in the displayed equation.
            msg = "+"
            ReDim d(0), dv(0), MyD(0), v(0)
            d(0) = "M" : dv(0) = "dy"
            MyV(1) = MyCalc.Return_FractionGeneric(msg, "", MyN, n, nn, nv, v, d, dv, MyD)
            ReDim n(2), MyN(2), nn(2), nv(2)
            n(0) = "K" : nn(0) = "LT" : n(1) = "C" : nn(1) = "mz" : n(2) = "M" : nn(2) = "zz"
            msg = "+"
            ReDim d(0), dv(0), MyD(0), v(0)
            d(0) = "M" : dv(0) = "dz"
            MyV(2) = MyCalc.Return_FractionGeneric(msg, "", MyN, n, nn, nv, v, d, dv, MyD)
            msg = "Combined stress check RAT"
            ' The symbolic row and the numeric row below both show the same ratio rounded to three
            ' places.
            MyCalc.Add_GenericEquations(msg, "1", MyV, Math.Round(My, 3), " pg. 71 strong axis check")
            ReDim n(0), MyN(0), v(0), nn(0), nv(0), d(0), dv(0), MyD(0)
            ' Numeric row: each value is rounded to the project's precision for its quantity and
            ' suffixed with its unit, so the array slots now hold text such as a rounded force
            ' followed by the force unit.
            n(0) = Math.Round(Ned, MyI.RoundF) & MyI.UnitF
            d(0) = Math.Round(Pdz, MyI.RoundF) & MyI.UnitF
            MyV(0) = MyCalc.Return_FractionGeneric("", "", MyN, n, nn, nv, v, d, dv, MyD)
            ReDim n(2), MyN(2), nn(2), nv(2)
            n(0) = "0.6 " & Math.Round(Ky, 3) : n(1) = Math.Round(Cmy, 3) : n(2) = Math.Round(Myy, MyI.RoundM) & MyI.UnitM
            ReDim d(0), dv(0), MyD(0), v(0)
            d(0) = Math.Round(Mdy, MyI.RoundM) & MyI.UnitM
            MyV(1) = MyCalc.Return_FractionGeneric("+", "", MyN, n, nn, nv, v, d, dv, MyD)
            ReDim n(2), MyN(2), nn(2), nv(2)
            n(0) = Math.Round(Kz, 3) : n(1) = Math.Round(Cmz, 3) : n(2) = Math.Round(Mxx, MyI.RoundM) & MyI.UnitM
            ReDim d(0), dv(0), MyD(0), v(0)
            d(0) = Math.Round(Mdz, MyI.RoundM) & MyI.UnitM
            MyV(2) = MyCalc.Return_FractionGeneric("+", "", MyN, n, nn, nv, v, d, dv, MyD)
            MyCalc.Add_GenericEquations("RAT", "1", MyV, Math.Round(My, 3), " ")
            Return My
        End Function

        ''' <summary>
        ''' Allowable-stress check for one beam and load case. The order matters: AREMA_2021_Pn sets
        ''' bFa, and that value is passed to both bending routines and the combined check.
        ''' </summary>
        Public Sub AREMA_2021_ALLOWABLE_BeamCheck(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
            Dim C9322 As String
            Dim strResult As String
            Dim MnxOverOm, MnyOverOm As Double
            Dim Fak As Double = 0.55
            Dim Fbxk As Double = 0.55
            Dim Fbyk As Double = 0.55
            Dim lamda_r_web, lamda_r_flange As Double
            ' Live and dead moments are added as absolute values, so opposite signs never cancel.
            Dim m_Mx As Double = Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)
            Dim m_My As Double = Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)
            ' Positive P gives positive fa, which is treated as compression further down. Negative
            ' P gives negative fa, which is treated as tension.
            Dim Fa As Double = MyL.P / MyS.A 'axial compression stress
            ' Moments are multiplied by ConvLD before dividing by the section modulus. Here fbx =
            ' (|Mx| + |MxDL|)·ConvLD/Sxx; fby below uses the same form with Syy.
            Dim Fxx As Double = (Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)) * MyI.ConvLD / MyS.Sxx
            Dim Fyy As Double = (Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) * MyI.ConvLD / MyS.Syy
            Dim msg As String
            Dim m_slenderFactor As Integer
            Dim bFa As Double

            msg = "Axial stress: fa= P/A = " & Math.Round(MyL.P, MyI.RoundF) & "/" & Math.Round(MyS.A, MyI.RoundA) & "= " & Math.Round(Fa, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            ' Each message goes into an XML row as the single-quoted v attribute.
            MyXML.MyRow.Add("<row><c><x v='" & msg & "'/></c></row>")
            msg = "Bending stress in X-X: fbx= |Mxx + MxxDL|/Sxx = |" & Math.Round(Math.Abs(MyL.Mx), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MxDL), MyI.RoundM) & "| /" & Math.Round(MyS.Sxx, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(Fxx, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyXML.MyRow.Add("<row><c><x v='" & msg & "'/></c></row>")
            msg = "Bending stress in Y-Y: fby |Myy + MyyDL|/Syy = |" & Math.Round(Math.Abs(MyL.Myy), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MyDL), MyI.RoundM) & "| /" & Math.Round(MyS.Syy, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(Fyy, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyXML.MyRow.Add("<row><c><x v='" & msg & "'/></c></row>")
            '*******************************************************************
            '********************* SECTION NAME DEFINITION *********************
            '*******************************************************************
            msg = "SECTION: " & MyS.DES & vbNewLine
            If MyS.Type = 0 Then msg &= "Section is W or I beam" & vbNewLine
            If MyS.Type = 1 Then msg &= "Section is pipe" & vbNewLine
            If MyS.Type = 2 Then msg &= "Section is hollow" & vbNewLine
            If MyS.IsCustom Then msg &= "Section is custom" & vbNewLine
            MyXML.MyRow.Add("<row><c><x v='" & msg & "'/></c></row>")
            ' The section text is appended after the XML row is added, so it reaches only the
            ' plain-text summary.
            msg &= MyS.Section & vbNewLine
            strResult &= msg & vbNewLine
            '*******************************************************************
            '**************** DEAD LOAD MOMENTS DEFINITION *********************
            '*******************************************************************
            msg = "Dead Load Moments: MxDL= " & Math.Round(MyL.MxDL, 2) & MyI.UnitM & " , MyDL= " & Math.Round(MyL.MyDL, 2) & MyI.UnitM
            MyXML.MyRow.Add("<row><c><x v='" & msg & "'/></c></row>")
            strResult &= msg & vbNewLine
            '*******************************************************************
            '****************** KL/R CHECK SECTION ******************************
            '*******************************************************************
            msg = Me.Check_KLR(MyS, MyL, MyB)
            strResult &= msg
            msg = "Utilize AASHTO 9TH edition beam classification system since AREMA is missing definitions:"
            MyXML.Add_SimpleText(msg)
            ' Negative (tensile) fa is passed as zero, so tension never makes the slenderness
            ' classification stricter.
            m_slenderFactor = AASHTO_9TH_IS_SLENDER(MyS, Math.Max(Fa, 0), MyS.WebIsCompact, MyS.WebIsCompactB, MyS.FlangeIsCompact, MyS.FlangeIsCompactB, MyXML, lamda_r_web, lamda_r_flange)
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Or MyS.Type = 2 Then
                ' A value of 0 means non-slender; any other value means slender. Only the flange
                ' message below is also written to the XML result.
                Select Case MyS.WebIsCompact
                    Case 0 : msg = "Section has non-slender compression" : Case Else : msg = "Section has slender web in compression"
                End Select
                strResult &= msg & vbNewLine
                Select Case MyS.FlangeIsCompact
                    Case 0 : msg = "Section has non-slender flange in compression" : Case Else : msg = "Section has slender flange in compression"
                End Select
                MyXML.Add_SimpleText(msg)
                strResult &= msg & vbNewLine
            End If
            If MyS.Type = 1 Then
                Select Case MyS.WebIsCompact
                    Case 0 : msg = "Pipe is nonslender" : Case Else : msg = "Pipe is slender"
                End Select
                MyXML.Add_SimpleText(msg)
                strResult &= msg & vbNewLine
            End If
            Dim tens As Boolean = False
            ' In a single-line If, every colon-separated statement after Else belongs to the Else
            ' branch, so tens becomes True only for tensile stress.
            If Fa >= 0 Then strResult &= "Axial Compression Stress, fa= " & Math.Round(Math.Abs(Fa), 2) & " ksi" & vbNewLine Else strResult &= "Axial Tensile Stress, fa= " & Math.Round(Math.Abs(Fa), 2) & " ksi" & vbNewLine : tens = True
            strResult &= "Bending Stress in X-X, fbx= " & Math.Round(Math.Abs(Fxx), 2) & " ksi" & vbNewLine
            strResult &= "Bending Stress in Y-Y, fby= " & Math.Round(Math.Abs(Fyy), 2) & " ksi" & vbNewLine
            '*******************************************************************
            '********************** UNFACTORED ALLOWABLE AXIAL LOAD DEFINITION *
            '*******************************************************************
            MyB.Pa = AREMA_2021_Pn(MyS, MyB, MyI, MyXML, MyS.WebIsCompact, MyS.FlangeIsCompact, lamda_r_web, lamda_r_flange, bFa, tens, MyL.Myy)
            MyB.Fa = bFa
            ' PnOverOm equals Pa with no further reduction, so the displayed product and the
            ' stored capacity match.
            Dim PnOverOm As Double = MyB.Pa
            If MyL.P >= 0 Then
                strResult &= "Nominal Compression Cap. Pn= " & Math.Round(MyB.Pa, 2) & " k, Eq. " & C9322 & vbNewLine
                MyXML.Add_TwoParameterMultiply("P", "r", GREEK_PHI, "c", "P", "n", Math.Round(MyB.Pa, 3), "kips", Fak, Math.Round(PnOverOm, 3) & "k")
            Else
                strResult &= "All. Tension Cap f Pn= " & Math.Round(MyB.Pa, 2) & " k" & vbNewLine
            End If
            '*******************************************************************
            '********************** ALLOWABLE MOMENT DEFINITION ****************
            '*******************************************************************
            Dim fnxx As Double = AREMA_2021_Fb1(MyS, MyB, MyI, MyXML, bFa, MyL.Myy)
            ' Allowable stress times section modulus gives kip-inches, and dividing by 12 gives
            ' kip-feet. For example, 30 ksi · 100 in³ = 3000 k-in = 250 k-ft.
            MyB.MaX = fnxx * MyS.Sxx / 12
            strResult &= "Nominal Bending Cap. Mnx= " & Math.Round(MyB.MaX, 2) & " k-ft, Eq. " & C9322 & vbNewLine
            Dim fnyy As Double = AREMA_2021_Fb2(MyS, MyB, MyI, MyXML, bFa, MyL.Myy)
            MyB.MaY = fnyy * MyS.Syy / 12
            strResult &= "Nominal Bending Cap. Mny= " & Math.Round(MyB.MaY, 2) & " k-ft, Eq. " & C9322 & vbNewLine
            MnxOverOm = MyB.MaX : MnyOverOm = MyB.MaY
            MyXML.Add_TwoParameterMultiply("M", "rx", "F", "b1", "S", "xx", Math.Round(MyB.MaX, 3), "k-ft", Fbyk, Math.Round(MnxOverOm, 3) & "k-ft")
            MyXML.Add_TwoParameterMultiply("M", "ry", "F", "b2", "S", "yy", Math.Round(MyB.MaY, 3), "k-ft", Fbyk, Math.Round(MnyOverOm, 3) & "k-ft")
            '*******************************************************************
            '********************** STRESS CHECK DEFINITION ********************
            '*******************************************************************
            MyB.StressCheck = AREMA_2021_SteelCheck(MyS, MyB, MyC, Fa, Fxx, Fyy, MyB.Fa, fnxx, fnyy, MyXML, MyB.MaX, MyB.MaY, MyI)
            ' A ratio exactly equal to 1 still counts as adequate.
            If MyB.StressCheck > 1 Then msg = ">1.0 Section not adequate." Else msg = "<=1.0 Section adequate."
            strResult &= "Combined Stress Check= " & MyB.StressCheck & " " & msg & " Eq. " & C9322 & vbNewLine
            MyResult = strResult
        End Sub

        ''' <summary>
        ''' Axial capacity is the allowable stress times the gross area. For example, 20 ksi · 10
        ''' in² = 200 kips. The stress is also returned through Fcr for the caller's later checks.
        ''' </summary>
        Public Function AREMA_2021_Pn(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef WebIsCompact As Integer, ByRef FlangeIsCompact As Integer, ByRef lamda_r_flange As Double, ByRef lamda_r_web As Double, ByRef Fcr As Double, ByVal IsTension As Boolean, ByRef Myy As Double) As Double
            Dim Pnk As Double
            Dim Ag As Double = MyS.A
            MyXML.Add_SimpleText("Calculate nominal axial allowable compression stress per Chapter 15")
            Fcr = AREMA_2021_Fa_Full(MyS, MyB, MyI, MyXML, IsTension, Myy)
            Pnk = Fcr * MyS.A
            MyXML.Add_TwoParameterMultiply("P", "n", "F", "a", "A", "s", Math.Round(Pnk, 3), MyI.UnitF & " without other loads")
            Return Pnk
        End Function
        ''' <summary>
        ''' In tension, the allowable stress is 0.55·Fy on the gross section with no slenderness
        ''' effect. In compression, the smaller of the two per-axis allowable stresses governs.
        ''' Either result is scaled by the overstress factor when the case allows it.
        ''' </summary>
        Public Function AREMA_2021_Fa_Full(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByVal IsTension As Boolean, ByRef Myy As Double) As Double
            Dim Fak, kl_r, fXX, fyy As Double
            MyXML.Add_SimpleText("Select allowable axial stress from Table 15-1-11:")
            If IsTension Then
                Fak = 0.55 * MyS.Fy
                MyXML.Add_TwoParameterMultiply("F", "a", "0.55", "", "F", "y", Math.Round(Fak, MyI.RoundF), MyI.UnitFy & " for tension on gross section")
                If MyB.HasOverstress Then
                    Fak *= MyB.Overstress
                    MyXML.Add_TwoParameterMultiply("F", "a", "F", "a", Math.Round(MyB.Overstress, 3), "", Math.Round(Fak, MyI.RoundF), MyI.UnitFy & " for case overstress")
                End If
                Return Fak
            End If
            ' The effective-length factor is capped at 0.875 (a K of 1.0 is used as 0.875), and
            ' values below it are kept. For example, K = 1.0, L = 20, ConvLD = 12 and r = 4 give
            ' kl/r = 0.875·20·12/4 = 52.5.
            kl_r = Math.Min(MyB.Kx, 0.875) * MyB.Lx * MyI.ConvLD / MyS.rX
            fXX = AREMA_2021_Fa_GrossSection(kl_r, MyS, MyI, MyXML, "xx", Myy, False, MyB.Lb)
            kl_r = Math.Min(MyB.Ky, 0.875) * MyB.Ly * MyI.ConvLD / MyS.rY
            fyy = AREMA_2021_Fa_GrossSection(kl_r, MyS, MyI, MyXML, "yy", Myy, True, MyB.Lb)
            ' The axis with the lower allowable stress governs.
            Fak = Math.Min(fXX, fyy)
            MyXML.Add_TwoParameterMinComma("F", "a", "F", "a.1", "F", "a.2", Math.Round(Fak, MyI.RoundF + 1), MyI.UnitFy)
            If MyB.HasOverstress Then
                Fak *= MyB.Overstress
                MyXML.Add_TwoParameterMultiply("F", "a", "F", "a", Math.Round(MyB.Overstress, 3), "", Math.Round(Fak, MyI.RoundF), MyI.UnitFy & " for case overstress")
            End If
            Return Fak
        End Function
        ''' <summary>
        ''' Picks one of three allowable compressive stresses from kl/r. The two limits scale with
        ''' √(E/Fy); for Fy = 50 and E = 29000, lim1 ≈ 15.1 and lim2 ≈ 121.2.
        ''' </summary>
        Public Function AREMA_2021_Fa_GrossSection(ByRef klByr As Double, ByRef MyS As SteelBeam, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef myAXIS As String, ByRef Myy As Double, ByRef IsWeakAxis As Boolean, ByRef Lb As Double) As Double
            Dim Fak As Double
            Dim lim1 As Double = 0.626 / Math.Sqrt(MyS.Fy / MyS.E)
            Dim lim2 As Double = 5.034 / Math.Sqrt(MyS.Fy / MyS.E)
            ' Short members have a flat allowable stress of 0.55·Fy, which is 27.5 ksi for Fy =
            ' 50.
            If klByr <= lim1 Then
                MyXML.Add_FractionTwoByOne("Lim", "1", "0.626", "", "", "E", "", "0.5", "F", "y", "0.5", Math.Round(lim1, 3), "")
                MyXML.Add_SimpleEqual("kl/r", myAXIS, Math.Round(klByr, 3), " smaller than lim1 therefore:")
                Fak = 0.55 * MyS.Fy
                MyXML.Add_TwoParameterMultiply("F", "a." & myAXIS, "0.55", "", "F", "y", Math.Round(Fak, MyI.RoundF), MyI.UnitFy & " for compression")
            ElseIf klByr >= lim2 Then
                MyXML.Add_FractionTwoByOne("Lim", "2", "5.034", "", "", "E", "", "0.5", "F", "y", "0.5", Math.Round(lim2, 3), "")
                MyXML.Add_SimpleEqual("kl/r", myAXIS, Math.Round(klByr, 3), " greater than lim2 therefore:")
                ' The constant equals 0.514·π², matching the displayed formula. For example, kl/r
                ' = 150 with E = 29000 gives about 6.54 ksi.
                Fak = 5.07297666215993 * MyS.E / klByr ^ 2
                MyXML.Add_FractionTwoByOne("F", "a." & myAXIS, "0.514 E", "", "", GREEK_PI, "", "2", "k L/r", myAXIS, "2", Math.Round(Fak, MyI.RoundF), MyI.UnitFy)
            Else
                MyXML.Add_FractionTwoByOne("Lim", "1", "0.626", "", "", "E", "", "0.5", "F", "y", "0.5", Math.Round(lim1, 3), "")
                MyXML.Add_FractionTwoByOne("Lim", "2", "5.034", "", "", "E", "", "0.5", "F", "y", "0.5", Math.Round(lim2, 3), "")
                MyXML.Add_SimpleEqual("kl/r", myAXIS, Math.Round(klByr, 3), " between lim1 and lim2 therefore:")
                ' The straight-line range joins the flat range at lim1: with Fy = 50 and E =
                ' 29000, 30 − 0.1657·15.08 ≈ 27.5 ksi. At kl/r = 52.5 this line gives about 21.3
                ' ksi.
                Fak = 0.6 * MyS.Fy - (17500 * MyS.Fy / MyS.E) ^ 1.5 / 1000 * klByr
                MyXML.Add_SimpleEqual("F", "a." & myAXIS, "0.6 Fy - 0.001*(17500 Fy/E)^1.5 Kl/r", Math.Round(Fak, 3) & " ksi")
                ' The stress is clamped at zero after being written to the XML result, so the
                ' displayed value can be negative while the returned value cannot.
                Fak = Math.Max(Fak, 0)
            End If
            Return Fak
        End Function

    End Class
End Module
End Namespace
