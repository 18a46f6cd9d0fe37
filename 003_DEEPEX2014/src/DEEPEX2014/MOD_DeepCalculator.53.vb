' Solves one stage of a braced wall as a continuous beam whose bases are the wall's support rows.
' Supports are first mapped to nodes, merged where they share a node and sorted by node index. The
' list is then closed off either by a virtual base below the excavation or, when the switch flag
' is set, by a free cantilever below the last support. Line loads, earth pressures and water
' pressures go into per-node arrays, and moment distribution balances the fixed-end moments. Base
' reactions are then built from simple-span shares plus end-moment corrections, and they drive the
' support forces, shear, moment, wall stiffness, deflections and toe safety factors. iToeBase_c
' and R_ToeBase_c stay paired by position through every merge, sort and cut, and the span arrays
' are indexed by base number up to B0.
Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Results are written into MyW.RES and MyW.dx for stage column MyN, into the supports through
    ''' Place_SupportReaction, and into the toe fields of MyST.
    ''' </summary>
    Public Sub FEM_Solution_Fixed_SimpleSpanToZeroNetShear(ByVal MyN As Integer, _
                                     ByRef MyW As WallResults, ByRef MyST As Stage, _
                                     ByRef MySP As List(Of Support), ByRef MyGWT As GroundWaterStageData, _
                                     ByRef MyB As Boring, ByVal DR_Side As Integer, ByVal RS_Side As Integer, _
                                     ByRef MyU As Integer, ByVal Windex As Integer, ByRef DS As DesignSection, _
                                     ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, _
                                     ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, _
                                     ByRef EchoString As String, ByRef MySpaceS As String, _
                                     ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, _
                                     ByRef NegativeMomentPercent As Double, ByVal FSeffectActions As Double, _
                                     ByRef MySoils As List(Of Soil), _
                                     ByRef MyWinst As WallInstance, ByRef P3 As Project3D_Deep)

        ' MyAdd is the highest used index of the support lists, so -1 means none have been found.
        Dim MyAdd As Integer = -1

        Dim i1, i2, i3 As Integer

        Dim MyNumber As Integer
        Dim MyTotalWaterTable As Boolean = UseNetWaterMethod(MyST, TempUserCode.S(SoilCase1))
        Dim Numnodes As Integer
        Dim M, T, Ymin, Addition, M1, Mtop_about_0, V1, RD As Double
        Dim Wy(), P(), Vtemp(), Dxtemp(), VIVB(), AP(), MFemb(), SCant(), DXCant(), Ecantslopedeflectend(), Pa() As Double
        Dim iToeBase_c(), R_ToeBase_c(), itemp(), VBcounter() As Integer
        Dim VB(,) As Double
        Dim VBss, NumDistinct, List_VBsame, temp1, temp0 As Integer
        Dim B0, iWithVirtual, VBelowExcav As Integer
        Dim iSwiwtchToVirtual As Boolean
        Dim RestartCheck As Boolean
        Dim UseRankineReductionPushB As Boolean = False

        'loads
        Dim WaveFactor, FloodFactor, FR_Water, FloodFactorR As Double
        Dim IGNORE_POINT_Loads As Integer
        Dim InclinedFactor As Double

        Dim ToeBaseResistanceClass As ToeBaseResistanceCalculator, Toe_Embed As Double

        ' Each toe factor starts at 1000, so a check that is switched off or never reached leaves
        ' a value that is not below 1.
        MyST.ToeFSpas = 1000
        MyST.ToeFSrot = 1000
        MyST.ToeFSembed = 1000
        MyST.ToeFS = 1000

        ' Supports with an angle from 80 to 100 are skipped. The rest count when they are active
        ' in stage MyN and attached to this wall at either end; each stores its node, found from
        ' its elevation Z, next to its index in MySP.
        For i1 = 0 To MySP.Count - 1
            If MySP(i1).Angle >= 80 And MySP(i1).Angle <= 100 Then
                Continue For
            End If

            If MySP(i1).IsActive(MyN) Then
                If MySP(i1).WallIndex = Windex Or MySP(i1).WallIndexEnd = Windex Then
                    MyAdd = MyAdd + 1
                    ReDim Preserve iToeBase_c(MyAdd)
                    ReDim Preserve R_ToeBase_c(MyAdd)
                    iToeBase_c(MyAdd) = Find_iAtEL(MyW, MySP(i1).Z)
                    M = MyW.RES.EL(iToeBase_c(MyAdd))
                    R_ToeBase_c(MyAdd) = i1
                End If
            End If
        Next

        ' This count is taken before any merging of supports that share a node.
        MyST.ToeFS_CALC_TYPE = MyAdd + 1

        ' itemp is a working copy that the loop below shrinks to distinct nodes. The loop restarts
        ' after each removal because the array bound changes, so nodes 12, 30, 12 become 12, 30.
        ' With no supports the array is empty and nothing runs.
        ReDim itemp(MyAdd)
        For i1 = 0 To MyAdd
            itemp(i1) = iToeBase_c(i1)
        Next

        'supports at the same node are represented by one toe base
        Do
            RestartCheck = False
            NumDistinct = itemp.GetUpperBound(0)
            For i1 = 0 To NumDistinct - 1
                For i2 = i1 + 1 To NumDistinct
                    If itemp(i1) = itemp(i2) Then
                        For i3 = i2 To NumDistinct - 1
                            itemp(i3) = itemp(i3 + 1)
                        Next
                        ReDim Preserve itemp(NumDistinct - 1)
                        RestartCheck = True
                        Exit For
                    End If
                Next
                If RestartCheck Then Exit For
            Next
        Loop While RestartCheck

        ' VBcounter(k) ends as the number of extra supports at distinct node k: it starts at -1,
        ' so a node with a single support gives 0.
        NumDistinct = itemp.GetUpperBound(0)
        ReDim VBcounter(NumDistinct)
        For i1 = 0 To NumDistinct
            VBcounter(i1) = -1
        Next

        ' Merging happens only when duplicates were removed. VB(k, j) lists the MySP index of each
        ' support at distinct node k, and VBss is the widest row. Each merged base keeps its first
        ' support in R_ToeBase_c, and VB and VBcounter are reused at the end to split the
        ' reaction.
        If NumDistinct < MyAdd Then
            For i1 = 0 To NumDistinct
                For i2 = 0 To MyAdd
                    If itemp(i1) = iToeBase_c(i2) Then
                        VBcounter(i1) = VBcounter(i1) + 1
                    End If
                Next
            Next

            VBss = 0
            For i1 = 0 To NumDistinct
                If VBcounter(i1) > VBss Then VBss = VBcounter(i1)
            Next

            ReDim VB(NumDistinct, VBss)
            For i1 = 0 To NumDistinct
                List_VBsame = 0
                For i2 = 0 To MyAdd
                    If itemp(i1) = iToeBase_c(i2) Then
                        VB(i1, List_VBsame) = R_ToeBase_c(i2)
                        List_VBsame = List_VBsame + 1
                    End If
                Next
            Next

            ReDim iToeBase_c(NumDistinct)
            ReDim R_ToeBase_c(NumDistinct)
            For i1 = 0 To NumDistinct
                iToeBase_c(i1) = itemp(i1)
                R_ToeBase_c(i1) = CInt(VB(i1, 0))
            Next
            MyAdd = NumDistinct
        End If

        ' Exchange sort into ascending node index; the support index is swapped along with its
        ' node so each pair stays aligned.
        For i2 = 0 To MyAdd
            For i3 = i2 To MyAdd
                If iToeBase_c(i2) > iToeBase_c(i3) Then
                    temp1 = iToeBase_c(i2)
                    temp0 = R_ToeBase_c(i2)
                    iToeBase_c(i2) = iToeBase_c(i3)
                    R_ToeBase_c(i2) = R_ToeBase_c(i3)
                    iToeBase_c(i3) = temp1
                    R_ToeBase_c(i3) = temp0
                End If
            Next
        Next

        ' Ymin is the lower of the last left-surface point and the first right-surface point,
        ' lowered further to ELpass when the wall instance uses it. It is passed to the line-load
        ' and pressure placement.
        i2 = MyST.SurfaceL.GetUpperBound(0)
        Ymin = Math.Min(MyST.SurfaceL(i2).Y, MyST.SurfaceR(0).Y)
        If MyWinst.UseElPass Then Ymin = Math.Min(Ymin, MyWinst.ELpass)

        iWithVirtual = 0
        Numnodes = MyW.Nd
        ' Node arrays run from 0 to MyW.Nd inclusive. AP will hold the point forces that cancel
        ' the base reactions when shear is integrated.
        ReDim Vtemp(Numnodes), Dxtemp(Numnodes), Wy(Numnodes), P(Numnodes), VIVB(Numnodes), AP(Numnodes), MFemb(Numnodes), SCant(Numnodes), DXCant(Numnodes), Ecantslopedeflectend(Numnodes)
        iSwiwtchToVirtual = False

        'Add the Distributed Line Loads
        Place_LineLoadQ(MyN, VIVB, MyW, MyST, MyGWT, MyB, Ymin, DR_Side, Windex, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)

        Array_TransferSingleRowToDoubleArray(VIVB, MyW.QL, MyN)

        If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then UseRankineReductionPushB = True

        ' FR_Water starts at 1 and is capped by the wave factor, so it can only lower the water
        ' factor: a wave factor of 1.3 leaves 1, while 0.9 gives 0.9.
        FR_Water = 1
        FloodFactorR = 1

        WaveFactor = TempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MyST.Water.WavesAreFloodLoads, MyST.FloodSettings.IsCoastal())
        FloodFactor = TempUserCode.S(SoilCase1).ReturnFloodWallFactor(MyST.FloodSettings.IsCoastal(), MyST.Water.WaterFlowAreFloodLoads)
        FR_Water = Math.Min(WaveFactor, FR_Water)
        FloodFactorR = TempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MyST.FloodSettings.IsCoastal(), MyST.Water.WaterFlowAreFloodLoads)

        IGNORE_POINT_Loads = ReturnIgnorePointForFHWAwater(MyST, MyW, MyN)

        Place_TotalPres(MyN, MyW, Wy, P, Ymin, DR_Side, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, MyTotalWaterTable, UseRankineReductionPushB, WaveFactor, FR_Water, FloodFactor, FloodFactorR, IGNORE_POINT_Loads)

        Pass_WL_ToWall(MyW, MyN, Wy, P)

        For i1 = 0 To MyW.Nd
            Wy(i1) = Math.Round(Wy(i1), 4)
            P(i1) = Math.Round(P(i1), 4)
        Next

        ' When iSwiwtchToVirtual comes back True, the code below ends the beam at the last real
        ' support and treats the wall under it as a cantilever.
        VBelowExcav = Find_VirtualBaseBelowExcavation(MyW, MyN, DR_Side, Numnodes, Wy, P, MyXML, OptRecordXML, iSwiwtchToVirtual, DS.ProjectInfo)

        ' A support whose node lies below the virtual base is cut off together with every later
        ' one, since the list is sorted. If that leaves no supports, the stage is left unsolved
        ' here.
        For i1 = 0 To MyAdd
            If iToeBase_c(i1) > VBelowExcav Then
                MyAdd = i1 - 1
                ReDim Preserve iToeBase_c(MyAdd)
                ReDim Preserve R_ToeBase_c(MyAdd)

                Exit For
            End If
        Next

        If MyAdd < 0 Then
            Exit Sub
        End If

        ' B0 is the last base index of the span arrays. If the last support sits on the virtual
        ' base it closes the beam, and iWithVirtual=1 stops the span loops there. If it sits
        ' above, the virtual base is appended with support index -1, so B0 becomes MyAdd+1 while
        ' MyAdd still counts only real supports.
        If (iToeBase_c(MyAdd) = VBelowExcav) Then
            If iSwiwtchToVirtual = False Then
                If VBelowExcav <= MyW.Nd Then
                    B0 = MyAdd
                    iWithVirtual = 1
                End If
            Else
                B0 = MyAdd
            End If
        ElseIf ((iToeBase_c(MyAdd) < VBelowExcav) And (iSwiwtchToVirtual = False)) Then
            B0 = MyAdd + 1
            ReDim Preserve iToeBase_c(MyAdd + 1)
            ReDim Preserve R_ToeBase_c(MyAdd + 1)
            iToeBase_c(MyAdd + 1) = VBelowExcav
            R_ToeBase_c(MyAdd + 1) = -1
        End If

        If iSwiwtchToVirtual Then
            B0 = MyAdd
        End If

        ' SpanL(k) is the span between bases k and k+1, and the other arrays hold one value per
        ' base. Bases at elevations 10, 6 and 1 give spans 4 and 5, which are scaled by
        ' InclinedFactor on an inclined wall.
        Dim SpanL(MyAdd), Q(B0), A(B0), B(B0), Toe(B0), ELtoe(B0), Rs(B0), Ms(B0), CarryB(B0), CarryToe(B0), Sspan(B0), Mcant(B0), VmBot(B0), VmTop(B0), Mtemp(B0) As Double

        For i1 = 0 To B0
            ELtoe(i1) = MyW.RES.EL(iToeBase_c(i1))
        Next

        For i1 = 1 To B0
            SpanL(i1 - 1) = ELtoe(i1 - 1) - ELtoe(i1)
        Next

        InclinedFactor = 1
        If MyWinst.WallIsInclined Then
            InclinedFactor = 1 / ReturnWallInclinedCosSine(MyWinst)
            For i1 = 1 To B0
                SpanL(i1 - 1) = SpanL(i1 - 1) * InclinedFactor
            Next
        End If

        ' Q and A are the release factors at each base for the moment from the span above (B) and
        ' below (Toe). The top base is released into its span below so the cantilever moment is
        ' balanced there. Every other base stays fixed, unless the switch releases the last base
        ' into the span above it.
        Q(0) = 0
        A(0) = 1
        For i1 = 1 To MyAdd
            Q(i1) = 0 : A(i1) = 0
        Next

        If (iSwiwtchToVirtual = True) Then
            Q(MyAdd) = 1 : A(MyAdd) = 0
        Else
            Q(B0) = 0 : A(B0) = 0
        End If

        Try
            ' B(0) takes the moment from Mtop_about_i over nodes 0 to the first base; if that call
            ' fails the top is taken as carrying none.
            B(0) = Mtop_about_i(iToeBase_c(0), 0, MyW, VIVB, Wy, P, 0, DR_Side, MyWinst)
        Catch ex As Exception
            B(0) = 0
        End Try

        ' Toe(k) is the fixed-end moment at the top of span k and B(k+1) the one at its bottom,
        ' both taken over the span's node range. If the loop reaches past the arrays, the handler
        ' repeats it over one span fewer.
        If Not (iSwiwtchToVirtual) Then
            Try
                For i1 = 0 To MyAdd - iWithVirtual
                    Toe(i1) = FX_M1N(MyN, Wy, P, VIVB, iToeBase_c(i1), iToeBase_c(i1 + 1), MyW)
                    Toe(i1) = FX_M1(MyN, Wy, P, VIVB, iToeBase_c(i1), iToeBase_c(i1 + 1), MyW, MyWinst)
                Next
            Catch ex As Exception
                For i1 = 0 To MyAdd - 1
                    Toe(i1) = FX_M1N(MyN, Wy, P, VIVB, iToeBase_c(i1), iToeBase_c(i1 + 1), MyW)
                    Toe(i1) = FX_M1(MyN, Wy, P, VIVB, iToeBase_c(i1), iToeBase_c(i1 + 1), MyW, MyWinst)
                Next
            End Try
        Else
            For i1 = 0 To MyAdd - 1
                Toe(i1) = FX_M1N(MyN, Wy, P, VIVB, iToeBase_c(i1), iToeBase_c(i1 + 1), MyW)
                Toe(i1) = FX_M1(MyN, Wy, P, VIVB, iToeBase_c(i1), iToeBase_c(i1 + 1), MyW, MyWinst)
            Next
        End If

        ' In the switched case the last base gets the moment of the wall below it as its Toe term,
        ' so releasing that base balances the cantilever.
        If (iSwiwtchToVirtual = False) Then
            Toe(B0) = 0
        Else
            Try
                Toe(B0) = Mbot_about_i(iToeBase_c(B0), MyW.Nd, MyW, VIVB, Wy, P, 0, DR_Side, MyWinst)
                V1 = Mbot_about_i(iToeBase_c(B0), MyW.Nd, MyW, VIVB, Wy, P, 0, DR_Side, MyWinst)
            Catch ex As Exception

            End Try
        End If

        For i1 = 1 To B0
            B(i1) = FX_M2N(MyN, Wy, P, VIVB, iToeBase_c(i1 - 1), iToeBase_c(i1), MyW)
            B(i1) = FX_M2(MyN, Wy, P, VIVB, iToeBase_c(i1 - 1), iToeBase_c(i1), MyW)
        Next

        B(1) = 0

        ' First balancing step: a released end takes the negative of its base's unbalanced moment,
        ' so a base with A=1 or Q=1 ends with zero net moment.
        For i1 = 0 To B0
            Addition = B(i1) + Toe(i1)

            Rs(i1) = -Q(i1) * Addition
            Ms(i1) = -A(i1) * Addition
            B(i1) = B(i1) + Rs(i1)
            Toe(i1) = Toe(i1) + Ms(i1)
        Next

        ' Moment distribution with a carry-over factor of 1/2: half of each balancing moment moves
        ' to the far end of its span and is balanced again. The number of passes is fixed with no
        ' convergence test. For example, B(0)=8 and Toe(0)=-2 leave 6 unbalanced, so Ms(0)=-6,
        ' Toe(0) becomes -8 and -3 is carried to B(1).
        If Not (iSwiwtchToVirtual) Then
            For i2 = 1 To 150

                For i1 = 0 To MyAdd - iWithVirtual
                    CarryB(i1 + 1) = Ms(i1) / 2.0#
                    CarryToe(i1) = Rs(i1 + 1) / 2.0#
                    B(i1 + 1) = B(i1 + 1) + CarryB(i1 + 1)
                    Toe(i1) = Toe(i1) + CarryToe(i1)
                Next

                For i1 = 0 To B0
                    Addition = CarryB(i1) + CarryToe(i1)
                    Rs(i1) = -Q(i1) * Addition
                    Ms(i1) = -A(i1) * Addition
                    B(i1) = B(i1) + Rs(i1)
                    Toe(i1) = Toe(i1) + Ms(i1)
                Next

            Next

        Else

            For i2 = 1 To 50

                For i1 = 0 To MyAdd - 1
                    CarryB(i1 + 1) = Ms(i1) / 2.0#
                    CarryToe(i1) = Rs(i1 + 1) / 2.0#
                    B(i1 + 1) = B(i1 + 1) + CarryB(i1 + 1)
                    Toe(i1) = Toe(i1) + CarryToe(i1)
                Next

                For i1 = 0 To MyAdd
                    Addition = CarryB(i1) + CarryToe(i1)
                    Rs(i1) = -Q(i1) * Addition
                    Ms(i1) = -A(i1) * Addition
                    B(i1) = B(i1) + Rs(i1)
                    Toe(i1) = Toe(i1) + Ms(i1)
                Next

            Next
        End If

        ' Sspan(0) is the total load above the first base. Each node step adds the trapezoid
        ' resultant of its pressures times the step height, scaled by InclinedFactor, plus the
        ' point force at the node. Pressures 10 and 14 over a 0.5 step give 6.
        Try
            For i1 = 0 To iToeBase_c(0) - 1
                Sspan(0) = Sspan(0) + ((P(i1) + Wy(i1 + 1)) * InclinedFactor * (MyW.RES.EL(i1) - MyW.RES.EL(i1 + 1))) / 2 + VIVB(i1)
            Next

            Sspan(0) = Sspan(0) + VIVB(iToeBase_c(0)) 'because not doing parabol

        Catch ex As Exception
            Sspan(0) = 0
        End Try

        ' In the switched case Mcant(MyAdd) collects the same load sums for the wall below the
        ' last base.
        If (iSwiwtchToVirtual) Then
            Try
                For i1 = iToeBase_c(MyAdd) To MyW.Nd - 1
                    Mcant(MyAdd) = Mcant(MyAdd) + ((P(i1) + Wy(i1 + 1)) * InclinedFactor * (MyW.RES.EL(i1) - MyW.RES.EL(i1 + 1))) / 2 + VIVB(i1)
                Next
                Mcant(0) = Mcant(0) + VIVB(iToeBase_c(MyAdd)) 'because not doing parabol
            Catch ex As Exception

            End Try
        End If

        ' For each span, M is its total load. The upper base's Mcant is the span moment from
        ' Mtop_about_i divided by the span length, and the rest goes to the lower base as Sspan. A
        ' load of 10 with moment 40 over span 5 gives 8 at the upper base and 2 at the lower.
        For MyNumber = 1 To B0
            M = 0

            For i1 = iToeBase_c(MyNumber - 1) To iToeBase_c(MyNumber) - 1
                M = M + ((P(i1) + Wy(i1 + 1)) * InclinedFactor * (MyW.RES.EL(i1) - MyW.RES.EL(i1 + 1))) / 2 + VIVB(i1)
            Next

            Mtop_about_0 = Mtop_about_i(iToeBase_c(MyNumber), iToeBase_c(MyNumber - 1), MyW, VIVB, Wy, P, 0, DR_Side, MyWinst)
            Mcant(MyNumber - 1) = Mtop_about_0 / SpanL(MyNumber - 1)

            Sspan(MyNumber) = M - Mcant(MyNumber - 1)
        Next

        ' Only the end moments at the top base are kept, plus those at the last base in the
        ' switched case. Zeroing the rest makes the interior spans act as simple spans, and each
        ' span's end-moment sum M1 then shifts shear between its ends: Toe(0)=12 over a span of 4
        ' gives -3 at the top and +3 at the bottom.
        If Not (iSwiwtchToVirtual) Then
            For MyNumber = 1 To B0
                B(MyNumber) = 0
                Toe(MyNumber) = 0
            Next

            ' When B0 equals MyAdd the last pass indexes past B, and the handler repeats the loop
            ' over MyAdd spans.
            Try
                For MyNumber = 0 To MyAdd
                    M1 = Toe(MyNumber) + B(MyNumber + 1)

                    VmTop(MyNumber) = -M1 / SpanL(MyNumber)
                    VmBot(MyNumber + 1) = M1 / SpanL(MyNumber)
                Next
            Catch ex As Exception
                For MyNumber = 0 To MyAdd - 1
                    M1 = Toe(MyNumber) + B(MyNumber + 1)

                    VmTop(MyNumber) = -M1 / SpanL(MyNumber)
                    VmBot(MyNumber + 1) = M1 / SpanL(MyNumber)
                Next
            End Try

        Else

            For MyNumber = 1 To MyAdd - 1
                B(MyNumber) = 0
                Toe(MyNumber) = 0
            Next

            For MyNumber = 0 To MyAdd - 1
                M1 = Toe(MyNumber) + B(MyNumber + 1)

                VmTop(MyNumber) = -M1 / SpanL(MyNumber)
                VmBot(MyNumber + 1) = M1 / SpanL(MyNumber)
            Next

        End If

        ' Mtemp(k) is the total reaction at base k: its shares of the spans above and below plus
        ' the end-moment corrections.
        For MyNumber = 0 To B0
            Mtemp(MyNumber) = Sspan(MyNumber) + Mcant(MyNumber) + VmTop(MyNumber) + VmBot(MyNumber)
        Next

        Mtemp(0) = Sspan(0) + Mcant(0) + VmTop(0)

        For i1 = 0 To B0
            AP(iToeBase_c(i1)) = -Mtemp(i1) 'makes all 0 net shear
        Next

        ' The loop below stops at MyAdd, which leaves out an appended virtual base whose support
        ' index is -1.
        RedistributeSharedReactions(R_ToeBase_c, MySP, Mtemp)

        For i1 = 0 To MyAdd
            Place_SupportReaction(MyN, MySP(R_ToeBase_c(i1)), MyW.S, Mtemp(i1), DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions,
                                  MyWinst, DS.ProjectInfo)
        Next

        ' Shear comes from the loads plus AP, and moment is then integrated span by span. The
        ' first part runs from the top node to the first base, whose value T is the cantilever
        ' moment kept for the toe checks. Each later span's lower base is forced to zero, and the
        ' first base is set back to T after the next span is placed.
        Place_Shear(MyN, MyW, Vtemp, Dxtemp, Wy, P, VIVB, AP, MyWinst)

        Place_MomentFromNodeToNode(MyN, MyW, MFemb, Vtemp, Dxtemp, Wy, P, VIVB, 0, iToeBase_c(0), MyWinst)

        T = MFemb(iToeBase_c(0))

        If iToeBase_c.GetUpperBound(0) > 0 Then
            Place_MomentFromNodeToNode(MyN, MyW, MFemb, Vtemp, Dxtemp, Wy, P, VIVB, iToeBase_c(0), iToeBase_c(1), MyWinst)
            MFemb(iToeBase_c(1)) = 0
            MFemb(iToeBase_c(0)) = T
        End If

        If iToeBase_c.GetUpperBound(0) > 1 Then

            For MyNumber = 1 To iToeBase_c.GetUpperBound(0) - 1
                Place_MomentFromNodeToNode(MyN, MyW, MFemb, Vtemp, Dxtemp, Wy, P, VIVB, iToeBase_c(MyNumber), iToeBase_c(MyNumber + 1), MyWinst)

                MFemb(iToeBase_c(MyNumber + 1)) = 0
            Next

        End If

        ' The sign of every moment is flipped before the moments are used to set up the wall
        ' stiffness.
        For i1 = 0 To MyW.RES.EL.GetUpperBound(0)
            MFemb(i1) = -MFemb(i1)
        Next

        SetUpWallEI(MyW, MyN, MFemb, MyU, DS, DS.GetWallSection(Windex, P3), DS.UseRT_Wall(Windex), Windex, P3)

        ' Without the switch, loads and results below the virtual base are cleared when at least
        ' two nodes lie beneath it, so that part adds nothing to slope or deflection.
        If Not (iSwiwtchToVirtual) Then

            If VBelowExcav + 1 < MyW.Nd Then

                P(VBelowExcav) = 0
                Dxtemp(VBelowExcav) = 0

                For i1 = VBelowExcav + 1 To MyW.Nd
                    'makes the cant wall not do anything
                    Wy(i1) = 0
                    P(i1) = 0
                    Vtemp(i1) = 0
                    Dxtemp(i1) = 0
                    VIVB(i1) = 0
                    MFemb(i1) = 0
                Next
            End If

            Place_CantSlope(MyN, MyW, SCant, MFemb, Vtemp, Dxtemp, Wy, P, VIVB, DS.ProjectInfo, MyWinst)
            Place_CantDeflections(MyN, MyW, DXCant, Ecantslopedeflectend, SCant, MFemb, Vtemp, Dxtemp, Wy, P, VIVB, DS.ProjectInfo, MyWinst)
            ' Cantilever deflections are realigned against the virtual base and then between
            ' consecutive bases from the bottom up.
            Reallign_DX(MyN, MyW, VBelowExcav, iToeBase_c(0), DXCant, 0, 0, False, True, False)
            Reallign_DX(MyN, MyW, VBelowExcav, iToeBase_c(MyAdd), DXCant, 0, 0, False, True, False)

            For i1 = MyAdd To 1 Step -1
                Reallign_DX(MyN, MyW, iToeBase_c(i1), iToeBase_c(i1 - 1), DXCant, 0, 0, False, True, False)
            Next

            ' NewM(k) is span k's peak moment in the driving direction, and multiplying by DR_Side
            ' both before the Max and after it keeps the sign. With DR_Side=-1 and moments -30 and
            ' 10, the products 30 and -10 give 30, which is stored as -30. At 10 percent the
            ' span's upper base target is then 3, while the first base keeps its cantilever
            ' moment.
            Dim NewM(), ToeAbovExcavBase() As Double
            ReDim NewM(MyAdd), ToeAbovExcavBase(MyAdd + 1)
            For i1 = B0 - 1 To 0 Step -1
                For i3 = iToeBase_c(i1 + 1) To iToeBase_c(i1) Step -1
                    'this is to eliminate the cantilever portion of the net
                    NewM(i1) = Math.Max(MFemb(i3) * DR_Side, NewM(i1))
                Next

                NewM(i1) = NewM(i1) * DR_Side

                ToeAbovExcavBase(i1) = -MyST.WallBeam_NegativeMomentPercent * NewM(i1) / 100
            Next

            ToeAbovExcavBase(0) = MFemb(iToeBase_c(0))

            ' Reallign_M adjusts Pa between each span's target end moments, from the bottom span
            ' up. Each span's nodes are copied back into MFemb, and interior bases are then zeroed
            ' in Pa.
            Array_Copy(MFemb, Pa, -1)

            For i1 = B0 - 1 To 0 Step -1

                Reallign_M(MyN, MyW, iToeBase_c(i1 + 1), iToeBase_c(i1), Pa, ToeAbovExcavBase(i1 + 1), ToeAbovExcavBase(i1))

                For i3 = iToeBase_c(i1 + 1) To iToeBase_c(i1) Step -1
                    MFemb(i3) = Pa(i3)
                Next

                If i1 > 0 Then
                    'Set to Zero
                    Pa(iToeBase_c(i1)) = 0
                End If
            Next

        Else

            'reallign moment
            Place_MomentFromNodeToNode(MyN, MyW, MFemb, Vtemp, Dxtemp, Wy, P, VIVB, MyW.Nd, iToeBase_c(MyAdd), MyWinst)

            ' In the switched case moment is first integrated from the bottom node up to the last
            ' base, and deflections are then realigned from that base upward. A failing
            ' realignment shows its exception text and the loop carries on.
            Place_CantSlope(MyN, MyW, SCant, MFemb, Vtemp, Dxtemp, Wy, P, VIVB, DS.ProjectInfo, MyWinst)
            Place_CantDeflections(MyN, MyW, DXCant, Ecantslopedeflectend, SCant, MFemb, Vtemp, Dxtemp, Wy, P, VIVB, DS.ProjectInfo, MyWinst)
            If MyAdd > 0 Then Reallign_DX(MyN, MyW, iToeBase_c(B0), iToeBase_c(MyAdd - 1), DXCant, 0, 0, False, True, True)

            If MyAdd - 1 >= 1 Then
                For i1 = MyAdd - 1 To 1 Step -1
                    Try
                        Reallign_DX(MyN, MyW, iToeBase_c(i1), iToeBase_c(i1 - 1), DXCant, 0, 0, False, True, False)
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                Next
            End If

        End If

        ' Toe_Embed is set only when base resistance is enabled, otherwise it stays 0; it is
        ' passed to the passive checks.
        If MyST.UseBaseResistanceInToeFS Then
            ToeBaseResistanceClass = New ToeBaseResistanceCalculator
            Toe_Embed = ToeBaseResistanceClass.BaseResistance(MyN, MyST, MyW, DS, MyB, Windex, MySoils, TempUserCode, MyXML, True, MyWinst, P3)
        End If

        Try

            ' The rotation check works about the last real base and the excavation elevation.
            If MyST.Use_FS_ROT = True Then

                MyST.ToeFSrot = FS_Toe_MULTI(MyN, MyW, MyST, DR_Side, iToeBase_c(MyAdd), VIVB, MyW.RES.EL(MyW.RES.iExc(MyN)), M, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, MyTotalWaterTable, MyST.ToeFSrot_Mdr, MyST.ToeFSrot_Mres,
                                             0,
                                             EchoString, MySpaceS, OptRecordXML, MyXML, UseRankineReductionPushB, MyWinst, DS.ProjectInfo, 0)
            End If

            ' The passive check needs a nonzero reaction at the bottom base. In the switched case
            ' it uses the node midway between the last base and the excavation node: 40 and 25
            ' give 65/2 = 32.5, which CInt rounds to 32.
            If Not (iSwiwtchToVirtual) Then
                If ((MyST.Use_FS_PAS = True) And (Not (Mtemp(B0) = 0))) Then
                    MyST.ToeFSpas = FS_Toe_MULTI_PAS(MyN, MyW, MyST, DR_Side, iToeBase_c(MyAdd), VIVB, MyW.RES.EL(MyW.RES.iExc(MyN)), Mtemp(B0), iToeBase_c(B0), T, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES,
                        MyTotalWaterTable, MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres, EchoString, MySpaceS, OptRecordXML, MyXML, UseRankineReductionPushB, Toe_Embed, MyWinst, DS.ProjectInfo, 0)
                End If

            Else
                If MyST.Use_FS_PAS = True Then
                    i1 = CInt(Int(iToeBase_c(MyAdd) + MyW.RES.iExc(MyN)) / 2)
                    MyST.ToeFSpas = FS_Toe_MULTI_PAS_TOTAL(MyN, MyW, MyST, DR_Side, iToeBase_c(MyAdd), VIVB, MyW.RES.EL(MyW.RES.iExc(MyN)), i1, T, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES,
                        MyTotalWaterTable, MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres, EchoString, MySpaceS, OptRecordXML, MyXML, UseRankineReductionPushB, Toe_Embed, MyWinst, DS.ProjectInfo)
                End If
            End If

            ' When both checks run, the smaller factor governs and the required toe is the larger
            ' of T and M. With neither enabled ToeFS keeps 1000 and the stage does not fail, and
            ' any exception marks the stage failed with ToeFS 1.
            If MyST.Use_FS_PAS = True And MyST.Use_FS_ROT = True Then
                MyST.ToeFS = Math.Min(MyST.ToeFSpas, MyST.ToeFSrot)
                MyST.ReqToe = Math.Max(T, M)
            End If

            If MyST.Use_FS_PAS = True And MyST.Use_FS_ROT = False Then
                MyST.ToeFS = MyST.ToeFSpas
                MyST.ReqToe = T
            End If

            If MyST.Use_FS_PAS = False And MyST.Use_FS_ROT = True Then
                MyST.ToeFS = MyST.ToeFSrot
                MyST.ReqToe = M
            End If

            If MyST.ToeFS < 1 Then
                MyST.HasFailed = True
            Else
                MyST.HasFailed = False
            End If

        Catch ex As Exception
            MyST.ToeFS = 1
            MyST.HasFailed = True
        End Try

        ' Without the switch, Set_Value is given 0 for the nodes from the bottom base to the last
        ' node. Shear starts one node lower, and any error there is ignored.
        If Not (iSwiwtchToVirtual) Then
            Set_Value(0, iToeBase_c(B0), MyW.Nd, MFemb)
            Set_Value(0, iToeBase_c(B0), MyW.Nd, Dxtemp)

            Try
                Set_Value(0, iToeBase_c(B0) + 1, MyW.Nd, Vtemp)
            Catch ex As Exception

            End Try
        End If

        ' For stage MyN, shear goes into VI, Dxtemp into VJ, moment into M and the
        ' cantilever-based deflection into dx.
        For i1 = 0 To MyW.Nd
            MyW.RES.VI(i1, MyN) = Vtemp(i1)
            MyW.RES.VJ(i1, MyN) = Dxtemp(i1)
            MyW.RES.M(i1, MyN) = MFemb(i1)
            MyW.dx(i1, MyN) = DXCant(i1)
        Next

        ' MyAdd is recounted over all supports active in this stage, with no wall or angle filter.
        ' If that exceeds the distinct node count, each base's Mtemp is placed again, split evenly
        ' over the supports listed in VB for its node: 90 at a node with three supports gives 30
        ' each.
        NumDistinct = itemp.GetUpperBound(0)
        MyAdd = -1
        For i1 = 0 To MySP.Count - 1
            If MySP(i1).IsActive(MyN) = True Then
                MyAdd = MyAdd + 1
            End If
        Next

        'share the reaction of a toe base among the supports at the same node
        If MyAdd > NumDistinct Then

            For i1 = 0 To NumDistinct
                ' Nodes cut off below the virtual base are no longer in iToeBase_c and are
                ' skipped.
                i3 = Array.IndexOf(iToeBase_c, itemp(i1))
                If i3 < 0 Then Continue For
                M = MyW.RES.EL(iToeBase_c(i3))

                For i2 = 0 To VBcounter(i1)
                    RD = Mtemp(i3) / (VBcounter(i1) + 1)

                    Place_SupportReaction(MyN, MySP(CInt(VB(i1, i2))), MyW.S, RD, DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions, MyWinst, DS.ProjectInfo)
                Next
            Next

        End If
    End Sub

End Module
End Namespace
