' Builds the wale lines for one wall perimeter at a given elevation, places supports along them,
' and sets the end-connection types of the perimeter's wall segments.
' Gen3D_FullShapeWalesAndSupportsNew keeps or clears the existing wales, then appends new ones
' through Gen3D_FullWalesForWall. It then computes support offsets along each new wale and acts by
' SUPtype: 0 creates anchors, 2 creates raker struts, and 1 pairs offsets across wales into strut
' lines; SUPtype 6 stops once the wales exist. New items go into the caller's WLS, STR3D and A3D
' lists and into P3, whose waleGenPOS and tempLines are cleared first.
' ExamineWallSegmentConnectionFixities runs on its own and sets each segment's FEM end-connection
' type from its wall section type.
Imports System.Math


Namespace DEEPEX2014

Partial Module MOD_3D_Wizard

    Partial Public Class WizardDeepEX3D

        ''' <param name="iWP">Is the index of the wall where the support is related</param>
        Public Shared Sub Gen3D_FullShapeWalesAndSupportsNew(ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR),
                                                             ByRef WP As MOD_WallPerimeters.WallPerimeter, ByRef WLS As List(Of MOD_Wales3D.WaleSegment), ByRef iWL1 As Integer, ByRef iWaleSection As Integer, ByRef STR3D As List(Of MOD_Struts3D.Strut3DD), ByRef A3D As List(Of MOD_Anchors3D.Anchor3D), ByRef SUPtype As Integer, ByRef MyN0 As Integer, ByRef nST As Integer, ByRef Z As Double, ByRef iSP As Integer, ByRef iWP As Integer, ByRef Xoff As Double, ByRef Space As Double, ByRef IsActive() As Boolean, ByRef NameChar As String,
                                                             ByRef Lfree As Double, ByRef Lfix As Double, ByRef Az As Double, ByRef iName As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef StrutSectionType As Integer, ByRef UseHYDwale As Boolean, ByRef iHYDwale As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, IsCircularWizGen As Boolean, Optional ByVal WallSegmentStartIndex As Integer = -1, Optional ByVal WallSegmentEndIndex As Integer = -1)

            Dim IsRoundPoly As Boolean = True

            Dim i As Integer
            Dim j As Integer
            Dim IUD, IND, IDD As Integer
            Dim eno As Integer = -1
            Dim iCtrWalers As Integer = WP.SEGS.Count - 1
            ' Upper bound of the caller's stage flags. Each support is defined with iNeff + MyN0
            ' stages, and flag k is later copied to stage k + MyN0.
            Dim iNeff As Integer = IsActive.GetUpperBound(0)
            Dim nWales As Integer

            '^^^^^^^^^^^^^^^ Generate New Walers OF THE WALEPERIMETER ^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            Try
                ' If WLS is Nothing, reading Count throws, and the catch treats the list as empty
                ' with -1.
                nWales = WLS.Count - 1
            Catch ex As Exception
                nWales = -1
            End Try
            ' Existing wales are cleared only when iWL1 is 0 and at least two wales exist. With
            ' iWL1 = 0 and two wales, nWales is 1, so the list is cleared; with a single wale it
            ' is kept. A positive iWL1 keeps the list.
            If iWL1 < nWales And nWales > 0 Then
                If iWL1 > 0 Then
                ElseIf iWL1 = 0 Then
                    WLS.Clear()
                End If
            End If
            Dim iNValidWales As Integer
            Try
                ' Number of wales kept from before. Every wale at index iNValidWales or above is
                ' made by this call, and row r of nSup and OFFSX belongs to wale iNValidWales + r.
                iNValidWales = WLS.Count
            Catch ex As Exception
                iNValidWales = 0
            End Try

            ''^^^^^^^^^^^^^^^^^^^^^^^ CREATE THE WALES ^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

            Gen3D_FullWalesForWall(WP, WLS, Z, iWaleSection, iWP, iSP, nST, MyN0, IsActive, NameChar & "_", iName, UseHYDwale, iHYDwale, P3, IsCircularWizGen, WallSegmentStartIndex, WallSegmentEndIndex)

            'verify generated offsets along waler perimeter and mark supports
            iCtrWalers = WLS.Count - 1 - iNValidWales
            ' SUPtype 6 stops once the wales are created, with no offsets or supports.
            If SUPtype = 6 Then Exit Sub
            Dim newWaleIndices As New List(Of Integer)
            Dim nSup() As Integer
            ' One slot per new wale. If no wale was added the array is empty, nSupMax stays -1,
            ' and the sub exits below.
            ReDim Preserve nSup(iCtrWalers)
            Dim nSupMax As Integer = -1
            Dim DefineOK As Boolean
            Dim OffsetsWalerFromLeftNodesOnWalerN() As Double
            For i = iNValidWales To WLS.Count - 1
                newWaleIndices.Add(i)
                nSup(i - iNValidWales) = -1

                DefineOK = False
                Dim iNn As Integer
                If WLS(i).Name = "A_2" Then
                    i = i
                End If
                ' On success, nSup keeps the upper bound of the offsets array produced from Xoff
                ' and Space, that is the count minus one. A failed call leaves -1, and that wale
                ' is skipped in every later loop.
                DefineOK = Gen3D_DetermineOffsetPointsAlongWale(WLS(i), NN, NV, Xoff, Space, OffsetsWalerFromLeftNodesOnWalerN)

                If DefineOK Then
                    nSup(i - iNValidWales) = OffsetsWalerFromLeftNodesOnWalerN.GetUpperBound(0)
                    nSupMax = Math.Max(nSupMax, nSup(i - iNValidWales))
                End If
            Next i
            ' Exits when no new wale received any support offsets.
            If nSupMax < 0 Then Exit Sub
            Dim ipos As Integer
            Dim iOFFsets As Integer
            Dim iWaleSegment As Integer
            nWales = WLS.Count - 1 - iNValidWales
            ' Rectangular table with one row per new wale and as many columns as the longest
            ' offset list. Trailing cells of shorter rows are never read, because every loop stops
            ' at that row's nSup.
            Dim OFFSX(nWales, nSupMax) As Double
            Dim OFFsPosArrayList As New List(Of WalerSupportPosList)
            Dim iStrut, iAnchor As Integer

            ' Cleared so that P3 only reflects this call. For SUPtype 1, waleGenPOS is refilled
            ' below with this call's position lists.
            P3.waleGenPOS.Clear()
            P3.tempLines.Clear()
            For IUD = iNValidWales To WLS.Count - 1
                If nSup(IUD - iNValidWales) >= 0 Then
                    ' The offsets array from the first loop holds only the last wale's result, so
                    ' the offsets are computed again here for each wale.
                    DefineOK = Gen3D_DetermineOffsetPointsAlongWale(WLS(IUD), NN, NV, Xoff, Space, OffsetsWalerFromLeftNodesOnWalerN)
                    If DefineOK Then
                        iOFFsets = nSup(IUD - iNValidWales)
                        For IND = 0 To iOFFsets
                            OFFSX(IUD - iNValidWales, IND) = OffsetsWalerFromLeftNodesOnWalerN(IND)
                        Next IND
                        Dim OffsetPosList As New WalerSupportPosList()
                        Dim ListOfNodesOnWaler As New List(Of MOD_NodeClass.NODE)
                        ' The wale's start and end nodes on the perimeter locate the offsets. The
                        ' position list records the absolute wale index IUD, not the row number.
                        ListOfNodesOnWaler = WLS(IUD).GetStartEndNodesAtWallPerimeter(NN, NV, WP)
                        OffsetPosList.GenerateFromOffsets(OffsetsWalerFromLeftNodesOnWalerN, ListOfNodesOnWaler(0), ListOfNodesOnWaler(1), IUD)
                        OFFsPosArrayList.Add(OffsetPosList)
                    Else
                        ' An empty position list carrying only the wale index is still added, so
                        ' the wale appears in OFFsPosArrayList without positions.
                        Dim OffsetPosList As New WalerSupportPosList()
                        OffsetPosList.WalerIndex = IUD
                        OFFsPosArrayList.Add(OffsetPosList)
                    End If
                End If
            Next IUD

            Try
                eno = STR3D.Count - 1
            Catch ex As Exception
                eno = -1
            End Try
            ' Index of the last strut that existed before this call. The offset smoothing further
            ' down touches only struts iStrut + 1 to eno.
            iStrut = eno
            Try
                i = A3D.Count - 1
            Catch ex As Exception
                i = -1
            End Try
            ' Running number for support names, NameChar followed by the number, starting at 0.
            ' Cases 0 and 2 increment it here, and for SUPtype 1 it is handed on to the strut
            ' helpers.
            iAnchor = -1
            ' Only SUPtype 0 and 2 create one support per offset in this loop. SUPtype 1 creates
            ' nothing here and is handled after the loop.
            For IUD = 0 To OFFSX.GetUpperBound(0)
                If nSup(IUD) < 0 Then
                    Continue For
                End If
                iOFFsets = nSup(IUD)
                For IND = 0 To iOFFsets
                    If nSup(IUD) < 0 Then
                    Else
                        Select Case SUPtype
                            Case 0
                                i = i + 1
                                iAnchor = iAnchor + 1
                                A3D.Add(New MOD_Anchors3D.Anchor3D(False, P3))
                                ' i is reset to the new anchor's index whatever the counter above
                                ' held, so the following lines address the anchor just added.
                                i = A3D.Count - 1
                                ' Both ends refer to the same absolute wale and its node N1. The
                                ' wale's first offset is passed alongside the anchor's own offset.
                                Define_Anchor3D(A3D(i), NameChar & CStr(iAnchor), OFFSX(IUD, IND),
                                                OFFSX(IUD, 0), 1, 0, iNValidWales + IUD, iNValidWales + IUD, iSP,
                                                WLS(iNValidWales + IUD).N1, WLS(iNValidWales + IUD).N1, False, iNeff + MyN0, True)
                                A3D(i).StartWalerTag = WLS(iNValidWales + IUD).Tag
                                A3D(i).X_START.Z = WLS(iNValidWales + IUD).Z
                                A3D(i).ConnectedAtStartType = 1
                                A3D(i).Lfree = Lfree
                                A3D(i).Lfix = Lfree
                                A3D(i).Lfix = Lfree
                                A3D(i).angleZ = Az
                                A3D(i).AutoAngle = True
                                A3D(i).UserActive = True
                                ' Lfix ends up as the design section's value for support iSP,
                                ' replacing the Lfree value assigned above.
                                A3D(i).Lfix = DS.Supports(iSP).Lfix

                                'get prestress from sections
                                Dim iPrin As Double
                                Dim wMax As Double
                                Dim bHasPrestress As Boolean
                                iPrin = 0.0#
                                wMax = 0.0#
                                bHasPrestress = False
                                Try
                                    With DS.Supports(iSP)
                                        ' The prestress is taken from the first active stage that
                                        ' is marked prestressed.
                                        For iST = 0 To .IsActive.GetUpperBound(0)
                                            If .IsActive(iST) Then
                                                If .IsPrestressed(iST) Then
                                                    iPrin = .Prestress(iST)
                                                    bHasPrestress = True
                                                    Exit For
                                                End If
                                            End If
                                        Next iST
                                        ' wMax is the largest support force Fx over the stages
                                        ' flagged as calculated in DS.Staging(0).
                                        If DS.IsCalculated Then
                                            For iST = 0 To .IsActive.GetUpperBound(0)
                                                If DS.Staging(0).S(iST).IsCalculated Then
                                                    wMax = Math.Max(wMax, DS.Supports(iSP).Fx(iST))
                                                End If
                                            Next iST
                                        End If
                                    End With
                                Catch ex As Exception
                                    'goto here if support is not calculated in stage
                                End Try
                                If bHasPrestress Then
                                    ' The prestress becomes the larger of the input value and 80%
                                    ' of the peak force, rounded to RoundF - 2 decimals and never
                                    ' fewer than 0. Example: prestress 100 and wMax 150 give
                                    ' max(100, 120) = 120; with RoundF = 3 the result is rounded
                                    ' to 1 decimal.
                                    iPrin = Math.Round(Math.Max(iPrin, wMax * 0.8), Math.Max(DS.ProjectInfo.RoundF - 2, 0))
                                    A3D(i).IsPrestressed = True
                                    A3D(i).Prestress = iPrin
                                End If


                                ' Stage flags are shifted by MyN0. With MyN0 = 2, IsActive(0)
                                ' drives stage 2, and stages 0 and 1 are switched off below.
                                For ipos = 0 To iNeff
                                    A3D(i).IsActive(ipos + MyN0) = IsActive(ipos)
                                Next ipos
                                If MyN0 > 0 Then
                                    For ipos = 0 To MyN0 - 1
                                        A3D(i).IsActive(ipos) = False
                                    Next ipos
                                End If
                            Case 2
                                iAnchor = iAnchor + 1
                                STR3D.Add(New MOD_Struts3D.Strut3DD(False, P3))
                                eno = STR3D.Count - 1
                                ' The strut starts and ends on the same wale at node N1 and uses
                                ' Space. Struts from this case are merged at crossing points after
                                ' the loops.
                                Define_Strut3D(STR3D(eno), NameChar & CStr(iAnchor), OFFSX(IUD, IND),
                                               OFFSX(IUD, 0), True, False,
                                               iNValidWales + IUD, iNValidWales + IUD, iSP, WLS(iNValidWales + IUD).N1,
                                               WLS(iNValidWales + IUD).N1, Space, iNeff + MyN0, StrutSectionType,
                                               True, P3)
                                STR3D(eno).GENERALTYPE = 1
                                STR3D(eno).UseWaleN2 = False
                                STR3D(eno).Luser = Lfree
                                ' The strut angle points opposite to Az. For example, Az = 90
                                ' gives AngleZ = -90.
                                STR3D(eno).AngleZ = Az - 180.0
                                STR3D(eno).UserActive = True
                                For ipos = 0 To iNeff
                                    STR3D(eno).IsActive(ipos + MyN0) = IsActive(ipos)
                                Next ipos
                                If MyN0 > 0 Then
                                    For ipos = 0 To MyN0 - 1
                                        STR3D(eno).IsActive(ipos) = False
                                    Next ipos
                                End If
                        End Select
                    End If
                Next
            Next
            'SUPORTS CREATION ==========================================

            If SUPtype = 1 Then 'Then STruts

                'Modify Properly OffsetPositions and reentrantcornerinformation
                For IUD = 0 To OFFsPosArrayList.Count - 1
                    ' Each list is told its own position in OFFsPosArrayList and its wale index
                    ' before the re-entrant checks compare neighbours.
                    OFFsPosArrayList(IUD).PassWalerPosListIndex(IUD)
                    OFFsPosArrayList(IUD).PassWalerIndex(OFFsPosArrayList(IUD).WalerIndex)
                Next IUD
                ' Re-entrant checks run only when there are more than two lists. Neighbouring
                ' lists are compared, and the last list is compared with the first to close the
                ' perimeter.
                If OFFsPosArrayList.Count > 2 Then
                    For IUD = 0 To OFFsPosArrayList.Count - 2
                        If OFFsPosArrayList(IUD).IsReEntrantTo(OFFsPosArrayList(IUD + 1)) Then
                            OFFsPosArrayList(IUD).IsReEntrant = True
                            OFFsPosArrayList(IUD + 1).IsReEntrant = True
                        End If
                    Next IUD
                    IUD = OFFsPosArrayList.Count - 1
                    If OFFsPosArrayList(IUD).IsReEntrantTo(OFFsPosArrayList(0)) Then
                        OFFsPosArrayList(IUD).IsReEntrant = True
                        OFFsPosArrayList(0).IsReEntrant = True
                    End If
                End If

                'First ReOrganize index array acording to OffsetPos length, first the lower OffsetPos
                'Remove First Offset points that are reentrant and buld lines from them then from the rest
                Dim IOrgList As New List(Of Integer)
                ' NonReEntrantFirst keeps the length order from ReturnOrderListIndexOnLength but
                ' moves re-entrant lists to the end. Example: the order [2, 0, 1] with list 0
                ' re-entrant becomes [2, 1, 0].
                IOrgList = WalerSupportPosList.ReturnOrderListIndexOnLength(OFFsPosArrayList)
                Dim NonReEntrantFirst As New List(Of Integer)
                For IUD = 0 To IOrgList.Count - 1
                    If Not OFFsPosArrayList(IOrgList(IUD)).IsReEntrant Then
                        NonReEntrantFirst.Add(IOrgList(IUD))
                    End If
                Next IUD
                For IUD = 0 To IOrgList.Count - 1
                    If OFFsPosArrayList(IOrgList(IUD)).IsReEntrant Then
                        NonReEntrantFirst.Add(IOrgList(IUD))
                    End If
                Next IUD
                '===============================
                Dim LineList As New List(Of LineSegment)
                ' Length limits for strut lines in increasing order, with one set for SI units and
                ' another for other unit systems. The final -1 stands for no limit.
                Dim dLmaxList As New List(Of Double)
                'HERE dLten SETTINGS
                If P3.GeneralInfo.UnitSystem = enumUnitSystem.kSI Then
                    dLmaxList.Add(17.0)
                    dLmaxList.Add(45.0)
                    dLmaxList.Add(60.0)
                    dLmaxList.Add(90.0)
                    dLmaxList.Add(120.0)
                    dLmaxList.Add(-1.0) 'Infinity
                Else
                    dLmaxList.Add(6.0)
                    dLmaxList.Add(15.0)
                    dLmaxList.Add(22.0)
                    dLmaxList.Add(30.0)
                    dLmaxList.Add(40.0)
                    dLmaxList.Add(-1.0) 'Infinity
                End If

                ' First pass goes from the smallest limit to the largest with both flags false,
                ' collecting lines in LineList.
                For Each item In dLmaxList
                    GenerateStrutLinesForMaxLengthLimit(OFFsPosArrayList, NonReEntrantFirst, eno, iAnchor, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, iNeff, MyN0, StrutSectionType, IsActive, LineList, item, False, False)
                Next
                '================================================================================================
                'Create the other lines starting from the end to start.. 
                '================================================================================================
                For IUD = dLmaxList.Count - 1 To 0 Step -1
                    ' Second pass walks the same limits from largest to smallest with both flags
                    ' true, adding to the same LineList.
                    GenerateStrutLinesForMaxLengthLimit(OFFsPosArrayList, NonReEntrantFirst, eno, iAnchor, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, iNeff, MyN0, StrutSectionType, IsActive, LineList, dLmaxList(IUD), True, True)
                Next
                '===============================================================

                P3.waleGenPOS.AddRange(OFFsPosArrayList)

                For Each ListItem In LineList
                    ' Each collected line becomes a strut. eno and iAnchor go along, so the new
                    ' struts follow index iStrut.
                    AddStrutFromLineSegment(ListItem, eno, iAnchor, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, iNeff, MyN0, StrutSectionType, IsActive)
                Next


                ' Collects the wales that have at least one position without a connected waler.
                Dim EndWalesWithNoRakers As New List(Of Integer)
                For IUD = 0 To OFFsPosArrayList.Count - 1
                    For Each Offp In OFFsPosArrayList(IUD).POS
                        If Offp.ConnectedWaler.Count = 0 Then
                            If EndWalesWithNoRakers.Contains(OFFsPosArrayList(IUD).WalerIndex) = False Then
                                EndWalesWithNoRakers.Add(OFFsPosArrayList(IUD).WalerIndex)
                            End If
                        End If
                    Next Offp
                Next IUD
                ListRemoveDuplicates(EndWalesWithNoRakers)
                'Here complete waler connections in manner that at least one strut Is connecting with OTHER AT an OFFest
                'but pairing must start from the end of the waler, works only for #####.NODAL ROOF STRUTS AT 0*0* & Lx
                If OFFsPosArrayList.Count > 3 Then
                    If Not eno = iStrut Then
                        For Each iIu In EndWalesWithNoRakers
                            'if all waleroffsexist strut connects wx the other waler at NEAR an OFFset
                            Dim Offs As New List(Of Double)
                            Dim istru As New List(Of Integer)
                            Dim WL1 As New List(Of Boolean)
                            ' Gathers every end of a new strut that lies on this wale. A strut
                            ' with both ends on the wale adds two entries.
                            For iAD = iStrut + 1 To eno
                                If STR3D(iAD).WL1_Index = iIu Then
                                    Offs.Add(STR3D(iAD).OFFset1)
                                    istru.Add(iAD)
                                    WL1.Add(True)
                                End If
                                If STR3D(iAD).WL2_Index = iIu Then
                                    Offs.Add(STR3D(iAD).OFFset2)
                                    istru.Add(iAD)
                                    WL1.Add(False)
                                End If
                            Next iAD
                            ' Needs at least three ends. The ends are sorted by offset, then the
                            ' inner ones are spread evenly while the lowest and highest stay
                            ' fixed.
                            If Offs.Count > 2 Then
                                Dim OffMi, OffMA, dOff, dOffNew As Double
                                Dim iIu2 As Integer
                                OffMi = List_FindMIN(Offs)
                                OffMA = List_FindMAX(Offs)
                                For i2 = 0 To Offs.Count - 2
                                    For i3 = i2 + 1 To Offs.Count - 1
                                        ' Exchange sort that swaps the strut indices and end flags
                                        ' together with the offsets, so the three lists stay
                                        ' matched.
                                        If Offs(i3) < Offs(i2) Then
                                            SwapValues(Offs(i3), Offs(i2))
                                            SwapValues(istru(i3), istru(i2))
                                            SwapValues(WL1(i3), WL1(i2))
                                        End If
                                    Next i3
                                Next i2
                                dOff = OffMA - OffMi
                                For i2 = 1 To Offs.Count - 2
                                    ' Example: offsets 0, 1, 7 and 10 give dOff = 10. The inner
                                    ' ends move to 10 × 1/3 ≈ 3.33 and 10 × 2/3 ≈ 6.67.
                                    dOffNew = OffMi + dOff * i2 / (Offs.Count - 1)
                                    iIu2 = istru(i2)
                                    If WL1(i2) = True Then
                                        STR3D(iIu2).OFFset1 = dOffNew
                                    Else
                                        STR3D(iIu2).OFFset2 = dOffNew
                                    End If
                                Next i2
                            End If
                        Next iIu
                    End If
                End If

                ' newWaleIndices holds every new wale index, not only those at re-entrant corners.
                If newWaleIndices.Count > 0 Then
                    ' Applied to every wale created in this call, not only to those at re-entrant
                    ' corners.
                    Project3D_Utilities.StrutSmartGeneration.SetWalersSettingsForReEntrantCorners(newWaleIndices, WLS, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, P3)
                End If

            End If

            If SUPtype = 2 Then
                ' Merges rakers at each pair of consecutive new wales, then at the last and first
                ' new wale to close the perimeter.
                For IUD = iNValidWales To WLS.Count - 2
                    MergeIntersectingRakersAtWalers(P3, STR3D, WLS(IUD), WLS(IUD + 1))
                Next
                MergeIntersectingRakersAtWalers(P3, STR3D, WLS(WLS.Count - 1), WLS(iNValidWales))
            End If

        End Sub

        ''' <summary>
        ''' Sets the FEM connection TYPE at both ends of each segment: 1 for sheet pile, bored pile
        ''' and diaphragm wall sections, 0 for every other wall type. Segments with no wall section
        ''' found are left as they are.
        ''' </summary>
        Public Shared Sub ExamineWallSegmentConnectionFixities(ByRef WP As MOD_WallPerimeters.WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef iWP As Integer)

            For Each WallSeg In WP.SEGS
                Dim w As MOD_Walls.Wall = P3.ReturnWallSectionFromWallSegment(WallSeg, iWP)
                If w Is Nothing Then Continue For
                Select Case w.WallType
                    Case mcts_QuayWallType.Sheetpile, mcts_QuayWallType.BoredPileWall, mcts_QuayWallType.DiaphragmWall
                        WallSeg.FEMConnectEND.TYPE = 1
                        WallSeg.FEMConnectStart.TYPE = 1
                    Case Else
                        WallSeg.FEMConnectEND.TYPE = 0
                        WallSeg.FEMConnectStart.TYPE = 0
                End Select
            Next

        End Sub


    End Class

End Module
End Namespace
