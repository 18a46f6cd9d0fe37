' Turns Hoek-Brown rock strength into friction angle and cohesion at a layer's mid-depth stress,
' computes a passive safety factor for one stage, and integrates soil, surcharge and water
' pressure along the wall. FSpassive_Mobilized rebuilds the resisting pressures in a copy of the
' wall results through a fixed chain of MOD_DeepCalculator calls, then compares the available
' resisting force with the one in MyWactual. Both forces come from SoilForceOnWallSide. The force
' and moment integrators share the same index clamping and per-element trapezoid rule, and each
' returns 0 on any exception. Progress text goes through the shared Calc_Message.
Imports System.Math
Imports DEEPEX2014.ModMain


Namespace DEEPEX2014
Partial Module MOD_PARATIE


#Region "Set Hoek-Brown to s1 and s3 values"


    ''' <summary>
    ''' Sets the upper and lower friction and cohesion outputs for a Hoek-Brown layer from the
    ''' vertical stress on the wall side and on the opposite side. Outputs are changed only for soil
    ''' type 5 with rock strength model 1, 2 or 3.
    ''' </summary>
    Public Sub PARATIE_SetHoekBrown(ByRef MyN As Integer, ByRef DR_SIDEtemp As Integer,
     ByRef MySL As Soil, ByRef MySoils As List(Of Soil), ByRef MyB As Boring, ByRef iLayer As Integer,
     ByRef MyFRU As Double, ByRef MyFRD As Double, ByRef MyCEU As Double, ByRef MyCED As Double,
     ByRef DS As DesignSection, ByRef Windex As Integer, ByRef ST As Stage, ByRef P3 As Project3D_Deep)

        If Not MySL.SoilType = 5 Then Exit Sub

        Select Case MySL.RockStrengthModel

            ' Any other RockStrengthModel leaves MyFRU, MyFRD, MyCEU and MyCED as they were passed
            ' in.
            Case 1, 2, 3

                Dim bn As Integer = MyB.MyLayers.Count - 1
                Dim y1 As Double = MyB.MyLayers(iLayer).EL

                ' Stress is taken at the middle of the layer, not at its top. For a layer that is
                ' not the last one, the midpoint runs to the EL of the next boring layer; for
                ' example, EL 10 and 2 give y1 = 6.
                If iLayer < bn Then
                    y1 = 0.5 * (y1 + MyB.MyLayers(iLayer + 1).EL)
                Else
                    ' For the last boring layer there is no next EL, so the wall tip is used: the
                    ' lower of Top - L and the stage's active wall bottom.
                    Dim MyELbottom As Double

                    MyELbottom = DS.MyWall(Windex).Top - DS.MyWall(Windex).L
                    MyELbottom = Min(MyELbottom, ST.WallBottomActive)

                    ' Example: layer EL 5, wall Top 12, L 15 and WallBottomActive -1 give a bottom
                    ' of Min(-3, -1) = -3, so y1 = 1. If the layer top is already at or below the
                    ' bottom, y1 stays at the layer top.
                    If y1 > MyELbottom Then
                        y1 = 0.5 * (y1 + MyELbottom)
                    End If

                End If

                ' Water elevation on the wall side (Z) and on the excavation side (Zexc). Each
                ' side gets its own pore pressure at y1.
                Dim ELact As Double = ST.Water.Z
                Dim ELexc As Double = ST.Water.Zexc

                Dim Gw As Double

                Gw = DS.Water(0).g

                Dim WPpltU, WPplt As Double

                ' The pressure is clamped at zero above the water table. Example: Gw 10, ConvG 1,
                ' water at 8 and y1 = 6 give 20. Water at 4 gives 0.
                WPpltU = Gw * Max(ELact - y1, 0.0#) * DS.ProjectInfo.ConvG

                WPplt = Gw * Max(ELexc - y1, 0.0#) * DS.ProjectInfo.ConvG

                Dim DFRupperTEST, DRFlowerTEST As Double

                ' Vertical stress at y1 is taken at the wall's X for the upper side and at the
                ' first point of the right surface for the lower side, each with its own pore
                ' pressure.
                DFRupperTEST = MOD_DeepCalculator.SVE_BASE(MyN, DS.MyWall(Windex).X, y1, ELact, WPpltU, ST, MyB, DS.Staging(Windex).MyWall, True, DS.ProjectInfo.UnitSystem, MySoils, DS, True, P3)
                DRFlowerTEST = MOD_DeepCalculator.SVE_BASE(MyN, ST.SurfaceR(0).X, y1, ELexc, WPplt, ST, MyB, DS.Staging(Windex).MyWall, True, DS.ProjectInfo.UnitSystem, MySoils, DS, True, P3)

                ' Negative vertical stress is clamped to zero before it reaches the Hoek-Brown
                ' converter.
                DFRupperTEST = Max(DFRupperTEST, 0.0#)
                DRFlowerTEST = Max(DRFlowerTEST, 0.0#)


                ' DR_SIDEtemp picks which stress feeds which output pair. When it is 0 or less,
                ' the wall-side stress gives the upper values (U) and the excavation-side stress
                ' gives the lower values (D). A positive value swaps them.
                If DR_SIDEtemp <= 0 Then

                    HoekBrownConverter.SetFrictionAndCohesion(MySL,
                 DFRupperTEST, 1.0, MyFRU, MyCEU)

                    HoekBrownConverter.SetFrictionAndCohesion(MySL,
                   DRFlowerTEST, 1.0, MyFRD, MyCED)


                    ' Only the friction angles are passed through DEG and rounded to 3 decimals.
                    ' Cohesion is kept as the converter returned it.
                    MyFRU = Math.Round(DEG(MyFRU), 3)
                    MyFRD = Math.Round(DEG(MyFRD), 3)
                Else

                    HoekBrownConverter.SetFrictionAndCohesion(MySL,
                   DFRupperTEST, 1.0, MyFRD, MyCED)

                    HoekBrownConverter.SetFrictionAndCohesion(MySL,
                DRFlowerTEST, 1.0, MyFRU, MyCEU)

                    MyFRU = Math.Round(DEG(MyFRU), 3)
                    MyFRD = Math.Round(DEG(MyFRD), 3)
                End If

        End Select


    End Sub

#End Region

    ''' <summary>
    ''' Returns available over mobilized resisting soil force for stage MyN, rounded to 3 decimals.
    ''' Returns -1 when both are zero and 0 when only the available force is zero. FXavailable and
    ''' FXmobilized receive the two forces.
    ''' </summary>
    Public Function FSpassive_Mobilized(ByRef MyN As Integer, ByRef ST As Stage, ByRef MyWactual As WallResults, ByRef Windex As Integer,
ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef MyGWTY As GroundWaterStageData, ByRef MySoils As List(Of Soil),
ByRef MyB As Boring, ByRef tempUserCode As General_SoilCode, ByRef TXT_Up As Object, ByRef FXavailable As Double, ByRef FXmobilized As Double,
ByRef UseCustomLineMode As Boolean, ByRef MySpaceS As String, ByRef tempECHO As String, ByRef MyFRM As FormMainNew, ByRef MyWi As WallInstance,
ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep) As Double

        Dim Xind As Integer
        Dim i As Integer
        Dim MySide As Integer
        Dim SLO As Boolean

        ' The resisting pressures are rebuilt in temp. MyWactual is only read at the end, for the
        ' mobilized force.
        Dim temp As WallResults = New WallResults

        ' -1 marks that no ratio could be formed.
        Dim FSpassives As Double = -1.0#
        Dim t1, t2 As Double

        Dim MyXML_RES As New MyXML_Result

        Dim tempNst As Integer
        tempNst = DS.GetNumberOfStages

        Try
            CopyWall(MyWactual, temp, tempNst, True, True, True, True, True, DS, False, 0, True, True, True, Windex, False, False, False)
        Catch ex As Exception
            ' A copy failure is only shown to the user, and the method goes on with whatever temp
            ' holds.
            MsgBox(ex.ToString)
        End Try

        ' Except for wall type 7, BL and BR are resized to the node count of RES.M and every node
        ' 0..Nd gets Asin(1), which is pi/2.
        If Not MyWi.WallType = 7 Then

            ReDim temp.BL(temp.RES.M.GetUpperBound(0))
            ReDim temp.BR(temp.RES.M.GetUpperBound(0))

            For Xind = 0 To temp.Nd
                temp.BL(Xind) = Math.Asin(1)
                temp.BR(Xind) = Math.Asin(1)
            Next

        End If

        ' The order matters: springs are activated, then strengths are set, then SV_Springs runs,
        ' and only then are spring pressures built.
        MOD_DeepCalculator.Activate_Springs(MyN, temp, ST, DS, Windex, MyWi)

        MOD_DeepCalculator.SetUp_SoilSpringStrengthsOneStage(MyN, MyB, temp, ST, MyGWTY, MySoils, tempUserCode, DS, Windex,
                                UseCustomLineMode, MyWi, P3.Soils, P3)

        MOD_DeepCalculator.SV_Springs(MyN, temp)
        MOD_DeepCalculator.SetUp_SPRpressures(MyN, temp, ST, False, MyXML_RES, MyWi, P3.Soils, P3.GeneralInfo)

        SLO = False

        ' *********************
        temp.RES.iExc(MyN) = Find_iExc(temp, ST)
        ' The excavation index stored here is passed to the wedge check below.
        temp.RES.iSUR(MyN) = Find_iSur(temp, ST)


        Dim SLOPEKP As Boolean

        ' Only Windex 0, or Windex 1 with a right wall, computes a driving side. The right wall
        ' passes the left wall's staging for the same stage. Any other case leaves MySide at 0.
        If Windex = 0 Then
            MySide = MOD_DeepCalculator.DrivingSide(MyN, temp, ST, ST, MyGWTY, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, Windex, UseCustomLineMode, MyWi, P3)
        ElseIf Windex = 1 And DS.UseRightWall Then
            MySide = MOD_DeepCalculator.DrivingSide(MyN, temp, ST, DS.Staging(0).S(MyN), MyGWTY, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS,
                         Windex, UseCustomLineMode, MyWi, P3)
        End If

        ' 0 is treated as driving on the left. i is set to the opposite side, the resisting one.
        ' Example: MySide -1 gives i = 1.
        If MySide = 0 Then MySide = -1
        If MySide = -1 Then
            i = 1
        ElseIf MySide = 1 Then
            i = -1
        End If

        ' The flag tells SingleStageSurfaceAlpha which side's surface to check. Its Boolean result
        ' decides between the Kp-with-angle route and the wedge check.
        If MySide <= 0 Then

            SLOPEKP = MOD_DeepCalculator.SingleStageSurfaceAlpha(t1, ST, False)

        Else

            SLOPEKP = MOD_DeepCalculator.SingleStageSurfaceAlpha(t1, ST, True)

        End If


        If SLOPEKP Then


            ' t1 starts at zero, so this branch runs only if the call set a nonzero angle or the
            ' stage uses EQ. Otherwise SLO stays False, and plain Resist_Kp runs below.
            If Not t1 = 0.0# Or ST.EQ_Use = True Then

                Calc_Message = "Wall: Resisting pressures with single surface angle and Kp equation." & MyN & vbCrLf

                ' Failures while updating the text box are ignored, so the calculation goes on
                ' without the message.
                Try
                    MOD_DeepCalculator.Update_TXTbox(TXT_Up, Calc_Message)
                Catch ex As Exception

                End Try

                ' SLO = True skips the conventional Kp block that follows.
                SLO = True

                Dim DR_KPseries As Integer = ST.RESIST_KP_EQUATION_DFR

                tempECHO &= MySpaceS & "* Wall: Resisting pressures with single surface angle and Kp equation stage " & MyN & vbCrLf

                MOD_DeepCalculator.Resist_Kp_Alpha_DFR(MyN, temp, ST, MySide, t1, DR_KPseries, False, True, tempECHO, MySpaceS, tempUserCode, MyXML_RES, MyWi, P3.Soils, P3.GeneralInfo)

            End If

        Else
            ' Wedge route. SLO is never set here, so the conventional Resist_Kp step still runs
            ' after the wedge check.
            Calc_Message = "Stage " & MyN & " Calculations ************" & vbCrLf
            Calc_Message &= "Conventional: Resisting Pressure Calculations Check if Wedge Solution must be used" & vbCrLf

            MOD_DeepCalculator.Update_TXTbox(TXT_Up, Calc_Message)

            If Windex = 0 Then

                Calc_Message = "Left wall: Resisting pressures wedge solution under progress for stage " & MyN & vbCrLf
                MOD_DeepCalculator.Update_TXTbox(TXT_Up, Calc_Message)
                MOD_DeepCalculator.Check_Slope_Passive_Solution(MyN, temp, MyGWTY, 5.0#, ST, ST, i, temp.RES.iExc(MyN), MyI.UnitSystem,
                                                                 MySoils, tempUserCode, DS, UseCustomLineMode, TXT_Up, MyFRM,
                                                                 False, MyWi, P3, Windex, SLOPEKP)

            ElseIf Windex = 1 And DS.UseRightWall Then
                Calc_Message = "Right wall: Resisting pressures wedge solution under progress for stage " & MyN & vbCrLf

                MOD_DeepCalculator.Update_TXTbox(TXT_Up, Calc_Message)

                ' The right wall passes the left wall's stage as the second stage, matching the
                ' DrivingSide call above.
                MOD_DeepCalculator.Check_Slope_Passive_Solution(MyN, temp, MyGWTY, 5.0#, ST, DS.Staging(0).S(MyN), i, temp.RES.iExc(MyN), MyI.UnitSystem,
                                                                 MySoils, tempUserCode, DS, UseCustomLineMode, TXT_Up, MyFRM, False, MyWi, P3, Windex, SLOPEKP)
            End If

        End If

        ' Conventional passive pressures on resisting side i. Friction is then recalculated either
        ' through the B-wall routine for wall type 7, or through the standard routine when the
        ' stage enables wall friction.
        If Not SLO Then

            Calc_Message = "Stage " & MyN & " Calculations " & vbCrLf
            Calc_Message &= "Conventional: Passive Resisting Pressure Calculations" & vbCrLf


            MOD_DeepCalculator.Update_TXTbox(TXT_Up, Calc_Message)

            MOD_DeepCalculator.Resist_Kp(MyN, temp, i)

            If Not MyWi.WallType = 7 Then

                If ST.UseWallFRP Then
                    MOD_DeepCalculator.Resist_ReCALC_WallFriction(MyN, i, temp, ST, MySpaceS, tempECHO, tempUserCode, False, MyXML_RES, MyWi, P3.Soils, P3.GeneralInfo)
                End If
            Else

                If MyWi.WallType = 7 Then
                    MOD_DeepCalculator.Resist_ReCALC_WallFriction_With_Bwall(MyN, i, temp, ST, MyWi, MyScratch)
                End If

            End If

        End If

        ' Both outputs are reset, so callers never see stale values, even when the result is -1.
        FXmobilized = 0
        FXavailable = 0

        Try
            ' Available force is taken from the rebuilt temp, and mobilized force from MyWactual.
            ' Both are on resisting side i, over all nodes down to the active wall bottom. A
            ' failure counts as zero.
            t1 = SoilForceOnWallSide(temp, MyN, 0, 100, True, i, True, ST.WallBottomActive)
        Catch ex As Exception
            t1 = 0.0#
        End Try

        Try
            t2 = SoilForceOnWallSide(MyWactual, MyN, 0, 100, True, i, True, ST.WallBottomActive)
        Catch ex As Exception
            t2 = 0.0#
        End Try

        ' Example: t1 = 300 and t2 = 120 give 2.5. t1 = 0 and t2 = 120 give 0 with FXmobilized =
        ' 120, while FXavailable stays 0.
        If t1 = 0.0# And t2 = 0.0# Then
            FSpassives = -1
        ElseIf t2 <> 0.0# And t1 = 0.0# Then
            FSpassives = 0.0#
            FXmobilized = t2
        Else
            FSpassives = Math.Round(t1 / t2, 3)
            FXmobilized = t2
            FXavailable = t1
        End If

        Return FSpassives

    End Function

#Region "RESIST FORCE ON WALL SIDE"

    ''' <summary>
    ''' CALCULATES THE FORCE - MOMENT ON ARBITARY WALL SIDE
    ''' </summary>
    ''' <param name="UseELlimit">MODIFY FORCE ALSO TO ACCOUNT FOR LIMITED EL</param>
    ''' <param name="DoALL">RETURNS THE CORRECTION ON ARBITARY SIDE - iEnd Ignored</param>
    Public Function SoilForceOnWallSide(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i0 As Integer, ByRef iEnd As Integer,
Optional ByRef DoALL As Boolean = False, Optional ByRef MySide As Integer = 0, Optional ByRef UseELlimit As Boolean = False, Optional ByRef ELlimit As Double = 0) As Double

        Try

            ' The node count comes from the SpLI array. The same bound limits EL, the spring
            ' arrays on both sides and, in the other integrators, the pressure arrays.
            Dim immax As Integer = MyW.SpLI.GetUpperBound(0)

            Dim MyIDX As Integer

            MyIDX = Min(i0, immax)
            ' The start index ends up being i0 raised to at least 0.
            MyIDX = Max(i0, 0)

            Dim MyEndIDX As Integer

            ' The end index is limited to the last node and never falls below the start. When
            ' DoALL is set, it goes to the last node whatever iEnd says.
            MyEndIDX = iEnd
            MyEndIDX = Min(MyEndIDX, immax)
            MyEndIDX = Max(MyEndIDX, MyIDX)

            If DoALL = True Then
                MyEndIDX = immax
            End If

            Dim i As Integer

            If Not UseELlimit Then

                ' Side 0 or below integrates the left springs, and a positive side the right
                ' springs. Each element from node i to i+1 uses the J-end value of i and the I-end
                ' value of i+1.
                If MySide <= 0 Then

                    For i = MyIDX To MyEndIDX - 1
                        ' Trapezoid rule: thickness EL(i) - EL(i + 1) times the average of the two
                        ' pressures. Example: EL 10 to 9 with 20 and 30 adds 25. Because nodes run
                        ' downward, the thickness is positive.
                        SoilForceOnWallSide = SoilForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.SpLJ(i).R(MyN) + MyW.SpLI(i + 1).R(MyN))
                    Next

                Else

                    For i = MyIDX To MyEndIDX - 1
                        SoilForceOnWallSide = SoilForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.SpRJ(i).R(MyN) + MyW.SpRI(i + 1).R(MyN))
                    Next

                End If
            Else

                Dim elInd As Integer
                ' With an EL limit, the end index moves to the node Find_iAtEL returns, capped at
                ' the last node. A result of 0 or less keeps the end found above.
                elInd = MOD_Walls.Find_iAtEL(MyW, ELlimit)

                If elInd > 0 Then

                    MyEndIDX = Max(elInd, 0)
                    MyEndIDX = Min(elInd, immax)

                End If

                If MySide <= 0 Then

                    For i = MyIDX To MyEndIDX - 1
                        SoilForceOnWallSide = SoilForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.SpLJ(i).R(MyN) + MyW.SpLI(i + 1).R(MyN))
                    Next

                Else

                    For i = MyIDX To MyEndIDX - 1
                        SoilForceOnWallSide = SoilForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.SpRJ(i).R(MyN) + MyW.SpRI(i + 1).R(MyN))
                    Next

                End If

            End If


        Catch ex As Exception
            ' Any exception, for example an unallocated spring array, gives a force of 0.
            SoilForceOnWallSide = 0.0#
        End Try

    End Function

    ''' <summary>
    ''' Integrates surcharge pressure over the same index range as SoilForceOnWallSide. The left
    ''' side counts only positive values and the right side only negative ones, returned as a
    ''' magnitude.
    ''' </summary>
    Public Function SurchargeForceOnWallSide(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i0 As Integer, ByRef iEnd As Integer,
Optional ByRef DoALL As Boolean = False, Optional ByRef MySide As Integer = 0, Optional ByRef UseELlimit As Boolean = False, Optional ByRef ELlimit As Double = 0) As Double

        Try

            Dim immax As Integer = MyW.SpLI.GetUpperBound(0)

            Dim MyIDX As Integer

            MyIDX = Min(i0, immax)
            MyIDX = Max(i0, 0)

            Dim MyEndIDX As Integer

            MyEndIDX = iEnd
            MyEndIDX = Min(MyEndIDX, immax)
            MyEndIDX = Max(MyEndIDX, MyIDX)

            If DoALL = True Then
                MyEndIDX = immax
            End If

            Dim i As Integer


            If Not UseELlimit Then
                If MySide <= 0 Then

                    For i = MyIDX To MyEndIDX - 1
                        ' Negative surcharge at a node adds nothing on the left. Example: QpresJ 8
                        ' and QpresI -2 over 1 m give 0.5 * 1 * 8 = 4.
                        SurchargeForceOnWallSide = SurchargeForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (Math.Max(MyW.QpresJ(i, MyN), 0) + Math.Max(MyW.QpresI(i + 1, MyN), 0))
                    Next

                Else

                    For i = MyIDX To MyEndIDX - 1
                        ' Example: QpresJ -4 and QpresI -6 over 2 m give 0.5 * 2 * 10 = 10.
                        ' Positive values add nothing on the right.
                        SurchargeForceOnWallSide = SurchargeForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    Math.Abs(Math.Min(MyW.QpresJ(i, MyN), 0) + Math.Min(MyW.QpresI(i + 1, MyN), 0))
                    Next

                End If


            Else

                Dim elInd As Integer
                elInd = MOD_Walls.Find_iAtEL(MyW, ELlimit)

                If elInd > 0 Then

                    MyEndIDX = Max(elInd, 0)
                    MyEndIDX = Min(elInd, immax)

                End If

                If MySide <= 0 Then

                    For i = MyIDX To MyEndIDX - 1
                        SurchargeForceOnWallSide = SurchargeForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (Math.Max(MyW.QpresJ(i, MyN), 0) + Math.Max(MyW.QpresI(i + 1, MyN), 0))
                    Next

                Else

                    For i = MyIDX To MyEndIDX - 1
                        SurchargeForceOnWallSide = SurchargeForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    Math.Abs(Math.Min(MyW.QpresJ(i, MyN), 0) + Math.Min(MyW.QpresI(i + 1, MyN), 0))
                    Next

                End If

            End If

        Catch ex As Exception
            SurchargeForceOnWallSide = 0.0#
        End Try

    End Function

    ''' <summary>
    ''' Integrates water pressure over the same clamped range. WpresL or WpresR is taken at both
    ''' nodes of each element, with no sign clamping, so negative pressures reduce the total.
    ''' </summary>
    Public Function WaterForceOnWallSide(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i0 As Integer, ByRef iEnd As Integer,
Optional ByRef DoALL As Boolean = False, Optional ByRef MySide As Integer = 0, Optional ByRef UseELlimit As Boolean = False, Optional ByRef ELlimit As Double = 0) As Double

        Try

            Dim immax As Integer = MyW.SpLI.GetUpperBound(0)

            Dim MyIDX As Integer

            MyIDX = Min(i0, immax)
            MyIDX = Max(i0, 0)

            Dim MyEndIDX As Integer

            MyEndIDX = iEnd
            MyEndIDX = Min(MyEndIDX, immax)
            MyEndIDX = Max(MyEndIDX, MyIDX)

            If DoALL = True Then
                MyEndIDX = immax
            End If

            Dim i As Integer

            If Not UseELlimit Then
                If MySide <= 0 Then

                    For i = MyIDX To MyEndIDX - 1
                        ' Example: EL 10 to 8 with water pressures 0 and 20 adds 0.5 * 2 * 20 =
                        ' 20.
                        WaterForceOnWallSide = WaterForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.WpresL(i, MyN) + MyW.WpresL(i + 1, MyN))
                    Next

                Else

                    For i = MyIDX To MyEndIDX - 1
                        WaterForceOnWallSide = WaterForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.WpresR(i, MyN) + MyW.WpresR(i + 1, MyN))
                    Next

                End If

            Else


                Dim elInd As Integer
                elInd = MOD_Walls.Find_iAtEL(MyW, ELlimit)

                If elInd > 0 Then

                    MyEndIDX = Max(elInd, 0)
                    MyEndIDX = Min(elInd, immax)

                End If

                If MySide <= 0 Then

                    For i = MyIDX To MyEndIDX - 1
                        WaterForceOnWallSide = WaterForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.WpresL(i, MyN) + MyW.WpresL(i + 1, MyN))
                    Next

                Else

                    For i = MyIDX To MyEndIDX - 1
                        WaterForceOnWallSide = WaterForceOnWallSide + 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.WpresR(i, MyN) + MyW.WpresR(i + 1, MyN))
                    Next

                End If

            End If

        Catch ex As Exception
            WaterForceOnWallSide = 0.0#
        End Try

    End Function

    ''' <summary>
    ''' Sums, element by element, the water resultant times its lever arm about elevation Zrot,
    ''' using the same range and side rules as WaterForceOnWallSide. Unlike the others, all its
    ''' options must be passed.
    ''' </summary>
    Public Function WaterMomentOnWallSide(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef i0 As Integer, ByRef iEnd As Integer,
ByRef DoALL As Boolean, ByRef MySide As Integer, ByRef UseELlimit As Boolean, ByRef ELlimit As Double, ByRef Zrot As Double) As Double

        Try

            Dim immax As Integer = MyW.SpLI.GetUpperBound(0)

            Dim MyIDX As Integer

            MyIDX = Min(i0, immax)
            MyIDX = Max(i0, 0)

            Dim MyEndIDX As Integer

            MyEndIDX = iEnd
            MyEndIDX = Min(MyEndIDX, immax)
            MyEndIDX = Max(MyEndIDX, MyIDX)

            If DoALL = True Then
                MyEndIDX = immax
            End If

            Dim i As Integer


            Dim MyRES, Zcentroid, elb As Double


            If Not UseELlimit Then
                If MySide <= 0 Then

                    For i = MyIDX To MyEndIDX - 1

                        MyRES = 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.WpresL(i, MyN) + MyW.WpresL(i + 1, MyN))

                        elb = MyW.RES.EL(i) - MyW.RES.EL(i + 1)

                        ' TrapezoidRight_Center's result is treated as a distance below EL(i), so
                        ' the next line turns it into an elevation.
                        Zcentroid = TrapezoidRight_Center(elb, MyW.WpresL(i, MyN), MyW.WpresL(i + 1, MyN))

                        Zcentroid = MyW.RES.EL(i) - Zcentroid

                        ' The lever arm is positive when the centroid is above Zrot. Example: a
                        ' resultant of 20 with centroid at 9.2 and Zrot 5 adds 84.
                        WaterMomentOnWallSide = WaterMomentOnWallSide + MyRES * (Zcentroid - Zrot)

                    Next

                Else

                    For i = MyIDX To MyEndIDX - 1


                        MyRES = 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.WpresR(i, MyN) + MyW.WpresR(i + 1, MyN))

                        elb = MyW.RES.EL(i) - MyW.RES.EL(i + 1)

                        Zcentroid = TrapezoidRight_Center(elb, MyW.WpresR(i, MyN), MyW.WpresR(i + 1, MyN))

                        Zcentroid = MyW.RES.EL(i) - Zcentroid

                        WaterMomentOnWallSide = WaterMomentOnWallSide + MyRES * (Zcentroid - Zrot)


                    Next

                End If
            Else

                Dim elInd As Integer
                ' As in the force integrators, an EL limit index of 0 or less leaves the end index
                ' unchanged.
                elInd = MOD_Walls.Find_iAtEL(MyW, ELlimit)

                If elInd > 0 Then
                    MyEndIDX = Max(elInd, 0)
                    MyEndIDX = Min(elInd, immax)
                End If

                If MySide <= 0 Then

                    For i = MyIDX To MyEndIDX - 1

                        MyRES = 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.WpresL(i, MyN) + MyW.WpresL(i + 1, MyN))

                        elb = MyW.RES.EL(i) - MyW.RES.EL(i + 1)

                        Zcentroid = TrapezoidRight_Center(elb, MyW.WpresL(i, MyN), MyW.WpresL(i + 1, MyN))

                        Zcentroid = MyW.RES.EL(i) - Zcentroid

                        WaterMomentOnWallSide = WaterMomentOnWallSide + MyRES * (Zcentroid - Zrot)

                    Next

                Else

                    For i = MyIDX To MyEndIDX - 1

                        MyRES = 0.5 * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) *
                    (MyW.WpresR(i, MyN) + MyW.WpresR(i + 1, MyN))

                        elb = MyW.RES.EL(i) - MyW.RES.EL(i + 1)

                        Zcentroid = TrapezoidRight_Center(elb, MyW.WpresR(i, MyN), MyW.WpresR(i + 1, MyN))

                        Zcentroid = MyW.RES.EL(i) - Zcentroid

                        WaterMomentOnWallSide = WaterMomentOnWallSide + MyRES * (Zcentroid - Zrot)

                    Next

                End If

            End If

        Catch ex As Exception
            ' Any exception returns a moment of 0, which cannot be told apart from a true zero
            ' moment.
            WaterMomentOnWallSide = 0.0#
        End Try

    End Function


#End Region


End Module
End Namespace
