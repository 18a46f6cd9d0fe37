' Models a tie rod that joins two wall points, or a wall and a heel block, in a staged finite
' element model, and writes its commands to the analysis input file. The steps run in this order:
' the end points are checked against the soil surface, the wall mesh densities are read, points
' are added to the GMSH mesh, the wall nodes at both ends are found, and one FEcable element is
' created between them. For each stage, the output either deactivates the cable or writes its
' prestress. import reads a force back onto a Support. Each step relies on the coordinates,
' indices and flags that earlier steps set.
Imports System.IO

Namespace DEEPEX2014
Friend Class FETieRod
    Inherits FE_Support
    Public xo As Double
    Public yo As Double
    Public x1 As Double
    Public y1 As Double
    ''' <summary>
    ''' Indexed by stage number, so both arrays need an entry for every stage passed to
    ''' activateElements.
    ''' </summary>
    Public isprestressed() As Boolean
    Public prestressForce() As Double
    ''' <summary>
    ''' A value of -1 means the end has no wall. WallIndex2 stays -1 when the far end goes to a heel
    ''' block instead.
    ''' </summary>
    Public WallIndex1 As Integer = -1
    Public WallIndex2 As Integer = -1
    Public E As Double
    Public A As Double
    Public L As Double
    Public meshDensityWall1 As Double
    Public meshDensityWall2 As Double
    Public Cable As FEcable
    Public nodeWall1 As FENode
    Public nodeWall2 As FENode
    ''' <summary>
    ''' Set by CheckForNodesAboveSoil. An end above the surface is skipped in AddinMesh.
    ''' </summary>
    Public PointAboveWall1 As Boolean = False
    Public PointAboveWall2 As Boolean = False
    Public isconnectedHeelblock As Boolean = False
    Public heelblockconnectionindex As Integer = -1
    ''' <summary>
    ''' Coordinates are rounded to tolgeo decimals so they match wall points rounded the same way.
    ''' The parameters are untyped, so prestress is accessed late-bound.
    ''' </summary>
    Sub New(ByVal xo, ByVal yo, ByVal x1, ByVal y1, ByVal E, ByVal A, ByVal wallindex1, ByVal wallindex2, ByVal Isprestressed, ByVal prestress, ByVal Swidth, ByVal tolgeo, Optional ByVal isconnectedtoHeelblock = False, Optional ByVal heelblockconnectionindex = -1)
        Me.E = E
        Me.A = A
        Me.xo = Math.Round(xo, tolgeo)
        Me.yo = Math.Round(yo, tolgeo)
        Me.x1 = Math.Round(x1, tolgeo)
        Me.y1 = Math.Round(y1, tolgeo)
        Me.WallIndex1 = wallindex1
        Me.WallIndex2 = wallindex2
        Me.isprestressed = Isprestressed
        ReDim prestressForce(prestress.getupperbound(0))
        For i As Integer = 0 To prestress.getupperbound(0)
            ' Divides each stage's prestress by Swidth. For example, 100 with Swidth 2.5 is stored
            ' as 40.
            prestressForce(i) = prestress(i) / (Swidth)
        Next i
        Me.isconnectedHeelblock = isconnectedtoHeelblock
        Me.heelblockconnectionindex = heelblockconnectionindex
    End Sub
    Public Overrides Function getwallindex1()
        Return WallIndex1
    End Function
    Public Overrides Function getwallindex2()
        Return WallIndex2
    End Function
    Public Overrides Function getxo()
        Return xo
    End Function
    Public Overrides Function getxf()
        Return x1
    End Function
    Public Overrides Function getyo()
        Return yo
    End Function
    Public Overrides Function getyf()
        Return y1
    End Function

    ''' <summary>
    ''' Must run before AddinMesh. An end above the surface gets its flag set and is handed to its
    ''' wall as a complementary node instead of being meshed here.
    ''' </summary>
    Public Overrides Sub CheckForNodesAboveSoil(ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByVal surface As FEsurfaces)
        If WallIndex1 > -1 Then
            If surface.isabove(xo, yo, 2) Then
                PointAboveWall1 = True
                getWall(WallIndex1, walls, gravitywalls).AddComplementaryNodes(xo, yo)
            End If
        End If
        If WallIndex2 > -1 Then
            If surface.isabove(x1, y1, 2) Then
                PointAboveWall2 = True
                getWall(WallIndex2, walls, gravitywalls).AddComplementaryNodes(x1, y1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Needs meshDensityWall1 and meshDensityWall2 from createMeshRefinement. For each wall end
    ''' below the surface, it reuses or creates a mesh point there. For wall type 0 the segments are
    ''' adjusted around that point, and for type 1 it is registered as a sole node. A heel-block
    ''' connection adds the far end as a sole node, using the first wall's density.
    ''' </summary>
    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        If WallIndex1 > -1 And PointAboveWall1 = False Then
            If getWalltype(WallIndex1, walls, gravitywalls) = 0 Then
                Dim newpointId As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.AdjustSegmentsDuetoSoleNode(newpointId)
            ElseIf getWalltype(WallIndex1, walls, gravitywalls) = 1 Then
                Dim newpointId As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.addSoleNode(newpointId)
            End If
        End If
        If WallIndex2 > -1 And PointAboveWall2 = False Then
            If getWalltype(WallIndex2, walls, gravitywalls) = 0 Then
                Dim newpointId As Integer = mesh.CheckIfExistingElseNewPoint(x1, y1, meshDensityWall2, True)
                mesh.AdjustSegmentsDuetoSoleNode(newpointId)
            ElseIf getWalltype(WallIndex2, walls, gravitywalls) = 1 Then
                Dim newpointId As Integer = mesh.CheckIfExistingElseNewPoint(x1, y1, meshDensityWall2, True)
                mesh.addSoleNode(newpointId)
            End If
        End If
        If isconnectedHeelblock = True Then
            Dim newpointId As Integer = mesh.CheckIfExistingElseNewPoint(x1, y1, meshDensityWall1, True)
            mesh.addSoleNode(newpointId)
        End If

    End Sub

    Public Overrides Sub createMeshRefinement(Nsegments As Integer, walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        If WallIndex1 > -1 Then
            meshDensityWall1 = getWall(WallIndex1, walls, gravitywalls).meshdensity
        End If
        If WallIndex2 > -1 Then
            meshDensityWall2 = getWall(WallIndex2, walls, gravitywalls).meshdensity
        End If
    End Sub
    ''' <summary>
    ''' Runs after meshing so the wall nodes at the exact end coordinates exist, and WallIndex1 must
    ''' refer to a wall here. The far end comes from the second wall, or from the heel block at
    ''' heelblockconnectionindex when there is no second wall.
    ''' </summary>
    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))
        nodeWall1 = getWall(WallIndex1, walls, gravitywalls).getWallNode(xo, yo)
        If WallIndex2 > -1 Then
            nodeWall2 = getWall(WallIndex2, walls, gravitywalls).getWallNode(x1, y1)
        ElseIf isconnectedHeelblock = True Then
            nodeWall2 = heelblocks(heelblockconnectionindex).getWallNode(x1, y1)
        End If
    End Sub
    Public Sub SortNodesOnX()

    End Sub
    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        ' Needs both nodes from FindAddNodes. The cable takes the current element id, and the
        ' shared counter is advanced so the next element gets a new id.
        Cable = New FEcable(eleid, nodeWall1, nodeWall2, E, A)
        eleid += 1
    End Sub
    Public Overrides Sub record(ByVal outputFile As StreamWriter)
        Cable.record(outputFile)
    End Sub
    Public Overrides Sub deactivateElements(ByVal outputfile As StreamWriter)
        Cable.deactivate(outputfile)
    End Sub
    Public Overrides Sub activateElements(ByVal outputfile As StreamWriter, ByVal stg As Integer)
        ' Writes one DefinePrestress line with the cable's element id and the divided force for
        ' this stage. Stages without prestress write nothing.
        If isprestressed(stg) = True Then
            outputfile.WriteLine("DefinePrestress " & Cable.eleid & " " & prestressForce(stg))
        End If
    End Sub
    Public Overrides Sub recordStage(outputFile As StreamWriter, ByVal stg As Integer)
        ' The inherited active flag decides between deactivating the cable and applying its stage
        ' prestress.
        If Me.active = False Then
            deactivateElements(outputFile)
        Else
            activateElements(outputFile, stg)
        End If
    End Sub
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As Support, ByRef sr As StreamReader)
        ' Reads one line split on spaces and tabs. When the second token is numeric, its negated
        ' value times support.S becomes the stage's start, end and total force; for example, 12.5
        ' with S = 2 gives -25. Otherwise the support is not changed.
        Dim templine() As String = sr.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        If IsNumeric(templine(1)) Then
            support.FxST(stg) = -templine(1) * support.S
            support.FxEND(stg) = -templine(1) * support.S
            support.Fx(stg) = -templine(1) * support.S
        End If
    End Sub

    ''' <summary>
    ''' Collects copies of the nodes that lie on the segment from (x1, y1) to (x2, y2); these
    ''' parameters shadow the end-point fields. A node counts when its y matches the line at four
    ''' decimals and it lies inside the segment's bounding box; for example, slope 0.5 through (0,
    ''' 0) accepts (1, 0.5). The copies are then sorted by distance from the field end point (xo,
    ''' yo).
    ''' </summary>
    Function getNodesIdLine(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef nodes As List(Of FENode))
        Dim nodesline As New List(Of FENode)
        Dim i As Integer
        Dim slope As Double = (y2 - y1) / (x2 - x1)
        Dim maxx As Double = Math.Max(x1, x2)
        Dim maxy As Double = Math.Max(y1, y2)
        Dim minx As Double = Math.Min(x1, x2)
        Dim miny As Double = Math.Min(y1, y2)
        For i = 0 To nodes.Count - 1
            If Math.Round(nodes(i).y, 4) = Math.Round(slope * (nodes(i).x - x1) + y1, 4) Then ' node lies on the line
                If Math.Round(nodes(i).y, 4) <= Math.Round(maxy, 4) And Math.Round(nodes(i).y, 4) >= Math.Round(miny, 4) Then
                    If Math.Round(nodes(i).x, 4) <= Math.Round(maxx, 4) And Math.Round(nodes(i).x, 4) >= Math.Round(minx, 4) Then
                        nodesline.Add(New FENode(nodes(i).id, nodes(i).x, nodes(i).y, nodes(i).ndofs))
                    End If
                End If
            End If
        Next i
        SortBydistanceWithId(xo, yo, nodesline)
        Return nodesline
    End Function
    ''' <summary>
    ''' Insertion sort that puts the highest y first, because an entry shifts down while the one
    ''' before it is lower. Only y, x and id are moved between the existing objects, so other
    ''' members such as ndofs stay at their old positions.
    ''' </summary>
    Sub SortByHeightWithId(ByRef vertexlist As List(Of FENode))
        Dim i, j, k As Integer
        Dim rowheight As Double
        Dim rowx As Double
        For i = 1 To vertexlist.Count - 1
            rowheight = vertexlist(i).y
            k = vertexlist(i).id
            rowx = vertexlist(i).x
            j = i - 1
            While j >= 0
                If -vertexlist(j).y <= -rowheight Then
                    Exit While
                End If
                vertexlist(j + 1).y = vertexlist(j).y
                vertexlist(j + 1).id = vertexlist(j).id
                vertexlist(j + 1).x = vertexlist(j).x
                j = j - 1
            End While
            vertexlist(j + 1).y = rowheight
            vertexlist(j + 1).x = rowx
            vertexlist(j + 1).id = k
        Next i
    End Sub
    ''' <summary>
    ''' The same insertion sort keyed on distance from (xo, yo), leaving the farthest node first;
    ''' for example, distances 1 and 3 end up ordered 3, 1. Only x, y and id are moved, and
    ''' distances of earlier entries are recomputed at each comparison.
    ''' </summary>
    Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef vertexlist As List(Of FENode))
        Dim i, j, k As Integer
        Dim rowdistance As Double
        Dim rowx As Double
        Dim rowy As Double
        For i = 1 To vertexlist.Count - 1
            rowdistance = Math.Sqrt((vertexlist(i).y - yo) ^ 2 + (vertexlist(i).x - xo) ^ 2)
            k = vertexlist(i).id
            rowx = vertexlist(i).x
            rowy = vertexlist(i).y
            j = i - 1
            While j >= 0
                If -Math.Sqrt((vertexlist(j).y - yo) ^ 2 + (vertexlist(j).x - xo) ^ 2) <= -rowdistance Then
                    Exit While
                End If
                vertexlist(j + 1).y = vertexlist(j).y
                vertexlist(j + 1).id = vertexlist(j).id
                vertexlist(j + 1).x = vertexlist(j).x
                j = j - 1
            End While
            vertexlist(j + 1).y = rowy
            vertexlist(j + 1).x = rowx
            vertexlist(j + 1).id = k
        Next i
    End Sub
End Class
End Namespace
