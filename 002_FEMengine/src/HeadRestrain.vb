''' <summary>
''' Pairs a node id with a head value H, converting the untyped constructor arguments on assignment.
''' </summary>
Public Class HeadRestrain
    Public H As Double
    Public NodeId As Integer
    Public Sub New(ByRef Nodeid, ByRef H)
        Me.H = H
        Me.NodeId = Nodeid
    End Sub
End Class
