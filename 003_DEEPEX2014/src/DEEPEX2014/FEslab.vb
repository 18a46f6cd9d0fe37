' Represents a slab member between two supports in the finite element model: it orders its end
' points left to right, places wall-supported ends into the GMSH mesh, builds a chain of nodes and
' beam elements, writes model and stage commands, and reads results back into the owning support.
' A wall index of -1 marks an end with no wall. createMeshRefinement supplies the densities that
' AddinMesh uses, and CheckForNodesAboveSoil sets the above-surface flags that AddinMesh checks.
' addMeshpointOnSlab fills meshImposedNodes, which FindAddNodes turns into slabnodes.
' CreateElements, record, recordStage, importDisp and import then share those nodes, the beams and
' the reserved spring ids, and must read result lines in the same order they were written.
Imports System.IO

Namespace DEEPEX2014
Friend Class FEslab
    Inherits FE_Support
    ''' <summary>
    ''' Index of the wall at the left end after the constructor's reordering, or -1 when that end
    ''' has no wall.
    ''' </summary>
    Public wallindex1 As Integer
    Public wallindex2 As Integer
    Public wloads() As Double
    Public selfweight As Double
    Public E As Double
    Public A As Double
    Public I As Double
    Public xo As Double
    Public yo As Double
    Public xf As Double
    Public yf As Double
    Public L As Double

    Public Nodei As FENode
    Public Nodej As FENode

    Public Nodeiwall As FENode
    Public Nodejwall As FENode

    ''' <summary>
    ''' Intermediate points along the slab, kept free of duplicates by addMeshpointOnSlab and sorted
    ''' from the left end by FindAddNodes.
    ''' </summary>
    Public meshImposedNodes As New List(Of FENode)
    ''' <summary>
    ''' Ordered chain from Nodei through the intermediate points to Nodej; consecutive pairs become
    ''' beams and row i of the displacement results.
    ''' </summary>
    Public slabnodes As New List(Of FENode)
    Public slabelements As New List(Of FEbeam)
    Public meshDensityWall1 As Double
    Public meshDensityWall2 As Double
    ''' <summary>
    ''' Set by CheckForNodesAboveSoil; when True, AddinMesh leaves that end out of the mesh and the
    ''' wall's complementary nodes are used instead.
    ''' </summary>
    Public PointAboveWall1 As Boolean = False
    Public PointAboveWall2 As Boolean = False
    Dim hasverticalRelease As Boolean = False
    Public effectivemometconection As Double
    Dim ignoresymmetryFixity As Boolean = False
    ''' <summary>
    ''' Element ids reserved by CreateElements for the end springs of a free end, so
    ''' deactivateElements can name them later.
    ''' </summary>
    Dim springId1 As Integer
    Dim springId2 As Integer
    Sub New(ByVal xo As Double, ByVal yo As Double, ByVal xf As Double, ByVal yf As Double, ByVal E As Double, ByVal A As Double, ByVal I As Double, ByVal wallindex1 As Integer, ByVal wallindex2 As Integer, ByVal TolGeo As Integer, ByVal wloads() As Double, ByVal selfweight As Double, effectivemometconection As Double, ReleaseSlabVerticalEnds As Boolean, ByRef ignoresymmetryFixity As Boolean)

        Me.E = E
        Me.A = A
        Me.I = I
        'sorting of out slab points
        If xf > xo Then
            ' point o is on the most left relative to point f
            Me.xo = Math.Round(xo, TolGeo)
            Me.yo = Math.Round(yo, TolGeo)
            Me.xf = Math.Round(xf, TolGeo)
            Me.yf = Math.Round(yf, TolGeo)
            Me.wallindex1 = wallindex1
            Me.wallindex2 = wallindex2

        Else
            'point f is on the most left relative to point o
            Me.xo = Math.Round(xf, TolGeo)
            Me.yo = Math.Round(yf, TolGeo)
            Me.xf = Math.Round(xo, TolGeo)
            Me.yf = Math.Round(yo, TolGeo)
            Me.wallindex1 = wallindex2
            Me.wallindex2 = wallindex1

        End If
        Me.wloads = wloads
        Me.selfweight = selfweight
        ' Length is taken from the rounded, reordered coordinates.
        Me.L = Math.Sqrt((Me.xo - Me.xf) ^ 2 + (Me.yo - Me.yf) ^ 2)

        Me.effectivemometconection = effectivemometconection
        hasverticalRelease = ReleaseSlabVerticalEnds
        Me.ignoresymmetryFixity = ignoresymmetryFixity

    End Sub
    Overrides Function getwallindex1() As Object
        Return wallindex1
    End Function
    Overrides Function getwallindex2() As Object
        Return wallindex2
    End Function
    Overrides Function getxo() As Object
        Return xo
    End Function
    Overrides Function getxf() As Object
        Return xf
    End Function
    Overrides Function getyo() As Object
        Return yo
    End Function
    Overrides Function getyf() As Object
        Return yf
    End Function
    ''' <summary>
    ''' Coordinates are matched to 6 decimals. If no slab node matches, a message is shown and the
    ''' function returns Nothing.
    ''' </summary>
    Overrides Function getNode(xo As Double, yo As Double) As Object
        Dim i As Integer
        For i = 0 To slabnodes.Count - 1
            If Math.Round(slabnodes(i).x, 6) = Math.Round(xo, 6) And Math.Round(slabnodes(i).y, 6) = Math.Round(yo, 6) Then
                Return slabnodes(i)
            End If
        Next
        MsgBox("node not on slab support !!!")
    End Function
    Overrides Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        ' Wall type 0 adjusts existing segments around the node, and type 1 registers it as a sole
        ' node. Any other type adds nothing, and an end above the surface is skipped.
        If wallindex1 > -1 And PointAboveWall1 = False Then
            If getWalltype(wallindex1, walls, gravitywalls) = 0 Then

                Dim nodeid As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.AdjustSegmentsDuetoSoleNode(nodeid)
            ElseIf getWalltype(wallindex1, walls, gravitywalls) = 1 Then
                Dim nodeid As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.addSoleNode(nodeid)
            End If

        End If

        If wallindex2 > -1 And PointAboveWall2 = False Then
            If getWalltype(wallindex2, walls, gravitywalls) = 0 Then

                Dim nodeid As Integer = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensityWall2, True)
                mesh.AdjustSegmentsDuetoSoleNode(nodeid)

            ElseIf getWalltype(wallindex2, walls, gravitywalls) = 1 Then
                Dim nodeid As Integer = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensityWall2, True)
                mesh.addSoleNode(nodeid)

            End If

        End If

    End Sub
    Overrides Sub createMeshRefinement(ByVal Nsegments As Integer, ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))

        If wallindex1 > -1 Then
            ' Copies each wall's mesh density so that AddinMesh can size the end points like the
            ' wall they meet.
            meshDensityWall1 = getWall(wallindex1, walls, gravitywalls).meshdensity
        End If

        If wallindex2 > -1 Then
            meshDensityWall2 = getWall(wallindex2, walls, gravitywalls).meshdensity
        End If

    End Sub
    Overrides Sub CheckForNodesAboveSoil(ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByVal surface As FEsurfaces)

        If wallindex1 > -1 Then
            ' An end above the surface is handed to its wall as complementary nodes instead of
            ' being meshed here.
            Dim isAbove = surface.isabove(xo, yo, 2)
            If isAbove = True Then
                PointAboveWall1 = True
                getWall(wallindex1, walls, gravitywalls).AddComplementaryNodes(xo, yo)
            End If
        End If
        If wallindex2 > -1 Then
            Dim isAbove = surface.isabove(xf, yf, 2)
            If isAbove = True Then
                PointAboveWall2 = True
                getWall(wallindex2, walls, gravitywalls).AddComplementaryNodes(xf, yf)
            End If
        End If

    End Sub
    Overrides Sub addMeshpointOnSlab(x As Double, y As Double)
        Dim i As Integer
        ' A point is ignored when it matches, to 7 decimals, an already imposed point or either
        ' end point, because the ends are always added by FindAddNodes.
        For i = 0 To meshImposedNodes.Count - 1
            If Math.Round(x, 7) = Math.Round(meshImposedNodes(i).x, 7) Then
                If Math.Round(y, 7) = Math.Round(meshImposedNodes(i).y, 7) Then
                    Exit Sub
                End If
            End If
        Next
        If Math.Round(x, 7) = Math.Round(xo, 7) Then
            If Math.Round(y, 7) = Math.Round(yo, 7) Then
                Exit Sub
            End If
        End If

        If Math.Round(x, 7) = Math.Round(xf, 7) Then
            If Math.Round(y, 7) = Math.Round(yf, 7) Then
                Exit Sub
            End If
        End If

        ' Id 0 is temporary; FindAddNodes gives each intermediate node its real id.
        meshImposedNodes.Add(New FENode(0, x, y, 3))
    End Sub
    Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))
        Dim i As Integer

        ' Sorting first means the intermediate ids run in order along the slab. For example, with
        ' nodeid=10 and two imposed points, Nodei gets 10, the points get 11 and 12, Nodej gets
        ' 13, and nodeid returns as 14.
        SortComNodes()
        If wallindex1 > -1 Then
            ' The wall node at the same coordinates is kept separate from the slab end node;
            ' activateConnection ties the two together with equalDof.
            Nodeiwall = getWall(wallindex1, walls, gravitywalls).getWallNode(xo, yo)
            Nodei = New FENode(nodeid, xo, yo, 3)
            ' The global list gets its own FENode instance, with the same id and coordinates as
            ' the one put in slabnodes.
            nodes.Add(New FENode(nodeid, xo, yo, 3))
            nodeid += 1
        Else
            Nodei = New FENode(nodeid, xo, yo, 3)
            nodes.Add(New FENode(nodeid, xo, yo, 3))
            nodeid += 1
        End If
        slabnodes.Add(Nodei)
        For i = 0 To meshImposedNodes.Count - 1
            slabnodes.Add(New FENode(nodeid, meshImposedNodes(i).x, meshImposedNodes(i).y, 3))
            nodes.Add(New FENode(nodeid, meshImposedNodes(i).x, meshImposedNodes(i).y, 3))
            nodeid += 1
        Next
        If wallindex2 > -1 Then
            Nodejwall = getWall(wallindex2, walls, gravitywalls).getWallNode(xf, yf)
            Nodej = New FENode(nodeid, xf, yf, 3)
            nodes.Add(New FENode(nodeid, xf, yf, 3))
            nodeid += 1
        Else
            Nodej = New FENode(nodeid, xf, yf, 3)
            nodes.Add(New FENode(nodeid, xf, yf, 3))
            nodeid += 1
        End If
        slabnodes.Add(Nodej)


    End Sub
    Sub SortComNodes()
        If meshImposedNodes.Count > 1 Then
            SortBydistanceWithId(xo, yo, meshImposedNodes)
        End If
    End Sub
    ''' <summary>
    ''' Insertion sort by straight-line distance from (xo, yo), run on copies of the nodes. Because
    ''' the comparison is strict, equal distances keep their original order. For example, distances
    ''' 3, 1, 2 end up as 1, 2, 3.
    ''' </summary>
    Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of FENode))
        Dim i As Integer
        Dim sortedlist As New List(Of FENode)
        For i = 0 To nodelist.Count - 1
            sortedlist.Add(New FENode(nodelist(i).id, nodelist(i).x, nodelist(i).y, 3))
        Next

        Dim key As Double, keyId As Integer, keyx As Double, keyy As Double, j As Integer
        For i = 1 To sortedlist.Count - 1 'element 2 because the 1st element is assumed to be sorted

            key = Math.Sqrt((sortedlist(i).y - yo) ^ 2 + (sortedlist(i).x - xo) ^ 2)
            keyId = sortedlist(i).id
            keyx = sortedlist(i).x
            keyy = sortedlist(i).y
            j = i - 1

            ' Larger-distance entries are shifted one place to the right by copying their fields,
            ' because the list holds copies rather than moved references.
            Do While j >= 0 AndAlso Math.Sqrt((sortedlist(j).y - yo) ^ 2 + (sortedlist(j).x - xo) ^ 2) > key
                sortedlist(j + 1).y = sortedlist(j).y
                sortedlist(j + 1).id = sortedlist(j).id
                sortedlist(j + 1).x = sortedlist(j).x
                j -= 1
            Loop
            sortedlist(j + 1).y = keyy
            sortedlist(j + 1).x = keyx
            sortedlist(j + 1).id = keyId
        Next
        ' Because nodelist is ByRef, the caller's list, here meshImposedNodes, is replaced by the
        ' sorted copy.
        nodelist = sortedlist

    End Sub
    Overrides Sub CreateElements(ByRef eleid As Integer)
        Dim i As Integer
        ' The bound reduces to slabnodes.Count - 2, so n chained nodes give n - 1 beams, each
        ' joining a node to the next one.
        For i = 0 To slabelements.Count + slabnodes.Count - slabelements.Count - 2
            slabelements.Add(New FEbeam(eleid, slabnodes(i).id, slabnodes(i + 1).id, E, A, Me.I))
            eleid += 1
        Next
        'this block reserves the ids of two springs at the end nodes of the slab used for the symmetric model

        If wallindex1 = -1 And ignoresymmetryFixity = False Then
            ' Spring ids are taken right after the beams, left end first, which is the same order
            ' record writes the springs in.
            springId1 = eleid
            eleid += 1
        End If
        If wallindex2 = -1 And ignoresymmetryFixity = False Then
            springId2 = eleid
            eleid += 1
        End If
    End Sub
    Overrides Sub record(outputFile As StreamWriter)
        Dim i As Integer

        For i = 0 To slabelements.Count - 1
            slabelements(i).record(outputFile)
        Next
        If wallindex1 = -1 And ignoresymmetryFixity = False Then
            ' The spring stiffnesses are 1000 times the slab's axial and bending stiffness. For
            ' example, E=3e7 and A=0.5 give 1.5e10.
            outputFile.WriteLine("ElastoplasticSpring2D " & Nodei.id & " " & 1000 * E * A & " 0.001 " & 1000 * E * Me.I & " 0 0 0")

        End If
        If wallindex2 = -1 And ignoresymmetryFixity = False Then
            outputFile.WriteLine("ElastoplasticSpring2D " & Nodej.id & " " & 1000 * E * A & " 0.001 " & 1000 * E * Me.I & " 0 0 0")

        End If
    End Sub
    Overrides Sub deactivateElements(outputfile As StreamWriter)
        Dim i As Integer
        For i = 0 To slabelements.Count - 1
            slabelements(i).deactivate(outputfile)
        Next
        If wallindex1 = -1 And ignoresymmetryFixity = False Then
            outputfile.WriteLine("EleDeactivate " & springId1)
        End If
        If wallindex2 = -1 And ignoresymmetryFixity = False Then
            outputfile.WriteLine("EleDeactivate " & springId2)
        End If
    End Sub
    Overrides Sub activateElements(outputfile As StreamWriter, stg As Integer)
        Dim i As Integer

        ' The same intensity is used at both ends of each beam, giving a uniform load. For
        ' example, wloads=5 and selfweight=2 write "trapezoidload id 7 7 0 0". Because + binds
        ' tighter than &, the sum is computed before concatenation. A total of zero writes
        ' nothing.
        If wloads(stg) + selfweight = 0 Then Exit Sub
        For i = 0 To slabelements.Count - 1
            outputfile.WriteLine("trapezoidload " & slabelements(i).eleid & " " & wloads(stg) + selfweight & " " & wloads(stg) + selfweight & " " & 0 & " " & 0)


        Next

    End Sub
    Sub activateConnection(outputfile As StreamWriter, stg As Integer)
        ' The dof written is 1 when the ends are vertically released, 2 when the effective moment
        ' connection is zero, and 3 otherwise. A free end writes no tie.
        If Not wallindex1 = -1 Then
            If hasverticalRelease Then
                outputfile.WriteLine("equalDof " & Nodeiwall.id & " " & Nodei.id & " 1")
            Else
                If effectivemometconection = 0 Then
                    outputfile.WriteLine("equalDof " & Nodeiwall.id & " " & Nodei.id & " 2")
                Else
                    outputfile.WriteLine("equalDof " & Nodeiwall.id & " " & Nodei.id & " 3")
                End If
            End If

        End If
        If Not wallindex2 = -1 Then
            If hasverticalRelease Then
                outputfile.WriteLine("equalDof " & Nodejwall.id & " " & Nodej.id & " 1")
            Else
                If effectivemometconection = 0 Then
                    outputfile.WriteLine("equalDof " & Nodejwall.id & " " & Nodej.id & " 2")
                Else
                    outputfile.WriteLine("equalDof " & Nodejwall.id & " " & Nodej.id & " 3")
                End If
            End If

        End If

    End Sub
    Overrides Sub recordStage(outputFile As StreamWriter, stg As Integer)

        ' An inactive slab removes its beams, springs and every slab node for this stage. An
        ' active slab rewrites its loads and wall ties.
        If active = False Then
            deactivateElements(outputFile)
            For j = 0 To slabnodes.Count - 1
                outputFile.WriteLine("NodeDeactivate " & slabnodes(j).id)
            Next
        Else
            activateElements(outputFile, stg)
            activateConnection(outputFile, stg)

        End If



    End Sub
    Overrides Sub importDisp(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)
        Dim i As Integer

        ' Sized by element count plus one, which equals the number of slab nodes, so the
        ' coordinate and displacement arrays line up with slabnodes.
        support.FEMres(stg).redimOriginalResults(slabelements.Count + 1)
        ' Stores the total line load for this stage, scaled by support.S.
        support.FEMres(stg).wo = (wloads(stg) + selfweight) * support.S
        For i = 0 To slabnodes.Count - 1
            support.FEMres(stg).x_fem(i) = slabnodes(i).x
            support.FEMres(stg).z_fem(i) = slabnodes(i).y
        Next
        support.FEMres(stg).calcLiOriginal()
        For i = 0 To slabnodes.Count - 1
            Dim spl() As String
            ' One line is read per slab node, in slabnodes order. Columns 0 to 2 are horizontal
            ' displacement, vertical displacement and rotation; the string values convert
            ' implicitly to Double.
            spl = sr.ReadLine.Split({" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
            If stg = 0 And resetdisps = False Then
                support.FEMres(stg).dx_fem(i) = convLD * spl(0)
                ' The vertical sign is flipped, and both translations are scaled by convLD while
                ' the rotation is not.
                support.FEMres(stg).dz_fem(i) = -convLD * spl(1)
                support.FEMres(stg).ry_fem(i) = spl(2)
            Else
                If resetdisps Then
                    support.FEMres(stg).dx_fem(i) = 0 * convLD * spl(0) ' current dx to be forced to 0, only the incremental change becomes effective
                    support.FEMres(stg).dz_fem(i) = 0 * -convLD * spl(1) ' current dz to be forced to 0, only the incremental change becomes effective
                    support.FEMres(stg).ry_fem(i) = 0 * spl(2) ' current ry to be forced to 0, only the incremental change becomes effective

                Else
                    ' Results from the file are treated as increments added to the previous stage.
                    ' For example, a previous dx of 0.002, a file value of 0.001 and convLD=1 give
                    ' 0.003. This branch needs stg of at least 1.
                    support.FEMres(stg).dx_fem(i) = support.FEMres(stg - 1).dx_fem(i) + convLD * spl(0)
                    support.FEMres(stg).dz_fem(i) = support.FEMres(stg - 1).dz_fem(i) - convLD * spl(1)
                    support.FEMres(stg).ry_fem(i) = support.FEMres(stg - 1).ry_fem(i) + spl(2)


                End If

            End If


        Next

    End Sub
    Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As StreamReader)
        Dim i As Integer
        'import the results from each element

        For i = 0 To slabelements.Count - 1
            Dim spl() As String
            spl = sr.ReadLine.Split({" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
            ' A line whose second column is not numeric is consumed but leaves this element's
            ' results unchanged.
            If IsNumeric(spl(1)) Then
                ' Columns 1 to 3 are the forces at the element's first node and columns 4 to 6
                ' those at its second. Both sets are scaled by support.S and stored at positions i
                ' and i + 1, so adjacent elements share a result position.
                support.FEMres(stg).Nt_fem(i) = spl(1) * support.S
                support.FEMres(stg).Mt_fem(i) = -spl(3) * support.S
                support.FEMres(stg).Qt_fem(i) = spl(2) * support.S
                support.FEMres(stg).Nb_fem(i + 1) = -spl(4) * support.S
                support.FEMres(stg).Mb_fem(i + 1) = spl(6) * support.S
                support.FEMres(stg).Qb_fem(i + 1) = -spl(5) * support.S
                ' The first element supplies the left-end reactions and the last element supplies
                ' the right-end ones.
                If i = 0 Then
                    support.Fx(stg) = spl(1) * support.S
                    support.FxST(stg) = support.Fx(stg)
                    support.VL(stg) = spl(2) * support.S
                    support.ML(stg) = -spl(3) * support.S
                End If
                If i = slabelements.Count - 1 Then
                    support.FxEND(stg) = spl(4) * support.S
                    support.VR(stg) = -spl(5) * support.S
                    support.MR(stg) = spl(6) * support.S
                End If

            End If


        Next

        ' Dense results are computed before the moments are negated. Mt therefore ends as
        ' +spl(3)*S: for example, spl(3)=4 and S=2 are stored as -8 and then flipped to 8.
        support.FEMres(stg).calculateDenseResults(10)
        Mod_Math.Array_Multiply(support.FEMres(stg).Mt_fem, -1)
        Mod_Math.Array_Multiply(support.FEMres(stg).Mb_fem, -1)

        ' Spring result lines for free ends are read and discarded, only to move the reader past
        ' them in the order record wrote them.
        If wallindex1 = -1 And ignoresymmetryFixity = False Then
            Dim spl() As String
            spl = sr.ReadLine.Split({" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
        End If
        If wallindex2 = -1 And ignoresymmetryFixity = False Then
            Dim spl() As String
            spl = sr.ReadLine.Split({" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
        End If
    End Sub
End Class
End Namespace
