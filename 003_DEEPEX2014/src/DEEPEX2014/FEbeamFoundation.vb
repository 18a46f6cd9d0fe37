' Defines structural members for a 3D finite-element excavation model: a zero-length spring,
' straight strut and waler members, and a tieback made of a cable and a grouted beam. The spring
' writes its own node, materials and element as OpenSees commands, and bumps the shared node and
' material counters that callers pass by reference. The strut and waler keep raw end coordinates,
' a per-stage activity array and a drawing-only offset. The waler finds its model nodes among mesh
' nodes lying on its segment. The tieback forwards meshing, model building, recording, import and
' graphics calls to its grouted beam and, for most of them, also to its cable.
Imports System.IO

Namespace DEEPEX2014
''' <summary>
''' Spring with translational stiffnesses kx, ky, kz between nodei and nodej, exported to OpenSees
''' as a zero-length element.
''' </summary>
Public Class FEspring3D
    Public eleid As Integer
    Public nodei As FEnode3D
    Public nodej As FEnode3D
    Public kx, ky, kz As Double
    Public krx, kry, krz As Double
    Public dir1(2), dir2(2), dir3(2) As Double

    Public Sub New(ByRef eleid As Integer, ByRef nodei As FEnode3D, ByRef nodej As FEnode3D, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double)
        Me.eleid = eleid
        Me.nodei = nodei
        Me.nodej = nodej
        Me.kx = kx
        Me.ky = ky
        Me.kz = kz

    End Sub

    ''' <summary>
    ''' Writes with PrintLine to file number 1, which the caller must already have open. It adds a
    ''' helper node at nodei's coordinates and ties that node's translations to nodej. It then
    ''' defines three elastic materials and a zero-length element from nodei to the helper node, and
    ''' advances both counters for the next call. Example: nodeid=100 and uniaxialMat=20 give node
    ''' 101 and materials 21, 22 and 23; on return nodeid=101 and uniaxialMat=23.
    ''' </summary>
    Public Sub recordOpensees(ByRef nodeid As Integer, ByRef uniaxialMat As Integer)
        PrintLine(1, "node " & nodeid + 1 & " " & nodei.x & " " & nodei.y & " " & nodei.z)
        ' Six flags: the three translations stay free and the three rotations are fixed, so the
        ' helper node only moves through translation.
        PrintLine(1, "fix " & nodeid + 1 & " 0 0 0 1 1 1")
        PrintLine(1, "equalDOF " & nodej.id & " " & nodeid + 1 & " 1 2 3 ")

        PrintLine(1, "uniaxialMaterial Elastic " & uniaxialMat + 1 & " " & kx)
        PrintLine(1, "uniaxialMaterial Elastic " & uniaxialMat + 2 & " " & ky)
        PrintLine(1, "uniaxialMaterial Elastic " & uniaxialMat + 3 & " " & kz)

        ' Directions 1, 2 and 3 pair the kx, ky and kz materials with the x, y and z translations.
        PrintLine(1, "element" & vbTab & "zeroLength " & eleid & "  " & nodei.id & "  " & nodeid + 1 & " -mat   " & uniaxialMat + 1 & "  " & uniaxialMat + 2 & "  " & uniaxialMat + 3 & " -dir " & 1 & " " & 2 & " " & 3)
        nodeid += 1
        uniaxialMat += 3
    End Sub

End Class

''' <summary>
''' Straight strut between (xs,ys,zs) and (xf,yf,zf); the offsets shift only its drawn position.
''' </summary>
Public Class FEstrut3D
    Public tag As String
    Public startConnectionTag As String
    Public endConnectionTag As String
    Public xs As Double
    Public ys As Double
    Public zs As Double
    Public xf As Double
    Public yf As Double
    Public zf As Double
    Public offsetX As Double
    Public offsetY As Double
    Public offsetZ As Double
    ''' <summary>
    ''' Holds the caller's array object, so later changes to that array show here too.
    ''' </summary>
    Public isActive() As Boolean
    Public E As Double
    Public G As Double
    Public A As Double
    Public Iy As Double
    Public Iz As Double
    Public J As Double
    Public Line As FEline3D
    Public waleNodes As New List(Of FEnode3D)
    Public waleElements As New List(Of FEbeamEuler3D)
    Dim GraphicsSection As Graphics3DbeamSection
    Dim graphicObjects3D_pre As GraphicsObjectInt
    Dim graphicObjects3D_post As GraphicsObjectInt

    Public Sub New(ByRef tag As String, ByRef xs As Double, ByRef ys As Double, ByRef zs As Double, ByRef xf As Double, ByRef yf As Double, ByRef zf As Double, ByRef isactive() As Boolean, ByRef GraphicsSection As Graphics3DbeamSection)
        Me.tag = tag
        Me.xs = xs
        Me.ys = ys
        Me.zs = zs
        Me.xf = xf
        Me.yf = yf
        Me.zf = zf
        ' Built from the unshifted endpoints, so ModifyOffset never moves the geometric line.
        Line = New FEline3D(xs, ys, zs, xf, yf, zf)
        Me.isActive = isactive
        Me.GraphicsSection = GraphicsSection
    End Sub

    Public Sub ModifyOffset(ByRef offsetX As Double, ByRef offsetY As Double, ByRef offsetZ As Double)
        Me.offsetX = offsetX
        Me.offsetY = offsetY
        Me.offsetZ = offsetZ
    End Sub

    Public Sub updateGraphics_Pre()
        ' Both update methods build the same object that both render methods draw, so an update
        ' must run before any render.
        Me.graphicObjects3D_pre = GraphicsSection.createGraphics(xs + offsetX, ys + offsetY, zs + offsetZ, xf + offsetX, yf + offsetY, zf + offsetZ)
    End Sub
    Public Sub renderGraphics_Pre()
        graphicObjects3D_pre.drawWire()
        graphicObjects3D_pre.drawGraphicsLight()
    End Sub
    Public Sub updateGraphics_Mesh()
        Me.graphicObjects3D_pre = GraphicsSection.createGraphics(xs + offsetX, ys + offsetY, zs + offsetZ, xf + offsetX, yf + offsetY, zf + offsetZ)
    End Sub
    Public Sub renderGraphics_Mesh()
        graphicObjects3D_pre.drawWire()
        graphicObjects3D_pre.drawGraphicsLight()
    End Sub

End Class
''' <summary>
''' Tieback made of a cable from point 1 to point 2 and a grouted beam from point 2 to point 3. Both
''' parts share one activity array padded to nSTMAX.
''' </summary>
Public Class FEtieback3D
    Public Tag As String
    Public IsActive() As Boolean
    Public TagConnection As String
    Public cable As FEanchor3D
    Public GroutedBeam As FEgenericBeam3D

    Public Sub New(ByRef Tag As String, ByRef tagEle As String, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByRef x3 As Double, ByRef y3 As Double, ByRef z3 As Double, ByRef isactive1() As Boolean, ByRef groutGraphics As Graphics3DbeamSection, ByRef nSTMAX As Integer)
        Me.Tag = Tag
        Me.TagConnection = tagEle
        ' Gives indices 0..nSTMAX, which is nSTMAX+1 stages.
        ReDim IsActive(nSTMAX)
        ' Longer input is cut at nSTMAX; shorter input is padded with its last value. Example:
        ' isactive1={False,True} with nSTMAX=3 gives {False,True,True,True}.
        Dim origMax As Integer = Math.Min(isactive1.GetUpperBound(0), nSTMAX)
        Dim i As Integer
        For i = 0 To origMax
            Me.IsActive(i) = isactive1(i)
        Next
        For i = origMax + 1 To nSTMAX
            Me.IsActive(i) = Me.IsActive(origMax)
        Next
        ' The grouted beam is created first because the cable constructor needs its tag. Both
        ' parts get the same IsActive array object.
        GroutedBeam = New FEgenericBeam3D(Tag & "groutedBeam", 1, x2, y2, z2, x3, y3, z3, Me.IsActive, groutGraphics, True)
        cable = New FEanchor3D(Tag & "cable", TagConnection, GroutedBeam.tag, x1, y1, z1, x2, y2, z2, Me.IsActive)
    End Sub

    Public Sub AddPrestressAtInstallation(ByRef PrestressFoce As Double)
        cable.AddPrestressAtInstallation(PrestressFoce)
    End Sub

    Public Sub ModifyGroutingProperties(ByRef E As Double, ByRef G As Double, ByRef A As Double, ByRef Iy As Double, ByRef Iz As Double, ByRef J As Double, ByRef theta As Double)
        GroutedBeam.ModifyProperties(E, G, A, Iy, Iz, J, theta, 0.0)
    End Sub
    Public Sub ModifyCableProperties(ByRef E As Double, ByRef A As Double)
        cable.modifyProperties(E, A)
    End Sub

    ''' <summary>
    ''' Matches the tieback's own tag, then the grouted beam's tag, then the cable's tag. If tags
    ''' repeat, the first match in that order wins.
    ''' </summary>
    Public Function hasTag(ByRef tag As String) As Boolean
        If Me.Tag = tag Then
            Return True
        ElseIf Me.GroutedBeam.tag = tag Then
            Return True
        ElseIf Me.cable.Tag = tag Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The return type is untyped: it returns the tieback, the beam or the cable, or the integer 0
    ''' after a message box when no tag matches. Callers must check what they got back.
    ''' </summary>
    Public Function getComponent(ByRef tag As String)
        If Me.Tag = tag Then
            Return Me
        ElseIf Me.GroutedBeam.tag = tag Then
            Return Me.GroutedBeam
        ElseIf Me.cable.Tag = tag Then
            Return Me.cable
        Else
            MsgBox("tag " & tag & " could not be found!")
            Return 0
        End If
    End Function
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        GroutedBeam.addMesh(mesh3d)
        cable.addMesh(mesh3d)
    End Sub

    ''' <summary>
    ''' Only the grouted beam is located against the soil; the cable is not passed here.
    ''' </summary>
    Friend Sub locateSoilInterface(ByRef system As systematicFEMmodel3D)
        GroutedBeam.locateSoilInterface(system)
    End Sub
    ''' <summary>
    ''' Only the grouted beam builds nodes and elements here, taking ids from the shared NodeId and
    ''' EleId counters.
    ''' </summary>
    Public Sub ConstructModel(ByRef mesh3D As Gmsh3D, ByRef nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        GroutedBeam.ConstructModel(mesh3D, nodes, NodeId, EleId, geotol)
    End Sub

    Public Function getNode(ByRef x As Double, ByRef y As Double, ByRef z As Double)
        Return Me.GroutedBeam.getNode(x, y, z)
    End Function

    ''' <summary>
    ''' eleid is a shared counter: the beam's interface elements are numbered first and the cable
    ''' continues from the value the beam leaves.
    ''' </summary>
    Friend Sub ConstructInterfaces(ByRef System As systematicFEMmodel3D, ByRef eleid As Integer)
        GroutedBeam.ConstructInterfaces(System, eleid)
        cable.ConstructInterfaces(System, eleid)

    End Sub
    ''' <summary>
    ''' Writes only the grouted beam.
    ''' </summary>
    Public Sub record(ByRef outputfile As StreamWriter)
        GroutedBeam.record(outputfile)
    End Sub
    Public Sub recordInterfaces(ByRef outputfile As StreamWriter)
        GroutedBeam.recordInterfaces(outputfile)
        cable.recordInterfaces(outputfile)
    End Sub
    Public Sub recordStage(ByRef outputfile As StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        GroutedBeam.recordStage(outputfile, stg, disablestruct)
        cable.recordStage(outputfile, stg, disablestruct)
    End Sub
    Public Sub updateGraphics_Pre()
        GroutedBeam.updateGraphics_Pre()
        cable.updateGraphics_Pre()

    End Sub
    Public Sub renderGraphics_Pre()
        GroutedBeam.renderGraphics_Pre()
        cable.renderGraphics_Pre()
    End Sub
    Public Sub updateGraphics_Mesh()
        GroutedBeam.updateGraphics_Mesh()
        cable.updateGraphics_Mesh()
    End Sub
    Public Sub renderGraphics_Mesh()
        GroutedBeam.renderGraphics_Mesh()
        cable.renderGraphics_Mesh()
    End Sub
    ''' <summary>
    ''' The cable receives no deformation flag or scale, only the result set and its index.
    ''' </summary>
    Public Sub updateGraphics_Post(ByRef beamResults As EulerBeamResults3D, ByRef resultIndex As Integer, ByRef ShowDeform As Boolean, ByRef DeformScale As Double)
        GroutedBeam.updateGraphics_Post(beamResults, resultIndex, ShowDeform, DeformScale)
        cable.updateGraphics_Post(beamResults, resultIndex)
    End Sub
    Public Sub updateGraphics_PostMNQ(ByRef beamResults As EulerBeamResults3D, ByRef resultIndex As Integer)

    End Sub


    Public Sub renderGraphics_Post()
        GroutedBeam.renderGraphics_Post()
        cable.renderGraphics_Post()
    End Sub

    Public Sub Import(ByRef stg As Integer)
        GroutedBeam.Import(stg)
        cable.Import(stg)
    End Sub

    ''' <summary>
    ''' Overload that passes a stress table along with the stage, in the same beam-then-cable order.
    ''' </summary>
    Public Sub Import(ByRef stresses(,) As Double, ByRef stg As Integer)
        GroutedBeam.Import(stresses, stg)
        cable.Import(stresses, stg)
    End Sub
    Public Sub adjustMinMax(ByVal beamResults As EulerBeamResults3D)
        GroutedBeam.adjustMinMax(beamResults)
        cable.adjustMinMax(beamResults)
    End Sub

End Class
''' <summary>
''' Waler beam along a straight line; it gets its model nodes from mesh nodes found on that line.
''' </summary>
Public Class FEwaler3D
    Public tag As String
    Public xs As Double
    Public ys As Double
    Public zs As Double
    Public xf As Double
    Public yf As Double
    Public zf As Double
    Public offsetX As Double
    Public offsetY As Double
    Public offsetZ As Double
    Public isActive() As Boolean
    Public E As Double
    Public G As Double
    Public A As Double
    Public Iy As Double
    Public Iz As Double
    Public J As Double
    Public Line As FEline3D
    Public waleNodes As New List(Of FEnode3D)
    Public waleElements As New List(Of FEbeamEuler3D)
    Dim GraphicsSection As Graphics3DbeamSection
    Dim graphicObjects3D_pre As GraphicsObjectInt
    Dim graphicObjects3D_post As GraphicsObjectInt

    Public Sub New(ByRef tag As String, ByRef xs As Double, ByRef ys As Double, ByRef zs As Double, ByRef xf As Double, ByRef yf As Double, ByRef zf As Double, ByRef wallindex As Integer, ByRef isactive() As Boolean, ByRef GraphicsSection As Graphics3DbeamSection)
        Me.tag = tag
        Me.xs = xs
        Me.ys = ys
        Me.zs = zs
        Me.xf = xf
        Me.yf = yf
        Me.zf = zf
        Line = New FEline3D(xs, ys, zs, xf, yf, zf)
        Me.isActive = isactive
        Me.GraphicsSection = GraphicsSection
    End Sub

    Public Sub ModifyOffset(ByRef offsetX As Double, ByRef offsetY As Double, ByRef offsetZ As Double)
        Me.offsetX = offsetX
        Me.offsetY = offsetY
        Me.offsetZ = offsetZ
    End Sub

    ''' <summary>
    ''' Embeds the waler line in the mesh volume so that mesh nodes are generated on it. This must
    ''' come before ConstructModel, which searches for those nodes.
    ''' </summary>
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        mesh3d.addLineInVolume(xs, ys, zs, xf, yf, zf)
    End Sub

    ''' <summary>
    ''' The array maps each mesh node index to a value; constructNodes fills it.
    ''' </summary>
    Public Sub ConstructModel(ByRef mesh3D As Gmsh3D, ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        'loop over mesh nodes to determine which are hit by the wale line
        Dim SlabMeshBinary(0 To mesh3D.nodes.Count - 1) As Integer
        constructNodes(SlabMeshBinary, mesh3D, NodeId, geotol)


    End Sub

    ''' <summary>
    ''' Resets every entry to -100, which marks a node off the line. It then gives each mesh node on
    ''' the segment a new 6-DOF node with id NodeId+1 and stores NodeId in the map. Example:
    ''' NodeId=50 gives node id 51, map entry 50, and NodeId leaves as 51.
    ''' </summary>
    Public Sub constructNodes(ByRef SlabMeshBinary() As Integer, ByRef mesh3D As Gmsh3D, ByRef NodeId As Integer, ByRef geotol As Double)
        Dim i As Integer
        For i = 0 To SlabMeshBinary.GetUpperBound(0)
            SlabMeshBinary(i) = -100
        Next
        For i = 0 To mesh3D.nodes.Count - 1
            Dim isinli As Boolean = Line.isInLineSegment(mesh3D.nodes(i).x, mesh3D.nodes(i).y, mesh3D.nodes(i).z)
            If isinli = True Then
                Me.waleNodes.Add(New FEnode3D(NodeId + 1, mesh3D.nodes(i).x, mesh3D.nodes(i).y, mesh3D.nodes(i).z, 6))
                SlabMeshBinary(i) = NodeId
                NodeId += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Looks a node up by x and y only, rounded to 4 decimals; z is ignored and the first match
    ''' wins. Close values can still miss: 1.23454 rounds to 1.2345 and 1.23456 rounds to 1.2346. It
    ''' returns -1 after a message box if nothing matches.
    ''' </summary>
    Public Function getNode(ByRef x As Double, ByRef y As Double)
        Dim i As Integer
        For i = 0 To Me.waleNodes.Count - 1
            If Math.Round(Me.waleNodes(i).x, 4) = Math.Round(x, 4) And
           Math.Round(Me.waleNodes(i).y, 4) = Math.Round(y, 4) Then
                Return Me.waleNodes(i).id
            End If
        Next
        MsgBox("node not found (wall plate element)!!!")
        Return -1
    End Function
    Public Sub updateGraphics_Pre()
        ' Drawing uses the offset endpoints; update must run before render.
        Me.graphicObjects3D_pre = GraphicsSection.createGraphics(xs + offsetX, ys + offsetY, zs + offsetZ, xf + offsetX, yf + offsetY, zf + offsetZ)
    End Sub
    Public Sub renderGraphics_Pre()
        graphicObjects3D_pre.drawWire()
        graphicObjects3D_pre.drawGraphicsLight()
    End Sub
    Public Sub updateGraphics_Mesh()
        Me.graphicObjects3D_pre = GraphicsSection.createGraphics(xs + offsetX, ys + offsetY, zs + offsetZ, xf + offsetX, yf + offsetY, zf + offsetZ)
    End Sub
    Public Sub renderGraphics_Mesh()
        graphicObjects3D_pre.drawWire()
        graphicObjects3D_pre.drawGraphicsLight()
    End Sub

End Class
End Namespace
