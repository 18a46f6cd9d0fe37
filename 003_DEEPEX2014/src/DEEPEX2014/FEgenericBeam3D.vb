' Represents one straight member between a start point and an end point, and carries it from
' geometry to finite elements, solver input, imported results and drawing. Its local axes n1, n2
' and n3 come from the endpoints and the rotation theta, and they are reused for body loads, force
' import and shear and moment queries. The usual order of calls is: construct, ModifyProperties,
' addMesh, collect extra connection nodes, ConstructModel, ConstructInterfaces, then record and
' recordStage, and after solving ImportStress followed by the Get functions or the graphics
' updates. beamNodes is kept ordered by distance from the start point, which lets each result
' lookup map a distance along the member onto one element.
Namespace DEEPEX2014
''' <summary>
''' Holds the geometry, section data, loads and connections of a single member, and after
''' ConstructModel owns the nodes and elements made for it; the global node and element counters are
''' passed in by reference and advanced here.
''' </summary>
Public Class FEgenericBeam3D
    Public tag As String
    ''' <summary>
    ''' theta is the rotation about the member axis in radians, as it goes straight into Math.Cos
    ''' and Math.Sin in calcLocalCoordinates; L is the straight distance between the endpoints, set
    ''' in the constructor and used to spread drawing offsets along the member.
    ''' </summary>
    Public xs, ys, zs, xf, yf, zf, theta, L As Double
    ''' <summary>
    ''' These offsets are added only to drawn coordinates in the graphics methods; node and element
    ''' coordinates never include them.
    ''' </summary>
    Public offsetXs, offsetYs, offsetZs, offsetXf, offsetYf, offsetZf As Double
    ''' <summary>
    ''' One flag per construction stage, indexed by the stage number passed to recordStage; its
    ''' upper bound also sizes IsPrestressed.
    ''' </summary>
    Public isActive() As Boolean
    Public E, G, A, Iy, Iz, J, gw As Double
    ''' <summary>
    ''' Loads and imposed displacements get their nodes in ConstructModel and are written per stage
    ''' by recordStage.
    ''' </summary>
    Public Pointloads As New List(Of FEpointload3D)
    Public PointImposedDisps As New List(Of FEpointImposedDisp3D)
    ''' <summary>
    ''' While True the member becomes beam elements only; AddPrestressAtInstallation clears it, so
    ''' ConstructModel also adds truss elements and recordStage writes prestress.
    ''' </summary>
    Public IgnorePrestress As Boolean = True
    ''' <summary>
    ''' Parallel to isActive; AddPrestressAtInstallation sets at most one entry.
    ''' </summary>
    Public IsPrestressed() As Boolean
    Public PrestressFoce As Double
    ''' <summary>
    ''' Selects how nodes are made: MeshType_lineSeg takes the mesher's nodes along the whole line,
    ''' MeshType_EdgePoints uses the endpoints plus AdditionalConnectionNodes; any other value
    ''' builds no nodes at all.
    ''' </summary>
    Public MeshType As Integer
    Public Const MeshType_EdgePoints As Integer = 0
    Public Const MeshType_lineSeg As Integer = 1
    ''' <summary>
    ''' Segment used for point-on-member tests when picking mesh nodes and connection points.
    ''' </summary>
    Public Line As FEline3D
    ''' <summary>
    ''' Set only by addMeshRefinement; meshrefinement is the element size requested near the member.
    ''' </summary>
    Dim useMeshRefinement As Boolean = False
    Dim meshrefinement As Double
    ''' <summary>
    ''' Connections are stored here when added and turned into elements later by
    ''' ConstructInterfaces.
    ''' </summary>
    Public beamToBeamConnections As New List(Of ConnectionBeamToBeam)
    Public beamToShellConnections As New List(Of ConnectionBeamToShell)
    Public EmbbededinSoil As Boolean = False
    ''' <summary>
    ''' Exists only while EmbbededinSoil is True; every use of it checks that flag first.
    ''' </summary>
    Public ConnectionSoil As connectionBeamToSoil
    Public beamToSpringConnections As New List(Of ConnectionBeamToFixedSpring)
    ''' <summary>
    ''' Nodes of this member, ordered by distance from the start point once a Construct method has
    ''' run; each consecutive pair becomes one element.
    ''' </summary>
    Public beamNodes As New List(Of FEnode3D)
    ''' <summary>
    ''' Interior points where other parts attach in edge-point mode; filled before ConstructModel
    ''' and rebuilt as beamNodes there.
    ''' </summary>
    Public AdditionalConnectionNodes As New List(Of FEnode3D)
    ''' <summary>
    ''' One element per pair of consecutive beamNodes; with prestress, axialElements holds one truss
    ''' per segment on the same nodes.
    ''' </summary>
    Public beamElements As New List(Of FEbeamEuler3D)
    Public axialElements As New List(Of FEtruss3D)
    Public WallSegmentTag As String = ""
    ''' <summary>
    ''' Builds the drawing objects for the section between two points; every graphics update goes
    ''' through it.
    ''' </summary>
    Public GraphicsSection As Graphics3DbeamSection
    Dim graphicObjects3D_pre As GraphicsObjectInt
    Dim graphicObjects3D_post As New List(Of GraphicsObjectInt)
    Dim graphicObjects3D_postMNQ As New List(Of GraphicsObjectInt)
    Dim MNQ_Text As New List(Of DigitalText)
    Dim MNQ_TextA As New List(Of GenText3D)
    ''' <summary>
    ''' Unit direction n1 along the member and the two transverse directions n2 and n3, rebuilt by
    ''' calcLocalCoordinates.
    ''' </summary>
    Dim n1(2), n2(2), n3(2) As Double
    ''' <summary>
    ''' Stores the endpoints, creates the soil connection when requested and sizes IsPrestressed to
    ''' the stage count. Local axes are computed here while theta still holds its default of zero,
    ''' so ModifyProperties must follow to apply any rotation.
    ''' </summary>
    Public Sub New(ByRef tag As String, ByRef MeshType As Integer, ByRef xs As Double, ByRef ys As Double, ByRef zs As Double, ByRef xf As Double, ByRef yf As Double, ByRef zf As Double, ByRef isactive() As Boolean, ByRef GraphicsSection As Graphics3DbeamSection, ByRef EmbbededinSoil As Boolean)
        Me.tag = tag
        Me.xs = xs
        Me.ys = ys
        Me.zs = zs
        Me.xf = xf
        Me.yf = yf
        Me.zf = zf
        Me.MeshType = MeshType
        Me.EmbbededinSoil = EmbbededinSoil
        If EmbbededinSoil Then
            ' The soil connection receives the member tag and the constant 1; locateSoilInterface
            ' and ConstructModel use it later.
            ConnectionSoil = New connectionBeamToSoil(Me.tag, 1)
        End If
        Line = New FEline3D(xs, ys, zs, xf, yf, zf)
        Me.isActive = isactive
        Me.GraphicsSection = GraphicsSection
        ' Member length; when both endpoints coincide it is zero, and the divisions in
        ' calcLocalCoordinates then yield non-numbers.
        L = Math.Sqrt((xf - xs) ^ 2 + (yf - ys) ^ 2 + (zf - zs) ^ 2)
        ' One prestress flag per stage, with the same upper bound as isActive.
        ReDim IsPrestressed(isActive.GetUpperBound(0))
        calcLocalCoordinates()
    End Sub
    ''' <summary>
    ''' Switches soil embedding after construction; enabling builds a fresh soil connection, while
    ''' disabling leaves the old one in place, unused because every use checks EmbbededinSoil.
    ''' </summary>
    Sub ConnectionToSoil(ByRef EmbbededinSoil As Boolean)
        Me.EmbbededinSoil = EmbbededinSoil
        If EmbbededinSoil Then
            ConnectionSoil = New connectionBeamToSoil(tag, 1)

        End If
    End Sub
    ''' <summary>
    ''' Enables prestress and marks only the first stage in which the member is active. Example:
    ''' isActive = {False, True, True} marks stage 1 only. If no stage is active nothing is marked,
    ''' yet truss elements are still built because IgnorePrestress is cleared.
    ''' </summary>
    Public Sub AddPrestressAtInstallation(ByRef PrestressFoce As Double)
        IgnorePrestress = False
        Me.PrestressFoce = PrestressFoce
        For i = 0 To isActive.GetUpperBound(0)
            If isActive(i) Then 'set prestress on the first construction stage that is active
                IsPrestressed(i) = True
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Derives the local axes from the endpoints and theta. n1 is the unit member direction. The
    ''' reference vector s is global −Z, replaced by −X for a member exactly parallel to Z, where −Z
    ''' would have no component across the member.
    ''' </summary>
    Public Sub calcLocalCoordinates()
        Dim L = Math.Sqrt((xf - xs) ^ 2 + (yf - ys) ^ 2 + (zf - zs) ^ 2)
        n1 = {(xf - xs) / L, (yf - ys) / L, (zf - zs) / L} ' x local direction
        Dim s() As Double = {0.0, 0.0, -1.0}
        ' Exact comparison is enough for a purely vertical member, because (zf − zs)/L is then
        ' exactly ±1.
        If n1(0) = 0.0 And n1(1) = 0.0 And (n1(2) = 1.0 Or n1(2) = -1.0) Then
            s = {-1.0, 0.0, 0.0}
        End If
        ' n2 is s with its component along n1 removed. Example: a member along global X gives n1 =
        ' (1,0,0) and s·n1 = 0, so n2 = (0,0,−1). For an inclined member the result has length
        ' below one, since it is not rescaled.
        If theta = 0.0 Then ' y local direction
            n2(0) = s(0) - n1(0) * LinearAlgebra3D.dotproduct3D(s, n1)
            n2(1) = s(1) - n1(1) * LinearAlgebra3D.dotproduct3D(s, n1)
            n2(2) = s(2) - n1(2) * LinearAlgebra3D.dotproduct3D(s, n1)
            'z local direction
            n3 = LinearAlgebra3D.crossproduct3D(n2, n1)
        Else
            ' Same projected vector as in the unrotated branch, then rotated about n1 by theta.
            Dim n2x = s(0) - n1(0) * LinearAlgebra3D.dotproduct3D(s, n1)
            Dim n2y = s(1) - n1(1) * LinearAlgebra3D.dotproduct3D(s, n1)
            Dim n2z = s(2) - n1(2) * LinearAlgebra3D.dotproduct3D(s, n1)
            Dim ct = Math.Cos(theta)
            Dim st = Math.Sin(theta)
            Dim ux = n1(0)
            Dim uy = n1(1)
            Dim uz = n1(2)

            ' Rotation of v = (n2x, n2y, n2z) about the unit axis n1 by theta: v·cos + (n1×v)·sin
            ' + n1(n1·v)(1 − cos); the last term is zero up to rounding because v is already
            ' perpendicular to n1. Example: member along X, theta = π/2, v = (0,0,−1) gives n2 =
            ' (0,1,0).
            n2(0) = n2x * ct + (uy * n2z - uz * n2y) * st + ux * (ux * n2x + uy * n2y + uz * n2z) * (1.0 - ct)
            n2(1) = n2y * ct + (uz * n2x - ux * n2z) * st + uy * (ux * n2x + uy * n2y + uz * n2z) * (1.0 - ct)
            n2(2) = n2z * ct + (ux * n2y - uy * n2x) * st + uz * (ux * n2x + uy * n2y + uz * n2z) * (1.0 - ct)
            n3 = LinearAlgebra3D.crossproduct3D(n2, n1)
        End If
    End Sub

    ''' <summary>
    ''' Stores section and material values and the rotation, then rebuilds the local axes so n2 and
    ''' n3 follow the new theta; ConstructModel reads all of these when creating elements, so they
    ''' must be set before it.
    ''' </summary>
    Public Sub ModifyProperties(ByRef E As Double, ByRef G As Double, ByRef A As Double, ByRef Iy As Double, ByRef Iz As Double, ByRef J As Double, ByRef theta As Double, ByRef gw As Double)
        Me.E = E
        Me.G = G
        Me.A = A
        Me.Iy = Iy
        Me.Iz = Iz
        Me.J = J
        Me.theta = theta
        Me.gw = gw
        calcLocalCoordinates()

    End Sub
    ''' <summary>
    ''' Registers a spring at a point on the member; in edge-point mode that point becomes an extra
    ''' node, and ConstructInterfaces builds the spring.
    ''' </summary>
    Public Sub addBeamToFixedSpringConnection(ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef isactive() As Boolean, ByRef uniaxialMats() As Integer)
        beamToSpringConnections.Add(New ConnectionBeamToFixedSpring(tag, x, y, z, isactive, uniaxialMats))
    End Sub
    Public Sub addBeamToBeamConnectionSprings(ByRef beamtag As String, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double, ByRef krx As Double, ByRef kry As Double, ByRef krz As Double)
        ' Connection type 2 carries the six given stiffnesses.
        beamToBeamConnections.Add(New ConnectionBeamToBeam(tag, beamtag, 2, kx, ky, kz, krx, kry, krz))
    End Sub

    Public Sub addBeamToBeamConnection(ByRef beamtag As String, ByRef connectionType As Integer)
        beamToBeamConnections.Add(New ConnectionBeamToBeam(tag, beamtag, connectionType))
    End Sub
    ''' <summary>
    ''' Shell connection with six stiffnesses, built later by ConstructInterfaces once the shell is
    ''' found by its tag.
    ''' </summary>
    Public Sub addBeamToSlabConnection(ByRef shelltag As String, ByRef connectionType As Integer, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double, ByRef krx As Double, ByRef kry As Double, ByRef krz As Double)
        beamToShellConnections.Add(New ConnectionBeamToShell(tag, shelltag, kx, ky, kz, krx, kry, krz))
    End Sub
    Public Sub addBeamToSlabConnection(ByRef shelltag As String, ByRef connectionType As Integer)
        beamToShellConnections.Add(New ConnectionBeamToShell(tag, shelltag, connectionType))
    End Sub
    Public Sub ModifyOffset(ByRef offsetXs As Double, ByRef offsetYs As Double, ByRef offsetZs As Double, ByRef offsetXf As Double, ByRef offsetYf As Double, ByRef offsetZf As Double)
        Me.offsetXs = offsetXs
        Me.offsetYs = offsetYs
        Me.offsetZs = offsetZs
        Me.offsetXf = offsetXf
        Me.offsetYf = offsetYf
        Me.offsetZf = offsetZf
    End Sub
    ''' <summary>
    ''' Requests a finer mesh along the member; addMesh applies it only when the mesher's lsoil is
    ''' larger than this size.
    ''' </summary>
    Public Sub addMeshRefinement(ByRef meshrefinement As Double)
        useMeshRefinement = True
        Me.meshrefinement = meshrefinement
    End Sub
    ''' <summary>
    ''' True only when the point equals the start or end point exactly; there is no tolerance, so
    ''' rounded coordinates do not match.
    ''' </summary>
    Public Function PointOnEdges(ByRef xo As Double, ByRef yo As Double, ByRef zo As Double) As Boolean
        If xo = xs Then
            If yo = ys Then
                If zo = zs Then
                    Return True
                End If
            End If
        End If
        If xo = xf Then
            If yo = yf Then
                If zo = zf Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    Public Sub AddPointLoad(ByRef pointload As FEpointload3D)
        Pointloads.Add(pointload)
    End Sub
    Public Sub AddPointImposedDisp(ByRef pointImposedDIsp As FEpointImposedDisp3D)
        PointImposedDisps.Add(pointImposedDIsp)
    End Sub
    ''' <summary>
    ''' Passes geometry to the mesher before meshing. In line-segment mode the whole line plus every
    ''' load and imposed displacement point are added, so the mesh contains nodes there; in
    ''' edge-point mode only the two endpoints are added. The refinement field id is the current
    ''' field count plus one, keeping ids consecutive.
    ''' </summary>
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        If MeshType = MeshType_lineSeg Then
            mesh3d.addLineInVolume(xs, ys, zs, xf, yf, zf)
            For i = 0 To Pointloads.Count - 1
                Pointloads(i).addMesh(mesh3d)
            Next
            For i = 0 To PointImposedDisps.Count - 1
                PointImposedDisps(i).addMesh(mesh3d)
            Next
        ElseIf MeshType = MeshType_EdgePoints Then
            mesh3d.addgetPointInVolume(xs, ys, zs)
            mesh3d.addgetPointInVolume(xf, yf, zf)

        End If
        If useMeshRefinement And mesh3d.lsoil > meshrefinement Then
            mesh3d.meshEdgeFields.Add(New MeshFieldedge3D(mesh3d.meshEdgeFields.Count + 1, xs, ys, zs, xf, yf, zf, meshrefinement, mesh3d.lsoil, meshrefinement * 1, 1 * mesh3d.lsoil))
        End If

    End Sub
    ''' <summary>
    ''' Only embedded members have a soil connection; it searches the model's soil nodes for this
    ''' member.
    ''' </summary>
    Friend Sub locateSoilInterface(ByRef system As systematicFEMmodel3D)
        If EmbbededinSoil Then
            ConnectionSoil.locateSoilInterface(Me, system.soilNodes)
        End If

    End Sub
    ''' <summary>
    ''' Builds nodes for the chosen mesh type, then elements between consecutive nodes, then the
    ''' soil interface, then attaches loads to nodes, in that order because each step reads the
    ''' previous step's output. NodeId and EleId are global counters passed by reference; each new
    ''' id is counter + 1, so ids run consecutively. Example: EleId = 10 and four beam nodes give
    ''' elements 11, 12, 13 and leave EleId at 13.
    ''' </summary>
    Public Sub ConstructModel(ByRef mesh3D As Gmsh3D, ByRef nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        If MeshType = MeshType_lineSeg Then
            ConstructNodes_lineseg(mesh3D, nodes, NodeId, EleId, geotol)
        ElseIf MeshType = MeshType_EdgePoints Then
            ConstructNodes_EdgePoints(mesh3D, nodes, NodeId, EleId, geotol)
        End If
        If IgnorePrestress Then
            For i = 0 To beamNodes.Count - 2
                ' Without prestress each segment gets the full section properties and the rotation
                ' theta.
                beamElements.Add(New FEbeamEuler3D(EleId + 1, beamNodes(i), beamNodes(i + 1), A, E, G, Iy, Iz, J, theta, gw))
                EleId = EleId + 1
            Next
        Else
            ' With prestress the beam elements get one thousandth of the area, so nearly all axial
            ' stiffness sits in the truss elements built next on the same nodes. Example: EleId =
            ' 10 and four nodes give beams 11 to 13 and trusses 14 to 16. ImportStress relies on
            ' the trusses directly following the beams.
            For i = 0 To beamNodes.Count - 2
                beamElements.Add(New FEbeamEuler3D(EleId + 1, beamNodes(i), beamNodes(i + 1), 0.001 * A, E, G, Iy, Iz, J, theta, gw)) ' modelling prestressing cable as beam for visualisation purposes
                EleId = EleId + 1
            Next
            For i = 0 To beamNodes.Count - 2
                axialElements.Add(New FEtruss3D(EleId + 1, beamNodes(i), beamNodes(i + 1), A, E))
                EleId = EleId + 1
            Next
        End If
        ' Interface element ids continue from EleId, after the member's own elements.
        If EmbbededinSoil Then
            ConnectionSoil.CreateInterface(Me, EleId)
        End If
        ' Loads search the sorted beamNodes for their node, so a node must already sit at each
        ' load position, which addMesh or the extra connection nodes provide.
        For i = 0 To Pointloads.Count - 1
            Pointloads(i).FindNode(beamNodes)
        Next
        For i = 0 To PointImposedDisps.Count - 1
            PointImposedDisps(i).FindNode(beamNodes)
        Next
    End Sub
    ''' <summary>
    ''' Creates the start node, one node per extra connection point and the end node, then orders
    ''' them along the member. Ids are handed out before sorting and keepIds is True, so ids stay in
    ''' creation order by list position while coordinates are rearranged, and ids therefore still
    ''' increase from start to end.
    ''' </summary>
    Public Sub ConstructNodes_EdgePoints(ByRef mesh3D As Gmsh3D, ByRef nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        beamNodes.Add(New FEnode3D(NodeId + 1, xs, ys, zs, 6))
        NodeId = NodeId + 1
        For i = 0 To AdditionalConnectionNodes.Count - 1
            beamNodes.Add(New FEnode3D(NodeId + 1, AdditionalConnectionNodes(i).x, AdditionalConnectionNodes(i).y, AdditionalConnectionNodes(i).z, 6))
            NodeId = NodeId + 1
        Next
        beamNodes.Add(New FEnode3D(NodeId + 1, xf, yf, zf, 6))
        NodeId = NodeId + 1
        NodeSortBydistance(xs, ys, zs, beamNodes, True)
        For i = 0 To beamNodes.Count - 1
            nodes.Add(beamNodes(i))
        Next
    End Sub
    ''' <summary>
    ''' Adds an interior node unless one with exactly the same coordinates is already listed or it
    ''' coincides with an endpoint, since both endpoints always get nodes of their own.
    ''' </summary>
    Public Sub AddAdditionalConnectionNode(ByRef node As FEnode3D)
        For i = 0 To AdditionalConnectionNodes.Count - 1
            If AdditionalConnectionNodes(i).x = node.x And AdditionalConnectionNodes(i).y = node.y And AdditionalConnectionNodes(i).z = node.z Then
                Exit Sub
            End If
        Next
        If node.x = xs And node.y = ys And node.z = zs Then
            Exit Sub
        End If
        If node.x = xf And node.y = yf And node.z = zf Then
            Exit Sub
        End If
        AdditionalConnectionNodes.Add(node)
    End Sub
    ''' <summary>
    ''' Collects the interior nodes needed in edge-point mode and must run before ConstructModel.
    ''' For each connected edge-point beam that shares no endpoint with this one, it checks in turn
    ''' beam2's start, beam2's end, this start and this end against the other member, and adds a
    ''' node only for the first match, on whichever member is crossed. Nodes are made with id 0;
    ''' real ids are assigned when ConstructNodes_EdgePoints rebuilds them from their coordinates.
    ''' </summary>
    Friend Sub contructnodes_Edgepoints_additionalConnectionPoints(ByRef system As systematicFEMmodel3D)
        If MeshType = MeshType_EdgePoints Then
            For i = 0 To beamToBeamConnections.Count - 1
                Dim beam2 As FEgenericBeam3D = system.getComponent(beamToBeamConnections(i).Beam2Tag)
                If beam2.MeshType = MeshType_EdgePoints Then
                    ' And binds tighter than Or, so this reads: this start equals beam2's start,
                    ' or this end equals beam2's start. The empty Then branch means no extra node
                    ' is needed.
                    If xs = beam2.xs And ys = beam2.ys And zs = beam2.zs Or xf = beam2.xs And yf = beam2.ys And zf = beam2.zs Then
                    Else
                        If xs = beam2.xf And ys = beam2.yf And zs = beam2.zf Or xf = beam2.xf And yf = beam2.yf And zf = beam2.zf Then
                        Else
                            If Line.isInLineSegment(beam2.xs, beam2.ys, beam2.zs) Then
                                Dim node As New FEnode3D(0, beam2.xs, beam2.ys, beam2.zs, 6)
                                AddAdditionalConnectionNode(node)
                            ElseIf Line.isInLineSegment(beam2.xf, beam2.yf, beam2.zf) Then
                                Dim node As New FEnode3D(0, beam2.xf, beam2.yf, beam2.zf, 6)
                                AddAdditionalConnectionNode(node)
                            ElseIf beam2.Line.isInLineSegment(xs, ys, zs) Then
                                Dim node As New FEnode3D(0, xs, ys, zs, 6)
                                beam2.AddAdditionalConnectionNode(node)
                            ElseIf beam2.Line.isInLineSegment(xf, yf, zf) Then
                                Dim node As New FEnode3D(0, xf, yf, zf, 6)
                                beam2.AddAdditionalConnectionNode(node)
                            End If
                        End If
                    End If

                End If
            Next
            ' Springs, point loads and imposed displacements each need a node at their own
            ' location.
            For i = 0 To beamToSpringConnections.Count - 1
                Dim node As New FEnode3D(0, beamToSpringConnections(i).xc, beamToSpringConnections(i).yc, beamToSpringConnections(i).zc, 6)
                AddAdditionalConnectionNode(node)
            Next
            For i = 0 To Pointloads.Count - 1
                Dim node As New FEnode3D(0, Pointloads(i).x, Pointloads(i).y, Pointloads(i).z, 6)
                AddAdditionalConnectionNode(node)
            Next
            For i = 0 To PointImposedDisps.Count - 1
                Dim node As New FEnode3D(0, PointImposedDisps(i).x, PointImposedDisps(i).y, PointImposedDisps(i).z, 6)
                AddAdditionalConnectionNode(node)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Takes each mesher node lying on the segment, orders them from the start point and appends
    ''' them to the global node list.
    ''' </summary>
    Public Sub ConstructNodes_lineseg(ByRef mesh3D As Gmsh3D, ByRef nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        constructNodes(mesh3D, NodeId, geotol)
        NodeSortBydistance(xs, ys, zs, beamNodes, True)
        For i = 0 To beamNodes.Count - 1
            nodes.Add(beamNodes(i))
        Next
    End Sub
    ''' <summary>
    ''' Scans every mesh node and keeps those that isInLineSegment accepts; the scan follows the
    ''' mesher's order, so a sort must come afterwards.
    ''' </summary>
    Sub constructNodes(ByRef mesh3D As Gmsh3D, ByRef NodeId As Integer, ByRef geotol As Double)
        For i = 0 To mesh3D.nodes.Count - 1
            If Line.isInLineSegment(mesh3D.nodes(i).x, mesh3D.nodes(i).y, mesh3D.nodes(i).z) Then
                beamNodes.Add(New FEnode3D(NodeId + 1, mesh3D.nodes(i).x, mesh3D.nodes(i).y, mesh3D.nodes(i).z, 6))
                NodeId = NodeId + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Finds a node within 0.0001 of the point in each coordinate; the first match in list order is
    ''' returned. When none matches, a message box is shown and −1 is returned instead of a node.
    ''' </summary>
    Function getNode(ByRef x As Double, ByRef y As Double, ByRef z As Double)
        For i = 0 To beamNodes.Count - 1
            If Math.Abs(beamNodes(i).x - x) <= 0.0001 Then
                If Math.Abs(beamNodes(i).y - y) <= 0.0001 Then
                    If Math.Abs(beamNodes(i).z - z) <= 0.0001 Then
                        Return beamNodes(i)
                    End If
                End If
            End If
        Next
        MsgBox("node not found (3D Euler bernouli beam) :" & tag)
        Return -1
    End Function
    ''' <summary>
    ''' Insertion sort of nodelist by distance from (xo, yo, zo). It works on copies holding only
    ''' id, coordinates and Ndof, then replaces the caller's list through ByRef, so any other state
    ''' on the old node objects is not carried over. With keepIds False ids travel with their
    ''' coordinates; with True they stay at their list positions.
    ''' </summary>
    Public Sub NodeSortBydistance(ByRef xo As Double, ByRef yo As Double, ByRef zo As Double, ByRef nodelist As List(Of FEnode3D), ByRef keepIds As Boolean)
        Dim prev, nodeid As Integer
        Dim dist, x, y, z As Double
        Dim sortNodes As New List(Of FEnode3D)
        For p1 = 0 To nodelist.Count - 1
            sortNodes.Add(New FEnode3D(nodelist(p1).id, nodelist(p1).x, nodelist(p1).y, nodelist(p1).z, nodelist(p1).Ndof))
        Next

        For p1 = 1 To sortNodes.Count - 1
            dist = Math.Sqrt((sortNodes(p1).y - yo) ^ 2 + (sortNodes(p1).x - xo) ^ 2 + (sortNodes(p1).z - zo) ^ 2)
            If Not keepIds Then
                nodeid = sortNodes(p1).id
            End If
            x = sortNodes(p1).x
            y = sortNodes(p1).y
            z = sortNodes(p1).z
            prev = p1 - 1
            ' Shifts farther nodes one place up until a node no farther than dist is met or the
            ' front is reached; stopping on equal distance keeps ties in their original order.
            ' Example: distances 0, 5, 3: the 5 moves up and the 3 lands in position 1.
            Do While prev >= 0
                If Math.Sqrt((sortNodes(prev).y - yo) ^ 2 + (sortNodes(prev).x - xo) ^ 2 + (sortNodes(prev).z - zo) ^ 2) <= dist Then Exit Do
                sortNodes(prev + 1).y = sortNodes(prev).y
                If Not keepIds Then
                    sortNodes(prev + 1).id = sortNodes(prev).id
                End If
                sortNodes(prev + 1).x = sortNodes(prev).x
                sortNodes(prev + 1).z = sortNodes(prev).z
                prev = prev - 1
            Loop
            sortNodes(prev + 1).y = y
            sortNodes(prev + 1).x = x
            sortNodes(prev + 1).z = z
            If Not keepIds Then
                sortNodes(prev + 1).id = nodeid
            End If
        Next
        nodelist = sortNodes
    End Sub
    ''' <summary>
    ''' Builds shell, beam and spring connection elements once the members involved have nodes;
    ''' eleid is advanced by each connection.
    ''' </summary>
    Friend Sub ConstructInterfaces(ByRef System As systematicFEMmodel3D, ByRef eleid As Integer)
        For i = 0 To beamToShellConnections.Count - 1
            beamToShellConnections(i).createInterface(Me, System.getComponent(beamToShellConnections(i).ShellTag), eleid)
        Next
        For i = 0 To beamToBeamConnections.Count - 1
            beamToBeamConnections(i).createInterface(Me, System.getComponent(beamToBeamConnections(i).Beam2Tag), eleid)
        Next
        For i = 0 To beamToSpringConnections.Count - 1
            beamToSpringConnections(i).createInterface(Me, eleid)
        Next
    End Sub
    Public Sub checkWarnings(ByRef Warnings As List(Of String))
        ' Squared length of each segment; zero means two consecutive nodes coincide.
        For i = 0 To beamNodes.Count - 2
            Dim L = (beamNodes(i).x - beamNodes(i + 1).x) ^ 2 + (beamNodes(i).y - beamNodes(i + 1).y) ^ 2 + (beamNodes(i).z - beamNodes(i + 1).z) ^ 2
            If L <= 0 Then
                Warnings.Add("Zero length beam in " & tag)
            End If
        Next
        For i = 0 To beamToBeamConnections.Count - 1
            beamToBeamConnections(i).checkWarnings(Warnings)
        Next
    End Sub
    ''' <summary>
    ''' Writes element definitions: beam elements always, trusses only with prestress, then the soil
    ''' interface.
    ''' </summary>
    Public Sub record(ByRef outputfile As System.IO.StreamWriter)
        For i = 0 To beamElements.Count - 1
            beamElements(i).record(outputfile)
        Next
        If Not IgnorePrestress Then
            For i = 0 To axialElements.Count - 1
                axialElements(i).record(outputfile)
            Next
        End If
        If EmbbededinSoil Then
            ConnectionSoil.record(outputfile)

        End If
    End Sub
    ''' <summary>
    ''' Connection elements are written apart from the member's own elements.
    ''' </summary>
    Public Sub recordInterfaces(ByRef outputfile As System.IO.StreamWriter)
        For i = 0 To beamToShellConnections.Count - 1
            beamToShellConnections(i).record(outputfile)
        Next
        For i = 0 To beamToBeamConnections.Count - 1
            beamToBeamConnections(i).record(outputfile)
        Next
        For i = 0 To beamToSpringConnections.Count - 1
            beamToSpringConnections(i).record(outputfile)
        Next
    End Sub
    ''' <summary>
    ''' Writes the commands for one stage. The member counts as off when the structure is disabled
    ''' or isActive(stg) is False, and then every element and node is deactivated. Otherwise
    ''' prestress is written for each truss, but only in the stage flagged in IsPrestressed. stg
    ''' must lie within isActive's bounds.
    ''' </summary>
    Public Sub recordStage(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        If disablestruct Or Not isActive(stg) Then
            For i = 0 To beamElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & beamElements(i).eleid)
            Next
            For i = 0 To axialElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & axialElements(i).eleid)
            Next
            For i = 0 To beamNodes.Count - 1
                outputfile.WriteLine("NodeDeactivate " & beamNodes(i).id)
            Next
        Else
            If Not IgnorePrestress Then
                For i = 0 To axialElements.Count - 1
                    If IsPrestressed(stg) Then
                        outputfile.WriteLine("DefinePrestress " & axialElements(i).eleid & " " & PrestressFoce)
                    End If
                Next
            End If
        End If
        ' Body loads are written in every stage, whether the member is on or off, using the
        ' current n2 and n3.
        For i = 0 To beamElements.Count - 1
            beamElements(i).recordBodyLoad(outputfile, n2, n3)
        Next
        If EmbbededinSoil Then
            ' Connections receive an on flag, while point loads and imposed displacements below
            ' receive the opposite flag. Example: active stage with disablestruct False gives
            ' connections True and loads False.
            ConnectionSoil.recordStage(stg, outputfile, Not (disablestruct Or Not isActive(stg)))
        End If
        For i = 0 To beamToShellConnections.Count - 1
            beamToShellConnections(i).recordStage(stg, outputfile, Not (disablestruct Or Not isActive(stg)))
        Next
        For i = 0 To beamToBeamConnections.Count - 1
            beamToBeamConnections(i).recordStage(outputfile, Not (disablestruct Or Not isActive(stg)))
        Next
        For i = 0 To beamToSpringConnections.Count - 1
            beamToSpringConnections(i).recordStage(outputfile, stg, Not (disablestruct Or Not isActive(stg)))
        Next
        For i = 0 To Pointloads.Count - 1
            Pointloads(i).record(outputfile, stg, disablestruct Or Not isActive(stg))
        Next
        For i = 0 To PointImposedDisps.Count - 1
            PointImposedDisps(i).record(outputfile, stg, disablestruct Or Not isActive(stg))
        Next
    End Sub
    Sub updateGraphics_Pre()
        ' Drawn between the offset endpoints; the new object replaces the previous one.
        graphicObjects3D_pre = GraphicsSection.createGraphics(xs + offsetXs, ys + offsetYs, zs + offsetZs, xf + offsetXf, yf + offsetYf, zf + offsetZf)
    End Sub
    Sub renderGraphics_Pre()
        graphicObjects3D_pre.drawWire()
        graphicObjects3D_pre.drawGraphicsLight()
    End Sub
    ''' <summary>
    ''' Same drawing as updateGraphics_Pre; the mesh view shows the member as one undivided section.
    ''' </summary>
    Sub updateGraphics_Mesh()
        graphicObjects3D_pre = GraphicsSection.createGraphics(xs + offsetXs, ys + offsetYs, zs + offsetZs, xf + offsetXf, yf + offsetYf, zf + offsetZf)
    End Sub
    Sub renderGraphics_Mesh()
        graphicObjects3D_pre.drawWire()
        graphicObjects3D_pre.drawGraphicsLight()
    End Sub
    ''' <summary>
    ''' Result indices up to 5 draw force diagrams, higher ones draw colour contours; the font is
    ''' loaded on every call and only the diagram path uses it.
    ''' </summary>
    Public Sub updateGraphics_Post(ByRef beamResults As EulerBeamResults3D, ByRef resultIndex As Integer, ByRef showdeform As Boolean, ByRef deformscale As Double)
        Dim font As New font3D(0)
        font.load14Font()
        If resultIndex <= 5 Then
            updateGraphics_PostMNQ(beamResults, resultIndex, font, showdeform, deformscale)
        Else
            updateGraphics_PostContour(beamResults, resultIndex, showdeform, deformscale)
            graphicObjects3D_postMNQ.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Draws each element coloured by its end values. Offsets are interpolated by distance from the
    ''' start point: start offset 0, end offset 0.2 and L = 10 shift a node 5 from the start by 0.1.
    ''' Displacements scaled by deformscale are added only when showdeform is True.
    ''' </summary>
    Public Sub updateGraphics_PostContour(ByRef beamResults As EulerBeamResults3D, ByRef resultIndex As Integer, ByRef showdeform As Boolean, ByRef deformscale As Double)
        Dim valI, valJ As Double
        graphicObjects3D_post.Clear()
        For i = 0 To beamElements.Count - 1
            beamElements(i).getValue(valI, valJ, resultIndex)
            Dim defIsOn As Double = 0.0
            If showdeform Then
                defIsOn = 1.0
            End If
            Dim Li = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim Lj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            Dim oxi = offsetXs + (offsetXf - offsetXs) * Li / L
            Dim oyi = offsetYs + (offsetYf - offsetYs) * Li / L
            Dim ozi = offsetZs + (offsetZf - offsetZs) * Li / L
            Dim oxj = offsetXs + (offsetXf - offsetXs) * Lj / L
            Dim oyj = offsetYs + (offsetYf - offsetYs) * Lj / L
            Dim ozj = offsetZs + (offsetZf - offsetZs) * Lj / L

            graphicObjects3D_post.Add(GraphicsSection.createGraphicsColor(beamResults.getColor(valI, resultIndex), beamResults.getColor(valJ, resultIndex),
                                                                beamElements(i).nodei.x + oxi + defIsOn * deformscale * beamElements(i).nodei.ux,
                                                                beamElements(i).nodei.y + oyi + defIsOn * deformscale * beamElements(i).nodei.uy,
                                                                beamElements(i).nodei.z + ozi + defIsOn * deformscale * beamElements(i).nodei.uz,
                                                                beamElements(i).nodej.x + oxj + defIsOn * deformscale * beamElements(i).nodej.ux,
                                                                beamElements(i).nodej.y + oyj + defIsOn * deformscale * beamElements(i).nodej.uy,
                                                                beamElements(i).nodej.z + ozj + defIsOn * deformscale * beamElements(i).nodej.uz))
        Next
    End Sub
    ''' <summary>
    ''' Draws each element plus its diagram and labels; all four lists are cleared first so repeated
    ''' calls do not pile up objects.
    ''' </summary>
    Public Sub updateGraphics_PostMNQ(ByRef beamResults As EulerBeamResults3D, ByRef resultIndex As Integer, ByRef font As font3D, ByRef showdeform As Boolean, ByRef deformscale As Double)
        Dim valI, valJ As Double
        graphicObjects3D_post.Clear()
        graphicObjects3D_postMNQ.Clear()
        MNQ_Text.Clear()
        MNQ_TextA.Clear()
        Dim defIsOn As Double = 0.0
        If showdeform Then
            defIsOn = 1.0
        End If
        For i = 0 To beamElements.Count - 1
            beamElements(i).getValue(valI, valJ, resultIndex)
            Dim Li = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim Lj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            Dim oxi = offsetXs + (offsetXf - offsetXs) * Li / L
            Dim oyi = offsetYs + (offsetYf - offsetYs) * Li / L
            Dim ozi = offsetZs + (offsetZf - offsetZs) * Li / L
            Dim oxj = offsetXs + (offsetXf - offsetXs) * Lj / L
            Dim oyj = offsetYs + (offsetYf - offsetYs) * Lj / L
            Dim ozj = offsetZs + (offsetZf - offsetZs) * Lj / L

            graphicObjects3D_post.Add(GraphicsSection.createGraphics(beamElements(i).nodei.x + oxi + defIsOn * deformscale * beamElements(i).nodei.ux,
                                                                 beamElements(i).nodei.y + oyi + defIsOn * deformscale * beamElements(i).nodei.uy,
                                                                 beamElements(i).nodei.z + ozi + defIsOn * deformscale * beamElements(i).nodei.uz,
                                                                 beamElements(i).nodej.x + oxj + defIsOn * deformscale * beamElements(i).nodej.ux,
                                                                 beamElements(i).nodej.y + oyj + defIsOn * deformscale * beamElements(i).nodej.uy,
                                                                 beamElements(i).nodej.z + ozj + defIsOn * deformscale * beamElements(i).nodej.uz))
            ' Diagram scale is the project length divided by the largest absolute value of this
            ' result, so the peak is drawn at that length. Example: length 2 and peak 500 give
            ' 0.004 per unit.
            beamElements(i).MNQplotMultiPoints(graphicObjects3D_postMNQ, beamResults, valI, valJ, {oxi, oyi, ozi}, {oxj, oyj, ozj},
                                               MOD_3D_Project.Project3D.FEM3D_modelproperties.getLmnq() / beamResults.getMaxAbsValue(resultIndex), resultIndex, n1, n2, n3, beamResults.getColor(valI, resultIndex), beamResults.getColor(valJ, resultIndex), MNQ_Text, MNQ_TextA, font)
        Next
    End Sub
    ''' <summary>
    ''' Members are drawn solid and lit, diagrams half transparent, then the text labels; an update
    ''' method must have filled these lists first.
    ''' </summary>
    Public Sub renderGraphics_Post()
        For i = 0 To graphicObjects3D_post.Count - 1
            graphicObjects3D_post(i).drawWire()
            graphicObjects3D_post(i).drawGraphicsLight()
        Next
        For i = 0 To graphicObjects3D_postMNQ.Count - 1
            graphicObjects3D_postMNQ(i).drawWire()
            graphicObjects3D_postMNQ(i).drawGraphicsOpacity(0.5)

        Next
        For i = 0 To MNQ_Text.Count - 1
            MNQ_Text(i).renderGraphics()
        Next
        For i = 0 To MNQ_TextA.Count - 1
            MNQ_TextA(i).drawGraphics3D()
        Next
    End Sub

#Region "importing stress data"
    ''' <summary>
    ''' Reads this stage's forces from the solver output file.
    ''' </summary>
    Overloads Sub Import(ByRef stg As Integer)
        ImportStress(stg)
    End Sub
    ''' <summary>
    ''' Same as ImportStress but from an array whose row eleid − 1 holds one element. Columns 1 to 6
    ''' are i-end values and 7 to 12 j-end values; axial force is negated at i, the other j-end
    ''' values are negated, and for a horizontal element (equal z) running towards −x, shears,
    ''' torsion and moments are negated once more. Example: i at x = 5, j at x = 2, same z gives
    ''' fact = −1.
    ''' </summary>
    Overloads Sub Import(ByRef stresses(,) As Double, ByRef stg As Integer)
        If beamElements.Count = 0 Then
            Exit Sub
        End If
        For i = 0 To beamElements.Count - 1
            Dim fact As Double = 1
            If beamElements(i).nodei.z = beamElements(i).nodej.z Then
                If beamElements(i).nodei.x > beamElements(i).nodej.x Then
                    fact = -1
                End If
            End If
            beamElements(i).N(0) = -stresses(beamElements(i).eleid - 1, 1) 'negative axial force is tension
            beamElements(i).Q3(0) = fact * stresses(beamElements(i).eleid - 1, 2)
            beamElements(i).Q2(0) = fact * stresses(beamElements(i).eleid - 1, 3)
            beamElements(i).T(0) = fact * stresses(beamElements(i).eleid - 1, 4)
            beamElements(i).M3(0) = fact * stresses(beamElements(i).eleid - 1, 5)
            beamElements(i).M2(0) = fact * stresses(beamElements(i).eleid - 1, 6)
            beamElements(i).N(1) = stresses(beamElements(i).eleid - 1, 7)
            beamElements(i).Q3(1) = fact * -stresses(beamElements(i).eleid - 1, 8)
            beamElements(i).Q2(1) = fact * -stresses(beamElements(i).eleid - 1, 9)
            beamElements(i).T(1) = fact * -stresses(beamElements(i).eleid - 1, 10)
            beamElements(i).M3(1) = fact * -stresses(beamElements(i).eleid - 1, 11)
            beamElements(i).M2(1) = fact * -stresses(beamElements(i).eleid - 1, 12)
            beamElements(i).AdjustForEquivalentWorkNodalLoads(n2, n3) ' equivalent work for self weight
        Next
        If Not IgnorePrestress Then
            ' Each truss row holds its i-end and j-end axial values in columns 1 and 2.
            For i = 0 To axialElements.Count - 1
                beamElements(i).N(0) = -stresses(axialElements(i).eleid - 1, 1)
                beamElements(i).N(1) = stresses(axialElements(i).eleid - 1, 2)

            Next
        End If
        ' Spring rows: columns 1 to 6 become the spring's six result values.
        For k = 0 To beamToSpringConnections.Count - 1
            For i = 0 To 5
                beamToSpringConnections(k).spring.Fres(i) = stresses(beamToSpringConnections(k).spring.eleid - 1, i + 1)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Reads the stage file line by line, assuming line n holds element n. It skips lines up to the
    ''' first element id and then reads this member's elements in order; i always holds the id of
    ''' the next unread line. Example: first element id 11 means ten lines are skipped.
    ''' </summary>
    Overloads Sub ImportStress(ByRef stg As Integer)
        If beamElements.Count = 0 Then
            Exit Sub
        End If
        ' Stage 0 reads OUTstress1.txt, stage 1 reads OUTstress2.txt, and so on.
        Dim filename1 As String = FEMsolutionsDirectory & "FEM3D/results/OUTstress" & (stg + 1) & ".txt"
        Dim stressfile As New IO.StreamReader(filename1)
        Dim splitline() As String
        Dim i As Integer = 1
        Dim skippedLine As String
        Do While i < beamElements(0).eleid
            skippedLine = stressfile.ReadLine
            i += 1
        Loop
        For k = 0 To beamElements.Count - 1

            ' Same sign rule as the array import: −1 for a horizontal element whose i-end lies at
            ' larger x.
            Dim fact As Double = 1
            If beamElements(k).nodei.z = beamElements(k).nodej.z Then
                If beamElements(k).nodei.x > beamElements(k).nodej.x Then
                    fact = -1
                End If
            End If
            ' A line that fails to split or convert leaves that element's earlier values and the
            ' import carries on.
            Try
                splitline = stressfile.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                i += 1
                ' Text fields become numbers through Visual Basic's implicit string conversion.
                beamElements(k).N(0) = -splitline(1)
                beamElements(k).Q3(0) = fact * splitline(2)
                beamElements(k).Q2(0) = fact * splitline(3)
                beamElements(k).T(0) = fact * splitline(4)
                beamElements(k).M3(0) = fact * splitline(5)
                beamElements(k).M2(0) = fact * splitline(6)
                beamElements(k).N(1) = splitline(7)
                beamElements(k).Q3(1) = fact * -splitline(8)
                beamElements(k).Q2(1) = fact * -splitline(9)
                beamElements(k).T(1) = fact * -splitline(10)
                beamElements(k).M3(1) = fact * -splitline(11)
                beamElements(k).M2(1) = fact * -splitline(12)
                beamElements(k).AdjustForEquivalentWorkNodalLoads(n2, n3) ' equivalent work for self weight
            Catch ex As Exception

            End Try
        Next
        ' Truss lines follow the beam lines directly because truss ids follow beam ids.
        If Not IgnorePrestress Then
            For k = 0 To axialElements.Count - 1
                splitline = stressfile.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                i += 1
                beamElements(k).N(0) = -splitline(1)
                beamElements(k).N(1) = splitline(2)
            Next
        End If
        ' Spring elements have later ids, so lines up to the first spring id are skipped; the
        ' springs are then read from consecutive lines.
        If beamToSpringConnections.Count > 0 Then
            Do While i < beamToSpringConnections(0).spring.eleid
                skippedLine = stressfile.ReadLine
                i += 1
            Loop
            For k = 0 To beamToSpringConnections.Count - 1
                splitline = stressfile.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                beamToSpringConnections(k).spring.Fres = {CDbl(splitline(1)), CDbl(splitline(2)), CDbl(splitline(3)), CDbl(splitline(4)), CDbl(splitline(5)), CDbl(splitline(6))}
            Next
        End If

        stressfile.Close()
    End Sub
#End Region
    ''' <summary>
    ''' Widens the global displacement and force ranges with this member's values; shear and moment
    ''' ranges come from the element helpers using n2 and n3.
    ''' </summary>
    Sub adjustMinMax(ByVal beamResults As EulerBeamResults3D)
        For i = 0 To beamNodes.Count - 1
            beamResults.updateDuMinMax(beamNodes(i).ux, beamNodes(i).uy, beamNodes(i).uz, beamNodes(i).rx, beamNodes(i).ry, beamNodes(i).rz)
        Next
        For i = 0 To beamElements.Count - 1
            beamResults.updatestressMinMax(beamElements(i).N, {CDbl(beamElements(i).getQ3min(n3)), CDbl(beamElements(i).getQ3max(n3))}, {CDbl(beamElements(i).getQ2min(n2)), CDbl(beamElements(i).getQ2max(n2))},
                                       beamElements(i).T, {CDbl(beamElements(i).getM3min(n2)), CDbl(beamElements(i).getM3max(n2))}, {CDbl(beamElements(i).getM2min(n3)), CDbl(beamElements(i).getM2max(n3))})
        Next
    End Sub
#Region "Get stress data"
    'get internal actions (used to transfer loads to slabs, walls and springs)
    Function GetN(ByRef lc As Double) As Double
        ' lc is the distance from the start point; both ends of each element are measured the same
        ' way, and the first element whose range holds lc is interpolated linearly. Example: ends
        ' at 2 and 4 with N of 10 and 20, lc = 3 gives 15. At a shared node the earlier element
        ' wins; outside the member 0 is returned.
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).N(0) + (lc - lci) * (beamElements(i).N(1) - beamElements(i).N(0)) / (lcj - lci)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetNmin() As Double
        ' Starting at zero means the result is never above 0: if every N lies between 5 and 8, 0
        ' is returned.
        GetNmin = 0.0
        For i = 0 To beamElements.Count - 1
            GetNmin = Math.Min(GetNmin, Math.Min(beamElements(i).N(0), beamElements(i).N(1)))
        Next
    End Function
    Function GetNmax() As Double
        ' Starting at zero means the result is never below 0.
        GetNmax = 0.0
        For i = 0 To beamElements.Count - 1
            GetNmax = Math.Max(GetNmax, Math.Max(beamElements(i).N(0), beamElements(i).N(1)))
        Next
    End Function
    Function GetQ1(ByRef lc As Double) As Double
        ' Same lookup and zero fallback as GetN, but returns the element's getQ3 with n3 at the
        ' local distance lc − lci.
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).getQ3(lc - lci, n3)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetQ2(ByRef lc As Double) As Double
        ' Same lookup; returns the element's getQ2 with n2.
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).getQ2(lc - lci, n2)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetM1(ByRef lc As Double) As Double
        ' Same lookup; returns the element's getM3 with n2.
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).getM3(lc - lci, n2)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetM2(ByRef lc As Double) As Double
        ' Same lookup; returns the element's getM2 with n3.
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).getM2(lc - lci, n3)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetM1max() As Double
        ' The zero start bounds the result as in GetNmin and GetNmax.
        GetM1max = 0.0
        For i = 0 To beamElements.Count - 1
            GetM1max = Math.Max(GetM1max, CDbl(beamElements(i).getM3max(n2)))
        Next
    End Function
    Function GetM1min() As Double
        GetM1min = 0.0
        For i = 0 To beamElements.Count - 1
            GetM1min = Math.Min(GetM1min, CDbl(beamElements(i).getM3min(n2)))
        Next
    End Function
    Function GetM2max() As Double
        GetM2max = 0.0
        For i = 0 To beamElements.Count - 1
            GetM2max = Math.Max(GetM2max, CDbl(beamElements(i).getM2max(n3)))
        Next
    End Function
    Function GetM2min() As Double
        GetM2min = 0.0
        For i = 0 To beamElements.Count - 1
            GetM2min = Math.Min(GetM2min, CDbl(beamElements(i).getM2min(n3)))
        Next
    End Function
    Function GetT(ByRef lc As Double) As Double
        ' Torsion is interpolated linearly between element ends, as in GetN.
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).T(0) + (lc - lci) * (beamElements(i).T(1) - beamElements(i).T(0)) / (lcj - lci)
                End If
            End If
        Next
        Return 0.0
    End Function
    'results at local coordinate
    Function GetDX(ByRef lc As Double) As Double
        ' Displacements are interpolated linearly between nodal values, not along the bending
        ' shape of the element.
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).nodei.ux + (lc - lci) * (beamElements(i).nodej.ux - beamElements(i).nodei.ux) / (lcj - lci)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetDY(ByRef lc As Double) As Double
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).nodei.uy + (lc - lci) * (beamElements(i).nodej.uy - beamElements(i).nodei.uy) / (lcj - lci)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetDZ(ByRef lc As Double) As Double
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).nodei.uz + (lc - lci) * (beamElements(i).nodej.uz - beamElements(i).nodei.uz) / (lcj - lci)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetRX(ByRef lc As Double) As Double
        ' Rotations use the same linear interpolation between nodes.
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).nodei.rx + (lc - lci) * (beamElements(i).nodej.rx - beamElements(i).nodei.rx) / (lcj - lci)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetRY(ByRef lc As Double) As Double
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).nodei.ry + (lc - lci) * (beamElements(i).nodej.ry - beamElements(i).nodei.ry) / (lcj - lci)
                End If
            End If
        Next
        Return 0.0
    End Function
    Function GetRZ(ByRef lc As Double) As Double
        For i = 0 To beamElements.Count - 1
            Dim lci = Math.Sqrt((beamElements(i).nodei.x - xs) ^ 2 + (beamElements(i).nodei.y - ys) ^ 2 + (beamElements(i).nodei.z - zs) ^ 2)
            Dim lcj = Math.Sqrt((beamElements(i).nodej.x - xs) ^ 2 + (beamElements(i).nodej.y - ys) ^ 2 + (beamElements(i).nodej.z - zs) ^ 2)
            If lc >= lci Then
                If lc <= lcj Then
                    Return beamElements(i).nodei.rz + (lc - lci) * (beamElements(i).nodej.rz - beamElements(i).nodei.rz) / (lcj - lci)
                End If
            End If
        Next
        Return 0.0
    End Function

#End Region
    ''' <summary>
    ''' Shows a message for each problem found: a segment shorter than 0.0001 (squared length below
    ''' 1e-8), an empty node list, or a node count that differs from the soil connection's, or from
    ''' the first shell connection's when not embedded. The checks run once per element, so a
    ''' message can repeat.
    ''' </summary>
    Public Sub healthCheck()
        For i = 0 To beamElements.Count - 1
            Dim L2 = (beamElements(i).nodei.x - beamElements(i).nodej.x) ^ 2 + (beamElements(i).nodei.y - beamElements(i).nodej.y) ^ 2 + (beamElements(i).nodei.z - beamElements(i).nodej.z) ^ 2
            If L2 < 0.00000001 Then
                MsgBox("beam element " & tag & "has zero length.")
            End If
            If beamNodes.Count = 0 Then
                MsgBox("beam element " & tag & "has no nodes.")
            End If
            If EmbbededinSoil Then
                If Not (beamNodes.Count = ConnectionSoil.nodesBeam.Count) Then
                    MsgBox("beam element " & tag & "not connected properly.")
                End If
            ElseIf beamToShellConnections.Count > 0 Then
                If Not (beamNodes.Count = beamToShellConnections(0).nodei.Count) Then
                    MsgBox("beam element " & tag & "not connected properly.")
                End If
            End If

        Next

    End Sub
End Class
End Namespace
