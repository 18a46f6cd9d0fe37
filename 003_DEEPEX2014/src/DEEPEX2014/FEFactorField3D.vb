' Spatial factor field whose base getFactor returns 0 everywhere.
Namespace DEEPEX2014
    Public Class FEFactorField3D
        Public Overridable Function getFactor(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Double

        End Function
    End Class

End Namespace
