' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_RC_Slab
    Partial Class Slab_RC
        Public Enum Slab_Type
            One_Way
            Two_Way
        End Enum
    End Class
End Module
End Namespace
