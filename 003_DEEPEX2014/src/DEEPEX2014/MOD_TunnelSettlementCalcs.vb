Namespace DEEPEX2014
Public Module MOD_TunnelSettlementCalcs
    Public Class TunnelSettlementResults2D
    End Class
    Public Class TunnelSettlementOptions
    End Class
End Module
End Namespace
