' Builds the wall parts of the 3D finite element model: lagging panels, wall elements, holes, soil
' interface perimeters and basement walls, each added to the shared walls list as FEslab3D slabs.
' It also adds spring connections between slabs. Slabs are linked by tag, so getComponent lookups
' and addSlabToSlabConnection calls only find slabs that are already in walls.
' FEslabs3DhaveMatchingJoints is the shared geometric test: two slabs count as joined when they
' share at least two plan-coincident joints. With the elevation option, the z ranges of those
' joints must also overlap. Geometry comes from Project3D and project nodes, and stage activity
' arrays run from stage 0 up to the given stage count.
Imports DeepExLinkCsharp
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D

    ''' <summary>
    ''' Links the lagging panels of SEG at one end (start if OptConnectStart, else end) to every
    ''' segment of WP found at that node. A neighbour modelled as a continuous wall is joined to its
    ''' whole FE slab. Otherwise, only neighbouring lagging panels that share an edge and an
    ''' overlapping elevation range are joined.
    ''' </summary>
    Public Sub AddLaggingWallItemsConnection(ByRef SEG As MOD_WallPerimeters.WallSegment,
                                             ByRef WP As MOD_WallPerimeters.WallPerimeter,
                                             ByRef iSEG As Integer,
                                             ByRef LagPANELS As List(Of PairItemSelection),
                                             ByVal OptConnectStart As Boolean,
                                             ByRef iwp As Integer)

        Dim wallperimeterLinks = New List(Of Integer)
        If OptConnectStart Then
            ' The node and its variable flag are taken from the chosen end of SEG, and iSEG is
            ' passed along with them to the perimeter lookup.
            wallperimeterLinks = WP.ReturnWallSegmentsConnectedToNodeIndxList(SEG.N1, SEG.IsVar1, iSEG)
        Else
            wallperimeterLinks = WP.ReturnWallSegmentsConnectedToNodeIndxList(SEG.N2, SEG.IsVar2, iSEG)
        End If

        ' No linked segments means a free wall end, so no connection is made.
        If wallperimeterLinks Is Nothing Then Return 'simple wall section not connected at this end
        If wallperimeterLinks.Count = 0 Then Return 'simple wall section not connected at this end

        'wall continuing
        Dim Wpiles = ReturnGenerericListMatchingWallTag(Wallpiles, SEG.Tag)
        Dim N0 As MOD_RC_Slab.Node3D = SEG.GetStartVertexNode3D(Project3D.NODES, Project3D.NODES_VAR)
        Dim N1 As MOD_RC_Slab.Node3D = SEG.GetEndVertexNode3D(Project3D.NODES, Project3D.NODES_VAR)
        Dim ListCase1 As List(Of FEslab3D) 'this is the first case with the lagging elements orientation as the pile wall 
        If OptConnectStart Then
            ' LagPANELS(iSEG) gives the slab index range in walls for this segment's lagging
            ' panels; only panels touching the end node in plan are kept.
            ListCase1 = ListOfLaggingPanelsMatchingNodePlan(N0, LagPANELS(iSEG))
        Else
            ListCase1 = ListOfLaggingPanelsMatchingNodePlan(N1, LagPANELS(iSEG))
        End If
        'get the hinge modifier 
        Dim WALL = project.ReturnWallSectionFromWallSegment(SEG, iwp)
        ' Default stiffness of 900000, used for both translation and rotation when no wall section
        ' is found for the segment.
        Dim kr As Double = 9000 * 100
        Dim dr As Double = 9000 * 100
        If WALL IsNot Nothing Then kr = WALL.ReturnKrWallConnections(project.GeneralInfo)

        ' Rotational stiffness is scaled up by 100 for this search-based variant, e.g. kr = 900000
        ' gives kset = 90000000; the Direct variant below passes kr unscaled.
        Dim kset As Double = kr * 100

        For Each iseg2 In wallperimeterLinks
            Dim SEG2 As MOD_WallPerimeters.WallSegment = WP.SEGS(iseg2)
            ' In the continuous model the neighbour is a single FE slab whose tag equals SEG2.Tag,
            ' so each end panel connects straight to it.
            If UseContinuousWallModelForWallSegment(SEG2, WP) Then
                Dim FEWALL2 As FEslab3D = getComponent(SEG2.Tag)

                For Each curslab In ListCase1
                    curslab.addSlabToSlabConnection(FEWALL2.tag, 2, dr, dr, dr, kset, kset, kset)
                Next
            Else
                Dim N0b As MOD_RC_Slab.Node3D = SEG2.GetStartVertexNode3D(Project3D.NODES, Project3D.NODES_VAR)
                Dim N1b As MOD_RC_Slab.Node3D = SEG2.GetEndVertexNode3D(Project3D.NODES, Project3D.NODES_VAR)
                Dim ListCase2 As List(Of FEslab3D) 'this is the second case with the lagging elements orientation as the pile wall 
                ' The neighbour's opposite end is used: when SEG's start meets the neighbour, the
                ' neighbour's end node is the shared point, and the reverse holds for SEG's end.
                If OptConnectStart Then
                    ListCase2 = ListOfLaggingPanelsMatchingNodePlan(N1b, LagPANELS(iseg2))
                Else
                    ListCase2 = ListOfLaggingPanelsMatchingNodePlan(N0b, LagPANELS(iseg2))
                End If

                If ListCase2 IsNot Nothing Then
                    For Each cursla1 In ListCase1
                        For Each cursla2 In ListCase2
                            ' A panel pair is joined only when it has two or more plan-matching
                            ' joints whose z ranges overlap, so panels that only touch at a corner
                            ' are not connected.
                            If FEslabs3DhaveMatchingJoints(cursla1, cursla2, True) Then
                                cursla1.addSlabToSlabConnection(cursla2.tag, 2, dr, dr, dr, kset, kset, kset)
                            End If
                        Next
                    Next
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same connection logic as AddLaggingWallItemsConnection, but for one given neighbour iSEG2
    ''' with no node search. Rotational stiffness is kr without the x100 factor.
    ''' </summary>
    Public Sub AddLaggingWallItemsConnectionDirect(ByRef SEG As MOD_WallPerimeters.WallSegment,
                                             ByRef WP As MOD_WallPerimeters.WallPerimeter,
                                             ByRef iSEG As Integer,
                                             ByRef LagPANELS As List(Of PairItemSelection),
                                             ByVal OptConnectStart As Boolean,
                                             ByRef iSEG2 As Integer,
                                             ByRef iwp As Integer)

        'wall continuing
        Dim Wpiles = ReturnGenerericListMatchingWallTag(Wallpiles, SEG.Tag)
        Dim N0 As MOD_RC_Slab.Node3D = SEG.GetStartVertexNode3D(Project3D.NODES, Project3D.NODES_VAR)
        Dim N1 As MOD_RC_Slab.Node3D = SEG.GetEndVertexNode3D(Project3D.NODES, Project3D.NODES_VAR)
        Dim ListCase1 As List(Of FEslab3D) 'this is the first case with the lagging elements orientation as the pile wall 
        If OptConnectStart Then
            ListCase1 = ListOfLaggingPanelsMatchingNodePlan(N0, LagPANELS(iSEG))
        Else
            ListCase1 = ListOfLaggingPanelsMatchingNodePlan(N1, LagPANELS(iSEG))
        End If
        'get the hinge modifier 
        Dim WALL = project.ReturnWallSectionFromWallSegment(SEG, iwp)
        Dim kr As Double = 9000 * 100
        Dim dr As Double = 9000 * 100
        If WALL IsNot Nothing Then kr = WALL.ReturnKrWallConnections(project.GeneralInfo)

        Dim SEG2 As MOD_WallPerimeters.WallSegment = WP.SEGS(iSEG2)
        If UseContinuousWallModelForWallSegment(SEG2, WP) Then
            Dim FEWALL2 As FEslab3D = getComponent(SEG2.Tag)

            For Each curslab In ListCase1
                curslab.addSlabToSlabConnection(FEWALL2.tag, 2, dr, dr, dr, kr, kr, kr)
            Next

        Else
            Dim N0b As MOD_RC_Slab.Node3D = SEG2.GetStartVertexNode3D(Project3D.NODES, Project3D.NODES_VAR)
            Dim N1b As MOD_RC_Slab.Node3D = SEG2.GetEndVertexNode3D(Project3D.NODES, Project3D.NODES_VAR)
            Dim ListCase2 As List(Of FEslab3D) 'this is the second case with the lagging elements orientation as the pile wall 
            If OptConnectStart Then
                ListCase2 = ListOfLaggingPanelsMatchingNodePlan(N1b, LagPANELS(iSEG2))
            Else
                ListCase2 = ListOfLaggingPanelsMatchingNodePlan(N0b, LagPANELS(iSEG2))
            End If

            If ListCase2 IsNot Nothing Then
                For Each cursla1 In ListCase1
                    For Each cursla2 In ListCase2
                        If FEslabs3DhaveMatchingJoints(cursla1, cursla2, True) Then
                            cursla1.addSlabToSlabConnection(cursla2.tag, 2, dr, dr, dr, kr, kr, kr)
                        End If
                    Next
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scans walls(Index1) through walls(Index2) inclusive and returns each slab with at least one
    ''' vertex coinciding with N3 in plan. It returns Nothing when either index is negative (no
    ''' panels), and an empty list when none match.
    ''' </summary>
    Public Function ListOfLaggingPanelsMatchingNodePlan(ByRef N3 As MOD_RC_Slab.Node3D, ByRef LagPanels As PairItemSelection) As List(Of FEslab3D)

        If LagPanels.Index1 < 0 Then Return Nothing
        If LagPanels.Index2 < 0 Then Return Nothing

        Dim CSLA = New List(Of FEslab3D)
        For slab_Id = LagPanels.Index1 To LagPanels.Index2
            Dim uborder = walls(slab_Id).xp.GetUpperBound(0)
            For iNode1 = 0 To uborder
                ' Elevation is copied too, but NodesMatchPlan is called in plan mode, so a vertex
                ' at any depth below or above N3 can match.
                Dim NC As New MOD_RC_Slab.Node3D With {.X = walls(slab_Id).xp(iNode1), .Y = walls(slab_Id).yp(iNode1), .Z = walls(slab_Id).zp(iNode1)}

                If NodesMatchPlan(N3, NC, True) Then
                    CSLA.Add(walls(slab_Id))
                    ' Leaves the vertex loop after the first match so a slab is added only once.
                    Exit For
                End If

            Next
        Next

        Return CSLA

    End Function

    ''' <summary>
    ''' Adds the W1 to W2 connection only when the two slabs share an edge with overlapping
    ''' elevations; otherwise nothing is added.
    ''' </summary>
    Public Sub AddConnectionToOverlappingFESLABS(ByRef W1 As FEslab3D, ByRef W2 As FEslab3D,
                                             ByRef connectionType As Integer,
                                             ByRef kx As Double, ByRef ky As Double, ByRef kz As Double,
                                             ByRef krx As Double, ByRef kry As Double, ByRef krz As Double)
        If FEslabs3DhaveMatchingJoints(W1, W2, True) = False Then Return
        W1.addSlabToSlabConnection(W2.tag, connectionType, kx, ky, kz, krx, kry, krz)

    End Sub
    ''' <summary>
    ''' Compares every vertex of W1 with every vertex of W2 in plan, collecting the index pairs that
    ''' coincide. Two or more pairs mean a shared edge. With OptOnlyIfElevationsOverlap, the z
    ''' ranges spanned by the matched joints on each slab must also overlap.
    ''' </summary>
    Public Function FEslabs3DhaveMatchingJoints(ByRef W1 As FEslab3D, ByRef W2 As FEslab3D, ByVal OptOnlyIfElevationsOverlap As Boolean) As Boolean
        'check if the line-1 elements have matching joints to line2
        Dim linkI1 As New List(Of Integer)
        Dim linkI2 As New List(Of Integer)
        'get a list of matching indexes
        'arrays include index of element 1 and its corresponding coincidence element 2
        For i1 = 0 To W1.xp.GetUpperBound(0)
            For i2 = 0 To W2.xp.GetUpperBound(0)
                Dim N1 As New MOD_RC_Slab.Node3D(W1.xp(i1), W1.yp(i1), W1.zp(i1))
                Dim N2 As New MOD_RC_Slab.Node3D(W2.xp(i2), W2.yp(i2), W2.zp(i2))
                If NodesMatchPlan(N1, N2, True) Then
                    linkI1.Add(i1)
                    linkI2.Add(i2)
                End If
            Next
        Next

        If OptOnlyIfElevationsOverlap Then
            ' Fewer than two plan matches cannot form a shared vertical edge.
            If linkI1.Count <= 1 Then Return False
            'if coincidence element 2 elevation overlaps  with  element2 elevation then add the connection
            Dim W2TOP = W2.zp(linkI2(0))
            Dim W2BOT = W2.zp(linkI2(0))
            For i = 0 To linkI2.Count - 1
                W2TOP = Math.Max(W2TOP, W2.zp(linkI2(i)))
                W2BOT = Math.Min(W2BOT, W2.zp(linkI2(i)))
            Next

            Dim W1TOP = W1.zp(linkI1(0))
            Dim W1BOT = W1.zp(linkI1(0))
            For i = 0 To linkI1.Count - 1
                W1TOP = Math.Max(W1TOP, W1.zp(linkI1(i)))
                W1BOT = Math.Min(W1BOT, W1.zp(linkI1(i)))
            Next

            ' W2 range lies within W1 range, ends inclusive, so equal ranges pass here.
            If W2TOP <= W1TOP And W2BOT >= W1BOT Then
                Return True
            Else
                ' W1 range lies strictly inside W2 range.
                If W2TOP > W1TOP And W2BOT < W1BOT Then
                    Return True
                Else
                    ' Partial overlaps use strict comparisons, so ranges that only touch are
                    ' rejected. Example: W1 from 0 to -5 and W2 from -5 to -10 fail every test and
                    ' return False; W1 from 0 to -10 and W2 from -5 to -15 pass because -10 lies
                    ' between -5 and -15.
                    If W1TOP < W2TOP And W1TOP > W2BOT Then Return True
                    If W1BOT < W2TOP And W1BOT > W2BOT Then Return True
                    If W2TOP < W1TOP And W2TOP > W1BOT Then Return True
                    If W2BOT < W1TOP And W2BOT > W1BOT Then Return True
                End If
            End If
            Return False
        Else
            ' Without the elevation check, any two plan-coincident joints are enough.
            If linkI1.Count > 1 Then Return True
            Return False
        End If

    End Function

    ''' <summary>
    ''' Turns every cut of the wall segment into an FEslabHole3D on wallFE, with global coordinates
    ''' and a per-stage activity flag.
    ''' </summary>
    Public Sub importHolesonWall(ByRef wallsegment As MOD_WallPerimeters.WallSegment, ByRef wallFE As FEslab3D)
        Dim Xp(), Yp(), Zp() As Double
        For iCut = 0 To wallsegment.Cuts.Count - 1
            Dim userCut = wallsegment.GenerateGlobalCutCoordinates(wallsegment.Cuts(iCut), project)
            'populate the stage condition from cut
            Dim holestageCon(Nstages) As Boolean
            For istage = 0 To Nstages
                Dim slabcond = wallsegment.Cuts(iCut).outer.ReturnItemStageCondition(istage)
                If slabcond IsNot Nothing Then
                    holestageCon(istage) = slabcond.ReturnIsActiveState(False)
                End If

            Next
            ' ReDim allocates fresh arrays for each cut, so holes added earlier keep their own
            ' coordinates and are not overwritten by the next cut.
            ReDim Xp(wallsegment.Cuts(iCut).outer.PER.PT.Count - 1)
            ReDim Yp(wallsegment.Cuts(iCut).outer.PER.PT.Count - 1)
            ReDim Zp(wallsegment.Cuts(iCut).outer.PER.PT.Count - 1)
            ' The point count comes from the outer perimeter, and userCut is read up to that
            ' count.
            For ic = 0 To wallsegment.Cuts(iCut).outer.PER.PT.Count - 1
                Xp(ic) = userCut(ic).X
                Yp(ic) = userCut(ic).Y
                Zp(ic) = userCut(ic).Z
            Next
            wallFE.SlabHoles.Add(New FEslabHole3D(Xp, Yp, Zp, holestageCon))
        Next

    End Sub


    ''' <summary>
    ''' Decides whether the perimeter gets a soil interface polygon. One or two segments cannot
    ''' enclose an area, so the flag is cleared. Otherwise the start vertex of each segment, in
    ''' segment order, becomes a corner of feperimeter.
    ''' </summary>
    Public Sub calculateRinterfaceOptions(ByRef useRinterface As Boolean, ByRef wallperimeter As MOD_WallPerimeters.WallPerimeter, ByRef feperimeter As FEperimeter3D)
        If wallperimeter.SEGS.Count = 1 Then
            useRinterface = False
            Exit Sub
        End If
        If wallperimeter.SEGS.Count = 2 Then
            useRinterface = False
            Exit Sub
        End If
        Dim ptsX(wallperimeter.SEGS.Count - 1) As Double
        Dim Ptsy(wallperimeter.SEGS.Count - 1) As Double
        Dim Ptsz(wallperimeter.SEGS.Count - 1) As Double
        For i = 0 To wallperimeter.SEGS.Count - 1
            Dim nstart = wallperimeter.SEGS(i).GetStartVertexDX(project.NODES, project.NODES_VAR, True, project)
            ptsX(i) = nstart.X
            Ptsy(i) = nstart.Y
            Ptsz(i) = nstart.Z
        Next
        feperimeter = New FEperimeter3D(ptsX, Ptsy, Ptsz)
        useRinterface = True


    End Sub

    ''' <summary>
    ''' Adds one rectangular FE slab per wall element of wseg. Each slab spans the segment's start
    ''' and end vertices in plan, from the element's Top to its Bottom. Its plate properties come
    ''' from the element's own wall section or the segment's main section.
    ''' </summary>
    Public Sub AddWallElement3DtoWallSegmentWalls(ByRef wseg As MOD_WallPerimeters.WallSegment, ByRef iWP As Integer, ByRef nST As Integer, ByRef tempUserCode As General_SoilCode, ByRef nodeID As Integer, ByRef useRinterface As Boolean, ByRef slabtags As List(Of String), ByRef interfacegroupName As String)
        If wseg.SEGS Is Nothing Then Return
        If wseg.SEGS.Count = 0 Then Return

        Dim N1 As NODE = wseg.GetStartVertexDX(project.NODES, project.NODES_VAR, True, project)
        Dim N2 As NODE = wseg.GetEndVertexDX(project.NODES, project.NODES_VAR, True)

        Dim L = Math.Sqrt((N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2 + (N2.Z - N1.Z) ^ 2)
        ' Mesh spacing for wall slabs is three times the reference slab size.
        Dim sectioncSpacing = 3 * project.FEM3D_modelproperties.cref_Slab
        For Each wall_element In wseg.SEGS

            Dim wseci = wseg.WallSectionIndex
            If wall_element.UseMainWallSection = False Then
                wseci = Wall.ReturnIndexFromTag(project.WallSections, wall_element.WallSectionTag)
                ' An element whose section tag is not found falls back to the segment's main
                ' section.
                If wseci < 0 Then wseci = wseg.WallSectionIndex
            End If
            Dim PLATINFO = Plate3DpropertyGenerator.GeneratePlate3DfromWallSection(project.WallSections(wseci), project.GeneralInfo, project, "")

            'add the stage condition from the data model to the FE input file
            Dim slab_stageCon(nST) As Boolean
            For istage = 0 To nST
                slab_stageCon(istage) = wall_element.StageManager.IsActive(istage)
            Next
            ' Corners run top N1, top N2, bottom N2, bottom N1, giving a closed loop around the
            ' vertical rectangle.
            Dim slabtoperimeter As New List(Of FEnode3D) From {
                        New FEnode3D(0, N1.X, N1.Y, wall_element.Top, 0),
                        New FEnode3D(0, N2.X, N2.Y, wall_element.Top, 0),
                        New FEnode3D(0, N2.X, N2.Y, wall_element.Bottom, 0),
                        New FEnode3D(0, N1.X, N1.Y, wall_element.Bottom, 0)
                    }
            ' An empty tag is replaced and written back to the data model element, so the slab can
            ' later be found by tag for connections and interface grouping.
            If wall_element.Tag = "" Then wall_element.Tag = MOD_WallPerimeters.WallElement3D.GetNextTag
            ' Local axes are vertical z and the horizontal unit vector along the segment,
            ' normalised by the 3D length L.
            walls.Add(New FEslab3D(wall_element.Tag, slabtoperimeter, PLATINFO.d, PLATINFO, sectioncSpacing, slab_stageCon, True, {0, 0, 1}, {(N2.X - N1.X) / L, (N2.Y - N1.Y) / L, 0}))
            ' Only slabs using the soil interface have their tags collected in slabtags.
            If useRinterface Then
                walls.Last.Use_R_soil_interface(interfacegroupName)
                slabtags.Add((wall_element.Tag))
            End If
            walls.Last.renumberSurfaceMeshOrder()

            ' Area loads of the segment are applied to the slab just added.
            ImportAreaLoadsToMainWallSegment(wseg, walls(walls.Count - 1), Nstages, tempUserCode, nodeID)
        Next
    End Sub

    ''' <summary>
    ''' Connects every wall element of seg1 to the overlapping wall elements of seg2 and, when
    ''' heights overlap, to seg2's main wall slab. Translational stiffness is fixed at 90000000 and
    ''' rotational stiffness is kRval. A link is added only when both FE slabs are found by tag.
    ''' </summary>
    Public Sub AddWallElementSideConnections(ByRef seg1 As MOD_WallPerimeters.WallSegment, ByRef seg2 As MOD_WallPerimeters.WallSegment, ByRef kRval As Double, ByRef iWP As Integer)
        For Each wallelement1 In seg1.SEGS
            ' Indexes into seg2.SEGS of elements whose extent overlaps this element.
            Dim iitems = wallelement1.ListOfOverlapItems(seg2.SEGS)
            Dim WEL = seg2.GetTopElevationStart(project, iWP)
            Dim WELB = seg2.GetBottomElevationStart(project, iWP)
            If wallelement1.ElementsOverlapSides(WEL, WELB) Then
                ' -1 stands for seg2's main wall, checked against seg2's top and bottom elevation
                ' at its start.
                iitems.Add(-1)
            End If
            Dim FEwall1 As FEslab3D = getComponent(wallelement1.Tag)
            If iitems.Count > 0 Then
                If FEwall1 IsNot Nothing Then
                    For Each iSec In iitems
                        Dim WTAG = ""
                        If iSec < 0 Then
                            WTAG = seg2.Tag
                        Else
                            ' A non-negative index selects a seg2 wall element, whose own tag
                            ' names its FE slab.
                            WTAG = seg2.SEGS(iSec).Tag
                        End If
                        If WTAG <> "" Then
                            Dim FEwall2 As FEslab3D = getComponent(WTAG)
                            If FEwall2 IsNot Nothing Then
                                FEwall1.addSlabToSlabConnection(WTAG, 2, 90000 * 1000, 90000 * 1000, 90000 * 1000, kRval, kRval, kRval)
                            End If
                        End If
                    Next
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same side-connection search as the overload above, but all six spring values come from the
    ''' user connection definition.
    ''' </summary>
    Public Sub AddWallElementSideConnections(ByRef seg1 As MOD_WallPerimeters.WallSegment, ByRef seg2 As MOD_WallPerimeters.WallSegment, ByRef UserFix As MOD_WallPerimeters.FEM3D_WallConnection, ByRef iWP As Integer)
        For Each wallelement1 In seg1.SEGS
            Dim iitems = wallelement1.ListOfOverlapItems(seg2.SEGS)
            Dim WEL = seg2.GetTopElevationStart(project, iWP)
            Dim WELB = seg2.GetBottomElevationStart(project, iWP)
            If wallelement1.ElementsOverlapSides(WEL, WELB) Then
                iitems.Add(-1)
            End If
            Dim FEwall1 As FEslab3D = getComponent(wallelement1.Tag)
            If iitems.Count > 0 Then
                If FEwall1 IsNot Nothing Then
                    For Each iSec In iitems
                        Dim WTAG = ""
                        If iSec < 0 Then
                            WTAG = seg2.Tag
                        Else
                            WTAG = seg2.SEGS(iSec).Tag
                        End If
                        If WTAG <> "" Then
                            Dim FEwall2 As FEslab3D = getComponent(WTAG)
                            If FEwall2 IsNot Nothing Then
                                FEwall1.addSlabToSlabConnection(WTAG, 2, UserFix.Kx, UserFix.Ky, UserFix.Kz, UserFix.KxROT, UserFix.kyROT, UserFix.KzROT)
                            End If
                        End If
                    Next
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Basement walls with no general connection type become standalone vertical slabs. The rest
    ''' are handled by ImportBasementWallConnectedToSlabs. Connections for the standalone slabs are
    ''' added in a second loop, after every standalone slab has been placed in walls.
    ''' </summary>
    Public Sub ImportBasementWalls(ByRef NodeID As Integer)

        If project.BasementWalls Is Nothing Then Return
        If project.BasementWalls.Count = 0 Then Return
        Dim kszConWall As Double = 90000 * 1000
        Dim kszConWall2 As Double = kszConWall
        Dim kxycon As Double = 5
        Dim Krcon As Double = 3000 * 100
        Dim TAG_CONNECTED As New List(Of String)
        Dim BaseWallSlabIndex = New List(Of Integer)
        Dim BaseWallIndex = New List(Of Integer)
        Dim iKwall As Integer = -1
        For Each kwall In project.BasementWalls
            ' iKwall keeps the position in project.BasementWalls so the second loop can find each
            ' wall's connectors again.
            iKwall += 1

            If kwall.ConnectionTypeGeneral = EnumConnectorItemLocation.None Then
                Dim K0n As New List(Of FEnode3D)
                K0n.Add(New FEnode3D(0, kwall.N1.X, kwall.N1.Y, kwall.ZBASE, 0))
                K0n.Add(New FEnode3D(0, kwall.N1.X, kwall.N1.Y, kwall.ZTOP, 0))
                K0n.Add(New FEnode3D(0, kwall.N2.X, kwall.N2.Y, kwall.ZTOP, 0))
                K0n.Add(New FEnode3D(0, kwall.N2.X, kwall.N2.Y, kwall.ZBASE, 0))

                ' One activity flag per stage, 0 to MaxNumberOfStages.
                Dim STAGE_element_exist(project.MaxNumberOfStages) As Boolean
                For istage = 0 To project.MaxNumberOfStages
                    STAGE_element_exist(istage) = kwall.IsActive(istage)
                Next
                ' Plate properties come from the wall thickness and the first concrete material of
                ' the project.
                Dim newPROP As Plate3Dproperties = Plate3DpropertyGenerator.GeneratePlateFromThicknessAndMaterial(kwall.THICK, project.Concrete(0), project.GeneralInfo)
                ' Plan length, used to make the horizontal local axis a unit vector.
                Dim L = Node_DistancePlan(kwall.N1, kwall.N2)
                Dim sectioncSpacing = 3 * project.FEM3D_modelproperties.cref_Slab
                walls.Add(New FEslab3D(kwall.TAG, K0n, newPROP.d, newPROP, sectioncSpacing, STAGE_element_exist, False, {0, 0, 1}, {(kwall.N2.X - kwall.N1.X) / L, (kwall.N2.Y - kwall.N1.Y) / L, 0}))
                BaseWallSlabIndex.Add(walls.Count - 1)
                BaseWallIndex.Add(iKwall)
            Else


                ImportBasementWallConnectedToSlabs(kwall, Nstages, NodeID)
            End If

        Next
        ' TAG_CONNECTED is shared across all walls and connector sides, so a pair of walls is
        ' joined only once.
        For iBasementWallConnection = 0 To BaseWallSlabIndex.Count - 1

            Dim basementwallconnection = project.BasementWalls(BaseWallIndex(iBasementWallConnection))
            Dim WallSlabelement = walls(BaseWallSlabIndex(iBasementWallConnection))
            'only the 4 joints for wall orientated i the plane not in plan
            BasementWallAddConnection(WallSlabelement, TAG_CONNECTED, basementwallconnection.ConnectionBot)
            BasementWallAddConnection(WallSlabelement, TAG_CONNECTED, basementwallconnection.ConnectionStart)
            BasementWallAddConnection(WallSlabelement, TAG_CONNECTED, basementwallconnection.ConnectionTop)
            BasementWallAddConnection(WallSlabelement, TAG_CONNECTED, basementwallconnection.ConnectionEnd)

        Next
    End Sub

    ''' <summary>
    ''' Resolves the connector to its item. If that item is a basement wall not yet joined to walli,
    ''' it adds a type 0 connection with translational stiffness 90000000 and rotational stiffness
    ''' 300000.
    ''' </summary>
    Public Sub BasementWallAddConnection(ByRef walli As FEslab3D, ByRef TAG_CONNECTED As List(Of String), ByRef o As Item3D_Connector)

        Dim krcon As Double = 3000 * 100
        Try
            Dim oItem = o.ReturnConnectedItem(project)
            Dim oItemSlab As MOD_BasementWall.BasementWall = oItem
            If oItemSlab IsNot Nothing Then
                Dim ok1 = walli.tag & "x" & oItemSlab.TAG
                Dim ok2 = oItemSlab.TAG & "x" & walli.tag
                ' Keys are stored in both orders. For walls BW1 and BW2, joining BW1 stores
                ' BW1xBW2 and BW2xBW1, so when BW2 is processed its key BW2xBW1 is found and no
                ' second link is made.
                If Not TAG_CONNECTED.Contains(ok1) And Not TAG_CONNECTED.Contains(ok2) Then
                    TAG_CONNECTED.Add(ok1)
                    TAG_CONNECTED.Add(ok2)
                    walli.addSlabToSlabConnection(oItemSlab.TAG, 0, 9 * (10 ^ 7), 9 * (10 ^ 7), 9 * (10 ^ 7), krcon, krcon, krcon)
                End If
            End If
        Catch ex As Exception


        End Try


    End Sub
End Class
End Namespace
