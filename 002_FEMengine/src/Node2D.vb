''' <summary>
''' Holds a node's id, its coordinates (z stays 0 with the 2D constructor) and its degree-of-freedom
''' count, with one restraint flag per degree of freedom. mapDofs gives the node a 1-based global
''' numbering from a shared running counter: with the counter at 6 and numDof 3, initialdof becomes
''' 7 and the counter 9. Nodes must therefore be mapped one after another with the same counter
''' variable.
''' </summary>
Public Class node2d
    Public nodeId As Integer
    Public x, y, z As Double
    Public numDof As Integer
    Public initialdof As Integer
    Public Restrains() As Boolean
    Public Sub New(ByVal nodeid As Integer, ByVal x As Double, ByVal y As Double, ByVal NumDof As Integer)
        Me.x = x
        Me.y = y
        Me.numDof = NumDof
        Me.nodeId = nodeid
        ReDim Me.Restrains(NumDof - 1)
    End Sub
    Public Sub New(ByVal nodeid As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal NumDof As Integer)
        Me.x = x
        Me.y = y
        Me.z = z
        Me.numDof = NumDof
        Me.nodeId = nodeid
        ReDim Me.Restrains(NumDof - 1)
    End Sub
    Public Sub mapDofs(ByRef AllDofs)
        initialdof = AllDofs + 1
        AllDofs = AllDofs + numDof
    End Sub
End Class
