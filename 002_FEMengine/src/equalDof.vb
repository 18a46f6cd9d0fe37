''' <summary>
''' Pairs a master node with a slave node and a count of degrees of freedom, which defaults to 2.
''' </summary>
Public Class equalDof
    Public MasterNodeId As Integer
    Public SlaveNodeId As Integer
    Public NumberOfDOFs As Integer = 2
    Public Sub New(ByVal MasterNodeId, ByVal SlaveNodeId, ByVal numbersofdofs)
        Me.MasterNodeId = MasterNodeId
        Me.SlaveNodeId = SlaveNodeId
        Me.NumberOfDOFs = numbersofdofs
    End Sub
End Class
