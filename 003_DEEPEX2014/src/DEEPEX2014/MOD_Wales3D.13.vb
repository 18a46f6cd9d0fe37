' Computes the internal forces, deflections and support reactions of one waler beam for
' construction stage MyN with a beam finite-element model. FEM_Solution collects the support
' positions along the waler: an optional start or extension node, the struts and anchors placed by
' PositionAllAStrutAnchorWalerExtendedArrays, and the waler end. It sorts them and merges supports
' that fall on the same waler station. It then builds a node at each support and at each midpoint
' between supports, and applies the stage's trapezoidal line loads and point loads from
' MyWaler.RES(MyN). After solving, it writes shear, moment and deflection back into
' MyWaler.RES(MyN) station by station and hands the reactions to AdjustReactionsToHorizontal and
' PassLoadToSupports.
Option Explicit On

Imports System
Imports System.Math
Imports System.Drawing
Imports OpenTK
Imports OpenTK.Graphics.OpenGL
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Public Class WaleSegment

        'index of Start Waler
        'index of End Waler
        'Fixpoint type at start of segment
        'Fixpoint type at end of segment

        Private Sub FEM_Solution(ByVal MyN As Integer, _
                                ByRef OptRecordXML As Boolean, _
                                ByRef MyXML As MOD_XmlResults.MyXML_Result, _
                                ByRef MyIndex As Integer, _
                                ByRef p3 As Project3D_Deep, _
                                ByRef OptConsiderWalerExt As Boolean, _
                                ByRef WalerExtStartIndex As Integer, _
                                ByRef WalerExtEndIndex As Integer, _
                                ByRef LoffsetNode0 As Double, _
                                ByVal Istart1 As Integer, _
                                ByVal Iend2 As Integer)
            'Input list variables
            Dim List_Pos() As Double
            Dim List_node_type() As Integer
            Dim List_PinIndex() As Integer
            Dim List_StrutIndex() As Integer

            'New index lists
            Dim indexList() As Integer
            Dim indexListSuperpose() As Integer
            Dim indexListCounter() As Integer
            Dim il As Integer

            'Reduced List
            Dim listReduced_StrutIndex(,) As Double
            Dim listReduced_node_type(,) As Integer
            Dim listReduced_PinIndex(,) As Integer
            Dim mxCount As Integer

            ' Ends up as the last index of the support lists. After coincident supports are merged
            ' it is shrunk to the last merged index.
            Dim iEnd As Integer = -1
            Dim b_st As Integer
            Dim I As Integer
            Dim W As Integer
            Dim M As Integer
            Dim J As Integer
            Dim C As Integer
            Dim RW As Integer
            Dim CW As Integer


            Dim element_length() As Double
            Dim result_Nx() As Double
            Dim result_Nx_wi() As Double
            Dim result_Qy_wi() As Double
            Dim result_Wm_y() As Double
            Dim result_Deltaw() As Double
            Dim result_u() As Double
            Dim result2_Mx() As Double
            Dim result_Nx_waip() As Double
            Dim result_Mx_waip() As Double


            Dim FEA21 As FEManalysis


            Dim BoolResultFEA As Boolean

            Dim DeltaN As Double

            Dim MyStr As String

            'XML handling: Introducing Calculation
            If OptRecordXML Then
                ' The XML log gets a header naming the stage and the pinned-support assumption
                ' only when recording is switched on.
                MyStr = " "
                MyXML.Add_SimpleText(MyStr)
                MyStr = "Perform wale beam analysis for stage: " & MyN
                MyXML.Add_SimpleText(MyStr)
                MyStr = "Pin reactions assumed at each horizontal support along waler beam."
                MyXML.Add_SimpleText(MyStr)
            End If
            'Build empty arrays for global list of supports
            If OptConsiderWalerExt = False Then
                ' Without extensions, a start entry of type 2 at position 0 is seeded only when a
                ' start waler exists. Otherwise the lists reach the positioning routine without a
                ' seeded start entry.
                If StartWalerIndex >= 0 Then
                    ReDim List_Pos(0)
                    ReDim List_node_type(0)
                    ReDim List_PinIndex(0)
                    ReDim List_StrutIndex(0)

                    List_node_type(0) = 2 'Add waler end
                Else
                    I = I
                End If
            Else
                ' With extensions and a distinct extension start segment, entry 0 becomes a type 3
                ' node. Its List_StrutIndex slot carries the extension segment index instead of a
                ' strut index.
                If WalerExtStartIndex <> StartWalerIndex And WalerExtStartIndex >= 0 Then 'zusätzlicher Knoten anlegen
                    ReDim List_Pos(0)
                    ReDim List_node_type(0)
                    ReDim List_PinIndex(0)
                    ReDim List_StrutIndex(0)

                    List_node_type(0) = 3 'Add waler startextended
                    List_StrutIndex(0) = WalerExtStartIndex

                    If StartWalerIndex >= 0 Then
                        Dim MySeg As WaleSegment = p3.WaleSegments(StartWalerIndex)
                        If MySeg.HasExtensions(p3.WaleSegments) = True Then
                            ' ReDim without Preserve re-creates both entries. Entry 0 is therefore
                            ' reset to zeros and only entry 1 is filled, as a type 2 node at
                            ' LoffsetNode0.
                            ReDim List_Pos(1)
                            ReDim List_node_type(1)
                            ReDim List_PinIndex(1)
                            ReDim List_StrutIndex(1)

                            List_Pos(1) = LoffsetNode0
                            List_node_type(1) = 2 'Add waler-LoffsetNode0
                        End If
                    End If

                Else
                    ReDim List_Pos(0)
                    ReDim List_node_type(0)
                    ReDim List_PinIndex(0)
                    ReDim List_StrutIndex(0)

                    List_node_type(0) = 2 'Add waler end

                End If
            End If

            ' Position of the last waler station, which is the waler length passed to the
            ' positioning routine.
            DeltaN = MyWaler.l(MyWaler.l.GetUpperBound(0))

            PositionAllAStrutAnchorWalerExtendedArrays(p3, MyN, List_Pos, List_node_type, List_PinIndex, MyIndex, List_StrutIndex, p3.NODES, p3.NODES_VAR, p3.WallPerimeters, p3.WaleSegments, OptConsiderWalerExt, DeltaN)

            'Add Waler end position to list
            If OptConsiderWalerExt = False Then
                ' The waler end is appended as a type 2 entry at the last station position. When
                ' there is no end waler, iEnd only marks the last entry already in the list.
                If EndWalerIndex >= 0 Then
                    'last array index
                    'Redimersione le liste di ingresso
                    iEnd = List_Pos.GetUpperBound(0) + 1
                    ReDim Preserve List_Pos(iEnd)
                    ReDim Preserve List_node_type(iEnd)
                    ReDim Preserve List_PinIndex(iEnd)
                    ReDim Preserve List_StrutIndex(iEnd)

                    List_Pos(iEnd) = MyWaler.l(MyWaler.l.GetUpperBound(0))
                    List_node_type(iEnd) = 2

                Else
                    iEnd = List_Pos.GetUpperBound(0)
                End If

            Else
                ' When the end extension segment differs from the end waler and that neighbour has
                ' extensions, an extra type 2 node at station Iend2 is appended before the final
                ' end node. The end node itself is always appended in this branch.
                If WalerExtEndIndex <> EndWalerIndex And EndWalerIndex >= 0 Then 'zusätzlicher Knoten anlegen
                    Dim MySeg As WaleSegment = p3.WaleSegments(EndWalerIndex)
                    If MySeg.HasExtensions(p3.WaleSegments) = True Then

                        'Redimersione le liste di ingresso
                        iEnd = List_Pos.GetUpperBound(0) + 1
                        ReDim Preserve List_Pos(iEnd)
                        ReDim Preserve List_node_type(iEnd)
                        ReDim Preserve List_PinIndex(iEnd)
                        ReDim Preserve List_StrutIndex(iEnd)

                        List_Pos(iEnd) = MyWaler.l(Iend2)
                        List_node_type(iEnd) = 2 'Add waler end
                    End If

                    'Redimersione le liste di ingresso
                    iEnd = List_Pos.GetUpperBound(0) + 1
                    ReDim Preserve List_Pos(iEnd)
                    ReDim Preserve List_node_type(iEnd)
                    ReDim Preserve List_PinIndex(iEnd)
                    ReDim Preserve List_StrutIndex(iEnd)

                    List_Pos(iEnd) = MyWaler.l(MyWaler.l.GetUpperBound(0))
                    List_node_type(iEnd) = 2 'Add waler end

                Else
                    'Redimersione le liste di ingresso
                    iEnd = List_Pos.GetUpperBound(0) + 1
                    ReDim Preserve List_Pos(iEnd)
                    ReDim Preserve List_node_type(iEnd)
                    ReDim Preserve List_PinIndex(iEnd)
                    ReDim Preserve List_StrutIndex(iEnd)

                    List_Pos(iEnd) = MyWaler.l(MyWaler.l.GetUpperBound(0))
                    List_node_type(iEnd) = 2 'Add waler end
                End If
            End If

            'result list indexes
            ReDim indexList(iEnd)

            'Build global sorted list to get segmentation boundaries
            'ascending order
            For I = 0 To List_Pos.GetUpperBound(0) - 1
                ' Exchange sort over the four parallel arrays. Every swap moves position, type,
                ' pin and strut index together so each support keeps its data. Because ties also
                ' swap (<=), the original order of equal positions is not kept.
                For W = I + 1 To List_Pos.GetUpperBound(0)
                    If List_Pos(W) <= List_Pos(I) Then
                        SwapValues(List_Pos(W), List_Pos(I))
                        SwapValues(List_node_type(W), List_node_type(I))
                        SwapValues(List_PinIndex(W), List_PinIndex(I))
                        SwapValues(List_StrutIndex(W), List_StrutIndex(I))
                    End If
                Next
            Next

            'Initial load search index
            For I = 0 To iEnd
                ' Find_iAtX maps each support position to a waler station index. Supports closer
                ' together than one station get the same index.
                indexList(I) = Find_iAtX(List_Pos(I))
            Next
            I = iEnd
            indexList(I) = Find_iAtX(List_Pos(I))

            ' Working copy that is reduced to distinct station indices, while indexList keeps one
            ' index per original support.
            ReDim indexListSuperpose(iEnd)
            For I = 0 To iEnd
                indexListSuperpose(I) = indexList(I)
            Next

            'Check whether same index appears more than once
            'If true sort it out
777321:
            ' Removes later duplicates by shifting the tail left and shrinking the array, then
            ' restarts the whole scan because the bounds changed. Example: [3, 5, 5, 8] becomes
            ' [3, 5, 8], giving il = 2 against iEnd = 3.
            il = indexListSuperpose.GetUpperBound(0)
            For I = 0 To il - 1
                For W = I + 1 To il
                    If indexListSuperpose(I) = indexListSuperpose(W) Then

                        For M = W To il - 1
                            indexListSuperpose(M) = indexListSuperpose(M + 1)
                        Next

                        ReDim Preserve indexListSuperpose(il - 1)

                        GoTo 777321

                    End If
                Next
            Next

            'Array of indexes
            il = indexListSuperpose.GetUpperBound(0)
            ' Counters start at -1, so after counting each one holds the number of extra supports
            ' sharing that station. They stay -1 when no station is shared.
            ReDim indexListCounter(il)
            For I = 0 To il
                indexListCounter(I) = -1
            Next

            'Counter if index appares more than ones
            If il < iEnd Then 'Alle Index Mehrfach
                'Resize Rechenliste
                For I = 0 To il
                    ' Reached only when at least one station index was shared (il < iEnd).
                    For W = 0 To iEnd
                        If indexListSuperpose(I) = indexList(W) Then
                            indexListCounter(I) += 1
                        End If
                    Next
                Next

                'Max Anzahl Spalten an mehrfachen Auflagern
                'Unique count
                mxCount = 0
                ' mxCount is the largest number of extra supports on one station. Columns
                ' 0..mxCount can therefore hold every member of the largest group.
                For I = 0 To il
                    If indexListCounter(I) > mxCount Then
                        mxCount = indexListCounter(I)
                    End If
                Next

                'resize and fill arrays
                ReDim listReduced_StrutIndex(il, mxCount)
                ReDim listReduced_node_type(il, mxCount)
                ReDim listReduced_PinIndex(il, mxCount)
                Dim listReduced_Pos(il) As Double

                For I = 0 To il
                    C = 0

                    For W = 0 To iEnd
                        If indexListSuperpose(I) = indexList(W) Then

                            ' Column C counts the supports found so far for row I. The first one
                            ' found also supplies the row's position.
                            listReduced_StrutIndex(I, C) = List_StrutIndex(W)
                            listReduced_node_type(I, C) = List_node_type(W)
                            listReduced_PinIndex(I, C) = List_PinIndex(W)
                            If C = 0 Then
                                listReduced_Pos(I) = List_Pos(W)
                            End If

                            C += 1
                        End If
                    Next
                Next


                'NewPositions
                ReDim indexList(il)
                ' The 1D lists are cut down to the first support of each group. The 2D lists and
                ' the counters are passed to PassLoadToSupports later, so it still receives every
                ' merged support.
                ReDim List_StrutIndex(il)
                ReDim List_node_type(il)
                ReDim List_PinIndex(il)
                ReDim List_Pos(il)
                For I = 0 To il
                    indexList(I) = indexListSuperpose(I)
                    List_StrutIndex(I) = listReduced_StrutIndex(I, 0)
                    List_node_type(I) = listReduced_node_type(I, 0)
                    List_PinIndex(I) = listReduced_PinIndex(I, 0)
                    List_Pos(I) = listReduced_Pos(I)
                Next

                'reduced lenght to be used later
                iEnd = il
            End If

            'listing
            RW = 0
            ' Result arrays are sized by the number of waler stations in MyWaler.x.
            CW = MyWaler.x.GetUpperBound(0)
            ReDim element_length(CW)
            ReDim result_Nx(CW)
            ReDim result_Nx_wi(CW)
            ReDim result_Qy_wi(CW)
            ReDim result_Wm_y(CW)
            ReDim result_Deltaw(CW)
            ReDim result_u(CW)
            ReDim result2_Mx(CW)
            ReDim result_Nx_waip(CW)
            ReDim result_Mx_waip(CW)

            For I = 0 To CW
                ' Copies the stage's start and end line-load intensities per station.
                result_Nx_wi(I) = MyWaler.RES(MyN).wi(I)
                result_Qy_wi(I) = MyWaler.RES(MyN).wj(I)
            Next

            'Create Global Array
            b_st = iEnd
            ' b_st fixes the number of support groups before fix-point nodes are inserted. It is
            ' used when reading the reactions.
            RW = 1

            'List which contains the centerpoints of the elements
            Dim listCenterPositions As New List(Of Double)
            'List which contains The unique positions
            Dim listReducedUniquePositions As New List(Of Double)
            Dim listCenterSupport As New List(Of Boolean)
            Dim listCenterInnerNode As New List(Of Boolean)
            'List if Point has a support
            Dim listUniqueSupport As New List(Of Boolean)
            'List if node point is between segments
            Dim listUniqueInnerNode As New List(Of Boolean)

            'First Add Root Postion and Node Index 
            listCenterPositions.Add(0)
            ' The first node is placed at 0 whatever List_Pos(0) holds. The middle entries take
            ' List_Pos(1 .. Length-2) and the last takes List_Pos(iEnd). Every one is marked as a
            ' support.
            listCenterSupport.Add(True)
            listCenterInnerNode.Add(False)

            'Second Add Restposition and Node Index 
            For I = 1 To List_Pos.Length - 2
                listCenterPositions.Add(List_Pos(I))
                listCenterSupport.Add(True)
                listCenterInnerNode.Add(False)

            Next


            listCenterPositions.Add(List_Pos(iEnd))
            listCenterSupport.Add(True)
            listCenterInnerNode.Add(False)

            'Add cell centers
            For I = 1 To listCenterPositions.Count - 1

                ' Each support is followed by a free midpoint node, so N supports give 2N-1 nodes.
                ' Example: supports at 0, 2, 5 give nodes 0, 1, 2, 3.5, 5 with supports T, F, T,
                ' F, T.
                listReducedUniquePositions.Add(listCenterPositions(I - 1))
                listUniqueSupport.Add(listCenterSupport(I - 1))
                listUniqueInnerNode.Add(listCenterInnerNode(I - 1))
                'add center

                listReducedUniquePositions.Add((listCenterPositions(I - 1) + listCenterPositions(I)) / 2)
                listUniqueSupport.Add(False)
                listUniqueInnerNode.Add(False)
            Next
            ' The last support closes the node list; it has no midpoint after it.
            listReducedUniquePositions.Add(listCenterPositions(listCenterPositions.Count - 1))
            listUniqueSupport.Add(listCenterSupport(listCenterPositions.Count - 1))
            listUniqueInnerNode.Add(listCenterInnerNode(listCenterPositions.Count - 1))


            'Ende start feign Knoten
            If StartFixPointType > 0 And StartWalerIndex >= 0 Then
                ' A corner fix point adds a supported node at index 1 and releases node 0, leaving
                ' the first span free at its start. The list stays ascending only if dataFP lies
                ' between node 0 and the first midpoint.
                Dim MySeg As WaleSegment = p3.WaleSegments(StartWalerIndex)

                Dim dataFP As Double = MySeg.ReturnCornerPointPinDistanceFromStart(StartFixPointType, p3)
                listReducedUniquePositions.Insert(1, dataFP)
                listUniqueSupport(0) = False
                listUniqueInnerNode(0) = False
                listUniqueSupport.Insert(1, True)
                listUniqueInnerNode.Insert(1, False)


            End If

            If EndFixPointType > 0 And EndWalerIndex >= 0 Then
                Dim MySeg As WaleSegment = p3.WaleSegments(EndWalerIndex)

                ' The end fix point is inserted just before the last node. The last node is then
                ' released, so the end span is free beyond the fix point.
                Dim dataFP As Double = MySeg.ReturnCornerPointPinDistanceEndFromStart(EndFixPointType, Me, p3, OptConsiderWalerExt)
                il = listReducedUniquePositions.Count - 1
                listReducedUniquePositions.Insert(il, dataFP)
                listUniqueSupport.Insert(il, True)
                listUniqueInnerNode.Insert(il, False)
                'assume infinite distance
                il = listReducedUniquePositions.Count - 1
                listUniqueSupport(il) = False
                listUniqueInnerNode(il) = False

            End If


            'create global model with load cases
            FEA21 = New FEManalysis
            'fill model
            For I = 1 To listReducedUniquePositions.Count 'einfügen der Knoten
                ' Nodes are numbered from 1 in list order at y = 0. FixNode restrains the first
                ' two degrees of freedom and leaves the third free, so each support is a pin.
                FEA21.AddNewNode(listReducedUniquePositions(I - 1), 0, I)
                If listUniqueSupport(I - 1) = True Then
                    'Add support
                    FEA21.FixNode(I, True, True, False)
                End If

            Next

            For I = 1 To listReducedUniquePositions.Count - 1 'einfügen der einzelnen elemente
                If listUniqueInnerNode(I - 1) Then
                    FEA21.AddNewElements(I, I, I + 1, 1, Return_E(p3), Return_I(p3), True, False, False)
                Else
                    FEA21.AddNewElements(I, I, I + 1, 1, Return_E(p3), Return_I(p3), False, False, False)
                End If
            Next

            'add loads for every span inbetween element centers
            For I = 0 To MyWaler.l.GetUpperBound(0) - 1
                ' Each waler interval [l(I), l(I+1)] carries a trapezoid from wi(I) to wj(I+1).
                ' Comparisons are rounded to 5 decimals so positions that match up to float noise
                ' count as equal. The first branch takes an interval lying wholly inside element
                ' J-1. The second splits an interval that starts in element J-1 and crosses node
                ' J. Exit For applies each interval at most once.
                For J = 1 To listReducedUniquePositions.Count - 1
                    'wale segment load consists of two trapezodial
                    'loads they are split such that they host only

                    'A smart method to add arbitrary trapz loads
                    'trapez load which is applied over more than one element
                    'element cycles in list, start at beginning
                    If (Math.Round(MyWaler.l(I), 5) >= Math.Round(listReducedUniquePositions(J - 1), 5)) And _
                        (Math.Round(MyWaler.l(I + 1), 5) <= Math.Round(listReducedUniquePositions(J), 5)) Then
                        '1 Load east

                        FEA21.elementlist(J - 1).inputDistributedLoad(MyWaler.l(I) - listReducedUniquePositions(J - 1), MyWaler.l(I + 1) - listReducedUniquePositions(J - 1), -MyWaler.RES(MyN).wi(I), -MyWaler.RES(MyN).wj(I + 1))
                        Exit For

                    ElseIf (Math.Round(MyWaler.l(I), 5) >= Math.Round(listReducedUniquePositions(J - 1), 5)) And _
                     (Math.Round(MyWaler.l(I), 5) < Math.Round(listReducedUniquePositions(J), 5)) And _
                      (Math.Round(MyWaler.l(I + 1), 5) > Math.Round(listReducedUniquePositions(J), 5)) Then
                        '1 Load east
                        Dim MyZi = MyWaler.RES(MyN).wi(I) + (MyWaler.RES(MyN).wj(I + 1) - MyWaler.RES(MyN).wi(I)) * (listReducedUniquePositions(J) - MyWaler.l(I)) / (MyWaler.l(I + 1) - MyWaler.l(I))
                        ' Loads are given in the element's local coordinate and with negated sign.
                        ' Example: l = 1..3, wi = 10, wj = 20, node J at 2 gives MyZi = 10 + 10 *
                        ' 1/2 = 15. Element J-1 gets 10 to 15 and element J gets 15 to 20 over
                        ' local 0..1.
                        FEA21.elementlist(J - 1).inputDistributedLoad(MyWaler.l(I) - listReducedUniquePositions(J - 1), listReducedUniquePositions(J) - listReducedUniquePositions(J - 1), -MyWaler.RES(MyN).wi(I), -MyZi)
                        Try
                            ' The remainder starts at local 0 of element J. An exception from this
                            ' call is caught and the load loop carries on.
                            FEA21.elementlist(J).inputDistributedLoad(0, MyWaler.l(I + 1) - listReducedUniquePositions(J), -MyZi, -MyWaler.RES(MyN).wj(I + 1))
                        Catch ex As Exception
                            I = I
                        End Try
                        Exit For

                    End If
                Next J
            Next I


            'Include Forces along segment
            For I = 0 To MyWaler.l.GetUpperBound(0)
                ' A station point load goes to the first element whose range contains it. Both
                ' ends are inclusive, so a load exactly on a node goes to the element on its left.
                For J = 1 To listReducedUniquePositions.Count - 1
                    If MyWaler.l(I) >= listReducedUniquePositions(J - 1) And MyWaler.l(I) <= listReducedUniquePositions(J) Then
                        If MyWaler.RES(MyN).QL(I) <> 0 Then


                            FEA21.elementlist(J - 1).inputPointLoad(MyWaler.l(I) - listReducedUniquePositions(J - 1), -MyWaler.RES(MyN).QL(I))
                        End If
                        Exit For
                    End If
                Next J
            Next I


            ' Only a successful solve leads to results being read back. Otherwise the stage
            ' results are left as they were and a message is shown.
            BoolResultFEA = FEA21.solve

            If BoolResultFEA Then

                Dim MyConv_Distance As Single
                ' Deflections read from the model are divided by this project conversion distance.
                MyConv_Distance = p3.GeneralInfo.ConvDX


                'all cross sections
                For I = 0 To result_u.GetUpperBound(0)

                    ' The loop runs over the stations of MyWaler.x but reads MyWaler.l(I), so l
                    ' needs at least as many entries as x.
                    For J = 1 To listReducedUniquePositions.Count - 1 'einfügen der einzelnen elemente
                        If MyWaler.l(I) > listReducedUniquePositions(J - 1) And MyWaler.l(I) < listReducedUniquePositions(J) Then
                            ' For a station strictly inside an element, row 2 of GetNQMi is stored
                            ' as VI and row 2 of GetNQM as VJ. Row 3 of GetNQMi is stored as both
                            ' moments, and one deflection is used for both sides.
                            Dim res_temp As Single(,) = FEA21.elementlist(J - 1).GetNQMi((MyWaler.l(I) - listReducedUniquePositions(J - 1)))
                            MyWaler.RES(MyN).VI(I) = res_temp(2, 1)
                            Dim res_temp2 As Single(,) = FEA21.elementlist(J - 1).GetNQM((MyWaler.l(I) - listReducedUniquePositions(J - 1)))
                            MyWaler.RES(MyN).VJ(I) = res_temp2(2, 1)

                            MyWaler.RES(MyN).MI(I) = res_temp(3, 1)
                            MyWaler.RES(MyN).MJ(I) = res_temp(3, 1)

                            MyWaler.RES(MyN).DYI(I) = FEA21.elementlist(J - 1).GetU(MyWaler.l(I) - listReducedUniquePositions(J - 1)) / (MyConv_Distance)
                            MyWaler.RES(MyN).DYJ(I) = MyWaler.RES(MyN).DYI(I)

                        Else

                            ' For a station on node J-1, the right-side values are sampled 0.0001
                            ' into element J-1. For a station on node J, the left-side values come
                            ' from 99.99% along element J-1. A station on an inner node therefore
                            ' gets shear from both sides of the support.
                            If MyWaler.l(I) = listReducedUniquePositions(J - 1) Then
                                'get values
                                Dim ResTemp As Single(,) = FEA21.elementlist(J - 1).GetNQM((0.0001))
                                MyWaler.RES(MyN).VJ(I) = ResTemp(2, 1)
                                MyWaler.RES(MyN).MJ(I) = ResTemp(3, 1)

                                MyWaler.RES(MyN).DYJ(I) = FEA21.elementlist(J - 1).GetU((0.0001)) / (MyConv_Distance)

                            End If

                            If MyWaler.l(I) = listReducedUniquePositions(J) Then
                                Dim ResTemp2 As Single(,) = FEA21.elementlist(J - 1).GetNQM(((0.9999 * (MyWaler.l(I) - listReducedUniquePositions(J - 1)))))

                                MyWaler.RES(MyN).VI(I) = ResTemp2(2, 1)
                                MyWaler.RES(MyN).MI(I) = ResTemp2(3, 1)

                                MyWaler.RES(MyN).DYI(I) = FEA21.elementlist(J - 1).GetU(MyWaler.l(I) - listReducedUniquePositions(J - 1)) / (MyConv_Distance)

                            End If
                        End If
                    Next J
                Next I


                'XML handling: Results should be revised
                Dim z(b_st) As Double
                Dim Reacts As Single(,)
                Reacts = FEA21.ReturnReactions
                ' The row index steps by two per support, matching the support-midpoint node
                ' interleaving. It runs for b_st + 1 supports, counted before any fix-point
                ' insertion.
                For I = 0 To b_st
                    'get vertical reaction
                    z(I) = Reacts(2 * I + 2, 1)
                Next
                ' The reactions are converted for the wall geometry before they are distributed.
                AdjustReactionsToHorizontal(z, p3.DesignSections, p3.WallPerimeters, p3.WaleSections)
                ' Passes both the merged lists and the per-station groups, so supports merged onto
                ' one station are all handed to the routine with the struts and anchors.
                PassLoadToSupports(MyN, List_StrutIndex, List_node_type, List_PinIndex, indexListCounter, listReduced_StrutIndex, listReduced_node_type, listReduced_PinIndex, p3.Struts3D, z, p3.Anchors3D, p3, False)

            Else
                ' A failed solve is reported to the user as an underdetermined system, and no
                ' reactions are passed on.
                MsgBox("Frame analysis not converged: the system is statically underdetermined.", MsgBoxStyle.Critical)
            End If

        End Sub


    End Class


End Module
End Namespace
