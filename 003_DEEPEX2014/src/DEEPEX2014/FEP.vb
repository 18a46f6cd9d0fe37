' Turns a LineLoad into point loads for a GMSH finite element mesh, with one class for loads in
' the soil and one for loads on a wall. Either constructor keeps the given load or copies it and
' scales each stage's Px and Pz by load factors. AddinMesh adds a mesh point at every load
' elevation, and recordStage writes a "pointload" line for the current stage when the load is
' active in it. For wall loads, CheckForNodesAboveSoil must run before AddinMesh, because
' AddinMesh skips the elevations it flags.
Namespace DEEPEX2014
Class PointLoadSoil
    Public PointLoad As Boolean = True, Onwall As Boolean = False
    Public active As Boolean = False
    Public meshDensitySoil As Double
    Public load As LineLoad
    Public Sub New(ByRef load)
        Me.load = load
    End Sub

    ''' <summary>
    ''' Stages past the last factor reuse the last one: with three stages and LF = {1.0, 1.35}, j =
    ''' 1, so stage 2 is scaled by LF(1) = 1.35.
    ''' </summary>
    Public Sub New(ByRef load1 As LineLoad, ByRef LF As List(Of Double))
        load1.Copy(load, False)
        Dim i, j As Integer
        j = System.Math.Min(LF.Count - 1, load1.IsActive.GetUpperBound(0))
        For i = 0 To load.IsActive.GetUpperBound(0)
            Dim k As Integer = Math.Min(j, i)
            load.Px(i) *= LF(k)
            load.Pz(i) *= LF(k)
        Next
    End Sub

    Public Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensitysOIL As Double, ByRef stagesurfaces As List(Of FEsurfaces))
        ' Every elevation gets a point at the single load X, and the returned point index is
        ' registered as a sole node. The density comes from the argument, not from the
        ' meshDensitySoil field.
        For i = 0 To load.Z.GetUpperBound(0)
            Dim point As Integer = mesh.CheckIfExistingElseNewPoint(load.X, load.Z(i), meshdensitysOIL, True)
            mesh.addSoleNode(point)
        Next
    End Sub
    Sub addMeshField(ByRef mesh As meshGMSH, lsoil As Double)
    End Sub
    Sub recordStage(factor, ByRef nodelist, outputFile, stg)
        If active And load.IsActive(stg) = True Then
            Call activateLoad(factor, nodelist, outputFile, stg)
        End If
    End Sub
    Sub activateLoad(factor, ByRef nodelist, outputFile, stg)
        For j As Integer = 0 To nodelist.count - 1 'record the load in the table
            ' Both coordinates are rounded to 4 decimals before comparing, so a node that differs
            ' only below that precision still matches. Only the first match is written, and Pz is
            ' negated in the output.
            If Math.Round(nodelist(j).x, 4) = Math.Round(load.X, 4) And Math.Round(nodelist(j).y, 4) = Math.Round(load.Z(stg), 4) Then
                outputFile.WriteLine("pointload " & nodelist(j).id & " " & factor * load.Px(stg) & " " & -factor * load.Pz(stg))
                Exit Sub
            End If
        Next
        ' This is reached only when no node matched, and nothing is written for this load.
        MsgBox("point load on soil not found.")
    End Sub

End Class


Class PointLoadWall
    Public PointLoad As Boolean = True, Onwall As Boolean = True
    Public wallxcoord As Double
    Public active As Boolean = False
    Public meshDensityWall As Double
    Public load As LineLoad
    Public gravitywallLoad As Boolean = False
    Public pointabovewall() As Boolean

    Public Sub New(ByRef load, wallxcoord, Optional isGravityLoad = False)
        Me.load = load
        Me.wallxcoord = wallxcoord
        ' There is one flag per load elevation, and all flags start False until
        ' CheckForNodesAboveSoil sets them.
        ReDim pointabovewall(load.Z.GetUpperBound(0))
        For i As Integer = 0 To load.Z.GetUpperBound(0)
            pointabovewall(i) = False
        Next
        gravitywallLoad = isGravityLoad
    End Sub

    Public Sub New(ByRef load1 As LineLoad, wallxcoord As Double, isGravityLoad As Boolean, ByRef LF As List(Of Double))
        load1.Copy(load, False)
        Me.wallxcoord = wallxcoord
        ReDim pointabovewall(load.Z.GetUpperBound(0))
        For i = 0 To load.Z.GetUpperBound(0)
            pointabovewall(i) = False
        Next
        ' Scaling works as in the soil constructor: stage i uses LF(min(i, j)), so later stages
        ' reuse the last factor.
        Dim j As Integer = System.Math.Min(LF.Count - 1, load1.IsActive.GetUpperBound(0))
        For i = 0 To load.IsActive.GetUpperBound(0)
            Dim k As Integer = Math.Min(j, i)
            load.Px(i) *= LF(k)
            load.Pz(i) *= LF(k)
        Next
        gravitywallLoad = isGravityLoad
    End Sub

    Function getwallindex()
        Return load.WallIndex
    End Function

    Public Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensitySoil As Double, ByRef stagesurfaces As List(Of FEsurfaces))
        For i = 0 To load.Z.GetUpperBound(0)
            ' Gravity-wall loads always get a mesh point. Other wall loads skip elevations flagged
            ' as above the surface, since the wall receives a complementary node there instead.
            If gravitywallLoad Then
                Dim point As Integer = mesh.CheckIfExistingElseNewPoint(wallxcoord, load.Z(i), meshDensityWall, True)
                mesh.addSoleNode(point)
            Else
                If Not pointabovewall(i) Then
                    Dim point As Integer = mesh.CheckIfExistingElseNewPoint(wallxcoord, load.Z(i), meshDensityWall, True)
                    mesh.addSoleNode(point)
                End If
            End If
        Next
    End Sub
    Sub CheckForNodesAboveSoil(walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), surface As FEsurfaces)
        For i = 0 To load.Z.GetUpperBound(0)
            ' Each elevation is tested at the wall x against the given surface. A hit both sets
            ' the flag and hands the point to the owning wall.
            Dim above As Boolean = surface.isabove(wallxcoord, load.Z(i), 0)
            If above Then
                pointabovewall(i) = True
                getWall(load.WallIndex, walls, gravitywalls).AddComplementaryNodes(wallxcoord, load.Z(i))
            End If

        Next

    End Sub

    Sub addMeshField(ByRef mesh As meshGMSH, lsoil As Double)
    End Sub
    Sub recordStage(factor, ByRef walls, gravitywalls, gwid, fewid, outputFile, stg)
        If active And load.IsActive(stg) = True Then
            Call activateLoad(factor, walls, gravitywalls, gwid, fewid, outputFile, stg)
        End If
    End Sub
    Sub activateLoad(factor, ByRef walls, gravitywalls, gwid, fewid, outputFile, stg)
        ' The gravity-wall node is taken from gravitywalls(gwid) by list position. Other loads
        ' find their wall by WallIndex, and both of those branches write the same line with a
        ' trailing " 0".
        If gravitywallLoad Then
            Dim pointcreated = gravitywalls(gwid).getWallNode(wallxcoord, load.Z(stg))
            outputFile.WriteLine("pointload " & pointcreated.id & " " & factor * load.Px(stg) & " " & -factor * load.Pz(stg))
        Else
            If getWall(load.WallIndex, walls, gravitywalls).HasWallElements = False Then
                Dim pointcreated = getWall(load.WallIndex, walls, gravitywalls).getWallNode(wallxcoord, load.Z(stg))
                outputFile.WriteLine("pointload " & pointcreated.id & " " & factor * load.Px(stg) & " " & -factor * load.Pz(stg) & " 0")
            Else
                Dim pointcreated = getWall(load.WallIndex, walls, gravitywalls).getWallNode(wallxcoord, load.Z(stg))
                outputFile.WriteLine("pointload " & pointcreated.id & " " & factor * load.Px(stg) & " " & -factor * load.Pz(stg) & " 0")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ordinary walls are searched before gravity walls, so an index present in both lists resolves
    ''' to the ordinary wall. When nothing matches, a message box is shown and 0 is returned.
    ''' </summary>
    Function getWall(ByRef wallindex As Integer, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        For i = 0 To walls.Count - 1
            If walls(i).WallIndex = wallindex Then
                Return walls(i)
            End If
        Next
        For i = 0 To gravitywalls.Count - 1
            If gravitywalls(i).wallindex = wallindex Then
                Return gravitywalls(i)
            End If
        Next
        MsgBox("error on wall/gravity wall selection.")
        Return 0
    End Function

End Class

End Namespace
