' Supplies a pressure field with the same value Po at every point.
Namespace DEEPEX2014
Public Class FEpressureField3D_Constant
    Inherits FEpressureField3D
    Dim Po As Double
    Public Sub New(ByRef Po As Double)
        Me.Po = Po
    End Sub
    Public Overrides Function getP(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Double
        Return Po
    End Function
    ''' <summary>
    ''' Ignores the six nodes, writes Po*area/3 only to entries 3, 4 and 5, and leaves the rest of
    ''' Feq untouched; Po = 10 and area = 6 give 20 in each.
    ''' </summary>
    Public Overrides Sub getEquivalentNodalForce(ByRef p1 As FEnode3D, ByRef p2 As FEnode3D, ByRef p3 As FEnode3D, ByRef p4 As FEnode3D, ByRef p5 As FEnode3D, ByRef p6 As FEnode3D, ByRef Feq() As Double, ByRef area As Double)
        Feq(3) = Po * area / 3.0#
        Feq(4) = Po * area / 3.0#
        Feq(5) = Po * area / 3.0#
    End Sub
End Class
End Namespace
