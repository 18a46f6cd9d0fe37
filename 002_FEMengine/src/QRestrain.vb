''' <summary>
''' Pairs a node id with a value Q, converting the untyped constructor arguments on assignment.
''' </summary>
Public Class QRestrain
    Public Q As Double
    Public NodeId As Integer
    Public Sub New(ByRef Nodeid, ByRef Q)
        Me.Q = Q
        Me.NodeId = Nodeid
    End Sub
End Class
