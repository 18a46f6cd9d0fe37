''' <summary>
''' Holds one node id and its mass values, given as any number of arguments.
''' </summary>
Public Class NodalMass
    Public nodeId As Integer
    Public Mass() As Double
    Public Sub New(NodeId As Integer, ParamArray Mass() As Double)
        Me.nodeId = NodeId
        Me.Mass = Mass
    End Sub

End Class
