' Builds the render data for a straight beam with a rectangular cross-section between two 3D
' points. createGraphics and createGraphicsColor both call FunDrawRecNew, which derives a local
' frame from the beam axis and then calls calcSection3D once per end. Each call makes 12 vertices
' (4 cap corners and 8 side-face copies) with their colors and normals. It writes them, together
' with face and wire-line indices, into one shared GraphicsObjectInt and advances the shared
' counters. The second section's indices reach back 12 vertices to the first, so the sections must
' be added in order.
Namespace DEEPEX2014
Public Class Gr3D_rectangular
    Inherits Graphics3DbeamSection
    ''' <summary>
    ''' W is laid along the local x axis and H along the local y axis. angle is in radians and spins
    ''' the rectangle about the beam axis before it is placed.
    ''' </summary>
    Private W As Double
    Private H As Double
    Private angle As Double

    ''' <summary>
    ''' Only stores the values; colorS is the inherited field that createGraphics uses for both
    ''' ends.
    ''' </summary>
    Public Sub New(ByRef w As Double, ByRef H As Double, ByRef angle As Double, ByRef colorS As Color)
        Me.W = w
        Me.H = H
        Me.angle = angle
        Me.colorS = colorS

    End Sub

    Public Overrides Function createGraphics(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double) As Object
        Return FunDrawRecNew(W, H, colorS, colorS, x1, y1, z1, x2, y2, z2, 0)
    End Function
    ''' <summary>
    ''' color1 colors every vertex of the start section and color2 every vertex of the end section.
    ''' </summary>
    Public Overrides Function createGraphicsColor(ByRef color1 As Color, ByRef color2 As Color, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double) As Object
        Return FunDrawRecNew(W, H, color1, color2, x1, y1, z1, x2, y2, z2, 0)
    End Function

    Public Function FunDrawRecNew(ByRef Bx As Double, ByRef By As Double, ByRef color1 As Color, ByRef color2 As Color, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByRef wireoffset As Double) As Object

        Dim Bsec As New GraphicsObjectInt
        ' Each section has 12 vertices of 3 floats (36 values). The indices are 4 for the start
        ' cap plus 4+16 for the end section, 24 in all, and the wire indices are 8 plus 8+8, also
        ' 24. These sizes must match what SectionIndicesHS and WireIndicesHS return, or the copy
        ' loops in calcSection3D run past the arrays.
        Dim numberOfVertPerBeamElement As Integer = 2
        Dim numberOfVertPerSection As Integer = 36
        Dim numberOfIndPerSection As Integer = 4
        Dim numberOfIndConnection As Integer = 16
        Dim numberOfIndPerSectionWire As Integer = 8
        Dim numberOfIndConnectionWire As Integer = 8

        ReDim Bsec.vertices(0 To numberOfVertPerBeamElement * numberOfVertPerSection - 1)
        ReDim Bsec.Wirevertices(0 To numberOfVertPerBeamElement * numberOfVertPerSection - 1)
        ReDim Bsec.colors(0 To numberOfVertPerBeamElement * numberOfVertPerSection - 1)
        ReDim Bsec.normals(0 To numberOfVertPerBeamElement * numberOfVertPerSection - 1)

        ReDim Bsec.indices(0 To numberOfVertPerBeamElement * numberOfIndPerSection + (numberOfVertPerBeamElement - 1) * numberOfIndConnection - 1)
        ReDim Bsec.Wirecolors(0 To numberOfVertPerBeamElement * numberOfVertPerSection - 1)
        ReDim Bsec.Wireindices(0 To numberOfVertPerBeamElement * numberOfIndPerSectionWire + (numberOfVertPerBeamElement - 1) * numberOfIndConnectionWire - 1)
        ' vid counts floats, not vertices. vid, iid and wiid are passed ByRef, so the second
        ' calcSection3D call continues where the first stopped.
        Dim vid As Integer = 0
        Dim iid As Integer = 0
        Dim wiid As Integer = 0
        ' phi, dy and dx keep their default 0, so the last rotation step in SectionVerticesHS
        ' changes nothing.
        Dim phi As Double
        Dim dx As Double
        Dim dy As Double
        Dim lcx(0 To 2) As Double
        Dim lcy(0 To 2) As Double
        Dim lcz(0 To 2) As Double
        calcLocalCoordinates(lcx, lcy, lcz, x1, y1, z1, x2, y2, z2)
        ' Each end gets a cap normal pointing away from the other end. The first section has no
        ' earlier one to join.
        Me.calcSection3D(Bsec, Bx, By, x1, y1, z1, False, lcx, lcy, lcz, phi, dy, dx, wireoffset, color1, vid, iid, wiid, {x1 - x2, y1 - y2, z1 - z2})
        ' This call must come second: connectWithPrevious True makes its indices point 12 vertices
        ' back, at the section written by the first call.
        Me.calcSection3D(Bsec, Bx, By, x2, y2, z2, True, lcx, lcy, lcz, phi, dy, dx, wireoffset, color2, vid, iid, wiid, {x2 - x1, y2 - y1, z2 - z1})

        Return Bsec
    End Function

    Public Sub calcLocalCoordinates(ByRef xlocal() As Double, ByRef ylocal() As Double, ByRef zlocal() As Double, ByVal x1 As Double, ByVal y1 As Double, _
    ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double)
        ' If the two points coincide, l is 0 and every frame component becomes NaN.
        Dim l As Double = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2)
        zlocal = {(x2 - x1) / l, (y2 - y1) / l, (z2 - z1) / l}
        ' Global Z serves as the helper direction; for an exactly vertical beam it is parallel to
        ' zlocal, so -X is used instead.
        Dim zhelp() As Double = {0, 0, 1}
        If zlocal(0) = 0 And zlocal(1) = 0 And (zlocal(2) = 1 Or zlocal(2) = -1) Then
            zhelp = {-1, 0, 0}
        End If

        ' Gram-Schmidt step: subtract from zhelp its component along zlocal. Example: beam (0,0,0)
        ' to (3,0,4) gives zlocal (0.6,0,0.8) and dot 0.8, so ylocal is (-0.48,0,0.36); after
        ' dividing by its length 0.6 it is (-0.8,0,0.6).
        ylocal(0) = zhelp(0) - zlocal(0) * LinearAlgebra3D.dotproduct3D(zhelp, zlocal)
        ylocal(1) = zhelp(1) - zlocal(1) * LinearAlgebra3D.dotproduct3D(zhelp, zlocal)
        ylocal(2) = zhelp(2) - zlocal(2) * LinearAlgebra3D.dotproduct3D(zhelp, zlocal)
        Dim dummy As Double = Math.Sqrt(ylocal(0) ^ 2 + ylocal(1) ^ 2 + ylocal(2) ^ 2)

        ylocal(0) /= dummy
        ylocal(1) /= dummy
        ylocal(2) /= dummy

        ' xlocal completes the frame perpendicular to both ylocal and zlocal, so Bx is measured
        ' along it.
        xlocal = LinearAlgebra3D.crossproduct3D(ylocal, zlocal)
    End Sub

    Public Sub calcSection3D(ByVal graphics As GraphicsObjectInt, ByVal Bx As Double, ByVal By As Double, ByVal xc As Double, ByVal yc As Double, _
    ByVal zc As Double, ByVal connectWithPrevious As Boolean, ByVal lcx() As Double, ByVal lcy() As Double, ByVal lcz() As Double, ByVal thetax As Double, _
    ByVal thetay As Double, ByVal thetaz As Double, ByVal wireOffset As Double, ByVal color As System.Drawing.Color, ByRef vertexid As Integer, _
    ByRef indexid As Integer, ByRef wireindexid As Integer, ByRef nsec() As Single)
        ' nsec is normalized in place and becomes the shared normal of the four cap vertices.
        normalizeVector(nsec)
        Dim vertices() As Single = SectionVerticesHS(xc, yc, zc, Bx, By, lcx, lcy, lcz, thetax, thetay, thetaz)
        Dim Cols() As Single = SectionColorsHS(color)
        Dim normals() As Single = SectionNormalsHS(vertices, nsec)
        Dim i As Integer
        For i = 0 To vertices.GetUpperBound(0)
            graphics.vertices(vertexid + i) = vertices(i)
            graphics.Wirevertices(vertexid + i) = vertices(i)
            graphics.colors(vertexid + i) = Cols(i)
            graphics.normals(vertexid + i) = normals(i)
        Next
        ' vertexid/3 turns the float offset into a vertex number: 0 for the first section and 36/3
        ' = 12 for the second.
        Dim indices() As Integer = SectionIndicesHS(vertexid / 3, connectWithPrevious)
        For i = 0 To indices.GetUpperBound(0)
            graphics.indices(indexid + i) = indices(i)
        Next
        Dim indexWire() As Integer = WireIndicesHS(vertexid / 3, connectWithPrevious)
        For i = 0 To indexWire.GetUpperBound(0)
            graphics.Wireindices(wireindexid + i) = indexWire(i)
        Next
        ' The counters advance by 36 floats, by 4 or 20 indices, and by 8 or 16 wire indices.
        vertexid += vertices.GetUpperBound(0) + 1
        indexid += indices.GetUpperBound(0) + 1
        wireindexid += indexWire.GetUpperBound(0) + 1
    End Sub

    ''' <summary>
    ''' Not called in this class. When the points differ only in x, thetay is set to ±π/2 and thetaz
    ''' to π/2 and thetax keeps the caller's value. Otherwise thetaz is the angle between the beam
    ''' and its projection onto the YZ plane, thetax is the angle of that projection from global Z,
    ''' and thetay keeps the caller's value.
    ''' </summary>
    Public Sub CalculateThetaCoord(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, _
    ByRef thetax As Double, ByRef thetaz As Double, ByRef thetay As Double)
        ' Coincident points also land here and take the -π/2 case, so v1len is never 0 in the Else
        ' branch.
        If (y2 = y1 And z2 = z1) Then
            If (x2 > x1) Then
                thetay = Math.PI / 2
                thetaz = Math.PI / 2
            Else
                thetay = -Math.PI / 2
                thetaz = Math.PI / 2
            End If
        Else
            Dim v1() As Double = {0, y2 - y1, z2 - z1}
            Dim vx() As Double = {0, 0, 1}
            Dim v2() As Double = {x2 - x1, y2 - y1, z2 - z1}

            Dim v1len As Double = Math.Sqrt(v1(0) ^ 2 + v1(1) ^ 2 + v1(2) ^ 2)

            Dim vxlen As Double = 1

            Dim v2len As Double = Math.Sqrt(v2(0) ^ 2 + v2(1) ^ 2 + v2(2) ^ 2)

            ' Example: (0,0,0) to (1,0,1) gives v1 (0,0,1) and v2 (1,0,1), so thetaz = acos(1/√2)
            ' = π/4 and thetax = acos(1) = 0.
            thetaz = Math.Acos((v1(0) * v2(0) + v1(1) * v2(1) + v1(2) * v2(2)) / (v1len * v2len))
            thetax = Math.Acos((v1(0) * vx(0) + v1(1) * vx(1) + v1(2) * vx(2)) / (v1len * vxlen))
        End If
    End Sub

    Public Function SectionVerticesHS(ByVal xc, ByVal yc, ByVal zc, ByVal Bx, ByVal By, ByVal xl, ByVal yl, ByVal zl, Optional ByVal thetax = 0, Optional ByVal thetay = 0, Optional ByVal thetaz = 0)
        ' Corners 0 to 3 form the cap rectangle. Corners 4 to 11 are pairs for the bottom (y =
        ' -By/2), right (+Bx/2), top and left edges, duplicated so that each side face gets its
        ' own normal.
        Dim vertices() As Single = {-Bx / 2, -By / 2, 0, +Bx / 2, -By / 2, 0, +Bx / 2, +By / 2, 0, -Bx / 2, +By / 2, 0, _
                                -Bx / 2, -By / 2, 0, +Bx / 2, -By / 2, 0, +Bx / 2, -By / 2, 0, +Bx / 2, +By / 2, 0, _
                                +Bx / 2, +By / 2, 0, -Bx / 2, +By / 2, 0, -Bx / 2, +By / 2, 0, -Bx / 2, -By / 2, 0}
        Dim verticesNew(0 To vertices.GetUpperBound(0)) As Single
        Dim i As Integer
        ' The limit 35/3 is converted to the Integer counter with rounding, to 12, so all 12
        ' corners are visited. The second loop's limit 10.67 becomes 11 in the same way.
        For i = 1 To vertices.GetUpperBound(0) / 3
            ' Rotating by angle about local z at the origin: with angle π/2 the corner
            ' (-Bx/2,-By/2) becomes (By/2,-Bx/2).
            rotatePoint(vertices(3 * (i - 1)), vertices(3 * (i - 1) + 1), vertices(3 * (i - 1) + 2), 0, 0, 0, 0, 0, angle)
        Next

        For i = 0 To verticesNew.GetUpperBound(0) / 3 - 1
            ' Maps local (x,y,z) to world as x·xl + y·yl + z·zl plus the section centre.
            verticesNew(3 * i + 0) = vertices(3 * i + 0) * xl(0) + vertices(3 * i + 1) * yl(0) + vertices(3 * i + 2) * zl(0) + xc
            verticesNew(3 * i + 1) = vertices(3 * i + 0) * xl(1) + vertices(3 * i + 1) * yl(1) + vertices(3 * i + 2) * zl(1) + yc
            verticesNew(3 * i + 2) = vertices(3 * i + 0) * xl(2) + vertices(3 * i + 1) * yl(2) + vertices(3 * i + 2) * zl(2) + zc
        Next
        For i = 1 To verticesNew.GetUpperBound(0) / 3
            rotatePoint(verticesNew(3 * (i - 1)), verticesNew(3 * (i - 1) + 1), verticesNew(3 * (i - 1) + 2), xc, yc, zc, thetax, thetay, thetaz)
        Next

        Return verticesNew
    End Function

    ''' <summary>
    ''' Twelve RGB triples scaled to 0..1; for example, a channel value of 255 gives 1.0 and 128
    ''' gives about 0.502. Alpha is not stored.
    ''' </summary>
    Public Function SectionColorsHS(ByVal color As Color)
        Dim cols(0 To 35) As Single
        Dim i As Integer
        For i = 1 To 12
            cols(3 * i - 3) = color.R / 255
            cols(3 * i - 2) = color.G / 255
            cols(3 * i - 1) = color.B / 255
        Next

        Return cols
    End Function

    Public Function SectionNormalsHS(ByRef vert() As Single, ByRef nsec() As Single)
        'hier nummerierung in UCS
        Dim vect1() As Single = {vert(3 + 3 * 2) - vert(3 * 0), vert(4 + 3 * 2) - vert(1 + 3 * 0), vert(5 + 3 * 2) - vert(2 + 3 * 0)}
        ' vect1 runs from corner 0 to corner 3 (local +y) and vect3 from corner 0 to corner 1
        ' (local +x). Because they are taken from world vertices, they already include the angle
        ' rotation.
        Dim vect2() As Single = {-vect1(0),
                                 -vect1(1),
                                 -vect1(2)}

        Dim vect3() As Single = {vert(3 + 3 * 0) - vert(3 * 0), vert(4 + 3 * 0) - vert(1 + 3 * 0), vert(5 + 3 * 0) - vert(2 + 3 * 0)}
        Dim vect4() As Single = {-vect3(0),
                                 -vect3(1),
                                 -vect3(2)}
        normalizeVector(vect1)
        normalizeVector(vect2)
        normalizeVector(vect3)
        normalizeVector(vect4)

        ' Corners 4–5 (bottom edge) get -y, 6–7 (right) get +x, 8–9 (top) get +y and 10–11 (left)
        ' get -x, so every side normal points outward.
        Dim normals() As Single = {nsec(0), nsec(1), nsec(2), nsec(0), nsec(1), nsec(2), nsec(0), nsec(1), nsec(2), nsec(0), nsec(1), nsec(2), _
                                   vect2(0), vect2(1), vect2(2), vect2(0), vect2(1), vect2(2), vect3(0), vect3(1), vect3(2), vect3(0), vect3(1), vect3(2), _
                                   vect1(0), vect1(1), vect1(2), vect1(0), vect1(1), vect1(2), vect4(0), vect4(1), vect4(2), vect4(0), vect4(1), vect4(2)}
        Return normals
    End Function

    Public Sub normalizeVector(ByRef n() As Single)
        ' A zero-length vector, such as one from Bx or By equal to 0, produces NaN components.
        Dim norm As Single = Math.Sqrt(n(0) ^ 2 + n(1) ^ 2 + n(2) ^ 2)
        n(0) /= norm
        n(1) /= norm
        n(2) /= norm
    End Sub

    Public Function SectionIndicesHS(ByVal vertexId As Integer, ByVal connectwithPrev As Boolean)
        ' 12 is the vertex count of one section, so subtracting it reaches the matching corner of
        ' the previous section.
        Dim offsetPrevSection As Integer = 12

        ' Example with vertexId 12: the cap is 12–15, and the bottom face is 16,17,5,4, linking
        ' side corners 4 and 5 of both sections in reverse order to close the quad.
        If connectwithPrev Then
            Return {vertexId + 0, vertexId + 1, vertexId + 2, vertexId + 3,
                    vertexId + 4, vertexId + 5, vertexId + 5 - offsetPrevSection, vertexId + 4 - offsetPrevSection,
                     vertexId + 6, vertexId + 7,
                    vertexId + 7 - offsetPrevSection, vertexId + 6 - offsetPrevSection,
                     vertexId + 8, vertexId + 9,
                     vertexId + 9 - offsetPrevSection, vertexId + 8 - offsetPrevSection,
                     vertexId + 10, vertexId + 11,
                    vertexId + 11 - offsetPrevSection, vertexId + 10 - offsetPrevSection}
        Else
            Return {vertexId + 0, vertexId + 1, vertexId + 2, vertexId + 3}
        End If
    End Function

    Public Function WireIndicesHS(ByVal vertexId As Integer, ByVal connectwithPrev As Boolean)
        Dim offsetPrevSection As Integer = 12

        ' The first 8 entries draw the cap outline as the line pairs 0-1, 1-2, 2-3 and 3-0. The
        ' next 8 join each cap corner to the same corner 12 vertices earlier.
        If connectwithPrev Then
            Return {vertexId + 0, vertexId + 1, vertexId + 1, vertexId + 2, vertexId + 2, vertexId + 3,
                     vertexId + 3, vertexId + 0, vertexId + 0, vertexId + 0 - offsetPrevSection,
                     vertexId + 1,
                    vertexId + 1 - offsetPrevSection, vertexId + 2, vertexId + 2 - offsetPrevSection,
                     vertexId + 3, vertexId + 3 - offsetPrevSection}
        Else
            Return {vertexId + 0, vertexId + 1, vertexId + 1, vertexId + 2, vertexId + 2, vertexId + 3,
                     vertexId + 3, vertexId + 0}
        End If
    End Function


    ''' <summary>
    ''' Translates to the centre, rotates about z, then y, then x, and translates back. A zero angle
    ''' skips its step, and the order of the steps changes the result.
    ''' </summary>
    Public Sub rotatePoint(ByRef x, ByRef y, ByRef z, ByVal xc, ByVal yc, ByVal zc, ByVal thetax, ByVal thetay, ByVal thetaz)
        x -= xc
        y -= yc
        z -= zc

        Dim xnew As Single
        Dim ynew As Single
        Dim znew As Single
        If thetaz <> 0 Then
            xnew = x * Math.Cos(thetaz) - y * Math.Sin(thetaz)
            ynew = x * Math.Sin(thetaz) + y * Math.Cos(thetaz)
            x = xnew
            y = ynew
        End If
        If thetay <> 0 Then
            znew = z * Math.Cos(thetay) - x * Math.Sin(thetay)
            xnew = z * Math.Sin(thetay) + x * Math.Cos(thetay)
            x = xnew
            z = znew
        End If
        If thetax <> 0 Then
            ynew = y * Math.Cos(thetax) - z * Math.Sin(thetax)
            znew = y * Math.Sin(thetax) + z * Math.Cos(thetax)
            z = znew
            y = ynew
        End If

        x += xc
        y += yc
        z += zc
    End Sub

End Class
End Namespace
