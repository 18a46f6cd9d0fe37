Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Class WaleSegment

        'STAGE MANAGEMENT

#Region "Copy"

#End Region


#Region "Connection to other waler"
        Public Sub ReconnectToMatchingNodeWalers(ByRef P As MOD_3D_Project.Project3D_Deep, ByRef iWALE As Integer)
            Dim MyNODES As List(Of NODE)

            'get the start and end nodes of the waler
            MyNODES = GetStartEndNodes(P.NODES, P.NODES_VAR, P.WallPerimeters, P.WaleSegments, False, False, P)

            'nowreconnect this seg if its plan location corresponds to a node on another waler

            'refresh connections
            If StartWalerIndex = EndWalerIndex Then
                ' Both ends pointing at the same waler are cleared before matching, and -1 means
                ' no connection. The loop below can set them again.
                If StartWalerIndex >= 0 Then
                    'attached to the same waler?
                    EndWalerIndex = -1
                    StartWalerIndex = -1
                    StartWalerTag = ""
                    EndWalerTag = ""
                End If
            End If

            ' Every other segment is scanned. A later match overwrites an earlier one, so for each
            ' end the last matching waler in list order wins.
            For i As Integer = 0 To P.WaleSegments.Count - 1
                If i <> iWALE Then
                    ' Levels are compared after rounding to 3 decimals, so 4.9996 and 5.0004 both
                    ' count as level 5.000.
                    If Math.Round(P.WaleSegments(i).Z, 3) = Math.Round(Me.Z, 3) Then
                        'only for walers at the same level

                        'are these walers attch d ?..
                        'get the start and end nodes of the other walers
                        Dim N2 As List(Of NODE)
                        N2 = P.WaleSegments(i).GetStartEndNodes(P.NODES, P.NODES_VAR, P.WallPerimeters, P.WaleSegments, False, False, P)
                        Dim NN As Integer
                        NN = N2.Count - 1

                        For j As Integer = 0 To NN
                            ' MyNODES(0) is this segment's start node. A plan match with any node
                            ' of the other waler makes that waler the start connection.
                            If Mod_Math.NodesMatchPlan(MyNODES(0), N2(j), False) Then
                                'yes match

                                'so this would be a start node
                                StartWalerIndex = i
                                StartWalerTag = P.WaleSegments(i).Tag
                                Exit For
                            End If
                        Next

                        For j As Integer = 0 To N2.Count - 1
                            ' MyNODES(1) is the end node and is matched in the same way.
                            If Mod_Math.NodesMatchPlan(MyNODES(1), N2(j), False) Then
                                'yes match
                                EndWalerIndex = i
                                EndWalerTag = P.WaleSegments(i).Tag
                                Exit For
                            End If
                        Next

                    End If
                End If
            Next

        End Sub
#End Region

#Region "WaleSegmentConnections"
        ''' <summary>
        ''' Validates each segment by its own position in the list. Does nothing for Nothing or an
        ''' empty list.
        ''' </summary>
        Public Shared Sub CheckConnectionsToOtherWalers(ByRef WL As List(Of WaleSegment))
            If WL Is Nothing Then Exit Sub
            If WL.Count = 0 Then Exit Sub

            For i As Integer = 0 To WL.Count - 1
                WL(i).CheckConnectionsToOtherWalers(WL, i)
            Next
        End Sub
        ''' <summary>
        ''' Clears any end that points at this segment itself or at a waler on another level (Z
        ''' rounded to 3 decimals). When both ends point at the same waler, both are cleared.
        ''' </summary>
        Public Sub CheckConnectionsToOtherWalers(ByRef WL As List(Of WaleSegment), ByRef MyIndex As Integer)
            If StartWalerIndex <> EndWalerIndex Then
                'check that start waler index matches
                If StartWalerIndex = MyIndex Then
                    StartWalerIndex = -1
                    StartWalerTag = ""
                Else
                    If StartWalerIndex >= 0 Then
                        ' StartWalerIndex must be a valid position in WL; a larger index would
                        ' throw here.
                        If Math.Round(WL(StartWalerIndex).Z, 3) = Math.Round(Me.Z, 3) Then

                        Else
                            'not matching
                            StartWalerIndex = -1
                            StartWalerTag = ""
                        End If
                    End If
                End If
                If EndWalerIndex = MyIndex Then
                    EndWalerIndex = -1
                    EndWalerTag = ""
                Else
                    If EndWalerIndex >= 0 Then
                        If Math.Round(WL(EndWalerIndex).Z, 3) = Math.Round(Me.Z, 3) Then

                        Else
                            'not matching
                            EndWalerIndex = -1
                            EndWalerTag = ""
                        End If
                    End If
                End If

            Else
                If StartWalerIndex >= 0 Then
                    'attached to the same waler?
                    StartWalerIndex = -1
                    StartWalerTag = ""
                    EndWalerIndex = -1
                    EndWalerTag = ""
                End If

            End If
        End Sub

#End Region

#Region "WalerFixitySets"
        ''' <summary>
        ''' Builds the sorted support list along the waler for stage MyN. An end index of 0 or more
        ''' adds a pin (typ3 2), -4 adds a free end (typ3 -1), and other negative codes add no end
        ''' entry. Intermediate supports come from PositionAllAStrutAnchorWalerExtendedArraysNew.
        ''' </summary>
        Public Function SetWalerBeamFixitySetsFreeEnds(ByVal MyN As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyIndex As Integer, ByRef startindex As Integer, ByRef endindex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal OptConsiderWalerExtensions As Boolean, ByRef WalerExtStartIndex As Integer, ByRef WalerExtEndIndex As Integer, ByRef LoffsetNode0 As Double, ByVal Istart1 As Integer, ByVal Iend2 As Integer, Optional AddToExistingLoads As Boolean = False) As List(Of WalerFixityHelper)
            'Returns a list of coordinates with a valid pin, retun reaciton or free node

            Dim TMP As List(Of WalerFixityHelper)
            TMP = New List(Of WalerFixityHelper)

            Dim i As Integer
            Dim j As Integer
            Dim N As Integer

            If OptRecordXML Then
                MyXML.Add_SimpleText(" ")
                MyXML.Add_SimpleText("Perform wale beam analysis for stage: " & MyN)
                MyXML.Add_SimpleText("Pin reactions assumed at each horizontal support along waler beam.")
            End If


            ' LS3 is not set here, so this start pin relies on the default LS3 of
            ' WalerFixityHelper as its position.
            If startindex >= 0 Then
                'simple pin connections
                TMP.Add(New WalerFixityHelper With {.typ3 = 2})
            ElseIf startindex = -4 Then
                TMP.Add(New WalerFixityHelper With {.typ3 = -1})
            Else

                'use predef wale segment connections
                Dim k As Integer
                k = i
            End If

            'First pin load at each secondary waler inersection
            Dim LoadedLength As Double
            ' ReturnLength is only a fallback. When the chainage array exists its last value is
            ' used, so end supports line up with the result stations, e.g. l ending at 12.0 gives
            ' LoadedLength 12.0.
            LoadedLength = ReturnLength(P3, OptConsiderWalerExtensions)
            If MyWaler.l IsNot Nothing Then
                LoadedLength = MyWaler.l(MyWaler.l.GetUpperBound(0))
            End If

            ' Struts, anchors and crossing walers are appended between the end entries; their
            ' order does not matter because the list is sorted afterward.
            PositionAllAStrutAnchorWalerExtendedArraysNew(P3, MyN, TMP, MyIndex, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExtensions, LoadedLength)

            If endindex = -4 Then
                TMP.Add(New WalerFixityHelper With {.typ3 = -1, .LS3 = LoadedLength})
            End If

            'locate in list of primary secondary k<>j
            Dim StartEndFixityFound As Boolean
            Dim EndEndFixityFound As Boolean

            StartEndFixityFound = False
            EndEndFixityFound = False


            For j = 0 To TMP.Count - 1
                If Math.Round(TMP(j).LS3, 6) = 0 Then
                    StartEndFixityFound = True
                End If
                If Math.Round(TMP(j).LS3, 6) = Math.Round(LoadedLength, 6) Then
                    EndEndFixityFound = True
                End If
            Next

            If startindex = -4 Then
                StartEndFixityFound = True
            End If
            If endindex = -4 Then
                EndEndFixityFound = True
            End If

            'now add the primary connections in FI and MI
            If endindex >= 0 Then
                'end pin add to list of coordinates
                TMP.Add(New WalerFixityHelper With {.typ3 = 2, .LS3 = LoadedLength})
            End If

            'now sort
            For i = 0 To TMP.Count - 2
                ' This is an exchange sort by LS3 ascending that swaps values rather than list
                ' positions. Because it uses <=, entries at equal positions can change order.
                For j = i + 1 To TMP.Count - 1
                    If TMP(j).LS3 <= TMP(i).LS3 Then
                        'swap
                        TMP(i).SwapValuesWith(TMP(j))
                    End If
                Next
            Next

            If MyWaler.l IsNot Nothing Then
                For j = 0 To TMP.Count - 1
                    ' Each support position is mapped to a station index. When l is Nothing this
                    ' is skipped and i_SP keeps whatever value it had.
                    TMP(j).i_SP = Find_iAtX(TMP(j).LS3)
                Next
            End If

            If MyWaler.l IsNot Nothing Then
                If TMP.Count > 1 Then
                    'remove the duplicate elements recorded for plotting of loading
                    For i = 0 To TMP.Count - 2
                        ' This runs from the end downward so that RemoveAt(j) only shifts entries
                        ' already checked.
                        For j = TMP.Count - 1 To i + 1 Step -1
                            ' When two supports fall on the same station, the later one is merged
                            ' into the first one that has a strut number. Its N_SP goes into
                            ' n_SP_common so the strut is not lost.
                            If TMP(i).i_SP = TMP(j).i_SP Then
                                'they have the same index
                                If TMP(i).N_SP >= 0 Then
                                    'there is a strut connection
                                    If Not TMP(i).n_SP_common.Contains(TMP(j).N_SP) Then
                                        'add to the list of common struts
                                        TMP(i).n_SP_common.Add(TMP(j).N_SP)
                                        'and delete
                                        TMP.RemoveAt(j)
                                    End If
                                End If


                            End If
                        Next
                    Next
                End If
            End If


            Return TMP

        End Function

        ''' <summary>
        ''' This variant accounts for waler extensions. An extension link is typ3 3 with N_SP set to
        ''' the extension waler; a pin is typ3 2. The result is sorted by LS3 ascending, like the
        ''' free-end variant.
        ''' </summary>
        Public Function SetWalerBeamFixitySets(ByVal MyN As Integer, ByRef MyIndex As Integer, ByRef p3 As MOD_3D_Project.Project3D_Deep, ByRef OptConsiderWalerExt As Boolean, ByRef WalerExtStartIndex As Integer, ByRef WalerExtEndIndex As Integer, ByRef LoffsetNode0 As Double, ByVal Istart1 As Integer, ByVal Iend2 As Integer) As List(Of WalerFixityHelper)
            'Returns a list of coordinates with a valid pin, retun reaciton or free node

            Dim TMP As List(Of WalerFixityHelper)
            TMP = New List(Of WalerFixityHelper)

            Dim i As Integer
            Dim j As Integer
            Dim k As Integer

            Dim str As String
            Dim N As Integer

            'FIRST CONSIDER THE STARTING CONNECTION
            If OptConsiderWalerExt = False Then
                If StartWalerIndex >= 0 Then
                    'simple pin connections
                    TMP.Add(New WalerFixityHelper With {.typ3 = 2})
                Else
                End If
            Else
                'consider the waler extensions
                If WalerExtStartIndex <> StartWalerIndex And WalerExtStartIndex >= 0 Then
                    'there are extensions and we first encounter an extension link at some point(i)
                    TMP.Add(New WalerFixityHelper With {.typ3 = 3, .N_SP = WalerExtStartIndex})

                    'Then add the loaded waler
                    If StartWalerIndex >= 0 Then
                        ' A second pin at LoffsetNode0 is added only when the start waler itself
                        ' has extensions.
                        If p3.WaleSegments(StartWalerIndex).HasExtensions(p3.WaleSegments) Then
                            TMP.Add(New WalerFixityHelper With {.typ3 = 2, .LS3 = LoffsetNode0})
                        End If
                    End If
                Else
                    'add the starting connection
                    TMP.Add(New WalerFixityHelper With {.typ3 = 2})
                End If
            End If

            'First pin load at each secondary waler inersection
            Dim LoadedLength As Double
            LoadedLength = ReturnLength(p3, OptConsiderWalerExt)
            If MyWaler.l IsNot Nothing Then
                LoadedLength = MyWaler.l(MyWaler.l.GetUpperBound(0))
            End If

            PositionAllAStrutAnchorWalerExtendedArraysNew(p3, MyN, TMP, MyIndex, p3.NODES, p3.NODES_VAR, p3.WallPerimeters, p3.WaleSegments, OptConsiderWalerExt, LoadedLength)

            'First Consider the termination
            If OptConsiderWalerExt = False Then
                If EndWalerIndex >= 0 Then
                    'end pin add to list of coordinates
                    TMP.Add(New WalerFixityHelper With {.typ3 = 2, .LS3 = LoadedLength})
                Else
                End If
            Else
                If WalerExtEndIndex <> EndWalerIndex And EndWalerIndex >= 0 Then
                    'consideration is given to the waler extensions
                    'If we find the last waler with a load applied , we need to add the load from
                    'tthat point and then add the  final extension load


                    'Then add the loaded waler
                    If p3.WaleSegments(EndWalerIndex).HasExtensions(p3.WaleSegments) Then

                        'add this load point because there are previous extensions to follow
                        If MyWaler.l IsNot Nothing Then
                            ' When chainage exists, this pin sits at station Iend2, so it can
                            ' precede the final pin at the full loaded length.
                            TMP.Add(New WalerFixityHelper With {.typ3 = 2, .LS3 = MyWaler.l(Iend2)})
                        Else
                            TMP.Add(New WalerFixityHelper With {.typ3 = 2, .LS3 = LoadedLength})
                        End If

                    End If


                    'ADD THE final load to the wale segment
                    TMP.Add(New WalerFixityHelper With {.typ3 = 2, .LS3 = LoadedLength})
                Else
                    'add the final load to the  wale
                    TMP.Add(New WalerFixityHelper With {.typ3 = 2, .LS3 = LoadedLength})
                End If

                ' Only the last two entries are compared, and the last one is removed only when
                ' both i_SP and typ3 match.
                If TMP.Count > 1 Then
                    'remove the last duplicate entry if that occurs
                    Dim iLast As Integer
                    iLast = TMP.Count - 1
                    If TMP(iLast).i_SP = TMP(iLast - 1).i_SP Then
                        If TMP(iLast).typ3 = TMP(iLast - 1).typ3 Then

                            'however the location will be also fixed against rotation.
                            'duplicate found: delete
                            TMP.RemoveAt(iLast)
                        End If
                    End If

                End If
            End If

            'Now sort the elements of tmp to arrange them correctly
            For i = 0 To TMP.Count - 2
                For j = i + 1 To TMP.Count - 1
                    If TMP(j).LS3 <= TMP(i).LS3 Then
                        'swap
                        TMP(i).SwapValuesWith(TMP(j))
                    End If
                Next
            Next

            If MyWaler.l IsNot Nothing Then
                For j = 0 To TMP.Count - 1
                    TMP(j).i_SP = Find_iAtX(TMP(j).LS3)
                Next
            End If

            If MyWaler.l IsNot Nothing Then
                If TMP.Count > 1 Then
                    'remove the duplicate elements recorded for plotting of loading
                    For i = 0 To TMP.Count - 2
                        For j = TMP.Count - 1 To i + 1 Step -1
                            If TMP(i).i_SP = TMP(j).i_SP Then
                                'they have the same index
                                If TMP(i).N_SP >= 0 Then
                                    'there is a strut connection
                                    If Not TMP(i).n_SP_common.Contains(TMP(j).N_SP) Then
                                        'add to the list of common struts
                                        TMP(i).n_SP_common.Add(TMP(j).N_SP)
                                        'and delete
                                        TMP.RemoveAt(j)
                                    End If
                                End If


                            End If
                        Next
                    Next
                End If
            End If

            Return TMP

        End Function

#End Region

#Region "Load Passing to waler"

        ''' <summary>
        ''' Returns the wall segments of WP that run parallel to this waler in either direction and
        ''' have a vertex on the extended waler line. Returns Nothing, not an empty list, when the
        ''' project has no wale segments.
        ''' </summary>
        Public Function GenerateParallelWallSegmentsWithinExtensions(ByRef P3 As Project3D_Deep, ByRef MyIndex As Integer, ByRef MyN As Integer, ByRef WP As WallPerimeter) As List(Of WallSegment)
            'This function builts a list of WallSegment object from
            'the Wall Perimeter that lie within the extension nodes of the wale segment
            'this is used to calculate the distributed load on the waler

            If P3.WaleSegments.Count = 0 Then Return Nothing

            Dim TMP As List(Of WallSegment)
            TMP = New List(Of WallSegment)

            Dim ALPHA1 As Double
            ALPHA1 = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)

            'define the extension nodes
            Dim WSEGEXTNODES As List(Of NODE)
            WSEGEXTNODES = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)


            For i As Integer = 0 To WP.SEGS.Count - 1
                ' The segment at WS_Index in WP.SEGS is always skipped.
                If i <> Me.WS_Index Then
                    'get the angle to x-axis
                    Dim ALPHA2 As Double
                    ALPHA2 = WP.SEGS(i).GetAngleFromXrad(P3.NODES, P3.NODES_VAR)
                    Dim ALPHA2a As Double
                    ALPHA2a = ALPHA2 + Math.PI


                    'are they parallel?
                    Dim bpar As Boolean
                    bpar = False
                    ' Cosine and sine are compared at 4 decimals. The second test against ALPHA2 +
                    ' pi accepts segments drawn in the opposite direction, e.g. angles 0 and pi.
                    If Math.Round(Math.Cos(ALPHA1), 4) = Math.Round(Math.Cos(ALPHA2), 4) And Math.Round(Math.Sin(ALPHA1), 4) = Math.Round(Math.Sin(ALPHA2), 4) Then
                        bpar = True
                    End If
                    If bpar = False Then
                        If Math.Round(Math.Cos(ALPHA1), 4) = Math.Round(Math.Cos(ALPHA2a), 4) And Math.Round(Math.Sin(ALPHA1), 4) = Math.Round(Math.Sin(ALPHA2a), 4) Then
                            bpar = True
                        End If
                    End If

                    If bpar Then
                        'check if the start or end wallsegment vertice is within the extension of the Waler
                        Dim V3 As NODE
                        Dim V4 As NODE
                        V3 = WP.SEGS(i).GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                        V4 = WP.SEGS(i).GetEndVertexDX(P3.NODES, P3.NODES_VAR)

                        'is it within the end nodes of the extension?
                        If PointBelongsToLine(WSEGEXTNODES(0), WSEGEXTNODES(1), V3, 3) Then
                            TMP.Add(WP.SEGS(i))
                        Else
                            If PointBelongsToLine(WSEGEXTNODES(0), WSEGEXTNODES(1), V4, 3) Then
                                TMP.Add(WP.SEGS(i))
                            End If
                        End If
                    End If
                End If
            Next

            Return TMP
        End Function
        ''' <summary>
        ''' Adds the line load myLD to stage MyN between the stations nearest to the plan
        ''' projections of wseg's two vertices. Distances are measured from the extended start node.
        ''' </summary>
        Public Sub PassParallelWallSegmentDistributedLoad(ByRef MyN As Integer, ByRef wseg As WallSegment, ByRef P3 As Project3D_Deep, ByRef myLD As Double)
            'GET TOTAL WALE LENGTH IN PLAN
            REM VARNAME : "LP"
            'get the angle to x-axis
            Dim ALPHA1 As Double
            ALPHA1 = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)


            'define the nodes
            Dim WSEGEXTNODES As List(Of NODE)
            WSEGEXTNODES = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)

            Dim LP As Double
            LP = Node_DistancePlan(WSEGEXTNODES(0), WSEGEXTNODES(1))


            Dim X1 As NODE
            Dim X2 As NODE
            X1 = wseg.GetStartVertexDX(P3.NODES, P3.NODES_VAR)
            X2 = wseg.GetEndVertexDX(P3.NODES, P3.NODES_VAR)


            Dim DistS1 As Double
            Dim DistS2 As Double
            DistS1 = Node_DistancePlan(WSEGEXTNODES(0), X1)
            DistS2 = Node_DistancePlan(WSEGEXTNODES(0), X2)

            Dim Is1 As Integer
            Dim IS2 As Integer

            ' Distances at or beyond LP map to the last station, and any negative index is clamped
            ' to 0.
            If DistS1 < LP Then
                Is1 = Find_iAtL(DistS1, MyWaler.l)
                Is1 = Math.Max(Is1, 0)
            Else
                Is1 = MyWaler.l.GetUpperBound(0)
            End If

            If DistS2 < LP Then
                IS2 = Find_iAtL(DistS2, MyWaler.l)
                IS2 = Math.Max(IS2, 0)
            Else
                IS2 = MyWaler.l.GetUpperBound(0)
            End If

            'add load in the corresponding nodes
            If Is1 <> IS2 Then
                Dim iLo As Integer = Math.Min(Is1, IS2)
                Dim iHi As Integer = Math.Max(Is1, IS2)

                ' Station iLo gets only its wj, station iHi only its wi, and stations in between
                ' get both, so myLD acts as a uniform load from iLo to iHi. For example, with Is1
                ' = 2 and IS2 = 5, wj(2), wi(3), wj(3), wi(4), wj(4) and wi(5) each rise by myLD.
                MyWaler.RES(MyN).wj(iLo) += myLD

                'add value along the way
                For i As Integer = iLo + 1 To iHi - 1
                    MyWaler.RES(MyN).wi(i) += myLD
                    MyWaler.RES(MyN).wj(i) += myLD
                Next

                'add value
                MyWaler.RES(MyN).wi(iHi) += myLD

                'add point loads for the piles if the ncond exist
                PlacePilePointLoadsWithinLimits(MyN, P3, DistS1, Is1, IS2, wseg)

            End If

        End Sub

#End Region

#Region "FindMatchingWaleSegmentsForNode"

        ''' <summary>
        ''' Returns the wale segments connected to segment iSEG of perimeter iWP in list order. With
        ''' CheckActive, only those active at stage MyN are returned.
        ''' </summary>
        Public Shared Function ReturnMatchingWallSegment(ByRef iWP As Integer, ByRef iSEG As Integer, ByRef L As List(Of WaleSegment), ByVal CheckActive As Boolean, ByRef MyN As Integer) As List(Of WaleSegment)
            Dim TMP As List(Of WaleSegment)
            TMP = New List(Of WaleSegment)

            If CheckActive Then
                For Each i In L
                    If i.IsConnectedToWallSegment(iSEG, iWP) Then
                        If (i.ReturnIsActive(MyN)) Then
                            TMP.Add(i)
                        End If
                    End If
                Next
            Else
                For Each i In L
                    If i.IsConnectedToWallSegment(iSEG, iWP) Then
                        TMP.Add(i)
                    End If
                Next
            End If
            Return TMP

        End Function


        ''' <summary>
        ''' Like the overload above, but the segment's extended line must also take a projection of
        ''' ItemCoord. Segments with fewer than two end nodes are skipped.
        ''' </summary>
        Public Shared Function ReturnMatchingWallSegment(ByRef iWP As Integer, ByRef iSEG As Integer, ByRef L As List(Of WaleSegment), ByVal CheckActive As Boolean, ByRef MyN As Integer, ByRef WSEG As WallSegment, ByRef P3 As Project3D_Deep, ByRef ItemCoord As NODE) As List(Of WaleSegment)
            Dim TMP As List(Of WaleSegment)
            TMP = New List(Of WaleSegment)

            If CheckActive Then
                For Each i In L
                    If i.IsConnectedToWallSegment(iSEG, iWP) Then
                        If (i.ReturnIsActive(MyN)) Then
                            Dim myNodes As List(Of NODE)
                            myNodes = i.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                            If myNodes.Count > 1 Then
                                Dim itemprojection As New NODE(False)
                                If FindProjectionPointToLineSegment(myNodes(0), myNodes(1), ItemCoord, itemprojection) Then
                                    TMP.Add(i)
                                End If
                            End If

                        End If
                    End If
                Next
            Else
                For Each i In L
                    If i.IsConnectedToWallSegment(iSEG, iWP) Then
                        Dim myNodes As List(Of NODE)
                        myNodes = i.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                        If myNodes.Count > 1 Then
                            Dim itemprojection As New NODE(False)
                            If FindProjectionPointToLineSegment(myNodes(0), myNodes(1), ItemCoord, itemprojection) Then
                                TMP.Add(i)

                            End If
                        End If
                    End If
                Next
            End If
            Return TMP

        End Function

#End Region

#Region "GetAStrutAnchorWalerAtX"


        ''' <summary>
        ''' Returns the point at distance xOFF along the extended waler axis, or Nothing when
        ''' Find_NodeBetweenNodes finds none, so callers must check for Nothing.
        ''' </summary>
        Public Function GetNodeAlongAxis(ByRef xOFF As Double, ByRef P As MOD_3D_Project.Project3D_Deep, ByVal OptConsiderLimits As Boolean) As NODE

            Dim L As List(Of NODE)
            L = GetStartEndNodes(P.NODES, P.NODES_VAR, P.WallPerimeters, P.WaleSegments, True)

            Dim theReturnNode As New NODE(False)

            If Find_NodeBetweenNodes(L(0), L(1), xOFF, theReturnNode, OptConsiderLimits) Then
                Return theReturnNode
            Else
                Return Nothing
            End If
        End Function

#End Region


#Region "AMPLIFY RESULTS FOR FEM3D"
        ''' <summary>
        ''' Runs for every wale segment with extensions considered, by list position.
        ''' </summary>
        Public Shared Sub AmplifyResultsForShearDiffFEM3D(ByRef P3 As Project3D_Deep)
            'This sub modifies the shear forces around the corners of waler 
            'junctions to account for the redistribution of shear due to the 
            'differences in the beam element stiffness. The inforamation is automattically
            'entered into the RES parameters of the waler
            'consider extensions is true
            For i As Integer = 0 To P3.WaleSegments.Count - 1
                P3.WaleSegments(i).AmplifyResultsForShearDiffFEM3D(P3, i, True)
            Next

        End Sub
        ''' <summary>
        ''' Covers stages 0 to MaxNumberOfStages inclusive, but only calculated stages where this
        ''' segment is active. IsActive must therefore hold at least MaxNumberOfStages + 1 entries.
        ''' </summary>
        Public Sub AmplifyResultsForShearDiffFEM3D(ByRef P3 As Project3D_Deep, ByRef MyIndex As Integer, ByVal OptConsiderWalerExtensions As Boolean)
            'This sub modifies the shear forces around the corners of waler 
            'junctions to account for the redistribution of shear due to the 
            'differences in the beam element stiffness. The inforamation is automattically
            'entered into the RES parameters of the waler

            If Me.MyWaler.RES Is Nothing Then Exit Sub

            'Carry out adjustment for each stage
            Dim nSTMAX As Integer
            nSTMAX = P3.MaxNumberOfStages

            For N As Integer = 0 To nSTMAX
                If P3.systematic3d.IsCalculated(N) Then
                    If IsActive(N) Then
                        AmplifyResultsForShearDiffFEM3D(P3, N, MyIndex, OptConsiderWalerExtensions)
                    End If
                End If
            Next
        End Sub




        Public Sub AmplifyResultsForShearDiffFEM3D(ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByRef MyIndex As Integer, ByVal OptConsiderWalerExtensions As Boolean)
            'This sub modifies the shear forces around the corners of waler 
            'junctions to account for the redistribution of shear due to the 
            'differences in the beam element stiffness. The inforamation is automattically
            'entered into the RES parameters of the waler

            Dim WFH As List(Of WalerFixityHelper)
            WFH = New List(Of WalerFixityHelper)

            Dim LoffsetNode0 As Double
            LoffsetNode0 = 0

            Dim Istart1 As Integer
            Dim Iend2 As Integer
            Istart1 = 0
            ' Iend2 is the last station index of x. The factor arrays are sized to it, so RES, l
            ' and x are expected to share that length.
            Iend2 = MyWaler.x.GetUpperBound(0)


            'get the fixity ys set with extension consideration

            'REVERTED STRATEGY
            Dim StartWalerIndex1 As Integer
            Dim EndWalerIndex2 As Integer
            ' These are local copies, so the -3 marking below never alters the segment's stored
            ' connections.
            StartWalerIndex1 = Me.StartWalerIndex
            EndWalerIndex2 = Me.EndWalerIndex

            Dim WalerExtStartIndex As Integer
            Dim WalerExtEndIndex As Integer
            WalerExtStartIndex = StartWalerIndex1
            WalerExtEndIndex = EndWalerIndex2

            'set the fixity variables and call the extension
            If OptConsiderWalerExtensions Then

                'modify the original variables st=tartWalerIndex1 and EndWalerIndex2 if the waler is loaded from an extension
                'in this case we set the index to (-3) for the  corresponding connection to realize is part of the previous connection
                WalerExtStartIndex = GetStartWalerIndex(P3.WaleSegments, True)
                WalerExtEndIndex = GetEndWalerIndex(P3.WaleSegments, True)

                ' The -3 code marks an end as loaded from the previous waler.
                ' SetWalerBeamFixitySetsFreeEnds then adds neither a pin nor a free end for it.
                If WalerExtStartIndex = Me.StartWalerIndex Then
                    If StartConnectionIsLoadedFromPreviousWaler Then
                        StartWalerIndex1 = -3
                    End If
                End If
                If WalerExtEndIndex = Me.EndWalerIndex Then
                    If EndConnectionIsLoadedFromPreviousWaler Then
                        EndWalerIndex2 = -3
                    End If
                End If
            Else
                If StartConnectionIsLoadedFromPreviousWaler Then
                    StartWalerIndex1 = -3
                End If
                If EndConnectionIsLoadedFromPreviousWaler Then
                    EndWalerIndex2 = -3
                End If

                WalerExtStartIndex = StartWalerIndex1
                WalerExtEndIndex = EndWalerIndex2
            End If

            'END REVERT STRATEGY


            Dim j As Integer

            Dim MyXML As New MOD_XmlResults.MyXML_Result

            Dim LoadedLength As Double
            Dim bLStart As Boolean
            Dim bLEnd As Boolean


            Dim LoffsetNode0a As Double
            LoffsetNode0a = 0

            WFH = Me.SetWalerBeamFixitySetsFreeEnds(MyN, False, MyXML, MyIndex, StartWalerIndex1, EndWalerIndex2, P3, OptConsiderWalerExtensions, WalerExtStartIndex, WalerExtEndIndex, LoffsetNode0a, Istart1, Iend2)

            ' MyWaler.l must be set here; its last value is the loaded length that supports are
            ' compared with.
            LoadedLength = MyWaler.l(MyWaler.l.GetUpperBound(0))

            bLStart = False
            bLEnd = False

            'locate in list of primary secondary k<>j
            For j = 0 To WFH.Count - 1
                If Math.Round(WFH(j).LS3, 6) = 0 Then
                    bLStart = True
                End If
                If Math.Round(WFH(j).LS3, 6) = Math.Round(LoadedLength, 6) Then
                    bLEnd = True
                End If
            Next

            If StartWalerIndex1 = -4 Then
                bLStart = True
            End If
            If EndWalerIndex2 = -4 Then
                bLEnd = True
            End If

            'each j-1−j interval on the primary beam, deterimned by [ lj-1, lj]
            'Calculate the distance along each x Li and for each x-distance defined by x&Li
            ' in the  integration for the beam deflection

            'each actissage
            Dim Alpha As Double
            ' This is the plan direction normal to the waler (its angle plus 90 degrees), passed
            ' in when fetching each support reaction.
            Alpha = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False) + Math.PI / 2

            'Get the start load that are connected to the waler al its x-location and add after the
            'strut load

            Dim VI_RED() As Double
            Dim MJ_RED() As Double
            ' Both factor arrays start at 1, so stations outside any amplified span keep their
            ' shear in the final loop.
            ReDim VI_RED(Iend2)
            ReDim MJ_RED(Iend2)
            ArraySetVal(VI_RED, 1.0#)
            ArraySetVal(MJ_RED, 1.0#)

            'get the struts at this stage and find the EXISTING SHEAR VALUES
            For j = 0 To WFH.Count - 2
                Dim i1 As Integer
                Dim i2 As Integer

                Dim V1 As Double
                Dim V2 As Double
                Dim VI1 As Double
                Dim VI2 As Double
                Dim Red1 As Double
                Dim Red2 As Double

                Red1 = 1.0#
                Red2 = 1.0#

                'get the chainage index of the reaction
                i1 = WFH(j).i_SP
                i2 = WFH(j + 1).i_SP

                V1 = CDbl(WFH(j).GetReaction(P3, MyN, True, True, Alpha))
                V2 = CDbl(WFH(j + 1).GetReaction(P3, MyN, True, True, Alpha))

                'get the shear values before the struts
                VI1 = MyWaler.RES(MyN).VI(i1) - Me.MyWaler.RES(MyN).VJ(i1)
                VI2 = MyWaler.RES(MyN).VI(i2) - Me.MyWaler.RES(MyN).VJ(i2)


                'count the  implied load  start and end load which shall be added to the ri arrays 
                'produced from the FE analysis run

                'identfy which shall be amplified

                'Both loads in V1 and V2 shall be checked to see if th e shear forces require adjustment
                If V1 <> 0 And i1 > 0 Then
                    'this shows the amplificiation factor
                    If VI1 <> 0 Then
                        ' The factor is the support reaction over the shear step at that station.
                        ' For example, V1 = 120 and VI1 = -100 give Red1 = 1.2. It is skipped at
                        ' the first station (i1 = 0).
                        Red1 = Math.Abs(V1 / VI1)
                    End If

                End If
                If V2 <> 0 And i2 < Iend2 Then
                    If VI2 <> 0 Then
                        ' The same factor is taken at the right-hand support, except at the last
                        ' station Iend2.
                        Red2 = Math.Abs(V2 / VI2)
                    End If
                End If

                ' The factors only ever amplify. A reaction smaller than the shear step gives a
                ' ratio below 1, which is raised back to 1 and leaves the results unchanged.
                Red2 = Math.Max(Red2, 1.0#)
                Red1 = Math.Max(Red1, 1.0#)


                'According to PLAXIS, we reduce the shear value by the factor that approximates the
                'contribution of the point load to the shear components over the whole waler
                'this results in a liniear reduction to the case of 0 shear contribution from
                'the beam element cut by the  strut load V1 , V2

                ' this implies that in the 3D scenario, he shear  contribution of V1 and V2
                'is linearly reduced from the values applied at the beam etemnt ends and Red1, Red2

                'note that we have linearised the spread of the contribution of the different shear values
                'this is based on the fact calculated by plaxis that the SHELL (beam with shear) deflections
                'are the equivalent of the springs of 
                'spring values from the spring method

                'beta values
                If Red2 <> 1.0# Or Red1 <> 1.0# Then

                    Dim SumLx As Double
                    SumLx = 1.0

                    'USE THE SCALING MEHOD WHERE THERE ARE STRUTS IN BOTH PLACES UOR JUST ON ONE SIDE
                    'WHERE THERE IS A STRUTMAKE BOTH VALUES <> 1

                    'SCALING APPROACH
                    MyWaler.RES(MyN).MJ(i1) *= Red1

                    ' MJ_RED keeps Red1 so the final loop also scales VJ at this station.
                    MJ_RED(i1) = Red1

                    Dim ff As Double
                    ' Stations strictly between the two supports take a factor ff read between
                    ' Red1 at l(i1) and Red2 at l(i2). Following the linear spread described
                    ' above, l(i1) = 2, l(i2) = 6, Red1 = 1.4 and Red2 = 1.0 give ff = 1.3 at l(k)
                    ' = 3.
                    For k As Integer = i1 + 1 To i2 - 1
                        'ADD PARAMETRIC VALUES

                        ff = Find_VALinBetweenX(MyWaler.l(k), MyWaler.l(i1), Red1, MyWaler.l(i2), Red2)

                        MyWaler.RES(MyN).MI(k) *= ff
                        MyWaler.RES(MyN).MJ(k) *= ff


                        'must also amplify the corresponding Mi and Mj values

                        'By default we must also amplify the forces at the members to the internal
                        'waler forces according to the parametric findndings. THIS WAS ADDED 39-05-2017
                        VI_RED(k) = ff
                        MJ_RED(k) = ff
                    Next
                    MyWaler.RES(MyN).MI(i2) *= Red2

                    VI_RED(i2) = Red2

                End If

            Next

            'At the end loop for the entire shear array and amplify the values

            For j = 0 To Iend2
                'amplify both  VI(j) and VJ(j) for now
                MyWaler.RES(MyN).VI(j) *= VI_RED(j)
                MyWaler.RES(MyN).VJ(j) *= MJ_RED(j)
            Next

        End Sub

#End Region 'AMPLIFY RESULTS FOR FEM3D

#Region "SAVE WALER MANGEMENT"
        ''' <summary>
        ''' Each segment must keep its stage-indexed arrays such as IsActive in step with the
        ''' project's stages.
        ''' </summary>
        Public Shared Sub AddStage(ByRef nSTMAX As Integer, ByRef L As List(Of WaleSegment))
            For Each item In L
                item.AddStage(nSTMAX)
            Next
        End Sub

        Public Shared Sub Deletetage(ByRef MyN As Integer, ByRef L As List(Of WaleSegment))
            For Each item In L
                item.DeleteStage(MyN)
            Next
        End Sub

        Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer, ByRef L As List(Of WaleSegment))
            For Each item In L
                item.InsertStage(MyN, nSTMAX)
            Next
        End Sub

#End Region

    End Class

End Module
End Namespace
