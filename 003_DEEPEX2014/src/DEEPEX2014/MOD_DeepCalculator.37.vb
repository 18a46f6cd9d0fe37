' Computes passive earth pressures on one side of the wall for stage MyN and stores them in the
' wall's soil springs, writing the steps to the XML result. Resist_Kp_Alpha_DFR works out the
' seismic accelerations once. It then walks every node on the side picked by DR_Side. For each
' active spring it gets a wall friction value and a coefficient from Return_KP, and writes the
' resulting pressure into both Sp and R. Return_KP chooses the coefficient formula by EQ_No and
' adjusts some methods for an inclined wall. When the soil friction is zero and ALPHArad is
' nonzero, it replaces the result with a triangle area ratio.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    Public Sub Resist_Kp_Alpha_DFR(ByRef MyN As Integer,
                                 ByRef MyW As MOD_WallResults.WallResults,
                                 ByRef MyST As MOD_StageClass.Stage,
                                 ByRef DR_Side As Integer, ByRef ALPHArad As Double, ByRef EQ_No As Integer,
                                 ByVal SetBtoVertical As Boolean, ByVal GetToHorizontal As Boolean,
                                 ByRef tempECHO As String, ByRef MySpaceS As String,
                                 ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyWi As MOD_WallTemplate.WallInstance,
                                 ByRef Soils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim J As Integer

        Dim Kp As Double

        Dim DFR As Double
        Dim Constitutive As Double
        Dim Sigma_p As Double
        Dim Fr As Double
        Dim WallFr As Double
        Dim delta_Sp_R As Double


        Dim prev_Kp As Double = 1

        Dim prev_J As Integer

        ' Ax and Ay keep their default of zero when the stage has no seismic loading, so zero
        ' accelerations are passed on to Return_KP.
        Dim Ax, Ay As Double

        MyXML.Add_SimpleText("Passive earth pressure calculations for stage: " & MyST.Name)
        '1 Assess seismic effects
        If MyST.EQ_Use Then
            MyXML.Add_SimpleText("Seismic accelerations on stage: " & MyST.Name)
            Ay = -MyST.EQ_ay '+ down
            ' The horizontal sign depends on DR_Side: with EQ_ax = 0.1, DR_Side = 1 gives Ax =
            ' -0.1 and DR_Side = -1 gives Ax = 0.1.
            Ax = -MyST.EQ_ax * DR_Side ' + in direction of loading

            MyXML.Add_SimpleEqual("Vertical acceleration " & Mod_Math.GREEK_ALPHA, "y", Math.Round(Ay, 3), "g, + downwards.")
            MyXML.Add_SimpleEqual("Horizontal acceleration " & Mod_Math.GREEK_ALPHA, "x", Math.Round(Ax, 3), "g, + rightwards.")


            ' Both accelerations are scaled by F_EQ of the user code's first factor set. For
            ' example, Ax = -0.1 with F_EQ = 0.5 becomes -0.05. The two lines already written
            ' above show the unscaled values.
            Ax = Ax * tempUserCode.S(0).F_EQ
            Ay = Ay * tempUserCode.S(0).F_EQ

            ' When the factor is not 1, the report shows the unscaled value times the factor; when
            ' it is 1, the same values are simply written a second time.
            If tempUserCode.S(0).F_EQ <> 1 Then
                MyXML.Add_TwoParameterMultiply("Vertical acceleration " & Mod_Math.GREEK_ALPHA, "y", Math.Round(-MyST.EQ_ay, 3), "", Math.Round(tempUserCode.S(0).F_EQ, 3), "", Math.Round(Ay, 3),
                "g, + downwards.")
                MyXML.Add_TwoParameterMultiply("Horizontal acceleration " & Mod_Math.GREEK_ALPHA, "x", Math.Round(-MyST.EQ_ax * DR_Side, 3), "", Math.Round(tempUserCode.S(0).F_EQ, 3), "", Math.Round(Ax, 3), "g, + rightwards.")
            Else
                MyXML.Add_SimpleEqual("Vertical acceleration " & Mod_Math.GREEK_ALPHA, "y", Math.Round(Ay, 3), "g, + downwards.")
                MyXML.Add_SimpleEqual("Horizontal acceleration " & Mod_Math.GREEK_ALPHA, "x", Math.Round(Ax, 3), "g, + rightwards.")
            End If

        End If

        prev_J = -1
        ' Right hand side
        If DR_Side = 1 Then
            ' is 0 for passive
            For J = 0 To MyW.Nd

                'retrieve non mobilized coefficient
                DFR = MyW.BL(J)

                ' Fr is the multiplier handed to Return_WallFriction. It is 1 by default, or the
                ' sine of the wall angle when GetToHorizontal is set: DFR = π/3 gives about 0.866.
                Fr = 1
                ' The angle is forced to π/2 before Fr is taken, so with SetBtoVertical set Fr is
                ' sin(π/2) = 1.
                If SetBtoVertical Then
                    DFR = Math.PI / 2
                End If
                If GetToHorizontal Then
                    Fr = Math.Sin(DFR)
                End If


                ' Only springs active at stage MyN are recomputed; inactive ones keep their
                ' existing Sp and R.
                If MyW.SpLI(J).IsActive(MyN) Then

                    ' Sigma_p is the spring's Fr value for this stage, the same value Return_KP
                    ' reads as its soil friction input. Return_KP receives DFR in its B slot and
                    ' WallFr in its DFR slot.
                    Sigma_p = MyW.SpLI(J).Fr(MyN)
                    delta_Sp_R = MyW.SpLI(J).R(MyN)
                    Constitutive = MyW.SpLI(J).Sa(MyN)

                    'friction
                    WallFr = Return_WallFriction(Sigma_p, MyWi, DFR, Fr, MyST.UseWallFRP, False)

                    'K p
                    Kp = Return_KP(MyW.SpLI(J), EQ_No, MyN, MyST, ALPHArad, DFR, WallFr, GetToHorizontal, Ax, Ay, False, MyXML)

                    ' Pressure is Sv·Kp + 2c·√Kp, floored at zero. For example, Sv = 100, Kp = 3
                    ' and c = 10 give 300 + 20·1.732 ≈ 334.6. A Kp of 0, as Return_KP gives for an
                    ' unhandled EQ_No, yields 0.
                    delta_Sp_R = Math.Max((MyW.SvL(J, MyN) * Kp) + (2 * MyW.SpLI(J).c(MyN) * Math.Sqrt(Kp)), 0)
                    If Not (MyW.SpLI(J).SoilIndex(MyN) = prev_J) Or J = MyW.Nd Then
                        KP_calculation_RecordXML(tempECHO, MySpaceS, MyW, MyST, EQ_No, J, MyN, MyW.SpLI(J), MyW.SvL(J, MyN), delta_Sp_R, Kp, Ax, Ay, MyXML, ALPHArad, WallFr, GetToHorizontal, DFR, Soils, MyI)
                        prev_J = MyW.SpLI(J).SoilIndex(MyN)
                    End If
                    ' Sp and R receive the same value, so later code reading either sees this
                    ' stage's passive pressure.
                    MyW.SpLI(J).Sp(MyN) = delta_Sp_R
                    MyW.SpLI(J).R(MyN) = delta_Sp_R
                End If


                If MyW.SpLJ(J).IsActive(MyN) Then

                    Sigma_p = MyW.SpLJ(J).Fr(MyN)
                    delta_Sp_R = MyW.SpLJ(J).R(MyN)
                    Constitutive = MyW.SpLJ(J).Sa(MyN)

                    'friction
                    WallFr = Return_WallFriction(Sigma_p, MyWi, DFR, Fr, MyST.UseWallFRP, False)

                    'K p
                    Kp = Return_KP(MyW.SpLJ(J), EQ_No, MyN, MyST, ALPHArad, DFR, WallFr, GetToHorizontal, Ax, Ay, False, MyXML)

                    delta_Sp_R = Math.Max((MyW.SvL(J, MyN) * Kp) + (2 * MyW.SpLJ(J).c(MyN) * Math.Sqrt(Kp)), 0)
                    If Not (MyW.SpLJ(J).SoilIndex(MyN) = prev_J) Then
                        KP_calculation_RecordXML(tempECHO, MySpaceS, MyW, MyST, EQ_No, J, MyN, MyW.SpLJ(J), MyW.SvL(J, MyN), delta_Sp_R, Kp, Ax, Ay, MyXML, ALPHArad, WallFr, GetToHorizontal, DFR, Soils, MyI)
                        prev_J = MyW.SpLJ(J).SoilIndex(MyN)
                    End If
                    MyW.SpLJ(J).Sp(MyN) = delta_Sp_R
                    MyW.SpLJ(J).R(MyN) = delta_Sp_R

                End If

            Next
            ' After the loop, R of the bottom node's J spring is set to zero whether or not it was
            ' active, while its Sp keeps the computed pressure.
            MyW.SpLJ(MyW.Nd).R(MyN) = 0


        End If

        ' This branch mirrors DR_Side = 1 with BR, SpRI/SpRJ and SvR. The sign of Ax worked out
        ' above has already been flipped for this side.
        If DR_Side = -1 Then
            ' is 0 for passive
            For J = 0 To MyW.Nd

                'retrieve non mobilized coefficient
                DFR = MyW.BR(J)

                Fr = 1
                If SetBtoVertical Then
                    DFR = Math.PI / 2
                End If

                If GetToHorizontal Then
                    Fr = Math.Sin(DFR)
                End If
                If MyW.SpRI(J).IsActive(MyN) Then

                    Sigma_p = MyW.SpRI(J).Fr(MyN)
                    delta_Sp_R = MyW.SpRI(J).R(MyN)
                    Constitutive = MyW.SpRI(J).Sa(MyN)
                    WallFr = Return_WallFriction(Sigma_p, MyWi, DFR, Fr, MyST.UseWallFRP, False)
                    Kp = Return_KP(MyW.SpRI(J), EQ_No, MyN, MyST, ALPHArad, DFR, WallFr, GetToHorizontal, Ax, Ay, False, MyXML)
                    delta_Sp_R = Math.Max((MyW.SvR(J, MyN) * Kp) + (2 * MyW.SpRI(J).c(MyN) * Math.Sqrt(Kp)), 0)
                    If Not (MyW.SpRI(J).SoilIndex(MyN) = prev_J) Or J = MyW.Nd Then
                        KP_calculation_RecordXML(tempECHO, MySpaceS, MyW, MyST, EQ_No, J, MyN, MyW.SpRI(J), MyW.SvR(J, MyN), delta_Sp_R, Kp, Ax, Ay, MyXML, ALPHArad, WallFr, GetToHorizontal, DFR, Soils, MyI)
                        prev_J = MyW.SpRI(J).SoilIndex(MyN)
                    End If
                    MyW.SpRI(J).Sp(MyN) = delta_Sp_R
                    MyW.SpRI(J).R(MyN) = delta_Sp_R
                End If


                If MyW.SpRJ(J).IsActive(MyN) Then

                    Sigma_p = MyW.SpRJ(J).Fr(MyN)
                    delta_Sp_R = MyW.SpRJ(J).R(MyN)
                    Constitutive = MyW.SpRJ(J).Sa(MyN)
                    WallFr = Return_WallFriction(Sigma_p, MyWi, DFR, Fr, MyST.UseWallFRP, False)
                    Kp = Return_KP(MyW.SpRJ(J), EQ_No, MyN, MyST, ALPHArad, DFR, WallFr, GetToHorizontal, Ax, Ay, False, MyXML)
                    delta_Sp_R = Math.Max((MyW.SvR(J, MyN) * Kp) + (2 * MyW.SpRJ(J).c(MyN) * Math.Sqrt(Kp)), 0)
                    If Not (MyW.SpRJ(J).SoilIndex(MyN) = prev_J) Then
                        KP_calculation_RecordXML(tempECHO, MySpaceS, MyW, MyST, EQ_No, J, MyN, MyW.SpRJ(J), MyW.SvR(J, MyN), delta_Sp_R, Kp, Ax, Ay, MyXML, ALPHArad, WallFr, GetToHorizontal, DFR, Soils, MyI)
                        prev_J = MyW.SpRJ(J).SoilIndex(MyN)
                    End If

                    MyW.SpRJ(J).Sp(MyN) = delta_Sp_R
                    MyW.SpRJ(J).R(MyN) = delta_Sp_R

                End If

            Next
            ' As on the other side, R of the bottom J spring is zeroed after the loop while Sp is
            ' kept.
            MyW.SpRJ(MyW.Nd).R(MyN) = 0

        End If
    End Sub


    ''' <summary>
    ''' Returns passive earth pressure coefficient in direction of loading
    ''' </summary>
    ''' <param name="SP">Soil parameters</param>
    ''' <param name="EQ_No">0 = Coulomb, 1 = Caquot-Kerisel tables, 2 = Caquot, 3 = Lancellota, 4 = EC7, 5 = EC7 (Orr), 6 = Coulomb (Das)</param>
    ''' <param name="MyN">Current stage</param>
    ''' <param name="MyST">The stage</param>
    ''' <param name="GetToHorizontal">Get to horizontal</param>
    ''' <param name="Ax">Horizontal seismic acceleration (g)</param>
    ''' <param name="Ay">Vertical seismic acceleration (g)</param>
    Function Return_KP(ByRef SP As ModMain.SoilSpring, ByRef EQ_No As Integer, ByRef MyN As Integer, ByRef MyST As MOD_StageClass.Stage,
                    ByRef ALPHArad As Double, ByRef B As Double,
                    ByRef DFR As Double, ByRef GetToHorizontal As Boolean, ByRef Ax As Double, ByRef Ay As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
        ' Both branches pick the same formula for each EQ_No. OptRecordXML only adds report lines:
        ' the Caquot-Kerisel table value and its adjustment, the Lancellota adjustment, and MyXML
        ' passed to the EC7 routines. Only methods 0, 3 and 6 take the seismic accelerations. An
        ' EQ_No outside 0 to 6 leaves KP at 0.
        Dim KP As Double
        If Not OptRecordXML Then
            Select Case EQ_No
                Case 0
                    KP = MODsoils.Coulomb_Kp(SP.Fr(MyN), ALPHArad, B, DFR, True, GetToHorizontal, Ax, Ay)
                Case 1
                    KP = MODsoils.Kp_ButteeTable(ALPHArad, DFR, SP.Fr(MyN), True, GetToHorizontal)
                    ' The table, Caquot and Lancellota coefficients (cases 1, 2 and 3) are
                    ' adjusted for an inclined wall only when B, rounded to four decimals, is not
                    ' 1.5708, the rounded π/2. Methods 0, 4, 5 and 6 take B directly as an
                    ' argument.
                    If Not Math.Round(B, 4) = Math.Round(Math.PI / 2, 4) Then
                        Dim MyDM7_DM7_Calcs As New MOD_DM7_Calcs.DM72_Calculations
                        KP = MyDM7_DM7_Calcs.Adjust_Kp_InclinedWall(KP, SP.Fr(MyN), B, True)
                    End If
                Case 2
                    KP = MODsoils.Caquot_Kp(SP.Fr(MyN), DFR, ALPHArad, True, GetToHorizontal)
                    If Not Math.Round(B, 4) = Math.Round(Math.PI / 2, 4) Then
                        Dim MyDM7_DM7_Calcs As New MOD_DM7_Calcs.DM72_Calculations
                        KP = MyDM7_DM7_Calcs.Adjust_Kp_InclinedWall(KP, SP.Fr(MyN), B, True)
                    End If
                Case 4
                    KP = MODsoils.EC7_Kp(SP.Fr(MyN), ALPHArad, B, DFR, True, GetToHorizontal)
                Case 5
                    KP = MODsoils.EC7_Kp_Orr(SP.Fr(MyN), ALPHArad, B, DFR, True, GetToHorizontal)

                Case 3
                    KP = MODsoils.Lancellota_Kp(SP.Fr(MyN), ALPHArad, DFR, True, GetToHorizontal, Ax, Ay)
                    If Not Math.Round(B, 4) = Math.Round(Math.PI / 2, 4) Then
                        Dim MyDM7_DM7_Calcs As New MOD_DM7_Calcs.DM72_Calculations
                        KP = MyDM7_DM7_Calcs.Adjust_Kp_InclinedWall(KP, SP.Fr(MyN), B, True)
                    End If
                Case 6
                    KP = MODsoils.Coulomb_Kp_DAS(SP.Fr(MyN), ALPHArad, B, DFR, True, GetToHorizontal, Ax, Ay)

            End Select
        Else
            Select Case EQ_No
                Case 0
                    KP = MODsoils.Coulomb_Kp(SP.Fr(MyN), ALPHArad, B, DFR, True, GetToHorizontal, Ax, Ay)
                Case 1
                    KP = MODsoils.Kp_ButteeTable(ALPHArad, DFR, SP.Fr(MyN), True, GetToHorizontal)
                    MyXML.Add_SimpleEqual("K", "p.Caquot", Math.Round(KP, 3), " extrapolated from Caquot-Kerisel tables.")
                    If Not Math.Round(B, 4) = Math.Round(Math.PI / 2, 4) Then
                        Dim MyDM7_DM7_Calcs As New MOD_DM7_Calcs.DM72_Calculations
                        KP = MyDM7_DM7_Calcs.Adjust_Kp_InclinedWall(KP, SP.Fr(MyN), B, True)
                        MyXML.Add_SimpleEqual("K", "p.Caquot", Math.Round(KP, 3), " adjusted for inclined wall per DM7.2 approximation.")
                    End If
                Case 2
                    KP = MODsoils.Caquot_Kp(SP.Fr(MyN), DFR, ALPHArad, True, GetToHorizontal)
                    If Not Math.Round(B, 4) = Math.Round(Math.PI / 2, 4) Then
                        Dim MyDM7_DM7_Calcs As New MOD_DM7_Calcs.DM72_Calculations
                        KP = MyDM7_DM7_Calcs.Adjust_Kp_InclinedWall(KP, SP.Fr(MyN), B, True)
                    End If
                Case 3
                    KP = MODsoils.Lancellota_Kp(SP.Fr(MyN), ALPHArad, DFR, True, GetToHorizontal, Ax, Ay)
                    If Not Math.Round(B, 4) = Math.Round(Math.PI / 2, 4) Then
                        Dim MyDM7_DM7_Calcs As New MOD_DM7_Calcs.DM72_Calculations
                        KP = MyDM7_DM7_Calcs.Adjust_Kp_InclinedWall(KP, SP.Fr(MyN), B, True)
                        MyXML.Add_SimpleEqual("K", "p.Caquot", Math.Round(KP, 3), " adjusted for inclined wall per DM7.2 Fig. 5")
                    End If
                Case 4
                    KP = MODsoils.EC7_Kp(SP.Fr(MyN), ALPHArad, B, DFR, True, GetToHorizontal, MyXML)
                Case 5
                    KP = MODsoils.EC7_Kp_Orr(SP.Fr(MyN), ALPHArad, B, DFR, True, GetToHorizontal, MyXML)
                Case 6
                    KP = MODsoils.Coulomb_Kp_DAS(SP.Fr(MyN), ALPHArad, B, DFR, True, GetToHorizontal, Ax, Ay)
            End Select
        End If
        ' When the soil friction angle is zero and ALPHArad is nonzero, the method result is
        ' discarded. KP becomes the ratio from TriangleAreaRatioWithBhorizontal with a fixed π/4
        ' angle, whatever EQ_No is and whether or not XML is recorded.
        If SP.Fr(MyN) = 0 And Not ALPHArad = 0 Then

            Dim Triangle_Ratio As Double = 1
            Dim DM7_FTA As Double = Math.PI / 4
            ' if vertical wall, earth pressure acts horizontally, so all triangle
            Triangle_Ratio = Mod_Math.TriangleAreaRatioWithBhorizontal(DM7_FTA, ALPHArad)

            KP = Triangle_Ratio
        End If

        Return KP
    End Function


End Module
End Namespace
