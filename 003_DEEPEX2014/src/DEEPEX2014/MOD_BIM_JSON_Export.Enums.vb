' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    ''' <summary>
    ''' Implicit numbering gives IPE 0, HEB 1 up to JPE 6. The HEB of TypeSectionSTEEL is likewise
    ''' 1, but it belongs to a different enum.
    ''' </summary>
    Public Enum XSectionType
        IPE
        HEB
        IPN
        S90
        GENERIC
        TUBE
        JPE
    End Enum
    ''' <summary>
    ''' TIE_BACK is 0, the value of an unset field of this type; TIEBACK_MULTIPLE_STRAND is 5.
    ''' </summary>
    Public Enum SE_TYPE
        TIE_BACK
        STRUT
        PILE
        RAKER
        HELICAL
        TIEBACK_MULTIPLE_STRAND
    End Enum
    Public Enum TypeSectionSTEEL
        HEA
        HEB
        IPE
        IPETASA
        UNP
    End Enum
    Public Enum STEEL_SECTION_TYPES
        HP_SECTION
        FLIPPED_CHN_SECTION
        CHN_SECTION
    End Enum
    Public Enum TimberTypes
        SquareI
        Circular
    End Enum
    Public Enum SEType
        GeoGridPileAnchor
    End Enum
    Public Enum CrossSectionTypes
        GenericCrossSection
    End Enum
End Module
Partial Module MOD_BIM_JSON_Export
    Public Enum GeneralLagPositionEN
        BelowBeam
        FrontAfterBegin
        FrontBeforeBegin
        OverBeam
    End Enum
End Module
End Namespace
