' Builds a finite-element solid from a polygon extruded between a start outline (Xi, Yi, Zi) and
' an end outline (Xf, Yf, Zf), and writes it for the solver. The constructor meshes the outline's
' surface into triangles, and calculateMinMaxCord then sets the bounding box used to pick the
' solid's nodes and elements. AddMesh puts the same geometry into the shared Gmsh3D mesh.
' ConstructModel then claims the mesh nodes and quadratic tetrahedra that lie inside the volume.
' It gives them new consecutive ids from the caller's counters and adds the soil interface. Later
' calls set per-stage activity, write the model and stages, read stresses back, and build the
' wireframe graphics.
Imports System.Drawing
Imports System.IO
Namespace DEEPEX2014
Public Class FEgenericExtrudedVolume3D
    Inherits FEvolume3D
    Public tag As String
    ''' <summary>
    ''' One flag per construction stage, indexed by the 0-based stage number; defineActivity and
    ''' recordStage read entries 0..nstages from it.
    ''' </summary>
    Public isActive() As Boolean
    Public Mycolor As Color
    Public EmbeddedInSoil As Boolean = True
    ''' <summary>
    ''' Vertex coordinates of the start and end outlines of the extrusion, passed unchanged to
    ''' Gmsh3D.addExtrudedPolygonArb.
    ''' </summary>
    Public Xi() As Double, Yi() As Double, Zi() As Double, Xf() As Double, Yf() As Double, Zf() As Double
    ''' <summary>
    ''' Material values set by modifyProperties and copied into every element that ConstructModel
    ''' creates, so they must be set before that call.
    ''' </summary>
    Private kx As Double, ky As Double, kz As Double
    Private rho As Double, wx As Double, wy As Double, wz As Double
    Public volumeNodes As New List(Of FEnode3D)
    Public volumeElements As New List(Of FEquadTetrahedral3D)
    Public ConnectionToSoil As connectionVolumeToSoil
    Public ConnectionsVolumeToVolume As New List(Of ConnectionVolumeToVolume)
    ''' <summary>
    ''' Render objects rebuilt by updateGraphics_Mesh and drawn by renderGraphics_Mesh.
    ''' </summary>
    Private graphicObjects3d_mesh As New List(Of GraphicsObjectInt)
    Private graphicObjects3D_post As GraphicsObjectInt
    Sub New(ByRef tag As String, ByRef Xi() As Double, ByRef Yi() As Double, ByRef Zi() As Double, ByRef Xf() As Double, ByRef Yf() As Double, ByRef Zf() As Double,
            ByRef isactive() As Boolean, ByRef EmbeddedInSoil As Boolean)
        Me.tag = tag
        Me.Xi = Xi
        Me.Yi = Yi
        Me.Zi = Zi
        Me.Xf = Xf
        Me.Yf = Yf
        Me.Zf = Zf
        Me.isActive = isactive
        Me.Mycolor = Color.Red
        Me.EmbeddedInSoil = EmbeddedInSoil
        ' ConnectionToSoil exists only when EmbeddedInSoil is true, and every later use is guarded
        ' by the same flag.
        If EmbeddedInSoil Then
            ConnectionToSoil = New connectionVolumeToSoil(Me.tag, 1)
        End If
        ' The surface triangles are filled before calculateMinMaxCord runs.
        CreatelocTriangles()
        Me.calculateMinMaxCord()
    End Sub
    ''' <summary>
    ''' K and w must each hold at least three entries, taken as x, y and z.
    ''' </summary>
    Sub modifyProperties(ByRef matid As Integer, ByRef rho As Double, ByRef K() As Double, ByRef w() As Double)
        Me.matid = matid
        Me.rho = rho
        kx = K(0)
        ky = K(1)
        kz = K(2)
        wx = w(0)
        wy = w(1)
        wz = w(2)
    End Sub
    ''' <summary>
    ''' Meshes only this volume in a temporary first-order Gmsh3D run and copies each linear surface
    ''' triangle into meshTriangles. The .geo file is written to the Gmsh directory, Gmsh is run
    ''' there, and the result is read back from the same folder.
    ''' </summary>
    Sub CreatelocTriangles()
        Dim Mesh3Dtemp As New Gmsh3D
        Mesh3Dtemp.addExtrudedPolygonArb(Xi, Yi, Zi, Xf, Yf, Zf)
        Mesh3Dtemp.outMesh2Dsurfaces(ModMain.GMSH3Ddirectory + "\MeshInput.geo")
        Mesh3Dtemp.meshorder = 1
        Mesh3Dtemp.rungmsh3D(ModMain.GMSH3Ddirectory)
        Mesh3Dtemp.ReadMesh(ModMain.GMSH3Ddirectory)
        For i = 0 To Mesh3Dtemp.TriangleLinearElements.Count - 1
            Me.meshTriangles.Add(New surfaceTriangle(0,
                                                     New surfacePoint(0, Mesh3Dtemp.TriangleLinearElements(i).N1.x, Mesh3Dtemp.TriangleLinearElements(i).N1.y, Mesh3Dtemp.TriangleLinearElements(i).N1.z),
                                                     New surfacePoint(0, Mesh3Dtemp.TriangleLinearElements(i).N2.x, Mesh3Dtemp.TriangleLinearElements(i).N2.y, Mesh3Dtemp.TriangleLinearElements(i).N2.z),
                                                     New surfacePoint(0, Mesh3Dtemp.TriangleLinearElements(i).N3.x, Mesh3Dtemp.TriangleLinearElements(i).N3.y, Mesh3Dtemp.TriangleLinearElements(i).N3.z)))
        Next
    End Sub


    ''' <summary>
    ''' The target volume is stored only by its tag; ConstructInterfaces later resolves it through
    ''' systematicFEMmodel3D.getComponent.
    ''' </summary>
    Sub addVolumeToVolumeConnection(ByRef voltag As String, ByRef connectionType As Integer, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double)
        Me.ConnectionsVolumeToVolume.Add(New ConnectionVolumeToVolume(Me.tag, voltag, kx, ky, kz))
    End Sub
    ''' <summary>
    ''' Adds this volume's geometry to the shared mesh that ConstructModel later filters.
    ''' </summary>
    Overrides Sub AddMesh(ByRef mesh3d As Gmsh3D)
        mesh3d.addExtrudedPolygonArb(Xi, Yi, Zi, Xf, Yf, Zf)
    End Sub
    ''' <summary>
    ''' The seed of -10^11 is below any real coordinate, so the result is the highest Z over both
    ''' outlines. With both arrays empty, the loops do not run and -10^11 is returned.
    ''' </summary>
    Function calculateTop() As Double
        Dim ztop As Double = -10 ^ 11.0
        For i = 0 To Zi.GetUpperBound(0)
            ztop = Math.Max(ztop, Zi(i))
        Next
        For i = 0 To Zf.GetUpperBound(0)
            ztop = Math.Max(ztop, Zf(i))
        Next
        Return ztop
    End Function
    Friend Sub locateSoilInterface(ByRef system As systematicFEMmodel3D)
        If EmbeddedInSoil Then
            Me.ConnectionToSoil.locateSoilInterface(Me, system.soilNodes)
        End If
    End Sub
    ''' <summary>
    ''' constructNodes must run before the element loop, because the element node ids are remapped
    ''' through the MeshBinary table it fills. The soil interface is created last so that its
    ''' elements number after the volume elements.
    ''' </summary>
    Sub ConstructModel(ByRef mesh3D As Gmsh3D, ByRef Nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        Dim MeshBinary(mesh3D.nodes.Count - 1) As Integer ' Contains the additional nodes Ids used for meshing the volume
        constructNodes(MeshBinary, mesh3D, NodeId, geotol)

        ' The new nodes are also appended to the model-wide node list shared by all components.
        For i = 0 To Me.volumeNodes.Count - 1
            Nodes.Add(Me.volumeNodes(i))
        Next


        ' Each element is tested by its centroid, first against the cheap bounding box and then
        ' against the exact volume test.
        For i = 0 To mesh3D.TetraQuadElements.Count - 1
            If InMinMaxBox(mesh3D.TetraQuadElements(i).xc, mesh3D.TetraQuadElements(i).yc, mesh3D.TetraQuadElements(i).zc) = False Then
                Continue For
            End If
            If pointInVolume(mesh3D.TetraQuadElements(i).xc, mesh3D.TetraQuadElements(i).yc, mesh3D.TetraQuadElements(i).zc) Then
                Me.volumeElements.Add(mesh3D.TetraQuadElements(i).copyme)
                ' Gmsh node ids are 1-based and MeshBinary is 0-based. For example, if
                ' constructNodes stored MeshBinary(7) = 40 for Gmsh node 8, then N1.id = 8 becomes
                ' MeshBinary(7) + 1 = 41, which is the id given to that FEnode3D.
                Me.volumeElements(Me.volumeElements.Count - 1).N1.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N1.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).N2.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N2.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).N3.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N3.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).N4.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N4.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).N5.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N5.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).N6.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N6.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).N7.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N7.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).N8.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N8.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).N9.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N9.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).N10.id = MeshBinary(Me.volumeElements(Me.volumeElements.Count - 1).N10.id - 1) + 1
                Me.volumeElements(Me.volumeElements.Count - 1).matId = Me.matid
                Me.volumeElements(Me.volumeElements.Count - 1).wx = Me.wx
                Me.volumeElements(Me.volumeElements.Count - 1).wy = Me.wy
                Me.volumeElements(Me.volumeElements.Count - 1).wz = Me.wz
                Me.volumeElements(Me.volumeElements.Count - 1).rho = Me.rho
                Me.volumeElements(Me.volumeElements.Count - 1).Kx = kx
                Me.volumeElements(Me.volumeElements.Count - 1).Ky = ky
                Me.volumeElements(Me.volumeElements.Count - 1).Kz = kz
                ' Element ids are 1-based and consecutive, continuing the caller's counter: with
                ' EleId = 200 on entry, the first element gets 201 and EleId ends at 201.
                Me.volumeElements(Me.volumeElements.Count - 1).eleId = EleId + 1
                EleId += 1
            End If


        Next
        If EmbeddedInSoil Then
            Me.ConnectionToSoil.CreateInterface(Me, EleId)
        End If

    End Sub
    Sub constructNodes(ByRef MeshBinary() As Integer, ByRef mesh3D As Gmsh3D, ByRef NodeId As Integer, ByRef geotol As Double)
        ' Mesh Binary array indicates points that initially exist and a new node id is attributed. For those points that they dont exist mesh binary equals to -100
        ' This way we avoid repeating nodes that have been created before
        For i = 0 To MeshBinary.GetUpperBound(0)
            MeshBinary(i) = -100
        Next

        ' A node is kept when it passes the box test and lies in the volume. With NodeId = 40 on
        ' entry, the first kept node gets id 41, MeshBinary stores 40 (the id minus one), and
        ' NodeId becomes 41.
        For i = 0 To mesh3D.nodes.Count - 1
            If InMinMaxBox(mesh3D.nodes(i).x, mesh3D.nodes(i).y, mesh3D.nodes(i).z) = False Then
                Continue For
            End If
            If pointInVolume(mesh3D.nodes(i).x, mesh3D.nodes(i).y, mesh3D.nodes(i).z) Then
                Me.volumeNodes.Add(New FEnode3D(NodeId + 1, mesh3D.nodes(i).x, mesh3D.nodes(i).y, mesh3D.nodes(i).z, 3))
                MeshBinary(i) = NodeId
                NodeId = NodeId + 1
            End If

        Next

    End Sub

    ''' <summary>
    ''' eleid is passed on, so each volume-to-volume interface continues the element numbering after
    ''' the earlier components.
    ''' </summary>
    Friend Sub ConstructInterfaces(ByRef System As systematicFEMmodel3D, ByRef eleid As Integer)
        For i = 0 To Me.ConnectionsVolumeToVolume.Count - 1
            Me.ConnectionsVolumeToVolume(i).createInterface(Me, System.getComponent(Me.ConnectionsVolumeToVolume(i).volTag2), eleid)
        Next
    End Sub
    ''' <summary>
    ''' Bounding box widened by tolEle on every side, so points on or just past a face still go on
    ''' to the exact pointInVolume test.
    ''' </summary>
    Function InMinMaxBox(ByRef xo As Double, ByRef yo As Double, ByRef zo As Double) As Boolean
        If xo <= Me.xmax + Me.tolEle And xo >= Me.xmin - Me.tolEle Then
            If yo <= Me.ymax + Me.tolEle And yo >= Me.ymin - Me.tolEle Then
                If zo <= Me.zmax + Me.tolEle And zo >= Me.zmin - Me.tolEle Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Each Active array has nstages + 1 entries (indices 0..nstages, as VB array bounds are
    ''' inclusive), so isActive needs at least that many. Every node and element copies the volume's
    ''' flag for each stage.
    ''' </summary>
    Sub defineActivity(ByRef nstages As Integer)

        For i = 0 To Me.volumeNodes.Count - 1
            Me.volumeNodes(i).Active = New Boolean(nstages) {}
        Next
        For i = 0 To Me.volumeElements.Count - 1
            Me.volumeElements(i).Active = New Boolean(nstages) {}
        Next

        For i = 0 To nstages
            For j = 0 To Me.volumeNodes.Count - 1
                Me.volumeNodes(j).Active(i) = Me.isActive(i)
            Next
            For j = 0 To Me.volumeElements.Count - 1
                Me.volumeElements(j).Active(i) = Me.isActive(i)

            Next

        Next
    End Sub
    ''' <summary>
    ''' Writes every volume element, then the soil interface when the volume is embedded;
    ''' volume-to-volume interfaces are written separately by recordInterfaces.
    ''' </summary>
    Sub record(ByRef outputfile As System.IO.StreamWriter)
        For i = 0 To Me.volumeElements.Count - 1
            Me.volumeElements(i).record(outputfile)
        Next
        If EmbeddedInSoil Then
            Me.ConnectionToSoil.record(outputfile)
        End If
    End Sub
    Sub recordInterfaces(ByRef outputfile As System.IO.StreamWriter)
        For i = 0 To Me.ConnectionsVolumeToVolume.Count - 1
            Me.ConnectionsVolumeToVolume(i).record(outputfile)
        Next
    End Sub
    Sub recordStage(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        ' An inactive stage, or one where structures are disabled, deactivates every element and
        ' node of the volume. Otherwise only body loads are written. Both kinds of connection then
        ' receive the opposite of that condition as their active flag.
        If disablestruct Or Me.isActive(stg) = False Then
            For i = 0 To Me.volumeElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & Me.volumeElements(i).eleId)
            Next
            For i = 0 To Me.volumeNodes.Count - 1
                outputfile.WriteLine("NodeDeactivate " & Me.volumeNodes(i).id)
            Next
        Else
            For i = 0 To Me.volumeElements.Count - 1
                Me.volumeElements(i).recordBodyLoad(outputfile)
            Next
        End If
        If EmbeddedInSoil Then
            Me.ConnectionToSoil.recordStage(outputfile, stg, Not (disablestruct Or Me.isActive(stg) = False))
        End If
        For i = 0 To Me.ConnectionsVolumeToVolume.Count - 1
            Me.ConnectionsVolumeToVolume(i).recordStage(outputfile, Not (disablestruct Or Me.isActive(stg) = False))
        Next
    End Sub
    ''' <summary>
    ''' The stress matrix is indexed by eleId - 1. Columns 1 to 24 hold six stress values for each
    ''' of the four points, in the order xx, yy, zz, xy, zx, yz, and column 0 is not read.
    ''' </summary>
    Public Overloads Sub Import(ByRef stresses(,) As Double, ByRef stg As Integer)
        If volumeElements.Count = 0 Then Return

        ' Span the results on the gauss points
        For i = 0 To volumeElements.Count - 1
            For iP = 0 To 3
                Me.volumeElements(i).Sxx(iP) = stresses(volumeElements(i).eleId - 1, 6 * iP + 1)
                Me.volumeElements(i).Syy(iP) = stresses(volumeElements(i).eleId - 1, 6 * iP + 2)
                Me.volumeElements(i).Szz(iP) = stresses(volumeElements(i).eleId - 1, 6 * iP + 3)
                Me.volumeElements(i).Sxy(iP) = stresses(volumeElements(i).eleId - 1, 6 * iP + 4)
                Me.volumeElements(i).Szx(iP) = stresses(volumeElements(i).eleId - 1, 6 * iP + 5)
                Me.volumeElements(i).Syz(iP) = stresses(volumeElements(i).eleId - 1, 6 * iP + 6)
            Next
        Next
        SmoothingStresses()
    End Sub
    Public Overloads Sub Import(ByRef stg As Integer)
        ImportStress(stg)
    End Sub
    Public Sub ImportStress(ByRef stg As Integer)
        If volumeElements.Count = 0 Then Return

        ' Stage numbers are 0-based, but the file names start at 1, so stage 0 reads
        ' OUTstress1.txt.
        Dim filename As String = ModMain.FEMsolutionsDirectory & "FEM3D/results/OUTstress" & stg + 1 & ".txt"
        Dim sr As New System.IO.StreamReader(filename)
        Dim tempData() As String
        Dim j As Integer = 1
        Dim templine As String
        Do While j < volumeElements(0).eleId
            templine = sr.ReadLine
            j += 1
        Loop
        For i = 0 To volumeElements.Count - 1
            Try
                ' The fields are split on spaces or tabs and assigned as strings, relying on
                ' implicit conversion to Double. Any exception on a line leaves that element's
                ' stresses unchanged, and the loop goes on to the next line.
                tempData = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                For iP = 0 To 3
                    Me.volumeElements(i).Sxx(iP) = tempData(6 * iP + 1)
                    Me.volumeElements(i).Syy(iP) = tempData(6 * iP + 2)
                    Me.volumeElements(i).Szz(iP) = tempData(6 * iP + 3)
                    Me.volumeElements(i).Sxy(iP) = tempData(6 * iP + 4)
                    Me.volumeElements(i).Szx(iP) = tempData(6 * iP + 5)
                    Me.volumeElements(i).Syz(iP) = tempData(6 * iP + 6)
                Next
            Catch ex As Exception
            End Try
        Next
        sr.Close()
        SmoothingStresses()
    End Sub
    Sub SmoothingStresses()
    End Sub

    Sub adjustMinMax(ByVal shellResultsCoordinator As shellResultsCoordinator)
        For i = 0 To Me.volumeNodes.Count - 1

        Next
    End Sub


    ' Graphics
    Sub updateGraphics_Mesh()
        ' With no nodes, the method returns before clearing, so any earlier render objects stay as
        ' they are.
        If Me.volumeNodes.Count = 0 Then Return
        graphicObjects3d_mesh.Clear()
        For i = 0 To Me.volumeElements.Count - 1
            ' Builds one render object per element in the volume's colour.
            Me.graphicObjects3d_mesh.Add(Me.volumeElements(i).renderObject(Me.Mycolor, False, 0))
        Next

    End Sub
    Sub renderGraphics_Mesh()
        For i = 0 To Me.graphicObjects3d_mesh.Count - 1
            Me.graphicObjects3d_mesh(i).drawWire()
            Me.graphicObjects3d_mesh(i).drawGraphicsLight()
        Next

    End Sub
    Sub updateGraphics_Post(ByRef slabFEMresults As Integer, ByRef shellResultsCoordinator As shellResultsCoordinator, ByRef showdeform As Boolean, ByRef deformscale As Double)


    End Sub
    Sub renderGraphics_Post()

    End Sub

End Class
End Namespace
