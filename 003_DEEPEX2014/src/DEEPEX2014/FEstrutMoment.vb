' Models a support member spanning between two end points as a chain of finite-element nodes. Each
' segment of the chain carries both a beam element and a truss element. Either end can be tied to
' a wall, or left free and held by a spring. The expected call order is: the constructor orders
' the end points, then createMeshRefinement, CheckForNodesAboveSoil, AddinMesh and
' addMeshpointOnSlab prepare the mesh, and FindAddNodes and CreateElements number the nodes and
' elements. record and recordStage then write analysis commands, and importDisp and import read
' the results back. Both readers rely on the same node and element order that was used for
' writing.
Namespace DEEPEX2014
Friend Class FEstrutMoment
    Inherits DEEPEX2014.FE_Support


    ''' <summary>
    ''' Index of the wall at each end; -1 means that end has no wall and gets a spring instead. The
    ''' constructor swaps the two indices together with the end points, so each index stays with its
    ''' own point.
    ''' </summary>
    Public wallindex1 As Integer
    Public wallindex2 As Integer

    ''' <summary>
    ''' Extra load per stage, indexed by stg; it is always added to selfweight before use.
    ''' </summary>
    Public wloads() As Double
    Public selfweight As Double

    Public E As Double
    Public A As Double
    Public I As Double
    Public xo As Double
    Public yo As Double
    Public xf As Double
    Public yf As Double
    Public L As Double
    ''' <summary>
    ''' Inverse of the constructor's allowtension flag; passed to every FETruss this object creates.
    ''' </summary>
    Dim notension As Boolean = False
    ''' <summary>
    ''' Both this array and prestressForce are indexed by stage number, like wloads.
    ''' </summary>
    Public isprestressed() As Boolean
    Public prestressForce() As Double
    Public Nodei As FENode
    Public Nodej As FENode
    ''' <summary>
    ''' Wall nodes at the same coordinates as Nodei and Nodej; activateConnection links each pair
    ''' with equalDof.
    ''' </summary>
    Public Nodeiwall As FENode
    Public Nodejwall As FENode
    ''' <summary>
    ''' Intermediate points along the member, with duplicates and end points excluded; FindAddNodes
    ''' sorts them by distance from (xo, yo) before turning them into nodes.
    ''' </summary>
    Public meshImposedNodes As New List(Of FENode)
    ''' <summary>
    ''' Ordered chain Nodei, intermediate nodes, Nodej. Each consecutive pair forms one segment, and
    ''' position i here matches index i in the result arrays filled by importDisp.
    ''' </summary>
    Public slabnodes As New List(Of FENode)
    Public slabelements As New List(Of FEbeam)
    Public Strutelements As New List(Of FETruss)

    Public meshDensityWall1 As Double
    Public meshDensityWall2 As Double
    ''' <summary>
    ''' Set by CheckForNodesAboveSoil; when True, AddinMesh does not insert that end point into the
    ''' mesh.
    ''' </summary>
    Public PointAboveWall1 As Boolean = False
    Public PointAboveWall2 As Boolean = False
    Public effectivemometconection As Double
    ''' <summary>
    ''' Element ids reserved by CreateElements for the springs at free ends; deactivateElements
    ''' writes them.
    ''' </summary>
    Private springId1 As Integer
    Private springId2 As Integer


    Public Sub New(ByVal xo As Double, ByVal yo As Double, ByVal xf As Double, ByVal yf As Double, ByVal E As Double, ByVal A As Double, ByVal I As Double,
                   ByVal wallindex1 As Integer, ByVal wallindex2 As Integer, ByVal geotol As Integer, ByVal wloads() As Double, ByVal selfweight As Double, ByVal effectivemometconection As Double, ByVal Isprestressed() As Boolean, ByVal prestress() As Double, ByVal Swidth As Double, ByVal allowtension As Boolean)


        Me.E = E
        Me.A = A
        Me.I = I

        ' The original order is kept only when xf is strictly greater than xo, so equal x values
        ' also cause a swap. For example, xo=5 and xf=2 become xo=2 and xf=5.
        If xf > xo Then
            Me.xo = Math.Round(xo, geotol)
            Me.yo = Math.Round(yo, geotol)
            Me.xf = Math.Round(xf, geotol)
            Me.yf = Math.Round(yf, geotol)
            Me.wallindex1 = wallindex1
            Me.wallindex2 = wallindex2
        Else
            Me.xo = Math.Round(xf, geotol)
            Me.yo = Math.Round(yf, geotol)
            Me.xf = Math.Round(xo, geotol)
            Me.yf = Math.Round(yo, geotol)
            Me.wallindex1 = wallindex2
            Me.wallindex2 = wallindex1
        End If

        Me.wloads = wloads
        Me.selfweight = selfweight

        ' Computed from the rounded and possibly swapped coordinates.
        L = Math.Sqrt((Me.xo - Me.xf) ^ 2 + (Me.yo - Me.yf) ^ 2)
        Me.effectivemometconection = effectivemometconection

        Me.isprestressed = Isprestressed
        ' Stage prestress is divided by Swidth, so 200 with Swidth 2 gives 100. The stored array
        ' has the same upper bound as the input.
        ReDim Me.prestressForce(prestress.GetUpperBound(0))
        For i = 0 To prestress.GetUpperBound(0)
            prestressForce(i) = prestress(i) / Swidth
        Next

        If allowtension = True Then
            notension = False
        Else
            notension = True
        End If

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
    ''' Compares coordinates at 6 decimals and returns the first matching slab node; when nothing
    ''' matches, only the message box is shown.
    ''' </summary>
    Public Overrides Function getNode(ByVal xo As Double, ByVal yo As Double)
        Dim i As Integer

        For i = 0 To slabnodes.Count - 1
            If Math.Round(slabnodes(i).x, 6) = Math.Round(xo, 6) And Math.Round(slabnodes(i).y, 6) = Math.Round(yo, 6) Then
                getNode = slabnodes(i)
                Exit Function
            End If
        Next
        MsgBox("node not on slab support !!!")
    End Function
    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        Dim idmesh As Integer
        ' Needs meshDensityWall1 from createMeshRefinement. Wall type 0 passes the point to
        ' AdjustSegmentsDuetoSoleNode, type 1 to addSoleNode, and any other type adds nothing.
        If wallindex1 > -1 And PointAboveWall1 = False Then
            If getWalltype(wallindex1, walls, gravitywalls) = 0 Then
                idmesh = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.AdjustSegmentsDuetoSoleNode(idmesh)
            ElseIf getWalltype(wallindex1, walls, gravitywalls) = 1 Then
                idmesh = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.addSoleNode(idmesh)
            End If
        End If
        ' Same handling for the far end, using meshDensityWall2.
        If wallindex2 > -1 And PointAboveWall2 = False Then
            If getWalltype(wallindex2, walls, gravitywalls) = 0 Then
                idmesh = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensityWall2, True)
                mesh.AdjustSegmentsDuetoSoleNode(idmesh)
            ElseIf getWalltype(wallindex2, walls, gravitywalls) = 1 Then
                idmesh = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensityWall2, True)
                mesh.addSoleNode(idmesh)
            End If
        End If
    End Sub
    Public Overrides Sub createMeshRefinement(ByVal Nsegments As Integer, ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        If wallindex1 > -1 Then
            ' The wall's mesh density is converted with CDbl and kept for AddinMesh at this end.
            meshDensityWall1 = CDbl(getWall(wallindex1, walls, gravitywalls).meshdensity)

        End If
        If wallindex2 > -1 Then
            meshDensityWall2 = CDbl(getWall(wallindex2, walls, gravitywalls).meshdensity)

        End If
    End Sub
    Public Overrides Sub CheckForNodesAboveSoil(ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByVal surface As FEsurfaces)
        If wallindex1 > -1 Then
            ' Marks the end and asks its wall to add a complementary node there, so AddinMesh
            ' later skips the point.
            Dim isabovew As Boolean = surface.isabove(xo, yo, 2)
            If isabovew Then
                PointAboveWall1 = True
                getWall(wallindex1, walls, gravitywalls).AddComplementaryNodes(xo, yo)
            End If
        End If
        If wallindex2 > -1 Then
            Dim isabovew As Boolean = surface.isabove(xf, yf, 2)
            If isabovew Then
                PointAboveWall2 = True
                getWall(wallindex2, walls, gravitywalls).AddComplementaryNodes(xf, yf)
            End If
        End If
    End Sub
    Public Overrides Sub addMeshpointOnSlab(ByVal x As Double, ByVal y As Double)
        Dim i As Integer
        ' Matching is done at 7 decimals. Repeated points are dropped, as are points on either
        ' end, because FindAddNodes always makes separate end nodes.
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
        ' The id is 0 here; FindAddNodes creates new nodes with the real ids.
        meshImposedNodes.Add(New FENode(0, x, y, 3))
    End Sub
    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))
        Dim i As Integer
        ' Sorting first makes the chain run outward from the (xo, yo) end.
        SortComNodes()
        If wallindex1 > -1 Then
            ' The wall node is looked up at the same point, but the slab gets its own node, joined
            ' later by activateConnection. The nodes list receives a separate FENode instance with
            ' the same id and coordinates.
            Nodeiwall = getWall(wallindex1, walls, gravitywalls).getWallNode(xo, yo)
            Nodei = New FENode(nodeid, xo, yo, 3)
            nodes.Add(New FENode(nodeid, xo, yo, 3))
            nodeid = nodeid + 1

        Else
            Nodei = New FENode(nodeid, xo, yo, 3)
            nodes.Add(New FENode(nodeid, xo, yo, 3))
            nodeid = nodeid + 1
        End If
        slabnodes.Add(Nodei)

        ' Ids are consecutive along the chain. Starting with nodeid 10 and two intermediate points
        ' gives Nodei 10, intermediates 11 and 12, Nodej 13, and nodeid ends at 14.
        For i = 0 To meshImposedNodes.Count - 1
            slabnodes.Add(New FENode(nodeid, meshImposedNodes(i).x, meshImposedNodes(i).y, 3))
            nodes.Add(New FENode(nodeid, meshImposedNodes(i).x, meshImposedNodes(i).y, 3))
            nodeid = nodeid + 1
        Next

        If wallindex2 > -1 Then
            Nodejwall = getWall(wallindex2, walls, gravitywalls).getWallNode(xf, yf)
            Nodej = New FENode(nodeid, xf, yf, 3)
            nodes.Add(New FENode(nodeid, xf, yf, 3))
            nodeid = nodeid + 1
        Else
            Nodej = New FENode(nodeid, xf, yf, 3)
            nodes.Add(New FENode(nodeid, xf, yf, 3))
            nodeid = nodeid + 1
        End If
        slabnodes.Add(Nodej)

    End Sub

    Sub SortComNodes()

        If meshImposedNodes.Count > 1 Then
            SortBydistanceWithId(xo, yo, meshImposedNodes)
        End If

    End Sub
    ''' <summary>
    ''' Insertion sort by Euclidean distance from (xo, yo) on copied nodes; the ByRef list is then
    ''' replaced by the sorted copy. For example, distances 5, 2, 3 end up as 2, 3, 5.
    ''' </summary>
    Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of FENode))
        Dim i As Integer

        Dim k As Integer
        Dim outlist As New List(Of FENode)
        For i = 0 To nodelist.Count - 1
            outlist.Add(New FENode(nodelist(i).id, nodelist(i).x, nodelist(i).y, 3))
        Next

        For i = 1 To outlist.Count - 1
            Dim DIST As Double
            DIST = Math.Sqrt((outlist(i).y - yo) ^ 2 + (outlist(i).x - xo) ^ 2)
            Dim idg As Integer = outlist(i).id
            Dim dxg As Double = outlist(i).x
            Dim dyg As Double = outlist(i).y
            k = i - 1
            Do While k >= 0
                Dim DISTtobeComp As Double
                DISTtobeComp = Math.Sqrt((outlist(k).y - yo) ^ 2 + (outlist(k).x - xo) ^ 2)
                ' Using <= stops the shift at equal distances, so tied nodes keep their original
                ' relative order.
                If DISTtobeComp <= DIST Then Exit Do
                outlist(k + 1).y = outlist(k).y
                outlist(k + 1).id = outlist(k).id
                outlist(k + 1).x = outlist(k).x
                k = k - 1
            Loop
            outlist(k + 1).y = dyg
            outlist(k + 1).x = dxg
            outlist(k + 1).id = idg
        Next i
        nodelist = outlist
    End Sub
    ''' <summary>
    ''' Each segment gets a beam and then a truss with consecutive ids. With 3 slab nodes and eleid
    ''' 100 that gives beam 100, truss 101, beam 102, truss 103. A free first end then reserves 104.
    ''' </summary>
    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        Dim i As Integer
        For i = 0 To slabnodes.Count - 2

            ' The beam is given A scaled by 10^-4, while the truss on the same nodes is given A
            ' unscaled.
            slabelements.Add(New FEbeam(eleid, slabnodes(i).id, slabnodes(i + 1).id, E, A * 10 ^ -4, Me.I))
            eleid = eleid + 1
            Strutelements.Add(New FETruss(eleid, slabnodes(i).id, slabnodes(i + 1).id, E, A, notension))
            eleid = eleid + 1
        Next
        If wallindex1 = -1 Then
            springId1 = eleid
            eleid = eleid + 1

        End If
        If wallindex2 = -1 Then
            springId2 = eleid
            eleid = eleid + 1

        End If
    End Sub
    ''' <summary>
    ''' Writes the beam and truss of each segment in turn, which relies on both lists having equal
    ''' length. A spring line follows for each free end, with stiffness 1000*E*A at that end's node.
    ''' </summary>
    Public Overrides Sub record(ByVal outputFile As IO.StreamWriter)
        Dim i As Integer

        For i = 0 To slabelements.Count - 1
            slabelements(i).Record(outputFile)
            Strutelements(i).record(outputFile)
        Next
        If wallindex1 = -1 Then
            outputFile.WriteLine("ElastoplasticSpring2D " & Nodei.id & " " & 1000 * E * A & " " & 1000 * E * A & " 0.01 0 0 0")

        End If
        If wallindex2 = -1 Then
            outputFile.WriteLine("ElastoplasticSpring2D " & Nodej.id & " " & 1000 * E * A & " " & 1000 * E * A & " 0.01 0 0 0")

        End If


    End Sub
    ''' <summary>
    ''' Deactivates the same elements in the same segment order, then the reserved spring ids.
    ''' </summary>
    Public Overrides Sub deactivateElements(ByVal outputfile As IO.StreamWriter)
        Dim i As Integer
        For i = 0 To slabelements.Count - 1
            slabelements(i).deactivate(outputfile)
            Strutelements(i).deactivate(outputfile)
        Next

        If wallindex1 = -1 Then
            outputfile.WriteLine("EleDeactivate " & springId1)

        End If
        If wallindex2 = -1 Then
            outputfile.WriteLine("EleDeactivate " & springId2)

        End If

    End Sub
    Public Overrides Sub activateElements(ByVal outputfile As IO.StreamWriter, ByVal stg As Integer)
        Dim i As Integer
        ' Writes a load line only when the stage total is nonzero, using the same value at both
        ' ends. For example, wload 5 and selfweight 2 give "trapezoidload id 7 7 0 0".
        If (wloads(stg) + selfweight = 0) = False Then
            For i = 0 To slabelements.Count - 1
                Dim EleId As Integer = slabelements(i).eleid
                outputfile.WriteLine("trapezoidload " & EleId & " " & (wloads(stg) + selfweight) & " " & (wloads(stg) + selfweight) & " " & 0 & " " & 0)
            Next

        End If
        ' Every truss in the chain gets the same per-width prestress for this stage.
        If isprestressed(stg) = True Then
            For i = 0 To Strutelements.Count - 1
                outputfile.WriteLine("DefinePrestress " & Strutelements(i).eleid & " " & prestressForce(stg))
            Next
        End If
    End Sub
    Public Sub activateConnection(ByVal outputfile As IO.StreamWriter, ByVal stg As Integer)
        ' Only wall-connected ends are tied; the last argument is 2 when effectivemometconection
        ' is zero and 3 otherwise.
        If Not wallindex1 = -1 Then
            If effectivemometconection = 0 Then
                outputfile.WriteLine("equalDof " & Nodeiwall.id & " " & Nodei.id & " " & 2)
            Else
                outputfile.WriteLine("equalDof " & Nodeiwall.id & " " & Nodei.id & " " & 3)

            End If
        End If
        If Not wallindex2 = -1 Then
            If effectivemometconection = 0 Then
                outputfile.WriteLine("equalDof " & Nodejwall.id & " " & Nodej.id & " " & 2)
            Else
                outputfile.WriteLine("equalDof " & Nodejwall.id & " " & Nodej.id & " " & 3)
            End If
        End If
    End Sub
    Public Overrides Sub recordStage(ByVal outputFile As IO.StreamWriter, ByVal stg As Integer)
        Dim i As Integer

        ' active comes from the base class. An inactive support removes its elements and every
        ' slab node; an active one writes loads, prestress and wall ties.
        If active = False Then
            deactivateElements(outputFile)
            For i = 0 To slabnodes.Count - 1
                outputFile.WriteLine("NodeDeactivate " & slabnodes(i).id)
            Next
        Else
            activateElements(outputFile, stg)
            activateConnection(outputFile, stg)
        End If

    End Sub
    Public Overrides Sub importDisp(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As IO.StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)
        Dim i As Integer
        Dim split() As String
        ' slabelements.Count + 1 equals slabnodes.Count, giving one result slot per node.
        support.FEMres(stg).redimOriginalResults(slabelements.Count + 1)
        ' Stage load per unit length multiplied by support.S.
        support.FEMres(stg).wo = (wloads(stg) + selfweight) * support.S
        For i = 0 To slabnodes.Count - 1
            support.FEMres(stg).x_fem(i) = slabnodes(i).x
            support.FEMres(stg).z_fem(i) = slabnodes(i).y
        Next
        support.FEMres(stg).calcLiOriginal()
        For i = 0 To slabnodes.Count - 1
            ' One line per slab node in chain order: fields 0, 1, 2 give horizontal displacement,
            ' vertical displacement and rotation. convLD scales only the translations, and the
            ' vertical value has its sign flipped.
            split = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
            ' Stage 0 without reset stores values as read. With a reset, the line is still
            ' consumed but zeros are stored. Any later stage adds to stage stg-1, which must
            ' already be filled.
            If stg = 0 And resetdisps = False Then
                support.FEMres(stg).dx_fem(i) = convLD * CDbl(split(0))
                support.FEMres(stg).dz_fem(i) = -convLD * CDbl(split(1))
                support.FEMres(stg).ry_fem(i) = CDbl(split(2))
            ElseIf resetdisps = True Then
                support.FEMres(stg).dx_fem(i) = 0 * convLD * CDbl(split(0))
                support.FEMres(stg).dz_fem(i) = 0 * -convLD * CDbl(split(1))
                support.FEMres(stg).ry_fem(i) = 0 * CDbl(split(2))
            Else
                support.FEMres(stg).dx_fem(i) = support.FEMres(stg - 1).dx_fem(i) + convLD * CDbl(split(0))
                support.FEMres(stg).dz_fem(i) = support.FEMres(stg - 1).dz_fem(i) - convLD * CDbl(split(1))
                support.FEMres(stg).ry_fem(i) = support.FEMres(stg - 1).ry_fem(i) + CDbl(split(2))
            End If
        Next

    End Sub
    ''' <summary>
    ''' Reads two lines per segment, beam then truss, in the same order record wrote them. A line
    ''' whose second field is not numeric leaves that segment's values unchanged.
    ''' </summary>
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As IO.StreamReader)
        Dim i As Integer
        Dim split() As String
        For i = 0 To slabelements.Count - 1
            split = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
            If IsNumeric(split(1)) Then
                ' Beam fields 2 and 3 are the start shear and moment; fields 5 and 6 are the end
                ' ones. All are scaled by support.S, with the signs applied as shown.
                support.FEMres(stg).Mt_fem(i) = -CDbl(split(3)) * support.S
                support.FEMres(stg).Qt_fem(i) = CDbl(split(2)) * support.S
                support.FEMres(stg).Mb_fem(i + 1) = CDbl(split(6)) * support.S
                support.FEMres(stg).Qb_fem(i + 1) = -CDbl(split(5)) * support.S
                ' The first segment gives the left-end reactions, and the last segment gives the
                ' right-end ones.
                If i = 0 Then
                    support.VL(stg) = CDbl(split(2)) * support.S
                    support.ML(stg) = CDbl(split(3)) * support.S
                End If

                If i = slabelements.Count - 1 Then
                    support.VR(stg) = -CDbl(split(5)) * support.S
                    support.MR(stg) = -CDbl(split(6)) * support.S
                End If
            End If
            split = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
            If IsNumeric(split(1)) Then
                ' Truss field 1 is the axial force, stored at both the start and end positions of
                ' the segment.
                support.FEMres(stg).Nt_fem(i) = CDbl(split(1)) * support.S
                support.FEMres(stg).Nb_fem(i + 1) = CDbl(split(1)) * support.S
                If i = 0 Then
                    ' The first segment's axial force is copied to both Fx and FxST.
                    support.Fx(stg) = CDbl(split(1)) * support.S
                    support.FxST(stg) = support.Fx(stg)
                End If

                If i = slabelements.Count - 1 Then
                    support.FxEND(stg) = -CDbl(split(1)) * support.S
                End If
            End If
        Next
        ' The dense results are built only after every segment's end values are filled.
        support.FEMres(stg).calculateDenseResults(10)
        ' Spring result lines are read and discarded, so the reader stays aligned with the order
        ' record wrote.
        If wallindex1 = -1 Then
            split = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
        End If
        If wallindex2 = -1 Then
            split = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
        End If


    End Sub
End Class
End Namespace
