' Assigns a cross-section class from 1 to 4 to steel section parts by comparing a
' width-to-thickness ratio against limits scaled by epsilon. Every intermediate value is appended
' to a MyXML_Result log in the order it is computed. For a flange under axial load and weak-axis
' bending, the classifier first asks EC7_Return_Hbeam_WeakNA_Plastic for the plastic neutral-axis
' ratio and turns it into a compressed fraction. It then asks EC7_Return_FlangeKc for a buckling
' factor, which finds elastic stresses across both flanges, passes each outstand to
' EC7_EN1993_1_5_Buckling_Kc_Outstand and keeps the smallest. Pipe classification stands alone,
' and both classifiers rescale the 235 reference stress through UnitConvert when the unit system
' is not 2.
Imports System.Math

Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Returns the class as an Integer from 1 to 4. The class 1 and 2 limits depend on the
        ''' compressed fraction taken from the plastic neutral axis. The class 3 limit depends on
        ''' the minimum buckling factor from EC7_Return_FlangeKc. The flange outstand c/t is
        ''' compared against these limits.
        ''' </summary>
        Public Function EC7_Classify_FlangeWeakAxialAndBending(ByRef S As SteelBeam, ByRef Fy As Double, ByRef Myy As Double, ByRef Mxx As Double, ByRef N As Double, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result) As Integer

            Dim ClassDone As Integer = 0
            Dim PartDone As Boolean = True
            Dim cMyCWtemp As Double
            Dim cmyT As Double
            Dim cmySig As Double
            MyCalc.Add_SimpleText("Classify flange in axial load and bending:")
            'cMyCWTemp should be equal to alphatemp* cmyC fore weak axis bending in a flange
            cMyCWtemp = EC7_Return_Hbeam_WeakNA_Plastic(S, Myy, N, MyI, cmySig)
            'If cMyCWtemp between 0 and 0.5 then NA lies in the flange

            MyCalc.Add_SimpleEqual("Approx. location of NA from plastic analysis " & GREEK_ALPHA, "temp", Math.Round(cMyCWtemp, 3), " ")

            ' The neutral-axis ratio is split at 0.5. From 0.5 up, the compressed fraction is 1
            ' minus the ratio, so 0.7 gives 0.3. Below 0.5 it is 0.5 minus the ratio, so 0.2 gives
            ' 0.3. When the quadratic has no solution the routine returns -1, which lands in the
            ' lower branch and gives 0.5 - (-1) = 1.5.
            If cMyCWtemp >= 0.5 Then
                cmyT = 1.0 - cMyCWtemp
                MyCalc.Add_TwoParameterSubtract("alphatemp greater than 0.5, flange region in compression " & GREEK_ALPHA, "c", "1", "", GREEK_ALPHA, "temp", Math.Round(cmyT, 3), " Table 5.2")
            Else
                cmyT = 0.5 - cMyCWtemp
                MyCalc.Add_TwoParameterSubtract("alphatemp 0.5 or smaller, flange region in compression " & GREEK_ALPHA, "c", "0.5", "", GREEK_ALPHA, "temp", Math.Round(cmyT, 3), " Table 5.2")
            End If
            Dim Cs As Double
            Dim Lim_1F As Double
            Dim Lim_2F As Double
            Dim Lim_3F As Double
            Dim TempSqr As Double

            ClassDone = 1
            Dim SSM As Integer
            SSM = MyI.UnitSystem
            Cs = 235
            ' Epsilon is the square root of 235 over Fy. In unit system 2 the 235 is used as
            ' given. Otherwise it is rescaled by UnitConvert(1).fc over the factor of the current
            ' system so it matches the units of Fy. Example in system 2 with Fy = 355:
            ' sqrt(235/355) = 0.814.
            If SSM <> 2 Then Cs = Cs * UnitConvert(1).fc / UnitConvert(SSM - 1).fc
            TempSqr = Math.Sqrt(Cs / Fy)

            ' PartDone is set True at its declaration and not changed, so the limits are 9 and 10
            ' epsilon divided by the compressed fraction. With epsilon 0.814 and a fraction of 0.5
            ' that gives 14.65 and 16.27.
            If PartDone Then
                'Classifying for weak axial and bending
                'Checking whether it is compression or not decides if it is first or second class.
                Lim_1F = 9 * TempSqr / cmyT
                Lim_2F = 10 * TempSqr / cmyT
                MyCalc.Add_TwoParameterFractionExtended("Flange class limit 1 LIM", "1F", "9 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "c", "", Math.Round(Lim_1F, 3), " Table 5.2", Math.Round(9 * TempSqr, 3), 0, 0, Math.Round(cmyT, 4))
                MyCalc.Add_TwoParameterFractionExtended("Flange class limit 2 LIM", "2F", "10 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "c", "", Math.Round(Lim_2F, 3), " Table 5.2", Math.Round(10 * TempSqr, 3), 0, 0, Math.Round(cmyT, 4))
            Else
                Lim_1F = 9 * TempSqr / (cmyT * Sqrt(cmyT))
                Lim_2F = 10 * TempSqr / (cmyT * Sqrt(cmyT))
                MyCalc.Add_FractionOneByTwoExtended("Flange class limit 1 LIM", "1F", "9 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "c", "", GREEK_ALPHA, "c", "0.5", Math.Round(Lim_1F, 3), ", Table 5.2", Math.Round(9 * TempSqr, 3), 0, 0, Math.Round(cmyT, 3), 0.5, Math.Round(cmyT, 3))
                MyCalc.Add_FractionOneByTwoExtended("Flange class limit 2 LIM", "2F", "10 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "c", "", GREEK_ALPHA, "c", "0.5", Math.Round(Lim_2F, 3), ", Table 5.2", Math.Round(10 * TempSqr, 3), 0, 0, Math.Round(cmyT, 3), 0.5, Math.Round(cmyT, 3))
            End If
            Dim Kout As Double
            Kout = EC7_Return_FlangeKc(S, N, Myy, Mxx, MyI, MyCalc)
            ' The class 3 limit is 21 epsilon times the square root of the minimum buckling
            ' factor. With epsilon 0.814 and k = 0.43 it is 21 * 0.814 * 0.656, about 11.2.
            Lim_3F = 21 * TempSqr * Sqrt(Kout)
            MyCalc.Add_TwoParameterMultiplyLastParenthesesPower("Flange class limit 3 LIM", "3F", "0.21", "", GREEK_Epsilon, "", "", "", "K", GREEK_Sigma, "0.5", Math.Round(Lim_3F, 3), " ")
            Dim cMyC As Double
            ' Section type 3 is treated as a channel, whose single outstand runs from the web face
            ' to the tip. Other types use half the flange width less half the web thickness. Both
            ' take (k - tf) off for the root. Example H section with bf = 200, tw = 10, k = 30, tf
            ' = 15: (100 - 15 - 5) / 15 = 5.33.
            If S.Type = 3 Then
                cMyC = (S.bf - (S.k - S.tf) - S.tw) / S.tf
                MyCalc.Add_SimpleText("Channel flange C/T= (bf - (k-tf) - tw)/tf = " & Math.Round(cMyC, 3))
            Else
                cMyC = (0.5 * S.bf - (S.k - S.tf) - 0.5 * S.tw) / S.tf
                MyCalc.Add_SimpleText("H Section flange C/T= (0.5 bf - (k-tf) - 0.5 tw)/tf = " & Math.Round(cMyC, 3))
            End If
            ' The class 3 limit can come out below the class 2 limit, as with 11.2 against 16.27
            ' above. In that case any ratio above the class 2 limit becomes class 4. A ratio at or
            ' below the class 1 limit falls to the final Else and keeps the class 1 set earlier.
            If cMyC > Lim_1F And cMyC <= Lim_2F Then
                ClassDone = 2
                MyCalc.Add_SimpleText("Flange C/T between class 1 and 2 limits. Flange classified for axial and bending as Class 2")
            ElseIf cMyC > Lim_2F And cMyC <= Lim_3F Then
                ClassDone = 3
                MyCalc.Add_SimpleText("Flange C/T between class 2 and 3 limits. Flange classified for axial and bending as Class 3")
            ElseIf cMyC > Lim_2F And cMyC > Lim_3F Then
                ClassDone = 4
                MyCalc.Add_SimpleText("Flange C/T greater than class 3 limit. Flange classified for axial and bending as Class 4")
            Else
                MyCalc.Add_SimpleText("Flange C/T smaller than class limit. Flange classified for axial and bending as Class 1")
            End If
            EC7_Classify_FlangeWeakAxialAndBending = ClassDone
        End Function


        ''' <summary>
        ''' Solves a quadratic in the neutral-axis ratio, built from flange and web areas and the
        ''' eccentricity Myy times ConvLD over N. Returns 0.5 when N is zero. Otherwise it returns
        ''' Jim1 when it lies strictly between 0 and 1, Jim2 as returned in any other case, or -1
        ''' when Solve_Quadratic reports no solution. MySigma stays 0 unless a root is found.
        ''' </summary>
        Public Function EC7_Return_Hbeam_WeakNA_Plastic(ByRef S As SteelBeam, ByRef Myy As Double, ByRef N As Double, ByRef MyI As ProjectInformation, ByRef MySigma As Double) As Double
            ' this sub should add alpha and give a value of 0.5 plus to 1 to reflect whether the flange is in compression

            EC7_Return_Hbeam_WeakNA_Plastic = -1.0
            MySigma = 0
            Dim cmyCW As Double
            Dim cOOT As Double
            Dim cWebH As Double
            Dim cAA As Double
            Dim cBB As Double
            Dim cCC As Double
            Dim Jim1 As Double, Jim2 As Double
            ' Zero axial force skips the quadratic, whose coefficients divide Myy by N.
            If N = 0 Then
                EC7_Return_Hbeam_WeakNA_Plastic = 0.5
            Else 'We use N and Myy
                cmyCW = -0.5
                If S.Type = 3 Then cmyCW = 1 - 0.5 * S.tw / S.bf
                cOOT = MyI.ConvLD
                cWebH = S.D - 2 * S.tf
                ' The a coefficient is twice the flange area times bf. The b and c coefficients
                ' mix the web area times bf, flange area terms and the eccentricity term.
                cAA = 2 * S.tf * S.bf ^ 2
                cBB = S.tw * cWebH * S.bf - 2 * S.tf * S.bf ^ 2 - Myy * cOOT / N * 6 * S.tf * S.bf
                cCC = -0.5 * S.tw * cWebH * S.bf + S.tf * S.bf ^ 2 + Myy * cOOT / N * (4 * S.tf * S.bf - S.tw * cWebH)
                If Solve_Quadratic(Jim1, Jim2, cAA, cBB, cCC) Then
                    If Jim1 > 0 And Jim1 < 1 Then
                        EC7_Return_Hbeam_WeakNA_Plastic = Jim1
                    Else
                        EC7_Return_Hbeam_WeakNA_Plastic = Jim2
                    End If
                    ' The stress is N divided by 2 tf bf (3 alpha - 2) plus the web area. At alpha
                    ' = 2/3 the flange term vanishes and only the web area tw times (D - 2 tf)
                    ' remains.
                    MySigma = N / (2 * S.tf * S.bf * (3 * EC7_Return_Hbeam_WeakNA_Plastic - 2) + S.tw * cWebH)
                End If
            End If

        End Function
        ''' <summary>
        ''' Finds elastic stresses at four points across the top and bottom flanges and returns the
        ''' smallest of the four outstand buckling factors. The function declares no return type,
        ''' and its caller stores the result in a Double.
        ''' </summary>
        Public Function EC7_Return_FlangeKc(ByRef S As SteelBeam, ByRef N As Double, ByRef Myy As Double, ByRef Mxx As Double, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result)
            'we need to evaluate Kc as well
            Dim Sig(3) As Double
            Dim Sig2(3) As Double
            Dim rr(3) As Double
            Dim rP As Double
            Dim i As Integer
            rP = MyI.ConvLD
            'We assume now outstands. sigma should be top (+ve)
            'then bot in this format
            MyCalc.Add_SimpleText("Calculate factor Kc, refer to EC7 EN1993-1-5 Buckling, table 4.2 for outstand elements.")
            ' Positions are measured from the web centre line: the flange tips at plus and minus
            ' bf/2, and the outstand roots at half the web thickness plus (k - tf). Example with
            ' bf = 200, tw = 10, k = 30, tf = 15: -100, -20, 20 and 100.
            rr(0) = -0.5 * S.bf
            rr(1) = -0.5 * S.tw - (S.k - S.tf)
            rr(2) = 0.5 * S.tw + (S.k - S.tf)
            rr(3) = 0.5 * S.bf

            For i = 0 To 3
                ' Each stress adds an axial term, a strong-axis bending term and a weak-axis term
                ' proportional to position. The strong-axis term is added for Sig (top flange) and
                ' subtracted for Sig2 (bottom flange). Both moments are scaled by ConvLD, as in
                ' the neutral-axis routine.
                Sig(i) = N / S.A + Mxx * rP / S.Sxx + rr(i) * Myy * rP / S.Iyy
                Sig2(i) = N / S.A - Mxx * rP / S.Sxx + rr(i) * Myy * rP / S.Iyy
                MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "top" & i, "+", 0, "N", "ed", "", "A", "st", "", "+", "0", "M", "y.ed", "", "W", "el.y", "", "+", "0", Math.Round(rr(i), 3) & MyI.UnitD & " M", "z.ed", "", "I", "z", "", Math.Round(Sig(i), 3), MyI.UnitF & "/" & MyI.UnitD & "2")
                MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "bot" & i, "+", 0, "N", "ed", "", "A", "st", "", "-", "0", "M", "y.ed", "", "W", "el.y", "", "+", "0", Math.Round(rr(i), 3) & MyI.UnitD & " M", "z.ed", "", "I", "z", "", Math.Round(Sig2(i), 3), MyI.UnitF & "/" & MyI.UnitD & "2")
            Next

            Dim cmyK(3) As Double
            Dim Kmin As Double
            ' Each call passes the tip stress first and the root stress second. The four calls
            ' cover the outstands left and right of the web in the top flange, then the same pair
            ' in the bottom flange.
            cmyK(0) = EC7_EN1993_1_5_Buckling_Kc_Outstand(Sig(0), Sig(1), MyCalc, "Top0-1")
            cmyK(1) = EC7_EN1993_1_5_Buckling_Kc_Outstand(Sig(3), Sig(2), MyCalc, "Top3-2")
            cmyK(2) = EC7_EN1993_1_5_Buckling_Kc_Outstand(Sig2(0), Sig2(1), MyCalc, "Bot0-1")
            cmyK(3) = EC7_EN1993_1_5_Buckling_Kc_Outstand(Sig2(3), Sig2(2), MyCalc, "Bot3-2")

            ' Taking the minimum makes the class 3 limit follow the outstand with the lowest
            ' buckling factor.
            Kmin = Array_FindMin(cmyK)
            MyCalc.Add_SimpleEqual("Minimum K", GREEK_Sigma, Math.Round(Kmin, 3), " ")
            EC7_Return_FlangeKc = Kmin
        End Function

        Public Function EC7_EN1993_1_5_Buckling_Kc_Outstand(ByRef sigmaOut As Double, ByRef sigmaIn As Double, ByRef MyCalc As MyXML_Result, ByVal subnote As String) As Double
            ' alpha (psi) is the smaller over the larger compressive stress: sigma_in/sigma_out when the tip is more compressed, sigma_out/sigma_in when the root is; kc is the buckling factor

            Dim MyAlpha As Double
            ' 23.8 is the result when no branch below assigns another. That happens when neither
            ' stress is positive and the two differ, or when the root is more compressed and psi
            ' is below -1.
            EC7_EN1993_1_5_Buckling_Kc_Outstand = 23.8

            ' When the tip is more compressed, k = 0.57 - 0.21 psi + 0.07 psi squared, then held
            ' within 0 to 1. For example, psi = 0 gives 0.57, psi = 1 gives 0.43 and psi = -1
            ' gives 0.85.
            If sigmaOut > 0 And sigmaOut > sigmaIn Then
                MyAlpha = sigmaIn / sigmaOut
                MyCalc.Add_TwoParameterFractionExtended(GREEK_PSI, "", GREEK_Sigma, "in." & subnote, "", GREEK_Sigma, "out." & subnote, "", Math.Round(MyAlpha, 3), "", Math.Round(sigmaIn, 3), 0, 0, Math.Round(sigmaOut, 3))
                EC7_EN1993_1_5_Buckling_Kc_Outstand = 0.57 - 0.21 * MyAlpha + 0.07 * MyAlpha ^ 2
                MyCalc.Add_ThreeParameterAdd("K", GREEK_Sigma, "0.57", "", "", "-", "0.21 " & GREEK_PSI, "", "", "+", "0.07" & GREEK_PSI, "", "2", 0.57, Math.Round(0.21 * MyAlpha, 3), Math.Round(0.07 * MyAlpha ^ 2, 3), Math.Round(EC7_EN1993_1_5_Buckling_Kc_Outstand, 3), ", must be between 0 and 1.0 ")
                If EC7_EN1993_1_5_Buckling_Kc_Outstand > 1 Or EC7_EN1993_1_5_Buckling_Kc_Outstand < 0 Then
                    EC7_EN1993_1_5_Buckling_Kc_Outstand = Math.Max(Math.Min(EC7_EN1993_1_5_Buckling_Kc_Outstand, 1.0), 0.0)
                    MyCalc.Add_SimpleEqual("K", GREEK_Sigma, Math.Round(EC7_EN1993_1_5_Buckling_Kc_Outstand, 3), " ")
                End If

            End If
            ' This If is separate from the one above, but the two need strict inequalities in
            ' opposite directions, so at most one runs. For the root-compressed case between 0 and
            ' 1, psi = 0.5 gives 0.578 / 0.84 = 0.688, and psi = 0 gives 1.7.
            If sigmaIn > 0 And sigmaIn > sigmaOut Then
                ' we should reduce the flange
                MyAlpha = sigmaOut / sigmaIn
                MyCalc.Add_TwoParameterFractionExtended(GREEK_PSI, "", GREEK_Sigma, "out." & subnote, "", GREEK_Sigma, "in." & subnote, "", Math.Round(MyAlpha, 3), "", Math.Round(sigmaOut, 3), 0, 0, Math.Round(sigmaIn, 3))
                If MyAlpha >= 0 And MyAlpha <= 1 Then
                    EC7_EN1993_1_5_Buckling_Kc_Outstand = 0.578 / (MyAlpha + 0.34)
                    MyCalc.Add_TwoParameterFraction("K", GREEK_Sigma & "." & subnote, "0.578", "", "0.34 + " & GREEK_PSI, "", Math.Round(EC7_EN1993_1_5_Buckling_Kc_Outstand, 3), " since " & GREEK_PSI & " is between 0 and 1")
                ' A psi of exactly -1 falls to the final Else
                ' and gives 0.43. Example: psi = -0.5 gives 1.7 + 2.5 + 4.275 = 8.475.
                ElseIf MyAlpha < 0 And MyAlpha > -1 Then
                    EC7_EN1993_1_5_Buckling_Kc_Outstand = 1.7 - 5 * MyAlpha + 17.1 * MyAlpha ^ 2

                    MyCalc.Add_ThreeParameterAdd("K", GREEK_Sigma & "." & subnote, "1.7", "", "", "-", "5 " & GREEK_PSI, "", "", "+", "17.1" & GREEK_PSI, "", "2", 1.7, Math.Round(5 * MyAlpha, 3), Math.Round(17.1 * MyAlpha ^ 2, 3), Math.Round(EC7_EN1993_1_5_Buckling_Kc_Outstand, 3), ", must be greater than 23.8.")

                    If EC7_EN1993_1_5_Buckling_Kc_Outstand < 23.8 Then
                        EC7_EN1993_1_5_Buckling_Kc_Outstand = Math.Min(EC7_EN1993_1_5_Buckling_Kc_Outstand, 23.8)
                        MyCalc.Add_SimpleEqual("K", GREEK_Sigma & "." & subnote, Math.Round(EC7_EN1993_1_5_Buckling_Kc_Outstand, 3), " ")
                    End If
                    'We had a conflict in the equations which would allow for a maximum equal to -1. but weirdly the equation allows for a reduction above -1. 
                ElseIf MyAlpha < -1 Then
                    'The formula fails in this case because of the K conflict
                    MyCalc.Add_SimpleEqual("K", GREEK_Sigma & "." & subnote, Math.Round(EC7_EN1993_1_5_Buckling_Kc_Outstand, 3), " ")
                Else
                    EC7_EN1993_1_5_Buckling_Kc_Outstand = 0.43
                    MyCalc.Add_SimpleEqual("K", GREEK_Sigma & "." & subnote, Math.Round(EC7_EN1993_1_5_Buckling_Kc_Outstand, 3), " ")
                End If
                'otherwise we assume that sigma_in->0 and sigma_out->0 such that kc=0.43 which represents the worst outcome
                ' in essence if this n is zero
            ElseIf sigmaIn = sigmaOut Then
                ' in this loop both cases zero
                EC7_EN1993_1_5_Buckling_Kc_Outstand = 0.43
                ' This equality branch pairs with the If testing sigmaIn, so equal nonzero
                ' stresses also give 0.43, whether both are compressive or both tensile.
                MyCalc.Add_SimpleEqual("K", GREEK_Sigma & "." & subnote, Math.Round(EC7_EN1993_1_5_Buckling_Kc_Outstand, 3), ", stress inside and out the same " & GREEK_PSI & "= 1")
            End If
        End Function
        ''' <summary>
        ''' Classifies a circular hollow section by D/tP against 50, 70 and 90 times epsilon
        ''' squared. Here the unit system comes from MyU rather than MyI. Example in unit system 2
        ''' with Fy = 355: epsilon squared is 0.662, giving limits 33.1, 46.3 and 59.6. D = 323.9
        ''' and tP = 10 give a ratio of 32.39, which is class 1.
        ''' </summary>
        Private Function EC7_Classify_Pipe(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer
            Dim ClassDone As Integer = 0
            ClassDone = 1
            Dim cmySquared As Double
            cmySquared = 235.0
            If MyU <> 2 Then cmySquared = cmySquared * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            Dim cmySFy As Double
            cmySFy = cmySquared / Fy
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "", Math.Round(Math.Sqrt(cmySFy), 3), " ", Math.Round(cmySquared, 3), 0, 0, Math.Round(Fy, 3), 1)
            Dim Class_1P As Double
            Dim Class_2P As Double
            Dim Class_3P As Double
            Class_1P = 50 * cmySFy
            Class_2P = 70 * cmySFy
            Class_3P = 90 * cmySFy
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 1 LIM", "1", "50", "", GREEK_Epsilon, "", "2", Math.Round(Class_1P, 3), "")
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 2 LIM", "2", "70", "", GREEK_Epsilon, "", "2", Math.Round(Class_2P, 3), "")
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 3 LIM", "3", "90", "", GREEK_Epsilon, "", "2", Math.Round(Class_3P, 3), "")
            Dim cmyCT As Double
            cmyCT = S.D / S.tP
            MyCalc.Add_TwoParameterFractionExtended("D/tp = C/T", "", "D", "", "", "t", "p", "", Math.Round(cmyCT, MyI.RoundDX), " ", Math.Round(S.D, MyI.RoundDX), 0, 0, Math.Round(S.tP, MyI.RoundDX))
            ' Each limit is an inclusive upper bound for its class, so a ratio exactly at the
            ' class 1 limit stays class 1. The final Else catches every ratio at or below that
            ' limit.
            If cmyCT > Class_1P And cmyCT <= Class_2P Then
                ClassDone = 2
                MyCalc.Add_SimpleText("C/T for pipe between class 1 and 2 limits. Pipe section classified as Class 2")
            ElseIf cmyCT > Class_2P And cmyCT <= Class_3P Then
                ClassDone = 3
                MyCalc.Add_SimpleText("Pipe C/T between class 2 and 3 limits. Pipe secction classified as Class 3.")
            ElseIf cmyCT > Class_3P Then
                ClassDone = 4
                MyCalc.Add_SimpleText("Pipe C/T greater than class 3 limit. Pipe section classified as Class 4")
            Else
                MyCalc.Add_SimpleText("Pipe C/T smaller than class 1 limit. Pipe section classified as Class 1")
            End If
            EC7_Classify_Pipe = ClassDone
        End Function
    End Class
End Module
End Namespace
