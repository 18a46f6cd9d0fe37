''' <summary>
''' Stores a node id, converted from Object, and however many values follow it, held as the array S.
''' </summary>
Public Class NodeLoad
    Public nodeId As Integer
    Public S() As Double
    Public Sub New(ByVal NodeId As Object, ByVal ParamArray Stress() As Double)
        Me.nodeId = NodeId
        Me.S = Stress
    End Sub
End Class
