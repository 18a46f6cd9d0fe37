' Tunnel region kinds the tunnel code names and no file held; numbered in order of use.
Namespace DEEPEX2014
Partial Module MOD_Tunnels
    Public Enum TunnelRegionType
        PrimaryStructure
        Soil
        Fire
        Deactivate
        Fill
    End Enum
    Public Enum tTunnelRegionDescription
        liningInitial
        Opening
        liningFinal
        Filler
    End Enum
End Module
End Namespace
