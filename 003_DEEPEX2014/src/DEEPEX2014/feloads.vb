' Two load kinds are placed into a finite-element mesh, and each writes its per-stage load records
' to a text output file. FootingLoad adds a horizontal segment across the footing width at each
' stage depth. For a stage it then finds triangle edges lying on that segment and writes
' "Traction" lines carrying the scaled pressure. MomentonWall scales its per-stage moments by load
' factors when it is built, adds one node on the wall, and writes a "pointload" line at the
' matching wall node. AddinMesh runs before meshing and recordStage runs per stage afterwards;
' nothing is written unless the public active flag has been set to True.
Imports geometrycalculations
Namespace DEEPEX2014
Friend Class FootingLoad

    Public PointLoad As Boolean = False
    Public Onwall As Boolean = False
    Public ymin As Double, ymax As Double
    Public active As Boolean = False
    Public meshDensitySoil As Double
    Public surc As MOD_Footings.Footing
    Public norma As Double

    Sub New(ByRef footing, ByRef norma)
        surc = footing
        Me.norma = norma
    End Sub

    ''' <summary>
    ''' Adds or reuses points at the footing's edges for every stage depth and joins them with a
    ''' segment, so the mesh has edges along the loaded strip for activateLoadxy to match later.
    ''' With x=5 and Bx=2, the points are at x=4 and x=6.
    ''' </summary>
    Public Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensitysOIL As Double, ByRef stagesurfaces As List(Of FEsurfaces))

        Dim x1 = surc.x - surc.Bx / 2
        Dim x2 = surc.x + surc.Bx / 2

        Dim p1, p2 As Integer
        For i As Integer = 0 To surc.z.GetUpperBound(0)
            p1 = mesh.CheckIfExistingElseNewPoint(x1, surc.z(i), meshdensitysOIL, True)
            p2 = mesh.CheckIfExistingElseNewPoint(x2, surc.z(i), meshdensitysOIL, True)

            mesh.addsegment(New MeshSegment(mesh.points(p1), mesh.points(p2)))
        Next
    End Sub
    Public Sub addMeshField(ByRef mesh As meshGMSH, lsoil As Double)

    End Sub
    Public Sub recordStage(factor, ByRef trianglelist, outputFile, stg)

        ' Both the instance's active flag, which starts False, and the footing's own flag for this
        ' stage must be true.
        If active And surc.IsActive(stg) = True Then activateLoad(factor, trianglelist, outputFile, stg)

    End Sub
    Public Sub activateLoad(factor, ByRef trianglelist, outputFile, stg)

        Dim x1 = surc.x - surc.Bx / 2
        Dim x2 = surc.x + surc.Bx / 2
        ' The stage index picks both the depth and the pressure, so the load line is horizontal
        ' (yi=yf=zi), and the pressure is scaled by norma.
        Dim zi = surc.z(stg)
        activateLoadxy(factor, trianglelist, outputFile, stg, x1, x2, zi, zi, surc.P(stg) * norma)

    End Sub

    ''' <summary>
    ''' Tests each triangle's three edges against the load segment, using slope and intercept
    ''' rounded to 7 decimals plus a bounding-box check. Only the first matching edge of a triangle
    ''' is written, because Exit For then moves on to the next triangle.
    ''' </summary>
    Public Sub activateLoadxy(factor, ByRef trianglelist, outputFile, stg, xi, xf, yi, yf, qz)

        Dim x1, y1, x2, y2, x3, y3 As Double
        Dim z1, z2 As Double
        ' Pairs node kolog with the next node around the triangle: 0 with 2, 1 with 0, 2 with 1.
        Dim switchnode = {2, 0, 1}
        Dim theta = Math.Sqrt((xf - xi) ^ 2 + (yf - yi) ^ 2)
        Dim slope, IA, slopeL, IAL As Double
        slopeL = (yf - yi) / (xf - xi)
        IAL = yi - ((yf - yi) / (xf - xi)) * xi
        For k As Integer = 0 To trianglelist.Count - 1
            Dim kolog As Integer
            For kolog = 0 To 2
                x1 = trianglelist(k).getNode(kolog).X
                x2 = trianglelist(k).getNode(switchnode(kolog)).X
                y1 = trianglelist(k).getNode(kolog).Y
                y2 = trianglelist(k).getNode(switchnode(kolog)).Y
                slope = (y2 - y1) / (x2 - x1)
                IA = y1 - (y2 - y1) / (x2 - x1) * x1

                ' For a load line from (4,-2) to (6,-2), slopeL is 0 and IAL is -2. An edge from
                ' (4,-2) to (5,-2) gives the same slope and intercept and lies inside the x range,
                ' so it matches.
                If Math.Round(slope, 7) = Math.Round(slopeL, 7) And Math.Round(IA, 7) = Math.Round(IAL, 7) Then
                    If Math.Min(x1, x2) >= Math.Min(xi, xf) And Math.Max(x1, x2) <= Math.Max(xi, xf) Then

                        If Math.Min(y1, y2) >= Math.Min(yi, yf) And Math.Max(y1, y2) <= Math.Max(yi, yf) Then
                            z1 = Math.Sqrt((x1 - xi) ^ 2 + (y1 - yi) ^ 2)
                            z2 = Math.Sqrt((x2 - xi) ^ 2 + (y2 - yi) ^ 2)

                            ' x1 and x2 are reused here as the factored traction at the edge's two
                            ' ends. x3 and y3 are zero components, and the written pressure is
                            ' negated.
                            x1 = factor * qz
                            x2 = factor * qz

                            x3 = factor * 0
                            y3 = factor * 0

                            ' kolog decides which slots of the Traction record receive the values,
                            ' and the element number is written 1-based as k+1.
                            If kolog = 0 Then

                                outputFile.WriteLine("Traction " & k + 1 & " 0 0 " & x3 & " " & y3 & " 0 0  0 0 " & -x1 & " " & -x2 & " 0 0 ")
                            ElseIf kolog = 1 Then

                                outputFile.WriteLine("Traction " & k + 1 & " " & y3 & " " & x3 & " 0 0 0 0 " & -x2 & " " & -x1 & " 0 0 0 0 ")
                            Else
                                outputFile.WriteLine("Traction " & k + 1 & " 0 0 0 0 " & y3 & " " & x3 & " 0 0 0 0 " & -x2 & " " & -x1)
                            End If

                            Exit For
                        End If
                    End If
                End If
            Next

        Next

    End Sub
End Class


Class MomentonWall
    Public PointLoad As Boolean = True
    Public Onwall As Boolean = True
    Public wallxcoord As Double
    Public active As Boolean = False
    Public meshDensityWall As Double
    Public load As MOD_PARATIE.MomentLoad
    ''' <summary>
    ''' The moment for each stage is multiplied by the factor at the same index, capped at li. With
    ''' 2 factors and 4 stages, the stages use LF(0), LF(1), LF(1), LF(1).
    ''' </summary>
    Public Sub New(ByRef load1 As MOD_PARATIE.MomentLoad, wallxcoord As Double, ByRef LF As List(Of Double))
        load1.Copy(load)
        Me.wallxcoord = wallxcoord
        Dim li As Integer = Math.Min(LF.Count - 1, load1.IsActive.GetUpperBound(0))
        For i As Integer = 0 To load.IsActive.GetUpperBound(0)
            Dim factorIndex As Integer = Math.Min(li, i)
            load.M(i) *= LF(factorIndex)
        Next
    End Sub
    Public Function getwallindex()
        Return load.WallIndex
    End Function
    Public Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensitySoil As Double, ByRef stagesurfaces As List(Of FEsurfaces))
        ' The node is placed at the wall's x coordinate and the load depth, sized with the
        ' meshDensityWall field rather than the soil density parameter.
        Dim nodeindex As Integer = mesh.CheckIfExistingElseNewPoint(wallxcoord, load.Z, meshDensityWall, True)
        mesh.addSoleNode((nodeindex))
    End Sub
    Public Sub addMeshField(ByRef mesh As meshGMSH, lsoil As Double)

    End Sub
    Public Sub recordStage(factor, ByRef walls, gravitywalls, gwid, fewid, outputFile, stg)

        If active And load.IsActive(stg) = True Then
            activateLoad(factor, walls, gravitywalls, gwid, fewid, outputFile, stg)

        End If
    End Sub
    Public Sub activateLoad(factor, ByRef walls, gravitywalls, gwid, fewid, outputFile, stg)
        Dim wall
        If getWall(load.WallIndex, walls, gravitywalls).HasWallElements = False Then
            wall = getWall(load.WallIndex, walls, gravitywalls).getWallNode(wallxcoord, load.Z)
            ' Writes zero force components and the negated factored stage moment at the wall node
            ' nearest the load point.
            outputFile.WriteLine("pointload " & wall.id & " " & factor * 0 & " " & -factor * 0 & " " & -factor * load.M(stg))
        Else
            wall = getWall(load.WallIndex, walls, gravitywalls).getWallNode(wallxcoord, load.Z)
            outputFile.WriteLine("pointload " & wall.id & " " & factor * 0 & " " & -factor * 0 & " " & -factor * load.M(stg))
        End If


    End Sub

    ''' <summary>
    ''' Searches walls first, then gravity walls, returning the first entry whose index matches; if
    ''' none matches, it shows a message box and returns 0.
    ''' </summary>
    Public Function getWall(ByRef wallindex As Integer, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))

        For i As Integer = 0 To walls.Count - 1
            If walls(i).WallIndex = wallindex Then Return walls(i)
        Next
        For i As Integer = 0 To gravitywalls.Count - 1
            If gravitywalls(i).wallindex = wallindex Then Return gravitywalls(i)
        Next
        MsgBox("error on wall/gravity wall selection.")
        Return 0
    End Function

End Class

End Namespace
