' Models a tieback or soil nail as a grouted fixed part plus a free cable, carried through
' meshing, finite element assembly, stage output and result import. The host calls AddinMesh and
' add_Field while building the mesh, then FindAddNodes and CreateElements once nodes exist. After
' that it calls record, recordStage and import. The head node, the ordered fixed-part nodes and
' the created elements are kept as fields, so each later step relies on the earlier ones having
' run. A connectionType of -1 means the head sits on an existing soil node rather than being a
' separate node tied to a support.
Namespace DEEPEX2014

Friend Class FEtiedown
    Inherits FE_support_element
    ''' <summary>
    ''' Tag of the support or support element the head is tied to; matched without regard to case,
    ''' and an empty tag means no tie.
    ''' </summary>
    Public headconnectiontag As String
    ''' <summary>
    ''' Node id, found by createRigidcConnections, that the head node is tied to in the equalDof
    ''' line written for active stages.
    ''' </summary>
    Public support_nodeid As Integer
    Public connectionType As String
    ''' <summary>
    ''' Head point of the anchor; (xfree, yfree) to (xfixed, yfixed) is the grouted segment that
    ''' gets meshed and split into truss elements.
    ''' </summary>
    Public xo, yo As Double
    Public xfree, yfree, xfixed, yfixed As Double
    ''' <summary>
    ''' Indexed by stage number in activateElements.
    ''' </summary>
    Public isprestressed() As Boolean
    Public prestressForce() As Double
    Public E As Double
    Public A As Double
    Public L As Double
    Public Egrout, Agrout As Double
    Public meshDensityFixed As Double
    Public headnode As FENode
    ''' <summary>
    ''' Copies of the soil nodes on the fixed segment, ordered by descending distance from the head,
    ''' so the last entry is the nearest.
    ''' </summary>
    Public nodesFixedSoil As New List(Of FENode)
    Public FixElements As New List(Of FETruss)
    Public Cable As FEcable
    Public istieback As Boolean = True
    Public Sub New(xo As Object, yo As Object, xfree As Object, yfree As Object, xfixed As Object, yfixed As Object, E As Object, A As Object, Egrout As Object, Agrout As Object, Isprestressed As Object, prestress As Object, Swidth As Object, connectionTag As Object, connectiontype As Object)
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
        ' Length of the fixed segment only, not of the whole anchor; createMeshRefinement divides
        ' it into the mesh size.
        Me.L = Math.Sqrt((Me.xfree - Me.xfixed) ^ 2 + (Me.yfree - Me.yfixed) ^ 2)
        Me.headconnectiontag = CStr(connectionTag)
        Me.connectionType = CStr(connectiontype)
        Me.isprestressed = Isprestressed
        ' Converts each stage prestress to a per-unit-width value, for example 200 with Swidth 2.5
        ' gives 80.
        ReDim prestressForce(prestress.getupperbound(0))
        For i = 0 To prestress.getupperbound(0)
            prestressForce(i) = prestress(i) / Swidth
        Next
    End Sub
    ''' <summary>
    ''' Puts both fixed-segment end points and the segment between them into the mesh, using
    ''' meshDensityFixed as point size, so createMeshRefinement must run first. For a soil-connected
    ''' head the head point is also added, as a sole node if untagged, otherwise by adjusting
    ''' segments around it.
    ''' </summary>
    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH)
        Dim nodeidfree As Integer = mesh.CheckIfExistingElseNewPoint(xfree, yfree, meshDensityFixed, True)
        Dim nodeidfixed As Integer = mesh.CheckIfExistingElseNewPoint(xfixed, yfixed, meshDensityFixed, True)
        mesh.addsegment(New MeshSegment(mesh.points(nodeidfree), mesh.points(nodeidfixed)))
        If connectionType = -1 And headconnectiontag = "" Then
            Dim nodeidhead As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityFixed, True)
            mesh.addSoleNode(nodeidhead)
        ElseIf connectionType = -1 Then
            Dim nodeidhead As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityFixed, True)
            mesh.AdjustSegmentsDuetoSoleNode(nodeidhead)
        End If
    End Sub
    ''' <summary>
    ''' Supports are searched before support elements, so a tag matching in both lists leaves the
    ''' support element's node id in support_nodeid.
    ''' </summary>
    Public Overrides Sub createRigidcConnections(Supports As List(Of FE_Support), Supportelements As List(Of FE_support_element))
        If headconnectiontag = "" Then Exit Sub
        If connectionType = -1 Then Exit Sub
        For i = 0 To Supports.Count - 1
            If Supports(i).tag.ToUpper = headconnectiontag.ToUpper Then
                support_nodeid = Supports(i).getNode(xo, yo).id
                Exit For
            End If
        Next
        For i = 0 To Supportelements.Count - 1
            If Supportelements(i).tag.ToUpper = headconnectiontag.ToUpper Then
                support_nodeid = Supportelements(i).getNode(xo, yo).id
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Collects the active mesh segments whose two ends both lie on the fixed segment, then adds an
    ''' edge field over them with meshDensityFixed and lsoil. The field id is the current field
    ''' count plus one.
    ''' </summary>
    Public Overrides Sub add_Field(ByRef mesh As meshGMSH, ByVal lsoil As Double)
        Dim segids As New List(Of Integer)
        Dim x1 As Double = xfree
        Dim x2 As Double = xfixed
        Dim y1 As Double = yfree
        Dim y2 As Double = yfixed
        For i = 0 To mesh.segments.Count - 1
            If mesh.segments(i).Active Then
                If mesh.NodeInSegment(mesh.segments(i).n1.x, mesh.segments(i).n1.y, x1, y1, x2, y2) Then
                    If mesh.NodeInSegment(mesh.segments(i).n2.x, mesh.segments(i).n2.y, x1, y1, x2, y2) Then
                        segids.Add(mesh.segments(i).id)
                    End If
                End If
            End If
        Next
        mesh.MeshEdgeFields.Add(New MeshFieldedge(mesh.MeshEdgeFields.Count + 1, segids, meshDensityFixed, lsoil, meshDensityFixed, lsoil))
    End Sub
    Public Overrides Sub createMeshRefinement(Nsegments As Object)
        ' For example L = 6 and Nsegments = 12 give a mesh size of 0.5.
        meshDensityFixed = L / Nsegments
    End Sub
    ''' <summary>
    ''' A soil-connected head reuses the existing node at (xo, yo). Otherwise a new 2-dof node takes
    ''' the current nodeid and the counter is advanced for the caller. In both cases the
    ''' fixed-segment nodes are collected afterwards from the full node list.
    ''' </summary>
    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall))
        Dim addNode = (connectionType = -1)
        If addNode Then
            headnode = findNodeInSoil(xo, yo, Nodes)
        Else
            Me.headnode = New FENode(nodeid, xo, yo, 2)
            Nodes.Add(New FENode(nodeid, xo, yo, 2))
            nodeid += 1
        End If
        nodesFixedSoil.Clear()
        nodesFixedSoil = getNodesIdLine(xfree, yfree, xfixed, yfixed, Nodes)
    End Sub
    Public Sub SortNodesOnX()
        ' Orders the fixed nodes by x through quicksort on x values with a parallel index array,
        ' then rebuilds the list with ids renumbered from 1.
        Dim d1(nodesFixedSoil.Count - 1) As Double
        Dim ind(nodesFixedSoil.Count - 1) As Integer, ind2(nodesFixedSoil.Count - 1) As Integer
        For i = 0 To nodesFixedSoil.Count - 1
            d1(i) = nodesFixedSoil(i).x
            ind(i) = nodesFixedSoil(i).id - 1
        Next
        quicksort(d1, ind, 0, nodesFixedSoil.Count - 1)
        Dim NodesTemp As New List(Of FENode)
        For i = 0 To nodesFixedSoil.Count - 1
            NodesTemp.Add(New FENode(i + 1, nodesFixedSoil(ind(i)).x, nodesFixedSoil(ind(i)).y, nodesFixedSoil(ind(i)).ndofs))
        Next
        nodesFixedSoil = NodesTemp
    End Sub
    ''' <summary>
    ''' Chains the ordered fixed nodes into grout trusses, n nodes giving n - 1 elements. The cable
    ''' then joins the head to whichever end of the chain is nearer to it. The element id is
    ''' advanced for the cable even when the head already coincides with that end and no cable is
    ''' made.
    ''' </summary>
    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        For i = 0 To nodesFixedSoil.Count - 2
            FixElements.Add(New FETruss(eleid, nodesFixedSoil(i).id, nodesFixedSoil(i + 1).id, Egrout, Agrout, False))
            eleid = eleid + 1
        Next
        Dim d1 = (nodesFixedSoil(0).x - headnode.x) ^ 2 + (nodesFixedSoil(0).y - headnode.y) ^ 2
        Dim d2 = (nodesFixedSoil(nodesFixedSoil.Count - 1).x - headnode.x) ^ 2 + (nodesFixedSoil(nodesFixedSoil.Count - 1).y - headnode.y) ^ 2
        If d1 < d2 Then
            If Not nodesFixedSoil(0).id = headnode.id Then
                Cable = New FEcable(eleid, nodesFixedSoil(0), headnode, E, A)
            End If
            eleid = eleid + 1
        Else
            If Not nodesFixedSoil(nodesFixedSoil.Count - 1).id = headnode.id Then
                Cable = New FEcable(eleid, nodesFixedSoil(nodesFixedSoil.Count - 1), headnode, E, A)
            End If
            eleid = eleid + 1
        End If
    End Sub

    ''' <summary>
    ''' Fix elements are written before the cable; import reads the result lines back in the same
    ''' order.
    ''' </summary>
    Public Overrides Sub record(ByVal outputFile As Object)
        For i = 0 To FixElements.Count - 1
            FixElements(i).record(outputFile)
        Next
        If Not IsNothing(Cable) Then
            Cable.record(outputFile)
        End If
    End Sub
    Sub deactivateElements(ByVal outputfile As Object)
        For i = 0 To FixElements.Count - 1
            FixElements(i).deactivate(outputfile)
        Next
        If Not IsNothing(Cable) Then
            Cable.deactivate(outputfile)
        End If
    End Sub
    ''' <summary>
    ''' Writes a prestress line for the cable only when this stage is flagged as prestressed and a
    ''' cable exists.
    ''' </summary>
    Sub activateElements(ByVal outputfile As Object, ByVal stg As Object)
        If isprestressed(stg) Then
            If Not IsNothing(Cable) Then
                outputfile.writeline("DefinePrestress " & Cable.eleid & " " & prestressForce(stg))
            End If
        End If
    End Sub
    ''' <summary>
    ''' An inactive stage removes the elements and, for a separate head node, deactivates that node
    ''' too. An active stage applies any prestress and ties the separate head node to the support
    ''' node.
    ''' </summary>
    Public Overrides Sub recordStage(ByVal outputFile As Object, ByVal stg As Object)
        If Not active Then
            deactivateElements(outputFile)
            If connectionType <> -1 Then
                outputFile.writeline("NodeDeactivate " & headnode.id)
            End If
        Else
            activateElements(outputFile, stg)
            If connectionType <> -1 Then
                outputFile.writeline("equalDof " & support_nodeid & " " & headnode.id & " 2 ")
            End If
        End If
    End Sub
    Public Overrides Sub recordFlowAnalysis(ByRef structuralnodes() As Boolean)
        If connectionType > -1 Then
            ' Node ids are 1-based, so id - 1 is the array index.
            structuralnodes(headnode.id - 1) = True
        End If
    End Sub
    ''' <summary>
    ''' Result arrays hold FixElements.Count + 1 entries, one per fixed node. Each element line
    ''' gives a start value at field 1 for node i and an end value at field 3 for node i + 1, both
    ''' scaled by support.S, with the end value negated. Without a cable the support force is the
    ''' last end value. Otherwise one more line is read and its field 1, negated and scaled, is used
    ''' when it is numeric.
    ''' </summary>
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_SupportElement.SupportElement, ByRef sr As IO.StreamReader)
        support.FEMres(stg).redimOriginalResults(FixElements.Count + 1)
        Dim data() As String
        For i = 0 To nodesFixedSoil.Count - 1
            support.FEMres(stg).x_fem(i) = nodesFixedSoil(i).x
            support.FEMres(stg).z_fem(i) = nodesFixedSoil(i).y
        Next
        support.FEMres(stg).calcLiOriginal()
        For i = 0 To FixElements.Count - 1
            data = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            support.FEMres(stg).Nt_fem(i) = data(1) * support.S
            support.FEMres(stg).Nb_fem(i + 1) = -data(3) * support.S
        Next
        If IsNothing(Cable) Then
            support.MySupport.Fx(stg) = support.FEMres(stg).Nb_fem(support.FEMres(stg).Nb_fem.GetUpperBound(0))
        Else
            data = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If IsNumeric(data(1)) Then
                support.MySupport.Fx(stg) = -data(1) * support.MySupport.S
            End If
        End If
        support.FEMres(stg).calculateDenseResults(10)
    End Sub
    '##################################################################################################
    Public Function findNodeInSoil(xo As Object, yo As Object, Nodes As Object) As Object
        ' Matches on coordinates rounded to 4 decimals and returns the first hit. If nothing
        ' matches it shows a message and returns 0 instead of a node.
        For i = 0 To Nodes.Count - 1
            If Math.Round(Nodes(i).x, 4) = Math.Round(xo, 4) Then
                If Math.Round(Nodes(i).y, 4) = Math.Round(yo, 4) Then
                    Return Nodes(i)
                End If
            End If
        Next
        MsgBox("Could not Find soil nail/rock bolt connection node.")
        Return 0
    End Function
    '##################################################################################################
    Public Function getNodesIdLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode)) As Object
        Dim Vertex1 As New List(Of FENode)
        Dim i As Integer
        Dim xmax = Math.Max(x1, x2)
        Dim ymax = Math.Max(y1, y2)
        Dim xmin = Math.Min(x1, x2)
        Dim ymin = Math.Min(y1, y2)
        ' A vertical line has no finite slope, so only x and the y range are checked.
        If Math.Round(x2, 4) = Math.Round(x1, 4) Then 'x2=x1 then the line is vertical
            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And Not nodes(i).SuperStructure Then 'only for soil nodes
                    If Math.Round(nodes(i).x, 4) = Math.Round(x1, 4) Then
                        If Math.Round(nodes(i).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(i).y, 4) >= Math.Round(ymin, 4) Then
                            Vertex1.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                        End If
                    End If
                End If
            Next
        Else
            ' For example, from (0,0) to (4,-2) m is -0.5, so node (2,-1) matches because -0.5 * 2
            ' + 0 = -1, and it lies inside the bounding box.
            Dim m = (y2 - y1) / (x2 - x1)
            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And Not nodes(i).SuperStructure Then 'only for soil nodes
                    If Math.Round(nodes(i).y, 4) = Math.Round(m * (nodes(i).x - x1) + y1, 4) Then
                        If Math.Round(nodes(i).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(i).y, 4) >= Math.Round(ymin, 4) Then
                            If Math.Round(nodes(i).x, 4) <= Math.Round(xmax, 4) And Math.Round(nodes(i).x, 4) >= Math.Round(xmin, 4) Then
                                Vertex1.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                            End If
                        End If
                    End If
                End If
            Next
        End If
        SortBydistanceWithId(xo, yo, Vertex1) 'sort them on distance
        Return Vertex1
    End Function
    '##################################################################################################
    Public Sub SortByHeightWithId(ByRef vertexlist As List(Of FENode))
        Dim rowheight As Double 'sorting variable
        Dim i As Integer 'sorting variable
        Dim j As Integer 'sorting variable
        Dim k As Integer 'sorting variable
        For i = 1 To vertexlist.Count - 1
            rowheight = vertexlist(i).y
            k = vertexlist(i).id
            Dim rowx = vertexlist(i).x
            j = i - 1
            While j >= 0
                If vertexlist(j).y < rowheight Then
                Else
                    Exit While
                End If
                vertexlist(j + 1).y = vertexlist(j).y
                vertexlist(j + 1).id = vertexlist(j).id
                vertexlist(j + 1).x = vertexlist(j).x
                j = j - 1
            End While
            vertexlist(j + 1).y = rowheight
            vertexlist(j + 1).x = rowx
            vertexlist(j + 1).id = k
        Next
    End Sub
    '##################################################################################################
    Public Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef vertexlist As List(Of FENode))
        Dim x As Double 'sorting variable
        Dim i As Integer 'sorting variable
        Dim j As Integer 'sorting variable
        Dim k As Integer 'sorting variable
        Dim y As Double 'sorting variable
        For i = 1 To vertexlist.Count - 1
            x = Math.Sqrt(((vertexlist(i).y - yo) ^ 2 + (vertexlist(i).x - xo) ^ 2))
            k = vertexlist(i).id
            Dim t = vertexlist(i).x
            y = vertexlist(i).y
            j = i - 1
            While j >= 0
                If Math.Sqrt(((vertexlist(j).y - yo) ^ 2 + (vertexlist(j).x - xo) ^ 2)) < x Then 'if current element is larger (in descending order) 
                Else
                    Exit While
                End If
                vertexlist(j + 1).y = vertexlist(j).y
                vertexlist(j + 1).id = vertexlist(j).id
                vertexlist(j + 1).x = vertexlist(j).x
                j = j - 1
            End While
            vertexlist(j + 1).y = y
            vertexlist(j + 1).x = t
            vertexlist(j + 1).id = k
        Next
    End Sub
    '##################################################################################################
End Class
End Namespace
