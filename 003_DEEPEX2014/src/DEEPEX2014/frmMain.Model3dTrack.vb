' Builds a finite element track model from a centerline polyline (x, y, z) that carries stacked
' ballast layers and evenly spaced sleepers. Layers must be added before sleepers or top-height
' queries, because each one starts at the summed height of the layers added before it. After
' meshing, ConstructModelBallast keeps the mesh nodes and ten-node tetrahedra that lie inside any
' layer and renumbers them from the caller's running NodeId and EleId counters. If AddInterface
' has already collected subsoil nodes on the bottom layer's base, it also pairs each of them with
' a coinciding ballast node. recordStage writes deactivation commands, body loads or equalDof ties
' for a stage. importsoilDisplacement sums the stage displacement files for the ballast nodes so
' they can be displayed.
Imports DEEPEX2014
Imports MathNet.Numerics.Interpolation
Imports OpenTK.Graphics.OpenGL
Imports Rebar

Namespace DEEPEX2014
Public Class FEtrack3D
    Public x As New List(Of Double)
    Public y As New List(Of Double)
    Public z As New List(Of Double)
    Private IsSymmetric As Boolean = True
    ''' <summary>
    ''' Indexed by stage number in recordStage; a False entry deactivates every ballast element and
    ''' node for that stage.
    ''' </summary>
    Public isActive() As Boolean
    Private ballastLayers As New List(Of FEballastLayer3D)
    Public BallastNodes As New List(Of FEnode3D)
    ''' <summary>
    ''' Filled by AddInterface; the position of each node in this list is the pairing key used by
    ''' ConstructModelBallast and recordStage.
    ''' </summary>
    Public BallastInterface_Subsoil As New List(Of FEnode3D)
    Public BallastInterface_Ballast As New List(Of Integer)
    Public BallastElements As New List(Of FEquadTetrahedral3D)
    Private Sleepers As New List(Of FEsleeper3D)
    ''' <summary>
    ''' The lists and array are stored as references, so the track and every layer built later see
    ''' any changes the caller makes to them.
    ''' </summary>
    Public Sub New(ByRef x As List(Of Double), ByRef y As List(Of Double), ByRef z As List(Of Double), ByRef isActive() As Boolean)
        Me.x = x
        Me.y = y
        Me.z = z
        Me.isActive = isActive
    End Sub
    ''' <summary>
    ''' zstart is the total height of the layers already added, so layers stack upward: with heights
    ''' 0.3 then 0.2, the second layer starts at 0.3 above the centerline.
    ''' </summary>
    Friend Sub AddBallast(ByRef width_b As Double, ByRef Width_U As Double, ByRef H As Double, ByRef matid As Integer, ByRef soil As MODsoils.Soil)
        Dim zstart As Double = 0
        For i = 0 To ballastLayers.Count - 1
            zstart += ballastLayers(i).H
        Next
        ballastLayers.Add(New FEballastLayer3D(x, y, z, zstart, width_b, Width_U, H, matid, soil))
    End Sub
    ''' <summary>
    ''' Places sleepers on top of all ballast layers at a fixed spacing measured along the 3D arc
    ''' length of the centerline.
    ''' </summary>
    Public Sub AddSleepers(ByRef H_sleeper As Double, ByRef W_sleeper As Double, ByRef L_sleeper As Double, ByRef Sgauge As Double, ByRef S_sleeper As Double, ByRef E As Double, ByRef v As Double)
        Dim distance As Double = 0
        Dim disti As New List(Of Double)
        Dim zstart As Double
        For i = 0 To ballastLayers.Count - 1
            zstart += ballastLayers(i).H
        Next
        ' disti holds the cumulative arc length at each centerline vertex, starting at 0.
        disti.Add(0)
        For i = 1 To x.Count - 1
            distance += Math.Sqrt((x(i) - x(i - 1)) ^ 2 + (y(i) - y(i - 1)) ^ 2 + (z(i) - z(i - 1)) ^ 2)
            disti.Add(distance)
        Next
        ' For example, a length of 10.5 with a spacing of 0.6 gives Floor(17.5) = 17 sleepers at
        ' 0.6, 1.2, ... 10.2; no sleeper is placed at distance 0.
        Dim nsleepers As Integer = CInt(Math.Floor(distance / S_sleeper))
        Dim dist As Double = S_sleeper
        For i = 1 To nsleepers
            For j = 1 To disti.Count - 1
                ' The first segment whose end distance reaches dist contains the sleeper; for a
                ' segment spanning 2 to 4 and dist = 3, the interpolation fraction is 0.5.
                If dist <= disti(j) Then
                    Dim xi As Double = x(j - 1) + (dist - disti(j - 1)) / (disti(j) - disti(j - 1)) * (x(j) - x(j - 1))
                    Dim yi As Double = y(j - 1) + (dist - disti(j - 1)) / (disti(j) - disti(j - 1)) * (y(j) - y(j - 1))
                    Dim zi As Double = z(j - 1) + (dist - disti(j - 1)) / (disti(j) - disti(j - 1)) * (z(j) - z(j - 1)) + zstart

                    Dim xlocal(2), ylocal(2), zlocal(2) As Double
                    ' The sleeper axes follow the direction of the segment that holds it, not a
                    ' blend of neighbouring segments.
                    calcLocalCoordinates(xlocal, ylocal, zlocal, x(j - 1), y(j - 1), z(j - 1), x(j), y(j), z(j))
                    Sleepers.Add(New FEsleeper3D(xi, yi, zi, xlocal, ylocal, zlocal, W_sleeper, L_sleeper, H_sleeper, Sgauge, E, v))
                    Exit For
                End If
            Next
            dist += S_sleeper
        Next
    End Sub
    ''' <summary>
    ''' xlocal is the unit tangent. zlocal is global vertical with its tangent component removed,
    ''' which is not normalised, so it has length below 1 on a sloped segment and (0,0,1) on a level
    ''' one. ylocal = xlocal × zlocal. zlocal is written in place, so the caller must pass a
    ''' three-element array.
    ''' </summary>
    Public Sub calcLocalCoordinates(ByRef xlocal() As Double, ByRef ylocal() As Double, ByRef zlocal() As Double, x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double)
        Dim Lx As Double = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2)
        xlocal = {(x2 - x1) / Lx, (y2 - y1) / Lx, (z2 - z1) / Lx}
        Dim vref() As Double = {0.0, 0.0, 1.0}
        zlocal(0) = vref(0) - xlocal(0) * LinearAlgebra3D.dotproduct3D(vref, xlocal)
        zlocal(1) = vref(1) - xlocal(1) * LinearAlgebra3D.dotproduct3D(vref, xlocal)
        zlocal(2) = vref(2) - xlocal(2) * LinearAlgebra3D.dotproduct3D(vref, xlocal)
        ylocal = LinearAlgebra3D.crossproduct3D(xlocal, zlocal)
    End Sub
    ''' <summary>
    ''' Returns the highest centerline z plus the total ballast height; for example, a maximum z of
    ''' 5 with layers of 0.3 and 0.2 gives 5.5. An empty z list returns the starting value of
    ''' -1000000.
    ''' </summary>
    Public Function calculateTop() As Double
        Dim totalHeight As Double
        For i = 0 To ballastLayers.Count - 1
            totalHeight += ballastLayers(i).H
        Next
        Dim zmax As Object = -1000000
        For i = 0 To z.Count - 1
            zmax = Math.Max(CDbl(zmax), z(i) + totalHeight)
        Next
        calculateTop = CDbl(zmax)
    End Function
    ''' <summary>
    ''' Each layer adds its own geometry to the shared Gmsh model before meshing.
    ''' </summary>
    Public Sub AddMesh(ByRef Mesh3D As Gmsh3D)
        For i = 0 To ballastLayers.Count - 1
            ballastLayers(i).AddMesh(Mesh3D)
        Next
        'mesh sleepers
        For i = 0 To Sleepers.Count - 1
        Next
    End Sub

    ''' <summary>
    ''' Only ballast enters the analysis model here.
    ''' </summary>
    Public Sub constructModel(ByRef mesh3D As Gmsh3D, ByRef Nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        ConstructModelBallast(mesh3D, Nodes, NodeId, EleId, geotol)
    End Sub
    Public Sub ConstructModelBallast(ByRef mesh3D As Gmsh3D, ByRef Nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        ' Maps a Gmsh node id to a model node id. The array is sized Count + 1 so that an id equal
        ' to Count still fits, and -100 marks a mesh node outside every layer.
        Dim SlabMeshBinary(mesh3D.nodes.Count) As Integer
        constructNodes(SlabMeshBinary, mesh3D, NodeId, geotol)
        For i = 0 To BallastNodes.Count - 1
            Nodes.Add(BallastNodes(i))
        Next
        'construct elements
        For i = 0 To mesh3D.TetraQuadElements.Count - 1
            ' An element is assigned to the first layer containing its centroid, and Exit For
            ' keeps it from being added twice when layers touch.
            For j = 0 To ballastLayers.Count - 1
                If ballastLayers(j).pointInVolume(mesh3D.TetraQuadElements(i).xc, mesh3D.TetraQuadElements(i).yc, mesh3D.TetraQuadElements(i).zc) Then
                    BallastElements.Add(mesh3D.TetraQuadElements(i).copyme())
                    BallastElements(BallastElements.Count - 1).eleId = EleId + 1
                    ' All ten node references are renumbered through the map so they match the ids
                    ' written for BallastNodes.
                    BallastElements(BallastElements.Count - 1).N1.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N1.id)
                    BallastElements(BallastElements.Count - 1).N2.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N2.id)
                    BallastElements(BallastElements.Count - 1).N3.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N3.id)
                    BallastElements(BallastElements.Count - 1).N4.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N4.id)
                    BallastElements(BallastElements.Count - 1).N5.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N5.id)
                    BallastElements(BallastElements.Count - 1).N6.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N6.id)
                    BallastElements(BallastElements.Count - 1).N7.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N7.id)
                    BallastElements(BallastElements.Count - 1).N8.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N8.id)
                    BallastElements(BallastElements.Count - 1).N9.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N9.id)
                    BallastElements(BallastElements.Count - 1).N10.id = SlabMeshBinary(BallastElements(BallastElements.Count - 1).N10.id)
                    ' Material data comes from the layer that claimed the element.
                    ballastLayers(j).ApplySoilProperties(BallastElements(BallastElements.Count - 1))
                    EleId += 1
                    Exit For
                End If
            Next
        Next
        'finally take care the slab supports(column or walls and give a certain pattern)
        For i = 0 To BallastInterface_Subsoil.Count - 1
            ' Coordinates must match within geotol. BallastInterface_Ballast stores an
            ' index into BallastNodes, not a node id, kept in step with BallastInterface_Subsoil.
            ' recordStage pairs the two lists by position.
            For j = 0 To BallastNodes.Count - 1
                ' The tolerance is applied separately to each axis (a box test), and the first
                ' ballast node that matches is taken.
                If Math.Abs(BallastInterface_Subsoil(i).x - BallastNodes(j).x) <= geotol Then
                    If Math.Abs(BallastInterface_Subsoil(i).y - BallastNodes(j).y) <= geotol Then
                        If Math.Abs(BallastInterface_Subsoil(i).z - BallastNodes(j).z) <= geotol Then
                            BallastInterface_Ballast.Add(j)
                            Exit For
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Checks that each of the ten nodes matches, coordinate by coordinate, the entry at position
    ''' id - 1 in Nodes, which assumes Nodes holds ids 1, 2, 3... in order; any mismatch pops a
    ''' message box.
    ''' </summary>
    Public Sub verifyElement(ByRef tt As FEquadTetrahedral3D, ByRef Nodes As List(Of DEEPEX2014.FEnode3D))
        If tt.N1.x <> Nodes(tt.N1.id - 1).x Then MsgBox("gg")
        If tt.N1.y <> Nodes(tt.N1.id - 1).y Then MsgBox("gg")
        If tt.N1.z <> Nodes(tt.N1.id - 1).z Then MsgBox("gg")

        If tt.N2.x <> Nodes(tt.N2.id - 1).x Then MsgBox("gg")
        If tt.N2.y <> Nodes(tt.N2.id - 1).y Then MsgBox("gg")
        If tt.N2.z <> Nodes(tt.N2.id - 1).z Then MsgBox("gg")

        If tt.N3.x <> Nodes(tt.N3.id - 1).x Then MsgBox("gg")
        If tt.N3.y <> Nodes(tt.N3.id - 1).y Then MsgBox("gg")
        If tt.N3.z <> Nodes(tt.N3.id - 1).z Then MsgBox("gg")

        If tt.N4.x <> Nodes(tt.N4.id - 1).x Then MsgBox("gg")
        If tt.N4.y <> Nodes(tt.N4.id - 1).y Then MsgBox("gg")
        If tt.N4.z <> Nodes(tt.N4.id - 1).z Then MsgBox("gg")


        If tt.N5.x <> Nodes(tt.N5.id - 1).x Then MsgBox("gg")
        If tt.N5.y <> Nodes(tt.N5.id - 1).y Then MsgBox("gg")
        If tt.N5.z <> Nodes(tt.N5.id - 1).z Then MsgBox("gg")

        If tt.N6.x <> Nodes(tt.N6.id - 1).x Then MsgBox("gg")
        If tt.N6.y <> Nodes(tt.N6.id - 1).y Then MsgBox("gg")
        If tt.N6.z <> Nodes(tt.N6.id - 1).z Then MsgBox("gg")

        If tt.N7.x <> Nodes(tt.N7.id - 1).x Then MsgBox("gg")
        If tt.N7.y <> Nodes(tt.N7.id - 1).y Then MsgBox("gg")
        If tt.N7.z <> Nodes(tt.N7.id - 1).z Then MsgBox("gg")

        If tt.N8.x <> Nodes(tt.N8.id - 1).x Then MsgBox("gg")
        If tt.N8.y <> Nodes(tt.N8.id - 1).y Then MsgBox("gg")
        If tt.N8.z <> Nodes(tt.N8.id - 1).z Then MsgBox("gg")

        If tt.N9.x <> Nodes(tt.N9.id - 1).x Then MsgBox("gg")
        If tt.N9.y <> Nodes(tt.N9.id - 1).y Then MsgBox("gg")
        If tt.N9.z <> Nodes(tt.N9.id - 1).z Then MsgBox("gg")

        If tt.N10.x <> Nodes(tt.N10.id - 1).x Then MsgBox("gg")
        If tt.N10.y <> Nodes(tt.N10.id - 1).y Then MsgBox("gg")
        If tt.N10.z <> Nodes(tt.N10.id - 1).z Then MsgBox("gg")
    End Sub
    ''' <summary>
    ''' Resets the map, then gives each mesh node that lies inside any layer the next id from
    ''' NodeId. Exit For creates a node on a shared layer face only once.
    ''' </summary>
    Public Sub constructNodes(ByRef SlabMeshBinary() As Integer, ByRef mesh3D As Gmsh3D, ByRef NodeId As Integer, ByRef geotol As Double)
        For i = 0 To SlabMeshBinary.GetUpperBound(0)
            SlabMeshBinary(i) = -100
        Next
        For j = 0 To mesh3D.nodes.Count - 1
            For i = 0 To ballastLayers.Count - 1
                If (ballastLayers(i).pointInVolume(mesh3D.nodes(j).x, mesh3D.nodes(j).y, mesh3D.nodes(j).z)) Then
                    BallastNodes.Add(New FEnode3D(NodeId + 1, mesh3D.nodes(j).x, mesh3D.nodes(j).y, mesh3D.nodes(j).z, 3))
                    SlabMeshBinary(mesh3D.nodes(j).id) = NodeId + 1
                    NodeId += 1
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The base plane passes through points 0, 1 and 4 of the first layer. A soil node must lie in
    ''' that plane and within the layer's base footprint to be collected. Nothing happens when no
    ''' ballast has been added.
    ''' </summary>
    Friend Sub AddInterface(ByRef system As systematicFEMmodel3D)
        If ballastLayers.Count > 0 Then
            Dim base As FEplane3D = New FEplane3D(ballastLayers(0).Ni(0).x, ballastLayers(0).Ni(0).y, ballastLayers(0).Ni(0).z, ballastLayers(0).Ni(1).x, ballastLayers(0).Ni(1).y, ballastLayers(0).Ni(1).z, ballastLayers(0).Ni(4).x, ballastLayers(0).Ni(4).y, ballastLayers(0).Ni(4).z)
            For j = 0 To system.soilNodes.Count - 1
                If base.IsInPlane(system.soilNodes(j).x, system.soilNodes(j).y, system.soilNodes(j).z) Then
                    If ballastLayers(0).isInBase(system.soilNodes(j).x, system.soilNodes(j).y, system.soilNodes(j).z) Then
                        BallastInterface_Subsoil.Add(system.soilNodes(j))
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes the element definitions only; nodes and stage commands are written elsewhere.
    ''' </summary>
    Public Sub record(ByRef outputfile As System.IO.StreamWriter)
        For i = 0 To BallastElements.Count - 1
            BallastElements(i).record(outputfile)
        Next
    End Sub
    ''' <summary>
    ''' isActive must have an entry for stg.
    ''' </summary>
    Public Sub recordStage(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        'dynamic changes
        If disablestruct Or Not isActive(stg) Then
            For i = 0 To BallastElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & BallastElements(i).eleId)
            Next
            For i = 0 To BallastNodes.Count - 1
                outputfile.WriteLine("NodeDeactivate " & BallastNodes(i).id)
            Next
            Exit Sub
        End If
        For i = 0 To BallastElements.Count - 1
            BallastElements(i).recordBodyLoad(outputfile)
        Next
        For i = 0 To BallastInterface_Subsoil.Count - 1
            ' Ties each subsoil node to the ballast node found at the same position in
            ' BallastInterface_Ballast.
            outputfile.WriteLine("equalDof " & BallastInterface_Subsoil(i).id & " " & BallastNodes(BallastInterface_Ballast(i)).id)
        Next
    End Sub
    Public Sub updateGraphics_Pre()
        For i = 0 To ballastLayers.Count - 1
            ballastLayers(i).updateGraphics(Color.Purple)
        Next

    End Sub
    Public Sub renderGraphics_Pre()
        For i = 0 To ballastLayers.Count - 1
            ballastLayers(i).renderGraphics()
        Next

    End Sub

    ''' <summary>
    ''' Cache rebuilt by updateGraphics_Mesh; renderGraphics_Mesh draws whatever was built last.
    ''' </summary>
    Dim graphicObjects3dSoil_mesh As New List(Of GraphicsObjectInt)
    Public Sub updateGraphics_Mesh()
        graphicObjects3dSoil_mesh.Clear()
        For i = 0 To BallastElements.Count - 1
            graphicObjects3dSoil_mesh.Add(BallastElements(i).renderObject(Color.Purple, False, 0))
        Next
    End Sub
    Public Sub renderGraphics_Mesh()
        For i = 0 To graphicObjects3dSoil_mesh.Count - 1
            graphicObjects3dSoil_mesh(i).drawWire()
            graphicObjects3dSoil_mesh(i).drawGraphicsLight()
        Next
    End Sub
    Dim graphicObjects3dSoil_post As New List(Of GraphicsObjectInt)
    Dim SoilResults As New soilMediumResults3D
    ''' <summary>
    ''' Sums the displacements of each ballast node from the last reset stage up to stg. Only the
    ''' first design section and its first staging are consulted.
    ''' </summary>
    Friend Sub importsoilDisplacement(ByRef project As MOD_3D_Project.Project3D_Deep, ByRef stg As String)
        SoilResults.Dx.Clear()
        SoilResults.Dy.Clear()
        SoilResults.Dz.Clear()
        For i = 0 To BallastNodes.Count - 1
            SoilResults.Dx.Add(0)
            SoilResults.Dy.Add(0)
            SoilResults.Dz.Add(0)
        Next
        ' The sum restarts after the latest stage up to stg that has FE_resetdisps set. For
        ' example, with stg = 4 and the flag set on stage 2, stages 3 and 4 are read.
        Dim start_stage As Integer = 0
        For i = 0 To CInt(stg)
            If project.DesignSections(0).Staging(0).S(i).FE_resetdisps Then
                start_stage = i + 1
            End If
        Next
        For stage_no = start_stage To CInt(stg)

            ' Files are numbered from 1, so stage 3 reads OUTdisp4.txt.
            Dim filename As String = FEMsolutionsDirectory & "FEM3D/results/" & "OUTdisp" & CStr(stage_no + 1) & ".txt"
            Using reader As New System.IO.StreamReader(filename)
                Dim stringArr() As String
                ' The engine writes one line per node in id order, ids starting at 1, so a first
                ' ballast id of 501 skips 500 lines. The ballast ids must be consecutive.
                For i = 1 To BallastNodes(0).id - 1
                    reader.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

                Next
                For i = 0 To BallastNodes.Count - 1
                    ' A line that fails to read or parse leaves that node's running sum unchanged
                    ' and moves on to the next line.
                    Try
                        stringArr = reader.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                        SoilResults.Dx(i) += CDbl(stringArr(0)) * project.GeneralInfo.ConvLD
                        SoilResults.Dy(i) += CDbl(stringArr(1)) * project.GeneralInfo.ConvLD
                        SoilResults.Dz(i) += CDbl(stringArr(2)) * project.GeneralInfo.ConvLD
                    Catch ex As Exception

                    End Try
                Next
            End Using
        Next
        'get solutions
        SoilResults.getDuMinMax()

    End Sub
End Class
End Namespace
