' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Surfaces3D
    Partial Class Surface3D
        Public Enum SurfaceType
            EXCAVATION_BORDER
        End Enum
        Public Enum Surface3Dtype
            excavation
        End Enum
        Public Enum SUR_TYPE
            EXCAVATION_SURFACE
        End Enum
    End Class
End Module
End Namespace
