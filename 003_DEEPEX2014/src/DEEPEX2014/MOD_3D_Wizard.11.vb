' Builds the plan-and-elevation strips for a vertical cross-section view along a subway alignment.
' Each method regenerates the alignment path at a lateral offset, runs it against station
' outlines, and gives each node a station value. It then drops segments whose plan midpoint lies
' inside a station and joins the remaining contiguous segments into polylines. The main view
' method maps each polyline node back to its offset-path index to read its station. It then emits
' items holding stations, the line and top and bottom elevations, taken either from the tunnel
' section in force or from a fixed diameter.
Imports vb = Microsoft.VisualBasic
Imports netDxf
Imports netDxf.Tables
Imports Clipper2Lib
Imports System.Math
Imports DeepEx2.DeepEX2014.MOD_Forces

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Class WizardDeepEX3D
#Region "Vertical Cross Section View From Subway"


        ''' <summary>
        ''' Returns the offset alignment cut into polylines lying outside every station outline, and
        ''' fills vi, vf and xPos for the caller. xPos is only appended to, so it must arrive empty
        ''' for its indices to line up with vf.
        ''' </summary>
        Public Shared Function GenerateSubwayAlignmentLinePaths(ByRef u As MOD_SubwayAlignment.SubwayAlignment,
                                                               ByRef OffSet As Double, ByRef P3 As Project3D_Deep,
                                                               ByRef vi As List(Of Node3D),
                                                               ByRef vf As List(Of Node3D), ByRef xPos As List(Of Double)) As List(Of MOD_RC_Slab.NodePath3D)

            ' vi is the zero-offset centreline, used below to project offset nodes back to
            ' stations; vf is the path that is actually cut and returned.
            vi = u.GenerateFullPathPointListWithElevations(0)
            vf = u.GenerateFullPathPointListWithElevations(OffSet)

            For Each s As MOD_SubwayAlignment.StationTemplate In u.Stations
                If s.RelationToTunnelingWorks = 0 Then
                    Dim stationNodes As List(Of Node3D) = s.GenerateNodes()
                    If stationNodes IsNot Nothing Then
                        Dim points As New List(Of Node3D)
                        For [iN] As Integer = 0 To stationNodes.Count - 2
                            ' The returned path replaces vf before the next edge is applied, so
                            ' every edge of every station with RelationToTunnelingWorks = 0 acts
                            ' on the result of the previous ones.
                            vf = Mod_Math.Path3D_Segment_Intersect_ListNewPath(vf, stationNodes([iN]), stationNodes([iN] + 1), points)
                        Next
                    End If
                End If
            Next

            ' xPos gets one station per vf node: the first is 0 and the last is the station of the
            ' final alignment point, whatever the offset.
            xPos.Add(0)
            ' With an offset the plan length of vf differs from the centreline length, so interior
            ' nodes take the station of their projection onto vi instead of an accumulated
            ' distance.
            If OffSet <> 0 Then
                For j As Integer = 1 To vf.Count - 2
                    Dim nodeStation As Double = u.GetNodeStationAtProjection(vf(j), vi)
                    xPos.Add(nodeStation)
                Next
                xPos.Add(u.Points(u.Points.Count - 1).StationX)
            Else
                ' Zero offset: stations accumulate plan distance, e.g. nodes (0,0), (3,4), (3,10)
                ' give 0, 5 and then the last alignment StationX rather than 11.
                For j As Integer = 1 To vf.Count - 2
                    xPos.Add(xPos(j - 1) + Node_DistancePlan(vf(j - 1), vf(j)))
                Next
                xPos.Add(u.Points(u.Points.Count - 1).StationX)
            End If

            ' One two-point piece per vf segment, so segments can be dropped individually by the
            ' station test.
            Dim myNPF As New List(Of NodePath3D)
            For iP As Integer = 0 To vf.Count - 2
                Dim vpt As New List(Of Node3D)
                vpt.Add(vf(iP).Clone())
                vpt.Add(vf(iP + 1).Clone())

                Dim piece As New NodePath3D
                piece.PT.AddRange(vpt)

                myNPF.Add(piece)
            Next

            Dim N0 As Integer = myNPF.Count - 1

            'only grab the segments on the outside section
            For i As Integer = N0 To 0 Step -1
                ' Walking backwards keeps RemoveAt from shifting pieces not yet visited. Only the
                ' plan midpoint is tested (Z stays unset), and it is tested against the outline of
                ' every station, not only those used to cut vf above.
                Dim CP As New Node3D
                CP.X = 0.5 * (myNPF(i).PT(0).X + myNPF(i).PT(1).X)
                CP.Y = 0.5 * (myNPF(i).PT(0).Y + myNPF(i).PT(1).Y)

                For Each s As MOD_SubwayAlignment.StationTemplate In u.Stations
                    Dim vf2 As List(Of Node3D) = s.GenerateNodes()
                    If PointInPolygon(vf2, CP.X, CP.Y) Then
                        myNPF.RemoveAt(i)
                        Exit For
                    End If
                Next
            Next

            ' Merges consecutive surviving pieces into polylines: iN0 marks the first piece of the
            ' current run, and a run ends where one piece's end differs in X or Y from the next
            ' piece's start. E.g. pieces 0-1, 1-2, 3-4 (2-3 removed) yield paths 0,1,2 and 3,4.
            ' With no pieces left the loop does not run and an empty list is returned.
            Dim iN0 As Integer = 0
            Dim iN1 As Integer = 0
            N0 = myNPF.Count - 1

            Dim vnpf As New List(Of NodePath3D)
            For i As Integer = 0 To N0


                ' The last piece always closes the current run, whether or not it joins the one
                ' before.
                If i + 1 > N0 Then
                    Dim pLast As New NodePath3D
                    pLast.PT.Add(myNPF(iN0).PT(0).Clone)
                    iN1 = i

                    For j As Integer = iN0 To iN1
                        pLast.PT.Add(myNPF(j).PT(1).Clone)
                    Next

                    vnpf.Add(pLast)
                    Exit For
                End If

                ' Exact coordinate equality is required here; no tolerance is applied to the join
                ' test.
                If myNPF(i).PT(1).X = myNPF(i + 1).PT(0).X And myNPF(i).PT(1).Y = myNPF(i + 1).PT(0).Y Then
                    iN1 = i + 1
                    Continue For
                End If

                ' Each path starts with the first point of its run and then takes the end point of
                ' every piece in it.
                Dim p1 As New NodePath3D
                p1.PT.Add(myNPF(iN0).PT(0).Clone)
                iN1 = i

                For j As Integer = iN0 To iN1
                    p1.PT.Add(myNPF(j).PT(1).Clone)
                Next

                vnpf.Add(p1)

                iN0 = i + 1
            Next

            Return vnpf
        End Function


        ''' <summary>
        ''' Attempts to match path points to node steps/ indices
        ''' </summary>
        Public Shared Sub GenerateSubwayAlignmentNodePathMatch(ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef p As NodePath3D,
                                                               ByRef vf As List(Of Node3D), ByRef xPOS As List(Of Double),
                                                               ByRef iXP As List(Of Integer), iCON As List(Of Integer), ByRef methodToMatch As List(Of Integer))
            ' Matches each point of p to the first vf node that NodeMatchesToPlan accepts with
            ' argument 4, giving its index into vf and xPos. Unmatched points add nothing, so iXP
            ' can be shorter than p.PT. iCON then receives, per matched node, the
            ' construction-section index applicable at its station under methodToMatch. iCON is
            ' passed by value but, being a list reference, the caller still sees the added
            ' entries.
            For i As Integer = 0 To p.PT.Count - 1
                For j As Integer = 0 To vf.Count - 1
                    If vf(j).NodeMatchesToPlan(p.PT(i), 4) Then
                        iXP.Add(j)
                        Exit For
                    End If
                Next
            Next

            'now evaluate indices
            For i As Integer = 0 To iXP.Count - 1
                Dim iC As Integer = SubwayConstructionSection.ReturnApplicableIndexAtStation(xPOS(iXP.Item(i)), u.ConstructionSections, methodToMatch)
                iCON.Add(iC)
            Next
        End Sub

        ''' <summary>
        ''' Starting after position j in iXP, returns the last position of the unbroken run of nodes
        ''' whose construction section equals iSubMethodToMatch, or -1 if the very next node does
        ''' not qualify.
        ''' </summary>
        Public Shared Function SubwayAlignmentFindNextMatchingNode(ByRef u As MOD_SubwayAlignment.SubwayAlignment,
                                                              ByRef j As Integer,
                                                              ByRef xPOS As List(Of Double), ByRef iXP As List(Of Integer),
                                                              ByRef methodToMatch As List(Of Integer),
                                                              ByRef iSubMethodToMatch As Integer) As Integer

            Dim newStep As Integer = -1
            Dim N0 As Integer = iXP.Count - 1
            Dim iC1 As Integer
            For i As Integer = j + 1 To N0
                ' Sampling 0.1 before the node reads the section of the segment arriving there.
                ' E.g. stations 0, 10, 20, 30, j = 0, matched section over 0 to 25: 9.9 and 19.9
                ' match, 29.9 does not, so 2 is returned.
                iC1 = SubwayConstructionSection.ReturnApplicableIndexAtStation(xPOS.Item(iXP.Item(i)) - 0.1, u.ConstructionSections, methodToMatch)

                If iC1 >= 0 Then
                    If iC1 = iSubMethodToMatch Then
                        newStep = i
                    Else
                        ' A different section, or none (negative index), ends the run.
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next
            Return newStep
        End Function


        ''' <summary>
        ''' Performs the same path cutting as GenerateSubwayAlignmentLinePaths, then turns each
        ''' merged polyline into view items with stations, line and top and bottom elevations. A
        ''' positive CurveStep is passed on to path generation; otherwise the default point spacing
        ''' is used.
        ''' </summary>
        Public Shared Function GenerateVerticalCrossSectionViewFromSubwayLine(ByRef u As MOD_SubwayAlignment.SubwayAlignment,
                                                               ByRef OffSet As Double, ByRef MyN0 As Integer, ByRef P3 As Project3D_Deep,
                                                                           Optional CurveStep As Double = -1) As List(Of SubwayVerticalViewItem)
            Dim vi As New List(Of Node3D)
            Dim vf As New List(Of Node3D)
            If CurveStep <= 0 Then
                vi = u.GenerateFullPathPointListWithElevations(0)
                vf = u.GenerateFullPathPointListWithElevations(OffSet)
            Else
                vi = u.GenerateFullPathPointListWithElevations(0, CurveStep, False)
                vf = u.GenerateFullPathPointListWithElevations(OffSet, CurveStep, False)
            End If


            For Each s As MOD_SubwayAlignment.StationTemplate In u.Stations
                If s.RelationToTunnelingWorks = 0 Then
                    Dim stationNodes As List(Of Node3D) = s.GenerateNodes()
                    If stationNodes IsNot Nothing Then
                        Dim points As New List(Of Node3D)
                        For [iN] As Integer = 0 To stationNodes.Count - 2
                            vf = Mod_Math.Path3D_Segment_Intersect_ListNewPath(vf, stationNodes([iN]), stationNodes([iN] + 1), points)
                        Next
                    End If
                End If
            Next


            ' xPos is local here, so it starts empty and stays index-aligned with vf.
            Dim xPos As New List(Of Double)
            xPos.Add(0)
            If OffSet <> 0 Then
                For j As Integer = 1 To vf.Count - 2
                    Dim nodeStation As Double = u.GetNodeStationAtProjection(vf(j), vi)
                    xPos.Add(nodeStation)
                Next
                xPos.Add(u.Points(u.Points.Count - 1).StationX)
            Else
                For j As Integer = 1 To vf.Count - 2
                    xPos.Add(xPos(j - 1) + Node_DistancePlan(vf(j - 1), vf(j)))
                Next
                xPos.Add(u.Points(u.Points.Count - 1).StationX)
            End If

            Dim myNPF As New List(Of NodePath3D)
            For iP As Integer = 0 To vf.Count - 2
                Dim vpt As New List(Of Node3D)
                vpt.Add(vf(iP).Clone())
                vpt.Add(vf(iP + 1).Clone())

                Dim piece As New NodePath3D
                piece.PT.AddRange(vpt)

                myNPF.Add(piece)
            Next

            Dim N0 As Integer = myNPF.Count - 1

            'only grab the segments on the outside section
            For i As Integer = N0 To 0 Step -1
                Dim CP As New Node3D
                CP.X = 0.5 * (myNPF(i).PT(0).X + myNPF(i).PT(1).X)
                CP.Y = 0.5 * (myNPF(i).PT(0).Y + myNPF(i).PT(1).Y)

                For Each s As MOD_SubwayAlignment.StationTemplate In u.Stations
                    Dim vf2 As List(Of Node3D) = s.GenerateNodes()
                    If PointInPolygon(vf2, CP.X, CP.Y) Then
                        myNPF.RemoveAt(i)
                        Exit For
                    End If
                Next
            Next

            Dim iN0 As Integer = 0
            Dim iN1 As Integer = 0
            N0 = myNPF.Count - 1

            Dim vnpf As New List(Of NodePath3D)
            For i As Integer = 0 To N0

                If i + 1 > N0 Then
                    Dim pLast As New NodePath3D
                    pLast.PT.Add(myNPF(iN0).PT(0).Clone)
                    iN1 = i
                    For j As Integer = iN0 To iN1
                        pLast.PT.Add(myNPF(j).PT(1).Clone)
                    Next

                    vnpf.Add(pLast)
                    Exit For
                End If

                If myNPF(i).PT(1).X = myNPF(i + 1).PT(0).X And myNPF(i).PT(1).Y = myNPF(i + 1).PT(0).Y Then
                    iN1 = i + 1
                    Continue For
                End If

                Dim p1 As New NodePath3D
                p1.PT.Add(myNPF(iN0).PT(0).Clone)
                iN1 = i
                For j As Integer = iN0 To iN1
                    p1.PT.Add(myNPF(j).PT(1).Clone)
                Next

                vnpf.Add(p1)

                iN0 = i + 1
            Next

            ' Tunnel construction sections set the band only when the alignment has neither a
            ' resolvable utility section nor a positive DiameterDX. Either of those switches to a
            ' fixed-radius band around the line.
            Dim correctMatch As Boolean = True

            Dim lReturn As New List(Of SubwayVerticalViewItem)

            Dim myUtilSection As UtilitySection = Nothing
            If u.UtilitySectionTag <> "" Then
                myUtilSection = UtilitySection.ReturnFromTag(P3.UtilitySections, u.UtilitySectionTag)
            End If

            If myUtilSection IsNot Nothing Then
                correctMatch = False
            Else
                If u.DiameterDX > 0 Then correctMatch = False
            End If

            If correctMatch = True Then
                Dim methodToMatch As New List(Of Integer)
                ' The method filter {0, 1} is passed to every section lookup in this branch.
                methodToMatch.Add(0)
                methodToMatch.Add(1)
                ' pN counts every merged path, including single-point ones that are skipped, and
                ' is used only in point names.
                Dim pN As Integer = -1
                For Each p In vnpf
                    pN += 1
                    If p.PT.Count > 1 Then

                        Dim iXP1 As New List(Of Integer)
                        ' Merged points are matched back to vf to recover their station in xPos.
                        ' Later code reads p.PT and iXP1 with the same index, so every point is
                        ' expected to find a match.
                        For iP As Integer = 0 To p.PT.Count - 1
                            For j As Integer = 0 To vf.Count - 1
                                If vf(j).NodeMatchesToPlan(p.PT(iP), 4) Then
                                    iXP1.Add(j)
                                    Exit For
                                End If
                            Next
                        Next

                        Dim iSubMethod As New List(Of Integer)

                        'now evaluate indices
                        For i As Integer = 0 To iXP1.Count - 1
                            Dim iC As Integer = SubwayConstructionSection.ReturnApplicableIndexAtStation(xPos(iXP1.Item(i)), u.ConstructionSections, methodToMatch)
                            iSubMethod.Add(iC)
                        Next


                        If iXP1.Count > 1 Then
                            N0 = iXP1.Count - 1
                            For j As Integer = 0 To N0 - 1
                                ' Sampling 0.1 after the start node selects the section of the
                                ' segment leaving it. The inner loop samples 0.1 before each later
                                ' node, and IJ ends as the last node still in that section.
                                Dim StationTest As Double = xPos(iXP1(j)) + 0.1
                                Dim ckFirstSubSection As Integer = SubwayConstructionSection.ReturnApplicableIndexAtStation(StationTest, u.ConstructionSections, methodToMatch)

                                If ckFirstSubSection >= 0 Then
                                    Dim IJ As Integer = -1
                                    For i As Integer = j + 1 To N0
                                        StationTest = xPos(iXP1(i)) - 0.1
                                        Dim ckNextStation As Integer = SubwayConstructionSection.ReturnApplicableIndexAtStation(StationTest, u.ConstructionSections, methodToMatch)

                                        If ckNextStation >= 0 Then
                                            If ckNextStation = ckFirstSubSection Then
                                                IJ = i
                                            Else
                                                Exit For
                                            End If
                                        Else
                                            Exit For
                                        End If
                                    Next

                                    ' Worked case: stations 0, 10, 20, 30, section A over 0–25 and
                                    ' B after. j = 0 gives IJ = 2 and an item for 0–20. j then
                                    ' restarts at 2, where 29.9 falls in B, so the 20–30 stretch
                                    ' yields no item.
                                    If IJ > j Then

                                        Dim svvItem As New SubwayVerticalViewItem
                                        svvItem.TUNNEL_TAG = u.ConstructionSections(ckFirstSubSection).TUNNEL_SECTION_TAG

                                        Dim tsec As TunnelSection = TunnelSection.ReturnBasedOnTag(svvItem.TUNNEL_TAG, P3.TunnelSections)

                                        ' Without a matching tunnel section the band defaults to 1
                                        ' above and 1 below the line.
                                        Dim myZUP As Double = 1
                                        Dim myZDN As Double = 1

                                        If tsec IsNot Nothing Then
                                            Dim t As New TunnelInstance
                                            ' The extents come from the first model's outer region
                                            ' measured from the instance's z, so TOPZ and BOTZ
                                            ' follow the tunnel profile around each line point.
                                            t.GenerateRegions(tsec, P3.GeneralInfo, P3.Linings)
                                            myZUP = t.Models(0).outer.GetMaxY - t.z
                                            myZDN = t.z - t.Models(0).outer.GetMinY
                                        End If


                                        svvItem.MyLine = New NodePath3D()
                                        svvItem.Name = "ST: " & Math.Round(xPos(iXP1(j)), 3) & "-" & Math.Round(xPos(iXP1(IJ)), 3)

                                        Dim propIndex As Integer = -1
                                        ' ipt indexes both iXP1 and p.PT, relying on exactly one
                                        ' match per point.
                                        For ipt As Integer = j To IJ
                                            propIndex += 1
                                            svvItem.Xpos.Add(xPos(iXP1(ipt)))
                                            svvItem.MyLine.PT.Add(p.PT(ipt).Clone)
                                            svvItem.MyLine.PT(propIndex).Name = "P" & pN & ", ST: " & Math.Round(xPos(iXP1(ipt)), 3)

                                            svvItem.TOPZ.Add(p.PT(ipt).Z + myZUP)
                                            svvItem.BOTZ.Add(p.PT(ipt).Z - myZDN)
                                        Next

                                        lReturn.Add(svvItem)
                                        ' Changing the For variable carries into the loop: Next
                                        ' raises j to IJ, so the next search starts at this item's
                                        ' end node and adjacent items share that node.
                                        j = IJ - 1
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            Else

                ' Half of DiameterDX converted by ConvDX gives the offset above and below the
                ' line; a found utility section's BM.D replaces it.
                Dim diam As Double = u.DiameterDX * P3.GeneralInfo.ConvDX / 2
                If myUtilSection IsNot Nothing Then
                    diam = myUtilSection.BM.D * P3.GeneralInfo.ConvDX / 2
                End If

                ' One item per merged path with two or more points, covering its whole station
                ' range with a constant band.
                For Each p In vnpf
                    If p.PT.Count > 1 Then

                        Dim svvItem As New SubwayVerticalViewItem
                        Dim iXP1 As New List(Of Integer)
                        For iP As Integer = 0 To p.PT.Count - 1
                            For j As Integer = 0 To vf.Count - 1
                                If vf(j).NodeMatchesToPlan(p.PT(iP), 4) Then
                                    iXP1.Add(j)
                                    Exit For
                                End If
                            Next
                        Next
                        svvItem.Name = "ST: " & Math.Round(xPos(iXP1(0)), 3) & "-" & Math.Round(xPos(iXP1(iXP1.Count - 1)), 3)

                        svvItem.MyLine = p.Clone("")

                        For i As Integer = 0 To p.PT.Count - 1

                            svvItem.Xpos.Add(xPos(iXP1(i)))
                            svvItem.TOPZ.Add(p.PT(i).Z + diam)
                            svvItem.BOTZ.Add(p.PT(i).Z - diam)

                        Next
                        lReturn.Add(svvItem)
                    End If
                Next

            End If

            ' Items come out in merged-path order and, within a tunnel path, in station order.
            Return lReturn
        End Function
#End Region

    End Class
End Module
End Namespace
