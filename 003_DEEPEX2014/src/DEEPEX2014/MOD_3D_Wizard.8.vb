' Drapes elements of a 3D project onto a terrain model built from the topographic points of the
' project's first surface. It also generates design and geotechnical sections along tunnel
' networks. Each topo routine finds the terrain triangle that contains a plan point and
' interpolates its ground elevation. It then either sets an elevation outright or shifts by the
' difference from the old value. Wall segment origins move first, item elevations are rewritten
' relative to the new origin, and item lists are copied back before the model is refreshed. The
' tunnel routines walk each network item at a fixed interval, cutting perpendicular sections whose
' station names accumulate across items through shared by-reference state.
Imports System.IO
Imports DEEPEX2014.ModProcedures
Imports System.Math
Imports DeepEx2

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard

    Partial Public Class WizardDeepEX3D
        ''' <summary>
        ''' Returns silently when the first surface has no topo points, so every design section
        ''' keeps its elevation. One terrain model is obtained once and shared by all design
        ''' sections.
        ''' </summary>
        Public Shared Sub MoveDesignSectionsForTopoGround(ByRef P3 As Project3D_Deep)
            If P3.Surfaces3D Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then Exit Sub

            Dim myDTM As ValriLix.DTM.sDtm = P3.Surfaces3D(0).GetDtm()


            For Each DS In P3.DesignSections
                MoveDesignSectionForTopoGround(DS, myDTM, P3)
            Next
        End Sub


        ''' <summary>
        ''' Shifts a whole design section vertically so the top of its first stage's wall sits on
        ''' the ground under that wall's X,Y. If no terrain triangle contains that point, the
        ''' section is left unchanged. Example: wall top 98.0 and interpolated ground 100.5 give DZ
        ''' = 2.5, passed to Move_All with 0 as its first offset.
        ''' </summary>
        Public Shared Sub MoveDesignSectionForTopoGround(ByRef DS As DesignSection, ByRef nDTM As ValriLix.DTM.sDtm, ByRef P3 As Project3D_Deep)
            Dim T0 As ValriLix.DTM.sDtmVertexL = New ValriLix.DTM.sDtmVertexL With {.x = DS.Staging(0).MyWall.X, .y = DS.Staging(0).MyWall.Y}
            Dim MyTriangles = nDTM.FindTriangleContainingPointInRange(T0, True, nDTM.VertexSearchRange)
            If MyTriangles Is Nothing Then Exit Sub
            If MyTriangles.Count <= 0 Then Exit Sub
            Dim Z1 = nDTM.InterpolatePointElevationInTriangle(T0.x, T0.y, MyTriangles(0).id)
            Dim DZ = Z1 - DS.Staging(0).MyWall.Top

            ModMain.Move_All(0, DZ, DS, True, False, False, True, True, True, True, False, P3)
        End Sub

        ''' <summary>
        ''' Moves every elevation-bearing part of the project onto the ground: wall segment origins,
        ''' bracing lines and wales, perimeter-based surfaces, plan and variable nodes, and anchors.
        ''' It then rebuilds levels and the model, forwarding UpdateSurfaceB to UpdateAllInModel.
        ''' </summary>
        Public Shared Sub MoveProject3DElevationsForTopo(ByRef P3 As Project3D_Deep, Optional UpdateSurfaceB As Boolean = True)

            If P3.Surfaces3D Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then Exit Sub

            Dim myDTM As ValriLix.DTM.sDtm = P3.Surfaces3D(0).GetDtm()

            Dim iWP As Integer = -1
            For Each WP In P3.WallPerimeters
                iWP += 1
                Dim iWS As Integer = -1
                For Each Seg In WP.SEGS
                    iWS += 1
                    ' Segments whose GetSegmentDx result is Nothing are skipped entirely, so their
                    ' items, bracing lines and wales are not touched.
                    Dim S = Seg.GetSegmentDx(P3)
                    Dim DZ_MoveBarcingLines As Double = 0
                    Dim MoveBracinglineB As Boolean = False

                    If S IsNot Nothing Then
                        Dim OZ = S.Transform.Position.z
                        Dim T0 As ValriLix.DTM.sDtmVertexL = New ValriLix.DTM.sDtmVertexL With {.x = S.Transform.Position.x, .y = S.Transform.Position.y}
                        Dim MyTriangles = myDTM.FindTriangleContainingPointInRange(T0, True, myDTM.VertexSearchRange)
                        If MyTriangles IsNot Nothing Then
                            If MyTriangles.Count > 0 Then
                                Dim Z1 = myDTM.InterpolatePointElevationInTriangle(T0.x, T0.y, MyTriangles(0).id)

                                ' MoveBracinglineB is reset for every segment, so DZ always comes
                                ' from this segment's own origin. Example: origin 100.0 and ground
                                ' 101.5 give +1.5, later applied to its bracing lines and wales.
                                If MoveBracinglineB = False Then
                                    MoveBracinglineB = True
                                    DZ_MoveBarcingLines = Z1 - OZ
                                End If
                                S.Transform.Position.z = Z1
                            End If
                        End If
                        ' Serialization gives the segment its own copy of the item list. This runs
                        ' even when no triangle was found.
                        Seg.Items.ItemList = DeepExLink.Utilities.XML.CloneThroughSerialization(S.ItemList)

                        ' A zero DZ, from no triangle found or no change, leaves bracing lines and
                        ' wales as they are.
                        If DZ_MoveBarcingLines <> 0 Then
                            For Each BL In Seg.BracingLines
                                BL.MovePointElevations(DZ_MoveBarcingLines)
                            Next

                            For Each AnW In P3.WaleSegments
                                ' Wales are matched by the perimeter and segment positions counted
                                ' in these loops, so their indices must follow the order of
                                ' WallPerimeters and SEGS.
                                If AnW.WS_Index = iWS And AnW.WP_Index = iWP Then
                                    AnW.Z += DZ_MoveBarcingLines

                                End If
                            Next
                        End If
                    End If
                Next
            Next
            ' Runs after all segments are updated and before surfaces, nodes and anchors are
            ' processed.
            P3.UpdateWallPerimetersInModel()
            For Each S In P3.Surfaces3D

                ' For type 1 surfaces that follow a perimeter, the ground offset at the
                ' perimeter's first node is appended to Zuser. This must run before the node loop
                ' below, because DZ is measured against the node's elevation before it is
                ' overwritten. Example: node at 95.0 and ground 97.0 append 2.0. Variable first
                ' nodes are skipped.
                If S.Type = 1 Then
                    If S.UsePerimeter Then
                        Dim [iN] As Integer
                        [iN] = P3.Perimeters3D(S.iPER).N1(0)
                        If P3.Perimeters3D(S.iPER).IsVAR(0) = False Then
                            Dim T0 As ValriLix.DTM.sDtmVertexL = New ValriLix.DTM.sDtmVertexL With {.x = P3.NODES([iN]).X, .y = P3.NODES([iN]).Y}
                            Dim MyTriangles = myDTM.FindTriangleContainingPointInRange(T0, True, myDTM.VertexSearchRange)
                            If MyTriangles IsNot Nothing Then
                                If MyTriangles.Count > 0 Then
                                    Dim Z1 = myDTM.InterpolatePointElevationInTriangle(T0.x, T0.y, MyTriangles(0).id)
                                    Dim DZ = Z1 - P3.NODES([iN]).Z
                                    Array_AddVal(S.Zuser, DZ)
                                End If
                            End If
                        End If
                    End If
                End If

            Next

            ' Plan nodes take the ground elevation directly; nodes outside the triangulated area
            ' keep their old Z.
            For kk = 0 To P3.NODES.Count - 1
                Dim T0 As ValriLix.DTM.sDtmVertexL = New ValriLix.DTM.sDtmVertexL With {.x = P3.NODES(kk).X, .y = P3.NODES(kk).Y}
                Dim MyTriangles = myDTM.FindTriangleContainingPointInRange(T0, True, myDTM.VertexSearchRange)
                If MyTriangles IsNot Nothing Then
                    If MyTriangles.Count > 0 Then
                        Dim Z1 = myDTM.InterpolatePointElevationInTriangle(T0.x, T0.y, MyTriangles(0).id)
                        P3.NODES(kk).Z = Z1
                    End If
                End If
            Next

            ' Every elevation entry of a variable node is set to the same ground value.
            For kk = 0 To P3.NODES_VAR.Count - 1
                Dim T0 As ValriLix.DTM.sDtmVertexL = New ValriLix.DTM.sDtmVertexL With {.x = P3.NODES_VAR(kk).X, .y = P3.NODES_VAR(kk).Y}
                Dim MyTriangles = myDTM.FindTriangleContainingPointInRange(T0, True, myDTM.VertexSearchRange)
                If MyTriangles IsNot Nothing Then
                    If MyTriangles.Count > 0 Then
                        Dim Z1 = myDTM.InterpolatePointElevationInTriangle(T0.x, T0.y, MyTriangles(0).id)
                        For kz = 0 To P3.NODES_VAR(kk).Z.GetUpperBound(0)
                            P3.NODES_VAR(kk).Z(kz) = Z1
                        Next
                    End If
                End If
            Next

            ' Iterates backwards so RemoveAt does not shift anchors still to be checked. Anchors
            ' whose ResetElevations returns False are deleted from the project.
            For k = P3.Anchors3D.Count - 1 To 0 Step -1
                If Not P3.Anchors3D(k).ResetElevations(P3) Then
                    P3.Anchors3D.RemoveAt(k)
                End If
            Next
            ' Levels are reset only after nodes and anchors have their new elevations, then the
            ' whole model is updated.
            P3.RESET_3D_LEVELS()

            P3.UpdateAllInModel(UpdateSurfaceB)


        End Sub


        ''' <summary>
        ''' Limited to wall segments, their items and optionally their bracing lines. It builds its
        ''' own terrain model from the first surface's topo points instead of calling GetDtm.
        ''' </summary>
        Public Shared Sub MoveWallPerimetersForTopo(ByRef P3 As Project3D_Deep, OptMoveBracingLines As Boolean)

            If P3.Surfaces3D Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then Exit Sub

            ' Initialize, import and Triangulate run in this order before the model is queried.
            Dim myDTM_T As New ValriLix.DTM.sDtm
            myDTM_T.Initialize()
            myDTM_T.importFromTopoPoints(P3.Surfaces3D(0).TopoPoints.Points)
            myDTM_T.Triangulate()

            Dim iWP As Integer = -1
            For Each WP In P3.WallPerimeters
                Dim SEGS2 As New List(Of WallSegment)
                iWP += 1

                Dim iWS As Integer = -1
                For Each Seg In WP.SEGS
                    iWS += 1
                    Dim S = Seg.GetSegmentDx(P3)
                    Dim DZ_MoveBarcingLines As Double = 0
                    Dim MoveBracinglineB As Boolean = False

                    If S IsNot Nothing Then
                        Dim OZ = S.Transform.Position.z
                        Dim T0 As ValriLix.DTM.sDtmVertexL = New ValriLix.DTM.sDtmVertexL With {.x = S.Transform.Position.x, .y = S.Transform.Position.y}
                        Dim MyTriangles = myDTM_T.FindTriangleContainingPointInRange(T0, True, myDTM_T.VertexSearchRange)
                        If MyTriangles IsNot Nothing Then
                            If MyTriangles.Count > 0 Then
                                Dim Z1 = myDTM_T.InterpolatePointElevationInTriangle(T0.x, T0.y, MyTriangles(0).id)

                                If MoveBracinglineB = False Then
                                    MoveBracinglineB = True
                                    DZ_MoveBarcingLines = Z1 - OZ
                                End If
                                S.Transform.Position.z = Z1
                            End If
                        End If

                        'Transfer points
                        For Each it In S.ItemList
                            ' Each item's local X,Y are converted to world coordinates through the
                            ' segment transform, so the ground is sampled where the item stands in
                            ' plan.
                            Dim VG As DeepExLink.Vertex = S.TransformLocalCoordsToWorld(New DeepExLink.Vertex With {.x = it.Transform.Position.x, .y = it.Transform.Position.y})

                            Dim T0G As ValriLix.DTM.sDtmVertexL = New ValriLix.DTM.sDtmVertexL With {.x = VG.x, .y = VG.y}
                            Dim MyTrianglesG = myDTM_T.FindTriangleContainingPointInRange(T0G, True, myDTM_T.VertexSearchRange)
                            If MyTrianglesG IsNot Nothing Then
                                If MyTrianglesG.Count > 0 Then
                                    ' Only items with ground found switch to relative elevation;
                                    ' the rest keep their previous mode and elevation.
                                    it.useAbsoluteElevation = False

                                    Dim Z1 = myDTM_T.InterpolatePointElevationInTriangle(T0G.x, T0G.y, MyTrianglesG(0).id)
                                    ' The item elevation is stored relative to the segment
                                    ' origin elevation after this segment was moved. With
                                    ' useAbsoluteElevation off, it is read as an offset.
                                    it.Transform.Position.z = Z1 - S.Transform.Position.z
                                    ' Example: ground 101.23468 with origin 100.5 gives 0.73468,
                                    ' stored as 0.735.
                                    it.Transform.Position.z = Round(it.Transform.Position.z, 3)

                                End If
                            End If
                        Next

                        Seg.Items.ItemList = DeepExLink.Utilities.XML.CloneThroughSerialization(S.ItemList)

                        SEGS2.Add(Seg)


                        If OptMoveBracingLines Then
                            If DZ_MoveBarcingLines <> 0 Then
                                For Each BL In Seg.BracingLines
                                    BL.MovePointElevations(DZ_MoveBarcingLines)
                                Next
                            End If

                        End If
                    End If

                Next


            Next
            P3.UpdateWallPerimetersInModel()

        End Sub

        ''' <summary>
        ''' Drapes one wall perimeter: every segment when iSEG is negative, otherwise only the
        ''' segment at index iSEG. The OptMoveBracingLines argument is replaced by the user's answer
        ''' to a Yes/No prompt, so the dialog always appears and decides whether bracing lines move.
        ''' </summary>
        Public Shared Sub MoveWallPerimeterForTopo(ByRef P3 As Project3D_Deep, OptMoveBracingLines As Boolean, ByRef wp As WallPerimeter, Optional ByRef iSEG As Integer = -1)

            If P3.Surfaces3D Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then Exit Sub

            Dim myDTM_T As New ValriLix.DTM.sDtm
            myDTM_T.Initialize()
            myDTM_T.importFromTopoPoints(P3.Surfaces3D(0).TopoPoints.Points)
            myDTM_T.Triangulate()

            Dim iWP As Integer = -1
            Dim SEGS2 As New List(Of WallSegment)
            iWP += 1

            Dim WSList As New List(Of Integer)
            Dim Msg As String
            ' A non-negative iSEG must be a valid index into wp.SEGS.
            If iSEG < 0 Then
                For k = 0 To wp.SEGS.Count - 1
                    WSList.Add(k)
                Next
            Else
                WSList.Add(iSEG)
            End If

            Msg = "Move bracing lines attached to wall segments?"
            If MsgBox(Msg, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Move attached bracing lines (anchors 3D etc)") = MsgBoxResult.Yes Then
                OptMoveBracingLines = True
            Else
                OptMoveBracingLines = False
            End If

            For Each iWS In WSList


                Dim S = wp.SEGS(iWS).GetSegmentDx(P3)
                Dim DZ_MoveBarcingLines As Double = 0
                Dim MoveBracinglineB As Boolean = False

                If S IsNot Nothing Then
                    Dim OZ = S.Transform.Position.z
                    Dim T0 As ValriLix.DTM.sDtmVertexL = New ValriLix.DTM.sDtmVertexL With {.x = S.Transform.Position.x, .y = S.Transform.Position.y}
                    Dim MyTriangles = myDTM_T.FindTriangleContainingPointInRange(T0, True, myDTM_T.VertexSearchRange)
                    If MyTriangles IsNot Nothing Then
                        If MyTriangles.Count > 0 Then
                            Dim Z1 = myDTM_T.InterpolatePointElevationInTriangle(T0.x, T0.y, MyTriangles(0).id)

                            If MoveBracinglineB = False Then
                                MoveBracinglineB = True
                                DZ_MoveBarcingLines = Z1 - OZ
                            End If
                            S.Transform.Position.z = Z1
                            ' OZ follows the new origin so item offsets below are measured from
                            ' it. When no triangle is found, OZ already equals the unchanged
                            ' origin elevation.
                            OZ = Z1
                        End If
                    End If

                    'Transfer points
                    For Each it In S.ItemList
                        Dim VG As DeepExLink.Vertex = S.TransformLocalCoordsToWorld(New DeepExLink.Vertex With {.x = it.Transform.Position.x, .y = it.Transform.Position.y})

                        Dim T0G As ValriLix.DTM.sDtmVertexL = New ValriLix.DTM.sDtmVertexL With {.x = VG.x, .y = VG.y}
                        Dim MyTrianglesG = myDTM_T.FindTriangleContainingPointInRange(T0G, True, myDTM_T.VertexSearchRange)
                        If MyTrianglesG IsNot Nothing Then
                            If MyTrianglesG.Count > 0 Then
                                it.useAbsoluteElevation = False

                                Dim Z1 = myDTM_T.InterpolatePointElevationInTriangle(T0G.x, T0G.y, MyTrianglesG(0).id)
                                ' Example: origin moved to 100.0 and ground 102.4567 under an item
                                ' give an offset of 2.457 after rounding.
                                it.Transform.Position.z = Z1 - OZ
                                it.Transform.Position.z = Round(it.Transform.Position.z, 3)

                            End If
                        End If
                    Next

                    ' The segment in wp receives a serialized copy of the updated items.
                    wp.SEGS(iWS).Items.ItemList = DeepExLink.Utilities.XML.CloneThroughSerialization(S.ItemList)

                    SEGS2.Add(wp.SEGS(iWS))


                    If OptMoveBracingLines Then
                        If DZ_MoveBarcingLines <> 0 Then
                            For Each BL In wp.SEGS(iWS).BracingLines
                                BL.MovePointElevations(DZ_MoveBarcingLines)
                            Next

                        End If

                    End If
                End If

            Next


            P3.UpdateWallPerimetersInModel()
            ' After the model update, the shared static database reference of DeepExEntity is set
            ' to this project's global database.
            DeepExLink.DeepExEntity.dbRef = P3.DxLinkWrap.internalProject.GlobalProjectDB
        End Sub


        ''' <summary>
        ''' Cuts design sections across a tunnel network at regular spacing. With segIndx -1, every
        ''' item is processed in order, sharing PrevStation and PreviosNode so station numbers
        ''' continue from item to item. Otherwise only item segIndx is processed, with stations
        ''' starting at zero.
        ''' </summary>
        Public Shared Sub GenerateSectionsThroughTunnelRegularIntevals(ByRef u As UtilityNetwork, ByRef Interval As Double, ByRef Width As Double, ByRef P3 As Project3D_Deep, ByRef iU_Index As Integer, ByRef UseWizardTunnel As Boolean, ByRef TIwiz As TunnelInstance, Optional ByRef segIndx As Integer = -1)

            Dim PreviosNode As New sNodeCl
            Dim PrevStation As Double

            If segIndx = -1 Then ' do all
                Dim UU_temp As New List(Of UtilityIntersectionTemp)

                Dim [iS] As Integer = -1
                For Each segX In u.Items
                    [iS] += 1
                    ' UU_temp collects the intersections reported by every generated section.
                    ' Items for which ContainsMatch finds an entry with this network index and
                    ' item position are skipped.
                    If Not UtilityIntersectionTemp.ContainsMatch(iU_Index, [iS], UU_temp) Then
                        GenerateSectionsThroughTunnelItemSegment(segX, Interval, Width, P3, u.NAME, UU_temp, UseWizardTunnel:=UseWizardTunnel, TIwiz:=TIwiz, PrevStation:=PrevStation, NodeLast:=PreviosNode)
                    End If
                Next
            Else

                Dim UU_temp As New List(Of UtilityIntersectionTemp)
                Dim SEg = u.Items(segIndx)
                GenerateSectionsThroughTunnelItemSegment(SEg, Interval, Width, P3, u.NAME, UU_temp, UseWizardTunnel:=UseWizardTunnel, TIwiz:=TIwiz, PrevStation:=PrevStation, NodeLast:=PreviosNode)
                ' The item was passed ByRef through a local variable, so it is stored back into
                ' the list.
                u.Items(segIndx) = SEg

            End If

        End Sub

        ''' <summary>
        ''' Cuts sections along one network item. PrevStation and NodeLast carry station state
        ''' between calls, and UU receives each generated section's tunnel intersections.
        ''' </summary>
        Public Shared Sub GenerateSectionsThroughTunnelItemSegment(ByRef seg As ItemLineSegment,
                                                                   ByRef Interval As Double, ByRef Width As Double,
                                                                   ByRef P3 As Project3D_Deep, ByRef BaseName As String,
                                                                   ByRef UU As List(Of UtilityIntersectionTemp),
                                                                   ByRef UseWizardTunnel As Boolean,
                                                                   ByRef TIwiz As TunnelInstance,
                                                                   ByRef PrevStation As Double,
                                                                   ByRef NodeLast As sNodeCl)
            Dim H As Double
            Dim AtLeastOneGen As Boolean = False
            Dim AddPrevL As Boolean = False


            H = Interval / 2

            Dim L = seg.GetPlanLength

            ' Stations run H, H+Interval, … up to the plan length, placing sections mid-interval.
            ' Example: Interval 10 and plan length 35 give stations 5, 15, 25 and 35.
            For r As Double = H To L Step Interval
                Dim iSEG As Integer = -1
                Dim C = seg.GetNodeAtStation(r, iSEG)
                If C IsNot Nothing Then
                    ' Any exception at a station is swallowed; that station produces no section
                    ' and the loop continues.
                    Try

                        ' Adding PI/2 to the sub-segment direction gives its normal, so the
                        ' section spans Width to each side. Example: a sub-segment along +X,
                        ' center (10, 0) and Width 5 give N1 (10, 5) and N2 (10, -5).
                        Dim AN = Mod_Math.FindAnglefromX(seg.Items(iSEG).N1, seg.Items(iSEG + 1).N1) + PI / 2
                        Dim N1 As NODE
                        N1.X = C.x + Width * Cos(AN)
                        N1.Y = C.y + Width * Sin(AN)
                        Dim N2 As NODE
                        N2.X = C.x - Width * Cos(AN)
                        N2.Y = C.y - Width * Sin(AN)

                        Dim DSNEW As New DesignSection

                        Dim UR As New List(Of UtilityIntersectionTemp) 'Temp Object to handle tunnel intersections

                        DSNEW = DesignSection.GenerateFrom3DPlanAndSectionWithTunnelInstances(P3, N1, N2, UR, UseWizardTunnel, TIwiz)


                        If DSNEW IsNot Nothing Then
                            UU.AddRange(UR)



                            ' DesignSections grows by one slot per generated section and the new
                            ' section is copied into it. GetUpperBound requires the array to
                            ' exist.
                            Dim uppN As Integer = P3.DesignSections.GetUpperBound(0)
                            uppN += 1
                            ReDim Preserve P3.DesignSections(uppN)


                            ' Only on this item's first generated section, and only when earlier
                            ' items already advanced PrevStation, the plan gap from the previous
                            ' item's last node to this item's first node is added. Example:
                            ' previous total 35 and gap 2 make station 5 here named ST.42.
                            If AddPrevL = False Then
                                If PrevStation > 0 Then
                                    AddPrevL = True
                                    PrevStation += Mod_Math.Node_DistancePlan(NodeLast, seg.Items(0).N1)
                                End If
                            End If
                            DSNEW.Name = "ST." & Round(r + PrevStation, 1) & "- TUNNEL " & BaseName

                            DSNEW.copy_DesignSection(P3.DesignSections(uppN),
                                                     True, True, True, True, True, True, True, True, True, True, False, True, True, MOD_3D_Project.Project3D)

                            AtLeastOneGen = True

                        End If
                    Catch ex As Exception
                        iSEG = iSEG
                    End Try
                End If
            Next

            'if all sections are generated add the whole length to previous station
            If AtLeastOneGen Then
                ' Adds the full plan length, not the last station, so the next item continues from
                ' this item's end. Items that generated nothing leave PrevStation and NodeLast
                ' unchanged.
                PrevStation += L
                NodeLast = seg.Items(seg.Items.Count - 1).N1.clone
            End If

        End Sub

        ''' <summary>
        ''' Builds one longitudinal geotechnical section per network item, following the item's
        ''' nodes as an open rectilinear path. A section found by the item's GeoSectionTag is
        ''' rebuilt in place; otherwise one is created with the next tag.
        ''' </summary>
        Public Shared Sub GenerateGeotechSectionsAlongTunnel(ByRef u As UtilityNetwork, ByRef P3 As Project3D_Deep, Optional ByRef BaseDescribe As String = "Tunnel")
            Dim ToolSearchWidth As Double

            For Each items In u.Items
                Dim Sec = CrossSectionPlan.GetFromTag(items.GeoSectionTag, P3.GeoSections)
                Dim NewTAG As Boolean = False
                If Sec Is Nothing Then
                    Sec = New CrossSectionPlan(P3.GetNextGeoSectionTag())
                    NewTAG = True
                End If
                ' The path is always replaced, so an existing section's previous path is
                ' discarded.
                Sec.Path = New PointPerimeter
                Sec.Path.Type = Perimeter3D.PerimeterTypes2DIM.RECTILINEAR
                Sec.Name = "Long. Section " & BaseDescribe & " " & u.NAME & ":" & items.NAME
                For Each pt In items.Items
                    Sec.Path.PT.Add(pt.N1.clone)
                Next
                Sec.Path.IsOpen = True

                ' Items with no nodes get neither a new section nor a stored tag.
                If Sec.Path.PT.Count > 0 Then
                    ' For the first item with points, SearchWidth is read back from the section
                    ' after FRM_CrossSectionPlan is constructed on it, and later items reuse that
                    ' width. A width of zero or less makes the next item repeat this step.
                    If ToolSearchWidth <= 0 Then
                        Dim F = New FRM_CrossSectionPlan(Sec)
                        ToolSearchWidth = Sec.SearchWidth
                    Else
                        Sec.SearchWidth = ToolSearchWidth
                    End If

                    Sec.Regen()

                    Sec.FenceDiagrambottomlength = 48 'Should be way more than adequate
                    Sec.FenceDiagramtoplength = 52


                    ' Fence diagram failures are swallowed, so the section is still added and
                    ' tagged.
                    Try
                        Sec.generate_fenced_diagramm = False
                        Sec.show_fencediagram = True
                        Sec.GenerateFenceDiagramItems(P3)
                    Catch ex As Exception
                        Dim I = 1
                    End Try

                    If NewTAG Then
                        P3.GeoSections.Add(Sec)
                    End If
                    ' Storing the tag lets a later run find and rebuild this section instead of
                    ' creating another.
                    items.GeoSectionTag = Sec.Tag
                End If
            Next
        End Sub

    End Class

End Module
End Namespace
