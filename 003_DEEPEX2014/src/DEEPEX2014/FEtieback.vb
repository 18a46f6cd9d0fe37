' Models a ground anchor (tieback) as finite elements: a chain of grout truss elements along the
' segment from (xfree,yfree) to (xfixed,yfixed), plus one cable from the end of that chain nearest
' the wall to a wall node at (xo,yo). The calls depend on state from earlier calls.
' createMeshRefinement sets the densities that AddinMesh and meshfield use. CheckForNodesAboveSoil
' may set PointAboveWall, which stops AddinMesh from adding the wall point. FindAddNodes fills
' nodesFixedSoil and nodeWall, which CreateElements needs to build FixElements and Cable. The
' record, stage and import methods then use FixElements and Cable.
Namespace DEEPEX2014
''' <summary>
''' A support of the tieback kind, holding its geometry, its stiffness data, its per-stage prestress
''' and the elements it has created.
''' </summary>
Friend Class FEtieback
    Inherits FE_Support
    ''' <summary>
    ''' Point on the wall where the cable is anchored; FindAddNodes uses it to find the wall node,
    ''' and getNodesIdLine sorts by distance from it.
    ''' </summary>
    Public xo, yo As Double
    ''' <summary>
    ''' Ends of the grouted segment, which is meshed with truss elements.
    ''' </summary>
    Public xfree, yfree, xfixed, yfixed As Double
    ''' <summary>
    ''' Indexed by construction stage; activateElements reads entry stg of both arrays.
    ''' </summary>
    Public isprestressed As Boolean()
    Public prestressForce As Double()
    ''' <summary>
    ''' -1 means no wall is linked, and then AddinMesh, createMeshRefinement, FindAddNodes and
    ''' CreateElements skip every step that needs a wall.
    ''' </summary>
    Public WallIndex As Integer = -1
    ''' <summary>
    ''' E and A belong to the cable, Egrout and Agrout to the grout trusses, and L is the length of
    ''' the grouted segment.
    ''' </summary>
    Public E, A, Egrout, Agrout, L As Double
    Public meshDensityFixed, meshDensityWall As Double
    ''' <summary>
    ''' Copies of the mesh nodes found on the grouted segment by getNodesIdLine.
    ''' </summary>
    Public nodesFixedSoil As New List(Of FENode)
    Public FixElements As New List(Of FETruss)
    Public Cable As FEcable
    Public nodeWall As FENode
    ''' <summary>
    ''' Set by CheckForNodesAboveSoil when the wall point lies above the soil surface.
    ''' </summary>
    Public PointAboveWall As Boolean = False
    ''' <summary>
    ''' Coordinates are rounded to tolgeo decimal places so they match points that the mesh rounds
    ''' the same way.
    ''' </summary>
    Public Sub New(ByVal xo, ByVal yo, ByVal xfree, ByVal yfree, ByVal xfixed, ByVal yfixed, ByVal E, ByVal A, ByVal Egrout, ByVal Agrout, ByVal wallindex, ByVal tolgeo, ByVal Isprestressed, ByVal prestress, ByVal Swidth)
        Me.E = E
        Me.A = A
        Me.Egrout = Egrout
        Me.Agrout = Agrout
        Me.xo = Math.Round(xo, tolgeo)
        Me.yo = Math.Round(yo, tolgeo)
        Me.xfree = Math.Round(xfree, tolgeo)
        Me.yfree = Math.Round(yfree, tolgeo)
        Me.xfixed = Math.Round(xfixed, tolgeo)
        Me.yfixed = Math.Round(yfixed, tolgeo)
        Me.WallIndex = CInt(wallindex)
        istieback = True
        ' For example, free end (0,0) and fixed end (3,4) give L = 5.
        L = Math.Sqrt((Me.xfree - Me.xfixed) ^ 2 + (Me.yfree - Me.yfixed) ^ 2)
        Me.isprestressed = Isprestressed
        ReDim prestressForce(prestress.getupperbound(0))
        ' Prestress is turned into a force per unit width: 300 with Swidth 2.5 gives 120 for that
        ' stage.
        For i As Integer = 0 To prestress.getupperbound(0)
            prestressForce(i) = prestress(i) / Swidth
        Next i
    End Sub
    Public Overrides Function getwallindex1()
        Return WallIndex
    End Function
    Public Overrides Function getxo()
        MsgBox("support incorect xo call.")
        Return xo
    End Function
    Public Overrides Function getyo()
        MsgBox("support incorect yo call.")
        Return yo
    End Function
    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        ' The wall point is added only for a linked wall whose point is not above the soil. Wall
        ' type 0 adjusts the existing segments around the new node, and type 1 registers it as a
        ' sole node.
        If WallIndex > -1 And PointAboveWall = False Then
            If getWalltype(WallIndex, walls, gravitywalls) = 0 Then
                Dim id1 As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall, True)
                mesh.AdjustSegmentsDuetoSoleNode(id1)
            ElseIf getWalltype(WallIndex, walls, gravitywalls) = 1 Then
                Dim id1 As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall, True)
                mesh.addSoleNode(id1)
            End If
        End If
        ' The free and fixed ends become mesh points, reusing existing ones, and a segment between
        ' them is inserted.
        Dim id11 As Integer = mesh.CheckIfExistingElseNewPoint(xfree, yfree, meshDensityFixed, True)
        Dim id12 As Integer = mesh.CheckIfExistingElseNewPoint(xfixed, yfixed, meshDensityFixed, True)
        mesh.addsegment(New MeshSegment(mesh.points(id11), mesh.points(id12)))
    End Sub
    Public Overrides Sub CheckForNodesAboveSoil(ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByVal surface As FEsurfaces)
        Dim abovesoile = surface.isabove(xo, yo)
        If abovesoile Then
            PointAboveWall = True
            ' The wall then gets complementary nodes at (xo,yo) in place of the point that
            ' AddinMesh would have added.
            getWall(WallIndex, walls, gravitywalls).AddComplementaryNodes(xo, yo)
        End If
    End Sub
    Public Overrides Sub createMeshRefinement(ByVal Nsegments As Integer, ByVal walls As System.Collections.Generic.List(Of FEwall), ByRef gravitywalls As System.Collections.Generic.List(Of FEgravityWall))
        ' For example, L = 5 and Nsegments = 10 give a target element size of 0.5 along the
        ' grouted segment.
        meshDensityFixed = L / Nsegments
        If WallIndex > -1 Then meshDensityWall = getWall(WallIndex, walls, gravitywalls).meshdensity
    End Sub
    Public Overrides Sub meshfield(ByRef mesh As meshGMSH, ByRef lsoil As Double)
        Dim edgesidstosearch As New List(Of Integer)
        Dim x1, y1, x2, y2 As Double
        x1 = xfree
        x2 = xfixed
        y1 = yfree
        y2 = yfixed
        ' Gathers every active segment whose two end nodes both lie on the grouted segment, so the
        ' refinement field covers only that line.
        For i As Integer = 0 To mesh.segments.Count - 1
            If mesh.segments.Item(i).Active Then
                If mesh.NodeInSegment(mesh.segments.Item(i).n1.x, mesh.segments.Item(i).n1.y, x1, y1, x2, y2) Then
                    If mesh.NodeInSegment(mesh.segments.Item(i).n2.x, mesh.segments.Item(i).n2.y, x1, y1, x2, y2) Then
                        edgesidstosearch.Add(mesh.segments.Item(i).id)
                    End If
                End If
            End If
        Next
        ' Fields are numbered 1, 2, 3 and so on by the list count; lsoil is passed as both
        ' distances, next to the fixed density as both sizes.
        mesh.meshEdgeFields.Add(New MeshFieldedge(mesh.meshEdgeFields.Count + 1, edgesidstosearch, meshDensityFixed, lsoil, meshDensityFixed, lsoil))
    End Sub
    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))
        ' The list is cleared on every call, so without a wall it stays empty.
        Me.nodesFixedSoil.Clear()
        If WallIndex > -1 Then
            Me.nodeWall = getWall(WallIndex, walls, gravitywalls).getWallNode(xo, yo)
            Me.nodesFixedSoil = getNodesIdLine(xfree, yfree, xfixed, yfixed, Nodes)
        End If
    End Sub
    Public Sub SortNodesOnX()
        ' x holds the node abscissas and index holds id - 1, which quicksort reorders together.
        Dim x(nodesFixedSoil.Count - 1) As Double
        Dim index(nodesFixedSoil.Count - 1), index1(nodesFixedSoil.Count - 1) As Integer
        For i As Integer = 0 To nodesFixedSoil.Count - 1
            x(i) = nodesFixedSoil(i).x
            index(i) = nodesFixedSoil(i).id - 1
        Next
        ' Uses each node's id - 1 as its list position, so ids must run 1..Count in list order for
        ' the lookup below to be correct.
        quicksort(x, index, 0, nodesFixedSoil.Count - 1)
        Dim Nnew As New List(Of FENode)
        For i As Integer = 0 To nodesFixedSoil.Count - 1
            ' The rebuilt nodes are renumbered 1..n in x order, so their original mesh ids are
            ' dropped.
            Nnew.Add(New FENode(i + 1, nodesFixedSoil(index(i)).x, nodesFixedSoil(index(i)).y, nodesFixedSoil(index(i)).ndofs))
        Next
        nodesFixedSoil = Nnew
    End Sub
    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        If WallIndex > -1 Then
            ' n nodes give n - 1 trusses; with 5 nodes, eleid rises by 4 here and by 1 more for
            ' the cable.
            For i As Integer = 0 To nodesFixedSoil.Count - 2
                FixElements.Add(New FETruss(eleid, nodesFixedSoil(i).id, nodesFixedSoil(i + 1).id, Egrout, Agrout, False))
                eleid += 1
            Next i
            ' Squared distances are enough to choose the nearer end. At least one node is needed,
            ' because both ends of the list are read.
            Dim l1 As Double = (nodesFixedSoil(0).x - nodeWall.x) ^ 2 + (nodesFixedSoil(0).y - nodeWall.y) ^ 2
            Dim l2 As Double = (nodesFixedSoil(nodesFixedSoil.Count - 1).x - nodeWall.x) ^ 2 + (nodesFixedSoil(nodesFixedSoil.Count - 1).y - nodeWall.y) ^ 2
            ' A tie goes to the last node.
            If l1 < l2 Then
                Cable = New FEcable(eleid, nodesFixedSoil(0), nodeWall, E, A)
            Else
                Cable = New FEcable(eleid, nodesFixedSoil(nodesFixedSoil.Count - 1), nodeWall, E, A)
            End If
            eleid += 1
        End If
    End Sub
    Public Overrides Sub record(ByVal outputFile As System.IO.StreamWriter)
        ' import reads the results in this order: one line for each truss, then one line for the
        ' cable.
        For i As Integer = 0 To FixElements.Count - 1
            FixElements.Item(i).record(outputFile)
        Next
        Cable.record(outputFile)
    End Sub
    Public Overrides Sub deactivateElements(ByVal outputfile As System.IO.StreamWriter)
        For i As Integer = 0 To FixElements.Count - 1
            FixElements.Item(i).deactivate(outputfile)
        Next
        Cable.deactivate(outputfile)
    End Sub
    Public Overrides Sub activateElements(ByVal outputfile As System.IO.StreamWriter, ByVal stg As Integer)
        ' Writes the cable's element id and the prestress per unit width for stage stg, only when
        ' that stage is flagged.
        If isprestressed(stg) Then outputfile.WriteLine("DefinePrestress " & Cable.eleid & " " & CStr(prestressForce(stg)))
    End Sub
    Public Overrides Sub recordStage(ByVal outputFile As System.IO.StreamWriter, ByVal stg As Integer)
        If Not active Then
            deactivateElements(outputFile)
        Else
            activateElements(outputFile, stg)
        End If
    End Sub
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As System.IO.StreamReader)
        ' One result slot per node: n - 1 trusses plus one.
        support.FEMres(stg).redimOriginalResults(FixElements.Count + 1)
        Dim B As String()
        For i As Integer = 0 To nodesFixedSoil.Count - 1
            support.FEMres(stg).x_fem(i) = nodesFixedSoil(i).x
            ' The node's y is stored as the z result coordinate.
            support.FEMres(stg).z_fem(i) = nodesFixedSoil(i).y
        Next
        support.FEMres(stg).calcLiOriginal()
        For i As Integer = 0 To FixElements.Count - 1
            B = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            ' Field 1 gives the force at the start node of truss i, and negated field 3 the force
            ' at its end node i + 1, both scaled by S.
            support.FEMres(stg).Nt_fem(i) = CDbl(B(1)) * support.S
            support.FEMres(stg).Nb_fem(i + 1) = -CDbl(B(3)) * support.S
        Next
        B = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        ' The cable line sets the anchor force only when field 1 is numeric; otherwise Fx and FxST
        ' for the stage keep their previous values.
        If IsNumeric(B(1)) Then
            support.Fx(stg) = -CDbl(B(1)) * support.S
            support.FxST(stg) = -CDbl(B(1)) * support.S
        End If
        support.FEMres(stg).calculateDenseResults(10)
    End Sub
    ''' <summary>
    ''' Returns copies of the 2-dof, non-superstructure nodes on the segment from (x1,y1) to
    ''' (x2,y2). All comparisons are rounded to 4 decimals. Vertical and horizontal segments are
    ''' tested separately, which avoids dividing by zero for a vertical slope.
    ''' </summary>
    Function getNodesIdLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode))
        Dim lines As New List(Of FENode)
        Dim i As Integer
        Dim x, y, a, b As Object
        a = Math.Max(x1, x2)
        b = Math.Max(y1, y2)
        x = Math.Min(x1, x2)
        y = Math.Min(y1, y2)
        If Math.Round(x2, 4) = Math.Round(x1, 4) Then
            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And nodes.Item(i).SuperStructure = False Then
                    If Math.Round(nodes(i).x, 4) = Math.Round(x1, 4) Then
                        If Math.Round(nodes(i).y, 4) <= Math.Round(b, 4) And Math.Round(nodes(i).y, 4) >= Math.Round(y, 4) Then
                            lines.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                        End If
                    End If
                End If
            Next
        Else
            If Math.Round(y2, 4) = Math.Round(y1, 4) Then
                For i = 0 To nodes.Count - 1
                    If nodes(i).ndofs = 2 And nodes.Item(i).SuperStructure = False Then
                        If Math.Round(nodes(i).y, 4) = Math.Round(y1, 4) Then
                            If Math.Round(nodes(i).x, 4) <= Math.Round(a, 4) And Math.Round(nodes(i).x, 4) >= Math.Round(x, 4) Then
                                lines.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                            End If
                        End If
                    End If
                Next
            Else
                ' Sloped case: for the segment (0,0)-(2,1), der is 0.5, so the node (1,0.5) passes
                ' the line test and then the bounding-box test.
                Dim der = (y2 - y1) / (x2 - x1)
                For i = 0 To nodes.Count - 1
                    If nodes(i).ndofs = 2 And nodes.Item(i).SuperStructure = False Then
                        If Math.Round(nodes(i).y, 4) = Math.Round(der * (nodes(i).x - x1) + y1, 4) Then
                            If Math.Round(nodes(i).y, 4) <= Math.Round(b, 4) And Math.Round(nodes(i).y, 4) >= Math.Round(y, 4) Then
                                If Math.Round(nodes(i).x, 4) <= Math.Round(a, 4) And Math.Round(nodes(i).x, 4) >= Math.Round(x, 4) Then
                                    lines.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        ' Ordered by distance from the wall point (xo,yo).
        SortBydistanceWithId(xo, yo, lines)
        getNodesIdLine = lines
    End Function
    ''' <summary>
    ''' Insertion sort that moves only the y, x and id fields between the existing node objects;
    ''' ndofs and other fields stay in place. Nodes with smaller y are shifted right, so the result
    ''' runs from highest to lowest y: [1,3] becomes [3,1].
    ''' </summary>
    Public Sub SortByHeightWithId(ByRef vertexlist As List(Of FENode))
        Dim x As Integer
        Dim y As Integer
        Dim id As Integer
        Dim a As Double
        Dim b As Double
        For x = 1 To vertexlist.Count - 1
            a = vertexlist(x).y
            id = vertexlist(x).id
            b = vertexlist(x).x
            y = x - 1
            While y >= 0
                If -vertexlist(y).y <= -a Then Exit While
                vertexlist(y + 1).y = vertexlist(y).y
                vertexlist(y + 1).id = vertexlist(y).id
                vertexlist(y + 1).x = vertexlist(y).x
                y -= 1
            End While
            vertexlist(y + 1).y = a
            vertexlist(y + 1).x = b
            vertexlist(y + 1).id = id
        Next x
    End Sub
    ''' <summary>
    ''' Insertion sort by distance from (xo,yo) that moves only the y, x and id fields between node
    ''' objects. A node is shifted right while it is nearer than the key, so the farthest node comes
    ''' first. With distances [1,3], the result is [3,1].
    ''' </summary>
    Public Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef vertexlist As List(Of FENode))
        Dim x As Integer
        Dim y As Integer
        Dim id As Integer
        Dim a As Double
        Dim b As Double
        Dim c As Double
        For x = 1 To vertexlist.Count - 1
            a = Math.Sqrt((vertexlist(x).y - yo) ^ 2 + (vertexlist(x).x - xo) ^ 2)
            id = vertexlist(x).id
            b = vertexlist(x).x
            c = vertexlist(x).y

            y = x - 1
            While y >= 0
                ' The distance is recomputed from the node's current, possibly shifted fields on
                ' each test.
                If -Math.Sqrt((vertexlist(y).y - yo) ^ 2 + (vertexlist(y).x - xo) ^ 2) <= -a Then Exit While
                vertexlist(y + 1).y = vertexlist(y).y
                vertexlist(y + 1).id = vertexlist(y).id
                vertexlist(y + 1).x = vertexlist(y).x
                y -= 1
            End While
            vertexlist(y + 1).y = c
            vertexlist(y + 1).x = b
            vertexlist(y + 1).id = id
        Next x
    End Sub
End Class
End Namespace
