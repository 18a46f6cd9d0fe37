' Builds and draws the 3D post-processing scene of a soil FEM model for one construction stage,
' stg. update3DFEMpost rebuilds the graphics objects for soil, cut sections, loads and structural
' members, and render3DFEMpost draws them, so an update must come before a render for the same
' stage and settings. SoilFEMresults picks either the plain soil mesh (-1) or one result
' component, and beamFEMresults does the same for beam-like members. The getCurrentsoilResult
' functions turn the chosen component into its value list, its min/max range and its colour-bar
' direction for the cut sections. update3DfemPostProcess_soil packs node positions and per-node
' colour-bar positions into one indexed object, with four triangles and six edges for each active
' four-node element.
Imports System.Windows
Imports System.Windows.Forms
Imports GMap.NET
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Single
Imports Networker
Imports OpenTK
Imports OpenTK.Graphics.OpenGL
Imports OpenTK.Input

Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D
    ''' <summary>
    ''' Draws what update3DFEMpost last built. Each group is skipped when its Hide flag in the model
    ''' properties is set, and most members are drawn only when they are active at stg.
    ''' </summary>
    Public Sub render3DFEMpost(ByRef stg As Integer)

        'soilElements? true -> soilzone
        Dim bStrata(soilElements.Count - 1) As Boolean
        Dim colStrata(soilElements.Count - 1) As System.Drawing.Color
        Update3DFEMmesh_soilzones(bStrata, colStrata, stg)

        ' With -1 the per-element mesh objects are drawn with lighting. Otherwise the single
        ' result object built by update3DfemPostProcess_soil is drawn. Which list holds data
        ' depends on the value this flag had during the last update, so changing SoilFEMresults
        ' without calling update3DFEMpost draws an old or empty list.
        If SoilFEMresults = -1 Then
            For i = 0 To graphicObjects3dSoil_mesh.Count - 1
                ' For each object the wireframe is drawn first and then the solid surface.
                If Project3D.FEM3D_modelproperties.HideSoil = False Then
                    ''begin wire graphics
                    graphicObjects3dSoil_mesh(i).drawWire()
                    graphicObjects3dSoil_mesh(i).drawGraphicsLight()
                End If
            Next
        Else
            For i = 0 To graphicObjects3dSoil_post.Count - 1
                If Project3D.FEM3D_modelproperties.HideSoil = False Then
                    ''begin wire graphics
                    graphicObjects3dSoil_post(i).drawWire()
                    graphicObjects3dSoil_post(i).drawgraphicsAuto()
                End If
            Next
        End If
        ' The plane cut is drawn only when it is switched on and its graphics object exists.
        If ShowPlaneGraphics And Not IsNothing(planeCutGraphics) Then
            planeCutGraphics.renderGraphics(soilElements, stg)
        End If

        If project.FEM3D_modelproperties.HidePlaneLoadsSoil = False Then
            For i = 0 To planeLoadsSoil.Count - 1
                planeLoadsSoil(i).renderGraphics()
            Next
        End If

        For i = 0 To soilSurfaceLoadsWater.Count - 1
            ' Water surface loads have no hide flag. Only the ones active at this stage are drawn.
            If soilSurfaceLoadsWater(i).isActive(stg) Then
                soilSurfaceLoadsWater(i).renderGraphics()
            End If
        Next

        For i = 0 To arb_Volumes.Count - 1
        Next

        If Project3D.FEM3D_modelproperties.HideExcavationWalls = False Then
            For i = 0 To walls.Count - 1
                If walls(i).isActive(stg) Then
                    walls(i).renderGraphics_Post()
                End If
            Next
        End If

        If Project3D.FEM3D_modelproperties.HideExcavationWalers = False Then
            For i = 0 To walers.Count - 1
                If walers(i).isActive(stg) Then
                    ' beamFEMresults = -1 draws beam-like members as plain mesh, and any other
                    ' value draws their result graphics. Walls, slabs and tunnel linings always
                    ' use post rendering because their update works from shell results.
                    If beamFEMresults = -1 Then
                        walers(i).renderGraphics_Mesh()
                    Else
                        walers(i).renderGraphics_Post()
                    End If

                End If
            Next
        End If

        If Project3D.FEM3D_modelproperties.HideExcavationStruts = False Then
            For i = 0 To struts.Count - 1
                If struts(i).isActive(stg) Then
                    If beamFEMresults = -1 Then
                        struts(i).renderGraphics_Mesh()
                    Else
                        struts(i).renderGraphics_Post()
                    End If
                End If
            Next
        End If

        If Project3D.FEM3D_modelproperties.HideExcavationSlabs = False Then
            For i = 0 To slabs.Count - 1
                If slabs(i).isActive(stg) Then
                    slabs(i).renderGraphics_Post()
                End If
            Next
        End If

        If Project3D.FEM3D_modelproperties.HideExcavationAnchors = False Then
            ' Tiebacks and anchors share the HideExcavationAnchors flag.
            For i = 0 To Tiebacks.Count - 1
                If Tiebacks(i).IsActive(stg) Then
                    If beamFEMresults = -1 Then
                        Tiebacks(i).renderGraphics_Mesh()
                    Else
                        Tiebacks(i).renderGraphics_Post()
                    End If
                End If
            Next
        End If

        If Project3D.FEM3D_modelproperties.HideExcavationAnchors = False Then
            For i = 0 To Anchors.Count - 1
                If Anchors(i).isActive(stg) Then
                    If beamFEMresults = -1 Then
                        Anchors(i).renderGraphics_Mesh()
                    Else
                        Anchors(i).renderGraphics_Post()
                    End If
                End If
            Next
        End If

        If Project3D.FEM3D_modelproperties.HideExcavationWalls = False Then
            ' Wall piles follow the walls' hide flag and the beam result mode.
            For i = 0 To Wallpiles.Count - 1
                If beamFEMresults = -1 Then
                    Wallpiles(i).renderGraphics_Mesh()
                Else
                    Wallpiles(i).renderGraphics_Post()
                End If
            Next
        End If

        If Project3D.FEM3D_modelproperties.HideFoundations = False Then
            For i = 0 To foundations.Count - 1
                ' Foundations and buildings get the stage and this model, so they can read model
                ' state themselves.
                foundations(i).renderGraphics_Post(stg, Me)
            Next
        End If

        ' Piles have no hide flag.
        For i = 0 To piles.Count - 1
            If piles(i).isActive(stg) Then

                If beamFEMresults = -1 Then
                    piles(i).renderGraphics_Mesh()
                Else
                    piles(i).renderGraphics_Post()
                End If
            End If
        Next


        If Project3D.FEM3D_modelproperties.HideTunnelLinings = False Then
            For i = 0 To TunnelLinings.Count - 1
                If TunnelLinings(i).isActive(stg) Then
                    TunnelLinings(i).renderGraphics_Post()
                End If
            Next
        End If

        If Project3D.FEM3D_modelproperties.HideBolts = False Then
            For i = 0 To Bolts.Count - 1
                If Bolts(i).IsActive(stg) Then
                    If beamFEMresults = -1 Then
                        Bolts(i).renderGraphics_Mesh()
                    Else
                        Bolts(i).renderGraphics_Post()
                    End If
                End If
            Next
        End If

        If Project3D.FEM3D_modelproperties.HideBuildings = False Then
            For i = 0 To buildings.Count - 1
                If buildings(i).isActive(stg) Then
                    buildings(i).renderGraphics_Post(stg, Me)
                End If
            Next
        End If

        If project.FEM3D_modelproperties.HideWaterTable = False Then
            ' WaterSurfaces is indexed by stage number. The guard skips drawing when the list is
            ' too short, e.g. with 3 surfaces and stg = 3 nothing is drawn.
            If WaterSurfaces.Count - 1 >= stg Then
                WaterSurfaces(stg).renderGraphicsOpacity()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds all post-processing graphics for stage stg. Call it whenever the stage, the result
    ''' component, the deformation display or the scale changes, before render3DFEMpost.
    ''' </summary>
    Public Sub update3DFEMpost(ByRef stg As Integer)

        ' Stored in the field so that update3DfemPostProcess_soil and every member update below
        ' use the same exaggeration factor.
        DeformScale = getScale()

        ' One entry per soil element, so index i matches soilElements(i) in the loop below.
        Dim bStrata(soilElements.Count - 1) As Boolean
        Dim colStrata(soilElements.Count - 1) As System.Drawing.Color

        Update3DFEMmesh_soilzones(bStrata, colStrata, stg)


        If SoilFEMresults = -1 Then

            ' Both lists are cleared together and then appended to in step, so entry k of
            ' graphicObjects3dSoil_mesh_IsSoilZone tells whether mesh object k took its colour
            ' from a soil zone.
            Me.graphicObjects3dSoil_mesh.Clear()
            Me.graphicObjects3dSoil_mesh_IsSoilZone.Clear()

            For i = 0 To soilElements.Count - 1
                ' Only elements active at stg produce an object, so once any element is inactive
                ' the list index no longer equals the element index.
                If soilElements(i).Active(stg) = True Then

                    If bStrata(i) = True Then
                        Me.graphicObjects3dSoil_mesh.Add(soilElements(i).renderObject(colStrata(i), ShowDeform, DeformScale))
                        Me.graphicObjects3dSoil_mesh_IsSoilZone.Add(True)
                    Else
                        ' The material colour is read at matId + 1, so Soils is offset by one from
                        ' matId: matId 0 uses Soils(1).
                        Me.graphicObjects3dSoil_mesh.Add(soilElements(i).renderObject(project.Soils(soilElements(i).matId + 1).Color, ShowDeform, DeformScale))
                        Me.graphicObjects3dSoil_mesh_IsSoilZone.Add(False)
                    End If

                End If
            Next
        Else
            ' In result mode the whole soil becomes one result-coloured object instead of one
            ' object per element.
            update3DfemPostProcess_soil(stg)
        End If

        If ShowPlaneGraphics And Not IsNothing(planeCutGraphics) Then
            If SoilFEMresults = -1 Then
                planeCutGraphics.updateGraphics(soilElements, stg)
            Else
                ' In result mode the cut plane gets the current component's values, range and
                ' colour direction from the functions below.
                planeCutGraphics.updateGraphics(soilElements, stg, getCurrentsoilResultList, getCurrentsoilResultVmin, getCurrentsoilResultVmax, getCurrentSoilresultReverse)
            End If
        End If

        If ShowLineGraphics And Not IsNothing(lineCutGraphics) Then
            ' The line cut is refreshed only in result mode. In mesh mode it keeps whatever
            ' graphics it had before.
            If Not SoilFEMresults = -1 Then
                lineCutGraphics.updateGraphics(soilElements, stg, getCurrentsoilResultList, getCurrentsoilResultVmin, getCurrentsoilResultVmax, getCurrentSoilresultReverse)
            End If
        End If


        ' Same stage-index guard as in render3DFEMpost.
        If Not WaterSurfaces.Count - 1 < stg Then
            WaterSurfaces(stg).updateGraphics(Color.Aqua, 0)
        End If

        For i = 0 To planeLoadsSoil.Count - 1
            planeLoadsSoil(i).updateGraphics(ArrowTh, LoadScale, stg, Color.Red)
        Next

        For i = 0 To soilSurfaceLoadsWater.Count - 1
            soilSurfaceLoadsWater(i).updateGraphics(ArrowTh, LoadScale, stg, Color.SkyBlue)
        Next

        For i = 0 To arb_Volumes.Count - 1
        Next

        For i = 0 To walls.Count - 1
            ' Walls, slabs and tunnel linings take the extrude setting, the shell result selection
            ' and its coordinator, plus the deformation settings.
            walls(i).updateGraphics_Post(stg, project.FEM3D_modelproperties.extrudeView, Me.SlabFEMresults, Me.ShellResultsCoordinator, Me.ShowDeform, DeformScale)

        Next

        For i = 0 To walers.Count - 1
            ' Beam-like members rebuild as plain mesh or as result graphics, depending on
            ' beamFEMresults.
            If beamFEMresults = -1 Then
                walers(i).updateGraphics_Mesh()
            Else
                walers(i).updateGraphics_Post(beamResults, beamFEMresults, ShowDeform, DeformScale)
            End If
        Next

        For i = 0 To struts.Count - 1
            If beamFEMresults = -1 Then
                struts(i).updateGraphics_Mesh()
            Else
                struts(i).updateGraphics_Post(beamResults, beamFEMresults, ShowDeform, DeformScale)
            End If
        Next


        For i = 0 To slabs.Count - 1
            slabs(i).updateGraphics_Post(stg, project.FEM3D_modelproperties.extrudeView, Me.SlabFEMresults, Me.ShellResultsCoordinator, Me.ShowDeform, DeformScale)
        Next

        For i = 0 To Anchors.Count - 1
            If beamFEMresults = -1 Then
                Anchors(i).updateGraphics_Mesh()
            Else
                ' The anchors' post update gets no deformation arguments, unlike the other
                ' beam-like members.
                Anchors(i).updateGraphics_Post(beamResults, beamFEMresults)
            End If
        Next


        For i = 0 To Tiebacks.Count - 1
            If beamFEMresults = -1 Then
                Tiebacks(i).updateGraphics_Mesh()
            Else
                Tiebacks(i).updateGraphics_Post(beamResults, beamFEMresults, ShowDeform, DeformScale)
            End If
        Next

        For i = 0 To Wallpiles.Count - 1
            If beamFEMresults = -1 Then
                Wallpiles(i).updateGraphics_Mesh()
            Else
                Wallpiles(i).updateGraphics_Post(beamResults, beamFEMresults, ShowDeform, DeformScale)
            End If
        Next

        For i = 0 To foundations.Count - 1
            foundations(i).updateGraphics_Post(stg, Me)
        Next

        For i = 0 To piles.Count - 1
            If beamFEMresults = -1 Then
                piles(i).updateGraphics_Mesh()
            Else
                piles(i).updateGraphics_Post(beamResults, beamFEMresults, ShowDeform, DeformScale)
            End If
        Next

        For i = 0 To TunnelLinings.Count - 1
            TunnelLinings(i).updateGraphics_Post(stg, project.FEM3D_modelproperties.extrudeView, Me.SlabFEMresults, Me.ShellResultsCoordinator, Me.ShowDeform, DeformScale)
        Next

        For i = 0 To Bolts.Count - 1
            If beamFEMresults = -1 Then
                Bolts(i).updateGraphics_Mesh()
            Else
                Bolts(i).updateGraphics_Post(beamResults, beamFEMresults, ShowDeform, DeformScale)
            End If
        Next

        For i = 0 To buildings.Count - 1
            buildings(i).updateGraphics_Post(stg, Me)
        Next

    End Sub

    ''' <summary>
    ''' Refreshes only the plane cut, e.g. after the cut plane moves, without rebuilding the soil
    ''' and member graphics.
    ''' </summary>
    Public Sub update3DFEMpost_onlyCutSection(ByRef stg As Integer)

        If ShowPlaneGraphics And Not IsNothing(planeCutGraphics) Then
            If SoilFEMresults = -1 Then
                planeCutGraphics.updateGraphics(soilElements, stg)
            Else
                planeCutGraphics.updateGraphics(soilElements, stg, getCurrentsoilResultList, getCurrentsoilResultVmin, getCurrentsoilResultVmax, getCurrentSoilresultReverse)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Refreshes only the line cut. It does nothing in mesh mode.
    ''' </summary>
    Public Sub update3DFEMpost_onlyLineSection(ByRef stg As Integer)

        If ShowLineGraphics And Not IsNothing(lineCutGraphics) Then
            If Not SoilFEMresults = -1 Then
                lineCutGraphics.updateGraphics(soilElements, stg, getCurrentsoilResultList, getCurrentsoilResultVmin, getCurrentsoilResultVmax, getCurrentSoilresultReverse)
            End If
        End If
    End Sub

    'soil
    '-1 = soilmesh
    '0 = x
    '1 = y
    '2 = z
    '3 = xy
    '4 = xz
    '5 = yz
    Public Function getCurrentsoilResultList() As List(Of Double)
        ' Covers components 0 to 14. For any other value, including -1, Vector_sol stays Nothing.
        ' The callers in this file call it only when SoilFEMresults is not -1.
        Dim Vector_sol As List(Of Double)
        Select Case SoilFEMresults
            Case 0
                Vector_sol = Me.SoilResults.sxx
            Case 1
                Vector_sol = Me.SoilResults.syy
            Case 2
                Vector_sol = Me.SoilResults.szz
            Case 3
                Vector_sol = Me.SoilResults.txy
            Case 4
                Vector_sol = Me.SoilResults.txz
            Case 5
                Vector_sol = Me.SoilResults.tyz
            Case 6
                Vector_sol = Me.SoilResults.Dx
            Case 7
                Vector_sol = Me.SoilResults.Dy
            Case 8
                Vector_sol = Me.SoilResults.Dz
            Case 9
                Vector_sol = Me.SoilResults.Psteadystate
            Case 10
                Vector_sol = Me.SoilResults.Pexcess
            Case 11
                Vector_sol = Me.SoilResults.qabs
            Case 12
                Vector_sol = Me.SoilResults.qx
            Case 13
                Vector_sol = Me.SoilResults.qy
            Case 14
                Vector_sol = Me.SoilResults.Head
        End Select

        Return Vector_sol
    End Function


    Public Function getCurrentsoilResultVmax() As Double
        ' The cases match getCurrentsoilResultList. For an unmatched component Vmax stays at the
        ' Double default of 0.
        Dim Vmax As Double
        Select Case SoilFEMresults
            Case 0
                Vmax = Me.SoilResults.sxxmax
            Case 1
                Vmax = Me.SoilResults.syymax
            Case 2
                Vmax = Me.SoilResults.szzmax
            Case 3
                Vmax = Me.SoilResults.txymax
            Case 4
                Vmax = Me.SoilResults.txzmax
            Case 5
                Vmax = Me.SoilResults.tyzmax
            Case 6
                Vmax = Me.SoilResults.Dxmax
            Case 7
                Vmax = Me.SoilResults.Dymax
            Case 8
                Vmax = Me.SoilResults.Dzmax
            Case 9
                Vmax = Me.SoilResults.PsteadyMax
            Case 10
                Vmax = Me.SoilResults.PexcessMax
            Case 11
                Vmax = Me.SoilResults.qabsMax
            Case 12
                Vmax = Me.SoilResults.qxMax
            Case 13
                Vmax = Me.SoilResults.qyMax
            Case 14
                Vmax = Me.SoilResults.HeadMax

        End Select

        Return Vmax
    End Function


    Public Function getCurrentsoilResultVmin() As Double
        ' Same mapping as getCurrentsoilResultVmax. For an unmatched component it returns 0.
        Dim Vmin As Double
        Select Case SoilFEMresults
            Case 0
                Vmin = Me.SoilResults.sxxmin
            Case 1
                Vmin = Me.SoilResults.syymin
            Case 2
                Vmin = Me.SoilResults.szzmin
            Case 3
                Vmin = Me.SoilResults.txymin
            Case 4
                Vmin = Me.SoilResults.txzmin
            Case 5
                Vmin = Me.SoilResults.tyzmin
            Case 6
                Vmin = Me.SoilResults.Dxmin
            Case 7
                Vmin = Me.SoilResults.Dymin
            Case 8
                Vmin = Me.SoilResults.Dzmin
            Case 9
                Vmin = Me.SoilResults.PsteadyMin
            Case 10
                Vmin = Me.SoilResults.PexcessMin
            Case 11
                Vmin = Me.SoilResults.qabsMin
            Case 12
                Vmin = Me.SoilResults.qxMin
            Case 13
                Vmin = Me.SoilResults.qyMin
            Case 14
                Vmin = Me.SoilResults.HeadMin

        End Select

        Return Vmin
    End Function

    Public Function getCurrentSoilresultReverse() As Boolean
        ' Components 0 to 2 use a reversed colour bar, matching the True flag in
        ' update3DfemPostProcess_soil.
        Dim Vreverse As Boolean
        Select Case SoilFEMresults
            Case 0
                Vreverse = True
            Case 1
                Vreverse = True
            Case 2
                Vreverse = True
            Case 8
                Vreverse = True
                ' Dz is reversed unless its maximum is larger in magnitude: Dzmin -0.05 with Dzmax
                ' 0.01 gives True, Dzmax 0.03 with Dzmin -0.01 gives False.
                If Math.Abs(Me.SoilResults.Dzmax) > Math.Abs(Me.SoilResults.Dzmin) Then Vreverse = False
            Case Else
                Vreverse = False

        End Select

        Return Vreverse

    End Function


    ''' <summary>
    ''' Builds one indexed object for the whole soil. It holds every node's vertex but indices only
    ''' for elements active at stg, so inactive elements are simply not drawn.
    ''' </summary>
    Public Sub update3DfemPostProcess_soil(ByRef stg As Integer)

        graphicObjects3dSoil_post.Clear()

        Dim g3 = New GraphicsObjectInt
        g3.PlotGraphicsType = PlotGraphicsType.[SolidMesh]
        g3.renderingStyle = 1

        ' Ni maps a node id to its position in soilNodes. It is sized by the last node's id, so
        ' that id must be the largest one: ids 1 to 500 give slots 0 to 500.
        Dim Ni(soilNodes(soilNodes.Count - 1).id) As Integer

        ' Three floats per node for the solid and wire positions and for colours, and two floats
        ' per node for texture coordinates.
        g3.vertices = New Single(3 * soilNodes.Count - 1) {}
        g3.Wirevertices = New Single(3 * soilNodes.Count - 1) {}
        g3.colors = New Single(3 * soilNodes.Count - 1) {}
        g3.texcoords = New Single(2 * soilNodes.Count - 1) {}

        ' The factor is 0 or 1 and switches the displacement on or off: X = 10, uX = 0.002,
        ' DeformScale = 500 gives 11 when shown and 10 otherwise.
        Dim deformShowFactor As Double = 0
        If ShowDeform = True Then
            deformShowFactor = 1
        End If

        Dim vc As Integer = 0
        For i = 0 To soilNodes.Count - 1
            g3.vertices(vc) = CSng(soilNodes(i).X + deformShowFactor * DeformScale * soilNodes(i).uX)
            g3.vertices(vc + 1) = CSng(soilNodes(i).Y + deformShowFactor * DeformScale * soilNodes(i).uY)
            g3.vertices(vc + 2) = CSng(soilNodes(i).Z + deformShowFactor * DeformScale * soilNodes(i).uZ)

            g3.Wirevertices(vc) = CSng(soilNodes(i).X + deformShowFactor * DeformScale * soilNodes(i).uX)
            g3.Wirevertices(vc + 1) = CSng(soilNodes(i).Y + deformShowFactor * DeformScale * soilNodes(i).uY)
            g3.Wirevertices(vc + 2) = CSng(soilNodes(i).Z + deformShowFactor * DeformScale * soilNodes(i).uZ)

            vc += 3
            ' Records where node i went so the element loops can turn node ids into vertex
            ' indices.
            Ni(soilNodes(i).id) = i
        Next

        vc = 0
        Dim texcounter As Object = 0
        Dim vmin As Double
        Dim vmax As Double
        ' The range is read only for result components. getSoilResultsMinMax takes vmax before
        ' vmin.
        If SoilFEMresults >= 0 Then
            getSoilResultsMinMax(vmax, vmin, SoilFEMresults)
        End If

        ' Result lists are read at index i, so they must be ordered like soilNodes.
        For i = 0 To soilNodes.Count - 1

            ' The vertex colour stays white, and the shade comes from the texture coordinate along
            ' the colour bar.
            Dim ColVal As Color
            Dim scaleVal As Double
            Select Case SoilFEMresults
                Case 0
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.sxx(i), vmin, vmax, True)
                Case 1
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.syy(i), vmin, vmax, True)
                Case 2
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.szz(i), vmin, vmax, True)
                Case 3
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.txy(i), vmin, vmax, False)
                Case 4
                    ColVal = Coloring.getColor(SoilResults.txz(i), vmin, vmax, False)
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.txz(i), vmin, vmax, False)
                Case 5
                    ColVal = Coloring.getColor(SoilResults.tyz(i), vmin, vmax, False)
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.tyz(i), vmin, vmax, False)
                Case 6
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.Dx(i), vmin, vmax, False)
                Case 7
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.Dy(i), vmin, vmax, False)
                Case 8
                    Dim vreverse As Boolean = True
                    ' Same rule as case 8 of getCurrentSoilresultReverse, but applied to the range
                    ' from getSoilResultsMinMax.
                    If Math.Abs(vmax) > Math.Abs(vmin) Then vreverse = False
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.Dz(i), vmin, vmax, vreverse)
                Case 9
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.Psteadystate(i), vmin, vmax, False)
                Case 10
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.Pexcess(i), vmin, vmax, False)
                Case 11
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.qabs(i), vmin, vmax, False)
                Case 12
                    ColVal = Coloring.getColor(SoilResults.qx(i), SoilResults.qxMin, SoilResults.qxMax, False)
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.qx(i), SoilResults.qxMin, SoilResults.qxMax, False)
                Case 13
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.qy(i), vmin, vmax, False)
                Case 14
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.Head(i), vmin, vmax, False)
                Case 15
                    ColVal = Color.White
                    ' Total displacement magnitude: Dx = 3, Dy = 4, Dz = 0 gives 5.
                    Dim uTot As Double = Math.Sqrt((Math.Pow(SoilResults.Dx(i), 2)) + (Math.Pow(SoilResults.Dy(i), 2)) + (Math.Pow(SoilResults.Dz(i), 2)))
                    scaleVal = Coloring.getColorBarPosition(uTot, vmin, vmax, False)
                Case 16
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.failureRatio(i), vmin, vmax, False)
                Case 17
                    ColVal = Color.White
                    scaleVal = Coloring.getColorBarPosition(SoilResults.lodeAngle(i), vmin, vmax, False)

            End Select

            ' Colour channels are scaled from 0–255 down to 0–1.
            g3.colors(vc) = ColVal.R / 255
            g3.colors(vc + 1) = ColVal.G / 255
            g3.colors(vc + 2) = ColVal.B / 255

            ' The bar position is clamped to 0.01–0.99, e.g. 1.2 becomes 0.99 and -0.1 becomes
            ' 0.01, so sampling stays inside the bar. The second coordinate is fixed at 1.
            g3.texcoords(texcounter) = CSng(Math.Min(Math.Max(scaleVal, 0.01), 0.99))
            g3.texcoords(texcounter + 1) = 1

            vc += 3
            texcounter += 2


        Next


        ' Active elements are counted first so the index arrays can be sized exactly.
        Dim intCounter As Integer = 0
        For i = 0 To soilElements.Count - 1
            If soilElements(i).Active(stg) = True Then
                intCounter = intCounter + 1
            End If
        Next

        ' Twelve indices per active element, forming four triangles of three.
        g3.indices = New Integer(12 * intCounter - 1) {}


        Dim ic As Integer = 0
        For i = 0 To soilElements.Count - 1
            If soilElements(i).Active(stg) = True Then
                ' The four faces are (N1,N2,N3), (N1,N4,N2), (N1,N4,N3) and (N4,N2,N3), covering
                ' every face of a four-node element.
                g3.indices(ic) = Ni(soilElements(i).N1.id)
                g3.indices(ic + 1) = Ni(soilElements(i).N2.id)
                g3.indices(ic + 2) = Ni(soilElements(i).N3.id)

                g3.indices(ic + 3) = Ni(soilElements(i).N1.id)
                g3.indices(ic + 4) = Ni(soilElements(i).N4.id)
                g3.indices(ic + 5) = Ni(soilElements(i).N2.id)

                g3.indices(ic + 6) = Ni(soilElements(i).N1.id)
                g3.indices(ic + 7) = Ni(soilElements(i).N4.id)
                g3.indices(ic + 8) = Ni(soilElements(i).N3.id)

                g3.indices(ic + 9) = Ni(soilElements(i).N4.id)
                g3.indices(ic + 10) = Ni(soilElements(i).N2.id)
                g3.indices(ic + 11) = Ni(soilElements(i).N3.id)
                ic += 12
            End If
        Next

        ' Wire colours are allocated but left at their default zeros here.
        g3.Wirecolors = New Single(3 * soilNodes.Count - 1) {}


        ' Twelve indices per element again, read as six node pairs, one for each edge joining the
        ' four nodes.
        g3.Wireindices = New Integer(12 * intCounter - 1) {}


        ic = 0
        For i = 0 To soilElements.Count - 1
            If soilElements(i).Active(stg) = True Then
                g3.Wireindices(ic) = Ni(soilElements(i).N1.id)
                g3.Wireindices(ic + 1) = Ni(soilElements(i).N2.id)
                g3.Wireindices(ic + 2) = Ni(soilElements(i).N1.id)
                g3.Wireindices(ic + 3) = Ni(soilElements(i).N3.id)
                g3.Wireindices(ic + 4) = Ni(soilElements(i).N1.id)
                g3.Wireindices(ic + 5) = Ni(soilElements(i).N4.id)

                g3.Wireindices(ic + 6) = Ni(soilElements(i).N2.id)
                g3.Wireindices(ic + 7) = Ni(soilElements(i).N3.id)
                g3.Wireindices(ic + 8) = Ni(soilElements(i).N2.id)
                g3.Wireindices(ic + 9) = Ni(soilElements(i).N4.id)
                g3.Wireindices(ic + 10) = Ni(soilElements(i).N3.id)
                g3.Wireindices(ic + 11) = Ni(soilElements(i).N4.id)

                ic += 12

            End If
        Next


        ' Only this one object is added, so after each call graphicObjects3dSoil_post holds a
        ' single entry.
        graphicObjects3dSoil_post.Add(g3)

    End Sub

End Class
End Namespace
