' Models a strut between two points as a truss element for a staged finite-element input file.
' Each end is tied either to a wall, chosen by index, or, when the index is -1, to a new free node
' held by a stiff spring. createMeshRefinement copies the wall mesh densities that AddinMesh uses
' when it inserts the end points into the GMSH mesh. FindAddNodes must run before CreateElements,
' which reads Nodei.id and Nodej.id. CreateElements must run before record, recordStage and
' import, which all use the truss and the spring ids in the same end order.
Imports DEEPEX2014
Namespace DEEPEX2014
Friend Class FEstrut
    Inherits FE_Support
    ''' <summary>
    ''' -1 means no wall at this end, so a free node and a spring are used; any other value indexes
    ''' the walls through getWall.
    ''' </summary>
    Public wallindex1 As Integer
    Public wallindex2 As Integer
    Public E As Double
    Public A As Double
    Public truss As FETruss
    Public xo As Double
    Public yo As Double
    Public xf As Double
    Public yf As Double
    Public L As Double
    Dim springId1 As Integer
    Dim springId2 As Integer
    Dim notension As Boolean = False
    Public Nodei As FENode
    Public Nodej As FENode
    Public meshDensityWall1 As Double
    Public meshDensityWall2 As Double
    'variáveis de pré tensão
    Public isprestressed() As Boolean ' boolean array that defines which stage anchors are prestressed
    ''' <summary>
    ''' Force per unit width for each stage, set from the constructor's prestress divided by Swidth,
    ''' e.g. 200 / 2.5 = 80.
    ''' </summary>
    Public prestressForce() As Double ' prestress force in strut
    Public PointAboveWall1 As Boolean = False
    Public PointAboveWall2 As Boolean = False
    Public hasHeelBlockconnection As Boolean
    Public heeblockConnectionIndex As Integer
    ''' <summary>
    ''' Coordinates are rounded to TolGeo decimals before L is computed, so L matches the rounded
    ''' geometry, e.g. (0,0) to (3,4) gives L = 5. The prestress array sets the number of stages
    ''' held in prestressForce.
    ''' </summary>
    Public Sub New(xo, yo, xf, yf, E, A, wallindex1, wallindex2, TolGeo, Isprestressed, prestress, Swidth, allowtension, Optional hasHeelblock = False, Optional heelblockindex = -1)
        Me.E = E
        Me.A = A
        Me.xo = Math.Round(xo, TolGeo)
        Me.yo = Math.Round(yo, TolGeo)
        Me.xf = Math.Round(xf, TolGeo)
        Me.yf = Math.Round(yf, TolGeo)
        Me.wallindex1 = wallindex1
        Me.wallindex2 = wallindex2
        L = Math.Sqrt((Me.xo - Me.xf) ^ 2 + (Me.yo - Me.yf) ^ 2)
        Me.isprestressed = Isprestressed
        ReDim prestressForce(prestress.getupperbound(0))
        For i As Integer = 0 To prestress.getupperbound(0)
            prestressForce(i) = prestress(i) / Swidth
        Next i
        ' notension is simply the inverse of allowtension and is passed on to FETruss.
        If allowtension Then
            notension = False
        Else
            notension = True
        End If
        heeblockConnectionIndex = heelblockindex
        hasHeelBlockconnection = hasHeelblock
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
    ''' A wall-connected end lying above the surface is flagged and handed to its wall as a
    ''' complementary node. The flag then stops AddinMesh from inserting that point itself.
    ''' </summary>
    Public Overrides Sub CheckForNodesAboveSoil(walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), surface As FEsurfaces)
        If wallindex1 > -1 Then
            If surface.isabove(xo, yo, 2) Then
                PointAboveWall1 = True
                getWall(wallindex1, walls, gravitywalls).AddComplementaryNodes(xo, yo)
            End If
        End If
        If wallindex2 > -1 Then
            If surface.isabove(xf, yf, 2) Then
                PointAboveWall2 = True
                getWall(wallindex2, walls, gravitywalls).AddComplementaryNodes(xf, yf)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each wall end below the surface is found or created as a mesh point at that wall's density.
    ''' Wall type 0 then adjusts the mesh segments around it, and type 1 registers it as a sole
    ''' node. The heel-block ElseIf belongs to the outer test on end 2, so it runs whenever that
    ''' test fails.
    ''' </summary>
    Public Overrides Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        If wallindex1 > -1 And PointAboveWall1 = False Then
            If getWalltype(wallindex1, walls, gravitywalls) = 0 Then
                Dim i1 As Integer
                i1 = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.AdjustSegmentsDuetoSoleNode(i1)
            ElseIf getWalltype(wallindex1, walls, gravitywalls) = 1 Then
                Dim i1 As Integer
                i1 = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensityWall1, True)
                mesh.addSoleNode(i1)
            End If
        End If
        If wallindex2 > -1 And PointAboveWall2 = False Then
            If getWalltype(wallindex2, walls, gravitywalls) = 0 Then
                Dim i1 As Integer
                i1 = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensityWall2, True)
                mesh.AdjustSegmentsDuetoSoleNode(i1)
            ElseIf getWalltype(wallindex2, walls, gravitywalls) = 1 Then
                Dim i1 As Integer
                i1 = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensityWall2, True)
                mesh.addSoleNode(i1)
            End If
        ElseIf hasHeelBlockconnection Then
            Dim i1 As Integer
            i1 = mesh.CheckIfExistingElseNewPoint(xf, yf, meshDensityWall2, True)
            mesh.addSoleNode(i1)
        End If
    End Sub
    ''' <summary>
    ''' Only wall-connected ends get a density here; the others keep the field's default.
    ''' </summary>
    Public Overrides Sub createMeshRefinement(Nsegments As Integer, walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        If wallindex1 > -1 Then
            meshDensityWall1 = getWall(wallindex1, walls, gravitywalls).meshdensity()
        End If
        If wallindex2 > -1 Then
            meshDensityWall2 = getWall(wallindex2, walls, gravitywalls).meshdensity()
        End If
    End Sub
    ''' <summary>
    ''' Wall and heel-block ends reuse the node already held at that coordinate. A free end gets a
    ''' new node numbered from nodeid, which is then advanced so that later supports continue the
    ''' numbering.
    ''' </summary>
    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))
        If wallindex1 > -1 Then
            Nodei = getWall(wallindex1, walls, gravitywalls).getWallNode(xo, yo)
        Else
            Nodei = New FENode(nodeid, xo, yo, 3)
            nodes.Add(New FENode(nodeid, xo, yo, 3))
            nodeid += 1
        End If
        If wallindex2 > -1 Then
            Nodej = getWall(wallindex2, walls, gravitywalls).getWallNode(xf, yf)
        ElseIf hasHeelBlockconnection Then
            Nodej = heelblocks(heeblockConnectionIndex).getWallNode(xf, yf)
        Else
            Nodej = New FENode(nodeid, xf, yf, 3)
            nodes.Add(New FENode(nodeid, xf, yf, 3))
            nodeid += 1
        End If
    End Sub
    ''' <summary>
    ''' The truss takes the current id and each free end reserves the next one for its spring. For
    ''' example, eleid 10 with both ends free gives truss 10, springs 11 and 12, and leaves eleid at
    ''' 13.
    ''' </summary>
    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        truss = New FETruss(eleid, Nodei.id, Nodej.id, E, A, notension)
        eleid += 1
        If wallindex1 = -1 Then
            springId1 = eleid
            eleid += 1
        End If
        If wallindex2 = -1 And Not hasHeelBlockconnection Then
            springId2 = eleid
            eleid += 1
        End If
    End Sub
    ''' <summary>
    ''' Spring lines carry no element id, so they are written in the same order as the ids reserved
    ''' in CreateElements, end i before end j.
    ''' </summary>
    Public Overrides Sub record(outputFile As IO.StreamWriter)
        truss.record(outputFile)
        If wallindex1 = -1 Then
            outputFile.WriteLine("ElastoplasticSpring2D " & Nodei.id & " " & 1000000 & " 1000000  0.01 0 0 0")
        End If
        If wallindex2 = -1 And Not hasHeelBlockconnection Then
            outputFile.WriteLine("ElastoplasticSpring2D " & Nodej.id & " " & 1000000 & " 1000000  0.01 0 0 0")
        End If
    End Sub
    Public Overrides Sub deactivateElements(outputfile As IO.StreamWriter)
        truss.deactivate(outputfile)
        If wallindex1 = -1 Then
            outputfile.WriteLine("EleDeactivate " & springId1)
        End If
        If wallindex2 = -1 And Not hasHeelBlockconnection Then
            outputfile.WriteLine("EleDeactivate " & springId2)
        End If
    End Sub
    ''' <summary>
    ''' stg must lie within both isprestressed and prestressForce, or indexing fails.
    ''' </summary>
    Public Overrides Sub activateElements(outputfile As System.IO.StreamWriter, stg As Integer)
        If isprestressed(stg) Then
            outputfile.WriteLine("DefinePrestress " & truss.eleid & " " & prestressForce(stg))
        End If
    End Sub
    ''' <summary>
    ''' When inactive, the truss, its springs and the free nodes are switched off. Nodes taken from
    ''' a wall or heel block are left untouched.
    ''' </summary>
    Public Overrides Sub recordStage(outputFile As IO.StreamWriter, stg As Integer)
        If Not active Then
            deactivateElements(outputFile)
            If wallindex1 = -1 Then
                outputFile.WriteLine("NodeDeactivate " & Nodei.id)
            End If
            If wallindex2 = -1 And Not hasHeelBlockconnection Then
                outputFile.WriteLine("NodeDeactivate " & Nodej.id)
            End If
        Else
            activateElements(outputFile, stg)
        End If
    End Sub


    ''' <summary>
    ''' The first line's second token is the strut force, scaled by the support spacing S and stored
    ''' for this stage with opposite signs at the start and end. One further line per spring is read
    ''' and discarded, so the reader stays aligned with the lines record wrote.
    ''' </summary>
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As System.IO.StreamReader)
        Dim sLine As String()
        sLine = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
        If IsNumeric(sLine(1)) Then
            support.Fx(stg) = CDbl(sLine(1)) * support.S
            support.FxST(stg) = support.Fx(stg)
            support.FxEND(stg) = -support.Fx(stg)
        End If
        If wallindex1 = -1 Then
            sLine = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
        End If
        If wallindex2 = -1 And Not hasHeelBlockconnection Then
            sLine = sr.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
        End If
    End Sub
End Class
End Namespace
