' Recomputes the resisting-side soil springs of a wall when wall friction and the angle B are
' taken into account. Resist_ReCALC_WallFriction_With_Bwall walks every node on the side chosen by
' DR_Side and, for each active spring with positive friction, saves its current R and Sp. It then
' builds an inclined Coulomb coefficient and a Rankine coefficient.
' Resist_AdjustKcoul_ForCaquotLancellota rescales that coefficient by the ratio of a chosen method
' to a plain Coulomb value. Resist_AdjustSoilSpringR_Bwall scales the saved R and Sp by the ratio
' of the two pressures. Each step can be logged to the optional scratch writer.
Imports DeepEx2014

Namespace DEEPEX2014

    Partial Module MOD_DeepCalculator

        ''' <summary>
        ''' Only DR_Side = -1 (BL, SpLI, SpLJ, SvL) or 1 (BR, SpRI, SpRJ, SvR) does anything; any
        ''' other value leaves every spring untouched. Both sides run the same per-spring sequence,
        ''' so a change to one block must be copied to the other three.
        ''' </summary>
        Public Sub Resist_ReCALC_WallFriction_With_Bwall(ByVal MyN As Integer, _
                    ByVal DR_Side As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, _
                    ByRef Winst As MOD_WallTemplate.WallInstance, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter)
            Dim i As Integer
            Dim Ka As Double
            Dim Kp As Double
            Dim FR As Double
            Dim DFR As Double
            Dim iLastNode As Integer
            ' temp1 and temp2 keep R and Sp as they were before this pass. The adjust routine
            ' scales these saved values rather than the live ones, so they must be read before it
            ' is called.
            Dim temp1 As Double
            Dim temp2 As Double
            Dim B As Double
            Dim Msg As String

            If DR_Side = -1 Then
                iLastNode = MyW.Nd
                ' The loop runs from 0 to Nd inclusive, so BL, SpLI and SpLJ must each hold Nd + 1
                ' entries.
                For i = 0 To iLastNode
                    ' B feeds Math.Sin directly, so it is an angle in radians, like FR and DFR.
                    ' Both springs at node i share it.
                    B = MyW.BL(i)
                    If MyW.SpLI(i).IsActive(MyN) Then
                        ' Springs with zero or negative friction are skipped and keep their R and
                        ' Sp unchanged.
                        If MyW.SpLI(i).Fr(MyN) > 0 Then
                            FR = MyW.SpLI(i).Fr(MyN)
                            temp1 = MyW.SpLI(i).R(MyN)
                            temp2 = MyW.SpLI(i).Sp(MyN)
                            ' With UseWallFRA off, DFR = 0, and every formula below reduces to its
                            ' frictionless form.
                            If MyST.UseWallFRA Then
                                DFR = Return_ActiveWallFrictionDeltaRAD(Winst, FR)
                            Else
                                DFR = 0
                            End If
                            If MyScratch IsNot Nothing Then
                                Msg = "        Soil Friction: FR = " & FR
                                MyScratch.WriteMSG(Msg)
                            End If
                            If MyScratch IsNot Nothing Then
                                Msg = "        Wall Friction: DFR = " & DFR
                                MyScratch.WriteMSG(Msg)
                            End If
                            ' Worked example: FR = 30° (0.5236 rad) gives sin FR = 0.5, so Ka =
                            ' 1.5 / 0.5 = 3. This value is the denominator side of the spring
                            ' scaling later on.
                            Ka = (1 + Math.Sin(FR)) / (1 - Math.Sin(FR))
                            If MyScratch IsNot Nothing Then
                                Msg = "        Rankine Method: Ka= (1 + Sin(FR)) / (1 - Sin(FR)) = " & Ka
                                MyScratch.WriteMSG(Msg)
                            End If
                            ' This vertical-wall value is written only to the scratch log. The
                            ' next statement overwrites Kp before it is used.
                            Kp = (Math.Cos(FR) * Math.Cos(FR)) / (Math.Cos(DFR) * (1 - Math.Sqrt(Math.Sin(DFR + FR) * Math.Sin(FR) / Math.Cos(DFR))) ^ 2)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Coulomb Method with No wall inclination: Kp= (Cos(FR) * Cos(FR)) / (Cos(DFR) * (1 - Sqrt(Sin(DFR + FR) * Sin(FR) / Cos(DFR))) ^ 2) = " & Kp
                                MyScratch.WriteMSG(Msg)
                            End If
                            ' With B = π/2 and DFR = 0, this reduces to cos²FR / (1 - sin FR)² =
                            ' (1 + sin FR) / (1 - sin FR). For FR = 30° that is 0.75 / 0.25 = 3,
                            ' the same as Ka. The square root needs a non-negative argument, and
                            ' sin B must not be zero.
                            Kp = (Math.Sin(B - FR) * Math.Sin(B - FR)) / (Math.Sin(B) * Math.Sin(B) * Math.Sin(B + DFR) * (1 - Math.Sqrt(Math.Sin(FR + DFR) * Math.Sin(FR) / (Math.Sin(B + DFR) * Math.Sin(B)))) ^ 2)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Coulomb Method with wall inclination, no wall friction and no surface inclination: Kp= (Sin(B - FR) * Sin(B - FR)) / (Sin(B) * Sin(B) * Sin(B + DFR) * (1 - Sqrt(Sin(FR + DFR) * Sin(FR) / (Sin(B + DFR) * Sin(B)))) ^ 2) = " & Kp
                                MyScratch.WriteMSG(Msg)
                            End If
                            ' Multiplying by sin(B + DFR) keeps only the horizontal part of the
                            ' Coulomb coefficient. In the B = π/2, DFR = 0 example the factor is
                            ' 1, so Kp stays 3.
                            Kp *= Math.Sin(B + DFR)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Horizontal component: Kp = kCoul * Sin(B + DFR) =" & Kp
                                MyScratch.WriteMSG(Msg)
                            End If

                            ' The stage's earthquake accelerations EQ_ax and EQ_ay are passed
                            ' through to the correction. The correction may leave Kp as it is,
                            ' depending on RESIST_KP_EQUATION_DFR.
                            Kp = Resist_AdjustKcoul_ForCaquotLancellota(Kp, MyST, FR, DFR, MyST.EQ_ax, MyST.EQ_ay)
                            ' The vertical stress for node i and index MyN is passed together with
                            ' the saved R and Sp. The spring object is updated in place.
                            Resist_AdjustSoilSpringR_Bwall(MyW.SpLI(i), Winst, Kp, Ka, MyST, MyN, MyW.SvL(i, MyN), temp1, temp2)
                        End If
                    End If
                    ' The second spring at the same node repeats the steps above, using the same B
                    ' and its own friction, stiffness and R.
                    If MyW.SpLJ(i).IsActive(MyN) Then
                        If MyW.SpLJ(i).Fr(MyN) > 0 Then

                            FR = MyW.SpLJ(i).Fr(MyN)
                            temp1 = MyW.SpLJ(i).R(MyN)
                            temp2 = MyW.SpLJ(i).Sp(MyN)
                            If MyST.UseWallFRA Then
                                DFR = Return_ActiveWallFrictionDeltaRAD(Winst, FR)
                            Else
                                DFR = 0
                            End If
                            If MyScratch IsNot Nothing Then
                                Msg = "        Soil Friction: FR = " & FR
                                MyScratch.WriteMSG(Msg)
                            End If
                            If MyScratch IsNot Nothing Then
                                Msg = "        Wall Friction: DFR = " & DFR
                                MyScratch.WriteMSG(Msg)
                            End If
                            Ka = (1 + Math.Sin(FR)) / (1 - Math.Sin(FR))
                            If MyScratch IsNot Nothing Then
                                Msg = "        Rankine Method: Ka= (1 + Sin(FR)) / (1 - Sin(FR)) = " & Ka
                                MyScratch.WriteMSG(Msg)
                            End If
                            Kp = (Math.Cos(FR) * Math.Cos(FR)) / (Math.Cos(DFR) * (1 - Math.Sqrt(Math.Sin(DFR + FR) * Math.Sin(FR) / Math.Cos(DFR))) ^ 2)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Coulomb Method with No wall inclination: Kp= (Cos(FR) * Cos(FR)) / (Cos(DFR) * (1 - Sqrt(Sin(DFR + FR) * Sin(FR) / Cos(DFR))) ^ 2) = " & Kp
                                MyScratch.WriteMSG(Msg)
                            End If
                            Kp = (Math.Sin(B - FR) * Math.Sin(B - FR)) / (Math.Sin(B) * Math.Sin(B) * Math.Sin(B + DFR) * (1 - Math.Sqrt(Math.Sin(FR + DFR) * Math.Sin(FR) / (Math.Sin(B + DFR) * Math.Sin(B)))) ^ 2)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Coulomb Method with wall inclination, no wall friction and no surface inclination: Kp= (Sin(B - FR) * Sin(B - FR)) / (Sin(B) * Sin(B) * Sin(B + DFR) * (1 - Sqrt(Sin(FR + DFR) * Sin(FR) / (Sin(B + DFR) * Sin(B)))) ^ 2) = " & Kp
                                MyScratch.WriteMSG(Msg)
                            End If
                            Kp *= Math.Sin(B + DFR)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Horizontal component: Kp = kCoul * Sin(B + DFR) =" & Kp
                                MyScratch.WriteMSG(Msg)
                            End If

                            Kp = Resist_AdjustKcoul_ForCaquotLancellota(Kp, MyST, FR, DFR, MyST.EQ_ax, MyST.EQ_ay)
                            Resist_AdjustSoilSpringR_Bwall(MyW.SpLJ(i), Winst, Kp, Ka, MyST, MyN, MyW.SvL(i, MyN), temp1, temp2)
                        End If
                    End If
                Next i
            End If

            ' Right-side pass: it mirrors the left-side block step for step, with BR, SpRI, SpRJ
            ' and SvR in place of the left arrays.
            If DR_Side = 1 Then
                iLastNode = MyW.Nd
                For i = 0 To iLastNode
                    ' As on the left, B comes from BR(i) and is shared by both right springs at
                    ' node i.
                    B = MyW.BR(i)
                    If MyW.SpRI(i).IsActive(MyN) Then
                        If MyW.SpRI(i).Fr(MyN) > 0 Then
                            FR = MyW.SpRI(i).Fr(MyN)
                            temp1 = MyW.SpRI(i).R(MyN)
                            temp2 = MyW.SpRI(i).Sp(MyN)
                            If MyST.UseWallFRA Then
                                DFR = Return_ActiveWallFrictionDeltaRAD(Winst, FR)
                            Else
                                DFR = 0
                            End If
                            If MyScratch IsNot Nothing Then
                                Msg = "        Soil Friction: FR = " & FR
                                MyScratch.WriteMSG(Msg)
                            End If
                            If MyScratch IsNot Nothing Then
                                Msg = "        Wall Friction: DFR = " & DFR
                                MyScratch.WriteMSG(Msg)
                            End If
                            Ka = (1 + Math.Sin(FR)) / (1 - Math.Sin(FR))
                            If MyScratch IsNot Nothing Then
                                Msg = "        Rankine Method: Ka= (1 + Sin(FR)) / (1 - Sin(FR)) = " & Ka
                                MyScratch.WriteMSG(Msg)
                            End If
                            Kp = (Math.Cos(FR) * Math.Cos(FR)) / (Math.Cos(DFR) * (1 - Math.Sqrt(Math.Sin(DFR + FR) * Math.Sin(FR) / Math.Cos(DFR))) ^ 2)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Coulomb Method with No wall inclination: Kp= (Cos(FR) * Cos(FR)) / (Cos(DFR) * (1 - Sqrt(Sin(DFR + FR) * Sin(FR) / Cos(DFR))) ^ 2) = " & Kp
                                MyScratch.WriteMSG(Msg)
                            End If
                            Kp = (Math.Sin(B - FR) * Math.Sin(B - FR)) / (Math.Sin(B) * Math.Sin(B) * Math.Sin(B + DFR) * (1 - Math.Sqrt(Math.Sin(FR + DFR) * Math.Sin(FR) / (Math.Sin(B + DFR) * Math.Sin(B)))) ^ 2)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Coulomb Method with wall inclination, no wall friction and no surface inclination: Kp= (Sin(B - FR) * Sin(B - FR)) / (Sin(B) * Sin(B) * Sin(B + DFR) * (1 - Sqrt(Sin(FR + DFR) * Sin(FR) / (Sin(B + DFR) * Sin(B)))) ^ 2) = " & Kp
                                MyScratch.WriteMSG(Msg)
                            End If
                            Kp *= Math.Sin(B + DFR)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Horizontal component: Kp = kCoul * Sin(B + DFR) =" & Kp
                                MyScratch.WriteMSG(Msg)
                            End If

                            Kp = Resist_AdjustKcoul_ForCaquotLancellota(Kp, MyST, FR, DFR, MyST.EQ_ax, MyST.EQ_ay)
                            Resist_AdjustSoilSpringR_Bwall(MyW.SpRI(i), Winst, Kp, Ka, MyST, MyN, MyW.SvR(i, MyN), temp1, temp2)
                        End If
                    End If
                    ' The second right spring follows the identical sequence, writing its own
                    ' result back to SpRJ(i).
                    If MyW.SpRJ(i).IsActive(MyN) Then
                        If MyW.SpRJ(i).Fr(MyN) > 0 Then

                            FR = MyW.SpRJ(i).Fr(MyN)
                            temp1 = MyW.SpRJ(i).R(MyN)
                            temp2 = MyW.SpRJ(i).Sp(MyN)

                            If MyST.UseWallFRA Then
                                DFR = Return_ActiveWallFrictionDeltaRAD(Winst, FR)
                            Else
                                DFR = 0
                            End If
                            If MyScratch IsNot Nothing Then
                                Msg = "        Soil Friction: FR = " & FR
                                MyScratch.WriteMSG(Msg)
                            End If
                            If MyScratch IsNot Nothing Then
                                Msg = "        Wall Friction: DFR = " & DFR
                                MyScratch.WriteMSG(Msg)
                            End If
                            Ka = (1 + Math.Sin(FR)) / (1 - Math.Sin(FR))
                            If MyScratch IsNot Nothing Then
                                Msg = "        Rankine Method: Ka= (1 + Sin(FR)) / (1 - Sin(FR)) = " & Ka
                                MyScratch.WriteMSG(Msg)
                            End If
                            Kp = (Math.Cos(FR) * Math.Cos(FR)) / (Math.Cos(DFR) * (1 - Math.Sqrt(Math.Sin(DFR + FR) * Math.Sin(FR) / Math.Cos(DFR))) ^ 2)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Coulomb Method with No wall inclination: Kp= (Cos(FR) * Cos(FR)) / (Cos(DFR) * (1 - Sqrt(Sin(DFR + FR) * Sin(FR) / Cos(DFR))) ^ 2) = " & Kp
                                MyScratch.WriteMSG(Msg)
                            End If
                            Kp = (Math.Sin(B - FR) * Math.Sin(B - FR)) / (Math.Sin(B) * Math.Sin(B) * Math.Sin(B + DFR) * (1 - Math.Sqrt(Math.Sin(FR + DFR) * Math.Sin(FR) / (Math.Sin(B + DFR) * Math.Sin(B)))) ^ 2)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Coulomb Method with wall inclination, no wall friction and no surface inclination: Kp= (Sin(B - FR) * Sin(B - FR)) / (Sin(B) * Sin(B) * Sin(B + DFR) * (1 - Sqrt(Sin(FR + DFR) * Sin(FR) / (Sin(B + DFR) * Sin(B)))) ^ 2) = " & Kp
                                MyScratch.WriteMSG(Msg)
                            End If
                            Kp *= Math.Sin(B + DFR)
                            If MyScratch IsNot Nothing Then
                                Msg = "        Horizontal component: Kp = kCoul * Sin(B + DFR) =" & Kp
                                MyScratch.WriteMSG(Msg)
                            End If

                            Kp = Resist_AdjustKcoul_ForCaquotLancellota(Kp, MyST, FR, DFR, MyST.EQ_ax, MyST.EQ_ay)
                            Resist_AdjustSoilSpringR_Bwall(MyW.SpRJ(i), Winst, Kp, Ka, MyST, MyN, MyW.SvR(i, MyN), temp1, temp2)
                        End If
                    End If
                Next i
            End If

        End Sub
        ''' <summary>
        ''' Scales a spring's saved R (temp1) and Sp (temp2) by the ratio of two pressures of the
        ''' form K·σv + 2c·√(K(1 + adh)). The numerator uses Kcoul and the denominator uses kRank,
        ''' both with the same c at index MyN and the same vertical stress MySVE. SP is changed in
        ''' place; the other ByRef arguments are only read.
        ''' </summary>
        Public Sub Resist_AdjustSoilSpringR_Bwall(ByRef SP As ModMain.SoilSpring, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef Kcoul As Double, ByRef kRank As Double, _
                                      ByRef MyST As MOD_StageClass.Stage, ByRef MyN As Integer, ByRef MySVE As Double, ByRef temp1 As Double, ByRef temp2 As Double)
            Dim Kfact As Double
            Dim numer As Double
            Dim denom As Double
            Dim adh As Double

            ' Adhesion counts only when the stage enables UseWallKpC and the wall's adhesionPerSu
            ' is positive. The value is a percentage, so 50 becomes adh = 0.5, giving a factor of
            ' √(K·1.5) on the cohesion term.
            adh = 0
            If MyST.UseWallKpC Then
                If MyW.adhesionPerSu > 0 Then adh = MyW.adhesionPerSu / 100
            End If

            ' Worked example: Kcoul = 4, kRank = 3, MySVE = 100, c = 10, adh = 0. The numerator is
            ' 400 + 20·2 = 440 and the denominator is 300 + 20·1.732 ≈ 334.64, so Kfact ≈ 1.315.
            ' With c = 0 the ratio is simply Kcoul / kRank.
            numer = (Kcoul * MySVE + 2 * SP.c(MyN) * Math.Sqrt(Kcoul * (1 + adh)))
            denom = (kRank * MySVE + 2 * SP.c(MyN) * Math.Sqrt(kRank * (1 + adh)))

            ' A positive denominator allows the full ratio including cohesion.
            If denom > 0 Then
                Kfact = numer / denom
                SP.R(MyN) = temp1 * Kfact
                SP.Sp(MyN) = temp2 * Kfact
            Else

                ' Otherwise, for example when both σv and c are zero, the ratio falls back to the
                ' bare coefficients Kcoul / kRank.
                SP.R(MyN) = temp1 * Kcoul / kRank
                SP.Sp(MyN) = temp2 * Kcoul / kRank

            End If

        End Sub
        ''' <summary>
        ''' Carries a correction from a selected Kp method over to the inclined, horizontal Coulomb
        ''' value. It multiplies KcoulInclined by KcFr / Kc, where both are evaluated for the same
        ''' FR and DFR on a vertical wall (π/2) with zero surface slope. If Kc = 3 and the chosen
        ''' method gives 4.5, the inclined value is multiplied by 1.5.
        ''' </summary>
        Public Function Resist_AdjustKcoul_ForCaquotLancellota(ByRef KcoulInclined As Double, ByRef MyST As MOD_StageClass.Stage, ByRef FR As Double, ByRef DFR As Double, _
                           ByRef Ax As Double, ByRef Ay As Double)
            Dim Kp As Double = KcoulInclined
            Dim Kc As Double
            Dim KcFr As Double
            ' Kc is the Coulomb reference for a vertical wall and level ground. It includes the
            ' earthquake accelerations Ax and Ay, and it is the divisor in every case below.
            Kc = MODsoils.Coulomb_Kp(FR, 0, Math.PI / 2, DFR, True, True, Ax, Ay)
            ' Cases 1 to 5 each choose a different MODsoils routine for KcFr; only cases 3
            ' (Lancellota_Kp) and 5 (Coulomb_Kp) pass Ax and Ay. Any other setting skips the
            ' Select, and the incoming coefficient is returned unchanged.
            Select Case MyST.RESIST_KP_EQUATION_DFR
                Case 3
                    KcFr = MODsoils.Lancellota_Kp(FR, 0, DFR, True, True, Ax, Ay)
                    Kp = KcoulInclined * KcFr / Kc

                Case 1
                    KcFr = MODsoils.Kp_ButteeTable(0, DFR, FR, True, True)
                    Kp = KcoulInclined * KcFr / Kc

                Case 2
                    KcFr = MODsoils.Kp_CaquotKerisel(FR, DFR, 0, True, True)
                    Kp = KcoulInclined * KcFr / Kc
                Case 4
                    KcFr = MODsoils.EC7_Kp(FR, 0, Math.PI / 2, DFR, True, True)
                    Kp = KcoulInclined * KcFr / Kc
                Case 5
                    KcFr = MODsoils.EC7_Kp_Orr(FR, 0, Math.PI / 2, DFR, True, True)
                    Kp = KcoulInclined * KcFr / Kc
            End Select
            ' Kp starts as KcoulInclined, so the return value is the input whenever no case
            ' matched.
            Return Kp

        End Function
    End Module
End Namespace
