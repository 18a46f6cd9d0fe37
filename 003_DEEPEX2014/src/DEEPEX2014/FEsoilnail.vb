' Models one soil nail or rock bolt as a grouted bonded part between a free point and a fixed
' point, plus an optional cable from that bonded part to a head point. It adds the geometry to a
' mesh, picks up the finite element nodes that lie on the bonded line and builds truss elements
' along them. It writes stage commands to a text model file and reads element forces back into a
' slope or reinforcement support object. The calls must come in order: createMeshRefinement before
' AddinMesh and add_Field, then FindAddNodes before CreateElements, and CreateElements before
' record, recordStage or import, since each step fills the fields the next one reads.
Namespace DEEPEX2014
Class FEsoilnail
    ''' <summary>
    ''' The bonded length L is the distance from the free point to the fixed point, so free (0,0)
    ''' and fixed (3,4) give L = 5. Each stage's prestress is divided by Swidth to get a force per
    ''' unit width, so 100 over a width of 2 stores 50. The prestress array sets the number of
    ''' stages the arrays cover.
    ''' </summary>
    Public Sub New(xo, yo, xfree, yfree, xfixed, yfixed, E, A, Egrout, Agrout, Isprestressed, prestress, Swidth, connecttoFacing, facingID)
        Me.E = E
        Me.A = A
        Me.Egrout = Egrout
        Me.Agrout = Agrout
        Me.xo = xo
        Me.yo = yo
        Me.xfree = xfree
        Me.yfree = yfree
        Me.xfixed = xfixed
        Me.yfixed = yfixed
        L = Math.Sqrt((Me.xfree - Me.xfixed) ^ 2 + (Me.yfree - Me.yfixed) ^ 2)
        Me.connecttoFacing = connecttoFacing
        Me.facingID = facingID
        Me.isprestressed = Isprestressed
        ReDim prestressForce(prestress.getupperbound(0))
        For i As Integer = 0 To prestress.getupperbound(0)
            prestressForce(i) = prestress(i) / Swidth
        Next
    End Sub
    Public active As Boolean
    Public connecttoFacing As Boolean
    Public facingID As Integer
    Public support_nodeid As Integer
    Public xo As Double
    Public yo As Double


    Public xfree As Double

    Public yfree As Double

    Public xfixed As Double

    Public yfixed As Double


    ''' <summary>
    ''' Indexed by stage, the same way as prestressForce; activateElements reads both with the stage
    ''' number.
    ''' </summary>
    Public isprestressed() As Boolean
    Public prestressForce() As Double
    Public E As Double

    Public A As Double

    Public L As Double

    Public Egrout As Double

    Public Agrout As Double

    ' for mesh
    Public meshDensityFixed As Double
    'NODES
    Public headnode As FENode
    ''' <summary>
    ''' Filled by FindAddNodes with copies of the mesh nodes on the bonded line, sorted by distance
    ''' from the head point, nearest first.
    ''' </summary>
    Public nodesFixedSoil As New List(Of FENode)
    'ELEMENTS
    Public FixElements As New List(Of FETruss)
    ''' <summary>
    ''' Stays Nothing when the head point is the free point, or when the nearest bonded node is the
    ''' head node itself. record, deactivateElements and import all check for this.
    ''' </summary>
    Public Cable As FEcable
    Public istieback As Boolean = True

    Public Sub AddinMesh(ByRef mesh As meshGMSH)
        ' Points are created with meshDensityFixed, so createMeshRefinement must already have run.
        ' The free and fixed points are joined as one segment.
        Dim n3 As Integer = mesh.CheckIfExistingElseNewPoint(xfree, yfree, meshDensityFixed, True)
        Dim n4 As Integer = mesh.CheckIfExistingElseNewPoint(xfixed, yfixed, meshDensityFixed, True)
        ' add segment of body in mesh
        mesh.addsegment(New MeshSegment(mesh.points(n3), mesh.points(n4)))

        ' The head point is looked up only after the bonded segment exists. If it falls on a
        ' different point from the free end, the mesh segments are adjusted around that point.
        Dim n1 As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityFixed, True)
        If Not n3 = n1 Then
            mesh.AdjustSegmentsDuetoSoleNode(n1)
        End If
    End Sub

    Public Sub createRigidcConnections(ByVal facings As List(Of FEfacing))
        If Not connecttoFacing Then Exit Sub
        ' The loop finds facings(facingID). An ID outside the list leaves support_nodeid
        ' unchanged.
        For i = 0 To facings.Count - 1
            If facingID = i Then
                support_nodeid = facings(i).getWallNode(xo, yo).id
                Exit For
            End If
        Next
    End Sub


    Public Sub add_Field(ByRef mesh As meshGMSH, lsoil As Double)
        Dim sID As New List(Of Integer)
        ' The names swap x and y, but the arguments go to NodeInSegment in the order xfree, yfree,
        ' xfixed, yfixed.
        Dim Y1 = xfree
        Dim Y2 = xfixed
        Dim X1 = yfree
        Dim X2 = yfixed

        'find segments that are part of the line defined
        For i = 0 To mesh.segments.Count - 1
            ' Only active segments whose two endpoints both pass NodeInSegment against the bonded
            ' line are collected.
            If mesh.segments(i).Active Then
                If mesh.NodeInSegment(mesh.segments(i).n1.x, mesh.segments(i).n1.y, Y1, X1, Y2, X2) Then
                    If mesh.NodeInSegment(mesh.segments(i).n2.x, mesh.segments(i).n2.y, Y1, X1, Y2, X2) Then
                        sID.Add(mesh.segments(i).id)
                    End If
                End If
            End If

        Next
        ' The field ID counts from 1, and the same density and soil length are given for both
        ' ends.
        mesh.meshEdgeFields.Add(New MeshFieldedge(mesh.meshEdgeFields.Count + 1, sID, meshDensityFixed, lsoil, meshDensityFixed, lsoil))

    End Sub
    Public Sub createMeshRefinement(Nsegments)
        ' For example, L = 5 with Nsegments = 10 gives a target element size of 0.5.
        meshDensityFixed = L / Nsegments
    End Sub

    Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall))
        If Not connecttoFacing Then
            ' Without a facing, the head must coincide with an existing soil node. With a facing,
            ' the head becomes a new two-DOF node that takes the next free ID, and nodeid is
            ' advanced for the caller.
            headnode = findNodeInSoil(xo, yo, Nodes)
        Else
            headnode = New FENode(nodeid, xo, yo, 2)
            Nodes.Add(New FENode(nodeid, xo, yo, 2))
            nodeid += 1
        End If
        ' The line search needs the current Nodes list, so it runs after the head node has been
        ' added to it.
        nodesFixedSoil.Clear()
        nodesFixedSoil = getNodesIdLine(xfree, yfree, xfixed, yfixed, Nodes)
    End Sub

    Sub SortNodesOnX()
        Dim keys(nodesFixedSoil.Count - 1) As Double
        Dim keysid(nodesFixedSoil.Count - 1) As Integer
        Dim id(nodesFixedSoil.Count - 1) As Integer
        For i = 0 To nodesFixedSoil.Count - 1
            keys(i) = nodesFixedSoil(i).x
            ' Sorted positions are mapped back with id - 1 as the list index, so this relies on
            ' the IDs in nodesFixedSoil being 1..Count in list order.
            keysid(i) = nodesFixedSoil(i).id - 1
        Next
        Sorts.quicksort(keys, keysid, 0, nodesFixedSoil.Count - 1)
        Dim snodes As New List(Of FENode)
        For i = 0 To nodesFixedSoil.Count - 1
            ' The sorted nodes are new copies renumbered 1..n in x order, so their original mesh
            ' IDs are lost.
            snodes.Add(New FENode(i + 1, nodesFixedSoil(keysid(i)).x, nodesFixedSoil(keysid(i)).y, nodesFixedSoil(keysid(i)).ndofs))
        Next
        nodesFixedSoil = snodes
    End Sub
    Public Sub CreateElements(ByRef eleid As Integer)
        ' Each consecutive pair of bonded nodes becomes one truss with the grout properties, so
        ' four nodes give three elements and eleid advances by 3.
        For i = 0 To nodesFixedSoil.Count - 2
            FixElements.Add(New FETruss(eleid, nodesFixedSoil(i).id, nodesFixedSoil(i + 1).id, Egrout, Agrout, False))
            eleid += 1
        Next
        ' When the head coincides with the free point, no cable is made.
        If xo = xfree And yo = yfree Then Exit Sub
        Dim d1 = (nodesFixedSoil(0).x - headnode.x) ^ 2 + (nodesFixedSoil(0).y - headnode.y) ^ 2
        Dim d2 = (nodesFixedSoil(nodesFixedSoil.Count - 1).x - headnode.x) ^ 2 + (nodesFixedSoil(nodesFixedSoil.Count - 1).y - headnode.y) ^ 2
        ' The cable runs from whichever end of the bonded chain is closer to the head, using
        ' squared distances. It is skipped when that end node is the head node itself.
        If d1 < d2 Then
            If Not nodesFixedSoil(0).id = headnode.id Then
                Cable = New FEcable(eleid, nodesFixedSoil(0), headnode, E, A)
                eleid += 1
            End If
        Else
            If Not nodesFixedSoil(nodesFixedSoil.Count - 1).id = headnode.id Then
                Cable = New FEcable(eleid, nodesFixedSoil(nodesFixedSoil.Count - 1), headnode, E, A)
                eleid += 1
            End If
        End If
    End Sub
    Public Sub record(ByVal outputFile)
        For i = 0 To FixElements.Count - 1
            FixElements(i).record(outputFile)
        Next
        If Not IsNothing(Cable) Then Cable.record(outputFile)
    End Sub


    Public Sub deactivateElements(ByVal outputfile)
        For i = 0 To FixElements.Count - 1
            FixElements(i).deactivate(outputfile)
        Next
        If Not IsNothing(Cable) Then Cable.deactivate(outputfile)
    End Sub


    Public Sub activateElements(ByVal outputfile, ByVal stg)
        ' A true flag for this stage requires Cable to exist, because its element ID is written
        ' with the force per unit width.
        If isprestressed(stg) Then
            outputfile.WriteLine("DefinePrestress " & Cable.eleid & " " & prestressForce(stg))
        End If
    End Sub

    Public Sub recordStage(ByVal outputFile, stg)
        ' An inactive nail has its elements deactivated and, on a facing, its head node too. An
        ' active nail gets its stage prestress and, on a facing, ties DOF 2 of the facing support
        ' node to the head node.
        If Not active Then
            deactivateElements(outputFile)
            If connecttoFacing Then
                outputFile.WriteLine("NodeDeactivate " & headnode.id)
            End If
        Else
            activateElements(outputFile, stg)
            If connecttoFacing Then
                outputFile.WriteLine("equalDof " & support_nodeid & " " & headnode.id & " 2 ")
            End If
        End If
    End Sub

    Public Sub recordFlowAnalysis(ByRef structuralnodes() As Boolean)
        ' Node IDs count from 1, so the head node is flagged at index id - 1.
        structuralnodes(headnode.id - 1) = True
    End Sub


    Public Sub import(ByRef stg As Integer, ByRef support As MOD_SlopeStabl.SoilNail, ByRef sr As System.IO.StreamReader)
        Dim data() As String
        Dim N(FixElements.Count - 1) As Double
        Dim li(FixElements.Count - 1) As Double

        For i = 0 To FixElements.Count - 1
            ' One line is read per bonded element, and its second token is taken as the element
            ' force. For example, 12 with support.S = 1.5 gives N = 18. li holds the distance from
            ' the fixed end to the first node of each element.
            data = sr.ReadLine.Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            li(i) = Math.Sqrt((nodesFixedSoil(i).x - xfixed) ^ 2 + (nodesFixedSoil(i).y - yfixed) ^ 2)
            N(i) = data(1) * support.S

        Next
        'input mobilised Shear distribution
        support.FxMAX(stg) = 0
        For i = 0 To support.Xi.GetUpperBound(0)
            ' The force at each slice point is interpolated along the bonded length and negated.
            support.FXmobilized(i, stg) = -getNfromFEM(li, N, support.Xi(i), support.Zi(i))
            support.SFdistributeMOB(i, stg) = support.FXmobilized(i, stg)
            If support.FXmobilized(i, stg) > support.FxMAX(stg) Then
                support.FxMAX(stg) = support.FXmobilized(i, stg)
                support.XintShearMAX(stg) = support.Xi(i)
                support.ZintShearMAX(stg) = support.Zi(i)
            End If
        Next

        If IsNothing(Cable) Then
            ' Without a cable, the head force comes from the last bonded element line that was
            ' read, and the last slice point's mobilised share is set to 0.
            support.Fhead(stg) = -(data(1)) * support.S

            support.Fx(stg) = support.Fhead(stg)
            If support.Xi IsNot Nothing Then
                Dim p = support.Xi.GetUpperBound(0)
                If p > 0 Then support.SFdistributeMOB(p, stg) = 0
            End If
        Else
            ' With a cable, one more line follows the bonded elements. Its value is taken only
            ' when the second token is numeric; otherwise Fhead and Fx keep their earlier values.
            data = sr.ReadLine.Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If IsNumeric(data(1)) Then

                support.Fhead(stg) = -(data(1)) * support.S
                support.Fx(stg) = support.Fhead(stg)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Interpolates element forces at distance d from the fixed end, comparing at 6 decimals. A
    ''' bracket matches when d lies between li(i) and li(i+1) in either order; a point outside the range, or a single entry,
    ''' gives 0. Example: li = {0, 2}, Ni = {10, 20}, d = 0.5 gives 12.5.
    ''' </summary>
    Function getNfromFEM(ByRef li() As Double, ByRef Ni() As Double, ByRef xp As Double, ByRef zp As Double)
        ' The distance is measured from the fixed end, which is the same origin import uses for
        ' li.
        Dim d = Math.Sqrt((xp - xfixed) ^ 2 + (zp - yfixed) ^ 2)
        For i = 0 To li.GetUpperBound(0) - 1
            If Math.Round(d, 6) = Math.Round(li(i), 6) Then
                Return Ni(i)
            ElseIf Math.Round(d, 6) > Math.Min(Math.Round(li(i), 6), Math.Round(li(i + 1), 6)) And Math.Round(d, 6) < Math.Max(Math.Round(li(i), 6), Math.Round(li(i + 1), 6)) Then
                Return (d - li(i)) / (li(i + 1) - li(i)) * (Ni(i + 1) - Ni(i)) + Ni(i)
            ElseIf Math.Round(d, 6) = Math.Round(li(i + 1), 6) Then
                Return Ni(i + 1)
            End If
        Next
        Return 0
    End Function
    Public Sub import(ByRef stg As Integer, ByRef support As MOD_SoilReinforcement.SoilReinforcement, ByRef sr As System.IO.StreamReader)
        Dim data() As String
        ' The element lines are read only to move past them in the stream. Only the last one read
        ' matters when there is no cable.
        For i = 0 To FixElements.Count - 1
            data = sr.ReadLine.Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        Next
        If IsNothing(Cable) Then
            support.Fx(stg) = -(data(1)) * support.S
        Else
            data = sr.ReadLine.Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If IsNumeric(data(1)) Then
                support.Fx(stg) = -(data(1)) * support.S
            End If
        End If

    End Sub
    Function findNodeInSoil(xo, yo, Nodes)
        For i As Integer = 0 To Nodes.Count - 1
            ' Coordinates match at four decimals, and the first matching node is returned. If none
            ' matches, a message is shown and 0 is returned instead of a node.
            If Math.Round(Nodes(i).x, 4) = Math.Round(xo, 4) Then
                If Math.Round(Nodes(i).y, 4) = Math.Round(yo, 4) Then
                    Return Nodes(i)
                End If
            End If
        Next
        MsgBox("Could not Find soil nail/rock bolt connection node.")
        Return 0
    End Function

    Function getNodesIdLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode))
        'largest cordinates
        Dim xlargest As Double = Math.Max(x1, x2)
        Dim ylargest As Double = Math.Max(y1, y2)
        Dim xsmallest As Double = Math.Min(x1, x2)
        Dim ysmallest As Double = Math.Min(y1, y2)
        Dim onx As New List(Of FENode)
        'identify nodes that belong to land surface
        If Math.Round(x2, 4) = Math.Round(x1, 4) Then    'vertical line
            For i = 0 To nodes.Count - 1
                ' Only two-DOF nodes that are not superstructure nodes are considered, and they
                ' are copied rather than shared.
                If nodes(i).ndofs = 2 And Not nodes(i).SuperStructure Then
                    If (Math.Round(nodes(i).x, 4) = Math.Round(x1, 4)) Then
                        If (Math.Round(nodes(i).y, 4) <= Math.Round(ylargest, 4)) And (Math.Round(nodes(i).y, 4) >= Math.Round(ysmallest, 4)) Then
                            onx.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                        End If
                    End If
                End If
            Next
        Else
            ' non vertical  line
            Dim vols As Double = (y2 - y1) / (x2 - x1)
            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And Not nodes(i).SuperStructure Then
                    ' Nodes are tested against the line equation at four decimals, then clipped to
                    ' the endpoint box. For example, on the line (0,0)–(4,2) with slope 0.5, a
                    ' node at (2, 1.00001) rounds to 1 and is accepted.
                    If (Math.Round(nodes(i).y, 4) = Math.Round(vols * (nodes(i).x - x1) + y1, 4)) Then
                        If (Math.Round(nodes(i).y, 4) <= Math.Round(ylargest, 4)) And (Math.Round(nodes(i).y, 4) >= Math.Round(ysmallest, 4)) Then
                            If (Math.Round(nodes(i).x, 4) <= Math.Round(xlargest, 4)) And (Math.Round(nodes(i).x, 4) >= Math.Round(xsmallest, 4)) Then
                                onx.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                            End If
                        End If
                    End If
                End If
            Next
        End If
        ' The sort uses the head point fields, so the result runs outward from the head.
        SortBydistanceWithId(xo, yo, onx)
        For i = 0 To onx.Count - 2
            ' RemoveAt shortens the list while the loop bound stays fixed, so this guard stops the
            ' index from running past the end. Only neighbours with exactly equal coordinates are
            ' dropped.
            If i > onx.Count - 2 Then Exit For
            If onx(i).x = onx(i + 1).x And onx(i).y = onx(i + 1).y Then
                onx.RemoveAt(i + 1)
            End If
        Next
        Return onx
    End Function

    ''' <summary>
    ''' An insertion sort by ascending y. It moves only the y, id and x values between the existing
    ''' node objects rather than reordering the objects.
    ''' </summary>
    Sub SortByHeightWithId(ByRef vertexlist As List(Of FENode))
        Dim N As Integer = vertexlist.Count
        Dim i, j As Integer
        Dim key As Double
        Dim id As Integer
        Dim x As Double
        For j = 1 To N - 1

            key = vertexlist(j).y
            id = vertexlist(j).id
            x = vertexlist(j).x
            i = j - 1

            While i >= 0 AndAlso vertexlist(i).y > key
                vertexlist(i + 1).y = vertexlist(i).y
                vertexlist(i + 1).id = vertexlist(i).id
                vertexlist(i + 1).x = vertexlist(i).x
                i = i - 1

            End While
            vertexlist(i + 1).y = key
            vertexlist(i + 1).x = x
            vertexlist(i + 1).id = id
        Next j
    End Sub
    ''' <summary>
    ''' An insertion sort by ascending distance from (xo, yo). Like the height sort, it swaps only
    ''' the y, id and x values, so any other fields stay in their original list positions.
    ''' </summary>
    Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef vertexlist As List(Of FENode))
        Dim N As Integer = vertexlist.Count
        Dim i, j As Integer
        Dim key As Double
        Dim id As Integer
        Dim x, y As Double
        For j = 1 To N - 1

            key = Math.Sqrt((vertexlist(j).y - yo) ^ 2 + (vertexlist(j).x - xo) ^ 2)
            id = vertexlist(j).id
            x = vertexlist(j).x
            y = vertexlist(j).y
            i = j - 1

            While i >= 0 AndAlso Math.Sqrt((vertexlist(i).y - yo) ^ 2 + (vertexlist(i).x - xo) ^ 2) > key
                vertexlist(i + 1).y = vertexlist(i).y
                vertexlist(i + 1).id = vertexlist(i).id
                vertexlist(i + 1).x = vertexlist(i).x
                i = i - 1

            End While
            vertexlist(i + 1).y = y
            vertexlist(i + 1).x = x
            vertexlist(i + 1).id = id
        Next j
    End Sub

End Class
End Namespace
