' Computes one construction stage's bending response of a wale segment modelled as a beam on point
' supports with pinned joints. It then writes internal forces and deflections back into the wale's
' stage results and passes the support reactions on. Pin-joint stations and support positions are
' gathered into parallel arrays, sorted by position, and collapsed so that supports sharing one
' wale node are grouped under a single entry. A finite-element beam is then built with a node at
' every support, every pin between supports and every midpoint between those. It is loaded with
' the wale's linearly varying pressures and point loads, and solved. Results are read back at each
' wale station, and reactions go through AdjustReactionsToHorizontal before PassLoadToSupports
' distributes them, using the grouping arrays to reach every support at a shared node.
Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ''' <summary> Perform FEM solution with pin hydraulic joints on the wall</summary>
        Private Sub FEM_SolutionWithPinJoints(ByVal MyN As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result,
                                              ByRef MyIndex As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                              ByRef wp As List(Of WallPerimeter), ByRef P3 As Project3D_Deep, ByVal OptConsiderWalerExt As Boolean,
                                              ByRef WalerExtStartIndex As Integer, ByRef WalerExtEndIndex As Integer, ByRef LoffsetNode0 As Double,
                                              ByVal Istart1 As Integer, Iend2 As Integer)

            Dim OptContinueAnalyses As Boolean = True

            'INITIALIZE
            Dim Lpin As New List(Of Double)
            ' Pin positions come from HYDpinJointLocations for section type 1 and from MC_L for
            ' every other section type.
            If WalerSectionType = 1 Then
                Lpin = HYDpinJointLocations()
            Else
                Lpin = Me.MC_L
            End If

            Dim Lpin_NL As New List(Of Double)


            Dim P_Index() As Integer
            Dim NP, I, J, K, L, ISup, LMAX, JS1, JMIN As Integer
            Dim Xnew() As Double
            Dim NListSup() As Integer
            Dim dNListSup() As Integer
            Dim isSup() As Integer
            Dim Pindex(), NP_Index() As Integer
            Dim NX(,) As Double
            Dim Nj(,), dNj(,) As Integer
            Dim D3X(), D2RX(), ReR1(), ReR2(), dUX(), dVX(), ReX(), Rex2j(), MMaxX(), VMaxX() As Double

            ' When JointCapMout_ALL is zero, extra pin locations from HYDpinJointLocationsnl are
            ' appended to Lpin and also kept apart in Lpin_NL. Only Lpin_NL is sorted. A non-empty
            ' Lpin_NL later switches the solver to plastic mode and marks the matching elements.
            If P3.HydraulicWalers(WL_Index).JointCapMout_ALL = 0 Then
                Lpin_NL = HYDpinJointLocationsnl(Lpin, NN, NV, wp, P3.WaleSegments, OptConsiderWalerExt)
                For iNL As Integer = 0 To Lpin_NL.Count - 1
                    Lpin.Add(Lpin_NL(iNL))
                Next
                Lpin_NL.Sort()
            End If
            ' With wale extensions considered, both pin lists are passed to ListAddVal with
            ' LoffsetNode0, the same value used below as the position of the start node when the
            ' start segment has extensions.
            If OptConsiderWalerExt Then
                ListAddVal(Lpin, LoffsetNode0)
                ListAddVal(Lpin_NL, LoffsetNode0)
            End If

            NP = -1
            If OptRecordXML Then
                MyXML.Add_SimpleText(" ")
                MyXML.Add_SimpleText("Perform wale beam analysis for stage: " & MyN)
                MyXML.Add_SimpleText("Pin reactions assumed at each horizontal support along waler beam.")
            End If

            'Add supports to list of node spans
            If OptConsiderWalerExt = False Then
                ' Xnew (support position), NListSup (a per-support code, 2 for wale end nodes and
                ' 3 for the extension branch), dNListSup and isSup (support index) are parallel
                ' arrays. Every entry added anywhere must go into all four so indices stay
                ' aligned. Here the start support sits at the default position 0 with code 2.
                If StartWalerIndex >= 0 Then
                    ReDim Xnew(0)
                    ReDim NListSup(0)
                    ReDim dNListSup(0)
                    ReDim isSup(0)
                    NListSup(0) = 2
                Else
                    'Start Wale segment exists and it is part of narrow channel
                    I = I
                End If
            Else
                'Add waler extension and start node of this segment
                If WalerExtStartIndex <> StartWalerIndex And WalerExtStartIndex >= 0 Then 'strut branch exists
                    ' A strut branch at the start gives a first entry with code 3 whose isSup is
                    ' WalerExtStartIndex. Its position is left at the default 0.
                    ReDim Xnew(0)
                    ReDim NListSup(0)
                    ReDim dNListSup(0)
                    ReDim isSup(0)
                    NListSup(0) = 3
                    isSup(0) = WalerExtStartIndex

                    'Add start node of wale
                    If StartWalerIndex >= 0 Then
                        ' If the start wale segment itself has extensions, a second entry with
                        ' code 2 is placed at LoffsetNode0.
                        With P3.WaleSegments(StartWalerIndex)
                            If .HasExtensions(P3.WaleSegments) Then
                                ReDim Preserve Xnew(1)
                                ReDim Preserve NListSup(1)
                                ReDim Preserve dNListSup(1)
                                ReDim Preserve isSup(1)

                                Xnew(1) = LoffsetNode0
                                NListSup(1) = 2
                            End If
                        End With
                    End If
                Else
                    ReDim Xnew(0)
                    ReDim NListSup(0)
                    ReDim dNListSup(0)
                    ReDim isSup(0)
                    NListSup(0) = 2
                End If
            End If

            'Reposition all array of anchors, strut and walers with extensions
            Dim LmaxInitial As Double = MyWaler.l(MyWaler.l.GetUpperBound(0))
            ' The repositioning routine receives the four parallel arrays, together with the last
            ' wale station position read just before the call. The end entries below are appended
            ' only after it returns, so they are placed after anything already in the arrays.
            PositionAllAStrutAnchorWalerExtendedArrays(P3, MyN, Xnew, NListSup, dNListSup, MyIndex, isSup, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExt, LmaxInitial)

            If OptConsiderWalerExt = False Then
                ' Without extensions, an end support at the last wale station is appended only
                ' when an end wale segment exists. Otherwise NP is just the current last index.
                If EndWalerIndex >= 0 Then
                    NP = Xnew.GetUpperBound(0) + 1
                    ReDim Preserve Xnew(NP)
                    ReDim Preserve NListSup(NP)
                    ReDim Preserve dNListSup(NP)
                    ReDim Preserve isSup(NP)

                    Xnew(NP) = MyWaler.l(MyWaler.l.GetUpperBound(0))   'The location of final support node
                    NListSup(NP) = 2
                Else
                    NP = Xnew.GetUpperBound(0)
                End If
            Else
                ' When the end has a separate extension branch, up to two entries are appended:
                ' one at station Iend2 if the end segment has extensions, and always one at the
                ' last station. In every other case only the last-station entry is added.
                If WalerExtEndIndex <> EndWalerIndex And EndWalerIndex >= 0 Then
                    'Need to fix waler extension only if extension exists
                    With P3.WaleSegments(EndWalerIndex)
                        If .HasExtensions(P3.WaleSegments) Then
                            'Add waler extension
                            NP = Xnew.GetUpperBound(0) + 1
                            ReDim Preserve Xnew(NP)
                            ReDim Preserve NListSup(NP)
                            ReDim Preserve dNListSup(NP)
                            ReDim Preserve isSup(NP)

                            Xnew(NP) = MyWaler.l(Iend2)   'The location of final support node
                            NListSup(NP) = 2

                        End If
                    End With

                    'Add node of wale end segment
                    NP = Xnew.GetUpperBound(0) + 1
                    ReDim Preserve Xnew(NP)
                    ReDim Preserve NListSup(NP)
                    ReDim Preserve dNListSup(NP)
                    ReDim Preserve isSup(NP)


                    Xnew(NP) = MyWaler.l(MyWaler.l.GetUpperBound(0))   'The location of final support node
                    NListSup(NP) = 2
                Else
                    NP = Xnew.GetUpperBound(0) + 1

                    ReDim Preserve Xnew(NP)
                    ReDim Preserve NListSup(NP)
                    ReDim Preserve dNListSup(NP)
                    ReDim Preserve isSup(NP)


                    Xnew(NP) = MyWaler.l(MyWaler.l.GetUpperBound(0))   'The location of final support node
                    NListSup(NP) = 2
                End If
            End If


            'Sort wale supports contained in array Xnew
            ReDim P_Index(NP)
            ' Exchange sort into ascending position. The three companion arrays are swapped along
            ' with Xnew so each support keeps its code and index. Because the test is <=, equal
            ' positions are swapped too, which can reorder supports that share a position.
            I = 0
            Do Until I > Xnew.GetUpperBound(0) - 1
                J = I + 1
                Do Until J > Xnew.GetUpperBound(0)
                    If Xnew(J) <= Xnew(I) Then
                        SwapValues(Xnew(J), Xnew(I))
                        'Also, sort Member number list that contain number of elements in each segment with a given L
                        SwapValues(NListSup(J), NListSup(I))
                        SwapValues(dNListSup(J), dNListSup(I))
                        SwapValues(isSup(J), isSup(I))
                    End If
                    J = J + 1
                Loop
                I = I + 1
            Loop
            ' Each support position is mapped to a wale node index with Find_iAtX. Supports at the
            ' same position, or close enough to map to one node, get equal indices.
            For I = 0 To NP
                P_Index(I) = Find_iAtX(Xnew(I))
            Next
            I = NP
            P_Index(I) = Find_iAtX(Xnew(I))
            ' Pindex is a working copy, so P_Index keeps one entry per original support for the
            ' grouping step below.
            ReDim Pindex(NP)
            For I = 0 To NP
                Pindex(I) = P_Index(I)
            Next

            'Remove duplicates
Again:
            ' Duplicate removal restarts from the top after each deletion because the array
            ' shrinks. The first occurrence is kept and order is preserved. Example: {0, 12, 12,
            ' 25} becomes {0, 12, 25}.
            LMAX = Pindex.GetUpperBound(0)
            For I = 0 To LMAX - 1
                For J = I + 1 To LMAX
                    If Pindex(I) = Pindex(J) Then
                        For K = J To LMAX - 1
                            Pindex(K) = Pindex(K + 1)
                        Next
                        ReDim Preserve Pindex(LMAX - 1)
                        GoTo Again
                    End If
                Next
            Next


            LMAX = Pindex.GetUpperBound(0)
            ' NP_Index starts at -1 for each unique node and ends as the number of extra supports
            ' sharing that node. It stays all -1 when no duplicates were found.
            ReDim NP_Index(LMAX)
            For I = 0 To LMAX
                NP_Index(I) = -1
            Next

            'Clear data above each vertical support location
            If LMAX < NP Then
                ' Reached only when duplicates were removed. For P_Index {0, 12, 12, 25}, NP_Index
                ' becomes {0, 1, 0}, so Nmax1 is 1 and NX, Nj and dNj get a second column for the
                ' second support at node 12.
                For I = 0 To LMAX
                    For J = 0 To NP
                        If Pindex(I) = P_Index(J) Then
                            NP_Index(I) = NP_Index(I) + 1
                        End If
                    Next
                Next

                'Find the maximum non -1 array length
                Dim Nmax1 As Integer = 0
                For I = 0 To LMAX
                    If NP_Index(I) > Nmax1 Then Nmax1 = NP_Index(I)
                Next

                ReDim NX(LMAX, Nmax1)
                ReDim Nj(LMAX, Nmax1)
                ReDim dNj(LMAX, Nmax1)


                For I = 0 To LMAX
                    L = 0
                    For J = 0 To NP
                        If Pindex(I) = P_Index(J) Then
                            NX(I, L) = isSup(J)
                            Nj(I, L) = NListSup(J)
                            dNj(I, L) = dNListSup(J)
                            L = L + 1
                        End If
                    Next
                Next

                ' The one-dimensional arrays are rebuilt with one entry per unique node, taken
                ' from the first support of each group, and NP becomes the last unique index. The
                ' full groups stay in NX, Nj and dNj for PassLoadToSupports.
                ReDim P_Index(LMAX)
                ReDim isSup(LMAX)
                ReDim NListSup(LMAX)
                ReDim dNListSup(LMAX)

                For I = 0 To LMAX
                    P_Index(I) = Pindex(I)
                    isSup(I) = CInt(NX(I, 0))
                    NListSup(I) = Nj(I, 0)
                    dNListSup(I) = dNj(I, 0)
                Next
                NP = LMAX
            End If

            ISup = 0
            ' Work arrays are sized by the upper bound of the wale's x stations. ReR1 and ReR2
            ' copy the stage's start and end load intensities per station.
            JMIN = MyWaler.x.GetUpperBound(0)

            ReDim D3X(JMIN)
            ReDim D2RX(JMIN)
            ReDim ReR1(JMIN)
            ReDim ReR2(JMIN)
            ReDim dUX(JMIN)    'Rotation on vertical supports
            ReDim dVX(JMIN)   'Axial Displacements at vertical supports
            ReDim ReX(JMIN)
            ReDim Rex2j(JMIN)   'Reactions at j end
            ReDim MMaxX(JMIN)   'M-Max
            ReDim VMaxX(JMIN)   'V-Max

            For I = 0 To JMIN
                ReR1(I) = MyWaler.RES(MyN).wi(I)
                ReR2(I) = MyWaler.RES(MyN).wj(I)
            Next

            'Now perform a beam solution for location between the supports
            JS1 = NP
            ' JS1 keeps the last support index after grouping, which bounds the reaction loop
            ' after solving.
            ISup = 1
            Dim XnewS, XnewB As New List(Of Double)
            Dim FEMmiddle, FEMboundary As New List(Of Boolean)
            Dim EstimateLocation, EstimateLocation_Brace As New List(Of Boolean)
            'Add start node. Connection capacity at bounries includes pin location.
            XnewS.Add(0)
            ' Station 0 is the first FEM station. It is flagged as a restrained node but not as a
            ' pin boundary.
            FEMmiddle.Add(True)
            FEMboundary.Add(False)

            'Create a list with stations for beam deflection calculations. These locations st staging brace and support locations
            For I = 1 To Xnew.Length - 1
                ' For each interval between consecutive supports, every pin strictly inside it is
                ' added as an unrestrained pin boundary station, in Lpin order. A pin exactly at
                ' the support instead marks that support as both restrained and a pin boundary.
                ' Pins outside every interval add no station.
                Dim BracePin As Boolean = False
                For J = 1 To Lpin.Count
                    If Lpin(J - 1) < Xnew(I) And Lpin(J - 1) > Xnew(I - 1) Then
                        XnewS.Add(Lpin(J - 1))
                        FEMmiddle.Add(False)
                        FEMboundary.Add(True)

                    ElseIf Lpin(J - 1) = Xnew(I) Then
                        BracePin = True
                    End If
                Next
                'Add physical supports to the list
                If BracePin Then
                    'Pin joint relative to previous brace, and also geometric boundary
                    XnewS.Add(Xnew(I))
                    FEMmiddle.Add(True)
                    FEMboundary.Add(True)
                Else
                    XnewS.Add(Xnew(I))
                    FEMmiddle.Add(True)
                    FEMboundary.Add(False)
                End If
            Next

            'Add Final element
            For I = 1 To XnewS.Count - 1
                ' Each FEM station is followed by an unflagged midpoint node, so every span gets
                ' an interior node. Example: stations {0, 4, 10} give nodes {0, 2, 4, 7, 10}, with
                ' flags only on 0, 4 and 10. The last station is appended after the loop with its
                ' own flags.
                XnewB.Add(XnewS(I - 1))
                EstimateLocation.Add(FEMmiddle(I - 1))
                EstimateLocation_Brace.Add(FEMboundary(I - 1))

                XnewB.Add((XnewS(I - 1) + XnewS(I)) / 2)
                EstimateLocation.Add(False)
                EstimateLocation_Brace.Add(False)
            Next
            XnewB.Add(XnewS(XnewS.Count - 1))
            EstimateLocation.Add(FEMmiddle(XnewS.Count - 1))
            EstimateLocation_Brace.Add(FEMboundary(XnewS.Count - 1))


            Dim FEM As New FEManalysis()

            'Set the mode to plastic analysis
            If Lpin_NL.Count > 0 Then FEM.isplastic = True

            ' FEM nodes are numbered from 1 in XnewB order. Restrained nodes have the first two
            ' restraints of FixNode set and the third left free.
            For I = 1 To XnewB.Count
                FEM.AddNewNode(XnewB(I - 1), 0, I)
                If EstimateLocation(I - 1) Then
                    FEM.FixNode(I, True, True, False)
                End If
            Next

            'Check Pin connection locations
            For I = 1 To XnewB.Count - 1
                If EstimateLocation_Brace(I - 1) Then
                    Dim WalerEnd As Boolean = True
                    For J = 0 To Lpin_NL.Count - 1
                        If Math.Round(XnewB(I - 1), 7) = Math.Round(Lpin_NL(J), 7) Then
                            WalerEnd = False
                        End If
                    Next
                    If WalerEnd Then
                        FEM.AddNewElements(I, I, I + 1, 1, Return_E(P3), Return_I(P3), True, False, False)
                    Else
                        FEM.AddNewElements(I, I, I + 1, 1, Return_E(P3), Return_I(P3), True, False, True)
                    End If
                Else
                    FEM.AddNewElements(I, I, I + 1, 1, Return_E(P3), Return_I(P3), False, False, False)
                End If
            Next

            'Add Vertical pressure loads
            For I = 0 To MyWaler.l.GetUpperBound(0) - 1
                ' Each wale load segment from l(I) to l(I+1), with intensities wi(I) to wj(I+1)
                ' applied negated, goes to the first element that contains it, using element-local
                ' distances. If it starts inside an element but ends past that element's far node,
                ' the intensity there is interpolated and the load is split with the next element.
                ' Example: segment 2 to 6, loaded 10 to 20, over element 0 to 4 gives Im = 10 +
                ' 10·2/4 = 15. The first element gets 10→15 on local 2 to 4, and the next gets
                ' 15→20 on local 0.0001 to 2.
                For J = 1 To XnewB.Count - 1
                    If MyWaler.l(I) >= XnewB(J - 1) And MyWaler.l(I + 1) <= XnewB(J) Then
                        FEM.elementlist(J - 1).inputDistributedLoad(MyWaler.l(I) - XnewB(J - 1), MyWaler.l(I + 1) - XnewB(J - 1),
                                                                    -MyWaler.RES(MyN).wi(I), -MyWaler.RES(MyN).wj(I + 1))
                        Exit For

                    ElseIf MyWaler.l(I) >= XnewB(J - 1) And MyWaler.l(I) * 1.0001 < XnewB(J) And MyWaler.l(I + 1) > XnewB(J) Then
                        ' The 1.0001 factor keeps a segment starting at the element's far node out
                        ' of this split branch; a later element picks it up instead.
                        Dim Im = MyWaler.RES(MyN).wi(I) + (MyWaler.RES(MyN).wj(I + 1) - MyWaler.RES(MyN).wi(I)) * (XnewB(J) - MyWaler.l(I)) /
                        (MyWaler.l(I + 1) - MyWaler.l(I))
                        FEM.elementlist(J - 1).inputDistributedLoad(MyWaler.l(I) - XnewB(J - 1), XnewB(J) - XnewB(J - 1), -MyWaler.RES(MyN).wi(I), -Im)
                        FEM.elementlist(J).inputDistributedLoad(0.0001, MyWaler.l(I + 1) - XnewB(J), -Im, -MyWaler.RES(MyN).wj(I + 1))
                        Exit For
                    End If
                Next
            Next

            'Add Vertical Point-loads
            For I = 0 To MyWaler.l.GetUpperBound(0)
                ' A nonzero point load QL(I) at station l(I) is applied, negated, to the first
                ' element whose closed range contains that station. A load exactly on a shared
                ' node therefore goes to the element ending there.
                For J = 1 To XnewB.Count - 1
                    If MyWaler.l(I) >= XnewB(J - 1) And MyWaler.l(I) <= XnewB(J) Then
                        If MyWaler.RES(MyN).QL(I) <> 0.0 Then FEM.elementlist(J - 1).inputPointLoad(MyWaler.l(I) - XnewB(J - 1), -MyWaler.RES(MyN).QL(I))
                        Exit For
                    End If
                Next
            Next

            ' The solver's result is converted to Boolean. On failure, no stage results or
            ' reactions are written and only the message below is shown.
            Dim OPTsolved As Boolean = CBool(FEM.solve())

            If OPTsolved Then
                'Fill in input for MyWaler.RES(stage)
                Dim iConvDX As Single = P3.GeneralInfo.ConvDX
                For I = 0 To ReX.GetUpperBound(0)
                    For J = 1 To XnewB.Count - 1
                        If MyWaler.l(I) > XnewB(J - 1) And MyWaler.l(I) < XnewB(J) Then
                            Dim RSTM1(,) As Single = FEM.elementlist(J - 1).GetNQMi(MyWaler.l(I) - XnewB(J - 1))
                            MyWaler.RES(MyN).VI(I) = RSTM1(2, 1)
                            Dim RSTM2(,) As Single = FEM.elementlist(J - 1).GetNQM(MyWaler.l(I) - XnewB(J - 1))
                            MyWaler.RES(MyN).VJ(I) = RSTM2(2, 1)
                            MyWaler.RES(MyN).MI(I) = RSTM1(3, 1)
                            MyWaler.RES(MyN).MJ(I) = RSTM1(3, 1)
                            MyWaler.RES(MyN).DYI(I) = FEM.elementlist(J - 1).GetU(MyWaler.l(I) - XnewB(J - 1)) / iConvDX
                            MyWaler.RES(MyN).DYJ(I) = MyWaler.RES(MyN).DYI(I)
                        Else
                            ' At a station on an element node, the J (right-hand) side is sampled
                            ' 0.0001 into the element that starts there. The I (left-hand) side is
                            ' sampled at 0.999 of the element that ends there, so each face of the
                            ' node takes its shear and moment from the adjacent element.
                            If MyWaler.l(I) = XnewB(J - 1) Then
                                Dim RSTM(,) As Single = FEM.elementlist(J - 1).GetNQM(0.0001)
                                MyWaler.RES(MyN).VJ(I) = RSTM(2, 1)
                                MyWaler.RES(MyN).MJ(I) = RSTM(3, 1)
                                MyWaler.RES(MyN).DYJ(I) = FEM.elementlist(J - 1).GetU(0.0001) / iConvDX
                            End If
                            If MyWaler.l(I) = XnewB(J) Then
                                Dim RSTM(,) As Single = FEM.elementlist(J - 1).GetNQM(0.999 * (MyWaler.l(I) - XnewB(J - 1)))
                                MyWaler.RES(MyN).VI(I) = RSTM(2, 1)
                                MyWaler.RES(MyN).MI(I) = RSTM(3, 1)
                                MyWaler.RES(MyN).DYI(I) = FEM.elementlist(J - 1).GetU(MyWaler.l(I) - XnewB(J - 1)) / iConvDX
                            End If
                        End If
                    Next
                Next

                'Pass reaction to the supports
                Dim Rpin(JS1) As Double
                Dim ReactionMatrix(,) As Single = FEM.ReturnReactions
                For I = 0 To JS1
                    Rpin(I) = ReactionMatrix(2 * I + 2, 1)
                Next

                AdjustReactionsToHorizontal(Rpin, P3.DesignSections, P3.WallPerimeters, P3.WaleSections)

                ' PassLoadToSupports gets both the first-per-node arrays and the NP_Index, NX, Nj
                ' and dNj groups, so a reaction at a node shared by several supports can reach
                ' each of them.
                PassLoadToSupports(MyN, isSup, NListSup, dNListSup, NP_Index, NX, Nj, dNj, P3.Struts3D, Rpin, P3.Anchors3D, P3, False)
            Else
                MsgBox("Frame analysis not converged: the system is statically underdetermined.", MsgBoxStyle.Critical)
            End If

        End Sub

    End Class

End Module
End Namespace
