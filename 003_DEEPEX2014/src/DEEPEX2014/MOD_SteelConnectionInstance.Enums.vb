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
Partial Module MOD_SteelConnectionInstance
    Public Enum eWalerType
        WALER
        BRACE
        HSUB
        VSUB
    End Enum
    Public Enum EnumConnectionBeamType
        SAMEASSTRUT
        SPECIFIED
        SPECIFIEDISFLAT
        SAMEASSTRUTBUTISFLAT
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
