' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure
    Partial Class MeshTriangle
        Public Enum eTriangleType
            Surcharge
        End Enum
    End Class
End Module
Partial Module MOD_ExtrudedStructure
    Public Enum eUnits
        m_kN
        eSiUnits
        English
        Metric
    End Enum
    Public Enum eLoadUnitSystem
        U_kN_m2_Pa
        U_kips_ft2
    End Enum
    Public Enum _3DOBj
        MeshUndump
    End Enum
End Module
End Namespace
