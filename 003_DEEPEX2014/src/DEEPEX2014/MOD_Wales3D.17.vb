' Converts shear from connected walers into axial force along this waler segment for one stage,
' then adjusts that axial profile. The start and end routines find where a connected waler meets
' this segment, either at a shared plan node or where a ray along the connected waler crosses the
' segment. They read the connected waler's shear there from its stage results, project it with the
' cosine of the angle between this waler's direction and the connected waler's normal, and write
' it into this segment's PI/PJ axial arrays. PassUnbalancedAxialLoadFromConnectedWalers does the
' same for the walers held in StartWalerIndex and EndWalerIndex. The friction routines then lower
' axial force element by element and clamp it at zero, and BalanceOutAxial lifts the whole profile
' when the last value is negative. All routines share the stage results MyWaler.RES and the
' station arrays x and l, and they read the connected walers' RES arrays as already filled.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_NodeClass

Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment
        ''' <summary>
        ''' Projects the connected waler's shear at its junction with this segment onto this
        ''' segment's axis and adds it, negated, from station iOFF1 to the end. iOFF1 changes only
        ''' in the reversed-ray branch; every other path uses the caller's value.
        ''' </summary>
        Private Sub AddAxialWalerLoadBaseStart(ByRef MyN As Integer,
                                             ByRef P3 As Project3D_Deep,
                                           ByRef W3 As List(Of WaleSegment),
                                             ByRef Wconnected As WaleSegment,
                                             ByRef myANG As Double,
                                             ByRef iOFF1 As Integer, ByRef OptConsiderShearPTS As Boolean)

            Dim myVJI As Double
            Dim myDFN As Double
            Dim yanA As Double
            ' Clamps the stage index to the connected waler's last IsActive entry, so a later
            ' stage reads its last result set.
            Dim myLIi As Integer = Math.Min(MyN, Wconnected.IsActive.GetUpperBound(0))
            yanA = Wconnected.GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
            ' Turns the connected waler's direction into its normal. Example: this waler at 0 and
            ' the connected one at pi/2 give yanA = pi and cos(0 − pi) = −1, so all the shear
            ' transfers. A parallel connected waler at 0 gives yanA = pi/2 and cos = 0, so nothing
            ' transfers.
            yanA = yanA + Math.PI / 2
            Dim u1 As Integer = 0
            Dim u2 As Integer = Wconnected.MyWaler.x.GetUpperBound(0)
            ' Each node list is read only at indices 0 and 1, its first and second plan node; the
            ' skewed lists are used only when a ray crossing matches neither end node.
            Dim SegStartEndNodes_INCLUDE_EXTENSIONS As List(Of NODE) = Wconnected.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True)
            Dim SegStartEndNodes_INCLUDE_SKEWED As List(Of NODE) = Wconnected.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True, True, P3)
            Dim SegStartEndNodes_EXCLUDE_EXTENSIONS As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True)
            Dim SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True, True, P3)
            Dim foundmatchEND As Boolean
            'if extension start then no
            If Not HasExtensionStart(W3) Then
                If Wconnected.WalesMatchW2PlanNodesOnStart(Me) Then
                    ' Whichever end of the connected waler lies nearer this segment's first node
                    ' decides the shear read: VJ at its station 0, or VI at its last station with
                    ' the sign flipped.
                    Dim d1 As Double = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), SegStartEndNodes_INCLUDE_EXTENSIONS(0))
                    Dim d2 As Double = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), SegStartEndNodes_INCLUDE_EXTENSIONS(1))
                    If d1 < d2 Then
                        myDFN = Wconnected.MyWaler.RES(myLIi).VJ(0)
                    Else
                        myDFN = -Wconnected.MyWaler.RES(myLIi).VI(u2)
                    End If
                    foundmatchEND = True
                End If
            End If
            ' Same test at this segment's second node; when both ends match, this block runs last
            ' and its value is kept.
            If Not HasExtensionEnd(W3) Then
                If Wconnected.WalesMatchW2PlanNodesOnEnd(Me) Then
                    Dim d1 As Double = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(1), SegStartEndNodes_INCLUDE_EXTENSIONS(0))
                    Dim d2 As Double = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(1), SegStartEndNodes_INCLUDE_EXTENSIONS(1))
                    Dim iEX As Integer
                    If d1 < d2 Then
                        myDFN = Wconnected.MyWaler.RES(myLIi).VJ(0)
                    Else
                        iEX = u2
                        myDFN = -Wconnected.MyWaler.RES(myLIi).VI(u2)
                    End If
                    foundmatchEND = True
                End If
            End If


            ' With no shared node, a ray from the connected waler's first node along its own
            ' direction is intersected with this segment.
            If Not foundmatchEND Then
                Dim myANG1 As Double
                Dim myNOD1 As New NODE(False)
                Dim myNOD2 As New NODE(False)
                Dim ANGd As Double
                myANG1 = FindAnglefromX(SegStartEndNodes_INCLUDE_EXTENSIONS(0), SegStartEndNodes_INCLUDE_EXTENSIONS(1))
                If VectorLineSegmentIntersect(SegStartEndNodes_INCLUDE_EXTENSIONS(0), myANG1, SegStartEndNodes_EXCLUDE_EXTENSIONS(0), SegStartEndNodes_EXCLUDE_EXTENSIONS(1), myNOD1, True) Then
                    ' A crossing that coincides with either node of the connected waler is
                    ' measured from this segment's first node; otherwise the crossing is
                    ' recomputed against this segment's skewed nodes.
                    If NodesMatchPlan(SegStartEndNodes_INCLUDE_EXTENSIONS(0), myNOD1, True) Then
                        ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), myNOD1)
                        myNOD2 = SegStartEndNodes_INCLUDE_EXTENSIONS(0)
                    ElseIf NodesMatchPlan(SegStartEndNodes_INCLUDE_EXTENSIONS(1), myNOD1, True) Then
                        ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), myNOD1)
                        myNOD2 = SegStartEndNodes_INCLUDE_EXTENSIONS(0)
                    Else
                        VectorLineSegmentIntersect(SegStartEndNodes_INCLUDE_EXTENSIONS(0), myANG1, SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(0), SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(1), myNOD1, True)
                        ANGd = Node_DistancePlan(SegStartEndNodes_INCLUDE_EXTENSIONS(0), myNOD1)
                        myNOD2 = SegStartEndNodes_INCLUDE_SKEWED(0)
                    End If
                    ' The plan distance from the crossing to myNOD2, capped at the connected
                    ' waler's last station position, picks its station iV; VJ(iV) − VI(iV) is the
                    ' jump in shear across that station.
                    Dim xdeltaToWALLstart As Double = Math.Min(Node_DistancePlan(myNOD1, myNOD2), Wconnected.MyWaler.l(Wconnected.MyWaler.l.GetUpperBound(0)))
                    Dim iV As Integer = Wconnected.Find_iAtX(xdeltaToWALLstart)
                    myDFN = Wconnected.MyWaler.RES(myLIi).VJ(iV) - Wconnected.MyWaler.RES(myLIi).VI(iV)
                Else
                    ' The ray is reversed, pointing from the second node toward the first but
                    ' still starting at the first node, for a connected waler that points away
                    ' from this segment.
                    myANG1 = FindAnglefromX(SegStartEndNodes_INCLUDE_EXTENSIONS(1), SegStartEndNodes_INCLUDE_EXTENSIONS(0))
                    If VectorLineSegmentIntersect(SegStartEndNodes_INCLUDE_EXTENSIONS(0), myANG1, SegStartEndNodes_EXCLUDE_EXTENSIONS(0), SegStartEndNodes_EXCLUDE_EXTENSIONS(1), myNOD1, True) Then
                        If NodesMatchPlan(SegStartEndNodes_INCLUDE_EXTENSIONS(0), myNOD1, True) Then
                            ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), myNOD1)
                            myNOD2 = SegStartEndNodes_INCLUDE_EXTENSIONS(0)
                        ElseIf NodesMatchPlan(SegStartEndNodes_INCLUDE_EXTENSIONS(1), myNOD1, True) Then
                            ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), myNOD1)
                            myNOD2 = SegStartEndNodes_INCLUDE_EXTENSIONS(0)
                        Else
                            VectorLineSegmentIntersect(SegStartEndNodes_INCLUDE_EXTENSIONS(0), myANG1, SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(0), SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(1), myNOD1, True)
                            ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(0), myNOD1)
                            myNOD2 = SegStartEndNodes_INCLUDE_SKEWED(0)
                        End If
                        ' Only here is the application station moved, to this segment's station at
                        ' distance ANGd along it.
                        iOFF1 = Me.Find_iAtX(ANGd)
                        Dim xdeltaToWALLstart As Double = Math.Min(Node_DistancePlan(myNOD1, myNOD2), Wconnected.MyWaler.l(Wconnected.MyWaler.l.GetUpperBound(0)))
                        Dim iV As Integer = Wconnected.Find_iAtX(xdeltaToWALLstart)
                        myDFN = Wconnected.MyWaler.RES(myLIi).VJ(iV) - Wconnected.MyWaler.RES(myLIi).VI(iV)
                    End If
                End If

            End If
            ' With shear points enabled and a shared node found, the shear jump across the
            ' connected waler's start pin replaces the value above, taken as VI(i1t+1) − VJ(i1t).
            ' This needs i1t+1 to lie inside the result arrays.
            If OptConsiderShearPTS = True And foundmatchEND Then
                If Wconnected.StartFixPointType > 0 And Wconnected.StartWalerIndex >= 0 Then
                    Dim d1 As Double = Wconnected.ReturnCornerPointPinDistanceFromStart(Wconnected.StartFixPointType, P3)
                    Dim i1t As Integer = Wconnected.Find_iAtX(d1)
                    Dim i1t_Plus1 As Integer = i1t + 1
                    myDFN = Wconnected.MyWaler.RES(myLIi).VI(i1t_Plus1) - Wconnected.MyWaler.RES(myLIi).VJ(i1t)
                End If
            End If
            '******************************************************************
            myVJI = -(myDFN * Math.Cos(myANG - yanA))
            ' Adds the negated projected force at iOFF1's J side and at every later station.
            Me.AddForceToAxialFromJnode(MyN, iOFF1, myVJI)

        End Sub
        ''' <summary>
        ''' Mirrors the start routine with these differences: a shared-node match also needs the
        ''' connected waler to have no extension at either end, the last-station VI is read
        ''' unnegated, and some cases overwrite the last station's PJ instead of accumulating.
        ''' </summary>
        Private Sub AddAxialWalerLoadBaseEND(ByRef MyN As Integer,
                                             ByRef P3 As Project3D_Deep,
                                           ByRef W3 As List(Of WaleSegment),
                                             ByRef Wconnected As WaleSegment,
                                             ByRef myANG As Double,
                                             ByRef iOFF1 As Integer, ByRef OptConsiderShearPTS As Boolean)


            Dim iApply As Integer
            Dim myVJI As Double
            Dim myDFN As Double
            Dim yanA As Double
            Dim myLIi As Integer = Math.Min(MyN, Wconnected.IsActive.GetUpperBound(0))
            yanA = Wconnected.GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
            yanA = yanA + Math.PI / 2
            Dim u1 As Integer = 0
            Dim u2 As Integer = Wconnected.MyWaler.x.GetUpperBound(0)
            Dim foundmatchEND As Boolean

            Dim ClsStartEndNodes As List(Of NODE) = Wconnected.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True)
            Dim ClsStartEndNodes_Skewed As List(Of NODE) = Wconnected.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True, True, P3)
            Dim SegStartEndNodes_EXCLUDE_EXTENSIONS As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True)
            Dim foundIntersect As Boolean
            If Not HasExtensionStart(W3) Then
                If Wconnected.WalesMatchW2PlanNodesOnStart(Me) Then
                    If Not Wconnected.HasExtensionEnd(W3) And Not Wconnected.HasExtensionStart(W3) Then
                        Dim i1 As Integer = 0
                        Dim d1 As Double = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), ClsStartEndNodes(0))
                        Dim d2 As Double = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), ClsStartEndNodes(1))
                        ' When the connected waler's second node is nearer, its last-station VI is
                        ' read; otherwise VJ at station 0, because i1 stays 0.
                        If d2 < d1 Then
                            i1 = Wconnected.MyWaler.RES(myLIi).VI.GetUpperBound(0)
                            myDFN = Wconnected.MyWaler.RES(myLIi).VI(i1)
                        Else
                            myDFN = Wconnected.MyWaler.RES(myLIi).VJ(i1)
                        End If
                        foundmatchEND = True
                    End If
                End If
            End If
            If Not HasExtensionEnd(W3) Then
                If Wconnected.WalesMatchW2PlanNodesOnEnd(Me) Then
                    iApply = u2
                    Dim i1 As Integer = 0
                    If Not Wconnected.HasExtensionEnd(W3) And Not Wconnected.HasExtensionStart(W3) Then
                        Dim d1 As Double = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(1), ClsStartEndNodes(0))
                        Dim d2 As Double = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(1), ClsStartEndNodes(1))
                        If d2 < d1 Then
                            i1 = Wconnected.MyWaler.RES(myLIi).VJ.GetUpperBound(0)
                            myDFN = Wconnected.MyWaler.RES(myLIi).VI(i1)
                        Else
                            myDFN = Wconnected.MyWaler.RES(myLIi).VJ(i1)
                        End If
                        foundmatchEND = True
                    End If
                End If
            End If
            ' By default the force lands on this segment's last station; only a ray crossing moves
            ' it to iOFF1.
            iApply = MyWaler.x.GetUpperBound(0)
            If Not foundmatchEND Then
                Dim myANG1 As Double
                myANG1 = FindAnglefromX(ClsStartEndNodes(0), ClsStartEndNodes(1))
                Dim SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True, True, P3)
                Dim myNOD1 As New NODE(False)
                Dim myNOD2 As New NODE(False)

                ' The first ray starts at the connected waler's skewed first node and is tested
                ' against this segment's skewed nodes.
                If VectorLineSegmentIntersect(ClsStartEndNodes_Skewed(0), myANG1, SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(0), SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(1), myNOD1, True) Then
                    Dim ANGd As Double
                    If NodesMatchPlan(ClsStartEndNodes(0), myNOD1, True) Then
                        ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), myNOD1)
                        myNOD2 = ClsStartEndNodes(0)
                    ElseIf NodesMatchPlan(ClsStartEndNodes(1), myNOD1, True) Then
                        ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), myNOD1)
                        myNOD2 = ClsStartEndNodes(0)
                    Else
                        VectorLineSegmentIntersect(ClsStartEndNodes(0), myANG1, SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(0), SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(1), myNOD1, True)
                        ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(0), myNOD1)
                        myNOD2 = ClsStartEndNodes_Skewed(0)


                    End If
                    iOFF1 = Me.Find_iAtX(ANGd)

                    ' Unlike the start routine, this distance is not capped at the connected
                    ' waler's length.
                    Dim xdeltaToWALLstart As Double = Node_DistancePlan(myNOD1, myNOD2)
                    iApply = iOFF1
                    Dim iV As Integer = Wconnected.Find_iAtX(xdeltaToWALLstart)
                    myDFN = Wconnected.MyWaler.RES(myLIi).VJ(iV) - Wconnected.MyWaler.RES(myLIi).VI(iV)
                    foundIntersect = True
                Else
                    myANG1 = FindAnglefromX(ClsStartEndNodes(1), ClsStartEndNodes(0))
                    If VectorLineSegmentIntersect(ClsStartEndNodes(0), myANG1, SegStartEndNodes_EXCLUDE_EXTENSIONS(0), SegStartEndNodes_EXCLUDE_EXTENSIONS(1), myNOD1, True) Then
                        Dim ANGd As Double
                        If NodesMatchPlan(ClsStartEndNodes(0), myNOD1, True) Then
                            ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), myNOD1)
                            myNOD2 = ClsStartEndNodes(0)
                        ElseIf NodesMatchPlan(ClsStartEndNodes(1), myNOD1, True) Then
                            ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS(0), myNOD1)
                            myNOD2 = ClsStartEndNodes(0)
                        Else
                            VectorLineSegmentIntersect(ClsStartEndNodes(0), myANG1, SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(0), SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(1), myNOD1, True)
                            ANGd = Node_DistancePlan(SegStartEndNodes_EXCLUDE_EXTENSIONS_SKEWED(0), myNOD1)
                            myNOD2 = ClsStartEndNodes_Skewed(0)
                        End If
                        iOFF1 = Me.Find_iAtX(ANGd)
                        Dim xdeltaToWALLstart As Double = Node_DistancePlan(myNOD1, myNOD2)
                        iApply = iOFF1
                        Dim iV As Integer = Wconnected.Find_iAtX(xdeltaToWALLstart)
                        ' In the reversed-ray case the jump is taken as VI − VJ, the opposite sign
                        ' to the forward case.
                        myDFN = Wconnected.MyWaler.RES(myLIi).VI(iV) - Wconnected.MyWaler.RES(myLIi).VJ(iV)
                        foundIntersect = True
                    End If
                End If


            End If
            ' The end-pin override applies whenever no crossing was found, including after a
            ' shared-node match, and uses VJ(i1t+1) − VI(i1t).
            If OptConsiderShearPTS = True And foundIntersect = False Then
                If Wconnected.EndFixPointType > 0 And Wconnected.EndWalerIndex >= 0 Then
                    Dim d1 As Double = Wconnected.ReturnCornerPointPinDistanceEndFromStart(Wconnected.EndFixPointType, Wconnected, P3, False)
                    Dim i1t As Integer = Wconnected.Find_iAtX(d1)
                    myDFN = Wconnected.MyWaler.RES(myLIi).VJ(i1t + 1) - Wconnected.MyWaler.RES(myLIi).VI(i1t)
                End If
            End If
            '******************************************************************
            myVJI = myDFN * Math.Cos(myANG - yanA)
            ' A crossing adds the force from iApply onward, except at the last station, where PJ
            ' is set to PI minus the force instead of accumulating.
            If foundIntersect Then
                u2 = MyWaler.x.GetUpperBound(0)
                If iApply = u2 Then
                    MyWaler.RES(MyN).PJ(iApply) = MyWaler.RES(MyN).PI(iApply) - myVJI
                Else
                    Me.AddForceToAxialFromJnode(MyN, iApply, myVJI)
                End If
            Else
                ' With no start connection and PI summing to zero, the magnitude is spread from
                ' station 0 across the whole waler. Otherwise PJ at the last station is set to PI
                ' minus the force. If nothing matched, myDFN stays 0, so PJ(last) simply becomes
                ' PI(last).
                If StartWalerIndex < 0 Then
                    Dim axtotal As Double = Mod_Math.ArraySum(MyWaler.RES(MyN).PI)
                    If axtotal = 0 Then
                        Me.AddForceToAxialFromJnode(MyN, 0, Math.Abs(myVJI))
                    Else
                        MyWaler.RES(MyN).PJ(iApply) = MyWaler.RES(MyN).PI(iApply) - myVJI
                    End If
                Else
                    MyWaler.RES(MyN).PJ(iApply) = MyWaler.RES(MyN).PI(iApply) - myVJI
                End If
            End If

        End Sub

        ''' <summary>
        ''' Handles the start and end connected walers in turn, skipping one whose index equals
        ''' MyIndex, and projects its shear with |cos(myANG − other normal)|, so the transferred
        ''' force is never negative. The start force is added from station 0 along the whole waler;
        ''' the end force sets the last station's PJ to PI minus it.
        ''' </summary>
        Public Sub PassUnbalancedAxialLoadFromConnectedWalers(ByRef MyN As Integer, ByRef W3 As List(Of WaleSegment), ByRef MyIndex As Integer, ByRef P3 As Project3D_Deep)
            Dim myANG As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
            '************************************************START***********************************
            Dim iOTH As Integer
            Dim Faxial As Double
            Dim V_other As Double
            Dim myLI As Integer
            Dim yanA, myANGOTHER As Double
            If Me.StartWalerIndex >= 0 Then
                If Not Me.StartWalerIndex = MyIndex Then
                    iOTH = StartWalerIndex
                    myLI = Math.Min(MyN, W3(iOTH).IsActive.GetUpperBound(0))
                    myANGOTHER = W3(iOTH).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                    myANGOTHER = myANGOTHER + Math.PI / 2
                    ' Equal N1 means the other waler's first station meets here, so VJ(0) is read;
                    ' otherwise its last-station VI is read.
                    If N1() = W3(iOTH).N1 Then
                        V_other = W3(iOTH).MyWaler.RES(myLI).VJ(0)
                    Else
                        Dim i1 As Integer = W3(iOTH).MyWaler.x.GetUpperBound(0)
                        V_other = W3(iOTH).MyWaler.RES(myLI).VI(i1)
                    End If
                    Faxial = Math.Abs(V_other * Math.Cos(myANG - myANGOTHER))
                    Me.AddForceToAxialFromJnode(MyN, 0, Faxial)
                End If
            End If
            '************************************************END************************************
            If Me.EndWalerIndex >= 0 Then
                If Not Me.EndWalerIndex = MyIndex Then
                    iOTH = EndWalerIndex
                    myLI = Math.Min(MyN, W3(iOTH).IsActive.GetUpperBound(0))
                    myANGOTHER = W3(iOTH).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                    myANGOTHER = myANGOTHER + Math.PI / 2
                    If N1() = W3(iOTH).N1 Then
                        V_other = W3(iOTH).MyWaler.RES(myLI).VJ(0)
                    Else
                        Dim i1 As Integer = W3(iOTH).MyWaler.x.GetUpperBound(0)
                        V_other = W3(iOTH).MyWaler.RES(myLI).VI(i1)
                    End If

                    Faxial = Math.Abs(V_other * Math.Cos(myANG - myANGOTHER))
                    Dim i As Integer = MyWaler.x.GetUpperBound(0)
                    MyWaler.RES(MyN).PJ(i) = MyWaler.RES(MyN).PI(i) - Faxial
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the plan distance between the first node with and without extensions, or 0 when
        ''' the extended list has fewer than two nodes.
        ''' </summary>
        Public Function GetExtensionStartLength(ByRef P3 As Project3D_Deep, ByRef W3 As List(Of WaleSegment)) As Double
            Dim SegStartEndNodes As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, False)
            Dim SegStartEndNodes_INCLUDE_EXTENSIONS As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True)
            If SegStartEndNodes_INCLUDE_EXTENSIONS.Count > 1 Then
                Return Node_DistancePlan(SegStartEndNodes_INCLUDE_EXTENSIONS(0), SegStartEndNodes(0))
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Same measure at the second node.
        ''' </summary>
        Public Function GetExtensionEndLength(ByRef P3 As Project3D_Deep, ByRef W3 As List(Of WaleSegment)) As Double
            Dim SegStartEndNodes As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, False)
            Dim SegStartEndNodes_INCLUDE_EXTENSIONS As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, W3, True)
            If SegStartEndNodes_INCLUDE_EXTENSIONS.Count > 1 Then
                Return Node_DistancePlan(SegStartEndNodes_INCLUDE_EXTENSIONS(1), SegStartEndNodes(1))
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Adds Faxial to PI and PJ at every station after iSP, and only to PJ at iSP. Example: u2
        ''' = 3, iSP = 1, F = 10 raise PJ(1..3) and PI(2..3) by 10, leaving station 0 and PI(1)
        ''' unchanged. A zero force or an iSP past the last station changes nothing.
        ''' </summary>
        Private Sub AddForceToAxialFromJnode(ByRef MyN As Integer, ByRef iSP As Integer, ByRef Faxial As Double)
            If Faxial = 0 Then
            Else
                Dim u2 As Integer = MyWaler.x.GetUpperBound(0)
                If iSP > u2 Then Exit Sub
                For i As Integer = iSP + 1 To u2
                    MyWaler.RES(MyN).PJ(i) += Faxial
                    MyWaler.RES(MyN).PI(i) += Faxial
                Next
                MyWaler.RES(MyN).PJ(iSP) += Faxial
            End If
        End Sub

        ''' <summary>
        ''' When the last station's PJ is negative, every PI and PJ is raised by its magnitude, so
        ''' PJ(last) becomes 0; for example PJ(u2) = −5 adds 5 everywhere. Zero or positive values
        ''' leave the profile unchanged.
        ''' </summary>
        Public Sub BalanceOutAxial(ByRef MyN As Integer)
            Dim i As Integer
            Dim u2 As Integer = MyWaler.x.GetUpperBound(0)
            If MyWaler.RES(MyN).PJ(u2) < 0 Then
                Dim dF As Double = Math.Abs(MyWaler.RES(MyN).PJ(u2))
                For i = 0 To u2
                    MyWaler.RES(MyN).PJ(i) += dF
                    MyWaler.RES(MyN).PI(i) += dF
                Next
            End If
        End Sub

        ''' <summary>
        ''' Uses the same comparison as AxialLoadingIsTowardsEnd: PI at the last station above PJ at
        ''' station 0 runs the forward friction loop (StartToEnd False), otherwise the reverse loop.
        ''' </summary>
        Public Sub ReduceAxialForShearAlongWaler(ByRef MyN1 As Integer)
            Dim u2 As Integer
            Dim myLI As Integer = Math.Min(MyN1, IsActive.GetUpperBound(0))
            u2 = MyWaler.x.GetUpperBound(0)
            Dim StartToEnd As Boolean
            If MyWaler.RES(myLI).PI(u2) > MyWaler.RES(myLI).PJ(0) Then
                StartToEnd = False
                ReduceShearAlongWaler(myLI, StartToEnd, 1)
            Else
                StartToEnd = True
                ReduceShearAlongWaler(myLI, StartToEnd, 1)
            End If
        End Sub

        ''' <summary>
        ''' A tie between the two values counts as towards the start.
        ''' </summary>
        Public Function AxialLoadingIsTowardsEnd(ByRef MyN1 As Integer) As Boolean
            Dim u2 As Integer
            Dim myLI As Integer = Math.Min(MyN1, IsActive.GetUpperBound(0))
            u2 = MyWaler.x.GetUpperBound(0)
            If MyWaler.RES(myLI).PI(u2) > MyWaler.RES(myLI).PJ(0) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function AxialLoadingIsTowardsStart(ByRef MyN As Integer) As Boolean
            Return Not AxialLoadingIsTowardsEnd(MyN)
        End Function

        ''' <summary>
        ''' Each element's friction force is tan(deltaInterface in degrees) times the mean of its
        ''' end loads times its length. In the forward pass element i lowers stations i..u2; in the
        ''' reverse pass element i..i+1 lowers stations 0..i. Example: wj(0) = 10, wi(1) = 20, l(1)
        ''' − l(0) = 2 and deltaInterface = 45 give tempF = −0.5·30·2·1 = −30. The multiplier-1
        ''' branch computes the same formula as the general one.
        ''' </summary>
        Public Sub ReduceShearAlongWaler(ByRef MyN As Integer, ByRef StartToEndB As Boolean, Optional AddMultiplier As Double = 1)
            Dim i As Integer
            Dim u2 As Integer = MyWaler.x.GetUpperBound(0)
            Dim tempF As Double
            Dim iStart As Integer = 1
            Dim iEnd As Integer = u2
            Dim iStep As Integer = 1
            If AddMultiplier = 1 Then
                If Not StartToEndB Then
                    For i = iStart To iEnd Step iStep
                        ' AdjustAxial clamps after each element, so no value drops below zero and
                        ' each later element starts from the clamped profile; the order of
                        ' elements therefore changes the result.
                        tempF = -0.5 * (MyWaler.RES(MyN).wj(i - 1) + MyWaler.RES(MyN).wi(i)) * (MyWaler.l(i) - MyWaler.l(i - 1)) * Math.Tan(deltaInterface * Math.PI / 180)
                        AdjustAxial(MyN, i, u2, tempF)
                    Next
                Else
                    iStart = u2 - 1
                    iEnd = 0
                    iStep = -1
                    For i = iStart To iEnd Step iStep
                        tempF = -0.5 * (MyWaler.RES(MyN).wj(i + 1) + MyWaler.RES(MyN).wi(i)) * (MyWaler.l(i + 1) - MyWaler.l(i)) * Math.Tan(deltaInterface * Math.PI / 180)
                        AdjustAxial(MyN, 0, i, tempF)
                    Next
                End If
            Else
                If Not StartToEndB Then
                    For i = iStart To iEnd Step iStep
                        tempF = -AddMultiplier * 0.5 * (MyWaler.RES(MyN).wj(i - 1) + MyWaler.RES(MyN).wi(i)) * (MyWaler.l(i) - MyWaler.l(i - 1)) * Math.Tan(deltaInterface * Math.PI / 180)
                        AdjustAxial(MyN, i, u2, tempF)
                    Next
                Else
                    iStart = u2 - 1
                    iEnd = 0
                    iStep = -1
                    For i = iStart To iEnd Step iStep
                        tempF = -AddMultiplier * 0.5 * (MyWaler.RES(MyN).wj(i + 1) + MyWaler.RES(MyN).wi(i)) * (MyWaler.l(i + 1) - MyWaler.l(i)) * Math.Tan(deltaInterface * Math.PI / 180)
                        AdjustAxial(MyN, 0, i, tempF)
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Runs the same friction pass with multiplier 2, so each element removes twice its
        ''' friction force.
        ''' </summary>
        Public Sub ReverseShearAlongWaler(ByRef MyN As Integer, ByRef FinalUnbalanceStartToEndB As Boolean)
            ReduceShearAlongWaler(MyN, FinalUnbalanceStartToEndB, 2)
        End Sub

        ''' <summary>
        ''' Adds tempF over stations i1..i2 inclusive, then clamps negatives to zero in that range
        ''' only; the loop order means the clamp sees the updated values.
        ''' </summary>
        Public Sub AdjustAxial(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef tempF As Double)
            Dim i, j As Integer
            For i = i1 To i2
                MyWaler.RES(MyN).PJ(i) += tempF
                MyWaler.RES(MyN).PI(i) += tempF
            Next
            For j = i1 To i2
                MyWaler.RES(MyN).PJ(j) = Math.Max(MyWaler.RES(MyN).PJ(j), 0)
                MyWaler.RES(MyN).PI(j) = Math.Max(MyWaler.RES(MyN).PI(j), 0)
            Next
        End Sub

        ''' <summary>
        ''' Clears the stored rows of every XML result entry except those at iSTRmaxM and iSTRmaxV.
        ''' Any runtime error jumps to L0 and the sub returns quietly, leaving later entries
        ''' uncleared.
        ''' </summary>
        Private Sub ClearXMLresults(ByRef MyRES As WalerBeamStageResults)
            On Error GoTo L0
            For i As Integer = 0 To MyRES.MyXML.GetUpperBound(0)
                If Not i = MyRES.iSTRmaxM And Not i = MyRES.iSTRmaxV Then
                    MyRES.MyXML(i).MyRow.Clear()
                End If
            Next
L0:
        End Sub

        ''' <summary>
        ''' These three overloads pass the project's GeneralInfo and the project on to the
        ''' two-argument forms.
        ''' </summary>
        Public Function Return_EI(ByRef P3 As Project3D_Deep) As Double
            Return Return_EI(P3.GeneralInfo, P3)
        End Function

        Public Function Return_E(ByRef P3 As Project3D_Deep) As Double
            Return Return_E(P3.GeneralInfo, P3)
        End Function

        Public Function Return_I(ByRef P3 As Project3D_Deep) As Double
            Return Return_I(P3.GeneralInfo, P3)
        End Function

    End Class
End Module
End Namespace
