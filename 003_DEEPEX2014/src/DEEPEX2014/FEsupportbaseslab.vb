' Models a slab support as a line of beam elements from its start point to its end point, tied at
' its ends to other supports and along its length to soil nodes. createMeshRefinement sets the
' mesh density from the length, and AddinMesh and add_Field then put the line into the mesh.
' CreateNodes builds the slab nodes and the soil nodes below them, CreateElements joins
' consecutive slab nodes, and createRigidcConnections finds the end node ids of neighbouring
' supports by tag. recordStage writes the per-stage commands, and importDisp and import then read
' back, line by line, displacements per slab node and forces per element into
' support.MySupport.FEMres. So CreateNodes must run before CreateElements, and
' createRigidcConnections before any active stage is recorded.
Namespace DEEPEX2014
Friend Class FEsupportbaseslab
    Inherits FE_support_element
    Public connectiontag1, connectiontag2 As String
    Public support1_nodeid, support2_nodeid As Integer
    Public wloads(), selfweight As Double
    Public E, A, I As Double
    Public xo, yo, xf, yf, L As Double
    Public Nodei, Nodej As FENode
    Public Nodeiwall, Nodejwall As FENode
    Public meshImposedNodes As New List(Of FENode)
    Public slabnodes, soilnodes As New List(Of FENode)
    Public slabelements As New List(Of FEbeam)
    Public meshDensity As Double
    Private hasverticalRelease As Boolean = False
    Public effectivemometconection As Double
    Private ignoresymmetryFixity As Boolean = False
    Public istieback As Boolean = False
    Private rigidBaseConnection As Boolean = True

    ''' <summary>
    ''' Stores the ends so the start has the smaller x, swapping the tags with them: xo=5, xf=2
    ''' keeps 2 as the start and its tag as connectiontag1. When xo equals xf the ends are also
    ''' swapped. L comes from the stored ends, so (0,0)-(3,4) gives 5.
    ''' </summary>
    Public Sub New(xo As Double, yo As Double, xf As Double, yf As Double, E As Double, A As Double, I As Double, connectionTag1 As String, connectionTag2 As String, wloads() As Double, selfweight As Double, effectivemometconection As Double, ReleaseSlabVerticalEnds As Boolean, ByRef ignoresymmetryFixity As Boolean)
        Me.E = E
        Me.A = A
        Me.I = I
        If xf > xo Then
            Me.xo = xo
            Me.yo = yo
            Me.xf = xf
            Me.yf = yf
            Me.connectiontag1 = connectionTag1
            Me.connectiontag2 = connectionTag2
        Else
            Me.xo = xf
            Me.yo = yf
            Me.xf = xo
            Me.yf = yo
            Me.connectiontag1 = connectionTag2
            Me.connectiontag2 = connectionTag1
        End If

        Me.wloads = wloads
        Me.selfweight = selfweight
        L = ((Me.xo - Me.xf) ^ 2 + (Me.yo - Me.yf) ^ 2) ^ 0.5

        Me.effectivemometconection = effectivemometconection
        hasverticalRelease = ReleaseSlabVerticalEnds
        Me.ignoresymmetryFixity = ignoresymmetryFixity
    End Sub

    ''' <summary>
    ''' Matches a slab node to 6 decimals. The search covers slabnodes only, so it finds nothing
    ''' before CreateNodes has run. If nothing matches, a message box is shown and Nothing is
    ''' returned.
    ''' </summary>
    Public Overrides Function getNode(xo, yo)
        Dim i As Integer
        Dim nd
        For i = 0 To slabnodes.Count - 1
            If Math.Round(slabnodes(i).x, 6) = Math.Round(xo, 6) And Math.Round(slabnodes(i).y, 6) = Math.Round(yo, 6) Then nd = slabnodes(i) : Exit For
        Next
        If nd Is Nothing Then MsgBox("node not on slab support !!!")
        Return nd
    End Function

    ''' <summary>
    ''' When yo lies above mesh.top, both ends are placed at mesh.top; the test uses yo alone for
    ''' both ends. The two mesh points are then joined as one segment.
    ''' </summary>
    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH)
        Dim n1, n2 As Integer
        If Math.Round(yo, 7) > Math.Round(mesh.top, 7) Then
            n1 = mesh.CheckIfExistingElseNewPoint(xo, mesh.top, meshDensity, True)
        Else
            n1 = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensity, True)
        End If
        If Math.Round(yo, 7) > Math.Round(mesh.top, 7) Then
            n2 = mesh.CheckIfExistingElseNewPoint(xf, mesh.top, meshDensity, True)
        Else
            n2 = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensity, True)
        End If
        mesh.addsegment(New MeshSegment(mesh.points(n1), mesh.points(n2)))
    End Sub
    ''' <summary>
    ''' Collects each active segment whose two end points both lie on this support's line. It then
    ''' adds one edge field that carries meshDensity and lsoil twice, with an id one above the
    ''' current field count.
    ''' </summary>
    Public Overrides Sub add_Field(ByRef mesh As meshGMSH, lsoil As Double)
        Dim i As Integer
        Dim segmentids As New List(Of Integer)
        For i = 0 To mesh.segments.Count - 1
            If mesh.segments(i).Active = True Then
                If mesh.NodeInSegment(mesh.segments(i).n1.x, mesh.segments(i).n1.y, xo, yo, xf, yf) Then
                    If mesh.NodeInSegment(mesh.segments(i).n2.x, mesh.segments(i).n2.y, xo, yo, xf, yf) Then
                        segmentids.Add(mesh.segments(i).id)
                    End If
                End If
            End If
        Next
        mesh.meshEdgeFields.Add(New MeshFieldedge(mesh.meshEdgeFields.Count + 1, segmentids, meshDensity, lsoil, meshDensity, lsoil))
    End Sub
    ''' <summary>
    ''' Sets the target element size to length over segment count, so L=5 with 10 segments gives
    ''' 0.5.
    ''' </summary>
    Public Overrides Sub createMeshRefinement(Nsegments)
        Me.meshDensity = L / (Nsegments)
    End Sub
    ''' <summary>
    ''' Skips a point that matches, to 7 decimals, an imposed point already stored or either end of
    ''' the slab. Other points are stored as 3-dof nodes with id 0.
    ''' </summary>
    Public Overrides Sub addMeshpoint(x As Double, y As Double)
        Dim i As Integer
        For i = 0 To meshImposedNodes.Count - 1
            If Math.Round(x, 7) = Math.Round(meshImposedNodes(i).x, 7) Then
                If Math.Round(y, 7) = Math.Round(meshImposedNodes(i).y, 7) Then Exit Sub
            End If
        Next

        If Math.Round(x, 7) = Math.Round(xo, 7) Then
            If Math.Round(y, 7) = Math.Round(yo, 7) Then Exit Sub
        End If
        If Math.Round(x, 7) = Math.Round(xf, 7) Then
            If Math.Round(y, 7) = Math.Round(yf, 7) Then Exit Sub
        End If
        meshImposedNodes.Add(New FENode(0, x, y, 3))
    End Sub

    ''' <summary>
    ''' The walls list is not used; node creation is the same as in CreateNodes.
    ''' </summary>
    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall))
        CreateNodes(nodeid, Nodes)
    End Sub

    ''' <summary>
    ''' Each position gets two consecutive ids: one node goes into slabnodes and the other into the
    ''' shared Nodes list. Interior positions come from soil nodes lying strictly between the ends,
    ''' and they take the start's y. slabnodes therefore holds the start, one node per soil node in
    ''' distance order, then the end, so slabnodes(i+1) pairs with soilnodes(i).
    ''' </summary>
    Public Overrides Sub CreateNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode))
        Dim i As Integer
        SortComNodes()

        slabnodes.Add(New FENode(nodeid, xo, yo, 3)) : nodeid += 1
        Nodes.Add(New FENode(nodeid, xo, yo, 3)) : nodeid += 1
        soilnodes.Clear()
        soilnodes = getNodesIdLine(xo, Math.Round(yo, 5), xf, Math.Round(yf, 5), Nodes)
        For i = 0 To soilnodes.Count - 1
            Nodes.Add(New FENode(nodeid, soilnodes(i).x, yo, 3)) : nodeid += 1
            slabnodes.Add(New FENode(nodeid, soilnodes(i).x, yo, 3)) : nodeid += 1
        Next
        slabnodes.Add(New FENode(nodeid, xf, yf, 3)) : nodeid += 1
        Nodes.Add(New FENode(nodeid, xf, yf, 3)) : nodeid += 1
    End Sub

    ''' <summary>
    ''' Finds 2-dof, non-superstructure nodes lying strictly inside the segment, comparing to 4
    ''' decimals. There are three cases: vertical (same x), horizontal (same y) or sloped (y checked
    ''' against the line through the first point). Matches are copied and sorted by distance from
    ''' the slab start.
    ''' </summary>
    Public Function getNodesIdLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode))
        Dim i As Integer
        Dim nodeline As New List(Of FENode)
        Dim xmax, xmin, ymax, ymin As Double
        xmax = Math.Max(x1, x2)
        ymax = Math.Max(y1, y2)
        xmin = Math.Min(x1, x2)
        ymin = Math.Min(y1, y2)
        If Math.Round(x2, 4) = Math.Round(x1, 4) Then
            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And nodes(i).SuperStructure = False Then
                    If Math.Round(nodes(i).x, 4) = Math.Round(x1, 4) Then
                        If Math.Round(nodes(i).y, 4) < Math.Round(ymax, 4) And Math.Round(nodes(i).y, 4) > Math.Round(ymin, 4) Then nodeline.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                    End If
                End If
            Next
        ElseIf Math.Round(y2, 4) = Math.Round(y1, 4) Then
            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And nodes(i).SuperStructure = False Then
                    If Math.Round(nodes(i).y, 4) = Math.Round(y1, 4) Then
                        If Math.Round(nodes(i).x, 4) < Math.Round(xmax, 4) And Math.Round(nodes(i).x, 4) > Math.Round(xmin, 4) Then nodeline.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                    End If
                End If
            Next
        Else
            ' Slope of the sloped case; the vertical case is handled above, so x2 differs from x1
            ' here.
            Dim zc As Double = (y2 - y1) / (x2 - x1)
            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And nodes(i).SuperStructure = False Then
                    If Math.Round(nodes(i).y, 4) = Math.Round(zc * (nodes(i).x - x1) + y1, 4) Then
                        If Math.Round(nodes(i).y, 4) < Math.Round(ymax, 4) And Math.Round(nodes(i).y, 4) > Math.Round(ymin, 4) Then
                            If Math.Round(nodes(i).x, 4) < Math.Round(xmax, 4) And Math.Round(nodes(i).x, 4) > Math.Round(xmin, 4) Then nodeline.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                        End If
                    End If
                End If
            Next
        End If
        SortBydistanceWithId(xo, yo, nodeline)
        Return nodeline
    End Function
    ''' <summary>
    ''' Orders the imposed mesh points by distance from the slab start.
    ''' </summary>
    Public Sub SortComNodes()
        If meshImposedNodes.Count > 1 Then SortBydistanceWithId(xo, yo, meshImposedNodes)
    End Sub
    ''' <summary>
    ''' Insertion sort on copies by distance from (xo, yo), for example distances 3, 1, 2 become 1,
    ''' 2, 3. Equal distances keep their order because the shift stops at &lt;=. The copies get 3
    ''' dofs whatever the source had, and the caller's list is replaced through ByRef.
    ''' </summary>
    Public Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of FENode))
        Dim i As Integer
        Dim sortedNodes As New List(Of FENode)
        For i = 0 To nodelist.Count - 1 : sortedNodes.Add(New FENode(nodelist(i).id, nodelist(i).x, nodelist(i).y, 3)) : Next
        For i = 1 To sortedNodes.Count - 1
            Dim d As Double = ((sortedNodes(i).y - yo) ^ 2 + (sortedNodes(i).x - xo) ^ 2) ^ 0.5
            Dim identry As Integer = sortedNodes(i).id
            Dim xval As Double = sortedNodes(i).x
            Dim yval As Double = sortedNodes(i).y
            Dim j As Integer = i - 1
            Do While j >= 0
                If ((sortedNodes(j).y - yo) ^ 2 + (sortedNodes(j).x - xo) ^ 2) ^ 0.5 <= d Then Exit Do
                sortedNodes(j + 1).y = sortedNodes(j).y
                sortedNodes(j + 1).id = sortedNodes(j).id
                sortedNodes(j + 1).x = sortedNodes(j).x
                j = j - 1
            Loop
            sortedNodes(j + 1).y = yval
            sortedNodes(j + 1).x = xval
            sortedNodes(j + 1).id = identry
        Next
        nodelist = sortedNodes
    End Sub

    ''' <summary>
    ''' n slab nodes give n−1 beams, each joining a node to the next. eleid is advanced for the
    ''' caller.
    ''' </summary>
    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        Dim i As Integer
        For i = 0 To slabnodes.Count - 2
            slabelements.Add(New FEbeam(eleid, slabnodes(i).id, slabnodes(i + 1).id, E, A, Me.I))
            eleid = eleid + 1
        Next
    End Sub

    ''' <summary>
    ''' Supports are searched first and then support elements. Tags are compared without case, and a
    ''' match in support elements overwrites one from supports. The matched support is asked for its
    ''' node at this slab's own end coordinates.
    ''' </summary>
    Public Overrides Sub createRigidcConnections(Supports As List(Of FE_Support), Supportelements As List(Of FE_support_element))
        Dim i As Integer

        ' An empty tag leaves its connection node id unset; with both empty nothing is looked up.
        If connectiontag1 = "" And connectiontag2 = "" Then Exit Sub
        For i = 0 To Supports.Count - 1
            If connectiontag1 <> "" AndAlso Supports(i).tag.ToUpper = connectiontag1.ToUpper Then support1_nodeid = Supports(i).getNode(xo, yo).id : Exit For
        Next
        For i = 0 To Supportelements.Count - 1
            If connectiontag1 <> "" AndAlso Supportelements(i).tag.ToUpper = connectiontag1.ToUpper Then support1_nodeid = Supportelements(i).getNode(xo, yo).id : Exit For
        Next

        For i = 0 To Supports.Count - 1
            If connectiontag2 <> "" AndAlso Supports(i).tag.ToUpper = connectiontag2.ToUpper Then support2_nodeid = Supports(i).getNode(xf, yf).id : Exit For
        Next
        For i = 0 To Supportelements.Count - 1
            If connectiontag2 <> "" AndAlso Supportelements(i).tag.ToUpper = connectiontag2.ToUpper Then support2_nodeid = Supportelements(i).getNode(xf, yf).id : Exit For
        Next
    End Sub
    Public Overrides Sub record(outputFile)
        Dim i As Integer
        For i = 0 To slabelements.Count - 1
            slabelements(i).record(outputFile)
        Next
    End Sub
    ''' <summary>
    ''' Deactivates every slab beam; used by recordStage for inactive stages.
    ''' </summary>
    Public Sub deactivateElements(outputfile)
        Dim i As Integer
        For i = 0 To slabelements.Count - 1
            slabelements(i).deactivate(outputfile)
        Next
    End Sub
    ''' <summary>
    ''' The stage load plus self-weight is applied as an equal-ended trapezoid on every beam; a zero
    ''' total writes no load. With rigidBaseConnection, each active soil node is tied in dof 2 to
    ''' its slab node at index i+1, since index 0 is the start node.
    ''' </summary>
    Public Sub activateElements(outputfile As System.IO.StreamWriter, stg As Integer)
        Dim i As Integer
        If wloads(stg) + selfweight <> 0 Then
            For i = 0 To slabelements.Count - 1
                outputfile.WriteLine("trapezoidload " & slabelements(i).eleid & " " & wloads(stg) + selfweight & " " & wloads(stg) + selfweight & " " & 0 & " " & 0)
            Next
        End If

        If rigidBaseConnection Then
            For i = 0 To soilnodes.Count - 1
                If soilnodes(i).active Then
                    outputfile.WriteLine("equalDof " & slabnodes(i + 1).id & " " & soilnodes(i).id & " " & 2)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each tagged end gets one equalDof to the support node found by createRigidcConnections. The
    ''' dof number written is 1 with a vertical release, 2 when the effective moment connection is
    ''' zero, and 3 otherwise.
    ''' </summary>
    Public Sub activateConnection(outputfile As System.IO.StreamWriter, stg As Integer)
        If connectiontag1 <> "" Then
            If hasverticalRelease Then
                outputfile.WriteLine("equalDof " & support1_nodeid & " " & slabnodes(0).id & " " & 1)
            ElseIf effectivemometconection = 0 Then
                outputfile.WriteLine("equalDof " & support1_nodeid & " " & slabnodes(0).id & " " & 2)
            Else
                outputfile.WriteLine("equalDof " & support1_nodeid & " " & slabnodes(0).id & " " & 3)
            End If
        End If
        If connectiontag2 <> "" Then
            If hasverticalRelease Then
                outputfile.WriteLine("equalDof " & support2_nodeid & " " & slabnodes(slabnodes.Count - 1).id & " " & 1)
            ElseIf effectivemometconection = 0 Then
                outputfile.WriteLine("equalDof " & support2_nodeid & " " & slabnodes(slabnodes.Count - 1).id & " " & 2)
            Else
                outputfile.WriteLine("equalDof " & support2_nodeid & " " & slabnodes(slabnodes.Count - 1).id & " " & 3)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes a deactivate command for every slab node id.
    ''' </summary>
    Public Sub deactivatenodes(outputfile)
        Dim i As Integer
        For i = 0 To slabnodes.Count - 1
            outputfile.WriteLine("NodeDeactivate " & slabnodes(i).id)
        Next
    End Sub
    ''' <summary>
    ''' active is inherited; an inactive stage removes elements and nodes, and an active one writes
    ''' loads, ties and end connections.
    ''' </summary>
    Public Overrides Sub recordStage(outputFile, stg)
        If active = False Then
            deactivateElements(outputFile)
            deactivatenodes(outputFile)
        Else
            activateElements(outputFile, stg)
            activateConnection(outputFile, stg)
        End If
    End Sub

    ''' <summary>
    ''' Reads one line per slab node with three columns. Stage 0 without reset stores the values,
    ''' reset stores zeros, and later stages add to the previous stage's totals. Vertical values
    ''' flip sign and both translations scale by convLD, but rotation does not. For example, a
    ''' previous dz of 0.01 with column 1 at 0.002 and convLD 1 gives 0.008. Arrays are sized to
    ''' element count plus one, which is the slab node count.
    ''' </summary>
    Public Overrides Sub importDisp(ByRef stg As Integer, ByRef support As MOD_SupportElement.SupportElement, ByRef sr As System.IO.StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)
        Dim line() As String

        support.MySupport.FEMres(stg).redimOriginalResults(slabelements.Count + 1)
        ' Line load per unit length times support.S.
        support.MySupport.FEMres(stg).wo = (wloads(stg) + selfweight) * support.S
        'READS NODAL DISPLACEMENTS
        For j = 0 To slabnodes.Count - 1
            support.MySupport.FEMres(stg).x_fem(j) = slabnodes(j).x
            support.MySupport.FEMres(stg).z_fem(j) = slabnodes(j).y
        Next
        support.MySupport.FEMres(stg).calcLiOriginal()
        For j = 0 To slabnodes.Count - 1
            line = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If stg = 0 And resetdisps = False Then
                support.MySupport.FEMres(stg).dx_fem(j) = convLD * CDbl(line(0))
                support.MySupport.FEMres(stg).dz_fem(j) = -convLD * CDbl(line(1))
                support.MySupport.FEMres(stg).ry_fem(j) = CDbl(line(2))
            ElseIf resetdisps Then
                support.MySupport.FEMres(stg).dx_fem(j) = 0 * convLD * CDbl(line(0))
                support.MySupport.FEMres(stg).dz_fem(j) = 0 * -convLD * CDbl(line(1))
                support.MySupport.FEMres(stg).ry_fem(j) = 0 * CDbl(line(2))
            Else
                support.MySupport.FEMres(stg).dx_fem(j) = support.MySupport.FEMres(stg - 1).dx_fem(j) + convLD * CDbl(line(0))
                support.MySupport.FEMres(stg).dz_fem(j) = support.MySupport.FEMres(stg - 1).dz_fem(j) - convLD * CDbl(line(1))
                support.MySupport.FEMres(stg).ry_fem(j) = support.MySupport.FEMres(stg - 1).ry_fem(j) + CDbl(line(2))
            End If
        Next
    End Sub
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_SupportElement.SupportElement, ByRef sr As System.IO.StreamReader)
        Dim line() As String
        'reads ele section forces
        For j = 0 To slabelements.Count - 1
            line = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If IsNumeric(line(1)) Then
                support.MySupport.FEMres(stg).Nt_fem(j) = CDbl(line(1)) * support.S
                support.MySupport.FEMres(stg).Mt_fem(j) = -CDbl(line(3)) * support.S
                support.MySupport.FEMres(stg).Qt_fem(j) = CDbl(line(2)) * support.S
                support.MySupport.FEMres(stg).Nb_fem(j + 1) = -CDbl(line(4)) * support.S
                support.MySupport.FEMres(stg).Mb_fem(j + 1) = CDbl(line(6)) * support.S
                support.MySupport.FEMres(stg).Qb_fem(j + 1) = -CDbl(line(5)) * support.S
                ' The first element's start forces give the left-end results.
                If j = 0 Then
                    support.MySupport.Fx(stg) = CDbl(line(1)) * support.S
                    support.MySupport.FxST(stg) = support.MySupport.Fx(stg)
                    support.MySupport.VL(stg) = CDbl(line(2)) * support.S
                    support.MySupport.ML(stg) = CDbl(line(3)) * support.S
                End If
                ' The last element's end forces give the right-end results.
                If j = slabelements.Count - 1 Then
                    support.MySupport.FxEND(stg) = CDbl(line(4)) * support.S
                    support.MySupport.VR(stg) = -CDbl(line(5)) * support.S
                    support.MySupport.MR(stg) = -CDbl(line(6)) * support.S
                End If
            End If
        Next
        ' After densifying the results with 10, the moments are negated. The stage moment is the
        ' extreme with the larger magnitude, so a max of 40 and a min of -55 gives -55.
        support.MySupport.FEMres(stg).calculateDenseResults(10)
        Array_Multiply(support.MySupport.FEMres(stg).Mt, -1)
        Array_Multiply(support.MySupport.FEMres(stg).Mb, -1)
        Dim maxm, minm As Double
        maxm = Array_FindMax(support.MySupport.FEMres(stg).Mt)
        minm = Array_FindMin(support.MySupport.FEMres(stg).Mt)
        If Math.Abs(minm) > Math.Abs(maxm) Then : support.MySupport.M(stg) = minm : Else : support.MySupport.M(stg) = maxm : End If
        ' Results are flagged as existing only for stages where the support is active.
        If support.IsActive(stg) Then support.MySupport.ResultsExist(stg) = True

    End Sub

End Class
End Namespace
