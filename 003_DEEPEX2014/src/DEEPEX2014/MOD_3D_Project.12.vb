' Regenerates staged ground surfaces of a design section to the right of a wall from the project's
' topography, and sets alignment node ground elevations from a triangulated terrain model. It also
' answers queries on the 3D project: whether it holds loads, items or structures needing damage
' assessment, and which extruded structures are near walls, utility networks or the current plan
' view. The two surface builders follow the same path: they build a plan line along the section
' bearing from the wall, sample topo nodes along it, turn plan distances into section X values,
' and write the profile into the stage surface arrays. The remaining members hand out sequential
' tags and pick the closest boring to a plan point.
Imports ValriLix.Dtm

Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Class Project3D_Deep


        ''' <summary>
        ''' Regenerate the surface part of a design section with topo points in front of an existing wall, including real topos and excavations up to the front of the wall.
        ''' Change stages accordingly
        ''' </summary>
        Public Shared Sub GenerateSurfacePointsDSfromTopoRight(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, _
                                                               Optional iWall As Integer = 0, Optional OverrideElevation As Boolean = False, Optional ELVALUE As Double = 0.0)
            ' The start node is stage 0's wall position in plan. It is moved along the section
            ' bearing A by the gap between wall iWall and its first right surface point, so plan
            ' distances measured from it map onto section X values starting at LimitMinLeft.
            Dim MyNode As New NODE(False)
            MyNode.X = DS.Staging(0).MyWall.X
            MyNode.Y = DS.Staging(0).MyWall.Y
            Dim A As Double = DS.AngleFromY
            Dim TOPODISTANCE As Double = DS.Staging(iWall).S(0).SurfaceR(0).X - DS.Staging(iWall).MyWall.X
            Dim LimitMinLeft As Double = DS.Staging(iWall).S(0).SurfaceR(0).X
            Dim MyNodeFar As New NODE(False)
            ' TOPODISTANCEFAR is the section length from the first surface point to the right X
            ' limit. The far node is the start node moved by that length, so the two nodes bound
            ' the line along which topo is sampled.
            Dim TOPODISTANCEFAR As Double = DS.Staging(iWall).S(0).GetRightXLimit - DS.Staging(0).S(0).SurfaceR(0).X

            OffSetNode(MyNode, TOPODISTANCE, A, 0)
            Copy_Node3D(MyNode, MyNodeFar)
            OffSetNode(MyNodeFar, TOPODISTANCEFAR, A, 0)

            Dim viewH As Double = P3.ViewingHeight
            Dim NList As List(Of NODE) 'holder for the real topo
            ' With OverrideElevation set, the sampled positions are kept but every elevation
            ' becomes ELVALUE. If sampling returned nothing, the two end nodes alone give a flat
            ' surface at ELVALUE.
            If Not OverrideElevation Then
                NList = GenerateTopoSectionPointElevationList(MyNode, MyNodeFar, P3, viewH)
            Else
                NList = GenerateTopoSectionPointElevationList(MyNode, MyNodeFar, P3, viewH)
                If NList Is Nothing Then
                    NList = New List(Of NODE)
                    NList.Add(MyNode.Clone(False))
                    NList.Add(MyNodeFar.Clone(False))
                End If
                Dim MyNN As NODE
                For Each MyNN In NList
                    MyNN.Z = ELVALUE
                Next
            End If


            ' Without an override, missing or empty topo leaves the section unchanged.
            If NList Is Nothing Then Exit Sub
            If NList.Count = 0 Then Exit Sub

            Dim MyNL As List(Of Dpoint) = New List(Of Dpoint) 'holder for the real topo
            Dim DISTANCE As Double
            Dim DISTANCEFINAL As Double
            Dim ItemL As Dpoint
            ' Each topo node becomes a section point with X equal to its plan distance from the
            ' start node plus LimitMinLeft, and Y equal to its elevation rounded to 3 decimals.
            ' For example, with LimitMinLeft 2.0, a node 7.5 away at Z 101.23456 gives (9.5,
            ' 101.235).
            For I = 0 To NList.Count - 1
                DISTANCE = Node_DistancePlan(NList(I), MyNode)
                DISTANCEFINAL = DISTANCE + LimitMinLeft
                MyNL.Add(New Dpoint With {.X = DISTANCEFINAL, .Y = Math.Round(NList(I).Z, 3)})
            Next I

            'update surface up to original existing wall
            Dim ItemR As Dpoint
            ' Pins the profile to the left limit by putting a point at LimitMinLeft, with the
            ' first point's elevation, in front. If the first topo point lay at distance zero,
            ' this makes a duplicate X that the cleanup below removes.
            If MyNL(0).X <= LimitMinLeft Then
                'first find right most node that is left to the wall 
                'check if first Data.Node inside surface have X higher than wall
                'if so create node corresponding to wall X
                'and insert it as first item of MyN
                ItemR = New Dpoint
                ItemR.X = LimitMinLeft
                ItemR.Y = Math.Round(MyNL(0).Y, 3)
                MyNL.Insert(0, ItemR)

            End If
            Dim X3 As Integer = MyNL.Count - 1
            If MyNL.Count > 1 Then
                ' Pairwise swaps sort the points by ascending X. A backward pass then drops any
                ' point whose X equals its predecessor's, so the profile is strictly increasing in
                ' X before it is written to the surface arrays.
                For I = 0 To MyNL.Count - 2
                    For J = I + 1 To MyNL.Count - 1
                        If MyNL(J).X < MyNL(I).X Then SwapDpoints(MyNL(J), MyNL(I))
                    Next
                Next
                For I = MyNL.Count - 1 To 1 Step -1
                    If MyNL(I).X = MyNL(I - 1).X Then
                        MyNL.RemoveAt(I)
                    End If
                Next
            End If

            ' A single remaining point carries no slope, so every right surface point of stage 0
            ' and of stages 1 to GetNumberOfStages takes its elevation, and the X values are kept.
            If MyNL.Count = 1 Then
                For I = 0 To DS.Staging(iWall).S(0).SurfaceR.GetUpperBound(0)
                    DS.Staging(iWall).S(0).SurfaceR(I).Y = MyNL(0).Y
                Next
                For J = 1 To DS.GetNumberOfStages
                    For I = 0 To DS.Staging(iWall).S(J).SurfaceR.GetUpperBound(0)
                        DS.Staging(iWall).S(J).SurfaceR(I).Y = MyNL(0).Y
                    Next
                Next
            Else
                SetSurfaceArrayFromList(DS.Staging(iWall).S(0).SurfaceR, MyNL)
                ' Later stages get the topo profile capped at their current first elevation, so an
                ' excavated stage is never raised. Topo at 104.0 against a stage level of 98.5
                ' gives 98.5, while topo at 97.0 stays 97.0. Elevation0 is read before that
                ' stage's array is overwritten.
                For J = 1 To DS.GetNumberOfStages
                    Dim MyNLS As New List(Of Dpoint)
                    Dim Elevation0 As Double = DS.Staging(0).S(J).SurfaceR(0).Y
                    For i2 = 0 To MyNL.Count - 1
                        MyNLS.Add(New Dpoint With {.X = MyNL(i2).X, .Y = Math.Min(MyNL(i2).Y, Elevation0)})
                    Next
                    SetSurfaceArrayFromList(DS.Staging(0).S(J).SurfaceR, MyNLS)
                Next
            End If
            ' The first right point of stage 0 is set to the left surface elevation at the wall,
            ' and each later stage's first point is capped at that value, so both sides meet at
            ' the wall.
            Dim ELLEFT As Double = DS.Staging(0).S(0).GetSurfaceELleft
            DS.Staging(0).S(0).SurfaceR(0).Y = ELLEFT
            For J = 1 To DS.GetNumberOfStages
                DS.Staging(0).S(J).SurfaceR(0).Y = Math.Min(DS.Staging(0).S(J).SurfaceR(0).Y, ELLEFT)
            Next
        End Sub

  
        ''' <summary>
        ''' Regenerate the surface part of a design section with topo points in front of an existing wall, including real topos and NO excavations up to the front of the wall.
        ''' Change stages accordingly
        ''' </summary>
        ''' <param name="iStage">changes just for this stage.
        '''  if iStage is &lt; 0, all stages are changed.
        ''' </param>
        Public Shared Sub GenerateSurfacePointsDSfromTopoRightNoExcavation(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef iStage As Integer, _
                                                                           Optional iWall As Integer = 0)
            ' Builds the same sampling line as GenerateSurfacePointsDSfromTopoRight, from the
            ' first surface point of wall iWall to its right X limit, with no elevation override.
            Dim MyNode As New NODE(False)
            MyNode.X = DS.Staging(0).MyWall.X
            MyNode.Y = DS.Staging(0).MyWall.Y
            Dim A As Double = DS.AngleFromY
            Dim TOPODISTANCE As Double = DS.Staging(iWall).S(0).SurfaceR(0).X - DS.Staging(iWall).MyWall.X
            Dim LimitMinLeft As Double = DS.Staging(iWall).S(0).SurfaceR(0).X
            Dim MyNodeFar As New NODE(False)
            Dim TOPODISTANCEFAR As Double = DS.Staging(iWall).S(0).GetRightXLimit - DS.Staging(0).S(0).SurfaceR(0).X

            OffSetNode(MyNode, TOPODISTANCE, A, 0)
            Copy_Node3D(MyNode, MyNodeFar)
            OffSetNode(MyNodeFar, TOPODISTANCEFAR, A, 0)

            Dim viewH As Double = P3.ViewingHeight
            Dim NList As List(Of NODE) 'holder for the real topo
            NList = GenerateTopoSectionPointElevationList(MyNode, MyNodeFar, P3, viewH)

            ' Missing or empty topo leaves the section untouched.
            If NList Is Nothing Then Exit Sub
            If NList.Count = 0 Then Exit Sub

            Dim MyNL As List(Of Dpoint) = New List(Of Dpoint) 'holder for the real topo
            Dim DISTANCE As Double
            Dim DISTANCEFINAL As Double
            Dim ItemL As Dpoint
            ' Elevations are taken unrounded here, unlike the excavation variant.
            For I = 0 To NList.Count - 1
                DISTANCE = Node_DistancePlan(NList(I), MyNode)
                DISTANCEFINAL = DISTANCE + LimitMinLeft
                MyNL.Add(New Dpoint With {.X = DISTANCEFINAL, .Y = NList(I).Z})
            Next I

            'update surface up to original existing wall
            Dim ItemR As Dpoint
            ' Same left pin as the excavation variant: a point at LimitMinLeft is put in front
            ' when the first topo point does not lie beyond it.
            If MyNL(0).X <= LimitMinLeft Then
                'first find right most node that is left to the wall 
                'check if first Data.Node inside surface have X higher than wall
                'if so create node corresponding to wall X
                'and insert it as first item of MyN
                ItemR = New Dpoint
                ItemR.X = LimitMinLeft
                ItemR.Y = MyNL(0).Y
                MyNL.Insert(0, ItemR)

            End If
            Dim X3 As Integer = MyNL.Count - 1

            ' Only the first two points are compared for equal X. The topo order is used as
            ' returned, without sorting.
            If MyNL.Count > 1 Then
                If MyNL(0).X = MyNL(1).X Then
                    MyNL.RemoveAt(1)
                End If

            End If
            ' A negative iStage writes the same profile, uncapped, to stage 0 and to every later
            ' stage. Each later stage gets its own list of new points.
            If iStage < 0 Then
                SetSurfaceArrayFromList(DS.Staging(iWall).S(0).SurfaceR, MyNL)
                For I2 = 1 To DS.GetNumberOfStages
                    Dim MyNLS As New List(Of Dpoint)
                    For J = 0 To MyNL.Count - 1
                        MyNLS.Add(New Dpoint With {.X = MyNL(J).X, .Y = MyNL(J).Y})
                    Next
                    ' add this part to every stage except stage 0
                    SetSurfaceArrayFromList(DS.Staging(iWall).S(I2).SurfaceR, MyNLS)
                Next
                ' The first point of stage 0 is reset to the left surface elevation, and each
                ' later stage's first point is capped at it.
                Dim ELLEFT As Double = DS.Staging(0).S(0).GetSurfaceELleft
                DS.Staging(iWall).S(0).SurfaceR(0).Y = ELLEFT
                For J = 1 To DS.GetNumberOfStages
                    DS.Staging(iWall).S(J).SurfaceR(0).Y = Math.Min(DS.Staging(iWall).S(J).SurfaceR(0).Y, ELLEFT)
                Next
                ' When a further wall exists, each stage's right surface of this wall is copied
                ' into the left surface of wall iWall + 1, so the ground between the two walls
                ' matches on both sides.
                If iWall < DS.GetNumberOfWalls Then 'apply the surface to next wall
                    For i2 = 0 To DS.GetNumberOfStages
                        Copy_Surface(DS.Staging(iWall).S(i2).SurfaceR, DS.Staging(iWall + 1).S(i2).SurfaceL)
                    Next
                End If
            Else
                ' A non-negative iStage writes only that stage's right surface. Stage 0's first
                ' point is still reset to the left elevation whatever iStage is.
                SetSurfaceArrayFromList(DS.Staging(iWall).S(iStage).SurfaceR, MyNL)
                Dim I2 = iStage
                Dim MyNLS As New List(Of Dpoint)
                For J = 0 To MyNL.Count - 1
                    MyNLS.Add(New Dpoint With {.X = MyNL(J).X, .Y = MyNL(J).Y})
                Next
                SetSurfaceArrayFromList(DS.Staging(iWall).S(I2).SurfaceR, MyNLS)
                Dim ELLEFT As Double = DS.Staging(0).S(0).GetSurfaceELleft
                DS.Staging(iWall).S(0).SurfaceR(0).Y = ELLEFT
                DS.Staging(iWall).S(I2).SurfaceR(0).Y = Math.Min(DS.Staging(iWall).S(I2).SurfaceR(0).Y, ELLEFT)
                'apply the surface to next wall
                If iWall < DS.GetNumberOfWalls Then
                    ' Only the chosen stage is copied to the next wall's left surface.
                    Copy_Surface(DS.Staging(iWall).S(I2).SurfaceR, DS.Staging(iWall + 1).S(I2).SurfaceL)
                End If
            End If


        End Sub


        ''' <summary>
        ''' Sets GroundEL on each alignment node from the first 3D surface. When that surface has no
        ''' topo points, its flat Z is used; otherwise the elevation is interpolated on a
        ''' triangulation of those points. The method does nothing when Surfaces3D is Nothing.
        ''' </summary>
        Public Shared Sub SetTopoElevationsOnAlignmentNodeList(ByRef L As List(Of AlignmentNode), ByRef P3 As Project3D_Deep)
            If P3.Surfaces3D Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then
                For Each MyN In L
                    MyN.GroundEL = P3.Surfaces3D(0).Z
                Next
            Else
                If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then
                    For Each MyN In L
                        MyN.GroundEL = P3.Surfaces3D(0).Z
                    Next
                Else
                    '1] set up dtm
                    Dim MyDTM As New sDtm
                    ' Initialize, import and Triangulate must run in this order, because the
                    ' triangle search below needs the triangulation.
                    MyDTM.Initialize()
                    MyDTM.importFromTopoPoints(P3.Surfaces3D(0).TopoPoints.Points)
                    MyDTM.Triangulate()


                    'recalculate elevation of alignmnet nodes based on DTM
                    If L.Count > 0 Then
                        For Each MyN In L

                            Dim NewV As New sDtmVertexL With {.x = MyN.Point.X, .y = MyN.Point.Y}


                            ' Looks for a triangle holding the node within VertexSearchRange and
                            ' interpolates in the first one found. A node with no triangle found
                            ' keeps the GroundEL it already had.
                            Dim FoundT As List(Of sDtmTriangleL) = MyDTM.FindTriangleContainingPointInRange(NewV, True, MyDTM.VertexSearchRange)
                            If FoundT IsNot Nothing Then
                                If FoundT.Count > 0 Then

                                    Dim EL As Double = MyDTM.InterpolatePointElevationInTriangle(NewV.x, NewV.y, FoundT(0).id)
                                    MyN.GroundEL = EL

                                End If
                            End If
                        Next

                    End If


                End If
            End If

        End Sub


        ''' <summary>
        ''' Appends a new NODE(True) that copies the coordinates and name. The caller's object is
        ''' not itself added to NODES, so later edits to it do not reach the list.
        ''' </summary>
        Public Sub AddNode(ByRef MyNode3D As NODE)


            NODES.Add(New NODE(True) With {.X = MyNode3D.X, .Y = MyNode3D.Y, .Z = MyNode3D.Z, .Name = MyNode3D.Name})
        End Sub

        ''' <summary>
        ''' Same as the NODE overload, converting a Node3D into a new NODE(True).
        ''' </summary>
        Public Sub AddNode(ByRef MyNode3D As Node3D)


            NODES.Add(New NODE(True) With {.X = MyNode3D.X, .Y = MyNode3D.Y, .Z = MyNode3D.Z, .Name = MyNode3D.Name})
        End Sub
        ''' <summary>
        ''' Returns True at the first non-empty load collection. Lists are tested by Count, while
        ''' the Vehicles and PointLoads arrays are tested by GetUpperBound &gt;= 0, since an empty
        ''' array has an upper bound of -1.
        ''' </summary>
        Public Function Has3DLoads() As Boolean
            If Footings.Count > 0 Then Return True

            If Buildings.Count > 0 Then Return True

            If Me.UniformAreaSurcharges IsNot Nothing Then
                If Me.UniformAreaSurcharges.Count - 1 >= 0 Then Return True
            End If
            If Me.Vehicles IsNot Nothing Then
                If Me.Vehicles.GetUpperBound(0) >= 0 Then Return True
            End If
            If Me.PointLoads IsNot Nothing Then
                If Me.PointLoads.GetUpperBound(0) >= 0 Then Return True
            End If


            If Me.ExtrudedStructures.Count > 0 Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Makes the same checks as Has3DLoads, then also counts struts, anchors, wale segments,
        ''' wall perimeters holding a segment with non-empty SEGS, user surface elevations, support
        ''' element groups and utility networks.
        ''' </summary>
        Public Function Has3Ditems() As Boolean

            If Footings.Count > 0 Then Return True
            If Buildings.Count > 0 Then Return True

            If Me.UniformAreaSurcharges IsNot Nothing Then
                If Me.UniformAreaSurcharges.Count - 1 >= 0 Then Return True
            End If
            If Me.Vehicles IsNot Nothing Then
                If Me.Vehicles.GetUpperBound(0) >= 0 Then Return True
            End If
            If Me.PointLoads IsNot Nothing Then
                If Me.PointLoads.GetUpperBound(0) >= 0 Then Return True
            End If


            If Me.ExtrudedStructures.Count > 0 Then Return True

            If Me.Struts3D.Count > 0 Then Return True
            If Me.Anchors3D.Count > 0 Then Return True
            If Me.WaleSegments.Count > 0 Then Return True
            If Me.WallPerimeters.Count > 0 Then
                For Each MYW In Me.WallPerimeters
                    For Each MyS In MYW.SEGS
                        If MyS.SEGS.Count > 0 Then Return True
                    Next
                Next
            End If

            For Each MYs As Surface3D In Surfaces3D
                ' A surface counts only when Zuser has an upper bound above 0, that is, at least
                ' two entries; a single entry does not count.
                If MYs.Zuser.GetUpperBound(0) > 0 Then Return True
            Next

            If SupportElementGroups.Count > 0 Then Return True

            If UtilityNetworks.Count > 0 Then Return True

            Return False
        End Function


        ''' <summary>
        ''' Return true if the 3D project has items for which damage has to be calculated, like buildings or utilities
        ''' </summary>
        ''' <returns></returns>
        Public Function HasStructureForDamageAssesmentFEM3D() As Boolean

            ' Buildings and extruded structures count only with a DamageAnalysisMode of 3 or more.
            ' Utility lines count when they have a damage profile tag or when ExamineDisplacements
            ' is 1.
            For Each MyB In Me.Buildings
                If MyB.DamageAnalysisMode >= 3 Then Return True
            Next
            For Each MyS In ExtrudedStructures
                If MyS.DamageAnalysisMode >= 3 Then Return True
            Next
            For Each MyU In Me.UtilityLines
                If MyU.DamageProfileTag <> "" Or MyU.ExamineDisplacements = 1 Then Return True
            Next

            Return False

        End Function
        '''<version>5.0.1</version>
        Public Function SetNextTagBuildingDamageCostProfile() As String
            ' Tag creation is handed to the shared BuildingDamageCostProfile method, which is
            ' given this project's counter.
            Return BuildingDamageCostProfile.SetNextTagBuildingDamageCostProfile(CounterNextBuildingDamageCostProfile)
        End Function

        ''' <summary>
        ''' Linear search that returns the first profile whose TAG equals TagToMatch, or Nothing
        ''' when none matches.
        ''' </summary>
        Public Function GetBuildingDamageCostProfileByTag(ByRef TagToMatch As String) As BuildingDamageCostProfile
            For Each BDMP In Me.BuildingDamageCostProfiles
                If BDMP.TAG = TagToMatch Then Return BDMP
            Next
            Return Nothing
        End Function



  
        ''' <summary>
        ''' Every structure's mode is first reset to 0, so afterwards only structures found near
        ''' walls or utilities carry AnalysisMode. A structure qualifies by its average location or
        ''' by the foot of any of its walls. Exit For stops at the first qualifying wall, so each
        ''' structure adds at most one to the returned count.
        ''' </summary>
        Public Function SetExtrudedStructuresWithinSearchDistance(ByRef LSEARCH As Double, AnalysisMode As Integer) As Integer
            For Each MYS In ExtrudedStructures
                MYS.DamageAnalysisMode = 0
            Next
            Dim i As Integer = 0
            For Each MYS In ExtrudedStructures
                If PointIsWithinDistanceFromWallTunnels(MYS.AveLocation, LSEARCH) Then
                    MYS.DamageAnalysisMode = AnalysisMode
                    i += 1
                Else
                    For Each MyW In MYS.Walls

                        Dim NTest As New NODE(False)
                        NTest.X = MyW.Foot.x : NTest.Y = MyW.Foot.y
                        If PointIsWithinDistanceFromWallTunnels(NTest, LSEARCH) Then
                            MYS.DamageAnalysisMode = AnalysisMode
                            i += 1
                            Exit For
                        End If
                    Next
                End If
            Next
            Return i
        End Function
        ''' <summary>
        ''' Tests point P in plan against the vertices of each wall segment and then against utility
        ''' network polylines, returning True at the first hit. A vertex hits when its plan distance
        ''' is within LSEARCH. A segment hits when PointIntersectionWithinLineDistanceProjection
        ''' returns a non-negative value, and that test is not given LSEARCH.
        ''' </summary>
        Public Function PointIsWithinDistanceFromWallTunnels(ByRef P As NODE, ByRef LSEARCH As Double) As Boolean
            For Each MyW As WallPerimeter In WallPerimeters
                For Each MyS As WallSegment In MyW.SEGS
                    Dim MyNode As NODE = MyS.GetStartVertexDX(NODES, NODES_VAR)
                    Dim MyNode2 As NODE = MyS.GetStartVertexDX(NODES, NODES_VAR)
                    If Node_DistancePlan(MyNode, P) <= LSEARCH Then Return True
                    If Node_DistancePlan(MyNode2, P) <= LSEARCH Then Return True
                    If PointIntersectionWithinLineDistanceProjection(MyNode, MyNode2, P) >= 0 Then Return True
                Next
            Next

            For Each MyN In UtilityNetworks
                For Each MyL In MyN.Items
                    ' Lines with fewer than two items form no segment and are skipped. Each
                    ' segment joins the N1 points of consecutive items.
                    If MyL.Items.Count > 1 Then
                        For I = 0 To MyL.Items.Count - 2
                            Dim Node1 As New NODE(False)
                            Node1.X = MyL.Items(I).N1.x : Node1.Y = MyL.Items(I).N1.y
                            Dim Node2 As New NODE(False)
                            Node2.X = MyL.Items(I + 1).N1.x : Node2.Y = MyL.Items(I + 1).N1.y
                            If Node_DistancePlan(Node1, P) <= LSEARCH Then Return True
                            If Node_DistancePlan(Node2, P) <= LSEARCH Then Return True

                            If PointIntersectionWithinLineDistanceProjection(Node1, Node2, P) >= 0 Then Return True
                        Next
                    End If
                Next
            Next
            Return False
        End Function
        ''' <summary>
        ''' Return the indices of the extruded structures within the plan view limits
        ''' and store them as the visible ones.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GenerateListOfExtrudedStructuresWithinViewLimits(ByRef MyG As GraphSetting) As List(Of Integer)
            Dim NC As Integer = 0
            Dim E As New List(Of Integer)
            Dim XMIN As Double = MyG.Xmin
            Dim XMAX As Double = MyG.Xmax
            Dim Ymax As Double = MyG.Ymax
            Dim YMIN As Double = MyG.Ymin
            ' Uses a circle test: the view rectangle is replaced by its circumscribed circle. For
            ' a view of 0 to 100 by 0 to 60, the half diagonal is about 58.31 and the centre is
            ' (50, 30). A structure at (120, 30) with radius 15 lies 70 away, which is under
            ' 73.31, so it is included even though it lies outside the rectangle.
            Dim HalvedialogueDiagonal As Double = Math.Sqrt((XMAX - XMIN) ^ 2 + (Ymax - YMIN) ^ 2) / 2
            Dim MyNmiddle As New Dpoint
            MyNmiddle.X = (XMAX + XMIN) / 2 : MyNmiddle.Y = (YMIN + Ymax) / 2
            For i = 0 To ExtrudedStructures.Count - 1
                Dim MyS As ExtrudedStructure = ExtrudedStructures(i)


                ' Check whether point is close enough to the centre of dialogue window for it to be included in the 
                ' list. 

                If Math.Sqrt((MyS.AveLocation.X - MyNmiddle.x) ^ 2 + (MyS.AveLocation.Y - MyNmiddle.y) ^ 2) < HalvedialogueDiagonal + MyS.Radius Then
                    E.Add(i)
                End If

            Next
            ' The index list is kept as ExtrudedStructuresVisible as well as returned.
            ExtrudedStructuresVisible = E
            Return E
        End Function

        ''' <summary>
        ''' Uses the same circle test as GenerateListOfExtrudedStructuresWithinViewLimits, but
        ''' returns the structures themselves and leaves ExtrudedStructuresVisible unchanged.
        ''' </summary>
        Public Function GenerateListOfExtrudedStructuresWithinViewLimitsOBJ(ByRef MyG As GraphSetting) As List(Of ExtrudedStructure)
            Dim E As New List(Of ExtrudedStructure)

            Dim XMIN As Double = MyG.Xmin
            Dim XMAX As Double = MyG.Xmax
            Dim Ymax As Double = MyG.Ymax
            Dim YMIN As Double = MyG.Ymin
            Dim HalvedialogueDiagonal As Double = Math.Sqrt((XMAX - XMIN) ^ 2 + (Ymax - YMIN) ^ 2) / 2
            Dim MyNmiddle As New Dpoint
            MyNmiddle.X = (XMAX + XMIN) / 2 : MyNmiddle.Y = (YMIN + Ymax) / 2
            For i = 0 To ExtrudedStructures.Count - 1
                Dim MyS As ExtrudedStructure = ExtrudedStructures(i)


                ' Check whether point is close enough to the centre of dialogue window for it to be included in the 
                ' list. 

                If Math.Sqrt((MyS.AveLocation.X - MyNmiddle.x) ^ 2 + (MyS.AveLocation.Y - MyNmiddle.y) ^ 2) < HalvedialogueDiagonal + MyS.Radius Then
                    E.Add(MyS)
                End If

            Next

            Return E
        End Function

        Public Function GetNextEmbankmentTemplateTag() As String
            ' The counter is incremented before use, so a counter at 0 yields "EMBKT_1". Each tag
            ' kind below works the same way with its own counter and prefix.
            CounterNextEmbankmentTemplate += 1
            Return "EMBKT_" & CounterNextEmbankmentTemplate

        End Function
        Public Function GetNextSubwayLineTemplateTag() As String
            CounterNextSubwayLine += 1
            Return "SUBW_" & CounterNextSubwayLine

        End Function
        Public Function GetNextUtilityQuickTemplateTag() As String
            CounterNextUtilityQuick += 1
            Return "UTLQ_" & CounterNextUtilityQuick

        End Function
        Public Function GetNextBasementWallTemplateTag() As String
            CounterNextBasementWall += 1
            Return "BWALL_" & CounterNextBasementWall

        End Function
       
        Public Function GetNextSupportElement3DTag() As String
            CounterNextSupportElement3D += 1
            Return "SPEL3D_" & CounterNextSupportElement3D

        End Function
     
        Public Function GetNextTunnelBoltTag() As String
            CounterNextTunnelBolt += 1
            Return "TBOLT3_" & CounterNextTunnelBolt

        End Function

        ''' <summary>
        ''' Indices start at 1, so boring 0 is never a candidate, and fewer than two borings give an
        ''' empty list. Distances and indices are sorted together in ascending order, then cut to
        ''' LimitSize. For example, borings 1 to 4 at distances 30, 10, 20 and 5 with a limit of 3
        ''' give [4, 2, 3].
        ''' </summary>
        Public Function GetBoringListClosest(ByRef x As Double, ByRef y As Double, Optional ByRef LimitSize As Integer = 3) As List(Of Integer)
            Dim L As List(Of Integer) = New List(Of Integer)
            Dim D As List(Of Double) = New List(Of Double)

            Dim distance As Double
            For i1 = 1 To Borings.Count - 1
                D.Add(Math.Sqrt((x - Borings(i1).X) ^ 2 + (y - Borings(i1).Y) ^ 2))
                L.Add(i1)
            Next
            If L.Count > 0 Then distance = L(0)

            For i1 = 0 To L.Count - 2
                For i2 = i1 + 1 To L.Count - 1
                    If D(i2) < D(i1) Then
                        Mod_Math.SwapValues(L(i1), L(i2))
                        Mod_Math.SwapValues(D(i1), D(i2))
                    End If

                Next
            Next
            If L.Count > LimitSize Then L.RemoveRange(LimitSize, L.Count - LimitSize)
            Return L
        End Function

        ''' <summary>
        ''' Takes the nearest boring from GetBoringListClosest and returns the object produced by
        ''' Clone. When MyN &gt; 0, that object is first adjusted to the surface elevation at (x, y)
        ''' from GetSurfaceElevation. The result is Nothing when there is no candidate.
        ''' </summary>
        Public Function GetBoringAtFEM3D(ByRef x As Double, ByRef y As Double, ByRef MyN As Integer) As Boring

            Dim L As List(Of Integer) = New List(Of Integer)
            L = GetBoringListClosest(x, y, 1)
            If L IsNot Nothing Then
                If L.Count > 0 Then
                    Dim MyB As Boring
                    MyB = Borings(L(0)).Clone(False, False)
                    If MyN > 0 Then

                        Dim Elevation As Double = GetSurfaceElevation(x, y, MyN)
                        MyB.AdjustBoringForSurfaceElevation(Elevation)
                    End If

                    Return MyB
                Else
                    Return Nothing

                End If
            Else
                Return Nothing
            End If
        End Function

    End Class

End Module
End Namespace
