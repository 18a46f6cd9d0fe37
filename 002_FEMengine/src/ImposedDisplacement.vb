''' <summary>
''' Holds one imposed displacement: a node id, a degree-of-freedom index and the displacement value
''' dudisp.
''' </summary>
Public Class ImposedDisplacement
    Public nodeid, ndof As Integer
    Public dudisp As Double

    Public Sub New(ByVal nodeid As Integer, ByVal ndof As Integer, ByVal dudisp As Double)
        Me.nodeid = nodeid
        Me.ndof = ndof
        Me.dudisp = dudisp
    End Sub
End Class
