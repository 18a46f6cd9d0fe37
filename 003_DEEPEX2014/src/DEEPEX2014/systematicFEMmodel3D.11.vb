' Builds the 3D finite-element model for the project and answers queries against it.
' createMeshinput gathers the stage surfaces, soil layers, excavations, soil loads, zones and
' every structural object into one Gmsh3D instance, boxed up to the height from calculateTop.
' GenerateMesh writes that geometry out, runs the mesher, reads the result back and adds
' connection nodes. ConstructModel then rebuilds the node and element lists in a fixed order:
' soil, interfaces, water loads, load assignment, structural members, object interfaces and stage
' activity. A single element counter is threaded through all of these steps. getSvAtLocation,
' SortNodesByDepthLocation and getComponent work on the lists this process fills.
Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D


    'location of box


    'lists of soil surfaces

    'properties of soil model


    'loads


    'object-interface relations
    '********************
    'objects
    '********************

    'get mesh and nodes etc

    'soilnodes and elements
    ''' <summary>
    ''' Searches the object lists in this fixed order and returns the first match, so a tag found in
    ''' two lists resolves to the earlier one. Tiebacks, foundations, piles, bolts and buildings
    ''' return the matching sub-component, not the whole object.
    ''' </summary>
    Friend Function getComponent(ByRef tag As String)
        ' Each list is scanned by index from 0 to Count - 1, so an empty list runs no iterations
        ' and the search moves on to the next list.
        For k = 0 To arb_Volumes.Count - 1
            If arb_Volumes(k).tag = tag Then
                Return arb_Volumes(k)
            End If
        Next
        For k = 0 To soilzones.Count - 1
            If soilzones(k).Tag = tag Then
                Return soilzones(k)
            End If
        Next
        For k = 0 To Me.walls.Count - 1
            If walls(k).tag = tag Then
                Return walls(k)
            End If
        Next
        For k = 0 To walers.Count - 1
            If walers(k).tag = tag Then
                Return walers(k)
            End If
        Next
        For k = 0 To struts.Count - 1
            If struts(k).tag = tag Then
                Return struts(k)
            End If
        Next
        For k = 0 To Me.slabs.Count - 1
            If slabs(k).tag = tag Then
                Return slabs(k)
            End If
        Next
        For k = 0 To Anchors.Count - 1
            If Anchors(k).Tag = tag Then
                Return Anchors(k)
            End If
        Next
        For k = 0 To Tiebacks.Count - 1
            ' These composite objects are matched by hasTag, which checks their own sub-component
            ' tags rather than a single tag field.
            If Tiebacks(k).hasTag(tag) = True Then
                Return Tiebacks(k).getComponent(tag)
            End If
        Next
        For k = 0 To Wallpiles.Count - 1
            If Wallpiles(k).tag = tag Then
                Return Wallpiles(k)
            End If
        Next
        For k = 0 To foundations.Count - 1
            If foundations(k).hasTag(tag) = True Then
                Return foundations(k).getComponent(tag)
            End If
        Next
        For k = 0 To piles.Count - 1
            If piles(k).hasTag(tag) = True Then
                Return piles(k).getComponent(tag)
            End If
        Next
        For k = 0 To TunnelLinings.Count - 1
            If TunnelLinings(k).tag = tag Then
                Return TunnelLinings(k)
            End If
        Next
        For k = 0 To Bolts.Count - 1
            If Bolts(k).hasTag(tag) = True Then
                Return Bolts(k).getComponent(tag)
            End If
        Next
        For k = 0 To buildings.Count - 1
            If buildings(k).hasTag(tag) = True Then
                Return buildings(k).getComponent(tag)
            End If
        Next
        ' A miss shows a message box and returns the Integer 0; the function has no declared
        ' return type, so callers get an Object and must tell 0 apart from a real component.
        MsgBox("object with tag:" + tag + " not found")
        Return 0
    End Function

    ''' <summary>
    ''' Sums the unit-weight contribution of every soil layer between point z and min(layer top,
    ''' stage surface), for stage stg. Example: a layer with top 10 and bottom 0, stage surface at 8
    ''' and z = 5 adds (8 - 5) * gt * ConvG; at z = -2 it adds (8 - 0) * gt * ConvG. The soil is
    ''' looked up as project.Soils(matid + 1).
    ''' </summary>
    Public Function getSvAtLocation(ByRef stg As Integer, ByRef x As Double, ByRef y As Double, ByRef z As Double)
        Dim Sv, zt As Double
        zt = StageSurfaces(stg).SurfaceElevationAtHorPoint(x, y, z) 'verical stress is known only in soils at elevation above z
        Sv = 0
        Dim zlow As Double
        Dim zbottom As Double

        'get total vertical stress at depth d
        Dim top As Double = -10000000
        For i = 0 To soilLayers.Count - 1
            soilLayers(i).getTopBottomForXY(x, y, zlow, zbottom)
            ''check if point is above any layers topelevation
            top = Math.Max(zlow, top)
            ' Layers whose top equals their bottom at this (x, y) have no thickness and add
            ' nothing.
            If zlow <> zbottom Then 'this should happen only in case of empty layers of fictive layers
                ' A layer counts only when the stage surface lies above its bottom and the point
                ' lies below the layer's effective top; layers that are fully excavated or fully
                ' below the point contribute nothing.
                If zt > zbottom Then
                    If z < Math.Min(zlow, zt) Then
                        If z < zbottom Then
                            Sv = Sv + (Math.Min(zlow, zt) - zbottom) * project.Soils(soilLayers(i).matid + 1).gt * project.GeneralInfo.ConvG
                        Else
                            Sv = Sv + (Math.Min(zlow, zt) - z) * project.Soils(soilLayers(i).matid + 1).gt * project.GeneralInfo.ConvG
                        End If

                    End If
                End If
            End If
        Next

        ' In wet analyses the water column above z times Gw is subtracted. When the water lies
        ' above the highest layer top, only (top - z) is used. Example: top 10, water 12, z 5
        ' subtracts 5 * Gw. With no layers found (sentinel top), the full water depth is used.
        If DryAnalysis = False Then
            Dim waterSurf As Double = WaterSurfaces(stg).SurfaceElevationAtHorPoint(x, y, z)
            If waterSurf - z > 0 Then
                If waterSurf <= top Or top = -10000000 Then
                    Sv = Sv - (waterSurf - z) * Gw
                Else
                    Sv = Sv - (top - z) * Gw
                End If
            End If
        End If
        Return Sv
    End Function


    ''' <summary>
    ''' createMeshinput must run first because it replaces Mesh3D, and IgnoreBox is set on that new
    ''' instance. meshorder = 2 is set before meshing, which matches the ten-node soil elements
    ''' handled below.
    ''' </summary>
    Public Sub GenerateMesh()
        createMeshinput()
        If IgnoreSoil = True Then
            Mesh3D.IgnoreBox = True
        End If
        ' The geometry file, the mesher run and ReadMesh all use the same GMSH3Ddirectory, so the
        ' mesh read back is the one just produced.
        Mesh3D.outMesh(ModMain.GMSH3Ddirectory & "\MeshInput.geo")
        Mesh3D.meshorder = 2
        Mesh3D.rungmsh3D(ModMain.GMSH3Ddirectory)
        Mesh3D.ReadMesh(ModMain.GMSH3Ddirectory)


        'mesh for Connection compatibility
        additionalmeshforconnectionCompatibility()
    End Sub
    Public Sub createMeshinput()

        ' The box top is the highest point of the geometry, so the box spans from boxXi, boxYi,
        ' boxZi to boxXf, boxYf, Top.
        Dim Top As Double = calculateTop()
        ' A new Gmsh3D is created on every call, so geometry added earlier does not carry over.
        Mesh3D = New Gmsh3D(boxXi, boxYi, boxZi, boxXf, boxYf, Top, project)

        '1. add surfaces for mesh
        For i = 0 To StageSurfaces.Count - 1
            StageSurfaces(i).AddMesh(Mesh3D)
        Next
        For i = 0 To soilLayers.Count - 1
            soilLayers(i).AddMesh(Mesh3D)
        Next

        'add excavation volumes
        For i = 0 To Me.VolumeExcavations.Count - 1
            VolumeExcavations(i).AddMesh(Mesh3D)
        Next

        'adding plane loads
        For i = 0 To planeLoadsSoil.Count - 1
            planeLoadsSoil(i).addMesh(Mesh3D)
        Next
        For i = 0 To LinearLoadsSoil.Count - 1
            LinearLoadsSoil(i).addMesh(Mesh3D)
        Next

        For i = 0 To pointLoadsSoil.Count - 1
            pointLoadsSoil(i).addMesh(Mesh3D)
        Next

        For i = 0 To soilzones.Count - 1
            soilzones(i).volume.AddMesh(Mesh3D)
        Next
        For i = 0 To arb_Volumes.Count - 1
            arb_Volumes(i).AddMesh(Mesh3D)
        Next

        For i = 0 To Me.walls.Count - 1
            walls(i).addMesh(Mesh3D)
        Next
        For i = 0 To walers.Count - 1
            walers(i).addMesh(Mesh3D)
        Next
        For i = 0 To struts.Count - 1
            struts(i).addMesh(Mesh3D)
        Next
        For i = 0 To slabs.Count - 1
            slabs(i).addMesh(Mesh3D)
        Next
        For i = 0 To Anchors.Count - 1
            Anchors(i).addMesh(Mesh3D)
        Next
        For i = 0 To Tiebacks.Count - 1
            Tiebacks(i).addMesh(Mesh3D)
        Next
        For i = 0 To Wallpiles.Count - 1
            Wallpiles(i).addMesh(Mesh3D)
        Next
        For i = 0 To foundations.Count - 1
            foundations(i).addMesh(Mesh3D)
        Next
        For i = 0 To piles.Count - 1
            piles(i).addMesh(Mesh3D)
        Next
        For i = 0 To TunnelLinings.Count - 1
            TunnelLinings(i).addMesh(Mesh3D)
        Next
        For i = 0 To Bolts.Count - 1
            Bolts(i).addMesh(Mesh3D)
        Next
        For i = 0 To TrainTracks.Count - 1
            TrainTracks(i).AddMesh(Mesh3D)
        Next
        For i = 0 To buildings.Count - 1
            buildings(i).addMesh(Mesh3D)
        Next
    End Sub

    ''' <summary>
    ''' Returns the maximum of calculateTop over stage surfaces, soil-zone volumes, arbitrary
    ''' volumes, train tracks, foundations and buildings. If all of these lists are empty, it
    ''' returns -10000000.
    ''' </summary>
    Function calculateTop()
        Dim Top = -10000000.0# 'max of all coordinates
        For i = 0 To StageSurfaces.Count - 1
            Top = Math.Max(Top, StageSurfaces(i).calculateTop)
        Next
        For i = 0 To soilzones.Count - 1
            Top = Math.Max(Top, soilzones(i).volume.calculateTop)
        Next
        For i = 0 To arb_Volumes.Count - 1
            Top = Math.Max(Top, arb_Volumes(i).calculateTop)
        Next
        For i = 0 To TrainTracks.Count - 1
            Top = Math.Max(Top, TrainTracks(i).calculateTop)
        Next
        For i = 0 To foundations.Count - 1
            Top = Math.Max(Top, foundations(i).calculateTop)
        Next
        For i = 0 To buildings.Count - 1
            Top = Math.Max(Top, buildings(i).calculatetop)
        Next

        Return Top
    End Function
    ''' <summary>
    ''' Lets struts, walers, piles and the piles held inside each foundation add edge and connection
    ''' points to the model; each receives Me so it can reach the model's lists.
    ''' </summary>
    Sub additionalmeshforconnectionCompatibility()
        For i = 0 To struts.Count - 1
            struts(i).contructnodes_Edgepoints_additionalConnectionPoints(Me)
        Next

        For i = 0 To walers.Count - 1
            walers(i).contructnodes_Edgepoints_additionalConnectionPoints(Me)
        Next
        For i = 0 To piles.Count - 1
            piles(i).contructnodes_Edgepoints_additionalConnectionPoints(Me)
        Next
        For j = 0 To foundations.Count - 1
            For i = 0 To foundations(j).piles.Count - 1
                foundations(j).piles(i).contructnodes_Edgepoints_additionalConnectionPoints(Me)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Reorders soil nodes by ascending x coordinate and renumbers them 1..n. The code assumes each
    ''' node's id equals its list index plus one.
    ''' </summary>
    Public Sub SortNodesByDepthLocation()
        Dim x(soilNodes.Count - 1) As Double
        Dim id(soilNodes.Count - 1) As Integer
        Dim i_newid(soilNodes.Count - 1) As Integer
        For i = 0 To soilNodes.Count - 1
            x(i) = soilNodes(i).x
            id(i) = soilNodes(i).id - 1
        Next
        'now sort x list and corresponding id list
        qsort(x, id, 0, soilNodes.Count - 1)

        'redefine nodeids and node elements
        Dim orignodeList As New List(Of FEnode3D)
        'copy original nodelist
        For i = 0 To soilNodes.Count - 1
            ' A copy is needed because soilNodes is cleared next and then rebuilt from these
            ' copies.
            orignodeList.Add(New FEnode3D(soilNodes(i).id, soilNodes(i).x, soilNodes(i).y, soilNodes(i).z, soilNodes(i).Ndof))
        Next
        soilNodes.Clear()
        For i = 0 To orignodeList.Count - 1
            ' Example: x = 5, 1, 3 for ids 1, 2, 3 sorts to x = 1, 3, 5 with id = 1, 2, 0, so new
            ' node 1 is old node 2.
            soilNodes.Add(New FEnode3D(i + 1, orignodeList(id(i)).x, orignodeList(id(i)).y, orignodeList(id(i)).z, orignodeList(id(i)).Ndof))
        Next

        'get new index array
        For i = 0 To soilNodes.Count - 1
            ' i_newid is the inverse of id, mapping old index to new index. For the example above,
            ' i_newid(0) = 2, so old node 1 becomes node 3.
            i_newid(id(i)) = i
        Next

        'set new node id of elements
        For i = 0 To soilElements.Count - 1
            ' Only the ids of the ten node references of each element are rewritten, through the
            ' old-to-new map; the pattern is repeated for N1 to N10.
            soilElements(i).N1.id = i_newid(soilElements(i).N1.id - 1) + 1
            soilElements(i).N2.id = i_newid(soilElements(i).N2.id - 1) + 1
            soilElements(i).N3.id = i_newid(soilElements(i).N3.id - 1) + 1
            soilElements(i).N4.id = i_newid(soilElements(i).N4.id - 1) + 1

            soilElements(i).N5.id = i_newid(soilElements(i).N5.id - 1) + 1
            soilElements(i).N6.id = i_newid(soilElements(i).N6.id - 1) + 1
            soilElements(i).N7.id = i_newid(soilElements(i).N7.id - 1) + 1
            soilElements(i).N8.id = i_newid(soilElements(i).N8.id - 1) + 1
            soilElements(i).N9.id = i_newid(soilElements(i).N9.id - 1) + 1
            soilElements(i).N10.id = i_newid(soilElements(i).N10.id - 1) + 1
        Next


    End Sub

    ''' <summary>
    ''' Recursive quicksort into ascending order; id is swapped alongside a, so the two arrays stay
    ''' paired.
    ''' </summary>
    Sub qsort(ByRef a() As Double, ByRef id() As Integer, ByVal l As Integer, ByVal r As Integer)
        If r > l Then
            Dim i As Integer = partition(a, id, l, r)
            qsort(a, id, l, i - 1)
            qsort(a, id, i + 1, r)
        End If
    End Sub
    ''' <summary>
    ''' Uses the last element a(r) as the pivot and moves entries strictly smaller than it to the
    ''' front, so equal values stay to the right. Example: a = 5, 1, 3 gives 1, 3, 5 and returns 1,
    ''' the pivot's final index.
    ''' </summary>
    Function partition(ByRef a() As Double, ByRef id() As Integer, ByVal l As Integer, ByVal r As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim q As Double
        Dim v As Double
        Dim p_id As Integer
        Dim q_id As Integer
        j = l
        v = a(r)
        p_id = id(r)
        For i = l To r - 1
            If a(i) < v Then
                q = a(i)
                a(i) = a(j)
                a(j) = q

                q_id = id(i)
                id(i) = id(j)
                id(j) = q_id

                j = j + 1
            End If
        Next
        ' Places the pivot at j, the first slot not holding a smaller value, and moves its id to
        ' match.
        a(r) = a(j)
        a(j) = v

        id(r) = id(j)
        id(j) = p_id

        Return j
    End Function

    ''' <summary>
    ''' Clears soil nodes, soil elements and structural Nodes so that ConstructModel always starts
    ''' from empty lists.
    ''' </summary>
    Public Sub resetModel()
        soilNodes.Clear()
        soilElements.Clear()
        Nodes.Clear()
    End Sub
    Public Sub ConstructModel()

        resetModel()


        'constructing soilnodes, elements, surfaces, bodies and 'structure'
        If IgnoreSoil = False Then
            ConstructSoilModel()
        End If


        'after soil model as element type is used
        Dim NumberOfNodes As Integer = soilNodes.Count
        Dim elementcount As Integer = soilElements.Count

        ' Interface groups are built before any structural member, right after the soil elements.
        For i = 0 To interfacegroups.Count - 1
            interfacegroups(i).constructModel(elementcount)
        Next

        'construct plane load surfaces
        If DryAnalysis = False Then
            ' Water loads on soil faces need soilElements, so this runs after the soil model.
            Construct3DwaterSurfacesoilLoad()
        End If

        'assigning soil nodes
        For i = 0 To planeLoadsSoil.Count - 1
            ' Each soil load locates the soil nodes or elements it acts on. Plane loads and zones
            ' search elements; line, point and contraction loads search nodes.
            planeLoadsSoil(i).FindSoilNodesAndElements(soilElements)
        Next

        For i = 0 To LinearLoadsSoil.Count - 1
            LinearLoadsSoil(i).FindSoilNodes(soilNodes)
        Next

        For i = 0 To pointLoadsSoil.Count - 1
            pointLoadsSoil(i).FindSoilNodes(soilNodes)
        Next
        For i = 0 To planeContractionSoil.Count - 1
            planeContractionSoil(i).FindSoilNodesAndElements(soilNodes)
        Next

        For i = 0 To soilzones.Count - 1
            soilzones(i).FindSoilNodesAndElements(soilElements)
        Next


        'create structural model and merge with soil model
        For i = 0 To arb_Volumes.Count - 1
            arb_Volumes(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To walls.Count - 1
            walls(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next

        If DryAnalysis = False Then
            ' Runs right after the walls are built and before the other members.
            Construct3DwaterAboveSurfaceWallLoads()
        End If
        For i = 0 To walers.Count - 1
            walers(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To struts.Count - 1
            struts(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To slabs.Count - 1
            slabs(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To Tiebacks.Count - 1
            Tiebacks(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To Wallpiles.Count - 1
            Wallpiles(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To foundations.Count - 1
            foundations(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To piles.Count - 1
            piles(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To TunnelLinings.Count - 1
            TunnelLinings(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next

        For i = 0 To Bolts.Count - 1
            Bolts(i).ConstructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To TrainTracks.Count - 1
            TrainTracks(i).constructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next
        For i = 0 To buildings.Count - 1
            buildings(i).constructModel(Mesh3D, Nodes, NumberOfNodes, elementcount, TolLength)
        Next

        'constructing object interfaces
        For i = 0 To arb_Volumes.Count - 1
            arb_Volumes(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To Me.walls.Count - 1
            walls(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To walers.Count - 1
            walers(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To struts.Count - 1
            struts(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To slabs.Count - 1
            slabs(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To Anchors.Count - 1
            Anchors(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To Tiebacks.Count - 1
            Tiebacks(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To Wallpiles.Count - 1
            Wallpiles(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To foundations.Count - 1
            foundations(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To piles.Count - 1
            piles(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To TunnelLinings.Count - 1
            TunnelLinings(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To Bolts.Count - 1
            Bolts(i).ConstructInterfaces(Me, elementcount)
        Next
        For i = 0 To buildings.Count - 1
            buildings(i).ConstructInterfaces(Me, elementcount)
        Next

        ' The final counter value less one becomes the stored element count.
        NumberofElements = elementcount - 1


        'if node or element active state change with stage then use a list adjustment
        DefineNodeActivity()

        'if node active state is known, element active state can be made
        DefineElementActivity()

        DefineStructuralNodesElementsActivity()
        'if element active state is known, stage active sets can be made
        ConstructModifiedGeometry()
        ' Cut-plane and cut-line graphics are rebuilt only when those objects exist.
        If IsNothing(planeCutGraphics) = False Then
            planeCutGraphics.createTriangles(soilElements, project)
        End If
        If IsNothing(lineCutGraphics) = False Then
            lineCutGraphics.createNodes(soilElements, project)
        End If
    End Sub

    ''' <summary>
    ''' For each stage k from 0 to Nstages, adds a water pressure load on every soil element face
    ''' whose point (xcf, ycf, zcf) lies on that stage's surface, boundaries excluded. After all
    ''' stages, calculateMaxLoadScale is called.
    ''' </summary>
    Public Sub Construct3DwaterSurfacesoilLoad()

        For k = 0 To Nstages
            ' A fresh flag array per stage marks only stage k as active, so each load acts in its
            ' own stage alone.
            Dim p(Me.Nstages) As Boolean
            p(k) = True

            For i = 0 To soilElements.Count - 1

                ' Indices 0 to 3 go over the element's four faces, each taken through
                ' TriangleNormalFace and NodesOfFace.
                For j = 0 To 3
                    If StageSurfaces(k).pointOnSurface_exclBoundaries(soilElements(i).xcf(j), soilElements(i).ycf(j), soilElements(i).zcf(j)) Then
                        ' Pressure is Rho_x_g times the head of the water surface above the face
                        ' point, rounded to three decimals. Example: water at 10, point at 7 and
                        ' Rho_x_g of 10 give 30. Faces at or above the water surface get no load.
                        Dim p3 As Double = Math.Round(Rho_x_g * (WaterSurfaces(k).SurfaceElevationAtHorPoint(soilElements(i).xcf(j), soilElements(i).ycf(j), soilElements(i).zcf(j)) - soilElements(i).zcf(j)), 3)
                        If p3 > 0 Then
                            Dim Facenormal() As Double = soilElements(i).TriangleNormalFace(j)

                            Dim fx(Me.Nstages) As Double
                            Dim fy(Me.Nstages) As Double
                            Dim fz(Me.Nstages) As Double

                            ' The pressure is split along the face normal, and only the entry for
                            ' stage k is set; all other stage entries stay zero.
                            fx(k) = p3 * Facenormal(0)
                            fy(k) = p3 * Facenormal(1)
                            fz(k) = p3 * Facenormal(2)

                            Dim currentnodes As List(Of FEnode3D) = soilElements(i).NodesOfFace(j)


                            ' The name joins the stage number with the current count of water
                            ' loads, so each name in soilSurfaceLoadsWater is distinct.
                            Dim planeload As New FEplaneloadSoil3D("water" & k & "-" & soilSurfaceLoadsWater.Count, currentnodes, fx, fy, fz, p, 100000, Me.Nstages)
                            planeload.loadElements.Add(soilElements(i))
                            planeload.loadElementFaces.Add(j)

                            soilSurfaceLoadsWater.Add(planeload)

                        End If
                    End If
                Next
            Next

        Next

        calculateMaxLoadScale()
    End Sub

End Class
End Namespace
