' Models a base slab as a chain of beam elements between two end points for a finite element
' model, writes its commands to a Tcl-style input file, and reads the solver results back into a
' support's result arrays. Each slab end either ties to a wall, selected by a wall index, or has
' no wall when that index is -1. The calls form a pipeline: CheckForNodesAboveSoil sets the
' above-surface flags that AddinMesh reads; AddinMesh puts the slab underside into the mesh; after
' meshing, FindAddNodes picks the soil nodes on that underside and builds matching slab nodes;
' CreateElements then numbers beams and springs. recordStage writes per-stage activation, loads
' and ties. importDisp and import consume result lines in the same node and element order that
' FindAddNodes and CreateElements set up.
Imports System.IO
Imports DEEPEX2014.MOD_Supports


Namespace DEEPEX2014
Partial Friend Class FEbaseslab
    Inherits FE_Support

    ''' <summary>
    ''' Wall index at the (xo, yo) end and at the (xf, yf) end; -1 means no wall at that end. The
    ''' constructor swaps them whenever it swaps the end points, so each index stays with its own
    ''' end.
    ''' </summary>
    Public wallindex1 As Integer
    Public wallindex2 As Integer

    ''' <summary>
    ''' Indexed by stage number; each stage's value is added to selfweight to form the uniform slab
    ''' load.
    ''' </summary>
    Public wloads() As Double ' wall surcharge load

    Public selfweight As Double ' self-wieght of soil body above slab
    Public E As Double ' elasticity of slab (N/m2)
    Public A As Double ' area of slab section (m2)
    Public I As Double ' moment of inertia of slab section (m4)

    ''' <summary>
    ''' After construction xo is never greater than xf, because the constructor swaps the ends when
    ''' needed.
    ''' </summary>
    Public xo As Double ' slab end point x
    Public yo As Double ' slab end point y
    Public xf As Double ' slab end point x
    Public yf As Double ' slab end point y
    Public L As Double ' slab length
    ''' <summary>
    ''' Half the slab thickness, rounded to 3 decimals; the soil interface is the slab line shifted
    ''' down by this amount.
    ''' </summary>
    Public halfHslab As Double

    ''' <summary>
    ''' Mesh density passed to the mesh for points at the start end (also used for imposed points)
    ''' and at the far end.
    ''' </summary>
    Public meshDensityWall1 As Double
    Public meshDensityWall2 As Double
    ''' <summary>
    ''' Extra points on the slab that the mesh must honour, with duplicates and end points excluded;
    ''' each is dropped down by halfHslab when added to the mesh.
    ''' </summary>
    Public meshimposednodes As New List(Of FENode)

    ''' <summary>
    ''' Slab-side end nodes. They carry the same ids as the entries FindAddNodes adds to the global
    ''' node list, but they are separate objects.
    ''' </summary>
    Public Nodei As FENode
    Public Nodej As FENode

    ''' <summary>
    ''' Wall nodes found at the slab ends; they are set only when that end has a wall.
    ''' </summary>
    Public Nodeiwall As FENode
    Public Nodejwall As FENode

    ''' <summary>
    ''' soilnodes(k) is the soil node under slabnodes(k + 1), since slabnodes also holds Nodei first
    ''' and Nodej last. activateElements relies on this offset of one.
    ''' </summary>
    Public soilnodes As New List(Of FENode)
    Public slabnodes As New List(Of FENode)

    Public slabelements As New List(Of FEbeam)

    ''' <summary>
    ''' Set by CheckForNodesAboveSoil when an end lies above the soil surface; AddinMesh then skips
    ''' meshing that end point.
    ''' </summary>
    Public PointAboveWall1 As Boolean = False
    Public PointAboveWall2 As Boolean = False

    ''' <summary>
    ''' Element ids reserved for end springs, used only by deactivateElements.
    ''' </summary>
    Dim springId1 As Integer
    Dim springId2 As Integer
    ''' <summary>
    ''' Checked in activateConnection: zero writes a dof code of 2 for the wall tie, and any other
    ''' value writes 3, unless a vertical release takes precedence.
    ''' </summary>
    Dim effectivemometconection As Double
    Dim hasverticalRelease As Boolean = False
    Dim ignoresymmetryFixity As Boolean = False

    Dim rigidBaseConnection As Boolean = True

    ''' <summary>
    ''' Coordinates are rounded to TolGeo decimals. The ByRef arguments are only read, never
    ''' assigned.
    ''' </summary>
    Public Sub New(ByRef xo As Double,
                   ByRef yo As Double,
                   ByRef xf As Double,
                   ByRef yf As Double,
                   ByRef Hslab As Double,
                   ByRef E As Double,
                   ByRef A As Double,
                   ByRef I As Double,
                   ByRef wallindex1 As Integer,
                   ByRef wallindex2 As Integer,
                   ByRef TolGeo As Integer,
                   ByRef wloads() As Double,
                   selfweight As Double,
                   effectivemometconection As Double,
                   ReleaseSlabVerticalEnds As Boolean,
                   IgnoreSymmetryFixity As Boolean
                   )
        Me.E = E
        Me.A = A
        Me.I = I

        ' When xf equals xo the Else branch runs and swaps the ends. For example, (5,0)-(2,0)
        ' becomes xo=2, xf=5, and the two wall indices swap as well.
        If xf > xo Then
            ' set point order so the start of the line segment be xo (important for mesh point addition later)
            Me.xo = Math.Round(xo, TolGeo)
            Me.yo = Math.Round(yo, TolGeo)
            Me.xf = Math.Round(xf, TolGeo)
            Me.yf = Math.Round(yf, TolGeo)
            Me.wallindex1 = wallindex1
            Me.wallindex2 = wallindex2
        Else
            Me.xo = Math.Round(xf, TolGeo)
            Me.yo = Math.Round(yf, TolGeo)
            Me.xf = Math.Round(xo, TolGeo)
            Me.yf = Math.Round(yo, TolGeo)
            Me.wallindex1 = wallindex2
            Me.wallindex2 = wallindex1
        End If

        ' Example: Hslab 0.6 gives 0.3, so a slab at y = -4 meets the soil at y = -4.3.
        Me.halfHslab = Math.Round(Hslab / 2, 3)

        Me.wloads = wloads
        Me.selfweight = selfweight

        ' Computed from the rounded, reordered end points.
        Me.L = Math.Sqrt((Me.xo - Me.xf) ^ 2 + (Me.yo - Me.yf) ^ 2)

        Me.effectivemometconection = effectivemometconection

        Me.hasverticalRelease = ReleaseSlabVerticalEnds
        Me.ignoresymmetryFixity = IgnoreSymmetryFixity
    End Sub

    Public Overrides Function getwallindex1()

        Return Me.wallindex1

    End Function

    Public Overrides Function getwallindex2()

        Return Me.wallindex2

    End Function

    Public Overrides Function getxo()

        Return Me.xo

    End Function

    Public Overrides Function getxf()

        Return Me.xf

    End Function

    Public Overrides Function getyo()

        Return Me.yo

    End Function

    Public Overrides Function getyf()

        Return Me.yf

    End Function

    ''' <summary>
    ''' Compares coordinates at 7 decimals. A point equal to an existing imposed point, or to either
    ''' slab end, is ignored, so each location is stored once.
    ''' </summary>
    Public Overrides Sub addMeshpointOnSlab(x As Double, y As Double)
        Dim i As Integer

        For i = 0 To Me.meshimposednodes.Count - 1
            If Math.Round(x, 7) = Math.Round(Me.meshimposednodes.Item(i).x, 7) Then
                If Math.Round(y, 7) = Math.Round(Me.meshimposednodes.Item(i).y, 7) Then
                    ' dont add point
                    Exit Sub
                End If
            End If
        Next

        If Math.Round(x, 7) = Math.Round(Me.xo, 7) Then
            If Math.Round(y, 7) = Math.Round(Me.yo, 7) Then
                ' dont add point
                Exit Sub
            End If
        End If

        If Math.Round(x, 7) = Math.Round(Me.xf, 7) Then
            If Math.Round(y, 7) = Math.Round(Me.yf, 7) Then
                ' dont add point
                Exit Sub
            End If
        End If

        Me.meshimposednodes.Add(New FENode(0, x, y, 3))

    End Sub

    ''' <summary>
    ''' Matches slab nodes at 6 decimals and returns the first match. With no match, a message box
    ''' is shown and the function ends without a Return, yielding Nothing.
    ''' </summary>
    Public Overrides Function getNode(xo As Double, yo As Double)
        Dim i As Integer

        For i = 0 To Me.slabnodes.Count - 1
            If Math.Round(Me.slabnodes.Item(i).x, 6) = Math.Round(xo, 6) And Math.Round(Me.slabnodes.Item(i).y, 6) = Math.Round(yo, 6) Then
                Return slabnodes.Item(i)
            End If
        Next
        MsgBox("node not on slab support !!!")
    End Function

    ''' <summary>
    ''' Needs CheckForNodesAboveSoil to run first so the PointAboveWall flags are set. End points
    ''' are added only for ends with a wall that lie below the surface, and the handling depends on
    ''' the wall type code, 0 or 1. Any other code adds nothing for that end.
    ''' </summary>
    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        Dim i As Integer

        'adds the segments of the slab in the mesh

        Dim p1, p2, p3, p4 As Integer

        'add the end nodes of the slab (one could be adding a node on wall )
        If Me.wallindex1 > -1 And Not Me.PointAboveWall1 Then
            ' getWalltype is called again in the ElseIf, so it is evaluated up to twice per end.
            If Me.getWalltype(Me.wallindex1, walls, gravitywalls) = 0 Then
                p1 = mesh.CheckIfExistingElseNewPoint(Me.xo, Me.yo, meshDensityWall1, True)
                mesh.AdjustSegmentsDuetoSoleNode(p1)
            ElseIf Me.getWalltype(Me.wallindex1, walls, gravitywalls) = 1 Then
                p1 = mesh.CheckIfExistingElseNewPoint(Me.xo, Me.yo, meshDensityWall1, True)
                mesh.addSoleNode(p1)
            End If
        End If
        If Me.wallindex2 > -1 And Not Me.PointAboveWall2 Then
            If Me.getWalltype(Me.wallindex2, walls, gravitywalls) = 0 Then
                p2 = mesh.CheckIfExistingElseNewPoint(Me.xf, Me.yf, meshDensityWall2, True)
                mesh.AdjustSegmentsDuetoSoleNode(p2)
            ElseIf Me.getWalltype(Me.wallindex2, walls, gravitywalls) = 1 Then
                p2 = mesh.CheckIfExistingElseNewPoint(Me.xf, Me.yf, meshDensityWall2, True)
                mesh.addSoleNode(p2)
            End If
        End If


        ' The slab-soil interface segment runs between the two end points lowered by halfHslab.
        ' For ends (0,-4) and (10,-4) with halfHslab 0.3, the segment is (0,-4.3)-(10,-4.3),
        ' rounded to 5 decimals.
        p3 = mesh.CheckIfExistingElseNewPoint(Me.xo, Math.Round(Me.yo - Me.halfHslab, 5), meshDensityWall1, True)
        p4 = mesh.CheckIfExistingElseNewPoint(Me.xf, Math.Round(Me.yf - Me.halfHslab, 5), meshDensityWall2, True)
        mesh.addsegment(New MeshSegment(mesh.points(p3), mesh.points(p4)))

        'add segments of meshimposed points
        For i = 0 To Me.meshimposednodes.Count - 1
            ' Each imposed point is lowered onto the interface line, so the mesh gets a node there
            ' that FindAddNodes can later pick up as a soil node.
            p3 = mesh.CheckIfExistingElseNewPoint(Me.meshimposednodes.Item(i).x, Math.Round(Me.meshimposednodes.Item(i).y - Me.halfHslab, 5), meshDensityWall1, True)
            mesh.AdjustSegmentsDuetoSoleNode(p3)
        Next

    End Sub

    ''' <summary>
    ''' Tests only ends that have a wall. An end above the surface has its coordinates handed to
    ''' that wall's AddComplementaryNodes and is flagged so AddinMesh skips it.
    ''' </summary>
    Public Overrides Sub CheckForNodesAboveSoil(walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), surface As FEsurfaces)

        If Me.wallindex1 > -1 Then
            If surface.isabove(Me.xo, Me.yo, 2) Then
                Me.PointAboveWall1 = True
                Call Me.getWall(Me.wallindex1, walls, gravitywalls).AddComplementaryNodes(Me.xo, Me.yo)
            End If
        End If

        If Me.wallindex2 > -1 Then
            If surface.isabove(Me.xf, Me.yf, 2) Then
                Me.PointAboveWall2 = True
                Call Me.getWall(Me.wallindex2, walls, gravitywalls).AddComplementaryNodes(Me.xf, Me.yf)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Must run after meshing, because the soil nodes are looked up in nodes. Ids are taken from
    ''' nodeid in this order: start end, interior nodes by distance from (xo, yo), far end. nodeid
    ''' is left pointing to the next free id.
    ''' </summary>
    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))

        'adds the nodes on the slab support and the endpoints of the slab support and the endpoints of the wall that reside to the slab
        ' add the nodes as active, deactivate them mentally (not in the model), if not found through the wall check

        Dim i As Integer

        If Me.wallindex1 > -1 Then
            ' The wall's node at the slab end is cast to FENode; activateConnection ties it to
            ' Nodei.
            Me.Nodeiwall = DirectCast(Me.getWall(Me.wallindex1, walls, gravitywalls).getWallNode(Me.xo, Me.yo), FENode)
            Me.Nodei = New FENode(nodeid, Me.xo, Me.yo, 3)
            ' The list receives a new FENode with the same id as Nodei, not Nodei itself.
            nodes.Add(New FENode(nodeid, Me.xo, Me.yo, 3))
            nodeid = nodeid + 1
        Else
            Me.Nodei = New FENode(nodeid, Me.xo, Me.yo, 3)
            nodes.Add(New FENode(nodeid, Me.xo, Me.yo, 3))
            nodeid = nodeid + 1
        End If

        Me.slabnodes.Add(Me.Nodei)

        'find soil node points
        Me.soilnodes.Clear()
        ' Soil nodes strictly between the two underside end points, sorted by distance from (xo,
        ' yo). The ends themselves are excluded because the comparisons are strict.
        Me.soilnodes = Me.getNodesIdLine(Me.xo, Math.Round(Me.yo - Me.halfHslab, 5), Me.xf, Math.Round(Me.yf - Me.halfHslab, 5), nodes)

        For i = 0 To Me.soilnodes.Count - 1
            ' Each interior slab node takes the soil node's x but the start end's y. For a slab at
            ' y = -4, a soil node at (3,-4.3) produces a slab node at (3,-4).
            nodes.Add(New FENode(nodeid, Me.soilnodes.Item(i).x, Me.yo, 3))
            Me.slabnodes.Add(New FENode(nodeid, Me.soilnodes.Item(i).x, Me.yo, 3))
            nodeid = nodeid + 1
        Next

        If Me.wallindex2 > -1 Then
            Me.Nodejwall = DirectCast(Me.getWall(Me.wallindex2, walls, gravitywalls).getWallNode(Me.xf, Me.yf), FENode)
            Me.Nodej = New FENode(nodeid, Me.xf, Me.yf, 3)
            nodes.Add(New FENode(nodeid, Me.xf, Me.yf, 3))
            nodeid = nodeid + 1
        Else
            Me.Nodej = New FENode(nodeid, Me.xf, Me.yf, 3)
            nodes.Add(New FENode(nodeid, Me.xf, Me.yf, 3))
            nodeid = nodeid + 1
        End If

        ' With n soil nodes, slabnodes now holds n + 2 nodes.
        Me.slabnodes.Add(Me.Nodej)

    End Sub

    ''' <summary>
    ''' Builds one beam per consecutive pair of slab nodes, so n + 2 nodes give n + 1 beams. The ids
    ''' of the wall-free end springs are then reserved in start-then-far order. eleid leaves here as
    ''' the next free element id.
    ''' </summary>
    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        Dim i As Integer

        'create the beam elements for each of the GWs

        For i = 0 To Me.slabnodes.Count - 2
            Me.slabelements.Add(New FEbeam(eleid,
                                           Me.slabnodes.Item(i).id,
                                           Me.slabnodes.Item(i + 1).id,
                                           Me.E,
                                           Me.A,
                                           Me.I))
            eleid = eleid + 1
        Next

        ' A spring is reserved only for an end with no wall, and only when symmetry fixity is not
        ' ignored. record, deactivateElements and import use the same test, so the counts stay
        ' aligned.
        If Me.wallindex1 = -1 And Not Me.ignoresymmetryFixity Then
            Me.springId1 = eleid
            eleid = eleid + 1
        End If

        If Me.wallindex2 = -1 And Not Me.ignoresymmetryFixity Then
            Me.springId2 = eleid
            eleid = eleid + 1
        End If

        If Me.rigidBaseConnection Then

        End If

    End Sub

    ''' <summary>
    ''' Writes the beams in creation order, followed by a spring line for each end that
    ''' CreateElements reserved one for.
    ''' </summary>
    Public Overrides Sub record(outputFile As StreamWriter)
        Dim i As Integer

        'write the element information in the TCL file

        For i = 0 To Me.slabelements.Count - 1
            Me.slabelements.Item(i).record(outputFile)
        Next

        If Me.wallindex1 = -1 And Not Me.ignoresymmetryFixity Then
            ' The stiffness terms are 1000 times E*A and E*I. With E = 3e7 and A = 0.5, the first
            ' term is 1.5e10.
            outputFile.WriteLine("ElastoplasticSpring2D " + Me.Nodei.id.ToString + " " + CStr(1000 * Me.E * Me.A) + " " + "0.001" + " " + CStr(1000 * Me.E * Me.I) + " " + "0" + " " + "0" + " " + "0")
        End If

        If Me.wallindex2 = -1 And Not Me.ignoresymmetryFixity Then
            outputFile.WriteLine("ElastoplasticSpring2D " + Me.Nodej.id.ToString + " " + CStr(1000 * Me.E * Me.A) + " " + "0.001" + " " + CStr(1000 * Me.E * Me.I) + " " + "0" + " " + "0" + " " + "0")
        End If


    End Sub

    ''' <summary>
    ''' Deactivates the beams, then the reserved end springs, using the ids stored in springId1 and
    ''' springId2.
    ''' </summary>
    Public Overrides Sub deactivateElements(outputfile As StreamWriter)
        Dim i As Integer

        For i = 0 To Me.slabelements.Count - 1
            Me.slabelements.Item(i).deactivate(outputfile)
        Next

        If Me.wallindex1 = -1 And Not Me.ignoresymmetryFixity Then
            outputfile.WriteLine("EleDeactivate " + Me.springId1.ToString)
        End If

        If Me.wallindex2 = -1 And Not Me.ignoresymmetryFixity Then
            outputfile.WriteLine("EleDeactivate " + Me.springId2.ToString)
        End If

    End Sub

    ''' <summary>
    ''' Ties each end that has a wall to its wall node. A vertical release writes dof code 1 and
    ''' takes precedence over the moment setting; otherwise a zero effectivemometconection writes 2
    ''' and any other value writes 3. stg is not used.
    ''' </summary>
    Sub activateConnection(outputfile As StreamWriter, stg As Integer)

        If Me.wallindex1 <> -1 Then
            If Me.hasverticalRelease Then
                outputfile.WriteLine("equalDof " + Me.Nodeiwall.id.ToString + " " + Me.Nodei.id.ToString + " 1")
            ElseIf Me.effectivemometconection = 0 Then
                outputfile.WriteLine("equalDof " + Me.Nodeiwall.id.ToString + " " + Me.Nodei.id.ToString + " 2")
            Else
                outputfile.WriteLine("equalDof " + Me.Nodeiwall.id.ToString + " " + Me.Nodei.id.ToString + " 3")
            End If
        End If

        If Me.wallindex2 <> -1 Then
            If Me.hasverticalRelease Then
                outputfile.WriteLine("equalDof " + Me.Nodejwall.id.ToString + " " + Me.Nodej.id.ToString + " 1")
            ElseIf Me.effectivemometconection = 0 Then
                outputfile.WriteLine("equalDof " + Me.Nodejwall.id.ToString + " " + Me.Nodej.id.ToString + " 2")
            Else
                outputfile.WriteLine("equalDof " + Me.Nodejwall.id.ToString + " " + Me.Nodej.id.ToString + " 3")
            End If
        End If

    End Sub

    Public Overrides Sub activateElements(outputfile As StreamWriter, stg As Integer)
        Dim i As Integer

        'writes the uniform distributed load in the Tcl file
        If Me.wloads(stg) <> 0 Or Me.selfweight <> 0 Then
            For i = 0 To Me.slabelements.Count - 1
                ' The load is uniform along each beam, with equal start and end values of
                ' wloads(stg) + selfweight. For a wall load of 10 and a self weight of 25, each
                ' line carries 35 35 0 0.
                outputfile.WriteLine("trapezoidload " + Me.slabelements.Item(i).eleid.ToString + " " + CStr(Me.wloads(stg) + Me.selfweight) + " " + CStr(Me.wloads(stg) + Me.selfweight) + " " + "0" + " " + "0")
            Next
        End If


        If Me.rigidBaseConnection Then
            ' Only active soil nodes are tied. Slab node i + 1 lies above soil node i because
            ' FindAddNodes built both lists in the same loop, after Nodei.
            For i = 0 To Me.soilnodes.Count - 1
                If Me.soilnodes.Item(i).active Then
                    outputfile.WriteLine("equalDof " + Me.slabnodes.Item(i + 1).id.ToString + " " + Me.soilnodes.Item(i).id.ToString + " 2")
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' The active flag comes from the base class. An inactive slab writes element and node
    ''' deactivations; an active one writes loads, soil ties and wall ties for stage stg.
    ''' </summary>
    Public Overrides Sub recordStage(outputFile As StreamWriter, ByVal stg As Integer)
        Dim i As Integer


        If Not Me.active Then

            'deactivate the elements
            Me.deactivateElements(outputFile)

            'deactivate the nodes
            For i = 0 To Me.slabnodes.Count - 1
                outputFile.WriteLine("NodeDeactivate " + Me.slabnodes.Item(i).id.ToString)
            Next

        Else

            Me.activateElements(outputFile, stg)

            Me.activateConnection(outputFile, stg)

        End If


    End Sub

    ''' <summary>
    ''' Reads one result line per slab node, in slabnodes order, with three values each.
    ''' Displacements are scaled by convLD and the vertical sign is flipped. After the first stage,
    ''' results are cumulative.
    ''' </summary>
    Public Overrides Sub importDisp(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)

        'import the FEM results for each GW
        Dim item() As String

        ' Sized for one entry per slab node, which is one more than the number of beams.
        support.Femres(stg).redimOriginalResults(Me.slabelements.Count + 1)
        ' The stored load is the stage line load multiplied by support.s.
        support.Femres(stg).wo = (Me.wloads(stg) + Me.selfweight) * support.s

        'set the location of the FEM results
        For j = 0 To Me.slabnodes.Count - 1
            support.Femres(stg).x_fem(j) = Me.slabnodes.Item(j).x
            support.Femres(stg).z_fem(j) = Me.slabnodes.Item(j).y
        Next

        support.Femres(stg).calcLiOriginal()

        'import displacement
        For j = 0 To Me.slabnodes.Count - 1

            ' A line is read on every branch, including the reset branch, so the reader stays in
            ' step with the file.
            item = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

            ' The stage-0 values are taken directly. When resetdisps is set, the line is read but
            ' every value is stored as zero, whatever the stage.
            If stg = 0 And resetdisps = False Then

                support.Femres(stg).dx_fem(j) = convLD * CDbl(item(0))
                support.Femres(stg).dz_fem(j) = -convLD * CDbl(item(1))
                support.Femres(stg).ry_fem(j) = CDbl(item(2))

            ElseIf resetdisps Then

                support.Femres(stg).dx_fem(j) = 0 * convLD * CDbl(item(0))
                support.Femres(stg).dz_fem(j) = 0 * -convLD * CDbl(item(1))
                support.Femres(stg).ry_fem(j) = 0 * CDbl(item(2))

            Else

                ' Adds this stage's increment to the previous stage's stored value, so Femres(stg
                ' - 1) must already be filled. For example, a previous dz of 2, item(1) = 0.001
                ' and convLD = 1000 give 2 - 1 = 1.
                support.Femres(stg).dx_fem(j) = support.Femres(stg - 1).dx_fem(j) + convLD * CDbl(item(0))
                support.Femres(stg).dz_fem(j) = support.Femres(stg - 1).dz_fem(j) - convLD * CDbl(item(1))
                support.Femres(stg).ry_fem(j) = support.Femres(stg - 1).ry_fem(j) + CDbl(item(2))

            End If

        Next

    End Sub

    ''' <summary>
    ''' Reads one force line per beam in slabelements order, then skips the end-spring lines so the
    ''' reader stays aligned for whatever follows.
    ''' </summary>
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As StreamReader)
        Dim i As Integer

        Dim item() As String

        For i = 0 To Me.slabelements.Count - 1

            item = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

            ' A line whose second token is not numeric is consumed without storing anything.
            If IsNumeric(item(1)) Then

                ' Start-of-element values go to index i, scaled by support.s; the moment sign is
                ' flipped.
                support.Femres(stg).Nt_fem(i) = CDbl(item(1)) * support.s
                support.Femres(stg).Mt_fem(i) = -CDbl(item(3)) * support.s
                support.Femres(stg).Qt_fem(i) = CDbl(item(2)) * support.s

                ' End-of-element values go to index i + 1, the node shared with the next beam; the
                ' axial and shear signs are flipped.
                support.Femres(stg).Nb_fem(i + 1) = -CDbl(item(4)) * support.s
                support.Femres(stg).Mb_fem(i + 1) = CDbl(item(6)) * support.s
                support.Femres(stg).Qb_fem(i + 1) = -CDbl(item(5)) * support.s

                'calculate Resulting Forces
                If i = 0 Then
                    ' The first beam gives the start-end resultants. Note that ML keeps the raw
                    ' sign of item(3), while Mt_fem flips it.
                    support.Fx(stg) = CDbl(item(1)) * support.s
                    support.FxST(stg) = support.Fx(stg)
                    support.VL(stg) = CDbl(item(2)) * support.s
                    support.ML(stg) = CDbl(item(3)) * support.s
                End If

                ' The last beam gives the far-end resultants. FxEND keeps the raw sign of item(4),
                ' while Nb_fem flips it.
                If i = Me.slabelements.Count - 1 Then
                    support.FxEND(stg) = CDbl(item(4)) * support.s
                    support.VR(stg) = -CDbl(item(5)) * support.s
                    support.MR(stg) = -CDbl(item(6)) * support.s
                End If

            End If

        Next

        ' Runs only after every beam line has been read.
        support.Femres(stg).calculateDenseResults(10)

        'if there is symmetry then lf one of the two springs has been deleted during output supports

        If Me.wallindex1 = -1 And Not Me.ignoresymmetryFixity Then
            ' One line per reserved spring is read and discarded, under the same conditions used
            ' in CreateElements.
            item = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        End If

        If Me.wallindex2 = -1 And Not Me.ignoresymmetryFixity Then
            item = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        End If

    End Sub

    ''' <summary>
    ''' Returns copies of the nodes that have 2 dofs and are not superstructure nodes and that lie
    ''' strictly inside the segment, comparing at 4 decimals. The result is sorted by distance from
    ''' the slab start (Me.xo, Me.yo), not from (x1, y1).
    ''' </summary>
    Public Function getNodesIdLine(ByRef x1 As Double,
                                   ByRef y1 As Double,
                                   ByRef x2 As Double,
                                   ByRef y2 As Double,
                                   ByRef nodes As List(Of FENode))

        ' ' ger the nodes that are being between the line with points (x1,y2) - (x2,y2) 
        ' ' x1<x2, y1>y2 : SW to NE lines only

        Dim nodesid As New List(Of FENode)
        Dim i As Integer

        Dim xm As Double = Math.Max(x1, x2)
        Dim ym As Double = Math.Max(y1, y2)
        Dim xn As Double = Math.Min(x1, x2)
        Dim yn As Double = Math.Min(y1, y2)

        ' Vertical case: the x coordinates match and y lies strictly between the end values.
        If Math.Round(x2, 4) = Math.Round(x1, 4) Then

            For i = 0 To nodes.Count - 1

                If nodes.Item(i).ndofs = 2 And Not nodes.Item(i).SuperStructure Then

                    If Math.Round(nodes.Item(i).x, 4) = Math.Round(x1, 4) Then

                        If Math.Round(nodes.Item(i).y, 4) < Math.Round(ym, 4) And Math.Round(nodes.Item(i).y, 4) > Math.Round(yn, 4) Then
                            nodesid.Add(New FENode(nodes.Item(i).id, nodes.Item(i).x, nodes.Item(i).y, nodes.Item(i).ndofs))
                        End If

                    End If

                End If

            Next

        ElseIf Math.Round(y2, 4) = Math.Round(y1, 4) Then
            For i = 0 To nodes.Count - 1

                If nodes.Item(i).ndofs = 2 And Not nodes.Item(i).SuperStructure Then

                    If Math.Round(nodes.Item(i).y, 4) = Math.Round(y1, 4) Then

                        If Math.Round(nodes.Item(i).x, 4) < Math.Round(xm, 4) And Math.Round(nodes.Item(i).x, 4) > Math.Round(xn, 4) Then
                            nodesid.Add(New FENode(nodes.Item(i).id, nodes.Item(i).x, nodes.Item(i).y, nodes.Item(i).ndofs))
                        End If

                    End If

                End If

            Next

        Else

            ' Reached only when the x values differ at 4 decimals, so the slope's denominator is
            ' not zero at that precision.
            Dim a = (y2 - y1) / (x2 - x1)

            For i = 0 To nodes.Count - 1

                If nodes.Item(i).ndofs = 2 And Not nodes.Item(i).SuperStructure Then

                    ' A node must lie on the line and strictly inside the bounding box in both x
                    ' and y.
                    If Math.Round(nodes.Item(i).y, 4) = Math.Round(a * (nodes.Item(i).x - x1) + y1, 4) Then

                        If Math.Round(nodes.Item(i).y, 4) < Math.Round(ym, 4) And Math.Round(nodes.Item(i).y, 4) > Math.Round(yn, 4) Then

                            If Math.Round(nodes.Item(i).x, 4) < Math.Round(xm, 4) And Math.Round(nodes.Item(i).x, 4) > Math.Round(xn, 4) Then

                                nodesid.Add(New FENode(nodes.Item(i).id, nodes.Item(i).x, nodes.Item(i).y, nodes.Item(i).ndofs))

                            End If

                        End If
                    End If

                End If

            Next
        End If
        ' Sorting puts the nodes in slab order, which FindAddNodes needs for consecutive beams.
        SortBydistanceWithId(Me.xo, Me.yo, nodesid)

        Return nodesid

    End Function

    ''' <summary>
    ''' Insertion sort by Euclidean distance from (xo, yo). It moves id, x and y fields between
    ''' copies rather than moving objects. Equal distances keep their input order because the
    ''' comparison is strict.
    ''' </summary>
    Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of FENode))
        Dim i As Integer

        'sort the list keeping track of the original ids
        Dim nodeWithdist As New List(Of FENode)
        'Create list with points and their dxtoRef for own reference
        For i = 0 To nodelist.Count - 1
            ' The copies are created with 3 dofs whatever the input nodes had. The caller's list
            ' is then replaced by this new list.
            nodeWithdist.Add(New FENode(nodelist.Item(i).id, nodelist.Item(i).x, nodelist.Item(i).y, 3))
        Next

        Dim dtoref As Double
        Dim j As Integer

        ' Example: from (0,0), nodes at x = 6, 2, 4 come out as 2, 4, 6.
        For i = 1 To nodeWithdist.Count - 1
            dtoref = Math.Sqrt((nodeWithdist.Item(i).y - yo) ^ 2 + (nodeWithdist.Item(i).x - xo) ^ 2)
            Dim id = nodeWithdist.Item(i).id
            Dim x = nodeWithdist.Item(i).x
            Dim y = nodeWithdist.Item(i).y
            j = i - 1
            Do While j >= 0 AndAlso Math.Sqrt((nodeWithdist.Item(j).y - yo) ^ 2 + (nodeWithdist.Item(j).x - xo) ^ 2) > dtoref
                nodeWithdist.Item(j + 1).y = nodeWithdist.Item(j).y
                nodeWithdist.Item(j + 1).id = nodeWithdist.Item(j).id
                nodeWithdist.Item(j + 1).x = nodeWithdist.Item(j).x
                j = j - 1
            Loop
            nodeWithdist.Item(j + 1).y = y
            nodeWithdist.Item(j + 1).x = x
            nodeWithdist.Item(j + 1).id = id
        Next

        nodelist = nodeWithdist

    End Sub

    ''' <summary>
    ''' Sorts in place, highest y first, by swapping id, x and y between the caller's node objects.
    ''' Any other reference to those objects sees the new values. For example, y values 1, 3, 2
    ''' become 3, 2, 1.
    ''' </summary>
    Sub SortByHeightWithId(ByRef vertexlist As List(Of FENode))
        'sort the list keeping track of the original height id

        Dim i As Integer
        Dim yref As Double
        Dim idref As Integer
        Dim xref As Double
        Dim j As Integer
        For i = 1 To vertexlist.Count - 1
            yref = vertexlist.Item(i).y
            idref = vertexlist.Item(i).id
            xref = vertexlist.Item(i).x
            j = i - 1

            ' Negating both sides makes the test y(j) < yref, so lower nodes move toward the end
            ' of the list.
            Do While j >= 0 AndAlso -vertexlist.Item(j).y > -yref
                vertexlist.Item(j + 1).y = vertexlist.Item(j).y
                vertexlist.Item(j + 1).id = vertexlist.Item(j).id
                vertexlist.Item(j + 1).x = vertexlist.Item(j).x
                j = j - 1
            Loop
            vertexlist.Item(j + 1).y = yref
            vertexlist.Item(j + 1).x = xref
            vertexlist.Item(j + 1).id = idref
        Next
    End Sub

End Class
End Namespace
