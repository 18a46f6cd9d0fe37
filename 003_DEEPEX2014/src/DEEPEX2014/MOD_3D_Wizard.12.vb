' Builds long-section view data for a subway alignment: station items placed along the long
' profile, a geotechnical long section following the path, and tunnel instances wherever utility
' networks cross a node path. The station routine splits the offset path at primary station
' outlines and keeps only the segments whose plan midpoint falls inside a station. It chains those
' segments into contiguous runs and turns each run into one item with chainages, base and ground
' levels. The geotech routines create or reuse a CrossSectionPlan by tag and return the tag for
' storing. The two intersection listers feed GenerateTunnelInstancesForViewingAtCrossSection,
' which turns each crossing point into a staged TunnelInstance.
Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D
#Region "Long section view"

        Public Shared Function GenerateVerticalCrossSectionStationItemsViewFromSubwayLine(ByRef u As SubwayAlignment, ByRef OffSet As Double, ByRef MyN0 As Integer, ByRef P3 As Project3D_Deep) As List(Of SubwayVerticalViewItem)
            'separates the subway path into path segments
            Dim subwayline2ViewAsTallProfileSectionItems As New List(Of SubwayVerticalViewItem)
            'generate detailed subway path
            Dim uPathfullDes As New List(Of Node3D)
            ' The zero-offset path is the chainage reference: with a non-zero offset, offset nodes
            ' are projected back onto it to get their stations.
            uPathfullDes = u.GenerateFullPathPointListWithElevations(0)
            Dim uPathfullDesWithOffset As New List(Of Node3D)
            uPathfullDesWithOffset = u.GenerateFullPathPointListWithElevations(OffSet)
            'for each station in this subway line alignment
            'isolates the portion of the path intersecting with the station
            For Each cstn As StationTemplate In u.Stations
                If cstn.RelationToTunnelingWorks = TunnelingRelation.PrimaryProfileStation Then
                    Dim cstnnodes As List(Of Node3D) = cstn.GenerateNodes
                    If cstnnodes IsNot Nothing Then
                        '"TOUCHES" IRRASPECTIVE OF DIFFERENT ELEVATION (STATION ELEVATION TO BE CORRECTED IF UNDER OR ABOVE REAL LINE)
                        Dim cstnPathSegPortion As New List(Of Node3D)
                        For c As Integer = 0 To cstnnodes.Count - 2
                            ' The working path is replaced by the list returned for each station
                            ' edge, so the next edge and all later steps use the path as rebuilt.
                            ' Only primary profile stations change the path here, but the midpoint
                            ' tests below check every station.
                            uPathfullDesWithOffset = Path3D_Segment_Intersect_ListNewPath(uPathfullDesWithOffset, cstnnodes(c), cstnnodes(c + 1), cstnPathSegPortion)
                        Next
                    End If
                End If
            Next
            'generate list per path segment so we can project it on the long profile
            Dim xpos As New List(Of Double)
            ' xpos is built index for index with uPathfullDesWithOffset, so xpos(n) is the
            ' chainage of path node n. The first node is always 0 and the last node is always the
            ' last alignment point's StationX.
            xpos.Add(0)
            If OffSet <> 0 Then
                For i As Integer = 1 To uPathfullDesWithOffset.Count - 2
                    ' An offset path is longer or shorter than the centreline, so interior
                    ' chainages come from projecting each node onto the zero-offset path, not from
                    ' summing offset lengths.
                    xpos.Add(u.GetNodeStationAtProjection(uPathfullDesWithOffset(i), uPathfullDes))
                Next
                xpos.Add(u.Points(u.Points.Count - 1).StationX)
            Else
                'WITHOUT OFFSET WE ALREADY HAVE THE ITEMS X POSITIONS
                For i As Integer = 1 To uPathfullDesWithOffset.Count - 2
                    ' Without offset, chainage is the running plan length. For example, nodes 10
                    ' and then 15 apart in plan give xpos 0, 10, 25 before the final StationX
                    ' entry.
                    xpos.Add(xpos(i - 1) + Node_DistancePlan(uPathfullDesWithOffset(i - 1), uPathfullDesWithOffset(i)))
                Next
                xpos.Add(u.Points(u.Points.Count - 1).StationX)
            End If

            Dim viewlinesStProject As New List(Of NodePath3D)
            ' One two-node view segment is made per consecutive pair of path nodes. The clones
            ' keep these segments from sharing node objects with uPathfullDesWithOffset.
            For j As Integer = 0 To uPathfullDesWithOffset.Count - 2
                Dim singlevieline As New List(Of Node3D)
                singlevieline.Add(uPathfullDesWithOffset(j).Clone)
                singlevieline.Add(uPathfullDesWithOffset(j + 1).Clone)
                Dim vp As New NodePath3D
                vp.PT.AddRange(singlevieline)
                viewlinesStProject.Add(vp)
            Next
            'check if the view path lies within the stations outline
            Dim Mn As Integer = viewlinesStProject.Count - 1
            ' Runs backwards so RemoveAt(i) does not shift the indices still to be visited.
            For i As Integer = Mn To 0 Step -1
                ' Only X and Y are set, so the midpoint test is purely in plan, whatever the
                ' station elevation.
                Dim mypathcenterNode As New Node3D With {.X = 0.5 * (viewlinesStProject(i).PT(0).X + viewlinesStProject(i).PT(1).X), .Y = 0.5 * (viewlinesStProject(i).PT(0).Y + viewlinesStProject(i).PT(1).Y)}
                Dim PointwithstationIsZero As Boolean = False
                For Each cstn As StationTemplate In u.Stations
                    'is this centerpoint in or touch the station?
                    If PointInPolygon(cstn.GenerateNodes, mypathcenterNode.X, mypathcenterNode.Y) Then PointwithstationIsZero = True
                Next
                ' A segment survives if its midpoint lies in any station outline, primary or not.
                If PointwithstationIsZero = False Then viewlinesStProject.RemoveAt(i)
            Next
            Dim ii_index As Integer = 0
            Dim ii_indexlast As Integer = 0
            Mn = viewlinesStProject.Count - 1
            Dim viewlinesStProjectOut As New List(Of NodePath3D)
            'group in contiguous lines
            For i = 0 To Mn
                If i + 1 <= Mn Then
                    If viewlinesStProject(i).PT(1).X = viewlinesStProject(i + 1).PT(0).X And viewlinesStProject(i).PT(1).Y = viewlinesStProject(i + 1).PT(0).Y Then
                        ii_indexlast = i + 1
                    Else
                        'end of section
                        Dim ii As New NodePath3D
                        ' A chain is written as the start of its first segment followed by the end
                        ' of every segment from ii_index to i.
                        ii.PT.Add(viewlinesStProject(ii_index).PT(0).Clone)
                        ii_indexlast = i
                        For j = ii_index To ii_indexlast
                            ii.PT.Add(viewlinesStProject(j).PT(1).Clone)
                        Next
                        viewlinesStProjectOut.Add(ii)
                        ii_index = i + 1
                    End If
                Else
                    ' The last segment always flushes the open chain, whether or not it continued
                    ' the previous one.
                    Dim ii As New NodePath3D
                    ii.PT.Add(viewlinesStProject(ii_index).PT(0).Clone)
                    ii_indexlast = i
                    For j = ii_index To ii_indexlast
                        ii.PT.Add(viewlinesStProject(j).PT(1).Clone)
                    Next
                    viewlinesStProjectOut.Add(ii)
                    Exit For
                End If
            Next

            'generates station items
            For Each el As NodePath3D In viewlinesStProjectOut
                If el.PT.Count > 1 Then
                    For i As Integer = 0 To el.PT.Count - 2
                        ' Each sub-segment midpoint of the chain is tested until one falls inside
                        ' a station; that station then describes the whole chain.
                        Dim mypathcenterNode As New Node3D With {.X = 0.5 * (el.PT(i).X + el.PT(i + 1).X), .Y = 0.5 * (el.PT(i).Y + el.PT(i + 1).Y)}
                        Dim station_index = -1
                        Dim stationItemAdded As Boolean = False
                        For Each cstn As StationTemplate In u.Stations
                            ' station_index counts every station in u.Stations, not only primary
                            ' ones, so STATION_INDX is a position in that full list.
                            station_index += 1
                            If PointInPolygon(cstn.GenerateNodes, mypathcenterNode.X, mypathcenterNode.Y) Then
                                Dim xvals As New List(Of Integer)
                                ' Each chain node is mapped to the first offset-path index that
                                ' matches it in plan. Nodes with no match are skipped, so xvals(0)
                                ' and the last entry are the first and last matched nodes.
                                For k As Integer = 0 To el.PT.Count - 1
                                    For indexpath_xy = 0 To uPathfullDesWithOffset.Count - 1
                                        If uPathfullDesWithOffset(indexpath_xy).NodeMatchesToPlan(el.PT(k), 4) Then
                                            xvals.Add(indexpath_xy)
                                            Exit For
                                        End If
                                    Next
                                Next
                                If xvals.Count > 0 Then
                                    'CREATE ITEM
                                    Dim subwaystationviewitem As New SubwayVerticalViewItem
                                    ' The item line spans only the chain's first and last nodes,
                                    ' both set to the station base elevation.
                                    subwaystationviewitem.MyLine.PT.Add(el.PT(0).Clone)
                                    subwaystationviewitem.MyLine.PT.Add(el.PT(el.PT.Count - 1).Clone)
                                    subwaystationviewitem.MyLine.PT(0).Z = cstn.EL_BASE
                                    subwaystationviewitem.MyLine.PT(1).Z = cstn.EL_BASE
                                    subwaystationviewitem.BOTZ.Add(cstn.EL_BASE)
                                    subwaystationviewitem.BOTZ.Add(cstn.EL_BASE)
                                    ' Chainages are looked up through the matched path indices.
                                    ' They are swapped when the chain runs against the chainage
                                    ' direction, so Xpos(0) <= Xpos(1) before the ground levels
                                    ' are read.
                                    subwaystationviewitem.Xpos.Add(xpos(xvals(0)))
                                    subwaystationviewitem.Xpos.Add(xpos(xvals(xvals.Count - 1)))
                                    'SORT IF NEEDED
                                    If subwaystationviewitem.Xpos(1) < subwaystationviewitem.Xpos(0) Then SwapValues(subwaystationviewitem.Xpos(1), subwaystationviewitem.Xpos(0))
                                    ' Ground levels come from the alignment at the two sorted
                                    ' chainages, giving the item its top line.
                                    subwaystationviewitem.TOPZ.Add(u.GetQuickGroundElevation(subwaystationviewitem.Xpos(0)))
                                    subwaystationviewitem.TOPZ.Add(u.GetQuickGroundElevation(subwaystationviewitem.Xpos(1)))
                                    subwaystationviewitem.TYPE = 1
                                    subwaystationviewitem.Name = "STATION " & cstn.Name
                                    subwaystationviewitem.STATION_TAG = cstn.Name
                                    subwaystationviewitem.STATION_INDX = station_index
                                    subwayline2ViewAsTallProfileSectionItems.Add(subwaystationviewitem)
                                    stationItemAdded = True
                                    Exit For
                                End If
                            End If
                        Next
                        If stationItemAdded Then Exit For
                    Next
                End If
            Next
            Return subwayline2ViewAsTallProfileSectionItems
        End Function
        Public Shared Sub GenerateGeotechSectionsAlongSubwayLine(ByRef u As SubwayAlignment, ByRef OffSet As Double, ByRef MyN0 As Integer, ByRef P3 As Project3D_Deep)
            Dim v As New List(Of Node3D)
            ' The geotech section always follows the zero-offset path.
            v = u.GenerateFullPathPointListWithElevations(0)
            Dim NewTag As String = GenerateGeotechSectionsAlongNodes(P3, v, u.GeoSectionTag, "Subway line: " & u.Name)
            ' The returned tag is written back so a newly created section is found again by tag on
            ' the next call instead of being created twice.
            If NewTag <> u.GeoSectionTag Then u.GeoSectionTag = NewTag
        End Sub
        Public Shared Function GenerateGeotechSectionsAlongNodes(ByRef P3 As Project3D_Deep, ByRef v As List(Of Node3D), ByRef GeoSectionTag As String, Optional ByRef BaseDescribe As String = "Tunnel") As String
            ' Looks up an existing section by tag. When none is found, a new one is made with the
            ' project's next tag and flagged, so it is added to P3.GeoSections only once at the
            ' end.
            Dim pGeosection As CrossSectionPlan = CrossSectionPlan.GetFromTag(GeoSectionTag, P3.GeoSections)
            Dim ItsnewGeoSection As Boolean = False
            If pGeosection Is Nothing Then
                pGeosection = New CrossSectionPlan(P3.GetNextGeoSectionTag)
                ItsnewGeoSection = True
            End If
            ' The path is rebuilt from scratch on every call, so an existing section is
            ' overwritten rather than extended. Its node order follows v.
            pGeosection.Path = New PointPerimeter
            pGeosection.Path.Type = PointPerimeter.GeometryType.OpenPolygon
            pGeosection.Name = "Long. Section " & BaseDescribe
            For Each el In v
                pGeosection.Path.PT.Add(New sNodeCl With {.x = el.X, .y = el.Y, .z = el.Z})
            Next
            pGeosection.Path.IsOpen = True
            ' With an empty node list nothing is regenerated or added, but the tag is still
            ' returned; for a new section that tag belongs to a section not stored in
            ' P3.GeoSections.
            If pGeosection.Path.PT.Count > 0 Then
                ' The form is constructed with the section only when the section is new.
                If ItsnewGeoSection Then Dim vt As New FRM_CrossSectionPlan(pGeosection)
                pGeosection.Regen()
                pGeosection.FenceDiagrambottomlength = 48
                pGeosection.FenceDiagramtoplength = 52
                ' Any failure while building the fence diagram items is swallowed, so the section
                ' is still added and its tag returned.
                Try
                    pGeosection.generate_fenced_diagramm = False
                    pGeosection.show_fencediagram = True
                    pGeosection.GenerateFenceDiagramItems(P3)
                Catch ex As Exception
                End Try
                If ItsnewGeoSection Then P3.GeoSections.Add(pGeosection)
            End If
            Return pGeosection.Tag
        End Function
        ''' <summary>
        ''' Checks every consecutive node pair against every utility network and concatenates the
        ''' hits, ordered by path segment and then by network. The network index j is passed along;
        ''' the tunnel builder indexes UtilityNetworks with each result's ItemIndex. An empty or
        ''' single-node path gives an empty list, not Nothing.
        ''' </summary>
        Public Shared Function ListOfUtilityIntersectionsAlongNodePath(ByRef v As List(Of Node3D), ByRef P3 As Project3D_Deep, Optional ExclusionList As List(Of Integer) = Nothing) As List(Of UtilityIntersectionTemp)
            Dim UtilityIntersectionsList = New List(Of UtilityIntersectionTemp)
            Dim nnlist As List(Of UtilityIntersectionTemp)
            If ExclusionList Is Nothing Then
                For i As Integer = 0 To v.Count - 2
                    For j As Integer = 0 To P3.UtilityNetworks.Count - 1
                        nnlist = New List(Of UtilityIntersectionTemp)
                        nnlist = P3.UtilityNetworks(j).ListOfIntersectionPointsWithLineWithItmlList(v(i), v(i + 1), j)
                        If nnlist.Count > 0 Then
                            UtilityIntersectionsList.AddRange(nnlist)
                        End If
                    Next
                Next
            Else
                For i As Integer = 0 To v.Count - 2
                    For j As Integer = 0 To P3.UtilityNetworks.Count - 1
                        ' ExclusionList holds network indices to skip; otherwise this branch
                        ' matches the one above.
                        If ExclusionList.Contains(j) Then
                            Continue For
                        Else
                            nnlist = New List(Of UtilityIntersectionTemp)
                            nnlist = P3.UtilityNetworks(j).ListOfIntersectionPointsWithLineWithItmlList(v(i), v(i + 1), j)
                            If nnlist.Count > 0 Then
                                UtilityIntersectionsList.AddRange(nnlist)
                            End If
                        End If
                    Next
                Next
            End If
            Return UtilityIntersectionsList
        End Function
        ''' <summary>
        ''' Same traversal as ListOfUtilityIntersectionsAlongNodePath, but each network call also
        ''' receives THETARAD_DIF_LIMIT so the network can filter crossings by that angular limit.
        ''' </summary>
        Public Shared Function ListOfUtilityIntersectionsAlongNodePathWithIntersectionLimit(ByRef v As List(Of Node3D), ByRef P3 As Project3D_Deep, ByRef THETARAD_DIF_LIMIT As Double, Optional ExclusionList As List(Of Integer) = Nothing) As List(Of UtilityIntersectionTemp)
            Dim UtilityIntersectionsList = New List(Of UtilityIntersectionTemp)
            Dim nnlist As List(Of UtilityIntersectionTemp)
            If ExclusionList Is Nothing Then
                For i As Integer = 0 To v.Count - 2
                    For j As Integer = 0 To P3.UtilityNetworks.Count - 1
                        nnlist = New List(Of UtilityIntersectionTemp)
                        nnlist = P3.UtilityNetworks(j).ListOfIntersectionPointsWithLineWithItmlListWithIntersectionLimit(v(i), v(i + 1), j, THETARAD_DIF_LIMIT)
                        If nnlist.Count > 0 Then
                            UtilityIntersectionsList.AddRange(nnlist)
                        End If
                    Next
                Next
            Else
                For i As Integer = 0 To v.Count - 2
                    For j As Integer = 0 To P3.UtilityNetworks.Count - 1
                        If ExclusionList.Contains(j) Then
                            Continue For
                        Else
                            nnlist = New List(Of UtilityIntersectionTemp)
                            nnlist = P3.UtilityNetworks(j).ListOfIntersectionPointsWithLineWithItmlListWithIntersectionLimit(v(i), v(i + 1), j, THETARAD_DIF_LIMIT)
                            If nnlist.Count > 0 Then
                                UtilityIntersectionsList.AddRange(nnlist)
                            End If
                        End If
                    Next
                Next
            End If
            Return UtilityIntersectionsList
        End Function
        ''' <summary>
        ''' Overload that takes the node list of a line segment and delegates to the node-path
        ''' version.
        ''' </summary>
        Public Shared Function GenerateTunnelInstancesForViewingAtCrossSection(ByRef o As ItemLineSegment, ByRef P3 As Project3D_Deep, ByRef ExclusionList As List(Of Integer), OptConsiderIntersectionLimits As Boolean) As List(Of TunnelInstance)
            Dim v As New List(Of Node3D)
            v = o.ReturnNodeList()
            Return GenerateTunnelInstancesForViewingAtCrossSection(v, P3, ExclusionList, OptConsiderIntersectionLimits)
        End Function
        Public Shared Function GenerateTunnelInstancesForViewingAtCrossSection(ByRef v As List(Of Node3D), ByRef P3 As Project3D_Deep, ByRef ExclusionList As List(Of Integer), OptConsiderIntersectionLimits As Boolean) As List(Of TunnelInstance)
            ' Returns Nothing rather than an empty list when there are no networks or no
            ' intersections, so callers must test for Nothing.
            If P3.UtilityNetworks Is Nothing Then
                Return Nothing
            Else
                If P3.UtilityNetworks.Count = 0 Then
                    Return Nothing
                Else

                    Dim TunnelInstancesArr As New List(Of TunnelInstance)
                    Dim UtilityIntersectionsList = New List(Of UtilityIntersectionTemp)
                    'FILTER INTERSECTION POINTS OUTSIDE PERIMETERS 
                    If OptConsiderIntersectionLimits Then
                        ' With limits on, the angular limit passed is π/6 radians (30°).
                        UtilityIntersectionsList = ListOfUtilityIntersectionsAlongNodePathWithIntersectionLimit(v, P3, 0.5235987755982988, ExclusionList)
                    Else
                        UtilityIntersectionsList = ListOfUtilityIntersectionsAlongNodePath(v, P3, ExclusionList)
                    End If
                    If UtilityIntersectionsList Is Nothing Then
                        Return Nothing
                    Else
                        If UtilityIntersectionsList.Count = 0 Then
                            Return Nothing
                        End If
                    End If
                    'GENERATE LIST OF X COORDINATES ALONG THE ALIGNMENT
                    Dim xpos As New List(Of Double)
                    xpos.Add(0)
                    ' Cumulative plan length along v, in the same form as the station chainages
                    ' above.
                    For i As Integer = 1 To v.Count - 1
                        xpos.Add(xpos(i - 1) + Node_DistancePlan(v(i - 1), v(i)))
                    Next
                    'GENERATE TUNNEL INTERSECTION POINTS:
                    Dim MAXNOS As Integer = P3.MaxNumberOfStages
                    For i As Integer = 0 To UtilityIntersectionsList.Count - 1
                        For j As Integer = 0 To UtilityIntersectionsList(i).Itms.Count - 1
                            If UtilityIntersectionsList(i).Itms(j).N.Count > 0 Then
                                ' Each hit point N(k) of each item hit becomes one TunnelInstance.
                                ' Its z is the hit's own Z, and its x is the point projected onto
                                ' v as a chainage.
                                For k As Integer = 0 To UtilityIntersectionsList(i).Itms(j).N.Count - 1
                                    'GET EXACT TUNNEL ISNTANCES INTERSECITON POINT
                                    Dim TunnelInstancePoint As New TunnelInstance With {.z = UtilityIntersectionsList(i).Itms(j).N(k).Z}
                                    TunnelInstancePoint.x = SubwayAlignment.GetNodeStationAtProjectionGeneral(Node3D.FromNode(UtilityIntersectionsList(i).Itms(j).N(k)), v)
                                    ' UtilityIntersectionsList(i).ItemIndex picks the network,
                                    ' Itms(j).ItemIndex the line item within it, and
                                    ' Itms(j).Itms(k) the item point whose section tag is used.
                                    TunnelInstancePoint.SectionTag = P3.UtilityNetworks(UtilityIntersectionsList(i).ItemIndex).Items(UtilityIntersectionsList(i).Itms(j).ItemIndex).GetSectionTagAtItemPoint(UtilityIntersectionsList(i).Itms(j).Itms(k))
                                    Dim activestageat = -1
                                    Dim ItemSectionPoint As ItemLinePoint = P3.UtilityNetworks(UtilityIntersectionsList(i).ItemIndex).Items(UtilityIntersectionsList(i).Itms(j).ItemIndex).Items(UtilityIntersectionsList(i).Itms(j).Itms(k))
                                    Dim myitem As ItemLineSegment = P3.UtilityNetworks(UtilityIntersectionsList(i).ItemIndex).Items(UtilityIntersectionsList(i).Itms(j).ItemIndex)
                                    ' The stage loop runs from 0 to MAXNOS inclusive and picks the
                                    ' first stage where the item is active both overall and at
                                    ' this point. If no stage qualifies, activestageat stays -1
                                    ' and no stage flags are changed.
                                    For jj = 0 To MAXNOS
                                        If myitem.IsActive(jj) Then
                                            If myitem.IsActiveGeneral(jj, ItemSectionPoint, ItemSectionPoint) Then
                                                TunnelInstancePoint.ActivateFromStage(jj, MAXNOS)
                                                activestageat = jj
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    ' Stages before the first active one are fully deactivated.
                                    ' For example, a first active stage of 2 activates from 2 up
                                    ' to MAXNOS and deactivates stages 0 and 1; a first active
                                    ' stage of 0 deactivates nothing.
                                    If activestageat > 0 Then
                                        For jk As Integer = 0 To activestageat - 1
                                            TunnelInstancePoint.DeactivateFullForStage(jk)
                                        Next
                                    End If

                                    ' The instance is regenerated from the project's tunnel
                                    ' sections, linings and general info before it is stored.
                                    DeepCommandCenter.RegenerateAndSetTunnelInstance(TunnelInstancePoint, 0, P3.TunnelSections, P3.Linings, MAXNOS, P3.GeneralInfo)
                                    ' The same stage search is repeated after regeneration. With
                                    ' the same item and point it reaches the same stage, and the
                                    ' activation and deactivation are applied again to the
                                    ' regenerated instance.
                                    For jj = 0 To MAXNOS
                                        If myitem.IsActive(jj) Then
                                            If myitem.IsActiveGeneral(jj, ItemSectionPoint, ItemSectionPoint) Then
                                                TunnelInstancePoint.ActivateFromStage(jj, MAXNOS)
                                                activestageat = jj
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If activestageat > 0 Then
                                        For jk As Integer = 0 To activestageat - 1
                                            TunnelInstancePoint.DeactivateFullForStage(jk)
                                        Next
                                    End If
                                    TunnelInstancesArr.Add(TunnelInstancePoint)
                                Next
                            End If
                        Next
                    Next
                    Return TunnelInstancesArr
                End If
            End If
        End Function
#End Region
    End Class

End Module
End Namespace
