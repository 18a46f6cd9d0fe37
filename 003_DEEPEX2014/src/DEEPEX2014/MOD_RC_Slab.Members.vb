' Members of Slab_RC that its reinforcement builders call and no file held.
Namespace DEEPEX2014
Partial Module MOD_RC_Slab
    Partial Public Class Slab_RC
        ''' <summary>
        ''' Appends a block of n spacings (n + 1 bars) to Slab_Reinf: the block takes the indices
        ''' nFull_prev + 1 to the new nFull, and the bars already placed are kept.
        ''' </summary>
        Sub Define_Slab_reinforcement_table_length(ByVal n As Integer, ByRef nFull As Integer, ByRef nFull_prev As Integer)
            nFull_prev = nFull
            nFull = nFull + n + 1
            ReDim Preserve Slab_Reinf(0 To nFull)
        End Sub
    End Class
End Module
End Namespace
