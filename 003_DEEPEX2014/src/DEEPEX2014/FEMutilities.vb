' Supports a staged finite-element workflow built on a Gmsh-style mesh. Strip loads kept per stage
' are first inserted into the mesh as fixed segments, then matched against triangle edges and
' written out as traction records. Polygon and polyline helpers decide whether points lie on,
' inside or above a boundary. Box mesh-size fields are written in Gmsh field syntax,
' post-processing section lines are densified into sample points, and a whitespace-separated
' triaxial results file is read into parallel column lists.
Namespace DEEPEX2014
''' <summary>
''' Holds horizontal strip loads for each construction stage, both for building the mesh and for
''' writing traction records once the mesh is triangulated.
''' </summary>
Public Class ExtrudedBuildingLoad
    Public PointLoad As Boolean = False
    Public Onwall As Boolean = False
    Public active As Boolean = False
    Public meshDensitySoil As Double
    ''' <summary>
    ''' The four arrays are parallel and indexed by stage. Entry i of each stage's lists together
    ''' describe one load: intensity q, start xi, end xf and level zo.
    ''' </summary>
    Public q() As List(Of Double) ' as the first index the stage
    Public xi() As List(Of Double)
    Public xf() As List(Of Double)
    Public zo() As List(Of Double)
    ''' <summary>
    ''' n is the last stage index, so n+1 empty stages are created and any existing loads are
    ''' discarded. This must run before AddinMesh or activateLoad, which index all four arrays.
    ''' </summary>
    Public Sub redimStgs(ByVal n As Integer)
        ReDim q(n), xi(n), xf(n), zo(n)
        For stg As Integer = 0 To n
            q(stg) = New List(Of Double)
            xi(stg) = New List(Of Double)
            zo(stg) = New List(Of Double)
            xf(stg) = New List(Of Double)
        Next

    End Sub
  

    ''' <summary>
    ''' Adds both end points of every load in every stage to the mesh, reusing existing points where
    ''' found, and joins them with a segment. This makes the triangulation put edges along each
    ''' loaded strip, which activateLoad then relies on.
    ''' </summary>
    Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensitysOIL As Double, ByRef stagesurfaces As List(Of FEsurfaces))

        Dim mpi, mpf As Integer
        For st As Integer = 0 To q.GetUpperBound(0)
            For i As Integer = 0 To q(st).Count - 1
                mpi = mesh.CheckIfExistingElseNewPoint(xi(st)(i), zo(st)(i), meshdensitysOIL, True)
                mpf = mesh.CheckIfExistingElseNewPoint(xf(st)(i), zo(st)(i), meshdensitysOIL, True)
                mesh.addsegment(New MeshSegment(mesh.points(mpi), mesh.points(mpf)))
            Next
        Next

    End Sub
    Sub addMeshField(ByRef mesh As meshGMSH, ByVal lsoil As Double)
    End Sub
    Sub recordStage(factor, ByRef trianglelist, outputFile, stg)
        activateLoad(factor, trianglelist, outputFile, stg)
    End Sub
    ''' <summary>
    ''' For one stage, scans every triangle edge for edges lying on each load's strip and writes one
    ''' traction record per matched edge, tagged with the 1-based triangle index.
    ''' </summary>
    Sub activateLoad(factor, ByRef trianglelist, outputFile, stg)

        For i As Integer = 0 To q(stg).Count - 1
            ' Pairs local node j with node findex(j), giving the edges 0–2, 1–0 and 2–1.
            Dim findex As Object = {2, 0, 1}
            Dim xip1, xip2, zip1, zip2 As Double
            Dim slope, intersect As Double
            Dim l As Double = Math.Sqrt((xf(stg)(i) - xi(stg)(i)) ^ 2)
            ' The numerator is always zero, so the load line is horizontal: slope m = 0 and
            ' intercept b = zo.
            Dim m = (0) / (xf(stg)(i) - xi(stg)(i))
            Dim b = zo(stg)(i) - m * xi(stg)(i)
            Dim newelem As Boolean
            ' Recreated for each load, so duplicate suppression applies within a single load only.
            Dim repeateloadinginsameelement As List(Of MeshSegment) = New List(Of MeshSegment)
            For i1 As Integer = 0 To trianglelist.Count - 1

                For j As Integer = 0 To 2

                    xip1 = trianglelist(i1).getNode(j).X
                    xip2 = trianglelist(i1).getNode(findex(j)).X
                    zip1 = trianglelist(i1).getNode(j).Y
                    zip2 = trianglelist(i1).getNode(findex(j)).Y
                    ' A vertical edge divides by zero here, giving an infinite or NaN slope, so
                    ' the slope test below fails and such edges are never loaded.
                    slope = (zip2 - zip1) / (xip2 - xip1)
                    intersect = (zip1 - (zip2 - zip1) / (xip2 - xip1) * xip1)


                    If Math.Abs(slope - m) <= 0.00001 And Math.Abs(intersect - b) <= 0.00001 Then
                        ' The edge's x-range must lie within the load's x-range, with a 1e-5
                        ' tolerance. For example, with a load from 2 to 6, an edge from 3 to 4
                        ' passes but an edge from 5 to 7 does not.
                        If Math.Min(xip1, xip2) - Math.Min(xi(stg)(i), xf(stg)(i)) >= -0.00001 And Math.Max(xip1, xip2) - Math.Max(xi(stg)(i), xf(stg)(i)) <= 0.00001 Then

                            If Math.Min(zip1, zip2) - zo(stg)(i) >= -0.00001 And Math.Max(zip1, zip2) - zo(stg)(i) <= 0.00001 Then
                                newelem = checkreoccurance(xip1, zip1, xip2, zip2, repeateloadinginsameelement)

                                If newelem Then
                                    Dim d1, d2 As Double
                                    d1 = Math.Sqrt((xip1 - xi(stg)(i)) ^ 2 + (zip1 - zo(stg)(i)) ^ 2)
                                    d2 = Math.Sqrt((xip2 - xi(stg)(i)) ^ 2 + (zip2 - zo(stg)(i)) ^ 2)
                                    ' Both ends get the same factored intensity, so the traction
                                    ' is uniform along the edge. The normal components are always
                                    ' zero, and the q values are written with a negative sign.
                                    Dim qx1 As Double = factor * q(stg)(i)
                                    Dim qx2 As Double = factor * q(stg)(i)
                                    Dim qNz1 As Double = factor * (0)
                                    Dim qNz2 As Double = factor * (0)

                                    ' j selects which slots of the record carry values, so that
                                    ' they match the local node pair of the matched edge.
                                    If j = 0 Then
                                        outputFile.WriteLine("Traction " & i1 + 1 & " 0 0 " & qNz1 & " " & qNz2 & " 0 0  0 0 " & -qx1 & " " & -qx2 & " 0 0 ")
                                    ElseIf j = 1 Then
                                        outputFile.WriteLine("Traction " & i1 + 1 & " " & qNz2 & " " & qNz1 & " 0 0 0 0 " & -qx2 & " " & -qx1 & " 0 0 0 0 ")
                                    Else
                                        outputFile.WriteLine("Traction " & i1 + 1 & " 0 0 0 0 " & qNz2 & " " & qNz1 & " 0 0 0 0 " & -qx2 & " " & -qx1)
                                    End If
                                    repeateloadinginsameelement.Add(New MeshSegment(New MeshNode(0, xip1, zip1, 0), New MeshNode(0, xip2, zip2, 0)))
                                    ' Leaves the edge loop, so a triangle gets at most one record
                                    ' per load.
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Returns False when the list already holds a segment with the same minimum and maximum x and
    ''' y, whatever the order of its end points. Equality is exact, so only identical coordinates
    ''' count as a repeat.
    ''' </summary>
    Function checkreoccurance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef list As List(Of MeshSegment))

        Dim newelem As Boolean = True
        For i As Integer = 0 To list.Count - 1
            If Math.Min(x1, x2) = Math.Min(list(i).n1.x, list(i).n2.x) And Math.Max(x1, x2) = Math.Max(list(i).n1.x, list(i).n2.x) Then
                If Math.Min(y1, y2) = Math.Min(list(i).n1.y, list(i).n2.y) And Math.Max(y1, y2) = Math.Max(list(i).n1.y, list(i).n2.y) Then
                    newelem = False
                    Exit For
                End If
            End If
        Next

        Return newelem
    End Function
End Class

''' <summary>
''' A polygon given as vertex lists x, y, with edges between consecutive vertices. The bounds
''' computed in the constructor drive the ray test in withinperimeteR.
''' </summary>
Public Class GeomArea
    Public x As New List(Of Double)
    Public y As New List(Of Double)
    Dim xmax, ymax, ymin, xmin As Double
    Public Sub New()
    End Sub
    Public Sub New(ByRef xn As List(Of Double), ByRef yn As List(Of Double))
        x = xn
        y = yn

        ' Start values for the bound search. With the parameterless constructor the bounds stay at
        ' zero.
        xmax = -10000
        ymax = -10000
        xmin = 10000
        ymin = 10000
        For i As Integer = 0 To x.Count - 1

            xmax = Math.Max(xmax, x(i))
            xmin = Math.Min(xmin, x(i))
            ymax = Math.Max(ymax, y(i))
            ymin = Math.Min(ymin, y(i))
        Next
    End Sub

    ''' <summary>
    ''' Treats the point as on edge i when the distances from it to both edge ends add up to the
    ''' edge length within 1e-6. The last-to-first edge is tested only when the last vertex repeats
    ''' the first.
    ''' </summary>
    Function inperimeteR(ByVal xo As Double, ByRef yo As Double) As Boolean
        ' this function checks whether a point belongs to the area perimeter or not.
        For i As Integer = 0 To x.Count - 2
            If Math.Abs(distance(x(i), y(i), xo, yo) + distance(xo, yo, x(i + 1), y(i + 1)) - distance(x(i), y(i), x(i + 1), y(i + 1))) < 0.000001 Then
                Return True
            End If
        Next
        Return False
    End Function


    Function distance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        ' this function calculates the distance between two points
        distance = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)

    End Function
    ''' <summary>
    ''' Ray-crossing test: counts crossings of the polygon edges by a segment from the query point
    ''' to a far point outside the bounds. An odd count means inside, and any point found on an edge
    ''' counts as inside.
    ''' </summary>
    Function withinperimeteR(ByVal xo As Double, ByVal yo As Double) As Boolean
        ' this function calculates whether a point resides within the geometric area or not
        Dim myintercount As Integer = 0
        ' Far point beyond the bounds. For example, xmax = 10 gives xlarge = 11.7, while ymax = 0
        ' gives ylarge = 0, which is then replaced by 1.
        Dim xlarge As Double = xmax + Math.Abs(0.17 * xmax)
        If Math.Abs(xlarge) <= 0.001 Then xlarge = 1
        Dim ylarge As Double = ymax + Math.Abs(0.063 * ymax)
        If Math.Abs(ylarge) <= 0.001 Then ylarge = 1
        For i As Integer = 0 To x.Count - 2
            Dim intersection = SegmentsIntersecting(New MeshSegment(New MeshNode(0, x(i), y(i), 0), New MeshNode(0, x(i + 1), y(i + 1), 0)), New MeshSegment(New MeshNode(0, xlarge, ylarge, 0), New MeshNode(0, xo, yo, 0)))
            If intersection(0) = 1 Then
                ' Collinear case: the point counts as inside when it lies within the edge's
                ' bounding box, which for a collinear edge means on the edge.
                If xo >= Math.Min(x(i), x(i + 1)) And xo <= Math.Max(x(i), x(i + 1)) And yo >= Math.Min(y(i), y(i + 1)) And yo <= Math.Max(y(i), y(i + 1)) Then Return True
            ElseIf intersection(0) = 2 Then
                ' A single-element result means an end of the edge meets an end of the ray. A
                ' second element of 1 means the ray ends on the edge's interior. Both cases return
                ' True.
                If intersection.Length = 1 OrElse intersection(1) = 1 Then Return True
                ' The ray passes through a vertex of this edge, and k is the edge's other vertex.
                ' A crossing is counted only when k lies on one chosen side of the ray, so a
                ' vertex shared by two edges adds to the count once when the boundary crosses the
                ' ray and zero or two times when it only touches it.
                Dim k As Integer = If(intersection(2) = 1, i + 1, i)
                If (xo - xlarge) * (y(k) - ylarge) - (yo - ylarge) * (x(k) - xlarge) > 0 Then myintercount = myintercount + 1
            Else
                If intersection(0) = 3 Then
                    myintercount = myintercount + 1
                End If
            End If
        Next
        If myintercount Mod 2 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Solves p1 + Tp·v1 = p3 + Ts·v2, where Tp runs along seg1 and Ts along seg2. The result is an
    ''' untyped array: {0} for no usable intersection, {1} for collinear, {2,…} for touching at end
    ''' points, or {3, x, y}. For example, seg1 (0,0)-(2,0) and seg2 (1,-1)-(1,1) give Tp = Ts = 0.5
    ''' and return {3, 1, 0}.
    ''' </summary>
    Function SegmentsIntersecting(ByVal seg1 As MeshSegment, ByVal seg2 As MeshSegment)
        'return 0 if identical
        'return 1 if collinear
        'return 3 with the intersection node x,y if not parallel and intersecting
        Dim tolerance = 0.0000001
        Dim p1 As MeshNode = seg1.n1
        Dim p2 As MeshNode = seg1.n2
        Dim p3 As MeshNode = seg2.n1
        Dim p4 As MeshNode = seg2.n2

        Dim vector1 As MeshNode = New MeshNode(0, p2.x - p1.x, p2.y - p1.y, 0)
        Dim vector2 As MeshNode = New MeshNode(0, p4.x - p3.x, p4.y - p3.y, 0)
        Dim p3p1 As MeshNode = New MeshNode(0, p3.x - p1.x, p3.y - p1.y, 0)

        Dim crossvec1vec2 As Double = cross2D(vector1, vector2)
        Dim crossp3p1vec1 As Double = cross2D(p3p1, vector1)
        Dim crossp3p1vec2 As Double = cross2D(p3p1, vector2)

        ' The identical-segment checks use exact coordinate equality and accept either orientation
        ' of seg2.
        If p1.x = p4.x And p1.y = p4.y And p2.x = p3.x And p2.y = p3.y Then
            Return New Integer() {0} 'identical segments
        ElseIf p1.x = p3.x And p1.y = p3.y And p2.x = p4.x And p2.y = p4.y Then
            Return New Integer() {0} 'identical segments
        ElseIf Math.Abs(crossvec1vec2) <= tolerance And Math.Abs(crossp3p1vec1) <= tolerance Then
            Return New Integer() {1} 'collinear segments
        ElseIf Math.Abs(crossvec1vec2) <= tolerance And crossp3p1vec1 <> 0 Then
            Return New Integer() {0} 'parallel however not intersecting
        Else
            ' Rounding to 8 decimals snaps parameters that are very close to 0 or 1 onto the
            ' end-point cases below.
            Dim Tp = Math.Round(crossp3p1vec2 / crossvec1vec2, 8)
            Dim Ts = Math.Round(crossp3p1vec1 / crossvec1vec2, 8)
            ' {2,2,e} means seg1 is hit at an end point, with e = 2 for its end and e = 1 for its
            ' start. {2,1,e} means the same for seg2.
            If (Tp = 1 Or Tp = 0) And (Ts = 1 Or Ts = 0) Then
                Return New Integer() {2}
            ElseIf Tp = 1 And (Ts > 0 And Ts < 1) Then
                Return New Integer() {2, 2, 2}
            ElseIf Tp = 0 And (Ts > 0 And Ts < 1) Then
                Return New Integer() {2, 2, 1}
            ElseIf Ts = 1 And (Tp > 0 And Tp < 1) Then
                Return New Integer() {2, 1, 2}
            ElseIf Ts = 0 And (Tp > 0 And Tp < 1) Then

                Return New Integer() {2, 1, 1}
            ElseIf crossvec1vec2 <> 0 And (Tp >= 0 And Tp <= 1) And (Ts >= 0 And Ts <= 1) Then
                Return New Double() {3, Math.Round(p1.x + Tp * vector1.x, 8), Math.Round(p1.y + Tp * vector1.y, 8)}
            Else

                Return New Integer() {0}
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the z-component of the cross product of two plane vectors; its sign gives the turn
    ''' direction.
    ''' </summary>
    Function cross2D(ByVal u, ByVal v)
        Return u.x * v.y - u.y * v.x
    End Function


End Class
''' <summary>
''' A ground-surface polyline used to classify points as on or above it.
''' </summary>
Public Class GeomSurface
    ''' <summary>
    ''' Number of decimals used for rounding in all comparisons.
    ''' </summary>
    Dim gT As Integer = 4
    Public x As New List(Of Double)
    Public y As new List(Of Double)
    Public Sub New(ByRef x As List(Of Double), ByRef y As List(Of Double))
        Me.x = x
        Me.y = y
    End Sub
    ''' <summary>
    ''' Decides using the first segment, in list order, that covers xp, by interpolating the surface
    ''' height there. For a vertical segment, the lower of its two y values is used.
    ''' </summary>
    Function IsAboveOrOnSurface(ByRef xp As Double, ByRef yp As Double)
        ' this function returns true if point (xp,xy) is on or above with respect to the surface represented by the pts x(i),y(i)
        Dim yref As Double
        For i As Integer = 0 To x.Count - 2
            If x(i) <> x(i + 1) Then
                ' The interior test only matches when x(i) < x(i+1), so for segments running in
                ' decreasing x only their end points can match.
                If xp > x(i) And xp < x(i + 1) Then
                    yref = y(i) + (((y(i + 1) - y(i)) * (xp - x(i))) / (x(i + 1) - x(i)))

                    If Math.Round(yp, gT) >= Math.Round(yref, gT) Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf Math.Round(xp, gT) = Math.Round(x(i), gT) Then
                    yref = y(i)
                    If Math.Round(yp, gT) >= Math.Round(yref, gT) Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf Math.Round(xp, gT) = Math.Round(x(i + 1), gT) Then
                    yref = y(i + 1)
                    If Math.Round(yp, gT) >= Math.Round(yref, gT) Then
                        Return True
                    Else
                        Return False
                    End If

                End If

            Else
                If Math.Round(xp, gT) = Math.Round(x(i), gT) Then
                    yref = Math.Min(y(i), y(i + 1))
                    If Math.Round(yp, gT) >= Math.Round(yref, gT) Then
                        Return True
                    Else
                        Return False
                    End If
                END IF
            End if
        Next
        ' Reached when no segment covers xp. A message box is shown, and the returned 0 reads as
        ' False.
        MsgBox("outside boundaries!!!!")
        Return 0
    End Function

End Class
''' <summary>
''' A rectangular mesh-size region: sizes inside and outside the box, with bounds in model
''' coordinates.
''' </summary>
Public Class MeshFieldBox
    Public Vin, Vout As Double
    Public id As Integer
    Public xmin, xmax, ymin, ymax As Double
    Public Sub New(ByRef id As Integer, ByRef Vin As Double, ByRef Vout As Double, ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double)
        Me.id = id
        Me.Vin = Vin
        Me.Vout = Vout
        Me.xmin = xmin
        Me.xmax = xmax
        Me.ymin = ymin
        Me.ymax = ymax
    End Sub

    ''' <summary>
    ''' Writes the box as a Gmsh Box field. Invariant culture keeps a point as the decimal separator
    ''' whatever the system locale, and the thickness is always 1.
    ''' </summary>
    Sub recordField(ByVal outputfile)
        outputfile.WriteLine("Field[" & id & "] = Box;")
        outputfile.WriteLine("Field[" & id & "].VIn = " & Vin.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
        outputfile.WriteLine("Field[" & id & "].VOut = " & Vout.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
        outputfile.WriteLine("Field[" & id & "].XMin = " & xmin.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
        outputfile.WriteLine("Field[" & id & "].XMax = " & xmax.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
        outputfile.WriteLine("Field[" & id & "].YMin = " & ymin.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
        outputfile.WriteLine("Field[" & id & "].YMax = " & ymax.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";")
        outputfile.WriteLine("Field[" & id & "].Thickness = " & 1 & ";")
    End Sub
End Class

''' <summary>
''' Wraps its own copy of a surface line used as a post-processing section.
''' </summary>
Public Class postprocessingSectionFEM
    Public myline As ModBorings.SurfaceLine
    Public Shared IsHidden As Boolean = False

    Public Sub New(ByVal line As ModBorings.SurfaceLine)
        myline = New ModBorings.SurfaceLine
        line.Copy(myline)
    End Sub
    Public Sub New()
        myline = New ModBorings.SurfaceLine
    End Sub
    ''' <summary>
    ''' Adds 8 evenly spaced points between each pair of consecutive line points, at fractions j/9.
    ''' A line of n points yields 9(n-1)+1 values; for example, x = 0 and 9 give 0 through 9. getY
    ''' builds the matching list in the same order.
    ''' </summary>
    Function getX()
        Dim myx As New List(Of Double)
        For i As Integer = 0 To myline.PT.GetUpperBound(0)
            myx.Add(myline.PT(i).X)
            If i <> myline.PT.GetUpperBound(0) Then
                For j As Integer = 1 To 8
                    myx.Add(myline.PT(i).X + ((myline.PT(i + 1).X - myline.PT(i).X) * j / 9))
                Next
            End If

        Next
        Return myx
    End Function
    Function getY()
        Dim myy As New List(Of Double)


        For i As Integer = 0 To myline.PT.GetUpperBound(0)
            myy.Add(myline.PT(i).Y)
            If i <> myline.PT.GetUpperBound(0) Then
                For j As Integer = 1 To 8
                    myy.Add(myline.PT(i).Y + ((myline.PT(i + 1).Y - myline.PT(i).Y) * j / 9))
                Next
            End If
        Next
        Return myy
    End Function
    ''' <summary>
    ''' Returns the list positions of the sections whose line the pixel test reports near (myx,
    ''' myy). The same ByRef flag and index are passed to every call, so they hold what the calls
    ''' leave in them.
    ''' </summary>
    Public Shared Function DetectedItem(ByRef L As List(Of postprocessingSectionFEM), ByRef myx As Integer, ByRef myy As Integer, ByRef ChangeHasOccured As Boolean, ByRef SelectedPTindex As Integer) As List(Of Integer)

        ' this function returns the indices of the lines that lie in the vicinity of the pointer
        Dim detected As New List(Of Integer)
        Dim counter As Integer = -1
        For Each secFEM As postprocessingSectionFEM In L

            counter = counter + 1
            If DetectSurfaceLineAndPointPixel(secFEM.myline, myx, myy, ChangeHasOccured, SelectedPTindex) Then
                detected.Add(counter)

            End If
        Next
        Return detected
    End Function
    Function Clone() As postprocessingSectionFEM
        Dim mypt As New postprocessingSectionFEM

        myline.Copy(mypt.myline)
        Return mypt

    End Function
    ''' <summary>
    ''' L2 is cleared before copying, so L1 and L2 must be different lists. Each element is cloned,
    ''' so the two lists share no section lines.
    ''' </summary>
    Shared Sub CopyList(ByRef L1 As List(Of postprocessingSectionFEM), ByRef L2 As List(Of postprocessingSectionFEM))
        L2.Clear()
        For Each myPT As postprocessingSectionFEM In L1
            L2.Add(myPT.Clone)

        Next

    End Sub
End Class


Public Class FEMtriaxialResults
    Public hastriaxialResults As Boolean = False
    Public e1, e1_e3, q, ev As New List(Of Double)
    Sub New()

    End Sub
    ''' <summary>
    ''' Each line must hold at least four whitespace- or tab-separated numeric fields. The fields
    ''' are converted to Double by implicit conversion.
    ''' </summary>
    Sub import(ByVal dir As String)
        ' This is cleared before the file is opened and set only once every line has been read.
        hastriaxialResults = False
        e1.Clear()
        q.Clear()
        ev.Clear()
        e1_e3.Clear()
        Dim filereader As IO.StreamReader
        Dim line As String()
        filereader = New IO.StreamReader(dir)
        Using filereader
            Do Until filereader.EndOfStream
                line = filereader.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                e1.Add(line(0))
                ' The second column is stored with its sign reversed. The fourth column goes to
                ' e1_e3.
                q.Add(-line(1))
                ev.Add(line(2))
                e1_e3.Add(line(3))
            Loop
            hastriaxialResults = True
        End Using
    End Sub


End Class
End Namespace
