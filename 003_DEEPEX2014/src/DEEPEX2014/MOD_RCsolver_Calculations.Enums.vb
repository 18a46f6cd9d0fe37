' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Public Enum eDesignCodeHandled
        ACI_318_14
        EC_2
    End Enum
End Module
Partial Module MOD_RCsolver_Calculations
    ' ConcreteSection.Type of an element's sections: 0 rectangular, 4 circular
    Public Enum CE_Section_Type
        Circular = 4
        Rectangular = 0
    End Enum
    Public Enum ConcreteStructureDuctilityClass
        DCH
        DCM
    End Enum
    Public Enum ConcreteElementType
        Beam
        Column
    End Enum
    Public Enum ConcreteCodeGeneralType
        ACI
        BS
        EC2
        [AS]
        AS3600_2018
        ACI318_2011
    End Enum
    Public Enum ConcreteSect
        RECTANGULAR
        TRAPEZIO
        TxChord
        CIRCULAR
    End Enum
    ' ConcreteSection.Type 4, the circular column (bars on a circle)
    Public Enum enumSectionTypes
        Circular_line = 4
    End Enum
    Public Enum eACIcodes
        AREMA_2015
        AREMA_2021
    End Enum
    Public Enum eACIType
        AS3600_Curves
        eACIType2019_Tables
    End Enum
    Public Enum E_SlabSectionTypes
        Circular
        ConcreteGirder
        TeeBeam
    End Enum
    ' ResetProjectInfo's unit system 1, English (US)
    Public Enum eUnitGeneral
        English_US = 1
    End Enum
    Public Enum PrestressingType
        NON_PRESTRESSED
    End Enum
End Module
Partial Module MOD_RCsolver_Calculations
    Public Enum SejkDirection
        X
        Y
    End Enum
End Module
End Namespace
