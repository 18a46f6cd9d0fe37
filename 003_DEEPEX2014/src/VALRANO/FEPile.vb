' Models an embedded pile row in a 2D finite-element run. A straight line from the head (xo,yo) to
' the tip (xf,yf) is put into the mesh. The soil nodes found on it are copied as 3-DOF pile nodes,
' chained by beam elements and tied back to the soil nodes by spring elements.
' createMeshRefinement must run first, because AddinMesh and meshfield use its density; after
' meshing, FindAddNodes fills contactSoil and pilenodes, which CreateElements and
' CreateInterfaceElements read. record and recordStage write commands, and import and importDisp
' read results back line by line in the same order those lists were filled.
Imports DEEPEX2014.MOD_Lsection
Imports DEEPEX2014.MOD_MohrCircle
Imports DEEPEX2014.MOD_deepex_math
Imports System.IO
Namespace DEEPEX2014
Class FEPile
    Inherits FE_Support
    ''' <summary>
    ''' Index of the wall the head is tied to; -1 means no wall, and then nodeWall stays Nothing and
    ''' recordStage writes no tie.
    ''' </summary>
    Public WallIndex As Integer = -1
    Public Wall_nodeid As Integer
    Public isrotationfixed As Boolean = False
    ''' <summary>
    ''' Wall node at the head, set in FindAddNodes only when WallIndex &gt; -1.
    ''' </summary>
    Public nodeWall As FENode
    Public xo As Double
    Public yo As Double
    Public xf As Double
    Public yf As Double
    Public E() As Double
    Public A() As Double
    Public I() As Double
    Public Deq() As Double
    Public Ls As New List(Of Lsection)
    ''' <summary>
    ''' Straight-line length from head to tip, taken from the rounded coordinates.
    ''' </summary>
    Public L As Double
    Public s As Double
    ''' <summary>
    ''' Target element size; it stays 0 until createMeshRefinement runs.
    ''' </summary>
    Public meshDensity As Double
    ''' <summary>
    ''' Soil nodes lying on the pile line, in the order SortBydistanceWithId leaves them, measured
    ''' from the head; CreateInterfaceElements pairs entry i with pilenodes(i).
    ''' </summary>
    Public contactSoil As New List(Of FENode)
    ''' <summary>
    ''' Extra points outside the soil that need their own pile node, kept free of duplicates by
    ''' AddComplementaryNodes.
    ''' </summary>
    Public nodesabovesoil As New List(Of FENode)
    ''' <summary>
    ''' Contact-node copies first, then above-soil nodes; recordStage ties the last entry to the
    ''' wall.
    ''' </summary>
    Public pilenodes As New List(Of FENode)
    Public beamElements As New List(Of FEbeam)
    Public interfaceElements As New List(Of FEspring2DOF)
    Public Sub New(ByVal xo As Double, ByVal yo As Double, ByVal xf As Double, ByVal yf As Double, ByVal s As Double, ByVal geotol As Integer, ByVal E() As Double, ByVal A() As Double, ByVal I() As Double, ByVal Deq() As Double, ByVal Ls As List(Of Lsection), ByVal isrotationfixed As Boolean, ByRef wallindex As Integer)
        Me.E = E
        Me.A = A
        Me.I = I
        Me.s = s
        Me.WallIndex = wallindex
        Me.Ls = Ls
        Me.Deq = Deq
        ' Coordinates are rounded to geotol decimals, so L and the later equality tests see the
        ' rounded values.
        Me.xo = Math.Round(xo, geotol)
        Me.yo = Math.Round(yo, geotol)
        Me.xf = Math.Round(xf, geotol)
        Me.yf = Math.Round(yf, geotol)
        Me.L = Math.Sqrt((Me.xf - Me.xo) ^ 2 + (Me.yf - Me.yo) ^ 2)
        Me.isrotationfixed = isrotationfixed
    End Sub

    Public Overrides Function getwallindex1()
        Return WallIndex
    End Function
    ''' <summary>
    ''' Shows a message box on every call, then still returns the head coordinate.
    ''' </summary>
    Public Overrides Function getxo()
        MsgBox("support incorect xo call.")
        Return Me.xo
    End Function

    Public Overrides Function getyo()
        MsgBox("support incorect yo call.")
        Return Me.yo
    End Function
    ''' <summary>
    ''' Linear search matching x and y at 6 decimals; with no match it shows a message and the
    ''' function returns Nothing.
    ''' </summary>
    Public Overrides Function getNode(xo As Double, yo As Double)
        For i As Integer = 0 To pilenodes.Count - 1

            If Math.Round(pilenodes(i).x, 6) = Math.Round(xo, 6) And Math.Round(pilenodes(i).y, 6) = Math.Round(yo, 6) Then

                Return pilenodes(i)
            End If



        Next
        MsgBox("node not on embeded pile row element !!!")
    End Function

    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        Dim id1 As Integer
        Dim id2 As Integer
        ' If the head is above the mesh top, the head end is moved down along the pile line to
        ' mesh.top. Example: head (0,12), tip (2,2), top 10 gives newx = (10-12)*2/(-10) = 0.4.
        If Math.Round(yo, 7) > Math.Round(mesh.top, 7) Then
            Dim newx = xo
            ' A vertical pile keeps its x, which also avoids the division.
            If xo <> xf Then

                newx = (mesh.top - yo) * (xf - xo) / (yf - yo) + xo


            End If
            id1 = mesh.CheckIfExistingElseNewPoint(newx, mesh.top, Me.meshDensity, True)


        Else
            id1 = mesh.CheckIfExistingElseNewPoint(Me.xo, Me.yo, Me.meshDensity, True)
        End If


        id2 = mesh.CheckIfExistingElseNewPoint(Me.xf, Me.yf, Me.meshDensity, True)

        ' One segment from the (possibly clipped) head to the tip, so the mesher places nodes
        ' along the pile line.
        mesh.addsegment(New MeshSegment(mesh.points(id1), mesh.points(id2)))
    End Sub

    Public Overrides Sub CheckForNodesAboveSoil(ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByVal surface As FEsurfaces)

        ' If the head is above the soil surface (tolerance argument 2), it is registered on the
        ' connected wall, not on this pile.
        If surface.isabove(xo, yo, 2) Then
            getWall(Me.WallIndex, walls, gravitywalls).AddComplementaryNodes(xo, yo)
        End If
    End Sub

    Public Overrides Sub createMeshRefinement(Nsegments As Integer, walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        ' Example: L = 10 and Nsegments = 20 give a density of 0.5.
        Me.meshDensity = L / Nsegments
    End Sub
    Public Overrides Sub meshfield(ByRef mesh As meshGMSH, ByRef lsoil As Double)

        Dim edges As New List(Of Integer)
        ' Keeps an active segment only when both of its ends lie on the pile line.
        For i As Integer = 0 To mesh.segments.Count - 1
            If mesh.segments(i).Active Then
                If (mesh.NodeInSegment(mesh.segments(i).n1.X, mesh.segments(i).n1.Y, xo, yo, xf, yf)) Then
                    If (mesh.NodeInSegment(mesh.segments(i).n2.X, mesh.segments(i).n2.Y, xo, yo, xf, yf)) Then
                        edges.Add(mesh.segments(i).ID)
                    End If
                End If

            End If
        Next

        ' The field id is the next count; the pile density and lsoil are both passed twice.
        mesh.meshEdgeFields.Add(New MeshFieldedge(mesh.meshEdgeFields.Count + 1, edges, Me.meshDensity, lsoil, Me.meshDensity, lsoil))
    End Sub

    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))

        Me.contactSoil.Clear()

        ' Excludes soil nodes at the head point itself; see the 0.01 offset in
        ' getNodesIdLineNotequal.
        Me.contactSoil = getNodesIdLineNotequal(Me.xo, Me.yo, Me.xf, Me.yf, Nodes)

        CreateNodes(nodeid, Nodes)


        If Me.WallIndex > -1 Then

            ' The wall node is looked up at the head coordinates.
            Me.nodeWall = getWall(Me.WallIndex, walls, gravitywalls).getWallNode(Me.xo, Me.yo)
        End If

    End Sub
    Public Sub CreateNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode))

        ' Each contact node gets a new 3-DOF twin at the same point with a fresh id. Separate
        ' objects with the same id go into pilenodes and the global Nodes list, and nodeid is
        ' advanced for the caller.
        For i As Integer = 0 To Me.contactSoil.Count - 1
            Me.pilenodes.Add(New FENode(nodeid, Me.contactSoil(i).x, Me.contactSoil(i).y, 3))
            Nodes.Add(New FENode(nodeid, Me.contactSoil(i).x, Me.contactSoil(i).y, 3))
            nodeid += 1

        Next

        ' Needs at least one contact node. If the head is higher than the last contact node, the
        ' head point is queued as an above-soil node so the beam reaches it.
        If Math.Round(Me.yo, 7) > Math.Round(Me.contactSoil(Me.contactSoil.Count - 1).y, 7) Then
            Me.AddComplementaryNodes(xo, yo)

        End If
        Me.SortComNodes()
        ' Above-soil nodes are appended after the contact nodes, so their ids follow on from them.
        For i As Integer = 0 To Me.nodesabovesoil.Count - 1
            Me.pilenodes.Add(New FENode(nodeid, Me.nodesabovesoil(i).x, Me.nodesabovesoil(i).y, 3))
            Nodes.Add(New FENode(nodeid, Me.nodesabovesoil(i).x, Me.nodesabovesoil(i).y, 3))
            nodeid += 1

        Next

    End Sub

    Public Sub AddComplementaryNodes(x, z)

        For i As Integer = 0 To Me.nodesabovesoil.Count - 1

            ' Duplicate check at 7 decimals; a matching point is not added again.
            If Math.Round(Me.nodesabovesoil(i).x, 7) = Math.Round(x, 7) Then
                If Math.Round(Me.nodesabovesoil(i).y, 7) = Math.Round(z, 7) Then
                    Exit Sub
                End If
            End If

        Next
        'add node
        Me.nodesabovesoil.Add(New FENode(0, x, z, 3))

    End Sub

    Public Sub SortComNodes()
        ' Sorting is relative to the tip.
        If Me.nodesabovesoil.Count > 1 Then
            Me.SortBydistanceWithId(Me.xf, Me.yf, Me.nodesabovesoil)
        End If
    End Sub

    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        For k = 0 To Me.pilenodes.Count - 2
            Dim Li = Math.Sqrt(((Me.pilenodes(k).x + Me.pilenodes(k + 1).x) / 2 - xo) ^ 2 + ((Me.pilenodes(k).y + Me.pilenodes(k + 1).y) / 2 - yo) ^ 2)
            Dim ii As Integer = getIntegerAtLi(Li)
            Me.beamElements.Add(New FEbeam(eleid, Me.pilenodes(k).id, Me.pilenodes(k + 1).id, Me.E(ii), A(ii) / s, I(ii) / s))

            eleid += 1
        Next

    End Sub
    Public Overrides Sub CreateInterfaceElements(ByRef eleid, ByRef DS, ByRef Boring, ByRef mysoils)
        ' Needs at least two contact nodes, because the end cases read a neighbour.
        For i As Integer = 0 To Me.contactSoil.Count - 1
            Dim Li = Math.Sqrt(((Me.contactSoil(i).x - xo) ^ 2 + (Me.contactSoil(i).y - yo) ^ 2))
            Dim ii As Integer = getIntegerAtLi(Li)
            Dim Dl As Double
            ' Dl is the tributary length: half the gap for an end node, the mean of both gaps for
            ' an interior node. Example: nodes at 0, 1 and 3 along the line give 0.5, 1.5 and 1.
            If i = 0 Then
                Dl = Math.Sqrt((Me.contactSoil(i + 1).y - Me.contactSoil(i).y) ^ 2 + (Me.contactSoil(i + 1).x - Me.contactSoil(i).x) ^ 2) / 2
            ElseIf i = Me.contactSoil.Count - 1 Then
                Dl = Math.Sqrt((Me.contactSoil(i - 1).y - Me.contactSoil(i).y) ^ 2 + (Me.contactSoil(i - 1).x - Me.contactSoil(i).x) ^ 2) / 2

            Else
                Dl = Math.Sqrt((Me.contactSoil(i + 1).y - Me.contactSoil(i).y) ^ 2 + (Me.contactSoil(i + 1).x - Me.contactSoil(i).x) ^ 2)
                Dl += Math.Sqrt((Me.contactSoil(i - 1).y - Me.contactSoil(i).y) ^ 2 + (Me.contactSoil(i - 1).x - Me.contactSoil(i).x) ^ 2)
                Dl /= 2
            End If

            Dim index As Integer
            ' Tries stages 0 to Nstages inclusive and keeps the first one that yields a soil
            ' index; a thrown lookup counts as not found.
            For idx2 = 0 To DS.Nstages
                Try
                    index = ModMain.SoilIndexAt_XYZ(idx2, Me.contactSoil(i).x, Me.contactSoil(i).y, DS.Stages(idx2), Boring, DS.Staging(0).MyWall, DS, DS.UseCustomLineMode, MOD_3D_Project.Project3D.Soils, MOD_3D_Project.Project3D)
                Catch ex As Exception
                    index = -1
                End Try

                If index > -1 Then
                    Exit For
                End If

            Next
            ' With no soil found, soil 0 is used.
            If index = -1 Then index = 0
            ' E/(2(1+v)) from the soil's E and v. Example: E = 20000 and v = 0.25 give 8000.
            Dim ksn As Double = mysoils(index).E / 2 / (1 + mysoils(index).v)


            ' Depends only on s/Deq. Example: s = 2 and Deq = 0.5 give 2.5 * 4^(-0.75) ≈ 0.884.
            Dim kn = 2.5 * (s / Deq(ii)) ^ (-3 / 4)
            Dim knx = kn * ksn / s * Dl
            Dim knb = kn * ksn / s * Dl
            ' Both spring values are equal and scale with Dl, so end nodes get half the stiffness
            ' of evenly spaced interior nodes.
            Me.interfaceElements.Add(New FEspring2DOF(eleid, Me.pilenodes(i).id, Me.contactSoil(i).id, knx, knb))
            eleid += 1
            ' Only the first contact node gets a second spring: its first stiffness is 0 and its
            ' second is ktx. This shifts every later spring index by one.
            If i = 0 Then
                Dim kts = 25 * (s / Deq(ii)) ^ (-3 / 4)
                Dim ktx = kts * ksn * Deq(ii) / 2 / s
                Me.interfaceElements.Add(New FEspring2DOF(eleid, Me.pilenodes(i).id, Me.contactSoil(i).id, 0, ktx))
                eleid += 1
            End If


        Next
    End Sub

    Public Function getIntegerAtLi(ByRef Li As Double)

        For i As Integer = 0 To Ls.Count - 1
            Dim a = Ls(i).Li
            Dim b = Ls(i).Lf
            ' Bounds are inclusive at 4 decimals, so a point on a shared boundary goes to the
            ' earlier section.
            If Math.Round(Li, 4) >= Math.Round(a, 4) And Math.Round(Li, 4) <= Math.Round(b, 4) Then
                Return i
            End If
        Next
        MsgBox("point outside of embeded pile row length!")

        ' After the message, section 0 is used.
        Return 0
    End Function
    Public Overrides Sub record(ByVal outputFile As StreamWriter)


        ' Beams are written before springs; import reads result lines in that same order.
        For i As Integer = 0 To Me.beamElements.Count - 1
            Me.beamElements(i).record(outputFile)
        Next

        For i As Integer = 0 To Me.interfaceElements.Count - 1
            Me.interfaceElements(i).record(outputFile)
        Next

    End Sub

    Public Overrides Sub deactivateElements(outputfile As StreamWriter)
        For i As Integer = 0 To Me.beamElements.Count - 1
            Me.beamElements(i).deactivate(outputfile)
        Next

        For i As Integer = 0 To Me.interfaceElements.Count - 1
            Me.interfaceElements(i).deactivate(outputfile)
        Next
    End Sub

    Public Sub deactivatenodes(outputfile)
        For i As Integer = 0 To Me.pilenodes.Count - 1
            ' Writes one NodeDeactivate line per pile node; the soil nodes are not touched.
            outputfile.writeline("NodeDeactivate " & Me.pilenodes(i).id)
        Next
    End Sub
    Public Overrides Sub activateElements(outputfile As StreamWriter, stg As Integer)

    End Sub

    Public Overrides Sub recordStage(outputFile As StreamWriter, stg As Integer)

        ' An inactive pile removes its elements before its nodes.
        If Not Me.Active Then
            Me.deactivateElements(outputFile)
            Me.deactivatenodes(outputFile)
        ElseIf Me.nodeWall IsNot Nothing Then

            If Me.isrotationfixed Then
                ' Writes equalDof with the wall node first and the last pile node second, listing
                ' DOF 3 when rotation is fixed and DOF 2 otherwise.
                outputFile.WriteLine("equalDof " & Me.nodeWall.id & " " & Me.pilenodes(Me.pilenodes.Count - 1).id & " 3")
            Else
                outputFile.WriteLine("equalDof " & Me.nodeWall.id & " " & Me.pilenodes(Me.pilenodes.Count - 1).id & " 2")
            End If

        End If


    End Sub

    Public Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As StreamReader)
        Dim linestring As String()
        For i As Integer = 0 To Me.beamElements.Count - 1
            ' One line per beam. Fields 1 to 3 set values at node i and fields 4 to 6 at node i+1,
            ' with the signs shown, all scaled by support.S.
            linestring = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            support.FEMres(stg).Nt(i) = CDbl(linestring(1)) * support.S
            support.FEMres(stg).Mt(i) = -CDbl(linestring(3)) * support.S
            support.FEMres(stg).Qt(i) = CDbl(linestring(2)) * support.S

            support.FEMres(stg).Nb(i + 1) = -CDbl(linestring(4)) * support.S
            support.FEMres(stg).Mb(i + 1) = CDbl(linestring(6)) * support.S
            support.FEMres(stg).Qb(i + 1) = -CDbl(linestring(5)) * support.S
        Next

        ' One line per spring in creation order. Index 0 (the first node's first spring) is read
        ' and ignored. Index k ≥ 1 maps to contact node k-1, and its field 1 times S goes into
        ' Rfx, and into Rxt and/or Rxb after multiplying by that node's calcLP length.
        For i As Integer = 0 To Me.interfaceElements.Count - 1
            linestring = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If i = 0 Then
            ElseIf i = 1 Then
                Dim ry = CDbl(linestring(1)) * support.S
                support.FEMres(stg).Rfx(i - 1) = ry
                support.FEMres(stg).Rxt(i - 1) = ry * Me.calcLP(i - 1)
            ElseIf i = Me.interfaceElements.Count - 1 Then
                Dim ry = CDbl(linestring(1)) * support.S
                support.FEMres(stg).Rfx(i - 1) = ry
                support.FEMres(stg).Rxb(i - 1) = ry * Me.calcLP(i - 1)
            Else
                Dim ry = CDbl(linestring(1)) * support.S
                support.FEMres(stg).Rfx(i - 1) = ry
                support.FEMres(stg).Rxt(i - 1) = ry * Me.calcLP(i - 1)
                support.FEMres(stg).Rxb(i - 1) = ry * Me.calcLP(i - 1)
            End If

        Next

    End Sub

    Public Overrides Sub importDisp(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)
        ' Arrays are sized to beamElements.Count + 1, which equals pilenodes.Count for a single
        ' chain.
        support.FEMres(stg).redimResults(Me.beamElements.Count + 1)
        Dim linestring() As String

        For i As Integer = 0 To Me.pilenodes.Count - 1
            support.FEMres(stg).x(i) = Me.pilenodes(i).x
            support.FEMres(stg).z(i) = Me.pilenodes(i).y
        Next
        ' Coordinates are set before calcLi, which uses them.
        support.FEMres(stg).calcLi()
        For i As Integer = 0 To Me.pilenodes.Count - 1
            linestring = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            ' Stage 0 takes the read displacements as they are; later stages add them to the
            ' previous stage's totals.
            If stg = 0 And Not resetdisps Then
                support.FEMres(stg).dx(i) = convLD * CDbl(linestring(0))
                support.FEMres(stg).dz(i) = convLD * CDbl(linestring(1))

            Else
                If resetdisps Then
                    ' With resetdisps the values are zeroed, but the line is still read so the
                    ' reader stays aligned with the next block.
                    support.FEMres(stg).dx(i) = 0 * convLD * CDbl(linestring(0))
                    support.FEMres(stg).dz(i) = 0 * convLD * CDbl(linestring(1))
                Else
                    support.FEMres(stg).dx(i) = support.FEMres(stg - 1).dx(i) + convLD * CDbl(linestring(0))
                    support.FEMres(stg).dz(i) = support.FEMres(stg - 1).dz(i) + convLD * CDbl(linestring(1))
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Collects 2-DOF, non-superstructure nodes whose rounded point lies on the segment from
    ''' (x1,y1) to (x2,y2), ends included. It returns copies sorted relative to the pile head, not
    ''' to (x1,y1).
    ''' </summary>
    Public Function getNodesIdLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode))

        Dim vertexlist As New List(Of FENode)
        Dim ii As Integer
        Dim xmax As Object = Math.Max(x1, x2)
        Dim ymax As Object = Math.Max(y1, y2)
        Dim xmin As Object = Math.Min(x1, x2)
        Dim ymin As Object = Math.Min(y1, y2)



        ' Vertical case: the x values must match and y must lie between the ends.
        If Math.Round(x2, 4) = Math.Round(x1, 4) Then


            For ii = 0 To nodes.Count - 1
                If nodes(ii).ndofs = 2 And nodes(ii).SuperStructure = False Then
                    If Math.Round(nodes(ii).x, 4) = Math.Round(x1, 4) Then
                        If Math.Round(nodes(ii).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(ii).y, 4) >= Math.Round(ymin, 4) Then
                            vertexlist.Add(New FENode(nodes(ii).id, nodes(ii).x, nodes(ii).y, nodes(ii).ndofs))
                        End If
                    End If
                End If


            Next
        Else

            Dim M = (y2 - y1) / (x2 - x1)


            For ii = 0 To nodes.Count - 1
                If nodes(ii).ndofs = 2 And nodes(ii).SuperStructure = False Then
                    ' Non-vertical case: y must equal the line's y at that x to 4 decimals and lie
                    ' inside the end box.
                    If Math.Round(nodes(ii).y, 4) = Math.Round(M * (nodes(ii).x - x1) + y1, 4) Then
                        If Math.Round(nodes(ii).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(ii).y, 4) >= Math.Round(ymin, 4) Then
                            If Math.Round(nodes(ii).x, 4) <= Math.Round(xmax, 4) And Math.Round(nodes(ii).x, 4) >= Math.Round(xmin, 4) Then
                                vertexlist.Add(New FENode(nodes(ii).id, nodes(ii).x, nodes(ii).y, nodes(ii).ndofs))
                            End If
                        End If
                    End If
                End If

            Next
        End If

        Me.SortBydistanceWithId(Me.xo, Me.yo, vertexlist)
        Return vertexlist
    End Function

    ''' <summary>
    ''' Same search as getNodesIdLine, but the box starts 0.01 past (x1,y1) toward (x2,y2), so nodes
    ''' at the start point are left out.
    ''' </summary>
    Public Function getNodesIdLineNotequal(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode))

        Dim vertexlist As New List(Of FENode)
        Dim ii As Integer
        Dim xmax, ymax, xmin, ymin As Object
        Dim xtol As Double = 1
        Dim ytol As Double = 1
        ' Example: x1 = 0 and x2 = 5 give an x range of [0.01, 5]. With equal x, xtol stays 1, but
        ' the vertical branch does not test x.
        If Math.Round(x1, 4) > Math.Round(x2, 4) Then
            xtol = -0.01
        End If
        If Math.Round(x1, 4) < Math.Round(x2, 4) Then
            xtol = 0.01
        End If


        ' With equal y (horizontal line), ytol stays 1, so the y range becomes [y1, y1+1], which
        ' still includes y1.
        If Math.Round(y1, 4) > Math.Round(y2, 4) Then
            ytol = -0.01
        End If
        If Math.Round(y1, 4) < Math.Round(y2, 4) Then
            ytol = 0.01
        End If
        xmax = Math.Max(xtol + x1, x2)
        ymax = Math.Max(ytol + y1, y2)
        xmin = Math.Min(xtol + x1, x2)
        ymin = Math.Min(ytol + y1, y2)

        If Math.Round(x2, 4) = Math.Round(x1, 4) Then


            For ii = 0 To nodes.Count - 1
                If nodes(ii).ndofs = 2 And nodes(ii).SuperStructure = False Then
                    If Math.Round(nodes(ii).x, 4) = Math.Round(x1, 4) Then
                        If Math.Round(nodes(ii).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(ii).y, 4) >= Math.Round(ymin, 4) Then
                            vertexlist.Add(New FENode(nodes(ii).id, nodes(ii).x, nodes(ii).y, nodes(ii).ndofs))
                        End If
                    End If
                End If


            Next
        Else

            Dim M = (y2 - y1) / (x2 - x1)


            For ii = 0 To nodes.Count - 1
                If nodes(ii).ndofs = 2 And nodes(ii).SuperStructure = False Then
                    If Math.Round(nodes(ii).y, 4) = Math.Round(M * (nodes(ii).x - x1) + y1, 4) Then
                        If Math.Round(nodes(ii).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(ii).y, 4) >= Math.Round(ymin, 4) Then
                            If Math.Round(nodes(ii).x, 4) <= Math.Round(xmax, 4) And Math.Round(nodes(ii).x, 4) >= Math.Round(xmin, 4) Then
                                vertexlist.Add(New FENode(nodes(ii).id, nodes(ii).x, nodes(ii).y, nodes(ii).ndofs))
                            End If
                        End If
                    End If
                End If

            Next
        End If


        Me.SortBydistanceWithId(Me.xo, Me.yo, vertexlist)
        Return vertexlist
    End Function

    ''' <summary>
    ''' Insertion sort by y. An element stops moving when the one before it is at least as high, so
    ''' the result runs highest first and equal heights keep their order. Only y, x and id are
    ''' moved; other fields stay in their slots.
    ''' </summary>
    Public Sub SortByHeightWithId(ByRef vertexlist As List(Of FENode))
        Dim i, j, idmain As Integer
        Dim temp, Xtemp As Double

        For i = 1 To vertexlist.Count - 1
            temp = vertexlist(i).y
            idmain = vertexlist(i).id
            Xtemp = vertexlist(i).x

            j = i - 1

            While (j >= 0)
                If -vertexlist(j).y <= -temp Then
                    Exit While
                End If
                vertexlist(j + 1).y = vertexlist(j).y
                vertexlist(j + 1).id = vertexlist(j).id
                vertexlist(j + 1).x = vertexlist(j).x

                j = j - 1
            End While
            vertexlist(j + 1).y = temp
            vertexlist(j + 1).x = Xtemp
            vertexlist(j + 1).id = idmain
        Next

    End Sub

    ''' <summary>
    ''' Insertion sort by distance from (xo,yo); the parameters hide the fields of the same name. An
    ''' element stops when the one before it is at least as far, so the list ends up farthest first
    ''' and stable for ties. Only x, y and id are moved, so other node fields stay in their slots.
    ''' </summary>
    Public Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef vertexlist As List(Of FENode))
        Dim i, j, idmain As Integer
        Dim temp, Xtemp, Ytemp As Double

        For i = 1 To vertexlist.Count - 1
            temp = Math.Sqrt((vertexlist(i).y - yo) ^ 2 + (vertexlist(i).x - xo) ^ 2)
            idmain = vertexlist(i).id
            Xtemp = vertexlist(i).x
            Ytemp = vertexlist(i).y

            j = i - 1

            While (j >= 0)
                If -Math.Sqrt((vertexlist(j).y - yo) ^ 2 + (vertexlist(j).x - xo) ^ 2) <= -temp Then
                    Exit While
                End If
                vertexlist(j + 1).y = vertexlist(j).y
                vertexlist(j + 1).id = vertexlist(j).id
                vertexlist(j + 1).x = vertexlist(j).x

                j = j - 1
            End While
            vertexlist(j + 1).y = Ytemp
            vertexlist(j + 1).x = Xtemp
            vertexlist(j + 1).id = idmain
        Next

    End Sub

    ''' <summary>
    ''' Same tributary length as Dl in CreateInterfaceElements, for contact node i; it needs at
    ''' least two contact nodes.
    ''' </summary>
    Public Function calcLP(ByVal i)
        Dim lp As Double

        If i = 0 Then
            lp = Math.Sqrt(((Me.contactSoil(i + 1).y - Me.contactSoil(i).y) ^ 2 + (Me.contactSoil(i + 1).x - Me.contactSoil(i).x) ^ 2)) / 2

        ElseIf i = Me.contactSoil.Count - 1 Then
            lp = Math.Sqrt(((Me.contactSoil(i - 1).y - Me.contactSoil(i).y) ^ 2 + (Me.contactSoil(i - 1).x - Me.contactSoil(i).x) ^ 2)) / 2
        Else
            lp = Math.Sqrt(((Me.contactSoil(i + 1).y - Me.contactSoil(i).y) ^ 2 + (Me.contactSoil(i + 1).x - Me.contactSoil(i).x) ^ 2))
            lp += Math.Sqrt(((Me.contactSoil(i - 1).y - Me.contactSoil(i).y) ^ 2 + (Me.contactSoil(i - 1).x - Me.contactSoil(i).x) ^ 2))
            lp /= 2

        End If

        Return lp
    End Function
End Class
End Namespace
