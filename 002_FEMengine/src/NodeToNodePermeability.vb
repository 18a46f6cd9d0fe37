''' <summary>
''' Links two node ids with a permeability value. The field's default of 0 is always overwritten by
''' the constructor.
''' </summary>
Public Class NodeToNodePermeability
    Public NodeId1 As Integer, NodeId2 As Integer
    Public permeability As Double = 0
    Public Sub New(ByRef nodeid1 As Integer, ByRef nodeid2 As Integer, ByRef permeability As Double)
        Me.NodeId1 = nodeid1
        Me.NodeId2 = nodeid2
        Me.permeability = permeability
    End Sub
End Class
