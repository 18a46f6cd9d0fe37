' Rescales, rounds, copies and calculates construction cost data held in a COST record.
' Convert_Cost_Data_Currency rescales the price fields by the ratio of two currencies' CONV
' values. ModifyUnits_Cost_Data rescales the same prices, plus several length and spacing fields,
' by factors built from a UnitConversion. Both can finish with Round_COST_DATA. Copy_Cost
' duplicates a record into a second variable. The two COST_PerformAllCalculations routines call
' Calculate_StageCost for stage indices 0 through DS.GetNumberOfStages and set each finished
' stage's CostIsCalculated flag; the UI variant adds activation and demo checks, messages and
' optional autoscheduling.
Imports DEEPEX2014.ModMain
Imports Networker
Namespace DEEPEX2014
Partial Module MOD_COST


    ''' <summary>
    ''' Rescales the prices in C from Cur1 to Cur2 in place. Only price fields are touched: the ST_D
    ''' reference values, W_User, Wells_SP, D1, D2 and the Exc_ lengths keep their values.
    ''' </summary>
    Public Sub Convert_Cost_Data_Currency(ByRef Cur1 As Currency, ByRef Cur2 As Currency, ByRef C As COST, ByVal DoRound As Boolean)

        ' One shared factor for every field: with Cur1.CONV = 1 and Cur2.CONV = 0.9, a price of
        ' 100 becomes 90. Cur1.CONV must be non-zero for the ratio to mean anything.
        Dim CV As Double = Cur2.CONV / Cur1.CONV

        ' The record is relabelled with the target currency before scaling, so after this call
        ' C.CUR and the stored prices agree.
        C.CUR = Cur2

        C.C_WALL.SP_INST(0) *= CV
        C.C_WALL.SP_INST(1) *= CV
        C.C_WALL.SHP_MAT(0) *= CV
        C.C_WALL.SHP_INST(0) *= CV
        C.C_WALL.SHP_MAT(1) *= CV
        C.C_WALL.SHP_INST(1) *= CV
        C.C_WALL.SCP_INST(0) *= CV
        C.C_WALL.SCP_INST(1) *= CV
        C.C_WALL.SW_Trench_SOIL *= CV
        C.C_WALL.SW_Trench_ROCK *= CV


        C.C_TB.grout_MAT *= CV
        C.C_TB.grout_INST *= CV
        C.C_TB.RC(1) *= CV
        C.C_TB.RC(0) *= CV
        C.C_TB.RC(2) *= CV
        C.C_TB.SC(0) *= CV
        C.C_TB.SC(1) *= CV
        C.C_TB.SC(2) *= CV


        C.C_TB.Strand_MAT(0) *= CV
        C.C_TB.Strand_MAT(1) *= CV
        C.C_TB.Strand_MAT(2) *= CV
        C.C_TB.Strand_MAT(3) *= CV

        C.C_STR.Steel_C_36 *= CV
        C.C_STR.INST *= CV
        C.C_STR.Steel_C_50 *= CV
        C.C_STR.INST *= CV

        C.C_SLB.C_MAT *= CV
        C.C_SLB.C_INST *= CV
        C.C_SLB.R_MAT *= CV
        C.C_SLB.R_INST *= CV

        C.C_WALE.Cost_MAT_36 *= CV
        C.C_WALE.INST *= CV
        C.C_WALE.Cost_MAT_50 *= CV

        C.C_EXC.B_M *= CV
        C.C_EXC.B_L *= CV
        C.C_EXC.C_M *= CV
        C.C_EXC.C_L *= CV
        C.C_EXC.S_L *= CV
        C.C_EXC.R_L *= CV
        C.C_EXC.H_E *= CV

        C.C_WTR.Wells_MAT *= CV
        C.C_WTR.Wells_INST *= CV
        C.C_WTR.Pumps_INST *= CV

        C.C_WALL.SP_Lagging_M *= CV
        C.C_WALL.SP_Lagging_I *= CV
        C.C_WALL.SW_Tremie_MAT *= CV
        C.C_WALL.SW_Tremie_INST *= CV

        C.C_TB.Header *= CV

        ' Rounding is optional because a round trip such as A to B and back only restores the
        ' original prices when they were left unrounded.
        If DoRound Then Round_COST_DATA(C)

    End Sub

    ''' <summary>
    ''' Rescales C from its stored UnitSystem to MyU in place. The U.L-based factors (LC1, LC2, LC3,
    ''' VolM and the default Volm2) are applied on every call, whatever the direction. Only the
    ''' mass, force and W_User factors depend on the branch taken below, so U must already describe
    ''' the direction wanted.
    ''' </summary>
    Public Sub ModifyUnits_Cost_Data(ByRef C As COST, ByVal DoRound As Boolean, ByRef U As UnitConversion, ByRef MyU As Integer)

        ' Per-length prices are divided by U.L and lengths are multiplied by it. With U.L = 2, a
        ' per-length price of 100 becomes 50 and a length D1 of 10 becomes 20.
        Dim LC1 As Double = 1 / U.L
        Dim LC2 As Double = U.L
        Dim LC3 As Double = 1 / (U.L ^ 3)
        Dim LCMass As Double = 1.0#
        ' VolM is used for per-area lagging prices. LC3 and the default Volm2 are both 1/U.L^3 and
        ' are used for per-volume prices.
        Dim VolM As Double = 1 / (U.L ^ 2)
        Dim Volm2 As Double = 1 / (U.L ^ 3)
        ' Equal to 1, so W_User is unchanged unless one of the branches below replaces it.
        Dim PwCost As Double = (1 / 1)
        ' U.Dx scales SP_ST_D, SCP_ST_D and C_TB.ST_D, independently of U.L.
        Dim AddCost As Double = U.Dx

        Dim ForceC2 As Double = 1.0#

        ' The record must currently be in system 1 and the target must be 2 or higher. A record
        ' whose system already equals the target, or a target of 0, takes neither branch and keeps
        ' the default factors.
        If MyU >= 2 And C.UnitSystem = 1 Then
            '     CONVERT FROM ENGLISH (1) TO METRIC
            Volm2 = 1 / (U.L ^ 3 * (3 ^ 3))

            LCMass = 1 / 0.908

            ' Applied only to C_WALE.W_User. It combines the 0.454 constant with the per-length
            ' factor 1/U.L.
            PwCost = 0.454 / U.L
            ForceC2 = 1 / 0.454

        End If

        If MyU = 1 And C.UnitSystem > 1 Then
            '      CONVERT FROM METRIC TO ENGLISH
            Volm2 = 1 / (U.L ^ 3 / (3 ^ 3))
            LCMass = 1 * 0.908

            PwCost = 1 / 0.454 / U.L
            ForceC2 = 0.454
        End If

        ' Set only after the branch has been chosen. Calling again with the same MyU then skips
        ' both branches, yet still reapplies every U.L and U.Dx factor.
        C.UnitSystem = MyU

        '******************************************

        C.C_WALL.SP_INST(0) *= LC1
        C.C_WALL.SP_ST_D *= AddCost
        C.C_WALL.SP_INST(1) *= LC1
        C.C_WALL.SHP_MAT(0) *= LCMass
        C.C_WALL.SHP_INST(0) *= LCMass
        C.C_WALL.SHP_ST_D *= LC2
        C.C_WALL.SHP_MAT(1) *= LCMass
        C.C_WALL.SHP_INST(1) *= LCMass
        C.C_WALL.SCP_INST(0) *= LC1
        C.C_WALL.SCP_ST_D *= AddCost
        C.C_WALL.SCP_INST(1) *= LC1
        C.C_WALL.SW_Trench_SOIL *= Volm2
        C.C_WALL.SW_ST_D *= LC2
        C.C_WALL.SW_Trench_ROCK *= Volm2

        C.C_TB.grout_MAT *= LC3
        C.C_TB.grout_INST *= LC3
        C.C_TB.RC(1) *= LC1
        C.C_TB.ST_D *= AddCost
        C.C_TB.RC(0) *= LC1
        C.C_TB.RC(2) *= LC1
        C.C_TB.SC(0) *= LC1
        C.C_TB.SC(1) *= LC1
        C.C_TB.SC(2) *= LC1


        ' The tieback strand prices use only ForceC2, so they change only when a branch was taken.
        C.C_TB.Strand_MAT(0) *= ForceC2
        C.C_TB.Strand_MAT(1) *= ForceC2
        C.C_TB.Strand_MAT(2) *= ForceC2
        C.C_TB.Strand_MAT(3) *= ForceC2

        C.C_STR.Steel_C_36 *= LCMass
        C.C_STR.INST *= LCMass
        C.C_STR.Steel_C_50 *= LCMass
        C.C_STR.INST *= LCMass

        C.C_SLB.C_MAT *= Volm2
        C.C_SLB.C_INST *= Volm2
        C.C_SLB.R_MAT *= LCMass
        C.C_SLB.R_INST *= LCMass

        C.C_WALE.Cost_MAT_36 *= LCMass
        C.C_WALE.INST *= LCMass
        C.C_WALE.Cost_MAT_50 *= LCMass

        C.C_EXC.B_M *= Volm2
        C.C_EXC.B_L *= Volm2
        C.C_EXC.C_M *= Volm2
        C.C_EXC.C_L *= Volm2
        C.C_EXC.S_L *= Volm2
        C.C_EXC.ST_D *= LC2
        C.C_EXC.R_L *= Volm2
        C.C_EXC.H_E *= Volm2

        C.C_WTR.Wells_MAT *= LC1
        C.C_WTR.Wells_INST *= LC1
        C.C_WTR.Wells_ST_D *= LC2

        C.C_WALL.SP_Lagging_M *= VolM
        C.C_WALL.SP_Lagging_I *= VolM
        C.C_WALL.SW_Tremie_MAT *= Volm2
        C.C_WALL.SW_Tremie_INST *= Volm2

        ' From here on the fields are lengths and spacings, not prices. They get LC2 (times U.L),
        ' the inverse of the per-length price factor.
        C.C_WALE.W_User *= PwCost
        C.C_WTR.Wells_SP *= LC2
        C.C_EXC.D1 *= LC2
        C.C_EXC.D2 *= LC2
        C.Exc_L *= LC2
        C.Exc_PER *= LC2
        C.Exc_Lsup *= LC2

        ' Rounding here also rounds the length fields scaled just above.
        If DoRound Then Round_COST_DATA(C)

    End Sub

    ''' <summary>
    ''' Rounds to two decimals the fields scaled by ModifyUnits_Cost_Data. Math.Round(Double,
    ''' Integer) rounds midpoints to even, so 0.125 becomes 0.12. The array indices used here assume
    ''' the same array sizes that Copy_Cost allocates.
    ''' </summary>
    Public Sub Round_COST_DATA(ByRef C As COST)

        Dim RN As Integer = 2

        C.C_WALL.SP_INST(0) = Math.Round(C.C_WALL.SP_INST(0), RN)
        C.C_WALL.SP_ST_D = Math.Round(C.C_WALL.SP_ST_D, RN)
        C.C_WALL.SP_INST(1) = Math.Round(C.C_WALL.SP_INST(1), RN)
        C.C_WALL.SHP_MAT(0) = Math.Round(C.C_WALL.SHP_MAT(0), RN)
        C.C_WALL.SHP_INST(0) = Math.Round(C.C_WALL.SHP_INST(0), RN)
        C.C_WALL.SHP_ST_D = Math.Round(C.C_WALL.SHP_ST_D, RN)
        C.C_WALL.SHP_MAT(1) = Math.Round(C.C_WALL.SHP_MAT(1), RN)
        C.C_WALL.SHP_INST(1) = Math.Round(C.C_WALL.SHP_INST(1), RN)
        C.C_WALL.SCP_INST(0) = Math.Round(C.C_WALL.SCP_INST(0), RN)
        C.C_WALL.SCP_ST_D = Math.Round(C.C_WALL.SCP_ST_D, RN)
        C.C_WALL.SCP_INST(1) = Math.Round(C.C_WALL.SCP_INST(1), RN)
        C.C_WALL.SW_Trench_SOIL = Math.Round(C.C_WALL.SW_Trench_SOIL, RN)
        C.C_WALL.SW_ST_D = Math.Round(C.C_WALL.SW_ST_D, RN)
        C.C_WALL.SW_Trench_ROCK = Math.Round(C.C_WALL.SW_Trench_ROCK, RN)

        C.C_TB.grout_MAT = Math.Round(C.C_TB.grout_MAT, RN)
        C.C_TB.grout_INST = Math.Round(C.C_TB.grout_INST, RN)
        C.C_TB.RC(1) = Math.Round(C.C_TB.RC(1), RN)
        C.C_TB.ST_D = Math.Round(C.C_TB.ST_D, RN)
        C.C_TB.RC(0) = Math.Round(C.C_TB.RC(0), RN)
        C.C_TB.RC(2) = Math.Round(C.C_TB.RC(2), RN)
        C.C_TB.SC(0) = Math.Round(C.C_TB.SC(0), RN)
        C.C_TB.SC(1) = Math.Round(C.C_TB.SC(1), RN)
        C.C_TB.SC(2) = Math.Round(C.C_TB.SC(2), RN)

        C.C_TB.Strand_MAT(0) = Math.Round(C.C_TB.Strand_MAT(0), RN)
        C.C_TB.Strand_MAT(1) = Math.Round(C.C_TB.Strand_MAT(1), RN)
        C.C_TB.Strand_MAT(2) = Math.Round(C.C_TB.Strand_MAT(2), RN)
        C.C_TB.Strand_MAT(3) = Math.Round(C.C_TB.Strand_MAT(3), RN)

        C.C_STR.Steel_C_36 = Math.Round(C.C_STR.Steel_C_36, RN)
        C.C_STR.INST = Math.Round(C.C_STR.INST, RN)
        C.C_STR.Steel_C_50 = Math.Round(C.C_STR.Steel_C_50, RN)
        C.C_STR.INST = Math.Round(C.C_STR.INST, RN)

        C.C_SLB.C_MAT = Math.Round(C.C_SLB.C_MAT, RN)
        C.C_SLB.C_INST = Math.Round(C.C_SLB.C_INST, RN)
        C.C_SLB.R_MAT = Math.Round(C.C_SLB.R_MAT, RN)
        C.C_SLB.R_INST = Math.Round(C.C_SLB.R_INST, RN)

        C.C_WALE.Cost_MAT_36 = Math.Round(C.C_WALE.Cost_MAT_36, RN)
        C.C_WALE.INST = Math.Round(C.C_WALE.INST, RN)
        C.C_WALE.Cost_MAT_50 = Math.Round(C.C_WALE.Cost_MAT_50, RN)

        C.C_EXC.B_M = Math.Round(C.C_EXC.B_M, RN)
        C.C_EXC.B_L = Math.Round(C.C_EXC.B_L, RN)
        C.C_EXC.C_M = Math.Round(C.C_EXC.C_M, RN)
        C.C_EXC.C_L = Math.Round(C.C_EXC.C_L, RN)
        C.C_EXC.S_L = Math.Round(C.C_EXC.S_L, RN)
        C.C_EXC.ST_D = Math.Round(C.C_EXC.ST_D, RN)
        C.C_EXC.R_L = Math.Round(C.C_EXC.R_L, RN)
        C.C_EXC.H_E = Math.Round(C.C_EXC.H_E, RN)

        C.C_WTR.Wells_MAT = Math.Round(C.C_WTR.Wells_MAT, RN)
        C.C_WTR.Wells_INST = Math.Round(C.C_WTR.Wells_INST, RN)
        C.C_WTR.Wells_ST_D = Math.Round(C.C_WTR.Wells_ST_D, RN)

        C.C_WALL.SP_Lagging_M = Math.Round(C.C_WALL.SP_Lagging_M, RN)
        C.C_WALL.SP_Lagging_I = Math.Round(C.C_WALL.SP_Lagging_I, RN)
        C.C_WALL.SW_Tremie_MAT = Math.Round(C.C_WALL.SW_Tremie_MAT, RN)
        C.C_WALL.SW_Tremie_INST = Math.Round(C.C_WALL.SW_Tremie_INST, RN)

        C.C_WALE.W_User = Math.Round(C.C_WALE.W_User, RN)
        C.C_WTR.Wells_SP = Math.Round(C.C_WTR.Wells_SP, RN)
        C.C_EXC.D1 = Math.Round(C.C_EXC.D1, RN)
        C.C_EXC.D2 = Math.Round(C.C_EXC.D2, RN)
        C.Exc_L = Math.Round(C.Exc_L, RN)
        C.Exc_PER = Math.Round(C.Exc_PER, RN)
        C.Exc_Lsup = Math.Round(C.Exc_Lsup, RN)

    End Sub
    ''' <summary>
    ''' C2 is overwritten entirely by C1 and C1 is not modified.
    ''' </summary>
    Public Sub Copy_Cost(ByRef C1 As COST, ByRef C2 As COST)

        C2 = C1

        ' The assignment above shares C1's arrays, so C2 gets arrays of its own holding C1's
        ' values. These upper bounds match the indices used by the conversion and rounding
        ' routines: two entries for the wall arrays, three for RC and SC, and four for Strand_MAT.
        ReDim C2.C_WALL.SP_INST(1)
        ReDim C2.C_WALL.SHP_MAT(1)
        ReDim C2.C_WALL.SHP_INST(1)
        ReDim C2.C_WALL.SCP_INST(1)
        ReDim C2.C_TB.RC(2)
        ReDim C2.C_TB.SC(2)
        ReDim C2.C_TB.Strand_MAT(3)
        ' ReDim without Preserve leaves zero-filled arrays, so these copies must follow it. Each
        ' source array in C1 must exist and hold no more elements than its target, or CopyTo
        ' throws.
        C1.C_WALL.SP_INST.CopyTo(C2.C_WALL.SP_INST, 0)
        C1.C_WALL.SHP_MAT.CopyTo(C2.C_WALL.SHP_MAT, 0)
        C1.C_WALL.SHP_INST.CopyTo(C2.C_WALL.SHP_INST, 0)
        C1.C_WALL.SCP_INST.CopyTo(C2.C_WALL.SCP_INST, 0)
        C1.C_TB.RC.CopyTo(C2.C_TB.RC, 0)
        C1.C_TB.SC.CopyTo(C2.C_TB.SC, 0)
        C1.C_TB.Strand_MAT.CopyTo(C2.C_TB.Strand_MAT, 0)

    End Sub


    ''' <summary>
    ''' Non-UI variant: no activation, demo or UseCost checks and no messages. It passes the
    ''' caller's struts, tiebacks and Wsec0 instead of the project's arrays. The loop bound is
    ''' inclusive, so DS.Staging(0).S must hold GetNumberOfStages + 1 entries.
    ''' </summary>
    Public Sub COST_PerformAllCalculationsForDesignSectionBase(ByRef DS As DesignSection,
                                                               ByRef tempSoils As List(Of Soil),
                                                               ByRef P3 As Project3D_Deep,
                                                               ByRef MyStruts() As Strut,
                                                               ByRef MyTiebacks() As Tieback,
                                                               ByRef Wsec0 As Wall)


        Try

            For i As Integer = 0 To DS.GetNumberOfStages

                ' Every stage reads its stage data from DS.Staging(0) and its prices from
                ' P3.DEEP_COST(0).
                Calculate_StageCost(i,
                                    DS.Staging(0).S,
                                    DS.Supports,
                                    DS.Staging(0).Water,
                                    P3.Borings(DS.BoringIndex),
                                    P3.DEEP_COST(0),
                                    DS.ProjectInfo,
                                    DS,
                                    False,
                                    0,
                                    P3,
                                    MyStruts,
                                    MyTiebacks,
                                    Wsec0)

                ' Set only after Calculate_StageCost returns. An exception on stage i leaves stage
                ' i and every later stage unflagged, because the empty Catch below ends the loop
                ' without any report.
                DS.Staging(0).S(i).CostIsCalculated = True

            Next

        Catch ex As Exception

        End Try

    End Sub



    ''' <summary>
    ''' Runs in two independent Try blocks. The first calculates stage costs when stage 0 has
    ''' UseCost set. The second autoschedules when any stage has UseAutoSchedule set, first
    ''' computing the stage costs itself if the first block was skipped because UseCost was off. An
    ''' error in the first block is reported and does not stop the second.
    ''' </summary>
    Public Sub COST_PerformAllCalculationsForDesignSection(ByRef DS As DesignSection,
                                                           ByRef TXT_Up As TextBox,
                                                           ByRef TXT_Msg As TextBox,
                                                           ByRef tempUserCode As General_SoilCode,
                                                           ByRef tempSoils As List(Of Soil),
                                                           ByRef MyScratch As ScratchWriter,
                                                           ByRef P3 As Project3D_Deep)

        Dim mystr As String

        ' Declared outside the loops so that the Catch below can use it to clear the flag of the
        ' stage that failed.
        Dim i As Integer

        Try

            If DS.Staging(0).S(0).UseCost = True Then
                ' The Exit Sub here leaves the whole routine, so autoscheduling is skipped too
                ' when the cost module is not enabled.
                If EnableCostItems = False Then
                    ' LangNumber 1 selects the Italian message; any other value gives the English
                    ' one.
                    If LangNumber = 1 Then
                        mystr = "Modulo Stima costi non attivo"
                        MsgBox(mystr, MsgBoxStyle.OkOnly, MyProgName & ":  Modulo non attivo.")
                    Else
                        mystr = "Cost estimation module not activated"
                        MsgBox(mystr, MsgBoxStyle.OkOnly, MyProgName & ":  Module not activated.")
                    End If
                    Exit Sub
                End If
                Calc_Message = "Perform Cost estimation." & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    " & Calc_Message)
                If VersionDemo = False Then

                    For i = 0 To DS.GetNumberOfStages

                        Calculate_StageCost(i,
                                            DS.Staging(0).S,
                                            DS.Supports,
                                            DS.Staging(0).Water,
                                            P3.Borings(DS.BoringIndex),
                                            P3.DEEP_COST(0),
                                            DS.ProjectInfo,
                                            DS,
                                            False,
                                            0,
                                            P3,
                                            P3.Struts,
                                            P3.Tiebacks)

                        DS.Staging(0).S(i).CostIsCalculated = True

                    Next

                Else
                    mystr = "Demo version does not allow cost calculations"
                    Update_TXTbox(TXT_Msg, mystr & vbCrLf)
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    " & mystr)
                    MsgBox(mystr, MsgBoxStyle.OkOnly, MyProgName & ": DEMO VERSION")
                    ' The stage loop has not run on this path, so i is still 0 and only stage 0's
                    ' flag is cleared.
                    DS.Staging(0).S(i).CostIsCalculated = False
                End If

            End If

        Catch ex As Exception

            ' i still holds the stage whose calculation threw, so only that stage is unflagged;
            ' earlier stages keep the True set by the loop.
            DS.Staging(0).S(i).CostIsCalculated = False
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": COST ESTIMATION ERROR")
            mystr = MyProgName & ": Cost estimation error" & vbCrLf
            Update_TXTbox(TXT_Msg, mystr)
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    " & mystr)

        End Try

        Try

            Dim IsUsed As Boolean = False

            ' True if at least one stage asks for autoscheduling. The loop does not stop early, so
            ' i ends at GetNumberOfStages + 1.
            For i = 0 To DS.GetNumberOfStages
                If DS.Staging(0).S(i).UseAutoSchedule = True Then IsUsed = True
            Next

            If IsUsed = True Then

                ' When UseCost is on, the first block has already calculated these stage costs, so
                ' they are not repeated here.
                If DS.Staging(0).S(0).UseCost = False Then

                    If VersionDemo = False Then

                        For i = 0 To DS.GetNumberOfStages

                            Calculate_StageCost(i, DS.Staging(i).S, DS.Supports, DS.Staging(0).Water, P3.Borings(DS.BoringIndex),
                                                P3.DEEP_COST(0), DS.ProjectInfo, DS, False, 0, P3, P3.Struts, P3.Tiebacks)

                            DS.Staging(0).S(i).CostIsCalculated = True

                        Next

                    End If

                End If

                Try

                    If VersionDemo = False Then

                        Calc_Message = "Perform autoscheduling & crew/construction team based cost estimation." & vbCrLf
                        Update_TXTbox(TXT_Up, Calc_Message)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    " & Calc_Message)

                        ' Autoscheduling uses the module-level TEAM, the first wall section from
                        ' DS.GetWallSection(0, P3) and P3.DEEP_COST(0).
                        AUTO_SCHEDULE(DS.Staging(0).S, DS.Staging(0).Wres, DS.ProjectInfo,
                                      P3.DEEP_COST(0), TEAM, DS.Staging(0).Water, P3.Borings(DS.BoringIndex),
                                      tempSoils, tempUserCode, DS, DS.Staging(0).MyWall, DS.GetWallSection(0, P3))

                    Else

                        mystr = "Demo version does not allow cost calculations"
                        MsgBox(mystr, MsgBoxStyle.OkOnly, MyProgName & ": DEMO VERSION")
                        DS.Staging(0).S(i).CostIsCalculated = False
                        mystr &= vbCrLf
                        Update_TXTbox(TXT_Msg, mystr)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    " & mystr)


                    End If

                Catch ex As Exception

                    ' Autoscheduling errors are shown and logged here. Anything thrown outside
                    ' this inner Try falls to the outer empty Catch and is dropped silently.
                    MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": AUTOSCHEDULING ERROR")
                    mystr = MyProgName & ": Autoscheduling error" & vbCrLf
                    Update_TXTbox(TXT_Msg, mystr)
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    " & mystr)

                End Try

            End If

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Power-law scaling: f * (D / ST_D)^m. With f = 1, m = 0.5 and ST_D = 10, D = 20 gives about
    ''' 1.414 and D = 5 gives about 0.707, which MoreThan1 raises to 1. Since the arguments are
    ''' Doubles, an ST_D of zero yields an infinite or NaN result rather than an exception.
    ''' </summary>
    Public Function Size_M(ByVal m As Double, ByVal D As Double, ByVal ST_D As Double, ByVal f As Double, ByVal MoreThan1 As Boolean) As Double

        Size_M = f * (D / ST_D) ^ m
        If MoreThan1 Then
            Size_M = Math.Max(1.0#, Size_M)
        End If

    End Function



End Module
End Namespace
