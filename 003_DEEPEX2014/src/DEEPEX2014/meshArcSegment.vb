' Groups three mesh nodes into an arc segment with an active flag that starts true, while callers
' set the id and angle.
Namespace DEEPEX2014
Public Class meshArcSegment
    Public n1 As MeshNode
    Public n2 As MeshNode
    Public n3 As MeshNode
    Public Active As Boolean = True
    Public id As Integer
    Public angle As Double
    Public Sub New(ByVal n1 As MeshNode, ByVal n2 As MeshNode, ByVal n3 As MeshNode)
        Me.n1 = n1
        Me.n2 = n2
        Me.n3 = n3

    End Sub


End Class
End Namespace
