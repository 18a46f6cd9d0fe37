' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance
    Public Enum HORIZONTALBEAMTYPE
        COVERPLATE
    End Enum
End Module
Partial Module MOD_SteelConnectionInstance
    Partial Class SteelConnectionInstance
        Public Enum SteelConnectionBeamType
            Angle
        End Enum
        Public Enum EnumStrutSectionType
            Beam
            Pipe
        End Enum
    End Class
End Module
End Namespace
