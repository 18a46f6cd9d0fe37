' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure
    Partial Class MeshTriangle
        Public Enum eTriangleType
            Surcharge
        End Enum
    End Class
End Module
End Namespace
