' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ProjectAreas
    Partial Class PointPerimeter
        Public Enum GeometryType
            OpenPolygon
        End Enum
    End Class
End Module
Partial Module MOD_ProjectAreas
    Partial Class ProjectArea
        Public Enum AreaType
            plan
            xyz
        End Enum
    End Class
End Module
End Namespace
