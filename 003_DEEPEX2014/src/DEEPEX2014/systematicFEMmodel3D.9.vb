' Builds the 3D finite-element parts of a tunnel laid out along a line of points. For each pair of
' consecutive points it builds two things for every cross-section: four-node lining slabs between
' matching points of the section and the next point's section, and soil extraction volumes between
' matching perimeters, each with per-stage activity flags. The slab rings from successive point
' pairs are chained together and added to TunnelLinings. Bolts whose tag matches a point are then
' turned into tiebacks on that ring, and each tieback end is found by a ray-triangle test.
' NodeIdCounter is passed by reference into every node-creating call, so node ids keep rising
' across the whole model.
Imports DEEPEX2014.MOD_RC_Slab
Namespace DEEPEX2014
Partial Class systematicFEMmodel3D

    ''' <summary>
    ''' Pairs point iPT with iPT+1, and pairs section iSection at one point with the section of the
    ''' same index at the next point. The next point must therefore hold at least as many sections.
    ''' Results go into the shared TunnelLinings, Bolts and VolumeExcavations lists.
    ''' </summary>
    Public Sub GenerateTunnelAtCenterLinesNATM(ByRef MyItems As List(Of ItemLinePoint), ByVal OptModelAsSlab As Boolean, ByVal nST As Integer, ByRef NodeIdCounter As Integer, ByRef U As ItemLineSegment, ByRef OptUseCalcItemTags As Boolean)
        Dim LiningRingItems As New List(Of FESlabCollection)
        Dim LiningRingPointIndex As New List(Of Integer)
        Dim VolumesAdded As New List(Of FEexcavationVolume3D)

        Dim BoltsAdded As New List(Of String)
        Dim Tiebacks As New List(Of FEtieback3D)

        ' Stopping at Count-2 keeps iPT+1 in range. With fewer than two items the loop is skipped,
        ' so no slabs or bolts are made and an empty volume list is appended.
        Dim N As Integer = MyItems.Count - 2
        For iPT As Integer = 0 To N
            Dim myPT = MyItems(iPT)
            Dim myPtNext = MyItems(iPT + 1)
            Dim MySections = myPT.Sections
            Dim MySectionsNext = myPtNext.Sections
            Dim UnitItemSlabRing As New FESlabCollection

            For iSection As Integer = 0 To MySections.Count - 1
                Dim mySection = MySections(iSection)
                Dim mySectionNext = MySectionsNext(iSection)

                ' Holds nST+1 flags, one for each stage from 0 to nST inclusive.
                Dim ActiveStates(nST) As Boolean
                For iST = 0 To nST
                    ' An explicit ON makes the stage active. OFF counts as active only for
                    ' excavation profiles. With no stage condition, the flag falls back to the
                    ' point's IsActive, unless calc item tags are in use, in which case it is
                    ' False. Any other state value leaves the flag False.
                    Dim SectionState = mySection.outer.ReturnItemStageCondition(iST)
                    If Not SectionState Is Nothing Then
                        If SectionState.StageActiveState = ENUM_ACTIVE.ON Then
                            ActiveStates(iST) = True
                        ElseIf SectionState.StageActiveState = ENUM_ACTIVE.OFF Then
                            If mySection.Type = ENUM_TunnelSection_Type.ExcavationProfile Then
                                ActiveStates(iST) = True
                            End If
                        End If
                    Else
                        If OptUseCalcItemTags = False Then
                            ActiveStates(iST) = myPT.IsActive(iST)
                        Else
                            ActiveStates(iST) = False
                        End If
                    End If
                Next

                ' Only sections with zero or one cut are modelled, and only when slab modelling is
                ' on; everything else produces nothing here.
                If mySection.Cuts.Count <= 1 And OptModelAsSlab = True Then
                    If mySection.Type = ENUM_TunnelSection_Type.TunnelBaseSection Or mySection.Type = ENUM_TunnelSection_Type.TunnelLining_Finished Then
                        ' The lining defaults to the final lining of the tunnel section found by
                        ' the point's SECTION_TAG. A non-negative LiningSectionIndex overrides it
                        ' and is clamped to the last lining, so index 5 with 3 linings gives 2.
                        Dim tbSection = TunnelSection.ReturnBasedOnTag(myPT.SECTION_TAG, project.TunnelSections)
                        Dim idL As Integer = tbSection.LiningId_final
                        If mySection.LiningSectionIndex >= 0 Then
                            idL = Math.Min(mySection.LiningSectionIndex, project.Linings.Count - 1)
                        End If
                        Dim tbLining As LiningSection = project.Linings(idL)
                        Dim myPropertiesLining = Plate3DpropertyGenerator.GeneratePlate3DLiningSection(tbLining)
                        Dim mySlabThickness As Double = 3 * project.FEM3D_modelproperties.cref_Slab
                        ' Records how many slabs the ring already holds, so that the connections
                        ' added below cover only this section's slabs.
                        Dim ItemToStartDrawingFROM As Integer = UnitItemSlabRing.Items.Count
                        If mySection.LiningCenterLine Is Nothing Then
                            ' Gives one slab per consecutive pair of perimeter points, so a
                            ' perimeter of 12 points yields 11 slabs tagged TAG_0 to TAG_10. Slab
                            ' k spans points k and k+1.
                            For iPTsection As Integer = 0 To mySection.outer.PER.PT.Count - 2
                                Dim i1 As Integer = iPTsection
                                Dim i2 As Integer = iPTsection + 1
                                Dim elementTAG As String = myPT.TAG & "_" & iPTsection
                                Dim MyElement = GetFEslabFromTunnelSectionPoints(mySection, mySectionNext, i1, i2, elementTAG, NodeIdCounter, ActiveStates, myPropertiesLining, mySlabThickness)
                                UnitItemSlabRing.Items.Add(MyElement)
                            Next

                            ' While this flag is False the ring stays open between the last and
                            ' first perimeter points, and the closing slab from the last point
                            ' back to point 0 is not built.
                            Dim AddLastElementToClose As Boolean = False
                            If AddLastElementToClose = True Then
                                Dim i1 As Integer = mySection.outer.PER.PT.Count - 1
                                Dim i2 As Integer = 0
                                Dim elementTAG As String = myPT.TAG & "_" & mySection.outer.PER.PT.Count
                                Dim MyElement = GetFEslabFromTunnelSectionPoints(mySection, mySectionNext, i1, i2, elementTAG, NodeIdCounter, ActiveStates, myPropertiesLining, mySlabThickness)
                                UnitItemSlabRing.Items.Add(MyElement)
                            End If

                            UnitItemSlabRing.AddConnectionsFromStartToClose(AddLastElementToClose, ItemToStartDrawingFROM, True)
                        Else
                            ' Same slab layout as the perimeter branch, but the lining centre-line
                            ' points are used instead of the outer perimeter.
                            For iPTsection As Integer = 0 To mySection.LiningCenterLine.PT.Count - 2
                                Dim i1 As Integer = iPTsection
                                Dim i2 As Integer = iPTsection + 1
                                Dim elementTAG As String = myPT.TAG & "_" & iPTsection
                                Dim MyElement = GetFEslabFromTunnelSectionCenterLinePoints(mySection, mySectionNext, i1, i2, elementTAG, NodeIdCounter, ActiveStates, myPropertiesLining, mySlabThickness)
                                UnitItemSlabRing.Items.Add(MyElement)
                            Next

                            Dim AddLastElementToClose As Boolean = False
                            If AddLastElementToClose = True Then
                                Dim i1 As Integer = mySection.outer.PER.PT.Count - 1
                                Dim i2 As Integer = 0
                                Dim elementTAG As String = myPT.TAG & "_" & mySection.outer.PER.PT.Count
                                Dim MyElement = GetFEslabFromTunnelSectionCenterLinePoints(mySection, mySectionNext, i1, i2, elementTAG, NodeIdCounter, ActiveStates, myPropertiesLining, mySlabThickness)
                                UnitItemSlabRing.Items.Add(MyElement)
                            End If

                            UnitItemSlabRing.AddConnectionsFromStartToClose(AddLastElementToClose, ItemToStartDrawingFROM, True)
                        End If


                    End If

                    If mySection.Type = ENUM_TunnelSection_Type.ExcavationProfile Then
                        ' For a profile, a stage with a condition takes its
                        ' ReturnIsActiveState(True) value. A stage without one reuses the flag
                        ' computed above.
                        Dim ActiveStateB(nST) As Boolean
                        For iST = 0 To nST
                            Dim SectionState = mySection.outer.ReturnItemStageCondition(iST)
                            If Not SectionState Is Nothing Then
                                ActiveStateB(iST) = SectionState.ReturnIsActiveState(True)
                            Else
                                ActiveStateB(iST) = ActiveStates(iST)
                            End If
                        Next
                        ' The soil volume spans the outer perimeter of this section and the outer
                        ' perimeter of the same-index section at the next point.
                        Dim MyVolume = GetTunnelSoilExtractionVolume(mySection.outer.TAG, mySection.outer, mySectionNext.outer, ActiveStateB)
                        VolumesAdded.Add(MyVolume)
                    Else
                        ' A single cut gets its own volume between this cut and the next point's
                        ' first cut. Here stages without a condition stay False, with no fallback
                        ' to ActiveStates.
                        If mySection.Cuts.Count = 1 Then

                            Dim ActiveStateB(nST) As Boolean
                            For iST = 0 To nST
                                Dim SectionState = mySection.Cuts(0).ReturnItemStageCondition(iST)
                                If Not SectionState Is Nothing Then
                                    ActiveStateB(iST) = SectionState.ReturnIsActiveState(True)
                                End If
                            Next

                            Dim MyVolume = GetTunnelSoilExtractionVolume(mySection.Cuts(0).TAG, mySection.Cuts(0), mySectionNext.Cuts(0), ActiveStateB)
                            VolumesAdded.Add(MyVolume)
                        End If

                    End If


                Else

                End If


            Next

            ' Empty rings are dropped. The point index is stored in a parallel list so the bolt
            ' pass can recover which two points each kept ring lies between.
            If UnitItemSlabRing.Items.Count > 0 Then
                LiningRingItems.Add(UnitItemSlabRing)
                LiningRingPointIndex.Add(iPT)
            End If
        Next
        ' Each ring is connected to the next kept ring in the list. This holds even where dropped
        ' rings leave a gap in point indices.
        If LiningRingItems.Count > 1 Then
            For i = 0 To LiningRingItems.Count - 2
                LiningRingItems(i).AddConnectionsToNextRing(LiningRingItems(i + 1))
            Next
        End If

        ' Rings are flattened into the shared lining list only after the ring-to-ring connections
        ' have been added.
        For Each FE In LiningRingItems
            TunnelLinings.AddRange(FE.Items)
        Next
        'ACTIVE BOLTS
        If U.Bolts.Count > 0 Then
            ' Counter kept in step with the For Each, so that it indexes LiningRingPointIndex for
            ' the current ring.
            Dim i As Integer = -1
            For Each FELining In LiningRingItems

                i = i + 1

                ' Ring i is paired with the point index recorded when it was added and the point
                ' after it, because empty rings are not added to the list.
                Dim itemPT1 = MyItems(LiningRingPointIndex(i))
                Dim itemPT2 = MyItems(LiningRingPointIndex(i) + 1)
                ' Only the first section's outer perimeter at each point is passed. BoltsAdded is
                ' shared across rings, so a bolt matching more than one ring is made once, on the
                ' first ring that matches.
                Dim Tbsec = GetTiebacksFEAtSlabRing(U, FELining, BoltsAdded, itemPT1.Sections(0).outer, itemPT2.Sections(0).outer, itemPT1.TAG, OptUseCalcItemTags)

                If Tbsec Is Nothing = False Then
                    Bolts.AddRange(Tbsec)
                End If
            Next
        End If
        ' Volumes from every point pair are appended in one step after the bolts.
        VolumeExcavations.AddRange(VolumesAdded)

    End Sub


    ''' <summary>
    ''' Builds the quad in the order s(i1), s2(i1), s2(i2), s(i2), so the nodes go around the face.
    ''' One local axis runs along the profile, between the midpoints of the i1 and i2 edges. The
    ''' other runs along the tunnel, between the segment midpoints on the two sections.
    ''' </summary>
    Public Function GetFEslabFromTunnelSectionPoints(ByRef s As SectionForExtraction, ByRef s2 As SectionForExtraction, ByRef i1 As Integer, ByRef i2 As Integer, ByRef myTAG As String, ByRef NodeIdCounter As Integer,
                                                     ByRef IsActive() As Boolean, ByRef plateproperties As Plate3Dproperties,
                                                     ByRef meshRefinement As Double) As FEslab3D

        Dim myNODES As New List(Of FEnode3D)

        AddNodeToPerimeterFE(myNODES, s.outer.PER.PT(i1), NodeIdCounter, 0)
        AddNodeToPerimeterFE(myNODES, s2.outer.PER.PT(i1), NodeIdCounter, 0)
        AddNodeToPerimeterFE(myNODES, s2.outer.PER.PT(i2), NodeIdCounter, 0)
        AddNodeToPerimeterFE(myNODES, s.outer.PER.PT(i2), NodeIdCounter, 0)

        Dim LONGdistance As Double = Node_Distance(s.outer.PER.PT(i1), s.outer.PER.PT(i2))

        Dim MidStart As New Node3D
        Dim MidEnd As New Node3D
        MidStart = FindMidPoint(s.outer.PER.PT(i1), s.outer.PER.PT(i2))
        MidEnd = FindMidPoint(s2.outer.PER.PT(i1), s2.outer.PER.PT(i2))


        Dim VectMid As Node3D = FindUnitVector(MidStart, MidEnd)


        Dim ProfileMidStart As New Node3D
        Dim ProfileMidEnd As New Node3D
        ProfileMidStart = FindMidPoint(s.outer.PER.PT(i1), s2.outer.PER.PT(i1))
        ProfileMidEnd = FindMidPoint(s.outer.PER.PT(i2), s2.outer.PER.PT(i2))


        Dim VectOverProfile As Node3D = FindUnitVector(ProfileMidStart, ProfileMidEnd)

        LONGdistance = Node_Distance(MidStart, MidEnd)
        ' d1 is the edge from s(i1) to s2(i1), the spacing between the sections. d2 is the edge
        ' from s2(i1) to s2(i2), along the next section's profile.
        Dim d1 As Double = Math.Sqrt((myNODES(0).x - myNODES(1).x) ^ 2 + (myNODES(0).y - myNODES(1).y) ^ 2 + (myNODES(0).z - myNODES(1).z) ^ 2)
        Dim d2 As Double = Math.Sqrt((myNODES(1).x - myNODES(2).x) ^ 2 + (myNODES(1).y - myNODES(2).y) ^ 2 + (myNODES(1).z - myNODES(2).z) ^ 2)
        ' Mesh size is cref_Slab times the shorter of the two edges. For example, cref_Slab 0.5
        ' with edges 2.0 and 1.2 gives 0.6.
        Dim meshSize As Double = 1 * Me.project.FEM3D_modelproperties.cref_Slab * Math.Min(d1, d2)

        Return New FEslab3D(myTAG, myNODES, plateproperties.d, plateproperties, meshSize, IsActive, True, {VectOverProfile.X, VectOverProfile.Y, VectOverProfile.Z}, {VectMid.X, VectMid.Y, VectMid.Z})

    End Function

    ''' <summary>
    ''' Mirrors GetFEslabFromTunnelSectionPoints on the lining centre-line points of both sections,
    ''' with the same node order and local axes.
    ''' </summary>
    Public Function GetFEslabFromTunnelSectionCenterLinePoints(ByRef s As SectionForExtraction, ByRef s2 As SectionForExtraction, ByRef i1 As Integer, ByRef i2 As Integer, ByRef myTAG As String, ByRef NodeIdCounter As Integer,
                                                     ByRef IsActive() As Boolean, ByRef plateproperties As Plate3Dproperties,
                                                     ByRef meshRefinement As Double) As FEslab3D

        Dim myNODES As New List(Of FEnode3D)

        AddNodeToPerimeterFE(myNODES, s.LiningCenterLine.PT(i1), NodeIdCounter, 0)
        AddNodeToPerimeterFE(myNODES, s2.LiningCenterLine.PT(i1), NodeIdCounter, 0)
        AddNodeToPerimeterFE(myNODES, s2.LiningCenterLine.PT(i2), NodeIdCounter, 0)
        AddNodeToPerimeterFE(myNODES, s.LiningCenterLine.PT(i2), NodeIdCounter, 0)

        Dim LONGdistance As Double = Node_Distance(s.LiningCenterLine.PT(i1), s.LiningCenterLine.PT(i2))

        Dim MidStart As New Node3D
        Dim MidEnd As New Node3D
        MidStart = FindMidPoint(s.LiningCenterLine.PT(i1), s.LiningCenterLine.PT(i2))
        MidEnd = FindMidPoint(s2.LiningCenterLine.PT(i1), s2.LiningCenterLine.PT(i2))


        Dim VectMid As Node3D = FindUnitVector(MidStart, MidEnd)


        Dim ProfileMidStart As New Node3D
        Dim ProfileMidEnd As New Node3D
        ProfileMidStart = FindMidPoint(s.LiningCenterLine.PT(i1), s2.LiningCenterLine.PT(i1))
        ProfileMidEnd = FindMidPoint(s.LiningCenterLine.PT(i2), s2.LiningCenterLine.PT(i2))


        Dim VectOverProfile As Node3D = FindUnitVector(ProfileMidStart, ProfileMidEnd)

        LONGdistance = Node_Distance(MidStart, MidEnd)
        Dim d1 As Double = Math.Sqrt((myNODES(0).x - myNODES(1).x) ^ 2 + (myNODES(0).y - myNODES(1).y) ^ 2 + (myNODES(0).z - myNODES(1).z) ^ 2)
        Dim d2 As Double = Math.Sqrt((myNODES(1).x - myNODES(2).x) ^ 2 + (myNODES(1).y - myNODES(2).y) ^ 2 + (myNODES(1).z - myNODES(2).z) ^ 2)
        ' This uses a factor of 2 instead of 1. With cref_Slab 0.5 and a shorter edge of 1.2, the
        ' mesh size is 1.2.
        Dim meshSize As Double = 2 * Me.project.FEM3D_modelproperties.cref_Slab * Math.Min(d1, d2)

        Return New FEslab3D(myTAG, myNODES, plateproperties.d, plateproperties, meshSize, IsActive, True, {VectOverProfile.X, VectOverProfile.Y, VectOverProfile.Z}, {VectMid.X, VectMid.Y, VectMid.Z})

    End Function

    ''' <summary>
    ''' Each perimeter is turned into three coordinate arrays, and the volume is built between the
    ''' two perimeters with material id 0.
    ''' </summary>
    Public Function GetTunnelSoilExtractionVolume(ByRef MyTAG As String, ByRef s As ExtractionPerimeter, ByRef s2 As ExtractionPerimeter, ByRef IsActiveB As Boolean()) As FEexcavationVolume3D

        Dim xyz1(), xyz2(), xyz3() As Double
        s.GeneratePointArrays(xyz1, xyz2, xyz3)

        Dim xyz11(), xyz22(), xyz33() As Double
        s2.GeneratePointArrays(xyz11, xyz22, xyz33)

        Dim newItem As New FEexcavationVolume3D(MyTAG, xyz1, xyz2, xyz3, xyz11, xyz22, xyz33, IsActiveB, True)
        newItem.matid = 0
        Return newItem
    End Function

    ''' <summary>
    ''' An iSTEP of 1 delegates to the plain overload. Any other value is passed on to
    ''' GeneratePointArrays for both perimeters.
    ''' </summary>
    Public Function GetTunnelSoilExtractionVolume(ByRef MyTAG As String, ByRef s As ExtractionPerimeter, ByRef s2 As ExtractionPerimeter, ByRef IsActiveB As Boolean(), ByRef iSTEP As Integer) As FEexcavationVolume3D

        If iSTEP = 1 Then

            Return GetTunnelSoilExtractionVolume(MyTAG, s, s2, IsActiveB)
        End If

        Dim xyz1(), xyz2(), xyz3() As Double
        s.GeneratePointArrays(xyz1, xyz2, xyz3, iSTEP)

        Dim xyz11(), xyz22(), xyz33() As Double
        s2.GeneratePointArrays(xyz11, xyz22, xyz33, iSTEP)

        Dim newItem As New FEexcavationVolume3D(MyTAG, xyz1, xyz2, xyz3, xyz11, xyz22, xyz33, IsActiveB, True)
        newItem.matid = 0
        Return newItem
    End Function

    ''' <summary>
    ''' Takes each bolt whose line tag equals ItemTagToMatch and that is not already listed in
    ''' iBOLTadded. The line tag comes from TUNNEL_CALCITEM_TAG when UseCalcItems is set, otherwise
    ''' from TUNNEL_LINESEGTAG. The result is a new list, and it is empty when nothing matches.
    ''' </summary>
    Public Function GetTiebacksFEAtSlabRing(ByRef u As ItemLineSegment, ByRef rt As FESlabCollection, ByRef iBOLTadded As List(Of String),
                                            ByRef s As ExtractionPerimeter, ByRef s2 As ExtractionPerimeter,
                                            ItemTagToMatch As String, UseCalcItems As Boolean) As List(Of FEtieback3D)

        Dim NODES As New List(Of Node3D)
        NODES.Add(s.PER.PT(s.PER.iXMin).Clone)
        NODES.Add(s2.PER.PT(s2.PER.iXMin).Clone)
        NODES.Add(s2.PER.PT(s2.PER.iXMax).Clone)
        NODES.Add(s.PER.PT(s.PER.iXMax).Clone)

        Dim myItems As New List(Of FEtieback3D)

        For iBLT = 0 To u.Bolts.Count - 1
            Dim B As Anchor3D = u.Bolts(iBLT)
            Dim LineTag As String = B.TUNNEL_LINESEGTAG
            If UseCalcItems = True Then
                LineTag = B.TUNNEL_CALCITEM_TAG
            End If
            If LineTag = ItemTagToMatch Then
                If iBOLTadded.Contains(B.Tag) = False Then
                    Dim startValue As Node3D = B.X_START.ToNode3D
                    ' NVER is the last perimeter index, used below to wrap the neighbours around.
                    Dim NVER As Integer = s.PER.PT.Count - 1
                    Dim iCLOSEST As Integer = s.PER.FindClosestPointIndex(startValue)
                    ' Neighbours wrap around the perimeter. A closest index of 0 takes NVER as its
                    ' previous point, and NVER takes 0 as its next.
                    Dim iCLOSEST_PREV As Integer = iCLOSEST - 1
                    Dim iCLOSEST_NEXT As Integer = iCLOSEST + 1
                    If iCLOSEST_PREV < 0 Then
                        iCLOSEST_PREV = NVER
                    End If
                    If iCLOSEST_NEXT > NVER Then
                        iCLOSEST_NEXT = 0
                    End If
                    Dim LeftDist As Double = Node_Distance(s.PER.PT(iCLOSEST_PREV), startValue)
                    Dim RightDist As Double = Node_Distance(s.PER.PT(iCLOSEST_NEXT), startValue)
                    Dim newEnd As New Node3D
                    Dim AtaSlabTAG As String
                    ' The bolt is attached to the slab on the side of the nearer neighbour. A tie
                    ' goes to the following segment. At either end of the open ring the only
                    ' adjacent slab is used.
                    If (LeftDist < RightDist And iCLOSEST > 0) Or iCLOSEST = NVER Then
                        ' Example with NVER 10: a closest index of 4 with LeftDist 0.3 and
                        ' RightDist 0.5 gives slab 3, which spans points 3 and 4. Index 0 always
                        ' gives slab 0, and index 10 gives slab 9.
                        AtaSlabTAG = rt.Items(iCLOSEST_PREV).tag
                        ' Returns Nothing when the bolt line misses both triangles of the slab.
                        ' The tieback then keeps the start node from its own geometry.
                        newEnd = GetTiebackIntersectionToFEMtunnelRingItem(B, rt.Items(iCLOSEST_PREV))
                    Else
                        AtaSlabTAG = rt.Items(iCLOSEST).tag
                        newEnd = GetTiebackIntersectionToFEMtunnelRingItem(B, rt.Items(iCLOSEST))
                    End If
                    Dim newTB As FEtieback3D = GetTiebackFromTunnelBolt(B, AtaSlabTAG, newEnd)
                    myItems.Add(newTB)
                    ' The tag is recorded so that later rings sharing the same list skip this
                    ' bolt.
                    iBOLTadded.Add(B.Tag)
                End If
            End If
        Next

        Return myItems
    End Function

    ''' <summary>
    ''' Returns one Node3D for every entry of the slab's coordinate arrays, in array order.
    ''' </summary>
    Public Function GetPerimeterNodesFromFEslab(ByRef o As FEslab3D) As List(Of Node3D)
        Dim myPT As New List(Of Node3D)

        For iPT = 0 To o.xp.GetUpperBound(0)
            myPT.Add(New Node3D With {.X = o.xp(iPT), .Y = o.yp(iPT), .Z = o.zp(iPT)})

        Next

        Return myPT
    End Function

    ''' <summary>
    ''' Splits the quad into the triangles (0,1,2) and (2,3,0) and tests the bolt line from X_START
    ''' to X_END against each in turn. The first hit is returned, and Nothing if neither triangle is
    ''' hit.
    ''' </summary>
    Public Function GetTiebackIntersectionToFEMtunnelRingItem(ByRef b As Anchor3D, ByRef o As FEslab3D) As Node3D
        Dim t1 As New List(Of DeepExLink.Vertex)
        For i = 0 To 2
            t1.Add(New DeepExLink.Vertex With {.x = o.xp(i), .y = o.yp(i), .z = o.zp(i)})
        Next

        Dim intersect As New DeepExLink.Vertex
        If DeepEx2.RayCasting.RayIntersectsTriangle(b.X_START.ToVertexDX, b.X_END.ToVertexDX, t1, intersect, True) = True Then
            Return New Node3D With {.X = intersect.x, .Y = intersect.y, .Z = intersect.z}
        Else
            Dim t2 As New List(Of DeepExLink.Vertex)
            For i = 2 To 3
                t2.Add(New DeepExLink.Vertex With {.x = o.xp(i), .y = o.yp(i), .z = o.zp(i)})
            Next
            t2.Add(New DeepExLink.Vertex With {.x = o.xp(0), .y = o.yp(0), .z = o.zp(0)})
            If DeepEx2.RayCasting.RayIntersectsTriangle(b.X_START.ToVertexDX, b.X_END.ToVertexDX, t2, intersect, True) = True Then
                Return New Node3D With {.X = intersect.x, .Y = intersect.y, .Z = intersect.z}
            End If

        End If



        Return Nothing
    End Function

    Public Function GetTiebackFromTunnelBolt(ByRef o As Anchor3D, ByRef ConnectionTag As String, Optional OverrideStartNode As Node3D = Nothing) As Object

        ' Starts from the bolt's own start and end nodes.
        Dim BoltStartEnd = o.GetStartEndNodes(project.DesignSections, project.NODES, 0, project.WaleSegments, project.WallPerimeters, False, project)
        Dim vecFIX As New NODE(False)
        Dim nodeBetween As New Node3D
        ' Computes an intermediate node from the two ends and the free length, with the free
        ' length floored at 0.25, so an Lfree of 0 is treated as 0.25.
        Find_NodeBetweenNodes3DFull(BoltStartEnd(0).ToNode3D, BoltStartEnd(1).ToNode3D, Math.Max(o.Lfree, 0.25), nodeBetween, False)
        ' After the insert the list holds start, intermediate, end, which are the three points the
        ' tieback constructor reads.
        BoltStartEnd.Insert(1, New NODE(False) With {.X = nodeBetween.X, .Y = nodeBetween.Y, .Z = nodeBetween.Z})
        If OverrideStartNode Is Nothing = False Then
            ' The override replaces only the start node, after the intermediate node has been
            ' computed from the original start.
            BoltStartEnd(0) = OverrideStartNode.ToNode
        End If
        ' The section is a square with side Dfix converted by ConvDX.
        Dim props As Graphics3DbeamSection = New Gr3D_rectangular(project.Tiebacks(o.TB_Index).Dfix * project.GeneralInfo.ConvDX, project.Tiebacks(o.TB_Index).Dfix * project.GeneralInfo.ConvDX, 0, Drawing.Color.Green)
        Dim itm As New FEtieback3D(o.Tag, ConnectionTag, BoltStartEnd(0).X, BoltStartEnd(0).Y, BoltStartEnd(0).Z, Math.Round(BoltStartEnd(1).X, 8), Math.Round(BoltStartEnd(1).Y, 8), Math.Round(BoltStartEnd(1).Z, 8), Math.Round(BoltStartEnd(2).X, 8), Math.Round(BoltStartEnd(2).Y, 8), Math.Round(BoltStartEnd(2).Z, 8), o.IsActive, props, Me.Nstages)

        Dim GroutERATIO As Double = 1
        Dim FreeRatio As Double = 1 / 4
        Dim EAP As Double
        Dim EAS As Double
        o.GetTiebackEAFEM3D(EAS, EAP)

        Dim EAPGrout As Double
        Dim EASGrout As Double
        Dim ENG As Double

        o.GetTiebackEAgroutFEM3D(EAPGrout, EASGrout, ENG)

        ' With ENG 400 the three ratio-scaled stiffnesses are 100, 100 and 200. The second value
        ' is EASGrout/2/1.15, so an EASGrout of 230 gives 100.
        itm.ModifyGroutingProperties(EASGrout, EASGrout / 2 / 1.15, GroutERATIO * EAPGrout, FreeRatio * ENG, FreeRatio * ENG, 2 * FreeRatio * ENG, 0)
        itm.ModifyCableProperties(EAP, EAS)

        ' Only prestressed anchors get a prestress at installation.
        If o.IsPrestressed = True Then
            itm.AddPrestressAtInstallation(o.Prestress)
        End If
        Return itm
    End Function

    ''' <summary>
    ''' Adds a pressure plane load on a slab for the stages flagged with internal pressure. It exits
    ''' early when there are no such stages.
    ''' </summary>
    Public Sub AddSurchargeForTBMpressureAtSlabForCutPerimeter(ByRef Fe3 As FEslab3D, ByRef STG As List(Of ItemStageProperties), ByRef nST As Integer, ByRef nodeIDcounter As Integer)

        Dim myMatchItems = ItemStageProperties.ReturnListOfStagesWithInternalPressure(STG, nST)
        If myMatchItems Is Nothing = True Then Exit Sub
        If myMatchItems.Count = 0 Then Exit Sub


        Dim tbmPressure(nST) As Double
        Dim ActiveState(nST) As Boolean
        Dim taggedSTAGE As Boolean = False

        For Each STend As ItemStageProperties In myMatchItems
            ' Stages numbered above nST are ignored, because the arrays only hold indices 0 to
            ' nST.
            If STend.MyN <= nST Then
                ' Each flagged stage keeps its own pressure.
                tbmPressure(STend.MyN) = STend.InternalPressure
                ActiveState(STend.MyN) = True
                taggedSTAGE = True
            End If
        Next

        ' Stages that were not flagged keep zero pressure and inactive state. No load is added
        ' unless at least one stage falls in range.
        If taggedSTAGE = True Then
            Dim myNODES As New List(Of FEnode3D)
            For i = 0 To Fe3.xp.GetUpperBound(0)
                ' Each slab corner takes a new id, so the counter rises by the number of corners
                ' before the surcharge call receives it.
                nodeIDcounter = nodeIDcounter + 1
                myNODES.Add(New FEnode3D(nodeIDcounter, Fe3.xp(i), Fe3.yp(i), Fe3.zp(i), 0))
            Next

            Dim mySurcharge As FEplaneloadSoil3D = AddSurchargeForTBMpressureAtSlab(Fe3, tbmPressure, ActiveState, nodeIDcounter)
            ' The load is appended to the shared planeLoadsSoil list.
            planeLoadsSoil.Add(mySurcharge)
        End If

    End Sub


End Class
End Namespace
