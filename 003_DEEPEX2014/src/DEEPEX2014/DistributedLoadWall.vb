' Turns a surcharge that acts along a wall at a fixed x into mesh geometry and per-stage load
' commands for a finite-element input file. CheckForNodesAboveSoil marks, for each stage, which of
' the two load end points lie above the soil surface and passes those points to the owning wall.
' AddinMesh reads those marks to decide which wall points and segments to add, so the check must
' run first. During output, recordStage checks the active flag and the stage's IsActive entry,
' then calls activateLoad, which writes trapezoidal loads on beam-type wall elements or hands off
' to activateLoadGravitywall for tractions on triangle edges.
Imports System.IO

Namespace DEEPEX2014
    Friend Class DistributedLoadWall

        'Inputs Being Passed 
        Public PointLoad As Boolean = False
        Public Onwall As Boolean = True
        Public wallxcoord As Double
        ''' <summary>
        ''' Checked by recordStage; while False, no load lines are written for any stage.
        ''' </summary>
        Public active As Boolean = False
        ''' <summary>
        ''' Mesh size given to every wall point added in AddinMesh; it is not assigned anywhere in
        ''' this class.
        ''' </summary>
        Public meshDensityWall As Double
        Public surc As Surcharge
        ''' <summary>
        ''' One flag per stage, indexed like the second dimension of surc.z, for the end at z(0,k);
        ''' only CheckForNodesAboveSoil sets it, and only ever to True.
        ''' </summary>
        Public pointabovewall1() As Boolean
        Public pointabovewall2() As Boolean

        ''' <summary>
        ''' Both parameters are untyped, so they bind late; the flags are sized to the stage count
        ''' and start cleared.
        ''' </summary>
        Sub New(ByRef surc, ByVal wallxcoord)
            Me.surc = surc
            Me.wallxcoord = wallxcoord
            ReDim pointabovewall1(surc.Z.GetUpperBound(1))
            ReDim pointabovewall2(surc.Z.GetUpperBound(1))
            For i As Integer = 0 To surc.Z.GetUpperBound(1)
                pointabovewall1(i) = False
                pointabovewall2(i) = False
            Next
        End Sub

        ''' <summary>
        ''' Builds a factored copy in which stage i's loads are multiplied by LF(Min(i, groupsize)),
        ''' so stages past the end of LF reuse its last factor. For example, with LF = {1.0, 1.5}
        ''' and four stages, groupsize = 1, stage 0 gets 1.0 and stages 1 to 3 get 1.5. LF needs at
        ''' least one entry, since an empty list makes j = -1.
        ''' </summary>
        Sub New(ByVal surc As Surcharge, ByRef wallxcoord As Double, ByRef LF As List(Of Double))
            Dim i, j As Integer
            surc.Copy(Me.surc)
            Dim groupsize As Integer = Math.Min(LF.Count - 1, surc.IsActive.GetUpperBound(0))
            For i = 0 To surc.IsActive.GetUpperBound(0)
                j = Math.Min(groupsize, i)
                Me.surc.MultiplyLoads(LF(j), i)
            Next
            Me.wallxcoord = wallxcoord
            ReDim pointabovewall1(surc.z.GetUpperBound(1))
            ReDim pointabovewall2(surc.z.GetUpperBound(1))
            For i = 0 To surc.z.GetUpperBound(1)
                pointabovewall1(i) = False
                pointabovewall2(i) = False
            Next
        End Sub

        ''' <summary>
        ''' Returns the key that getWall matches against WallIndex.
        ''' </summary>
        Function getwallindex()
            Return surc.WallIndex
        End Function

        ''' <summary>
        ''' Called once the above-soil flags are set. For each stage it adds a segment when both
        ''' ends are below the surface, or a single point plus AdjustSegmentsDuetoSoleNode when one
        ''' end is. When both ends are above the surface, it adds nothing.
        ''' </summary>
        Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensitysOIL As Double, ByRef stagesurfaces As List(Of FEsurfaces))
            Dim id1, id2 As Integer
            Dim k As Integer
            For k = 0 To surc.z.GetUpperBound(1)
                ' Points come from CheckIfExistingElseNewPoint, so an end shared with an earlier
                ' stage or wall point reuses that point's id.
                If Not pointabovewall1(k) And Not pointabovewall2(k) Then
                    id1 = mesh.CheckIfExistingElseNewPoint(wallxcoord, surc.z(0, k), meshDensityWall, True)
                    id2 = mesh.CheckIfExistingElseNewPoint(wallxcoord, surc.z(1, k), meshDensityWall, True)
                    mesh.addsegment(New MeshSegment(mesh.points(id1), mesh.points(id2)))
                ElseIf Not pointabovewall1(k) Then
                    id1 = mesh.CheckIfExistingElseNewPoint(wallxcoord, surc.z(0, k), meshDensityWall, True)
                    mesh.AdjustSegmentsDuetoSoleNode(id1)
                ElseIf Not pointabovewall2(k) Then
                    id2 = mesh.CheckIfExistingElseNewPoint(wallxcoord, surc.z(1, k), meshDensityWall, True)
                    mesh.AdjustSegmentsDuetoSoleNode(id2)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Must run before AddinMesh. Each end above the surface is flagged and also given to the
        ''' owning wall as a complementary node, so that wall carries the point instead of this
        ''' load.
        ''' </summary>
        Sub CheckForNodesAboveSoil(ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByVal surface As FEsurfaces)
            Dim k As Integer
            For k = 0 To surc.z.GetUpperBound(1)
                If surface.isabove(wallxcoord, surc.z(0, k)) Then
                    pointabovewall1(k) = True
                    Call getWall(surc.WallIndex, walls, gravitywalls).AddComplementaryNodes(wallxcoord, surc.z(0, k))
                End If
                If surface.isabove(wallxcoord, surc.z(1, k)) Then
                    pointabovewall2(k) = True
                    Call getWall(surc.WallIndex, walls, gravitywalls).AddComplementaryNodes(wallxcoord, surc.z(1, k))
                End If
            Next
        End Sub

        Sub addMeshField(ByRef mesh As meshGMSH, ByVal lsoil As Double)
        End Sub

        ''' <summary>
        ''' The factor scales every written load value; stg selects both the stage column of the
        ''' surcharge arrays and the IsActive entry.
        ''' </summary>
        Sub recordStage(ByVal factor, ByVal walls, ByVal gravitywalls, ByVal gwid, ByVal fewid, ByVal outputFile, ByVal stg)
            If active And surc.IsActive(stg) Then activateLoad(factor, walls, gravitywalls, gwid, fewid, outputFile, stg)
        End Sub

        Sub activateLoad(ByVal factor, ByVal walls, ByVal gravitywalls, ByVal gwid, ByVal fewid, ByVal outputFile, ByVal stg)
            ' A non-negative gravity wall index wins and fewid is ignored; when both indices are
            ' negative, nothing is written.
            If gwid >= 0 Then activateLoadGravitywall(factor, gravitywalls(gwid), outputFile, stg) : Exit Sub
            If fewid >= 0 Then
                Dim zleft, zright, qleft, qright, qleftx, qrightx As Double
                Dim zlength, horlength, horlength2 As Double
                ' Ordering the ends lets the range test work whichever end is higher.
                zleft = Math.Min(surc.z(0, stg), surc.z(1, stg))
                zright = Math.Max(surc.z(0, stg), surc.z(1, stg))
                ' A wall without sub-elements is one chain of nodes whose segment i-1 to i is
                ' Elements(i-1).
                If walls(fewid).HasWallElements = False Then
                    For i As Integer = 1 To walls(fewid).wallNodes.Count - 1
                        ' A segment is loaded only when both of its nodes fall inside the loaded
                        ' range, so a segment that straddles an end of the load gets nothing.
                        If walls(fewid).wallNodes(i - 1).y >= zleft And walls(fewid).wallNodes(i - 1).y <= zright Then
                            If walls(fewid).wallNodes(i).y >= zleft And walls(fewid).wallNodes(i).y <= zright Then
                                ' The square root of a square is the absolute value. Loads are
                                ' interpolated by distance from end 0: with z0 = 0, z1 = 10, Qz0 =
                                ' 5, Qz1 = 15 and a node at y = 4, the value is factor*(0.4*10 +
                                ' 5) = 9*factor.
                                zlength = Math.Sqrt((surc.z(1, stg) - surc.z(0, stg)) ^ 2)
                                horlength = Math.Sqrt((walls(fewid).wallNodes(i - 1).y - surc.z(0, stg)) ^ 2)
                                horlength2 = Math.Sqrt((walls(fewid).wallNodes(i).y - surc.z(0, stg)) ^ 2)
                                qleft = factor * ((horlength / zlength) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                qright = factor * ((horlength2 / zlength) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                qleftx = factor * ((horlength / zlength) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                qrightx = factor * ((horlength2 / zlength) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                ' Line layout is element id, the two horizontal values negated,
                                ' then the two vertical values.
                                outputFile.WriteLine("trapezoidload " & walls(fewid).Elements(i - 1).eleid & " " & -qleftx & " " & -qrightx & " " & qleft & " " & qright)
                            End If
                        End If
                    Next
                Else
                    ' With sub-elements, the base node chain is loaded first, and then each
                    ' sub-element's own node chain with its own element ids.
                    For i As Integer = 1 To walls(fewid).BaseWallNodes.Count - 1
                        If walls(fewid).BaseWallNodes(i - 1).y >= zleft And walls(fewid).BaseWallNodes(i - 1).y <= zright Then
                            If walls(fewid).BaseWallNodes(i).y >= zleft And walls(fewid).BaseWallNodes(i).y <= zright Then
                                zlength = Math.Sqrt((surc.z(1, stg) - surc.z(0, stg)) ^ 2)
                                horlength = Math.Sqrt((walls(fewid).BaseWallNodes(i - 1).y - surc.z(0, stg)) ^ 2)
                                horlength2 = Math.Sqrt((walls(fewid).BaseWallNodes(i).y - surc.z(0, stg)) ^ 2)
                                qleft = factor * ((horlength / zlength) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                qright = factor * ((horlength2 / zlength) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                qleftx = factor * ((horlength / zlength) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                qrightx = factor * ((horlength2 / zlength) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                outputFile.WriteLine("trapezoidload " & walls(fewid).Elements(i - 1).eleid & " " & -qleftx & " " & -qrightx & " " & qleft & " " & qright)
                            End If
                        End If
                    Next
                    For j As Integer = 0 To walls(fewid).wallelements.count - 1
                        For i As Integer = 1 To walls(fewid).wallelements(j).WallNodes.Count - 1
                            If walls(fewid).wallelements(j).WallNodes(i - 1).y >= zleft And walls(fewid).wallelements(j).WallNodes(i - 1).y <= zright Then
                                If walls(fewid).wallelements(j).WallNodes(i).y >= zleft And walls(fewid).wallelements(j).WallNodes(i).y <= zright Then
                                    zlength = Math.Sqrt((surc.z(1, stg) - surc.z(0, stg)) ^ 2)
                                    horlength = Math.Sqrt((walls(fewid).wallelements(j).WallNodes(i - 1).y - surc.z(0, stg)) ^ 2)
                                    horlength2 = Math.Sqrt((walls(fewid).wallelements(j).WallNodes(i).y - surc.z(0, stg)) ^ 2)
                                    qleft = factor * ((horlength / zlength) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                    qright = factor * ((horlength2 / zlength) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                    qleftx = factor * ((horlength / zlength) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                    qrightx = factor * ((horlength2 / zlength) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                    outputFile.WriteLine("trapezoidload " & walls(fewid).wallelements(j).Elements(i - 1).eleid & " " & -qleftx & " " & -qrightx & " " & qleft & " " & qright)
                                End If
                            End If
                        Next
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Each triangle edge index maps through vertex to its other end: edge 0 runs from node 0
        ''' to 2, edge 1 from node 1 to 0, and edge 2 from node 2 to 1.
        ''' </summary>
        Sub activateLoadGravitywall(ByVal factor As Double, ByVal gravitywall As FEgravityWall, ByVal outputFile As StreamWriter, ByVal stg As Integer)
            Dim vertex As Object = {2, 0, 1}
            Dim node1x, node2x, node1y, node2y, walloffset, wallslope, lh1, lh2, lz, tz1, tz2, tx1, tx2 As Double
            Dim verticalwall As Boolean
            Dim slope, offset As Double
            'length as to calculate t from qx and qz
            lz = Math.Sqrt((surc.x(1) - surc.x(0)) ^ 2 + (surc.z(1, stg) - surc.z(0, stg)) ^ 2)
            verticalwall = False
            ' A vertical load line has an infinite slope, so it is matched by x position instead
            ' of by slope and offset.
            If surc.x(1) = surc.x(0) Then verticalwall = True

            ' For a vertical line this division by zero gives a non-finite Double without raising
            ' an error; slope and offset are only read in the non-vertical branch.
            slope = (surc.z(1, stg) - surc.z(0, stg)) / (surc.x(1) - surc.x(0))
            offset = surc.z(0, stg) - ((surc.z(1, stg) - surc.z(0, stg)) / (surc.x(1) - surc.x(0))) * surc.x(0)
            ' Holds edges already loaded in this call, so an edge shared by two triangles gets its
            ' traction only once.
            Dim checklist As New List(Of MeshSegment)
            For i As Integer = 0 To gravitywall.wallElements.Count - 1
                For index As Integer = 0 To 2
                    'lastnode or ending node is first node
                    'next time startnode is first node
                    node1x = gravitywall.wallElements(i).getNode(index).X
                    node2x = gravitywall.wallElements(i).getNode(vertex(index)).X
                    node1y = gravitywall.wallElements(i).getNode(index).Y
                    node2y = gravitywall.wallElements(i).getNode(vertex(index)).Y
                    ' A vertical edge gives a non-finite slope here, which never matches in the
                    ' non-vertical branch.
                    wallslope = (node2y - node1y) / (node2x - node1x)
                    walloffset = node1y - (node2y - node1y) / (node2x - node1x) * node1x
                    If verticalwall Then
                        ' Both edge ends must sit on the load line's x within 1e-5, and the edge's
                        ' y span must lie inside the load's z span.
                        If ((Math.Abs(node1x - surc.x(0)) <= 10 ^ -5) And (Math.Abs(node2x - surc.x(0)) <= 10 ^ -5)) Then
                            If Math.Min(node1y, node2y) - Math.Min(surc.z(0, stg), surc.z(1, stg)) >= -10 ^ -5 And Math.Max(node1y, node2y) - Math.Max(surc.z(0, stg), surc.z(1, stg)) <= 10 ^ -5 Then
                                ' checkreoccurance returns True when the edge has not been seen
                                ' yet.
                                If checkreoccurance(node1x, node1y, node2x, node2y, checklist) Then
                                    ' Distances are measured from the load's start point (x(0),
                                    ' z(0,stg)), which sets where each edge end falls on the
                                    ' linear load.
                                    lh1 = Math.Sqrt((node1x - surc.x(0)) ^ 2 + (node1y - surc.z(0, stg)) ^ 2)
                                    lh2 = Math.Sqrt((node2x - surc.x(0)) ^ 2 + (node2y - surc.z(0, stg)) ^ 2)
                                    tz1 = factor * ((lh1 / lz) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                    tz2 = factor * ((lh2 / lz) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                    tx1 = factor * ((lh1 / lz) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                    tx2 = factor * ((lh2 / lz) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                    ' The line holds six horizontal values followed by six
                                    ' vertical values, which are negated. The edge's pair of
                                    ' values goes in slot 2 for edge 0, slot 1 for edge 1 and slot
                                    ' 3 for edge 2, with end order reversed for edges 1 and 2.
                                    If index = 0 Then
                                        outputFile.WriteLine("Traction " & gravitywall.wallElements(i).eleId & " 0 0 " & tx1 & " " & tx2 & " 0 0 " & " 0 0 " & -tz1 & " " & -tz2 & " 0 0 ")
                                    ElseIf index = 1 Then
                                        outputFile.WriteLine("Traction " & gravitywall.wallElements(i).eleId & " " & tx2 & " " & tx1 & " 0 0 0 0 " & -tz2 & " " & -tz1 & " 0 0 0 0 ")
                                    Else
                                        outputFile.WriteLine("Traction " & gravitywall.wallElements(i).eleId & " 0 0 0 0 " & tx2 & " " & tx1 & " 0 0 0 0 " & -tz2 & " " & -tz1)
                                    End If
                                    checklist.Add(New MeshSegment(New MeshNode(0, node1x, node1y, 0), New MeshNode(0, node2x, node2y, 0)))
                                    ' Leaves the edge loop, so at most one edge of each triangle
                                    ' is loaded.
                                    Exit For
                                End If
                            End If
                        End If
                    Else
                        ' An edge matches when its line agrees with the load line in slope and
                        ' offset within 1e-5 and its x and y spans lie inside the load's spans.
                        If Math.Abs(wallslope - slope) <= 10 ^ -5 And Math.Abs(walloffset - offset) <= 10 ^ -5 Then
                            If Math.Min(node1x, node2x) - Math.Min(surc.x(0), surc.x(1)) >= -10 ^ -5 And Math.Max(node1x, node2x) - Math.Max(surc.x(0), surc.x(1)) <= 10 ^ -5 Then
                                If Math.Min(node1y, node2y) - Math.Min(surc.z(0, stg), surc.z(1, stg)) >= -10 ^ -5 And Math.Max(node1y, node2y) - Math.Max(surc.z(0, stg), surc.z(1, stg)) <= 10 ^ -5 Then
                                    If checkreoccurance(node1x, node1y, node2x, node2y, checklist) Then
                                        lh1 = Math.Sqrt((node1x - surc.x(0)) ^ 2 + (node1y - surc.z(0, stg)) ^ 2)
                                        lh2 = Math.Sqrt((node2x - surc.x(0)) ^ 2 + (node2y - surc.z(0, stg)) ^ 2)
                                        tz1 = factor * ((lh1 / lz) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                        tz2 = factor * ((lh2 / lz) * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                        tx1 = factor * ((lh1 / lz) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                        tx2 = factor * ((lh2 / lz) * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                        If index = 0 Then
                                            ' This branch identifies the element by its one-based
                                            ' position in wallElements rather than by eleId.
                                            outputFile.WriteLine("Traction " & i + 1 & " 0 0 " & tx1 & " " & tx2 & " 0 0 " & " 0 0 " & -tz1 & " " & -tz2 & " 0 0 ")
                                        ElseIf index = 1 Then
                                            outputFile.WriteLine("Traction " & i + 1 & " " & tx2 & " " & tx1 & " 0 0 0 0 " & -tz2 & " " & -tz1 & " 0 0 0 0 ")
                                        Else
                                            outputFile.WriteLine("Traction " & i + 1 & " 0 0 0 0 " & tx2 & " " & tx1 & " 0 0 0 0 " & -tz2 & " " & -tz1)
                                        End If
                                        checklist.Add(New MeshSegment(New MeshNode(0, node1x, node1y, 0), New MeshNode(0, node2x, node2y, 0)))
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next index
            Next

        End Sub

        ''' <summary>
        ''' Returns True only when no stored segment has the same x and y extents. Values are
        ''' compared with exact equality, and endpoint order does not matter.
        ''' </summary>
        Function checkreoccurance(x1 As Double, y1 As Double, x2 As Double, y2 As Double, ByRef list As List(Of MeshSegment))
            Dim reoccuring As Boolean = True
            For i As Integer = 0 To list.Count - 1
                If Math.Min(x1, x2) = Math.Min(list(i).n1.x, list(i).n2.x) And Math.Max(x1, x2) = Math.Max(list(i).n1.x, list(i).n2.x) Then
                    If Math.Min(y1, y2) = Math.Min(list(i).n1.y, list(i).n2.y) And Math.Max(y1, y2) = Math.Max(list(i).n1.y, list(i).n2.y) Then
                        reoccuring = False
                        Exit For
                    End If
                End If
            Next
            Return reoccuring
        End Function

        ''' <summary>
        ''' Searches FE walls before gravity walls and returns the first wall whose index matches.
        ''' </summary>
        Function getWall(ByRef wallindex As Integer, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
            For i As Integer = 0 To walls.Count - 1
                If walls(i).WallIndex = wallindex Then Return walls(i)
            Next
            For i As Integer = 0 To gravitywalls.Count - 1
                If gravitywalls(i).wallindex = wallindex Then Return gravitywalls(i)
            Next
            ' When no wall matches, the user sees a message box and the function returns 0 instead
            ' of a wall.
            MsgBox("error on wall/gravity wall selection.")
            Return 0
        End Function
    End Class
End Namespace
