Namespace DEEPEX2014
''' <summary>
''' A geometry curve of a Gmsh3D model: type 0 is the straight line n1-n2, type 1 the circle arc
''' from n1 to n2 about the centre n3. The id equals the index in Gmsh3D.segments.
''' </summary>
Public Class MeshSegment3D
    Public id As Integer
    Public type As Integer = 0
    Public n1 As MeshNode3D
    Public n2 As MeshNode3D
    Public n3 As MeshNode3D
    ''' <summary>Inactive segments are not written to the geometry file.</summary>
    Public Active As Boolean = True
    Public addInVolume As Boolean = False

    Public Sub New(ByVal id As Integer, ByVal n1 As MeshNode3D, ByVal n2 As MeshNode3D)
        Me.id = id
        Me.n1 = n1
        Me.n2 = n2
        Me.type = 0
    End Sub
    Public Sub New(ByVal id As Integer, ByVal n1 As MeshNode3D, ByVal n2 As MeshNode3D, ByVal n3 As MeshNode3D)
        Me.id = id
        Me.n1 = n1
        Me.n2 = n2
        Me.n3 = n3
        Me.type = 1
    End Sub
End Class
End Namespace
