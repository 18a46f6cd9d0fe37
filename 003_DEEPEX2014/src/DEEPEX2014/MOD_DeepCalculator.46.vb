Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    'This subroutine is used to calculate the actual fixed earth toe fs at the 
    'specified toe location

    '2. calcualte the total lateral driving and resisting pressures     
    Sub Cantilever_FixedEarth(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MYST As MOD_StageClass.Stage, ByRef MySTF As MOD_StageClass.Stage, ByRef MyGWT As MODwater.GroundWaterStageData, ByRef MyB As MOD_BoringClass.Boring, ByVal Dr_Side As Integer, ByVal Rs_Side As Integer, ByRef MyU As Integer, ByVal Windex As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef TXT_UP As TextBox, ByRef UseCustomLineMode As Boolean, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyFRM As FormMainNew, ByRef OptAllow3D As Boolean, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim Nd As Integer = MyW.Nd


        ' Arrays sized (Nd) hold Nd + 1 entries, one per node from 0 to Nd.
        Dim WI(Nd) As Double
        Dim WJ(Nd) As Double
        Dim VI(Nd) As Double
        Dim VJ(Nd) As Double
        Dim PL(Nd) As Double
        Dim QL(Nd) As Double

        Dim Pp(Nd) As Double
        Dim SLP(Nd) As Double
        Dim DX(Nd) As Double
        Dim QLC(Nd) As Double

        Dim ishift As Integer
        Dim ii As Integer
        Dim ij As Integer

        MYST.ToeFS_CALC_TYPE = 0


        '1. calculate the toe resisting pressure at the specified toe location 
        'Current2 behavior will set the position of the toe to best estimate the fs, 
        'this does not allow for a check of the toe fs.

        For ii = 0 To Nd
            ' QL and QLC stay zero in this routine; line loads travel through PL instead.
            QLC(ii) = 0
            QL(ii) = 0
        Next

        'calculate the W's active and passive
        'This proc will calculate the toe pressures required for MyStage and store the values in 
        'The WLi variables
        'As this subroutine is to find the fixed earth point the value of the pressures will never be correct, 
        'however, the P_Passive values will be relative to the current MyU

        Cantilever_FreeEarth(MyN, MyW, MYST, MyGWT, MyB, Dr_Side, Rs_Side, MyU, Windex, DS, tempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS, False, MyXML, Winst, P3)

        ' Stop before any line values or results are changed when the free earth pass has already
        ' failed.
        If MYST.HasFailed Then Exit Sub

        Dim f_waterDR As Double = tempUserCode.S(SoilCase1).F_WaterDR
        Dim f_waterRES As Double = tempUserCode.S(SoilCase1).F_WaterRES

        'determine the elevation of the Net Water here....3.2.16
        Dim jj As Integer
        ' The net water level is measured from the lower of the last left surface point and the
        ' first right surface point, and lowered further to ELpass when UseElPass is set.
        jj = MYST.SurfaceL.GetUpperBound(0)
        Dim minElSurface As Double
        minElSurface = Math.Min(MYST.SurfaceL(jj).Y, MYST.SurfaceR(0).Y)
        If Winst.UseElPass Then
            minElSurface = Math.Min(minElSurface, Winst.ELpass)
        End If

        '1. place line loads on the wall 
        Dim UseNetWaterPressureMethodB As Boolean = UseNetWaterMethod(MYST, tempUserCode.S(0))




        ' Place_LineLoadQ zeroes PL first, so line loads are rebuilt from scratch each time this
        ' runs.
        Call Place_LineLoadQ(MyN, PL, MyW, MYST, MyGWT, MyB, minElSurface, Dr_Side, Windex, DS, tempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)

        Call Array_TransferSingleRowToDoubleArray(PL, MyW.QL, MyN)

        Dim tempI(MyW.Nd) As Double
        Dim tempJ(MyW.Nd) As Double
        Dim tempI_Ymax(MyW.Nd) As Double
        Dim tempJ_Ymax(MyW.Nd) As Double

        Dim tempRI(MyW.Nd) As Double
        Dim tempRJ(MyW.Nd) As Double
        Dim tempRI_Ymax(MyW.Nd) As Double
        Dim tempRJ_Ymax(MyW.Nd) As Double


        Dim VLI(Nd) As Double
        Dim VLJ(Nd) As Double
        Dim VRI(Nd) As Double
        Dim VRJ(Nd) As Double
        Dim iCrit As Integer
        Dim Rs_I As Double


        ' Snapshot the line values before the pressures are placed again. The two snapshot sets
        ' swap roles by side: for -1 the "before" values go to tempI/tempRI, for 1 they go to the
        ' _Ymax arrays. Any other Dr_Side leaves every snapshot at zero.
        Select Case Dr_Side
            Case -1
                ii = 0
                For ii = 0 To MyW.Nd
                    tempI(ii) = MyW.SpLI(ii).R(MyN)
                    tempJ(ii) = MyW.SpLJ(ii).R(MyN)

                    tempRI(ii) = MyW.SpRI(ii).R(MyN)
                    tempRJ(ii) = MyW.SpRJ(ii).R(MyN)
                Next
            Case 1
                For ii = 0 To MyW.Nd
                    tempI_Ymax(ii) = MyW.SpLI(ii).R(MyN)
                    tempJ_Ymax(ii) = MyW.SpLJ(ii).R(MyN)

                    tempRI_Ymax(ii) = MyW.SpRI(ii).R(MyN)
                    tempRJ_Ymax(ii) = MyW.SpRJ(ii).R(MyN)
                Next
        End Select


        Dim MyEchoString As New MOD_XmlResults.MyXML_Result
        Dim MyEchoS As String

        'place the active pressures based on the Y_max location

        Select Case Dr_Side
            Case -1
                'YMINING - find the max pressures after moving the toe
                Call Place_ActingPressures1(MyN, MyW, MYST, MySTF, MyGWT, MyB, MyU, 1, MySoils, tempUserCode, DS, False, TXT_UP, UseCustomLineMode, MyEchoString, MyFRM, False, Windex, OptAllow3D, Winst, MyScratch, P3)


                'place the passive pressures based on the Y_max location 
                Call Place_ResistingPressures1(Windex, MyN, MyW, MYST, MySTF, MyGWT, MyB, -1, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, MySpaceS, MyEchoS, False, MyXML, TXT_UP, MyFRM, False, Winst, P3)
            Case 1
                'YMAXING
                'place the active pressures based on the Y_max location
                Call Place_ActingPressures1(MyN, MyW, MYST, MySTF, MyGWT, MyB, MyU, -1, MySoils, tempUserCode, DS, False, TXT_UP, UseCustomLineMode, MyEchoString, MyFRM, False, Windex, OptAllow3D, Winst, MyScratch, P3)


                'place the passive pressures based on the Y_max location 
                Call Place_ResistingPressures1(Windex, MyN, MyW, MYST, MySTF, MyGWT, MyB, 1, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, MySpaceS, MyEchoS, False, MyXML, TXT_UP, MyFRM, False, Winst, P3)
        End Select


        ' Store the values after placement in the set not used above, so both states are available
        ' for each node.
        Select Case Dr_Side

            Case -1
                For ii = 0 To MyW.Nd

                    tempI_Ymax(ii) = MyW.SpLI(ii).R(MyN)
                    tempJ_Ymax(ii) = MyW.SpLJ(ii).R(MyN)

                    tempRI_Ymax(ii) = MyW.SpRI(ii).R(MyN)
                    tempRJ_Ymax(ii) = MyW.SpRJ(ii).R(MyN)
                Next
            Case 1
                For ii = 0 To MyW.Nd

                    tempI(ii) = MyW.SpLI(ii).R(MyN)
                    tempJ(ii) = MyW.SpLJ(ii).R(MyN)

                    tempRI(ii) = MyW.SpRI(ii).R(MyN)
                    tempRJ(ii) = MyW.SpRJ(ii).R(MyN)
                Next
        End Select

        'find the total resisting moment on the wall (with the fs's) about all elevations
        'if moving up and down the wall does not change the resisting moment (to the toe) by more than 5% then
        ' use the current toe elevation


        Dim Testid As Integer


        '--
        'find the net resisting moment about the toe of wall
        Dim r_net As Double
        Dim rt_net As Double

        Dim Rs_VJ As Double
        Dim RP_VJ As Double
        '--


        Dim RP As Double


        'this finds the [MIN or MAX condition for the moment] and the maximum [resistance myw.res.m]
        'find the resistance of the wall at the condition that will be moving the toe of the wall

        r_net = MyW.RES.M(0, MyN)
        Testid = MyW.RES.iExc(MyN)
        Rs_VJ = MyW.RES.VI(MyW.RES.iExc(MyN), MyN)

        ' Find the node below the excavation with the largest resisting moment (Dr_Side -1) or the
        ' smallest (Dr_Side 1). RP and RP_VJ stay 0 when no deeper node beats the value at node 0.
        Select Case Dr_Side
            Case -1
                For ii = MyW.RES.iExc(MyN) + 1 To MyW.Nd

                    If r_net < MyW.RES.M(ii, MyN) Then
                        r_net = MyW.RES.M(ii, MyN)
                        RP = MyW.RES.M(ii, MyN)
                        RP_VJ = MyW.RES.VJ(ii, MyN)
                        Testid = ii

                    End If


                Next

            Case 1
                For ii = MyW.RES.iExc(MyN) + 1 To MyW.Nd

                    If r_net > MyW.RES.M(ii, MyN) Then
                        r_net = MyW.RES.M(ii, MyN)
                        RP = MyW.RES.M(ii, MyN)
                        RP_VJ = MyW.RES.VJ(ii, MyN)
                        Testid = ii

                    End If

                Next
        End Select

        'reset the embedment at the top of the wall


     
        Select Case Dr_Side
            Case -1
                ' Nodes from the top down to the extreme moment node go back to the set that
                ' matches the side.
                For ii = 0 To Testid
                    MyW.SpLI(ii).R(MyN) = tempI(ii)
                    MyW.SpLJ(ii).R(MyN) = tempJ(ii)

                    MyW.SpRI(ii).R(MyN) = tempRI(ii)
                    MyW.SpRJ(ii).R(MyN) = tempRJ(ii)
                Next

            Case 1
                For ii = 0 To Testid
                    MyW.SpLI(ii).R(MyN) = tempI_Ymax(ii)
                    MyW.SpLJ(ii).R(MyN) = tempJ_Ymax(ii)

                    MyW.SpRI(ii).R(MyN) = tempRI_Ymax(ii)
                    MyW.SpRJ(ii).R(MyN) = tempRJ_Ymax(ii)
                Next
        End Select


        'set the line elevations for sections deeper than the embedment
        For jj = Testid To MyW.Nd - 2

            Select Case Dr_Side

                Case -1
                    MyW.SpLI(jj).R(MyN) = tempI(jj)
                    MyW.SpLJ(jj).R(MyN) = tempJ(jj)

                    MyW.SpRI(jj).R(MyN) = tempRI(jj)
                    MyW.SpRJ(jj).R(MyN) = tempRJ(jj)

                Case 1
                    MyW.SpLI(jj).R(MyN) = tempI_Ymax(jj)
                    MyW.SpLJ(jj).R(MyN) = tempJ_Ymax(jj)

                    MyW.SpRI(jj).R(MyN) = tempRI_Ymax(jj)
                    MyW.SpRJ(jj).R(MyN) = tempRJ_Ymax(jj)
            End Select


            Dim UseBestEmbedment_AsIt_Causes_FS_to_cross_1 As Boolean = False
            Dim CurrentBestFS As Double = 0.0
            For ij = jj + 1 To MyW.Nd
                Call Place_FixedCantR(MyN, Dr_Side, MyW, jj, ij, tempI, tempJ, tempI_Ymax, tempJ_Ymax, tempRI_Ymax, tempRJ_Ymax, tempRI, tempRJ, Winst)

                Call Place_TotalPresI1toI2(MyN, MyW, Testid, ij, VI, VJ, MyW.RES.iExc(MyN), Dr_Side, f_waterDR, f_waterRES, UseNetWaterPressureMethodB)

                rt_net = Mbot_about_i(Testid, ij, MyW, PL, VI, VJ, 0.0#, Dr_Side, Winst)

                Rs_I = Total_F_i1toi2(MyN, MyW, Testid, ij, VI, VJ, PL, QL)

                'NOTE: submerged soil can cause a problem with the 
                ' zero shear cross point being incorrect due to the JI shear jump in interface values.  It is most likely 
                'prudent to give the shape of the graph to determine if the graph crossed zero 2 times before/instead of the limit of the best embedment

                Select Case Dr_Side
                    Case -1
                        ' Accept a trial toe only when its moment about the node opposes RP at 90%
                        ' to 105% of its size. For RP = 100 that means rt_net from -105 to -90.
                        ' Rs_I must also fall between -0.9 and 0.1 of Rs_VJ; for Rs_VJ = 50 that
                        ' is above -45 and up to 5.
                        If rt_net <= -0.9 * RP And rt_net >= -1.05 * RP Then
                            If Rs_I > 0.0 And CurrentBestFS < 0.0 Then
                                UseBestEmbedment_AsIt_Causes_FS_to_cross_1 = True
                            End If
                            If Rs_I <= 0.1 * Rs_VJ And Rs_I > -0.9 * Rs_VJ Then
                                'acceptable toe position
                                iCrit = ij
                                ishift = jj
                                GoTo JumpHere
                            End If
                            CurrentBestFS = Rs_I

                        End If
                    Case 1
                        ' Mirror of the check above for a negative RP. For RP = -100, rt_net runs
                        ' from 90 to 105; for Rs_VJ = -50, Rs_I must be above -5 and up to 45.
                        If rt_net >= -0.9 * RP And rt_net <= -1.05 * RP Then
                            If Rs_I <= -0.9 * Rs_VJ And Rs_I > 0.1 * Rs_VJ Then
                                'acceptable toe position
                                iCrit = ij
                                ishift = jj
                                GoTo JumpHere
                            End If
                        End If
                End Select

            Next
        Next



        ' With no accepted toe, the lines keep whatever the last trial through Place_FixedCantR
        ' left.
        GoTo SkipJump

JumpHere:
        'set the line elevation of the driving pressure at the interface with the resistance 
        jj = iCrit


        Select Case Dr_Side
            Case -1
                MyW.SpLJ(jj).R(MyN) = tempRJ_Ymax(jj)
                MyW.SpRJ(jj).R(MyN) = tempRJ_Ymax(jj)
            Case 1
                MyW.SpLJ(jj).R(MyN) = tempJ(jj)
                MyW.SpRJ(jj).R(MyN) = tempJ(jj)
        End Select

        ' Below fixity, every node takes one snapshot set on both the left and right lines.
        For jj = iCrit + 1 To MyW.Nd

            Select Case Dr_Side

                Case -1
                    'set it always to the deepest instance
                    MyW.SpLI(jj).R(MyN) = tempRI_Ymax(jj)
                    MyW.SpLJ(jj).R(MyN) = tempRJ_Ymax(jj)
                    MyW.SpRI(jj).R(MyN) = tempRI_Ymax(jj)
                    MyW.SpRJ(jj).R(MyN) = tempRJ_Ymax(jj)
                Case 1
                    'set it always to the deepest instance
                    MyW.SpLI(jj).R(MyN) = tempI(jj)
                    MyW.SpLJ(jj).R(MyN) = tempJ(jj)
                    MyW.SpRI(jj).R(MyN) = tempI(jj)
                    MyW.SpRJ(jj).R(MyN) = tempJ(jj)
            End Select

        Next



SkipJump:


        'apply the wave factors to each part of the wall


        Dim ci As Boolean
        ' ci is True only for UndrainedAnalysis = 3, which sends Place_TotalPres down its total
        ' stress branch.
        If MYST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
            ci = True
        End If


        'apply the unfavorable wave factors 
        Dim WaveFDR As Double = 1.0
        Dim WaveFRES As Double = 1.0
        Dim WaveFactorDR As Double = tempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MYST.Water.WavesAreFloodLoads, MYST.FloodSettings.IsCoastal)


        'apply the Flood wave factors 

        Dim WaveFRES_Temp As Double = tempUserCode.S(SoilCase1).ReturnFloodWallFactor(MYST.FloodSettings.IsCoastal, MYST.Water.WaterFlowAreFloodLoads)

        'set it to the most unfavorable then...3.2.16
        '    - For zero shear lines, sum the drivers/resistance and resulting zero shear pt(s) using unfavorable loads (worst case).  

        WaveFDR = Math.Min(WaveFactorDR, WaveFDR)

        WaveFRES = tempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MYST.FloodSettings.IsCoastal, MYST.Water.WaterFlowAreFloodLoads)

        Call Place_TotalPres(MyN, MyW, VI, VJ, minElSurface, Dr_Side, tempUserCode.S(SoilCase1).F_WaterDR, tempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterPressureMethodB, ci, WaveFactorDR, WaveFDR, WaveFRES_Temp, WaveFRES)

        'place this into WLi WLJ in case the user wants to see the values that were placed.
        Call Pass_WL_ToWall(MyW, MyN, VI, VJ)

        Dim RES_S As Double = Place_Shear(MyN, MyW, WI, WJ, VI, VJ, PL, QL, Winst)
        Dim RES_M As Double = Place_Moment(MyN, MyW, Pp, WI, WJ, VI, VJ, PL, Winst)

        ' From ishift down, clear moments whose sign matches the wrong side and zero the stored
        ' results there. When no toe was found, ishift is 0 and the whole wall is clipped.
        Select Case Dr_Side
            Case -1
                For ii = ishift To MyW.Nd
                    If Pp(ii) < 0.0 Then
                        Pp(ii) = 0.0
                        MyW.RES.M(ii, MyN) = 0.0
                        MyW.RES.VJ(ii, MyN) = 0.0
                        MyW.RES.VI(ii, MyN) = 0.0
                    End If
                Next
            Case 1
                For ii = ishift To MyW.Nd
                    If Pp(ii) > 0.0 Then
                        Pp(ii) = 0.0
                        MyW.RES.M(ii, MyN) = 0.0
                        MyW.RES.VJ(ii, MyN) = 0.0
                        MyW.RES.VI(ii, MyN) = 0.0
                    End If
                Next
        End Select


        'if the earth fixity is satisfied then keep the toe the same as the orginal place

        'place the zero shear intercept as the toe position
        'got the toe elevation from the Zero Shear when comparing with Total Driving to est.

        If iCrit > 0 Then

            'Check to see if FS are changed at this toe elevation with the Zero Shears at this elevation
            'Set the driving and resisting shears, and the moments above this elevation to ZERO
            Set_Value(0, iCrit, MyW.Nd, Pp)
            MYST.HasFailed = False
            MYST.ReqToe = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(iCrit)

            'required fixed earth point is located above the toe of the wall, use the SF of the toe
            If MYST.ReqToe < MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(MyW.Nd()) Then
                MYST.HasFailed = False
                Try
                    MYST.ToeFS = (MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(MyW.Nd)) / MYST.ReqToe
                Catch ex As Exception
                    MYST.ToeFS = 0.0
                End Try
            Else
                MYST.ToeFS = 0.0
            End If


            'place the zero shear intercept as the toe position
            'got the toe elevation from the Zero Shear when comparing with Total Drivings
        Else
            ' ReqToe of -1 marks that no required toe could be found.
            MYST.HasFailed = True
            MYST.ReqToe = -1

        End If


        Dim TEMP As Double

        'set the pressures to ZERO from the embedment DOWN to the bottom
        If iCrit > 0 Then

            Set_Value(0, iCrit, MyW.Nd, WJ)

            ' The value at the fixity node is saved and restored, so WI(iCrit) keeps its upper end
            ' value.
            TEMP = WI(iCrit)
            Set_Value(0, iCrit, MyW.Nd, WI)
            WI(iCrit) = TEMP

            'set shears to zero
            VJ(iCrit) = 0
            For ii = iCrit + 1 To MyW.Nd
                VI(ii) = 0.0#
                VJ(ii) = 0.0#
            Next

        End If


        'COMMENT: find the deflection curve...
        'find the slope, moment, shear for the cantilever solution
        'take the desired shape of the load and multiple the load by the desired factor

        Call SetUpWallEI(MyW, MyN, Pp, MyU, DS, DS.GetWallSection(Windex, P3), DS.UseRT_Wall(Windex), Windex, P3)

        'get the slope and deflection from the forces for PRESSURE
        Call Place_CantSlope(MyN, MyW, SLP, Pp, WI, WJ, VI, VJ, PL, DS.ProjectInfo, Winst)
        ' Deflection consumes SLP, so the slope has to be placed first.
        Call Place_CantDeflections(MyN, MyW, DX, QLC, SLP, Pp, WI, WJ, VI, VJ, PL, DS.ProjectInfo, Winst)

        'transfer the shape into the wall
        For ii = 0 To MyW.Nd

            ' This overwrites the RES values zeroed in the clipping loop with the final shape.
            MyW.RES.M(ii, MyN) = Pp(ii)
            MyW.RES.VI(ii, MyN) = WI(ii)
            MyW.RES.VJ(ii, MyN) = WJ(ii)

            MyW.an(ii, MyN) = SLP(ii)
            MyW.dx(ii, MyN) = DX(ii)
        Next

    End Sub
    Sub Place_LineLoadQ(ByVal MyN As Integer, ByRef QL As Double(), ByRef MyW As MOD_WallResults.WallResults, ByRef MYST As MOD_StageClass.Stage, ByRef MyGWT As MODwater.GroundWaterStageData, ByRef MyB As MOD_BoringClass.Boring, ByVal ElPass As Double, ByVal Dr_Side As Integer, ByVal Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef TempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef MySpaceS As String)


        Dim Nd As Integer = MyW.Nd


        Dim PL(Nd) As Double
        Dim WI(Nd) As Double
        Dim WJ(Nd) As Double

        Dim Pp(Nd) As Double
        Dim EngagedLoad_F As Double = 1.0


        Dim ELAX As Double
        Dim ii As Integer
        Dim id As Integer
        Dim ij As Integer

        'load line loads
        For ii = 0 To Nd
            ' QL is cleared first, so it comes back zero when there are no line loads or an error
            ' occurs.
            QL(ii) = 0
        Next

        If DS.LineLoads.Count = 0 Then Exit Sub

        ' Any exception ends the routine, leaving QL with only the loads summed so far.
        Try
            'check to make sure the line load is on the right side of the wall
            id = DS.LineLoads.Count - 1
            For ii = 0 To id
                EngagedLoad_F = 1.0
                ' Only loads that are active in stage MyN and act on a wall are placed.
                If DS.LineLoads(ii).IsActive(MyN) = True And DS.LineLoads(ii).IsOnWall = True Then

                    EngagedLoad_F = LoadFactor_LineLoad(MyN, DS.LineLoads(ii), ii, DS, MYST, TempUserCode, SoilCase1, EchoString, Dr_Side, UseStandardFactorB, StandardFactor, MySpaceS)

                    'check if apart of the wall being designed. 
                    If DS.LineLoads(ii).WallIndex = Windex Then
                        'perform over the frictonless wall depths
                        ELAX = DS.LineLoads(ii).Z(MyN)

                        'need to add to the correct location
                        For ij = 1 To Nd
                            ' Elevations fall as the index rises. A load on a node elevation
                            ' matches the upper segment first, and Exit For keeps it from being
                            ' added twice. A load above EL(0) or below EL(Nd) matches no segment
                            ' and is dropped.
                            If ELAX <= MyW.RES.EL(ij - 1) And ELAX >= MyW.RES.EL(ij) Then

                                Dim Hi As Double = MyW.RES.EL(ij - 1) - MyW.RES.EL(ij)

                                If ELAX > MyW.RES.EL(ij) + Hi / 2.0 Then
                                    'place the value on the upper bound
                                    Dim stemp As Double
                                    ' Nodes at or above ElPass use S, and nodes below it use Sact.
                                    If MyW.RES.EL(ij - 1) >= ElPass Then
                                        stemp = MyW.S
                                    Else
                                        stemp = MyW.Sact
                                    End If

                                    QL(ij - 1) = QL(ij - 1) + DS.LineLoads(ii).Px(MyN) * stemp * EngagedLoad_F
                                    'pass the local variable back out
                                    Exit For
                                Else
                                    'place the value on the ij location
                                    Dim stemp As Double
                                    If MyW.RES.EL(ij) >= ElPass Then
                                        stemp = MyW.S
                                    Else
                                        stemp = MyW.Sact
                                    End If
                                    ' For Px = 10, stemp = 2 and a factor of 1.5, the node gains
                                    ' 30.
                                    QL(ij) = QL(ij) + DS.LineLoads(ii).Px(MyN) * stemp * EngagedLoad_F
                                    'pass the local variable back out
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            Exit Sub
        End Try



    End Sub
    Sub Place_TotalPres(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef wi() As Double, ByRef wj() As Double, ByVal ELpass As Double, ByVal Dr_Side As Integer, ByVal WaterFDR As Double, ByVal WaterFRES As Double, ByVal UseNetWaterPressureMethodB As Boolean, ByRef OptUseTotalStress As Boolean, ByRef WaveFDR As Double, ByRef WaveFRES As Double, ByRef WflowDR As Double, ByRef WflowRES As Double, Optional ByVal IgnoreDrivingWaterAboveI As Integer = -1)

        ' The total stress branch takes priority, and IgnoreDrivingWaterAboveI has no effect
        ' there.
        If OptUseTotalStress = True Then
            Call Place_TotalPres_TotalStress(MyN, MyW, wi, wj, ELpass, Dr_Side, WaterFDR, WaterFRES, UseNetWaterPressureMethodB, WaveFDR, WaveFRES, WflowDR, WflowRES)
        Else
            ' Both 0 and the default of -1 select the base method.
            If IgnoreDrivingWaterAboveI <= 0 Then
                Call Place_TotalPres_Base(MyN, MyW, wi, wj, ELpass, Dr_Side, WaterFDR, WaterFRES, UseNetWaterPressureMethodB, WaveFDR, WaveFRES, WflowDR, WflowRES)
            Else
                Call Place_TotalPres_BaseIgnoreWaterAboveI(MyN, MyW, wi, wj, ELpass, Dr_Side, WaterFDR, WaterFRES, UseNetWaterPressureMethodB, WaveFDR, WaveFRES, WflowDR, WflowRES, IgnoreDrivingWaterAboveI)
            End If
        End If
    End Sub
End Module
End Namespace
