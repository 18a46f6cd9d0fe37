' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ConcreteCode
    Partial Class ConcreteCode
        Public Enum DesignCodeAlternates
            ACI318_2008
            Eurocode2_2008
        End Enum
        Public Enum ConcreteCodeType
            ACI_318_19
            AREMA_2021
            AREMA_2015
        End Enum
    End Class
End Module
Partial Module MOD_ConcreteCode
    ' ConcreteSection.Type: 0 rectangular, 4 circular
    Public Enum SimpleSectionTypes
        SectionRectangular_Type = 0
        SectionCircular_Type = 4
    End Enum
End Module
End Namespace
