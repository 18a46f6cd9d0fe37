' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SegmentalJointCalculator
    Public Enum ECONCRETECODE
        AASHTO_LRFD_2004
        CN_3600
        ACI_318
        ACI_318_2019
    End Enum
    Public Enum EDEEP_SECTION_TYPE
        TBM
    End Enum
End Module
End Namespace
