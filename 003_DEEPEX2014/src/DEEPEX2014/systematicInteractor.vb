' Builds the finite-element model description for one design section. The constructor copies and
' adjusts the soils, picks or builds a boring, and derives mesh densities and a target soil
' element size from the model extents. GenerateFEMSystemPlastic clears the model lists and refills
' them in a fixed order: stage ground surfaces, the top elevation, layer lines, water tables,
' walls, tunnels, supports and other components, loads and mesh zones. It then meshes and numbers
' soil elements before structural ones. Surface points carry separate left and right elevations,
' so a wall position can hold a step between retained and excavated ground.
Imports Clipper2Lib
Imports netDxf.Entities
Imports ParserExtensions
Imports STRUT_EXPORT.ModFileIO

Namespace DEEPEX2014
Partial Friend Class systematicInteractor

    Public TolGeo As Integer = 8

    ''' <summary>
    ''' Model extents. The constructor sets left, right and bottom, and GenerateFEMSystemPlastic
    ''' sets top from getTopSurface. Layer lines and level water tables run from left to right, and
    ''' bottom is handed to ray-cast surfaces as their lower limit.
    ''' </summary>
    Public left As Double
    Public right As Double
    Public bottom As Double
    Public top As Double

    Public oldwater As Boolean = False

    Public HasHardeningModel As Boolean
    Public PreAnalysisFail As Boolean = False

    Private DS As DesignSection               'IMPORT 

    ''' <summary>
    ''' Private Soil objects built in the constructor; design-approach and cohesion changes act on
    ''' these and not on the caller's soils.
    ''' </summary>
    Private Mysoils As List(Of Soil) = New List(Of Soil)     'IMPORT
    Private boring As Boring                  'IMPORT


    Private Nstages As Integer

    ''' <summary>
    ''' Selects the mesher by the two constants below; createMesh returns a meshGMSH.
    ''' </summary>
    Private MeshType As Integer = 2  '1 triangle.net, 2 -> gmsh
    Private Const triangleNET As Integer = 1
    Private Const GMSH As Integer = 2


    ''' <summary>
    ''' One FEsurfaces per layer line, per stage ground surface and per stage water table; list
    ''' position j matches DS.Staging(*).S(j).
    ''' </summary>
    Public soillayers As New List(Of FEsurfaces)
    Public StageSurfaces As New List(Of FEsurfaces)
    Public StageWaterTable As New List(Of FEsurfaces)

    Public Nodes As New List(Of FENode)
    Public SoilElements As New List(Of FEquadTriangle)
    Public SoilNodeNum As Integer
    Public Supports As New List(Of FE_Support)
    Public SupportElements As New List(Of FE_support_element)

    Public walls As New List(Of FEwall)
    Public gravitywalls As New List(Of FEgravityWall)
    Public tunnels As New List(Of tunnel)
    Public SoilNails As New List(Of FEsoilnail)
    Public soilzones As New List(Of FEsoilzone)
    Public heelblocks As New List(Of FEgravityWall)
    Public footings As New List(Of FE_footing)
    Public soilReinforcements As New List(Of FEsoilnail)
    Public DynamicBoundaries As New List(Of FEspringDashpot)
    Public StoneColumns As New List(Of FEstoneColumn)
    Public concretefacings As New List(Of FEfacing)
    Private Loads As New List(Of Object)


    Public meshzones As New List(Of FEsoilzone)


    'mesh
    Private lsoil As Double
    ''' <summary>
    ''' meshComp is the component density (non-circular tunnels receive it in addtunnels) and
    ''' meshSup the support subdivision; with a user-defined mesh both come from DS, and lsoil from
    ''' FE_soilmeshDL.
    ''' </summary>
    Private meshComp As Integer
    Private meshSup As Integer

    ''' <summary>
    ''' meshSoil divides the model diagonal to give lsoil; the constants are densities for
    ''' refinement levels 0 to 4, with soil and component values equal except at the finest level
    ''' (34 against 28).
    ''' </summary>
    Private meshSoil As Integer  'parameters
    Private Const VeryCoarseSoil As Integer = 7
    Private Const CoarseSoil As Integer = 12
    Private Const mediumSoil As Integer = 16
    Private Const fineSoil As Integer = 20
    Private Const VeryfineSoil As Integer = 34

    Private Const VeryCoarseComp As Integer = 7
    Private Const CoarseComp As Integer = 12
    Private Const mediumComp As Integer = 16
    Private Const fineComp As Integer = 20
    Private Const VeryfineComp As Integer = 28

    ''' <summary>
    ''' Element order, 0 for linear and 1 for quadratic triangles per the constants below; set from
    ''' the constructor's elementType.
    ''' </summary>
    Public EleType As Integer = 1

    Public Const LinearTriangles As Integer = 0
    Public Const QuadTriangles As Integer = 1

    ''' <summary>
    ''' Water boundary flags take the boundarytype constants: left, right and bottom start as closed
    ''' (1), top as seepage (0).
    ''' </summary>
    Public WaterLeftBound As Integer = 1
    Public WaterRightBound As Integer = 1
    Public WaterBottomBound As Integer = 1
    Public WaterTopBound As Integer

    Public Const boundarytype_seepage As Integer = 0
    Public Const boundarytype_closed As Integer = 1

#Region "Others"


    ''' <summary>
    ''' The top argument feeds only the element size here; Me.top is assigned later in
    ''' GenerateFEMSystemPlastic. meshrefinement runs from 0 (very coarse) to 4 (very fine).
    ''' </summary>
    Public Sub New(ByRef DS As DesignSection, ByRef MySoilsInitial As List(Of Soil), ByVal elementType As Integer, ByRef left As Double, ByRef right As Double, ByRef bottom As Double, ByRef top As Double, Optional ByRef meshrefinement As Double = 1)

        Me.EleType = elementType

        Me.left = left
        Me.right = right
        Me.bottom = bottom

        Me.DS = DS


        ' Each soil is copied into a new Soil object, so the adjustments below change only this
        ' model's copies.
        For i = 0 To MySoilsInitial.Count - 1
            Me.Mysoils.Add(New Soil(False))
            MySoilsInitial(i).CopyTo(Me.Mysoils(i), False)
        Next

        DS.AdjustSoilsForDesignApproach(Me.Mysoils)

        If DS.FE_UseMinimumCohesion Then
            ' The loop starts at index 1, so soil 0 keeps its adjusted cohesion; for example, c 2
            ' with FE_MinCohesion 5 becomes 5, while c 8 stays 8.
            For i = 1 To MySoilsInitial.Count - 1
                Me.Mysoils(i).c = Math.Max(Me.Mysoils(i).c, DS.FE_MinCohesion)
            Next
        End If


        If DS.UseCustomLineMode = False Then
            Me.boring = Project3D.Borings(DS.BoringIndex)
        Else
            ' In custom line mode, layer 0 is an empty placeholder and layer i+1 takes the soil
            ' index, KoNC and OCR of layer line i, so boring layer positions run one ahead of
            ' layer line positions.
            Me.boring = New Boring(True)
            Me.boring.MyLayers.Add(New SoilLayer)
            For i = 0 To DS.LayerLines.Count - 1
                Me.boring.MyLayers.Add(New SoilLayer)

                Me.boring.MyLayers(i + 1).LayerIndx = DS.LayerLines(i).Index
                Me.boring.MyLayers(i + 1).Ko = Me.Mysoils(DS.LayerLines(i).Index).KoNC
                Me.boring.MyLayers(i + 1).OCR = Me.Mysoils(DS.LayerLines(i).Index).OCR
            Next

        End If

        ' Levels give component/support/soil densities of 7/4/7, 12/6/12, 16/8/16, 20/10/20 and
        ' 28/14/34.
        If DS.FE_UserdefinedMesh = False Then
            If meshrefinement = 0 Then
                meshComp = VeryCoarseSoil
                meshSup = 4
                meshSoil = VeryCoarseSoil
            ElseIf meshrefinement = 1 Then
                meshComp = CoarseSoil
                meshSup = 6
                meshSoil = CoarseSoil

            ElseIf meshrefinement = 2 Then
                meshComp = mediumSoil
                meshSup = 8
                meshSoil = mediumSoil
            ElseIf meshrefinement = 3 Then
                meshComp = fineComp
                meshSup = 10
                meshSoil = fineComp
            ElseIf meshrefinement = 4 Then
                meshComp = VeryfineComp
                meshSup = 14
                meshSoil = VeryfineSoil
            End If

            ' The element size is the model diagonal over the density. For example, width 60 and
            ' height 80 give diagonal 100; with meshSoil 12 that is 8.33.
            lsoil = Math.Sqrt((top - bottom) ^ 2 + (left - right) ^ 2) / meshSoil

            ' Models wider than four times their height are sized from 4.1 times the height
            ' instead. For example, height 20 with meshSoil 12 gives 6.83.
            If Math.Abs(left - right) > (4 * Math.Abs(top - bottom)) Then
                lsoil = 4.1 * Math.Abs(top - bottom) / meshSoil
            End If
        Else
            ' CInt rounds halves to even, so a count of 6.5 becomes 6.
            lsoil = DS.FE_soilmeshDL
            meshSup = CInt(DS.FE_supportmeshN)
            meshComp = CInt(DS.FE_wallmeshN)
        End If


    End Sub

    ''' <summary>
    ''' Empties the model lists and resets SoilNodeNum so a new generation starts fresh; addtunnels
    ''' relies on tunnels being empty so its indices match DS.TunnelInstances.
    ''' </summary>
    Public Sub clearSystem()
        Me.Nodes.Clear()
        Me.SoilElements.Clear()
        Me.SoilNodeNum = 0
        Me.soillayers.Clear()
        Me.StageSurfaces.Clear()
        Me.StageWaterTable.Clear()
        Me.Supports.Clear()
        Me.SupportElements.Clear()
        Me.SoilNails.Clear()
        Me.soilzones.Clear()
        Me.heelblocks.Clear()
        Me.footings.Clear()
        Me.soilReinforcements.Clear()

        Me.StoneColumns.Clear()
        Me.concretefacings.Clear()
        Me.meshzones.Clear()
        Me.walls.Clear()
        Me.gravitywalls.Clear()
        Me.tunnels.Clear()

        Me.Loads.Clear()
    End Sub

    'get wall/gravityWall based on index
    Public Function getWall(ByRef wallindex As Integer)
        ' Walls are searched before gravity walls, so an index found in both returns the wall;
        ' with no match a message box appears and 0 is returned.
        For i = 0 To walls.Count - 1
            If walls(i).WallIndex = wallindex Then Return walls(i)
        Next
        For i = 0 To gravitywalls.Count - 1
            If gravitywalls(i).wallindex = wallindex Then Return gravitywalls(i)
        Next
        MsgBox("error on wall/gravity wall selection.")
        Return 0
    End Function

#End Region

#Region "Mesh operations"

    ''' <summary>
    ''' Only meshComp and meshSoil change; meshSup and lsoil keep their constructor values.
    ''' </summary>
    Public Sub ChangeMeshRefinement(ByVal meshrefinement)
        If meshrefinement = 0 Then
            meshComp = VeryCoarseSoil
            meshSoil = VeryCoarseSoil
        ElseIf meshrefinement = 1 Then
            meshComp = CoarseSoil
            meshSoil = CoarseSoil
        ElseIf meshrefinement = 2 Then
            meshComp = mediumSoil
            meshSoil = mediumSoil
        ElseIf meshrefinement = 3 Then
            meshComp = fineSoil
            meshSoil = fineSoil
        ElseIf meshrefinement = 4 Then
            meshComp = VeryfineComp
            meshSoil = VeryfineSoil
        End If

    End Sub
#End Region


#Region "generic"

    Public Sub GenerateFEMSystemPlastic(ByVal meshdir, ByVal ResetTunnelResults)
        clearSystem()

        ' Counts one more stage than DS.Nstages.
        Nstages = DS.Nstages + 1

        addSurfaces()

        ' Assigned after addSurfaces and before the layer, water and component steps.
        top = getTopSurface()
        addSoilLayers()
        addwatertable()
        addWalls()
        addtunnels(ResetTunnelResults)
        addheelblocks()

        addSupports(Project3D)

        addSupportsElements()

        addSoilNails()

        addSoilzones()

        addSoilReinf()

        addStoneColumns()

        addFacings()


        addLoads()

        addMeshZones()

        adjustTopmesh()

        Dim Meshgenerator As meshGMSH = createMesh(meshdir)

        CreateSoilElementsAndNodes(Meshgenerator)
        ' Structural numbering continues after the soil: with 500 soil elements and 1100 nodes it
        ' starts at element 501 and node 1101.
        CreateStructuralElementsAndNodes(SoilElements.Count + 1, Nodes.Count + 1)


    End Sub


#Region "general"

    Public Sub addSoilLayers()
        Me.soillayers.Clear()
        If DS.UseCustomLineMode Then
            For i = 1 To DS.LayerLines.Count - 1
                Dim ll As New FEsurfaces
                For Each p As Dpoint In DS.LayerLines(i).PT
                    ll.addPoint(p.X, p.Y, p.Y)
                Next
                Me.soillayers.Add(ll)
            Next
        Else
            ' Boring layers 0 and 1 are skipped; each layer from index 2 gives a horizontal line
            ' at its EL across the model, so four layers give two lines.
            For i = 2 To boring.MyLayers.Count - 1
                Dim ll As New FEsurfaces
                ll.addPoint(left, boring.MyLayers(i).EL, boring.MyLayers(i).EL)
                ll.addPoint(right, boring.MyLayers(i).EL, boring.MyLayers(i).EL)
                Me.soillayers.Add(ll)
            Next
        End If


    End Sub

    Public Sub addSurfaces()
        Me.StageSurfaces.Clear()
        Dim TotNumSurfaces As Integer = DS.GetNumberOfStages()

        ' j runs from 0 through the returned number inclusive.
        For j = 0 To TotNumSurfaces


            ' Left ground comes only from Staging(0); each staging then appends its wall crossing
            ' and its right ground points, in Staging order.
            Dim tempList As New FEsurfaces
            For i = 0 To DS.Staging(0).S(j).SurfaceL.GetUpperBound(0)
                Dim temppt As Dpoint = DS.Staging(0).S(j).SurfaceL(i)
                tempList.addPoint(temppt.X, temppt.Y, temppt.Y)
            Next

            Dim leftbottomCount As Integer
            Dim tmppt As Dpoint

            For minstg = 0 To DS.Staging.Count - 1  'minstg represent the iterator for stages
                ' Index of the last left ground point of this staging, the point on the wall's
                ' left side.
                leftbottomCount = DS.Staging(minstg).S(j).SurfaceL.GetUpperBound(0)
                Dim UseGravitywallGeometry As Boolean = False

                ' VB's And evaluates both sides, so RT_Wal is read even when UseRT_Wall is False.
                If DS.Staging(minstg).MyWall.UseRT_Wall And (DS.Staging(minstg).RT_Wal.GeneralType = 0 Or DS.Staging(minstg).RT_Wal.GeneralType = 3) Then
                    UseGravitywallGeometry = True
                End If

                If UseGravitywallGeometry Then
                    Me.AddComplexGravitywallSurface(tempList, leftbottomCount, minstg, j)
                Else
                    Dim xbotthickness As Double
                    ' A plain wall adds one point at its centreline, with the left elevation on yL
                    ' and the first right elevation on yR; left X 10 and W 0.6 give x 10.3.
                    xbotthickness = DS.Staging(minstg).S(j).SurfaceL(leftbottomCount).X + DS.Staging(minstg).MyWall.W() / 2
                    tempList.addPoint(xbotthickness, DS.Staging(minstg).S(j).SurfaceL(leftbottomCount).Y, DS.Staging(minstg).S(j).SurfaceR(0).Y)
                End If


                For i = 0 To DS.Staging(minstg).S(j).SurfaceR.GetUpperBound(0)
                    tmppt = DS.Staging(minstg).S(j).SurfaceR(i)
                    tempList.addPoint(tmppt.X, tmppt.Y, tmppt.Y)
                Next

            Next

            StageSurfaces.Add(tempList)
        Next

    End Sub

    Public Sub AddComplexGravitywallSurface(ByRef newSurface As FEsurfaces, ByRef fid As Integer, ByRef wid As Integer, ByRef i As Integer)
        ' Traces the gravity wall outline (RT_Wal.x/y) along the segment from left point fid to
        ' the first right point of surface i in staging wid.
        Dim x1, y1, x2, y2 As Double
        x1 = DS.Staging(wid).S(i).SurfaceL(fid).X
        y1 = DS.Staging(wid).S(i).SurfaceL(fid).Y
        x2 = DS.Staging(wid).S(i).SurfaceR(0).X
        y2 = DS.Staging(wid).S(i).SurfaceR(0).Y

        Dim xint(), yint() As Double
        ' With no crossing, the surface goes straight from the left to the right points with no
        ' wall geometry.
        If Not Path_Segment_Intersect_List(DS.Staging(wid).RT_Wal.x, DS.Staging(wid).RT_Wal.y, x1, y1, x2, y2, xint, yint) Then Exit Sub

        'interaction with outter wall
        Dim leftIndex As Integer = -1
        ' The first outline segment, from index 1, that the ground segment crosses.
        For i2 = 1 To DS.Staging(wid).RT_Wal.y.GetUpperBound(0) - 1
            Dim x, y As Double
            If LineSegmentsIntesect(x1, y1, x2, y2, DS.Staging(wid).RT_Wal.x(i2), DS.Staging(wid).RT_Wal.y(i2), DS.Staging(wid).RT_Wal.x(i2 + 1), DS.Staging(wid).RT_Wal.y(i2 + 1), x, y) Then
                leftIndex = i2
                Exit For
            End If
        Next
        'interaction with foundation
        Dim rightIndex As Integer = -1
        Dim yr As Double
        ' Scanning back from the last segment down to leftIndex finds the last crossing and its
        ' elevation yr.
        For i2 = DS.Staging(wid).RT_Wal.y.GetUpperBound(0) - 1 To leftIndex Step -1
            Dim x, y As Double
            If LineSegmentsIntesect(x1, y1, x2, y2, DS.Staging(wid).RT_Wal.x(i2), DS.Staging(wid).RT_Wal.y(i2), DS.Staging(wid).RT_Wal.x(i2 + 1), DS.Staging(wid).RT_Wal.y(i2 + 1), x, y) Then
                rightIndex = i2
                yr = y
                Exit For
            End If
        Next

        Dim xl As Double = x1
        Dim roundingN As Integer = 5
        ' After the increment the first vertex added is the far end of the first crossed segment;
        ' a crossing of segment 2 to 3 starts at vertex 3.
        leftIndex += 1
        If leftIndex >= 0 And rightIndex >= 0 Then
            If rightIndex > leftIndex Then
                For i2 = leftIndex To rightIndex
                    ' A vertex at the same x as the last surface point (to 5 decimals) and at or
                    ' above its left elevation is skipped.
                    If Math.Round(DS.Staging(wid).RT_Wal.x(i2), roundingN) = Math.Round(newSurface.x(newSurface.x.Count - 1), roundingN) And
                        Math.Round(DS.Staging(wid).RT_Wal.y(i2), roundingN) >= Math.Round(newSurface.yL(newSurface.x.Count - 1), roundingN) Then
                        Continue For
                    End If
                    If i2 < rightIndex Then
                        newSurface.addPoint(DS.Staging(wid).RT_Wal.x(i2), DS.Staging(wid).RT_Wal.y(i2), DS.Staging(wid).RT_Wal.y(i2))
                    Else
                        ' The vertex at rightIndex is added only when the last crossing lies above
                        ' the first right ground elevation.
                        If Math.Round(yr, roundingN) > Math.Round(DS.Staging(wid).S(i).SurfaceR(0).Y, roundingN) Then
                            newSurface.addPoint(DS.Staging(wid).RT_Wal.x(i2), DS.Staging(wid).RT_Wal.y(i2), DS.Staging(wid).RT_Wal.y(i2))
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        ' When the outline makes the surface double back in x, the surface is marked for ray
        ' casting bounded below by the model bottom.
        If newSurface.CheckIfBiDirectionalDefinition Then
            newSurface.UseRayCast = True
            newSurface.ModelBot = Me.bottom
        End If

    End Sub

    Public Sub addwatertable()
        Me.StageWaterTable.Clear()
        Dim TotNumsurfaces As Integer = Me.DS.GetNumberOfStages
        For j = 0 To TotNumsurfaces
            Dim templist As New FEsurfaces
            ' A custom water surface is taken from Staging(0) and then cut around each plain wall.
            If DS.Staging(0).S(j).Water.UseCustomSurface Then
                For i = 0 To DS.Staging(0).S(j).Water.CustomSurface.PT.GetUpperBound(0)
                    Dim tmppt As Dpoint = DS.Staging(0).S(j).Water.CustomSurface.PT(i)
                    templist.addPoint(tmppt.X, tmppt.Y, tmppt.Y)
                Next

                For minstg = 0 To DS.Staging.Count - 1
                    ' Gravity-wall stagings leave the water surface untouched.
                    If DS.Staging(minstg).MyWall.UseRT_Wall And (DS.Staging(minstg).RT_Wal.GeneralType = 0 Or DS.Staging(minstg).RT_Wal.GeneralType = 3) Then
                        Continue For
                    End If
                    Dim xinit As Double = DS.Staging(minstg).MyWall.X
                    Dim xfin As Double = DS.Staging(minstg).MyWall.X + DS.Staging(minstg).MyWall.W()
                    Dim tmpcounter As Integer = 0

                    Dim wl, wr As Double
                    ' tmpcounter offsets the index for points already removed; x 0, 5, 5.3, 10
                    ' with a wall from 5 to 5.6 removes 5 and 5.3, leaving 0 and 10.
                    For i = 0 To templist.x.Count - 1
                        If templist.x(i - tmpcounter) >= xinit And templist.x(i - tmpcounter) <= xfin Then
                            templist.x.RemoveAt(i - tmpcounter)
                            templist.yL.RemoveAt(i - tmpcounter)
                            templist.yR.RemoveAt(i - tmpcounter)
                            tmpcounter += 1
                        End If
                    Next

                    ' The removed span is replaced by three points: elevation at the left face, a
                    ' centreline step from wl to wr, and the right face; SortX then restores x
                    ' order.
                    wl = Water_EL(j, xinit, DS)
                    wr = Water_EL(j, xfin, DS)

                    templist.addPoint(xinit, wl, wl)
                    templist.addPoint(DS.Staging(minstg).MyWall.X + DS.Staging(minstg).MyWall.W / 2, wl, wr)
                    templist.addPoint(xfin, wr, wr)
                Next
                templist.SortX()
            Else
                ' Level water starts at the left edge at Staging(0)'s Z; each plain wall
                ' centreline steps from Z to Zexc.
                templist.addPoint(left, DS.Staging(0).S(j).Water.Z, DS.Staging(0).S(j).Water.Z)

                For minstg = 0 To DS.Staging.Count - 1
                    If DS.Staging(minstg).MyWall.UseRT_Wall And (DS.Staging(minstg).RT_Wal.GeneralType = 0 Or DS.Staging(minstg).RT_Wal.GeneralType = 3) Then
                        Continue For
                    End If
                    templist.addPoint(DS.Staging(minstg).MyWall.X + DS.Staging(minstg).MyWall.W / 2, DS.Staging(minstg).S(j).Water.Z, DS.Staging(minstg).S(j).Water.Zexc)

                Next
                ' The right edge takes yL from the last staging's Zexc and yR from Staging(0)'s
                ' Zexc.
                templist.addPoint(right, DS.Staging(DS.Staging.Count - 1).S(j).Water.Zexc, DS.Staging(0).S(j).Water.Zexc)

            End If


            StageWaterTable.Add(templist)
        Next


    End Sub

    Public Sub addtunnels(ByVal OptResetTunnelRES As Boolean)

        For i = 0 To Me.DS.TunnelInstances.Count - 1
            ' The section is looked up by tag for shape, radius, permeability and filler data.
            Dim t As TunnelSection = TunnelSection.ReturnBasedOnTag(Me.DS.TunnelInstances(i).SectionTag, Project3D.TunnelSections)

            Dim targetsection As genericTunnelSection = Me.DS.TunnelInstances(i).getAnalysisSection(DS.Nstages + 1, Project3D.TunnelSections, OptResetTunnelRES)
            Dim stiffnessfactors As New List(Of Double)
            ' Lining stiffness is scaled per stage before the tunnel is created from the section.
            stiffnessfactors = Me.DS.TunnelInstances(i).ReturnApplicableStiffnessAdjustmentFactorsForAllStages(DS.GetNumberOfStages, DS, Project3D)
            targetsection.adjustLiningStiffness(stiffnessfactors)


            Me.tunnels.Add(New GenericTunnel(Me.DS.TunnelInstances(i).x, Me.DS.TunnelInstances(i).z, targetsection, , Me.DS.TunnelInstances(i).Rinter))


            ' These helpers attach to the last tunnel in the list, so they must run right after
            ' the Add.
            addWaterBoundariesTunnel(i, t)

            If t.SHAPE_TYPE = 0 And t.HasTunnelFiller Then
                addTunnelFills(i, t)
            End If

            addTunnelTrains(i, t)
            addImpactLoads(i, t)

        Next

        For i = 0 To Me.tunnels.Count - 1
            Dim t As TunnelSection = TunnelSection.ReturnBasedOnTag(Me.DS.TunnelInstances(i).SectionTag, Project3D.TunnelSections)
            If t.SHAPE_TYPE = 0 Then
                ' Circular sections use circumference over 25; r 5 gives about 1.257.
                Me.tunnels(i).meshdensity = 2 * Math.PI * t.r / 25
            Else
                Me.tunnels(i).createMeshRefinement(Me.meshComp)
            End If
        Next

    End Sub

    Public Sub addWaterBoundariesTunnel(ByRef i As Integer, ByRef t As TunnelSection)
        ' One entry per stage, 0 through DS.Nstages; stages left unset stay 0 with zero value.
        Dim StagesProperties As Integer() = New Integer(DS.Nstages) {}
        Dim Stagesvalue As Double() = New Double(DS.Nstages) {}

        Select Case DS.TunnelInstances(i).WaterBoundaries
            ' Mode 1 makes every stage permeable; mode 2 only stages flagged TreatAsPermeable;
            ' other modes leave all stages at 0. Permeability is multiplied by 86400, the seconds
            ' in a day.
            Case 1
                For j = 0 To StagesProperties.GetUpperBound(0)
                    StagesProperties(j) = 1
                    Stagesvalue(j) = t.Permeability * 3600 * 24
                Next
            Case 2

                For k = 0 To DS.TunnelInstances(i).ConsolidationParam.Count - 1
                    If DS.TunnelInstances(i).ConsolidationParam(k).TreatAsPermeable Then
                        StagesProperties(DS.TunnelInstances(i).ConsolidationParam(k).MyN) = 1
                        Stagesvalue(DS.TunnelInstances(i).ConsolidationParam(k).MyN) = DS.TunnelInstances(i).GetPermeabilityAtStage(DS.TunnelInstances(i).ConsolidationParam(k).MyN, DS, Project3D.TunnelSections) * 3600 * 24
                    End If
                Next
        End Select

        Me.tunnels(Me.tunnels.Count - 1).addFlowBoundaries(StagesProperties, Stagesvalue)
    End Sub

    Public Sub addTunnelFills(ByRef i As Integer, ByRef t As TunnelSection)
        Dim hasstiffenerfill As Integer = 0
        ' Only type 4 models make fills: the first one adds the lower fill, and the second one
        ' adds the upper fill and ends the loop, so any further type 4 models are ignored.
        For j = 0 To Me.DS.TunnelInstances(i).Models.Count - 1  'just reinforced concrete for now
            If Me.DS.TunnelInstances(i).Models(j).Type = 4 Then
                ' Lining thickness, with the initial lining added when the section has one.
                Dim heq As Double = Project3D.Linings(t.LiningId_final).heq
                If t.HAS_INITIAL_PROP Then
                    heq = Project3D.Linings(t.LiningId_Initial).heq + Project3D.Linings(t.LiningId_final).heq
                End If
                If hasstiffenerfill = 0 Then
                    Dim zc As Double = t.TunnelFiller.GetZc(Me.DS.TunnelInstances(i).z, t.r - heq)
                    Dim isActive() As Boolean
                    ReDim isActive(DS.Nstages)
                    For k = 0 To DS.Nstages
                        isActive(k) = Me.DS.TunnelInstances(i).Models(j).IsActive(k)
                    Next


                    Dim gskin As Double = Project3D.Concrete(t.TunnelFiller.ConcMatIndex1).g
                    ' Material numbers follow the boring layers; 6 layers and ConcMatIndex1 2 give
                    ' 5+2+1 = 8. The fill spans from zc down to z - 1.1r, and the rotation goes to
                    ' radians, 30° giving 0.5236.
                    Me.tunnels(Me.tunnels.Count - 1).addFiller(Me.boring.MyLayers.Count - 1 + t.TunnelFiller.ConcMatIndex1 + 1, gskin, Me.DS.TunnelInstances(i).x, zc, Me.DS.TunnelInstances(i).z - t.r * 1.1, t.TunnelFiller.RotationDEG * 2 * Math.PI / 360, 0, isActive)

                    hasstiffenerfill = 1
                Else
                    Dim zc As Double = t.TunnelFiller.GetZc(Me.DS.TunnelInstances(i).z, t.r - heq)
                    Dim zc2 As Double = t.TunnelFiller.GetZc2(Me.DS.TunnelInstances(i).z, t.r - heq)
                    Dim isActive() As Boolean
                    ReDim isActive(DS.Nstages)
                    For k = 0 To DS.Nstages
                        isActive(k) = Me.DS.TunnelInstances(i).Models(j).IsActive(k)
                    Next

                    Dim gskin As Double = Project3D.Concrete(t.TunnelFiller.ConcMatIndex2).g
                    ' The second fill lies between zc2 and zc and is rotated at both bounds.
                    Me.tunnels(Me.tunnels.Count - 1).addFiller(Me.boring.MyLayers.Count - 1 + t.TunnelFiller.ConcMatIndex2 + 1, gskin, Me.DS.TunnelInstances(i).x, zc2, zc, t.TunnelFiller.RotationDEG * 2 * Math.PI / 360, t.TunnelFiller.RotationDEG * 2 * Math.PI / 360, isActive)
                    Exit For
                End If

            End If
        Next
    End Sub

    Public Sub addTunnelTrains(ByRef i As Integer, ByRef t As TunnelSection)
        For j = 0 To Me.DS.TunnelInstances(i).Trains.Count - 1
            Dim pstgs() As Boolean = New Boolean(Me.DS.Nstages) {}
            Dim trainload() As Double = New Double(Me.DS.Nstages) {}
            For k = 0 To Me.DS.Nstages
                ' The per-stage load is the code factor times the train force.
                trainload(k) = DKcodeTrainLF(k) * Me.DS.TunnelInstances(i).Trains(j).T.F
                pstgs(k) = Me.DS.TunnelInstances(i).Trains(j).IsActive(k)
            Next
            Dim xl, xr As Double
            ' The load spans the train width centred on x, so x 3 and w 2 give 2 to 4.
            xl = Me.DS.TunnelInstances(i).Trains(j).x - Me.DS.TunnelInstances(i).Trains(j).T.w / 2
            xr = Me.DS.TunnelInstances(i).Trains(j).x + Me.DS.TunnelInstances(i).Trains(j).T.w / 2
            Me.tunnels(Me.tunnels.Count - 1).addTrain(xl, Me.DS.TunnelInstances(i).Trains(j).z, xr, Me.DS.TunnelInstances(i).Trains(j).z, trainload, pstgs)
        Next
    End Sub

    Public Function DKcodeTrainLF(ByRef stg As Integer, Optional ByRef loadtypeV As Integer = 1)
        ' The user's soil code and the stage's temporary code in mycase supply the factors.
        Dim DKsoilcodeinuse As Integer = DS.Return_CurrentUserSoilCode() 'finding out which is the user selected code

        Dim DKapplicationprecast As Boolean = True
        Dim casenummer As Integer = 0

        Dim mycase As New General_SoilCode

        DS.Return_TempUserCode(stg, DKsoilcodeinuse, mycase) 'return user codes

        Dim fgqk As Double = 1 'quasi permanent 0.8 earth pressure factor (only plan to activate loads)
        If DKapplicationprecast Then
            ' DKapplicationprecast is fixed True, so fgqk is always case 0's F_DriveEarth.
            fgqk = mycase.S(0).F_DriveEarth
        End If
        Dim fqk As Double = 1
        ' Both code branches return the load factor divided by fgqk; factor 1.5 with F_DriveEarth
        ' 1.2 gives 1.25. Stages with neither option return 1.
        If DS.Staging(0).S(stg).SoilCode_Use Then
            SetSoilCaseLoadFactors(loadtypeV, mycase.S(casenummer), fqk, 0, False, False)
            If DKapplicationprecast Then
                fqk *= (1 / fgqk)
            End If
        ElseIf DS.Staging(0).S(stg).UseMultipleCodes Then
            SetSoilCaseLoadFactors(loadtypeV, mycase.S(casenummer), fqk, 0, False, False)
            If DKapplicationprecast Then
                fqk *= (1 / fgqk)
            End If
        Else
            fqk = 1
        End If
        Return fqk
    End Function

    Public Sub addImpactLoads(ByRef i As Integer, ByRef t As TunnelSection)
        For j = 0 To Me.DS.TunnelInstances(i).InternalLineLoads.Count - 1

            Dim pstgs() As Boolean = New Boolean(Me.DS.Nstages) {}
            Dim trainload() As Double = New Double(Me.DS.Nstages) {}
            For k = 0 To Me.DS.Nstages
                ' Each line load uses its own load type for the factor, times its per-stage
                ' magnitude Px(k).
                trainload(k) = DKcodeTrainLF(k, Me.DS.TunnelInstances(i).InternalLineLoads(j).MyL.Type) * Me.DS.TunnelInstances(i).InternalLineLoads(j).MyL.Px(k)
                pstgs(k) = Me.DS.TunnelInstances(i).InternalLineLoads(j).MyL.IsActive(k)
            Next

            ' The load sits at X and at the tunnel centre elevation plus its offset, on the side
            ' set by PositionLeft.
            Me.tunnels(Me.tunnels.Count - 1).addLoads(Me.DS.TunnelInstances(i).InternalLineLoads(j).MyL.X, Me.DS.TunnelInstances(i).z + Me.DS.TunnelInstances(i).InternalLineLoads(j).OffsetFromCenterEL, Me.DS.TunnelInstances(i).InternalLineLoads(j).PositionLeft, trainload, pstgs)

        Next
    End Sub

#End Region


#End Region

End Class
End Namespace
