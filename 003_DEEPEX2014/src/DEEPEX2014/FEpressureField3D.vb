' Base pressure field: getP returns zero everywhere, and the six-node equivalent-nodal-force
' method does nothing unless a subclass overrides it.
Namespace DEEPEX2014
Public Class FEpressureField3D


    Public Overridable Function getP(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Double
        Return 0
    End Function
    Public Overridable Sub getEquivalentNodalForce(ByRef p1 As FEnode3D, ByRef p2 As FEnode3D, ByRef p3 As FEnode3D, ByRef p4 As FEnode3D, ByRef p5 As FEnode3D, ByRef p6 As FEnode3D, ByRef Feq As Double(), ByRef area As Double)

    End Sub
End Class
End Namespace
