Imports OpenTK.Graphics.OpenGL
Namespace DEEPEX2014
Public Enum PlotGraphicsType
    SolidMesh = 0
    WireMesh = 1
    ColorMap = 2
End Enum

''' <summary>
''' A drawable 3D object of the OpenGL views: triangles (vertices and normals, 3 floats per
''' vertex; colors RGB 0..1 per vertex; indices, 3 per triangle; texcoords, 2 per vertex, the
''' first being the colour-bar position) and lines (Wirevertices, Wirecolors, Wireindices, 2 per
''' line). The create* methods build common shapes; the draw* methods draw into the current GL
''' context.
''' </summary>
Public Class GraphicsObjectInt
    Public PlotGraphicsType As Integer = 0
    ''' <summary>0 wire only, 1 solid (triangles) with its wire.</summary>
    Public renderingStyle As Integer = 1

    Public vertices() As Single = {}
    Public normals() As Single = {}
    Public colors() As Single = {}
    Public indices() As Integer = {}
    Public texcoords() As Single = {}
    Public Wirevertices() As Single = {}
    Public Wirecolors() As Single = {}
    Public Wireindices() As Integer = {}

#Region "building"
    Private Sub AddVertex(ByVal p() As Double, ByVal n() As Double, ByVal c As Color)
        Dim k = vertices.Length
        ReDim Preserve vertices(k + 2)
        ReDim Preserve normals(k + 2)
        ReDim Preserve colors(k + 2)
        For j = 0 To 2
            vertices(k + j) = CSng(p(j))
            normals(k + j) = CSng(n(j))
        Next
        colors(k) = c.R / 255.0F : colors(k + 1) = c.G / 255.0F : colors(k + 2) = c.B / 255.0F
    End Sub
    ''' <summary>Adds the triangle a-b-c with its face normal, all in colour col.</summary>
    Private Sub AddTriangle(ByVal a() As Double, ByVal b() As Double, ByVal c() As Double, ByVal col As Color)
        Dim n = Cross(Minus(b, a), Minus(c, a))
        Dim L = Norm(n)
        If L > 0 Then n = Scale(n, 1 / L)
        Dim v0 = vertices.Length \ 3
        AddVertex(a, n, col) : AddVertex(b, n, col) : AddVertex(c, n, col)
        Dim k = indices.Length
        ReDim Preserve indices(k + 2)
        indices(k) = v0 : indices(k + 1) = v0 + 1 : indices(k + 2) = v0 + 2
    End Sub
    Private Function AddWireVertex(ByVal p() As Double, ByVal c As Color) As Integer
        Dim k = Wirevertices.Length
        ReDim Preserve Wirevertices(k + 2)
        ReDim Preserve Wirecolors(k + 2)
        For j = 0 To 2
            Wirevertices(k + j) = CSng(p(j))
        Next
        Wirecolors(k) = c.R / 255.0F : Wirecolors(k + 1) = c.G / 255.0F : Wirecolors(k + 2) = c.B / 255.0F
        Return k \ 3
    End Function
    Private Sub AddWireLine(ByVal a() As Double, ByVal b() As Double, ByVal c As Color)
        Dim ia = AddWireVertex(a, c)
        Dim ib = AddWireVertex(b, c)
        Dim k = Wireindices.Length
        ReDim Preserve Wireindices(k + 1)
        Wireindices(k) = ia : Wireindices(k + 1) = ib
    End Sub

    ''' <summary>
    ''' An arrow whose tip is at pos and which points along dir: a shaft of the given length and a
    ''' cone head (8 sides) of radius thickness and length 4 * thickness. A zero dir or length
    ''' gives nothing.
    ''' </summary>
    Public Sub createArrow(ByVal pos() As Single, ByVal dir() As Single, ByVal thickness As Double, ByVal length As Double, ByVal color As Color)
        Dim d() As Double = {dir(0), dir(1), dir(2)}
        Dim L = Norm(d)
        If L = 0 Or length = 0 Then Exit Sub
        d = Scale(d, 1 / L)
        Dim tip() As Double = {pos(0), pos(1), pos(2)}
        Dim headL = Math.Min(4 * thickness, Math.Abs(length))
        Dim tail = Minus(tip, Scale(d, Math.Abs(length)))
        Dim baseC = Minus(tip, Scale(d, headL))
        AddWireLine(tail, baseC, color)
        Dim e1 = Perpendicular(d)
        Dim e2 = Cross(d, e1)
        Const n As Integer = 8
        For i = 0 To n - 1
            Dim a1 = 2 * Math.PI * i / n, a2 = 2 * Math.PI * (i + 1) / n
            Dim p1 = Plus(baseC, Plus(Scale(e1, thickness * Math.Cos(a1)), Scale(e2, thickness * Math.Sin(a1))))
            Dim p2 = Plus(baseC, Plus(Scale(e1, thickness * Math.Cos(a2)), Scale(e2, thickness * Math.Sin(a2))))
            AddTriangle(p1, p2, tip, color)
            AddTriangle(p2, p1, baseC, color)
        Next
    End Sub

    ''' <summary>
    ''' A moment symbol about the axis m at pos: a 270 degree arc of radius size in the plane
    ''' normal to m, turning by the right-hand rule, with an arrow head at its end.
    ''' </summary>
    Public Sub createArcMoment(ByVal pos() As Single, ByVal m() As Single, ByVal thickness As Double, ByVal size As Double, ByVal color As Color)
        Dim d() As Double = {m(0), m(1), m(2)}
        Dim L = Norm(d)
        If L = 0 Or size = 0 Then Exit Sub
        d = Scale(d, 1 / L)
        Dim c() As Double = {pos(0), pos(1), pos(2)}
        Dim e1 = Perpendicular(d)
        Dim e2 = Cross(d, e1)
        Dim r = Math.Abs(size)
        Const n As Integer = 18
        Dim prev = Plus(c, Scale(e1, r))
        Dim a As Double
        For i = 1 To n
            a = 1.5 * Math.PI * i / n
            Dim p = Plus(c, Plus(Scale(e1, r * Math.Cos(a)), Scale(e2, r * Math.Sin(a))))
            AddWireLine(prev, p, color)
            prev = p
        Next
        Dim t = Plus(Scale(e1, -Math.Sin(a)), Scale(e2, Math.Cos(a)))
        Dim tipF = Plus(prev, Scale(t, 2 * thickness))
        createArrow({CSng(tipF(0)), CSng(tipF(1)), CSng(tipF(2))}, {CSng(t(0)), CSng(t(1)), CSng(t(2))}, thickness, 4 * thickness, color)
    End Sub

    ''' <summary>A closed line through the points, the last joined back to the first.</summary>
    Public Sub createPerimeter(ByVal x() As Double, ByVal y() As Double, ByVal z() As Double, ByVal color As Color)
        Dim n = x.Length
        For i = 0 To n - 1
            Dim j = (i + 1) Mod n
            AddWireLine({x(i), y(i), z(i)}, {x(j), y(j), z(j)}, color)
        Next
    End Sub
    Public Sub createPolyLine(ByVal x() As Double, ByVal y() As Double, ByVal z() As Double, ByVal color As Color)
        For i = 0 To x.Length - 2
            AddWireLine({x(i), y(i), z(i)}, {x(i + 1), y(i + 1), z(i + 1)}, color)
        Next
    End Sub

    ''' <summary>
    ''' A result diagram along a member: the band between the member line pos1-pos2 and the
    ''' ordinate line p1-p2, all of one sign, filled in color1 and outlined in color2.
    ''' </summary>
    Public Sub CreateMNQ(ByVal pos1() As Double, ByVal pos2() As Double, ByVal p1() As Double, ByVal p2() As Double, ByVal color1 As Color, ByVal color2 As Color)
        AddTriangle(pos1, pos2, p2, color1)
        AddTriangle(pos1, p2, p1, color1)
        AddWireLine(pos1, p1, color2)
        AddWireLine(p1, p2, color2)
        AddWireLine(p2, pos2, color2)
    End Sub
    ''' <summary>
    ''' A diagram that changes sign at pm on the member: the part from pos1 to pm in color1, the
    ''' part from pm to pos2 in color2.
    ''' </summary>
    Public Sub CreateMNQCross(ByVal pos1() As Double, ByVal pos2() As Double, ByVal pm() As Double, ByVal p1() As Double, ByVal p2() As Double, ByVal color1 As Color, ByVal color2 As Color)
        AddTriangle(pos1, pm, p1, color1)
        AddTriangle(pm, pos2, p2, color2)
        AddWireLine(pos1, p1, color1)
        AddWireLine(p1, pm, color1)
        AddWireLine(pm, p2, color2)
        AddWireLine(p2, pos2, color2)
    End Sub
#End Region

#Region "drawing"
    Private Sub DrawTriangles(ByVal useNormals As Boolean, ByVal alpha As Single, ByVal useTexture As Boolean)
        If indices Is Nothing OrElse vertices Is Nothing Then Exit Sub
        GL.Begin(PrimitiveType.Triangles)
        For Each i In indices
            If useTexture AndAlso texcoords IsNot Nothing AndAlso 2 * i + 1 < texcoords.Length Then
                GL.Color4(1.0F, 1.0F, 1.0F, alpha)
                GL.TexCoord2(texcoords(2 * i), texcoords(2 * i + 1))
            ElseIf colors IsNot Nothing AndAlso 3 * i + 2 < colors.Length Then
                GL.Color4(colors(3 * i), colors(3 * i + 1), colors(3 * i + 2), alpha)
            End If
            If useNormals AndAlso normals IsNot Nothing AndAlso 3 * i + 2 < normals.Length Then GL.Normal3(normals(3 * i), normals(3 * i + 1), normals(3 * i + 2))
            GL.Vertex3(vertices(3 * i), vertices(3 * i + 1), vertices(3 * i + 2))
        Next
        GL.End()
    End Sub

    ''' <summary>The triangles in their vertex colours, without lighting.</summary>
    Public Sub drawGraphics()
        GL.Disable(EnableCap.Lighting)
        DrawTriangles(False, 1.0F, False)
    End Sub
    ''' <summary>The triangles lit with their normals by light 0 (the views set up no light of their own).</summary>
    Public Sub drawGraphicsLight()
        GL.Enable(EnableCap.Lighting)
        GL.Enable(EnableCap.Light0)
        GL.Enable(EnableCap.ColorMaterial)
        DrawTriangles(True, 1.0F, False)
        GL.Disable(EnableCap.Lighting)
    End Sub
    ''' <summary>The triangles blended with the given opacity (0 clear to 1 opaque).</summary>
    Public Sub drawGraphicsOpacity(ByVal opacity As Double)
        GL.Enable(EnableCap.Blend)
        GL.BlendFunc(BlendingFactorSrc.SrcAlpha, BlendingFactorDest.OneMinusSrcAlpha)
        GL.DepthMask(False)
        DrawTriangles(False, CSng(opacity), False)
        GL.DepthMask(True)
        GL.Disable(EnableCap.Blend)
    End Sub
    ''' <summary>The triangles coloured from the colour-bar texture textureId by their texcoords.</summary>
    Public Sub drawGraphicsTexture(ByVal textureId As Integer)
        GL.Enable(EnableCap.Texture2D)
        GL.BindTexture(TextureTarget.Texture2D, textureId)
        DrawTriangles(False, 1.0F, True)
        GL.BindTexture(TextureTarget.Texture2D, 0)
        GL.Disable(EnableCap.Texture2D)
    End Sub
    Public Sub drawWire()
        If Wireindices Is Nothing OrElse Wirevertices Is Nothing Then Exit Sub
        GL.Disable(EnableCap.Lighting)
        GL.Begin(PrimitiveType.Lines)
        For Each i In Wireindices
            If Wirecolors IsNot Nothing AndAlso 3 * i + 2 < Wirecolors.Length Then GL.Color3(Wirecolors(3 * i), Wirecolors(3 * i + 1), Wirecolors(3 * i + 2))
            GL.Vertex3(Wirevertices(3 * i), Wirevertices(3 * i + 1), Wirevertices(3 * i + 2))
        Next
        GL.End()
    End Sub
    ''' <summary>Draws as PlotGraphicsType and renderingStyle say.</summary>
    Public Sub drawgraphicsAuto()
        Select Case PlotGraphicsType
            Case DEEPEX2014.PlotGraphicsType.WireMesh
                drawWire()
            Case DEEPEX2014.PlotGraphicsType.ColorMap
                drawGraphicsTexture(1)
                drawWire()
            Case Else
                ' A solid mesh with colour-bar positions (the soil results of the 3D FE view) takes its
                ' colours from that view's colour-bar texture, 2 (colorbar2.png).
                If texcoords IsNot Nothing Then
                    drawGraphicsTexture(2)
                ElseIf renderingStyle = 1 Then
                    drawGraphicsLight()
                End If
                drawWire()
        End Select
    End Sub
#End Region

#Region "vectors"
    Private Shared Function Minus(a() As Double, b() As Double) As Double()
        Return {a(0) - b(0), a(1) - b(1), a(2) - b(2)}
    End Function
    Private Shared Function Plus(a() As Double, b() As Double) As Double()
        Return {a(0) + b(0), a(1) + b(1), a(2) + b(2)}
    End Function
    Private Shared Function Scale(a() As Double, s As Double) As Double()
        Return {a(0) * s, a(1) * s, a(2) * s}
    End Function
    Private Shared Function Cross(a() As Double, b() As Double) As Double()
        Return {a(1) * b(2) - a(2) * b(1), a(2) * b(0) - a(0) * b(2), a(0) * b(1) - a(1) * b(0)}
    End Function
    Private Shared Function Norm(a() As Double) As Double
        Return Math.Sqrt(a(0) ^ 2 + a(1) ^ 2 + a(2) ^ 2)
    End Function
    ''' <summary>A unit vector normal to the unit vector d.</summary>
    Private Shared Function Perpendicular(d() As Double) As Double()
        Dim t() As Double = If(Math.Abs(d(2)) < 0.9, New Double() {0, 0, 1}, New Double() {1, 0, 0})
        Dim e = Cross(d, t)
        Return Scale(e, 1 / Norm(e))
    End Function
#End Region
End Class
End Namespace
