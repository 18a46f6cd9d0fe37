' Runs the free-earth analysis of a wall held by a single support level, plus the moment-balance
' and support-reaction helpers it uses. Anch_FreeEarth builds line loads and net pressures and
' takes moments about the support. i_MBot finds the toe node where that balance closes, and the
' matching shear is applied back at the support as a reaction. Shear, moment, slope and deflection
' are then recomputed and written into column MyN of the wall result arrays. Place_SupportReaction
' passes the reaction through Place_SupportReaction_BASE, which scales it to support spacing and
' stores it on the Support for stage MyN.
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
#Region "Anchored Walls"
    ' ********************************************************
    ' Calculate anchored wall in free earth
    ' ********************************************************
    Public Sub Anch_FreeEarth _
(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MySP As Support, ByRef MyST As Stage, ByRef MyGWT As GroundWaterStageData, ByRef MyB As Boring, _
   ByVal Dr_Side As Integer, ByVal Rs_Side As Integer, ByRef MyU As Integer, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef MySpaceS As String, _
   ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByVal FSeffect As Double, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

        ' Set up arrays for MOD_Passive
        Dim Nd% = MyW.Nd, j%
        ' Working arrays are indexed 0..Nd, one slot per wall node. DX and R hold the lower-end
        ' and upper-end net pressure of each segment. QL holds point loads, VR and VL the shear on
        ' each side of a node, and M the moment.
        Dim VR#(Nd%), VL#(Nd%), DX#(Nd%), R#(Nd%), QL#(Nd%), g#(Nd%)
        Dim MinEL#, Balance#, ElAboveSupport#
        Dim i_M%, i_Toe%
        Dim Stotal#, Mtop#, TURemain#
        Dim M#(Nd%), Slope#(Nd%), Dis#(Nd%), Rot#(Nd%)
        Dim Xtop#, X#
        Dim IterationIM%

        ' Calculate Shear and Moment along the wall
        IterationIM = 0


        ' Chosen once from the stage and soil code and reused for both the pressure placement and
        ' the toe factor of safety, so the two stay consistent.
        Dim IgnoreWaterUntilPressureLinesHaveStarted As Boolean = UseNetWaterMethod(MyST, TempUserCode.S(SoilCase1))
        Dim UndrainedAnalysis As Boolean = False
        If MyST.UndrainedAnalysis = 3 Then UndrainedAnalysis = True

        ' Zero out Rot and g
        For j = 0 To Nd
            Rot(j) = 0
            g(j) = 0
        Next j

        ' ****************************************
        ' Calculate balance about Toe
        ' ****************************************
        Dim jTerm% = MyST.SurfaceL.GetUpperBound(0)
        ' Starting elevation for pressure placement: the lower of the last left-surface point and
        ' the first right-surface point. It is lowered further to ELpass when the wall instance
        ' asks for it.
        MinEL = Math.Min(MyST.SurfaceL(jTerm).Y, MyST.SurfaceR(0).Y)
        If Winst.UseElPass Then
            MinEL = Math.Min(MinEL, Winst.ELpass)
        End If
        ' i_M is the node at the support elevation. Every moment balance below is taken about this
        ' node.
        i_M = Find_iAtEL(MyW, MySP.Z)
        Try
            ' When the support sits on node 0, i_M - 1 is out of range and the empty Catch leaves
            ' ElAboveSupport at 0.
            ElAboveSupport = MyW.RES.EL(i_M - 1)
        Catch
        End Try

        Dim iSur% = MyW.RES.iSUR(MyN)
        Dim iExc% = MyW.RES.iExc(MyN)

        ' 0-Place_LineLoadQ to consider line loading at VL, VR
        Place_LineLoadQ(MyN, QL, MyW, MyST, MyGWT, MyB, MinEL, Dr_Side, Windex, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
        ' The line loads are copied into stage column MyN of MyW.QL before QL is modified. QL(i_M)
        ' later receives the support reaction, so the stored copy keeps only the external loads.
        Array_TransferSingleRowToDoubleArray(QL, MyW.QL, MyN)


        If MyST.UndrainedAnalysis = 3 Then UndrainedAnalysis = True

        ' 2-Total Pres
        Dim Fwater# = 1.0
        Dim FloodLoadMultiplierResisting# = 1.0
        ' Wave factor for unfavourable loads. Fwater is then capped at 1.0 by taking the smaller
        ' of it and this factor.
        Dim WFspring# = TempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MyST.Water.WavesAreFloodLoads, MyST.FloodSettings.IsCoastal)
        Dim FloodLoadMultiplierDriving# = TempUserCode.S(SoilCase1).ReturnFloodWallFactor(MyST.FloodSettings.IsCoastal, MyST.Water.WaterFlowAreFloodLoads)
        Fwater = Math.Min(WFspring, Fwater)
        FloodLoadMultiplierResisting = TempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MyST.FloodSettings.IsCoastal, MyST.Water.WaterFlowAreFloodLoads)


        ' Gives -1 unless the FHWA soil-and-water trapezoid applies. Otherwise it gives the node
        ' passed to Place_TotalPres.
        Dim IgnorePtForFhwaWater% = ReturnIgnorePointForFHWAwater(MyST, MyW, MyN)
        ' Fills DX and R with factored driving and resisting net pressures per segment. The water
        ' and flood multipliers are set up just above.
        Place_TotalPres _
(MyN, MyW, _
    DX, R, MinEL, Dr_Side, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, IgnoreWaterUntilPressureLinesHaveStarted, UndrainedAnalysis, _
       WFspring, Fwater, FloodLoadMultiplierDriving, FloodLoadMultiplierResisting, IgnorePtForFhwaWater)

        '3-Pass Wall Loads to MyW.RES
        Pass_WL_ToWall(MyW, MyN, DX, R)

        ' 8-Calculate Shear

        ' Calculate Shear, Moments and BL Pressures
        Stotal = Place_Shear(MyN, MyW, VR, VL, DX, R, QL, g, Winst)
        ' 9-Calculate Moment
        Mtop = Place_Moment(MyN, MyW, M, VR, VL, DX, R, QL, Winst)
        ' The first shear and moment pass runs before any reaction is applied. M(i_M) is therefore
        ' the moment at the support from loads above it, and it seeds the balance search.
        Xtop = M(i_M)

        If OptRecordXML Then
            ' Write to XML
            With MyXML
                .Add_SimpleText(" ")
                .Add_SimpleText("Free earth analysis of wall with single support level for stage: " & MyST.Name)
                .Add_SimpleEqual("Consider moment balance about support at elevation El", "sp", Math.Round(MySP.Z, 3), P3.GeneralInfo.UnitL)
                .Add_SimpleEqual("M", "top", Math.Round(Xtop, P3.GeneralInfo.RoundM), P3.GeneralInfo.UnitM & " moment above support.")
            End With
        End If


        If IterationIM = 0 Then
            ' IterationIM is always 0 here, so the toe search runs exactly once. A result of -1
            ' means no node below the excavation closes the moment balance.
            i_Toe = i_MBot(i_M, iExc, MyW, QL, DX, R, Xtop, Dr_Side)
            IterationIM = IterationIM + 1
        End If


        ' ****************************************
        ' Consider multiple sections
        ' If a wall has multiple sections, which 
        ' is the norm, then correct for being
        ' on an incline.  This only happens if
        ' there is a radical transition between
        ' two points status
        ' ****************************************

        Try
            If MySP.WallIndexEnd < 0 Then
                ' Watch this...

                X = X * Math.Cos(MySP.Angle * Math.PI / 180) / Math.Abs(Math.Cos(MySP.Angle * Math.PI / 180))
            End If
        Catch
        End Try
        Dim ElExc#
        Dim DoNotSupportForce As Boolean
        ' For support type 0, or type 1 when the design section uses the right wall, a support
        ' running to a higher wall index is treated as on the right wall. If such a support lies
        ' at or below the excavation level, no reaction is stored for it.
        If (MySP.Type = 0) Or ((MySP.Type = 1) And DS.UseRightWall) Then
            If MySP.WallIndexEnd > MySP.WallIndex Then
                ' Right Wall
                ElExc = MyST.GetExcavationLevel()
                If (MySP.Z <= ElExc) Then DoNotSupportForce = True

            End If
        End If

        ' Failure branch. The analysis continues with the shear at the wall bottom standing in for
        ' the reaction, so the later results are still filled.
        If i_Toe < 0 Then
            MyST.HasFailed = True

            X = VR(MyW.Nd)

            MyST.ReqToe = -1


            ' Remove reaction
            QL(i_M) = QL(i_M) - X   ' Used to recalculate Q(i_M-1) when i_M is at a load
            If Dr_Side = 1 Then
            End If


            If OptRecordXML Then

                MyXML.Add_SimpleText("Wall embedment is not adequate, wall appears to fail.")

            End If


            If DoNotSupportForce = False Then
                Place_SupportReaction(MyN, MySP, MyW.S, X, Dr_Side, Windex, OptRecordXML, MyXML, FSeffect, Winst, DS.ProjectInfo)
            End If

        Else

            MyST.HasFailed = False
            ' With a valid toe, the reaction equals the shear reaching the toe node under the
            ' unreacted loads.
            X = VR(i_Toe)

            QL(i_M) = QL(i_M) - X
            ' Required embedment is the drop from the excavation node to the toe node. For
            ' example, 10.0 at excavation and 4.5 at the toe give 5.5. FS_Toe_MULTI later replaces
            ' it with Balance.
            MyST.ReqToe = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(i_Toe)

            If OptRecordXML Then


                MyXML.Add_SimpleEqual("EL", "toe.FS=1.0", Math.Round(MyW.RES.EL(i_Toe), 3), P3.GeneralInfo.UnitL & " (elevation where FS=1.0 is obtained)")
                MyXML.Add_TwoParameterAdd("L", "toe.FS=1.0", "EL", "subgrade", "EL", "FS=1.0", Math.Round(MyST.ReqToe, 3), P3.GeneralInfo.UnitL)
            End If
            If DoNotSupportForce = False Then
                Place_SupportReaction(MyN, MySP, MyW.S, X, Dr_Side, Windex, OptRecordXML, MyXML, FSeffect, Winst, DS.ProjectInfo)
            End If


        End If

        ' Calculate Shear, Moments and BL Pressures
        Stotal = Place_Shear(MyN, MyW, VR, VL, DX, R, QL, g, Winst)
        ' 9-Calculate Moment
        Mtop = Place_Moment(MyN, MyW, M, VR, VL, DX, R, QL, Winst)

        ' *****************************************************
        ' 16-Correction to EI
        ' Recorrect M due to nonlinear EI in the lower half of the pile section.
        ' *****************************************************
        If MyST.HasFailed = False Then

            ' Only run when a toe was found. The support moment is passed negated.
            Recorrect_Fixed_FEM_M(M, MyW, i_M, i_Toe, -M(i_M), 0)

        End If

        If MyST.HasFailed = False Then
            ' Clears M, VL and VR from the toe down. VR(i_Toe) is saved in TURemain and put back
            ' so the shear at the toe survives the clearing.
            Set_Value(0, i_Toe, MyW.Nd, M)
            Set_Value(0, i_Toe, MyW.Nd, VL)

            TURemain = VR(i_Toe)
            Set_Value(0, i_Toe, MyW.Nd, VR)
            VR(i_Toe) = TURemain
        End If

        ' *****************************************************
        ' 19-Correct moment for nonzero below the excavation bottom
        ' *****************************************************
        If MyST.HasFailed = False Then
            ' Below the excavation, moments of the wrong sign for the driving side are clipped to
            ' zero. Positive moments are removed when Dr_Side is -1 and negative moments when it
            ' is 1.
            If Dr_Side = -1 Then
                For j = MyW.RES.iExc(MyN) + 1 To MyW.Nd
                    If M(j) > 0 Then M(j) = 0
                Next j
            End If
            If Dr_Side = 1 Then
                For j = MyW.RES.iExc(MyN) + 1 To MyW.Nd
                    If M(j) < 0 Then M(j) = 0
                Next j
            End If
        End If
        If MyST.HasFailed = False Then
            ' Pressures at and below the toe are cleared so later slope and deflection steps see
            ' no load past the toe. This is skipped when the toe is the last or second-to-last
            ' node.
            If i_Toe + 1 < MyW.Nd Then
                R(i_Toe) = 0
                For j = i_Toe + 1 To MyW.Nd
                    DX(j) = 0
                    R(j) = 0
                Next j
            End If
        End If

        ' **************************************
        ' Calculate Fs Toe
        ' **************************************
        Try
            ' The toe factor uses the rotational method only, so the passive factor is reported as
            ' 1. Balance comes back by reference and overwrites ReqToe. Any exception leaves the
            ' earlier ToeFS and ReqToe in place.
            MyST.Use_FS_PAS = False
            MyST.Use_FS_ROT = True
            MyST.ToeFS = FS_Toe_MULTI _
     (MyN, MyW, MyST, Dr_Side, i_M, QL, MyW.RES.EL(MyW.RES.iExc(MyN)), Balance, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, IgnoreWaterUntilPressureLinesHaveStarted, _
        MyST.ToeFSrot_Mdr, MyST.ToeFSrot_Mres, -Xtop, EchoString, MySpaceS, OptRecordXML, MyXML, UndrainedAnalysis, Winst, DS.ProjectInfo, 0)
            MyST.ReqToe = Balance
            MyST.ToeFSrot = MyST.ToeFS
            MyST.ToeFSpas = 1
        Catch
        End Try

        ' Set-up EI properties along the pile
        SetUpWallEI(MyW, MyN, M, MyU, DS, DS.GetWallSection(Windex, P3), DS.UseRT_Wall(Windex), Windex, P3)

        ' *****************************************************
        ' Calculate Slope from M using Concrete Properties
        ' or I Beam Properties
        ' *****************************************************
        Place_CantSlope(MyN, MyW, Slope, M, VR, VL, DX, R, QL, DS.ProjectInfo, Winst)

        ' ********************************************
        ' Add Deflections to Cant Slope
        ' Only do this if displacements are not incremental
        ' ********************************************
        Place_CantDeflections(MyN, MyW, Dis, Rot, Slope, M, VR, VL, DX, R, QL, DS.ProjectInfo, Winst)

        ' ******************************************************************************
        ' ReallignDX so the Moments are zero at the Support
        ' Deflection calculations start at Support and move down
        ' The method first calculates deflection from attached loads
        '  particular deflection
        '    *caused by moment at the support (or toe of pile)
        '        so these need to be calculated down the pile from the Support
        ' ******************************************************************************
        If MyST.HasFailed = False Then
            ' Successful case: deflections are realigned between support and toe, and only when
            ' the support is above the toe. On failure, the whole deflected shape is shifted
            ' instead so Dis(i_M) becomes 0.
            If i_M < i_Toe Then     ' Zero at the Support
                Reallign_DX(MyN, MyW, i_Toe, i_M, Dis, 0, 0, False, True, False)
            End If
        Else
            Balance = Dis(i_M)
            For j = 0 To MyW.Nd
                Dis(j) = Dis(j) - Balance
            Next j
        End If
        ' ********************************************
        ' Switch order of loops so that 
        ' values are written along a row
        ' ********************************************
        For j = 0 To MyW.Nd
            ' Results are written into column MyN of the stage-by-node arrays, one row per node.
            MyW.RES.M(j, MyN) = M(j)
            MyW.RES.VI(j, MyN) = VR(j)
            MyW.RES.VJ(j, MyN) = VL(j)
            MyW.an(j, MyN) = Slope(j)
            MyW.dx(j, MyN) = Dis(j)
        Next j


        If MyST.HasFailed = False Then
            ' Adjusts displacements only when the stage selects the cantilever deflection method
            ' and the wall did not fail.
            If MyST.CALTRANS_Settings.UseCantileverDeflectionMethod = True Then
                Call CALTRANS_AdjustAnchWallDisplacements(MyST, MyW, Dr_Side, i_M, MyN)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns -1 unless the stage uses the FHWA soil-and-water driving method with water thrust in
    ''' the trapezoid. Otherwise it returns the node at the higher of the excavation level and the
    ''' active wall bottom.
    ''' </summary>
    Public Function ReturnIgnorePointForFHWAwater(ByRef ST As Stage, ByRef w As WallResults, ByRef MyN As Integer) As Integer
        If ST.Drive_PressureMethod <> General_PressureMethodDriving.FHWAsoilAndWater Then Return -1
        If ST.FHWA_UseWaterThrustInTrapezoid = False Then Return -1

        Dim iExc As Integer = Find_iAtEL(w.RES.EL, Math.Max(ST.GetExcavationLevel(), ST.WallBottomActive))
        Return iExc

    End Function

    ''' <summary>
    ''' Finds the toe node where the moment about the support iSP, starting from Mtop, changes sign
    ''' below the excavation. The arguments wi and wj are the lower and upper segment pressures, and
    ''' the function returns -1 when no crossing is found.
    ''' </summary>
    Public Function i_MBot(ByVal iSP As Integer, ByVal iExc As Integer, ByRef MyW As WallResults, ByRef QL() As Double,
        ByRef wi() As Double, wj() As Double, Mtop As Double, ByVal DR_Side As Integer) As Integer

        ' Elevations fall with node index, so EL(i) - EL(i + 1) is a positive segment depth.
        Dim i As Integer, Nd% = wi.GetUpperBound(0), Top# = Mtop, M#, dTurn#, D#, dDepth#
        ' Set to Bad Value
        i_MBot = -1

        ' Bot = Support has zero moment if set to Max value
        If iSP = (MyW.RES.EL.GetUpperBound(0)) Then
            i_MBot = -1
        Else
            ' Accumulates the balance from the support down to the excavation. Each segment is
            ' split into a rectangle of wj(i) with lever arm dTurn + dDepth/2 and a triangle of
            ' wi(i+1) - wj(i) with lever arm dTurn + 2·dDepth/3. The point load at node i+1 acts
            ' at dTurn + dDepth.
            For i = iSP To iExc - 1    ' Must be below the Support
                ' Add Moment about the bottom
                dTurn = MyW.RES.EL(iSP) - MyW.RES.EL(i)
                dDepth = MyW.RES.EL(i) - MyW.RES.EL(i + 1)
                M = Top
                ' Example: a segment 2 below the support and 1 deep, with wj = 3 and wi = 5, gives
                ' 3·1·2.5 + 0.5·2·1·(2 + 0.667) = 10.17 removed from Top.
                Top = Top - (wj(i) * dDepth * (dTurn + dDepth / 2) + 0.5 * (wi(i + 1) - wj(i)) * dDepth * (dTurn + 2 * dDepth / 3)) - QL(i + 1) * (dTurn + dDepth)
            Next i
            D = Top
            ' Descritize around where the sign changes
            ' Could be a load down below that will cause the sign change
            Dim SignAdjustment As Boolean = False

            ' The search is armed only when the balance already lies on the driving side (≤0 for
            ' Dr_Side -1, ≥0 for 1). A crossing counts only if the balance passes from that side
            ' to the other.
            If DR_Side = -1 Then
                If D <= 0 Then SignAdjustment = True
            Else
                If D >= 0 Then SignAdjustment = True
            End If


            ' This part will descritize from iExc to bottom
            For i = Math.Max(iExc, iSP) To Nd - 1
                ' Add Moment about the bottom
                dTurn = MyW.RES.EL(iSP) - MyW.RES.EL(i)
                dDepth = MyW.RES.EL(i) - MyW.RES.EL(i + 1)
                M = Top
                Top = Top - (wj(i) * dDepth * (dTurn + dDepth / 2) + 0.5 * (wi(i + 1) - wj(i)) * dDepth * (dTurn + 2 * dDepth / 3)) - QL(i + 1) * (dTurn + dDepth)

                ' Is Correct
                If SignAdjustment Then
                    ' Once armed, the first sign reversal below the excavation ends the search.
                    ' Between nodes i and i+1, the node whose balance is nearer zero is chosen.
                    ' For example, with Dr_Side -1, M = -2 and Top = +1 return i + 1.
                    If i > iExc Then
                        If DR_Side = -1 Then
                            If Top >= 0 Then
                                If Math.Abs(M) < Math.Abs(Top) Then
                                    i_MBot = i
                                Else
                                    i_MBot = i + 1
                                End If
                                Exit Function
                            End If
                        ElseIf DR_Side = 1 Then
                            If Top <= 0 Then
                                If Math.Abs(M) < Math.Abs(Top) Then
                                    i_MBot = i
                                Else
                                    i_MBot = i + 1
                                End If
                                Exit Function
                            End If
                        End If
                    End If
                Else
                    If DR_Side = -1 Then
                        If Top <= 0 Then SignAdjustment = True
                    Else
                        If Top >= 0 Then SignAdjustment = True
                    End If
                End If
            Next i

            Nd = wi.GetUpperBound(0)


            ' Fallback when the downward pass found no crossing. It re-sums from Mtop over the
            ' full length without arming and returns node i+1 at the first balance on the
            ' resisting side below the excavation.
            Top = Mtop
            For i = iSP To Nd - 1
                dTurn = MyW.RES.EL(iSP) - MyW.RES.EL(i)
                dDepth = MyW.RES.EL(i) - MyW.RES.EL(i + 1)
                M = Top
                Top = Top - (wj(i) * dDepth * (dTurn + dDepth / 2) + 0.5 * (wi(i + 1) - wj(i)) * dDepth * (dTurn + 2 * dDepth / 3)) - QL(i + 1) * (dTurn + dDepth)
                If i > iExc Then
                    If DR_Side = -1 Then
                        If Top >= 0 Then
                            If Math.Abs(M) < Math.Abs(Top) Then
                                i_MBot = i + 1
                            Else
                                i_MBot = i + 1
                            End If
                            Exit For
                        End If
                    ElseIf DR_Side = 1 Then
                        If Top <= 0 Then
                            If Math.Abs(M) < Math.Abs(Top) Then
                                i_MBot = i + 1
                            Else
                                i_MBot = i + 1
                            End If
                            Exit For
                        End If
                    End If
                End If
            Next i


        End If


    End Function

    ''' <summary>
    ''' Adds to Mtop the moments about node iSP of pressures and point loads from node i0 down to
    ''' just above iSP. The point load at iSP has no lever arm and is skipped.
    ''' </summary>
    Public Function Mtop_about_i _
    (ByVal iSP As Integer, ByVal i0 As Integer, ByRef MyW As WallResults, ByRef QL() As Double,
        ByRef wi() As Double, wj() As Double, Mtop As Double, ByVal DR_Side As Integer, ByRef MyWi As WallInstance) As Double


        Dim i As Integer, Nd% = wi.GetUpperBound(0), Top# = Mtop, M#, dTurn#, dDepth#, CosInclined#

        ' dTurn is the height of node i above the support. The rectangle acts at dTurn - dDepth/2
        ' and the triangle, growing toward node i+1, at dTurn - 2·dDepth/3. For example, dTurn 2,
        ' dDepth 1, wj 2 and wi 4 add 3 + 1.33 = 4.33.
        If MyWi.WallIsInclined = False Then
            For i = i0 To iSP - 1
                dTurn = MyW.RES.EL(i) - MyW.RES.EL(iSP)
                dDepth = MyW.RES.EL(i) - MyW.RES.EL(i + 1)
                M = dDepth * wj(i) * (dTurn - dDepth / 2) + 0.5 * (wi(i + 1) - wj(i)) * dDepth * (dTurn - 2 * dDepth / 3)
                Top = Top + M
                Top = Top + QL(i) * dTurn
            Next i

        Else

            ' For an inclined wall, both lever arms and segment depths are divided by the value
            ' from ReturnWallInclinedCosSine.
            CosInclined = 1 / ReturnWallInclinedCosSine(MyWi)
            For i = i0 To iSP - 1
                dTurn = (MyW.RES.EL(i) - MyW.RES.EL(iSP)) * CosInclined
                dDepth = (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) * CosInclined
                M = dDepth * wj(i) * (dTurn - dDepth / 2) + 0.5 * (wi(i + 1) - wj(i)) * dDepth * (dTurn - 2 * dDepth / 3)
                Top = Top + M
                Top = Top + QL(i) * dTurn
            Next i

        End If

        Return Top

    End Function

    ''' <summary>
    ''' Same sum as Mtop_about_i but from iSP down to the segment above i0. Here dTurn is negative,
    ''' so lever arms and the resulting moments carry the opposite sign to moments from above the
    ''' support.
    ''' </summary>
    Public Function Mbot_about_i _
    (ByVal iSP As Integer, ByVal i0 As Integer, ByRef MyW As WallResults, ByRef QL() As Double,
        ByRef wi() As Double, wj() As Double, Mtop As Double, ByVal DR_Side As Integer, ByRef MyWinst As WallInstance) As Double

        Dim i As Integer, Nd% = wi.GetUpperBound(0), Top# = Mtop, M#, dTurn#, dDepth#, CosInclined#

        If MyWinst.WallIsInclined = False Then
            For i = iSP To i0 - 1
                dTurn = MyW.RES.EL(i) - MyW.RES.EL(iSP)
                dDepth = MyW.RES.EL(i) - MyW.RES.EL(i + 1)

                ' Example: with dTurn -2, dDepth 1, wj 2 and wi 4, the result is 2·1·(-2.5) +
                ' 1·(-2.667) = -7.67.
                M = wj(i) * dDepth * (dTurn - dDepth / 2) + (wi(i + 1) - wj(i)) * dDepth / 2 * (dTurn - 2 * dDepth / 3)
                Top = Top + M
                Top = Top + QL(i) * dTurn

            Next i

        Else
            CosInclined = 1 / ReturnWallInclinedCosSine(MyWinst)
            For i = iSP To i0 - 1
                dTurn = CosInclined * (MyW.RES.EL(i) - MyW.RES.EL(iSP))
                dDepth = CosInclined * (MyW.RES.EL(i) - MyW.RES.EL(i + 1))

                M = wj(i) * dDepth * (dTurn - dDepth / 2) + (wi(i + 1) - wj(i)) * dDepth / 2 * (dTurn - 2 * dDepth / 3)
                Top = Top + M
                Top = Top + QL(i) * dTurn

            Next i


        End If

        Return Top
    End Function
    ' ********************************************************
    ' Pass Support Reaction FX to the Mysp.FxST(MyN) or Mysp.FxEnd(MyN)
    ' ********************************************************
    Public Sub Place_SupportReaction _
    (ByVal MyN As Integer, ByRef MySP As Support, ByVal WallSpace As Double, ByVal FX As Double, ByVal xDir As Integer, _
  ByVal Windex As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByVal FSeffect As Double, ByRef MyW As WallInstance, ByRef MyI As ProjectInformation)

        ' For a battered wall, the horizontal reaction is divided by cos(BetaWall) before it is
        ' scaled and stored.
        Dim FXuse# = FX
        ' *********************************************************
        ' Adjust Support Load for Battered Wall
        ' *********************************************************
        If MyW.WallIsInclined Then
            If MyW.WallIsInclined Then
                FXuse = FXuse * (1 / Math.Cos(RAD(MyW.BetaWall)))
            End If
        End If

        Place_SupportReaction_BASE(MyN, MySP, WallSpace, FXuse, xDir, Windex, OptRecordXML, MyXML, FSeffect, MyI)


    End Sub
    ''' <summary>
    ''' Converts a reaction FX acting over the wall spacing into a force at the support spacing. It
    ''' signs it by support type and stores it as the start or end force for stage MyN.
    ''' </summary>
    Public Sub Place_SupportReaction_BASE _
(ByVal MyN As Integer, ByRef MySP As Support, ByVal WallSpace As Double, ByVal FX As Double, ByVal xDir As Integer, _
                                      ByVal Windex As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByVal FSeffect As Double, ByRef MyI As ProjectInformation)

        Dim FX_loc#
        Dim Dir% = 0

        ' Types 0, 4, 6, 8, 9 and 10 push with +1, and types 1, 2, 3, 5 and 7 with -1. Any other
        ' type leaves Dir at 0, so no force is stored.
        Select Case MySP.Type
            Case 0, 8, 9, 10  ' Anchor or pile, MSE, 2layer MSE
                Dir = 1
            Case 1        ' Batter pile
                Dir = -1
            Case 2, 7     ' Anchor, pile with collar, Dead, Lifting, Soil
                Dir = -1
            Case 3        'Anchor
                Dir = -1
                Select Case MySP.Angle
                    Case 0
                        Dir = -1
                    Case 180
                        Dir = -1
                    Case -180
                        Dir = -1

                End Select
            Case 4
                Dir = 1
            Case 5
                Dir = -1
            Case 6
                Select Case MySP.Position
                    Case 0, -1        ' Strut
                        Dir = 1
                    Case 1
                        Dir = 1
                End Select
        End Select
        ' A type 0 support that runs to a higher wall index acts on the right wall, so its sign is
        ' reversed.
        If MySP.Type = 0 Then
            If MySP.WallIndexEnd > MySP.WallIndex Then
                ' Right Wall
                Dir = -1 * Dir
            End If
        End If

        ' Example: FX 10, support spacing 3, wall spacing 1.5 and angle 30° give 10·3/1.5/0.866 =
        ' 23.09.
        FX_loc = Dir * FX * MySP.S / WallSpace / Math.Cos(MySP.Angle * Math.PI / 180)

        If OptRecordXML Then
            MyXML.Add_FractionTwoByTwo( _
"Support reaction F", _
                    "support.El(" & Math.Round(MySP.Z, 3) & ")", _
                    "F", "x", "", _
                    "S", "support", "", _
                    "S", "wall", "", _
                    "cos(" & GREEK_ALPHA & ")", "", "", _
                    Math.Round(FX_loc, MyI.RoundF), MyI.UnitF & " where:")
            MyXML.Add_SimpleEqual("S", "support", Math.Round(MySP.S, 3), MyI.UnitL & " (horizontal support spacing)")
            MyXML.Add_SimpleEqual("S", "wall", Math.Round(WallSpace, 3), MyI.UnitL & " (horizontal wall spacing, i.e. soldier pile spacing)")
            MyXML.Add_SimpleEqual("F", "x", Math.Round(FX, MyI.RoundF), MyI.UnitF & " (horizontal support reaction acting over wall spacing)")
            MyXML.Add_SimpleEqual(GREEK_ALPHA, "", Math.Round(MySP.Angle, 3), " support angle from horizontal.")

            MyXML.Add_SimpleEqual("Linear support reaction F", "support.El(" & Math.Round(MySP.Z, 3) & ")", Math.Round(FX_loc / MySP.S, MyI.RoundF), MyI.UnitF & " per " & MyI.UnitL)
        End If

        ' The force is scaled only by a positive factor other than 1. Zero or negative factors
        ' leave it unchanged.
        If (FSeffect <> 1) And (FSeffect > 0) Then
            FX_loc = FX_loc * FSeffect

            MyXML.Add_TwoParameterMultiply("Support reaction F", "support.El(" & Math.Round(MySP.Z, 3) & ")", "F", "original", Math.Round(FSeffect, 3), " ", Math.Round(FX_loc / MySP.S, MyI.RoundF), MyI.UnitF & " per " & MyI.UnitL)
        End If

        ' Each end of the support takes the force only when its wall index matches the wall being
        ' solved.
        If MySP.WallIndex = Windex Then MySP.FxST(MyN) = FX_loc
        If MySP.WallIndexEnd = Windex Then MySP.FxEND(MyN) = FX_loc

        If MySP.WallIndex = -1 Then
            MySP.FxST(MyN) = 0
        End If
        ' When the support has no end wall, the start force becomes the total Fx and the end force
        ' is zeroed.
        If MySP.WallIndexEnd = -1 Then
            MySP.Fx(MyN) = MySP.FxST(MyN)
            MySP.FxEND(MyN) = 0        ' otherwise, always add reaction at tip
        End If


    End Sub


#End Region
End Module
End Namespace
