' Builds and runs a row of embedded piles as a finite-element support along the line from head
' (xo,yo) to tip (xf,yf). createMeshRefinement sets meshDensity, which AddinMesh and add_Field
' then use to put the pile line into the soil mesh. Next, FindAddNodes collects the soil nodes on
' that line into contactSoil and gives each one a 3-DOF twin in pilenodes. CreateElements joins
' the pile nodes with beams, and CreateInterfaceElements ties each twin to its soil node with
' springs. record and recordStage write commands to the output file, and import and importDisp
' read results back in the same element and node order.
Namespace DEEPEX2014


Friend Class FEembededpilerow
    Inherits FE_support_element
    ''' <summary>
    ''' Empty means the pile head is not tied to anything; otherwise it is matched
    ''' case-insensitively against support tags in createRigidcConnections.
    ''' </summary>
    Public headconnectiontag As String
    ''' <summary>
    ''' Id of the node on the tagged support at (xo,yo), found by createRigidcConnections and used
    ''' in the equalDof command written by recordStage.
    ''' </summary>
    Public support_nodeid As Integer

    Public isconnected As Boolean = False
    Public isrotationfixed As Boolean = False

    ''' <summary>
    ''' Pile distances (section ranges, Lfree, sort order) are all measured from (xo,yo).
    ''' </summary>
    Public xo, yo, xf, yf As Double

    Public E() As Double
    Public A() As Double
    Public I() As Double
    Public Deq() As Double
    Public Ls As New List(Of Lsection)

    Public L As Double
    ''' <summary>
    ''' Divides both the beam stiffness and the interface stiffness.
    ''' </summary>
    Public s As Double
    ''' <summary>
    ''' Contact nodes no farther than this from (xo,yo) get their tangential spring scaled by 1e-6.
    ''' </summary>
    Public Lfree As Double
    Public meshDensity As Double


    ''' <summary>
    ''' Copies of the soil nodes lying on the pile line, sorted by distance from (xo,yo); index i
    ''' pairs with pilenodes(i).
    ''' </summary>
    Public contactSoil As New List(Of FENode)
    Public nodesabovesoil As New List(Of FENode)
    ''' <summary>
    ''' Holds the twins of contactSoil first, in the same order, followed by the above-soil nodes;
    ''' recordStage treats the last entry as the head node.
    ''' </summary>
    Public pilenodes As New List(Of FENode)
    Public beamElements As New List(Of FEbeam)
    ''' <summary>
    ''' Holds one spring per contact node, plus an extra spring right after the first one, so import
    ''' reads its results with an offset of one.
    ''' </summary>
    Public interfaceElements As New List(Of FEspring2DOF)


    Public istieback As Boolean = False

    Sub New(ByVal xo As Double, ByVal yo As Double, ByVal xf As Double, ByVal yf As Double, ByVal s As Double, ByVal E() As Double, ByVal A() As Double, ByVal I() As Double, ByVal Deq() As Double, ByVal Ls As List(Of Lsection), ByVal isrotationfixed As Boolean, ByRef lfree As Double, Optional ByVal connectionTag As String = "")
        Me.E = E
        Me.A = A
        Me.I = I
        Me.s = s
        Me.Lfree = lfree
        Me.Ls = Ls
        Me.Deq = Deq

        Me.xo = xo
        Me.yo = yo
        Me.xf = xf
        Me.yf = yf
        Me.headconnectiontag = connectionTag
        ' For example, (0,0) to (3,-4) gives L = 5.
        L = Math.Sqrt((Me.xf - Me.xo) ^ 2 + (Me.yf - Me.yo) ^ 2)

        If connectionTag <> "" Then
            isconnected = True
        End If


        Me.isrotationfixed = isrotationfixed



    End Sub

    ''' <summary>
    ''' Matches coordinates rounded to 6 decimals. With no match it shows a message box and returns
    ''' Nothing, which callers that read .id cannot handle.
    ''' </summary>
    Overrides Function getNode(xo, yo)

        For idx = 0 To pilenodes.Count - 1
            If Math.Round(pilenodes(idx).x, 6) = Math.Round(xo, 6) And Math.Round(pilenodes(idx).y, 6) = Math.Round(yo, 6) Then
                Return pilenodes(idx)
            End If
        Next

        MsgBox("node not on embeded pile row element !!!")

    End Function


    Overrides Sub AddinMesh(ByRef mesh As meshGMSH)
        Dim n1 As Integer
        ' A head above the mesh top is clipped to mesh.top at the same x, so only the part inside
        ' the mesh becomes a segment.
        If Math.Round(yo, 7) > Math.Round(mesh.top, 7) Then
            n1 = mesh.CheckIfExistingElseNewPoint(xo, mesh.top, meshDensity, True)
        Else : n1 = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensity, True)
        End If
        Dim n2 As Integer = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensity, True)
        mesh.addsegment(New MeshSegment(mesh.points(n1), mesh.points(n2)))
    End Sub
    ''' <summary>
    ''' Collects the active mesh segments whose two endpoints both lie on the pile line. It then
    ''' registers them as one edge refinement field using meshDensity and lsoil.
    ''' </summary>
    Overrides Sub add_Field(ByRef mesh As meshGMSH, lsoil As Double)

        Dim fieldedgelist As New List(Of Integer)

        For idx = 0 To mesh.segments.Count - 1
            If mesh.segments(idx).Active = True Then
                If mesh.NodeInSegment(mesh.segments(idx).n1.x, mesh.segments(idx).n1.y, xo, yo, xf, yf) Then
                    If mesh.NodeInSegment(mesh.segments(idx).n2.x, mesh.segments(idx).n2.y, xo, yo, xf, yf) Then
                        fieldedgelist.Add(mesh.segments(idx).id)
                    End If
                End If
            End If
        Next


        mesh.meshEdgeFields.Add(New MeshFieldedge(mesh.meshEdgeFields.Count + 1, fieldedgelist, meshDensity, lsoil, meshDensity, lsoil))

    End Sub

    Overrides Sub createMeshRefinement(Nsegments)

        ' For example, L = 12 with 24 segments gives a target element size of 0.5.
        meshDensity = L / Nsegments

    End Sub


    Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall))


        contactSoil.Clear()
        ' Must run before CreateNodes, which indexes the last entry of contactSoil; an empty
        ' result makes that lookup fail.
        contactSoil = getNodesIdLine(xo, yo, xf, yf, Nodes)

        CreateNodes(nodeid, Nodes)


    End Sub


    ''' <summary>
    ''' Each contact node gets a new id and two separate node objects with its coordinates: one kept
    ''' in pilenodes and one added to the global Nodes list.
    ''' </summary>
    Overrides Sub CreateNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode))

        'create nodes
        For idx = 0 To contactSoil.Count - 1
            pilenodes.Add(New FENode(nodeid, contactSoil(idx).x, contactSoil(idx).y, 3))
            Nodes.Add(New FENode(nodeid, contactSoil(idx).x, contactSoil(idx).y, 3))
            nodeid += 1
        Next

        ' Adds the head point as an above-soil node when it lies higher than the last (farthest)
        ' contact node.
        Dim tempcom As Boolean = Math.Round(yo, 7) > Math.Round(contactSoil(contactSoil.Count - 1).y, 7)

        If tempcom = True Then
            AddComplementaryNodes(xo, yo)
        End If

        ' Sorting by distance from the tip puts the node nearest the head last, so it is created
        ' last in pilenodes.
        SortComNodes()


        For idx = 0 To nodesabovesoil.Count - 1
            pilenodes.Add(New FENode(nodeid, nodesabovesoil(idx).x, nodesabovesoil(idx).y, 3))
            Nodes.Add(New FENode(nodeid, nodesabovesoil(idx).x, nodesabovesoil(idx).y, 3))
            nodeid += 1
        Next

    End Sub

    ''' <summary>
    ''' Skips points already present (7-decimal match). The id 0 is a placeholder; CreateNodes
    ''' assigns the real ids.
    ''' </summary>
    Overrides Sub AddComplementaryNodes(x, z)
        For idx = 0 To nodesabovesoil.Count - 1

            If Math.Round(nodesabovesoil(idx).x, 7) = Math.Round(x, 7) Then
                If Math.Round(nodesabovesoil(idx).y, 7) = Math.Round(z, 7) Then
                    Exit Sub
                End If
            End If

        Next


        nodesabovesoil.Add(New FENode(0, x, z, 3))
    End Sub
    Sub SortComNodes()
        If nodesabovesoil.Count > 1 Then
            SortBydistanceWithId(xf, yf, nodesabovesoil)
        End If
    End Sub

    ''' <summary>
    ''' Joins each pair of consecutive pile nodes with a beam. The section is chosen by the distance
    ''' of the beam midpoint from (xo,yo).
    ''' </summary>
    Overrides Sub CreateElements(ByRef eleid As Integer)


        For idx = 0 To pilenodes.Count - 2
            Dim meanx As Double = (pilenodes(idx).x + pilenodes(idx + 1).x) / 2
            Dim meany As Double = (pilenodes(idx).y + pilenodes(idx + 1).y) / 2
            Dim Li As Double = Math.Sqrt((meanx - Me.xo) ^ 2 + (meany - Me.yo) ^ 2)
            Dim k As Integer = getIntegerAtLi(Li)
            Dim r = A(k) / Math.Sqrt(12 * I(k) / A(k)) / s
            beamElements.Add(New FEbeam(eleid, pilenodes(idx).id, pilenodes(idx + 1).id, r * E(k), A(k), I(k)))
            eleid += 1
        Next

    End Sub

    ''' <summary>
    ''' Needs at least two contact nodes, because the first and last nodes read their single
    ''' neighbour.
    ''' </summary>
    Overrides Sub CreateInterfaceElements(ByRef eleid, ByRef DS, ByRef Boring, ByRef mysoils, ByRef supportelement)

        For idx = 0 To contactSoil.Count - 1

            Dim Li As Double = Math.Sqrt((contactSoil(idx).x - Me.xo) ^ 2 + (contactSoil(idx).y - Me.yo) ^ 2)

            Dim k As Integer = getIntegerAtLi(Li)

            Dim f As Double = 1

            If Math.Sqrt((contactSoil(idx).x - Me.xo) ^ 2 + (contactSoil(idx).y - Me.yo) ^ 2) <= Lfree Then f = 0.000001


            Dim Lip As Double

            ' Tributary length Lip is half the distance to each neighbour. For example, gaps of
            ' 0.4 and 0.6 give 0.5; an end node with a gap of 0.4 gives 0.2.
            If idx = 0 Then
                Lip = Math.Sqrt((contactSoil(idx + 1).y - contactSoil(idx).y) ^ 2 + (contactSoil(idx + 1).x - contactSoil(idx).x) ^ 2) / 2
            ElseIf idx = contactSoil.Count - 1 Then
                Lip = Math.Sqrt((contactSoil(idx - 1).y - contactSoil(idx).y) ^ 2 + (contactSoil(idx - 1).x - contactSoil(idx).x) ^ 2) / 2
            Else
                Lip = Math.Sqrt((contactSoil(idx + 1).y - contactSoil(idx).y) ^ 2 + (contactSoil(idx + 1).x - contactSoil(idx).x) ^ 2)
                Lip += Math.Sqrt((contactSoil(idx - 1).y - contactSoil(idx).y) ^ 2 + (contactSoil(idx - 1).x - contactSoil(idx).x) ^ 2)
                Lip /= 2
            End If


            Dim supportisactive As Integer
            ' Takes the soil at the node from the first stage in which this support is active and
            ' the lookup succeeds. A failed lookup counts as -1.
            For j As Integer = 0 To DS.Nstages
                If supportelement.IsActive(j) Then
                    Try
                        supportisactive = ModMain.SoilIndexAt_XYZ(j, contactSoil(idx).x, contactSoil(idx).y, DS.Stages(j), Boring, DS.Staging(0).MyWall, DS, DS.UseCustomLineMode, MOD_3D_Project.Project3D.Soils, MOD_3D_Project.Project3D)

                    Catch ex As Exception
                        supportisactive = -1 ' The x,y pair is not on model so it is not counted
                    End Try
                    If supportisactive > -1 Then
                        Exit For ' record the first active soil
                    End If
                End If
            Next
            ' If no stage gave a soil, the first soil is used; an inactive support leaves the
            ' default 0 as well.
            If supportisactive = -1 Then supportisactive = 0

            ' Shear modulus E/(2(1+v)); for example, E = 30000 and v = 0.3 give 11538.5.
            Dim Em As Double = mysoils(supportisactive).E / 2 / (1 + mysoils(supportisactive).v)

            ' For example, s/Deq = 2 gives 2^-0.75 = 0.595, so C = 1.487.
            Dim C As Double = 2.5 * (s / Deq(k)) ^ (-0.75)

            ' kn and kt are equal; only the tangential value is reduced by f inside Lfree.
            Dim kn As Double = C * Em / s * Lip
            Dim kt As Double = C * Em / s * Lip

            interfaceElements.Add(New FEspring2DOF(eleid, pilenodes(idx).id, contactSoil(idx).id, kn, f * kt))
            eleid += 1

            ' The contact node closest to (xo,yo) also gets a second spring with zero first
            ' stiffness and ku. Its coefficient C2 is ten times C.
            If idx = 0 Then
                Dim C2 As Double = 25 * (s / Deq(k)) ^ (-0.75)
                Dim ku As Double = C2 * Em * Deq(k) / 2 / s
                interfaceElements.Add(New FEspring2DOF(eleid, pilenodes(idx).id, contactSoil(idx).id, 0, ku))
                eleid += 1
            End If


        Next

    End Sub


    ''' <summary>
    ''' Searches Supports first and then Supportelements, so a tag match in Supportelements
    ''' overrides one in Supports.
    ''' </summary>
    Overrides Sub createRigidcConnections(Supports As List(Of FE_Support), Supportelements As List(Of FE_support_element))

        If headconnectiontag = "" Then Exit Sub

        For idx = 0 To Supports.Count - 1
            If Supports(idx).tag.ToUpper = headconnectiontag.ToUpper Then
                support_nodeid = Supports(idx).getNode(xo, yo).id
                Exit For
            End If
        Next
        For idx = 0 To Supportelements.Count - 1
            If Supportelements(idx).tag.ToUpper = headconnectiontag.ToUpper Then
                support_nodeid = Supportelements(idx).getNode(xo, yo).id
                Exit For
            End If
        Next

    End Sub


    ''' <summary>
    ''' Returns the first section whose [Li, Lf] range contains the distance at 4 decimals. A shared
    ''' boundary goes to the lower index: with [0,5] and [5,10], a distance of 5 gives 0. Outside
    ''' every range it shows a message and falls back to 0.
    ''' </summary>
    Function getIntegerAtLi(ByRef Li As Double)

        For idx = 0 To Ls.Count - 1
            Dim Li1 As Double = Ls(idx).Li
            Dim Lf1 As Double = Ls(idx).Lf
            If Math.Round(Li, 4) >= Math.Round(Li1, 4) And Math.Round(Li, 4) <= Math.Round(Lf1, 4) Then
                Return idx
            End If
        Next

        MsgBox("point outside of embeded pile row length!")

        Return 0

    End Function


    ''' <summary>
    ''' Writes beams before interface springs; import reads the result lines in this same order.
    ''' </summary>
    Overrides Sub record(outputFile)

        For idx = 0 To beamElements.Count - 1
            beamElements(idx).record(outputFile)
        Next


        For idx = 0 To interfaceElements.Count - 1
            interfaceElements(idx).record(outputFile)
        Next


    End Sub
    Sub deactivateElements(outputfile)

        For idx = 0 To beamElements.Count - 1
            beamElements(idx).deactivate(outputfile)
        Next


        For idx = 0 To interfaceElements.Count - 1
            interfaceElements(idx).deactivate(outputfile)
        Next


    End Sub
    ''' <summary>
    ''' Writes one NodeDeactivate command for each pile node.
    ''' </summary>
    Sub deactivatenodes(outputfile)

        For idx = 0 To pilenodes.Count - 1

            outputfile.WriteLine("NodeDeactivate " & pilenodes(idx).id)
        Next


    End Sub

    ''' <summary>
    ''' An inactive support removes its elements and nodes. An active connected one ties the support
    ''' node to the last pile node, with 3 as the last value when rotation is fixed and 2 otherwise.
    ''' </summary>
    Overrides Sub recordStage(outputFile, stg)

        If active = False Then
            deactivateElements(outputFile)
            deactivatenodes(outputFile)
        Else
            If isconnected = True Then
                If isrotationfixed = True Then
                    outputFile.WriteLine("equalDof " & support_nodeid & " " & pilenodes(pilenodes.Count - 1).id & " 3")
                Else
                    outputFile.WriteLine("equalDof " & support_nodeid & " " & pilenodes(pilenodes.Count - 1).id & " 2")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads one line per beam. Fields 1–3 fill the top values at idx and fields 4–6 the bottom
    ''' values at idx+1, all scaled by support.S. N and Q change sign at the bottom, and M changes
    ''' sign at the top.
    ''' </summary>
    Overrides Sub import(ByRef stg As Integer, ByRef support As SupportElement, ByRef sr As System.IO.StreamReader)

        For idx = 0 To beamElements.Count - 1
            Dim forces() As String = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            support.FEMres(stg).Nt(idx) = forces(1) * support.S
            support.FEMres(stg).Mt(idx) = -forces(3) * support.S
            support.FEMres(stg).Qt(idx) = forces(2) * support.S
            support.FEMres(stg).Nb(idx + 1) = -forces(4) * support.S
            support.FEMres(stg).Mb(idx + 1) = forces(6) * support.S
            support.FEMres(stg).Qb(idx + 1) = -forces(5) * support.S
        Next

        For idx = 0 To interfaceElements.Count - 1
            Dim forces() As String = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            ' Skips the first spring record and stores each later record i at position i-1. calcLP
            ' then turns the force into a per-length value for Rxt, Rxb or both.
            If idx = 0 Then
                'Not needed
            ElseIf idx = 1 Then
                Dim f As Double = forces(1) * support.S
                support.FEMres(stg).Rfx(idx - 1) = f
                support.FEMres(stg).Rxt(idx - 1) = f * calcLP(idx - 1)
            ElseIf idx = interfaceElements.Count - 1 Then
                Dim f As Double = forces(1) * support.S
                support.FEMres(stg).Rfx(idx - 1) = f
                support.FEMres(stg).Rxb(idx - 1) = f * calcLP(idx - 1)
            Else
                Dim f As Double = forces(1) * support.S
                support.FEMres(stg).Rfx(idx - 1) = f
                support.FEMres(stg).Rxt(idx - 1) = f * calcLP(idx - 1)
                support.FEMres(stg).Rxb(idx - 1) = f * calcLP(idx - 1)
            End If
        Next


    End Sub

    Overrides Sub importDisp(ByRef stg As Integer, ByRef support As SupportElement, ByRef sr As System.IO.StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)

        ' One result slot per node, assuming pilenodes holds one more entry than beamElements.
        support.FEMres(stg).redimResults(beamElements.Count + 1)

        For idx = 0 To pilenodes.Count - 1
            support.FEMres(stg).x(idx) = pilenodes(idx).x
            support.FEMres(stg).z(idx) = pilenodes(idx).y
        Next

        ' Coordinates must be copied before calcLi is called.
        support.FEMres(stg).calcLi()

        For j = 0 To pilenodes.Count - 1
            Dim disp() As String = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

            ' Stage 0 stores absolute values, and resetdisps stores zeros. Later stages add to the
            ' previous stage: for example, a previous dx of 5 plus 0.002 × 1000 gives 7.
            If stg = 0 And resetdisps = False Then
                support.FEMres(stg).dx(j) = convLD * disp(0)
                support.FEMres(stg).dz(j) = convLD * disp(1)
            ElseIf resetdisps = True Then
                support.FEMres(stg).dx(j) = 0 * convLD * disp(0)
                support.FEMres(stg).dz(j) = 0 * convLD * disp(1)
            Else

                support.FEMres(stg).dx(j) = support.FEMres(stg - 1).dx(j) + convLD * disp(0)
                support.FEMres(stg).dz(j) = support.FEMres(stg - 1).dz(j) + convLD * disp(1)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Keeps only 2-DOF nodes that are not superstructure and lie on the segment at 4-decimal
    ''' precision. It returns new node copies sorted by distance from the head (xo,yo), not from
    ''' x1,y1.
    ''' </summary>
    Function getNodesIdLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode))
        Dim returnList As New List(Of FENode)
        Dim idx As Integer
        'find the indices and vertex list of the nodes on the length between point 1 and 2

        Dim xmax = Math.Max(x1, x2)
        Dim ymax = Math.Max(y1, y2)

        Dim xmin = Math.Min(x1, x2)
        Dim ymin = Math.Min(y1, y2)


        ' A vertical line is tested on x alone, which avoids dividing by zero in the slope.
        If Math.Round(x2, 4) = Math.Round(x1, 4) Then
            For idx = 0 To nodes.Count - 1
                If nodes(idx).ndofs = 2 And nodes(idx).SuperStructure = False Then
                    If Math.Round(nodes(idx).x, 4) = Math.Round(x1, 4) Then
                        If Math.Round(nodes(idx).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(idx).y, 4) >= Math.Round(ymin, 4) Then
                            returnList.Add(New FENode(nodes(idx).id, nodes(idx).x, nodes(idx).y, nodes(idx).ndofs))
                        End If
                    End If
                End If
            Next

        Else
            ' For example, (0,0) to (2,-4) gives m = -2, so a node at x = 1 must have y = -2.
            Dim m As Double = (y2 - y1) / (x2 - x1)
            For idx = 0 To nodes.Count - 1
                If nodes(idx).ndofs = 2 And nodes(idx).SuperStructure = False Then
                    If Math.Round(nodes(idx).y, 4) = Math.Round(m * (nodes(idx).x - x1) + y1, 4) Then
                        If Math.Round(nodes(idx).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(idx).y, 4) >= Math.Round(ymin, 4) Then
                            If Math.Round(nodes(idx).x, 4) <= Math.Round(xmax, 4) And Math.Round(nodes(idx).x, 4) >= Math.Round(xmin, 4) Then
                                returnList.Add(New FENode(nodes(idx).id, nodes(idx).x, nodes(idx).y, nodes(idx).ndofs))
                            End If

                        End If

                    End If
                End If

            Next

        End If

        SortBydistanceWithId(xo, yo, returnList)

        Return returnList

    End Function
    ''' <summary>
    ''' Insertion sort by y, highest first. It moves only x, y and id between the existing node
    ''' objects; other fields stay in their slots.
    ''' </summary>
    Public Sub SortByHeightWithId(ByRef vertexlist As List(Of FENode))
        Dim idx As Integer
        Dim j As Integer
        Dim x1 As Double
        Dim y1 As Double
        Dim id1 As Integer
        For idx = 1 To vertexlist.Count - 1
            y1 = vertexlist(idx).y
            id1 = vertexlist(idx).id
            x1 = vertexlist(idx).x
            j = idx - 1

            While (j >= 0)
                If -vertexlist(j).y <= -y1 Then Exit While
                vertexlist(j + 1).y = vertexlist(j).y
                vertexlist(j + 1).id = vertexlist(j).id
                vertexlist(j + 1).x = vertexlist(j).x
                j = j - 1
            End While
            vertexlist(j + 1).y = y1
            vertexlist(j + 1).x = x1
            vertexlist(j + 1).id = id1
        Next
    End Sub

    ''' <summary>
    ''' Insertion sort by ascending distance from (xo,yo), moving only x, y and id. Equal distances
    ''' keep their order, because the loop stops when the earlier node is not farther.
    ''' </summary>
    Public Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef vertexlist As List(Of FENode))
        Dim idx As Integer
        Dim j As Integer
        Dim x1 As Double
        Dim y1 As Double
        Dim id1 As Integer


        Dim dist1 As Double
        For idx = 1 To vertexlist.Count - 1
            dist1 = Math.Sqrt((vertexlist(idx).y - yo) ^ 2 + (vertexlist(idx).x - xo) ^ 2)
            id1 = vertexlist(idx).id
            x1 = vertexlist(idx).x
            y1 = vertexlist(idx).y
            j = idx - 1


            While (j >= 0)

                If -Math.Sqrt((vertexlist(j).y - yo) ^ 2 + (vertexlist(j).x - xo) ^ 2) <= -dist1 Then Exit While
                vertexlist(j + 1).y = vertexlist(j).y
                vertexlist(j + 1).id = vertexlist(j).id
                vertexlist(j + 1).x = vertexlist(j).x
                j = j - 1
            End While
            vertexlist(j + 1).y = y1
            vertexlist(j + 1).x = x1
            vertexlist(j + 1).id = id1
        Next
    End Sub

    ''' <summary>
    ''' Gives the same tributary length as Lip in CreateInterfaceElements, for the contact node at
    ''' idx.
    ''' </summary>
    Function calcLP(idx)
        Dim LP As Double
        If idx = 0 Then
            LP = Math.Sqrt((contactSoil(idx + 1).y - contactSoil(idx).y) ^ 2 + (contactSoil(idx + 1).x - contactSoil(idx).x) ^ 2) / 2
        ElseIf idx = contactSoil.Count - 1 Then
            LP = Math.Sqrt((contactSoil(idx - 1).y - contactSoil(idx).y) ^ 2 + (contactSoil(idx - 1).x - contactSoil(idx).x) ^ 2) / 2
        Else
            LP = Math.Sqrt((contactSoil(idx + 1).y - contactSoil(idx).y) ^ 2 + (contactSoil(idx + 1).x - contactSoil(idx).x) ^ 2)
            LP += Math.Sqrt((contactSoil(idx - 1).y - contactSoil(idx).y) ^ 2 + (contactSoil(idx - 1).x - contactSoil(idx).x) ^ 2)
            LP /= 2
        End If

        Return LP

    End Function

End Class

End Namespace
