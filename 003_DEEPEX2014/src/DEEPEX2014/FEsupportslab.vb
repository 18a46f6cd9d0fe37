' Models a straight slab support as a chain of beam elements between two endpoints, ordered so
' that the start point has the smaller x. Points gathered by addMeshpoint become intermediate
' nodes in CreateNodes, sorted by distance from the start, and CreateElements joins each
' consecutive pair. createRigidcConnections finds the support node ids that recordStage later ties
' to the first and last slab nodes, so it must run after CreateNodes. importDisp reads one line
' per node and import reads one line per element; both rely on node i and element i following the
' same order along the slab.
Imports System.IO
Namespace DEEPEX2014
Friend Class FEsupportslab
    Inherits FE_support_element
    ''' <summary>
    ''' the tag of the 1st connection
    ''' </summary>
    Public connectiontag1 As String
    ''' <summary>
    ''' the tag of the 2nd connection
    ''' </summary>
    Public connectiontag2 As String
    ''' <summary>
    ''' the id of the node of 1st connection
    ''' </summary>
    Public support1_nodeid As Integer
    ''' <summary>
    ''' the id of the node of 2nd connection
    ''' </summary>
    Public support2_nodeid As Integer
    'Parameters from input-----------------------------
    Public wloads() As Double
    Public selfweight As Double
    Public E As Double
    Public A As Double
    Public I As Double
    ''' <summary>
    ''' After construction the start point (xo, yo) has the smaller x. When both x values are equal,
    ''' the two input points are swapped.
    ''' </summary>
    Public xo As Double
    Public yo As Double
    Public xf As Double
    Public yf As Double
    ''' <summary>
    ''' Distance between the two ordered endpoints, computed once in the constructor;
    ''' createMeshRefinement divides it by the requested segment count.
    ''' </summary>
    Public L As Double
    '------------------------------------------------------------
    Public Nodei As FENode
    Public Nodej As FENode
    Public Nodeiwall As FENode
    Public Nodejwall As FENode
    ''' <summary>
    ''' Interior points gathered by addMeshpoint, with placeholder id 0. CreateNodes copies them
    ''' into slabnodes with real ids; the points themselves are never renumbered.
    ''' </summary>
    Public meshImposedNodes As New List(Of FENode)
    ''' <summary>
    ''' the slab nodes
    ''' </summary>
    Public slabnodes As New List(Of FENode)
    ''' <summary>
    ''' One beam per consecutive pair in slabnodes, so it always has one entry fewer than slabnodes;
    ''' import and importDisp size their arrays on this relation.
    ''' </summary>
    Public slabelements As New List(Of FEbeam)
    Public meshDensity As Double
    Private hasverticalRelease As Boolean = False
    ''' <summary>
    ''' Only zero versus nonzero matters: it picks the trailing number in activateConnection's
    ''' equalDof lines.
    ''' </summary>
    Public effectivemometconection As Double
    Private ignoresymmetryFixity As Boolean = False
    Private springId1 As Integer
    Private springId2 As Integer
    Public istieback As Boolean = False
    ''' <summary>
    ''' The tags are swapped together with the endpoints, so connectiontag1 always belongs to the
    ''' stored start point. For example, input (5,0)-(2,1) with tags A,B is stored as start (2,1)
    ''' with tag B and end (5,0) with tag A.
    ''' </summary>
    Sub New(ByVal xo As Double, ByVal yo As Double, ByVal xf As Double, ByVal yf As Double, ByVal E As Double, ByVal A As Double, ByVal I As Double, ByVal connectionTag1 As String, ByVal connectionTag2 As String, ByVal wloads() As Double, ByVal selfweight As Double, effectivemometconection As Double, ReleaseSlabVerticalEnds As Boolean, ByRef ignoresymmetryFixity As Boolean)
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
        L = Math.Sqrt((Me.xo - Me.xf) ^ 2 + (Me.yo - Me.yf) ^ 2)
        Me.effectivemometconection = effectivemometconection
        hasverticalRelease = ReleaseSlabVerticalEnds
        Me.ignoresymmetryFixity = ignoresymmetryFixity
    End Sub
    ''' <summary>
    ''' This fucntion returns slab node of coordinates xo,yo
    ''' </summary>
    ''' <param name="xo">node coordinate</param>
    ''' <param name="yo">node coordinate</param>
    ''' <returns>the node if found or nothing if not on slab</returns>
    Public Overrides Function getNode(xo, yo) As Object
        Dim i As Integer
        For i = 0 To slabnodes.Count - 1
            ' Both coordinates are compared after rounding to 6 decimals, so points closer than
            ' about 5e-7 count as the same node.
            If Math.Round(slabnodes(i).x, 6) = Math.Round(xo, 6) And Math.Round(slabnodes(i).y, 6) = Math.Round(yo, 6) Then
                Return slabnodes(i)
            End If
        Next
        ' With no match a message is shown and the function falls through, so the caller receives
        ' Nothing.
        MsgBox("node not on slab support !!!")
    End Function
    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH)
        Dim p1, p2 As Integer
        ' An endpoint above the mesh top is lowered onto it at the same x. For example, yo = 2.5
        ' with top = 2 places the point at (xo, 2). The comparison uses 7-decimal rounding, so
        ' tiny excesses are ignored.
        If Math.Round(yo, 7) > Math.Round(mesh.top, 7) Then
            p1 = mesh.CheckIfExistingElseNewPoint(xo, mesh.top, meshDensity, True)
        Else
            p1 = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensity, True)
        End If
        If Math.Round(yf, 7) > Math.Round(mesh.top, 7) Then
            p2 = mesh.CheckIfExistingElseNewPoint(xf, mesh.top, meshDensity, True)
        Else
            p2 = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensity, True)
        End If
        mesh.addsegment(New MeshSegment(mesh.points(p1), mesh.points(p2)))
    End Sub
    Public Overrides Sub add_Field(ByRef mesh As meshGMSH, ByVal lsoil As Double)
        ' Gathers the ids of active segments whose two ends both lie on the slab line, then
        ' records them as one edge field. The field id is the current field count plus one, so ids
        ' start at 1.
        Dim edges As New List(Of Integer)
        Dim i As Integer
        For i = 0 To mesh.segments.Count - 1
            If mesh.segments(i).Active Then
                If mesh.NodeInSegment(mesh.segments(i).n1.x, mesh.segments(i).n1.y, xo, yo, xf, yf) Then
                    If mesh.NodeInSegment(mesh.segments(i).n2.x, mesh.segments(i).n2.y, xo, yo, xf, yf) Then
                        edges.Add(mesh.segments(i).id)
                    End If
                End If
            End If
        Next
        mesh.meshEdgeFields.Add(New MeshFieldedge(mesh.meshEdgeFields.Count + 1, edges, meshDensity, lsoil, meshDensity, lsoil))
    End Sub
    Public Overrides Sub createMeshRefinement(ByVal Nsegments)
        ' Example: L = 6 and Nsegments = 12 give an element size of 0.5, used by AddinMesh and
        ' add_Field.
        meshDensity = L / Nsegments
    End Sub
    Public Overrides Sub addMeshpoint(ByVal x As Double, ByVal y As Double)
        Dim i As Integer
        ' A point that matches an existing imposed point, or either endpoint, at 7-decimal
        ' rounding is dropped. This keeps duplicate nodes, and so zero-length beams, out of
        ' CreateNodes.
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
        meshImposedNodes.Add(New FENode(0, x, y, 3))
    End Sub
    ''' <summary>
    ''' The walls list is not used here; nodes come only from the slab's own points.
    ''' </summary>
    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall))
        CreateNodes(nodeid, Nodes)
    End Sub
    Public Overrides Sub CreateNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode))

        ' Sorting first gives ids that increase along the slab, which CreateElements needs to join
        ' true neighbours. Each node is added as two separate objects, one to slabnodes and one to
        ' Nodes, with the same id. Example: nodeid = 10 with two imposed points gives ids 10 to 13
        ' and leaves nodeid at 14.
        SortComNodes()
        slabnodes.Add(New FENode(nodeid, xo, yo, 3))
        Nodes.Add(New FENode(nodeid, xo, yo, 3))
        nodeid += 1
        Dim i As Integer
        For i = 0 To meshImposedNodes.Count - 1
            slabnodes.Add(New FENode(nodeid, meshImposedNodes(i).x, meshImposedNodes(i).y, 3))
            Nodes.Add(New FENode(nodeid, meshImposedNodes(i).x, meshImposedNodes(i).y, 3))
            nodeid += 1
        Next
        slabnodes.Add(New FENode(nodeid, xf, yf, 3))
        Nodes.Add(New FENode(nodeid, xf, yf, 3))
        nodeid += 1
    End Sub
    Sub SortComNodes()
        ' Zero or one imposed point is already in order.
        If meshImposedNodes.Count > 1 Then
            SortBydistanceWithId(xo, yo, meshImposedNodes)
        End If
    End Sub
    ''' <summary>
    ''' An insertion sort on copies, keyed on straight-line distance from (xo, yo). Ties keep their
    ''' input order because the shift uses a strict &gt;. Because nodelist is ByRef, the caller's
    ''' list is replaced by the sorted copy.
    ''' </summary>
    Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of FENode))
        Dim nodelist2 As New List(Of FENode)
        Dim i As Integer, j As Integer, r As Double, idj As Integer, xj As Double, yj As Double
        For i = 0 To nodelist.Count - 1
            nodelist2.Add(New FENode(nodelist(i).id, nodelist(i).x, nodelist(i).y, 3))
        Next
        For i = 1 To nodelist2.Count - 1
            r = Math.Sqrt((nodelist2(i).y - yo) ^ 2 + (nodelist2(i).x - xo) ^ 2)
            idj = nodelist2(i).id
            xj = nodelist2(i).x
            yj = nodelist2(i).y
            j = i - 1
            ' Shifts farther nodes up one slot until the held node's distance is no longer
            ' exceeded, then drops the held values into the gap.
            While (j >= 0 AndAlso Math.Sqrt((nodelist2(j).y - yo) ^ 2 + (nodelist2(j).x - xo) ^ 2) > r)
                nodelist2(j + 1).y = nodelist2(j).y
                nodelist2(j + 1).id = nodelist2(j).id
                nodelist2(j + 1).x = nodelist2(j).x
                j = j - 1
            End While
            nodelist2(j + 1).y = yj
            nodelist2(j + 1).x = xj
            nodelist2(j + 1).id = idj
        Next
        nodelist = nodelist2
    End Sub
    ''' <summary>
    ''' creates slab elements
    ''' </summary>
    ''' <param name="eleid"></param>
    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        Dim i As Integer
        ' Element i joins slabnodes(i) to slabnodes(i+1). With n nodes this gives n-1 beams.
        For i = 0 To slabnodes.Count - 2
            slabelements.Add(New FEbeam(eleid, slabnodes(i).id, slabnodes(i + 1).id, E, A, Me.I))
            eleid += 1
        Next
    End Sub
    Public Overrides Sub createRigidcConnections(ByVal Supports As List(Of FE_Support), ByVal Supportelements As List(Of FE_support_element))
        ' At least one tag is needed. An empty tag leaves its support node id at its previous value.
        If connectiontag1 = "" And connectiontag2 = "" Then Exit Sub
        Dim i As Integer
        ' Each end is searched first in Supports, then in Supportelements. Only the first match in
        ' each list counts, and a match in Supportelements replaces one from Supports. Tags are
        ' compared without regard to case. The start node is looked up at (xo, yo) and the end
        ' node at (xf, yf).
        For i = 0 To Supports.Count - 1
            If connectiontag1 <> "" AndAlso Supports(i).tag.ToUpper = connectiontag1.ToUpper Then
                support1_nodeid = Supports(i).getNode(xo, yo).id
                Exit For
            End If
        Next
        For i = 0 To Supportelements.Count - 1
            If connectiontag1 <> "" AndAlso Supportelements(i).tag.ToUpper = connectiontag1.ToUpper Then
                support1_nodeid = Supportelements(i).getNode(xo, yo).id
                Exit For
            End If
        Next
        For i = 0 To Supports.Count - 1
            If connectiontag2 <> "" AndAlso Supports(i).tag.ToUpper = connectiontag2.ToUpper Then
                support2_nodeid = Supports(i).getNode(xf, yf).id
                Exit For
            End If
        Next
        For i = 0 To Supportelements.Count - 1
            If connectiontag2 <> "" AndAlso Supportelements(i).tag.ToUpper = connectiontag2.ToUpper Then
                support2_nodeid = Supportelements(i).getNode(xf, yf).id
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Records the slab elements
    ''' </summary>
    ''' <param name="outputFile">the file that the element will be recorded</param>
    Public Overrides Sub record(ByVal outputFile)
        Dim i As Integer
        For i = 0 To slabelements.Count - 1
            ' Each beam writes its own definition; no slab-level lines are added.
            slabelements(i).record(outputFile)
        Next
    End Sub
    ''' <summary>
    ''' Writes the deactivation of the slab elements
    ''' </summary>
    Public Sub deactivateElements(ByVal outputfile)
        Dim i As Integer
        For i = 0 To slabelements.Count - 1
            slabelements(i).deactivate(outputfile)
        Next
    End Sub
    Sub activateElements(ByVal outputfile As StreamWriter, ByVal stg As Integer)
        ' Nothing is written when live load plus self weight is exactly zero for this stage.
        ' wloads must hold an entry for every stage index passed in.
        If wloads(stg) + selfweight = 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To slabelements.Count - 1
            ' Each beam gets one line carrying the summed load twice, followed by two zeros.
            outputfile.WriteLine("trapezoidload " & slabelements(i).eleid & " " & wloads(stg) + selfweight & " " & wloads(stg) + selfweight & " " & 0 & " " & 0)
        Next
    End Sub
    Sub activateConnection(ByVal outputfile As StreamWriter, ByVal stg As Integer)
        ' An end is linked only if it has a tag; support1_nodeid and support2_nodeid must already
        ' be set by createRigidcConnections. The trailing number is 1 when vertical ends are
        ' released, otherwise 2 when effectivemometconection is zero, and 3 otherwise.
        If connectiontag1 <> "" Then
            If hasverticalRelease Then
                outputfile.WriteLine("equalDof " & support1_nodeid & " " & slabnodes(0).id & " 1")
            Else
                If effectivemometconection = 0 Then
                    outputfile.WriteLine("equalDof " & support1_nodeid & " " & slabnodes(0).id & " 2")
                Else
                    outputfile.WriteLine("equalDof " & support1_nodeid & " " & slabnodes(0).id & " 3")
                End If

            End If
        End If
        If connectiontag2 <> "" Then
            If hasverticalRelease Then
                outputfile.WriteLine("equalDof " & support2_nodeid & " " & slabnodes(slabnodes.Count - 1).id & " 1")
            Else
                If effectivemometconection = 0 Then
                    outputfile.WriteLine("equalDof " & support2_nodeid & " " & slabnodes(slabnodes.Count - 1).id & " 2")
                Else
                    outputfile.WriteLine("equalDof " & support2_nodeid & " " & slabnodes(slabnodes.Count - 1).id & " 3")
                End If

            End If
        End If
    End Sub
    Public Sub deactivatenodes(ByVal outputfile)
        Dim i As Integer
        For i = 0 To slabnodes.Count - 1
            ' Every slab node, including both ends, is deactivated, matching deactivateElements.
            outputfile.writeline("NodeDeactivate " & slabnodes(i).id)
        Next
    End Sub
    ''' <summary>
    ''' records the stage
    ''' </summary>
    ''' <param name="outputFile">the file that the stage will be recorded</param>
    ''' <param name="stg">the stage</param>
    Public Overrides Sub recordStage(ByVal outputFile, ByVal stg)
        ' An inactive stage removes the elements and then the nodes. An active stage writes the
        ' loads and then the end links.
        If active = False Then
            deactivateElements(outputFile)
            deactivatenodes(outputFile)
        Else
            activateElements(outputFile, stg)
            activateConnection(outputFile, stg)
        End If
    End Sub
    ''' <summary>
    ''' import results to the support-element
    ''' </summary>
    ''' <param name="stg"></param>
    ''' <param name="support"></param>
    ''' <param name="sr"></param>
    ''' <param name="convLD">Distance conversion factor </param>
    ''' <remarks>in the input file we import disp than forces to avoid duplicate fem elements. This subroutine import nodal dispacements</remarks>
    Public Overrides Sub importDisp(ByRef stg As Integer, ByRef support As MOD_SupportElement.SupportElement, ByRef sr As StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)
        ' Arrays are sized to the element count plus one, which equals the node count. The stored
        ' load is multiplied by support.S, the same factor import applies to forces.
        support.MySupport.FEMres(stg).redimOriginalResults(slabelements.Count + 1)
        support.MySupport.FEMres(stg).wo = (wloads(stg) + selfweight) * support.S
        Dim i As Integer
        For i = 0 To slabnodes.Count - 1
            support.MySupport.FEMres(stg).x_fem(i) = slabnodes(i).x
            support.MySupport.FEMres(stg).z_fem(i) = slabnodes(i).y
        Next
        support.MySupport.FEMres(stg).calcLiOriginal()
        Dim arrstring() As String
        For i = 0 To slabnodes.Count - 1
            ' Each node's line must hold at least three numbers separated by spaces or tabs:
            ' horizontal and vertical displacement and rotation. The two displacements are scaled
            ' by convLD, and the vertical one is negated.
            arrstring = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
            ' Stage 0 stores the values read. Later stages add the increment to the previous
            ' stage's values; for example, a prior dz of -0.010 and a read value of 0.002 with
            ' convLD = 1 give -0.012. When resetdisps is set, all three values are zero at any
            ' stage.
            If stg = 0 And resetdisps = False Then
                support.MySupport.FEMres(stg).dx_fem(i) = convLD * CDbl(arrstring(0))
                support.MySupport.FEMres(stg).dz_fem(i) = -convLD * CDbl(arrstring(1))
                support.MySupport.FEMres(stg).ry_fem(i) = CDbl(arrstring(2))
            ElseIf resetdisps = True Then
                ' Multiplying by zero still parses the line, so a non-numeric entry still raises
                ' an error, while the stored values are zero.
                support.MySupport.FEMres(stg).dx_fem(i) = 0 * convLD * CDbl(arrstring(0))
                support.MySupport.FEMres(stg).dz_fem(i) = 0 * -convLD * CDbl(arrstring(1))
                support.MySupport.FEMres(stg).ry_fem(i) = 0 * CDbl(arrstring(2))
            Else
                support.MySupport.FEMres(stg).dx_fem(i) = support.MySupport.FEMres(stg - 1).dx_fem(i) + convLD * CDbl(arrstring(0))
                support.MySupport.FEMres(stg).dz_fem(i) = support.MySupport.FEMres(stg - 1).dz_fem(i) - convLD * CDbl(arrstring(1))
                support.MySupport.FEMres(stg).ry_fem(i) = support.MySupport.FEMres(stg - 1).ry_fem(i) + CDbl(arrstring(2))
            End If
        Next
    End Sub
    ''' <summary>
    ''' import results to the support-element
    ''' </summary>
    ''' <param name="stg"></param>
    ''' <param name="support"></param>
    ''' <param name="sr"></param>
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_SupportElement.SupportElement, ByRef sr As StreamReader)
        Dim arrstring() As String
        Dim arrstring2() As String
        Dim i As Integer
        Dim minimum As Double
        Dim maximum As Double
        Dim factor As Double = 1

        For i = 0 To slabelements.Count - 1
            ' One line per element. Column 0 is not read; columns 1–3 are taken as start-end
            ' forces and columns 4–6 as end-end forces, all scaled by support.S. Element i fills
            ' the Nt/Mt/Qt index i and the Nb/Mb/Qb index i+1.
            arrstring = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
            ' A line whose second column is not numeric is still consumed, but it leaves that
            ' element's entries and end values untouched.
            If IsNumeric(arrstring(1)) Then
                support.MySupport.FEMres(stg).Nt_fem(i) = CDbl(arrstring(1)) * support.S
                support.MySupport.FEMres(stg).Mt_fem(i) = -CDbl(arrstring(3)) * support.S
                support.MySupport.FEMres(stg).Qt_fem(i) = CDbl(arrstring(2)) * support.S

                support.MySupport.FEMres(stg).Nb_fem(i + 1) = -CDbl(arrstring(4)) * support.S
                support.MySupport.FEMres(stg).Mb_fem(i + 1) = CDbl(arrstring(6)) * support.S
                support.MySupport.FEMres(stg).Qb_fem(i + 1) = -CDbl(arrstring(5)) * support.S

                ' The first element supplies the left-end totals; the last element supplies the
                ' right-end totals. With a single element, both come from the same line.
                If i = 0 Then
                    support.MySupport.Fx(stg) = CDbl(arrstring(1)) * support.S
                    support.MySupport.FxST(stg) = support.MySupport.Fx(stg)
                    support.MySupport.VL(stg) = CDbl(arrstring(2)) * support.S
                    support.MySupport.ML(stg) = CDbl(arrstring(3)) * support.S
                End If
                If i = slabelements.Count - 1 Then
                    support.MySupport.FxEND(stg) = CDbl(arrstring(4)) * support.S
                    support.MySupport.VR(stg) = -CDbl(arrstring(5)) * support.S
                    support.MySupport.MR(stg) = -CDbl(arrstring(6)) * support.S
                End If
            End If

        Next

        ' After densifying, the dense Mt and Mb arrays are negated as a whole, so later readers
        ' see the opposite sign to the values stored above.
        support.MySupport.FEMres(stg).calculateDenseResults(10)
        Mod_Math.Array_Multiply(support.MySupport.FEMres(stg).Mt, -1)
        Mod_Math.Array_Multiply(support.MySupport.FEMres(stg).Mb, -1)

        maximum = Mod_Math.Array_FindMax(support.MySupport.FEMres(stg).Mt)
        minimum = Mod_Math.Array_FindMin(support.MySupport.FEMres(stg).Mt)
        ' M keeps the extreme with the larger magnitude, with its sign. For example, max 30 and
        ' min -45 give -45. On equal magnitudes the maximum wins.
        If Math.Abs(minimum) > Math.Abs(maximum) Then
            support.MySupport.M(stg) = minimum
        Else
            support.MySupport.M(stg) = maximum
        End If
        ' The flag is only set, never cleared, here, so an inactive stage keeps whatever value it
        ' already had.
        If support.IsActive(stg) Then
            support.MySupport.ResultsExist(stg) = True
        End If
    End Sub
End Class
End Namespace
