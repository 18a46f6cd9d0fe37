''' <summary>
''' Marks a node by id, with an increment dp that starts at 0 and is not set by the constructor.
''' </summary>
Public Class excessPressureRestrain
    Public dp As Double = 0
    Public NodeId As Integer
    Public Sub New(ByRef Nodeid)
        Me.NodeId = Nodeid
    End Sub
End Class
