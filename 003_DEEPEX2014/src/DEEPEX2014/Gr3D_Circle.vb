' Builds a triangle mesh for a round beam between two 3D points, using a polygon with Ngon sides.
' FunDraw sizes the GraphicsObjectInt buffers and derives a local frame from the segment with
' calcLocalCoordinates. It then calls calcSection3D once for each end, and each call advances
' three shared counters so the second section is written right after the first. Each end section
' holds a cap fan around a centre point, plus a second copy of the ring with radial normals. Only
' the second call stitches side triangles back to the first section, and the wire output is one
' closed loop around each cap ring.
Namespace DEEPEX2014
Partial Public Class Gr3D_Circle
  Inherits Graphics3DbeamSection

  ''' <summary>
  ''' SectionVerticesCir uses D/2 as the radius of both rings in every section.
  ''' </summary>
  Private D As Double
  ''' <summary>
  ''' Every buffer size and index offset in FunDraw and the Section...Cir helpers is derived from
  ''' this count.
  ''' </summary>
  Private Ngon As Int32 = 16
  ''' <summary>
  ''' Twist about the local beam axis, applied in SectionVerticesCir before mapping to world space;
  ''' it moves where the polygon corners sit.
  ''' </summary>
  Private angle As Double

  Public Sub New(ByRef D As Double, ByRef angle As Double, ByRef colorS As Color)
    Me.D = D
    Me.angle = angle
    Me.colorS = colorS
  End Sub

  ''' <summary>
  ''' Both ends take the base-class colorS and a zero wire offset.
  ''' </summary>
  Public Overrides Function createGraphics(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double) As Object
    Return Me.FunDraw(Me.colorS, Me.colorS, x1, y1, z1, x2, y2, z2, 0)
  End Function

  Public Overrides Function createGraphicsColor(ByRef color1 As Color, ByRef color2 As Color, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double) As Object
    Return Me.FunDraw(color1, color2, x1, y1, z1, x2, y2, z2, 0)
  End Function

  Public Function FunDraw(ByRef color1 As Color, ByRef color2 As Color, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByRef wireoffset As Double) As Object
    Dim graphicsout As New GraphicsObjectInt()
    graphicsout.renderingStyle = 1

    Dim Ns As Int32 = 2
    ' Per section there are Ngon cap-ring points, one centre and Ngon side-ring points, at three
    ' floats each; for Ngon = 16 that is 33 vertices or 99 floats, so 198 floats for both ends.
    Dim NverticesPerr As Int32 = (Ngon + 1 + Ngon) * 3
    Dim NindicesInitPerr As Int32 = Ngon * 3
    Dim NindicesInnerPerr As Int32 = Ngon * 2 * 3
    Dim NindicesWirePerr As Int32 = Ngon * 2
    Dim NindicesWireInnerPerr As Int32 = 0
    ReDim graphicsout.vertices(Ns * NverticesPerr - 1)
    ReDim graphicsout.Wirevertices(Ns * NverticesPerr - 1)
    ReDim graphicsout.colors(Ns * NverticesPerr - 1)
    ReDim graphicsout.normals(Ns * NverticesPerr - 1)
    ' Each end gets a 3*Ngon cap fan, and each adjacent pair of ends gets 2*Ngon side triangles:
    ' 2*48 + 96 = 192 entries for Ngon = 16.
    ReDim graphicsout.indices(Ns * NindicesInitPerr + (Ns - 1) * NindicesInnerPerr - 1)
    ReDim graphicsout.Wirecolors(Ns * NverticesPerr - 1)
    ' Two closed loops of Ngon segments each: 2*32 = 64 entries.
    ReDim graphicsout.Wireindices(Ns * NindicesWirePerr + (Ns - 1) * NindicesWireInnerPerr - 1)
    ' Write positions counted in floats (idv) and in index entries (idi, idWi); calcSection3D
    ' advances them ByRef.
    Dim idv As Int32 = 0
    Dim idi As Int32 = 0
    Dim idWi As Int32 = 0


    ' All three stay zero, so the last rotatePoint pass in SectionVerticesCir only subtracts and
    ' re-adds the centre.
    Dim tx As Double, ty As Double, th As Double = 0
    Dim lcx(2), lcy(2), lcz(2) As Double

    calcLocalCoordinates(lcx, lcy, lcz, x1, y1, z1, x2, y2, z2)

    ' Cap normals point away from the other end. The start section must come first because the end
    ' section's side triangles index into it.
    calcSection3D(graphicsout, x1, y1, z1, False, lcx, lcy, lcz, tx, ty, th, wireoffset, color1, idv, idi, idWi, New Single() {x1 - x2, y1 - y2, z1 - z2})
    calcSection3D(graphicsout, x2, y2, z2, True, lcx, lcy, lcz, tx, ty, th, wireoffset, color2, idv, idi, idWi, New Single() {x2 - x1, y2 - y1, z2 - z1})

    Return graphicsout
  End Function

  ''' <summary>
  ''' A zero-length segment makes norm zero and the axes NaN. zlocal and xlocal are replaced by new
  ''' arrays, which reach the caller through ByRef, while ylocal is filled in place.
  ''' </summary>
  Sub calcLocalCoordinates(ByRef xlocal() As Double, ByRef ylocal() As Double, ByRef zlocal() As Double, x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double)
    Dim norm As Double = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2)
    zlocal = New Double() {(x2 - x1) / norm, (y2 - y1) / norm, (z2 - z1) / norm}
    ' Global Z is the reference for the local y axis. An exactly vertical segment would project it
    ' to zero, so -X is used instead; only an exact ±1 triggers the switch.
    Dim vrotV() As Double = {0.0, 0.0, 1.0}
    If zlocal(0) = 0.0 And zlocal(1) = 0.0 And (zlocal(2) = 1.0 Or zlocal(2) = -1.0) Then
      vrotV = {-1.0, 0.0, 0.0}
    End If

    ' Removes vrotV's component along zlocal, then normalises. Example: a segment along +X gives
    ' zlocal = (1,0,0), dot = 0 and ylocal = (0,0,1).
    ylocal(0) = vrotV(0) - zlocal(0) * LinearAlgebra3D.dotproduct3D(vrotV, zlocal)
    ylocal(1) = vrotV(1) - zlocal(1) * LinearAlgebra3D.dotproduct3D(vrotV, zlocal)
    ylocal(2) = vrotV(2) - zlocal(2) * LinearAlgebra3D.dotproduct3D(vrotV, zlocal)
    norm = Math.Sqrt(ylocal(0) ^ 2 + ylocal(1) ^ 2 + ylocal(2) ^ 2)
    ylocal(0) /= norm
    ylocal(1) /= norm
    ylocal(2) /= norm
    xlocal = LinearAlgebra3D.crossproduct3D(ylocal, zlocal)
  End Sub

  ''' <summary>
  ''' Writes one end section at the current counters and advances them by what it wrote, so sections
  ''' must be added in order along the beam.
  ''' </summary>
  Sub calcSection3D(ByVal graphics As GraphicsObjectInt, xc As Double, yc As Double, zc As Double, connectWithPrevious As Boolean, lcx() As Double, lcy() As Double, lcz() As Double, thetax As Double, thetay As Double, thetaz As Double, wireOffset As Double, color As Color, ByRef vertexid As Int32, ByRef indexid As Int32, ByRef wireindexid As Int32, ByRef nsec() As Single)
    Call normalizeVector(nsec)
    Dim vertices() As Single = SectionVerticesCir(xc, yc, zc, lcx, lcy, lcz, thetax, thetay, thetaz)
    Dim colors() As Single = SectionColorsCir(color)
    Dim normals() As Single = SectionNormalsCir(vertices, xc, yc, zc, nsec)
    For ii = 0 To vertices.GetUpperBound(0)
      graphics.vertices(vertexid + ii) = vertices(ii)
      graphics.Wirevertices(vertexid + ii) = vertices(ii)
      graphics.colors(vertexid + ii) = colors(ii)
      graphics.normals(vertexid + ii) = normals(ii)
    Next
    ' vertexid counts floats, so dividing by 3 gives this section's first vertex number: 0 / 3 = 0
    ' for the start and 99 / 3 = 33 for the end.
    Dim indices() As Int32 = SectionIndicesCir(vertexid / 3, connectWithPrevious)
    For ii = 0 To indices.GetUpperBound(0)
      graphics.indices(indexid + ii) = indices(ii)
    Next
    Dim wireindices() As Int32 = WireIndicesCir(vertexid / 3, connectWithPrevious)
    For ii = 0 To wireindices.GetUpperBound(0)
      graphics.Wireindices(wireindexid + ii) = wireindices(ii)
    Next
    ' For Ngon = 16 each call advances by 99 floats, 48 or 144 indices, and 32 wire indices.
    vertexid += vertices.GetUpperBound(0) + 1
    indexid += indices.GetUpperBound(0) + 1
    wireindexid += wireindices.GetUpperBound(0) + 1
  End Sub

  ''' <summary>
  ''' For a segment parallel to X, thetay is ±π/2 depending on direction, thetaz is π/2 and thetax
  ''' is left as it was. Otherwise thetaz is the angle between the segment and its projection on the
  ''' YZ plane, thetax is the angle between that projection and global Z, and thetay is left as it
  ''' was. Note the argument order: thetax, thetaz, thetay.
  ''' </summary>
  Public Sub CalculateThetaCoord(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByRef thetax As Double, ByRef thetaz As Double, ByRef thetay As Double)
    If y2 = y1 And z2 = z1 Then
      If x2 > x1 Then
        thetay = Math.PI / 2
        thetaz = Math.PI / 2
      Else
        thetay = -Math.PI / 2
        thetaz = Math.PI / 2
      End If
    Else
      ' Example: a segment along +Y gives lcy = (0,1,0), so thetaz = acos(1) = 0 and thetax =
      ' acos(0) = π/2.
      Dim lcy() As Double = {0.0, y2 - y1, z2 - z1}
      Dim zg() As Double = {0.0, 0.0, 1.0}
      Dim lcx() As Double = {x2 - x1, y2 - y1, z2 - z1}
      Dim mod1 As Double = Math.Sqrt(lcy(0) ^ 2 + lcy(1) ^ 2 + lcy(2) ^ 2)
      Dim mod2 As Double = Math.Sqrt(lcx(0) ^ 2 + lcx(1) ^ 2 + lcx(2) ^ 2)
      Dim mod3 As Double = Math.Sqrt(zg(0) ^ 2 + zg(1) ^ 2 + zg(2) ^ 2)
      Dim thetaz2 As Double = Math.Acos((lcy(0) * lcx(0) + lcy(1) * lcx(1) + lcy(2) * lcx(2)) / (mod1 * mod2))
      Dim thetax2 As Double = Math.Acos((lcy(0) * zg(0) + lcy(1) * zg(1) + lcy(2) * zg(2)) / (mod1 * mod3))

      thetaz = thetaz2
      thetax = thetax2
    End If
  End Sub

  ''' <summary>
  ''' Vertex Ngon stays at the local origin and so becomes the section centre. The rings at
  ''' 0..Ngon-1 and Ngon+1..2Ngon share positions so that caps and sides can carry different
  ''' normals.
  ''' </summary>
  Public Function SectionVerticesCir(xc, yc, zc, xl, yl, zl, Optional thetax = 0, Optional thetay = 0, Optional thetaz = 0)
    Dim vertices1() As Single = New Single(((Ngon * 2) + 1) * 3 - 1) {}
    For ii As Int32 = 0 To Ngon - 1
      ' Vertex 0 sits at local (0, D/2), and each following vertex is 22.5° further toward +x when
      ' Ngon = 16.
      vertices1(ii * 3 + 0) = D / 2 * Math.Sin(ii * 2 * Math.PI / Ngon)
      vertices1(ii * 3 + 1) = D / 2 * Math.Cos(ii * 2 * Math.PI / Ngon)
      vertices1(ii * 3 + 2) = 0
    Next
    For ii As Int32 = Ngon + 1 To Ngon * 2
      vertices1(ii * 3 + 0) = D / 2 * Math.Sin((ii - (Ngon + 1)) * 2 * Math.PI / Ngon)
      vertices1(ii * 3 + 1) = D / 2 * Math.Cos((ii - (Ngon + 1)) * 2 * Math.PI / Ngon)
      vertices1(ii * 3 + 2) = 0
    Next

    Dim vertices2() As Single = New Single(vertices1.GetUpperBound(0)) {}
    ' The upper bound is 98, and 98 / 3 ≈ 32.67 rounds to 33 as an Int32 bound, so ii = 1..33
    ' covers every vertex; rotatePoint writes the results back into the array.
    For ii As Int32 = 1 To vertices1.GetUpperBound(0) / 3
      rotatePoint(vertices1(3 * (ii - 1)), vertices1(3 * (ii - 1) + 1), vertices1(3 * (ii - 1) + 2), 0, 0, 0, 0, 0, angle)
    Next
    For jj As Int32 = 0 To vertices2.GetUpperBound(0) / 3 - 1
      ' Maps local (u, v, w) to u·xl + v·yl + w·zl + centre. The bound 98/3 - 1 ≈ 31.67 rounds to
      ' 32, so jj covers all 33 vertices.
      vertices2(3 * jj + 0) = vertices1(3 * jj + 0) * xl(0) + vertices1(3 * jj + 1) * yl(0) + vertices1(3 * jj + 2) * zl(0) + xc
      vertices2(3 * jj + 1) = vertices1(3 * jj + 0) * xl(1) + vertices1(3 * jj + 1) * yl(1) + vertices1(3 * jj + 2) * zl(1) + yc
      vertices2(3 * jj + 2) = vertices1(3 * jj + 0) * xl(2) + vertices1(3 * jj + 1) * yl(2) + vertices1(3 * jj + 2) * zl(2) + zc
    Next
    For ii As Int32 = 1 To vertices2.GetUpperBound(0) / 3
      rotatePoint(vertices2(3 * (ii - 1)), vertices2(3 * (ii - 1) + 1), vertices2(3 * (ii - 1) + 2), xc, yc, zc, thetax, thetay, thetaz)
    Next
    Return vertices2
  End Function

  Public Function SectionColorsCir(color As Color)
    Dim colors() As Single = New Single(((Ngon * 2) + 1) * 3 - 1) {}
    ' Scales 0–255 channels to 0–1, giving every one of the 2·Ngon+1 vertices the same colour.
    For ii As Int32 = 1 To Ngon * 2 + 1
      colors(3 * ii - 3) = color.R / 255
      colors(3 * ii - 2) = color.G / 255
      colors(3 * ii - 1) = color.B / 255
    Next
    Return colors
  End Function

  ''' <summary>
  ''' The cap ring and centre (0..Ngon) share the cap normal ns. Side-ring vertices get the unit
  ''' direction from the centre, so the sides shade as a smooth cylinder.
  ''' </summary>
  Public Function SectionNormalsCir(vertices, xc, yc, zc, ns)
    Dim normals() As Single = New Single(((Ngon * 2) + 1) * 3 - 1) {}
    For ii As Int32 = 0 To Ngon
      normals(3 * ii + 0) = ns(0)
      normals(3 * ii + 1) = ns(1)
      normals(3 * ii + 2) = ns(2)
    Next
    For ii As Int32 = Ngon + 1 To Ngon * 2
      Dim vertex() As Single = {vertices(3 * ii + 0) - xc, vertices(3 * ii + 1) - yc, vertices(3 * ii + 2) - zc}
      normalizeVector(vertex)
      normals(3 * ii + 0) = vertex(0)
      normals(3 * ii + 1) = vertex(1)
      normals(3 * ii + 2) = vertex(2)
    Next
    Return normals
  End Function

  ''' <summary>
  ''' Scales the vector to unit length in place; a zero vector gives NaN components.
  ''' </summary>
  Public Sub normalizeVector(ByRef n() As Single)
    Dim normv As Single = Math.Sqrt(n(0) ^ 2 + n(1) ^ 2 + n(2) ^ 2)
    n(0) /= normv
    n(1) /= normv
    n(2) /= normv
  End Sub


  Public Function SectionIndicesCir(vertexId As Int32, connectwithPrev As Boolean)
    If connectwithPrev = True Then
      ' NIn is a section's vertex count and NOut the side ring's offset inside it. So vertexId +
      ' ii - NIn + NOut is side-ring vertex ii of the previous section. Example with vertexId =
      ' 33: NIn = 33 and NOut = 17, so the first side quad uses 50 and 51 here and 17 and 18
      ' there.
      Dim indices() As Int32 = New Int32(3 * Ngon + 2 * 3 * (Ngon) - 1) {}
      Dim NIn As Int32 = Ngon * 2 + 1
      Dim NOut As Int32 = Ngon + 1
      For ii As Int32 = 0 To Ngon - 2
        indices(ii * 3 + 0) = vertexId + ii
        indices(ii * 3 + 1) = vertexId + Ngon
        indices(ii * 3 + 2) = vertexId + ii + 1
      Next
      ' Closes the fan by joining the last ring point back to vertex 0 through the centre.
      indices((Ngon - 1) * 3 + 0) = vertexId + Ngon - 1
      indices((Ngon - 1) * 3 + 1) = vertexId + Ngon
      indices((Ngon - 1) * 3 + 2) = vertexId + 0
      ' Each side quad between ring points ii and ii+1 is split into two triangles: one in this
      ' loop and one in the loop below.
      For ii As Int32 = 0 To Ngon - 2
        indices((ii + Ngon) * 3 + 0) = vertexId + ii + NOut
        indices((ii + Ngon) * 3 + 1) = vertexId + ii - NIn + NOut
        indices((ii + Ngon) * 3 + 2) = vertexId + ii + 1 + NOut
      Next
      indices((2 * Ngon - 1) * 3 + 0) = vertexId + Ngon - 1 + NOut
      indices((2 * Ngon - 1) * 3 + 1) = vertexId + Ngon - 1 - NIn + NOut
      indices((2 * Ngon - 1) * 3 + 2) = vertexId + 0 + NOut
      For ii As Int32 = 0 To Ngon - 2
        indices((ii + 2 * Ngon) * 3 + 0) = vertexId + ii - NIn + NOut
        indices((ii + 2 * Ngon) * 3 + 1) = vertexId + ii + 1 + NOut
        indices((ii + 2 * Ngon) * 3 + 2) = vertexId + ii + 1 - NIn + NOut
      Next
      indices((3 * Ngon - 1) * 3 + 0) = vertexId + Ngon - 1 - NIn + NOut
      indices((3 * Ngon - 1) * 3 + 1) = vertexId + 0 + NOut
      indices((3 * Ngon - 1) * 3 + 2) = vertexId + 0 - NIn + NOut
      Return indices
    Else
      Dim indices() As Int32 = New Int32(3 * Ngon - 1) {}
      For ii As Int32 = 0 To Ngon - 2
        indices(ii * 3 + 0) = vertexId + ii
        indices(ii * 3 + 1) = vertexId + Ngon
        indices(ii * 3 + 2) = vertexId + ii + 1
      Next
      indices((Ngon - 1) * 3 + 0) = vertexId + Ngon - 1
      indices((Ngon - 1) * 3 + 1) = vertexId + Ngon
      indices((Ngon - 1) * 3 + 2) = vertexId + 0
      Return indices
    End If
  End Function

  ''' <summary>
  ''' Line pairs run only around the cap ring and close from Ngon-1 back to 0; vertexId = 33 gives
  ''' (33,34) … (48,33).
  ''' </summary>
  Public Function WireIndicesCir(vertexId As Int32, connectwithPrev As Boolean)
    Dim indices() As Int32 = New Int32(Ngon * 2 - 1) {}
    For ii As Int32 = 0 To Ngon - 2
      indices(ii * 2 + 0) = vertexId + ii
      indices(ii * 2 + 1) = vertexId + ii + 1
    Next
    indices((Ngon - 1) * 2 + 0) = vertexId + Ngon - 1
    indices((Ngon - 1) * 2 + 1) = vertexId + 0
    Return indices
  End Function

  ''' <summary>
  ''' Rotates about (xc, yc, zc) by Z, then Y, then X, skipping any zero angle.
  ''' </summary>
  Public Sub rotatePoint(ByRef x, ByRef y, ByRef z, xc, yc, zc, thetax, thetay, thetaz)
    x -= xc
    y -= yc
    z -= zc
    If thetaz <> 0 Then
      ' Counter-clockwise in the XY plane: for example (1,0) rotated by π/2 becomes (0,1).
      Dim xnew As Single = x * Math.Cos(thetaz) - y * Math.Sin(thetaz)
      Dim ynew As Single = x * Math.Sin(thetaz) + y * Math.Cos(thetaz)
      x = xnew
      y = ynew
    End If
    If thetay <> 0 Then
      Dim znew As Single = z * Math.Cos(thetay) - x * Math.Sin(thetay)
      Dim xnew As Single = z * Math.Sin(thetay) + x * Math.Cos(thetay)
      x = xnew
      z = znew
    End If
    If thetax <> 0 Then
      Dim ynew As Single = y * Math.Cos(thetax) - z * Math.Sin(thetax)
      Dim znew As Single = y * Math.Sin(thetax) + z * Math.Cos(thetax)
      z = znew
      y = ynew
    End If
    x += xc
    y += yc
    z += zc
  End Sub

End Class
End Namespace
