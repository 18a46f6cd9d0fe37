' Models a gravity wall as a closed polygon outline inside a staged 2D finite-element soil model.
' The outline is registered in the global mesher, and the triangles that fall inside it become
' six-node wall elements. The soil nodes lying on its edges are tied to the wall nodes stage by
' stage. Setup needs an order: createMeshRefinement sets the spacing AddinMesh uses, AdjustMesh
' fills wallNodes and wallElements, CreateNodes moves them to global ids and records NodeIdZero,
' and locateInterface with AreActiveInterfaces prepares the soil node lists that recordinterface
' writes. After a run, importDisp rebuilds the result triangles that importStress then fills, and
' the stresses are integrated into forces along the wall.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
    ''' <summary>
    ''' The outline lists x and y, the bounding box and the mesh lists are shared by every step; the
    ''' geometry helpers read segment i as running from point i to point i+1.
    ''' </summary>
    Public Class FEgravityWall

        Public wallindex As Integer
        Public walltype As Integer = 0

        'Horizontal cross-section
        Public x As List(Of Double) = New List(Of Double)
        ''' <summary>
        ''' Parallel lists with consecutive duplicates removed; the segment loops stop at Count - 2,
        ''' AddinMesh closes the ring explicitly, and CavityLayer maps index Count - 1 back to 0.
        ''' </summary>
        Public y As List(Of Double) = New List(Of Double)
        ''' <summary>
        ''' Bounding box set once by the constructor; withinperimeteR, GetSectionBoundariesX and
        ''' redimresults place test lines just beyond it, and the result routines clamp elevations
        ''' to ymin..ymax.
        ''' </summary>
        Dim xmax, ymax, ymin, xmin As Double

        Public internalSoilNodes As List(Of Integer)
        Public internalSoilEles As List(Of Integer)

        'FE Mesh
        Public wallNodes As List(Of FENode) = New List(Of FENode)
        ''' <summary>
        ''' Six-node triangles built by AdjustMesh and renumbered by CreateNodes; exportWallresults
        ''' relies on their order when it builds one result triangle per element.
        ''' </summary>
        Public wallElements As List(Of FEquadTriangle) = New List(Of FEquadTriangle)
        ''' <summary>
        ''' Filled only by CreateInterfaceElements when rigidinterface is False; record,
        ''' deactivateElements and importStress check the same condition before touching it.
        ''' </summary>
        Public contactelements As List(Of FEContactElement) = New List(Of FEContactElement)

        'Interfaces
        Public soilNodes() As List(Of FENode)

        ''For sheetpile interface
        Public ComWallNodes As List(Of FENode) = New List(Of FENode)

        ''' <summary>
        ''' Material id given to every wall element in AdjustMesh.
        ''' </summary>
        Public matid As Integer

        ''' <summary>
        ''' Passed negated to each wall element in AdjustMesh.
        ''' </summary>
        Public rho As Double
        Public rigidinterface As Boolean
        ''' <summary>
        ''' Stage flag read by recordStage, recordBodyLoad and recordBodyEQ; False makes recordStage
        ''' write deactivation lines instead of interface ties.
        ''' </summary>
        Public active As Boolean = False
        Public IsActive() As Boolean
        ''' <summary>
        ''' Scales the interface in CreateInterfaceElements: cohesion and friction are multiplied by
        ''' it, the modulus by its square, so 0.5 gives half the strength and a quarter of the
        ''' modulus.
        ''' </summary>
        Public percentageinterface As Double = 1
        ''' <summary>
        ''' Target point spacing for the mesher; it stays zero until createMeshRefinement runs.
        ''' </summary>
        Public meshdensity As Double
        ''' <summary>
        ''' Result mesh of the wall: exportWallresults adds to it, importDisp and importStress write
        ''' into its triangles, and CauchyToMNQ and wallDispsToLineDisp sample them.
        ''' </summary>
        Dim wallResults As resultGravityWall = New resultGravityWall

        'For mesh
        Dim NodeIdZero As Integer

        ''' <summary>
        ''' Parameters are late bound, so x and y only need an indexer and GetUpperBound; tolgeo is
        ''' the number of decimals kept. The duplicate test compares raw values before rounding, so
        ''' points that differ only beyond tolgeo decimals both survive and become equal after
        ''' rounding. Example: inputs (0,0), (0,0), (2,0) keep two points.
        ''' </summary>
        Sub New(ByVal x, ByVal y, ByVal matid, ByVal rho, ByVal wallindex, ByVal tolgeo, Optional ByVal rigidinterface = False, Optional ByVal percentageInterface = 1)

            Me.wallindex = wallindex
            Me.matid = matid

            ' this array does not contain repetitions
            For i As Integer = 0 To x.getupperbound(0)

                If i > 0 Then
                    If x(i - 1) = x(i) And y(i - 1) = y(i) Then
                        ' do nothing
                    Else
                        Me.x.Add(Math.Round(x(i), tolgeo))
                        Me.y.Add(Math.Round(y(i), tolgeo))
                    End If
                Else
                    Me.x.Add(Math.Round(x(i), tolgeo))
                    Me.y.Add(Math.Round(y(i), tolgeo))
                End If

            Next

            ' One soil node list per outline segment: a square given as five points, with the
            ' first repeated at the end, has four segments and so lists 0 to 3.
            ReDim soilNodes(Me.x.Count - 2)
            For i = 0 To soilNodes.GetUpperBound(0)
                soilNodes(i) = New List(Of FENode)
            Next

            Me.matid = matid
            Me.rho = rho
            ' The interface stays rigid whatever the caller passes (the callers pass False). The
            ' contact path is not complete: its elements stay active at soil nodes that a stage
            ' deactivates (the engine then holds them fixed, so they pin the wall), and their
            ' opening side follows the outline's winding, which is not fixed.
            Me.rigidinterface = True
            Me.percentageinterface = percentageInterface

            ' These start values assume every coordinate lies within ±10000; a wall lying wholly
            ' beyond that range would leave the matching bound at its start value.
            xmax = -10000
            ymax = -10000
            xmin = 10000
            ymin = 10000

            For i = 0 To Me.x.Count - 1
                xmax = Math.Max(xmax, Me.x(i))
                xmin = Math.Min(xmin, Me.x(i))
                ymax = Math.Max(ymax, Me.y(i))
                ymin = Math.Min(ymin, Me.y(i))
            Next

        End Sub

        ''' <summary>
        ''' Inside-or-on test that AdjustMesh uses to keep the mesh points and triangle centroids
        ''' belonging to the wall.
        ''' </summary>
        Function InWall(ByVal x, ByVal y)

            Return withinperimeteR(x, y)

        End Function


        ''' <summary>
        ''' Collects extra points in the outline plane, with z stored as y, that AddinMesh forces
        ''' into the mesh as lone nodes. A point equal to a stored one at 7 decimals is ignored, so
        ''' repeated calls with one location add it once.
        ''' </summary>
        Sub AddComplementaryNodes(ByVal x, ByVal z)

            For i = 0 To ComWallNodes.Count - 1

                If Math.Round(ComWallNodes(i).x, 7) = Math.Round(x, 7) Then

                    If Math.Round(ComWallNodes(i).y, 7) = Math.Round(z, 7) Then

                        Exit Sub

                    End If

                End If

            Next

            ' AddinMesh reads only x and y from these nodes; the mesher supplies the point id
            ' there.
            ComWallNodes.Add(New FENode(0, x, z, 2))

        End Sub

        ''' <summary>
        ''' Linear search for the wall node at a position, matched at 6 decimals.
        ''' CreateInterfaceElements and recordinterface use it to pair each soil interface node with
        ''' the wall node on the same spot. When nothing matches it shows a message and returns
        ''' Nothing.
        ''' </summary>
        Function getWallNode(ByVal xo, ByVal yo)

            For i = 0 To wallNodes.Count - 1

                If Math.Round(wallNodes(i).x, 6) = Math.Round(xo, 6) And Math.Round(wallNodes(i).y, 6) = Math.Round(yo, 6) Then

                    Return wallNodes(i)

                End If
            Next

            MsgBox("node not on wall !!!")

        End Function


        ''' <summary>
        ''' A point is on an edge when passing through it adds almost nothing to the edge length.
        ''' Example: edge (0,0)-(2,0) and point (1,0) give 1 + 1 - 2 = 0, so on the edge; point (1,
        ''' 0.01) gives about 0.0001, above the 1e-6 tolerance, so off it. For this 2-long edge the
        ''' tolerance admits offsets near its middle of up to about 0.001.
        ''' </summary>
        Function inperimeteR(ByVal xo, ByVal yo)

            For i = 0 To x.Count - 2
                If Math.Abs(distance(x(i), y(i), xo, yo) + distance(xo, yo, x(i + 1), y(i + 1)) - distance(x(i), y(i), x(i + 1), y(i + 1))) < 0.000001 Then
                    Return True
                End If
            Next

            Return False

        End Function


        ''' <summary>
        ''' Same on-edge test limited to segment i, from point i to point i+1; i must not exceed
        ''' x.Count - 2.
        ''' </summary>
        Function inSegmentI(ByVal xo, ByVal yo, ByVal i)

            If Math.Abs(distance(x(i), y(i), xo, yo) + distance(xo, yo, x(i + 1), y(i + 1)) - distance(x(i), y(i), x(i + 1), y(i + 1))) < 0.000001 Then
                Return True
            End If

            Return False

        End Function


        ''' <summary>
        ''' Ray casting: counts how many outline edges the segment from the test point to a far
        ''' point beyond the top-right of the bounding box crosses; an odd count means inside, and a
        ''' point on an edge returns True at once.
        ''' </summary>
        Function withinperimeteR(ByVal xo As Double, ByVal yo As Double) As Boolean

            Dim intersections As Integer = 0

            ' The far point pushes xmax out by 17% and ymax by 6.3% of their magnitudes, so xmax
            ' 10 and ymax 5 give (11.7, 5.315). When a bound is near zero the product adds
            ' nothing, so 1 is used instead.
            Dim xmaxN = Me.xmax + Math.Abs(0.17 * Me.xmax)
            If Math.Abs(xmaxN) <= 0.001 Then : xmaxN = 1 : End If

            Dim ymaxN = Me.ymax + Math.Abs(0.063 * Me.ymax)
            If Math.Abs(ymaxN) <= 0.001 Then : ymaxN = 1 : End If

            For i = 0 To Me.x.Count - 2

                ' Argument order fixes the codes: the edge is the first segment (parameter t) and
                ' the ray, from far point to test point, the second (parameter u), so u = 1 is the
                ' test point itself.
                Dim val = SegmentsIntersecting(New MeshSegment(New MeshNode(0, Me.x(i), Me.y(i), 0), New MeshNode(0, Me.x(i + 1), Me.y(i + 1), 0)), New MeshSegment(New MeshNode(0, xmaxN, ymaxN, 0), New MeshNode(0, xo, yo, 0)))

                ' A point lying on an edge counts as inside at once. Where the ray only passes
                ' through a vertex, that vertex is taken as lying on the non-positive side of the
                ' ray, and an edge along the ray is not counted.
                If val(0) = 1 Then
                    ' Collinear case: the point is inside only when it falls within the edge's
                    ' bounding box, that is on the edge; otherwise this edge adds nothing.
                    If xo >= Math.Min(Me.x(i), Me.x(i + 1)) And xo <= Math.Max(Me.x(i), Me.x(i + 1)) And yo >= Math.Min(Me.y(i), Me.y(i + 1)) And yo <= Math.Max(Me.y(i), Me.y(i + 1)) Then Return True
                ElseIf val(0) = 2 Then
                    ' A one-entry code 2 means an edge end meets a ray end, and {2,1,..} means the
                    ' contact is at a ray end. Since the far point lies outside the outline, in
                    ' both cases the test point sits on the outline.
                    If val.Length = 1 OrElse val(1) = 1 Then Return True
                    ' Otherwise the ray passes through vertex i (val(2) = 1) or vertex i+1 (val(2)
                    ' = 2), and k picks the edge's other end.
                    Dim k As Integer = If(val(2) = 1, i + 1, i)
                    ' The cross product sign tells on which side of the ray that other end lies.
                    ' Example: where the ray grazes a vertex and both neighbouring edges leave to
                    ' the positive side, each counts once, two in all, and the parity is
                    ' unchanged; where they leave on opposite sides only one counts, which is a
                    ' true crossing.
                    If (xo - xmaxN) * (Me.y(k) - ymaxN) - (yo - ymaxN) * (Me.x(k) - xmaxN) > 0 Then intersections = intersections + 1
                End If

                ' Proper crossing inside both segments.
                If val(0) = 3 Then intersections = intersections + 1

            Next

            ' An even count, including zero for points beyond the outline, means outside.
            If intersections Mod 2 = 0 Then
                Return False
            End If
            Return True

        End Function


        ''' <summary>
        ''' Finds the first stage surface segment whose two vertices both lie on the wall outline
        ''' and intersects it with every wall edge. When more than two contact points result, soil
        ''' nodes and element centroids above or on the outline path between the outermost contacts
        ''' are switched off. Nodes flagged SuperStructure, which CreateNodes sets on the wall's own
        ''' nodes, are left alone. The changes reach the caller through the active flags of the
        ''' passed objects.
        ''' </summary>
        Sub deactivateSoilCavities(ByRef StageSurface As FEsurfaces, ByRef soilelements As List(Of FEquadTriangle), ByRef nodes As List(Of FENode))

            ' this sub conducts a local mesh refinement on the cavities above the wall.

            Dim meshid = 5
            ' n1 and n2 are set only when the search finds a segment; every other way out of the
            ' search leaves the sub before they are read.
            Dim n1, n2 As MeshNode

            ' find segment of surface that nodes are in perimeter of wall

            For i = 0 To StageSurface.x.Count - 1

                ' just to exit mesh size and let mesh start.
                If i = StageSurface.x.Count - 1 Then
                    ' Reaching the last surface vertex means no segment qualified, so the
                    ' refinement is skipped with a warning.
                    MsgBox("warning: mesh refinement on cavities between gravity wall.")
                    Exit Sub
                End If

                ' Vertex i must lie on the outline and so must vertex i+1; when only the first
                ' does, the sub warns and returns without switching anything off.
                If inperimeteR(StageSurface.x(i), StageSurface.yL(i)) Then
                    n1 = New MeshNode(0, StageSurface.x(i), StageSurface.yL(i), 0)
                    n2 = New MeshNode(0, StageSurface.x(i + 1), StageSurface.yL(i + 1), 0)
                    If inperimeteR(StageSurface.x(i + 1), StageSurface.yL(i + 1)) = False Then
                        MsgBox("warning: mesh refinement on cavities between gravity wall.")
                        Exit Sub
                    End If
                    Exit For
                End If

            Next

            ' MeshNode id holds the wall edge or vertex index of a contact, and the last argument
            ' (meshD) is 1 for a wall vertex and 0 for any other point; CavityLayer reads meshD to
            ' avoid adding a vertex twice.
            Dim interpoints As New List(Of MeshNode)
            Dim surfaceseg As New MeshSegment(n1, n2)

            ' segments composing the wall
            For i = 0 To x.Count - 2

                ' Each wall edge i is intersected with the surface segment; SegmentsIntersecting
                ' documents the codes tested below.
                Dim intersectionsResult = SegmentsIntersecting(New MeshSegment(New MeshNode(0, Me.x(i), Me.y(i), 0), New MeshNode(0, Me.x(i + 1), Me.y(i + 1), 0)), surfaceseg)

                If intersectionsResult(0) = 3 Then

                    ' Proper crossing: the crossing point is stored under edge index i, and
                    ' addNewPoint with meshid 5 drops it if a collected point lies within 1e-5 in
                    ' both x and y.
                    Dim p As New MeshNode(i, intersectionsResult(1), intersectionsResult(2), 0)
                    addNewPoint(interpoints, p, meshid)

                ElseIf intersectionsResult(0) = 2 Then

                    ' Segments meeting end to end: whichever of wall vertex i or i+1 coincides
                    ' with n1 or n2 is stored under its own index.
                    If intersectionsResult.getupperbound(0) = 0 Then

                        If eq(Me.x(i), n1.x, meshid) And eq(Me.y(i), n1.y, meshid) Or eq(Me.x(i), n2.x, meshid) And eq(Me.y(i), n2.y, meshid) Then
                            Dim p As New MeshNode(i, Me.x(i), Me.y(i), 1)
                            addNewPoint(interpoints, p, meshid)
                        ElseIf eq(Me.x(i + 1), n1.x, meshid) And eq(Me.y(i + 1), n1.y, meshid) Or eq(Me.x(i + 1), n2.x, meshid) And eq(Me.y(i + 1), n2.y, meshid) Then
                            Dim p As New MeshNode(i + 1, Me.x(i + 1), Me.y(i + 1), 1)
                            addNewPoint(interpoints, p, meshid)
                        End If

                    Else

                        ' cases of collinear lines
                        If intersectionsResult(1) = 2 And intersectionsResult(2) = 1 Then

                            ' {2,2,1}: wall vertex i lies inside the surface segment.
                            Dim p As New MeshNode(i, Me.x(i), Me.y(i), 1)
                            addNewPoint(interpoints, p, meshid)

                        ElseIf intersectionsResult(1) = 2 And intersectionsResult(2) = 2 Then

                            ' {2,2,2}: wall vertex i+1 lies inside the surface segment.
                            Dim p As New MeshNode(i + 1, Me.x(i + 1), Me.y(i + 1), 1)
                            addNewPoint(interpoints, p, meshid)

                        ElseIf intersectionsResult(1) = 1 And intersectionsResult(2) = 1 Then

                            ' {2,1,1} and {2,1,2}: surface end n1 or n2 lies inside wall edge i,
                            ' so it is stored under the edge index with meshD 0.
                            Dim p As New MeshNode(i, n1.x, n1.y, 0)
                            addNewPoint(interpoints, p, meshid)

                        ElseIf intersectionsResult(1) = 1 And intersectionsResult(2) = 2 Then

                            Dim p As New MeshNode(i, n2.x, n2.y, 0)
                            addNewPoint(interpoints, p, meshid)

                        End If

                    End If

                End If

            Next

            '' Order the list
            Call SortBydistanceWithId(n1.x, n1.y, interpoints)

            ' what is the layer thickness on each side
            If interpoints.Count > 2 Then

                ' More than two contacts means the surface dips into a cavity of the outline;
                ' after the sort by distance from n1, the first and last entries are the outermost
                ' contacts.
                Dim cavityx As New List(Of Double)
                Dim cavityy As New List(Of Double)

                Call Me.CavityLayer(cavityx, cavityy, interpoints)

                ' The horizontal extent of the cavity path limits the switch-off to nodes and
                ' centroids between minx and maxx.
                Dim minx = getMinList(cavityx)
                Dim maxx = getMaxList(cavityx)

                ' The path from CavityLayer acts as a surface line, and IsAboveOrOnSurface decides
                ' for each point.
                Dim cavityLayer As New GeomSurface(cavityx, cavityy)

                ' deactive nodes and elements above the cavity layer lower bound.s

                Dim xAbove As New List(Of Double)
                Dim yALove As New List(Of Double)

                ' Only soil nodes are considered; the wall nodes carry SuperStructure = True.
                For i = 0 To nodes.Count - 1
                    If nodes(i).SuperStructure = False Then
                        If nodes(i).x <= maxx And nodes(i).x >= minx Then
                            If cavityLayer.IsAboveOrOnSurface(nodes(i).x, nodes(i).y) Then
                                xAbove.Add(nodes(i).x)
                                yALove.Add(nodes(i).y)
                                nodes(i).active = False
                            End If
                        End If
                    End If
                Next

                ' deactivation of elements
                For i = 0 To soilelements.Count - 1

                    ' Elements are judged by their centroid (xc, yc) and switched off with active
                    ' = 0.
                    If soilelements(i).xc <= maxx And soilelements(i).xc >= minx Then

                        If cavityLayer.IsAboveOrOnSurface(soilelements(i).xc, soilelements(i).yc) Then

                            soilelements(i).active = 0

                        End If

                    End If

                Next

            End If

        End Sub


        ''' <summary>
        ''' Starts from 1e10, so an empty list returns 1e10.
        ''' </summary>
        Function getMinList(ByRef list As List(Of Double)) As Double
            Dim minvalue As Double = 10 ^ 10
            For i = 0 To list.Count - 1
                minvalue = Math.Min(list(i), minvalue)
            Next
            Return minvalue
        End Function


        ''' <summary>
        ''' Starts from -1e10, so an empty list returns -1e10.
        ''' </summary>
        Function getMaxList(ByRef list As List(Of Double)) As Double
            Dim maxvalue As Double = -10 ^ 10
            For i = 0 To list.Count - 1
                maxvalue = Math.Max(list(i), maxvalue)
            Next
            Return maxvalue
        End Function


        ''' <summary>
        ''' Builds in xl and yl the outline path between the first and last contacts of the list. It
        ''' takes one end contact, then the outline vertices from min(id1, id2) to max(id1, id2) -
        ''' 1, then the other contact unless it is itself a wall vertex. Adding 1 to a contact's id
        ''' gives the first vertex after it. The closing index x.Count - 1 is mapped to 0.
        ''' </summary>
        Sub CavityLayer(ByRef xl As List(Of Double), ByRef yl As List(Of Double), ByRef intersectionpoints As List(Of MeshNode))

            Dim id1 As Integer = intersectionpoints(0).id + 1
            If id1 = x.Count - 1 Then : id1 = 0 : End If

            Dim id2 As Integer = intersectionpoints(intersectionpoints.Count - 1).id + 1
            If id2 = x.Count - 1 Then : id2 = 0 : End If

            ' Both contacts follow the same vertex, so no outline vertex lies between them and the
            ' lists stay empty.
            If id1 = id2 Then : Exit Sub : End If ' just one nodes intersecting and not midpsn.

            ' Example on a five-point square: a first contact on edge 1 and a last on edge 3 give
            ' id1 = 2 and id2 = 4, which maps to 0. As id1 > id2 the path is the last contact,
            ' then vertex 0, vertex 1, and the first contact when its meshD is 0.
            If id1 < id2 Then
                xl.Add(intersectionpoints(0).x)
                yl.Add(intersectionpoints(0).y)
            Else
                xl.Add(intersectionpoints(intersectionpoints.Count - 1).x)
                yl.Add(intersectionpoints(intersectionpoints.Count - 1).y)
            End If

            For i = Math.Min(id1, id2) To Math.Max(id1, id2) - 1
                xl.Add(x(i))
                yl.Add(y(i))
            Next

            If id1 > id2 Then

                If intersectionpoints(0).meshD = 0 Then
                    xl.Add(intersectionpoints(0).x)
                    yl.Add(intersectionpoints(0).y)
                End If

            Else

                If intersectionpoints(intersectionpoints.Count - 1).meshD = 0 Then
                    xl.Add(intersectionpoints(intersectionpoints.Count - 1).x)
                    yl.Add(intersectionpoints(intersectionpoints.Count - 1).y)
                End If

            End If

        End Sub


        ''' <summary>
        ''' For each consecutive pair of contacts, splits the outline into two polygons. The Neg one
        ''' takes the vertices between the pair's indices, and the pos one takes the vertices from
        ''' the larger index around to the smaller. Which contact opens each polygon depends on
        ''' which index is smaller, and the closing contact is appended only when its meshD is 0.
        ''' Two GeomArea objects are returned per pair, and pairs following the same vertex are
        ''' skipped.
        ''' </summary>
        Function getCavityAreas(ByRef intersectionpoints As List(Of MeshNode))

            Dim areaList As New List(Of GeomArea)

            For i = 0 To intersectionpoints.Count - 2

                Dim xNeg, yNeg, xpos, ypos As New List(Of Double)

                Dim id1 As Integer = intersectionpoints(i).id + 1
                If id1 = x.Count - 1 Then : id1 = 0 : End If

                Dim id2 As Integer = intersectionpoints(i + 1).id + 1
                If id2 = x.Count - 1 Then : id2 = 0 : End If

                If id1 = id2 Then : Continue For : End If ' just one nodes intersecting and not midpsn.

                If id1 < id2 Then

                    xNeg.Add(intersectionpoints(i).x)
                    yNeg.Add(intersectionpoints(i).y)

                    xpos.Add(intersectionpoints(i + 1).x)
                    ypos.Add(intersectionpoints(i + 1).y)

                Else

                    xNeg.Add(intersectionpoints(i + 1).x)
                    yNeg.Add(intersectionpoints(i + 1).y)

                    xpos.Add(intersectionpoints(i).x)
                    ypos.Add(intersectionpoints(i).y)

                End If

                For n = Math.Min(id1, id2) To Math.Max(id1, id2) - 1
                    xNeg.Add(x(n))
                    yNeg.Add(y(n))
                Next

                ' second area

                For n = Math.Max(id1, id2) To x.Count - 2
                    ' The pos polygon runs from the larger index up to x.Count - 2 and then
                    ' continues from 0 up to the smaller index.
                    xpos.Add(x(n))
                    ypos.Add(y(n))
                Next

                For n = 0 To Math.Min(id1, id2) - 1
                    xpos.Add(x(n))
                    ypos.Add(y(n))
                Next

                If id1 > id2 Then

                    If intersectionpoints(i).meshD = 0 Then
                        xNeg.Add(intersectionpoints(i).x)
                        yNeg.Add(intersectionpoints(i).y)
                    End If

                    If intersectionpoints(i + 1).meshD = 0 Then
                        xpos.Add(intersectionpoints(i + 1).x)
                        ypos.Add(intersectionpoints(i + 1).y)
                    End If

                Else

                    If intersectionpoints(i + 1).meshD = 0 Then
                        xNeg.Add(intersectionpoints(i + 1).x)
                        yNeg.Add(intersectionpoints(i + 1).y)
                    End If

                    If intersectionpoints(i).meshD = 0 Then
                        xpos.Add(intersectionpoints(i).x)
                        ypos.Add(intersectionpoints(i).y)
                    End If

                End If

                areaList.Add(New GeomArea(xNeg, yNeg))
                areaList.Add(New GeomArea(xpos, ypos))

            Next

            Return areaList

        End Function


        ''' <summary>
        ''' Absolute tolerance 10^-tol: tol 5 accepts |v1 - v2| up to 0.00001. The result comes back
        ''' as Object holding a Boolean.
        ''' </summary>
        Function eq(ByVal v1 As Double, ByVal v2 As Double, ByVal tol As Integer)

            If Math.Abs(v1 - v2) <= 10 ^ (-tol) Then
                Return True
            End If
            Return False

        End Function

        ''' <summary>
        ''' Appends node unless a stored point matches it in both x and y within 10^-Gtol; the first
        ''' point kept wins, so its id and meshD remain.
        ''' </summary>
        Sub addNewPoint(ByRef list As List(Of MeshNode), ByRef node As MeshNode, ByVal Gtol As Integer)

            For i = 0 To list.Count - 1
                If eq(list(i).x, node.x, Gtol) And eq(list(i).y, node.y, Gtol) Then
                    Exit Sub
                End If
            Next

            list.Add(node)

        End Sub

        ''' <summary>
        ''' Insertion sort by distance from (xo, yo), done on a fresh list of copies by shifting
        ''' field values rather than objects. Equal distances keep their input order because the
        ''' inner loop stops on &lt;=. Example from (0,0): points at distances 3, 1, 2 come out as
        ''' 1, 2, 3.
        ''' </summary>
        Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of MeshNode))

            Dim i As Integer

            ' create a copy to avoid altering order of original sets
            Dim nodelistcopy As List(Of MeshNode) = New List(Of MeshNode)
            For i = 0 To nodelist.Count - 1 : nodelistcopy.Add(New MeshNode(nodelist(i).id, nodelist(i).x, nodelist(i).y, nodelist(i).meshD)) : Next

            Dim key As Double
            Dim keyid As Integer
            Dim keymeshD As Integer
            Dim keyx As Double
            Dim keyy As Double

            For j = 1 To nodelistcopy.Count - 1
                key = Math.Sqrt((nodelistcopy(j).y - yo) ^ 2 + (nodelistcopy(j).x - xo) ^ 2) 'key acdually represents the current distance from the point of interest
                keyid = nodelistcopy(j).id
                keymeshD = nodelistcopy(j).meshD
                keyx = nodelistcopy(j).x
                keyy = nodelistcopy(j).y

                i = j - 1
                Do While i >= 0
                    If Math.Sqrt((nodelistcopy(i).y - yo) ^ 2 + (nodelistcopy(i).x - xo) ^ 2) <= key Then Exit Do
                    nodelistcopy(i + 1).y = nodelistcopy(i).y
                    nodelistcopy(i + 1).id = nodelistcopy(i).id
                    nodelistcopy(i + 1).meshD = nodelistcopy(i).meshD
                    nodelistcopy(i + 1).x = nodelistcopy(i).x
                    i = i - 1
                Loop
                nodelistcopy(i + 1).y = keyy 'insert the saved values back in
                nodelistcopy(i + 1).x = keyx
                nodelistcopy(i + 1).id = keyid
                nodelistcopy(i + 1).meshD = keymeshD
            Next j

            ' Only the caller's ByRef variable is redirected to the sorted copy; any other
            ' reference to the old list still sees the input order.
            nodelist = nodelistcopy

        End Sub


        ''' <summary>
        ''' Classifies two segments by t along seg1 (p1 to p2) and u along seg2 (p3 to p4), where p1
        ''' + t(p2 - p1) = p3 + u(p4 - p3). Entry 0 is a code: 0 for no contact or an identical
        ''' segment, 1 for parallel on one line, 2 for contact at a segment end, and 3 for an
        ''' interior crossing, with the point in entries 1 and 2. For code 2, one entry means ends
        ''' of both meet. Otherwise entry 1 tells whose end touches (2 for seg1, 1 for seg2) and
        ''' entry 2 which end (1 start, 2 end).
        ''' </summary>
        Function SegmentsIntersecting(ByVal seg1 As MeshSegment, ByVal seg2 As MeshSegment)

            ' EPS only screens the cross products for parallel lines; t and u are rounded to 8
            ' decimals so that contacts at ends compare exactly equal to 0 or 1.
            Dim EPS As Double = 10 ^ -7

            Dim p1 As MeshNode = seg1.n1
            Dim p2 As MeshNode = seg1.n2
            Dim p3 As MeshNode = seg2.n1
            Dim p4 As MeshNode = seg2.n2

            Dim p As MeshNode = New MeshNode(0, p2.x - p1.x, p2.y - p1.y, 0)
            Dim q As MeshNode = New MeshNode(0, p4.x - p3.x, p4.y - p3.y, 0)
            Dim r As MeshNode = New MeshNode(0, p3.x - p1.x, p3.y - p1.y, 0)

            Dim cross_pq As Double = cross2D(p, q)
            Dim cross_rp As Double = cross2D(r, p)
            Dim cross_rq As Double = cross2D(r, q)

            ' Identical segments in either direction count as no contact.
            If p1.x = p4.x And p1.y = p4.y And p2.x = p3.x And p2.y = p3.y Then ' opposite direction
                Return New Integer() {0}

            ElseIf p1.x = p3.x And p1.y = p3.y And p2.x = p4.x And p2.y = p4.y Then ' same direction
                Return New Integer() {0}
            End If

            ' With parallel directions, r × p tells whether seg2's start lies on seg1's line.
            If Math.Abs(cross_pq) <= EPS And Math.Abs(cross_rp) <= EPS Then : Return New Integer() {1} : End If ' collinear and overlap
            If Math.Abs(cross_pq) <= EPS And cross_rp <> 0 Then : Return New Integer() {0} : End If ' collinear and disjoint 

            ' Example: seg1 (0,0)-(2,0) and seg2 (1,-1)-(1,1) give p = (2,0), q = (0,2), r =
            ' (1,-1), so p × q = 4, r × q = 2 and r × p = 2. That makes t = u = 0.5, and code 3
            ' returns the point (1, 0).
            Dim t As Double = Math.Round(cross_rq / cross_pq, 8)
            Dim u As Double = Math.Round(cross_rp / cross_pq, 8)


            ' Both parameters at 0 or 1: an end of each segment meets.
            If (t = 1 Or t = 0) And (u = 1 Or u = 0) Then
                'same segments
                Return New Integer() {2}
            ElseIf t = 1 And (u > 0 And u < 1) Then
                ' share extremity
                Return New Integer() {2, 2, 2}
            ElseIf t = 0 And (u > 0 And u < 1) Then
                ' share extremity 
                Return New Integer() {2, 2, 1}
            ElseIf u = 1 And (t > 0 And t < 1) Then
                ' share extremity 
                Return New Integer() {2, 1, 2}
            ElseIf u = 0 And (t > 0 And t < 1) Then
                ' share extremity 
                Return New Integer() {2, 1, 1}
            ElseIf cross_pq <> 0 And t >= 0 And t <= 1 And u >= 0 And u <= 1 Then
                'segments interception is on the segment not the extremity.
                Return New Double() {3, Math.Round(p1.x + t * p.x, 8), Math.Round(p1.y + t * p.y, 8)}
                '3: segments intersects , 0 just precision, 4 parallel collinear segs don't intersect.
            End If

            ' Parameters outside [0, 1] mean the lines meet beyond at least one segment.
            Return New Integer() {0}

        End Function

        ''' <summary>
        ''' Late bound, so u and v may be any objects with x and y members.
        ''' </summary>
        Function dotProduct(ByVal u, ByVal v)

            Return u.x * v.x + u.y * v.y

        End Function


        ''' <summary>
        ''' The z component of the 2D cross product, positive when v turns counterclockwise from u;
        ''' SegmentsIntersecting derives t and u from it.
        ''' </summary>
        Function cross2D(ByVal u, ByVal v)

            Return u.x * v.y - u.y * v.x

        End Function


        Function distance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)

            Return Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)

        End Function


        ''' <summary>
        ''' Sets the mesh spacing to 1.5 times the larger side of the bounding box divided by
        ''' Nsegments. Example: a wall 2 wide and 6 tall with Nsegments 10 gives 0.9. It must run
        ''' before AddinMesh, which hands this spacing to the mesher.
        ''' </summary>
        Sub createMeshRefinement(ByVal Nsegments)

            Dim dx, dy As Double

            dx = xmax - Me.xmin
            dy = ymax - Me.ymin
            Me.meshdensity = (Math.Max(dx, dy) * 1.5) / Nsegments

        End Sub


        ''' <summary>
        ''' Adds each outline vertex to the mesher, reusing an existing point when
        ''' CheckIfExistingElseNewPoint finds one. It links the vertices into a closed loop of
        ''' segments so the mesh follows the wall boundary, then inserts the complementary nodes as
        ''' lone points.
        ''' </summary>
        Sub AddinMesh(ByRef mesh As meshGMSH)

            Dim nodeid As Integer
            Dim itfcpoints As New List(Of Integer)

            ' The last stored point is left out; the loop is closed by the segment from the last
            ' kept point back to the first.
            For i = 0 To Me.x.Count - 2
                nodeid = mesh.CheckIfExistingElseNewPoint(Me.x(i), Me.y(i), Me.meshdensity, True)
                itfcpoints.Add(nodeid)
            Next

            For i = 0 To itfcpoints.Count - 2
                mesh.addsegment(New MeshSegment(mesh.points(itfcpoints(i)), mesh.points(itfcpoints(i + 1))))
            Next

            mesh.addsegment(New MeshSegment(mesh.points(itfcpoints(itfcpoints.Count - 1)), mesh.points(itfcpoints(0))))

            For i = 0 To ComWallNodes.Count - 1
                nodeid = mesh.CheckIfExistingElseNewPoint(ComWallNodes(i).x, ComWallNodes(i).y, Me.meshdensity, True)
                mesh.addSoleNode(nodeid)
            Next

        End Sub


        ''' <summary>
        ''' Takes the global mesh output and keeps the points InWall accepts and the triangles whose
        ''' centroid it accepts. Kept points are numbered 1, 2, ... in input order through IdNodes,
        ''' indexed by the mesher's id, and triangle corners are renumbered through it. Each
        ''' triangle then gets three midside nodes, shared with its neighbours through
        ''' GetExistingNodeId, and becomes a six-node wall element.
        ''' </summary>
        Sub AdjustMesh(ByRef meshpointsTemp As List(Of MeshNode), ByRef meshTrianglesTemp As List(Of meshTriangle))

            Dim meshpoints As New List(Of MeshNode)
            Dim meshTriangles As New List(Of meshTriangle)
            Dim meshVoronnoix As New List(Of Double)
            Dim meshVoronnoiy As New List(Of Double)

            ' Sized Count + 1 so mesher ids from 0 to Count fit; an entry left at 0 belongs to a
            ' point outside the wall.
            Dim IdNodes(meshpointsTemp.Count) As Double
            Dim cNode As Integer = 1
            Dim midNodes As List(Of FENode)

            Dim p = meshpointsTemp.Count - 1
            For i = 0 To p
                If Me.InWall(meshpointsTemp(i).x, meshpointsTemp(i).y) Then
                    meshpoints.Add(meshpointsTemp(i).clone)
                    IdNodes(meshpointsTemp(i).id) = cNode
                    cNode = cNode + 1

                    ' voronnoi list
                    meshVoronnoix.Add(meshpointsTemp(i).x)
                    meshVoronnoiy.Add(meshpointsTemp(i).y)

                End If
            Next

            p = meshTrianglesTemp.Count - 1
            For i = 0 To p
                If Me.InWall(meshTrianglesTemp(i).xc, meshTrianglesTemp(i).yc) Then
                    meshTriangles.Add(DirectCast(meshTrianglesTemp(i).clone, meshTriangle))
                    ' Corner ids now equal the position in wallNodes plus one.
                    meshTriangles(meshTriangles.Count - 1).node1 = IdNodes(meshTriangles(meshTriangles.Count - 1).node1)
                    meshTriangles(meshTriangles.Count - 1).node2 = IdNodes(meshTriangles(meshTriangles.Count - 1).node2)
                    meshTriangles(meshTriangles.Count - 1).node3 = IdNodes(meshTriangles(meshTriangles.Count - 1).node3)
                End If
            Next

            midNodes = New List(Of FENode)

            For i = 0 To meshpoints.Count - 1
                ' Local ids start at 1 and equal list position plus one; the "- 1" indexing below
                ' relies on this.
                wallNodes.Add(New FENode(i + 1, meshpoints(i).x, meshpoints(i).y, 2))
            Next

            ' Midside ids continue after the corner ids, and GetExistingNodeId advances this
            ' counter. Example: 4 corners and 2 triangles sharing an edge give 5 midside nodes
            ' with ids 5 to 9.
            cNode = wallNodes.Count

            ' Node Id adjustments for later use with z-direction boundary conditions

            For i = 0 To meshTriangles.Count - 1
                Dim nodei As Integer
                Dim nodej As Integer
                Dim nodek As Integer
                Dim nodei_b As Integer
                Dim nodej_b As Integer
                Dim nodek_b As Integer

                nodei = meshTriangles(i).node1 - 1
                nodej = meshTriangles(i).node2 - 1
                nodek = meshTriangles(i).node3 - 1

                ' Midside nodes of edges i-j, j-k and k-i; "- 1" turns the returned id into a
                ' wallNodes index, which holds because GetExistingNodeId appends to wallNodes in
                ' id order.
                nodei_b = GetExistingNodeId(wallNodes, midNodes, (wallNodes(nodei).x + wallNodes(nodej).x) / 2, (wallNodes(nodei).y + wallNodes(nodej).y) / 2, cNode) - 1
                nodej_b = GetExistingNodeId(wallNodes, midNodes, (wallNodes(nodej).x + wallNodes(nodek).x) / 2, (wallNodes(nodej).y + wallNodes(nodek).y) / 2, cNode) - 1
                nodek_b = GetExistingNodeId(wallNodes, midNodes, (wallNodes(nodek).x + wallNodes(nodei).x) / 2, (wallNodes(nodek).y + wallNodes(nodei).y) / 2, cNode) - 1

                Dim xc = (wallNodes(nodei).x + wallNodes(nodej).x + wallNodes(nodek).x) / 3
                Dim yc = (wallNodes(nodei).y + wallNodes(nodej).y + wallNodes(nodek).y) / 3

                Dim ElementDiameter As Double = 0.000864 ' gaussian points
                Dim ElementDiameter_b As Double = 0.000864

                ' Corners go in as N1 to N3 and the midside nodes of edges 1-2, 2-3 and 3-1 as N4
                ' to N6, with the wall material and rho passed negated.
                wallElements.Add(New FEquadTriangle(i + 1, wallNodes(nodei).copyme, wallNodes(nodej).copyme, wallNodes(nodek).copyme, wallNodes(nodei_b).copyme, wallNodes(nodej_b).copyme, wallNodes(nodek_b).copyme, xc, yc, Me.matid, 0, -Me.rho, ElementDiameter, ElementDiameter_b))

            Next

        End Sub


        ''' <summary>
        ''' Looks up a midside node by position at 7 decimals, searching the midside list only. On a
        ''' miss it advances nodeId, the caller's counter passed ByRef, and adds a node with that id
        ''' to both lists.
        ''' </summary>
        Function GetExistingNodeId(ByRef orNodeList As List(Of FENode), ByRef NodeList As List(Of FENode), ByRef x As Double, ByRef y As Double, ByRef nodeId As Integer)

            For i = 0 To NodeList.Count - 1
                If Math.Round(x, 7) = Math.Round(NodeList(i).x, 7) And Math.Round(y, 7) = Math.Round(NodeList(i).y, 7) Then
                    Return NodeList(i).id
                End If
            Next

            nodeId = nodeId + 1
            NodeList.Add(New FENode(nodeId, x, y, 2))
            orNodeList.Add(New FENode(nodeId, x, y, 2))
            Return nodeId
        End Function

        ''' <summary>
        ''' For each outline segment, gathers the given nodes lying on it, stores copies with the
        ''' same ids in soilNodes(i) and orders them from the segment's start. A node at an outline
        ''' vertex lies on two neighbouring segments, so it ends one list and starts the next;
        ''' recordinterface relies on this when it skips repeats.
        ''' </summary>
        Sub locateInterface(ByRef Nodes As List(Of FENode))

            Dim subsoilnodes As List(Of FENode)

            For i = 0 To Me.x.Count - 2

                subsoilnodes = New List(Of FENode)

                For n = 0 To Nodes.Count - 1

                    If inSegmentI(Nodes(n).x, Nodes(n).y, i) Then

                        subsoilnodes.Add(Nodes(n))

                    End If

                Next

                ' copying
                For n = 0 To subsoilnodes.Count - 1
                    Me.soilNodes(i).Add(New FENode(subsoilnodes(n).id, subsoilnodes(n).x, subsoilnodes(n).y, 2))
                Next

                SortBydistanceWithId(Me.x(i), Me.y(i), soilNodes(i))

            Next

        End Sub

        ''' <summary>
        ''' Same insertion sort for FENode lists; only id, x and y are taken from the input nodes,
        ''' and each copy is created with 3 as the last constructor argument.
        ''' </summary>
        Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of FENode))

            Dim i As Integer

            ' create a copy to avoid altering order of original sets
            Dim nodelistcopy As List(Of FENode) = New List(Of FENode)
            For i = 0 To nodelist.Count - 1 : nodelistcopy.Add(New FENode(nodelist(i).id, nodelist(i).x, nodelist(i).y, 3)) : Next

            Dim key As Double
            Dim keyid As Integer
            Dim keyx As Double
            Dim keyy As Double

            For j = 1 To nodelistcopy.Count - 1
                key = Math.Sqrt((nodelistcopy(j).y - yo) ^ 2 + (nodelistcopy(j).x - xo) ^ 2) 'key acdually represents the current distance from the point of interest
                keyid = nodelistcopy(j).id
                keyx = nodelistcopy(j).x
                keyy = nodelistcopy(j).y

                i = j - 1
                Do While i >= 0
                    If Math.Sqrt((nodelistcopy(i).y - yo) ^ 2 + (nodelistcopy(i).x - xo) ^ 2) <= key Then Exit Do

                    nodelistcopy(i + 1).y = nodelistcopy(i).y
                    nodelistcopy(i + 1).id = nodelistcopy(i).id
                    nodelistcopy(i + 1).x = nodelistcopy(i).x
                    i = i - 1

                Loop
                nodelistcopy(i + 1).y = keyy 'insert the saved values back in
                nodelistcopy(i + 1).x = keyx
                nodelistcopy(i + 1).id = keyid

            Next j

            nodelist = nodelistcopy

        End Sub

        ''' <summary>
        ''' Moves the wall into global numbering: node ids become nodeid, nodeid + 1, ... in
        ''' wallNodes order, and element node ids are shifted by the same offset. Every wall node is
        ''' appended to Nodes flagged SuperStructure. nodeid is ByRef and comes back as the next
        ''' free id. Example: nodeid 101 turns local 1 into 101 and local 9 into 109, and returns
        ''' 110 for nine nodes.
        ''' </summary>
        Sub CreateNodes(ByRef nodeid, ByRef Nodes)

            ' The offset is kept so that exportWallresults can turn global ids back into local
            ' ones.
            Me.NodeIdZero = nodeid - 1

            ' adjust ids
            For i = 0 To wallElements.Count - 1
                wallElements(i).N1.id += nodeid - 1
                wallElements(i).N2.id += nodeid - 1
                wallElements(i).N3.id += nodeid - 1
                wallElements(i).N4.id += nodeid - 1
                wallElements(i).N5.id += nodeid - 1
                wallElements(i).N6.id += nodeid - 1
            Next

            ' adjust ids
            For i = 0 To wallNodes.Count - 1
                wallNodes(i).id = nodeid
                Nodes.add(New FENode(nodeid, wallNodes(i).x, wallNodes(i).y, 2))
                Nodes(Nodes.count - 1).SuperStructure = True
                nodeid = nodeid + 1
            Next

        End Sub

        ''' <summary>
        ''' Numbers the wall elements consecutively from eleid and leaves eleid at the next free
        ''' number; record and deactivateElements write these ids.
        ''' </summary>
        Sub CreateElements(ByRef eleid As Integer)

            For i = 0 To wallElements.Count - 1
                wallElements(i).eleId = eleid
                eleid = eleid + 1
            Next

        End Sub

        ''' <summary>
        ''' Builds a contact element over each run of three consecutive soil nodes along every
        ''' outline segment, pairing each soil node with the wall node at the same position. The
        ''' soil at the middle node is looked up stage by stage until a stage reports one, falling
        ''' back to soil 0.
        ''' </summary>
        Sub CreateInterfaceElements(ByRef eleid, ByRef DS, ByRef Boring, ByRef mysoils)

            If rigidinterface = False Then

                For i = 0 To soilNodes.GetUpperBound(0)

                    ' With j advanced twice per pass, once below and once by Next, elements use
                    ' nodes (0,1,2), (2,3,4), ... and share their end nodes; five nodes give two
                    ' elements.
                    For j = 0 To soilNodes(i).Count - 1 - 2

                        ' position of the contact element, just middle below the wall garde.
                        ' find soil index at any stage at location

                        Dim mat As Integer
                        Dim index As Integer
                        For st As Integer = 0 To DS.Nstages

                            Try
                                index = SoilIndexAt_XYZ(st, soilNodes(i)(j + 1).x, soilNodes(i)(j + 1).y, DS.Stages(st), Boring, DS.Staging(0).MyWall, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
                            Catch ex As Exception
                                index = -1
                            End Try

                            ' The first stage whose lookup finds a soil decides the material; a
                            ' lookup that throws counts as no soil.
                            If index > -1 Then : Exit For : End If

                        Next

                        If index = -1 Then : index = 0 : End If

                        mat = 1

                        ' Soil model 1, outside the hardening-soil solution, multiplies the
                        ' modulus by rEur.
                        If mysoils(index).Model = 1 And DS.FE_HardeningSoil_Solution = 0 Then

                            mat = mysoils(index).rEur

                        End If

                        ' E is scaled by mat and by percentageinterface squared, then divided by 1
                        ' + v of the soil. Example: E 20000, v 0.25, mat 1 and percentage 0.5 give
                        ' 20000 × 0.25 / 1.25 = 4000.
                        Dim E As Double = (mat * (percentageinterface) ^ 2 * mysoils(index).E) / (1 + mysoils(index).v)
                        Dim v As Double = 0.35
                        Dim psi As Double = 0.45

                        ' K, G and L come from E with the fixed values v = 0.35 and psi = 0.45; G
                        ' and L go to the contact element.
                        Dim K = (2.0 * E) * (1.0 + psi)
                        Dim G = K / (1.0 + psi) / 2.0 / v
                        Dim L = K * (1.0 - psi) / (1.0 + psi) / (1.0 - 2.0 * psi) / v

                        ' undrained
                        Dim c As Double
                        Dim phi, phi_b As Double

                        ' SoilType 1 marked undrained takes Su as cohesion and a friction value of
                        ' 10 scaled by the percentage; other soils use c and FR. Cohesion is
                        ' converted with ProjectInfo.ConvC.
                        If mysoils(index).SoilType = 1 And mysoils(index).IsUndrained Then

                            c = percentageinterface * mysoils(index).Su * DS.ProjectInfo.ConvC
                            phi = percentageinterface * 10 ' no static friction
                            phi_b = percentageinterface * 10 '

                        Else

                            c = percentageinterface * mysoils(index).c * DS.ProjectInfo.ConvC
                            phi = percentageinterface * mysoils(index).FR
                            phi_b = percentageinterface * mysoils(index).FR

                        End If

                        ' Node order is soil node, then wall node, at each of the positions j, j+1
                        ' and j+2.
                        contactelements.Add(New FEContactElement(eleid, soilNodes(i)(j).id, getWallNode(soilNodes(i)(j).x, soilNodes(i)(j).y).id, soilNodes(i)(j + 1).id, getWallNode(soilNodes(i)(j + 1).x, soilNodes(i)(j + 1).y).id, soilNodes(i)(j + 2).id, getWallNode(soilNodes(i)(j + 2).x, soilNodes(i)(j + 2).y).id, G, L, phi, phi_b, c))

                        ' update  npn
                        eleid = eleid + 1

                        j = j + 1

                    Next

                Next

            End If

        End Sub


        ''' <summary>
        ''' Writes the wall element definitions, and the contact elements only for a non-rigid
        ''' interface.
        ''' </summary>
        Sub record(ByVal outputFile)

            For i = 0 To wallElements.Count - 1
                wallElements(i).record(outputFile)
            Next

            If rigidinterface = False Then

                For i = 0 To contactelements.Count - 1
                    contactelements(i).record(outputFile)
                Next

            End If

        End Sub


        ''' <summary>
        ''' One EleDeactivate line per wall element, followed by the contact elements when the
        ''' interface is not rigid.
        ''' </summary>
        Sub deactivateElements(ByVal outputfile)

            For i = 0 To wallElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & wallElements(i).eleId)
            Next

            If rigidinterface = False Then

                For i = 0 To contactelements.Count - 1
                    contactelements(i).deactivate(outputfile)
                Next

            End If

        End Sub


        ''' <summary>
        ''' One NodeDeactivate line per wall node, using the global ids set by CreateNodes.
        ''' </summary>
        Sub deactivateNodes(ByVal outputfile)

            For i = 0 To wallNodes.Count - 1
                outputfile.WriteLine("NodeDeactivate " & wallNodes(i).id)
            Next

        End Sub


        ''' <summary>
        ''' An active wall gets its interface ties for the stage; an inactive one has its nodes and
        ''' then its elements deactivated.
        ''' </summary>
        Sub recordStage(ByVal outputFile)

            If active Then

                Call recordinterface(outputFile)

            Else

                Call deactivateNodes(outputFile)
                Call deactivateElements(outputFile)

            End If
        End Sub


        ''' <summary>
        ''' For a rigid interface, writes an equalDof line tying the wall node at each active soil
        ''' interface node's position to that soil node; AreActiveInterfaces sets the flags. extra =
        ''' 1 skips the first node of each list after the first, which repeats the previous list's
        ''' last node. ub - 1 drops the last node of the final list, which sits on the ring's start,
        ''' so each shared vertex is tied once.
        ''' </summary>
        Sub recordinterface(ByVal outputfile)
            If rigidinterface = True Then

                Dim ub As Double
                Dim extra As Double = 0

                ' node duplication based on the soil nodes list
                For i = 0 To soilNodes.GetUpperBound(0)

                    ub = soilNodes(i).Count - 1
                    If i = soilNodes.GetUpperBound(0) Then
                        ub = ub - 1
                    End If

                    For j = CInt(extra) To CInt(ub)
                        If soilNodes(i)(j).active Then
                            outputfile.WriteLine("equalDof " & getWallNode(soilNodes(i)(j).x, soilNodes(i)(j).y).id & " " & soilNodes(i)(j).id & " 2 ")
                        End If
                    Next

                    extra = 1

                Next

            End If

        End Sub


        ''' <summary>
        ''' Applies water pressure as edge tractions to wall elements with a corner edge on the
        ''' outline. The edge needs both ends on the outline, at or above the stage surface and
        ''' below the water table. The pressure at each end is (y - y_water) × rhog, negative under
        ''' water: water at 10, end at 7 and rhog 10 give -30. It acts along the edge normal, signed
        ''' by the side on which the element's remaining corner lies.
        ''' </summary>
        Sub recordHydrostaticSurfaceAbove(ByVal rhog As Double, ByVal stg As Integer, ByVal StageWaterTable As FEsurfaces, ByVal surface As FEsurfaces, ByVal outputfile As Object)

            For i = 0 To wallElements.Count - 1

                Dim in1 As Boolean = inperimeteR(wallElements(i).N1.x, wallElements(i).N1.y)
                Dim in2 As Boolean = inperimeteR(wallElements(i).N2.x, wallElements(i).N2.y)
                Dim in3 As Boolean = inperimeteR(wallElements(i).N3.x, wallElements(i).N3.y)

                ' element with an edge on the wall perimeter
                If in1 And in2 Or in1 And in3 Or in2 And in3 Then

                    Dim xa, xb, ya, yb As Double

                    ' edge 1-2
                    If wallElements(i).N1.x < wallElements(i).N2.x Then
                        xa = wallElements(i).N1.x
                        xb = wallElements(i).N2.x
                        ya = wallElements(i).N1.y
                        yb = wallElements(i).N2.y
                    Else
                        xa = wallElements(i).N2.x
                        xb = wallElements(i).N1.x
                        ya = wallElements(i).N2.y
                        yb = wallElements(i).N1.y
                    End If

                    If inperimeteR(xa, ya) And inperimeteR(xb, yb) Then
                        If surface.isaboveOrOnSurface(xa, ya, 1) And surface.isaboveOrOnSurface(xb, yb, 0) Then

                            ' Water levels above both ends; the 1 or 0 argument, also given to the
                            ' surface test, marks the left or right end.
                            Dim ywa As Double = StageWaterTable.getY(xa, 1)
                            Dim ywb As Double = StageWaterTable.getY(xb, 0)

                            If ya < ywa And yb < ywb Then

                                Dim pa As Double = (ya - ywa) * rhog
                                Dim pb As Double = (yb - ywb) * rhog

                                ' angle is minus the arctangent of the edge slope, and a vertical
                                ' edge takes -π/2 times the sign of its rise. Example: an edge
                                ' from (0,0) to (1,1) gives -π/4.
                                Dim angle As Double
                                If xb = xa Then
                                    angle = -Math.PI / 2 * Math.Sign(yb - ya)
                                Else
                                    angle = -Math.Atan((yb - ya) / (xb - xa))
                                End If

                                ' Sign of the cross product of the edge with the vector to corner
                                ' N3: +1 or -1 by the side the element lies on, and 0 if N3 is on
                                ' the edge line.
                                Dim side As Double = Math.Sign((wallElements(i).N3.x - xa) * (yb - ya) - (wallElements(i).N3.y - ya) * (xb - xa))

                                Dim tx1 As Double = side * pa * Math.Cos(angle)
                                Dim ty1 As Double = side * pa * Math.Sin(angle)
                                Dim tx2 As Double = side * pb * Math.Cos(angle)
                                Dim ty2 As Double = side * pb * Math.Sin(angle)

                                ' The Traction line holds twelve values, six y then six x, in
                                ' pairs per corner edge; edge 1-2 fills the first pair of each
                                ' six. When the left end is not N1 the two end values swap so each
                                ' stays with its node.
                                If xa = wallElements(i).N1.x And ya = wallElements(i).N1.y Then
                                    outputfile.WriteLine("Traction " & wallElements(i).eleId & " " & ty1 & " " & ty2 & " 0 0 0 0 " & tx1 & " " & tx2 & " 0 0 0 0 ")
                                Else
                                    outputfile.WriteLine("Traction " & wallElements(i).eleId & " " & ty2 & " " & ty1 & " 0 0 0 0 " & tx2 & " " & tx1 & " 0 0 0 0 ")
                                End If

                            End If

                        End If
                    End If

                    ' edge 1-3
                    If wallElements(i).N1.x < wallElements(i).N3.x Then
                        xa = wallElements(i).N1.x
                        xb = wallElements(i).N3.x
                        ya = wallElements(i).N1.y
                        yb = wallElements(i).N3.y
                    Else
                        xa = wallElements(i).N3.x
                        xb = wallElements(i).N1.x
                        ya = wallElements(i).N3.y
                        yb = wallElements(i).N1.y
                    End If

                    If inperimeteR(xa, ya) And inperimeteR(xb, yb) Then
                        If surface.isaboveOrOnSurface(xa, ya, 1) And surface.isaboveOrOnSurface(xb, yb, 0) Then

                            Dim ywa As Double = StageWaterTable.getY(xa, 1)
                            Dim ywb As Double = StageWaterTable.getY(xb, 0)

                            If ya < ywa And yb < ywb Then

                                Dim pa As Double = (ya - ywa) * rhog
                                Dim pb As Double = (yb - ywb) * rhog

                                Dim angle As Double
                                If xb = xa Then
                                    angle = -Math.PI / 2 * Math.Sign(yb - ya)
                                Else
                                    angle = -Math.Atan((yb - ya) / (xb - xa))
                                End If

                                ' For edge 1-3 the side is taken from corner N2.
                                Dim side As Double = Math.Sign((wallElements(i).N2.x - xa) * (yb - ya) - (wallElements(i).N2.y - ya) * (xb - xa))

                                Dim tx1 As Double = side * pa * Math.Cos(angle)
                                Dim ty1 As Double = side * pa * Math.Sin(angle)
                                Dim tx2 As Double = side * pb * Math.Cos(angle)
                                Dim ty2 As Double = side * pb * Math.Sin(angle)

                                ' Edge 1-3 fills the second pair of each six values.
                                If xa = wallElements(i).N1.x And ya = wallElements(i).N1.y Then
                                    outputfile.WriteLine("Traction " & wallElements(i).eleId & " 0 0 " & ty1 & " " & ty2 & " 0 0  0 0 " & tx1 & " " & tx2 & " 0 0 ")
                                Else
                                    outputfile.WriteLine("Traction " & wallElements(i).eleId & " 0 0 " & ty2 & " " & ty1 & " 0 0  0 0 " & tx2 & " " & tx1 & " 0 0 ")
                                End If

                            End If

                        End If
                    End If

                    ' edge 2-3
                    If wallElements(i).N2.x < wallElements(i).N3.x Then
                        xa = wallElements(i).N2.x
                        xb = wallElements(i).N3.x
                        ya = wallElements(i).N2.y
                        yb = wallElements(i).N3.y
                    Else
                        xa = wallElements(i).N3.x
                        xb = wallElements(i).N2.x
                        ya = wallElements(i).N3.y
                        yb = wallElements(i).N2.y
                    End If

                    If inperimeteR(xa, ya) And inperimeteR(xb, yb) Then
                        If surface.isaboveOrOnSurface(xa, ya, 1) And surface.isaboveOrOnSurface(xb, yb, 0) Then

                            Dim ywa As Double = StageWaterTable.getY(xa, 1)
                            Dim ywb As Double = StageWaterTable.getY(xb, 0)

                            If ya < ywa And yb < ywb Then

                                Dim pa As Double = (ya - ywa) * rhog
                                Dim pb As Double = (yb - ywb) * rhog

                                Dim angle As Double
                                If xb = xa Then
                                    angle = -Math.PI / 2 * Math.Sign(yb - ya)
                                Else
                                    angle = -Math.Atan((yb - ya) / (xb - xa))
                                End If

                                ' For edge 2-3 the side is taken from corner N1.
                                Dim side As Double = Math.Sign((wallElements(i).N1.x - xa) * (yb - ya) - (wallElements(i).N1.y - ya) * (xb - xa))

                                Dim tx1 As Double = side * pa * Math.Cos(angle)
                                Dim ty1 As Double = side * pa * Math.Sin(angle)
                                Dim tx2 As Double = side * pb * Math.Cos(angle)
                                Dim ty2 As Double = side * pb * Math.Sin(angle)

                                ' Edge 2-3 fills the third pair of each six values.
                                If xa = wallElements(i).N2.x And ya = wallElements(i).N2.y Then
                                    outputfile.WriteLine("Traction " & wallElements(i).eleId & " 0 0 0 0 " & ty1 & " " & ty2 & " 0 0 0 0 " & tx1 & " " & tx2)
                                Else
                                    outputfile.WriteLine("Traction " & wallElements(i).eleId & " 0 0 0 0 " & ty2 & " " & ty1 & " 0 0 0 0 " & tx2 & " " & tx1)
                                End If

                            End If

                        End If
                    End If

                End If

            Next

        End Sub


        ''' <summary>
        ''' Marks each soil interface node active when it lies below or on the stage surface;
        ''' recordinterface ties only active nodes, so a node left above the ground surface is not
        ''' tied to the wall.
        ''' </summary>
        Sub AreActiveInterfaces(ByVal StageSurface)

            For j = 0 To soilNodes.GetUpperBound(0)

                For k = 0 To soilNodes(j).Count - 1

                    If StageSurface.isbelowOrOnSurface(soilNodes(j)(k).x, soilNodes(j)(k).y) Then
                        soilNodes(j)(k).active = True
                    Else
                        soilNodes(j)(k).active = False
                    End If

                Next

            Next

        End Sub


        Sub recordHydrostatic(ByVal rho_go, ByVal StageWaterTable, ByVal stg, ByVal outputfile)

        End Sub

        Sub recordSteadyState(ByVal rho_go, ByVal StageWaterTable, ByVal stg, ByVal outputfile)

        End Sub

        ''' <summary>
        ''' Body load is written only for an active wall, and then only for its active elements.
        ''' </summary>
        Sub recordBodyLoad(ByVal outputfile)

            If active = True Then

                For i = 0 To wallElements.Count - 1
                    If wallElements(i).active Then
                        wallElements(i).recordBodyLoadnew(outputfile)
                    End If
                Next

            End If

        End Sub

        ''' <summary>
        ''' Same gating as recordBodyLoad, passing the accelerations ax and ay to each element.
        ''' </summary>
        Sub recordBodyEQ(ByVal outputfile, ByVal ax, ByVal ay)

            If active = True Then

                For i = 0 To wallElements.Count - 1
                    If wallElements(i).active Then
                        wallElements(i).recordBodyEQ(outputfile, ax, ay)
                    End If
                Next

            End If

        End Sub

        ''' <summary>
        ''' Rebuilds the result triangles from the mesh via exportWallresults and reads one line per
        ''' wall node, with the x and y displacements in the first two fields. It copies the x
        ''' values into each triangle's three corners by node number minus one, then samples them
        ''' along the wall line through wallDispsToLineDisp. It must run before importStress, which
        ''' fills these same triangles.
        ''' </summary>
        Friend Sub importDisp(ByRef stg As Integer, ByRef dx(,) As Double, ByRef x() As Double, ByRef El() As Double, ByRef sr As IO.StreamReader, ByRef ConvLD As Double, ByRef resetDisp As Boolean)

            Call exportWallresults(wallResults)

            Dim words As String()

            Dim uX(wallNodes.Count - 1) As Double
            Dim uY(wallNodes.Count - 1) As Double

            For i = 0 To wallNodes.Count - 1
                ' Fields are split on spaces or tabs with empty entries dropped, so runs of
                ' separators are accepted.
                words = sr.ReadLine.Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                uX(i) = CDbl(words(0))
                uY(i) = CDbl(words(1))
            Next

            ' adjust displacements on interface nodes arrays
            For i = 0 To Me.wallResults.TriangleList.Count - 1
                Me.wallResults.TriangleList(i).ux(0) = uX(CType(Me.wallResults.TriangleList(i).Nodei, TriangleNet.Geometry.Point).ID - 1)
                Me.wallResults.TriangleList(i).ux(1) = uX(CType(Me.wallResults.TriangleList(i).nodej, TriangleNet.Geometry.Point).ID - 1)
                Me.wallResults.TriangleList(i).ux(2) = uX(CType(Me.wallResults.TriangleList(i).nodek, TriangleNet.Geometry.Point).ID - 1)
            Next

            Call wallDispsToLineDisp(stg, dx, x, El, resetDisp, ConvLD)

        End Sub

        ''' <summary>
        ''' Reads one line per wall element, in wallElements order, matching the result triangles. A
        ''' line of at least 16 fields gives three (Sxx, Szz, Sxz) sets in fields 1-9 and six excess
        ''' pore values in fields 10-15, skipping field 0. A shorter line marks that triangle
        ''' inactive. For a non-rigid interface, one further line per contact element is then read
        ''' so the reader ends past that block.
        ''' </summary>
        Friend Sub importStress(ByRef wid As Integer, ByRef DS As DesignSection, ByRef stg As Integer, ByRef wres As WallResults, ByRef sr As IO.StreamReader)

            ' Cauchy Stress

            Dim words As String()

            '' Cauchy stress
            For i = 0 To wallElements.Count - 1

                words = sr.ReadLine.Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)

                If words.GetUpperBound(0) >= 15 Then
                    ' positive compression

                    Me.wallResults.TriangleList(i).Sxx(0) = CDbl(words(1))
                    Me.wallResults.TriangleList(i).Szz(0) = CDbl(words(2))
                    Me.wallResults.TriangleList(i).Sxz(0) = CDbl(words(3))
                    Me.wallResults.TriangleList(i).Sxx(1) = CDbl(words(4))
                    Me.wallResults.TriangleList(i).Szz(1) = CDbl(words(5))
                    Me.wallResults.TriangleList(i).Sxz(1) = CDbl(words(6))
                    Me.wallResults.TriangleList(i).Sxx(2) = CDbl(words(7))
                    Me.wallResults.TriangleList(i).Szz(2) = CDbl(words(8))
                    Me.wallResults.TriangleList(i).Sxz(2) = CDbl(words(9))

                    Me.wallResults.TriangleList(i).Pexces(0) = CDbl(words(10))
                    Me.wallResults.TriangleList(i).Pexces(1) = CDbl(words(11))
                    Me.wallResults.TriangleList(i).Pexces(2) = CDbl(words(12))
                    Me.wallResults.TriangleList(i).Pexces(3) = CDbl(words(13))
                    Me.wallResults.TriangleList(i).Pexces(4) = CDbl(words(14))
                    Me.wallResults.TriangleList(i).Pexces(5) = CDbl(words(15))

                    Me.wallResults.TriangleList(i).extrapolateInNodes()

                Else

                    ' failing triangle, set as inactive
                    Me.wallResults.TriangleList(i).active = False

                End If

            Next

            ' Runs after the whole element block, so every triangle holds stresses or is marked
            ' inactive before the integration.
            Call CauchyToMNQ(DS, stg, wres)


            ' interfaces, if rigid, ignore these lines but should still be in the file 

            If rigidinterface = False Then

                '' Traction within soil-wall interfaces
                For i = 0 To contactelements.Count - 1

                    words = sr.ReadLine.Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)

                    If words(1) <> "deactivate" Then

                    End If
                Next

            End If

        End Sub

        ''' <summary>
        ''' Samples the wall's horizontal displacement at the result points (x(i), EL(i)) for stage
        ''' stg: stage 0 stores the scaled value, later stages add it to the previous stage's value,
        ''' and resetdisp stores zero. Elevations are clamped inside the wall height with a 0.1%
        ''' margin, and interior ones are raised by 7e-5 of the height. Example with ymin 0 and ymax
        ''' 10: EL -1 becomes 0.01 and EL 5 becomes 5.0007.
        ''' </summary>
        Friend Sub wallDispsToLineDisp(ByRef stg As Integer, ByRef dx(,) As Double, ByRef x() As Double, ByRef EL() As Double, ByRef resetdisp As Boolean, ByRef convLD As Double)

            Dim elads As New List(Of Double)
            For i = 0 To EL.GetUpperBound(0)
                elads.Add(Math.Max(Math.Min(EL(i), ymax - (ymax - ymin) * 0.001), ymin + (ymax - ymin) * 0.001))
                If i <> 0 And i <> EL.GetUpperBound(0) Then
                    elads(elads.Count - 1) += 7 * (ymax - ymin) * 0.00001
                End If
            Next

            Dim ux(elads.Count - 1) As Double
            Dim uy(elads.Count - 1) As Double

            Dim px As Double

            ' points within the wall.
            For i = 0 To elads.Count - 1

                px = x(i)
                ' find triangle

                For j = 0 To Me.wallResults.TriangleList.Count - 1
                    ' The first triangle containing the point supplies the interpolated value; a
                    ' point in no triangle keeps 0.
                    If Me.wallResults.TriangleList(j).PointInTriangle(px, elads(i)) Then
                        Me.wallResults.TriangleList(j).GetdispValuesAtPoint(px, elads(i), ux(i), uy(i))
                        Exit For
                    End If
                Next

            Next

            ' extrapolate values to the wall boundaries
            For i = 0 To elads.Count - 1

                ' wall starts at zero depth in this function
                If stg = 0 And resetdisp = False Then

                    ' Later stages read dx(i, stg - 1), so stages have to be imported in order.
                    dx(i, stg) = convLD * ux(i) ' on stage 0 it is an increment only... But for both we take  the values on the cauchy file.

                ElseIf resetdisp = True Then

                    dx(i, stg) = 0.0 * convLD * ux(i)

                Else

                    dx(i, stg) = dx(i, stg - 1) + convLD * ux(i)

                End If

            Next

        End Sub


        ''' <summary>
        ''' Turns sampled stresses into sectional results at each result elevation. The horizontal
        ''' section from GetSectionBoundariesX is sampled at b + 1 = 21 even points, and trapezoids
        ''' integrate tauxzp into P and tauzxp into VI and VJ, negated. M is the moment of tauxzp
        ''' about X0 = Xp(i) + 0.75. All are scaled by wres.S, and nothing happens when wres is
        ''' Nothing.
        ''' </summary>
        Friend Sub CauchyToMNQ(ByRef DS As DesignSection, ByRef stg As Integer, ByRef wres As WallResults)

            If Not IsNothing(wres) Then

                Dim b As Integer = 20

                Dim Sxp(,) As Double
                Dim tauxzp(,) As Double
                Dim tauzxp(,) As Double
                Dim xp(,) As Double
                Dim eL_adjusted As List(Of Double) = New List(Of Double)

                ' Same clamping and interior nudge as in wallDispsToLineDisp, so both routines
                ' sample identical elevations; keeping the cut strictly inside the height makes it
                ' cross edges at interior points, the only case GetSectionBoundariesX collects.
                For i = 0 To wres.RES.EL.GetUpperBound(0)
                    eL_adjusted.Add(Math.Max(Math.Min(wres.RES.EL(i), ymax - (ymax - ymin) * 0.001), ymin + (ymax - ymin) * 0.001))
                    If i <> 0 And i <> wres.RES.EL.GetUpperBound(0) Then
                        eL_adjusted(eL_adjusted.Count - 1) += 7 * (ymax - ymin) * 0.00001
                    End If
                Next

                ReDim Sxp(eL_adjusted.Count - 1, b)
                ReDim tauxzp(eL_adjusted.Count - 1, b)
                ReDim tauzxp(eL_adjusted.Count - 1, b)
                ReDim xp(eL_adjusted.Count - 1, b)

                Dim dx(b) As Object
                Dim dxp(b) As Double
                Dim xmin As Double
                Dim xmax As Double

                For n = 0 To eL_adjusted.Count - 1

                    ' find boundaries
                    Call GetSectionBoundariesX(xmin, xmax, eL_adjusted(n))

                    For j = 0 To b

                        'create x coodinates
                        Dim xi As Double = xmin + (xmax - xmin) * j / b
                        If j = 0 Then : xi = xi + (xmax - xmin) * 0.00001 : End If 'small adjustment so that point gets assigned to an element.
                        If j = b Then : xi = xi - (xmax - xmin) * 0.00001 : End If

                        ' set initial value to zero
                        dx(j) = (xmax - xmin) / b

                        ' find exact location of point.
                        For k = 0 To Me.wallResults.TriangleList.Count - 1

                            ' The first containing triangle gives the values: cx goes to Sxp, cy
                            ' to tauxzp and Szx to tauzxp, with xi kept in xp.
                            If Me.wallResults.TriangleList(k).PointInTriangle(xi, eL_adjusted(n)) Then

                                Dim cx, cy, Sxz, Szx As Double
                                Me.wallResults.TriangleList(k).GetValuesAtPoint(xi, eL_adjusted(n), cx, cy, Sxz, Szx, 0, 0)

                                Sxp(n, j) = cx
                                tauxzp(n, j) = cy
                                tauzxp(n, j) = Szx
                                xp(n, j) = xi

                                ' find location of point on triangle
                                ' apply a tolerance to make sure the point is captured with start of a triangle.
                                Exit For

                            End If

                        Next

                    Next

                Next

                For i = 0 To wres.RES.EL.GetUpperBound(0)

                    Dim X0 As Double = wres.RES.Xp(i) + 0.75
                    Dim V As Double = 0
                    Dim MM As Double = 0
                    Dim N As Double = 0

                    ' Example: a constant value 10 across a width of 2 gives V = 20 and a moment
                    ' of 20 times the distance from the section's centre to X0.
                    For j = 0 To b - 1
                        V = V + ((tauxzp(i, j) + tauxzp(i, j + 1)) / 2) * (xp(i, j + 1) - xp(i, j))
                        N = N + ((tauzxp(i, j) + tauzxp(i, j + 1)) / 2) * (xp(i, j + 1) - xp(i, j))
                        Dim dx1 = X0 - xp(i, j)
                        Dim dx2 = X0 - xp(i, j + 1)

                        MM = MM + (((tauxzp(i, j) * dx1 + tauxzp(i, j + 1) * dx2) / 2) * (xp(i, j + 1) - xp(i, j)))

                    Next

                    wres.RES.P(i, stg) = V * wres.S
                    wres.RES.VI(i, stg) = -N * wres.S
                    wres.RES.VJ(i, stg) = -N * wres.S
                    wres.RES.M(i, stg) = MM * wres.S
                    wres.RES.M(i, stg) = MM * wres.S

                Next

            End If

        End Sub


        ''' <summary>
        ''' Finds where the line y = yo crosses the outline; the line extends 6.3% of |xmin| and
        ''' |xmax| past the box, or to -1 and 1 where those bounds are zero. Only code 3 crossings
        ''' count, and exactly two are needed; otherwise a message is shown and the outputs keep
        ''' their previous values. Example: a rectangle from x 0 to 2 at yo = 1 spans -1 to 2.126
        ''' and yields 0 and 2.
        ''' </summary>
        Friend Sub GetSectionBoundariesX(ByRef xminB As Double, ByRef xmaxB As Double, ByRef yo As Double)

            Dim NodeList As List(Of MeshNode) = New List(Of MeshNode)

            Dim xmaxN = Me.xmax + Math.Abs(0.063 * Me.xmax)
            Dim ymaxN = yo

            Dim xminN = Me.xmin - Math.Abs(0.063 * Me.xmin)
            Dim yminN = yo

            If xmaxN = 0 Then : xmaxN = 1 : End If
            If xminN = 0 Then : xminN = -1 : End If

            For i = 0 To Me.x.Count - 2

                Dim val = SegmentsIntersecting(New MeshSegment(New MeshNode(0, Me.x(i), Me.y(i), 0), New MeshNode(0, Me.x(i + 1), Me.y(i + 1), 0)), New MeshSegment(New MeshNode(0, xmaxN, ymaxN, 0), New MeshNode(0, xminN, yminN, 0)))

                If val(0) = 3 Then NodeList.Add(New MeshNode(0, val(1), val(2), 0))

            Next

            If NodeList.Count = 2 Then

                xminB = Math.Min(NodeList(0).x, NodeList(1).x)
                xmaxB = Math.Max(NodeList(0).x, NodeList(1).x)

            Else
                MsgBox("issue with gravity wall horizontal section for result calculation.")
            End If

        End Sub

        ''' <summary>
        ''' Spreads the result elevations EL evenly over the wall height found at x = MyWall.X +
        ''' 0.013. A vertical line through that x, extended 6.3% beyond the box, must cross the
        ''' outline exactly twice, giving bottom and top. Example: crossings at 0 and 10 with an EL
        ''' upper bound of 4 give 0, 2.5, 5, 7.5 and 10. Otherwise a message is shown and EL stays
        ''' unchanged.
        ''' </summary>
        Friend Sub redimresults(ByRef stageholder As StageHolder)

            Dim NodeList As List(Of MeshNode) = New List(Of MeshNode)

            Dim xmaxN = stageholder.MyWall.X + 0.013
            Dim ymaxN = Me.ymax + Math.Abs(0.063 * Me.ymax)

            Dim xminN = xmaxN
            Dim yminN = Me.ymin - Math.Abs(0.063 * Me.ymin)

            If Math.Abs(ymaxN) < 0.001 Then : ymaxN = 1 : End If
            If Math.Abs(yminN) < 0.001 Then : yminN = -1 : End If

            For i = 0 To Me.x.Count - 2

                Dim val = SegmentsIntersecting(New MeshSegment(New MeshNode(0, Me.x(i), Me.y(i), 0), New MeshNode(0, Me.x(i + 1), Me.y(i + 1), 0)), New MeshSegment(New MeshNode(0, xmaxN, ymaxN, 0), New MeshNode(0, xminN, yminN, 0)))

                If val(0) = 3 Then NodeList.Add(New MeshNode(0, val(1), val(2), 0))

            Next

            If NodeList.Count = 2 Then

                ' These local ymin and ymax hide the fields of the same name within this block.
                Dim ymin As Double = Math.Min(NodeList(0).y, NodeList(1).y)
                Dim ymax As Double = Math.Max(NodeList(0).y, NodeList(1).y)

                For i = 0 To stageholder.Wres.RES.EL.GetUpperBound(0)
                    stageholder.Wres.RES.EL(i) = ymin + (ymax - ymin) * (i) / stageholder.Wres.RES.EL.GetUpperBound(0)
                Next

            Else
                MsgBox("issue with gravity wall vertical section for result calculation.")
            End If

        End Sub

        ''' <summary>
        ''' Copies the mesh into the result structure: one vertex with zero displacement per wall
        ''' node, and one result triangle per wall element in wallElements order. Node numbers are
        ''' made local again by subtracting NodeIdZero, so with NodeIdZero 100 global id 101 becomes
        ''' 1. It must run after CreateNodes, which sets that offset.
        ''' </summary>
        Friend Sub exportWallresults(ByRef wallresults As resultGravityWall)

            For i = 0 To wallNodes.Count - 1
                wallresults.Nodes.Add(New TriangleNet.Geometry.Vertex(wallNodes(i).x, wallNodes(i).y))
                wallresults.ux.Add(0)
                wallresults.uy.Add(0)
            Next

            For i = 0 To wallElements.Count - 1

                Dim n1, n2, n3, n4, n5, n6 As Integer

                n1 = wallElements(i).N1.id - Me.NodeIdZero
                n2 = wallElements(i).N2.id - Me.NodeIdZero
                n3 = wallElements(i).N3.id - Me.NodeIdZero

                Dim x1 As Double = wallElements(i).N1.x
                Dim y1 As Double = wallElements(i).N1.y
                Dim x2 As Double = wallElements(i).N2.x
                Dim y2 As Double = wallElements(i).N2.y
                Dim x3 As Double = wallElements(i).N3.x
                Dim y3 As Double = wallElements(i).N3.y

                n4 = wallElements(i).N4.id - Me.NodeIdZero
                n5 = wallElements(i).N5.id - Me.NodeIdZero
                n6 = wallElements(i).N6.id - Me.NodeIdZero

                Dim xc = (x1 + x2 + x3) / 3
                Dim yc = (y1 + y2 + y3) / 3
                Dim toBeMeshed As Boolean = False

                wallresults.TriangleList.Add(New ResultTriangle(wallElements(i).eleId, n1, x1, y1, n2, x2, y2, n3, x3, y3, n4, n5, n6, True, toBeMeshed, False))

            Next

        End Sub


    End Class
End Namespace
