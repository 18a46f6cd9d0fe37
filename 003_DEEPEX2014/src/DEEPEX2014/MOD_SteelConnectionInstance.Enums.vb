' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance
    ' ConnectionBeamType as the stub box lists it: 3 H beam with cover plate.
    Public Enum HORIZONTALBEAMTYPE
        COVERPLATE = 3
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
Partial Module MOD_SteelConnectionInstance
    Public Enum eWalerType
        WALER
        BRACE
        HSUB
        VSUB
    End Enum
    ' ConnectionBeamType as the stub box lists it: 0 no stub (the strut's own beam), 1 knife plate (a flat
    ' connector), 2 H beam stub (the connector beam), 3 H beam with cover plate.
    Public Enum EnumConnectionBeamType
        SAMEASSTRUT = 0
        SPECIFIED = 2
        SPECIFIEDISFLAT = 1
        SAMEASSTRUTBUTISFLAT = 3
    End Enum
    Public Enum W2WStiffnerType
        BotLeftPL
        BotRightPL
        TopLeftPL
        TopRightPL
    End Enum
    Public Enum eDeepLoadingComboType
        STRUT
        WALE
    End Enum
    Public Enum BDtype
        UNSYMMETRICAL_I
    End Enum
End Module
Partial Module MOD_SteelConnectionInstance
    Public Enum enumGeneralStrutTypes
        Structural
    End Enum
    Public Enum enumGeneralWalerTypes
        Structural
    End Enum
End Module
End Namespace
