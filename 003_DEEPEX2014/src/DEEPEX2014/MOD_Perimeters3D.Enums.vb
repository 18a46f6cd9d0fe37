' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Perimeters3D
    Partial Class Perimeter3D
        Public Enum PerimeterTypes2DIM
            RECTILINEAR
        End Enum
    End Class
End Module
End Namespace
