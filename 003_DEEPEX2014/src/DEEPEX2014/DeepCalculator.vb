Imports DEEPEX2014
Imports GeometryLibNet
Imports MathNet.Numerics
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' in the analysis of the lagging element we can consider the contribution of a tieback that is located in the wall because this tie back applies not only a point load but also a distributed load
    ''' </summary>
    Public Sub FEM_Solution_WallAsLagging(ByVal MyN As Integer, ByRef MyWBASE As WallResults, ByRef MyST As Stage, ByRef MySP As List(Of Support), ByRef MyGWT As GroundWaterStageData, ByRef MyB As Boring, ByVal DR_Side As Integer, ByVal RS_Side As Integer, ByRef MyU As Integer, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByVal FSeffectActions As Double, ByRef Winst As WallInstance, ByVal OptPassDX As Boolean)
        Dim MyWALL As New WallResults
        MyWBASE.CopyTo(MyWALL, True, True, True, True)
        Dim SupCount As Integer = -1, i As Integer, j As Integer, k As Integer, LL As Integer, UL As Integer, Ul2 As Integer, j_max As Double
        Dim ELM As Double
        Dim LogString As String = ""
        Dim Abotted_jIndex() As Integer, Abotted_AnchorIndex() As Integer
        Dim IsNetAnalysis As Boolean = UseNetWaterMethod(MyST, TempUserCode.S(SoilCase1))
        For i = 0 To MySP.Count - 1 'anchors count
            ' Supports whose angle lies between 80 and 100 inclusive are never treated as span
            ' supports.
            If (MySP(i).Angle >= 80) And MySP(i).Angle <= 100 Then Continue For
            If MySP(i).IsActive(MyN) = True Then
                If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                    SupCount = SupCount + 1
                    ' Both arrays grow together, so entry k of one always belongs to entry k of
                    ' the other.
                    ReDim Preserve Abotted_jIndex(SupCount), Abotted_AnchorIndex(SupCount)
                    Abotted_jIndex(SupCount) = Find_iAtEL(MyWALL, MySP(i).Z)
                    ELM = MyWALL.RES.EL(Abotted_jIndex(SupCount))
                    'assume that all anchors are connected to the wall so no need to de connect this point from active spring list
                    Abotted_AnchorIndex(SupCount) = i

                    LogString = LogString + CStr(i) + " ," + CStr(Abotted_jIndex(SupCount)) + vbNewLine
                End If
            End If
        Next i
        ' Set from the support count before supports sharing a node are merged.
        MyST.ToeFS_CALC_TYPE = SupCount + 1
        Dim Ubn(SupCount) As Integer
        For j = 0 To SupCount
            Ubn(j) = Abotted_jIndex(j)
        Next j
' After each removal the scan restarts because the indices have shifted. The first occurrence is
' kept and the order is preserved. With no supports Ubn is empty and nothing runs.
Again:
        UL = Ubn.GetUpperBound(0)
        For j = 0 To UL - 1
            For k = j + 1 To UL
                If Ubn(j) = Ubn(k) Then
                    For q = k To UL - 1
                        Ubn(q) = Ubn(q + 1)
                    Next
                    ReDim Preserve Ubn(UL - 1)
                    GoTo Again
                End If
            Next
        Next
        UL = Ubn.GetUpperBound(0)
        Dim CountUbn(UL) As Integer 'how many element connected at the element
        For j = 0 To UL
            CountUbn(j) = -1
        Next j
        ' When several supports share a node, only the first anchor found there keeps its index.
        ' CountUbn starts at -1, so it holds the number of extra supports, e.g. 1 for two anchors
        ' on one node.
        If UL < SupCount Then 'somewhere overlapping occurs
            For j = 0 To UL
                For k = 0 To SupCount
                    If Ubn(j) = Abotted_jIndex(k) Then
                        CountUbn(j) = CountUbn(j) + 1
                    End If
                Next k
            Next j
            Dim UlU_MAX As Integer = 0
            For j = 0 To UL
                If CountUbn(j) > UlU_MAX Then UlU_MAX = CountUbn(j)
            Next j
            Dim Debug_Bottom_AnchNo(UL, UlU_MAX) As Double
            For j = 0 To UL
                k = 0
                For q = 0 To SupCount
                    If Ubn(j) = Abotted_jIndex(q) Then '
                        Debug_Bottom_AnchNo(j, k) = Abotted_AnchorIndex(q)
                        k = k + 1
                    Else

                    End If
                Next q

            Next j

            ReDim Abotted_jIndex(UL), Abotted_AnchorIndex(UL)
            For j = 0 To UL
                Abotted_jIndex(j) = Ubn(j)
                Abotted_AnchorIndex(j) = Debug_Bottom_AnchNo(j, 0)
            Next j
            SupCount = UL
        End If
        ' Sort by node index and swap the anchor index in step so each pair stays matched. The
        ' spans below are EL(i - 1) - EL(i), taken in this order.
        For j = 0 To SupCount - 1
            For k = j + 1 To SupCount
                If Abotted_jIndex(j) > Abotted_jIndex(k) Then
                    LL = Abotted_jIndex(j)
                    Ul2 = Abotted_AnchorIndex(j)
                    Abotted_jIndex(j) = Abotted_jIndex(k)
                    Abotted_AnchorIndex(j) = Abotted_AnchorIndex(k)
                    Abotted_jIndex(k) = LL
                    Abotted_AnchorIndex(k) = Ul2
                End If
            Next k
        Next j
        If DR_Side <= 0 Then ''the following are NOT needed in the case now, they will be needed when we put the PASSIVE springs back!
            'this is for DR_Side
            'this consider the forces above the passive spring to be carried by this spring
            'this forces is normal to the wall .~!
            For j = 0 To SupCount - 1
                ' LL and UL come back equal when both searches land on the same active spring;
                ' that span is skipped. A -1 from either search also skips it.
                LL = FindPTActiveFromPT(MyWALL, MyN, Abotted_jIndex(j), -1)
                UL = FindPTActiveFromPT(MyWALL, MyN, Abotted_jIndex(j + 1), -1)
                If LL >= 0 And UL >= 0 Then
                    If LL <> UL Then
                        ELM = MyWALL.RES.EL(LL) - MyWALL.RES.EL(UL)
                        ' The guard below holds only when the two Fr values add up to more than
                        ' zero, since PI/4 - a + PI/4 - b < PI/2 reduces to a + b > 0. For
                        ' example, Fr 0.3 and 0.3 give 0.971 < 1.571, so the springs are
                        ' rewritten.
                        Dim LLFr As Double = System.Math.PI / 4 - MyWALL.SpLJ(LL).Fr(MyN)
                        Dim ULFr As Double = System.Math.PI / 4 - MyWALL.SpLJ(UL).Fr(MyN)
                        Dim LLPlusULFR As Double = LLFr + ULFr
                        If LLPlusULFR < System.Math.PI / 2 Then
                            ' m_max and n_max both come out as SvL(UL) - SvL(LL). For example, SvL
                            ' 20 at LL and 50 at UL over ELM 3 give j_max 10 and m_max 30.
                            j_max = (MyWALL.SvL(UL, MyN) - MyWALL.SvL(LL, MyN)) / ELM 'tan of the slope
                            Dim k_max As Double = ELM / 2 * System.Math.Tan(LLPlusULFR) 'this tells us were the angle would reach
                            Dim m_max As Double = j_max * ELM
                            Dim n_max As Double = j_max * ELM
                            Dim mm_max As Double = 0.5 * ELM
                            MyWALL.SpLJ(LL).R(MyN) = 0
                            For jj = LL + 1 To UL - 1
                                Dim Dist_UL2_J_Aij As Double = (MyWALL.RES.EL(LL) - MyWALL.RES.EL(jj))
                                ' Up to mid-gap the distance is measured from LL. Past mm_max it
                                ' is measured again from mid-gap, e.g. ELM 4 and distance 3 give
                                ' (3 - 2) * m_max / 2.
                                If Dist_UL2_J_Aij <= mm_max Then
                                    MyWALL.SpLI(jj).R(MyN) = Dist_UL2_J_Aij * m_max / mm_max
                                    MyWALL.SpLJ(jj).R(MyN) = Dist_UL2_J_Aij * n_max / mm_max
                                Else
                                    MyWALL.SpLI(jj).R(MyN) = (Dist_UL2_J_Aij - mm_max) * m_max / mm_max
                                    MyWALL.SpLJ(jj).R(MyN) = (Dist_UL2_J_Aij - mm_max) * n_max / mm_max
                                End If
                            Next jj
                            MyWALL.SpLI(UL).R(MyN) = 0
                        End If
                    End If
                End If
            Next j
        Else
            For j = 0 To SupCount - 1
                LL = FindPTActiveFromPT(MyWALL, MyN, Abotted_jIndex(j), 1)
                UL = FindPTActiveFromPT(MyWALL, MyN, Abotted_jIndex(j + 1), 1)
                'this might change into the distance to the head of the fem_soil elemnt
                If LL >= 0 And UL >= 0 Then
                    If LL <> UL Then
                        ELM = MyWALL.RES.EL(LL) - MyWALL.RES.EL(UL)
                        ' On this side each Fr is halved first, so the guard reduces to (a + b) /
                        ' 2 > 0, which is the same sign test as on the DR side.
                        Dim LLFr As Double = System.Math.PI / 4 - MyWALL.SpRJ(LL).Fr(MyN) / 2
                        Dim ULFr As Double = System.Math.PI / 4 - MyWALL.SpRJ(UL).Fr(MyN) / 2
                        Dim LLPlusULFR As Double = LLFr + ULFr
                        If LLPlusULFR < System.Math.PI / 2 Then
                            j_max = (MyWALL.SvR(UL, MyN) - MyWALL.SvR(LL, MyN)) / ELM 'tan of the slope
                            Dim k_max As Double = ELM / 2 * System.Math.Tan(LLPlusULFR) 'this tells us were the angle would reach
                            Dim m_max As Double = j_max * ELM
                            Dim n_max As Double = j_max * ELM
                            Dim mm_max As Double = 0.5 * ELM
                            MyWALL.SpRJ(LL).R(MyN) = 0
                            For jj = LL + 1 To UL - 1
                                Dim Dist_UL2_J_Aij As Double = (MyWALL.RES.EL(LL) - MyWALL.RES.EL(jj))
                                If Dist_UL2_J_Aij <= mm_max Then
                                    MyWALL.SpRI(jj).R(MyN) = Dist_UL2_J_Aij * m_max / mm_max
                                    MyWALL.SpRJ(jj).R(MyN) = Dist_UL2_J_Aij * n_max / mm_max
                                Else
                                    MyWALL.SpRI(jj).R(MyN) = (Dist_UL2_J_Aij - mm_max) * m_max / mm_max
                                    MyWALL.SpRJ(jj).R(MyN) = (Dist_UL2_J_Aij - mm_max) * n_max / mm_max
                                End If
                            Next jj
                            MyWALL.SpRI(UL).R(MyN) = 0

                        End If
                    End If
                End If
            Next j
        End If
        LL = MyST.SurfaceL.GetUpperBound(0)
        ' ElPass is the lower of the two ground surfaces at the wall; the instance value can only
        ' lower it further.
        Dim ElPass As Double = System.Math.Min(MyST.SurfaceL(LL).Y, MyST.SurfaceR(0).Y)
        If Winst.UseElPass Then ElPass = System.Math.Min(ElPass, Winst.ELpass)
        Dim iCase As Integer = 0
        UL = MyWALL.Nd()
        Dim MyV(UL), MyH(UL), MyT(UL), MyQ(UL), QL(UL), DX(UL), DY(UL) As Double
        Dim ReferToZero(UL) As Double
        Dim rotation_atELplus2(UL) As Double
        Dim y_Displ_atELplus2(UL) As Double
        Dim DR_WatStatus As Boolean = False
        'here we can add the loads of the water ABOVE the passive spring
        Place_LineLoadQ(MyN, ReferToZero, MyWALL, MyST, MyGWT, MyB, ElPass, DR_Side, Windex, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
        ' Store the line loads for stage MyN on MyWALL.QL; the local QL below is a separate array.
        Array_TransferSingleRowToDoubleArray(ReferToZero, MyWALL.QL, MyN)
        'suppose that it is wave load that we should design for. so we have everything as a driving force
        Dim Is_KINA_FHWA As Boolean = False
        If MyST.UndrainedAnalysis = eUndrainedFlow.eFHWA Then Is_KINA_FHWA = True
        Dim WaveFactorUnf As Double = 1.0, WaveFactorFav As Double = 1.0
        Dim FHWA_Wave As Double = TempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MyST.Water.WavesAreFloodLoads, MyST.FloodSettings.IsCoastal())
        Dim FHWA_Flow As Double = TempUserCode.S(SoilCase1).ReturnFloodWallFactor(MyST.FloodSettings.IsCoastal(), MyST.Water.WaterFlowAreFloodLoads)
        ' The unfavourable wave factor is capped at 1.0.
        WaveFactorUnf = System.Math.Min(FHWA_Wave, WaveFactorUnf)

        WaveFactorFav = TempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MyST.FloodSettings.IsCoastal(), MyST.Water.WaterFlowAreFloodLoads)

        Dim JK As Integer = ReturnIgnorePointForFHWAwater(MyST, MyWALL, MyN)
        Place_TotalPres(MyN, MyWALL, MyV, MyH, ElPass, DR_Side, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, IsNetAnalysis, Is_KINA_FHWA, FHWA_Wave, WaveFactorUnf, FHWA_Flow, WaveFactorFav, JK)

        'Apply changes the total pressures considering that the water levels are different across the retaining wall
        Pass_WL_ToWall(MyWALL, MyN, MyV, MyH)
        For j = 0 To MyWALL.Nd
            MyV(j) = System.Math.Round(MyV(j), 4)
            MyH(j) = System.Math.Round(MyH(j), 4)
        Next j
        'here we have to define the unknown for this new calculation!!!!
        'Ut_My_:My , Ut_My_:Mx , Ut_My_:Vi, Ut_My_:Vj ,Ut_My_ReactAnchor,
        'the row refer to the different element shear to be considered
        'The culumn are the different unknows
        Dim jExc As Integer = MyWALL.RES.iExc(MyN)
        Dim Elexc As Double = MyWALL.RES.EL(jExc)
        ' The first support found below the excavation node cuts the list there. This relies on
        ' the ascending sort above, so everything after it is also below.
        For j = 0 To SupCount
            If Abotted_jIndex(j) > jExc Then SupCount = j - 1 : ReDim Preserve Abotted_jIndex(SupCount), Abotted_AnchorIndex(SupCount) : Exit For
        Next j

        'we can find ut corresponding solution of the reactions.
        'if I enter the node that I exavate and the previous node. having an order of element I can say.
        Dim jStartUnknown As Integer
        ' If no support is left at or above jExc, return before any result is written, so MyWBASE
        ' keeps its values for stage MyN.
        If SupCount < 0 Then Exit Sub
        If Abotted_jIndex(SupCount) = jExc Then
            'this is the last terrain case when modelled by a mXn matix
            'jEXC here is the soil nodethat is lying on the top of the elevation of excavation, if this point are the last poin of wall ND (actually a node of a soil elment having wht we call , must be 15 and an anchor, sticking out. Then here iCase = 0 else iEXC not =Nd-??
            If Not DR_WatStatus Then
                If Not (jExc >= MyWALL.Nd) Then
                    jStartUnknown = SupCount
                    iCase = 1
                End If
            Else
                jStartUnknown = SupCount
            End If
        ElseIf Abotted_jIndex(SupCount) < jExc And Not DR_WatStatus Then
            'Using this case we want to make sure that jExc is stored also if there is no anchor there
            jStartUnknown = SupCount + 1
            ReDim Preserve Abotted_jIndex(jStartUnknown), Abotted_AnchorIndex(jStartUnknown)
            Abotted_jIndex(SupCount + 1) = jExc
            Abotted_AnchorIndex(SupCount + 1) = -1
        End If
        If DR_WatStatus Then jStartUnknown = SupCount 'Which means that there is no way that we have unknown below the excavation plane thus all the unknonws are accounted for in the V and H tot of the property
        Dim SpanL_x(SupCount) As Double
        Dim NewV_X(jStartUnknown), NewH_X(jStartUnknown), mI_xx(jStartUnknown), Reac(jStartUnknown), El_x(jStartUnknown), ArchimV_x(jStartUnknown) As Double
        Dim MI_DueToV(jStartUnknown), MI_DueToH(jStartUnknown), MI_DueToA_Anchor(jStartUnknown), MI_DueToQ_Load(jStartUnknown) As Double
        Dim ReacTop_x(jStartUnknown), ReacBot_x(jStartUnknown), ReacMomJ_x(jStartUnknown), ReacMomI_x(jStartUnknown), ReacTot_x(jStartUnknown) As Double
        Dim M_TOT_at_I As Double, ReacDue As Double, MomDue As Double
        For i = 0 To jStartUnknown
            El_x(i) = MyWALL.RES.EL(Abotted_jIndex(i))
        Next i
        For i = 1 To jStartUnknown
            SpanL_x(i - 1) = El_x(i - 1) - El_x(i)
        Next i
        Dim CosFactor As Double = 1.0
        If Winst.WallIsInclined Then
            ' On an inclined wall every span is stretched by 1 / ReturnWallInclinedCosSine, e.g. a
            ' return of 0.8 turns a span of 3.0 into 3.75.
            CosFactor = 1 / ReturnWallInclinedCosSine(Winst)
            For i = 1 To jStartUnknown
                SpanL_x(i - 1) = SpanL_x(i - 1) * CosFactor
            Next i
        End If
        ' Only the top support carries the factor 1, so the loop below leaves Reac(0) at
        ' -mI_xx(0). For example, mI_xx(0) 10 and Reac(0) 4 give MI_DueToH(0) -14 and Reac(0) -10.
        NewV_X(0) = 0
        NewH_X(0) = 1
        For i = 1 To SupCount
            NewV_X(i) = 0
            NewH_X(i) = 0
        Next i
        If DR_WatStatus Then
            NewV_X(SupCount) = 1
            NewH_X(SupCount) = 0
        Else
            NewV_X(jStartUnknown) = 0
            NewH_X(jStartUnknown) = 0
        End If
        'estrapolate the new V and H for resolving the reaction of the anchors
        Dim Fine = 0
        Try
            mI_xx(0) = Mtop_about_i(Abotted_jIndex(0), 0, MyWALL, ReferToZero, MyV, MyH, 0, DR_Side, Winst) 'if mi_xx(0)=0 means no application of any forces at the moment
        Catch ex As Exception
            mI_xx(0) = 0
        End Try
        If Not DR_WatStatus Then
            Try
                ' When iCase is 1 the last support sits at jExc and has no span below, so the loop
                ' stops one short. The Catch retries with SupCount - 1; Reac(i) is assigned, not
                ' summed, so rerunning earlier indices is harmless.
                For i = 0 To SupCount - iCase 'using this difference  we can consider !!
                    Reac(i) = FX_M1N(MyN, MyV, MyH, ReferToZero, Abotted_jIndex(i), Abotted_jIndex(i + 1), MyWALL)
                    ReacDue = FX_M1(MyN, MyV, MyH, ReferToZero, Abotted_jIndex(i), Abotted_jIndex(i + 1), MyWALL, Winst)
                    Reac(i) = ReacDue
                Next i
            Catch ex As Exception
                For i = 0 To SupCount - 1 'using this difference  we can consider !!
                    Reac(i) = FX_M1N(MyN, MyV, MyH, ReferToZero, Abotted_jIndex(i), Abotted_jIndex(i + 1), MyWALL)
                    ReacDue = FX_M1(MyN, MyV, MyH, ReferToZero, Abotted_jIndex(i), Abotted_jIndex(i + 1), MyWALL, Winst)
                    Reac(i) = ReacDue
                Next i
            End Try
        Else
            For i = 0 To SupCount - 1 'using this difference  we can consider !!
                Reac(i) = FX_M1N(MyN, MyV, MyH, ReferToZero, Abotted_jIndex(i), Abotted_jIndex(i + 1), MyWALL)
                ReacDue = FX_M1(MyN, MyV, MyH, ReferToZero, Abotted_jIndex(i), Abotted_jIndex(i + 1), MyWALL, Winst)
                Reac(i) = ReacDue
            Next i
        End If
        If Not DR_WatStatus Then
            Reac(jStartUnknown) = 0
        Else
            Try
                Reac(jStartUnknown) = Mbot_about_i(Abotted_jIndex(jStartUnknown), MyWALL.Nd, MyWALL, ReferToZero, MyV, MyH, 0, DR_Side, Winst)
                ReacDue = Mbot_about_i(Abotted_jIndex(jStartUnknown), MyWALL.Nd, MyWALL, ReferToZero, MyV, MyH, 0, DR_Side, Winst)
            Catch ex As Exception

            End Try
        End If
        For i = 1 To jStartUnknown
            mI_xx(i) = FX_M2N(MyN, MyV, MyH, ReferToZero, Abotted_jIndex(i - 1), Abotted_jIndex(i), MyWALL)
            MomDue = FX_M2(MyN, MyV, MyH, ReferToZero, Abotted_jIndex(i - 1), Abotted_jIndex(i), MyWALL)
            mI_xx(i) = MomDue
        Next i
        i = i
        For i = 0 To jStartUnknown
            M_TOT_at_I = mI_xx(i) + Reac(i)
            MI_DueToV(i) = -NewV_X(i) * M_TOT_at_I
            MI_DueToH(i) = -NewH_X(i) * M_TOT_at_I
            mI_xx(i) = mI_xx(i) + MI_DueToV(i) 'transfert to i-1 the part saied 
            Reac(i) = Reac(i) + MI_DueToH(i)
        Next i
        'do_a_second_iteration
        If Not DR_WatStatus Then
            ' This runs a fixed count of passes with no convergence test. Each pass hands half of
            ' the carried moment to the neighbouring node.
            For Fine = 1 To 150
                For i = 0 To SupCount - iCase
                    MI_DueToA_Anchor(i + 1) = MI_DueToH(i) / 2
                    MI_DueToQ_Load(i) = MI_DueToV(i + 1) / 2
                    mI_xx(i + 1) = mI_xx(i + 1) + MI_DueToA_Anchor(i + 1)
                    Reac(i) = Reac(i) + MI_DueToQ_Load(i)
                Next i
                For i = 0 To jStartUnknown
                    M_TOT_at_I = (MI_DueToA_Anchor(i) + MI_DueToQ_Load(i))
                    MI_DueToV(i) = -NewV_X(i) * M_TOT_at_I
                    MI_DueToH(i) = -NewH_X(i) * M_TOT_at_I
                    mI_xx(i) = mI_xx(i) + MI_DueToV(i)
                    Reac(i) = Reac(i) + MI_DueToH(i)
                Next i
            Next Fine
        End If

        'do_a_third_iteration
        If DR_WatStatus Then
            For Fine = 1 To 50
                For i = 0 To SupCount - 1
                    MI_DueToA_Anchor(i + 1) = MI_DueToH(i) / 2
                    MI_DueToQ_Load(i) = MI_DueToV(i + 1) / 2
                    mI_xx(i + 1) = mI_xx(i + 1) + MI_DueToA_Anchor(i + 1)
                    Reac(i) = Reac(i) + MI_DueToQ_Load(i)
                Next i
                For i = 0 To SupCount
                    M_TOT_at_I = (MI_DueToA_Anchor(i) + MI_DueToQ_Load(i))
                    MI_DueToV(i) = -NewV_X(i) * M_TOT_at_I
                    MI_DueToH(i) = -NewH_X(i) * M_TOT_at_I
                    mI_xx(i) = mI_xx(i) + MI_DueToV(i)
                    Reac(i) = Reac(i) + MI_DueToH(i)
                Next i
            Next Fine
        End If

        'Here we can calculate given the ready resaction the reaction the correct V and M
        Try
            For i = 0 To Abotted_jIndex(0) - 1
                ' Each segment adds (H(i) + V(i + 1)) / 2 times its length, scaled by CosFactor,
                ' plus the line load at node i. For example, 10 and 14 over 0.5 give 6. The
                ' support node's own line load is added after the loop.
                ReacTop_x(0) = ReacTop_x(0) + (MyH(i) + MyV(i + 1)) * CosFactor * (MyWALL.RES.EL(i) - MyWALL.RES.EL(i + 1)) / 2 + ReferToZero(i)
            Next i
            ReacTop_x(0) = ReacTop_x(0) + ReferToZero(Abotted_jIndex(0))
        Catch ex As Exception
            ReacTop_x(0) = 0
        End Try
        If DR_WatStatus Then
            Try
                For i = Abotted_jIndex(SupCount) To MyWALL.Nd - 1
                    ReacBot_x(SupCount) = ReacBot_x(SupCount) + (MyH(i) + MyV(i + 1)) * CosFactor * (MyWALL.RES.EL(i) - MyWALL.RES.EL(i + 1)) / 2 + ReferToZero(i)
                Next i
                ReacBot_x(0) = ReacBot_x(0) + ReferToZero(Abotted_jIndex(SupCount))
            Catch ex As Exception

            End Try
        End If
        For UL = 1 To jStartUnknown
            M_TOT_at_I = 0
            ELM = 0
            For i = Abotted_jIndex(UL - 1) To Abotted_jIndex(UL) - 1
                ELM = ELM + (MyH(i) + MyV(i + 1)) * CosFactor * (MyWALL.RES.EL(i) - MyWALL.RES.EL(i + 1)) / 2 + ReferToZero(i)
            Next i
            M_TOT_at_I = Mtop_about_i(Abotted_jIndex(UL), Abotted_jIndex(UL - 1), MyWALL, ReferToZero, MyV, MyH, 0, DR_Side, Winst)
            ' This is simple-span statics: the span load's moment, taken about the lower support,
            ' divided by the span gives the upper support's share. The lower support takes the
            ' rest, e.g. load 30, moment 45 and span 3 give 15 and 15.
            ReacBot_x(UL - 1) = M_TOT_at_I / SpanL_x(UL - 1)
            ReacTop_x(UL) = ELM - ReacBot_x(UL - 1)
        Next UL
        If Not DR_WatStatus Then
            For i = 1 To jStartUnknown
                mI_xx(i) = 0
                Reac(i) = 0
            Next i
            Try
                ' The Catch reruns the loop one short; that is needed when jStartUnknown equals
                ' SupCount and mI_xx(SupCount + 1) is out of range. The loop only assigns, so
                ' repeating the earlier indices gives the same values.
                For i = 0 To SupCount
                    M_TOT_at_I = Reac(i) + mI_xx(i + 1)
                    ReacMomI_x(i) = -M_TOT_at_I / SpanL_x(i)
                    ReacMomJ_x(i + 1) = M_TOT_at_I / SpanL_x(i)
                Next i
            Catch ex As Exception
                For i = 0 To SupCount - 1
                    M_TOT_at_I = Reac(i) + mI_xx(i + 1)
                    ReacMomI_x(i) = -M_TOT_at_I / SpanL_x(i)
                    ReacMomJ_x(i + 1) = M_TOT_at_I / SpanL_x(i)
                Next i
            End Try
        Else
            For i = 1 To SupCount - 1
                mI_xx(i) = 0
                Reac(i) = 0
            Next i
            For i = 0 To SupCount - 1
                M_TOT_at_I = Reac(i) + mI_xx(i + 1)
                ReacMomI_x(i) = -M_TOT_at_I / SpanL_x(i)
                ReacMomJ_x(i + 1) = M_TOT_at_I / SpanL_x(i)
            Next i
        End If
        For i = 0 To jStartUnknown
            ReacTot_x(i) = ReacTop_x(i) + ReacBot_x(i) + ReacMomI_x(i) + ReacMomJ_x(i)
        Next i
        i = 0
        ReacTot_x(i) = ReacTop_x(i) + ReacBot_x(i) + ReacMomI_x(i)
        For i = 0 To jStartUnknown
            ' Each reaction goes back onto the wall as a line load of opposite sign at its node,
            ' so Place_Shear sees the supports as loads.
            QL(Abotted_jIndex(i)) = -ReacTot_x(i)
        Next i
        RedistributeSharedReactions(Abotted_AnchorIndex, MySP, ReacTot_x)

        'Calculate shear and moment along the wall, this is done caring only for the wall loading, not the tiebacks or vice versa
        Place_Shear(MyN, MyWALL, MyT, MyQ, MyV, MyH, ReferToZero, QL, Winst)  'with this routine we generate the shear and the other stuf


        For i = 0 To jStartUnknown
            MomDue = mI_xx(i)
            ReacDue = Reac(i)
        Next i
        Place_MomentFromNodeToNode(MyN, MyWALL, DX, MyT, MyQ, MyV, MyH, ReferToZero, 0, Abotted_jIndex(0), Winst) 'this call could be MH=place_moment_from_MyNodeA_to_nodeb 
        ' The moment at the first support is saved because the next span starts from that node. It
        ' is restored after that call, and the moment at each lower support is set to 0 once its
        ' span is done.
        Dim MNH As Double = DX(Abotted_jIndex(0))
        i = 1
        If Abotted_jIndex.GetUpperBound(0) >= 1 Then
            Place_MomentFromNodeToNode(MyN, MyWALL, DX, MyT, MyQ, MyV, MyH, ReferToZero, Abotted_jIndex(0), Abotted_jIndex(1), Winst) 'and only one side load

            DX(Abotted_jIndex(1)) = 0
            DX(Abotted_jIndex(0)) = MNH
        End If
        If Abotted_jIndex.GetUpperBound(0) > 1 Then
            For i = 1 To Abotted_jIndex.GetUpperBound(0) - 1
                Place_MomentFromNodeToNode(MyN, MyWALL, DX, MyT, MyQ, MyV, MyH, ReferToZero, Abotted_jIndex(i), Abotted_jIndex(i + 1), Winst) 'and only one side load
                DX(Abotted_jIndex(i + 1)) = 0
            Next i
        End If

        For i = 0 To MyWALL.RES.EL.GetUpperBound(0)
            DX(i) = DX(i) * -1
        Next i
        If Not DR_WatStatus Then
            ' DX and MyQ are passed from the node at Abotted_jIndex(jStartUnknown), but MyT from
            ' one node lower, so MyT at that node keeps its computed value.
            Set_Value(0, Abotted_jIndex(jStartUnknown), MyWALL.Nd, DX)
            Set_Value(0, Abotted_jIndex(jStartUnknown), MyWALL.Nd, MyQ)
            Try
                Set_Value(0, Abotted_jIndex(jStartUnknown) + 1, MyWALL.Nd, MyT)
            Catch ex As Exception

            End Try
        End If
        ' Only VI, VJ and M for stage MyN, plus dx when OptPassDX is set, are written to MyWBASE;
        ' the other edits in this routine are made on MyWALL.
        For j = 0 To MyWALL.Nd
            MyWBASE.RES.VI(j, MyN) = MyT(j)
            MyWBASE.RES.VJ(j, MyN) = MyQ(j)
            MyWBASE.RES.M(j, MyN) = DX(j)
        Next j


        If OptPassDX Then
            For j = 0 To MyWALL.Nd
                MyWBASE.dx(j, MyN) = DY(j)
            Next j
        End If
    End Sub

    ''' <summary>
    ''' Scans from node i towards higher indices and includes i itself. DR_SIDE &lt;= 0 checks SpLJ,
    ''' otherwise SpRJ; returns -1 when no spring on that side is active.
    ''' </summary>
    Public Function FindPTActiveFromPT(ByRef myw As WallResults, ByRef MyN As Integer, ByRef i As Integer, ByRef DR_SIDE As Integer) As Integer
        If DR_SIDE <= 0 Then
            For j As Integer = i To myw.Nd()
                If myw.SpLJ(j).IsActive(MyN) Then Return j
            Next j
        Else
            For j As Integer = i To myw.Nd()
                If myw.SpRJ(j).IsActive(MyN) Then Return j
            Next j
        End If
        Return -1
    End Function

    Partial Public Class DeepCalculator
        ''' <summary>
        ''' This is the calculation that controls all the playing with DeepEx2015
        ''' </summary>
        Public Shared ToBeCalculatedDS As New List(Of Integer)
        Public Shared IgnoreCalcMessages As Boolean = False
    End Class

End Module

End Namespace
