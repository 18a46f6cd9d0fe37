''' <summary>
''' Pairs a node id and a time history id with the load values passed in, stored as the array S.
''' </summary>
Public Class NodeLoadDyna

    Public nodeId As Integer
    Public TimeHistId As Integer
    Public S() As Double

    Public Sub New(NodeId As Integer, timehistid As Integer, ParamArray Stress() As Double)
        Me.nodeId = NodeId
        Me.TimeHistId = timehistid
        Me.S = Stress
    End Sub


End Class
