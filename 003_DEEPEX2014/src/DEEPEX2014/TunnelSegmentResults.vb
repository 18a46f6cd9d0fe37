Namespace DEEPEX2014
Partial Module MOD_Tunnels
    Public Class TunnelSegmentResults
    End Class
End Module
End Namespace
