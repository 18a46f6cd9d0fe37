' Builds the finite-element model of one wall set in soil. It draws the wall line, and an optional
' footing line under its base, into the mesh, then makes 3-dof beam nodes beside the soil nodes
' held in ContactLeft and ContactRight, beams between them, and optional contact elements joining
' wall and soil. For each stage it writes text commands (EleDeactivate, NodeDeactivate, equalDof,
' trapezoidload, NodeToNodePermeability), and later reads displacements and forces back line by
' line. Calls must run in order: createMeshRefinement before AddinMesh, CreateNodes before
' CreateElements and CreateInterfaceElements, and record before importStress. Much of the code
' pairs ContactLeft, ContactRight and wallNodes entries by shared index.
Imports DEEPEX2014
Imports MOD_3D_Project
Imports MOD_BaseFooting
Imports MOD_BoringClass
Imports MOD_DesignSectionClass
Imports MOD_StageClass
Imports MOD_WallElements
Imports MOD_WallResults
Imports MOD_WallTemplate
Namespace DEEPEX2014
''' <summary>
''' Keeps two kinds of wall extent. xwI..ywF can be widened by addWallElement to cover attached wall
''' elements, while yibaseWall and yFbaseWall keep the span given to the constructor. Per-stage
''' methods read the active flag to choose between tying, deactivating and loading.
''' </summary>
Public Class FEwall
    Inherits FE_Wall
    Public WallIndex As Integer

    Public xwI As Double
    Public xwF As Double
    Public ywI As Double
    Public ywF As Double
    ''' <summary>
    ''' Distance between the two ends, computed from the unrounded constructor arguments;
    ''' createMeshRefinement divides it to get the mesh spacing.
    ''' </summary>
    Public L As Double

    ''' <summary>
    ''' Soil-side nodes along the wall's left and right faces. Entry i of each list is paired with
    ''' wallNodes(i), and with the same index on the other side, by contact elements, equalDof ties
    ''' and flow ties. recordClosedInterface indexes ContactRight with ContactLeft's count, so
    ''' ContactRight needs at least that many entries.
    ''' </summary>
    Public ContactLeft As New List(Of FENode)
    Public ContactRight As New List(Of FENode)
    ''' <summary>
    ''' Beam nodes made by CreateNodes. It first adds one copy of each ContactLeft position, then
    ''' the complementary nodes, each with 3 dofs and a new id. The leading entries therefore line
    ''' up index by index with ContactLeft.
    ''' </summary>
    Public wallNodes As New List(Of FENode)
    ''' <summary>
    ''' Beams between consecutive wallNodes, or between consecutive BaseWallNodes when wall elements
    ''' exist. Beam i-1 joins node i-1 to node i, which the hydrostatic loaders rely on when they
    ''' address Elements(i-1).
    ''' </summary>
    Public Elements As New List(Of FEbeam)

    ''' <summary>
    ''' Non-rigid interface elements. Each spans three consecutive soil/wall node pairs, so there is
    ''' one element for every two node steps along the wall.
    ''' </summary>
    Public contactElementsLeft As New List(Of FEContactElement)
    Public contactElementsRight As New List(Of FEContactElement)

    ''' <summary>
    ''' Extra wall points not covered by a contact node, such as the wall top above the soil. They
    ''' carry id 0 until CreateNodes copies them with real ids.
    ''' </summary>
    Public ComWallNodes As New List(Of FENode)

    Public E As Double
    Public A As Double
    Public I As Double
    ''' <summary>
    ''' True when the rounded x ends differ, that is, when the wall is not vertical. InWall,
    ''' addWallElement and InterfaceAdjustWall then work with the sloped line.
    ''' </summary>
    Public isRotated As Boolean = False
    ''' <summary>
    ''' Per-stage switch read by recordStage, recordUnconfinedFlow and the span checks that decide
    ''' which nodes and contacts of the wall stay live.
    ''' </summary>
    Public active As Boolean = False
    ''' <summary>
    ''' When True, no contact elements are built; recordinterface instead ties every wall node
    ''' directly to the live soil nodes beside it.
    ''' </summary>
    Public RigidInterface As Boolean
    ''' <summary>
    ''' Scales the interface: kav by its square, and phic, krlim and krinf linearly. At 0.5, kav
    ''' drops to a quarter and the strength terms to half.
    ''' </summary>
    Public percentageinterface As Double = 1
    ''' <summary>
    ''' Mesh spacing set by createMeshRefinement. AddinMesh passes it for every point it creates and
    ''' stamps it on mesh points lying on the wall.
    ''' </summary>
    Public meshdensity As Double
    ''' <summary>
    ''' Read only by recordUnconfinedFlow. Flow ties are written only when allowflow is set: as full
    ''' equalDof ties when permeability is zero or less, otherwise as permeability links.
    ''' </summary>
    Private allowflow As Boolean = False
    Private permeability As Double
    ''' <summary>
    ''' Set by the first addWallElement call. Most methods branch on it, and when it is set they
    ''' build the wall's beams from BaseWallNodes instead of wallNodes.
    ''' </summary>
    Public HasWallElements As Boolean = False
    Public wallelements As New List(Of FEWallElement)
    'Base Wall Nodes -
    Public BaseWallNodes As New List(Of FENode)
    Public BaseWallComNodes As New List(Of FENode)
    ''' <summary>
    ''' The constructor's span, taken from the raw arguments. Unlike ywI and ywF, addWallElement
    ''' never widens it.
    ''' </summary>
    Public yibaseWall As Double
    Public yFbaseWall As Double
    Friend hasbasefooting As Boolean
    Friend basefooting As BaseFooting
    ''' <summary>
    ''' Half the footing width, rounded like the wall coordinates. The footing runs from xwF minus
    ''' this value to xwF plus this value, at height ywF.
    ''' </summary>
    Friend basefootingHalfWidth As Double
    ''' <summary>
    ''' ContactBaseFootingNodes holds the soil nodes found on the footing line. BaseFootingNodes
    ''' holds new 3-dof footing nodes at the same points and in the same order, so
    ''' recordinterfaceBaseFooting can tie them by index.
    ''' </summary>
    Public ContactBaseFootingNodes As New List(Of FENode)
    Public BaseFootingNodes As New List(Of FENode)
    Public BaseFootingElements As New List(Of FEbeam)

    ''' <summary>
    ''' Arguments arrive as Object and are converted on assignment; tolgeo is the digit count for
    ''' Math.Round. isRotated is decided after rounding, so x ends that differ only beyond tolgeo
    ''' digits count as vertical: with tolgeo 3, 0.0001 and 0 both round to 0. L uses the raw
    ''' arguments: ends (0,10) and (0.3,0) give sqrt(100 + 0.09), about 10.0045.
    ''' </summary>
    Public Sub New(xwI As Object, xwF As Object, ywI As Object, ywF As Object, E As Object, A As Object, I As Object, wallindex As Object, tolgeo As Object, ByRef allowFlow As Object, ByRef permeability As Object, ByRef hasfooting As Object, ByRef basefooting As Object, Optional rigidinterface As Object = False, Optional percentageInterface As Object = 1)
        Me.WallIndex = wallindex
        'rounding error
        Me.xwI = Math.Round(xwI, tolgeo)
        Me.xwF = Math.Round(xwF, tolgeo)
        Me.ywI = Math.Round(ywI, tolgeo)
        Me.ywF = Math.Round(ywF, tolgeo)

        ' The rounded fields decide isRotated, and the arguments decide L.
        If Me.xwI <> Me.xwF Then
            isRotated = True
        End If
        Me.yibaseWall = ywI
        Me.yFbaseWall = ywF

        Me.E = E
        Me.A = A
        Me.I = I
        Me.L = Math.Sqrt((ywI - ywF) ^ 2 + (xwI - xwF) ^ 2)

        Me.RigidInterface = rigidinterface
        Me.percentageinterface = percentageInterface
        Me.hasbasefooting = hasfooting
        Me.basefooting = basefooting
        ' basefooting.width is read even when hasfooting is False, so every call needs a footing
        ' object. A width of 2 gives a half width of 1.
        Me.basefootingHalfWidth = Math.Round(basefooting.width / 2, tolgeo)
        Me.allowflow = allowFlow
        Me.permeability = permeability

    End Sub
    ''' <summary>
    ''' Widens the wall span so it covers the element: ywI becomes the higher of itself and the
    ''' element top, and ywF the lower of itself and the element bottom. For a sloped wall, the x
    ''' ends are first moved along the wall's own line using x = (y - ywF)(xwF - xwI)/(ywF - ywI) +
    ''' xwF. Example: for a wall from (0,10) to (1,0), an element top of 12 gives x = 12 × (-0.1) +
    ''' 1 = -0.2. Each call can widen the span further, while yibaseWall and yFbaseWall stay fixed.
    ''' </summary>
    Friend Overrides Sub addWallElement(wallelement As WallElement, EI As Double)
        HasWallElements = True
        If isRotated Then
            Dim topx = (Math.Max(ywI, wallelement.Top) - ywF) * (xwF - xwI) / (ywF - ywI) + xwF
            Dim botx = (Math.Min(ywF, wallelement.Bottom) - ywF) * (xwF - xwI) / (ywF - ywI) + xwF
            xwI = topx
            xwF = botx
        End If
        ywI = Math.Max(ywI, wallelement.Top)
        ywF = Math.Min(ywF, wallelement.Bottom)
        If isRotated = False Then
            ' A vertical element reuses the wall's x ends, and its own Top and Bottom set its
            ' extent.
            wallelements.Add(New FEWallElement(xwI, xwF, wallelement.Top, wallelement.Bottom, EI, 20, 1, wallelement.FIX_ROT_bot, wallelement.FIX_ROT_top, wallelement.FIX_TR_bot, wallelement.FIX_TR_top))
        Else

            ' The widened ends still lie on the same line, so the same formula places the
            ' element's top and bottom on the wall.
            Dim newxwI = (wallelement.Top - ywF) * (xwF - xwI) / (ywF - ywI) + xwF
            Dim newxwF = (wallelement.Bottom - ywF) * (xwF - xwI) / (ywF - ywI) + xwF
            wallelements.Add(New FEWallElement(newxwI, newxwF, wallelement.Top, wallelement.Bottom, EI, 20, 1, wallelement.FIX_ROT_bot, wallelement.FIX_ROT_top, wallelement.FIX_TR_bot, wallelement.FIX_TR_top))
        End If
    End Sub
    ''' <summary>
    ''' Tests whether a point lies on the wall's current, possibly widened, segment. For a vertical
    ''' wall it compares x to 6 digits and checks y, at 5 digits, against the range ywF..ywI. For a
    ''' sloped wall it checks the y range, then requires the vertical gap between the point and the
    ''' line to be within 1e-5. Example: a wall from (0,10) to (1,0) has slope -10; the point
    ''' (0.5,5) gives -10 × (0.5 - 1) - 5 = 0, so it is on the wall.
    ''' </summary>
    Friend Overrides Function InWall(x, y)
        If Not isRotated Then
            If Math.Round(xwI, 6) = Math.Round(x, 6) Then
                If Math.Round(y, 5) <= Math.Round(ywI, 5) And Math.Round(y, 5) >= Math.Round(ywF, 5) Then
                    Return True
                End If
            End If
            Return False
        Else
            If Math.Round(y, 5) <= Math.Round(ywI, 5) And Math.Round(y, 5) >= Math.Round(ywF, 5) Then
                If Math.Abs(((ywF - ywI) / (xwF - xwI)) * (x - xwF) - (y - ywF)) <= 0.00001 Then
                    Return True
                End If
            End If
            Return False
        End If
    End Function
    ''' <summary>
    ''' Searches the wall nodes one by one for the point, with both coordinates rounded to 6 digits.
    ''' When none matches, it shows a message box and the function ends without a Return, so the
    ''' caller gets Nothing.
    ''' </summary>
    Overrides Function getWallNode(xo, yo)
        Dim i As Integer
        For i = 0 To wallNodes.Count - 1
            If Math.Round(wallNodes(i).x, 6) = Math.Round(xo, 6) And Math.Round(wallNodes(i).y, 6) = Math.Round(yo, 6) Then
                Return wallNodes(i)
            End If
        Next
        MsgBox("node not on wall !!!")
    End Function
    ''' <summary>
    ''' Adds the wall to the mesh as a segment so that mesh points are placed along it. The top
    ''' point is clipped to mesh.top when the wall rises above the soil: a wall top at 12 with
    ''' mesh.top 10 starts the segment at 10. meshdensity must already be set by
    ''' createMeshRefinement, since every point created here uses it.
    ''' </summary>
    Friend Overrides Sub AddinMesh(ByRef mesh As meshGMSH)
        Dim p_node1 As Integer
        If Math.Round(ywI, 7) > Math.Round(mesh.top, 7) Then    'if the wall goes over the soils surface
            p_node1 = mesh.CheckIfExistingElseNewPoint(xwI, mesh.top, meshdensity, True)
        Else
            p_node1 = mesh.CheckIfExistingElseNewPoint(xwI, ywI, meshdensity, True)
        End If

        Dim p_node2 = mesh.CheckIfExistingElseNewPoint(xwF, ywF, meshdensity, True) 'base of the wall element
        ' A single segment runs from the top to the base; the end points of wall elements inside
        ' it are added afterwards as separate points.
        mesh.addsegment(New MeshSegment(mesh.points(p_node1), mesh.points(p_node2)))
        'Wall Elements Check
        If HasWallElements Then
            Dim p_node3, p_node4 As Integer
            For i As Integer = 0 To wallelements.Count - 1
                If wallelements(i).ywI < yibaseWall And Not wallelements(i).ywI = ywI Then 'If the wall element is below the top of the wall then create node INJECT point
                    p_node3 = mesh.CheckIfExistingElseNewPoint(wallelements(i).xwI, wallelements(i).ywI, meshdensity, True)
                    mesh.AdjustSegmentsDuetoSoleNode(p_node3)
                End If

                If wallelements(i).ywF > yFbaseWall And Not wallelements(i).ywF = ywF Then 'If the wall element is above the bottom of the wall then create node INJECT point
                    p_node4 = mesh.CheckIfExistingElseNewPoint(wallelements(i).xwF, wallelements(i).ywF, meshdensity, True)
                    mesh.AdjustSegmentsDuetoSoleNode(p_node4)
                End If
            Next
        End If
        ' Every mesh point lying on the wall takes the wall's spacing, whether it was created here
        ' or earlier; InWall tests against the widened extents.
        For i As Integer = 0 To mesh.points.Count - 1
            If InWall(mesh.points(i).x, mesh.points(i).y) Then
                mesh.points(i).meshD = meshdensity
            End If
        Next
        'base footing meshing
        If hasbasefooting Then
            ' The footing is a horizontal segment centred on the wall base: a half width of 1 at
            ' base (5,-8) gives points (4,-8) and (6,-8).
            Dim p_node5 = mesh.CheckIfExistingElseNewPoint(xwF - basefootingHalfWidth, ywF, meshdensity, True)
            Dim p_node6 = mesh.CheckIfExistingElseNewPoint(xwF + basefootingHalfWidth, ywF, meshdensity, True)
            mesh.addsegment(New MeshSegment(mesh.points(p_node5), mesh.points(p_node6)))
        End If
    End Sub
    Friend Overrides Sub createMeshRefinement(Nsegments)
        ' Spacing is the wall length divided by the segment count: L 10 with 20 segments gives
        ' 0.5. This must run before AddinMesh.
        meshdensity = L / Nsegments
    End Sub
    ''' <summary>
    ''' Creates the wall's beam nodes at the soil contact positions. Each node is appended to both
    ''' wallNodes and the shared Nodes list, and nodeid is advanced by reference so ids stay unique
    ''' across callers. ContactLeft must hold at least one node, because its last entry is read. The
    ''' new nodes have 3 dofs, so getNodesIdLine, which keeps only 2-dof nodes, does not return
    ''' them.
    ''' </summary>
    Friend Overrides Sub CreateNodes(ByRef nodeid, ByRef Nodes)
        If HasWallElements Then
            For i As Integer = 0 To ContactLeft.Count - 1
                wallNodes.Add(New FENode(nodeid, ContactLeft(i).x, ContactLeft(i).y, 3))
                Nodes.add(New FENode(nodeid, ContactLeft(i).x, ContactLeft(i).y, 3))
                nodeid = nodeid + 1
            Next
            ' When the wall top is higher than the last contact node (compared to 7 digits), the
            ' top becomes a complementary node so that the beam reaches it.
            If Math.Round(ywI, 7) > Math.Round(ContactLeft(ContactLeft.Count - 1).y, 7) Then
                AddComplementaryNodes(ContactLeft(ContactLeft.Count - 1).x, ywI)
            End If
            ' Complementary nodes are sorted nearest the wall base first before they get ids, so
            ' their ids rise from the base upward.
            SortComNodes()
            For i As Integer = 0 To ComWallNodes.Count - 1
                wallNodes.Add(New FENode(nodeid, ComWallNodes(i).x, ComWallNodes(i).y, 3))
                Nodes.add(New FENode(nodeid, ComWallNodes(i).x, ComWallNodes(i).y, 3))
                nodeid = nodeid + 1
            Next
            ' Only nodes inside the constructor span go into BaseWallNodes. Nodes beyond that
            ' span, which exist once wall elements widen it, are kept out.
            For i As Integer = 0 To wallNodes.Count - 1

                If Math.Round(wallNodes(i).y, 5) >= Math.Round(yFbaseWall, 5) And Math.Round(wallNodes(i).y, 5) <= Math.Round(yibaseWall, 5) Then
                    BaseWallNodes.Add(New FENode(wallNodes(i).id, wallNodes(i).x, wallNodes(i).y, wallNodes(i).ndofs))
                End If

            Next
            For i As Integer = 0 To wallelements.Count - 1
                ' Each wall element builds its own nodes. It receives the shared counter, the
                ' global list, the wall nodes and the constructor span.
                wallelements(i).CreateNodes(nodeid, Nodes, wallNodes, yFbaseWall, yibaseWall)
            Next
        Else
            For i As Integer = 0 To ContactLeft.Count - 1
                wallNodes.Add(New FENode(nodeid, ContactLeft(i).x, ContactLeft(i).y, 3))
                Nodes.add(New FENode(nodeid, ContactLeft(i).x, ContactLeft(i).y, 3))
                nodeid = nodeid + 1
            Next

            If Math.Round(ywI, 7) > Math.Round(ContactLeft(ContactLeft.Count - 1).y, 7) Then
                AddComplementaryNodes(ContactLeft(ContactLeft.Count - 1).x, ywI)
            End If
            SortComNodes()

            ' Without wall elements, a complementary node is skipped when any node already in
            ' Nodes sits at the same point to 7 digits, including soil nodes and nodes just added
            ' above. The wall-element branch makes no such check.
            Dim existinnodes As Boolean
            For i As Integer = 0 To ComWallNodes.Count - 1
                existinnodes = False
                For j As Integer = 0 To Nodes.Count - 1
                    'check if the node is in the model
                    If Math.Round(ComWallNodes(i).x, 7) = Math.Round(Nodes(j).x, 7) Then
                        If Math.Round(ComWallNodes(i).y, 7) = Math.Round(Nodes(j).y, 7) Then
                            existinnodes = True
                            Exit For
                        End If
                    End If

                Next
                If Not existinnodes Then
                    wallNodes.Add(New FENode(nodeid, ComWallNodes(i).x, ComWallNodes(i).y, 3))
                    Nodes.add(New FENode(nodeid, ComWallNodes(i).x, ComWallNodes(i).y, 3))
                    nodeid = nodeid + 1
                End If
            Next
        End If

        'create nodes for the base footing
        If hasbasefooting Then
            ' Soil nodes on the footing line are collected, then sorted starting from the
            ' footing's left end.
            Me.ContactBaseFootingNodes = getNodesIdLine(xwF - basefootingHalfWidth, ywF, xwF + basefootingHalfWidth, ywF, Nodes)
            SortBydistanceWithId(xwF - basefootingHalfWidth, ywF, ContactBaseFootingNodes)
            ' The soil node at the wall base is dropped, because the footing beam meets the wall
            ' node there instead. The For bound is fixed on entry, so after a removal i steps back
            ' to revisit the shifted entry, and the guard at the top of the body ends the loop
            ' once the list has shrunk below the old bound.
            For i As Integer = 0 To ContactBaseFootingNodes.Count - 1
                If i > ContactBaseFootingNodes.Count - 1 Then
                    Exit For
                End If
                If Math.Abs(ContactBaseFootingNodes(i).x - xwF) < 0.00001 And Math.Abs(ContactBaseFootingNodes(i).y - ywF) < 0.00001 Then
                    ContactBaseFootingNodes.RemoveAt(i)
                    i = i - 1
                End If
            Next
            'add wallfooting Nodes
            For i As Integer = 0 To ContactBaseFootingNodes.Count - 1
                ' Each remaining contact point gets a 3-dof footing node;
                ' recordinterfaceBaseFooting uses the shared index to tie each pair.
                BaseFootingNodes.Add(New FENode(nodeid, ContactBaseFootingNodes(i).x, ContactBaseFootingNodes(i).y, 3))
                Nodes.add(New FENode(nodeid, ContactBaseFootingNodes(i).x, ContactBaseFootingNodes(i).y, 3))
                nodeid = nodeid + 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Joins neighbouring nodes into beams in list order, so n nodes give n-1 beams, with ids taken
    ''' from the shared counter. The node lists therefore need to run along the wall.
    ''' </summary>
    Friend Overrides Sub CreateElements(ByRef eleid As Integer)
        Dim i As Integer
        If HasWallElements Then
            For i = 0 To BaseWallNodes.Count - 2
                Elements.Add(New FEbeam(eleid, BaseWallNodes(i).id, BaseWallNodes(i + 1).id, E, A, Me.I))
                eleid = eleid + 1
            Next
        Else
            For i = 0 To wallNodes.Count - 2
                Elements.Add(New FEbeam(eleid, wallNodes(i).id, wallNodes(i + 1).id, E, A, Me.I))
                eleid = eleid + 1
            Next
        End If
        If hasbasefooting Then
            For i = 0 To BaseFootingNodes.Count - 2
                ' A footing span that straddles the wall base is split at the wall's base node,
                ' found by getWallNode, so the footing connects to the wall. Example: footing
                ' nodes at x 4, 4.5, 5.5 and 6 with xwF 5 give beams 4–4.5, 4.5–wall, wall–5.5 and
                ' 5.5–6.
                If BaseFootingNodes(i).x < xwF And BaseFootingNodes(i + 1).x > xwF Then 'in case that there is a wall node inbetween then split the elements
                    ' Footing beams use the wall's E, with T and T^3/12 in the slots where wall
                    ' beams pass A and I; T = 0.5 gives 0.5 and about 0.0104.
                    BaseFootingElements.Add(New FEbeam(eleid, BaseFootingNodes(i).id, getWallNode(xwF, ywF).id, E, basefooting.T, (basefooting.T ^ 3) / 12))
                    eleid = eleid + 1
                    BaseFootingElements.Add(New FEbeam(eleid, getWallNode(xwF, ywF).id, BaseFootingNodes(i + 1).id, E, basefooting.T, (basefooting.T ^ 3) / 12))
                    eleid = eleid + 1
                Else
                    BaseFootingElements.Add(New FEbeam(eleid, BaseFootingNodes(i).id, BaseFootingNodes(i + 1).id, E, basefooting.T, (basefooting.T ^ 3) / 12))
                    eleid = eleid + 1
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds contact elements only for a non-rigid interface. Each loop body adds one to i on top
    ''' of the For step, so i runs 0, 2, 4, ... and element l covers pairs 2l, 2l+1 and 2l+2. With 7
    ''' contact nodes the bound is 4, and three elements cover nodes 0 to 6. With 6 nodes the bound
    ''' is 3, and two elements cover nodes 0 to 4. recordinterface walks the same indices to find
    ''' each element.
    ''' </summary>
    Friend Overrides Sub CreateInterfaceElements(ByRef eleid, ByRef DS, ByRef Boring, ByRef mysoils)
        Dim i As Integer
        'contact elements
        If Not RigidInterface Then
            For i = 0 To ContactLeft.Count - 1 - 2
                Dim zone As Integer

                'note that soil index of the node takes the second node of the rod
                For k As Integer = 0 To DS.Nstages
                    Try
                        zone = SoilIndexAt_XYZ(k, ContactLeft(i + 1).x, ContactLeft(i + 1).y, DS.Stages(k), Boring, DS.Staging(0).MyWall, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
                    Catch ex As Exception
                        zone = -1
                    End Try
                    If zone > -1 Then
                        Exit For
                    End If
                Next

                If zone = -1 Then
                    zone = 1
                End If

                Dim Rillnotonfirstsoil As Integer = 1
                ' For Model 1 with FE_HardeningSoil_Solution 0, the stiffness is multiplied by
                ' rEur. The multiplier is an Integer, so rEur is rounded to even on assignment:
                ' 3.5 becomes 4 and 2.5 becomes 2.
                If mysoils(zone).Model = 1 And DS.FE_HardeningSoil_Solution = 0 Then
                    Rillnotonfirstsoil = mysoils(zone).rEur
                End If

                ' With ti 0.35 and vi 0.45, the stiffnesses reduce to kav = Ei/ti × p² and kn ≈
                ' 10.84 × Eint. Example: E 20000, v 0.3 and multiplier 1 give Ei ≈ 15385, Eint ≈
                ' 44615, kav ≈ 43956 at p = 1, and kn ≈ 483516.
                Dim Ei As Double = (Rillnotonfirstsoil * mysoils(zone).E) / (1 + mysoils(zone).v)
                Dim ti As Double = 0.35
                Dim vi As Double = 0.45
                Dim Eint As Double = 2 * Ei * (1 + vi)
                Dim kav As Double = Eint / (1 + vi) / 2 / ti * percentageinterface ^ 2
                Dim kn As Double = Eint * (1 - vi) / (1 + vi) / (1 - 2 * vi) / ti

                'ASSUMING THAT CONTACT LEFT and Contact RIGHT are same size, which I don't believe to be true for all cases.
                Dim krlim, krinf, phic As Double
                ' Undrained cohesive soil (SoilType 1) uses Su for the strength term and 10 for
                ' krlim and krinf; all other soil uses c and FR. Each value is scaled by
                ' percentageinterface, and Su and c are also scaled by ConvC.
                If mysoils(zone).SoilType = 1 And mysoils(zone).IsUndrained Then
                    phic = percentageinterface * mysoils(zone).Su * DS.ProjectInfo.ConvC
                    krlim = percentageinterface * 10
                    krinf = percentageinterface * 10
                Else
                    phic = percentageinterface * mysoils(zone).c * DS.ProjectInfo.ConvC
                    krlim = percentageinterface * mysoils(zone).FR
                    krinf = percentageinterface * mysoils(zone).FR
                End If
                ' Left elements list each pair with the soil node first and the wall node second;
                ' the right loop lists the wall node first and the soil node second.
                contactElementsLeft.Add(New FEContactElement(eleid, ContactLeft(i).id, wallNodes(i).id, ContactLeft(i + 1).id, wallNodes(i + 1).id, ContactLeft(i + 2).id, wallNodes(i + 2).id, kav, kn, krlim, krinf, phic))
                eleid += 1
                i += 1
            Next
            For i = 0 To ContactRight.Count - 1 - 2
                Dim zone As Integer
                For k As Integer = 0 To DS.Nstages
                    Try
                        'note that soil index of the node takes the second node of the rod
                        zone = SoilIndexAt_XYZ(k, ContactRight(i + 1).x, ContactRight(i + 1).y, DS.Staging(0).S(0), Boring, DS.Staging(0).MyWall, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
                    Catch ex As Exception
                        zone = -1
                    End Try

                    If zone > -1 Then
                        Exit For
                    End If
                Next
                If zone = -1 Then
                    zone = 1
                End If

                Dim Rillnotonfirstsoil As Integer = 1
                If mysoils(zone).Model = 1 And DS.FE_HardeningSoil_Solution = 0 Then
                    Rillnotonfirstsoil = mysoils(zone).rEur
                End If

                Dim Ei As Double = (Rillnotonfirstsoil * mysoils(zone).E) / (1 + mysoils(zone).v)
                Dim ti As Double = 0.35
                Dim vi As Double = 0.45
                Dim Eint As Double = 2 * Ei * (1 + vi)
                Dim kav As Double = Eint / (1 + vi) / 2 / ti * percentageinterface ^ 2
                Dim kn As Double = Eint * (1 - vi) / (1 + vi) / (1 - 2 * vi) / ti

                'ASSUMING THAT CONTACT LEFT and Contact RIGHT are same size, which I don't believe to be true for all cases.
                Dim krlim, krinf, phic As Double
                If mysoils(zone).SoilType = 1 And mysoils(zone).IsUndrained Then
                    phic = percentageinterface * mysoils(zone).Su * DS.ProjectInfo.ConvC
                    krlim = percentageinterface * 10
                    krinf = percentageinterface * 10
                Else
                    phic = percentageinterface * mysoils(zone).c * DS.ProjectInfo.ConvC
                    krlim = percentageinterface * mysoils(zone).FR
                    krinf = percentageinterface * mysoils(zone).FR
                End If
                contactElementsRight.Add(New FEContactElement(eleid, wallNodes(i).id, ContactRight(i).id, wallNodes(i + 1).id, ContactRight(i + 1).id, wallNodes(i + 2).id, ContactRight(i + 2).id, kav, kn, krlim, krinf, phic))
                eleid += 1
                i += 1
            Next

        End If
    End Sub
    ''' <summary>
    ''' Each wall element builds its own beams, continuing the shared id counter.
    ''' </summary>
    Friend Overrides Sub CreateWallElements(ByRef eleid)
        If HasWallElements Then
            For i As Integer = 0 To wallelements.Count - 1
                wallelements(i).CreateElements(eleid)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Adds a complementary node unless one already sits at that point to 7 digits, so repeated
    ''' calls for the same point add it only once. The id stays 0 here; CreateNodes assigns real ids
    ''' when it copies the node.
    ''' </summary>
    Overrides Sub AddComplementaryNodes(x, z)
        Dim i As Integer
        For i = 0 To ComWallNodes.Count - 1
            If Math.Round(ComWallNodes(i).x, 7) = Math.Round(x, 7) Then
                If Math.Round(ComWallNodes(i).y, 7) = Math.Round(z, 7) Then
                    Exit Sub
                End If
            End If
        Next
        ComWallNodes.Add(New FENode(0, x, z, 3))
    End Sub
    ''' <summary>
    ''' Orders the complementary nodes nearest the wall base first; a single node needs no sorting.
    ''' </summary>
    Sub SortComNodes()
        If ComWallNodes.Count > 1 Then
            SortBydistanceWithId(xwF, ywF, ComWallNodes)
        End If
    End Sub
    ''' <summary>
    ''' Insertion sort by distance from (xo, yo), nearest first. It sorts copies, then replaces the
    ''' caller's list through ByRef. Ties keep their input order, because the shift stops at an
    ''' equal distance. Each copy is built with 3 dofs, whatever the source had. Example: distances
    ''' 3, 1, 2 come out as 1, 2, 3.
    ''' </summary>
    Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of FENode))
        Dim newnodes As New List(Of FENode)
        For i As Integer = 0 To nodelist.Count - 1
            newnodes.Add(New FENode(nodelist(i).id, nodelist(i).x, nodelist(i).y, 3))
        Next

        For i As Integer = 1 To newnodes.Count - 1
            Dim currentdist As Double = Math.Sqrt((newnodes(i).y - yo) ^ 2 + (newnodes(i).x - xo) ^ 2)
            Dim currentid As Integer = newnodes(i).id
            Dim currentx As Double = newnodes(i).x
            Dim currenty As Double = newnodes(i).y

            Dim j As Integer = i - 1
            While j >= 0
                If Math.Sqrt((newnodes(j).y - yo) ^ 2 + (newnodes(j).x - xo) ^ 2) <= currentdist Then
                    Exit While
                End If
                newnodes(j + 1).y = newnodes(j).y
                newnodes(j + 1).id = newnodes(j).id
                newnodes(j + 1).x = newnodes(j).x
                j -= 1
            End While
            newnodes(j + 1).y = currenty
            newnodes(j + 1).x = currentx
            newnodes(j + 1).id = currentid
        Next
        nodelist = newnodes
    End Sub
    ''' <summary>
    ''' Writes the wall beams first, then the footing beams, then the left and right contact
    ''' elements when the interface is not rigid, and finally the wall elements when there are any.
    ''' importStress reads result lines in this same order, so any change here needs the matching
    ''' change there.
    ''' </summary>
    Friend Overrides Sub record(outputFile)
        If HasWallElements Then
            For i As Integer = 0 To Elements.Count - 1
                Elements(i).record(outputFile)
            Next
            If hasbasefooting Then
                For i As Integer = 0 To BaseFootingElements.Count - 1
                    BaseFootingElements(i).record(outputFile)
                Next
            End If
            If Not RigidInterface Then
                For i As Integer = 0 To contactElementsLeft.Count - 1
                    contactElementsLeft(i).record(outputFile)
                Next
                For i As Integer = 0 To contactElementsRight.Count - 1
                    contactElementsRight(i).record(outputFile)
                Next
            End If

            For i As Integer = 0 To wallelements.Count - 1
                wallelements(i).record(outputFile)
            Next
        Else
            For i As Integer = 0 To Elements.Count - 1
                Elements(i).record(outputFile)
            Next
            If hasbasefooting Then
                For i As Integer = 0 To BaseFootingElements.Count - 1
                    BaseFootingElements(i).record(outputFile)
                Next
            End If
            If Not RigidInterface Then
                For i As Integer = 0 To contactElementsLeft.Count - 1
                    contactElementsLeft(i).record(outputFile)
                Next
                For i As Integer = 0 To contactElementsRight.Count - 1
                    contactElementsRight(i).record(outputFile)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Used when the wall is inactive. It ties each pair of live soil nodes across the wall in dof
    ''' 2, pairing by index and looping over ContactLeft's count.
    ''' </summary>
    Sub recordClosedInterface(outputFile)
        For i As Integer = 0 To ContactLeft.Count - 1
            If ContactRight(i).active And ContactLeft(i).active Then
                outputFile.WriteLine("equalDof " & ContactRight(i).id & " " & ContactLeft(i).id & " 2")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ties the pair at index i in dof 2 only where the left node lies outside the constructor span
    ''' of an active wall and outside every active wall element's span. The comparisons here are
    ''' unrounded. Example: an inactive wall with one active element from 5 down to 2 leaves a left
    ''' node at y 3 untied and ties a node at y 1.
    ''' </summary>
    Sub recordClosedInterfaceWallElements(outputFile)
        For i As Integer = 0 To ContactLeft.Count - 1
            Dim deactivateleftcontact As Boolean = False

            'condition to check if the left contact is inside of the active wall
            If active Then
                If ContactLeft(i).y <= yibaseWall And ContactLeft(i).y >= yFbaseWall Then
                    deactivateleftcontact = True
                End If
            End If
            'condition to check if the left contact is inside of an active wall element
            For j As Integer = 0 To wallelements.Count - 1

                If wallelements(j).IsActive Then
                    If ContactLeft(i).y <= wallelements(j).ywI And ContactLeft(i).y >= wallelements(j).ywF Then
                        deactivateleftcontact = True
                    End If
                End If

            Next
            If deactivateleftcontact = False Then
                If ContactRight(i).active And ContactLeft(i).active Then
                    outputFile.WriteLine("equalDof " & ContactLeft(i).id & " " & ContactRight(i).id & " 2")
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes flow ties across the wall only when flow is allowed and the wall is active. accumflow
    ''' is fixed at 1, so permeability is written unchanged. A permeability of zero or less gives a
    ''' full equalDof with no dof listed; otherwise NodeToNodePermeability links the pair. The loop
    ''' stops at Count - 2, so the last contact pair gets no tie.
    ''' </summary>
    Sub recordUnconfinedFlow(outputfile, stg)
        Dim accumflow As Double
        'pressure boundary condition
        accumflow = 1
        If allowflow Then
            If active Then
                If permeability <= 0 Then
                    For i As Integer = 0 To ContactLeft.Count - 2
                        If ContactRight(i).active And ContactLeft(i).active Then
                            outputfile.WriteLine("equalDof " & ContactLeft(i).id & " " & ContactRight(i).id)
                        End If
                    Next
                Else
                    For i As Integer = 0 To ContactLeft.Count - 2
                        If ContactRight(i).active And ContactLeft(i).active Then
                            outputfile.WriteLine("NodeToNodePermeability " & ContactLeft(i).id & " " & ContactRight(i).id & " " & permeability / accumflow)
                        End If
                    Next
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Removes the wall's beams and every contact element on both sides. Footing beams are handled
    ''' separately by deactivateBaseFootingElements.
    ''' </summary>
    Friend Overrides Sub deactivateElements(outputfile)
        Dim i As Integer
        For i = 0 To Elements.Count - 1
            outputfile.WriteLine("EleDeactivate " & Elements(i).eleid)
        Next

        For i = 0 To contactElementsLeft.Count - 1
            contactElementsLeft(i).deactivate(outputfile)
        Next
        For i = 0 To contactElementsRight.Count - 1
            contactElementsRight(i).deactivate(outputfile)
        Next
    End Sub

    ''' <summary>
    ''' First deactivates each inactive wall element. Then it removes every wall node that lies
    ''' outside both the active wall's constructor span and each active element's span, with y
    ''' rounded to 4 digits. Example: an inactive wall with an active element from 5 to 2 keeps a
    ''' node at y 3 and removes a node at y 1.
    ''' </summary>
    Sub deactivateWallElements(Outputfile)
        For i As Integer = 0 To wallelements.Count - 1
            If Not wallelements(i).IsActive Then
                wallelements(i).deactivate(Outputfile)
            End If
        Next
        For i As Integer = 0 To wallNodes.Count - 1
            Dim deactivateNode As Boolean = False
            'condition to check if the left contact is inside of the active wall
            If active Then
                If Math.Round(wallNodes(i).y, 4) <= Math.Round(yibaseWall, 4) And Math.Round(wallNodes(i).y, 4) >= Math.Round(yFbaseWall, 4) Then
                    deactivateNode = True
                End If
            End If
            'condition to check if the left contact is inside of an active wall element
            For j As Integer = 0 To wallelements.Count - 1

                If wallelements(j).IsActive Then
                    If Math.Round(wallNodes(i).y, 4) <= Math.Round(wallelements(j).ywI, 4) And Math.Round(wallNodes(i).y, 4) >= Math.Round(wallelements(j).ywF, 4) Then
                        deactivateNode = True
                    End If
                End If

            Next
            If deactivateNode = False Then
                Outputfile.WriteLine("NodeDeactivate " & wallNodes(i).id)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes every wall node; recordStage uses this for an inactive wall without wall elements.
    ''' </summary>
    Friend Overrides Sub deactivateNodes(outputfile)
        For i As Integer = 0 To wallNodes.Count - 1
            outputfile.WriteLine("NodeDeactivate " & wallNodes(i).id)
        Next
    End Sub
    ''' <summary>
    ''' Removes only the nodes inside the constructor span; nodes in the widened span are left to
    ''' deactivateWallElements.
    ''' </summary>
    Sub deactivateNodesWallElements(outputfile)
        For i As Integer = 0 To BaseWallNodes.Count - 1
            outputfile.WriteLine("NodeDeactivate " & BaseWallNodes(i).id)
        Next

    End Sub
    ''' <summary>
    ''' Footing nodes here, and footing beams in the next method, are removed only when a footing
    ''' exists; recordStage calls both when the wall is inactive.
    ''' </summary>
    Sub deactivateBaseFootingNodes(outputfile)
        If hasbasefooting Then
            For i As Integer = 0 To BaseFootingNodes.Count - 1
                outputfile.WriteLine("NodeDeactivate " & BaseFootingNodes(i).id)
            Next
        End If
    End Sub

    Sub deactivateBaseFootingElements(outputfile)
        If hasbasefooting Then
            For i As Integer = 0 To BaseFootingElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & BaseFootingElements(i).eleid)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes one stage's wall state. With wall elements, the interface, closure and element steps
    ''' run every stage, and the span checks decide what stays live; an inactive wall also loses its
    ''' base nodes, beams and contact elements first. Without wall elements, an active wall gets its
    ''' interface ties, while an inactive one is removed and its soil faces are tied. The footing
    ''' follows the wall: tied when the wall is active, removed when not.
    ''' </summary>
    Friend Overrides Sub recordStage(outputFile)
        If HasWallElements Then
            If active Then
            Else
                deactivateNodesWallElements(outputFile)
                deactivateElements(outputFile)
            End If

            recordinterfaceWallElements(outputFile)
            recordClosedInterfaceWallElements(outputFile)

            deactivateWallElements(outputFile)
        Else
            If active Then

                recordinterface(outputFile)

            Else
                deactivateNodes(outputFile)
                deactivateElements(outputFile)
                recordClosedInterface(outputFile)
            End If
        End If

        If hasbasefooting Then
            If Not active Then
                deactivateBaseFootingNodes(outputFile)
                deactivateBaseFootingElements(outputFile)
            Else
                recordinterfaceBaseFooting(outputFile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ties each live contact node to the footing node at the same index in dof 2. The lists match
    ''' because CreateNodes built BaseFootingNodes from ContactBaseFootingNodes in order.
    ''' </summary>
    Sub recordinterfaceBaseFooting(outputfile)
        For i As Integer = 0 To ContactBaseFootingNodes.Count - 1
            If ContactBaseFootingNodes(i).active Then
                outputfile.WriteLine("equalDof " & BaseFootingNodes(i).id & " " & ContactBaseFootingNodes(i).id & " 2")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rigid interface: each wall node i is tied in dof 2 to each of its two soil neighbours that
    ''' is live. Non-rigid interface: i steps by two, as in CreateInterfaceElements, so element l is
    ''' the one whose middle soil node is i + 1, and it is deactivated when that node is not live.
    ''' With 7 nodes, i = 0, 2, 4 map to elements 0, 1, 2. The first left and right soil nodes are
    ''' also tied in dof 2 when both are live.
    ''' </summary>
    Sub recordinterface(outputfile)
        If RigidInterface Then
            For i As Integer = 0 To ContactLeft.Count - 1
                If ContactRight(i).active Then
                    outputfile.WriteLine("equalDof " & wallNodes(i).id & " " & ContactRight(i).id & " 2")
                End If
                If ContactLeft(i).active Then
                    outputfile.WriteLine("equalDof " & wallNodes(i).id & " " & ContactLeft(i).id & " 2")
                End If
            Next
        Else
            Dim l As Integer = 0
            For i As Integer = 0 To ContactLeft.Count - 3
                If Not ContactLeft(i + 1).active Then
                    contactElementsLeft(l).deactivate(outputfile)
                End If
                i += 1
                l += 1
            Next
            l = 0
            For i As Integer = 0 To ContactRight.Count - 3
                If Not ContactRight(i + 1).active Then
                    contactElementsRight(l).deactivate(outputfile)
                End If
                i += 1
                l += 1
            Next
            If ContactRight(0).active And ContactLeft(0).active Then
                outputfile.WriteLine("equalDof " & ContactLeft(0).id & " " & ContactRight(0).id & " 2")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same two-step walk as recordinterface, but also deactivates element l when its
    ''' first soil node lies outside the active wall's constructor span and outside every active
    ''' element's span. An element therefore stays live only inside an active span and with a live
    ''' middle soil node.
    ''' </summary>
    Sub recordinterfaceWallElements(outputfile)
        Dim l As Integer = 0
        For i As Integer = 0 To ContactLeft.Count - 3
            Dim deactivateleftcontact As Boolean = False

            'condition to check if the left contact is inside of the active wall
            If active Then
                If ContactLeft(i).y <= yibaseWall And ContactLeft(i).y >= yFbaseWall Then
                    deactivateleftcontact = True
                End If
            End If
            'condition to check if the left contact is inside of an active wall element
            For j As Integer = 0 To wallelements.Count - 1

                If wallelements(j).IsActive Then
                    If ContactLeft(i).y <= wallelements(j).ywI And ContactLeft(i).y >= wallelements(j).ywF Then
                        deactivateleftcontact = True
                    End If
                End If

            Next
            If deactivateleftcontact = False Or Not ContactLeft(i + 1).active Then
                contactElementsLeft(l).deactivate(outputfile)
            End If
            i += 1
            l += 1
        Next
        l = 0
        For i As Integer = 0 To ContactRight.Count - 3
            Dim deactivateRightcontact As Boolean = False

            'condition to check if the left contact is inside of the active wall
            If active Then
                If ContactRight(i).y <= yibaseWall And ContactRight(i).y >= yFbaseWall Then
                    deactivateRightcontact = True
                End If
            End If

            'condition to check if the left contact is inside of an active wall element
            For j As Integer = 0 To wallelements.Count - 1

                If wallelements(j).IsActive Then
                    If ContactRight(i).y <= wallelements(j).ywI And ContactRight(i).y >= wallelements(j).ywF Then
                        deactivateRightcontact = True
                    End If
                End If

            Next

            If Not ContactRight(i + 1).active Or deactivateRightcontact = False Then
                contactElementsRight(l).deactivate(outputfile)
            End If
            i += 1
            l += 1
        Next
        If ContactRight(0).active And ContactLeft(0).active Then
            outputfile.WriteLine("equalDof " & ContactLeft(0).id & " " & ContactRight(0).id & " 2 ")
        End If
    End Sub

    ''' <summary>
    ''' Loads wall beams with water pressure where water stands above the soil on a side. Both beam
    ''' ends must be at or below the water table and at or above the soil surface, read at the x of
    ''' node i - 1 (getY side 0 for left, 1 for right). End pressures are rho_go times depth below
    ''' the water table. Example: rho_go 10, water at 5 and ends at y 4 and 3 give 10 and 20,
    ''' written negated for the left side. This relies on beam i - 1 joining nodes i - 1 and i, as
    ''' CreateElements builds them.
    ''' </summary>
    Friend Sub recordHydrostaticSurfaceAbove(ByRef rho_go As Double, ByRef Stagesurface As FEsurfaces, StageWaterTable As FEsurfaces, ByRef stg As Double, outputfile As IO.StreamWriter, deactleft As Boolean, deactright As Boolean)
        If HasWallElements Then
            recordHydrostaticSurfaceAboveWallElements(rho_go, Stagesurface, StageWaterTable, stg, outputfile, deactleft, deactright)
        Else
            If deactleft = False Then
                For i As Integer = 1 To wallNodes.Count - 1
                    Dim currentx As Double = wallNodes(i - 1).x
                    Dim y_w As Double = StageWaterTable.getY(currentx, 0)
                    Dim y_s As Double = Stagesurface.getY(currentx, 0)
                    ' The left side compares y values rounded to 4 digits; the right side compares
                    ' raw values.
                    If Math.Round(wallNodes(i - 1).y, 4) <= Math.Round(y_w, 4) And Math.Round(wallNodes(i).y, 4) <= Math.Round(y_w, 4) Then
                        If wallNodes(i - 1).y >= y_s And wallNodes(i).y >= y_s Then
                            Dim qyi = rho_go * (y_w - wallNodes(i - 1).y)
                            Dim qyj = rho_go * (y_w - wallNodes(i).y)
                            outputfile.WriteLine("trapezoidload " & Elements(i - 1).eleid & " " & -(qyi) & " " & -(qyj) & " " & 0 & " " & 0)
                        End If
                    End If
                Next
            End If
            If deactright = False Then
                For i As Integer = 1 To wallNodes.Count - 1
                    Dim currentx As Double = wallNodes(i - 1).x
                    Dim y_w As Double = StageWaterTable.getY(currentx, 1)
                    Dim y_s As Double = Stagesurface.getY(currentx, 1)
                    If wallNodes(i - 1).y <= y_w And wallNodes(i).y <= y_w Then
                        If wallNodes(i - 1).y >= y_s And wallNodes(i).y >= y_s Then
                            Dim qyi = rho_go * (y_w - wallNodes(i - 1).y)
                            Dim qyj = rho_go * (y_w - wallNodes(i).y)
                            outputfile.WriteLine("trapezoidload " & Elements(i - 1).eleid & " " & qyi & " " & qyj & " " & 0 & " " & 0)
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies the same loading to the wall-element layout: base beams follow BaseWallNodes, and
    ''' each wall element's beams follow that element's own wallNodes. For base beams, water and
    ''' surface heights are read at the x of node i. For element beams, they are read at the x of
    ''' BaseWallNodes at index i, capped at that list's last index.
    ''' </summary>
    Friend Sub recordHydrostaticSurfaceAboveWallElements(ByRef rho_go As Double, ByRef Stagesurface As FEsurfaces, StageWaterTable As FEsurfaces, ByRef stg As Double, outputfile As IO.StreamWriter, deactleft As Boolean, deactright As Boolean)
        If deactleft = False Then
            For i As Integer = 1 To BaseWallNodes.Count - 1
                Dim currentx As Double = BaseWallNodes(i).x
                Dim y_w As Double = StageWaterTable.getY(currentx, 0)
                Dim y_s As Double = Stagesurface.getY(currentx, 0)
                If BaseWallNodes(i - 1).y <= y_w And BaseWallNodes(i).y <= y_w Then
                    If BaseWallNodes(i - 1).y >= y_s And BaseWallNodes(i).y >= y_s Then
                        Dim qyi = rho_go * (y_w - BaseWallNodes(i - 1).y)
                        Dim qyj = rho_go * (y_w - BaseWallNodes(i).y)
                        outputfile.WriteLine("trapezoidload " & Elements(i - 1).eleid & " " & -(qyi) & " " & -(qyj) & " " & 0 & " " & 0)
                    End If
                End If
            Next
            For j As Integer = 0 To wallelements.Count - 1
                For i As Integer = 1 To wallelements(j).wallNodes.Count - 1
                    Dim ib As Integer = Math.Min(i, BaseWallNodes.Count - 1)
                    Dim currentx As Double = BaseWallNodes(ib).x
                    Dim y_w As Double = StageWaterTable.getY(currentx, 0)
                    Dim y_s As Double = Stagesurface.getY(currentx, 0)
                    If wallelements(j).wallNodes(i - 1).y <= y_w And wallelements(j).wallNodes(i).y <= y_w Then
                        If wallelements(j).wallNodes(i - 1).y >= y_s And wallelements(j).wallNodes(i).y >= y_s Then
                            Dim qyi = rho_go * (y_w - wallelements(j).wallNodes(i - 1).y)
                            Dim qyj = rho_go * (y_w - wallelements(j).wallNodes(i).y)
                            outputfile.WriteLine("trapezoidload " & wallelements(j).Elements(i - 1).eleid & " " & -(qyi) & " " & -(qyj) & " " & 0 & " " & 0)
                        End If
                    End If
                Next
            Next
        End If
        If deactright = False Then
            For i As Integer = 1 To BaseWallNodes.Count - 1
                Dim ib As Integer = Math.Min(i, BaseWallNodes.Count - 1)
                Dim currentx As Double = BaseWallNodes(ib).x
                Dim y_w As Double = StageWaterTable.getY(currentx, 1)
                Dim y_s As Double = Stagesurface.getY(currentx, 1)
                If BaseWallNodes(i - 1).y <= y_w And BaseWallNodes(i).y <= y_w Then
                    If BaseWallNodes(i - 1).y >= y_s And BaseWallNodes(i).y >= y_s Then
                        Dim qyi = rho_go * (y_w - BaseWallNodes(i - 1).y)
                        Dim qyj = rho_go * (y_w - BaseWallNodes(i).y)
                        outputfile.WriteLine("trapezoidload " & Elements(i - 1).eleid & " " & qyi & " " & qyj & " " & 0 & " " & 0)
                    End If
                End If
            Next
            For j As Integer = 0 To wallelements.Count - 1
                For i As Integer = 1 To wallelements(j).wallNodes.Count - 1
                    Dim ib As Integer = Math.Min(i, BaseWallNodes.Count - 1)
                    Dim currentx As Double = BaseWallNodes(ib).x
                    Dim y_w As Double = StageWaterTable.getY(currentx, 1)
                    Dim y_s As Double = Stagesurface.getY(currentx, 1)
                    If wallelements(j).wallNodes(i - 1).y <= y_w And wallelements(j).wallNodes(i).y <= y_w Then
                        If wallelements(j).wallNodes(i - 1).y >= y_s And wallelements(j).wallNodes(i).y >= y_s Then
                            Dim qyi = rho_go * (y_w - wallelements(j).wallNodes(i - 1).y)
                            Dim qyj = rho_go * (y_w - wallelements(j).wallNodes(i).y)
                            outputfile.WriteLine("trapezoidload " & wallelements(j).Elements(i - 1).eleid & " " & qyi & " " & qyj & " " & 0 & " " & 0)
                        End If
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns copies of the soil nodes (2 dofs, not SuperStructure) that lie on the segment from
    ''' (x1, y1) to (x2, y2), all tested at 4-digit rounding. A vertical segment checks x and the y
    ''' range, and a horizontal one checks y and the x range; otherwise y must match the line at the
    ''' node's x. Example: the segment (0,0) to (2,1) has slope 0.5, so (1, 0.5) is kept and (1,
    ''' 0.6) is not. Results follow Nodes order, and callers sort them.
    ''' </summary>
    Function getNodesIdLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode))
        Dim nodeidLine As New List(Of FENode)
        Dim xfin = Math.Max(x1, x2)
        Dim yfin = Math.Max(y1, y2)
        Dim xini = Math.Min(x1, x2)
        Dim yini = Math.Min(y1, y2)
        If Math.Round(x2, 4) = Math.Round(x1, 4) Then
            For i As Integer = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And nodes(i).SuperStructure = False Then
                    If Math.Round(nodes(i).x, 4) = Math.Round(x1, 4) Then
                        If Math.Round(nodes(i).y, 4) <= Math.Round(yfin, 4) And Math.Round(nodes(i).y, 4) >= Math.Round(yini, 4) Then
                            nodeidLine.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                        End If
                    End If
                End If
            Next
        ElseIf Math.Round(y2, 4) = Math.Round(y1, 4) Then
            For i As Integer = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And nodes(i).SuperStructure = False Then
                    If Math.Round(nodes(i).y, 4) = Math.Round(y1, 4) Then
                        If Math.Round(nodes(i).x, 4) <= Math.Round(xfin, 4) And Math.Round(nodes(i).x, 4) >= Math.Round(xini, 4) Then
                            nodeidLine.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                        End If
                    End If
                End If
            Next
        Else
            Dim slope = (y2 - y1) / (x2 - x1)
            For i As Integer = 0 To nodes.Count - 1

                If nodes(i).ndofs = 2 And nodes(i).SuperStructure = False Then
                    If Math.Round(nodes(i).y, 4) = Math.Round(slope * (nodes(i).x - x1) + y1, 4) Then
                        If Math.Round(nodes(i).y, 4) <= Math.Round(yfin, 4) And Math.Round(nodes(i).y, 4) >= Math.Round(yini, 4) Then
                            If Math.Round(nodes(i).x, 4) <= Math.Round(xfin, 4) And Math.Round(nodes(i).x, 4) >= Math.Round(xini, 4) Then
                                nodeidLine.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                            End If
                        End If
                    End If
                End If
            Next
        End If

        Return nodeidLine
    End Function

    ''' <summary>
    ''' For a soil element whose centre lies to the right of the wall, each of its six nodes that
    ''' sits on the wall has its id remapped through Order; elements to the left keep their ids. For
    ''' a sloped wall the boundary is the wall's x at the element's yc: a wall from (0,10) to (1,0)
    ''' at yc 5 gives 0.5, so an element with xc 0.7 is remapped.
    ''' </summary>
    Friend Overrides Sub InterfaceAdjustWall(ByRef SoilElement, ByRef Order)
        If Not isRotated Then
            If SoilElement.xc > xwI Then
                If InWall(SoilElement.N1.x, SoilElement.N1.y) Then
                    SoilElement.N1.id = Order(SoilElement.N1.id)
                End If
                If InWall(SoilElement.N2.x, SoilElement.N2.y) Then
                    SoilElement.N2.id = Order(SoilElement.N2.id)
                End If
                If InWall(SoilElement.N3.x, SoilElement.N3.y) Then
                    SoilElement.N3.id = Order(SoilElement.N3.id)
                End If
                If InWall(SoilElement.N4.x, SoilElement.N4.y) Then
                    SoilElement.N4.id = Order(SoilElement.N4.id)
                End If
                If InWall(SoilElement.N5.x, SoilElement.N5.y) Then
                    SoilElement.N5.id = Order(SoilElement.N5.id)
                End If
                If InWall(SoilElement.N6.x, SoilElement.N6.y) Then
                    SoilElement.N6.id = Order(SoilElement.N6.id)
                End If
            End If
        Else
            If SoilElement.xc > (SoilElement.yc - ywI) * (xwF - xwI) / (ywF - ywI) + xwI Then
                If InWall(SoilElement.N1.x, SoilElement.N1.y) Then
                    SoilElement.N1.id = Order(SoilElement.N1.id)
                End If
                If InWall(SoilElement.N2.x, SoilElement.N2.y) Then
                    SoilElement.N2.id = Order(SoilElement.N2.id)
                End If
                If InWall(SoilElement.N3.x, SoilElement.N3.y) Then
                    SoilElement.N3.id = Order(SoilElement.N3.id)
                End If
                If InWall(SoilElement.N4.x, SoilElement.N4.y) Then
                    SoilElement.N4.id = Order(SoilElement.N4.id)
                End If
                If InWall(SoilElement.N5.x, SoilElement.N5.y) Then
                    SoilElement.N5.id = Order(SoilElement.N5.id)
                End If
                If InWall(SoilElement.N6.x, SoilElement.N6.y) Then
                    SoilElement.N6.id = Order(SoilElement.N6.id)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads one line per wall node and takes columns 0 and 1, scaled by ConvLD. Rows are reversed:
    ''' wall node i fills row Count - 1 - i, and El gets the elevations in the same reversed order.
    ''' Stage 0 stores the values read, and later stages add them to the previous stage's row, so
    ''' the file holds increments: ConvLD 1000 with 0.002 then 0.001 gives 2 then 3. With resetDisp
    ''' the row is set to zero, but the line is still read to keep the reader aligned.
    ''' </summary>
    Friend Overrides Sub importDisp(ByRef stg As Integer, ByRef dx(,) As Double, ByRef dz(,) As Double, ByRef El() As Double, ByRef sr As IO.StreamReader, ByRef ConvLD As Double, ByRef resetDisp As Boolean)
        Dim valuesread() As String
        If HasWallElements Then
            For i As Integer = 0 To wallNodes.Count - 1
                El(wallNodes.Count - 1 - i) = wallNodes(i).y
                valuesread = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If stg = 0 And resetDisp = False Then
                    dx(wallNodes.Count - 1 - i, stg) = ConvLD * CDbl(valuesread(0))
                    dz(wallNodes.Count - 1 - i, stg) = ConvLD * CDbl(valuesread(1))
                Else
                    If resetDisp Then
                        dx(wallNodes.Count - 1 - i, stg) = 0 * ConvLD * CDbl(valuesread(0))
                        dz(wallNodes.Count - 1 - i, stg) = 0 * ConvLD * CDbl(valuesread(1))
                    Else
                        dx(wallNodes.Count - 1 - i, stg) = dx(wallNodes.Count - 1 - i, stg - 1) + ConvLD * CDbl(valuesread(0))
                        dz(wallNodes.Count - 1 - i, stg) = dz(wallNodes.Count - 1 - i, stg - 1) + ConvLD * CDbl(valuesread(1))
                    End If
                End If
            Next
            ' Each wall element then reads its own displacement lines from the same reader.
            For i As Integer = 0 To wallelements.Count - 1
                wallelements(i).importdisp(sr)
            Next
        Else
            For i As Integer = 0 To wallNodes.Count - 1
                El(wallNodes.Count - 1 - i) = wallNodes(i).y
                valuesread = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If stg = 0 And resetDisp = False Then
                    dx(wallNodes.Count - 1 - i, stg) = ConvLD * CDbl(valuesread(0))
                    dz(wallNodes.Count - 1 - i, stg) = ConvLD * CDbl(valuesread(1))
                Else
                    If resetDisp Then
                        dx(wallNodes.Count - 1 - i, stg) = 0 * ConvLD * CDbl(valuesread(0))
                        dz(wallNodes.Count - 1 - i, stg) = 0 * ConvLD * CDbl(valuesread(1))
                    Else
                        dx(wallNodes.Count - 1 - i, stg) = dx(wallNodes.Count - 1 - i, stg - 1) + ConvLD * CDbl(valuesread(0))
                        dz(wallNodes.Count - 1 - i, stg) = dz(wallNodes.Count - 1 - i, stg - 1) + ConvLD * CDbl(valuesread(1))
                    End If
                End If
            Next
        End If
        ' Footing node lines follow the wall's lines; they are read only to move the reader past
        ' them.
        If hasbasefooting Then
            For i As Integer = 0 To BaseFootingNodes.Count - 1
                valuesread = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads one line per beam; lines whose column 1 is not numeric are consumed and skipped. Beam
    ''' i goes to reversed row r = Count - 1 - i: column 1 into P(r), column 2 into VJ(r), column 6
    ''' into M(r), and negated columns 5 and 3 into VI(r + 1) and M(r + 1), all multiplied by
    ''' wres.S. At shared rows, the next beam's negated column 3 replaces the earlier column 6.
    ''' Example: with 5 wall nodes, beam 1 writes rows 3 and 4.
    ''' </summary>
    Friend Overrides Sub importStress(ByRef wid As Integer, ByRef DS As DesignSection, ByRef stg As Integer, ByRef wres As WallResults, ByRef sr As IO.StreamReader)
        Dim valuesread() As String

        If HasWallElements Then
            For i As Integer = 1 To BaseWallNodes.Count - 1
                valuesread = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If IsNumeric(valuesread(1)) Then
                    Dim k As Integer = -1
                    ' With wall elements, the row comes from the last wallNodes index, from 1 up,
                    ' whose y matches the base node's y to 7 digits.
                    For j As Integer = 1 To wallNodes.Count - 1
                        If Math.Round(BaseWallNodes(i).y, 7) = Math.Round(wallNodes(j).y, 7) Then
                            k = j
                        End If
                    Next

                    wres.RES.P(wallNodes.Count - 1 - k, stg) = CDbl(valuesread(1)) * wres.S
                    wres.RES.VI(wallNodes.Count - 1 - k + 1, stg) = -CDbl(valuesread(5)) * wres.S
                    wres.RES.VJ(wallNodes.Count - 1 - k, stg) = CDbl(valuesread(2)) * wres.S
                    wres.RES.M(wallNodes.Count - 1 - k, stg) = CDbl(valuesread(6)) * wres.S
                    wres.RES.M(wallNodes.Count - 1 - k + 1, stg) = -CDbl(valuesread(3)) * wres.S
                End If
            Next
        Else
            For i As Integer = 1 To wallNodes.Count - 1
                valuesread = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If IsNumeric(valuesread(1)) Then
                    wres.RES.P(wallNodes.Count - 1 - i, stg) = CDbl(valuesread(1)) * wres.S
                    wres.RES.VI(wallNodes.Count - 1 - i + 1, stg) = -CDbl(valuesread(5)) * wres.S
                    wres.RES.VJ(wallNodes.Count - 1 - i, stg) = CDbl(valuesread(2)) * wres.S
                    wres.RES.M(wallNodes.Count - 1 - i, stg) = CDbl(valuesread(6)) * wres.S
                    wres.RES.M(wallNodes.Count - 1 - i + 1, stg) = -CDbl(valuesread(3)) * wres.S
                End If
            Next
        End If

        ' Footing beam lines come next, as record writes them after the wall's beams; they are
        ' consumed only to keep the reader aligned.
        If hasbasefooting Then
            For i As Integer = 0 To BaseFootingElements.Count - 1
                valuesread = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            Next
        End If
        ' Contact element lines are read without being stored, so that the wall-element block
        ' starts at the right line.
        If Not RigidInterface Then
            For i As Integer = 0 To contactElementsLeft.Count - 1
                valuesread = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If valuesread(1) <> "deactivate" Then
                End If
            Next
            For i As Integer = 0 To contactElementsRight.Count - 1
                valuesread = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If valuesread(1) <> "deactivate" Then
                End If
            Next
        End If
        If HasWallElements Then
            ' The i-th wall element is matched to the i-th entry of DS.WallElements whose
            ' WallIndex equals wid, counting only those entries. Its section comes from
            ' Project3D.WallSections through WallProperty(0), and that section's S is passed to
            ' importstress.
            For i As Integer = 0 To wallelements.Count - 1

                Dim wallelementindex As Integer = 0
                Dim LocalWallIndex As Integer
                For j As Integer = 0 To DS.WallElements.Count - 1
                    If DS.WallElements(j).WallIndex = wid Then
                        If wallelementindex = i Then
                            LocalWallIndex = j
                            Exit For
                        Else
                            wallelementindex += 1
                        End If
                    End If
                Next

                Dim myWall As MOD_Walls.Wall = Project3D.WallSections(DS.WallElements(LocalWallIndex).WallProperty(0))

                wallelements(i).importstress(DS.WallElements(LocalWallIndex), sr, stg, myWall.S)
            Next
        End If
    End Sub

End Class
End Namespace
