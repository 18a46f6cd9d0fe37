' Cuts the tetrahedral soil mesh with an axis-aligned plane, where x, y or z equals v_ct, and
' builds the cross-section as triangles. createTriangles picks the axis and checks each element
' whose bounding box spans the plane. It collects the points where the element's edges cross the
' plane, plus any corners lying on it, and turns three points into one triangle or four into two.
' Each triangle corner stores its barycentric weights in the element, and each triangle then takes
' its soil's colour. The updateGraphics overloads and renderGraphics refresh and draw only
' triangles whose element is active in the given stage, optionally colouring them by nodal values
' interpolated through those weights.
Namespace DEEPEX2014

Public Class PlaneSectionGraphics

    ''' <summary>
    ''' Selects the cutting axis and must equal one of the three constants below; any other value
    ''' makes createTriangles build nothing.
    ''' </summary>
    Public PLaneType As Integer
    Public Const PlaneType_xct As Integer = 0
    Public Const PlaneType_yct As Integer = 1
    Public Const PlaneType_zct As Integer = 2

    ''' <summary>
    ''' Position of the cutting plane along the chosen axis.
    ''' </summary>
    Public v_ct As Double = 0
    ''' <summary>
    ''' Each createTriangles_* call rebuilds this list from scratch; a triangle's eleid is the
    ''' 1-based id of the element it came from.
    ''' </summary>
    Public PlaneTriangles As New List(Of PlaneSectionTriangle)

    Public Sub New(ByRef planetype As Integer, ByRef v_ct As Double)
        Me.PLaneType = planetype
        Me.v_ct = v_ct
    End Sub

    ''' <summary>
    ''' Builds the triangles for the current plane, then colours them by soil material, which
    ''' replaces the yellow, blue or red set while splitting four-point sections.
    ''' </summary>
    Friend Sub createTriangles(ByRef soilElements As List(Of FEquadTetrahedral3D), ByRef project As Project3D_Deep)

        If Me.PLaneType = PlaneType_xct Then
            Me.createTriangles_xct(soilElements)
        ElseIf Me.PLaneType = PlaneType_yct Then
            Me.createTriangles_Yct(soilElements)
        ElseIf Me.PLaneType = PlaneType_zct Then
            Me.createTriangles_Zct(soilElements)
        End If

        For i = 0 To Me.PlaneTriangles.Count - 1

            ' eleid - 1 turns the 1-based element id into a list index, and matId + 1 selects that
            ' material's entry in project.Soils.
            Me.PlaneTriangles(i).color = project.Soils(soilElements(PlaneTriangles(i).eleid - 1).matId + 1).Color

        Next


    End Sub

    Public Sub createTriangles_xct(ByRef soilElements As List(Of FEquadTetrahedral3D))

        ' Clearing first makes repeated calls replace the section rather than add to it.
        Me.PlaneTriangles.Clear()

        For index = 0 To soilElements.Count - 1

            ' The inclusive bounding-box test skips elements that cannot reach the plane; elements
            ' that only touch it at a corner or edge still pass, and the point count later decides
            ' what they add.
            If Me.v_ct <= soilElements(index).Xmax Then
                If Me.v_ct >= soilElements(index).Xmin Then

                    Dim intersecpoints As List(Of surfacePoint) = Me.GetVerticeIntersections_xct(soilElements(index))
                    Me.addTrianglesfromIntersections(intersecpoints, soilElements(index))

                End If
            End If

        Next

    End Sub

    Public Sub createTriangles_Yct(ByRef soilElements As List(Of FEquadTetrahedral3D))

        Me.PlaneTriangles.Clear()

        For index = 0 To soilElements.Count - 1

            If Me.v_ct <= soilElements(index).Ymax Then
                If Me.v_ct >= soilElements(index).Ymin Then

                    Dim intersecpoints As List(Of surfacePoint) = Me.GetVerticeIntersections_Yct(soilElements(index))
                    Me.addTrianglesfromIntersections(intersecpoints, soilElements(index))

                End If
            End If

        Next

    End Sub

    Public Sub createTriangles_Zct(ByRef soilElements As List(Of FEquadTetrahedral3D))

        Me.PlaneTriangles.Clear()

        For index = 0 To soilElements.Count - 1

            If Me.v_ct <= soilElements(index).Zmax Then
                If Me.v_ct >= soilElements(index).Zmin Then

                    Dim intersecpoints As List(Of surfacePoint) = Me.GetVerticeIntersections_Zct(soilElements(index))
                    Me.addTrianglesfromIntersections(intersecpoints, soilElements(index))

                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns where the plane x = v_ct meets the tetrahedron: one point for each edge whose end x
    ''' values lie strictly on opposite sides, then each corner whose x equals v_ct exactly. The
    ''' strict tests stop an edge that ends on the plane from adding that corner a second time.
    ''' Example: with N1.x = 0.5, N2.x = 0, and N3.x = N4.x = 1, edges N2-N3 and N2-N4 cross and N1
    ''' is added, giving three points.
    ''' </summary>
    Public Function GetVerticeIntersections_xct(ByRef ele As FEquadTetrahedral3D) As List(Of surfacePoint)

        Dim intersecpts As New List(Of surfacePoint)

        If Me.v_ct > Math.Min(ele.N1.x, ele.N2.x) Then
            If Me.v_ct < Math.Max(ele.N1.x, ele.N2.x) Then
                intersecpts.Add(intersectionLinePlane_Xct(ele.N1, ele.N2))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N1.x, ele.N3.x) Then
            If Me.v_ct < Math.Max(ele.N1.x, ele.N3.x) Then
                intersecpts.Add(intersectionLinePlane_Xct(ele.N1, ele.N3))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N1.x, ele.N4.x) Then
            If Me.v_ct < Math.Max(ele.N1.x, ele.N4.x) Then
                intersecpts.Add(intersectionLinePlane_Xct(ele.N1, ele.N4))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N2.x, ele.N3.x) Then
            If Me.v_ct < Math.Max(ele.N2.x, ele.N3.x) Then
                intersecpts.Add(intersectionLinePlane_Xct(ele.N2, ele.N3))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N2.x, ele.N4.x) Then
            If Me.v_ct < Math.Max(ele.N2.x, ele.N4.x) Then
                intersecpts.Add(intersectionLinePlane_Xct(ele.N2, ele.N4))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N3.x, ele.N4.x) Then
            If Me.v_ct < Math.Max(ele.N3.x, ele.N4.x) Then
                intersecpts.Add(intersectionLinePlane_Xct(ele.N3, ele.N4))
            End If
        End If

        '---additional check---'

        If Me.v_ct = ele.N1.x Then intersecpts.Add(New surfacePoint(0, ele.N1.x, ele.N1.y, ele.N1.z))
        If Me.v_ct = ele.N2.x Then intersecpts.Add(New surfacePoint(0, ele.N2.x, ele.N2.y, ele.N2.z))
        If Me.v_ct = ele.N3.x Then intersecpts.Add(New surfacePoint(0, ele.N3.x, ele.N3.y, ele.N3.z))
        If Me.v_ct = ele.N4.x Then intersecpts.Add(New surfacePoint(0, ele.N4.x, ele.N4.y, ele.N4.z))


        Return intersecpts

    End Function

    ''' <summary>
    ''' Same procedure as GetVerticeIntersections_xct, using y coordinates against the plane y =
    ''' v_ct.
    ''' </summary>
    Public Function GetVerticeIntersections_Yct(ByRef ele As FEquadTetrahedral3D) As List(Of surfacePoint)

        Dim intersecpts As New List(Of surfacePoint)

        If Me.v_ct > Math.Min(ele.N1.y, ele.N2.y) Then
            If Me.v_ct < Math.Max(ele.N1.y, ele.N2.y) Then
                intersecpts.Add(intersectionLinePlane_Yct(ele.N1, ele.N2))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N1.y, ele.N3.y) Then
            If Me.v_ct < Math.Max(ele.N1.y, ele.N3.y) Then
                intersecpts.Add(intersectionLinePlane_Yct(ele.N1, ele.N3))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N1.y, ele.N4.y) Then
            If Me.v_ct < Math.Max(ele.N1.y, ele.N4.y) Then
                intersecpts.Add(intersectionLinePlane_Yct(ele.N1, ele.N4))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N2.y, ele.N3.y) Then
            If Me.v_ct < Math.Max(ele.N2.y, ele.N3.y) Then
                intersecpts.Add(intersectionLinePlane_Yct(ele.N2, ele.N3))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N2.y, ele.N4.y) Then
            If Me.v_ct < Math.Max(ele.N2.y, ele.N4.y) Then
                intersecpts.Add(intersectionLinePlane_Yct(ele.N2, ele.N4))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N3.y, ele.N4.y) Then
            If Me.v_ct < Math.Max(ele.N3.y, ele.N4.y) Then
                intersecpts.Add(intersectionLinePlane_Yct(ele.N3, ele.N4))
            End If
        End If

        '---additional check---'

        If Me.v_ct = ele.N1.y Then intersecpts.Add(New surfacePoint(0, ele.N1.x, ele.N1.y, ele.N1.z))
        If Me.v_ct = ele.N2.y Then intersecpts.Add(New surfacePoint(0, ele.N2.x, ele.N2.y, ele.N2.z))
        If Me.v_ct = ele.N3.y Then intersecpts.Add(New surfacePoint(0, ele.N3.x, ele.N3.y, ele.N3.z))
        If Me.v_ct = ele.N4.y Then intersecpts.Add(New surfacePoint(0, ele.N4.x, ele.N4.y, ele.N4.z))

        Return intersecpts

    End Function

    ''' <summary>
    ''' Same procedure as GetVerticeIntersections_xct, using z coordinates against the plane z =
    ''' v_ct.
    ''' </summary>
    Public Function GetVerticeIntersections_Zct(ByRef ele As FEquadTetrahedral3D) As List(Of surfacePoint)

        Dim intersecpts As New List(Of surfacePoint)

        If Me.v_ct > Math.Min(ele.N1.z, ele.N2.z) Then
            If Me.v_ct < Math.Max(ele.N1.z, ele.N2.z) Then
                intersecpts.Add(intersectionLinePlane_Zct(ele.N1, ele.N2))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N1.z, ele.N3.z) Then
            If Me.v_ct < Math.Max(ele.N1.z, ele.N3.z) Then
                intersecpts.Add(intersectionLinePlane_Zct(ele.N1, ele.N3))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N1.z, ele.N4.z) Then
            If Me.v_ct < Math.Max(ele.N1.z, ele.N4.z) Then
                intersecpts.Add(intersectionLinePlane_Zct(ele.N1, ele.N4))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N2.z, ele.N3.z) Then
            If Me.v_ct < Math.Max(ele.N2.z, ele.N3.z) Then
                intersecpts.Add(intersectionLinePlane_Zct(ele.N2, ele.N3))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N2.z, ele.N4.z) Then
            If Me.v_ct < Math.Max(ele.N2.z, ele.N4.z) Then
                intersecpts.Add(intersectionLinePlane_Zct(ele.N2, ele.N4))
            End If
        End If

        If Me.v_ct > Math.Min(ele.N3.z, ele.N4.z) Then
            If Me.v_ct < Math.Max(ele.N3.z, ele.N4.z) Then
                intersecpts.Add(intersectionLinePlane_Zct(ele.N3, ele.N4))
            End If
        End If

        '---additional check---'

        If Me.v_ct = ele.N1.z Then intersecpts.Add(New surfacePoint(0, ele.N1.x, ele.N1.y, ele.N1.z))
        If Me.v_ct = ele.N2.z Then intersecpts.Add(New surfacePoint(0, ele.N2.x, ele.N2.y, ele.N2.z))
        If Me.v_ct = ele.N3.z Then intersecpts.Add(New surfacePoint(0, ele.N3.x, ele.N3.y, ele.N3.z))
        If Me.v_ct = ele.N4.z Then intersecpts.Add(New surfacePoint(0, ele.N4.x, ele.N4.y, ele.N4.z))


        Return intersecpts

    End Function

    ''' <summary>
    ''' Triangulates one element's section polygon. Any count other than three or four adds nothing,
    ''' such as an element touching the plane only at a corner or along an edge. Each corner's
    ''' barycentric weights in ele are stored with its triangle for later interpolation.
    ''' </summary>
    Public Sub addTrianglesfromIntersections(ByRef intersecpoints As List(Of surfacePoint), ByRef ele As FEquadTetrahedral3D)

        If intersecpoints.Count = 3 Then

            Dim w0 As Double() = ele.getBarycentric(intersecpoints(0).x, intersecpoints(0).y, intersecpoints(0).z)
            Dim w1 As Double() = ele.getBarycentric(intersecpoints(1).x, intersecpoints(1).y, intersecpoints(1).z)
            Dim w2 As Double() = ele.getBarycentric(intersecpoints(2).x, intersecpoints(2).y, intersecpoints(2).z)

            Me.PlaneTriangles.Add(New PlaneSectionTriangle(ele.eleId, intersecpoints(0), intersecpoints(1), intersecpoints(2), w0, w1, w2))

        ElseIf intersecpoints.Count = 4 Then

            Dim w0 As Double() = ele.getBarycentric(intersecpoints(0).x, intersecpoints(0).y, intersecpoints(0).z)
            Dim w1 As Double() = ele.getBarycentric(intersecpoints(1).x, intersecpoints(1).y, intersecpoints(1).z)
            Dim w2 As Double() = ele.getBarycentric(intersecpoints(2).x, intersecpoints(2).y, intersecpoints(2).z)
            Dim w3 As Double() = ele.getBarycentric(intersecpoints(3).x, intersecpoints(3).y, intersecpoints(3).z)

            ' The four points arrive in edge order, not in order around the quadrilateral, so the
            ' code finds which pairs are sides: opposite sides never cross, while the two
            ' diagonals do. Here 1-2 against 3-0 and 0-1 against 2-3 are both clear, so the order
            ' around is 0,1,2,3 and the cut runs along diagonal 0-2.
            If Me.SegmentsNotIntersecting({intersecpoints(1), intersecpoints(2)}, {intersecpoints(3), intersecpoints(0)}) And
                    Me.SegmentsNotIntersecting({intersecpoints(0), intersecpoints(1)}, {intersecpoints(2), intersecpoints(3)}) Then

                Me.PlaneTriangles.Add(New PlaneSectionTriangle(ele.eleId, intersecpoints(0), intersecpoints(1), intersecpoints(2), w0, w1, w2))
                Me.PlaneTriangles.Add(New PlaneSectionTriangle(ele.eleId, intersecpoints(2), intersecpoints(3), intersecpoints(0), w2, w3, w0))

                Me.PlaneTriangles(Me.PlaneTriangles.Count - 2).color = Color.Yellow
                Me.PlaneTriangles(Me.PlaneTriangles.Count - 1).color = Color.Yellow

            ElseIf Me.SegmentsNotIntersecting({intersecpoints(0), intersecpoints(2)}, {intersecpoints(1), intersecpoints(3)}) And
                    Me.SegmentsNotIntersecting({intersecpoints(1), intersecpoints(2)}, {intersecpoints(0), intersecpoints(3)}) Then

                ' Reached when 0-2 against 1-3 and 1-2 against 0-3 are clear; the order around is
                ' then 0,2,1,3, and both triangles share the diagonal 0-1.
                Me.PlaneTriangles.Add(New PlaneSectionTriangle(ele.eleId, intersecpoints(0), intersecpoints(1), intersecpoints(2), w0, w1, w2))
                Me.PlaneTriangles.Add(New PlaneSectionTriangle(ele.eleId, intersecpoints(0), intersecpoints(1), intersecpoints(3), w0, w1, w3))

                Me.PlaneTriangles(Me.PlaneTriangles.Count - 2).color = Color.Blue
                Me.PlaneTriangles(Me.PlaneTriangles.Count - 1).color = Color.Blue

            Else
                ' The remaining order around is 0,1,3,2, whose diagonal 1-2 is shared by both
                ' triangles.
                Me.PlaneTriangles.Add(New PlaneSectionTriangle(ele.eleId, intersecpoints(1), intersecpoints(2), intersecpoints(0), w1, w2, w0))
                Me.PlaneTriangles.Add(New PlaneSectionTriangle(ele.eleId, intersecpoints(1), intersecpoints(2), intersecpoints(3), w1, w2, w3))

                Me.PlaneTriangles(Me.PlaneTriangles.Count - 2).color = Color.Red
                Me.PlaneTriangles(Me.PlaneTriangles.Count - 1).color = Color.Red
            End If

        End If

    End Sub

    ''' <summary>
    ''' Tests two segments lying in the cutting plane for a crossing. It drops the coordinate normal
    ''' to the plane and holds each difference vector in the x and y fields of a surfacePoint. It
    ''' returns True when the segments are parallel or miss each other, and False when they meet
    ''' within both segments.
    ''' </summary>
    Public Function SegmentsNotIntersecting(ByRef seg1 As surfacePoint(), ByRef seg2 As surfacePoint())

        Dim epsilon As Double = 0.0000001

        Dim p0 As surfacePoint = seg1(0)
        Dim p1 As surfacePoint = seg1(1)
        Dim q0 As surfacePoint = seg2(0)
        Dim q1 As surfacePoint = seg2(1)

        Dim uvec, Vvec, wvec As surfacePoint

        If PLaneType = PlaneType_xct Then

            uvec = New surfacePoint(0, p1.y - p0.y, p1.z - p0.z, 0.0)
            Vvec = New surfacePoint(0, q1.y - q0.y, q1.z - q0.z, 0.0)
            wvec = New surfacePoint(0, q0.y - p0.y, q0.z - p0.z, 0.0)

        ElseIf PLaneType = PlaneType_yct Then

            uvec = New surfacePoint(0, p1.x - p0.x, p1.z - p0.z, 0.0)
            Vvec = New surfacePoint(0, q1.x - q0.x, q1.z - q0.z, 0.0)
            wvec = New surfacePoint(0, q0.x - p0.x, q0.z - p0.z, 0.0)

        ElseIf PLaneType = PlaneType_zct Then

            uvec = New surfacePoint(0, p1.x - p0.x, p1.y - p0.y, 0.0)
            Vvec = New surfacePoint(0, q1.x - q0.x, q1.y - q0.y, 0.0)
            wvec = New surfacePoint(0, q0.x - p0.x, q0.y - p0.y, 0.0)

        End If


        ' The code solves p0 + s*u = q0 + t*v. D is the 2D cross product of the two directions, s
        ' = cross(w, v) / D is the parameter along the first segment, and t = cross(w, u) / D is
        ' the parameter along the second.
        Dim D As Double = cross2D(uvec, Vvec)

        Dim N1 As Double = cross2D(wvec, uvec)
        Dim N2 As Double = cross2D(wvec, Vvec)

        ' A near-zero D with nonzero N1 means parallel, distinct lines. If D is exactly zero and
        ' N1 is zero, the divisions below give non-finite values and the D <> 0 test returns True.
        If Math.Abs(D) <= epsilon And N1 <> 0 Then
            'segments parallel
            Return True
        Else
            'segments intersecting or skew
            Dim sI As Double = Math.Round(N2 / D, 8)
            ' Rounding to eight decimals lets a crossing that falls numerically just past an
            ' endpoint count as inside the 0 to 1 range.
            Dim tI As Double = Math.Round(N1 / D, 8)

            ' Example: (0,0)-(2,2) against (0,2)-(2,0) gives u = (2,2), v = (2,-2), w = (0,2), D =
            ' -8 and N1 = N2 = -4, so s = t = 0.5 and the result is False.
            If (D <> 0) And (sI >= 0.0 And sI <= 1.0) And (tI >= 0.0 And tI <= 1.0) Then
                Return False
            Else
                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' Returns the z component of the cross product of two vectors stored in their x and y fields;
    ''' it is positive when v turns counter-clockwise from u.
    ''' </summary>
    Function cross2D(ByVal u, ByVal v)
        Return (u.x * v.y) - (u.y * v.x)
    End Function

    '------------------------------------------------------------------------------------------------------------------

    Public Function intersectionLinePlane_Xct(ByRef N1 As FEnode3D, ByRef N2 As FEnode3D) As surfacePoint
        ' t is the fraction of the way from N1 to N2 at which x reaches v_ct; callers pass only
        ' edges whose ends lie strictly on opposite sides, so the divisor is nonzero. With N1.x =
        ' 0, N2.x = 4 and v_ct = 1, t = 0.25.
        Dim t As Double = (Me.v_ct - N1.x) / (N2.x - N1.x)
        Return New surfacePoint(0, Me.v_ct, N1.y + t * (N2.y - N1.y), N1.z + t * (N2.z - N1.z))
    End Function

    Public Function intersectionLinePlane_Yct(ByRef N1 As FEnode3D, ByRef N2 As FEnode3D) As surfacePoint
        ' Same interpolation as the x case, with the fraction measured along y.
        Dim t As Double = (Me.v_ct - N1.y) / (N2.y - N1.y)
        Return New surfacePoint(0, N1.x + t * (N2.x - N1.x), Me.v_ct, N1.z + t * (N2.z - N1.z))
    End Function

    Public Function intersectionLinePlane_Zct(ByRef N1 As FEnode3D, ByRef N2 As FEnode3D) As surfacePoint
        ' Same interpolation as the x case, with the fraction measured along z.
        Dim t As Double = (Me.v_ct - N1.z) / (N2.z - N1.z)
        Return New surfacePoint(0, N1.x + t * (N2.x - N1.x), N1.y + t * (N2.y - N1.y), Me.v_ct)
    End Function

    ''' <summary>
    ''' Refreshes the plain geometry of triangles whose element is active in stage stg; triangles of
    ''' inactive elements are left as they were.
    ''' </summary>
    Public Sub updateGraphics(ByRef soilElements As List(Of FEquadTetrahedral3D), ByRef stg As Integer)

        For i = 0 To PlaneTriangles.Count - 1

            If soilElements(PlaneTriangles(i).eleid - 1).Active(stg) Then
                PlaneTriangles(i).updateGraphics()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Colours triangles by a nodal field. Values is indexed by 1-based node id minus one. Each
    ''' corner value is the sum of the element's four nodal values weighted by that corner's
    ''' barycentric weights. getColorBarPosition then maps the value to a position using vmin, vmax
    ''' and reverse. Nothing happens when Values is Nothing.
    ''' </summary>
    Public Sub updateGraphics(ByRef soilElements As List(Of FEquadTetrahedral3D), ByRef stg As Integer, ByRef Values As List(Of Double), ByRef vmin As Double, ByRef vmax As Double, ByRef reverse As Boolean)

        If Values Is Nothing Then
            Exit Sub
        End If

        For i = 0 To PlaneTriangles.Count - 1

            Dim pt1 As Integer = soilElements(PlaneTriangles(i).eleid - 1).N1.id - 1
            Dim pt2 As Integer = soilElements(PlaneTriangles(i).eleid - 1).N2.id - 1
            Dim pt3 As Integer = soilElements(PlaneTriangles(i).eleid - 1).N3.id - 1
            Dim pt4 As Integer = soilElements(PlaneTriangles(i).eleid - 1).N4.id - 1

            ' Example: corner weights (0.5, 0.5, 0, 0) give the mean of the values at N1 and N2.
            Dim value1 As Double = Values(pt1) * PlaneTriangles(i).w1(0) + Values(pt2) * PlaneTriangles(i).w1(1) + Values(pt3) * PlaneTriangles(i).w1(2) + Values(pt4) * PlaneTriangles(i).w1(3)
            Dim value2 As Double = Values(pt1) * PlaneTriangles(i).w2(0) + Values(pt2) * PlaneTriangles(i).w2(1) + Values(pt3) * PlaneTriangles(i).w2(2) + Values(pt4) * PlaneTriangles(i).w2(3)
            Dim value3 As Double = Values(pt1) * PlaneTriangles(i).w3(0) + Values(pt2) * PlaneTriangles(i).w3(1) + Values(pt3) * PlaneTriangles(i).w3(2) + Values(pt4) * PlaneTriangles(i).w3(3)

            Dim pos1 As Double = getColorBarPosition(value1, vmin, vmax, reverse)
            Dim pos2 As Double = getColorBarPosition(value2, vmin, vmax, reverse)
            Dim pos3 As Double = getColorBarPosition(value3, vmin, vmax, reverse)

            ' Positions are computed for every triangle but passed on only for elements active in
            ' stage stg.
            If soilElements(PlaneTriangles(i).eleid - 1).Active(stg) Then
                PlaneTriangles(i).updateGraphicsPost({pos1, pos2, pos3})
            End If

        Next

    End Sub

    ''' <summary>
    ''' Draws only triangles whose element is active in stage stg, the same filter used by both
    ''' updateGraphics overloads.
    ''' </summary>
    Public Sub renderGraphics(ByRef soilElements As List(Of FEquadTetrahedral3D), ByRef stg As Integer)

        For i = 0 To PlaneTriangles.Count - 1

            If soilElements(PlaneTriangles(i).eleid - 1).Active(stg) Then
                PlaneTriangles(i).renderGraphics()
            End If

        Next

    End Sub


End Class


End Namespace
