' The class gathers one building's structural members into five lists: columns and beams, which
' are beam members, and walls and slabs, which are shell members, plus foundations. Its methods
' forward each meshing, model-building, output, result-import and graphics step to every member of
' each list. Members are added after construction; the two connection methods then compare beam
' end points against member edges and register connection springs. Counters and model objects are
' passed ByRef, so any change one member makes is what the next member receives. Graphics work in
' two phases: an update pass followed by a render pass, which draws walls and slabs before
' columns, beams and foundations.
Imports System.Collections.Generic
Imports System.IO

Namespace DEEPEX2014
Public Class FEbuilding3D
    Public tag As String
    ''' <summary>
    ''' This holds the caller's array itself, not a copy, so a change made through either reference
    ''' is seen by both.
    ''' </summary>
    Public isActive() As Boolean
    Public columns As List(Of FEgenericBeam3D)
    Public beams As List(Of FEgenericBeam3D)
    Public walls As List(Of FEslab3D)
    Public slabs As List(Of FEslab3D)
    Public foundations As List(Of FEfoundation3D)
    
    ''' <summary>
    ''' All five member lists start empty; only the tag and the activity array come from the caller.
    ''' </summary>
    Sub New(ByRef tag As String, ByRef isActive() As Boolean)
        Me.tag = tag
        Me.isActive = isActive
        columns = New List(Of FEgenericBeam3D)
        beams = New List(Of FEgenericBeam3D)
        walls = New List(Of FEslab3D)
        slabs = New List(Of FEslab3D)
        foundations = new list(of FEfoundation3D)
    End Sub
    
    Public Sub addColumn(ByRef column As FEgenericBeam3D)
        Me.columns.Add(column)
    End Sub
    Public Sub addBeams(ByRef beam As FEgenericBeam3D)
        Me.beams.Add(beam)
    End Sub
    
    Public Sub addSlabs(ByRef slab As FEslab3D)
        Me.slabs.Add(slab)
    End Sub
    
    Public Sub addWall(ByRef slab As FEslab3D)
        Me.walls.Add(slab)
    End Sub
    
    Public Sub addFoundation(ByRef foundation As FEfoundation3D)
        Me.foundations.Add(foundation)
    End Sub

    ''' <summary>
    ''' Only the first foundation is consulted, because the loop exits after one pass. With no
    ''' foundations the loop body never runs and the result is the Double default of 0.
    ''' </summary>
    Public Function calculatetop() As Double
        Dim top As Double
        For a = 0 To foundations.Count - 1
            top = foundations(a).calculateTop
            Exit For
        Next
        Return top
    End Function

    'Connections
    Public Sub AddBeamToBeamConnections()
        ' Each unordered pair of beams is tested once, because b2 starts after b1. For three beams
        ' the pairs are (0,1), (0,2) and (1,2). Only beam b1 receives the spring, tagged with b2's
        ' tag.
        For b1 = 0 To beams.Count - 1
            For b2 = b1 + 1 To beams.Count - 1
                ' The start point is tested first, and the end point only if the start misses, so
                ' a pair gets at most one registration even when both ends touch. All six spring
                ' values are 9000000.
                If beams(b1).PointOnEdges(beams(b2).xs, beams(b2).ys, beams(b2).zs) Then
                    beams(b1).addBeamToBeamConnectionSprings(beams(b2).tag, 9000000, 9000000, 9000000, 9000000, 9000000, 9000000)
                ElseIf beams(b1).PointOnEdges(beams(b2).xf, beams(b2).yf, beams(b2).zf) Then
                    beams(b1).addBeamToBeamConnectionSprings(beams(b2).tag, 9000000, 9000000, 9000000, 9000000, 9000000, 9000000)
                End If
            Next
        Next
    End Sub
    
    Public Sub AddBeamToColumnConnections()
        ' Every column is tested against every beam, using the same start-then-end rule. The
        ' column records the spring through the same beam-to-beam method, keyed by the beam's tag.
        For c = 0 To columns.Count - 1
            For b = 0 To beams.Count - 1
                If columns(c).PointOnEdges(beams(b).xs, beams(b).ys, beams(b).zs) Then
                    columns(c).addBeamToBeamConnectionSprings(beams(b).tag, 9000000, 9000000, 9000000, 9000000, 9000000, 9000000)
                ElseIf columns(c).PointOnEdges(beams(b).xf, beams(b).yf, beams(b).zf) Then
                    columns(c).addBeamToBeamConnectionSprings(beams(b).tag, 9000000, 9000000, 9000000, 9000000, 9000000, 9000000)
                End If
            Next
        Next
    End Sub
    
    'Searching
    '-----------------------------------------------------
    Public Function hasTag(ByRef tag As String) As Boolean
        'Look for tag in the current structure
        If Me.tag = tag Then Return True
        ' The search runs in a fixed order: the building's own tag, then columns, beams, walls and
        ' slabs by plain equality. Foundations are asked through their own hasTag. The first match
        ' returns True; an empty building matches only its own tag.
        For a = 0 To columns.Count - 1
            If columns(a).tag = tag Then Return True
        Next
        For a = 0 To beams.Count - 1
            If beams(a).tag = tag Then Return True
        Next
        For a = 0 To walls.Count - 1
            If walls(a).tag = tag Then Return True
        Next
        For a = 0 To slabs.Count - 1
            If slabs(a).tag = tag Then Return True
        Next

        For a = 0 To foundations.Count - 1
            If foundations(a).hasTag(tag) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' With no declared return type the result is an Object. The search order is the same as
    ''' hasTag, except that the building's own tag is not checked. A foundation is queried with
    ''' getComponent only after its hasTag succeeds. When nothing matches, the boxed Integer 0 comes
    ''' back rather than Nothing, so callers must check the type of the result.
    ''' </summary>
    Public Function getComponent(ByRef tag As String)
        For a = 0 To columns.Count - 1
            If columns(a).tag = tag Then Return columns(a)
        Next
        For a = 0 To beams.Count - 1
            If beams(a).tag = tag Then Return beams(a)
        Next
        For a = 0 To walls.Count - 1
            If walls(a).tag = tag Then Return walls(a)
        Next
        For a = 0 To slabs.Count - 1
            If slabs(a).tag = tag Then Return slabs(a)
        Next

        For a = 0 To foundations.Count - 1
            If foundations(a).hasTag(tag) Then Return foundations(a).getComponent(tag)
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Only the slabs list is searched, not the walls, even though both hold FEslab3D. The first
    ''' slab whose tag matches is returned, and Nothing is returned when none match.
    ''' </summary>
    Public Function getSlab3DFromTAG(ByRef TAG_TO_MATCH As String) As FEslab3D
        For Each Slab In Me.slabs
            If Slab.tag = TAG_TO_MATCH Then Return Slab
        Next
        Return Nothing
    End Function
    '----------------------------------------------------------------------------
    'BRIDGE TO FEM3D
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        ' The same Gmsh3D object goes to every member in storage order: columns, beams, walls,
        ' slabs, foundations.
        For a = 0 To columns.Count - 1
            columns(a).addMesh(mesh3d)
        Next
        For a = 0 To beams.Count - 1
            beams(a).addMesh(mesh3d)
        Next
        For a = 0 To walls.Count - 1
            walls(a).addMesh(mesh3d)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).addMesh(mesh3d)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).addMesh(mesh3d)
        Next
    End Sub
    ''' <summary>
    ''' Nodes, NodeId and EleId are shared ByRef across all members. Each member starts from
    ''' whatever counter values the previous member left, so the loop order decides which ids each
    ''' member family receives.
    ''' </summary>
    Public Sub constructModel(ByRef mesh3D As gmsh3D, ByRef Nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        For a = 0 To columns.Count - 1
            columns(a).ConstructModel(mesh3D, Nodes, NodeId, EleId, geotol)
        Next
        For a = 0 To beams.Count - 1
            beams(a).ConstructModel(mesh3D, Nodes, NodeId, EleId, geotol)
        Next
        For a = 0 To walls.Count - 1
            walls(a).ConstructModel(mesh3D, Nodes, NodeId, EleId, geotol)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).ConstructModel(mesh3D, Nodes, NodeId, EleId, geotol)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).ConstructModel(mesh3D, Nodes, NodeId, EleId, geotol)
        Next
    End Sub
    ''' <summary>
    ''' Members get the same element counter in the same order as constructModel, so any change to
    ''' that order also changes the ids assigned.
    ''' </summary>
    Friend Sub ConstructInterfaces(ByRef System As systematicFEMmodel3D, ByRef eleid As Integer)
        For a = 0 To columns.Count - 1
            columns(a).ConstructInterfaces(System, eleid)
        Next
        For a = 0 To beams.Count - 1
            beams(a).ConstructInterfaces(System, eleid)
        Next
        For a = 0 To walls.Count - 1
            walls(a).ConstructInterfaces(System, eleid)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).ConstructInterfaces(System, eleid)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).ConstructInterfaces(System, eleid)
        Next
    End Sub
    ''' <summary>
    ''' Only walls, slabs and foundations are asked to locate soil interfaces; columns and beams are
    ''' skipped.
    ''' </summary>
    Friend Sub locateSoilInterface(ByRef system As systematicFEMmodel3D)
        For a = 0 To walls.Count - 1
            walls(a).locateSoilInterface(system)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).locateSoilInterface(system)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).locateSoilInterface(system)
        Next
    End Sub
    ''' <summary>
    ''' The stage count is passed to walls, slabs and foundations only; columns and beams are not
    ''' called here.
    ''' </summary>
    Public Sub defineActivity(ByRef nstages As Integer)
        For a = 0 To walls.Count - 1
            walls(a).defineActivity(nstages)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).defineActivity(nstages)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).defineActivity(nstages)
        Next
    End Sub
    Public Sub record(ByRef outputfile As System.IO.StreamWriter)
        For a = 0 To columns.Count - 1
            outputfile.WriteLine("//*// Building Column " & columns(a).tag)
            columns(a).record(outputfile)
        Next
        For a = 0 To beams.Count - 1
            outputfile.WriteLine("//*// Building beam " & beams(a).tag)
            beams(a).record(outputfile)
        Next
        For a = 0 To walls.Count - 1
            walls(a).record(outputfile)
        Next
        For a = 0 To slabs.Count - 1
            outputfile.WriteLine("//*// Building beam " & slabs(a).tag)
            slabs(a).record(outputfile)
        Next
        For a = 0 To foundations.Count - 1
            outputfile.WriteLine("//*// Building foundations " & foundations(a).tag)
            foundations(a).record(outputfile)
        Next
    End Sub
    ''' <summary>
    ''' The interface records are written in the same member order as record, but with no marker
    ''' lines.
    ''' </summary>
    Friend Sub recordInterfaces(ByRef outputfile As System.IO.StreamWriter)
        For a = 0 To columns.Count - 1
            columns(a).recordInterfaces(outputfile)
        Next
        For a = 0 To beams.Count - 1
            beams(a).recordInterfaces(outputfile)
        Next
        For a = 0 To walls.Count - 1
            walls(a).recordInterfaces(outputfile)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).recordInterfaces(outputfile)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).recordInterfaces(outputfile)
        Next
    End Sub
    ''' <summary>
    ''' The same stage number and the disablestruct flag are handed unchanged to every member of all
    ''' five lists.
    ''' </summary>
    Public Sub recordStage(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        For a = 0 To columns.Count - 1
            columns(a).recordStage(outputfile, stg, disablestruct)
        Next
        For a = 0 To beams.Count - 1
            beams(a).recordStage(outputfile, stg, disablestruct)
        Next
        For a = 0 To walls.Count - 1
            walls(a).recordStage(outputfile, stg, disablestruct)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).recordStage(outputfile, stg, disablestruct)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).recordStage(outputfile, stg, disablestruct)
        Next
    End Sub
    ''' <summary>
    ''' This overload hands one shared stress table to every member for the given stage, in the
    ''' usual member order.
    ''' </summary>
    Public Sub Import(ByRef stresses(,) As Double, ByRef stg As Integer)
        For a = 0 To columns.Count - 1
            columns(a).Import(stresses, stg)
        Next
        For a = 0 To beams.Count - 1
            beams(a).Import(stresses, stg)
        Next
        For a = 0 To walls.Count - 1
            walls(a).Import(stresses, stg)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).Import(stresses, stg)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).Import(stresses, stg)
        Next
    End Sub
    
    ''' <summary>
    ''' This overload passes only the stage number, with no stress table.
    ''' </summary>
    Public Sub Import(ByRef stg As Integer)
        For a = 0 To columns.Count - 1
            columns(a).Import(stg)
        Next
        For a = 0 To beams.Count - 1
            beams(a).Import(stg)
        Next
        For a = 0 To walls.Count - 1
            walls(a).Import(stg)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).Import(stg)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).Import(stg)
        Next
    End Sub

    ''' <summary>
    ''' One EulerBeamResults3D object is passed to columns, beams and foundations in turn. Walls and
    ''' slabs are not involved; foundations use their adjustMinMaxbeams entry point instead.
    ''' </summary>
    Public Sub adjustMinMaxbeams(ByRef beamResults As EulerBeamResults3D)
        For a = 0 To columns.Count - 1
            columns(a).adjustMinMax(beamResults)
        Next
        For a = 0 To beams.Count - 1
            beams(a).adjustMinMax(beamResults)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).adjustMinMaxbeams(beamResults)
        Next
    End Sub

    ''' <summary>
    ''' The shell counterpart of adjustMinMaxbeams covers walls, slabs and foundations, all sharing
    ''' one coordinator.
    ''' </summary>
    Public Sub adjustMinMaxShells(shellResultsCoordinator As shellResultsCoordinator)

        For a = 0 To walls.Count - 1
            walls(a).adjustMinMax(shellResultsCoordinator)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).adjustMinMax(shellResultsCoordinator)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).adjustMinMaxShells(ShellResultsCoordinator)
        Next
    End Sub
    '------------------------------------------------------------------
    'SHOWING IN DEEPEX2014
    Public Sub updateGraphics_Pre()
        ' The update runs in storage order over all five lists, while renderGraphics_Pre draws in
        ' its own order.
        For a = 0 To columns.Count - 1
            columns(a).updateGraphics_Pre()
        Next
        For a = 0 To beams.Count - 1
            beams(a).updateGraphics_Pre()
        Next
        For a = 0 To walls.Count - 1
            walls(a).updateGraphics_Pre()
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).updateGraphics_Pre()
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).updateGraphics_Pre()
        Next
    End Sub
    ''' <summary>
    ''' Walls and slabs are drawn first, then columns, beams and foundations.
    ''' </summary>
    Public Sub renderGraphics_Pre()
        For a = 0 To walls.Count - 1
            walls(a).renderGraphics_Pre()
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).renderGraphics_Pre()
        Next
        For a = 0 To columns.Count - 1
            columns(a).renderGraphics_Pre()
        Next
        For a = 0 To beams.Count - 1
            beams(a).renderGraphics_Pre()
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).renderGraphics_Pre()
        Next
    End Sub
    ''' <summary>
    ''' Columns and beams take no arguments here. The stage and extrudeView values reach only walls,
    ''' slabs and foundations.
    ''' </summary>
    Public Sub updateGraphics_Mesh(ByRef stg As Integer, ByRef extrudeView As Boolean)
        For a = 0 To columns.Count - 1
            columns(a).updateGraphics_Mesh()
        Next
        For a = 0 To beams.Count - 1
            beams(a).updateGraphics_Mesh()
        Next
        For a = 0 To walls.Count - 1
            walls(a).updateGraphics_Mesh(stg, extrudeView)
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).updateGraphics_Mesh(stg, extrudeView)
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).updateGraphics_Mesh(stg, extrudeView)
        Next
    End Sub
    ''' <summary>
    ''' The drawing order matches renderGraphics_Pre: shells first, then columns, beams and
    ''' foundations.
    ''' </summary>
    Public Sub renderGraphics_Mesh()
        For a = 0 To walls.Count - 1
            walls(a).renderGraphics_Mesh()
        Next
        For a = 0 To slabs.Count - 1
            slabs(a).renderGraphics_Mesh()
        Next
        For a = 0 To columns.Count - 1
            columns(a).renderGraphics_Mesh()
        Next
        For a = 0 To beams.Count - 1
            beams(a).renderGraphics_Mesh()
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).renderGraphics_Mesh()
        Next
    End Sub

    ''' <summary>
    ''' Columns, beams, walls and slabs are updated only when their own isActive array is true at
    ''' index stg, so stg must lie within each member's array. Foundations are always called and
    ''' receive stg and the model itself.
    ''' </summary>
    Friend Sub updateGraphics_Post(ByRef stg As Integer, ByRef system As systematicFEMmodel3D)
        For a = 0 To columns.Count - 1
            If columns(a).isActive(stg) Then
                ' beamFEMresults is read through the type name, so one value applies to every beam
                ' member. At -1, beam members fall back to their mesh graphics instead of result
                ' graphics.
                If systematicFEMmodel3D.beamFEMresults = -1 Then
                    columns(a).updateGraphics_Mesh()
                Else
                    columns(a).updateGraphics_Post(system.beamResults, systematicFEMmodel3D.beamFEMresults, system.ShowDeform, system.DeformScale)
                End If
            End If
        Next
        For a = 0 To beams.Count - 1
            If beams(a).isActive(stg) Then
                If systematicFEMmodel3D.beamFEMresults = -1 Then
                    beams(a).updateGraphics_Mesh()
                Else
                    beams(a).updateGraphics_Post(system.beamResults, systematicFEMmodel3D.beamFEMresults, system.ShowDeform, system.DeformScale)
                End If
            End If
        Next
        For a = 0 To walls.Count - 1
            If walls(a).isActive(stg) Then
                ' The extrude setting comes from the project's FEM3D model properties rather than
                ' from a parameter.
                walls(a).updateGraphics_Post(stg, system.project.FEM3D_modelproperties.extrudeView, systematicFEMmodel3D.SlabFEMresults, system.ShellResultsCoordinator, system.ShowDeform, system.DeformScale)
            End If
        Next
        For a = 0 To slabs.Count - 1
            If slabs(a).isActive(stg) Then
                slabs(a).updateGraphics_Post(stg, system.project.FEM3D_modelproperties.extrudeView, systematicFEMmodel3D.SlabFEMresults, system.ShellResultsCoordinator, system.ShowDeform, system.DeformScale)
            End If
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).updateGraphics_Post(stg, system)
        Next
    End Sub

    ''' <summary>
    ''' This mirrors updateGraphics_Post: the same isActive(stg) filter and the same -1 fallback to
    ''' mesh rendering. The update and render calls therefore make matching choices for each member,
    ''' with shells drawn before beams.
    ''' </summary>
    Friend Sub renderGraphics_Post(ByRef stg As Integer, ByRef system As systematicFEMmodel3D)
        For a = 0 To walls.Count - 1
            If walls(a).isActive(stg) Then walls(a).renderGraphics_Post()
        Next
        For a = 0 To slabs.Count - 1
            If slabs(a).isActive(stg) Then slabs(a).renderGraphics_Post()
        Next
        For a = 0 To columns.Count - 1
            If columns(a).isActive(stg) Then
                If systematicFEMmodel3D.beamFEMresults = -1 Then
                    columns(a).renderGraphics_Mesh()
                Else
                    columns(a).renderGraphics_Post()
                End If
            End If
        Next
        For a = 0 To beams.Count - 1
            If beams(a).isActive(stg) Then
                If systematicFEMmodel3D.beamFEMresults = -1 Then
                    beams(a).renderGraphics_Mesh()
                Else
                    beams(a).renderGraphics_Post()
                End If
            End If
        Next
        For a = 0 To foundations.Count - 1
            foundations(a).renderGraphics_Post(stg, system)
        Next
    End Sub
End Class
End Namespace
