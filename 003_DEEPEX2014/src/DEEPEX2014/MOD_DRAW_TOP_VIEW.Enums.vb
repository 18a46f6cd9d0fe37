' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DRAW_TOP_VIEW
    Public Enum CoupledWalePosition
        topRight
        topLeft
        GroundCenter
        bottomRight
        bottomLeed
    End Enum
End Module
End Namespace
