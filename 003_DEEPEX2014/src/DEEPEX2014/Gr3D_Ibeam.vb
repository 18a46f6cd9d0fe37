' Builds a solid mesh and a wireframe mesh of an I-shaped beam between two end points for the 3D
' graphics layer. FunDraw is reached through createGraphics or createGraphicsColor. It works out a
' local axis frame with calcLocalCoordinates, then calls calcSection3D once per end. Each call
' lays out 36 section points with SectionVerticesHS, SectionColorsHS and SectionNormalsHS, and
' appends face and edge indices from SectionIndicesHS and WireIndicesHS. The vertex, index and
' wire counters are shared ByRef across both calls, so the start end must be written first without
' connection, and the second end then links its sides back to it.
Imports DeepEx2.GraphicsObjects3D
Namespace DEEPEX2014
''' <summary>
''' Holds the section dimensions and the in-plane turn applied to every section it draws.
''' </summary>
Public Class Gr3D_Ibeam
    Inherits Graphics3DbeamSection
    ''' <summary>
    ''' Full flange width; section points run from x = -Bf/2 to Bf/2.
    ''' </summary>
    Private Bf As Double
    ''' <summary>
    ''' Full height, outer flange face to outer flange face; points run from y = -Hw/2 to Hw/2.
    ''' </summary>
    Private Hw As Double
    Private tf As Double
    Private tw As Double
    ''' <summary>
    ''' Turn of the section about the member axis, handed to rotatePoint as thetaz, so it is in
    ''' radians.
    ''' </summary>
    Private angle As Double
    ''' <summary>
    ''' Only copies the values; the ByRef parameters are read and never written back.
    ''' </summary>
    Public Sub New( _
                    ByRef Bf As Double, _
                    ByRef Hw As Double, _
                    ByRef tf As Double, _
                    ByRef tw As Double, _
                    ByRef angle As Double, _
                    ByRef colorS As System.Drawing.Color _
                )

        Me.Bf = Bf
        Me.Hw = Hw
        Me.tf = tf
        Me.tw = tw
        Me.angle = angle
        ' colorS is not declared in this class; createGraphics uses it for both ends.
        Me.colorS = colorS

    End Sub
    ''' <summary>
    ''' Draws both ends in colorS with a wire offset of zero.
    ''' </summary>
    Public Overrides Function createGraphics(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double) As Object
        Return FunDraw(colorS, colorS, x1, y1, z1, x2, y2, z2, 0)
    End Function

    ''' <summary>
    ''' color1 colors the vertices of the start section and color2 those of the end section.
    ''' </summary>
    Public Overrides Function createGraphicsColor(ByRef color1 As Drawing.Color, ByRef color2 As Drawing.Color, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double) As Object
        Return FunDraw(color1, color2, x1, y1, z1, x2, y2, z2, 0)
    End Function

    ''' <summary>
    ''' Returns a GraphicsObjectInt whose vertex, color and normal arrays hold flat x,y,z or r,g,b
    ''' triples for 72 vertices, 36 per end.
    ''' </summary>
    Public Function FunDraw(ByRef color1 As System.Drawing.Color, ByRef color2 As System.Drawing.Color, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByRef wireoffset As Double) As Object

        Dim graphics As New GraphicsObjectInt

        'set number of vertices and indices
        Dim num_of_segments As Integer = 2 'number of sections (one at each end)
        ' 36 vertices per section: 12 outline corners used by the end face, plus each of the 12
        ' outline edges again as its own pair, so side faces can carry their own normals.
        Dim num_of_vertices As Integer = 9 * 4 * 3 'number of vertex coordinates in a single section
        Dim num_of_indices As Integer = 12 'number of indices of the end face of a single section
        ' 12 side rectangles of four vertex numbers, each pairing two vertices of this section
        ' with the matching pair of the previous one.
        Dim num_of_indices_connecting As Integer = 12 * 4 'number of indices connecting two sections
        Dim num_of_wire_indices As Integer = 12 * 2 'number of wire indices of a single section
        ' One longitudinal edge from each of the 12 outline corners back to the previous section.
        Dim num_of_wire_indices_connecting As Integer = 12 * 2 'number of wire indices connecting two sections
        'initialize arrays
        ReDim graphics.vertices(0 To num_of_segments * num_of_vertices - 1)
        ReDim graphics.Wirevertices(0 To num_of_segments * num_of_vertices - 1)
        ReDim graphics.colors(0 To num_of_segments * num_of_vertices - 1)
        ReDim graphics.normals(0 To num_of_segments * num_of_vertices - 1)
        ' For two sections: 2*12 + 48 = 72 entries, 12 from the start section and 60 from the end
        ' section, which writes its own face plus the 48 connecting entries.
        ReDim graphics.indices(0 To num_of_segments * (num_of_indices) + (num_of_segments - 1) * (num_of_indices_connecting) - 1)
        ReDim graphics.Wirecolors(0 To num_of_segments * num_of_vertices - 1)

        ' 2*24 + 24 = 72 entries: 24 outline entries at the start, then 24 outline and 24
        ' longitudinal entries at the end.
        ReDim graphics.Wireindices(0 To num_of_segments * num_of_wire_indices + (num_of_segments - 1) * num_of_wire_indices_connecting - 1)
        'initialize
        Dim vertexId As Integer = 0
        Dim indexid As Integer = 0
        Dim wireindexid As Integer = 0

        ' Never assigned here, so they stay zero and the final rotation in SectionVerticesHS
        ' applies no turn.
        Dim thetax, thetay, thetaz As Double

        ' lc, lc1 and lc2 become the section's local x, height and axis directions.
        ' calcLocalCoordinates replaces lc and lc2 with new arrays but fills lc1 in place, so lc1
        ' needs its three elements.
        Dim lc(2) As Double
        Dim lc1(2) As Double
        Dim lc2(2) As Double


        'calculate local coordinate vectors
        calcLocalCoordinates(lc, lc1, lc2, x1, y1, z1, x2, y2, z2)

        ' The start section goes first and unconnected, because connecting indices look 36
        ' vertices back. Its face direction runs from the second point toward the first.
        calcSection3D( _
           graphics, _
           x1, y1, z1, _
           False, _
           lc, lc1, lc2, _
           thetax, thetaz, thetay, _
           wireoffset, _
           color1, _
           vertexId, indexid, wireindexid, _
           New Single() {x1 - x2, y1 - y2, z1 - z2})

        ' With connectWithPrevious True, the end section joins its sides and longitudinal edges to
        ' the 36 vertices written just before.
        calcSection3D( _
           graphics, _
           x2, y2, z2, _
           True, _
           lc, lc1, lc2, _
           thetax, thetaz, thetay, _
           wireoffset, _
           color2, _
           vertexId, indexid, wireindexid, _
           New Single() {x2 - x1, y2 - y1, z2 - z1})

        Return graphics

    End Function

    ''' <summary>
    ''' zlocal is the unit axis from point 1 to point 2. ylocal is a reference direction with its
    ''' part along zlocal removed, then scaled to unit length. xlocal comes from crossproduct3D of
    ''' ylocal and zlocal.
    ''' </summary>
    Public Sub calcLocalCoordinates( _
           ByRef xlocal() As Double, _
           ByRef ylocal() As Double, _
           ByRef zlocal() As Double, _
           ByVal x1 As Double, _
           ByVal y1 As Double, _
           ByVal z1 As Double, _
           ByVal x2 As Double, _
           ByVal y2 As Double, _
           ByVal z2 As Double)

        Dim length As Double
        Dim normY As Double
        Dim dum_vec() As Double

        ' Coincident end points give length 0, and the divisions then produce non-finite
        ' components.
        length = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2)
        zlocal = {(x2 - x1) / length, (y2 - y1) / length, (z2 - z1) / length}

        dum_vec = CType({0, 0, 1}, Double())
        ' Global z is the reference unless the axis lies exactly along it. For example, (0,0,0) to
        ' (0,0,5) gives zlocal (0,0,1) and switches the reference to (-1,0,0). The test is exact,
        ' so only perfectly vertical members switch.
        If zlocal(0) = 0 And zlocal(1) = 0 And (zlocal(2) = 1 Or zlocal(2) = -1) Then
            dum_vec = CType({-1, 0, 0}, Double())
        End If

        ' Subtracts zlocal scaled by dotproduct3D of the reference and zlocal, one component per
        ' line.
        ylocal(0) = dum_vec(0) - zlocal(0) * dotproduct3D(dum_vec, zlocal)
        ylocal(1) = dum_vec(1) - zlocal(1) * dotproduct3D(dum_vec, zlocal)
        ylocal(2) = dum_vec(2) - zlocal(2) * dotproduct3D(dum_vec, zlocal)

        normY = Math.Sqrt(ylocal(0) ^ 2 + ylocal(1) ^ 2 + ylocal(2) ^ 2)
        ylocal(0) /= normY
        ylocal(1) /= normY
        ylocal(2) /= normY
        ' Assigns a new array to the ByRef xlocal, replacing the caller's array.
        xlocal = crossproduct3D(ylocal, zlocal)

    End Sub

    ''' <summary>
    ''' Writes one end section into graphics at the current counters, then advances them. nsec is
    ''' normalized in place and used for every end-face normal.
    ''' </summary>
    Public Sub calcSection3D( _
        ByVal graphics As GraphicsObjectInt, _
        ByVal xc As Double, _
        ByVal yc As Double, _
        ByVal zc As Double, _
        ByVal connectWithPrevious As Boolean, _
        ByVal lcx() As Double, _
        ByVal lcy() As Double, _
        ByVal lcz() As Double, _
        ByVal thetax As Double, _
        ByVal thetay As Double, _
        ByVal thetaz As Double, _
        ByVal wireOffset As Double, _
        ByVal color As System.Drawing.Color, _
        ByRef vertexid As Integer, ByRef indexid As Integer, ByRef wireindexid As Integer, ByRef nsec() As Single)


        Dim a() As Single
        Dim c() As Single
        Dim n() As Single

        Dim i As Integer
        Dim ind() As Integer
        Dim wireind() As Integer

        ' nsec points away from the other end, so each end face gets an outward direction.
        normalizeVector(nsec)

        a = SectionVerticesHS(xc, yc, zc, lcx, lcy, lcz, thetax, thetay, thetaz)
        c = SectionColorsHS(color)
        n = SectionNormalsHS(a, nsec)

        ' a, c and n each hold 108 values, one triple per vertex; solid and wire vertices share
        ' the same positions.
        For i = 0 To a.GetUpperBound(0)
            graphics.vertices(vertexid + i) = a(i)
            graphics.Wirevertices(vertexid + i) = a(i)
            graphics.colors(vertexid + i) = c(i)
            graphics.normals(vertexid + i) = n(i)
        Next

        ' Indices need a vertex number, not a float offset: vertexid / 3 gives 0 for the first end
        ' and 108 / 3 = 36 for the second, whole because vertexid grows in steps of 108.
        ind = SectionIndicesHS(vertexid / 3, connectWithPrevious)
        For i = 0 To ind.GetUpperBound(0)
            graphics.indices(indexid + i) = ind(i)
        Next

        wireind = WireIndicesHS(vertexid / 3, connectWithPrevious)
        For i = 0 To wireind.GetUpperBound(0)
            graphics.Wireindices(wireindexid + i) = wireind(i)
        Next


        ' Advances by the counts just written: 108 floats, then 12 or 60 indices, then 24 or 48
        ' wire indices.
        vertexid = vertexid + a.GetUpperBound(0) + 1
        indexid = indexid + ind.GetUpperBound(0) + 1
        wireindexid = wireindexid + wireind.GetUpperBound(0) + 1

    End Sub

    ''' <summary>
    ''' thetaz is the angle between the axis and its projection onto the yz plane, and thetax the
    ''' angle between that projection and global z. For an axis along global x the projection
    ''' vanishes, so thetay becomes plus or minus pi/2 by direction and thetaz becomes pi/2. thetax
    ''' is left untouched in that branch and thetay in the other.
    ''' </summary>
    Public Sub CalculateThetaCoord(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByRef thetax As Double, ByRef thetaz As Double, ByRef thetay As Double)

        Dim v1(), v2(), v3() As Double 'vector v1 is the projection of the axis between x1,y1 and x2,y2 to the yz plane
        'vector v2 is the unit vector along z
        'v3 is the vector pointing along the member axis between  x1,y1 and x2,y2
        Dim len_v1, len_v2, len_v3 As Double

        ' The comparison is exact, so only identical y and z take this branch; otherwise len_v1 is
        ' nonzero.
        If y2 = y1 And z2 = z1 Then
            If x2 > x1 Then
                thetay = Math.PI / 2
                thetaz = Math.PI / 2
            Else
                thetay = -Math.PI / 2
                thetaz = Math.PI / 2
            End If
        Else
            v1 = {0, y2 - y1, z2 - z1}
            v2 = {0, 0, 1}
            v3 = {x2 - x1, y2 - y1, z2 - z1}


            len_v1 = Math.Sqrt(v1(0) ^ 2 + v1(1) ^ 2 + v1(2) ^ 2)
            len_v2 = 1
            len_v3 = Math.Sqrt(v3(0) ^ 2 + v3(1) ^ 2 + v3(2) ^ 2)

            ' Worked case: axis (1,1,0) gives v1 = (0,1,0), so thetaz = acos(1/√2) = pi/4 and
            ' thetax = acos(0) = pi/2. Both angles lie between 0 and pi.
            thetaz = Math.Acos((v1(0) * v3(0) + v1(1) * v3(1) + v1(2) * v3(2)) / (len_v1 * len_v3))
            thetax = Math.Acos((v1(0) * v2(0) + v1(1) * v2(1) + v1(2) * v2(2)) / (len_v1 * len_v2))
        End If


    End Sub
    ''' <summary>
    ''' Returns 108 Singles for 36 points at centre (xc,yc,zc): laid out in the local plane, turned
    ''' by angle, mapped onto xl, yl and zl, then rotated about the centre by the thetas. Parameters
    ''' without a type are Object.
    ''' </summary>
    Public Function SectionVerticesHS(ByVal xc, ByVal yc, ByVal zc, ByVal xl, ByVal yl, ByVal zl, Optional ByVal thetax = 0, Optional ByVal thetay = 0, Optional ByVal thetaz = 0)

        Dim i As Integer 'index to loop points
        Dim ind As Integer 'index for number of points
        'section points

        Dim p() As Single = {-Bf / 2, -Hw / 2, 0.0, _
                             Bf / 2, -Hw / 2, 0.0, _
                             Bf / 2, tf - Hw / 2, 0.0, _
                             tw / 2, tf - Hw / 2, 0.0, _
                             tw / 2, -tf + Hw / 2, 0.0, _
                             Bf / 2, -tf + Hw / 2, 0.0, _
                             Bf / 2, Hw / 2, 0.0, _
                             -Bf / 2, Hw / 2, 0.0, _
                             -Bf / 2, -tf + Hw / 2, 0.0, _
                             -tw / 2, -tf + Hw / 2, 0.0, _
                             -tw / 2, tf - Hw / 2, 0.0, _
                             -Bf / 2, tf - Hw / 2, 0.0, _
                             -Bf / 2, -Hw / 2, 0.0, _
                             Bf / 2, -Hw / 2, 0.0, _
                             Bf / 2, -Hw / 2, 0.0, _
                             Bf / 2, tf - Hw / 2, 0.0, _
                             Bf / 2, tf - Hw / 2, 0.0, _
                             tw / 2, tf - Hw / 2, 0.0, _
                             tw / 2, tf - Hw / 2, 0.0, _
                             tw / 2, -tf + Hw / 2, 0.0, _
                             tw / 2, -tf + Hw / 2, 0.0, _
                             Bf / 2, -tf + Hw / 2, 0.0, _
                             Bf / 2, -tf + Hw / 2, 0.0, _
                             Bf / 2, Hw / 2, 0.0, _
                             Bf / 2, Hw / 2, 0.0, _
                             -Bf / 2, Hw / 2, 0.0, _
                             -Bf / 2, Hw / 2, 0.0, _
                             -Bf / 2, -tf + Hw / 2, 0.0, _
                             -Bf / 2, -tf + Hw / 2, 0.0, _
                             -tw / 2, -tf + Hw / 2, 0.0, _
                             -tw / 2, -tf + Hw / 2, 0.0, _
                             -tw / 2, tf - Hw / 2, 0.0, _
                             -tw / 2, tf - Hw / 2, 0.0, _
                             -Bf / 2, tf - Hw / 2, 0.0, _
                             -Bf / 2, tf - Hw / 2, 0.0, _
                             -Bf / 2, -Hw / 2, 0.0}
        ' p holds 12 outline corners, counterclockwise from the bottom-left flange corner around
        ' the web, then each outline edge again as its two ends (0-1, 1-2, ..., 11-0). With Bf
        ' 200, Hw 300, tf 20 and tw 10, corner 2 is (100,-130,0) and corner 3 is (5,-130,0).
        Dim pc(p.GetUpperBound(0)) As Single

        'rotate points
        For i = 1 To p.GetUpperBound(0) / 3
            ' The loop limit 107 / 3 ≈ 35.67 converts to the Integer 36, so all 36 points turn by
            ' angle about the local origin within the section plane.
            rotatePoint(p(3 * (i - 1)), p(3 * (i - 1) + 1), p(3 * (i - 1) + 2), 0, 0, 0, 0, 0, angle)
        Next

        'transform points to global coordinates
        For ind = 0 To pc.GetUpperBound(0) / 3 - 1
            ' The limit 107/3 - 1 rounds to 35, covering points 0 to 35. The height therefore
            ' follows yl and the member runs along zl.
            pc(3 * ind + 0) = p(3 * ind + 0) * xl(0) + p(3 * ind + 1) * yl(0) + p(3 * ind + 2) * zl(0) + xc
            pc(3 * ind + 1) = p(3 * ind + 0) * xl(1) + p(3 * ind + 1) * yl(1) + p(3 * ind + 2) * zl(1) + yc
            pc(3 * ind + 2) = p(3 * ind + 0) * xl(2) + p(3 * ind + 1) * yl(2) + p(3 * ind + 2) * zl(2) + zc
        Next

        For i = 1 To pc.GetUpperBound(0) / 3
            ' Rotates about the centre; with the all-zero thetas from FunDraw, no turn is applied.
            rotatePoint(pc(3 * (i - 1)), pc(3 * (i - 1) + 1), pc(3 * (i - 1) + 2), xc, yc, zc, thetax, thetay, thetaz)
        Next

        Return pc

    End Function

    ''' <summary>
    ''' Repeats one color for all 36 vertices as r,g,b in 0 to 1; for example, R = 128 gives 128 /
    ''' 255 ≈ 0.502.
    ''' </summary>
    Public Function SectionColorsHS(ByVal color As System.Drawing.Color)
        Dim col(107) As Single
        Dim i As Integer
        For i = 1 To 36
            col(3 * i - 3) = color.R / 255
            col(3 * i - 2) = color.G / 255
            col(3 * i - 1) = color.B / 255
        Next
        Return col
    End Function

    ''' <summary>
    ''' Normals come from the transformed points alone. s1 runs from corner 1 to corner 2, up the
    ''' section height, and s2 from corner 1 to corner 0, toward negative section x; the negations
    ''' cover the opposite sides.
    ''' </summary>
    Public Function SectionNormalsHS(ByRef vert() As Single, ByRef nsec() As Single)

        Dim s1(), s1b(), s2(), s2b() As Single

        ' A zero tf or Bf makes s1 or s2 zero-length, and normalizing it gives non-finite values.
        s1 = {vert(6) - vert(3), vert(7) - vert(4), vert(8) - vert(5)}
        s1b = {-s1(0), -s1(1), -s1(2)}

        s2 = {vert(0) - vert(3), vert(1) - vert(4), vert(2) - vert(5)}
        s2b = {-s2(0), -s2(1), -s2(2)}

        normalizeVector(s1)
        normalizeVector(s1b)
        normalizeVector(s2)
        normalizeVector(s2b)

        ' The order matches SectionVerticesHS. The first 12 use nsec for the end face; the bottom
        ' edge pair gets s1b and the right flange end s2b. Web sides (pairs at 18 and 30) get s2b
        ' and s2, top flange undersides s1b, and bottom flange tops s1.
        Dim a() As Single = {nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             nsec(0), nsec(1), nsec(2), _
                             s1b(0), s1b(1), s1b(2), _
                             s1b(0), s1b(1), s1b(2), _
                             s2b(0), s2b(1), s2b(2), _
                             s2b(0), s2b(1), s2b(2), _
                             s1(0), s1(1), s1(2), _
                             s1(0), s1(1), s1(2), _
                             s2b(0), s2b(1), s2b(2), _
                             s2b(0), s2b(1), s2b(2), _
                             s1b(0), s1b(1), s1b(2), _
                             s1b(0), s1b(1), s1b(2), _
                             s2b(0), s2b(1), s2b(2), _
                             s2b(0), s2b(1), s2b(2), _
                             s1(0), s1(1), s1(2), _
                             s1(0), s1(1), s1(2), _
                             s2(0), s2(1), s2(2), _
                             s2(0), s2(1), s2(2), _
                             s1b(0), s1b(1), s1b(2), _
                             s1b(0), s1b(1), s1b(2), _
                             s2(0), s2(1), s2(2), _
                             s2(0), s2(1), s2(2), _
                             s1(0), s1(1), s1(2), _
                             s1(0), s1(1), s1(2), _
                             s2(0), s2(1), s2(2), _
                             s2(0), s2(1), s2(2)}
        Return a
    End Function

    ''' <summary>
    ''' Divides in place by the Single length; a zero vector gives non-finite components.
    ''' </summary>
    Public Sub normalizeVector(ByRef n() As Single)
        Dim length As Single = Math.Sqrt(n(0) ^ 2 + n(1) ^ 2 + n(2) ^ 2)
        n(0) /= length

        n(1) /= length

        n(2) /= length

    End Sub
    ''' <summary>
    ''' The end face is three groups of four: bottom flange 0,1,2,11, web 10,3,4,9 and top flange
    ''' 8,5,6,7. With connectwithPrev, each edge pair from 12 onward joins the same pair 36 vertices
    ''' earlier, 60 entries in all. For vertexId 36 the first side group is 48,49,13,12.
    ''' </summary>
    Public Function SectionIndicesHS(ByVal vertexId As Integer, ByVal connectwithPrev As Boolean)
        Dim num_of_vertices As Integer = 9 * 4 'number of vertices for each section (one end)
        Dim ind() As Integer
        'normal triangles
        If connectwithPrev = True Then
            ' Back references subtract 36, so vertexId must be at least 36 for them to stay
            ' non-negative.
            ind = {vertexId + 0, vertexId + 1, vertexId + 2, vertexId + 11, vertexId + 10, vertexId + 3, vertexId + 4, vertexId + 9, vertexId + 8, vertexId + 5, vertexId + 6, vertexId + 7, vertexId + 12, vertexId + 13, vertexId + 13 - num_of_vertices, vertexId + 12 - num_of_vertices, vertexId + 14, vertexId + 15, vertexId + 15 - num_of_vertices, vertexId + 14 - num_of_vertices, vertexId + 16, vertexId + 17, vertexId + 17 - num_of_vertices, vertexId + 16 - num_of_vertices, vertexId + 18, vertexId + 19, vertexId + 19 - num_of_vertices, vertexId + 18 - num_of_vertices, vertexId + 20, vertexId + 21, vertexId + 21 - num_of_vertices, vertexId + 20 - num_of_vertices, vertexId + 22, vertexId + 23, vertexId + 23 - num_of_vertices, vertexId + 22 - num_of_vertices, vertexId + 24, vertexId + 25, vertexId + 25 - num_of_vertices, vertexId + 24 - num_of_vertices, vertexId + 26, vertexId + 27, vertexId + 27 - num_of_vertices, vertexId + 26 - num_of_vertices, vertexId + 28, vertexId + 29, vertexId + 29 - num_of_vertices, vertexId + 28 - num_of_vertices, vertexId + 30, vertexId + 31, vertexId + 31 - num_of_vertices, vertexId + 30 - num_of_vertices, vertexId + 32, vertexId + 33, vertexId + 33 - num_of_vertices, vertexId + 32 - num_of_vertices, vertexId + 34, vertexId + 35, vertexId + 35 - num_of_vertices, vertexId + 34 - num_of_vertices}
        Else
            ind = {vertexId + 0, vertexId + 1, vertexId + 2, vertexId + 11, vertexId + 10, vertexId + 3, vertexId + 4, vertexId + 9, vertexId + 8, vertexId + 5, vertexId + 6, vertexId + 7}
        End If
        Return ind
    End Function
    ''' <summary>
    ''' Outline edges come as 12 consecutive pairs closing back to vertex 0, 24 entries. With
    ''' connectwithPrev, another 24 join each corner k to corner k of the previous section, e.g. 36
    ''' to 0 for vertexId 36.
    ''' </summary>
    Public Function WireIndicesHS(ByVal vertexId As Integer, ByVal connectwithPrev As Boolean)
        Dim num_of_vertices As Integer = 9 * 4 'number of vertices for each section (one end)
        Dim wireind() As Integer
        If connectwithPrev = True Then
            wireind = {vertexId + 0, vertexId + 1, vertexId + 1, vertexId + 2, vertexId + 2, vertexId + 3, vertexId + 3, vertexId + 4, vertexId + 4, vertexId + 5, vertexId + 5, vertexId + 6, vertexId + 6, vertexId + 7, vertexId + 7, vertexId + 8, vertexId + 8, vertexId + 9, vertexId + 9, vertexId + 10, vertexId + 10, vertexId + 11, vertexId + 11, vertexId + 0, _
                       vertexId + 0, vertexId + 0 - num_of_vertices, vertexId + 1, vertexId + 1 - num_of_vertices, vertexId + 2, vertexId + 2 - num_of_vertices, vertexId + 3, vertexId + 3 - num_of_vertices, vertexId + 4, vertexId + 4 - num_of_vertices, vertexId + 5, vertexId + 5 - num_of_vertices, vertexId + 6, vertexId + 6 - num_of_vertices, vertexId + 7, vertexId + 7 - num_of_vertices, vertexId + 8, vertexId + 8 - num_of_vertices, vertexId + 9, vertexId + 9 - num_of_vertices, vertexId + 10, vertexId + 10 - num_of_vertices, vertexId + 11, vertexId + 11 - num_of_vertices}

        Else
            wireind = {vertexId + 0, vertexId + 1, vertexId + 1, vertexId + 2, vertexId + 2, vertexId + 3, vertexId + 3, vertexId + 4, vertexId + 4, vertexId + 5, vertexId + 5, vertexId + 6, vertexId + 6, vertexId + 7, vertexId + 7, vertexId + 8, vertexId + 8, vertexId + 9, vertexId + 9, vertexId + 10, vertexId + 10, vertexId + 11, vertexId + 11, vertexId + 0}
        End If


        Return wireind
    End Function
    ''' <summary>
    ''' Turns a point in place about (xc,yc,zc): by thetaz in the xy plane, then thetay, then
    ''' thetax, each skipped when zero, with results stored as Single. For example, (1,0,0) about
    ''' the origin with thetaz = pi/2 becomes about (0,1,0).
    ''' </summary>
    Public Sub rotatePoint(ByRef x, ByRef y, ByRef z, ByVal xc, ByVal yc, ByVal zc, ByVal thetax, ByVal thetay, ByVal thetaz)

        Dim x1, y1, z1 As Single
        x -= xc
        y -= yc
        z -= zc
        If thetaz <> 0 Then
            x1 = CType(x * Math.Cos(thetaz) - y * Math.Sin(thetaz), Single)
            y1 = CType(x * Math.Sin(thetaz) + y * Math.Cos(thetaz), Single)
            x = x1
            y = y1
        End If
        If thetay <> 0 Then
            ' Uses x as already turned by thetaz, so the order of the three steps changes the
            ' result.
            z1 = CType(z * Math.Cos(thetay) - x * Math.Sin(thetay), Single)
            x1 = CType(z * Math.Sin(thetay) + x * Math.Cos(thetay), Single)
            x = x1
            z = z1
        End If
        If thetax <> 0 Then
            y1 = CType(y * Math.Cos(thetax) - z * Math.Sin(thetax), Single)
            z1 = CType(y * Math.Sin(thetax) + z * Math.Cos(thetax), Single)
            z = z1
            y = y1
        End If

        x += xc
        y += yc
        z += zc


    End Sub


End Class

End Namespace
