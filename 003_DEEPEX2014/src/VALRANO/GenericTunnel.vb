' Places a tunnel cross-section, held in local coordinates, at offset (xc, yc) inside a
' finite-element soil model and writes its stage-by-stage commands. AddinMesh feeds the area
' outlines to the meshGMSH mesh, using the density set by createMeshRefinement. After meshing,
' adjustinterface sorts soil nodes and elements into areas, CreateNodes duplicates soil nodes
' along each lining as 3-dof beam nodes, and CreateElements joins them with beams and builds
' filler elements. recordStage then writes deactivation, load, tie, pressure and contraction
' commands per stage, and the import routines read displacements and forces back in the same
' lining order. The lining arrays share one flat index given by mapEx or mapIn.
Namespace DEEPEX2014
''' <summary>
''' Mesh node coordinates are converted to section coordinates by subtracting xc and yc before
''' onPolyline, interiorPoint and inarc. Section points are shifted the other way by adding them, as
''' in adjustPointOnExLining and AddinMesh.
''' </summary>
Friend Class GenericTunnel
    Inherits tunnel
    ''' <summary>
    ''' Global position of the section's local origin. adjustNodesonRing, pressureOnsoiltriangle and
    ''' getangle also use it as the centre for radial directions.
    ''' </summary>
    Public xc, yc As Double

    ''' <summary>
    ''' Supplies the areas, the outline polysegmentEx, the user outline ExPolUser and the
    ''' controllable external and internal segments with their linings. The constructor replaces
    ''' this default instance with the one passed in.
    ''' </summary>
    Public TunnelSection As New genericTunnelSection
    ''' <summary>
    ''' Positions in mesh.segments of the area edges added by AddinMesh. meshFieldSegments turns the
    ''' still-active ones into segment ids.
    ''' </summary>
    Public segmentListTobeMeshed As New List(Of Integer)    ' temp vector with the list of segments that should be used in mesh refinementOnSegments
    ''' <summary>
    ''' Ids of mesh nodes that polysegmentEx.interiorPoint accepts with flags True, True. The code
    ''' indexes the shared node list with id - 1, so it relies on node ids starting at 1 and
    ''' matching list position.
    ''' </summary>
    Public InternalNodesAllTunnel As New List(Of Integer)  'along the whole tunnel
    ''' <summary>
    ''' Filled by getTomes. Entry (i, j) is true when node InternalNodesAllTunnel(i) passes
    ''' Areas(j).interiorPoint with flags True, False; recordsoil counts these entries per node.
    ''' </summary>
    Public AreaTomes(,) As Boolean  'sizes nodes on line X areas of tunnel
    ''' <summary>
    ''' One entry per InternalNodesAllTunnel node, true when polysegmentEx.interiorPoint with flags
    ''' True, False accepts it. recordsoil never deactivates such nodes through its shared-node
    ''' rule.
    ''' </summary>
    Public ExPerTomes() As Boolean
    ''' <summary>
    ''' For each area, copies of internal mesh nodes matching the area's vertices to four decimals,
    ''' in vertex order. They serve as the polygon for permeability boundaries and for soil loss.
    ''' </summary>
    Public AreaPerimeters() As List(Of FENode)  ' 1st index area of tunnel  2nd nodes on perimeter
    ''' <summary>
    ''' Per area, ids of tunnel nodes that Areas(i).interiorPoint accepts with flags False, True.
    ''' recordsoil deactivates them when the area's stage flags are set.
    ''' </summary>
    Public internalSoilNodes() As List(Of Integer) '1st index area , 2nd index nodes internal in the area
    ''' <summary>
    ''' Per area, the soil elements whose xc, yc point passes that area's interiorPoint test. These
    ''' are the source of filler element copies and of area deactivation.
    ''' </summary>
    Public internalSoilElements() As List(Of FEquadTriangle)  ' index area of tunnel
    ''' <summary>
    ''' Soil elements that failed an area test in getintenralSoilElements. pressureOnsoiltriangle
    ''' searches them for the element that owns a lining edge.
    ''' </summary>
    Public ExternalSoilElements As New List(Of FEquadTriangle)

    ''' <summary>
    ''' Indexed like mapEx. Per lining, holds the beam nodes made in CreateNodes at the same
    ''' coordinates as the contact nodes and in the same sorted order, so position j here pairs with
    ''' position j of liningcontactNodesEX.
    ''' </summary>
    Public liningNodesEX() As List(Of FENode)     'Internal Nodes Lining External Ring
    ''' <summary>
    ''' Per lining, copies (2 dofs) of soil nodes lying on the segment. Each keeps the soil node id
    ''' and the list is sorted by SortValue along the segment. deactivateSoilNode clears their
    ''' active flag.
    ''' </summary>
    Public liningcontactNodesEX() As List(Of FENode)
    ''' <summary>
    ''' Per lining, beams between consecutive lining nodes, plus a closing beam when the segment is
    ''' closed. Count therefore equals the node count exactly for closed linings.
    ''' </summary>
    Public liningElementsEX() As List(Of FEbeam)
    Public liningcontactelementsEX() As List(Of FEContactElement)

    ''' <summary>
    ''' Same roles as the EX arrays, but for the internal controllable segments and indexed like
    ''' mapIn.
    ''' </summary>
    Public liningNodesIN() As List(Of FENode)      'Internal Nodes Lining Internal Ring
    Public liningElementsIN() As List(Of FEbeam)
    Public liningcontactNodesIN() As List(Of FENode)
    Public liningcontactelementsIN() As List(Of FEContactElement)

    ''' <summary>
    ''' Entry k is {segment index, lining index}, and k is the flat index used by every IN array.
    ''' The constructor builds it in segment-then-lining order, the same order recordlinings uses
    ''' for activeIn.
    ''' </summary>
    Public mapIn As New List(Of Integer())    ' first index controlable segment  second currently active lining
    ''' <summary>
    ''' Same layout as mapIn, for ControlableSegmentsEx; k indexes the EX lining arrays.
    ''' </summary>
    Public mapEx As New List(Of Integer())    ' first index controlable segment  second currently active lining

    ''' <summary>
    ''' Per-stage code read by recordFlowStage. Only WaterBoundaries_closed and WaterBoundaries_perm
    ''' are tested there, and any other value writes nothing.
    ''' </summary>
    Public WaterBoundaries As Integer()   ' "closed", "given potential", "given permeability"
    ''' <summary>
    ''' Per-stage value written into each permeabilityBoundary line.
    ''' </summary>
    Public permeability As Double()
    Public Const WaterBoundaries_closed As Integer = 0
    Public Const WaterBoundaries_perm As Integer = 1

    ''' <summary>
    ''' Fillers, trains and point loads each add their own mesh geometry, nodes and stage records
    ''' through the calls in AddinMesh, CreateNodes and recordStage.
    ''' </summary>
    Public Fillers As New List(Of tunnelFillerFE)
    Public Trains As New List(Of tunnelTrainFE)
    Public PointLoads As New List(Of tunnelLoadFE)

    ''' <summary>
    ''' Stores the section and sizes the per-area and per-lining arrays. mapEx and mapIn get one
    ''' entry per lining of each controllable segment. Example: two external segments with one and
    ''' two linings give mapEx {0,0}, {1,0}, {1,1} and three lists per EX array. With no linings the
    ''' counts stay 0 and ReDim(-1) yields empty arrays, so the lining loops elsewhere do nothing.
    ''' </summary>
    Sub New(x As Double, y As Double, ByRef genericanalysissection As genericTunnelSection, Optional rigidinterface As Boolean = False, Optional percentageInterface As Double = 1)
        xc = x
        yc = y
        Me.TunnelSection = genericanalysissection
        Me.RigidInterface = True
        Me.percentageinterface = percentageInterface
        ' One slot per area. The lists themselves are created later in getinternalSoilNodes and
        ' getintenralSoilElements.
        ReDim internalSoilNodes(Me.TunnelSection.Areas.Count - 1)
        ReDim AreaPerimeters(Me.TunnelSection.Areas.Count - 1)

        ReDim internalSoilElements(Me.TunnelSection.Areas.Count - 1)

        Dim countEx As Integer = 0
        For i = 0 To Me.TunnelSection.ControlableSegmentsEx.Count - 1
            For j = 0 To Me.TunnelSection.ControlableSegmentsEx(i).linings.Count - 1
                countEx = countEx + 1
                Me.mapEx.Add({i, j})
            Next
        Next

        Dim countIn As Integer = 0
        For i = 0 To Me.TunnelSection.ControlableSegmentsIn.Count - 1
            For j = 0 To Me.TunnelSection.ControlableSegmentsIn(i).linings.Count - 1
                countIn = countIn + 1
                Me.mapIn.Add({i, j})
            Next
        Next
        ' Only the outer arrays are sized here. CreateNodes and CreateElements create the lists,
        ' so both must run before any record or import call.
        ReDim liningNodesEX(countEx - 1)
        ReDim liningcontactNodesEX(countEx - 1)   ' first index i of segment;  second j of nodes of each i-segment index element
        ReDim liningElementsEX(countEx - 1)

        ReDim liningNodesIN(countIn - 1)
        ReDim liningcontactNodesIN(countIn - 1)      ' first index i of segment;  second j of nodes of each i-segment index element
        ReDim liningElementsIN(countIn - 1)
    End Sub

    ''' <summary>
    ''' Both arrays are indexed by stage in recordFlowStage, so they need an entry for every stage
    ''' that is recorded.
    ''' </summary>
    Friend Overrides Sub addFlowBoundaries(ByRef boundaries() As Integer, ByRef permeability() As Double)
        WaterBoundaries = boundaries
        Me.permeability = permeability
    End Sub
    ''' <summary>
    ''' The filler's intersections are computed at once against polysegmentEx.n with the tunnel
    ''' offset, so the section must be set before fillers are added.
    ''' </summary>
    Friend Overrides Sub addFiller(ByRef matid As Integer, ByRef rho As Double, ByRef xcf As Double, ByRef ytop As Double, ByRef ybot As Double, ByRef theta As Double, ByRef thetabot As Double, ByRef isActive() As Boolean)
        Fillers.Add(New tunnelFillerFE(matid, rho, xcf, ytop, ybot, theta, thetabot, isActive))
        Fillers(Fillers.Count - 1).getIntersections(Me.TunnelSection.polysegmentEx.n, xc, yc)
    End Sub

    ''' <summary>
    ''' A train is moved onto the lining only when no filler exists yet, while addNodesTrains
    ''' decides by the filler count at node time. The two checks agree only when every filler is
    ''' added before any train.
    ''' </summary>
    Friend Overrides Sub addTrain(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef Fz() As Double, ByRef isActive() As Boolean)
        Trains.Add(New tunnelTrainFE(x1, y1, x2, y2, Fz, isActive))
        If Me.Fillers.Count = 0 Then
            Trains(Me.Trains.Count - 1).AdjustOnLining(Me.TunnelSection.polysegmentEx.n, xc, yc)
        End If

    End Sub

    ''' <summary>
    ''' Loads are always moved onto the outer lining here. This lets addNodesLoads find them among
    ''' the external lining nodes by coordinates rounded to six decimals.
    ''' </summary>
    Friend Overrides Sub addLoads(ByRef x As Double, ByRef z As Double, ByRef isleft As Boolean, ByRef Fx() As Double, ByRef isActive() As Boolean)
        PointLoads.Add(New tunnelLoadFE(x, z, isleft, Fx, isActive))
        PointLoads(PointLoads.Count - 1).AdjustOnLining(Me.TunnelSection.polysegmentEx.n, xc, yc)
    End Sub

    ''' <summary>
    ''' Moves (x, y) to the nearest point on any piece of polysegmentEx.n, shifted to global
    ''' coordinates. Each piece's clamped projection is compared and the strictly nearest wins, so
    ''' on a tie the earlier piece is kept. Example: pieces (0,0)-(2,0) and (2,0)-(2,2) with point
    ''' (3,1): the first gives (2,0) at 1.414, the second (2,1) at 1, so the point becomes (2,1).
    ''' </summary>
    Friend Overrides Sub adjustPointOnExLining(ByRef x As Double, ByRef y As Double)
        ' Starting distance: any point within 1e8 of a piece replaces it. With fewer than two
        ' entries in the list, no piece is tested and the point is returned unchanged.
        Dim dist As Double = 10 ^ 8
        Dim lasordist As Double = 1.0 * x
        Dim lastydist As Double = 1.0 * y

        ' Pieces run between consecutive entries, so Count - 2 is the last start index and no
        ' piece joins the last entry back to the first.
        For i = 0 To TunnelSection.polysegmentEx.n.Count - 2

            Dim xa = TunnelSection.polysegmentEx.n(i).x + xc
            Dim ya = TunnelSection.polysegmentEx.n(i).y + yc
            Dim xb = TunnelSection.polysegmentEx.n(i + 1).x + xc
            Dim yb = TunnelSection.polysegmentEx.n(i + 1).y + yc

            Dim xt As Double
            Dim yt As Double
            getProjectedPointOnLine(xa, ya, xb, yb, x, y, xt, yt)
            Dim distTemp = Math.Sqrt((xt - x) ^ 2 + ((yt - y) ^ 2))

            If distTemp < dist Then
                dist = distTemp
                lasordist = xt
                lastydist = yt

            End If

        Next

        x = lasordist
        y = lastydist

    End Sub


    ''' <summary>
    ''' Projects (xp, yp) onto the line through the two end points, clamps the result to the segment
    ''' and returns it in xtp, ytp. proj equals the dot product divided by lenAB, reached here
    ''' through cos * lenC. Example: segment (0,0)-(2,0) and point (3,1) give dot 6, lenAB 2 and
    ''' proj 3, so the raw point (3,0) is clamped to (2,0).
    ''' </summary>
    Public Sub getProjectedPointOnLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xp As Double, ByRef yp As Double, ByRef xtp As Double, ByRef ytp As Double)
        Dim A As Double = x2 - x1
        Dim B As Double = y2 - y1
        Dim C As Double = xp - x1
        Dim D As Double = yp - y1
        Dim dot As Double = A * C + B * D
        Dim lenAB As Double = Math.Sqrt(A ^ 2 + B ^ 2)
        Dim lenC As Double = Math.Sqrt(C ^ 2 + D ^ 2)
        Dim cos As Double = dot / (lenAB * lenC)
        Dim proj As Double = cos * lenC
        xtp = x1 + proj * A / lenAB
        ytp = y1 + proj * B / lenAB
        ' Clamping tests x first and tests y only when x is in range. For a vertical segment x
        ' never leaves its range, so the y tests do the clamping. The chosen end is the one on the
        ' side that overflows; for example, a raw x below both x values picks the end with the
        ' smaller x.
        If xtp > Math.Max(x1, x2) Then
            If x2 > x1 Then
                xtp = x2
                ytp = y2
            Else
                xtp = x1
                ytp = y1
            End If
        ElseIf xtp < Math.Min(x1, x2) Then
            If x1 > x2 Then
                xtp = x2
                ytp = y2
            Else
                xtp = x1
                ytp = y1
            End If

        ElseIf ytp > Math.Max(y1, y2) Then
            If y2 > y1 Then
                xtp = x2
                ytp = y2
            Else
                xtp = x1
                ytp = y1
            End If
        ElseIf ytp < Math.Min(y1, y2) Then
            If y2 < y1 Then
                xtp = x2
                ytp = y2
            Else
                xtp = x1
                ytp = y1
            End If

        End If


    End Sub


    ''' <summary>
    ''' Adds every area edge as a mesh segment. CheckIfExistingElseNewPoint reuses an existing point
    ''' where it finds one, so edges shared by neighbouring areas share end points. meshdensity must
    ''' already be set by createMeshRefinement. Fillers, trains and point loads then add their own
    ''' geometry at the same density.
    ''' </summary>
    Friend Overrides Sub AddinMesh(ByRef mesh As meshGMSH)
        For i = 0 To Me.TunnelSection.Areas.Count - 1
            ' Pairs vertex j with j + 1 and adds no edge from the last vertex back to the first. A
            ' closed area therefore needs its first vertex repeated at the end of its list.
            For j = 0 To Me.TunnelSection.Areas(i).n.Count - 2

                Dim n1 As Double = mesh.CheckIfExistingElseNewPoint(Me.TunnelSection.Areas(i).n(j).x + Me.xc, Me.TunnelSection.Areas(i).n(j).y + Me.yc, Me.meshdensity, True)
                Dim n2 As Double = mesh.CheckIfExistingElseNewPoint(Me.TunnelSection.Areas(i).n(j + 1).x + Me.xc, Me.TunnelSection.Areas(i).n(j + 1).y + Me.yc, Me.meshdensity, True)
                mesh.addsegment(New MeshSegment(mesh.points(n1), mesh.points(n2)))
                ' Records the position of the segment just added so meshFieldSegments can report
                ' it later.
                Me.segmentListTobeMeshed.Add(mesh.segments.Count - 1)


            Next
        Next

        For i = 0 To Fillers.Count - 1
            Fillers(i).AddinMesh(mesh, Me.meshdensity)
        Next

        For i = 0 To Trains.Count - 1
            Trains(i).AddinMesh(mesh, Me.meshdensity)
        Next

        For i = 0 To PointLoads.Count - 1
            PointLoads(i).AddinMesh(mesh, Me.meshdensity)
        Next


    End Sub

    Friend Overrides Sub createMeshRefinement(ByRef meshComp As Integer)
        ' Density is pi * Lmax / 3 divided by meshComp. Example: Lmax 6 and meshComp 4 give pi/2,
        ' about 1.571.
        Me.meshdensity = Math.PI * Me.TunnelSection.Lmax / 3 / meshComp

    End Sub
    ''' <summary>
    ''' Returns the ids of recorded area segments whose Active flag is still set. Inactive segments
    ''' are dropped, and the rest keep their order.
    ''' </summary>
    Friend Overrides Function meshFieldSegments(ByRef arcsegments As List(Of meshArcSegment), ByRef segments As List(Of MeshSegment))

        Dim newseg As New List(Of Integer)
        For i = 0 To Me.segmentListTobeMeshed.Count - 1
            If segments(Me.segmentListTobeMeshed(i)).Active Then
                ' The segment's own id is returned, not its position in the list.
                newseg.Add(segments(Me.segmentListTobeMeshed(i)).id)
            End If
        Next
        Return newseg
    End Function

    ''' <summary>
    ''' Builds the lining node sets. For each flat lining index, tunnel nodes lying on that segment
    ''' become contact nodes ordered along it, and each gets a new beam node with the next nodeid at
    ''' the same place, which is also appended to Nodes. Next, for arc points of ExPolUser, every
    ''' second external lining node is moved onto the arc and Nodes is updated to match. Filler,
    ''' train and load nodes are attached last. InternalNodesAllTunnel must already be filled by
    ''' adjustinterface.
    ''' </summary>
    Friend Overrides Sub CreateNodes(ByRef nodeid As Object, ByRef Nodes As Object)  ' Changes the model
        ' Contact and lining node lists are created for every external lining before any of them
        ' is filled.
        For i = 0 To liningNodesEX.Count - 1
            liningNodesEX(i) = New List(Of FENode)
            liningcontactNodesEX(i) = New List(Of FENode)
        Next
        For i = 0 To Me.InternalNodesAllTunnel.Count - 1

            ' Tunnel node ids start at 1, while Nodes is indexed from 0.
            Dim node1 As Integer = Me.InternalNodesAllTunnel(i) - 1
            For j = 0 To Me.liningcontactNodesEX.Count - 1
                ' Each lining of the same segment tests the same geometry, so linings that share a
                ' segment get identical contact lists. A result above -1 is used as the index of
                ' the polyline piece that holds the node.
                Dim para = Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(j)(0)).actualsegment.onPolyline(Nodes(node1).x - xc, Nodes(node1).y - yc)
                If para > -1 Then
                    liningcontactNodesEX(j).Add(New FENode(Nodes(node1).id, Nodes(node1).x, Nodes(node1).y, 2))

                    Dim Np = Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(j)(0)).actualsegment.n
                    ' Fraction of the piece covered from its start: the distance from Np(para)
                    ' divided by the piece length. SortValue = para + fraction orders nodes along
                    ' the whole polyline. Example: a node 1 from the start of piece 3, which is 4
                    ' long, gets 3.25.
                    Dim lvalue = Math.Sqrt(((Nodes(node1).x - xc) - Np(para).x) ^ 2 + ((Nodes(node1).y - yc) - Np(para).y) ^ 2) / Math.Sqrt((Np(para).x - Np(para + 1).x) ^ 2 + (Np(para).y - Np(para + 1).y) ^ 2)
                    Me.liningcontactNodesEX(j).Item(Me.liningcontactNodesEX(j).Count - 1).SortValue = para + lvalue
                End If



            Next

        Next


        For i = 0 To Me.liningcontactNodesEX.Count - 1
            ' Replaces the list with sorted copies in ascending SortValue. From here on, the
            ' contact list and the lining list built below share positions.
            Me.SortByvalueWithId(liningcontactNodesEX(i))
            For j = 0 To Me.liningcontactNodesEX(i).Count - 1
                ' Two separate FENode objects carry the same new id: one kept here and one
                ' appended to Nodes. Any later move of a lining node must also write the new
                ' coordinates into Nodes(id - 1).
                Me.liningNodesEX(i).Add(New FENode(nodeid, liningcontactNodesEX(i)(j).x, liningcontactNodesEX(i)(j).y, 3))

                Nodes.add(New FENode(nodeid, liningcontactNodesEX(i)(j).x, liningcontactNodesEX(i)(j).y, 3))
                ' Advanced for each new node; when CreateNodes returns it is the next free id.
                nodeid = nodeid + 1
            Next
        Next

        For i = 0 To liningNodesIN.Count - 1
            liningNodesIN(i) = New List(Of FENode)
            liningcontactNodesIN(i) = New List(Of FENode)
        Next
        ' Same steps for the internal linings. Their new ids follow directly after those of all
        ' external lining nodes.
        For i = 0 To Me.InternalNodesAllTunnel.Count - 1

            Dim node1 As Integer = Me.InternalNodesAllTunnel(i) - 1
            For j = 0 To Me.liningcontactNodesIN.Count - 1
                Dim para = Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(j)(0)).actualsegment.onPolyline(Nodes(node1).x - xc, Nodes(node1).y - yc)
                If para > -1 Then
                    liningcontactNodesIN(j).Add(New FENode(Nodes(node1).id, Nodes(node1).x, Nodes(node1).y, 2))

                    Dim Np = Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(j)(0)).actualsegment.n
                    Dim lvalue = Math.Sqrt(((Nodes(node1).x - xc) - Np(para).x) ^ 2 + ((Nodes(node1).y - yc) - Np(para).y) ^ 2) / Math.Sqrt((Np(para).x - Np(para + 1).x) ^ 2 + (Np(para).y - Np(para + 1).y) ^ 2)
                    Me.liningcontactNodesIN(j).Item(Me.liningcontactNodesIN(j).Count - 1).SortValue = para + lvalue
                End If
            Next


        Next


        For i = 0 To Me.liningcontactNodesIN.Count - 1
            Me.SortByvalueWithId(liningcontactNodesIN(i))
            For j = 0 To Me.liningcontactNodesIN(i).Count - 1
                Me.liningNodesIN(i).Add(New FENode(nodeid, liningcontactNodesIN(i)(j).x, liningcontactNodesIN(i)(j).y, 3))
                Nodes.add(New FENode(nodeid, liningcontactNodesIN(i)(j).x, liningcontactNodesIN(i)(j).y, 3))
                nodeid = nodeid + 1
            Next
        Next


        ' external part
        For k = 1 To Me.TunnelSection.ExPolUser.pointlist.Count - 1
            ' Only ExPolUser points of type 1 trigger the arc correction. The loop starts at 1, so
            ' pointlist(0) is never used as an arc, and each such arc is tried against every
            ' external lining.
            If Me.TunnelSection.ExPolUser.pointlist(k).type = 1 Then ' then need to change 
                For i = 0 To Me.liningNodesEX.Count - 1
                    ' Steps through node triples (j, j + 2, j + 1), treating each odd position as
                    ' lying between its even neighbours, as the corner and mid-edge nodes of the
                    ' quadratic triangles alternate. Example: nodes 0 to 6 give the triples
                    ' (0,2,1), (2,4,3) and (4,6,5).
                    For j = 0 To Me.liningNodesEX(i).Count - 3 Step 2
                        '  arcsegment,
                        '   node1,
                        '  node2,
                        '  node3 
                        Me.checkadjustonArc(Me.TunnelSection.ExPolUser.pointlist(k), Me.liningNodesEX(i)(j), Me.liningNodesEX(i)(j + 2), Me.liningNodesEX(i)(j + 1))
                        ' checkadjustonArc may have moved the lining node, so the copy in Nodes at
                        ' index id - 1 is given the same coordinates.
                        Nodes(Me.liningNodesEX(i)(j + 1).id - 1).x = Me.liningNodesEX(i)(j + 1).x
                        Nodes(Me.liningNodesEX(i)(j + 1).id - 1).y = Me.liningNodesEX(i)(j + 1).y
                    Next

                    Dim Np = Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).actualsegment.n
                    ' A closed segment starts and ends on the same point id. The last lining node
                    ' then sits between the second-to-last node and the first. Example: a closed
                    ' ring with nodes 0 to 7 uses the triple (6, 0, 7).
                    If Np(0).id = Np(Np.Count - 1).id Then         ' closed section
                        Me.checkadjustonArc(Me.TunnelSection.ExPolUser.pointlist(k), Me.liningNodesEX(i)(Me.liningNodesEX(i).Count - 2), Me.liningNodesEX(i)(0), Me.liningNodesEX(i)(Me.liningNodesEX(i).Count - 1))
                        Nodes(Me.liningNodesEX(i)(Me.liningNodesEX(i).Count - 1).id - 1).x = Me.liningNodesEX(i)(Me.liningNodesEX(i).Count - 1).x
                        Nodes(Me.liningNodesEX(i)(Me.liningNodesEX(i).Count - 1).id - 1).y = Me.liningNodesEX(i)(Me.liningNodesEX(i).Count - 1).y
                    End If

                Next
            End If
        Next
        ' nodes load train filler
        addNodesFiller(nodeid, Nodes)
        ' addNodesTrains needs the filler nodes made just before it, and both train and load
        ' matching need the lining nodes created above.
        addNodesTrains(nodeid, Nodes)
        addNodesLoads(nodeid, Nodes)
    End Sub

    ''' <summary>
    ''' First collects the positions of nodes inside polysegmentEx (flags False, True). Then, for
    ''' each filler, every such node inside it is duplicated with a new id and the same ndofs.
    ''' OriginalSoilNodes and the filler's Nodes are filled in step, so entry k of one matches entry
    ''' k of the other, which adjustNodes relies on. A node inside two fillers is duplicated once
    ''' for each.
    ''' </summary>
    Sub addNodesFiller(ByRef nodeid As Object, ByRef nodes As Object)
        Dim idx As New List(Of Integer)  ' indices of the nodes inside the tunnel
        For j As Integer = 0 To nodes.Count - 1
            Dim isin = TunnelSection.polysegmentEx.interiorPoint(nodes(j).x - Me.xc, nodes(j).y - Me.yc, False, True)

            If isin Then
                idx.Add(j)
            End If
        Next
        For j = 0 To Fillers.Count - 1
            Dim xl As New List(Of Double)
            Dim yl As New List(Of Double)
            ' The stored positions refer to the list as it was before any filler node was
            ' appended; appending does not shift them.
            For p = 0 To idx.Count - 1
                Dim node1 As Integer = idx(p)
                Dim isinside = Fillers(j).isInside(nodes(node1).x, nodes(node1).y)
                If isinside Then
                    ' OriginalSoilNodes keeps the soil id for adjustNodes, while the filler node
                    ' gets the new id.
                    Fillers(j).OriginalSoilNodes.Add(New FENode(nodes(node1).id, nodes(node1).x, nodes(node1).y, nodes(node1).ndofs))
                    Fillers(j).Nodes.Add(New FENode(nodeid, nodes(node1).x, nodes(node1).y, nodes(node1).ndofs))


                    ' A third FENode object with the new id and the same coordinates goes into the
                    ' global list.
                    nodes.add(New FENode(nodeid, nodes(node1).x, nodes(node1).y, nodes(node1).ndofs))
                    nodeid = nodeid + 1
                    xl.Add(nodes(node1).x)
                    yl.Add(nodes(node1).y)
                End If
            Next
        Next


    End Sub
    ''' <summary>
    ''' Links each train's end points xr(0), yr(0) and xr(1), yr(1) to existing nodes. Without
    ''' fillers it compares against lining nodes to six decimals; with fillers it compares exactly
    ''' against filler nodes. Exit For leaves only the innermost loop, so when an end point matches
    ''' in several linings or fillers, the last one found is kept. With no match, the train's node
    ''' stays as it was.
    ''' </summary>
    Sub addNodesTrains(ByRef nodeid As Object, ByRef nodes As Object)
        If Me.Fillers.Count = 0 Then
            For i = 0 To Trains.Count - 1
                For j = 0 To Me.liningNodesEX.Count - 1
                    For k = 0 To Me.liningNodesEX(j).Count - 1
                        ' Example: 1.2345674 and 1.2345671 both round to 1.234567 and therefore
                        ' match.
                        If Math.Round(Trains(i).xr(0), 6) = Math.Round(Me.liningNodesEX(j)(k).x, 6) And Math.Round(Trains(i).yr(0), 6) = Math.Round(Me.liningNodesEX(j)(k).y, 6) Then
                            Trains(i).node1 = Me.liningNodesEX(j)(k)
                            Exit For
                        End If
                    Next
                Next
            Next
            For i = 0 To Trains.Count - 1
                For j = 0 To Me.liningNodesEX.Count - 1
                    For k = 0 To Me.liningNodesEX(j).Count - 1
                        If Math.Round(Trains(i).xr(1), 6) = Math.Round(Me.liningNodesEX(j)(k).x, 6) And Math.Round(Trains(i).yr(1), 6) = Math.Round(Me.liningNodesEX(j)(k).y, 6) Then
                            Trains(i).node2 = Me.liningNodesEX(j)(k)
                            Exit For
                        End If
                    Next
                Next
            Next
        Else
            For i = 0 To Trains.Count - 1
                For j = 0 To Me.Fillers.Count - 1
                    For k = 0 To Me.Fillers(j).Nodes.Count - 1
                        ' Exact comparison: the train end point must equal the filler node
                        ' coordinates bit for bit.
                        If Trains(i).xr(0) = Me.Fillers(j).Nodes(k).x And Trains(i).yr(0) = Me.Fillers(j).Nodes(k).y Then
                            Trains(i).node1 = Me.Fillers(j).Nodes(k)
                            Exit For
                        End If
                    Next
                Next
            Next
            For i = 0 To Trains.Count - 1
                For j = 0 To Me.Fillers.Count - 1
                    For k = 0 To Me.Fillers(j).Nodes.Count - 1
                        If Trains(i).xr(1) = Me.Fillers(j).Nodes(k).x And Trains(i).yr(1) = Me.Fillers(j).Nodes(k).y Then
                            Trains(i).node2 = Me.Fillers(j).Nodes(k)
                            Exit For
                        End If
                    Next
                Next
            Next

        End If
    End Sub

    ''' <summary>
    ''' Same matching as the no-filler train case, against external lining nodes only and to six
    ''' decimals. The last matching lining wins.
    ''' </summary>
    Sub addNodesLoads(ByRef nodeid As Object, ByRef nodes As Object)
        For i = 0 To PointLoads.Count - 1
            For j = 0 To Me.liningNodesEX.Count - 1
                For k = 0 To Me.liningNodesEX(j).Count - 1
                    If Math.Round(PointLoads(i).x, 6) = Math.Round(Me.liningNodesEX(j)(k).x, 6) And Math.Round(PointLoads(i).y, 6) = Math.Round(Me.liningNodesEX(j)(k).y, 6) Then
                        PointLoads(i).node1 = Me.liningNodesEX(j)(k)
                        Exit For
                    End If
                Next
            Next

        Next

    End Sub

    ''' <summary>
    ''' Pushes each external lining node radially from (xc, yc) out or in to radius R, and copies
    ''' the move into Nodes(id - 1). Example: a node 3 right and 4 up of the centre (distance 5)
    ''' with R = 10 goes to 6 right and 8 up. Nodes already exactly at R are skipped. Contact nodes
    ''' and internal linings are not moved.
    ''' </summary>
    Friend Overrides Sub adjustNodesonRing(ByRef R As Double, ByRef Nodes As List(Of FENode))
        For i = 0 To liningNodesEX.Count - 1
            For j = 0 To Me.liningNodesEX(i).Count - 1

                ' Current distance of the node from the centre.
                Dim xa As Double = Math.Sqrt((Me.liningNodesEX(i)(j).x - xc) ^ 2 + (Me.liningNodesEX(i)(j).y - yc) ^ 2)
                If xa = R Then
                    Continue For
                End If

                Me.liningNodesEX(i)(j).x = (Me.liningNodesEX(i)(j).x - xc) * R / xa + xc
                Me.liningNodesEX(i)(j).y = (Me.liningNodesEX(i)(j).y - yc) * R / xa + yc

                Nodes(Me.liningNodesEX(i)(j).id - 1).x = Me.liningNodesEX(i)(j).x
                Nodes(Me.liningNodesEX(i)(j).id - 1).y = Me.liningNodesEX(i)(j).y

            Next
        Next
    End Sub

    ''' <summary>
    ''' When both p1 and p2 pass arc.inarc (in local coordinates), moves p3 to distance Rarc from
    ''' Xcarc, Ycarc along the ray through the midpoint of p1 and p2. Example: centre (0,0), Rarc 5,
    ''' p1 (5,0) and p2 (0,5) give midpoint (2.5,2.5), so p3 becomes (3.536,3.536) plus the offset.
    ''' Otherwise nothing changes. Only p3 is written.
    ''' </summary>
    Sub checkadjustonArc(ByRef arc As userSegment, ByRef p1 As FENode, ByRef p2 As FENode, ByRef p3 As FENode)
        If arc.inarc(p1.x - Me.xc, p1.y - Me.yc) Then
            If arc.inarc(p2.x - Me.xc, p2.y - Me.yc) Then

                Dim xa As Double = (p1.x - Me.xc + p2.x - Me.xc) / 2 - arc.Xcarc
                Dim ya As Double = (p1.y - Me.yc + p2.y - Me.yc) / 2 - arc.Ycarc
                p3.x = xa / Math.Sqrt((xa ^ 2 + ya ^ 2)) * arc.Rarc + arc.Xcarc + xc
                p3.y = ya / Math.Sqrt((xa ^ 2 + ya ^ 2)) * arc.Rarc + arc.Ycarc + yc

            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a beam between each pair of consecutive lining nodes, using the values of E(), A()
    ''' and I() from the lining that mapEx or mapIn points to, and numbers the beams from eleid. A
    ''' segment whose first and last points share an id also gets a beam from the last node back to
    ''' the first. A closed lining of m nodes thus has m beams and an open one m - 1; later code
    ''' uses this count equality as its closed test. Filler elements are numbered after all beams.
    ''' </summary>
    Friend Overrides Sub CreateElements(ByRef eleid As Integer)
        ' ring elements
        For i = 0 To liningElementsEX.Count - 1
            liningElementsEX(i) = New List(Of FEbeam)
        Next

        For i = 0 To Me.liningNodesEX.Count - 1
            ' Np is read only for the closed test below.
            Dim Np = Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).actualsegment.n
            Dim Iz As Double = Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings(Me.mapEx(i)(1)).I()
            Dim E As Double = Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings(Me.mapEx(i)(1)).E()
            Dim A As Double = Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings(Me.mapEx(i)(1)).A()
            For j = 0 To Me.liningNodesEX(i).Count - 2 Step 1
                liningElementsEX(i).Add(New FEbeam(eleid, liningNodesEX(i)(j).id, liningNodesEX(i)(j + 1).id, E, A, Iz))
                eleid = eleid + 1
            Next
            If Np(0).id = Np(Np.Count - 1).id Then         ' closed section
                liningElementsEX(i).Add(New FEbeam(eleid, liningNodesEX(i)(liningNodesEX(i).Count - 1).id, liningNodesEX(i)(0).id, E, A, Iz))
                eleid = eleid + 1
            End If
        Next

        For i = 0 To liningElementsIN.Count - 1
            liningElementsIN(i) = New List(Of FEbeam)
        Next

        For i = 0 To Me.liningNodesIN.Count - 1

            Dim Np = Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(i)(0)).actualsegment.n
            Dim Iz As Double = Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(i)(0)).linings(Me.mapIn(i)(1)).I()
            Dim E As Double = Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(i)(0)).linings(Me.mapIn(i)(1)).E()
            Dim A As Double = Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(i)(0)).linings(Me.mapIn(i)(1)).A()
            For j = 0 To Me.liningNodesIN(i).Count - 2 Step 1
                liningElementsIN(i).Add(New FEbeam(eleid, liningNodesIN(i)(j).id, liningNodesIN(i)(j + 1).id, E, A, Iz))
                eleid = eleid + 1
            Next
            If Np(0).id = Np(Np.Count - 1).id Then         ' closed section
                liningElementsIN(i).Add(New FEbeam(eleid, liningNodesIN(i)(liningNodesIN(i).Count - 1).id, liningNodesIN(i)(0).id, E, A, Iz))
                eleid = eleid + 1
            End If
        Next

        Me.CreateElementsFillers(eleid)
    End Sub
    Friend Overrides Sub CreateInterfaceElements(ByRef eleid, ByRef DS, ByRef Boring, ByRef mysoils)
    End Sub

    ''' <summary>
    ''' For each filler, copies every internal soil element whose xc, yc point lies inside it, and
    ''' gives the copy a new element id, the filler's material id and wy = -rho. Elements from all
    ''' areas are checked, and an element inside two fillers is copied once for each. adjustNodes
    ''' then points the copies at the filler's duplicated nodes.
    ''' </summary>
    Sub CreateElementsFillers(ByRef eleid As Integer)

        For i = 0 To Me.Fillers.Count - 1
            For j = 0 To Me.internalSoilElements.GetUpperBound(0)
                For k = 0 To Me.internalSoilElements(j).Count - 1
                    If Me.Fillers(i).isInside(Me.internalSoilElements(j)(k).xc, Me.internalSoilElements(j)(k).yc) Then
                        Me.Fillers(i).Elements.Add(Me.internalSoilElements(j)(k).copyme)
                        Me.Fillers(i).Elements(Me.Fillers(i).Elements.Count - 1).eleId = eleid
                        Me.Fillers(i).Elements(Me.Fillers(i).Elements.Count - 1).matId = Me.Fillers(i).matid
                        Me.Fillers(i).Elements(Me.Fillers(i).Elements.Count - 1).wy = -Me.Fillers(i).rho
                        eleid = eleid + 1
                    End If
                Next
            Next
        Next
        ' Skipped with no fillers, because adjustNodes reads the last filler's node list to size
        ' its table.
        If Me.Fillers.Count > 0 Then
            Me.adjustNodes()    ' this is used to adjust nodes inside the FILLER (in case of overlapping) to its original id.
        End If
    End Sub
    ''' <summary>
    ''' Maps each original soil node id to its filler duplicate, then rewrites the six node ids of
    ''' every filler element. Example: soil node 17 duplicated as 205 gives corrs(17) = 205, so any
    ''' of N1 to N6 with id 17 becomes 205. When a soil node lies in several fillers, the later
    ''' filler's entry overwrites the earlier one.
    ''' </summary>
    Sub adjustNodes()
        ' Sized by the id of the last node of the last filler, which is the largest id given out
        ' in addNodesFiller, because nodeid only grows there.
        Dim corrs(Me.Fillers(Me.Fillers.Count - 1).Nodes(Me.Fillers(Me.Fillers.Count - 1).Nodes.Count - 1).id) As Integer
        For j = 0 To corrs.GetUpperBound(0)
            corrs(j) = -1    ' NO CORRESONDING NODE
        Next
        For j = 0 To Me.Fillers.Count - 1
            For k = 0 To Me.Fillers(j).OriginalSoilNodes.Count - 1
                ' Entry k of OriginalSoilNodes and entry k of Nodes were added together in
                ' addNodesFiller, so they stand for the same point.
                corrs(Me.Fillers(j).OriginalSoilNodes(k).id) = Me.Fillers(j).Nodes(k).id
            Next
        Next
        For j = 0 To Me.Fillers.Count - 1
            For k = 0 To Me.Fillers(j).Elements.Count - 1
                If Not corrs(Me.Fillers(j).Elements(k).N1.id) = -1 Then
                    Me.Fillers(j).Elements(k).N1.id = corrs(Me.Fillers(j).Elements(k).N1.id)
                End If
                If Not corrs(Me.Fillers(j).Elements(k).N2.id) = -1 Then
                    Me.Fillers(j).Elements(k).N2.id = corrs(Me.Fillers(j).Elements(k).N2.id)
                End If
                If Not corrs(Me.Fillers(j).Elements(k).N3.id) = -1 Then
                    Me.Fillers(j).Elements(k).N3.id = corrs(Me.Fillers(j).Elements(k).N3.id)
                End If
                If Not corrs(Me.Fillers(j).Elements(k).N4.id) = -1 Then
                    Me.Fillers(j).Elements(k).N4.id = corrs(Me.Fillers(j).Elements(k).N4.id)
                End If
                If Not corrs(Me.Fillers(j).Elements(k).N5.id) = -1 Then
                    Me.Fillers(j).Elements(k).N5.id = corrs(Me.Fillers(j).Elements(k).N5.id)
                End If
                If Not corrs(Me.Fillers(j).Elements(k).N6.id) = -1 Then
                    Me.Fillers(j).Elements(k).N6.id = corrs(Me.Fillers(j).Elements(k).N6.id)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Writes lining beams first, external then internal, and then filler elements. importStress
    ''' reads one line per element in this same order.
    ''' </summary>
    Friend Overrides Sub record(ByVal outputFile As Object)
        For i = 0 To Me.liningElementsEX.Count - 1
            For j = 0 To Me.liningElementsEX(i).Count - 1
                Me.liningElementsEX(i)(j).record(outputFile)
            Next
        Next

        For i = 0 To Me.liningElementsIN.Count - 1
            For j = 0 To Me.liningElementsIN(i).Count - 1
                Me.liningElementsIN(i)(j).record(outputFile)
            Next
        Next

        If RigidInterface Then
        Else
        End If
        For i = 0 To Fillers.Count - 1
            For j = 0 To Fillers(i).Elements.Count - 1
                Fillers(i).Elements(j).record(outputFile)
            Next
        Next
    End Sub

    ''' <summary>
    ''' For an active tunnel, recordsoil must run before recordlinings. recordsoil clears the active
    ''' flag of contact nodes whose soil node it deactivates, and recordlinings skips ties for those
    ''' nodes. An inactive tunnel only deactivates its own lining and filler nodes and elements; the
    ''' soil areas are left alone.
    ''' </summary>
    Friend Overrides Sub recordStage(ByVal outputFile As Object, stg As Object)
        If Me.active Then

            Me.recordsoil(outputFile, stg)
            Me.recordlinings(outputFile, stg)
            Me.recordPressure(outputFile, stg)
            Me.recordContraction(outputFile, stg)
            Me.recordFiller(outputFile, stg)
            Me.recordTrains(outputFile, stg)
            Me.recordPointLoads(outputFile, stg)
            Me.recordStiffnessAdjustment(outputFile, stg)
        Else
            Me.deactivateAllNodes(outputFile)
            Me.deactivateAllElements(outputFile)
        End If
    End Sub

    ''' <summary>
    ''' Writes one EleDeactivate per external beam, internal beam and filler element.
    ''' </summary>
    Friend Sub deactivateAllElements(ByVal outputfile As Object)

        For i = 0 To Me.liningElementsEX.Count - 1
            For j = 0 To Me.liningElementsEX(i).Count - 1
                outputfile.WriteLine("EleDeactivate " & Me.liningElementsEX(i)(j).eleid)
            Next

        Next
        For i = 0 To Me.liningElementsIN.Count - 1
            For j = 0 To Me.liningElementsIN(i).Count - 1
                outputfile.WriteLine("EleDeactivate " & Me.liningElementsIN(i)(j).eleid)
            Next

        Next

        For i = 0 To Me.Fillers.Count - 1
            For j = 0 To Me.Fillers(i).Elements.Count - 1
                outputfile.WriteLine("EleDeactivate " & Me.Fillers(i).Elements(j).eleId)
            Next
        Next
    End Sub
    Friend Sub deactivateAllNodes(ByVal outputfile As Object)

        For i = 0 To Me.liningNodesEX.Count - 1
            For j = 0 To Me.liningNodesEX(i).Count - 1
                outputfile.WriteLine("NodeDeactivate " & Me.liningNodesEX(i)(j).id)
            Next
        Next

        For i = 0 To Me.liningNodesIN.Count - 1
            For j = 0 To Me.liningNodesIN(i).Count - 1
                outputfile.WriteLine("NodeDeactivate " & Me.liningNodesIN(i)(j).id)
            Next
        Next

        For i = 0 To Me.Fillers.Count - 1
            For j = 0 To Me.Fillers(i).Nodes.Count - 1
                outputfile.WriteLine("NodeDeactivate " & Me.Fillers(i).Nodes(j).id)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns True when eleid belongs to an area whose stage flags call for partial or full
    ''' deactivation in recordsoil. Both branches run the same linear scan, and ids outside every
    ''' such area give False.
    ''' </summary>
    Public Overrides Function IsDeactivatedEle(eleid As Integer, stg As Integer)

        For i = 0 To Me.TunnelSection.Areas.Count - 1
            If Me.TunnelSection.Areas(i).stg_HasPartialActivity(stg) Then ' if this area is deactivated for this stage
                For j = 0 To Me.internalSoilElements(i).Count - 1
                    If eleid = Me.internalSoilElements(i)(j).eleId Then
                        Return True
                    End If
                Next
            ElseIf Me.TunnelSection.Areas(i).stg_Activity(stg) Then
                For j = 0 To Me.internalSoilElements(i).Count - 1
                    If eleid = Me.internalSoilElements(i)(j).eleId Then
                        Return True
                    End If
                Next
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' An area flagged as partial gets NodeDeactivate for its internal nodes and
    ''' ElePartialDeactivate with the percentage turned into a fraction (40 becomes 0.4). A fully
    ''' flagged area gets NodeDeactivate and EleDeactivate. Each deactivated node is also cleared in
    ''' the lining contact lists.
    ''' </summary>
    Sub recordsoil(outputfile As Object, stg As Object)
        ' RECORDS THE SOIL
        For i = 0 To Me.TunnelSection.Areas.Count - 1
            If Me.TunnelSection.Areas(i).stg_HasPartialActivity(stg) Then ' if this area is deactivated for this stage
                'partially deactive the elements of the excavated area
                Dim perc As Double = Me.TunnelSection.Areas(i).stg_PartialActivity(stg) / 100
                For j = 0 To Me.internalSoilNodes(i).Count - 1
                    Me.deactivateSoilNode(Me.internalSoilNodes(i)(j))
                    outputfile.WriteLine("NodeDeactivate " & Me.internalSoilNodes(i)(j))
                Next
                For j = 0 To Me.internalSoilElements(i).Count - 1
                    ' Only the elements get the fraction; the area's internal nodes are fully
                    ' deactivated even in the partial case.
                    outputfile.WriteLine("ElePartialDeactivate " & Me.internalSoilElements(i)(j).eleId & " " & perc)
                Next
            ElseIf Me.TunnelSection.Areas(i).stg_Activity(stg) Then
                'disactivat all elements
                For j = 0 To Me.internalSoilNodes(i).Count - 1
                    Me.deactivateSoilNode(Me.internalSoilNodes(i)(j))
                    outputfile.WriteLine("NodeDeactivate " & Me.internalSoilNodes(i)(j))
                Next

                For j = 0 To Me.internalSoilElements(i).Count - 1
                    outputfile.WriteLine("EleDeactivate " & Me.internalSoilElements(i)(j).eleId)
                Next

            End If

        Next

        ' Second pass: a node that AreaTomes places in more than one area is deactivated when all
        ' of those areas are flagged this stage, unless ExPerTomes marks it. Example: a node in
        ' areas 0 and 1 with both flagged gives countn = countna = 2; with only area 0 flagged,
        ' countna is 1 and the node stays. A node in just one area never passes this test.
        For i = 0 To Me.InternalNodesAllTunnel.Count - 1
            Dim countn As Integer = 0
            Dim countna As Integer = 0

            For j = 0 To Me.TunnelSection.Areas.Count - 1
                If Me.AreaTomes(i, j) Then
                    countn = countn + 1
                    If (Me.TunnelSection.Areas(j).stg_Activity(stg) Or Me.TunnelSection.Areas(j).stg_HasPartialActivity(stg)) Then
                        countna = countna + 1
                    End If
                End If
            Next
            If countn > 1 And countn = countna Then
                If Not Me.ExPerTomes(i) Then
                    Me.deactivateSoilNode(Me.InternalNodesAllTunnel(i))
                    outputfile.WriteLine("NodeDeactivate " & Me.InternalNodesAllTunnel(i))
                End If
            End If
        Next

    End Sub
    Sub recordFiller(outputFile As Object, stg As Object)
        For i = 0 To Me.Fillers.Count - 1
            Me.Fillers(i).record(outputFile, stg)
        Next


    End Sub
    Sub recordTrains(outputFile As Object, stg As Object)
        For i = 0 To Me.Trains.Count - 1
            Me.Trains(i).record(outputFile, stg)
        Next
    End Sub
    Sub recordPointLoads(outputFile As Object, stg As Object)
        For i = 0 To Me.PointLoads.Count - 1
            Me.PointLoads(i).record(outputFile, stg)
        Next
    End Sub
    ''' <summary>
    ''' For each external lining whose factor this stage is not 1, writes changeStiffness for each
    ''' of its beams with the factor times E(). Example: factor 0.5 and E() of 30000 give 15000.
    ''' Internal linings are not adjusted here.
    ''' </summary>
    Sub recordStiffnessAdjustment(outputFile As Object, stg As Object)

        For i = 0 To Me.liningElementsEX.Count - 1
            If Not Me.TunnelSection.ControlableSegmentsEx(mapEx(i)(0)).linings(mapEx(i)(1)).stg_StiffnessAdjust(stg) = 1 Then
                Dim prop = Me.TunnelSection.ControlableSegmentsEx(mapEx(i)(0)).linings(mapEx(i)(1)).stg_StiffnessAdjust(stg)
                For j = 0 To Me.liningElementsEX(i).Count - 1
                    outputFile.WriteLine("changeStiffness " & Me.liningElementsEX(i)(j).eleid & " " & (prop * Me.TunnelSection.ControlableSegmentsEx(mapEx(i)(0)).linings(mapEx(i)(1)).E()))

                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears the active flag of every contact node copy with this soil id, in external and
    ''' internal linings alike. A soil node on several linings is cleared in all of them.
    ''' </summary>
    Sub deactivateSoilNode(ByRef id As Integer)
        For i = 0 To Me.liningcontactNodesEX.Count - 1

            For j = 0 To Me.liningcontactNodesEX(i).Count - 1
                If id = Me.liningcontactNodesEX(i)(j).id Then
                    Me.liningcontactNodesEX(i)(j).active = False
                End If
            Next

        Next

        For i = 0 To Me.liningcontactNodesIN.Count - 1

            For j = 0 To Me.liningcontactNodesIN(i).Count - 1
                If id = Me.liningcontactNodesIN(i)(j).id Then
                    Me.liningcontactNodesIN(i)(j).active = False
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' For each lining: when inactive, its nodes and beams are deactivated. When active, an
    ''' external lining gets its self-weight as nodal loads, and with RigidInterface each active
    ''' contact node is tied to the lining node at the same position with equalDof ... 2.
    ''' Afterwards, active linings whose contact lists start or end on the same soil node have those
    ''' lining end nodes tied with equalDof ... 3.
    ''' </summary>
    Sub recordlinings(ByVal outputfile As Object, ByVal stg As Object)
        For i = 0 To Me.liningNodesEX.Count - 1
            ' For linings a false stg_Activity leads to deactivation, whereas for areas in
            ' recordsoil a true one does.
            If Not Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings(Me.mapEx(i)(1)).stg_Activity(stg) Then
                'disactivate the elements of the lining
                For j = 0 To Me.liningNodesEX(i).Count - 1
                    outputfile.WriteLine("NodeDeactivate " & Me.liningNodesEX(i)(j).id)
                Next
                For j = 0 To Me.liningElementsEX(i).Count - 1
                    outputfile.WriteLine("EleDeactivate " & Me.liningElementsEX(i)(j).eleid)
                Next

            Else
                'activate the elements of the lining
                ' they are activated by default , however gravity loads should be turned off
                For j = 0 To Me.liningNodesEX(i).Count - 2
                    ' Each piece carries -Weight() times its length, split evenly between its two
                    ' nodes in the second load component. Example: Weight 25 and length 0.4 give
                    ' -10, so -5 at each end. An inner node gets one line from each neighbouring
                    ' piece.
                    Dim w As Double = -TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings(Me.mapEx(i)(1)).Weight() * Math.Sqrt((Me.liningNodesEX(i)(j + 1).x - Me.liningNodesEX(i)(j).x) ^ 2 + (Me.liningNodesEX(i)(j + 1).y - Me.liningNodesEX(i)(j).y) ^ 2)
                    outputfile.WriteLine("pointload " & Me.liningNodesEX(i)(j).id & " " & 0 & " " & w / 2 & "  0 ")
                    outputfile.WriteLine("pointload " & Me.liningNodesEX(i)(j + 1).id & " " & 0 & " " & w / 2 & "  0 ")
                Next

                ' Equal node and beam counts mark a closed lining, and the closing piece from the
                ' last node to the first is loaded the same way.
                If Me.liningNodesEX(i).Count = Me.liningElementsEX(i).Count Then
                    Dim w As Double = -TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings(Me.mapEx(i)(1)).Weight() * Math.Sqrt((Me.liningNodesEX(i)(0).x - Me.liningNodesEX(i).Last.x) ^ 2 + (Me.liningNodesEX(i)(0).y - Me.liningNodesEX(i).Last.y) ^ 2)
                    outputfile.WriteLine("pointload " & Me.liningNodesEX(i)(0).id & " " & 0 & " " & w / 2 & "  0 ")
                    outputfile.WriteLine("pointload " & Me.liningNodesEX(i).Last.id & " " & 0 & " " & w / 2 & "  0 ")

                End If

                ' when the lining should have behaved fully rigid  
                If Me.RigidInterface Then
                    ' Contact nodes cleared by deactivateSoilNode earlier in this stage get no
                    ' tie.
                    For j = 0 To Me.liningcontactNodesEX(i).Count - 1
                        If Me.liningcontactNodesEX(i)(j).active Then
                            ' Positions match because the contact and lining lists were filled
                            ' together in CreateNodes.
                            outputfile.WriteLine("equalDof " & Me.liningcontactNodesEX(i)(j).id & " " & Me.liningNodesEX(i)(j).id & " 2")
                        End If
                    Next
                Else
                End If
            End If
        Next

        For i = 0 To Me.liningNodesIN.Count - 1

            If Not Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(i)(0)).linings(Me.mapIn(i)(1)).stg_Activity(stg) Then
                'disactivate the elements of the lining
                For j = 0 To Me.liningNodesIN(i).Count - 1
                    outputfile.WriteLine("NodeDeactivate " & Me.liningNodesIN(i)(j).id)
                Next
                For j = 0 To Me.liningElementsIN(i).Count - 1
                    outputfile.WriteLine("EleDeactivate " & Me.liningElementsIN(i)(j).eleid)
                Next

            Else
                ' when the lining should have behaved fully rigid  
                If Me.RigidInterface Then
                    ' Internal linings get the same contact ties but no self-weight loads.
                    For j = 0 To Me.liningcontactNodesIN(i).Count - 1
                        If Me.liningcontactNodesIN(i)(j).active Then
                            outputfile.WriteLine("equalDof " & Me.liningcontactNodesIN(i)(j).id & " " & Me.liningNodesIN(i)(j).id & " 2")
                        End If
                    Next
                Else
                End If
            End If
        Next

        ' Rebuilt in the constructor's segment-then-lining order, so activeEx(k) belongs to flat
        ' lining k.
        Dim activeEx(Me.liningElementsEX.Count - 1) As Boolean
        Dim count As Integer = 0
        For i = 0 To Me.TunnelSection.ControlableSegmentsEx.Count - 1
            For j = 0 To Me.TunnelSection.ControlableSegmentsEx(i).linings.Count - 1
                If Not Me.TunnelSection.ControlableSegmentsEx(i).linings(j).stg_Activity(stg) Then
                    activeEx(count) = False
                Else
                    activeEx(count) = True
                End If
                count = count + 1
            Next
        Next
        Dim activeIn(Me.liningElementsIN.Count - 1) As Boolean
        count = 0
        For i = 0 To Me.TunnelSection.ControlableSegmentsIn.Count - 1
            For j = 0 To Me.TunnelSection.ControlableSegmentsIn(i).linings.Count - 1
                If Not Me.TunnelSection.ControlableSegmentsIn(i).linings(j).stg_Activity(stg) Then
                    activeIn(count) = False
                Else
                    activeIn(count) = True
                End If
                count = count + 1
            Next
        Next
        ' rigid connections of external segments
        For i = 0 To Me.liningElementsEX.Count - 1
            ' j starts at i, so each unordered pair is checked once. Two linings of the same
            ' segment have identical contact lists, so when both are active their first nodes and
            ' their last nodes are tied. Example: lining 0 ending on soil node 57 and lining 2
            ' starting on 57 give equalDof (last node of 0) (first node of 2) 3.
            For j = i To Me.liningElementsEX.Count - 1
                If Not i = j And (activeEx(i) And activeEx(j)) Then
                    ' Be carefull , not to add the same node twice
                    If liningcontactNodesEX(i)(0).id = liningcontactNodesEX(j)(0).id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesEX(i)(0).id & " " & liningNodesEX(j)(0).id & " 3")
                    End If
                    If liningcontactNodesEX(i)(0).id = liningcontactNodesEX(j).Last.id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesEX(i)(0).id & " " & liningNodesEX(j).Last.id & " 3")
                    End If

                    If liningcontactNodesEX(i).Last.id = liningcontactNodesEX(j).Last.id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesEX(i).Last.id & " " & liningNodesEX(j).Last.id & " 3")
                    End If

                    If liningcontactNodesEX(i).Last.id = liningcontactNodesEX(j)(0).id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesEX(i).Last.id & " " & liningNodesEX(j)(0).id & " 3")
                    End If


                End If
            Next

            ' Every active external lining is also checked against every active internal lining,
            ' and end nodes sitting on the same soil node are tied.
            For j = 0 To Me.liningElementsIN.Count - 1
                If activeEx(i) And activeIn(j) Then
                    ' Be carefull , not to add the same node twice
                    If liningcontactNodesEX(i)(0).id = liningcontactNodesIN(j)(0).id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesEX(i)(0).id & " " & liningNodesIN(j)(0).id & " 3")
                    End If
                    If liningcontactNodesEX(i)(0).id = liningcontactNodesIN(j).Last.id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesEX(i)(0).id & " " & liningNodesIN(j).Last.id & " 3")
                    End If

                    If liningcontactNodesEX(i).Last.id = liningcontactNodesIN(j).Last.id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesEX(i).Last.id & " " & liningNodesIN(j).Last.id & " 3")
                    End If

                    If liningcontactNodesEX(i).Last.id = liningcontactNodesIN(j)(0).id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesEX(i).Last.id & " " & liningNodesIN(j)(0).id & " 3")
                    End If


                End If
            Next
        Next

        For i = 0 To Me.liningElementsIN.Count - 1  ' rigid connections of internal segments
            For j = i To Me.liningElementsIN.Count - 1
                If Not i = j And (activeIn(i) And activeIn(j)) Then
                    ' Be carefull , not to add the same node twice
                    If liningcontactNodesIN(i)(0).id = liningcontactNodesIN(j)(0).id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesIN(i)(0).id & " " & liningNodesIN(j)(0).id & " 3")
                    End If
                    If liningcontactNodesIN(i)(0).id = liningcontactNodesIN(j).Last.id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesIN(i)(0).id & " " & liningNodesIN(j).Last.id & " 3")
                    End If

                    If liningcontactNodesIN(i).Last.id = liningcontactNodesIN(j).Last.id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesIN(i).Last.id & " " & liningNodesIN(j).Last.id & " 3")
                    End If

                    If liningcontactNodesIN(i).Last.id = liningcontactNodesIN(j)(0).id Then
                        outputfile.WriteLine("equalDof " & Me.liningNodesIN(i).Last.id & " " & liningNodesIN(j)(0).id & " 3")
                    End If


                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' For each lining with a nonzero hydrostatic value this stage, applies it to the soil element
    ''' beside each corner-to-corner contact edge (j, j + 2). Closed linings also get the closing
    ''' edge from Count - 2 to 0. Example: a closed lining with contact nodes 0 to 7 gives edges
    ''' (0,2), (2,4), (4,6) and (6,0).
    ''' </summary>
    Sub recordPressure(ByVal outputfile As System.IO.StreamWriter, ByVal stg As Integer)
        For i = 0 To Me.TunnelSection.Areas.Count - 1
            ' inactivate the nodes not on perimeter 

        Next
        ' apply pressure on the segmenst of the perimeter else 
        For i = 0 To Me.liningNodesEX.Count - 1
            ' Read per lining and stage; a value of zero writes no pressure for that lining.
            Dim p As Double = Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings(Me.mapEx(i)(1)).stg_HydrostaticPressure(stg)
            If Not p = 0 Then
                For j = 0 To Me.liningcontactNodesEX(i).Count - 3 Step 2
                    Me.pressureOnsoiltriangle(Me.liningcontactNodesEX(i)(j), Me.liningcontactNodesEX(i)(j + 2), p, outputfile)
                Next
                '  add the last 
                If Me.liningcontactNodesEX(i).Count = Me.liningElementsEX(i).Count Then
                    Me.pressureOnsoiltriangle(Me.liningcontactNodesEX(i)(Me.liningcontactNodesEX(i).Count - 2), Me.liningcontactNodesEX(i)(0), p, outputfile)
                End If
            End If
        Next

        For i = 0 To Me.liningNodesIN.Count - 1
            Dim p As Double = Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(i)(0)).linings(Me.mapIn(i)(1)).stg_HydrostaticPressure(stg)
            If Not p = 0 Then
                For j = 0 To Me.liningcontactNodesIN(i).Count - 3 Step 2
                    Me.pressureOnsoiltriangle(Me.liningcontactNodesIN(i)(j), Me.liningcontactNodesIN(i)(j + 2), p, outputfile)
                Next
                '  add the last 
                If Me.liningcontactNodesIN(i).Count = Me.liningElementsIN(i).Count Then
                    Me.pressureOnsoiltriangle(Me.liningcontactNodesIN(i)(Me.liningcontactNodesIN(i).Count - 2), Me.liningcontactNodesIN(i)(0), p, outputfile)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the first external soil element whose corner nodes N1 to N3 include both ids. It then
    ''' writes a Traction of size press pointing from the tunnel centre through the edge midpoint.
    ''' Example: a midpoint 3 right and 4 up of the centre with press 10 gives fx 6 and fy 8. If no
    ''' element is found, nothing is written.
    ''' </summary>
    Sub pressureOnsoiltriangle(ByRef n1 As FENode, ByRef n2 As FENode, ByRef press As Double, ByRef outputfile As System.IO.StreamWriter)

        For i = 0 To Me.ExternalSoilElements.Count - 1
            Dim side As Integer = -1
            Dim side2 As Integer = -1
            If Me.ExternalSoilElements(i).N1.id = n1.id Then
                side = 1
            End If
            If Me.ExternalSoilElements(i).N2.id = n1.id Then
                side = 2
            End If
            If Me.ExternalSoilElements(i).N3.id = n1.id Then
                side = 3
            End If

            If Me.ExternalSoilElements(i).N1.id = n2.id Then
                side2 = 1
            End If
            If Me.ExternalSoilElements(i).N2.id = n2.id Then
                side2 = 2
            End If
            If Me.ExternalSoilElements(i).N3.id = n2.id Then
                side2 = 3
            End If

            If side > -1 And side2 > -1 Then
                ' found the element calucate the pressures and exit
                Dim dx As Double = (n1.x + n2.x) / 2 - Me.xc
                Dim dy As Double = (n1.y + n2.y) / 2 - Me.yc
                Dim fx As Double = dx / Math.Sqrt(dx ^ 2 + dy ^ 2) * press
                Dim fy As Double = dy / Math.Sqrt(dx ^ 2 + dy ^ 2) * press
                ' The matching corner pair picks the slots: edge 1-2 puts fx, fx in values 1-2,
                ' edge 1-3 in values 3-4 and edge 2-3 in values 5-6, with fy, fy six values later
                ' in each case.
                If (side = 1 And side2 = 2) Or (side = 2 And side2 = 1) Then
                    outputfile.WriteLine("Traction " & Me.ExternalSoilElements(i).eleId & " " & fx & " " & fx & " 0 0  0 0 " & fy & " " & fy & " 0 0  0 0 ")
                End If
                If (side = 1 And side2 = 3) Or (side = 3 And side2 = 1) Then
                    outputfile.WriteLine("Traction " & Me.ExternalSoilElements(i).eleId & " 0 0 " & fx & " " & fx & " 0 0  0 0 " & fy & " " & fy & " 0 0 ")
                End If
                If (side = 2 And side2 = 3) Or (side = 3 And side2 = 2) Then
                    outputfile.WriteLine("Traction " & Me.ExternalSoilElements(i).eleId & " 0 0  0 0 " & fx & " " & fx & " 0 0  0 0 " & fy & " " & fy)
                End If
                Exit For
            End If

        Next

    End Sub

    ''' <summary>
    ''' Used only when the section has exactly one area. For the first external lining with a
    ''' contraction this stage, the target area is the area size times the stage value. Unit shape
    ''' vectors from contractionShape are scaled so the area they sweep, from
    ''' contractionDisplacement, equals that target, and the scaled vectors are imposed on the
    ''' contact nodes in dofs 1 and 2. Example: target 0.5 and swept area 25 give a scale of 0.02.
    ''' Exit For leaves later linings unprocessed.
    ''' </summary>
    Sub recordContraction(ByVal outputfile As Object, ByVal stg As Object)
        If Me.TunnelSection.Areas.Count = 1 Then
            ' one area
            For i = 0 To Me.liningNodesEX.Count - 1
                If Not Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings(Me.mapEx(i)(1)).stg_hasContraction(stg) = 0 Then  ' has contraction
                    Dim Aresult As Double = Me.TunnelSection.Areas(0).calcArea * Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings(Me.mapEx(i)(1)).stg_Contraction(stg)
                    ' calcCentroid must run before the area's Xc and Yc are read. These values,
                    ' shifted by the tunnel offset, serve as the reference point.
                    Me.TunnelSection.Areas(0).calcCentroid()
                    Dim contrShape As Double(,) = Me.contractionShape(i, Me.TunnelSection.Areas(0).Xc + xc, Me.TunnelSection.Areas(0).Yc + Me.yc)
                    Dim Adisp As Double = Aresult / Me.contractionDisplacement(i, contrShape)
                    For j = 0 To contrShape.GetUpperBound(0)
                        ' Row j of the shape belongs to lining node j and is applied to contact
                        ' node j, which sits at the same place.
                        outputfile.WriteLine("ImposedDisplacement " & Me.liningcontactNodesEX(i)(j).id & " 1 " & contrShape(j, 0) * Adisp)
                        outputfile.WriteLine("ImposedDisplacement " & Me.liningcontactNodesEX(i)(j).id & " 2 " & contrShape(j, 1) * Adisp)
                    Next

                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closed stages write nothing. For permeability stages, each area flagged partially or fully
    ''' this stage gets one permeabilityBoundary line per perimeter edge, with both node ids, the
    ''' stage permeability, a thickness and both y values. Other codes write nothing.
    ''' </summary>
    Friend Overrides Sub recordFlowStage(ByVal outputfile As Object, ByVal stg As Object)

        If Me.WaterBoundaries(stg) = WaterBoundaries_closed Then   ' closed boundary no record neeed
            Exit Sub
        ElseIf Me.WaterBoundaries(stg) = WaterBoundaries_perm Then
            '  Check if the area should have allowed water to pass (i.e. empty) , check if it is inactive then give the permeabiltiy
            For i = 0 To Me.TunnelSection.Areas.Count - 1
                ' Uses the same flags that make recordsoil deactivate the area's soil.
                If Me.TunnelSection.Areas(i).stg_Activity(stg) Or Me.TunnelSection.Areas(i).stg_HasPartialActivity(stg) Then
                    ' Pairs perimeter entries j and j + 1; no edge joins the last perimeter node
                    ' back to the first.
                    For j = 0 To Me.AreaPerimeters(i).Count - 2
                        '  in the case that the lining has 0 thickness then the permeability should be given just at some thickness . Thus Dimension 1e-8 m ius used as thickness
                        Dim th = Math.Max(Me.TunnelSection.ControlableSegmentsEx(0).linings(0).thickness(), 1.0E-08)
                        ' The thickness always comes from the first lining of the first external
                        ' segment, whatever the area or edge.
                        outputfile.WriteLine("permeabilityBoundary " & Me.AreaPerimeters(i)(j).id & " " & Me.AreaPerimeters(i)(j + 1).id & " " & Me.permeability(stg) & " " & th & " " & Me.AreaPerimeters(i)(j).y & " " & Me.AreaPerimeters(i)(j + 1).y)
                    Next
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' For each piece between consecutive external lining nodes, takes a unit normal, turns it to
    ''' face the reference point (xcA, ycA) and adds half of it to each end node. The piece from the
    ''' last node back to the first is always added as well. An inner node thus sums two half
    ''' normals. Example: piece (0,0)-(2,0) with reference (1,-3) has normal (0,1) facing away, so s
    ''' = -1 and both ends get (0,-0.5). Returns an array of node count rows by 2 columns.
    ''' </summary>
    Function contractionShape(ByVal i As Integer, ByVal xcA As Double, ByVal ycA As Double)
        Dim Fxy(Me.liningNodesEX(i).Count - 1, 1) As Double  ' X,Y forces imposed
        For j = 0 To Me.liningNodesEX(i).Count - 2
            Dim ex As Double = 1.0
            Dim nx As Double
            Dim ny As Double
            Dim s As Double
            ' Vertical piece: the slope form below would divide by zero, so the normal is set
            ' directly to (-sign of dy, 0) before s orients it.
            If Me.liningNodesEX(i)(j + 1).x = Me.liningNodesEX(i)(j).x Then
                nx = 0 - System.Math.Sign(liningNodesEX(i)(j + 1).y - liningNodesEX(i)(j).y)
                ny = 0
            Else
                Dim Dx As Double = Me.liningNodesEX(i)(j + 1).x - Me.liningNodesEX(i)(j).x
                Dim Dy As Double = Me.liningNodesEX(i)(j + 1).y - Me.liningNodesEX(i)(j).y
                ' Normal from the slope: (-Dy/Dx, 1) scaled to unit length, so ny is positive
                ' before s is applied.
                nx = -1 * Dy / Dx
                ny = 1 / Math.Sqrt(1 ^ 2 + nx ^ 2)
                nx = nx / Math.Sqrt(1 ^ 2 + nx ^ 2)

            End If
            ' s is the sign of the dot product of the normal with the vector from node j to the
            ' reference point. It is 0 when that vector is parallel to the piece, and then the
            ' piece adds nothing.
            s = Math.Sign(nx * (xcA - Me.liningNodesEX(i)(j).x) + ny * (ycA - Me.liningNodesEX(i)(j).y))

            Fxy(j, 0) = Fxy(j, 0) + ex / 2 * nx * s
            Fxy(j, 1) = Fxy(j, 1) + ex / 2 * ny * s
            Fxy(j + 1, 0) = Fxy(j + 1, 0) + ex / 2 * nx * s
            Fxy(j + 1, 1) = Fxy(j + 1, 1) + ex / 2 * ny * s
        Next
        ' The closing piece from the last node to node 0 is always included, with no vertical
        ' check, so this routine treats the lining as a closed loop.
        Dim Dx_last As Double = Me.liningNodesEX(i)(0).x - Me.liningNodesEX(i).Last.x
        Dim Dy_last As Double = Me.liningNodesEX(i)(0).y - Me.liningNodesEX(i).Last.y
        Dim nx_last As Double = -1 * Dy_last / Dx_last
        Dim ny_last As Double = 1 / Math.Sqrt(1 ^ 2 + nx_last ^ 2)
        nx_last = nx_last / Math.Sqrt(1 ^ 2 + nx_last ^ 2)


        Dim s_last As Double = Math.Sign(nx_last * (xcA - Me.liningNodesEX(i).Last.x) + ny_last * (ycA - Me.liningNodesEX(i).Last.y))
        Fxy(Me.liningNodesEX(i).Count - 1, 0) = Fxy(Me.liningNodesEX(i).Count - 1, 0) + 1.0 / 2 * nx_last * s_last
        Fxy(Me.liningNodesEX(i).Count - 1, 1) = Fxy(Me.liningNodesEX(i).Count - 1, 1) + 1.0 / 2 * ny_last * s_last

        Fxy(0, 0) = Fxy(0, 0) + 1.0 / 2 * nx_last * s_last
        Fxy(0, 1) = Fxy(0, 1) + 1.0 / 2 * ny_last * s_last

        Return Fxy
    End Function
    ''' <summary>
    ''' Sums the signed shoelace area of the quadrilateral that each piece sweeps when both its ends
    ''' move by their shape vectors. The loop stops one row early, so the closing piece is not
    ''' included. Example: nodes (0,0) and (2,0) both moved by (0,-0.5) give -1. The sign follows
    ''' the traversal direction and carries into the scale in recordContraction.
    ''' </summary>
    Function contractionDisplacement(ByVal i As Integer, ByVal Fxy(,) As Double)
        Dim area As Double
        For j = 0 To Fxy.GetUpperBound(0) - 1
            Dim x1 As Double = Me.liningNodesEX(i)(j).x
            Dim y1 As Double = Me.liningNodesEX(i)(j).y
            Dim x2 As Double = Me.liningNodesEX(i)(j + 1).x
            Dim y2 As Double = Me.liningNodesEX(i)(j + 1).y
            Dim x3 As Double = Me.liningNodesEX(i)(j + 1).x + Fxy(j + 1, 0)
            Dim y3 As Double = Me.liningNodesEX(i)(j + 1).y + Fxy(j + 1, 1)
            Dim x4 As Double = Me.liningNodesEX(i)(j).x + Fxy(j, 0)
            Dim y4 As Double = Me.liningNodesEX(i)(j).y + Fxy(j, 1)

            area = area + (x1 * y2 - y1 * x2 + (x2 * y3 - y2 * x3) + (x3 * y4 - x4 * y3) + (x4 * y1 - y4 * x1)) / 2
        Next
        Return area

    End Function

    ''' <summary>
    ''' Classifies the meshed soil for this tunnel. It must run before CreateNodes, which reads
    ''' InternalNodesAllTunnel, and before CreateElements, which copies internal soil elements for
    ''' fillers.
    ''' </summary>
    Friend Overrides Sub adjustinterface(ByRef Nodes As List(Of FENode), ByRef SoilElements As List(Of FEquadTriangle), ByRef id As Integer, ByRef OldToNewMap() As Integer)
        Me.getinternalSoilNodes(Nodes)
        Me.getintenralSoilElements(SoilElements)
    End Sub
    ''' <summary>
    ''' Collects tunnel node ids, splits them per area, then finds each area's vertex nodes by
    ''' matching local coordinates rounded to four decimals; for example, 1.23456 and 1.23461 both
    ''' give 1.2346. The first matching node per vertex is copied, and a vertex with no node is
    ''' skipped. A repeated closing vertex yields a repeated closing node, which calcArea needs.
    ''' </summary>
    Sub getinternalSoilNodes(ByRef nodes As List(Of FENode))


        For i = 0 To nodes.Count - 1
            Dim isin As Boolean = Me.TunnelSection.polysegmentEx.interiorPoint(nodes(i).x - Me.xc, nodes(i).y - Me.yc, True, True)
            If isin Then
                Me.InternalNodesAllTunnel.Add(nodes(i).id)
            End If
        Next
        For i = 0 To Me.TunnelSection.Areas.Count - 1
            Me.internalSoilNodes(i) = New List(Of Integer)
            For j = 0 To Me.InternalNodesAllTunnel.Count - 1
                If Me.TunnelSection.Areas(i).interiorPoint(nodes(Me.InternalNodesAllTunnel(j) - 1).x - Me.xc, nodes(Me.InternalNodesAllTunnel(j) - 1).y - Me.yc, False, True) Then
                    Me.internalSoilNodes(i).Add(nodes(Me.InternalNodesAllTunnel(j) - 1).id)
                End If
            Next
        Next
        ' get perimeter nodes of each area

        For i = 0 To Me.TunnelSection.Areas.Count - 1
            Me.AreaPerimeters(i) = New List(Of FENode)
            For j = 0 To Me.TunnelSection.Areas(i).n.Count - 1
                For k = 0 To Me.InternalNodesAllTunnel.Count - 1
                    If Math.Round(Me.TunnelSection.Areas(i).n(j).x, 4) = Math.Round(nodes(Me.InternalNodesAllTunnel(k) - 1).x - xc, 4) Then
                        If Math.Round(Me.TunnelSection.Areas(i).n(j).y, 4) = Math.Round(nodes(Me.InternalNodesAllTunnel(k) - 1).y - yc, 4) Then
                            Me.AreaPerimeters(i).Add(nodes(Me.InternalNodesAllTunnel(k) - 1).copyme)
                            Exit For
                        End If
                    End If
                Next
            Next
        Next
        Me.getTomes(nodes)
    End Sub
    ''' <summary>
    ''' Sizes and fills AreaTomes and ExPerTomes for the current InternalNodesAllTunnel, so it must
    ''' follow the collection in getinternalSoilNodes.
    ''' </summary>
    Sub getTomes(ByRef nodes As List(Of FENode))
        ReDim Me.AreaTomes(Me.InternalNodesAllTunnel.Count - 1, Me.TunnelSection.Areas.Count - 1)
        ReDim Me.ExPerTomes(Me.InternalNodesAllTunnel.Count - 1)
        For i = 0 To Me.InternalNodesAllTunnel.Count - 1
            Dim xl As Double = nodes(Me.InternalNodesAllTunnel(i) - 1).x
            Dim yl As Double = nodes(Me.InternalNodesAllTunnel(i) - 1).y
            For j = 0 To Me.TunnelSection.Areas.Count - 1

                If Me.TunnelSection.Areas(j).interiorPoint(xl - Me.xc, yl - Me.yc, True, False) Then
                    Me.AreaTomes(i, j) = True
                End If
            Next


        Next
        For i = 0 To Me.InternalNodesAllTunnel.Count - 1
            Dim xl As Double = nodes(Me.InternalNodesAllTunnel(i) - 1).x
            Dim yl As Double = nodes(Me.InternalNodesAllTunnel(i) - 1).y
            If Me.TunnelSection.polysegmentEx.interiorPoint(xl - Me.xc, yl - Me.yc, True, False) Then
                Me.ExPerTomes(i) = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Tests each soil element's xc, yc point against each area with flags False, True. A match
    ''' goes to that area's list, and each failed test appends the element to ExternalSoilElements,
    ''' so an element outside several areas is appended once per area.
    ''' </summary>
    Sub getintenralSoilElements(ByRef SoilElements As List(Of FEquadTriangle))

        For i = 0 To Me.TunnelSection.Areas.Count - 1
            Me.internalSoilElements(i) = New List(Of FEquadTriangle)
            For j = 0 To SoilElements.Count - 1

                If Me.TunnelSection.Areas(i).interiorPoint(SoilElements(j).xc - Me.xc, SoilElements(j).yc - Me.yc, False, True) Then
                    Me.internalSoilElements(i).Add(SoilElements(j))
                Else
                    Me.ExternalSoilElements.Add(SoilElements(j))
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Sizes the results of each lining, external first and then internal, in the order importDisp
    ''' and importStress fill them. The value passed is the highest node index importDisp writes:
    ''' the node count for a closed lining, whose first node is repeated at that index, and the node
    ''' count minus one for an open one.
    ''' </summary>
    Friend Overrides Sub redimResults(ByRef tunnelinstance As TunnelInstance)
        Dim count As Integer = 0
        For i = 0 To Me.liningNodesEX.Count - 1
            If Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings.Count > 0 Then
                If Me.liningNodesEX(i).Count = Me.liningElementsEX(i).Count Then
                    tunnelinstance.TunnelResults(count).RedimTunnelResults(Me.liningNodesEX(i).Count)
                Else
                    tunnelinstance.TunnelResults(count).RedimTunnelResults(Me.liningNodesEX(i).Count - 1)
                End If
                count = count + 1
            End If
        Next
        For i = 0 To Me.liningNodesIN.Count - 1
            If Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(i)(0)).linings.Count > 0 Then
                If Me.liningNodesIN(i).Count = Me.liningElementsIN(i).Count Then
                    tunnelinstance.TunnelResults(count).RedimTunnelResults(Me.liningNodesIN(i).Count)
                Else
                    tunnelinstance.TunnelResults(count).RedimTunnelResults(Me.liningNodesIN(i).Count - 1)
                End If
                count = count + 1
            End If

        Next
    End Sub
    ''' <summary>
    ''' Reads one line per lining node, external linings first and then internal, and takes the
    ''' first two values times ConvLD. Stage 0 stores them directly, later stages add them to the
    ''' previous stage, and resetDisp stores zeros while still reading the line. Example with ConvLD
    ''' 1: a previous 0.002 and a read 0.001 give 0.003. Closed linings repeat node 0 at the end
    ''' index. Filler node lines are then read and discarded so the reader stays aligned.
    ''' </summary>
    Friend Overrides Sub importDisp(ByRef stg As Integer, ByRef wres As List(Of TunnelSegmentResults), ByRef sr As IO.StreamReader, ByRef ConvLD As Double, ByRef resetDisp As Boolean)
        Dim myarray() As String
        Dim count As Integer = 0
        For i = 0 To Me.liningNodesEX.Count - 1
            If Me.TunnelSection.ControlableSegmentsEx(Me.mapEx(i)(0)).linings.Count > 0 Then
                For j = 0 To Me.liningNodesEX(i).Count - 1
                    ' Coordinates are refreshed at every stage from the current lining nodes.
                    wres(count).x(j) = Me.liningNodesEX(i)(j).x
                    wres(count).y(j) = Me.liningNodesEX(i)(j).y
                    myarray = sr.ReadLine.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    If stg = 0 And Not resetDisp Then
                        wres(count).dx(j, stg) = ConvLD * myarray(0)
                        wres(count).dy(j, stg) = ConvLD * myarray(1)
                    ElseIf resetDisp Then
                        wres(count).dx(j, stg) = 0 * ConvLD * myarray(0)
                        wres(count).dy(j, stg) = 0 * ConvLD * myarray(1)
                    Else
                        wres(count).dx(j, stg) = wres(count).dx(j, stg - 1) + ConvLD * myarray(0)
                        wres(count).dy(j, stg) = wres(count).dy(j, stg - 1) + ConvLD * myarray(1)
                    End If
                Next
                If Me.liningNodesEX(i).Count = Me.liningElementsEX(i).Count Then
                    wres(count).x(Me.liningNodesEX(i).Count) = Me.liningNodesEX(i)(0).x
                    wres(count).y(Me.liningNodesEX(i).Count) = Me.liningNodesEX(i)(0).y
                    ' The end slot of a closed lining copies node 0's displacement, so the ring's
                    ' last slot matches its first.
                    wres(count).dx(Me.liningNodesEX(i).Count, stg) = wres(count).dx(0, stg)
                    wres(count).dy(Me.liningNodesEX(i).Count, stg) = wres(count).dy(0, stg)
                End If
                count = count + 1
            End If
        Next
        For i = 0 To Me.liningNodesIN.Count - 1
            If Me.TunnelSection.ControlableSegmentsIn(Me.mapIn(i)(0)).linings.Count > 0 Then
                For j = 0 To Me.liningNodesIN(i).Count - 1
                    wres(count).x(j) = Me.liningNodesIN(i)(j).x
                    wres(count).y(j) = Me.liningNodesIN(i)(j).y
                    myarray = sr.ReadLine.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    If stg = 0 And Not resetDisp Then
                        wres(count).dx(j, stg) = ConvLD * myarray(0)
                        wres(count).dy(j, stg) = ConvLD * myarray(1)
                    ElseIf resetDisp Then
                        wres(count).dx(j, stg) = 0 * ConvLD * myarray(0)
                        wres(count).dy(j, stg) = 0 * ConvLD * myarray(1)
                    Else
                        wres(count).dx(j, stg) = wres(count).dx(j, stg - 1) + ConvLD * myarray(0)
                        wres(count).dy(j, stg) = wres(count).dy(j, stg - 1) + ConvLD * myarray(1)
                    End If
                Next
                If Me.liningNodesIN(i).Count = Me.liningElementsIN(i).Count Then
                    wres(count).x(Me.liningNodesIN(i).Count) = Me.liningNodesIN(i)(0).x
                    wres(count).y(Me.liningNodesIN(i).Count) = Me.liningNodesIN(i)(0).y
                    wres(count).dx(Me.liningNodesIN(i).Count, stg) = wres(count).dx(0, stg)
                    wres(count).dy(Me.liningNodesIN(i).Count, stg) = wres(count).dy(0, stg)
                End If
                count = count + 1
            End If

        Next
        ' skip the results for the filler nodes
        For i = 0 To Me.Fillers.Count - 1
            ' One line per filler node is read and dropped, keeping the reader aligned for
            ' whatever reads next.
            For j = 0 To Me.Fillers(i).Nodes.Count - 1
                myarray = sr.ReadLine.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Reads soilnodenum lines of node displacements, line k belonging to node id k + 1, then
    ''' rebuilds each flagged area's perimeter at the displaced positions. Soil loss is 100 times
    ''' the drop in total area relative to the stored area sizes, summed over the flagged areas.
    ''' Example: 20 before and 19.8 after give 1. With no flagged area, the stage value is left as
    ''' it was.
    ''' </summary>
    Friend Overrides Sub importSoilLoss(ByRef url As String, ByRef soilnodenum As Integer, ByRef stg As Integer, ByRef soilloss As List(Of Double), ByRef resetDisp As Boolean)
        Dim myarray() As String
        Dim myx As New List(Of Double)
        Dim myy As New List(Of Double)
        Dim URl0 As String = url
        Using sr As New IO.StreamReader(URl0)
            For j = 1 To soilnodenum
                myarray = sr.ReadLine.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
                myx.Add(myarray(0))
                myy.Add(myarray(1))
            Next
        End Using
        Dim areas(Me.TunnelSection.Areas.Count - 1) As Double
        Dim areX0 As Double
        Dim areX As Double
        For i = 0 To Me.TunnelSection.Areas.Count - 1
            If Me.TunnelSection.Areas(i).stg_HasPartialActivity(stg) Or Me.TunnelSection.Areas(i).stg_Activity(stg) Then
                Dim areaNodes As New List(Of MeshNode)
                For j = 0 To Me.AreaPerimeters(i).Count - 1
                    ' Perimeter node ids index the displacement lists with id - 1. The repeated
                    ' closing node makes calcArea sum a closed outline.
                    areaNodes.Add(New MeshNode(0, Me.AreaPerimeters(i)(j).x + myx(Me.AreaPerimeters(i)(j).id - 1), Me.AreaPerimeters(i)(j).y + myy(Me.AreaPerimeters(i)(j).id - 1), 0))
                Next
                areas(i) = Me.calcArea(areaNodes)
                areX0 = areX0 + areas(i)
                ' Area is the section's own size for the area, set against the displaced
                ' perimeter's calcArea.
                areX = areX + Me.TunnelSection.Areas(i).Area
            End If
        Next
        ' Guards the division when no area is flagged this stage.
        If areX > 0 Then
            soilloss(stg) = 100 * (areX - areX0) / areX
        End If


    End Sub
    ''' <summary>
    ''' Estimates inflow by visiting each entry of polysegmentEx.n, taking the discharge of the
    ''' first active triangle that contains it, and subtracting the flow across the outline length
    ''' that entry stands for. A middle vertex uses half of each neighbouring piece's x and y
    ''' extent, the first vertex uses the whole extent of its next piece, and the last vertex is
    ''' skipped.
    ''' </summary>
    Friend Overrides Sub importInflow(ByRef trilist As List(Of ResultTriangle), ByRef stg As Integer, ByRef inflow As List(Of Double))

        Dim res As Double = 0

        Dim x As New List(Of Double)
        Dim f As New List(Of Double)

        Dim y As New List(Of Double)
        Dim p As New List(Of Double)
        Dim oldq As Double
        Dim oldr As Double
        For i = 0 To Me.TunnelSection.polysegmentEx.n.Count - 1
            y.Add(Me.TunnelSection.polysegmentEx.n(i).x)
            p.Add(Me.TunnelSection.polysegmentEx.n(i).y)

            For j = 0 To trilist.Count - 1
                If trilist(j).active Then
                    If trilist(j).PointInTriangle(Me.TunnelSection.polysegmentEx.n(i).x + Me.xc, Me.TunnelSection.polysegmentEx.n(i).y + Me.yc) Then
                        ' If no active triangle contains the vertex, oldq and oldr keep the
                        ' previous vertex's values, or zero at the first vertex.
                        trilist(j).GetDischargeAtPoint(Me.TunnelSection.polysegmentEx.n(i).x + Me.xc, Me.TunnelSection.polysegmentEx.n(i).y + Me.yc, oldq, oldr)
                        Exit For
                    End If
                End If
            Next
            x.Add(oldq)
            f.Add(oldr)


            ' q=q+(x+dx)(y-dy)+(x-dx)(y+dy)-(x+dx)(y+dy)-(x-dx)(y-dy) /2
            ' calculating the q/2  =q 
            If i = 0 Then
                Dim dgx As Double = Math.Abs(Me.TunnelSection.polysegmentEx.n(i + 1).x - TunnelSection.polysegmentEx.n(i).x)
                Dim dgy As Double = Math.Abs(Me.TunnelSection.polysegmentEx.n(i + 1).y - TunnelSection.polysegmentEx.n(i).y)
                Dim dgx2 As Double = 1.0
                Dim dgy2 As Double = 1.0
                ' The sign factors come from the side of the local origin the vertex lies on: a
                ' negative x flips the q term, and a negative y flips the r term.
                If Me.TunnelSection.polysegmentEx.n(i).x < 0 Then
                    dgx2 = -1.0
                End If
                If Me.TunnelSection.polysegmentEx.n(i).y < 0 Then
                    dgy2 = -1.0
                End If
                res = res - dgx2 * oldq * dgy - dgy2 * oldr * dgx
            ElseIf i = Me.TunnelSection.polysegmentEx.n.Count - 1 Then
                ' ignore
                Continue For
            Else
                ' Example: vertex (3,-1) between (3,-2) and (2,-1) gives dgx 0.5 and dgy 0.5, with
                ' sign +1 for x and -1 for y. With discharge (2, 4), res changes by -(2*0.5) +
                ' 4*0.5 = +1.
                Dim dgx As Double = Math.Abs(Me.TunnelSection.polysegmentEx.n(i + 1).x - Me.TunnelSection.polysegmentEx.n(i).x) / 2 + Math.Abs(Me.TunnelSection.polysegmentEx.n(i - 1).x - Me.TunnelSection.polysegmentEx.n(i).x) / 2
                Dim dgy As Double = Math.Abs(Me.TunnelSection.polysegmentEx.n(i + 1).y - TunnelSection.polysegmentEx.n(i).y) / 2 + Math.Abs(Me.TunnelSection.polysegmentEx.n(i - 1).y - TunnelSection.polysegmentEx.n(i).y) / 2
                Dim dgx2 As Double = 1.0
                Dim dgy2 As Double = 1.0
                If Me.TunnelSection.polysegmentEx.n(i).x < 0 Then
                    dgx2 = -1.0
                End If
                If Me.TunnelSection.polysegmentEx.n(i).y < 0 Then
                    dgy2 = -1.0
                End If
                res = res - dgx2 * oldq * dgy - dgy2 * oldr * dgx
            End If

        Next
        ' The stage entry is overwritten, not added to.
        inflow(stg) = res
    End Sub
    ''' <summary>
    ''' Shoelace sum without wrap-around, so the list must end on its first point to describe a
    ''' closed outline. Abs makes the result independent of orientation. Example:
    ''' (0,0),(1,0),(1,1),(0,1),(0,0) gives 1.
    ''' </summary>
    Friend Function calcArea(ByRef n As List(Of MeshNode)) As Double
        Dim area As Double = 0
        For i = 0 To n.Count - 2
            ' trapezpio formula with negative areas
            Dim x1 = n(i).x
            Dim y1 = n(i).y
            Dim x2 = n(i + 1).x
            Dim y2 = n(i + 1).y
            area = area + (x1 * y2) - (x2 * (y1))

        Next
        Return Math.Abs(area / 2)
    End Function
    ''' <summary>
    ''' Reads one line per beam, external linings first and then internal, then reads and discards
    ''' one line per filler element. Values 1 to 6 go to the beam's start index k (N, Q, M) and its
    ''' end index k + 1, with the signs of values 2, 3 and 4 flipped; value 0 is not read.
    ''' calculateMinMax runs once each lining is complete.
    ''' </summary>
    Friend Overrides Sub importStress(ByRef stg As Integer, ByRef wres As List(Of TunnelSegmentResults), ByRef sr As IO.StreamReader)
        Dim myarray() As String
        Dim count As Integer = 0
        For i = 0 To Me.liningElementsEX.Count - 1
            ' Have Nodal Values for each element and internal value each 1/3
            For j = 0 To Me.liningElementsEX(i).Count - 2
                myarray = sr.ReadLine.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
                wres(count).Ni(j, stg) = myarray(1)
                wres(count).Nj(j + 1, stg) = -myarray(4)
                wres(count).Qi(j, stg) = -myarray(2)
                wres(count).Qj(j + 1, stg) = myarray(5)
                wres(count).Mi(j, stg) = -myarray(3)
                wres(count).Mj(j + 1, stg) = myarray(6)


            Next
            ' The last beam is read separately with the same mapping. On a closed lining its end
            ' index equals the node count, the slot where importDisp repeats node 0.
            myarray = sr.ReadLine.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
            wres(count).Ni(Me.liningElementsEX(i).Count - 1, stg) = myarray(1)
            wres(count).Nj(Me.liningElementsEX(i).Count - 1 + 1, stg) = -myarray(4)
            wres(count).Qi(Me.liningElementsEX(i).Count - 1, stg) = -myarray(2)
            wres(count).Qj(Me.liningElementsEX(i).Count - 1 + 1, stg) = myarray(5)
            wres(count).Mi(Me.liningElementsEX(i).Count - 1, stg) = -myarray(3)
            wres(count).Mj(Me.liningElementsEX(i).Count - 1 + 1, stg) = myarray(6)

            wres(count).calculateMinMax(stg)
            count = count + 1
        Next
        For i = 0 To Me.liningElementsIN.Count - 1
            ' Have Nodal Values for each element and internal value each 1/3
            For j = 0 To Me.liningElementsIN(i).Count - 2
                myarray = sr.ReadLine.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
                wres(count).Ni(j, stg) = myarray(1)
                wres(count).Nj(j + 1, stg) = -myarray(4)
                wres(count).Qi(j, stg) = -myarray(2)
                wres(count).Qj(j + 1, stg) = myarray(5)
                wres(count).Mi(j, stg) = -myarray(3)
                wres(count).Mj(j + 1, stg) = myarray(6)
            Next
            myarray = sr.ReadLine.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
            wres(count).Ni(Me.liningElementsIN(i).Count - 1, stg) = myarray(1)
            wres(count).Nj(Me.liningElementsIN(i).Count - 1 + 1, stg) = -myarray(4)
            wres(count).Qi(Me.liningElementsIN(i).Count - 1, stg) = -myarray(2)
            wres(count).Qj(Me.liningElementsIN(i).Count - 1 + 1, stg) = myarray(5)
            wres(count).Mi(Me.liningElementsIN(i).Count - 1, stg) = -myarray(3)
            wres(count).Mj(Me.liningElementsIN(i).Count - 1 + 1, stg) = myarray(6)
            wres(count).calculateMinMax(stg)
            count = count + 1
        Next
        For i = 0 To Me.Fillers.Count - 1
            For j = 0 To Me.Fillers(i).Elements.Count - 1
                myarray = sr.ReadLine.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
            Next


        Next
    End Sub

    ''' <summary>
    ''' Insertion sort by distance from (xo, yo). An earlier entry stops the shift once its distance
    ''' is at least the new one's, so the result runs from farthest to nearest, and equal distances
    ''' keep their order. Only x, y and id move between positions; other fields stay in place.
    ''' Example: distances 1, 3 become 3, 1.
    ''' </summary>
    Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef vertexlist As List(Of FENode))
        ' time to order the vertex list ** accordingly towards an anticlock wise direction
        'minid is the point of the input list with the smallest angle on the postive x  '
        Dim a As Integer
        Dim b As Integer
        Dim id As Integer
        Dim newx As Double
        Dim newy As Double
        For a = 1 To vertexlist.Count - 1
            Dim t As Double = Math.Sqrt((vertexlist(a).y - yo) ^ 2 + (vertexlist(a).x - xo) ^ 2)
            id = vertexlist(a).id
            newx = vertexlist(a).x
            newy = vertexlist(a).y
            b = a - 1
            While (b >= 0)
                If -Math.Sqrt((vertexlist(b).y - yo) ^ 2 + (vertexlist(b).x - xo) ^ 2) <= -t Then
                    Exit While
                End If
                vertexlist(b + 1).y = vertexlist(b).y
                vertexlist(b + 1).id = vertexlist(b).id
                vertexlist(b + 1).x = vertexlist(b).x
                b = b - 1
            End While
            vertexlist(b + 1).y = newy
            vertexlist(b + 1).x = newx
            vertexlist(b + 1).id = id
        Next
    End Sub
    ''' <summary>
    ''' Copies the list into new FENode objects keeping id, x, y, ndofs and SortValue, sorts them by
    ''' ascending SortValue with ties kept in input order, and hands the sorted list back through
    ''' ByRef. Shifts move id, x, y and SortValue but not ndofs; this makes no difference when all
    ''' entries share one ndofs, as the contact nodes from CreateNodes do. Example: 2.5, 0.75, 2.5
    ''' become 0.75, 2.5, 2.5.
    ''' </summary>
    Sub SortByvalueWithId(ByRef nodelist As List(Of FENode))
        ' time to order the vertex list ** accordingly towards an anticlock wise direction
        'minid is the point of the input list with the smallest angle on the postive x  '

        Dim a As Double
        Dim b As Integer
        Dim newx As Double
        Dim newy As Double
        Dim newlist As New List(Of FENode)

        For i = 0 To nodelist.Count - 1
            newlist.Add(New FENode(nodelist(i).id, nodelist(i).x, nodelist(i).y, nodelist(i).ndofs))
            newlist(newlist.Count - 1).SortValue = nodelist(i).SortValue
        Next
        For j = 1 To newlist.Count - 1
            a = newlist(j).SortValue
            b = newlist(j).id
            newx = newlist(j).x
            newy = newlist(j).y


            'find the position where to put 
            Dim i As Integer = j - 1
            While (i >= 0)
                If newlist(i).SortValue <= a Then
                    Exit While
                End If
                newlist(i + 1).y = newlist(i).y
                newlist(i + 1).id = newlist(i).id
                newlist(i + 1).x = newlist(i).x
                newlist(i + 1).SortValue = newlist(i).SortValue
                i = i - 1
            End While
            newlist(i + 1).y = newy
            newlist(i + 1).x = newx
            newlist(i + 1).id = b
            newlist(i + 1).SortValue = a
        Next

        ' The caller's list is swapped for the sorted copies; the FENode objects of the old list
        ' are left untouched.
        nodelist = newlist

    End Sub
    ''' <summary>
    ''' Same scheme, but the copies get ndofs 3 and the key is getangle, recomputed at every
    ''' comparison, in ascending order. SortValue is not carried over.
    ''' </summary>
    Sub SortByangleWithId(ByRef nodelist As List(Of FENode))
        ' time to order the vertex list ** accordingly towards an anticlock wise direction
        'minid is the point of the input list with the smallest angle on the postive x  '

        Dim a As Double
        Dim b As Integer
        Dim newx As Double
        Dim newy As Double
        Dim newlist As New List(Of FENode)
        For i = 0 To nodelist.Count - 1
            newlist.Add(New FENode(nodelist(i).id, nodelist(i).x, nodelist(i).y, 3))
        Next
        For j = 1 To newlist.Count - 1
            a = Me.getangle(newlist(j).x, newlist(j).y)
            b = newlist(j).id
            newx = newlist(j).x
            newy = newlist(j).y


            'find the position where to put 
            Dim i As Integer = j - 1
            While (i >= 0)
                If Me.getangle(newlist(i).x, newlist(i).y) <= a Then
                    Exit While
                End If
                newlist(i + 1).y = newlist(i).y
                newlist(i + 1).id = newlist(i).id
                newlist(i + 1).x = newlist(i).x
                i = i - 1
            End While
            newlist(i + 1).y = newy
            newlist(i + 1).x = newx
            newlist(i + 1).id = b
        Next

        nodelist = newlist

    End Sub

    ''' <summary>
    ''' Angle of the point around (xc, yc) from Atan2, so it lies between -pi and pi. The 0.0001
    ''' taken from y puts a point level with the centre on the left just above -pi instead of at pi,
    ''' so it sorts first, while one on the right gets just below 0.
    ''' </summary>
    Function getangle(ByRef xo As Double, ByRef yo As Double)

        'getsangle from positive x resultszero to 2pi dep on direction
        Return Math.Atan2(yo - 0.0001 - yc, xo - xc)
    End Function
End Class
End Namespace
