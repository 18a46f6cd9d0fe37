' Models a slab footing as a chain of beam elements laid along a segment between two end points,
' each end optionally tied to a wall whose index is -1 when there is none. CheckForNodesAboveSoil
' sets the PointAboveWall flags that AddinMesh reads before it puts the end points and the segment
' into the mesh. FindAddNodes then finds the soil nodes lying on the segment and creates a
' matching slab node for each. CreateElements joins consecutive slab nodes into beams, and these
' beams drive the per-stage commands written by recordStage. import and importDisp read the solver
' output back into the support's results, one line per element or node, so their read order must
' match the element and node order.
Namespace DEEPEX2014
Class FE_slabFooting
    Inherits FE_Support

    'walls servered
    Public wallindex1 As Integer
    Public wallindex2 As Integer

    'footing loads
    Public wloads() As Double
    Public selfweight As Double

    'flexural stiffness
    Public E As Double
    Public A As Double
    Public I As Double

    ''' <summary>
    ''' After the constructor, (xo, yo) is the end with the smaller x whenever the two x values
    ''' differ.
    ''' </summary>
    Public xo As Double
    Public yo As Double
    Public xf As Double
    Public yf As Double

    Public L As Double
    Public halfHslab As Double

    'to be used for imposing nodal properties and refine mesh
    Public meshDensityWall1 As Double
    Public meshDensityWall2 As Double
    ''' <summary>
    ''' Filled by addMeshpointOnSlab and pushed into the mesh as extra points by AddinMesh.
    ''' </summary>
    Public meshimposednodes As New List(Of FENode)

    'wall connection nodes
    Public Nodei As FENode
    ''' <summary>
    ''' First and last entries of slabnodes, set by FindAddNodes; activateConnection ties each one
    ''' to its wall node.
    ''' </summary>
    Public Nodej As FENode

    ''' <summary>
    ''' Wall nodes found at the slab ends by FindAddNodes; each stays Nothing when its wall index is
    ''' -1.
    ''' </summary>
    Public Nodeiwall As FENode
    Public Nodejwall As FENode

    ''' <summary>
    ''' Parallel lists: soilnodes(n) and slabnodes(n) share the same x. soilnodes holds copies of
    ''' existing mesh nodes, and slabnodes holds new nodes with fresh ids.
    ''' </summary>
    Public soilnodes As New List(Of FENode)
    Public slabnodes As New List(Of FENode)

    Public slabelements As New List(Of FEbeam)

    ''' <summary>
    ''' Set by CheckForNodesAboveSoil; when True, AddinMesh skips the sole-node handling for that
    ''' end.
    ''' </summary>
    Public PointAboveWall1 As Boolean = False
    Public PointAboveWall2 As Boolean = False

    Dim springId1 As Integer ' in case there is no wall and slab connects to soil - use link
    Dim springId2 As Integer ' in case there is no wall and slab connects to soil - use link
    Dim effectivemometconection As Double
    ''' <summary>
    ''' When True, activateConnection ties only DOF 1 at each wall end, whatever
    ''' effectivemometconection holds.
    ''' </summary>
    Dim hasverticalRelease As Boolean = False
    ''' <summary>
    ''' When True, activateElements ties each slab node to its active soil node in DOF 2.
    ''' </summary>
    Dim rigidBaseConnection As Boolean = True

    Sub New(ByRef xo As Double, ByRef yo As Double, ByRef xf As Double, ByRef yf As Double, ByRef Hslab As Double,
            ByRef E As Double, ByRef A As Double, ByRef I As Double,
            ByRef wallindex1 As Integer, ByRef wallindex2 As Integer, ByRef wloads() As Double, ByVal selfweight As Double,
            ByVal effectivemometconection As Double, ByVal ReleaseSlabVerticalEnds As Boolean)

        Me.E = E
        Me.A = A
        Me.I = I

        ' Unless xf exceeds xo, the ends are swapped along with their wall indices. For example,
        ' (5,0)-(2,0) with walls 3 and 7 becomes xo=2, xf=5, wallindex1=7, wallindex2=3. Equal x
        ' values also take the swap branch.
        If xf > xo Then
            Me.xo = xo
            Me.yo = yo
            Me.xf = xf
            Me.yf = yf
            Me.wallindex1 = wallindex1
            Me.wallindex2 = wallindex2
        Else
            Me.xo = xf
            Me.yo = yf
            Me.xf = xo
            Me.yf = yo
            Me.wallindex1 = wallindex2
            Me.wallindex2 = wallindex1
        End If

        Me.wloads = wloads
        Me.selfweight = selfweight
        ' Euclidean length of the segment, e.g. (0,0)-(3,4) gives 5.
        Me.L = Math.Sqrt((Me.xo - Me.xf) ^ 2 + (Me.yo - Me.yf) ^ 2)
        Me.effectivemometconection = effectivemometconection
        Me.hasverticalRelease = ReleaseSlabVerticalEnds

    End Sub

    Public Overrides Function getwallindex1()
        Return wallindex1
    End Function

    Public Overrides Function getwallindex2()
        Return wallindex2
    End Function

    Public Overrides Function getxo()
        Return xo
    End Function

    Public Overrides Function getxf()
        Return xf
    End Function

    Public Overrides Function getyo()
        Return yo
    End Function

    Public Overrides Function getyf()
        Return yf
    End Function

    ''' <summary>
    ''' Coordinates are compared after rounding to 7 decimals. A point that duplicates an earlier
    ''' imposed point or either end point is dropped, since AddinMesh adds the end points itself.
    ''' The stored node gets id 0 and 3 DOFs; only its x and y are read later.
    ''' </summary>
    Public Overrides Sub addMeshpointOnSlab(ByVal x As Double, ByVal y As Double)

        For k As Integer = 0 To meshimposednodes.Count - 1
            If Math.Round(x, 7) = Math.Round(meshimposednodes(k).x, 7) Then
                If Math.Round(y, 7) = Math.Round(meshimposednodes(k).y, 7) Then
                    Exit Sub ' point alreadyexists
                End If
            End If
        Next

        If Math.Round(x, 7) = Math.Round(xo, 7) Then
            If Math.Round(y, 7) = Math.Round(yo, 7) Then
                Exit Sub 'point existsL1
            End If
        End If

        If Math.Round(x, 7) = Math.Round(xf, 7) Then
            If Math.Round(y, 7) = Math.Round(yf, 7) Then
                Exit Sub 'point existsL2
            End If
        End If

        meshimposednodes.Add(New FENode(0, x, y, 3))

    End Sub

    ''' <summary>
    ''' Matches at 6 decimals. If no slab node matches, a message box is shown and the untyped
    ''' function falls through, returning Nothing.
    ''' </summary>
    Public Overrides Function getNode(ByVal xo As Double, ByVal yo As Double)

        For k As Integer = 0 To slabnodes.Count - 1
            If Math.Round(slabnodes(k).x, 6) = Math.Round(xo, 6) And Math.Round(slabnodes(k).y, 6) = Math.Round(yo, 6) Then
                Return slabnodes(k)
            End If
        Next

        MsgBox("node not on slab support !!!")

    End Function

    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))

        Dim mp1 As Integer
        Dim mp2 As Integer
        Dim soleNode1 As Integer
        Dim soleNode2 As Integer

        ' Wall type 0 passes the end point to AdjustSegmentsDuetoSoleNode, and type 1 registers it
        ' through addSoleNode. Any other type, or an end already flagged as above the surface,
        ' adds nothing here.
        If wallindex1 > -1 And Not Me.PointAboveWall1 Then
            If Me.getWalltype(wallindex1, walls, gravitywalls) = 0 Then
                mp1 = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.AdjustSegmentsDuetoSoleNode(mp1)
            ElseIf Me.getWalltype(wallindex1, walls, gravitywalls) = 1 Then
                soleNode1 = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.addSoleNode(soleNode1)
            End If
        End If
        If wallindex2 > -1 And Not Me.PointAboveWall2 Then
            If Me.getWalltype(wallindex2, walls, gravitywalls) = 0 Then
                mp2 = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensityWall2, True)
                mesh.AdjustSegmentsDuetoSoleNode(mp2)
            ElseIf Me.getWalltype(wallindex2, walls, gravitywalls) = 1 Then
                soleNode2 = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensityWall2, True)
                mesh.addSoleNode(soleNode2)
            End If
        End If

        ' y is rounded to 5 decimals, the same rounding FindAddNodes applies when it searches the
        ' node list along this segment.
        Dim p1 As Integer = mesh.CheckIfExistingElseNewPoint(xo, Math.Round(yo, 5), meshDensityWall1, True)
        Dim p2 As Integer = mesh.CheckIfExistingElseNewPoint(xf, Math.Round(yf, 5), meshDensityWall2, True)

        mesh.addsegment(New MeshSegment(mesh.points(p1), mesh.points(p2)))

        Dim idx As Integer

        ' Every imposed point uses the wall 1 mesh density, whichever end it lies nearer to.
        For m As Integer = 0 To meshimposednodes.Count - 1
            idx = mesh.CheckIfExistingElseNewPoint(meshimposednodes(m).x, Math.Round(meshimposednodes(m).y, 5), meshDensityWall1, True)
            mesh.AdjustSegmentsDuetoSoleNode(idx)
        Next

    End Sub

    ''' <summary>
    ''' An end is flagged only when its wall index is not -1 and surface.isabove reports it above.
    ''' The wall then receives complementary nodes at that end through a late-bound call on Object.
    ''' </summary>
    Public Overrides Sub CheckForNodesAboveSoil(walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), surface As FEsurfaces)
        'the slab connection to walls are seperated when measure height and check if above surface

        If wallindex1 > -1 Then
            Dim isabove As Boolean = surface.isabove(xo, yo, 2)
            If isabove = True Then
                PointAboveWall1 = True
                Dim wall1 As Object = Me.getWall(wallindex1, walls, gravitywalls)
                wall1.AddComplementaryNodes(xo, yo)
            End If
        End If

        If wallindex2 > -1 Then
            Dim isabove As Boolean = surface.isabove(xf, yf, 2)
            If isabove = True Then
                PointAboveWall2 = True
                Dim wall2 As Object = Me.getWall(wallindex2, walls, gravitywalls)
                wall2.AddComplementaryNodes(xf, yf)
            End If
        End If

    End Sub

    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))

        Dim wall1 As Object
        Dim wall2 As Object


        ' getWallNode is resolved at run time on an Object, so the wall type must expose it.
        If wallindex1 > -1 Then
            wall1 = Me.getWall(wallindex1, walls, gravitywalls)
            Nodeiwall = wall1.getWallNode(xo, yo) 'new slab node i
        End If

        If wallindex2 > -1 Then
            wall2 = Me.getWall(wallindex2, walls, gravitywalls)
            Nodejwall = wall2.getWallNode(xf, yf) 'new slab node j
        End If

        soilnodes.Clear()

        ' The new list, sorted by distance from (xo, yo), replaces the one cleared above. This
        ' order fixes the order of slab nodes, beams and imported result lines.
        soilnodes = getNodesIdLine(xo, Math.Round(yo, 5), xf, Math.Round(yf, 5), nodes)
        For n As Integer = 0 To soilnodes.Count - 1
            ' Each new node takes the soil node's x but the slab's start height yo, so all slab
            ' nodes sit at y = yo. The same id goes into the global node list and into slabnodes,
            ' and nodeid advances once per soil node.
            nodes.Add(New FENode(nodeid, soilnodes(n).x, yo, 3))
            slabnodes.Add(New FENode(nodeid, soilnodes(n).x, yo, 3))
            nodeid += 1
        Next

        ' If the segment found no soil nodes, Item(0) throws ArgumentOutOfRangeException.
        Me.Nodei = Me.slabnodes.Item(0)
        Me.Nodej = Me.slabnodes.Item(Me.slabnodes.Count - 1)


    End Sub

    ''' <summary>
    ''' n slab nodes give n-1 beams. For example, 5 nodes with eleid starting at 20 create elements
    ''' 20 to 23 and leave eleid at 24.
    ''' </summary>
    Public Overrides Sub CreateElements(ByRef eleid As Integer)

        For element As Integer = 0 To slabnodes.Count - 2

            Me.slabelements.Add(New FEbeam(eleid, slabnodes(element).id, slabnodes(element + 1).id, Me.E, Me.A, Me.I))
            eleid += 1

        Next

    End Sub

    Public Overrides Sub record(ByVal outputFile As System.IO.StreamWriter)

        For element As Integer = 0 To slabelements.Count - 1
            slabelements(element).record(outputFile)
        Next

    End Sub

    Public Overrides Sub deactivateElements(ByVal outputfile As System.IO.StreamWriter)

        For element As Integer = 0 To slabelements.Count - 1
            Me.slabelements(element).deactivate(outputfile)
        Next

        ' An end without a wall also deactivates its spring element by id.
        If wallindex1 = -1 Then
            outputfile.WriteLine("EleDeactivate " & Me.springId1)
        End If

        If wallindex2 = -1 Then
            outputfile.WriteLine("EleDeactivate " & Me.springId2)
        End If


    End Sub

    ''' <summary>
    ''' Each line ties a wall end node to the slab end node in one DOF: 1 when the vertical release
    ''' is set, 2 when effectivemometconection is exactly 0, and 3 otherwise. Ends without a wall
    ''' write nothing.
    ''' </summary>
    Public Sub activateConnection(ByVal outputfile As System.IO.StreamWriter, ByVal stg As Integer)

        If Not wallindex1 = -1 Then
            If Me.hasverticalRelease Then
                outputfile.WriteLine("equalDof " & Nodeiwall.id & " " & Nodei.id & " 1")
            ElseIf Me.effectivemometconection = 0 Then
                outputfile.WriteLine("equalDof " & Nodeiwall.id & " " & Nodei.id & " 2")
            Else
                outputfile.WriteLine("equalDof " & Nodeiwall.id & " " & Nodei.id & " 3")
            End If
        End If

        If Not wallindex2 = -1 Then
            If Me.hasverticalRelease Then
                outputfile.WriteLine("equalDof " & Nodejwall.id & " " & Nodej.id & " 1")
            ElseIf Me.effectivemometconection = 0 Then
                outputfile.WriteLine("equalDof " & Nodejwall.id & " " & Nodej.id & " 2")
            Else
                outputfile.WriteLine("equalDof " & Nodejwall.id & " " & Nodej.id & " 3")
            End If
        End If

    End Sub

    Public Overrides Sub activateElements(ByVal outputfile As System.IO.StreamWriter, ByVal stg As Integer)

        ' A zero stage load skips the load lines entirely, self weight included. With
        ' wloads(stg)=10 and selfweight=5, each beam gets "trapezoidload id 15 15 0 0".
        If Not wloads(stg) = 0 Then
            For element As Integer = 0 To slabelements.Count - 1
                outputfile.WriteLine("trapezoidload " & slabelements(element).eleid & " " & _
                                     wloads(stg) + selfweight & " " & wloads(stg) + selfweight & " " & 0 & " " & 0)
            Next
        End If

        If rigidBaseConnection Then
            For n As Integer = 0 To soilnodes.Count - 1
                If soilnodes(n).active Then
                    ' slabnodes(n) is paired with soilnodes(n) by index, which holds only because
                    ' FindAddNodes builds both lists in the same loop.
                    outputfile.WriteLine("equalDof " & slabnodes(n).id & " " & soilnodes(n).id & " 2")
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' An inactive slab writes deactivations for its beams, any spring ends and every slab node. An
    ''' active slab writes loads and base ties first, then the wall connections.
    ''' </summary>
    Public Overrides Sub recordStage(ByVal outputFile As System.IO.StreamWriter, ByVal stg As Integer)

        If Not Me.active Then
            Me.deactivateElements(outputFile)
            For n As Integer = 0 To Me.slabnodes.Count - 1
                outputFile.WriteLine("NodeDeactivate " & Me.slabnodes(n).id)
            Next
        Else
            Me.activateElements(outputFile, stg)
            Me.activateConnection(outputFile, stg)
        End If

    End Sub

    Public Overrides Sub importDisp(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As System.IO.StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)

        'slab nodes
        support.FEMres(stg).redimOriginalResults(slabelements.Count + 1)
        support.FEMres(stg).wo = (Me.wloads(stg) + Me.selfweight) * support.S

        For n As Integer = 0 To slabnodes.Count - 1
            support.FEMres(stg).x_fem(n) = slabnodes(n).x
            support.FEMres(stg).z_fem(n) = slabnodes(n).y
        Next

        support.FEMres(stg).calcLiOriginal()

        Dim tempstr() As String

        ' One line per slab node, in slabnodes order. Column 0 is x displacement, column 1 is
        ' vertical displacement with its sign flipped, and column 2 is rotation, left unscaled by
        ' convLD.
        For n As Integer = 0 To slabnodes.Count - 1
            tempstr = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If stg = 0 And resetdisps = False Then
                support.FEMres(stg).dx_fem(n) = convLD * tempstr(0)
                support.FEMres(stg).dz_fem(n) = (-convLD * tempstr(1))
                support.FEMres(stg).ry_fem(n) = tempstr(2)
            Else
                ' With a reset, the parsed text is still multiplied by zero, so each line is still
                ' read and converted while every value stored is 0.
                If resetdisps = True Then
                    support.FEMres(stg).dx_fem(n) = 0 * convLD * tempstr(0)
                    support.FEMres(stg).dz_fem(n) = (0 * -convLD * tempstr(1))
                    support.FEMres(stg).ry_fem(n) = 0 * tempstr(2)
                Else
                    support.FEMres(stg).dx_fem(n) = support.FEMres(stg - 1).dx_fem(n) + convLD * tempstr(0)
                    support.FEMres(stg).dz_fem(n) = support.FEMres(stg - 1).dz_fem(n) + (-convLD * tempstr(1))
                    support.FEMres(stg).ry_fem(n) = support.FEMres(stg - 1).ry_fem(n) + tempstr(2)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' One line per beam in slabelements order; column 0 is not read. Columns 1 to 3 give the
    ''' start-end axial, shear and moment values, and columns 4 to 6 give the end values, each
    ''' scaled by support.S with the sign changes shown.
    ''' </summary>
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As System.IO.StreamReader)

        Dim tempstr() As String

        For element As Integer = 0 To slabelements.Count - 1

            tempstr = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

            ' A line whose column 1 is not numeric is still consumed but leaves that element's
            ' results unset.
            If IsNumeric(tempstr(1)) Then

                support.FEMres(stg).Nt_fem(element) = tempstr(1) * support.S
                support.FEMres(stg).Mt_fem(element) = -tempstr(3) * support.S
                support.FEMres(stg).Qt_fem(element) = tempstr(2) * support.S

                support.FEMres(stg).Nb_fem(element + 1) = -tempstr(4) * support.S
                support.FEMres(stg).Mb_fem(element + 1) = tempstr(6) * support.S
                support.FEMres(stg).Qb_fem(element + 1) = -tempstr(5) * support.S

                ' The first beam supplies the left-end support values. ML keeps the sign of column
                ' 3, while Mt_fem stores it negated.
                If element = 0 Then
                    support.Fx(stg) = tempstr(1) * support.S
                    support.FxST(stg) = support.Fx(stg)
                    support.VL(stg) = tempstr(2) * support.S
                    support.ML(stg) = tempstr(3) * support.S
                End If

                ' The last beam supplies the right-end values; with one beam, the same line also
                ' fills the left-end values above.
                If element = slabelements.Count - 1 Then
                    support.FxEND(stg) = tempstr(4) * support.S
                    support.VR(stg) = -tempstr(5) * support.S
                    support.MR(stg) = -tempstr(6) * support.S
                End If

            End If

        Next

        support.FEMres(stg).calculateDenseResults(10)

        ' Each end without a wall has one more line, which is read and discarded so the next
        ' reader of sr starts after it.
        If wallindex1 = -1 Then
            tempstr = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        End If

        If wallindex2 = -1 Then
            tempstr = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        End If

    End Sub

    ''' <summary>
    ''' Collects copies of nodes with 2 DOFs that are not SuperStructure and lie on the segment
    ''' within its bounding box, all compared at 4 decimals. The segment is treated as vertical if
    ''' its x values match, horizontal if its y values match, and otherwise diagonal through y = a(x
    ''' - x1) + y1. The result is sorted by distance from the field point (xo, yo), not from (x1,
    ''' y1).
    ''' </summary>
    Function getNodesIdLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode))

        Dim line_nodes As New List(Of FENode)
        Dim i As Integer

        Dim xmax = Math.Max(x1, x2)
        Dim ymax = Math.Max(y1, y2)
        Dim xmin = Math.Min(x1, x2)
        Dim ymin = Math.Min(y1, y2)

        If Math.Round(x2, 4) = Math.Round(x1, 4) Then ' vertical line
            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And nodes(i).SuperStructure = False Then
                    If Math.Round(nodes(i).x, 4) = Math.Round(x1, 4) Then
                        If Math.Round(nodes(i).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(i).y, 4) >= Math.Round(ymin, 4) Then
                            line_nodes.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                        End If
                    End If
                End If
            Next

        ElseIf Math.Round(y2, 4) = Math.Round(y1, 4) Then 'horizontall line

            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And nodes(i).SuperStructure = False Then
                    If Math.Round(nodes(i).y, 4) = Math.Round(y1, 4) Then
                        If Math.Round(nodes(i).x, 4) <= Math.Round(xmax, 4) And Math.Round(nodes(i).x, 4) >= Math.Round(xmin, 4) Then
                            line_nodes.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                        End If
                    End If
                End If
            Next

        Else 'diagonal line

            Dim a As Double = (y2 - y1) / (x2 - x1)  ' equation of the line : y = ax +b

            For i = 0 To nodes.Count - 1
                If nodes(i).ndofs = 2 And nodes(i).SuperStructure = False Then
                    If Math.Round(nodes(i).y, 4) = Math.Round(a * (nodes(i).x - x1) + y1, 4) Then
                        If Math.Round(nodes(i).y, 4) <= Math.Round(ymax, 4) And Math.Round(nodes(i).y, 4) >= Math.Round(ymin, 4) Then
                            If Math.Round(nodes(i).x, 4) <= Math.Round(xmax, 4) And Math.Round(nodes(i).x, 4) >= Math.Round(xmin, 4) Then
                                line_nodes.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                            End If
                        End If
                    End If
                End If
            Next

        End If

        SortBydistanceWithId(xo, yo, line_nodes)

        Return line_nodes

    End Function

    ''' <summary>
    ''' Insertion sort by Euclidean distance from (xo, yo) on fresh copies given 3 DOFs, so the
    ''' input nodes are not moved. Because of the &lt;= test, equal distances keep their input
    ''' order. Distances 3, 1, 2 come out as 1, 2, 3, and the caller's list variable is replaced
    ''' through ByRef.
    ''' </summary>
    Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of FENode))
        'Sorts  the profile points accorting to their distance from the side u

        Dim i As Integer
        Dim j As Integer
        Dim v As Double
        Dim id As Integer
        Dim x As Double
        Dim y As Double
        Dim sortlist As New List(Of FENode)

        For j = 0 To nodelist.Count - 1
            sortlist.Add(New FENode(nodelist(j).id, nodelist(j).x, nodelist(j).y, 3))
        Next

        For j = 1 To sortlist.Count - 1
            v = Math.Sqrt((sortlist(j).y - yo) ^ 2 + (sortlist(j).x - xo) ^ 2)
            id = sortlist(j).id
            x = sortlist(j).x
            y = sortlist(j).y
            i = j - 1
            Do While i >= 0
                If Math.Sqrt((sortlist(i).y - yo) ^ 2 + (sortlist(i).x - xo) ^ 2) <= v Then
                    Exit Do
                End If
                sortlist(i + 1).y = sortlist(i).y
                sortlist(i + 1).id = sortlist(i).id
                sortlist(i + 1).x = sortlist(i).x
                i = i - 1
            Loop

            sortlist(i + 1).y = y
            sortlist(i + 1).x = x
            sortlist(i + 1).id = id

        Next

        nodelist = sortlist

    End Sub

    ''' <summary>
    ''' Insertion sort in place by descending y, since comparing the negated values stops once the
    ''' earlier y is at least v. Heights 1, 3, 2 become 3, 2, 1, and equal heights keep their order.
    ''' </summary>
    Sub SortByHeightWithId(ByRef vertexlist As List(Of FENode))

        Dim i As Integer
        Dim j As Integer
        Dim v As Double
        Dim id As Integer
        Dim x As Double

        For j = 1 To vertexlist.Count - 1
            v = vertexlist(j).y
            id = vertexlist(j).id
            x = vertexlist(j).x
            i = j - 1
            Do While i >= 0
                If -vertexlist(i).y <= -v Then
                    Exit Do
                End If
                vertexlist(i + 1).y = vertexlist(i).y
                vertexlist(i + 1).id = vertexlist(i).id
                vertexlist(i + 1).x = vertexlist(i).x
                i = i - 1
            Loop
            vertexlist(i + 1).y = v
            vertexlist(i + 1).x = x
            vertexlist(i + 1).id = id
        Next

    End Sub

End Class

End Namespace
