' Spring helper of the pile settlement iterations.
Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    ''' <summary>Displacement of a linear spring of stiffness k under the force P (callers pass k &gt; 0).</summary>
    Public Function DX_Spring(ByVal P As Double, ByVal k As Double) As Double
        Return P / k
    End Function
End Module
End Namespace
