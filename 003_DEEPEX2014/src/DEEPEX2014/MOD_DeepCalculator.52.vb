' Solves one stage of a wall held by several supports by treating each stretch between supports as
' a span, balancing the span end moments by moment distribution, and then placing reactions,
' shear, moment, deflection and toe safety factors. Active supports on this wall are mapped to
' wall nodes, supports sharing a node are merged, and the list is sorted by node and cut at the
' excavation node. Loads are placed into the per-node arrays eW, tx and ty, which every later step
' reads. Results go into MyW.RES and MyW.dx for stage MyN, and the toe values go into MyST; merged
' supports get their reaction split at the end.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Public Sub FEM_Solution_Fixed_SimpleSpan(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MySP As List(Of Support), ByRef MyGWT As GroundWaterStageData,
                                             ByRef MyB As Boring, ByVal DR_Side As Integer, ByVal RS_Side As Integer, ByRef MyU As Integer, ByVal Windex As Integer, ByRef DS As DesignSection,
                                             ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double,
                                             ByRef EchoString As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByVal FSeffectActions As Double,
                                             ByRef MySoils As List(Of Soil), ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

        ' SP_A_Count starts at -1 so that after collection it is the top index of the parallel
        ' arrays; -1 means no support was found.
        Dim SP_A_Count As Integer = -1, i, j, K, IsSpanM1, iForExc As Integer
        Dim FX_M1, X1, X2 As Double
        ' SpIndex holds the wall node of each collected support and SPeli holds that support's
        ' index in MySP, kept in step with each other.
        Dim SpIndex(), SPeli() As Integer
        Dim SPeliSort() As Integer
        ' One row per distinct node, listing the MySP indexes of every support at that node; the
        ' indexes are stored as Double and read back with CInt.
        Dim SPeliSort_Index(,) As Double

        ' The net water choice is made once here and passed to the pressure routine and to both
        ' toe safety factor routines.
        Dim UseNetWaterMethod As Boolean = MOD_Stages.UseNetWaterMethod(MyST, TempUserCode.S(SoilCase1))

        ' The toe factors start at 1000, so any factor that is not computed, including the early
        ' exit when no support lies at or above the excavation, is left at 1000.
        MyST.ToeFSpas = 1000
        MyST.ToeFSrot = 1000
        MyST.ToeFSembed = 1000
        MyST.ToeFS = 1000

        'Find Number of supports thru the depth of the wall
        For i = 0 To MySP.Count - 1


            ' Supports with an angle from 80 to 100 inclusive take no part in this span solution.
            If MySP(i).Angle >= 80 And MySP(i).Angle <= 100 Then
                Continue For
            End If

            If MySP(i).IsActive(MyN) = True Then

                ' A support belongs to this wall if either its start or its end wall index matches
                ' Windex.
                If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                    SP_A_Count += 1
                    ReDim Preserve SpIndex(SP_A_Count)
                    ReDim Preserve SPeli(SP_A_Count)

                    ' The support elevation Z is turned into a wall node index, so supports are
                    ' handled by node from here on.
                    SpIndex(SP_A_Count) = Find_iAtEL(MyW, MySP(i).Z)
                    X1 = MyW.RES.EL(SpIndex(SP_A_Count))

                    SPeli(SP_A_Count) = i
                End If

            End If

        Next
        ' The count recorded here is taken before supports at the same node are merged.
        MyST.ToeFS_CALC_TYPE = SP_A_Count + 1

        ' TempSpInd is a working copy that gets deduplicated, while SpIndex keeps one entry per
        ' support for the grouping below; with no supports it is an empty array.
        Dim TempSpInd(SP_A_Count) As Integer
        For i = 0 To SP_A_Count
            TempSpInd(i) = SpIndex(i)
        Next

' Removes later repeats of a node by shifting the tail left and shrinking the array, then restarts
' the scan after every removal; for example [5, 9, 5] becomes [5, 9].
Start:
        Do
            j = TempSpInd.GetUpperBound(0)

            For i = 0 To j - 1
                For K = i + 1 To j
                    If TempSpInd(i) = TempSpInd(K) Then
                        For iForExc = K To j - 1
                            TempSpInd(iForExc) = TempSpInd(iForExc + 1)
                        Next
                        ReDim Preserve TempSpInd(j - 1)
                        GoTo Start
                    End If
                Next
            Next

            ' The loop is left only after a full pass finds no equal pair.
            Exit Do
        Loop

        'Do other supports exist?
        j = TempSpInd.GetUpperBound(0)

        ' SPeliSort(i) ends as the number of supports at distinct node i minus one, so it starts
        ' at -1 and stays -1 when nothing was merged.
        ReDim SPeliSort(j)
        For i = 0 To j
            SPeliSort(i) = -1
        Next

        ' Grouping runs only when merging removed entries; for two supports at node 9 that node
        ' gets SPeliSort = 1 and a row holding both MySP indexes.
        If (j < SP_A_Count) Then
            For i = 0 To j
                For K = 0 To SP_A_Count
                    If TempSpInd(i) = SpIndex(K) Then
                        SPeliSort(i) += 1
                    End If
                Next
            Next

            Dim SPeliSort_Cols As Integer = 0
            For i = 0 To j
                If SPeliSort(i) > SPeliSort_Cols Then SPeliSort_Cols = SPeliSort(i)
            Next

            ' The column count is the largest extra count, so every row fits its group; rows
            ' follow TempSpInd order, not the sorted order made below.
            ReDim SPeliSort_Index(j, SPeliSort_Cols)

            For i = 0 To j
                iForExc = 0
                For K = 0 To SP_A_Count
                    If TempSpInd(i) = SpIndex(K) Then
                        SPeliSort_Index(i, iForExc) = SPeli(K)
                        iForExc += 1
                    End If
                Next
            Next

            ' The arrays are rebuilt with one entry per distinct node, and the first support of
            ' each group stands for the group.
            ReDim SpIndex(j)
            ReDim SPeli(j)
            For i = 0 To j
                SpIndex(i) = TempSpInd(i)
                SPeli(i) = CInt(SPeliSort_Index(i, 0))
            Next

            SP_A_Count = j
        End If

        ' Exchange sort into ascending node index, moving SPeli with SpIndex; every later span
        ' runs from SpIndex(i-1) down to SpIndex(i) and relies on this order.
        For i = 0 To SP_A_Count
            For K = i To SP_A_Count
                If SpIndex(i) > SpIndex(K) Then
                    j = SpIndex(i)
                    iForExc = SPeli(i)
                    SpIndex(i) = SpIndex(K)
                    SPeli(i) = SPeli(K)

                    SpIndex(K) = j
                    SPeli(K) = iForExc
                End If
            Next
        Next

        Dim Ztop As Double

        i = MyST.SurfaceL.GetUpperBound(0)
        ' Ztop is the lower of the last left surface point and the first right surface point, and
        ' it is lowered further to ELpass when that option is set.
        Ztop = Math.Min(MyST.SurfaceL(i).Y, MyST.SurfaceR(0).Y)

        If Winst.UseElPass Then
            Ztop = Math.Min(Ztop, Winst.ELpass)
        End If
        Dim skiptoplug As Integer = 0

        Dim ndif As Integer = MyW.Nd
        ' Per-node work arrays of size Nd+1, shared by reference with the load, shear, moment and
        ' deflection routines below.
        Dim Vrm1(ndif), Vim1(ndif), tx(ndif), ty(ndif), eW(ndif), AJV(ndif), Mnd(ndif), P(ndif), DX(ndif), DY(ndif) As Double

        Dim statictoplug As Boolean = False

        ' Line loads are written into eW per node, and eW is then copied into MyW.QL for stage
        ' MyN.
        Place_LineLoadQ(MyN, eW, MyW, MyST, MyGWT, MyB, Ztop, DR_Side, Windex, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
        Array_TransferSingleRowToDoubleArray(eW, MyW.QL, MyN)

        Dim IncludeUndrainedload As Boolean = False
        If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
            IncludeUndrainedload = True
        End If

        'Water load factors
        Dim Wave As Double = 1.0
        Dim FLoodR As Double = 1.0
        ' Wave is min(WaveF, 1.0), so it never goes above 1; both the raw and the capped factor
        ' are passed to the pressure routine.
        Dim WaveF As Double = TempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MyST.Water.WavesAreFloodLoads, MyST.FloodSettings.IsCoastal)

        Dim FloodF As Double = TempUserCode.S(SoilCase1).ReturnFloodWallFactor(MyST.FloodSettings.IsCoastal, MyST.Water.WaterFlowAreFloodLoads)


        Wave = Math.Min(WaveF, Wave)

        'Add in resisting factors for wave, flood and also unit weight factor of water
        FLoodR = TempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MyST.FloodSettings.IsCoastal, MyST.Water.WaterFlowAreFloodLoads)

        Dim IgnorePointInFHWAWater As Integer = ReturnIgnorePointForFHWAwater(MyST, MyW, MyN)
        ' tx and ty receive the pressure at each node, which the span load sums use as the two
        ' ends of each segment.
        Place_TotalPres(MyN, MyW, tx, ty, Ztop, DR_Side, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterMethod, IncludeUndrainedload, WaveF, Wave, FloodF, FLoodR, IgnorePointInFHWAWater)
        Pass_WL_ToWall(MyW, MyN, tx, ty) 'place wl on wall.  Added to do mods when wl press exist

        ' Pressures are rounded to four decimals before any sums or moments are taken from them.
        For i = 0 To MyW.Nd
            tx(i) = Math.Round(tx(i), 4)
            ty(i) = Math.Round(ty(i), 4)
        Next

        ' iForExc is the excavation node for this stage.
        iForExc = MyW.RES.iExc(MyN)
        X1 = MyW.RES.EL(iForExc)

        ' Because SpIndex is sorted, the first support below the excavation node cuts off it and
        ' all supports after it.
        For i = 0 To SP_A_Count
            If SpIndex(i) > iForExc Then
                SP_A_Count = i - 1
                ReDim Preserve SpIndex(SP_A_Count)
                ReDim Preserve SPeli(SP_A_Count)
                Exit For
            End If
        Next

        ' No support at or above the excavation: only the line loads and pressures placed above
        ' have been written.
        If SP_A_Count < 0 Then
            Exit Sub
        End If

        ' When the lowest support sits on the excavation node, at or above the wall bottom, skiptoplug
        ' stops the span loops one support early, because there is no span below it.
        If SpIndex(SP_A_Count) = iForExc Then
            If Not statictoplug Then
                If iForExc <= MyW.Nd Then
                    IsSpanM1 = SP_A_Count
                    skiptoplug = 1
                End If
            Else
                IsSpanM1 = SP_A_Count
            End If
        ElseIf SpIndex(SP_A_Count) < iForExc And Not statictoplug Then
            ' When the lowest support is above the excavation, the excavation node is added as an
            ' extra span end with SPeli -1, which has no MySP entry, so IsSpanM1 is one more than
            ' SP_A_Count.
            IsSpanM1 = SP_A_Count + 1
            ReDim Preserve SpIndex(SP_A_Count + 1)
            ReDim Preserve SPeli(SP_A_Count + 1)
            SpIndex(SP_A_Count + 1) = iForExc
            SPeli(SP_A_Count + 1) = -1
        End If

        If statictoplug Then
            IsSpanM1 = SP_A_Count
        End If

        ' Arrays indexed by span end are sized IsSpanM1, while PPmjm1 holds span lengths indexed
        ' by the span's upper end.
        Dim PPmjm1(SP_A_Count), Jm1(IsSpanM1), Qm1(IsSpanM1), Mtop_Initial(IsSpanM1), Em1toe(IsSpanM1), AJP(IsSpanM1), JMbot(IsSpanM1), JMtop(IsSpanM1), PMbot(IsSpanM1) As Double
        Dim Mlm1_On_Toe(IsSpanM1), EmbedAboutJ(IsSpanM1), DSUM_Em1bot(IsSpanM1), Em1totop(IsSpanM1), DSUM_Em1top(IsSpanM1), Em1bot(IsSpanM1), Gm1(IsSpanM1) As Double
        Dim TotalRs As Double

        ' AJP holds span end elevations, and PPmjm1 holds the span lengths; ends at elevations 10
        ' and 6 give a length of 4.
        For i = 0 To IsSpanM1
            AJP(i) = MyW.RES.EL(SpIndex(i))
        Next

        For i = 1 To IsSpanM1
            PPmjm1(i - 1) = AJP(i - 1) - AJP(i)
        Next

        'Walls inclined
        Dim WallInclined As Double = 1.0
        If Winst.WallIsInclined Then
            ' On an inclined wall the span lengths are scaled by the reciprocal of the value from
            ' ReturnWallInclinedCosSine.
            WallInclined = 1 / ReturnWallInclinedCosSine(Winst)
            For i = 1 To IsSpanM1
                PPmjm1(i - 1) *= WallInclined
            Next
        End If

        ' Qm1 and Jm1 are the release factors for the lower and upper side of each joint; only
        ' joint 0 gets Qm1 = 1, and the others keep 0 and act as fixed. When IsSpanM1 is 0, the
        ' line that clears the last end also clears Qm1(0).
        Jm1(0) = 0
        Qm1(0) = 1
        For i = 1 To SP_A_Count
            Jm1(i) = 0
            Qm1(i) = 0
        Next

        If statictoplug Then
            Jm1(SP_A_Count) = 1
            Qm1(SP_A_Count) = 0
        Else
            Jm1(IsSpanM1) = 0
            Qm1(IsSpanM1) = 0
        End If

        Try
            ' The starting moment at joint 0 is the moment about the first support of the loads
            ' above it from node 0; it falls back to 0 on error.
            Mtop_Initial(0) = Mtop_about_i(SpIndex(0), 0, MyW, eW, tx, ty, 0, DR_Side, Winst)
        Catch ex As Exception
            Mtop_Initial(0) = 0
        End Try

        If Not statictoplug Then
            'Normal situation with bottom support
            Try
                ' The range covers exactly IsSpanM1 spans, since skiptoplug is 1 just when the
                ' bottom span end is itself a support.
                For i = 0 To SP_A_Count - skiptoplug
                    ' The FX_M1N value is replaced at once by the FX_M1 result, which is the fixed
                    ' end moment kept for the top of span i.
                    Em1toe(i) = FX_M1N(MyN, tx, ty, eW, SpIndex(i), SpIndex(i + 1), MyW) 'spindex, then spindex+1 vary
                    FX_M1 = MOD_DeepCalculator.FX_M1(MyN, tx, ty, eW, SpIndex(i), SpIndex(i + 1), MyW, Winst)
                    Em1toe(i) = FX_M1
                Next
            Catch ex As Exception
                For i = 0 To SP_A_Count - 1
                    Em1toe(i) = FX_M1N(MyN, tx, ty, eW, SpIndex(i), SpIndex(i + 1), MyW) 'spindex, then spindex+1 vary
                    FX_M1 = MOD_DeepCalculator.FX_M1(MyN, tx, ty, eW, SpIndex(i), SpIndex(i + 1), MyW, Winst)
                    Em1toe(i) = FX_M1
                Next
            End Try


        Else
            For i = 0 To SP_A_Count - 1
                Em1toe(i) = FX_M1N(MyN, tx, ty, eW, SpIndex(i), SpIndex(i + 1), MyW) 'spindex, then spindex+1 vary
                FX_M1 = MOD_DeepCalculator.FX_M1(MyN, tx, ty, eW, SpIndex(i), SpIndex(i + 1), MyW, Winst)
                Em1toe(i) = FX_M1
            Next
        End If

        If Not statictoplug Then
            ' The bottom span end has no span below it, so there is no moment on its lower side.
            Em1toe(IsSpanM1) = 0
        Else
            Try
                Em1toe(IsSpanM1) = Mbot_about_i(SpIndex(IsSpanM1), MyW.Nd, MyW, eW, tx, ty, 0, DR_Side, Winst)
                FX_M1 = Mbot_about_i(SpIndex(IsSpanM1), MyW.Nd, MyW, eW, tx, ty, 0, DR_Side, Winst)
            Catch ex As Exception

            End Try
        End If

        For i = 1 To IsSpanM1
            ' Mtop_Initial(i) is the fixed end moment at the bottom of span i-1; as above, only
            ' the FX_M2 result is kept.
            Mtop_Initial(i) = FX_M2N(MyN, tx, ty, eW, SpIndex(i - 1), SpIndex(i), MyW)
            Dim FX_M2 As Double = MOD_DeepCalculator.FX_M2(MyN, tx, ty, eW, SpIndex(i - 1), SpIndex(i), MyW)
            Mtop_Initial(i) = FX_M2
        Next

        ' First balancing step: the unbalanced moment at each joint is released by its factors.
        ' For example, a cantilever moment of 10 and a span top moment of -4 at joint 0 give
        ' TotalRs 6, so Em1toe(0) becomes -10 and the joint sums to zero.
        For i = 0 To IsSpanM1
            TotalRs = Mtop_Initial(i) + Em1toe(i)
            JMtop(i) = -Jm1(i) * TotalRs
            PMbot(i) = -Qm1(i) * TotalRs
            Mtop_Initial(i) += JMtop(i)
            Em1toe(i) += PMbot(i)
        Next

        If Not statictoplug Then
            ' Each of the 150 passes carries half of each released moment to the far end of its
            ' span, then balances the joints again; in the example above, -3 is carried to
            ' Mtop_Initial(1).
            For Z = 1 To 150

                For i = 0 To SP_A_Count - skiptoplug
                    Mlm1_On_Toe(i + 1) = PMbot(i) / 2
                    EmbedAboutJ(i) = JMtop(i + 1) / 2
                    Mtop_Initial(i + 1) += Mlm1_On_Toe(i + 1)
                    Em1toe(i) += EmbedAboutJ(i)
                Next

                For i = 0 To IsSpanM1
                    TotalRs = Mlm1_On_Toe(i) + EmbedAboutJ(i)
                    JMtop(i) = -Jm1(i) * TotalRs
                    PMbot(i) = -Qm1(i) * TotalRs
                    Mtop_Initial(i) += JMtop(i)
                    Em1toe(i) += PMbot(i)
                Next
            Next
        End If

        'static uniform toe active load
        If statictoplug Then
            For Z = 1 To 50

                For i = 0 To SP_A_Count - 1
                    Mlm1_On_Toe(i + 1) = PMbot(i) / 2
                    EmbedAboutJ(i) = JMtop(i + 1) / 2
                    Mtop_Initial(i + 1) += Mlm1_On_Toe(i + 1)
                    Em1toe(i) += EmbedAboutJ(i)
                Next

                For i = 0 To SP_A_Count
                    TotalRs = Mlm1_On_Toe(i) + EmbedAboutJ(i)
                    JMtop(i) = -Jm1(i) * TotalRs
                    PMbot(i) = -Qm1(i) * TotalRs
                    Mtop_Initial(i) += JMtop(i)
                    Em1toe(i) += PMbot(i)
                Next
            Next
        End If

        Try

            ' Load above the first support: for each segment, (pressure at top + pressure at
            ' bottom) times length over two, plus the line load at the node. With ty 2, tx 4 and
            ' elevations 10 to 9 this gives 3. The line load at the support node is added last.
            For i = 0 To SpIndex(0) - 1
                DSUM_Em1bot(0) += (ty(i) + tx(i + 1)) * WallInclined * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) / 2 + eW(i)
            Next
            DSUM_Em1bot(0) += eW(SpIndex(0))

        Catch ex As Exception
            DSUM_Em1bot(0) = 0
        End Try

        If statictoplug Then

            Try

                For i = SpIndex(SP_A_Count) To MyW.Nd - 1
                    Em1totop(SP_A_Count) += (ty(i) + tx(i + 1)) * WallInclined * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) / 2 + eW(i)
                Next
                Em1totop(0) += eW(SpIndex(SP_A_Count))

            Catch ex As Exception
            End Try

        End If

        ' Each span is treated as simply supported. The moment of its load about the lower end,
        ' divided by the span length, gives the upper end share, and the rest of the total load
        ' goes to the lower end. With a total of 12, a moment of 30 and a length of 5, each end
        ' takes 6.
        For i = 1 To IsSpanM1
            Dim FX_M2 As Double = 0
            X1 = 0
            For J = SpIndex(i - 1) To SpIndex(i) - 1
                X1 += (ty(J) + tx(J + 1)) * WallInclined * (MyW.RES.EL(J) - MyW.RES.EL(J + 1)) / 2 + eW(J)
            Next

            FX_M2 = Mtop_about_i(SpIndex(i), SpIndex(i - 1), MyW, eW, tx, ty, 0, DR_Side, Winst)

            Em1totop(i - 1) = FX_M2 / PPmjm1(i - 1)
            DSUM_Em1bot(i) = X1 - Em1totop(i - 1)

        Next

        If Not statictoplug Then

            ' After these resets, only Em1toe(0), the balanced moment at the top of span 0, is
            ' nonzero, so the end moment shear correction below acts on span 0 alone and the lower
            ' spans stay simply supported.
            For i = 1 To IsSpanM1
                Mtop_Initial(i) = 0
                Em1toe(i) = 0
            Next

            Try

                ' The correction is ±(sum of span end moments)/length; Em1toe(0) = -10 on a span
                ' of length 4 adds 2.5 to the first support and -2.5 to the next.
                For i = 0 To SP_A_Count
                    TotalRs = Em1toe(i) + Mtop_Initial(i + 1)
                    Em1bot(i) = -TotalRs / PPmjm1(i)
                    DSUM_Em1top(i + 1) = TotalRs / PPmjm1(i)
                Next

            Catch ex As Exception

                For i = 0 To SP_A_Count - 1
                    TotalRs = Em1toe(i) + Mtop_Initial(i + 1)
                    Em1bot(i) = -TotalRs / PPmjm1(i)
                    DSUM_Em1top(i + 1) = TotalRs / PPmjm1(i)
                Next

            End Try

        Else

            For i = 1 To SP_A_Count - 1
                Mtop_Initial(i) = 0
                Em1toe(i) = 0
            Next

            For i = 0 To SP_A_Count - 1
                TotalRs = Em1toe(i) + Mtop_Initial(i + 1)
                Em1bot(i) = -TotalRs / PPmjm1(i)
                DSUM_Em1top(i + 1) = TotalRs / PPmjm1(i)
            Next


        End If


        For i = 0 To IsSpanM1
            ' Each end reaction is the share from the span above, plus the share from the span
            ' below, plus the two moment corrections; DSUM_Em1bot(0) already includes the load
            ' above the first support.
            Gm1(i) = DSUM_Em1bot(i) + Em1totop(i) + Em1bot(i) + DSUM_Em1top(i)
        Next

        Gm1(0) = DSUM_Em1bot(0) + Em1totop(0) + Em1bot(0)

        'Place Reactions

        For i = 0 To IsSpanM1
            ' Reactions are stored negated at their nodes in AJV, which Place_Shear reads together
            ' with the distributed loads.
            AJV(SpIndex(i)) = -Gm1(i)
        Next


        ' Gm1 is handed over together with SPeli, so any change made there is what the loop below
        ' places.
        RedistributeSharedReactions(SPeli, MySP, Gm1)

        ' The loop stops at SP_A_Count, so an excavation end added as a span end gets no support
        ' reaction; its Gm1 is still used for the toe check.
        For i = 0 To SP_A_Count
            Place_SupportReaction(MyN, MySP(SPeli(i)), MyW.S, Gm1(i), DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions, Winst, DS.ProjectInfo)
        Next


        'Site shear and moment
        Place_Shear(MyN, MyW, Vrm1, Vim1, tx, ty, eW, AJV, Winst)

        ' When SpIndex(1) exists, the span 0-1 pass overwrites the moment at support 0, so it
        ' is restored from X2. Lower span ends are set to zero moment as pins.
        Place_MomentFromNodeToNode(MyN, MyW, Mnd, Vrm1, Vim1, tx, ty, eW, 0, SpIndex(0), Winst)
        X2 = Mnd(SpIndex(0))
        If SpIndex.GetUpperBound(0) > 0 Then
            Place_MomentFromNodeToNode(MyN, MyW, Mnd, Vrm1, Vim1, tx, ty, eW, SpIndex(0), SpIndex(1), Winst)
            Mnd(SpIndex(1)) = 0
            Mnd(SpIndex(0)) = X2
        End If

        If SpIndex.GetUpperBound(0) > 1 Then
            For i = 1 To SpIndex.GetUpperBound(0) - 1
                Place_MomentFromNodeToNode(MyN, MyW, Mnd, Vrm1, Vim1, tx, ty, eW, SpIndex(i), SpIndex(i + 1), Winst)
                Mnd(SpIndex(i + 1)) = 0
            Next
        End If

        ' Moments are negated over all nodes before they are used for EI, slope and deflection.
        For i = 0 To MyW.RES.EL.GetUpperBound(0)
            Mnd(i) *= -1
        Next

        'Place Strain
        SetUpWallEI(MyW, MyN, Mnd, MyU, DS, DS.GetWallSection(Windex, P3), DS.UseRT_Wall(Windex), Windex, P3)

        'Slope and deflection for cantilever section
        If Not statictoplug Then

            ' Below the excavation node, loads, shears and moments are cleared so that slope and
            ' deflection are built only from the part of the wall down to the excavation.
            If (iForExc + 1) < MyW.Nd Then

                ty(iForExc) = 0
                Vim1(iForExc) = 0

                For K = iForExc + 1 To MyW.Nd
                    ty(K) = 0
                    Vim1(K) = 0
                    Vrm1(K) = 0
                    tx(K) = 0
                    eW(K) = 0
                    Mnd(K) = 0
                Next

            End If

            Place_CantSlope(MyN, MyW, P, Mnd, Vrm1, Vim1, tx, ty, eW, DS.ProjectInfo, Winst)
            Place_CantDeflections(MyN, MyW, DX, DY, P, Mnd, Vrm1, Vim1, tx, ty, eW, DS.ProjectInfo, Winst)
            ' DX is realigned first from the excavation node to the top support and to the bottom
            ' support, then span by span from the bottom up.
            Reallign_DX(MyN, MyW, iForExc, SpIndex(0), DX, 0, 0, False, True, False)
            Reallign_DX(MyN, MyW, iForExc, SpIndex(SP_A_Count), DX, 0, 0, False, True, False)

            For i = SP_A_Count To 1 Step -1
                Reallign_DX(MyN, MyW, SpIndex(i), SpIndex(i - 1), DX, 0, 0, False, True, False)
            Next

        Else

            Place_CantSlope(MyN, MyW, P, Mnd, Vrm1, Vim1, tx, ty, eW, DS.ProjectInfo, Winst)
            Place_CantDeflections(MyN, MyW, DX, DY, P, Mnd, Vrm1, Vim1, tx, ty, eW, DS.ProjectInfo, Winst)
            Reallign_DX(MyN, MyW, SpIndex(IsSpanM1), SpIndex(SP_A_Count - 1), DX, 0, 0, False, True, True)

            If SP_A_Count - 1 > 1 Then
                For i = SP_A_Count - 1 To 1 Step -1
                    Try
                        Reallign_DX(MyN, MyW, SpIndex(i), SpIndex(i - 1), DX, 0, 0, False, True, False)
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                Next
            End If

        End If


        'Compute Fs for stability
        Dim Ebot_buo As Double
        ' Base resistance is computed only when the stage asks for it; otherwise Ebot_buo stays 0
        ' in the passive check.
        If MyST.UseBaseResistanceInToeFS Then
            Dim BaseCalc As New ToeBaseResistanceCalculator()
            Ebot_buo = BaseCalc.BaseResistance(MyN, MyST, MyW, DS, MyB, Windex, MySoils, TempUserCode, MyXML, True, Winst, P3)
        End If


        Try
            If MyST.Use_FS_ROT = True Then
                MyST.ToeFSrot = FS_Toe_MULTI(MyN, MyW, MyST, DR_Side, SpIndex(SP_A_Count), eW, MyW.RES.EL(MyW.RES.iExc(MyN)),
                                             X1, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES,
                                             UseNetWaterMethod, MyST.ToeFSrot_Mdr, MyST.ToeFSrot_Mres, 0, EchoString, MySpaceS, OptRecordXML, MyXML, IncludeUndrainedload, Winst, DS.ProjectInfo, 0)
            End If


            If Not statictoplug Then

                ' The passive check uses Gm1 at the bottom span end and is skipped when that
                ' reaction is zero.
                If MyST.Use_FS_PAS = True And Gm1(IsSpanM1) <> 0 Then
                    MyST.ToeFSpas = FS_Toe_MULTI_PAS(MyN, MyW, MyST, DR_Side, SpIndex(SP_A_Count), eW,
                                                     MyW.RES.EL(MyW.RES.iExc(MyN)), Gm1(IsSpanM1), SpIndex(IsSpanM1), X2,
                                                     TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterMethod, MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres,
                                                     EchoString, MySpaceS, OptRecordXML, MyXML, IncludeUndrainedload, Ebot_buo, Winst, DS.ProjectInfo, 0)
                End If

            Else

                If MyST.Use_FS_PAS = True Then
                    ' The node halfway between the lowest support and the excavation node; nodes
                    ' 10 and 15 give CInt(12.5), which rounds to 12.
                    iForExc = CInt(Int(SpIndex(SP_A_Count) + MyW.RES.iExc(MyN)) / 2)

                    MyST.ToeFSpas = FS_Toe_MULTI_PAS_TOTAL(MyN, MyW, MyST, DR_Side, SpIndex(SP_A_Count), eW, MyW.RES.EL(MyW.RES.iExc(MyN)),
                                                           iForExc, X2, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterMethod, MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres,
                                                           EchoString, MySpaceS, OptRecordXML, MyXML, IncludeUndrainedload, Ebot_buo, Winst, DS.ProjectInfo)
                End If


            End If

            ' The overall factor is the smaller of those computed; with neither check on, ToeFS
            ' keeps its starting value and ReqToe is unchanged.
            If MyST.Use_FS_PAS = True And MyST.Use_FS_ROT = True Then
                MyST.ToeFS = Math.Min(MyST.ToeFSpas, MyST.ToeFSrot)
                MyST.ReqToe = Math.Max(X2, X1)
            End If

            If MyST.Use_FS_PAS = True And MyST.Use_FS_ROT = False Then
                MyST.ToeFS = MyST.ToeFSpas
                MyST.ReqToe = X2
            End If

            If MyST.Use_FS_PAS = False And MyST.Use_FS_ROT = True Then
                MyST.ToeFS = MyST.ToeFSrot
                MyST.ReqToe = X1
            End If

            ' A factor below 1 marks the stage as failed; any exception in the block sets the
            ' factor to 1 and also marks the stage as failed.
            If MyST.ToeFS < 1 Then
                MyST.HasFailed = True
            Else
                MyST.HasFailed = False
            End If

        Catch ex As Exception
            MyST.ToeFS = 1
            MyST.HasFailed = True
        End Try

        If Not statictoplug Then
            ' These calls are made with the bottom span end and Nd as the range; for Vrm1 the
            ' range starts one node lower.
            Set_Value(0, SpIndex(IsSpanM1), MyW.Nd, Mnd)
            Set_Value(0, SpIndex(IsSpanM1), MyW.Nd, Vim1)

            Try
                Set_Value(0, SpIndex(IsSpanM1) + 1, MyW.Nd, Vrm1)
            Catch ex As Exception

            End Try
        End If

        ' The per-node shear, moment and deflection arrays are copied into stage column MyN.
        For i = 0 To MyW.Nd
            MyW.RES.VI(i, MyN) = Vrm1(i)
            MyW.RES.VJ(i, MyN) = Vim1(i)
            MyW.RES.M(i, MyN) = Mnd(i)
            MyW.dx(i, MyN) = DX(i)
        Next

        'ReDo supports if redistributed
        j = TempSpInd.GetUpperBound(0)

        ' This count includes every active support, with no check of wall or angle, and is
        ' compared with the number of distinct nodes.
        SP_A_Count = -1
        For i = 0 To MySP.Count - 1
            If MySP(i).IsActive(MyN) = True Then
                SP_A_Count += 1
            End If
        Next
        If SP_A_Count > j Then

            For i = 0 To j
                ' SpIndex is sorted while the group rows follow TempSpInd order, so each node is
                ' looked up in the span ends; nodes cut off below the excavation give -1 and are
                ' skipped.
                Dim iSp As Integer = Array.IndexOf(SpIndex, TempSpInd(i), 0, IsSpanM1 + 1)
                If iSp < 0 Then Continue For
                X1 = MyW.RES.EL(SpIndex(iSp))

                ' Each support in a group receives an equal share; for example, Gm1 of 30 over two
                ' supports places 15 on each. Groups that were not merged have SPeliSort -1, so
                ' nothing is placed for them.
                For K = 0 To SPeliSort(i)
                    X2 = Gm1(iSp) / (SPeliSort(i) + 1)
                    Place_SupportReaction(MyN, MySP(CInt(SPeliSort_Index(i, K))), MyW.S, X2, DR_Side,
                                          Windex, OptRecordXML, MyXML, FSeffectActions, Winst, DS.ProjectInfo)
                Next
            Next
        End If


    End Sub


End Module
End Namespace
