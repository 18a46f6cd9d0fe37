Namespace DEEPEX2014
''' <summary>
''' A geometry surface of a Gmsh3D model, bounded by a loop of segments; dir(j) is +1 or -1 for
''' the sense in which segmentlist(j) is run. Type 0 is written as a Line Loop, type 1 as a Curve
''' Loop.
''' </summary>
Public Class MeshSurface3D
    Public id As Integer
    Public type As Integer = 0
    Public segmentlist As List(Of MeshSegment3D)
    Public dir As New List(Of Integer)

    Public Sub New(ByVal id As Integer, ByVal segmentlist As List(Of MeshSegment3D), ByVal type As Integer)
        Me.id = id
        Me.segmentlist = segmentlist
        Me.type = type
        For i = 0 To segmentlist.Count - 1
            dir.Add(1)
        Next
    End Sub
End Class
End Namespace
