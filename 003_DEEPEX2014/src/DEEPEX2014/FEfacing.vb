' Models a beam facing in a finite element model, built from a polyline of geometry points. The
' points go to the mesher as fixed segments. After meshing, FindAddNodes picks the two-DOF soil
' nodes lying on the polyline and creates a coincident three-DOF wall node, with a new id, for
' each one; these are appended to the shared node list. CreateElements then joins consecutive wall
' nodes with beams using E, A and I. At each stage, recordStage either ties each wall node to its
' soil node by index or writes deactivation lines for every wall node and beam.
Imports System.IO
Namespace DEEPEX2014
Public Class FEfacing
    Public Active As Boolean
    Public FacingIndex As Integer

    ' insert Nodes Geo PT

    Public GeoNodes As New List(Of FENode)
    ''' <summary>
    ''' Soil nodes found on the polyline; entry i lies at the same point as wallNodes entry i, and
    ''' recordinterface relies on that pairing by index.
    ''' </summary>
    Public ContactSoil As New List(Of FENode)
    Public wallNodes As New List(Of FENode)
    ''' <summary>
    ''' Beams join consecutive wallNodes, so the order of wallNodes is the beam connectivity.
    ''' </summary>
    Public Elements As New List(Of FEbeam)
    Public E As Double
    Public A As Double
    Public I As Double
     public meshdensity As Double
    ''' <summary>
    ''' sur is late-bound; its PT array is copied in order, and that order defines the segments used
    ''' by InWall, AddinMesh and getNodesIdLine.
    ''' </summary>
    Sub New(sur, E, A, I, Facingindex, tolgeo)

        GeoNodes.Clear()
        Dim k As Integer
        Dim x As Double
        Dim y As Double

        For k = 0 To sur.PT.GetUpperBound(0)

            x = sur.PT(k).X
            y = sur.PT(k).Y
            GeoNodes.Add(New FENode(0, x, y, 0))

        Next


        Me.FacingIndex = Facingindex
        Me.E = E
        Me.A = A
        Me.I = I


    End Sub

    
    Friend Function InWall(ByRef x As Double, ByRef y As Double) As Boolean
        Dim i As Integer
        For i = 0 To GeoNodes.Count - 2
            ' The y-range test only matches a segment whose point i is at or above point i+1, both
            ' rounded to 5 decimals. For example, with points (0,10) then (0,0), y = 5 is tested
            ' against that segment, but with the points in reverse order it is never tested.
            If Math.Round(y, 5) <= Math.Round(GeoNodes.Item(i).y, 5) And Math.Round(y, 5) >= Math.Round(GeoNodes.Item(i + 1).y, 5) Then '
                ' Residual of the segment's line equation at (x, y); within 0.00001 counts as on
                ' the facing. A vertical segment has no slope, so there x itself is compared.
                If (GeoNodes.Item(i + 1).x = GeoNodes.Item(i).x AndAlso Math.Abs(x - GeoNodes.Item(i + 1).x) <= 0.00001) OrElse Math.Abs(((GeoNodes.Item(i + 1).y - GeoNodes.Item(i).y) / (GeoNodes.Item(i + 1).x - GeoNodes.Item(i).x) * (x - GeoNodes.Item(i + 1).x) - (y - GeoNodes.Item(i + 1).y))) <= 0.00001 Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Coordinates match when equal to 6 decimals, and the first match is returned. If none
    ''' matches, a message box is shown and the function returns Nothing.
    ''' </summary>
    Function getWallNode(ByRef xo As Double, ByRef yo As Double)
        Dim i As Integer
        For i = 0 To wallNodes.Count - 1
            If Math.Round(wallNodes.Item(i).x, 6) = Math.Round(xo, 6) And Math.Round(wallNodes.Item(i).y, 6) = Math.Round(yo, 6) Then
                
                Return wallNodes.Item(i)

            End If
        Next
        MsgBox("node x:" & xo & " y:" & yo & " not on concrete facing!")
    End Function


    Friend Sub AddinMesh(ByRef mesh As meshGMSH)
        Dim x As Integer
        Dim i As Integer

        ' Each pass adds one segment from point i to point i+1, so n geometry points give n-1
        ' segments. The values returned by CheckIfExistingElseNewPoint are used as indexes into
        ' mesh.points.
        For i = 0 To GeoNodes.Count - 2

            Dim J As Integer = mesh.CheckIfExistingElseNewPoint(GeoNodes.Item(i).x, GeoNodes.Item(i).y,meshdensity , True)

            x = mesh.CheckIfExistingElseNewPoint(GeoNodes.Item(i + 1).x, GeoNodes.Item(i + 1).y, meshdensity, True)
            mesh.addsegment(New MeshSegment(mesh.points(J), mesh.points(x)))

        Next

    End Sub
    ''' <summary>
    ''' getNodesIdLine must run first, because CreateNodes builds one wall node for each ContactSoil
    ''' entry. nodeid is advanced ByRef so the caller's next id follows the new nodes.
    ''' </summary>
    Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall))


        ContactSoil.Clear()
        ContactSoil = getNodesIdLine(Nodes)

        CreateNodes(nodeid, Nodes)
    End Sub

    Public Sub CreateNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode))
        Dim i As Integer

        For i = 0 To ContactSoil.Count - 1
            ' Two separate objects are made with the same new id and 3 as the last argument: one
            ' for the facing list and one for the global list. The soil node keeps its own id.
            wallNodes.Add(New FENode(nodeid, ContactSoil.Item(i).x, ContactSoil.Item(i).y, 3))
            Nodes.Add(New FENode(nodeid, ContactSoil.Item(i).x, ContactSoil.Item(i).y, 3))
            nodeid += 1

        Next
    End Sub

    ''' <summary>
    ''' n wall nodes give n-1 beams, with ids counting up from eleid, which is advanced ByRef.
    ''' </summary>
    Friend Sub CreateElements(ByRef eleid As Integer)
        Dim n As Integer
        For n = 0 To wallNodes.Count - 2
            Elements.Add(New FEbeam(eleid, wallNodes.Item(n).id, wallNodes.Item(n + 1).id,
                                    E, A, I))
            eleid += 1
        Next


    End Sub

    ''' <summary>
    ''' Insertion sort of copies by distance from (xo, yo). For example, nodes at distances 3, 1 and
    ''' 2 end up ordered 1, 2, 3.
    ''' </summary>
    Public Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of FENode))
        Dim i As Integer
        Dim cdistance As Double
        Dim cid As Integer
        Dim cx As Double
        Dim cy As Double
        Dim newlist As New List(Of FENode)
        'first put node of list in a copy list
        For i = 0 To nodelist.Count - 1
            newlist.Add(New FENode(nodelist.Item(i).id, nodelist.Item(i).x, nodelist.Item(i).y, 3))

        Next


        For j = 1 To newlist.Count - 1
            cdistance = Math.Sqrt((newlist.Item(j).y - yo) ^ 2 + (newlist.Item(j).x - xo) ^ 2)
            cid = newlist.Item(j).id
            cx = newlist.Item(j).x
            cy = newlist.Item(j).y
            i = j - 1


            While i >= 0
                ' Using <= stops the shift on equal distances, so nodes at the same distance keep
                ' their original order.
                If (Math.Sqrt((newlist.Item(i).y - yo) ^ 2 + (newlist.Item(i).x - xo) ^ 2)) <= cdistance Then Exit While
                newlist.Item(i + 1).y = newlist.Item(i).y
                newlist.Item(i + 1).id = newlist.Item(i).id
                newlist.Item(i + 1).x = newlist.Item(i).x
                i = i - 1

            End While
            newlist.Item(i + 1).y = cy
            newlist.Item(i + 1).x = cx
            newlist.Item(i + 1).id = cid
        Next

        ' The caller's list is replaced by the copies. These are built from id, x and y only, with
        ' 3 as the last argument, whatever the originals had.
        nodelist = newlist

    End Sub

    Friend Sub record(outputFile)
        Dim i As Integer
        For i = 0 To Elements.Count - 1
            Elements(i).record(outputFile)
        Next

    End Sub

    Public Sub recordinterface(outputfile)
        Dim i As Integer


        For i = 0 To ContactSoil.Count - 1

            If ContactSoil.Item(i).active Then
                ' Writes wall node id, soil node id and 2 on each line, pairing the nodes by list
                ' position.
                outputfile.WriteLine("equalDof " & wallNodes.Item(i).id & " " & ContactSoil.Item(i).id & " " & 2)

            End If


        Next


    End Sub
    Friend Sub deactivateElements(outputfile)
        Dim i As Integer


        For i = 0 To Elements.Count - 1

            outputfile.WriteLine("EleDeactivate " & Elements.Item(i).eleid)





        Next


    End Sub
    Friend Sub deactivateNodes(outputfile)
        Dim i As Integer


        For i = 0 To wallNodes.Count - 1

            outputfile.WriteLine("NodeDeactivate " & wallNodes.Item(i).id)





        Next


    End Sub

    ''' <summary>
    ''' An active facing writes only the interface lines; an inactive one writes node and element
    ''' deactivation lines instead.
    ''' </summary>
    Friend Sub recordStage(outputFile)
        If Active Then

            recordinterface(outputFile)

        Else
            deactivateNodes(outputFile)
            deactivateElements(outputFile)


        End If
    End Sub

    ''' <summary>
    ''' Collects nodes with ndofs = 2 and not SuperStructure that lie on any segment, comparing
    ''' values rounded to 4 decimals. Within each segment, nodes come out in the order of the global
    ''' list.
    ''' </summary>
    Function getNodesIdLine(ByRef nodes As List(Of FENode))




        'first find nodes that created a line with geom nodes
        Dim a As Integer
        Dim id As Integer


        Dim nodelist As New List(Of FENode)
        For id = 0 To GeoNodes.Count - 2

            'everything from node id to top node

            Dim x1 As Double = GeoNodes.Item(id).x
            Dim y1 As Double = GeoNodes.Item(id).y

            Dim x2 As Double = GeoNodes.Item(id + 1).x
            Dim y2 As Double = GeoNodes.Item(id + 1).y

            Dim xmax As Double = Math.Max(x1, x2)
            Dim ymax As Double = Math.Max(y1, y2)
            Dim xmin As Double = Math.Min(x1, x2)
            Dim ymin As Double = Math.Min(y1, y2)


            ' A vertical segment has no slope, so a node matches when its x equals the segment's x
            ' and its y lies between the endpoints.
            If Math.Round(x2, 4) = Math.Round(x1, 4) Then ' looking for nodes perpendiculary aligned with radar
                For a = 0 To nodes.Count - 1
                    If nodes.Item(a).ndofs = 2 And Not nodes.Item(a).SuperStructure Then  ' looking for nodes
                        If Math.Round(nodes.Item(a).x, 4) = Math.Round(x1, 4) Then ' perpendiculary aligned with radar

                            If (Math.Round(nodes.Item(a).y, 4)) <= Math.Round(ymax, 4) And (Math.Round(nodes.Item(a).y, 4) >= Math.Round(ymin, 4)) Then

                                nodelist.Add(New FENode(nodes.Item(a).id, nodes.Item(a).x, nodes.Item(a).y, nodes.Item(a).ndofs))

                            End If

                        End If
                    End If

                Next

            ElseIf Math.Round(y2, 4) = Math.Round(y1, 4) Then ' looking for nodes perpendiculary aligned with radar
                For a = 0 To nodes.Count - 1
                    If nodes.Item(a).ndofs = 2 And Not nodes.Item(a).SuperStructure Then  ' looking for nodes
                        If Math.Round(nodes.Item(a).y, 4) = Math.Round(y1, 4) Then ' perpendiculary aligned with radar

                            If (Math.Round(nodes.Item(a).x, 4)) <= Math.Round(xmax, 4) And (Math.Round(nodes.Item(a).x, 4) >= Math.Round(xmin, 4)) Then

                                nodelist.Add(New FENode(nodes.Item(a).id, nodes.Item(a).x, nodes.Item(a).y, nodes.Item(a).ndofs))

                            End If

                        End If
                    End If

                Next


            Else


                ' Segment (0,0)-(2,1) has slope 0.5; node (1, 0.5) gives 0.5*(1-0)+0 = 0.5, which
                ' matches, and it also lies inside the bounding box.
                Dim slope As Double = (y2 - y1) / (x2 - x1)
                For a = 0 To nodes.Count - 1
                    If nodes.Item(a).ndofs = 2 And Not nodes.Item(a).SuperStructure Then  ' looking for nodes
                        If Math.Round(nodes.Item(a).y, 4) = Math.Round(slope * (nodes.Item(a).x - x1) + y1, 4) Then 'within half increment

                            If (Math.Round(nodes.Item(a).y, 4)) <= Math.Round(ymax, 4) And (Math.Round(nodes.Item(a).y, 4) >= Math.Round(ymin, 4)) Then
                                If (Math.Round(nodes.Item(a).x, 4)) <= Math.Round(xmax, 4) And (Math.Round(nodes.Item(a).x, 4) >= Math.Round(xmin, 4)) Then
                                    nodelist.Add(New FENode(nodes.Item(a).id, nodes.Item(a).x, nodes.Item(a).y, nodes.Item(a).ndofs))

                                End If
                            End If


                        End If

                    End If

                Next

            End If

        Next








        Dim nodelist2 As New List(Of FENode)

        Dim i As Integer


        ' A node at a vertex shared by two segments is found twice. Only its last occurrence is
        ' kept, so it stays in the later segment's group.
        For i = 0 To nodelist.Count - 1
            Dim uniquenode As Boolean = True
            For j = i + 1 To nodelist.Count - 1
                If nodelist.Item(i).id = nodelist.Item(j).id Then
                    uniquenode = False
                    Exit For
                End If

            Next
            If uniquenode = True Then
                nodelist2.Add(nodelist.Item(i))
            End If


        Next
        Return nodelist2
    End Function


    Friend Sub importStress(ByRef stg As Integer, ByRef sr As StreamReader)
        Dim i As Integer

        Dim strArr() As String

        ' Reads wallNodes.Count - 1 lines, one per pair of consecutive wall nodes, which moves the
        ' reader forward. Each line is split on spaces and tabs and needs at least two fields.
        For i = 1 To wallNodes.Count - 1

            strArr = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If IsNumeric(strArr(1)) Then

            End If

        Next
    End Sub


End Class
End Namespace
