' Builds a plane shell of the 3D model and carries it from geometry to drawn results. The
' constructors fill the polygon and call Init, which covers the polygon with triangles;
' withinperimeter relies on those triangles for every point test that follows. addMesh puts the
' polygon into the shared gmsh model. ConstructModel then keeps the mesh nodes and triangles that
' lie on the polygon and takes element and node ids from counters it shares with the caller.
' Loads, holes and connections must be added first, because ConstructModel, defineActivity and the
' record methods look them up. Import stores each stage's forces and displacements, which
' getslabValue interpolates and the graphics methods draw.
Imports System.Drawing
Imports System.IO
Namespace DEEPEX2014
''' <summary>
''' A plane shell (slab, wall panel, lining segment, pile cap) bounded by the polygon xp, yp, zp,
''' with local in-plane axes dir1 and dir2. It is meshed with the shared model mesh: its nodes are
''' own 6-dof copies of the mesh nodes inside the polygon and its elements are 3-node DKGT shells
''' (the 6-node triangles of a second order mesh are split in four). It is tied to the soil by
''' ConnectionSoil, to other shells and volumes by connections, carries area, line and point
''' loads, holes and an imposed displacement field, and reads back its forces (OUTstress) per
''' stage. Thickness h, E and v define an isotropic plate; a Plate3Dproperties with axial and
''' bending stiffnesses defines an orthotropic one.
''' </summary>
Public Class FEslab3D
    ''' <summary>
    ''' Names this shell as the owner of its soil, shell-to-shell and shell-to-volume connections.
    ''' </summary>
    Public tag As String
    ''' <summary>
    ''' One flag per stage. StageActive repeats the last entry for later stages and treats a null or
    ''' empty array as always active.
    ''' </summary>
    Public isActive() As Boolean
    Public xp(), yp(), zp() As Double
    ''' <summary>
    ''' dir1 and dir2 are written into every element line as the local axes. Their cross product
    ''' also decides which plane WallPlane spans.
    ''' </summary>
    Public dir1() As Double
    Public dir2() As Double
    Public h As Double
    Public E As Double
    Public v As Double
    ''' <summary>
    ''' This is Mexternal, or Plate.gamma divided by 9.81. It is appended to each element line and
    ''' to the OpenSees section.
    ''' </summary>
    Public rho As Double
    Public Plate As MOD_Walls.Plate3Dproperties
    ''' <summary>
    ''' A target edge size. It is applied only when it is positive and finer than the soil mesh size
    ''' (see addMesh).
    ''' </summary>
    Public MeshRefinement As Double
    Public EmbeddedInSoil As Boolean
    Public Mycolor As Color = Color.LightGray
    Public WallPlane As FEplane3D
    ''' <summary>
    ''' Triangles that cover the polygon and serve only the withinperimeter tests and the
    ''' pre-processing drawing. The finite elements are in slabElements.
    ''' </summary>
    Public meshTriangles As New List(Of surfaceTriangle)
    ''' <summary>
    ''' The position of a node in this list is its row in the displacement snapshots, and
    ''' getslabValue finds that row with IndexOf.
    ''' </summary>
    Public slabNodes As New List(Of FEnode3D)
    ''' <summary>
    ''' The position of an element in this list is its row in the force snapshots that getslabValue
    ''' reads.
    ''' </summary>
    Public slabElements As New List(Of FElinearTriangle3D)
    Public ConnectionSoil As ConnectionShellToSoil
    Public ConnectionsShellToShell As New List(Of ConnectionShellToShell)
    Public ConnectionsShellToVolume As New List(Of ConnectionShellToVolume)
    Public arealoads As New List(Of FEslabAreaload3D)
    Public arealoads_meshless As New List(Of FEShellAreaLoad3D_meshless)
    Public lineloads As New List(Of FEslabLineLoad3D)
    Public pointloads As New List(Of FEpointload3D)
    Public SlabHoles As New List(Of FEslabHole3D)
    Public ImposedDisplacementField As FEimposedDispShell3D
    Public ModifiedGeometry As postConGeom
    ''' <summary>Points (x, y, z) where the mesh must have a node, fe.g. pile heads under a cap.</summary>
    Public EmbeddedPoints As New List(Of Double())
    ''' <summary>Per stage: element forces (element, 3 corners x 8) and node displacements (node, 6).</summary>
    Private StageForces As New Dictionary(Of Integer, Double(,))
    Private StageDisp As New Dictionary(Of Integer, Double(,))
    ''' <summary>
    ''' Each of these three drawables stays Nothing until its update method has run, and the
    ''' matching render method skips it until then.
    ''' </summary>
    Private graphicObjects3D_pre As GraphicsObjectInt
    Private graphicObjects3D_mesh As GraphicsObjectInt
    Private graphicObjects3D_post As GraphicsObjectInt
    Private holesUpdated As Boolean

    ''' <summary>Isotropic plate of thickness h; Mexternal is an added mass per volume.</summary>
    Public Sub New(ByVal tag As String, ByVal perimeter As List(Of FEnode3D), ByVal h As Double, ByVal E As Double, ByVal v As Double, ByVal Mexternal As Double,
                   ByVal MeshRefinement As Double, ByVal isActive() As Boolean, ByVal EmbeddedInSoil As Boolean, ByVal dir1() As Double, ByVal dir2() As Double)
        ' E, v and rho are set before Init, which does not touch them.
        Me.E = E
        Me.v = v
        Me.rho = Mexternal
        Init(tag, perimeter, h, MeshRefinement, isActive, EmbeddedInSoil, dir1, dir2)
    End Sub
    ''' <summary>Plate from a wall section's properties (orthotropic when its stiffnesses are given).</summary>
    Public Sub New(ByVal tag As String, ByVal perimeter As List(Of FEnode3D), ByVal h As Double, ByVal Plate As MOD_Walls.Plate3Dproperties,
                   ByVal MeshRefinement As Double, ByVal isActive() As Boolean, ByVal EmbeddedInSoil As Boolean, ByVal dir1() As Double, ByVal dir2() As Double)
        ' Keeping Plate makes IsOrtho possible. E is taken from E1, and both record lines use it.
        Me.Plate = Plate
        Me.E = Plate.E1
        Me.v = Plate.v
        ' Dividing the unit weight by 9.81 gives a mass per volume.
        Me.rho = Plate.gamma / 9.81
        Init(tag, perimeter, h, MeshRefinement, isActive, EmbeddedInSoil, dir1, dir2)
    End Sub
    Private Sub Init(tag As String, perimeter As List(Of FEnode3D), h As Double, MeshRefinement As Double, isActive() As Boolean, EmbeddedInSoil As Boolean, dir1() As Double, dir2() As Double)
        Me.tag = tag
        Me.h = h
        Me.MeshRefinement = MeshRefinement
        Me.isActive = isActive
        Me.EmbeddedInSoil = EmbeddedInSoil
        Me.dir1 = dir1
        Me.dir2 = dir2
        ReDim xp(perimeter.Count - 1), yp(perimeter.Count - 1), zp(perimeter.Count - 1)
        For i = 0 To perimeter.Count - 1
            xp(i) = perimeter(i).x
            yp(i) = perimeter(i).y
            zp(i) = perimeter(i).z
        Next
        ' the plane through the polygon is spanned by dir1 and dir2 at its first corner
        Dim n() As Double = {dir1(1) * dir2(2) - dir1(2) * dir2(1), dir1(2) * dir2(0) - dir1(0) * dir2(2), dir1(0) * dir2(1) - dir1(1) * dir2(0)}
        ' The plane through the first corner, the first corner plus dir1 and the first corner plus
        ' dir2.
        WallPlane = New FEplane3D(xp(0), yp(0), zp(0), xp(0) + dir1(0), yp(0) + dir1(1), zp(0) + dir1(2), xp(0) + dir2(0), yp(0) + dir2(1), zp(0) + dir2(2))
        ' If dir1 and dir2 are parallel or zero, their cross product vanishes and the first three
        ' corners span the plane instead. For example, dir1 = (1,0,0) and dir2 = (2,0,0) give n =
        ' (0,0,0).
        If Math.Abs(n(0)) + Math.Abs(n(1)) + Math.Abs(n(2)) < 0.000000001 AndAlso xp.Length >= 3 Then
            WallPlane = New FEplane3D(xp(0), yp(0), zp(0), xp(1), yp(1), zp(1), xp(2), yp(2), zp(2))
        End If
        ' By default the shell is rigidly tied to the soil. Use_R_soil_interface replaces this
        ' connection.
        ConnectionSoil = New ConnectionShellToSoil(tag, ConnectionShellToSoil.connectionType_rigid)
        ' This call must come after the corner arrays are filled, because it reads them.
        createLocTriangles()
    End Sub
    ''' <summary>Triangles covering the polygon: quads and triangles directly, larger polygons by gmsh.</summary>
    Private Sub createLocTriangles()
        ' Clearing first lets this method run again without leaving triangles behind.
        meshTriangles.Clear()
        Dim P = Function(i As Integer) New surfacePoint(0, xp(i), yp(i), zp(i))
        If xp.Length = 3 Then
            meshTriangles.Add(New surfaceTriangle(0, P(0), P(1), P(2)))
        ElseIf xp.Length = 4 Then
            meshTriangles.Add(New surfaceTriangle(0, P(0), P(1), P(2)))
            meshTriangles.Add(New surfaceTriangle(1, P(0), P(2), P(3)))
        ElseIf xp.Length > 4 Then
            Dim mesh As New Gmsh3D
            mesh.addplanarSurfaceMultiPoints(xp, yp, zp)
            mesh.outMesh2Dsurfaces(ModMain.GMSH3Ddirectory & "\MeshInput.geo")
            mesh.meshorder = 1
            mesh.rungmsh3D(ModMain.GMSH3Ddirectory)
            mesh.ReadMesh(ModMain.GMSH3Ddirectory)
            For Each t In mesh.TriangleLinearElements
                ' Triangle ids follow the list position, starting at 0.
                meshTriangles.Add(New surfaceTriangle(meshTriangles.Count, New surfacePoint(0, t.N1.x, t.N1.y, t.N1.z), New surfacePoint(0, t.N2.x, t.N2.y, t.N2.z), New surfacePoint(0, t.N3.x, t.N3.y, t.N3.z)))
            Next
        End If
    End Sub
    ''' <summary>Numbers the polygon's triangles in their present order, 0, 1, 2 ...</summary>
    Public Sub renumberSurfaceMeshOrder()
        For i = 0 To meshTriangles.Count - 1
            meshTriangles(i).id = i
        Next
    End Sub
    Public Function getPerimeter() As List(Of FEnode3D)
        Dim L As New List(Of FEnode3D)
        For i = 0 To xp.GetUpperBound(0)
            ' New 6-dof nodes with id 0 at the corners; they are not the shell's model nodes.
            L.Add(New FEnode3D(0, xp(i), yp(i), zp(i), 6))
        Next
        Return L
    End Function
    ''' <summary>
    ''' True when any covering triangle holds the point. Any tolerance is that of
    ''' surfaceTriangle.withinTriangle.
    ''' </summary>
    Public Function withinperimeter(ByVal xo As Double, ByVal yo As Double, ByVal zo As Double) As Boolean
        For i = 0 To meshTriangles.Count - 1
            If meshTriangles(i).withinTriangle(xo, yo, zo) Then Return True
        Next
        Return False
    End Function

#Region "loads, holes, connections"
    Public Sub AddAreaLoad(ByRef load As FEslabAreaload3D)
        arealoads.Add(load)
    End Sub
    Public Sub AddLineLoad(ByRef load As FEslabLineLoad3D)
        lineloads.Add(load)
    End Sub
    Public Sub AddPointLoad(ByRef load As FEpointload3D)
        pointloads.Add(load)
    End Sub
    Public Function GetMaxLoad() As Double
        ' Starting at 0 means a shell with no loads returns 0, and negative maxima are raised to
        ' 0.
        Dim m As Double = 0
        For Each l In arealoads : m = Math.Max(m, l.getMaxLoad) : Next
        For Each l In arealoads_meshless : m = Math.Max(m, l.getMaxLoad) : Next
        For Each l In lineloads : m = Math.Max(m, l.getMaxLoad) : Next
        For Each l In pointloads : m = Math.Max(m, l.getMaxLoad) : Next
        Return m
    End Function
    ''' <summary>Type 2 is a spring connection with the given stiffnesses; 0 rigid, 1 translational.</summary>
    Public Sub addSlabToSlabConnection(ByRef shelltag As String, ByRef connectionType As Integer, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double, ByRef krx As Double, ByRef kry As Double, ByRef krz As Double)
        ' Only the spring type uses the six stiffnesses; the other types ignore them.
        If connectionType = ConnectionShellToShell.connectionType_spring Then
            ConnectionsShellToShell.Add(New ConnectionShellToShell(tag, shelltag, kx, ky, kz, krx, kry, krz))
        Else
            ConnectionsShellToShell.Add(New ConnectionShellToShell(tag, shelltag, connectionType))
        End If
    End Sub
    ''' <summary>Type 1 is a spring connection with the given stiffnesses; 0 rigid.</summary>
    Public Sub addSlabToVolumeConnection(ByRef voltag As String, ByRef connectionType As Integer, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double)
        If connectionType = ConnectionShellToVolume.connectionType_spring Then
            ConnectionsShellToVolume.Add(New ConnectionShellToVolume(tag, voltag, kx, ky, kz))
        Else
            ConnectionsShellToVolume.Add(New ConnectionShellToVolume(tag, voltag, connectionType))
        End If
    End Sub
    ''' <summary>Ties the shell to both faces of the named interface group instead of the soil nodes.</summary>
    Public Sub Use_R_soil_interface(ByVal InterfaceGroupName As String)
        ' This replaces the default rigid connection and sets EmbeddedInSoil. Call it before
        ' locateSoilInterface and ConstructModel, which use ConnectionSoil.
        ConnectionSoil = New ConnectionShellToSoil(tag, ConnectionShellToSoil.connectionType_Rinterface)
        ConnectionSoil.InterfaceRegionName = InterfaceGroupName
        EmbeddedInSoil = True
    End Sub
    Public Sub EnableModifiedGeometry(ByRef geometry As postConGeom)
        ModifiedGeometry = geometry
    End Sub
    ''' <summary>Moves the shell's nodes onto the true geometry (fe.g. a lining onto its cylinder).</summary>
    Public Sub ConstructModifiedGeometry()
        If ModifiedGeometry Is Nothing Then Return
        ' After the nodes move, the centroids are recomputed, because the hole tests in
        ' defineActivity use them.
        For Each n In slabNodes
            ModifiedGeometry.ModifyNode(n)
        Next
        For Each fe In slabElements
            fe.xc = (fe.N1.x + fe.N2.x + fe.N3.x) / 3
            fe.yc = (fe.N1.y + fe.N2.y + fe.N3.y) / 3
            fe.zc = (fe.N1.z + fe.N2.z + fe.N3.z) / 3
        Next
    End Sub
#End Region

#Region "model"
    ''' <summary>The polygon, its holes and the load points and lines enter the shared mesh; edges finer than the soil mesh get a refinement field.</summary>
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        mesh3d.addplanarSurfaceMultiPoints(xp, yp, zp)
        For Each hl In SlabHoles : hl.addMesh(mesh3d) : Next
        For Each l In lineloads : l.addMesh(mesh3d) : Next
        For Each l In pointloads : l.addMesh(mesh3d) : Next
        ' Each embedded point is added as a mesh point flagged addInSurfaces, so the surface mesh
        ' gets a node there.
        For Each p In EmbeddedPoints
            Dim k As Integer = mesh3d.addgetPointInVolume(p(0), p(1), p(2))
            mesh3d.points(k).addInSurfaces = True
        Next
        ' Each polygon edge gets one edge field, and j wraps to 0 for the last edge. For four
        ' corners the edges are 0-1, 1-2, 2-3 and 3-0.
        If MeshRefinement > 0 And mesh3d.lsoil > MeshRefinement Then
            For i = 0 To xp.GetUpperBound(0)
                Dim j As Integer = (i + 1) Mod xp.Length
                mesh3d.meshEdgeFields.Add(New MeshFieldedge3D(mesh3d.meshEdgeFields.Count + 1, xp(i), yp(i), zp(i), xp(j), yp(j), zp(j), MeshRefinement, mesh3d.lsoil, MeshRefinement, mesh3d.lsoil))
            Next
        End If
    End Sub
    Friend Sub locateSoilInterface(ByRef system As systematicFEMmodel3D)
        If EmbeddedInSoil Then ConnectionSoil.locateSoilInterface(Me, system.soilNodes, system.interfacegroups)
    End Sub
    ''' <summary>
    ''' Makes a node (id NodeId + 1, ...) for every mesh node on the polygon and a shell element
    ''' (id EleId + 1, ...) for every surface triangle whose centroid lies on it, then the soil
    ''' springs and the load lookups. NodeId and EleId are advanced for the caller.
    ''' </summary>
    Public Sub ConstructModel(ByRef mesh3D As Gmsh3D, ByRef Nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        ' map is indexed by the position of a gmsh node. An entry stays Nothing when that node is
        ' off the polygon. Elements look nodes up by id minus 1, so gmsh node ids are taken to be
        ' position plus 1.
        Dim map(mesh3D.nodes.Count - 1) As FEnode3D
        For i = 0 To mesh3D.nodes.Count - 1
            Dim m = mesh3D.nodes(i)
            ' Every mesh node on the polygon becomes a new node of this shell, so a node shared
            ' with another component gets a separate copy here.
            If withinperimeter(m.x, m.y, m.z) Then
                NodeId += 1
                map(i) = New FEnode3D(NodeId, m.x, m.y, m.z, 6)
                slabNodes.Add(map(i))
                Nodes.Add(map(i))
            End If
        Next
        ' A local counter is used because the lambda cannot capture the ByRef parameter EleId.
        Dim eid As Integer = EleId
        Dim addEle = Sub(a As FEnode3D, b As FEnode3D, c As FEnode3D)
                         ' A triangle is dropped if any of its corners is off the polygon.
                         If a Is Nothing OrElse b Is Nothing OrElse c Is Nothing Then Return
                         Dim el As New FElinearTriangle3D(a, b, c)
                         ' This centroid test drops triangles whose corners all lie on the polygon
                         ' while the triangle itself spans outside it, for example across a
                         ' concave notch.
                         If Not withinperimeter(el.xc, el.yc, el.zc) Then Return
                         eid += 1
                         el.eleId = eid
                         slabElements.Add(el)
                     End Sub
        For Each t In mesh3D.TriangleLinearElements
            addEle(map(t.N1.id - 1), map(t.N2.id - 1), map(t.N3.id - 1))
        Next
        ' A 6-node triangle becomes four 3-node elements: the three corner triangles (N1-N4-N6,
        ' N4-N2-N5, N6-N5-N3) and the middle triangle N4-N5-N6.
        For Each t In mesh3D.TriangleQuadElements
            Dim n1 = map(t.N1.id - 1), n2 = map(t.N2.id - 1), n3 = map(t.N3.id - 1), n4 = map(t.N4.id - 1), n5 = map(t.N5.id - 1), n6 = map(t.N6.id - 1)
            addEle(n1, n4, n6)
            addEle(n4, n2, n5)
            addEle(n6, n5, n3)
            addEle(n4, n5, n6)
        Next
        EleId = eid
        ' EleId is already advanced here, so the soil interface numbers its own elements after
        ' this shell's elements.
        If EmbeddedInSoil Then ConnectionSoil.CreateInterface(Me, EleId)
        ' The loads find their elements and nodes only now that these exist. A load added after
        ' this call is never attached.
        For Each l In arealoads : l.FindSlabElements(slabElements) : Next
        For Each l In lineloads : l.FindSlabNodes(slabNodes) : Next
        For Each l In pointloads : l.FindNode(slabNodes) : Next
    End Sub
    Friend Sub ConstructInterfaces(ByRef System As systematicFEMmodel3D, ByRef eleid As Integer)
        For Each c In ConnectionsShellToShell
            c.createInterface(Me, System.getComponent(c.ShellTag2), eleid)
        Next
        For Each c In ConnectionsShellToVolume
            c.createInterface(Me, System.getComponent(c.volumeTag), eleid)
        Next
    End Sub
    ''' <summary>Nodes follow the shell's stages; elements also switch off while a hole around them is open.</summary>
    Public Sub defineActivity(ByRef nstages As Integer)
        For Each n In slabNodes
            ' Each array runs from stage 0 to nstages, so it holds nstages + 1 entries.
            n.Active = New Boolean(nstages) {}
            For i = 0 To nstages : n.Active(i) = StageActive(i) : Next
        Next
        For Each fe In slabElements
            fe.Active = New Boolean(nstages) {}
            For i = 0 To nstages
                fe.Active(i) = StageActive(i)
                For Each hl In SlabHoles
                    ' A hole switches an element off in a stage only when the hole is active in
                    ' that stage and holds the element's centroid. Stages beyond the end of the
                    ' hole's array are not affected.
                    If hl.isactive IsNot Nothing AndAlso i <= hl.isactive.GetUpperBound(0) AndAlso hl.isactive(i) AndAlso hl.InPolygon(fe.xc, fe.yc, fe.zc) Then fe.Active(i) = False
                Next
            Next
        Next
    End Sub
    Private Function StageActive(ByVal stg As Integer) As Boolean
        If isActive Is Nothing OrElse isActive.Length = 0 Then Return True
        ' Stages beyond the end of the array take the last entry. For example, with isActive =
        ' {False, True}, stage 5 is active.
        Return isActive(Math.Min(stg, isActive.GetUpperBound(0)))
    End Function
    Private Function IsOrtho() As Boolean
        ' Both A1 and I1 must be positive. Otherwise the plate is written as isotropic with
        ' thickness h.
        Return Plate IsNot Nothing AndAlso Plate.A1 > 0 AndAlso Plate.I1 > 0
    End Function
    Public Sub record(ByRef outputfile As StreamWriter)
        ' This suffix is appended to every element line: the two axis vectors, then rho.
        Dim ax As String = " v1 " & dir1(0) & " " & dir1(1) & " " & dir1(2) & " v2 " & dir2(0) & " " & dir2(1) & " " & dir2(2) & " " & rho
        For Each fe In slabElements
            If IsOrtho() Then
                outputfile.WriteLine("shellDKGTelasticOrtho " & fe.N1.id & " " & fe.N2.id & " " & fe.N3.id & " " & E & " " & Plate.A1 & " " & Plate.A2 & " " & Plate.A12 & " " & Plate.A13 & " " & Plate.A23 & " " & Plate.v & " " & Plate.v12 & " " & Plate.I1 & " " & Plate.I2 & " " & Plate.I12 & ax)
            Else
                outputfile.WriteLine("shellDKGTelastic " & fe.N1.id & " " & fe.N2.id & " " & fe.N3.id & " " & E & " " & v & " " & h & ax)
            End If
        Next
        If EmbeddedInSoil Then ConnectionSoil.record(outputfile)
    End Sub
    Public Sub recordInterfaces(ByRef outputfile As StreamWriter)
        For Each c In ConnectionsShellToShell : c.record(outputfile) : Next
        For Each c In ConnectionsShellToVolume : c.record(outputfile) : Next
    End Sub
    Public Sub recordStage(ByRef outputfile As StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        ' When off, every element and node is deactivated. Otherwise only the elements that
        ' defineActivity switched off for this stage are deactivated, and an imposed displacement
        ' field is written for each node.
        Dim off As Boolean = disablestruct Or Not StageActive(stg)
        If off Then
            For Each fe In slabElements : outputfile.WriteLine("EleDeactivate " & fe.eleId) : Next
            For Each n In slabNodes : outputfile.WriteLine("NodeDeactivate " & n.id) : Next
        Else
            For Each fe In slabElements
                If fe.Active IsNot Nothing AndAlso stg <= fe.Active.GetUpperBound(0) AndAlso Not fe.Active(stg) Then outputfile.WriteLine("EleDeactivate " & fe.eleId)
            Next
            ' The field is written only when it exists, is active in stg and has a factor field
            ' for stg.
            If ImposedDisplacementField IsNot Nothing AndAlso ImposedDisplacementField.IsActive(stg) _
               AndAlso ImposedDisplacementField.FactorField IsNot Nothing AndAlso ImposedDisplacementField.FactorField(stg) IsNot Nothing Then
                For Each n In slabNodes
                    ImposedDisplacementField.record(outputfile, stg, n.id, n.x, n.y, n.z)
                Next
            End If
        End If
        ' Connections and loads are written whether or not the shell is off; the active flag goes
        ' with them.
        If EmbeddedInSoil Then ConnectionSoil.recordStage(outputfile, stg, Not off)
        For Each c In ConnectionsShellToShell : c.recordStage(stg, outputfile, Not off) : Next
        For Each c In ConnectionsShellToVolume : c.recordStage(stg, outputfile, Not off) : Next
        For Each l In arealoads : l.record(outputfile, stg, off) : Next
        For Each l In arealoads_meshless : l.record(outputfile, stg, off) : Next
        For Each l In lineloads : l.record(outputfile, stg, off) : Next
        For Each l In pointloads : l.record(outputfile, stg, off) : Next
    End Sub
    ''' <summary>The shell as an OpenSees model: nodes, an elastic plate section (tag 1000 + first element id) and ShellDKGT elements.</summary>
    Public Sub recordopensees(ByRef outputfile As StreamWriter, ByRef stg As Integer)
        ' A shell with no elements writes nothing.
        If slabElements.Count = 0 Then Return
        For Each n In slabNodes
            outputfile.WriteLine("node " & n.id & " " & n.x & " " & n.y & " " & n.z)
        Next
        ' Each shell gets its own section tag, 1000 plus the id of its first element.
        Dim secTag As Integer = 1000 + slabElements(0).eleId
        outputfile.WriteLine("section ElasticMembranePlateSection " & secTag & " " & E & " " & v & " " & h & " " & rho)
        For Each fe In slabElements
            outputfile.WriteLine("element ShellDKGT " & fe.eleId & " " & fe.N1.id & " " & fe.N2.id & " " & fe.N3.id & " " & secTag)
        Next
    End Sub
    Public Sub recordLoadsOpensees(ByRef outputfile As StreamWriter, ByRef stg As Integer)
        ' Writes the area loads, each flagged off when the shell is inactive in stg.
        For Each l In arealoads : l.recordOpensees(outputfile, stg, Not StageActive(stg)) : Next
    End Sub
#End Region

#Region "results"
    ''' <summary>
    ''' Row eleId - 1 holds the element: column 0 its number, then four points of 8 values
    ''' (N11 N22 N12 M11 M22 M12 Q1 Q2): the centroid and the three Gauss points next to the
    ''' corners. A corner takes the point nearest to it (N1 the second, N2 the first, N3 the third).
    ''' </summary>
    Public Overloads Sub Import(ByRef stresses(,) As Double, ByRef stg As Integer)
        If slabElements.Count = 0 Then Return
        ' Maps each corner to its Gauss point index (N1 to 2, N2 to 1, N3 to 3; 0 is the
        ' centroid). The column offset is o = 1 + 8 * point. For example, N1 reads columns 17 to
        ' 24.
        Dim pts() As Integer = {2, 1, 3}
        For Each fe In slabElements
            For c = 0 To 2
                Dim o As Integer = 1 + 8 * pts(c)
                ' Rows are indexed by global element id minus 1, so stresses must cover every id
                ' up to the largest one used here.
                Dim r As Integer = fe.eleId - 1
                fe.S11g(c) = stresses(r, o) : fe.S22g(c) = stresses(r, o + 1) : fe.S12g(c) = stresses(r, o + 2)
                fe.M11g(c) = stresses(r, o + 3) : fe.M22g(c) = stresses(r, o + 4) : fe.M12g(c) = stresses(r, o + 5)
                fe.Q1g(c) = stresses(r, o + 6) : fe.Q2g(c) = stresses(r, o + 7)
            Next
        Next
        ' Stores this stage's forces, together with the node displacements as they stand now.
        KeepStage(stg)
    End Sub
    ''' <summary>Reads the stage's forces from FEMengine's OUTstress(stg + 1).txt, one line per element in id order.</summary>
    Public Overloads Sub Import(ByRef stg As Integer)
        If slabElements.Count = 0 Then Return
        ' Files are numbered from 1. For example, stage 0 reads OUTstress1.txt.
        Dim filename As String = ModMain.FEMsolutionsDirectory & "FEM3D/results/OUTstress" & stg + 1 & ".txt"
        If Not File.Exists(filename) Then Return
        Dim byId As New Dictionary(Of Integer, FElinearTriangle3D)
        For Each fe In slabElements : byId(fe.eleId) = fe : Next
        Dim pts() As Integer = {2, 1, 3}
        Using sr As New StreamReader(filename)
            Dim j As Integer = 0
            While Not sr.EndOfStream
                Dim line As String = sr.ReadLine
                j += 1
                ' Line j, counted from 1, belongs to element j. Lines for elements of other
                ' components are skipped.
                If Not byId.ContainsKey(j) Then Continue While
                Dim d() As String = line.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                ' A full line has 33 fields: the element number, then 4 points of 8 values each. A
                ' shorter line leaves that element's previous values.
                If d.Length < 33 Then Continue While
                Dim fe = byId(j)
                For c = 0 To 2
                    Dim o As Integer = 1 + 8 * pts(c)
                    ' Val reads numbers with a '.' decimal point and gives 0 for text that is not
                    ' a number.
                    fe.S11g(c) = Val(d(o)) : fe.S22g(c) = Val(d(o + 1)) : fe.S12g(c) = Val(d(o + 2))
                    fe.M11g(c) = Val(d(o + 3)) : fe.M22g(c) = Val(d(o + 4)) : fe.M12g(c) = Val(d(o + 5))
                    fe.Q1g(c) = Val(d(o + 6)) : fe.Q2g(c) = Val(d(o + 7))
                Next
            End While
        End Using
        KeepStage(stg)
    End Sub
    Private Sub KeepStage(ByVal stg As Integer)
        ' 24 columns per element: 8 values for each corner, in corner order. This replaces any
        ' earlier snapshot of the same stage.
        Dim f(slabElements.Count - 1, 23) As Double
        For i = 0 To slabElements.Count - 1
            Dim fe = slabElements(i)
            For c = 0 To 2
                f(i, 8 * c) = fe.S11g(c) : f(i, 8 * c + 1) = fe.S22g(c) : f(i, 8 * c + 2) = fe.S12g(c)
                f(i, 8 * c + 3) = fe.M11g(c) : f(i, 8 * c + 4) = fe.M22g(c) : f(i, 8 * c + 5) = fe.M12g(c)
                f(i, 8 * c + 6) = fe.Q1g(c) : f(i, 8 * c + 7) = fe.Q2g(c)
            Next
        Next
        StageForces(stg) = f
        ' Math.Max keeps the array valid, with one row, when the shell has no nodes.
        Dim u(Math.Max(slabNodes.Count - 1, 0), 5) As Double
        For i = 0 To slabNodes.Count - 1
            Dim n = slabNodes(i)
            ' The displacements are copied from the nodes as they stand at this moment, so they
            ' must be loaded before Import is called.
            u(i, 0) = n.ux : u(i, 1) = n.uy : u(i, 2) = n.uz : u(i, 3) = n.rx : u(i, 4) = n.ry : u(i, 5) = n.rz
        Next
        StageDisp(stg) = u
    End Sub
    Public Sub adjustMinMax(ByVal shellResultsCoordinator As shellResultsCoordinator)
        For Each fe In slabElements
            For c = 0 To 2
                shellResultsCoordinator.updatestressMinMax(fe.S11g(c), fe.S22g(c), fe.S12g(c), fe.M11g(c), fe.M22g(c), fe.M12g(c), fe.Q1g(c), fe.Q2g(c))
            Next
        Next
        For Each n In slabNodes
            shellResultsCoordinator.updateDuMinMax(n.ux, n.uy, n.uz, n.rx, n.ry, n.rz)
        Next
    End Sub
    ''' <summary>
    ''' The element holding the point and the point's area coordinates in it (nearest element when
    ''' none holds it). With plan = True only x and y count.
    ''' </summary>
    Private Function FindElement(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal plan As Boolean, ByRef L() As Double) As Integer
        ' Solves for the point's area coordinates by least squares in the triangle's plane. The
        ' score adds how far outside the triangle the point lies to its distance from the plane,
        ' divided by the longer edge. A point inside the triangle and on its plane scores 0.
        Dim best As Integer = -1, bestScore As Double = Double.MaxValue
        For i = 0 To slabElements.Count - 1
            Dim fe = slabElements(i)
            Dim a() As Double = {fe.N2.x - fe.N1.x, fe.N2.y - fe.N1.y, If(plan, 0, fe.N2.z - fe.N1.z)}
            Dim b() As Double = {fe.N3.x - fe.N1.x, fe.N3.y - fe.N1.y, If(plan, 0, fe.N3.z - fe.N1.z)}
            Dim p() As Double = {x - fe.N1.x, y - fe.N1.y, If(plan, 0, z - fe.N1.z)}
            Dim aa = a(0) * a(0) + a(1) * a(1) + a(2) * a(2), bb = b(0) * b(0) + b(1) * b(1) + b(2) * b(2), ab = a(0) * b(0) + a(1) * b(1) + a(2) * b(2)
            Dim pa = p(0) * a(0) + p(1) * a(1) + p(2) * a(2), pb = p(0) * b(0) + p(1) * b(1) + p(2) * b(2)
            Dim det = aa * bb - ab * ab
            ' Degenerate triangles, whose edges are parallel or zero, are skipped.
            If Math.Abs(det) < 1.0E-20 Then Continue For
            Dim l2 = (pa * bb - pb * ab) / det, l3 = (pb * aa - pa * ab) / det, l1 = 1 - l2 - l3
            ' distance off the plane, relative to the element size, plus how far outside it lies
            Dim q() As Double = {p(0) - l2 * a(0) - l3 * b(0), p(1) - l2 * a(1) - l3 * b(1), p(2) - l2 * a(2) - l3 * b(2)}
            Dim score = Math.Max(0, -Math.Min(l1, Math.Min(l2, l3))) + Math.Sqrt(q(0) ^ 2 + q(1) ^ 2 + q(2) ^ 2) / Math.Sqrt(Math.Max(aa, bb))
            If score < bestScore Then
                bestScore = score : best = i
                ' Negative coordinates are clamped to 0 and the rest rescaled to sum to 1. For
                ' example, (1.2, -0.2, 0) becomes (1, 0, 0). Because the raw coordinates sum to 1,
                ' at least one of them is positive, so s is never 0.
                Dim c1 = Math.Max(0, l1), c2 = Math.Max(0, l2), c3 = Math.Max(0, l3), s = c1 + c2 + c3
                L = {c1 / s, c2 / s, c3 / s}
            End If
        Next
        ' Returns -1 when there are no elements or every element is degenerate. In that case L is
        ' left unset.
        Return best
    End Function
    ''' <summary>
    ''' Value of result ResultType (0 N11, 1 N22, 2 N12, 3 M11, 4 M22, 5 M12, 6 Q1, 7 Q2, 8-10 ux uy uz,
    ''' 11-13 rx ry rz, 14 sqrt(N11²+N22²), 15 sqrt(ux²+uy²)) at a point, linear over the element
    ''' holding it, for stage stg (-1: the last imported results).
    ''' </summary>
    Public Function getslabValue(ByVal ResultType As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double, Optional ByVal stg As Integer = -1, Optional ByVal plan As Boolean = False) As Double
        Dim L() As Double = Nothing
        Dim i As Integer = FindElement(x, y, z, plan, L)
        ' Returns 0 when the shell has no usable element.
        If i < 0 Then Return 0
        ' The combined results call this method again for their two parts, using the same stage
        ' and the same plan setting.
        If ResultType = 14 Then Return Math.Sqrt(getslabValue(0, x, y, z, stg, plan) ^ 2 + getslabValue(1, x, y, z, stg, plan) ^ 2)
        If ResultType = 15 Then Return Math.Sqrt(getslabValue(8, x, y, z, stg, plan) ^ 2 + getslabValue(9, x, y, z, stg, plan) ^ 2)
        Dim fe = slabElements(i)
        Dim r As Double = 0
        For c = 0 To 2
            Dim val As Double
            If ResultType <= 7 Then
                If stg >= 0 AndAlso StageForces.ContainsKey(stg) Then
                    ' Row i is the element's index in slabElements, which is the order KeepStage
                    ' used to store it.
                    val = StageForces(stg)(i, 8 * c + ResultType)
                Else
                    ' With no stage given, or with no snapshot for that stage, the element's
                    ' current values are used.
                    val = {fe.S11g(c), fe.S22g(c), fe.S12g(c), fe.M11g(c), fe.M22g(c), fe.M12g(c), fe.Q1g(c), fe.Q2g(c)}(ResultType)
                End If
            ElseIf ResultType <= 13 Then
                Dim n = {fe.N1, fe.N2, fe.N3}(c)
                ' Row k is the node's position in slabNodes, which is the order KeepStage used.
                Dim k As Integer = slabNodes.IndexOf(n)
                If stg >= 0 AndAlso StageDisp.ContainsKey(stg) AndAlso k >= 0 AndAlso k <= StageDisp(stg).GetUpperBound(0) Then
                    val = StageDisp(stg)(k, ResultType - 8)
                Else
                    val = {n.ux, n.uy, n.uz, n.rx, n.ry, n.rz}(ResultType - 8)
                End If
            End If
            ' The weights sum to 1, so r is interpolated linearly between the corner values.
            ' Result types above 15 leave val at 0, so the method returns 0 for them.
            r += L(c) * val
        Next
        Return r
    End Function
    Public Function getN11slabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(0, x, y, z)
    End Function
    Public Function getN22slabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(1, x, y, z)
    End Function
    Public Function getN12slabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(2, x, y, z)
    End Function
    Public Function getM11slabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(3, x, y, z)
    End Function
    Public Function getM22slabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(4, x, y, z)
    End Function
    Public Function getM12slabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(5, x, y, z)
    End Function
    Public Function getQ1slabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(6, x, y, z)
    End Function
    Public Function getQ2slabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(7, x, y, z)
    End Function
    Public Function getUxGslabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(8, x, y, z)
    End Function
    Public Function getUyGslabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(9, x, y, z)
    End Function
    Public Function getUzGslabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(10, x, y, z)
    End Function
    Public Function getRxGslabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(11, x, y, z)
    End Function
    Public Function getRyGslabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(12, x, y, z)
    End Function
    Public Function getRzGslabValue(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Return getslabValue(13, x, y, z)
    End Function
    ''' <summary>Stage MyN's M22 at a plan point of a horizontal slab.</summary>
    Public Function getMyyslabValue(ByVal MyN As Integer, ByVal x As Double, ByVal y As Double) As Double
        ' With plan = True only x and y are used, so the z passed here does not matter.
        Return getslabValue(4, x, y, 0, MyN, True)
    End Function
    Public Function getqxslabValue(ByVal MyN As Integer, ByVal x As Double, ByVal y As Double) As Double
        Return getslabValue(6, x, y, 0, MyN, True)
    End Function
    Public Function getqyslabValue(ByVal MyN As Integer, ByVal x As Double, ByVal y As Double) As Double
        Return getslabValue(7, x, y, 0, MyN, True)
    End Function
    ''' <summary>Stage MyN's displacements ux, uy, uz at the points PT into DX, DY, DZ.</summary>
    Public Sub ImportPointResults(ByVal MyN As Integer, ByRef PT() As NODE, ByRef DX() As Double, ByRef DY() As Double, ByRef DZ() As Double)
        ' DX, DY and DZ must have at least as many entries as PT. Null points leave their entries
        ' unchanged.
        If PT Is Nothing Then Return
        For i = 0 To PT.GetUpperBound(0)
            If PT(i) Is Nothing Then Continue For
            DX(i) = getslabValue(8, PT(i).X, PT(i).Y, PT(i).Z, MyN)
            DY(i) = getslabValue(9, PT(i).X, PT(i).Y, PT(i).Z, MyN)
            DZ(i) = getslabValue(10, PT(i).X, PT(i).Y, PT(i).Z, MyN)
        Next
    End Sub
#End Region

#Region "graphics"
    ''' <summary>Triangles of the given corner lists as one drawable, one colour per vertex.</summary>
    Private Shared Function TriangleMesh(ByVal P As List(Of Double()), ByVal Cols As List(Of Color)) As GraphicsObjectInt
        Dim g As New GraphicsObjectInt
        ' Every three entries of P make one flat-shaded triangle with its own vertices. Leftover
        ' entries that do not complete a triangle are ignored.
        Dim nt As Integer = P.Count \ 3
        ReDim g.vertices(9 * nt - 1), g.normals(9 * nt - 1), g.colors(9 * nt - 1), g.indices(3 * nt - 1)
        For t = 0 To nt - 1
            Dim a = P(3 * t), b = P(3 * t + 1), c = P(3 * t + 2)
            Dim n() As Double = {(b(1) - a(1)) * (c(2) - a(2)) - (c(1) - a(1)) * (b(2) - a(2)), (b(2) - a(2)) * (c(0) - a(0)) - (c(2) - a(2)) * (b(0) - a(0)), (b(0) - a(0)) * (c(1) - a(1)) - (c(0) - a(0)) * (b(1) - a(1))}
            ' The floor keeps degenerate triangles from dividing by zero.
            Dim ln As Double = Math.Max(Math.Sqrt(n(0) ^ 2 + n(1) ^ 2 + n(2) ^ 2), 1.0E-30)
            For k = 0 To 2
                For d = 0 To 2
                    g.vertices(9 * t + 3 * k + d) = P(3 * t + k)(d)
                    g.normals(9 * t + 3 * k + d) = n(d) / ln
                Next
                Dim col = Cols(3 * t + k)
                ' Colour components are scaled from 0–255 bytes to the 0–1 range.
                g.colors(9 * t + 3 * k) = col.R / 255.0F : g.colors(9 * t + 3 * k + 1) = col.G / 255.0F : g.colors(9 * t + 3 * k + 2) = col.B / 255.0F
                g.indices(3 * t + k) = 3 * t + k
            Next
        Next
        Return g
    End Function
    Public Sub updateGraphics_Pre()
        ' Draws the covering triangles, not the finite-element mesh, so this works before any
        ' model is built.
        Dim P As New List(Of Double()), Cols As New List(Of Color)
        For Each t In meshTriangles
            P.Add({t.p1.x, t.p1.y, t.p1.z}) : P.Add({t.p2.x, t.p2.y, t.p2.z}) : P.Add({t.p3.x, t.p3.y, t.p3.z})
            Cols.Add(Mycolor) : Cols.Add(Mycolor) : Cols.Add(Mycolor)
        Next
        graphicObjects3D_pre = TriangleMesh(P, Cols)
    End Sub
    Public Sub updateGraphics_Pre_Holes(ByRef stg As Integer)
        For Each hl In SlabHoles : hl.updateGraphics_Pre(stg) : Next
        holesUpdated = True
    End Sub
    Public Sub renderGraphics_Pre()
        If graphicObjects3D_pre Is Nothing Then Return
        graphicObjects3D_pre.drawWire()
        graphicObjects3D_pre.drawGraphicsLight()
        ' Holes are drawn only after updateGraphics_Pre_Holes has run once.
        If holesUpdated Then
            For Each hl In SlabHoles : hl.renderGraphics_Pre() : Next
        End If
    End Sub
    ''' <summary>The mesh, grey where an element is off in stg; extrudeView shows both faces at ±h/2.</summary>
    Public Sub updateGraphics_Mesh(ByRef stg As Integer, ByRef extrudeView As Boolean)
        Dim P As New List(Of Double()), Cols As New List(Of Color)
        Dim nv() As Double = {WallPlane.a, WallPlane.b, WallPlane.c}
        Dim ln As Double = Math.Sqrt(nv(0) ^ 2 + nv(1) ^ 2 + nv(2) ^ 2)
        ' Two copies of the mesh, shifted by -h/2 and +h/2 along the unit normal, are drawn only
        ' when extrudeView is set and the plane has a nonzero normal. Otherwise one copy lies in
        ' the mid-plane.
        Dim offs() As Double = If(extrudeView And ln > 0, {-h / 2, h / 2}, {0.0})
        For Each o In offs
            For Each fe In slabElements
                Dim col As Color = Mycolor
                ' Elements that are off in stg keep their place in the drawing but are shown in
                ' dark grey.
                If fe.Active IsNot Nothing AndAlso stg >= 0 AndAlso stg <= fe.Active.GetUpperBound(0) AndAlso Not fe.Active(stg) Then col = Color.DarkSlateGray
                For Each n In {fe.N1, fe.N2, fe.N3}
                    P.Add({n.x + o * nv(0) / Math.Max(ln, 1.0E-30), n.y + o * nv(1) / Math.Max(ln, 1.0E-30), n.z + o * nv(2) / Math.Max(ln, 1.0E-30)})
                    Cols.Add(col)
                Next
            Next
        Next
        graphicObjects3D_mesh = TriangleMesh(P, Cols)
    End Sub
    Public Sub renderGraphics_Mesh()
        If graphicObjects3D_mesh Is Nothing Then Return
        graphicObjects3D_mesh.drawWire()
        graphicObjects3D_mesh.drawGraphicsLight()
    End Sub
    Public Sub updateGraphics_Mesh_Loads(ByRef ArrowTh As Double, ByRef LoadScale As Double, ByRef stg As Integer)
        For Each l In arealoads : l.updateGraphics(ArrowTh, LoadScale, stg, Color.Orange) : Next
        For Each l In lineloads : l.updateGraphics(ArrowTh, LoadScale, stg, Color.Orange) : Next
        For Each l In pointloads : l.updateGraphics(ArrowTh, LoadScale, LoadScale, stg, Color.Orange) : Next
    End Sub
    Public Sub renderGraphics_Mesh_Loads(ByRef stg As Integer)
        For Each l In arealoads : l.renderGraphics() : Next
        For Each l In arealoads_meshless : l.renderGraphics() : Next
        For Each l In lineloads : l.renderGraphics() : Next
        For Each l In pointloads : l.renderGraphics() : Next
    End Sub
    ''' <summary>The mesh coloured by result slabFEMresults at the corners, deformed by deformscale when showdeform.</summary>
    Public Sub updateGraphics_Post(ByRef stg As Integer, ByRef extrudeView As Boolean, ByRef slabFEMresults As Integer, ByRef shellResultsCoordinator As shellResultsCoordinator, ByRef showdeform As Boolean, ByRef deformscale As Double)
        Dim P As New List(Of Double()), Cols As New List(Of Color)
        For Each fe In slabElements
            ' Elements that are off in stg are left out of the results drawing.
            If fe.Active IsNot Nothing AndAlso stg >= 0 AndAlso stg <= fe.Active.GetUpperBound(0) AndAlso Not fe.Active(stg) Then Continue For
            Dim ns = {fe.N1, fe.N2, fe.N3}
            For c = 0 To 2
                Dim n = ns(c)
                ' Nodes are moved by deformscale times their displacement, and not moved at all
                ' when showdeform is False.
                Dim f As Double = If(showdeform, deformscale, 0)
                P.Add({n.x + f * n.ux, n.y + f * n.uy, n.z + f * n.uz})
                Dim val As Double
                Select Case slabFEMresults
                    Case 0 : val = fe.S11g(c)
                    Case 1 : val = fe.S22g(c)
                    Case 2 : val = fe.S12g(c)
                    Case 3 : val = fe.M11g(c)
                    Case 4 : val = fe.M22g(c)
                    Case 5 : val = fe.M12g(c)
                    Case 6 : val = fe.Q1g(c)
                    Case 7 : val = fe.Q2g(c)
                    Case 8 : val = n.ux
                    Case 9 : val = n.uy
                    Case 10 : val = n.uz
                    Case 11 : val = n.rx
                    Case 12 : val = n.ry
                    Case 13 : val = n.rz
                    Case 14 : val = Math.Sqrt(fe.S11g(c) ^ 2 + fe.S22g(c) ^ 2)
                    ' Case Else covers result 15 and every other code, including -1.
                    Case Else : val = Math.Sqrt(n.ux ^ 2 + n.uy ^ 2)
                End Select
                ' With no shell result chosen (-1) the slab keeps its own colour.
                Cols.Add(If(slabFEMresults = -1, Mycolor, shellResultsCoordinator.getColor(val, slabFEMresults)))
            Next
        Next
        graphicObjects3D_post = TriangleMesh(P, Cols)
    End Sub
    Public Sub renderGraphics_Post()
        If graphicObjects3D_post Is Nothing Then Return
        graphicObjects3D_post.drawWire()
        graphicObjects3D_post.drawGraphicsLight()
    End Sub
#End Region
End Class
End Namespace
