' Node perimeters of the slabs that systematicFEMmodel3D builds from footing paths and base
' triangles.
Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D
    ''' <summary>
    ''' One FE node per plan point (X(i), Y(i)) at elevation Z, in path order; a closing point equal
    ''' to the first is left out. As elsewhere in the model, nodeID is raised before each use and
    ''' ends at the last ID given.
    ''' </summary>
    Private Function GenerateFEnodePerimeters(ByRef X() As Double, ByRef Y() As Double, ByVal Z As Double, ByRef nodeID As Integer) As List(Of FEnode3D)
        Dim L As New List(Of FEnode3D)
        If X Is Nothing OrElse Y Is Nothing Then Return L
        Dim n As Integer = Math.Min(X.Length, Y.Length)
        If n > 1 AndAlso X(n - 1) = X(0) AndAlso Y(n - 1) = Y(0) Then n -= 1
        For i As Integer = 0 To n - 1
            nodeID += 1
            L.Add(New FEnode3D(nodeID, X(i), Y(i), Z, 0))
        Next
        Return L
    End Function
End Class
End Namespace
