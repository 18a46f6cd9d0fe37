' Keeps a 3D project's linked collections consistent when stages, nodes or items change, and
' derives geometric extents from them. Stage insertion shifts every staged list at the same
' position, then refreshes the FEM data when FEM is enabled. The centroid, the bottom elevation
' and the FEM plan boundaries come from the extents of NODES, NODES_VAR, wall perimeter segments,
' borings and user-defined surfaces. Node merging finds near-coincident NODES and asks the user.
' It then moves wall perimeter and Perimeter3D references to the kept node before deleting merged
' nodes by tag, so references change before indices shift. Copying replaces chosen collections of
' another project with clones of this one's.
Imports RenveVoLink
Namespace DEEPEX2014
    Partial Module MOD_3D_Project
        Partial Public Class Project3D_Deep






















            ''' <summary>
            ''' Inserts a new stage at position MyN in every staged collection. When
            ''' MaxNumberOfStages gives 0 or less, nothing is inserted at all, not even the FEM
            ''' stage property entry. SoilZone3D and SupportElementGroup take only the position,
            ''' while the others also take the stage count MaxU. FEM3d_stageproperties then gets a
            ''' new default entry at MyN.
            ''' </summary>
            Public Sub InsertStage(ByRef MyN As Integer)
                Dim MaxU = MaxNumberOfStages()
                If MaxU > 0 Then

                    Surface3D.InsertStage(MyN, MaxU, Surfaces3D)
                    Surface3D.InsertStage(MyN, MaxU, Water3D)
                    Strut3DD.InsertStage(MyN, MaxU, Struts3D)
                    Anchor3D.InsertStage(MyN, MaxU, Anchors3D)
                    SoilZone3D.InsertStage(MyN, SoilZones3D)
                    Slab3D.InsertStage(MyN, MaxU, Slabs3D)
                    WaleSegment.InsertStage(MyN, MaxU, WaleSegments)
                    WallPerimeter.InsertStage(MyN, MaxU, WallPerimeters)
                    SupportElementGroup.InsertStage(MyN, SupportElementGroups)
                    UtilityNetwork.InsertStage(MyN, MaxU, UtilityNetworks)
                    'InsertItems
                    FEM3d_stageproperties.Insert(MyN, New FEM3D_Stage_properties)
                    ' Runs only when both the program-wide switch and this model's UseFEM3D flag
                    ' are set. It runs after every stage list above has been shifted, so the FEM
                    ' update reads the new stage layout. A start value of 0 is passed.
                    If ModMain.Enable_FEM3D And FEM3D_modelproperties.UseFEM3D Then
                        Dim iFEMStart As Integer = 0
                        UpdateFromProject3D(iFEMStart)
                    End If
                End If  'stages
            End Sub

            ''' <summary>
            ''' Returns a point for the view, with X and Y at the middle of the combined plan
            ''' extents. Extents come from NODES_VAR, from NODES, and only from the first surface in
            ''' Surfaces3D when it has topo points. When FocusedWallPerimeter is 0 or more, they
            ''' also come from the Perimeter3D that this wall perimeter refers to.
            ''' </summary>
            Public Function GetProjectCentroid(OffsetElevationForViewing As Boolean,
                                               Optional ByVal FocusedWallPerimeter As Integer = -1) As NODE3D
                Dim MaxX As Double, MinX As Double
                Dim MaxY As Double, MinY As Double
                Dim MaxZ As Double, MinZ As Double
                ' bReset is True only for the first FindMaxMinXY call, so the extents of NODES_VAR
                ' and NODES combine. If both lists are empty and no surface or perimeter adds
                ' extents, they stay 0 and the point returned is the origin.
                Dim bReset As Boolean = True
                If NODES_VAR.Count > 0 Then

                    NODE_VAR.FindMaxMinXY(NODES_VAR, MaxX, MinX, MaxY, MinY, MaxZ, MinZ, bReset)
                    bReset = False
                End If
                If NODES.Count > 0 Then
                    NODE.FindMaxMinXY(NODES, MaxX, MinX, MaxY, MinY, MaxZ, MinZ, bReset)
                    bReset = False
                End If

                'have to look at slabs and surfaces 
                If Surfaces3D.Count > 0 Then
                    If Surfaces3D(0).TopoPoints IsNot Nothing Then
                        Surfaces3D(0).FindMaxMinXY(MaxX, MinX, MaxY, MinY, MaxZ, MinZ, bReset)
                    End If
                End If
                If FocusedWallPerimeter >= 0 Then
                    If WallPerimeters IsNot Nothing Then
                        If WallPerimeters.Count > 0 Then
                            ' Any exception is swallowed here, including one from a
                            ' FocusedWallPerimeter or PER_Index outside its list. The point then
                            ' uses the extents gathered by the steps above.
                            Try
                                Dim per As Perimeter3D = Perimeters3D.Item(WallPerimeters(FocusedWallPerimeter).PER_Index)
                                per.FindMaxMinXY(NODES, NODES_VAR, MaxX, MinX, MaxY, MinY, MaxZ, MinZ, True)
                            Catch ex As Exception

                            End Try

                        End If
                    End If
                End If

                Dim CP As New NODE3D
                ' Worked example: MinX 10 and MaxX 50 give X = 30.
                CP.X = 0.5 * (MaxX + MinX)
                CP.Y = 0.5 * (MaxY + MinY)
                ' The extents are passed to FindMaxMinXY's (min, max) parameters in (Max, Min)
                ' order, so MinZ holds the highest elevation found: Z is the top, not the
                ' mid-height.
                CP.Z = MinZ

                ' Moves the viewpoint back along Y by 100 and up along Z by 50, or by 30 and 15
                ' when GeneralInfo.UnitSystem is above 1. Z_offset is subtracted from Y and
                ' Y_offset is added to Z. Example: (30, 20, 5) becomes (30, -80, 55) in the first
                ' case.
                If OffsetElevationForViewing Then
                    Dim Y_offset As Double = 50.0#
                    Dim Z_offset As Double = 100.0#
                    If GeneralInfo.UnitSystem > 1 Then
                        Y_offset = 15.0#
                        Z_offset = 30.0#
                    End If
                    CP.Y -= Z_offset
                    CP.Z += Y_offset
                End If
                Return CP
            End Function

            ''' <summary>
            ''' Has each wale segment reconnect to matching nodes, passing the project and the
            ''' segment's own index. A Nothing list is a no-op.
            ''' </summary>
            Public Sub ReconnecAllMatchingNodeWalers()
                If WaleSegments Is Nothing Then Exit Sub
                For i = 0 To WaleSegments.Count - 1
                    Dim W As WaleSegment = WaleSegments(i)
                    W.ReconnectToMatchingNodeWalers(Me, i)
                Next
            End Sub

            ''' <summary>
            ''' Takes the name of every entry of the DesignSections array from index 0 to its upper
            ''' bound, in array order, so each list position equals the section index.
            ''' </summary>
            Public Function ListOfDesignSectionNames() As List(Of String)
                Dim Str As New List(Of String)
                For i = 0 To DesignSections.GetUpperBound(0)
                    Str.Add(DesignSections(i).Name)
                Next
                Return Str
            End Function
            ''' <summary>
            ''' Returns half the thickness of the wall section whose tag matches WL.SectionTag. It
            ''' uses W/2 for composite, rectangular concrete, facing-retaining and slurry walls, S/2
            ''' for diaphragm walls, and 0 for any other wall type or when no section matches.
            ''' Example: a slurry wall with W = 3 gives 1.5. The function has no As clause, so the
            ''' value comes back typed as Object.
            ''' </summary>
            Public Function WallItemOffset(ByRef WL As DeepExLink.WallItemDx)
                Dim WallOffset As Double = 0.0#
                Dim DS = Wall.ReturnFromTag(Me.WallSections, WL.SectionTag)
                If Not DS Is Nothing Then
                    Select Case DS.WallType
                        Case WallTypeOptions.Composite, WallTypeOptions.ConcreteRect, WallTypeOptions.FacingRetaining
                            WallOffset = DS.W / 2.0#
                        Case WallTypeOptions.Diaphragm
                            WallOffset = DS.S / 2.0#
                        Case WallTypeOptions.SlurryWall
                            WallOffset = DS.W / 2.0#
                    End Select
                End If
                Return WallOffset
            End Function


            ''' <summary>
            ''' Holds the same entries as ListOfDesignSectionNames, but each is prefixed with its
            ''' array index, e.g. "2: " followed by the name of DesignSections(2).
            ''' </summary>
            Public Function GenerateListOfDesignSectionsNames() As List(Of String)
                Dim ListOfSectionNames As New List(Of String)
                Dim IndexNumber As Integer = -1
                Dim UB = DesignSections.GetUpperBound(0)
                IndexNumber = 0
                While IndexNumber <= UB
                    ListOfSectionNames.Add(CStr(IndexNumber) + ": " + DesignSections(IndexNumber).Name)
                    IndexNumber += 1
                End While
                Return ListOfSectionNames
            End Function
            ''' <summary>
            ''' Returns the lowest elevation the model has to reach, as a whole number. It starts at
            ''' layer 1 of boring 1, so it needs at least two borings with at least two layers each.
            ''' It then lowers that value to the lowest node Z, the deepest wall segment tip, the
            ''' last layer of each boring and the lowest user Z of each type 1 perimeter surface.
            ''' </summary>
            Public Function ReturnProjectBottom(Optional ByVal OptExtendBottom As Boolean = True) As Double
                Dim MyBottom As Double = Borings(1).MyLayers(1).EL
                For Each mn In NODES
                    MyBottom = Math.Min(MyBottom, mn.Z)
                Next
                For Each mn In NODES_VAR
                    ' Each NODES_VAR node holds an array of Z values, and only its lowest one
                    ' counts.
                    MyBottom = Math.Min(MyBottom, Array_FindMin(mn.Z))
                Next
                Dim MyLayerDepth As Double
                Dim Xoffset As Double
                For Each PER In WallPerimeters
                    For Each SG In PER.SEGS
                        ' Each segment reaches below its end vertex by the base wall length at
                        ' that end, so wall tips rather than vertices set the bottom here.
                        MyBottom = Math.Min(MyBottom, SG.GetStartVertexDX(NODES, NODES_VAR, False, Me).Z - (SG.ReturnBaseWallLength(PER, DesignSections)))
                        MyBottom = Math.Min(MyBottom, SG.GetEndVertexDX(NODES, NODES_VAR, False).Z - (SG.ReturnBaseWallLengthEND(PER, DesignSections)))
                    Next
                Next
                ' Starts at index 1, the boring the initial value came from, so boring 0 is never
                ' read. Borings with a single layer are skipped.
                For i = 1 To Borings.Count - 1
                    If Borings(i).MyLayers.Count > 1 Then
                        MyBottom = Math.Min(MyBottom, Borings(i).MyLayers(Borings(i).MyLayers.Count - 1).EL)
                    End If
                Next
                MyLayerDepth = 0.0#
                For Each Surf In Surfaces3D
                    If Surf.UsePerimeter And Surf.Type = 1 Then
                        If Surf.UserZ Then
                            MyLayerDepth = Math.Max(MyLayerDepth, Surf.Zuser(0) - (Array_FindMin(Surf.Zuser)))
                            MyBottom = Math.Min(MyBottom, Array_FindMin(Surf.Zuser))

                        End If
                    End If
                Next
                Xoffset = 30.0#
                If GeneralInfo.UnitSystem > 1 Then
                    Xoffset = 10.0#
                End If
                ' With OptExtendBottom, the bottom is pushed 30 lower, or 10 lower when
                ' GeneralInfo.UnitSystem is above 1.
                If OptExtendBottom Then
                    MyBottom += -Xoffset
                End If

                ' Math.Round with 0 digits rounds halves to even. A bottom of -42.3, once extended
                ' to -72.3, becomes -72, and -72.5 also becomes -72.
                MyBottom = Math.Round(MyBottom, 0)
                Return MyBottom
            End Function

            ''' <summary>
            ''' Sets the FEM plan boundaries to the X-Y bounding box of NODES, widened on every side
            ''' by a margin Xa. Xa is 100 (40 when GeneralInfo.UnitSystem is above 1) or 2.5 times
            ''' the deepest user-defined perimeter surface, whichever is larger, rounded. Nothing
            ''' changes when NODES is empty, and NODES_VAR is not considered.
            ''' </summary>
            Public Sub AdjustFEMBoundariesForNodes()
                'found bug in the fem code where if 
                'all nodes are clusterd, then any extra pile is extruded 
                'very high.
                If NODES.Count = 0 Then Exit Sub
                ' The running sum, minimum and maximum all start from node 0, so the loop begins
                ' at index 1.
                Dim CP As NODE = NODES(0).Clone(False)
                Dim CPmin As NODE = NODES(0).Clone(False)
                Dim CPmax As NODE = NODES(0).Clone(False)
                For i = 1 To NODES.Count - 1
                    CP.X += NODES(i).X
                    CP.Y += NODES(i).Y
                    CPmin.X = Math.Min(CPmin.X, NODES(i).X)
                    CPmin.Y = Math.Min(CPmin.Y, NODES(i).Y)
                    CPmax.X = Math.Max(CPmax.X, NODES(i).X)
                    CPmax.Y = Math.Max(CPmax.Y, NODES(i).Y)
                Next
                CP.X = CP.X / NODES.Count
                CP.Y = CP.Y / NODES.Count
                Dim MyLayerDepth As Double = 0
                For Each Surf In Surfaces3D
                    If Surf.UsePerimeter And Surf.Type = 1 Then
                        If Surf.UserZ Then
                            ' A surface's depth is its first user Z minus its lowest user Z.
                            MyLayerDepth = Math.Max(MyLayerDepth, Surf.Zuser(0) - (Array_FindMin(Surf.Zuser)))

                        End If
                    End If
                Next
                Dim Xa As Double = 100.0#
                If GeneralInfo.UnitSystem > 1 Then
                    Xa = 40.0#
                End If
                ' Example: nodes spanning X from 0 to 60 and a surface 50 deep give Xa = max(100,
                ' 125) = 125, so Xmin = -125 and Xmax = 185.
                Xa = Math.Round(Math.Max(Xa, 2.5 * MyLayerDepth), 0)
                Me.FEM3D_modelproperties.Xmax = Math.Round(CPmax.X + Xa, 0)
                Me.FEM3D_modelproperties.Xmin = Math.Round(CPmin.X - Xa, 0)
                Me.FEM3D_modelproperties.Ymax = Math.Round(CPmax.Y + Xa, 0)
                Me.FEM3D_modelproperties.Ymin = Math.Round(CPmin.Y - Xa, 0)

            End Sub
            ''' <summary>
            ''' Merges near-coincident NODES in two passes, each confirmed by the user. The first
            ''' pass aligns the plan coordinates of nodes close in X-Y. The second pass runs
            ''' whatever the first answer was, on the coordinates as they then stand. It folds nodes
            ''' into one kept node, moves wall perimeter and Perimeter3D references to that node and
            ''' deletes the others. After both passes, X and Y are rounded and draw nodes are reset.
            ''' </summary>
            Public Sub MergeMatchingNodes()
                Dim bMergeNodes As Boolean = True
                Dim bMergeElevations As Boolean = True
                If bMergeNodes Then
                    Dim MyPairs As New List(Of PairItemSelection)
                    For j = 0 To NODES.Count - 1
                        Dim Z3match = NODES(j).FindMatchingPlanNodeIndexList(NODES, j, False, True)
                        If Not Z3match Is Nothing Then
                            If Z3match.Count > 0 Then
                                Dim PairBor As New PairItemSelection
                                PairBor.Index1 = j
                                PairBor.Index1Items = New List(Of Integer)
                                PairBor.Index1Items.AddRange(Z3match)
                                MyPairs.Add(PairBor)
                            End If
                        End If
                    Next
                    If MyPairs.Count > 0 Then
                        Dim strMerge As String = CStr(MyPairs.Count) + " nodes have very close plan coordinates. Would you like us to make their plan coordinates the same?"
                        Dim bMerge As Boolean = False
                        If MsgBox(strMerge, MsgBoxStyle.YesNo, ModMain.MyProgName + ": Matching points at x-y") = MsgBoxResult.Yes Then
                            bMerge = True
                        End If
                        If bMerge Then
                            ' Lower-indexed pairs win. If nodes 3 and 7 match each other, the pair
                            ' for 3 copies its X and Y onto node 7. It then sets the Index1 of the
                            ' pair for 7 to -1, so node 7 never copies its coordinates back onto
                            ' node 3.
                            For i = 0 To MyPairs.Count - 1
                                If MyPairs(i).Index1 < 0 Then Continue For
                                For j = 0 To MyPairs(i).Index1Items.Count - 1
                                    Dim iBor As Integer
                                    iBor = MyPairs(i).Index1Items(j)
                                    NODES(iBor).X = NODES(MyPairs(i).Index1).X
                                    NODES(iBor).Y = NODES(MyPairs(i).Index1).Y
                                    For k = 0 To MyPairs.Count - 1
                                        If k = i Then Continue For
                                        If MyPairs(k).Index1 = iBor Then
                                            MyPairs(k).Index1 = -1
                                            Exit For
                                        End If
                                    Next
                                Next
                                MyPairs(i).Index1 = -1
                            Next
                        End If
                    End If

                End If
                If bMergeElevations Then 'merge elevations
                    Dim MyPairs As New List(Of PairItemSelection)
                    For j = 0 To NODES.Count - 1
                        ' Builds pairs the same way as the first pass, with the two flags swapped.
                        ' The lists see the plan coordinates as already aligned by the first pass.
                        Dim Z3match = NODES(j).FindMatchingPlanNodeIndexList(NODES, j, True, False)
                        If Not Z3match Is Nothing Then
                            If Z3match.Count > 0 Then
                                Dim PairBor As New PairItemSelection
                                PairBor.Index1 = j
                                PairBor.Index1Items = New List(Of Integer)
                                PairBor.Index1Items.AddRange(Z3match)
                                MyPairs.Add(PairBor)
                            End If
                        End If
                    Next
                    If MyPairs.Count > 0 Then
                        Dim strMerge As String = CStr(MyPairs.Count) + " nodes very close elevations. Would you like us to merge these nodes?"
                        Dim bMerge As Boolean = False
                        If MsgBox(strMerge, MsgBoxStyle.YesNo, ModMain.MyProgName + ": Matching 3d points") = MsgBoxResult.Yes Then
                            bMerge = True
                        End If
                        If bMerge Then
                            ' Nodes are deleted only after the loop, and by tag, so the indices
                            ' held in MyPairs and passed to the rematch calls stay valid while the
                            ' loop runs.
                            Dim TagsForDelete As New List(Of String)
                            For i = 0 To MyPairs.Count - 1
                                If MyPairs(i).Index1 < 0 Then Continue For
                                For Each iBor As Integer In MyPairs(i).Index1Items
                                    For k = 0 To MyPairs.Count - 1
                                        If k = i Then Continue For
                                        If MyPairs(k).Index1 = iBor Then
                                            MyPairs(k).Index1 = -1
                                            Exit For
                                        End If
                                    Next
                                    ' References to the absorbed node iBor move to the kept node
                                    ' before deletion. A wall segment that ends up joining the
                                    ' kept node to itself is removed inside
                                    ' WallPerimeterRematchNodes.
                                    WallPerimeterRematchNodes(iBor, MyPairs(i).Index1)
                                    Perimeter3DrematchNodes(iBor, MyPairs(i).Index1)
                                    ' A node absorbed by several pairs adds its tag only once.
                                    If Not TagsForDelete.Contains(NODES(iBor).TAG) Then
                                        TagsForDelete.Add(NODES(iBor).TAG)
                                    End If
                                Next

                                MyPairs(i).Index1 = -1
                            Next
                            If TagsForDelete.Count > 0 Then
                                'note, this is very important because it takes into account
                                'all of our dependencies
                                NODE.DeleteNodesByTags(NODES, TagsForDelete)
                            End If
                        End If
                    End If
                End If
                'make sure this rounds to nearest 1/16th of an inch or better
                Dim nround = 4
                ' Rounding keeps 4 decimal places, e.g. 12.345678 becomes 12.3457.
                For Each mNode In NODES
                    mNode.X = Math.Round(mNode.X, nround)
                    mNode.Y = Math.Round(mNode.Y, nround)
                Next

                ' Called last, after merging and rounding have changed NODES.
                ResetStrutAnchorWalerDrawNodes()

            End Sub

            Public Sub SetAnchor3Dcoordinates()
                For Each Anc In Anchors3D
                    Anc.GetStartEndNodes(DesignSections, NODES, 0, WaleSegments, WallPerimeters, True, Me)
                Next
            End Sub

            ''' <summary>
            ''' Applies the rematch to every wall perimeter and passes each one's index, which
            ''' RemoveSegment3D needs.
            ''' </summary>
            Public Sub WallPerimeterRematchNodes(ByRef iNODE As Integer, ByRef iNODENEW As Integer)
                For iWP = 0 To WallPerimeters.Count - 1
                    WallPerimeterRematchNodes(iNODE, iNODENEW, WallPerimeters(iWP), iWP)
                Next
            End Sub

            ''' <summary>
            ''' Repoints each segment start or end of WP that refers to NODES (IsVAR False) with
            ''' index iNODE to iNODENEW instead. N1 and NodeTAG are updated together so the index
            ''' and the tag agree. Example: merging node 7 into node 3 turns a segment from 3 to 7
            ''' into one from 3 to 3, which the loop below removes.
            ''' </summary>
            Public Sub WallPerimeterRematchNodes(ByRef iNODE As Integer, ByRef iNODENEW As Integer,
                                                 ByRef WP As WallPerimeter,
                                                 ByRef iWP As Integer)
                Dim SegmentsForDelete As New List(Of Integer)
                Dim iSeg As Integer = -1
                For Each SEG In WP.SEGS
                    iSeg += 1
                    If SEG.StartPT.IsVAR = False And SEG.StartPT.N1 = iNODE Then
                        SEG.StartPT.N1 = iNODENEW
                        SEG.StartPT.NodeTAG = NODES(iNODENEW).TAG
                        If Not SegmentsForDelete.Contains(iSeg) Then SegmentsForDelete.Add(iSeg)
                    End If
                    If SEG.EndPT.IsVAR = False And SEG.EndPT.N1 = iNODE Then
                        SEG.EndPT.N1 = iNODENEW
                        SEG.EndPT.NodeTAG = NODES(iNODENEW).TAG
                        If Not SegmentsForDelete.Contains(iSeg) Then SegmentsForDelete.Add(iSeg)
                    End If
                Next
                ' Every segment whose start and end share N1 and node kind is removed, not only
                ' those just changed. Walking backward keeps the unvisited indices stable while
                ' segments are removed.
                iSeg = WP.SEGS.Count - 1
                While iSeg >= 0
                    If WP.SEGS(iSeg).StartPT.N1 = WP.SEGS(iSeg).EndPT.N1 And WP.SEGS(iSeg).StartPT.IsVAR = WP.SEGS(iSeg).EndPT.IsVAR Then
                        WP.RemoveSegment3D(iSeg, iWP, Me)
                    End If
                    iSeg = iSeg - 1
                End While

            End Sub

            ''' <summary>
            ''' Hands the same index change to each Perimeter3D, together with NODES.
            ''' </summary>
            Public Sub Perimeter3DrematchNodes(ByRef iNODE As Integer, ByRef iNODENEW As Integer)
                For Each Per In Perimeters3D
                    Per.rematchNodes(iNODE, iNODENEW, NODES)
                Next
            End Sub

            ''' <summary>
            ''' Works on each Perimeter3D that has points and has ReadjustForMatchingNodesEND set.
            ''' It finds the wall perimeters built only on it, meaning UsePerimeterOnly is set and
            ''' PER_Index equals its position. From each of these it removes a segment running from
            ''' the perimeter's first point to its last point. The backward scan removes the
            ''' highest-indexed such segment and stops, so at most one segment per wall perimeter
            ''' goes.
            ''' </summary>
            Public Sub Perimeter3DclearMatchingStartEndNodes()
                If Perimeters3D.Count = 0 Then Exit Sub
                Dim iPer As Integer = -1
                For Each per In Perimeters3D
                    ' Counts positions by hand because For Each gives no index, and PER_Index is
                    ' compared against this count.
                    iPer += 1
                    If per.PTS.Count > 0 Then
                        Dim PAS = per.PTS(0).clone
                        Dim PAE = per.PTS(per.PTS.Count - 1).clone
                        If per.ReadjustForMatchingNodesEND Then
                            'loop through the items
                            Dim iWPerim As Integer = -1
                            For Each ws In WallPerimeters
                                iWPerim += 1
                                If ws.UsePerimeterOnly = True And ws.PER_Index = iPer Then
                                    Dim iSeg As Integer
                                    For iSeg = ws.SEGS.Count - 1 To 0 Step -1
                                        If ws.SEGS(iSeg).EndPT.Matches(PAE) And ws.SEGS(iSeg).StartPT.Matches(PAS) Then
                                            ws.RemoveSegment3D(iSeg, iWPerim, Me)
                                            Exit For

                                        End If
                                    Next
                                End If

                            Next
                        End If
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Overwrites collections of P3 with clones of this project's for the category given in
            ''' ItemTypeToCopy. WaleStrutAnchors and AllStructures3d copy several lists at once.
            ''' RCSlabOption, WaleStruts_BeforeLoad and any value not listed change nothing.
            ''' ItemList is used only for design sections, and every other category ignores it.
            ''' </summary>
            Public Sub CopyItemToProject(ByRef P3 As Project3D_Deep, ByRef ItemTypeToCopy As Integer, Optional ByVal ItemList As List(Of Integer) = Nothing)
                Select Case ItemTypeToCopy 'enumCADItemType
                    Case enumCADItemType.DesignSection
                        If ItemList Is Nothing Then
                            CopyDesignSectionsToProject3d(P3)
                        Else
                            CopyDesignSectionsToProject3d_IfNumbersMatch(P3, ItemList)
                        End If
                    Case enumCADItemType.WallSection, enumCADItemType.WallSectionOption
                        CopyWallSectionsToProject3D(P3)
                    Case enumCADItemType.StrutSection, enumCADItemType.WaleSection
                        CopyStrutSectionsToProject3D(P3)
                    Case enumCADItemType.GroundAnchor, enumCADItemType.Tieback
                        TiebackCopyArray(Tiebacks, P3.Tiebacks)
                    Case enumCADItemType.BoringOption
                        Boring.CopyList(Borings, P3.Borings, True)
                    Case enumCADItemType.CrossSection
                        P3.GeoSections = CrossSectionPlan.CloneList(GeoSections, True)
                    Case enumCADItemType.SoilOption
                        Soil.CopyArray(Soils, P3.Soils, True, False)
                    Case enumCADItemType.WaleStrutOption
                        P3.TimberStrutSections = TimberSection.CloneList(TimberStrutSections)
                        P3.TimberWalerSections = TimberSection.CloneList(TimberWalerSections)
                    Case enumCADItemType.HydraulicStrutOption
                        P3.HydraulicStruts = HydraulicStrut.CloneList(HydraulicStruts)
                    Case enumCADItemType.HydraulicWalerOption
                        P3.HydraulicWalers = HydraulicWale.CloneList(HydraulicWalers)
                    Case enumCADItemType.SetOfNODES
                        P3.NODES = NODE.CloneList(NODES)
                    Case enumCADItemType.SetOfNODES_VAR
                        P3.NODES_VAR = NODE_VAR.CloneList(NODES_VAR)
                    Case enumCADItemType.PerimeterOption
                        P3.Perimeters3D = Perimeter3D.CloneList(Perimeters3D)
                    Case enumCADItemType.Surface3Options
                        P3.Surfaces3D = Surface3D.CloneList(Surfaces3D)
                    Case enumCADItemType.WallPerimeters
                        ' Wall perimeters and wale segments are cloned with this project passed
                        ' in, unlike the other lists.
                        P3.WallPerimeters = WallPerimeter.CloneList(WallPerimeters, Me)
                    Case enumCADItemType.WaleStrutAnchors
                        P3.Anchors3D = Anchor3D.CloneList(Anchors3D)
                        P3.Struts3D = Strut3DD.CloneList(Struts3D)
                        P3.WaleSegments = WaleSegment.CloneList(WaleSegments, Me)
                    Case enumCADItemType.Water3Options
                        P3.Water3D = Surface3D.CloneList(Water3D)
                    Case enumCADItemType.RCSlabOption
                        'do nothing
                    Case enumCADItemType.PropAfterLoad, enumCADItemType.AnchorAfterLoad
                        P3.Anchors3D = Anchor3D.CloneList(Anchors3D)
                    Case enumCADItemType.Building3Option
                        P3.Buildings = Building.CloneList(Buildings)
                    Case enumCADItemType.WaleStruts_BeforeLoad
                        'do nothing
                    Case enumCADItemType.UtilityLine
                        ' Keeps P3's existing list object and refills it with clones. The cases
                        ' below instead clear P3's old list and then replace it with a new one, so
                        ' any other reference to the old list sees it emptied.
                        P3.UtilityNetworks.Clear()
                        For Each U In UtilityNetworks
                            P3.UtilityNetworks.Add(U.Clone(True))
                        Next

                    Case enumCADItemType.Footing
                        P3.Footings = Footing.CloneList(Footings)

                    Case enumCADItemType.Surcharge3D
                        P3.UniformAreaSurcharges = UniformAreaSurcharge.CloneList(UniformAreaSurcharges)

                    Case enumCADItemType.StrutAfterLoad
                        P3.Struts3D = Strut3DD.CloneList(Struts3D)

                    Case enumCADItemType.WaleAfterLoad
                        P3.WaleSegments = WaleSegment.CloneList(WaleSegments, Me)
                    Case enumCADItemType.SteelConnection
                        P3.SteelConnections = SteelConnectionInstance.CloneList(SteelConnections)
                    Case enumCADItemType.AllStructures3d
                        P3.NODES = NODE.CloneList(NODES)
                        P3.NODES_VAR = NODE_VAR.CloneList(NODES_VAR)
                        P3.Surfaces3D = Surface3D.CloneList(Surfaces3D)
                        P3.WallPerimeters = WallPerimeter.CloneList(WallPerimeters, Me)
                        P3.WaleSegments = WaleSegment.CloneList(WaleSegments, Me)
                        P3.Anchors3D = Anchor3D.CloneList(Anchors3D)
                        P3.Struts3D = Strut3DD.CloneList(Struts3D)
                        P3.SteelConnections = SteelConnectionInstance.CloneList(SteelConnections)
                    Case enumCADItemType.SupportElements
                        P3.SupportElementGroups.Clear()
                        P3.SupportElementGroups = SupportElementGroup.CloneList(SupportElementGroups)
                    Case enumCADItemType.SoilZone3D
                        P3.SoilZones3D.Clear()
                        P3.SoilZones3D = SoilZone3D.CloneList(SoilZones3D)
                    Case enumCADItemType.WallSectionBasement 'basement wall
                        P3.BasementWalls.Clear()
                        P3.BasementWalls = BasementWall.CloneList(BasementWalls)
                End Select

            End Sub

        End Class


    End Module
End Namespace
