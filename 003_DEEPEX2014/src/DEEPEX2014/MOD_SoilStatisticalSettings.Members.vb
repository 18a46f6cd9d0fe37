' Members of MOD_SoilStatisticalSettings that callers name and no file held.
Namespace DEEPEX2014
Partial Module MOD_SoilStatisticalSettings
    ''' <summary>Appends the items of L1 to L2 (the copy routine clears L2 first).</summary>
    Sub CloneList(ByRef L1 As List(Of Integer), ByRef L2 As List(Of Integer))
        L2.AddRange(L1)
    End Sub
End Module
End Namespace
