Namespace DEEPEX2014
''' <summary>
''' A triangle of a plane cut through a soil tetrahedron (see PlaneSectionGraphics). eleid is the
''' 1-based id of the cut element; w1, w2, w3 are the barycentric weights of the three corners in
''' that element's four corner nodes, so nodal results can be blended onto the corners.
''' </summary>
Public Class PlaneSectionTriangle
    Public eleid As Integer
    Public p1, p2, p3 As surfacePoint
    Public w1, w2, w3 As Double()
    Public color As Color = Color.Gray
    Private graphics As GraphicsObjectInt
    Private isPost As Boolean = False

    Public Sub New(ByVal eleid As Integer, ByVal p1 As surfacePoint, ByVal p2 As surfacePoint, ByVal p3 As surfacePoint, ByVal w1 As Double(), ByVal w2 As Double(), ByVal w3 As Double())
        Me.eleid = eleid
        Me.p1 = p1
        Me.p2 = p2
        Me.p3 = p3
        Me.w1 = w1
        Me.w2 = w2
        Me.w3 = w3
    End Sub

    Private Sub BuildTriangle()
        graphics = New GraphicsObjectInt
        graphics.renderingStyle = 1
        graphics.vertices = {CSng(p1.x), CSng(p1.y), CSng(p1.z), CSng(p2.x), CSng(p2.y), CSng(p2.z), CSng(p3.x), CSng(p3.y), CSng(p3.z)}
        Dim ax = p2.x - p1.x, ay = p2.y - p1.y, az = p2.z - p1.z
        Dim bx = p3.x - p1.x, by = p3.y - p1.y, bz = p3.z - p1.z
        Dim nx = ay * bz - az * by, ny = az * bx - ax * bz, nz = ax * by - ay * bx
        Dim L = Math.Sqrt(nx ^ 2 + ny ^ 2 + nz ^ 2)
        If L > 0 Then nx /= L : ny /= L : nz /= L
        graphics.normals = {CSng(nx), CSng(ny), CSng(nz), CSng(nx), CSng(ny), CSng(nz), CSng(nx), CSng(ny), CSng(nz)}
        graphics.indices = {0, 1, 2}
        graphics.Wirevertices = graphics.vertices
        graphics.Wirecolors = {0, 0, 0, 0, 0, 0, 0, 0, 0}
        graphics.Wireindices = {0, 1, 1, 2, 2, 0}
    End Sub

    ''' <summary>Plain triangle in its colour.</summary>
    Public Sub updateGraphics()
        BuildTriangle()
        Dim r = color.R / 255.0F, g = color.G / 255.0F, b = color.B / 255.0F
        graphics.colors = {r, g, b, r, g, b, r, g, b}
        isPost = False
    End Sub
    ''' <summary>Contour triangle: pos holds the colour-bar position of each corner.</summary>
    Public Sub updateGraphicsPost(ByVal pos As Double())
        BuildTriangle()
        graphics.colors = {1, 1, 1, 1, 1, 1, 1, 1, 1}
        graphics.texcoords = {CSng(pos(0)), 1, CSng(pos(1)), 1, CSng(pos(2)), 1}
        isPost = True
    End Sub
    Public Sub renderGraphics()
        If graphics Is Nothing Then updateGraphics()
        If isPost Then
            graphics.drawGraphicsTexture(1)
        Else
            graphics.drawGraphicsLight()
        End If
    End Sub
End Class
End Namespace
