' Decides which soil nodes and points stay part of the model at each construction stage, gathers
' warnings from structural members, and builds and draws the 3D views of the staged FEM model.
' Each of the two view modes uses a pair of methods: update3DFEMpreprocessing or update3DFEMmesh
' rebuilds the graphics buffers for a stage, then render3DFEMpreprocessing or render3DFEMmesh
' draws them, applying the model's hide switches and, for most objects, per-stage activity.
' Soil-zone material changes are resolved per element into parallel arrays indexed by element id
' minus one, and in the mesh view they replace the element's own material colour. All methods work
' on the class's shared collections of soil elements and nodes, stage and water surfaces, loads,
' volumes and structural members, many of which are indexed or filtered by the stage number.
Imports System.Drawing
Imports DeepEx2014
Imports DeepExCloud.NET
Imports MOD_3D_Project
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Class systematicFEMmodel3D

    ''' <summary>
    ''' For each stage, clears the activity flag of every soil node that no active soil element
    ''' uses. It only ever switches nodes off: a node referenced by an active element keeps whatever
    ''' flag it already had, and a node already inactive is never switched back on. Element activity
    ''' must be set for the stages before this runs, since the node mask comes only from
    ''' soilElements(...).Active(stg).
    ''' </summary>
    Public Sub renormalizeIntersectingTangentVolumes()
        ' The loop runs from 0 to Nstages inclusive, so the Active arrays of nodes and elements
        ' must hold at least Nstages + 1 entries.
        For stg = 0 To Nstages
            ' A new mask is built for each stage, all False by default, with one slot per node; a
            ' node survives only if some active element marks it below.
            Dim IsMeshNodes(soilNodes.Count - 1) As Boolean
            For eleCount = 0 To soilElements.Count - 1
                If soilElements(eleCount).Active(stg) Then
                    ' Node ids are 1-based while the mask is 0-based, e.g. a node with id 7 sets
                    ' IsMeshNodes(6); ids must lie in 1..soilNodes.Count or the index is out of
                    ' range. All ten nodes n1..n10 are marked, and a node shared by several
                    ' elements is simply set True more than once.
                    IsMeshNodes(soilElements(eleCount).n1.id - 1) = True
                    IsMeshNodes(soilElements(eleCount).n2.id - 1) = True
                    IsMeshNodes(soilElements(eleCount).n3.id - 1) = True
                    IsMeshNodes(soilElements(eleCount).n4.id - 1) = True
                    IsMeshNodes(soilElements(eleCount).n5.id - 1) = True
                    IsMeshNodes(soilElements(eleCount).n6.id - 1) = True
                    IsMeshNodes(soilElements(eleCount).n7.id - 1) = True
                    IsMeshNodes(soilElements(eleCount).n8.id - 1) = True
                    IsMeshNodes(soilElements(eleCount).n9.id - 1) = True
                    IsMeshNodes(soilElements(eleCount).n10.id - 1) = True

                End If
            Next
            For nodesCount = 0 To soilNodes.Count - 1
                ' Example: with 100 nodes where only ids 1..80 belong to elements active at this
                ' stage, indices 80..99 (ids 81..100) are made inactive for this stage only.
                If IsMeshNodes(nodesCount) = False Then
                    soilNodes(nodesCount).Active(stg) = False
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Returns False when the point lies above the stage's ground surface or inside any excavation
    ''' volume active at that stage, and True otherwise, so a point counts as remaining soil only if
    ''' it passes both tests. The arguments are passed ByRef but are only read here.
    ''' </summary>
    Public Function DefineSpecificElementActivity(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double, ByRef stg As Integer)
        ' The surface test comes first and returns at once, so volumes are never examined for
        ' points already above the current surface.
        If StageSurfaces(stg).pointaboveSurface(xp, yp, zp) Then Return False
        For i = 0 To VolumeExcavations.Count - 1
            'tell if the point is inside the excavation volume
            If VolumeExcavations(i).isActive(stg) Then
                ' The bounding-box test screens the point, and only points inside the external box
                ' reach the full pointInVolume test; the first volume that contains the point ends
                ' the search.
                If VolumeExcavations(i).InExternalBox(xp, yp, zp) = True Then
                    If VolumeExcavations(i).pointInVolume(xp, yp, zp) Then Return False
                End If
            End If
        Next
        ' Reached only when no active volume contains the point; with no excavation volumes at
        ' all, the result rests solely on the surface test.
        Return True
    End Function

    ''' <summary>
    ''' Collects messages from all walers and then all struts into one list, each object appending
    ''' its own entries through checkWarnings; the list is local and created fresh on each call, so
    ''' nothing carries over between calls.
    ''' </summary>
    Public Sub checkWarningsSystem()
        Dim warnings As New List(Of String)
        For i = 0 To walers.Count - 1
            walers(i).checkWarnings(warnings)
        Next
        For i = 0 To struts.Count - 1
            struts(i).checkWarnings(warnings)

        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the pre-processing graphics buffers for stage stg; render3DFEMpreprocessing only
    ''' draws what these buffers hold, so this must run first for the same stage. Most structural
    ''' objects are rebuilt here without an activity check, and the render pass filters them by
    ''' stage instead.
    ''' </summary>
    Public Sub update3DFEMpreprocessing(ByRef stg As Integer)
        ' The geological model is refreshed only when StratigraphyType is 1; other stratigraphy
        ' types skip this step.
        If Project3D.SoilStratigraphy3DFEM.StratigraphyType = 1 Then Project3D.SoilStratigraphy3DFEM.GEOmodel.updategraphics()
        ' updates the graphics buffers for the 3fmm model on preprocessing
        'stage surface
        StageSurfaces(stg).updateGraphics(Color.LightGoldenrodYellow, 0.01)
        'watertable (if it exist)
        If WaterSurfaces.Count - 1 >= stg Then
            ' Water surfaces are indexed by stage, and the guard skips stages past the last
            ' surface, e.g. with three surfaces (indices 0..2), stage 3 gets no water table.
            WaterSurfaces(stg).updateGraphics(Color.Aqua, 0)
        End If
        For i = 0 To soilLayers.Count - 1
            ' Layer material ids are offset by one when indexing project.Soils, so matid 0 takes
            ' the colour of project.Soils(1).
            soilLayers(i).updateGraphics(project.Soils(soilLayers(i).matid + 1).Color)
        Next
        ' Plane, linear and point soil loads are rebuilt for the given stage in red, with the
        ' shared arrow thickness and load scale.
        For iload = 0 To planeLoadsSoil.Count - 1
            planeLoadsSoil(iload).updateGraphics(ArrowTh, LoadScale, stg, Color.Red)
        Next
        For iload = 0 To LinearLoadsSoil.Count - 1
            LinearLoadsSoil(iload).updateGraphics(ArrowTh, LoadScale, stg, Color.Red)
        Next
        For iload = 0 To pointLoadsSoil.Count - 1
            pointLoadsSoil(iload).updateGraphics(ArrowTh, LoadScale, stg, Color.Red)
        Next
        ' soil zones
        For i = 0 To soilzones.Count - 1
            soilzones(i).updateGraphics(stg)
        Next
        ' volumes
        For i = 0 To arb_Volumes.Count - 1
            ' Only volumes active at this stage are rebuilt, matching the isActive filter applied
            ' when they are drawn.
            If arb_Volumes(i).isActive(stg) Then
                arb_Volumes(i).updateGraphics(arb_Volumes(i).Mycolor)
            End If
        Next
        ' 3D SLAB (that defines excaztion walls)
        For i = 0 To walls.Count - 1
            ' Walls rebuild their base geometry, then their stage-dependent holes, then the loads
            ' they carry; slabs below follow the same three steps.
            walls(i).updateGraphics_Pre()
            walls(i).updateGraphics_Pre_Holes(stg)
            walls(i).updateGraphics_Mesh_Loads(ArrowTh, LoadScale, stg)
        Next
        ' 3D WALER GENERIC BEAMS
        For i = 0 To walers.Count - 1
            ' Walers, struts, anchors, tiebacks and the remaining members rebuild their
            ' pre-processing geometry with no stage argument.
            walers(i).updateGraphics_Pre()
        Next
        ' 3D STRUTS GENERIC BEAMS
        For i = 0 To struts.Count - 1
            struts(i).updateGraphics_Pre()
        Next
        ' 3D SLABS
        For i = 0 To slabs.Count - 1
            slabs(i).updateGraphics_Pre()
            slabs(i).updateGraphics_Pre_Holes(stg)
            slabs(i).updateGraphics_Mesh_Loads(ArrowTh, LoadScale, stg)
        Next
        'Anchors
        For i = 0 To Anchors.Count - 1
            Anchors(i).updateGraphics_Pre()
        Next
        ' 3D TIEBACKS
        For i = 0 To Tiebacks.Count - 1
            Tiebacks(i).updateGraphics_Pre()
        Next
        ' 3D Wallpiles (that defines excaztion walls)
        For i = 0 To Wallpiles.Count - 1
            Wallpiles(i).updateGraphics_Pre()
        Next
        '3D FOUNDATIONS
        For i = 0 To foundations.Count - 1
            foundations(i).updateGraphics_Pre()
        Next
        '3D STRUCTURAL PILES
        For i = 0 To piles.Count - 1
            piles(i).updateGraphics_Pre()
        Next
        '3D TUNNEL LININGS
        For i = 0 To TunnelLinings.Count - 1
            TunnelLinings(i).updateGraphics_Pre()
        Next
        '3D BOLTS
        For i = 0 To Bolts.Count - 1
            Bolts(i).updateGraphics_Pre()
        Next
        '3D TRAIN TRACKS
        For i = 0 To TrainTracks.Count - 1
            TrainTracks(i).updateGraphics_Pre()
        Next
        For i = 0 To buildings.Count - 1
            buildings(i).updateGraphics_Pre()
        Next

    End Sub
    ''' <summary>
    ''' Draws the buffers prepared by update3DFEMpreprocessing for stage stg, skipping categories
    ''' hidden in the model properties and, for most object types, objects inactive at the stage.
    ''' The order is geological model, volumes, structural members, soil zones, loads, water table,
    ''' and finally stage surface and soil layers.
    ''' </summary>
    Public Sub render3DFEMpreprocessing(ByRef stg As Integer)
        ' renders the graphics buffers for the 3D FEM model in Pre-Processing model
        If Project3D.SoilStratigraphy3DFEM.StratigraphyType = 1 Then Project3D.SoilStratigraphy3DFEM.GEOmodel.rendergraphics()
        'render arbitrary volumes (box depended)
        For i = 0 To arb_Volumes.Count - 1
            If arb_Volumes(i).isActive(stg) Then
                arb_Volumes(i).renderGraphics()
            End If
        Next

        ' 3D SLAB (that defines excaztion walls)
        If Project3D.FEM3D_modelproperties.HideExcavationWalls = False Then
            ' HideExcavationWalls governs both these walls and the wall piles further down.
            For i = 0 To walls.Count - 1
                'conditions for acrtivating stage
                If walls(i).isActive(stg) Then
                    walls(i).renderGraphics_Pre()
                    walls(i).renderGraphics_Mesh_Loads(stg)
                End If
            Next
        End If
        ' 3D SLAB
        If Project3D.FEM3D_modelproperties.HideExcavationSlabs = False Then
            For i = 0 To slabs.Count - 1
                'conditions for acrtivating stage
                If slabs(i).isActive(stg) Then
                    slabs(i).renderGraphics_Pre()
                    slabs(i).renderGraphics_Mesh_Loads(stg)
                End If
            Next
        End If
        ' 3D WALER GENERIC BEAMS
        If Project3D.FEM3D_modelproperties.HideExcavationWalers = False Then
            For i = 0 To walers.Count - 1
                'conditions for acrtivating stage
                If walers(i).isActive(stg) Then
                    walers(i).renderGraphics_Pre()
                End If
            Next
        End If
        ' 3D STRUTS GENERIC BEAMS
        If Project3D.FEM3D_modelproperties.HideExcavationStruts = False Then
            For i = 0 To struts.Count - 1
                'conditions for acrtivating stage
                If struts(i).isActive(stg) Then
                    struts(i).renderGraphics_Pre()
                End If
            Next
        End If
        'anchors
        If Project3D.FEM3D_modelproperties.HideExcavationAnchors = False Then
            For i = 0 To Anchors.Count - 1
                'conditions for acrtivating stage
                If Anchors(i).isActive(stg) Then
                    Anchors(i).renderGraphics_Pre()
                End If
            Next
        End If
        ' 3D TIEBACKS
        If Project3D.FEM3D_modelproperties.HideExcavationAnchors = False Then
            ' Tiebacks share the HideExcavationAnchors switch with anchors, so hiding anchors
            ' hides both.
            For i = 0 To Tiebacks.Count - 1
                'conditions for acrtivating stage
                If Tiebacks(i).IsActive(stg) Then
                    Tiebacks(i).renderGraphics_Pre()
                End If
            Next
        End If
        ' 3D Wallpiles (that defines excaztion walls)
        If Project3D.FEM3D_modelproperties.HideExcavationWalls = False Then
            ' Wall piles, foundations, train tracks and buildings are drawn with no stage activity
            ' test once their category is visible.
            For i = 0 To Wallpiles.Count - 1
                'conditions for acrtivating stage
                Wallpiles(i).renderGraphics_Pre()

            Next
        End If
        ' 3D FOUNDATIONS
        If Project3D.FEM3D_modelproperties.HideFoundations = False Then
            For i = 0 To foundations.Count - 1
                'conditions for acrtivating stage

                foundations(i).renderGraphics_Pre()

            Next
        End If
        ' 3D piles
        For i = 0 To piles.Count - 1
            'conditions for acrtivating stage
            If piles(i).isActive(stg) Then
                ' Piles have no hide switch and are filtered only by stage activity.
                piles(i).renderGraphics_Pre()
            End If
        Next
        '3D TUNNEL LININGS
        If Project3D.FEM3D_modelproperties.HideTunnelLinings = False Then
            For i = 0 To TunnelLinings.Count - 1
                'conditions for acrtivating stage
                If TunnelLinings(i).isActive(stg) Then
                    TunnelLinings(i).renderGraphics_Pre()
                End If
            Next
        End If
        '3D BOLTS
        If Project3D.FEM3D_modelproperties.HideBolts = False Then
            For i = 0 To Bolts.Count - 1
                'conditions for acrtivating stage
                If Bolts(i).IsActive(stg) Then
                    Bolts(i).renderGraphics_Pre()
                End If
            Next
        End If
        '3D TRAIN TRACKS
        If Project3D.FEM3D_modelproperties.HideTrainTracks = False Then
            For i = 0 To TrainTracks.Count - 1
                'conditions for acrtivating stage

                TrainTracks(i).renderGraphics_Pre()

            Next
        End If
        ' 3D BUILDINGS
        If Project3D.FEM3D_modelproperties.HideBuildings = False Then
            For i = 0 To buildings.Count - 1
                'conditions for acrtivating stage

                buildings(i).renderGraphics_Pre()

            Next
        End If

        'rendering soil zones
        For sz = 0 To soilzones.Count - 1
            soilzones(sz).renderGraphics(stg)
        Next
        'rendering external loads
        If project.FEM3D_modelproperties.HidePlaneLoadsSoil = False Then
            ' The single HidePlaneLoadsSoil switch governs plane, linear and point soil loads
            ' alike, and each load is drawn only if it is active at the stage.
            For iload = 0 To planeLoadsSoil.Count - 1
                If planeLoadsSoil(iload).isActive(stg) Then planeLoadsSoil(iload).renderGraphics()
            Next

            For iload = 0 To LinearLoadsSoil.Count - 1
                If LinearLoadsSoil(iload).isActive(stg) Then LinearLoadsSoil(iload).renderGraphics()
            Next
            For iload = 0 To pointLoadsSoil.Count - 1
                If pointLoadsSoil(iload).isActive(stg) Then pointLoadsSoil(iload).renderGraphics()
            Next


        End If
        'rendering watertable
        If project.FEM3D_modelproperties.HideWaterTable = False Then
            ' Same guard as in the update pass: no water surface is drawn for a stage past the
            ' last defined one.
            If WaterSurfaces.Count - 1 >= stg Then
                WaterSurfaces(stg).renderGraphicsOpacity()
            End If

        End If

        'rendering soil layers
        If project.FEM3D_modelproperties.HideSoil = False Then
            ' The stage surface is drawn whenever soil is visible, while the layers also need
            ' HideLayers to be False.
            StageSurfaces(stg).renderGraphics()
            'stage surface
            If project.FEM3D_modelproperties.HideLayers = False Then
                For i = 0 To soilLayers.Count - 1
                    soilLayers(i).renderGraphics()
                Next
            End If

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the mesh-view buffers for stage stg: it resolves soil-zone colours, refills the
    ''' soil render list, then refreshes the water table, loads, volumes and structural members.
    ''' render3DFEMmesh draws graphicObjects3dSoil_mesh exactly as built here, so this must run
    ''' again whenever the stage, element activity or soil zones change.
    ''' </summary>
    Public Sub update3DFEMmesh(ByRef stg As Integer)
        'update 3d FEM mesh for 

        Dim hassoilcolors(soilElements.Count - 1) As Boolean
        ' Parallel per-element arrays indexed by eleId - 1; hassoilcolors starts all False, and a
        ' soilcolors entry is used only where its flag is True.
        Dim soilcolors(soilElements.Count - 1) As Color

        'update colors for soil zones
        Update3DFEMmesh_soilzones(hassoilcolors, soilcolors, stg)

        'update 3DFEM model
        graphicObjects3dSoil_mesh.Clear()
        ' Both lists are cleared and refilled together, so entry k of
        ' graphicObjects3dSoil_mesh_IsSoilZone always tells whether entry k of
        ' graphicObjects3dSoil_mesh took a soil-zone colour.
        graphicObjects3dSoil_mesh_IsSoilZone.Clear()
        ' Only active elements are added, so list positions do not follow element indices: if
        ' elements 0 and 2 are active and 1 is not, element 2 becomes entry 1.
        For i = 0 To soilElements.Count - 1

            If soilElements(i).Active(stg) Then
                ' A zone colour replaces the element's own material colour; otherwise matId + 1
                ' selects the element's entry in project.Soils.
                If hassoilcolors(i) = True Then
                    graphicObjects3dSoil_mesh.Add(soilElements(i).renderObject(soilcolors(i)))
                    graphicObjects3dSoil_mesh_IsSoilZone.Add(True)
                Else
                    graphicObjects3dSoil_mesh.Add(soilElements(i).renderObject(project.Soils(soilElements(i).matId + 1).Color))
                    graphicObjects3dSoil_mesh_IsSoilZone.Add(False)
                End If
            End If
        Next
        'update graphics watertable
        If WaterSurfaces.Count - 1 >= stg Then
            WaterSurfaces(stg).updateGraphics(Color.Aqua, 0)
        End If
        For iload = 0 To planeLoadsSoil.Count - 1
            planeLoadsSoil(iload).updateGraphics(ArrowTh, LoadScale, stg, Color.Red)
        Next
        For iload = 0 To LinearLoadsSoil.Count - 1
            LinearLoadsSoil(iload).updateGraphics(ArrowTh, LoadScale, stg, Color.Red)
        Next
        For iload = 0 To pointLoadsSoil.Count - 1
            pointLoadsSoil(iload).updateGraphics(ArrowTh, LoadScale, stg, Color.Red)
        Next
        'water generated loads
        For iload = 0 To soilSurfaceLoadsWater.Count - 1
            ' Water-generated surface loads are rebuilt in sky blue without an activity test; the
            ' render pass filters them by stage.
            soilSurfaceLoadsWater(iload).updateGraphics(ArrowTh, LoadScale, stg, Color.SkyBlue)
        Next
        'volumes
        For ivol = 0 To arb_Volumes.Count - 1
            If arb_Volumes(ivol).isActive(stg) Then
                arb_Volumes(ivol).updateGraphics_Mesh()
            End If
        Next
        ' 3D SLAB (that defines excaztion walls)

        For i = 0 To walls.Count - 1
            'conditions for acrtivating stage
            If walls(i).isActive(stg) Then
                ' Walls, slabs, foundations, tunnel linings and buildings get the stage and the
                ' extrudeView setting for their mesh geometry, while beam-like members rebuild
                ' without either.
                walls(i).updateGraphics_Mesh(stg, project.FEM3D_modelproperties.extrudeView)
                walls(i).updateGraphics_Mesh_Loads(ArrowTh, LoadScale, stg)
            End If
        Next
        ' 3D WALER GENERIC BEAMS

        For i = 0 To walers.Count - 1
            'conditions for acrtivating stage
            If walers(i).isActive(stg) Then
                walers(i).updateGraphics_Mesh()
            End If
        Next
        ' 3D STRUTS GENERIC BEAMS

        For i = 0 To struts.Count - 1
            'conditions for acrtivating stage
            If struts(i).isActive(stg) Then
                struts(i).updateGraphics_Mesh()
            End If
        Next
        ' 3D SLAB


        For i = 0 To slabs.Count - 1
            'conditions for acrtivating stage
            If slabs(i).isActive(stg) Then
                slabs(i).updateGraphics_Mesh(stg, project.FEM3D_modelproperties.extrudeView)
                slabs(i).updateGraphics_Mesh_Loads(ArrowTh, LoadScale, stg)
            End If
        Next
        'Anchors
        For i = 0 To Anchors.Count - 1
            'conditions for acrtivating stage
            If Anchors(i).isActive(stg) Then
                Anchors(i).updateGraphics_Mesh()
            End If
        Next
        ' 3D TIEBACKS
        For i = 0 To Tiebacks.Count - 1
            'conditions for acrtivating stage
            If Tiebacks(i).IsActive(stg) Then
                Tiebacks(i).updateGraphics_Mesh()
            End If
        Next
        ' 3D Wallpiles (that defines excaztion walls)
        For i = 0 To Wallpiles.Count - 1
            'conditions for acrtivating stage
            Wallpiles(i).updateGraphics_Mesh()

        Next
        '3D FOUNDATIONS
        For i = 0 To foundations.Count - 1
            'conditions for acrtivating stage

            foundations(i).updateGraphics_Mesh(stg, project.FEM3D_modelproperties.extrudeView)

        Next
        '3D STRUCTURAL PILES
        For i = 0 To piles.Count - 1
            ' Piles, wall piles, foundations and train tracks are rebuilt whatever their stage
            ' activity.
            piles(i).updateGraphics_Mesh()
        Next
        '3D TUNNEL LININGS
        For i = 0 To TunnelLinings.Count - 1
            'conditions for acrtivating stage
            If TunnelLinings(i).isActive(stg) Then
                TunnelLinings(i).updateGraphics_Mesh(stg, project.FEM3D_modelproperties.extrudeView)
            End If
        Next
        '3D BOLTS
        For i = 0 To Bolts.Count - 1
            'conditions for acrtivating stage
            If Bolts(i).IsActive(stg) Then
                Bolts(i).updateGraphics_Mesh()
            End If
        Next
        '3D TRAIN TRACKS
        For i = 0 To TrainTracks.Count - 1
            'conditions for acrtivating stage


            TrainTracks(i).updateGraphics_Mesh()

        Next
        For i = 0 To buildings.Count - 1
            'conditions for acrtivating stage
            If buildings(i).isActive(stg) Then
                buildings(i).updateGraphics_Mesh(stg, project.FEM3D_modelproperties.extrudeView)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Colour overload: for each soil zone whose material changes at stage stg, marks every element
    ''' of the zone's volume and stores the colour of the replacement material, taken from
    ''' project.Soils indexed directly by MatIdChange(stg). Zones are applied in list order, so
    ''' where zones share an element the last one wins. Element ids are 1-based (eleId 12 writes
    ''' index 11), so both arrays need one slot per soil element; elements in no changing zone are
    ''' left as they were.
    ''' </summary>
    Public Sub Update3DFEMmesh_soilzones(ByRef hassoilcolors() As Boolean, ByRef soilcolors() As Color, ByRef stg As Integer)


        'update for soil zases (tag the volume element defined inside that soil region)
        For i = 0 To soilzones.Count - 1
            If soilzones(i).MatChange(stg) Then
                For j = 0 To soilzones(i).volume.volumeElements.Count - 1
                    hassoilcolors(soilzones(i).volume.volumeElements(j).eleId - 1) = True
                    soilcolors(soilzones(i).volume.volumeElements(j).eleId - 1) = project.Soils(soilzones(i).MatIdChange(stg)).Color
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Integer overload with the same tagging rule, but it records the replacement material id
    ''' instead of a colour; the compiler picks this version when the second array is Integer().
    ''' </summary>
    Public Sub Update3DFEMmesh_soilzones(ByRef hassoilcolors() As Boolean, ByRef soilids() As Integer, ByRef stg As Integer)

        'update for soil zases (tag the volume element defined inside that soil region)
        For i = 0 To soilzones.Count - 1
            If soilzones(i).MatChange(stg) Then
                For j = 0 To soilzones(i).volume.volumeElements.Count - 1
                    hassoilcolors(soilzones(i).volume.volumeElements(j).eleId - 1) = True
                    soilids(soilzones(i).volume.volumeElements(j).eleId - 1) = soilzones(i).MatIdChange(stg)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Draws the buffers built by update3DFEMmesh and does not rebuild the soil render list, so a
    ''' new stage shows up only after update3DFEMmesh has run for it.
    ''' </summary>
    Public Sub render3DFEMmesh(ByRef stg As Integer)
        Dim hassoilcolors(soilElements.Count - 1) As Boolean
        Dim soilcolors(soilElements.Count - 1) As Color
        Update3DFEMmesh_soilzones(hassoilcolors, soilcolors, stg)

        For i = 0 To graphicObjects3dSoil_mesh.Count - 1
            ' HideSoil is checked for each object, so with soil hidden the loop still runs but
            ' draws nothing; each object is drawn as a wireframe first, then shaded with lighting.
            If Project3D.FEM3D_modelproperties.HideSoil = False Then
                'note that this will work only on preparation mode and not in the solution mode
                graphicObjects3dSoil_mesh(i).drawWire()
                graphicObjects3dSoil_mesh(i).drawGraphicsLight()
            End If


        Next
        ' Soil loads are drawn here with no stage activity test, unlike the pre-processing pass;
        ' update3DFEMmesh has already rebuilt their buffers for stg.
        If project.FEM3D_modelproperties.HidePlaneLoadsSoil = False Then
            For iload = 0 To planeLoadsSoil.Count - 1
                planeLoadsSoil(iload).renderGraphics()
            Next

            For iload = 0 To LinearLoadsSoil.Count - 1
                LinearLoadsSoil(iload).renderGraphics()
            Next
            For iload = 0 To pointLoadsSoil.Count - 1
                pointLoadsSoil(iload).renderGraphics()
            Next

        End If
        'water generated loads
        For iload = 0 To soilSurfaceLoadsWater.Count - 1
            ' Water-generated loads have no hide switch and are filtered only by activity.
            If soilSurfaceLoadsWater(iload).isActive(stg) Then
                soilSurfaceLoadsWater(iload).renderGraphics()
            End If
        Next
        'volumes
        For ivol = 0 To arb_Volumes.Count - 1
            If arb_Volumes(ivol).isActive(stg) Then
                arb_Volumes(ivol).renderGraphics_Mesh()
            End If
        Next
        ' 3D SLAB (that defines excaztion walls)
        If Project3D.FEM3D_modelproperties.HideExcavationWalls = False Then
            For i = 0 To walls.Count - 1
                'conditions for acrtivating stage
                If walls(i).isActive(stg) Then
                    walls(i).renderGraphics_Mesh()
                    walls(i).renderGraphics_Mesh_Loads(stg)
                End If
            Next
        End If
        ' 3D WALER GENERIC BEAMS
        If Project3D.FEM3D_modelproperties.HideExcavationWalers = False Then
            For i = 0 To walers.Count - 1
                'conditions for acrtivating stage
                If walers(i).isActive(stg) Then
                    walers(i).renderGraphics_Mesh()
                End If
            Next
        End If

        ' 3D STRUTS GENERIC BEAMS
        If Project3D.FEM3D_modelproperties.HideExcavationStruts = False Then
            For i = 0 To struts.Count - 1
                'conditions for acrtivating stage
                If struts(i).isActive(stg) Then
                    struts(i).renderGraphics_Mesh()
                End If
            Next
        End If


        ' 3D SLAB
        If Project3D.FEM3D_modelproperties.HideExcavationSlabs = False Then
            For i = 0 To slabs.Count - 1
                'conditions for acrtivating stage
                If slabs(i).isActive(stg) Then
                    slabs(i).renderGraphics_Mesh()
                    slabs(i).renderGraphics_Mesh_Loads(stg)
                End If
            Next
        End If

        'Anchors
        If Project3D.FEM3D_modelproperties.HideExcavationAnchors = False Then
            For i = 0 To Anchors.Count - 1
                'conditions for acrtivating stage
                If Anchors(i).isActive(stg) Then
                    Anchors(i).renderGraphics_Mesh()
                End If
            Next
        End If
        ' 3D TIEBACKS
        If Project3D.FEM3D_modelproperties.HideExcavationAnchors = False Then
            ' Tiebacks again follow the anchors' hide switch.
            For i = 0 To Tiebacks.Count - 1
                'conditions for acrtivating stage
                If Tiebacks(i).IsActive(stg) Then
                    Tiebacks(i).renderGraphics_Mesh()
                End If
            Next
        End If
        ' 3D Wallpiles (that defines excaztion walls)
        If Project3D.FEM3D_modelproperties.HideExcavationWalls = False Then
            ' Wall piles, foundations and train tracks are drawn whenever their category is
            ' visible, with no activity test.
            For i = 0 To Wallpiles.Count - 1
                'conditions for acrtivating stage


                Wallpiles(i).renderGraphics_Mesh()

            Next
        End If
        ' 3D FOUNDATIONS
        If Project3D.FEM3D_modelproperties.HideFoundations = False Then
            For i = 0 To foundations.Count - 1
                'conditions for acrtivating stage

                foundations(i).renderGraphics_Mesh()

            Next
        End If
        ' 3D STRUCTURAL PILES
        For i = 0 To piles.Count - 1
            'conditions for acrtivating stage
            If piles(i).isActive(stg) Then
                ' Piles have no hide switch in this pass either, only the stage filter.
                piles(i).renderGraphics_Mesh()
            End If
        Next
        '3D TUNNEL LININGS
        If Project3D.FEM3D_modelproperties.HideTunnelLinings = False Then
            For i = 0 To TunnelLinings.Count - 1
                'conditions for acrtivating stage
                If TunnelLinings(i).isActive(stg) Then
                    TunnelLinings(i).renderGraphics_Mesh()
                End If
            Next
        End If
        '3D BOLTS
        If Project3D.FEM3D_modelproperties.HideBolts = False Then
            For i = 0 To Bolts.Count - 1
                'conditions for acrtivating stage
                If Bolts(i).IsActive(stg) Then
                    Bolts(i).renderGraphics_Mesh()
                End If
            Next
        End If
        '3D TRAIN TRACKS
        If Project3D.FEM3D_modelproperties.HideTrainTracks = False Then
            For i = 0 To TrainTracks.Count - 1
                'conditions for acrtivating stage

                TrainTracks(i).renderGraphics_Mesh()

            Next
        End If
        '3D BUILDINGS
        If Project3D.FEM3D_modelproperties.HideBuildings = False Then
            For i = 0 To buildings.Count - 1
                'conditions for acrtivating stage
                If buildings(i).isActive(stg) Then
                    buildings(i).renderGraphics_Mesh()
                End If
            Next
        End If

        ' The water table is drawn last, after all soil and structural objects, with its opacity
        ' rendering.
        If project.FEM3D_modelproperties.HideWaterTable = False Then
            If WaterSurfaces.Count - 1 >= stg Then
                WaterSurfaces(stg).renderGraphicsOpacity()
            End If

        End If
    End Sub
End Class
End Namespace
