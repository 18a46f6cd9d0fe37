' Builds the soil part of the 3D finite element model and prepares it for staged analysis. Mesh
' nodes and ten-node elements that are not above every stage surface are copied into soilNodes and
' soilElements with new 1-based ids. The soil is then tied to structural members, given layer
' properties, and finally appended to the shared Nodes list. The activity routines and
' ConstructModifiedGeometry work on those lists and ids afterwards, so they rely on
' ConstructSoilModel having run first. The file also adds per-stage water pressure loads on wall
' faces that stand above the ground surface, and it holds cut-view helpers and consistency checks.
Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D

    '-------------------------------------------------------------------------------------------------------------------------------------------

    Public Sub Construct3DwaterAboveSurfaceWallLoads()
        Dim xw, yw, zw, _zw As Double
        For Each wall In walls
            Dim PsSx(), PsSy() As Double
            Dim norm(2) As Double
            ' The normal is cloned so that flipping it below does not change the wall plane's own
            ' normal.
            norm = CType(wall.WallPlane.norm.Clone(), Double())
            ' The normal's direction is reversed when the project has no tiebacks; the sign of
            ' every load built below follows from it.
            If MOD_3D_Project.Project3D.Tiebacks.Count = 0 Then
                norm(0) = -norm(0)
                norm(1) = -norm(1)
                norm(2) = -(norm(2))
            End If
            For stg = 0 To Nstages
                ' Each load created in this stage is active only in stage stg, because a fresh
                ' flag array is made for every stage.
                Dim isActive(Nstages) As Boolean
                isActive(stg) = True
                If wall.isActive(stg) Then
                    ' The arrays are re-dimensioned for every active stage, so nodes that are dry
                    ' or buried keep a pressure of 0 from the previous stage's reset.
                    ReDim PsSx(wall.slabNodes.Count - 1)
                    ReDim PsSy(wall.slabNodes.Count - 1)
                    ' Pressure arrays are indexed by node id minus the first slab node's id. This
                    ' needs the wall's slab node ids to be consecutive, starting at slabNodes(0).
                    Dim sn As Integer = wall.slabNodes(0).id
                    For i = 0 To wall.slabNodes.Count - 1
                        ' Each face is probed at a point moved 0.001 along the normal, so that the
                        ' test on the surface and on the water looks at one side of the wall and
                        ' not at the node on the mid-plane.
                        xw = wall.slabNodes(i).x + norm(0) * 0.001
                        yw = wall.slabNodes(i).y + norm(1) * 0.001
                        zw = wall.slabNodes(i).z + norm(2) * 0.001
                        If StageSurfaces(stg).pointAboveOrOnSurface(xw, yw, zw) Then
                            _zw = WaterSurfaces(stg).SurfaceElevationAtHorPoint(xw, yw, zw)
                            If zw < _zw Then
                                PsSx(i) = -(_zw - zw) * Rho_x_g
                            End If
                        End If
                        ' The opposite face is probed at the mirror point and gives a positive
                        ' PsSy, while the +norm side gives a negative PsSx. The two signs make the
                        ' loads on the two faces push in opposite senses along the normal.
                        xw = wall.slabNodes(i).x - norm(0) * 0.001
                        yw = wall.slabNodes(i).y - norm(1) * 0.001
                        zw = wall.slabNodes(i).z - norm(2) * 0.001
                        If StageSurfaces(stg).pointAboveOrOnSurface(xw, yw, zw) Then
                            _zw = WaterSurfaces(stg).SurfaceElevationAtHorPoint(xw, yw, zw)
                            If zw < _zw Then
                                PsSy(i) = (_zw - zw) * Rho_x_g
                            End If
                        End If
                    Next

                    ' An element gets a load on a side only if its centroid, offset to that side,
                    ' is above or on the surface, and at least one of its first three corner nodes
                    ' has pressure there. Corners that are dry contribute zero vectors, so a
                    ' partly submerged element gets a linearly varying load.
                    For i = 0 To wall.slabElements.Count - 1
                        If StageSurfaces(stg).pointAboveOrOnSurface(wall.slabElements(i).xc + norm(0) * 0.001, wall.slabElements(i).yc + norm(1) * 0.001, wall.slabElements(i).zc + norm(2) * 0.001) Then
                            If PsSx(wall.slabElements(i).N1.id - sn) < 0 Or PsSx(wall.slabElements(i).N2.id - sn) < 0 Or PsSx(wall.slabElements(i).N3.id - sn) < 0 Then
                                ' Nodal load vectors are the scalar pressure times the normal, so
                                ' each vector points along the wall normal.
                                Dim n1 As Double() = {PsSx(wall.slabElements(i).N1.id - sn) * norm(0), PsSx(wall.slabElements(i).N1.id - sn) * norm(1), PsSx(wall.slabElements(i).N1.id - sn) * norm(2)}
                                Dim n2 As Double() = {PsSx(wall.slabElements(i).N2.id - sn) * norm(0), PsSx(wall.slabElements(i).N2.id - sn) * norm(1), PsSx(wall.slabElements(i).N2.id - sn) * norm(2)}
                                Dim n3 As Double() = {PsSx(wall.slabElements(i).N3.id - sn) * norm(0), PsSx(wall.slabElements(i).N3.id - sn) * norm(1), PsSx(wall.slabElements(i).N3.id - sn) * norm(2)}
                                wall.arealoads_meshless.Add(New FEShellAreaLoad3D_meshless(n1, n2, n3, isActive, wall.slabElements(i)))
                                ' The graphic is updated for the current stage only, drawn in sky
                                ' blue with the model-wide arrow thickness and load scale.
                                wall.arealoads_meshless.Last.updateGraphics(ArrowTh, LoadScale, stg, System.Drawing.Color.SkyBlue)
                            End If
                        End If
                        If StageSurfaces(stg).pointAboveOrOnSurface(wall.slabElements(i).xc - norm(0) * 0.001, wall.slabElements(i).yc - norm(1) * 0.001, wall.slabElements(i).zc - norm(2) * 0.001) Then
                            If PsSy(wall.slabElements(i).N1.id - sn) > 0 Or PsSy(wall.slabElements(i).N2.id - sn) > 0 Or PsSy(wall.slabElements(i).N3.id - sn) > 0 Then
                                Dim n1 As Double() = {PsSy(wall.slabElements(i).N1.id - sn) * norm(0), PsSy(wall.slabElements(i).N1.id - sn) * norm(1), PsSy(wall.slabElements(i).N1.id - sn) * norm(2)}
                                Dim n2 As Double() = {PsSy(wall.slabElements(i).N2.id - sn) * norm(0), PsSy(wall.slabElements(i).N2.id - sn) * norm(1), PsSy(wall.slabElements(i).N2.id - sn) * norm(2)}
                                Dim n3 As Double() = {PsSy(wall.slabElements(i).N3.id - sn) * norm(0), PsSy(wall.slabElements(i).N3.id - sn) * norm(1), PsSy(wall.slabElements(i).N3.id - sn) * norm(2)}
                                wall.arealoads_meshless.Add(New FEShellAreaLoad3D_meshless(n1, n2, n3, isActive, wall.slabElements(i)))
                                wall.arealoads_meshless.Last.updateGraphics(ArrowTh, LoadScale, stg, System.Drawing.Color.SkyBlue)
                            End If
                        End If

                    Next
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds the nodes of the line-cut display from the current soil elements; it does nothing if
    ''' no line cut was set up.
    ''' </summary>
    Public Sub createLineCutNodes()

        If Not IsNothing(lineCutGraphics) Then
            lineCutGraphics.createNodes(soilElements, project)
        End If

    End Sub
    ''' <summary>
    ''' Builds the triangles of the plane-cut display from the soil elements; it is skipped when
    ''' planeCutGraphics is Nothing.
    ''' </summary>
    Public Sub createPlaneCutTriangles()

        If Not IsNothing(planeCutGraphics) Then
            planeCutGraphics.createTriangles(soilElements, project)
        End If

    End Sub
    ''' <summary>
    ''' Runs the health check of each waler and of each tieback's grouted beam.
    ''' </summary>
    Public Sub CheckModelHealth()
        For i = 0 To walers.Count - 1
            walers(i).healthCheck()
        Next

        For i = 0 To Tiebacks.Count - 1
            Tiebacks(i).GroutedBeam.healthCheck()
        Next

    End Sub

#Region "construct soil model"
    ''' <summary>
    ''' The order matters here. Nodes and elements must exist before sorting and interface location,
    ''' and properties are assigned to whatever soilElements holds after the interface step. Soil
    ''' nodes are added to Nodes last, after any changes made by the earlier steps.
    ''' </summary>
    Public Sub ConstructSoilModel()

        AssignSoilelementsNodesWithMesh()
        SortNodesByDepthLocation()
        AssignInterfaceRegions()
        ApplyPropertiesonSoils()
        For i = 0 To soilNodes.Count - 1
            Nodes.Add(soilNodes(i))
        Next
    End Sub

    ''' <summary>
    ''' Filters the background mesh down to the soil. An entity is kept as soon as any stage surface
    ''' has it on or below the surface, and the Exit For makes sure each node or element is added
    ''' only once.
    ''' </summary>
    Public Sub AssignSoilelementsNodesWithMesh()
        ' Maps mesh node id to the new soil node id. It is sized Count + 1 so that 1-based mesh
        ' ids up to Count fit. Entries for dropped nodes stay 0.
        Dim tempnodeindex(Mesh3D.nodes.Count) As Double
        Dim n As Integer = 1
        For i = 0 To Mesh3D.nodes.Count - 1
            For j = 0 To StageSurfaces.Count - 1 'stored stagesurfaces end at final stage
                If Not StageSurfaces(j).pointaboveSurface(Mesh3D.nodes(i).x, Mesh3D.nodes(i).y, Mesh3D.nodes(i).z) Then
                    soilNodes.Add(Mesh3D.nodes(i).copyme)
                    ' New ids are 1-based and sequential. For example, if mesh nodes 1, 2 and 3
                    ' exist and node 2 is above every surface, mesh 1 becomes 1 and mesh 3 becomes
                    ' 2.
                    soilNodes(soilNodes.Count - 1).id = soilNodes.Count
                    ' n advances in step with soilNodes.Count, so the map stores the same id that
                    ' was just assigned to the copied node.
                    tempnodeindex(Mesh3D.nodes(i).id) = n
                    n = n + 1
                    Exit For
                End If
            Next
        Next

        ' Elements are kept by their centroid. The ids of all ten nodes are rewritten through the
        ' map so that they point into soilNodes, not into the mesh.
        For i = 0 To Mesh3D.TetraQuadElements.Count - 1
            For j = 0 To StageSurfaces.Count - 1 'stored stagesurfaces end at final stage
                If Not StageSurfaces(j).pointaboveSurface(Mesh3D.TetraQuadElements(i).xc, Mesh3D.TetraQuadElements(i).yc, Mesh3D.TetraQuadElements(i).zc) Then
                    soilElements.Add(Mesh3D.TetraQuadElements(i).copyme())
                    soilElements(soilElements.Count - 1).eleId = soilElements.Count
                    soilElements(soilElements.Count - 1).N1.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N1.id)
                    soilElements(soilElements.Count - 1).N2.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N2.id)
                    soilElements(soilElements.Count - 1).N3.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N3.id)
                    soilElements(soilElements.Count - 1).N4.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N4.id)
                    soilElements(soilElements.Count - 1).N5.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N5.id)
                    soilElements(soilElements.Count - 1).N6.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N6.id)
                    soilElements(soilElements.Count - 1).N7.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N7.id)
                    soilElements(soilElements.Count - 1).N8.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N8.id)
                    soilElements(soilElements.Count - 1).N9.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N9.id)
                    soilElements(soilElements.Count - 1).N10.id = tempnodeindex(Mesh3D.TetraQuadElements(i).N10.id)
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Compares every pair of soil nodes for exact coordinate equality, which takes O(n²) time. It
    ''' only warns once if any pair is found; nodes are neither merged nor removed.
    ''' </summary>
    Public Sub CheckDoubleNodes() 'first identify the double nodes
        Dim nn1, nn2 As New List(Of FEnode3D)
        For i = 0 To soilNodes.Count - 1
            For j = i + 1 To soilNodes.Count - 1
                If soilNodes(i).x = soilNodes(j).x Then
                    If soilNodes(i).y = soilNodes(j).y Then
                        If soilNodes(i).z = soilNodes(j).z Then
                            nn1.Add(soilNodes(i))
                            nn2.Add(soilNodes(j))
                        End If
                    End If
                End If
            Next
        Next
        If nn1.Count > 0 Then
            MsgBox("multiple Nodes with the same coordinates generated from Mesh.", MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Checks that every one of the element's ten node copies has the same coordinates as the entry
    ''' in Nodes at id - 1, since Nodes is 0-based and ids are 1-based. Each differing coordinate
    ''' opens its own message box.
    ''' </summary>
    Public Sub verifyElement(ByRef tt As FEquadTetrahedral3D)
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
    ''' Interface groups adjust soil nodes and elements before the structural members locate their
    ''' soil interfaces. Each member gets the whole model so that it can read and change the soil
    ''' lists.
    ''' </summary>
    Public Sub AssignInterfaceRegions()
        For i = 0 To interfacegroups.Count - 1
            interfacegroups(i).AdjustsoilNodesElements(Me)
        Next
        For i = 0 To arb_Volumes.Count - 1
            arb_Volumes(i).locateSoilInterface(Me)
        Next
        For i = 0 To walls.Count - 1
            walls(i).locateSoilInterface(Me)
        Next
        For i = 0 To slabs.Count - 1
            slabs(i).locateSoilInterface(Me)
        Next
        For i = 0 To Tiebacks.Count - 1
            Tiebacks(i).locateSoilInterface(Me)
        Next
        For i = 0 To Wallpiles.Count - 1
            Wallpiles(i).locateSoilInterface(Me)
        Next
        For i = 0 To foundations.Count - 1
            foundations(i).locateSoilInterface(Me)
        Next
        For i = 0 To piles.Count - 1
            piles(i).locateSoilInterface(Me)
        Next
        For i = 0 To TunnelLinings.Count - 1
            TunnelLinings(i).locateSoilInterface(Me)
        Next
        For i = 0 To Bolts.Count - 1
            Bolts(i).locateSoilInterface(Me)
        Next

        For i = 0 To TrainTracks.Count - 1
            TrainTracks(i).AddInterface(Me)
        Next


        For i = 0 To buildings.Count - 1
            buildings(i).locateSoilInterface(Me)
        Next
    End Sub

    ''' <summary>
    ''' Gives each soil element the properties of the layer that contains its centroid.
    ''' Permeabilities are multiplied by 3600*24. The body-force term wz is the negative of gt times
    ''' ConvG.
    ''' </summary>
    Public Sub ApplyPropertiesonSoils()
        Dim myId As Integer
        For i = 0 To soilElements.Count - 1
            myId = getSoilId(soilElements(i).xc, soilElements(i).yc, soilElements(i).zc)
            ' Project soils are indexed with an offset of one from the layer matid. A layer with
            ' matid 0 reads Soils(1).
            soilElements(i).Kx = project.Soils(myId + 1).Kx * 3600 * 24
            soilElements(i).Ky = project.Soils(myId + 1).Kx * 3600 * 24
            soilElements(i).Kz = project.Soils(myId + 1).Kz * 3600 * 24
            soilElements(i).rho = project.Soils(myId + 1).rho
            soilElements(i).matId = myId
            soilElements(i).Ko = getSoilKo(soilElements(i).xc, soilElements(i).yc, soilElements(i).zc)
            soilElements(i).wz = -project.Soils(myId + 1).gt * project.GeneralInfo.ConvG
        Next
    End Sub

    ''' <summary>
    ''' Returns the matid of the first layer whose volume contains the point, so overlapping layers
    ''' are resolved by list order. If no layer matches, it warns and returns 0.
    ''' </summary>
    Public Function getSoilId(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Integer
        For i = 0 To soilLayers.Count - 1
            If soilLayers(i).pointInVolume(x, y, z) Then
                Return soilLayers(i).matid
            End If
        Next
        MsgBox("soil not found for coordinates" & x & " " & y & " " & z & " ,default soil soil id=0 is used.", MsgBoxStyle.Critical)
        Return 0
    End Function

    ''' <summary>
    ''' Finds the layer the same way as getSoilId, but returns its Ko. When no layer contains the
    ''' point, it warns and returns 0.
    ''' </summary>
    Public Function getSoilKo(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Double
        For i = 0 To soilLayers.Count - 1
            If soilLayers(i).pointInVolume(x, y, z) Then
                Return soilLayers(i).Ko
            End If
        Next
        MsgBox("soil not found for coordinates" & x & " " & y & " " & z & " ,default soil soil id=0 is used.", MsgBoxStyle.Critical)
        Return 0
    End Function

    ''' <summary>
    ''' Allocates a flag for stages 0 to Nstages on every soil node, then fills the flags stage by
    ''' stage from the node's coordinates.
    ''' </summary>
    Public Sub DefineNodeActivity()
        For i = 0 To soilNodes.Count - 1
            ReDim soilNodes(i).Active(Nstages)
        Next
        For j = 0 To Nstages
            For k = 0 To soilNodes.Count - 1
                soilNodes(k).Active(j) = DefineSpecificNodeActivity(soilNodes(k).x, soilNodes(k).y, soilNodes(k).z, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' A node is inactive in a stage if it lies above that stage's surface, or strictly inside an
    ''' active volume excavation. Points on the excavation boundary stay active. The function has no
    ''' declared return type and returns a Boolean.
    ''' </summary>
    Public Function DefineSpecificNodeActivity(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double, ByRef stg As Integer)
        If StageSurfaces(stg).pointaboveSurface(xp, yp, zp) Then

            Return False
        Else
            For i = 0 To VolumeExcavations.Count - 1
                If VolumeExcavations(i).isActive(stg) Then

                    ' The bounding box test is a cheap filter that runs before the exact volume
                    ' test.
                    If VolumeExcavations(i).InExternalBox(xp, yp, zp) Then

                        If VolumeExcavations(i).pointInVolumeExcludeSurface(xp, yp, zp) Then

                            Return False
                        End If
                    End If
                End If
            Next
            Return True

        End If

    End Function

    ''' <summary>
    ''' Element activity per stage is decided at the element centroid.
    ''' renormalizeIntersectingTangentVolumes runs only after the flags for all stages have been
    ''' set.
    ''' </summary>
    Public Sub DefineElementActivity()
        For i = 0 To soilElements.Count - 1
            ReDim soilElements(i).Active(Nstages)
        Next
        For j = 0 To Nstages
            For k = 0 To soilElements.Count - 1
                soilElements(k).Active(j) = DefineSpecificElementActivity(soilElements(k).xc, soilElements(k).yc, soilElements(k).zc, j)
            Next
        Next
        renormalizeIntersectingTangentVolumes()
    End Sub

#End Region

    ''' <summary>
    ''' Each volume, wall, slab, foundation, tunnel lining and building sets its own activity over
    ''' stages 0 to Nstages.
    ''' </summary>
    Public Sub DefineStructuralNodesElementsActivity()
        For i = 0 To arb_Volumes.Count - 1
            arb_Volumes(i).defineActivity(Nstages)
        Next
        For i = 0 To walls.Count - 1
            walls(i).defineActivity(Nstages)
        Next
        For i = 0 To slabs.Count - 1
            slabs(i).defineActivity(Nstages)
        Next
        For i = 0 To foundations.Count - 1
            foundations(i).defineActivity(Nstages)
        Next
        For i = 0 To TunnelLinings.Count - 1
            TunnelLinings(i).defineActivity(Nstages)
        Next
        For i = 0 To buildings.Count - 1
            buildings(i).defineActivity(Nstages)
        Next
    End Sub

    ''' <summary>
    ''' Walls, slabs and tunnel linings rebuild their geometry first. After that, each soil
    ''' element's ten node copies are refreshed from the shared Nodes list at id - 1, so the element
    ''' coordinates match any position now held in Nodes.
    ''' </summary>
    Public Sub ConstructModifiedGeometry()
        For i = 0 To walls.Count - 1
            walls(i).ConstructModifiedGeometry()
        Next
        For i = 0 To slabs.Count - 1
            slabs(i).ConstructModifiedGeometry()
        Next
        For i = 0 To TunnelLinings.Count - 1
            TunnelLinings(i).ConstructModifiedGeometry()
        Next
        For i = 0 To soilElements.Count - 1
            soilElements(i).N1.x = Nodes(soilElements(i).N1.id - 1).x
            soilElements(i).N1.y = Nodes(soilElements(i).N1.id - 1).y
            soilElements(i).N1.z = Nodes(soilElements(i).N1.id - 1).z
            soilElements(i).N2.x = Nodes(soilElements(i).N2.id - 1).x
            soilElements(i).N2.y = Nodes(soilElements(i).N2.id - 1).y
            soilElements(i).N2.z = Nodes(soilElements(i).N2.id - 1).z
            soilElements(i).N3.x = Nodes(soilElements(i).N3.id - 1).x
            soilElements(i).N3.y = Nodes(soilElements(i).N3.id - 1).y
            soilElements(i).N3.z = Nodes(soilElements(i).N3.id - 1).z
            soilElements(i).N4.x = Nodes(soilElements(i).N4.id - 1).x
            soilElements(i).N4.y = Nodes(soilElements(i).N4.id - 1).y
            soilElements(i).N4.z = Nodes(soilElements(i).N4.id - 1).z
            soilElements(i).N5.x = Nodes(soilElements(i).N5.id - 1).x
            soilElements(i).N5.y = Nodes(soilElements(i).N5.id - 1).y
            soilElements(i).N5.z = Nodes(soilElements(i).N5.id - 1).z
            soilElements(i).N6.x = Nodes(soilElements(i).N6.id - 1).x
            soilElements(i).N6.y = Nodes(soilElements(i).N6.id - 1).y
            soilElements(i).N6.z = Nodes(soilElements(i).N6.id - 1).z
            soilElements(i).N7.x = Nodes(soilElements(i).N7.id - 1).x
            soilElements(i).N7.y = Nodes(soilElements(i).N7.id - 1).y
            soilElements(i).N7.z = Nodes(soilElements(i).N7.id - 1).z
            soilElements(i).N8.x = Nodes(soilElements(i).N8.id - 1).x
            soilElements(i).N8.y = Nodes(soilElements(i).N8.id - 1).y
            soilElements(i).N8.z = Nodes(soilElements(i).N8.id - 1).z
            soilElements(i).N9.x = Nodes(soilElements(i).N9.id - 1).x
            soilElements(i).N9.y = Nodes(soilElements(i).N9.id - 1).y
            soilElements(i).N9.z = Nodes(soilElements(i).N9.id - 1).z
            soilElements(i).N10.x = Nodes(soilElements(i).N10.id - 1).x
            soilElements(i).N10.y = Nodes(soilElements(i).N10.id - 1).y
            soilElements(i).N10.z = Nodes(soilElements(i).N10.id - 1).z
        Next
    End Sub
End Class
End Namespace
