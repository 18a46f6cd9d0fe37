' Turns one soil surcharge into finite element input: line segments added to a mesh before
' meshing, then traction records written for each stage after meshing. Construction takes a
' Surcharge, optionally scales each stage's loads by a factor list, and sizes per-stage polyline
' arrays when the load follows the ground surface. For surface loads, AddinMesh must run before
' activateLoad, because it stores the per-stage surface polylines in xsurf and zsurf that the
' traction pass reads. Triangle edges lying on the loaded line get loads interpolated linearly
' along it, and each distinct edge is written once per call.
Namespace DEEPEX2014
Friend Class DistributedLoadSoil
    Public PointLoad As Boolean = False
    Public Onwall As Boolean = False
    Public active As Boolean = False
    Public meshDensitySoil As Double
    Public surc As Surcharge
    ''' <summary>
    ''' Per-stage x coordinates of the loaded ground-surface polyline, indexed by stage; filled by
    ''' AddinMesh and read by activateLoadSurface.
    ''' </summary>
    Public xsurf() As List(Of Double)
    Public zsurf() As List(Of Double)


    Public Sub New(ByRef surc1 As Surcharge)
        surc1.Copy(surc)
        If surc.IsSurface Then
            ' One slot per stage, sized from the upper bound of the second dimension of surc.z.
            ReDim xsurf(surc.z.GetUpperBound(1))
            ReDim zsurf(surc.z.GetUpperBound(1))
        End If
    End Sub

    Public Sub New(ByRef surc1 As Surcharge, ByRef LF As List(Of Double))
        surc1.Copy(surc)
        ' Stages beyond the last factor reuse the last one; with two factors and stages 0 to 3, l1
        ' = 1, so stage 0 uses LF(0) and stages 1 to 3 use LF(1).
        Dim l1 As Integer = Math.Min(LF.Count - 1, surc.IsActive.GetUpperBound(0))
        For i0 As Integer = 0 To surc.IsActive.GetUpperBound(0)
            Dim i1 = Math.Min(l1, i0)
            surc.MultiplyLoads(LF(i1), i0)
        Next
        If surc.IsSurface Then
            ReDim xsurf(surc.z.GetUpperBound(1))
            ReDim zsurf(surc.z.GetUpperBound(1))
        End If
    End Sub


    Public Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensitysOIL As Double, ByRef stagesurfaces As List(Of FEsurfaces))
        If surc.IsSurface Then
            For i As Integer = 0 To surc.z.GetUpperBound(1)
                Dim x As New List(Of Double)
                Dim z As New List(Of Double)
                ' Takes the stage's ground polyline clipped between the two surcharge x limits
                ' into x and z.
                stagesurfaces(i).getSurfaceSegment(surc.x(0), surc.x(1), x, z)
                ' Segments are added only for active stages, but the polyline is stored for every
                ' stage below so the arrays have no empty slots.
                If surc.IsActive(i) Then
                    For k0 As Integer = 0 To x.Count - 2
                        Dim n0 As Integer = mesh.CheckIfExistingElseNewPoint(x(k0), z(k0), meshdensitysOIL, True)
                        Dim n1 As Integer = mesh.CheckIfExistingElseNewPoint(x(k0 + 1), z(k0 + 1), meshdensitysOIL, True)
                        mesh.addsegment(New MeshSegment(mesh.points(n0), mesh.points(n1)))
                    Next
                End If
                xsurf(i) = x
                zsurf(i) = z
            Next

        Else
            ' Fixed-geometry case: one straight segment per stage from (x(0), z(0, i)) to (x(1),
            ' z(1, i)).
            For i As Integer = 0 To surc.z.GetUpperBound(1)
                Dim n0 As Integer = mesh.CheckIfExistingElseNewPoint(surc.x(0), surc.z(0, i), meshdensitysOIL, True)
                Dim n1 As Integer = mesh.CheckIfExistingElseNewPoint(surc.x(1), surc.z(1, i), meshdensitysOIL, True)
                mesh.addsegment(New MeshSegment(mesh.points(n0), mesh.points(n1)))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Only straight, non-surface loads get a size field; surface loads add nothing here.
    ''' </summary>
    Public Sub addMeshField(ByRef mesh As meshGMSH, ByVal lsoil As Double)
        If Not surc.IsSurface Then
            For i As Integer = 0 To surc.z.GetUpperBound(1)
                Dim edges As New List(Of Integer)
                Dim x0 As Double = surc.x(0), x1 As Double = surc.x(1), z0 As Double = surc.z(0, i), z1 As Double = surc.z(1, i)
                Dim ll As Double = Math.Sqrt((x1 - x0) ^ 2 + (z1 - z0) ^ 2)
                ' Collects ids of active mesh segments whose two end nodes both lie on this
                ' stage's load line, as tested by NodeInSegment.
                For j = 0 To mesh.segments.Count - 1
                    If mesh.segments(j).Active Then
                        If mesh.NodeInSegment(mesh.segments(j).n1.x, mesh.segments(j).n1.y, x0, z0, x1, z1) Then
                            If mesh.NodeInSegment(mesh.segments(j).n2.x, mesh.segments(j).n2.y, x0, z0, x1, z1) Then
                                edges.Add(mesh.segments(j).id)
                            End If
                        End If
                    End If
                Next
                ' Field ids are 1-based and follow the current field count.
                mesh.meshEdgeFields.Add(New MeshFieldedge(mesh.meshEdgeFields.Count + 1, edges, ll, lsoil, 0.5 * ll, lsoil))
            Next
        End If
    End Sub

    Public Sub recordStage(ByVal factor, ByRef trianglelist, ByVal outputFile, ByVal stg)
        ' Writes nothing unless the load is switched on overall and for this stage.
        If active And surc.IsActive(stg) Then
            activateLoad(factor, trianglelist, outputFile, stg)
        End If
    End Sub

    Public Sub activateLoad(ByVal factor, ByRef trianglelist, ByVal outputFile, ByVal stg)
        If surc.IsSurface Then
            ' A surface polyline of N points gives N - 1 straight pieces, each handled separately.
            For i0 As Integer = 0 To zsurf(stg).Count - 2
                activateLoadSurface(i0, i0 + 1, factor, trianglelist, outputFile, stg)
            Next
        Else
            ' Edge narea of a triangle runs from node narea to node pelist(narea): 0 to 2, 1 to 0,
            ' 2 to 1.
            Dim pelist As Object = New Integer() {2, 0, 1}
            Dim x0, x1, z0, z1, qx0, qx1, qz0, qz1, ll As Double
            ll = Math.Sqrt((surc.x(1) - surc.x(0)) ^ 2 + (surc.z(1, stg) - surc.z(0, stg)) ^ 2)
            ' Slope and intercept of the load line; a load from (0, 0) to (2, 1) gives rdx = 0.5
            ' and rd0 = 0.
            Dim rdx = (surc.z(1, stg) - surc.z(0, stg)) / (surc.x(1) - surc.x(0))
            Dim rd0 = surc.z(0, stg) - (surc.z(1, stg) - surc.z(0, stg)) / (surc.x(1) - surc.x(0)) * surc.x(0)
            Dim seglist1 As New List(Of MeshSegment)
            For n As Integer = 0 To trianglelist.Count - 1
                For narea As Integer = 0 To 2
                    x0 = trianglelist(n).getNode(narea).X
                    x1 = trianglelist(n).getNode(pelist(narea)).X
                    z0 = trianglelist(n).getNode(narea).Y
                    z1 = trianglelist(n).getNode(pelist(narea)).Y
                    Dim rdt = (z1 - z0) / (x1 - x0)
                    Dim rd0t = z0 - (z1 - z0) / (x1 - x0) * x0
                    ' An edge matches when its slope and intercept agree within 1e-5, or, for a
                    ' vertical load line (equal x, where the slopes become infinite or undefined),
                    ' when both edge ends share the load's x.
                    If (Math.Abs(rdt - rdx) <= 10 ^ -5 And Math.Abs(rd0t - rd0) <= 10 ^ -5) Or (surc.x(1) = surc.x(0) And Math.Abs(x0 - surc.x(0)) <= 10 ^ -5 And Math.Abs(x1 - surc.x(0)) <= 10 ^ -5) Then
                        ' The edge must also fall inside the load's x and z range, with a 1e-5
                        ' tolerance, so collinear edges beyond the loaded length are skipped.
                        If (Math.Min(x0, x1) - Math.Min(surc.x(0), surc.x(1))) >= -10 ^ -5 And (Math.Max(x0, x1) - Math.Max(surc.x(0), surc.x(1))) <= 10 ^ -5 Then
                            If (Math.Min(z0, z1) - Math.Min(surc.z(0, stg), surc.z(1, stg))) >= -10 ^ -5 And (Math.Max(z0, z1) - Math.Max(surc.z(0, stg), surc.z(1, stg))) <= 10 ^ -5 Then
                                ' An edge shared by two triangles is written only for the first
                                ' triangle in list order.
                                If checkreoccurance(x0, z0, x1, z1, seglist1) Then
                                    Dim ll0 As Double = Math.Sqrt((x0 - surc.x(0)) ^ 2 + (z0 - surc.z(0, stg)) ^ 2)
                                    Dim ll1 As Double = Math.Sqrt((x1 - surc.x(0)) ^ 2 + (z1 - surc.z(0, stg)) ^ 2)
                                    ' Values at both edge ends are interpolated by distance from
                                    ' the load's first point; with ll = 4, ll0 = 1 and Qz going
                                    ' from 10 to 30, the start value is factor * (1 / 4 * 20 + 10)
                                    ' = factor * 15.
                                    qx0 = factor * (ll0 / ll * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                    qz0 = factor * (ll1 / ll * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))

                                    qx1 = factor * (ll0 / ll * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                    qz1 = factor * (ll1 / ll * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                    ' The element number is 1-based, and the column slots the
                                    ' values fill depend on which edge of the triangle matched.
                                    If narea = 0 Then
                                        outputFile.WriteLine("Traction " & n + 1 & " 0 0 " & qx1 & " " & qz1 & " 0 0  0 0 " & -qx0 & " " & -qz0 & " 0 0 ")
                                    ElseIf narea = 1 Then
                                        outputFile.WriteLine("Traction " & n + 1 & " " & qz1 & " " & qx1 & " 0 0 0 0 " & -qz0 & " " & -qx0 & " 0 0 0 0 ")
                                    Else
                                        outputFile.WriteLine("Traction " & n + 1 & " 0 0 0 0 " & qz1 & " " & qx1 & " 0 0 0 0 " & -qz0 & " " & -qx0)
                                    End If
                                    seglist1.Add(New MeshSegment(New MeshNode(0, x0, z0, 0), New MeshNode(0, x1, z1, 0)))
                                    ' Leaves the edge loop, so one triangle yields at most one
                                    ' traction line per call.
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
            Next

        End If

    End Sub

    ''' <summary>
    ''' Handles one straight piece n0 to n1 of the stage's stored surface polyline, with the same
    ''' matching and output as the straight-load branch but only the slope and intercept test.
    ''' </summary>
    Public Sub activateLoadSurface(ByVal n0, ByVal n1, ByVal factor, ByRef trianglelist, ByVal outputFile, ByVal stg)
        Dim pelist As Object = New Integer() {2, 0, 1}
        Dim x0, x1, z0, z1, qx0, qx1, qz0, qz1, ll As Double
        Dim X0l As Double = xsurf(stg)(n0), x1l As Double = xsurf(stg)(n1), z0l As Double = zsurf(stg)(n0), z1l As Double = zsurf(stg)(n1)
        ll = Math.Sqrt((x1l - X0l) ^ 2 + (z1l - z0l) ^ 2)
        Dim rdx = (z1l - z0l) / (x1l - X0l)
        Dim rd0 = z0l - (z1l - z0l) / (x1l - X0l) * X0l

        ' Kept per piece, so duplicate suppression covers only edges on this piece.
        Dim seglist1 As New List(Of MeshSegment)
        For n As Integer = 0 To trianglelist.Count - 1
            For narea As Integer = 0 To 2
                x0 = trianglelist(n).getNode(narea).X
                x1 = trianglelist(n).getNode(pelist(narea)).X
                z0 = trianglelist(n).getNode(narea).Y
                z1 = trianglelist(n).getNode(pelist(narea)).Y
                Dim rdt = (z1 - z0) / (x1 - x0)
                Dim rd0t = z0 - (z1 - z0) / (x1 - x0) * x0
                If Math.Abs(rdt - rdx) <= 10 ^ -5 And Math.Abs(rd0t - rd0) <= 10 ^ -5 Then
                    If (Math.Min(x0, x1) - Math.Min(X0l, x1l)) >= -10 ^ -5 And (Math.Max(x0, x1) - Math.Max(X0l, x1l)) <= 10 ^ -5 Then
                        If (Math.Min(z0, z1) - Math.Min(z0l, z1l)) >= -10 ^ -5 And (Math.Max(z0, z1) - Math.Max(z0l, z1l)) <= 10 ^ -5 Then
                            If checkreoccurance(x0, z0, x1, z1, seglist1) Then
                                Dim ll0 As Double = Math.Sqrt((x0 - X0l) ^ 2 + (z0 - z0l) ^ 2)
                                Dim ll1 As Double = Math.Sqrt((x1 - X0l) ^ 2 + (z1 - z0l) ^ 2)
                                qx0 = factor * (ll0 / ll * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))
                                qz0 = factor * (ll1 / ll * (surc.Qz(1, stg) - surc.Qz(0, stg)) + surc.Qz(0, stg))

                                qx1 = factor * (ll0 / ll * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                qz1 = factor * (ll1 / ll * (surc.Qx(1, stg) - surc.Qx(0, stg)) + surc.Qx(0, stg))
                                If narea = 0 Then
                                    outputFile.WriteLine("Traction " & n + 1 & " 0 0 " & qx1 & " " & qz1 & " 0 0  0 0 " & -qx0 & " " & -qz0 & " 0 0 ")
                                ElseIf narea = 1 Then
                                    outputFile.WriteLine("Traction " & n + 1 & " " & qz1 & " " & qx1 & " 0 0 0 0 " & -qz0 & " " & -qx0 & " 0 0 0 0 ")
                                Else
                                    outputFile.WriteLine("Traction " & n + 1 & " 0 0 0 0 " & qz1 & " " & qx1 & " 0 0 0 0 " & -qz0 & " " & -qx0)
                                End If
                                seglist1.Add(New MeshSegment(New MeshNode(0, x0, z0, 0), New MeshNode(0, x1, z1, 0)))
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns True when no stored segment has exactly the same x and y extents, regardless of node
    ''' order; the comparisons are exact, with no tolerance.
    ''' </summary>
    Public Function checkreoccurance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef list As List(Of MeshSegment))
        Dim check As Boolean = True
        For i0 As Integer = 0 To list.Count - 1
            If Math.Min(x1, x2) = Math.Min(list(i0).n1.x, list(i0).n2.x) And Math.Max(x1, x2) = Math.Max(list(i0).n1.x, list(i0).n2.x) Then
                If Math.Min(y1, y2) = Math.Min(list(i0).n1.y, list(i0).n2.y) And Math.Max(y1, y2) = Math.Max(list(i0).n1.y, list(i0).n2.y) Then
                    check = False
                    Exit For
                End If
            End If
        Next
        Return check
    End Function


End Class
End Namespace
