Namespace DEEPEX2014
''' <summary>
''' A geometry point of a Gmsh3D model. The id equals the point's index in Gmsh3D.points; gmsh
''' gets id + 1. The flags mark points to be embedded in volumes, surfaces or lines.
''' </summary>
Public Class MeshNode3D
    Public id As Integer
    Public x As Double
    Public y As Double
    Public z As Double
    Public addInVolume As Boolean = False
    Public addInSurfaces As Boolean = False
    Public addInLines As Boolean = False

    Public Sub New(ByVal id As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Me.id = id
        Me.x = x
        Me.y = y
        Me.z = z
    End Sub
End Class
End Namespace
