Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports MathNet.Numerics
Imports DEEPEX2014.ModMain


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    '%=====================================================================
    '% function Ppeck calculates the pressure Ppeck at a depth H
    '% based on the Peck graph (Peck 1969)
    '                     'MODIFIED MAY 2014 TO ACCOUNT FOR TOTAL OR EFFECTIVE STRESS AT BTM
    '% Input: gH1    - effective weight gamma*depth above point of interest at depth H
    '%        H      - This really is DELTA H  the distance between the point
    '%                 of interest and the point of zero soil pressure
    '%                 at the bottom of the sheet pile retaining wall
    '%        MyS    - Soil properties at the depth H
    '% Output: p     - pressure diagram value at depth H
    '%=====================================================================

    Function Ppeck(ByRef MyS As SoilSpring, ByVal MyN As Integer, ByVal gH1 As Double, ByVal Hcur As Double, ByVal H As Double, ByVal DK As Double, ByRef mClay As Double, ByRef Use50PerCentLimitModification As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef Mangle As Double, ByRef AlphaSur As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef gHTOT As Double, ByRef OptSoftClayMethod As Integer) As Double
        ' The result is never negative, and soil with neither c nor friction above zero gives 0.
        ' tempECHO is appended to in place; MyXML is written only when OptRecordXML is True. mClay
        ' is only read.
        Dim A As Double
        Dim pc1 As Double
        Dim rat As Double
        Dim kA_Rankine As Double
        Dim ptemp As Double
        Dim pC As Double
        Dim PF As Double
        Dim mkah As Double
        Dim gh_stiff As Double
        Dim gh_soft As Double

        Ppeck = 0
        pC = 0
        PF = 0

        mkah = mClay
        ' H = 0 returns 0 at once, because every diagram below divides by 0.25 H.
        If H = 0 Then
            GoTo ExitPpeck
        End If

        If OptRecordXML = True Then
            If Mangle <> 1 And AlphaSur = 0 Then
                MyXML.Add_SimpleText("Ratio of active wedge force above excavation to Rankine active with horizontal ground.")
                MyXML.Add_SimpleEqual("m", "ang", System.Math.Round(Mangle, 3), " ")
            End If
        End If

        '----Set what effective stress to use at top stiff clays

        Select Case OptSoftClayMethod
            ' Option 0 uses effective gamma H for both clay types, 1 uses total for both, 2 uses
            ' total for the stiff clay ratio and effective for the soft clay pressure. Any other
            ' value leaves both at zero, so A is zero and the stiff clay branch is taken.
            Case 0
                gh_stiff = gH1
                gh_soft = gh_stiff
                If OptRecordXML = True Then
                End If
            Case 1
                gh_stiff = gHTOT
                gh_soft = gHTOT
                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Total gamma h formulation specified for Peck pressures on clays.")
                    MyXML.Add_SimpleText("For stiff clays effective gamma h is used")
                End If
            Case 2
                gh_stiff = gHTOT
                gh_soft = gH1
                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Total gamma h formulation specified for Peck pressures on clays.")
                    MyXML.Add_SimpleText("For stiff clays effective gamma h is used")
                    MyXML.Add_SimpleText("For soft clays effective gamma h is used in 1st part")
                End If
        End Select


        '-------Ppeck-------------
        If (MyS.c(MyN) > 0 And MyS.Fr(MyN) = 0) Then

            tempECHO = tempECHO + MySpaceS + "* Peck solution with c' or Su = " & Math.Round(MyS.c(MyN), 3) & ", Friction= " & Math.Round(MyS.Fr(MyN) * 180 / PI, 3) & " deg" & vbNewLine
            If OptRecordXML = True Then
                MyXML.Add_SimpleEqual("Peck solution with effective cohesion or undrained shear strength, c", MyN, Math.Round(MyS.c(MyN), 3), MyI.UnitS)
                MyXML.Add_SimpleEqual(GREEK_GAMMA & " H", "", Math.Round(gh_stiff, 3), MyI.UnitS & " according to Peck is based on effective vertical stress at point.")
            End If

            '-- ratio of [(gamma H)/(Su or c')] of adjacent "soil slice" (or point)

            A = gh_stiff / MyS.c(MyN)
            If OptRecordXML = True Then
                Select Case OptSoftClayMethod
                    Case 0
                        MyXML.Add_TwoParameterFraction("rat", "stiff.clay", GREEK_GAMMA & " H", "exc.", "c or Su", "", Math.Round(A, 3), " using gamma H as effective stress at excavation level.")
                    Case 1, 2
                        MyXML.Add_TwoParameterFraction("rat", "stiff.clay", GREEK_GAMMA & " H", "exc.", "c or Su", "", Math.Round(A, 3), " using gamma H as total stress at excavation level.")
                End Select
            End If

            '-- If smaller or equal than 4, then apply Peck's method - see legend in figure:
            '-- Also see section 3.2.4 in the paper by Clough and O'Rourke (pbs-3680-13-4B817)
            If A <= 4 Then
                ' Stiff clay trapezoid: it rises linearly over the top quarter of H, holds pc1
                ' from 0.25 H to 0.75 H, then falls to zero at H. pc1 is built on gH1 whatever the
                ' option. Example: pc1 = 40, H = 10 gives rat = 16, so Hcur = 1.5 gives 24 and
                ' Hcur = 9 gives 16.
                pc1 = mkah * gH1
                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("ratio is smaller equal than 4, thus stiff clay apparent earth pressure diagram applies:")
                    MyXML.Add_TwoParameterMultiply("Maximum apparent earth pressure p", "a.1", "m", "stiff.clays", GREEK_GAMMA & " H", "exc.", Math.Round(pc1, 3), MyI.UnitS, Math.Round(mkah, 3), Math.Round(gh_stiff, 3))
                End If
                tempECHO = tempECHO + MySpaceS + "* Stiff clay solution max pressure pA1 = mClay x gH = " & Math.Round(mkah, 3) & " x " & Math.Round(gh_stiff, 3) & "= " & Math.Round(pc1, 3) & MyI.UnitS & vbNewLine

                '-- Use psig = 0.25 H
                If Hcur < 0.25 * H Then
                    rat = pc1 / (0.25 * H)
                    ptemp = rat * Hcur
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleText("Point falls within 25% of top excavation height, thus apparent pressure:")
                        MyXML.Add_FractionTwoByOne("p", "c1", "p", "a.1", "", "H", "cur", "", "0.25 H", "exc.", "", Math.Round(ptemp, 3), MyI.UnitS)
                        MyXML.Add_SimpleEqual("H", "cur", Math.Round(Hcur, 3), MyI.UnitL)
                    End If
                    '-- Use linear profile to bottom of sheetpile
                ElseIf Hcur > 0.75 * H Then
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleText("Point falls within 25% of bottom excavation height, thus apparent pressure:")
                    End If
                    rat = pc1 / (0.25 * H)
                    ptemp = pc1 - rat * (Hcur - 0.75 * H)
                    If OptRecordXML = True Then
                        MyXML.Add_OneParameterMergeTwoParameterFraction("p", "c1", "p", "a.1", "-", "(Hcur - 0.75 Hexc) p", "a.1", "0.25 H", "exc.", Math.Round(ptemp, 3), MyI.UnitS)
                        MyXML.Add_SimpleEqual("H", "cur", Math.Round(Hcur, 3), MyI.UnitL)
                    End If
                    If Use50PerCentLimitModification = True Then
                        ' With this option the ramp turns back up below 0.875 H, so the pressure
                        ' never drops under half of pc1 and returns to pc1 at H. Both forms give
                        ' 0.5 pc1 at exactly 0.875 H, so the diagram stays continuous. Example:
                        ' pc1 = 40, H = 10, rat = 16; at Hcur = 9.5 the plain ramp gives 8, this
                        ' one gives 32.
                        If Hcur >= 0.875 * H Then
                            ptemp = pc1 - rat * (H - Hcur)
                            If OptRecordXML = True Then
                                MyXML.Add_SimpleText("50% minimum apparent earth pressure modification applied.")
                                MyXML.Add_OneParameterMergeTwoParameterFraction("p", "c1", "p", "a.1", "-", "(Hexc- Hcur) p", "a.1", "0.25 H", "exc.", Math.Round(ptemp, 3), MyI.UnitS)
                            End If
                        End If
                    End If
                Else
                    '-- Use psig = pA1
                    ptemp = pc1
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleEqual("Point falls within 25 to 75% of Hexc, thus apparent pressure p", "c1", Math.Round(ptemp, 3), MyI.UnitS)
                    End If
                End If
                ' m is applied after the depth profile, so it scales the whole clay diagram.
                ptemp = ptemp * Mangle
                If Mangle <> 1 And OptRecordXML = True Then
                    MyXML.Add_SimpleText("Ground surface is sloped or benched, increase apparent pressure:")
                    MyXML.Add_TwoParameterMultiply("p", "c1", "(1 + sin(" & Math.Round(AlphaSur * 180 / PI, 2) & "deg))", "", "p", "c1", Math.Round(ptemp, 3), MyI.UnitS)
                End If

                ' rat was greater than 4 for the stiff clay
            Else
                ' Soft clay maximum pressure, where 1.6 is the 0.4 x 4 of the echo text. Reaching
                ' here means A > 4, so gh_stiff > 4c: the division cannot be by zero and the
                ' bracket stays above 0.6 + DK. Example: gh = 100, c = 20, DK = 0 gives 100 x (1 -
                ' 0.32) = 68.
                pc1 = gh_soft * (1 - 1.6 * MyS.c(MyN) / gh_stiff + DK)

                tempECHO = tempECHO + MySpaceS + "* Soft clay solution, max pressure pA1 = gH (1-0.4 x 4 x (c or Su)/gH +DK = " & vbNewLine
                If OptRecordXML = True Then
                    MyXML.Add_ThreeParameterMerge("p", "a.1", GREEK_GAMMA & " H", "exc.", "", "-", "", "0.4 x 4 x c", "", "", "+", GREEK_DELTA_CAP & "K " & GREEK_GAMMA & " H", "", "", "", Math.Round(pc1, 3), MyI.UnitS)
                End If
                '-- Use linear profile from top of app. pressure to bottom of $
                If Hcur < 0.25 * H Then
                    ' The soft clay diagram ramps over the top quarter only, then holds pc1 down
                    ' to H with no lower taper.
                    rat = pc1 / (0.25 * H)
                    ptemp = rat * Hcur
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleText("Point falls within 25% of top excavation height, thus apparent pressure:")
                        MyXML.Add_FractionTwoByOne("p", "c1", "p", "a.1", "", "H", "cur", "", "0.25 H", "exc.", "", Math.Round(ptemp, 3), MyI.UnitS)
                        MyXML.Add_SimpleEqual("H", "cur", Math.Round(Hcur, 3), MyI.UnitL)
                    End If
                Else
                    '-- Use psig = pA1
                    ptemp = pc1
                    If OptRecordXML = True Then
                        MyXML.Add_SimpleEqual("Point falls below 25% of Hexc, thus apparent pressure p", "c1", Math.Round(ptemp, 3), MyI.UnitS)
                    End If
                End If
                'Apply yet another slope factor for apparent pressure (yes, peck's method works this way)
                ptemp = ptemp * Mangle
                If Mangle <> 1 And OptRecordXML = True Then
                    MyXML.Add_SimpleText("Ground surface is sloped, increase apparent pressure:")
                    MyXML.Add_TwoParameterMultiply("p", "c", "(1 + sin(" & Math.Round(AlphaSur * 180 / PI, 2) & "deg))", "", "p", "c1", Math.Round(ptemp, 3), MyI.UnitS)
                End If
            End If
        End If

        '# Make sure cohesion is positive
        pC = Math.Max(ptemp, 0)

        '----- Cohesion and frictional component ------
        If pC > 0 Then
            ' Only purely cohesive soil reaches here with pC above zero; for other soils ptemp
            ' kept its default of zero.
            tempECHO = tempECHO + MySpaceS + "* Cohesive pressure: pC = " & Math.Round(pC, 3) & MyI.UnitS & vbNewLine
            If OptRecordXML = True Then
                MyXML.Add_SimpleEqual("Apparent pressure at point due to cohesive component p", "c", Math.Round(pC, 3), MyI.UnitS)
            End If
        End If

        '--------------------- compute frictional component --- -P'f ---
        If (MyS.Fr(MyN) > 0) Then

            If OptRecordXML = True Then
                MyXML.Add_SimpleText("Effective friction angle greater than 0, consider frictional component in Peck apparent pressures:")
            End If

            ' Sloped ground takes kA from Coulomb_Ka with the slope AlphaSur; level ground uses
            ' the Rankine closed form. Fr is held in radians, as the degree conversions show.
            If AlphaSur <> 0 Then
                If OptRecordXML = True Then
                    kA_Rankine = Coulomb_Ka(MyS.Fr(MyN), PI / 2, AlphaSur, 0, True, True, MyXML)
                Else
                    kA_Rankine = Coulomb_Ka(MyS.Fr(MyN), PI / 2, AlphaSur, 0, True, True)
                End If
            Else
                kA_Rankine = (1 - Sin(MyS.Fr(MyN))) / (1 + Sin(MyS.Fr(MyN)))
                If OptRecordXML = True Then
                    MyXML.Add_SimpleEqual("Effective friction angle " & GREEK_PHI, MyN, Math.Round(MyS.Fr(MyN) * 180 / PI, 2), "degrees")
                    MyXML.Add_TwoParameterFraction("K", "a.Rankine", "1- sin(" & GREEK_PHI & ")", "", "1+ sin(" & GREEK_PHI & ")", "", Math.Round(kA_Rankine, 3), " ")
                End If
            End If
        End If

        If (MyS.Fr(MyN) > 0) Then
            ' The frictional part always uses effective gH1, whatever OptSoftClayMethod says.
            ' Example: phi = 30 deg gives kA = 1/3, so with gH1 = 90, PF = 0.65 x 1/3 x 90 = 19.5.
            PF = 0.65 * kA_Rankine * gH1 'temporarily original GEAR
            tempECHO = tempECHO + MySpaceS + "* frictional pressure = 0.65 * kA.rankine * gH.eff = " & Math.Round(PF, 3) & MyI.UnitS & vbNewLine

            If OptRecordXML = True Then
                MyXML.Add_SimpleEqual(GREEK_GAMMA & " H", "", Math.Round(gH1, 3), MyI.UnitS & " according to Peck is based on effective vertical stress at point.")
                MyXML.Add_TwoParameterMultiply("p", GREEK_PHI, "0.65 K", "a", GREEK_GAMMA & " H", "", Math.Round(PF, 3), MyI.UnitS & " Peck pressure due to friction angle.")
            End If

            If Mangle <> 1 And OptRecordXML = True Then
                MyXML.Add_SimpleText("Ground surface is sloped, increase apparent pressure:")
                MyXML.Add_TwoParameterMultiply("p", "f1", "(1 + sin(" & Math.Round(AlphaSur * 180 / PI, 2) & "deg))", "", "p", "f1", Math.Round(PF, 3), MyI.UnitS)
            End If

            ' Only a bench cut scales PF by m. With a slope angle, the slope already enters
            ' through Coulomb_Ka, so PF is left unscaled.
            If Mangle <> 1 And AlphaSur = 0 Then
                PF = PF * Mangle
                If OptRecordXML = True Then
                    MyXML.Add_TwoParameterMultiply("p", "f1", "m", "ang", "p", "f1", Math.Round(PF, 3), MyI.UnitS & " to account for irregular bench cut.")
                End If
            End If

        End If

        '-- The difficulty, as clearly pointed out by Peck,
        '-- occurs when the soil has both a a cohesive and a frictional component.
        '-- In this instance, there is a negative loading due to the cohesion,
        '-- which reduces to zero at ground surface.
        '-- The negative loading must be added to the frictional pressure
        '-- but cannot exceed it at any depth, so Peck recommends two things:
        '-- 1. Consider the maximum tensile depth for a c, phi soil to be 2c/gamma.
        '--    Consequently, the negative loading is assumed not to exist above this depth.
        '-- 2. The negative loading due to the cohesion should be added to the
        '--    frictional pressure down to a depth of 5.7 c/gamma if the loading is
        '--    positive and greater than the negative loading. Otherwise,
        '--    it shold be added only below the depth at which the two loadings are
        '--    equal, the transition depth.

        If (MyS.Fr(MyN) > 0 And MyS.c(MyN) > 0) Then
            ' The clay diagrams above run only when Fr = 0, so pC is still zero here and is
            ' replaced by this negative cohesion term. Example: c = 10, kA = 1/3 gives pC = -2 x
            ' 10 x 0.577 = -11.55.
            If Mangle <> 1 And AlphaSur = 0 Then
                ' For a bench cut (m not 1, no slope angle), kA is divided by m before the square
                ' root.
                pC = -2 * MyS.c(MyN) * Sqrt(kA_Rankine / Mangle)
                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Soil have both a cohesive and a frictional component for Peck diagram, cohesion component is negative:")
                    MyXML.Add_SimpleEqual("c", MyN, Math.Round(MyS.c(MyN), 3), MyI.UnitS)
                    MyXML.Add_TwoParameterFraction("K", "a1", "K", "a", "m", "Ang", Math.Round(kA_Rankine / Mangle, 3), " ")
                    MyXML.Add_ThreeParameterMerge("p", "c.1", "-2", "", "", "", "", "c", "", "", "", "K", "a1", "0.5", "", Math.Round(pC, 3), MyI.UnitS)
                End If
            Else 'Original 1970 methodology 
                pC = -2 * MyS.c(MyN) * Sqrt(kA_Rankine)
                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Soil have both a cohesive and a frictional component for Peck diagram, cohesion component is negative:")
                    MyXML.Add_SimpleEqual("c", MyN, Math.Round(MyS.c(MyN), 3), MyI.UnitS)
                    MyXML.Add_ThreeParameterMerge("p", "c.1", "-2", "", "", "", "", "c", "", "", "", "K", "a", "0.5", "", Math.Round(pC, 3), MyI.UnitS)
                End If
            End If
        End If

        ' Negative cohesion terms from c-phi soil are left out of the echo and show only in the
        ' summed result.
        If pC > 0 Then
            tempECHO = tempECHO + MySpaceS + "* Cohesive pressure: pC = " & Math.Round(pC, 3) & MyI.UnitS & vbNewLine
        End If

        If PF > 0 Then
            tempECHO = tempECHO + MySpaceS + "* Frictional pressure: pF = " & Math.Round(PF, 3) & MyI.UnitS & vbNewLine
        End If

        '-- Sum the two components of the Peck solution
        If PF > 0 And MyS.c(MyN) > 0 Then
            ' Both branches clamp the sum at zero, so a cohesion term larger than PF gives zero,
            ' never a negative pressure. Example: PF = 19.5, pC = -11.55 gives 7.95.
            Ppeck = Math.Max(PF + pC, 0)
        Else
            Ppeck = PF + pC
            Ppeck = Math.Max(Ppeck, 0)
        End If

        If OptRecordXML = True Then
            MyXML.Add_TwoParameterAdd("Peck pressure at point P", "peck", "p", GREEK_PHI, "p", "c", Math.Round(Ppeck, 3), MyI.UnitS & " but greater than zero.")
        End If
        tempECHO = tempECHO + MySpaceS + "* Peck pressure: P = " & Math.Round(Ppeck, 3) & MyI.UnitS & vbNewLine

ExitPpeck:
        Return Ppeck
    End Function

End Module
End Namespace
