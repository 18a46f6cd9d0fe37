' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ConcreteSections
    Partial Class ConcreteSection
        Public Enum typeConcrSection
            TSectionInverte
            TSectionDritto
            StrongestInverte
        End Enum
        Public Enum MaterialType
            meSteel
        End Enum
        Public Enum ConcreteSectionsTypes
            C_Rectangular_Section
            C_Generic_T_Beam
            C_Inverted_T_Beam
            C_Circular_Section
            C_HollowCylindrical_Section
            C_DiaphragmWall
            C_Octagon_Section
            C_Mixed_Section
        End Enum
        Public Enum SectionTypeList
            CircleColumn
        End Enum
        Public Enum ConcreteTypes
            Circular
        End Enum
        Public Enum ConcreteSectionType
            MultipleLines
        End Enum
        Public Enum [cType]
            rectangular
            Tsection
            Lsection
        End Enum
        Public Enum ConcSectionTypes
            RectangularSection
        End Enum
        Public Enum SECTION_TYPE
            CIRCULAR
        End Enum
    End Class
End Module
Partial Module MOD_ConcreteSections
    Public Enum EnumConcreteSectionTypes
        RECTANGULAR
    End Enum
    Public Enum CrossSectionType
        CIRCULAR
    End Enum
End Module
Partial Module MOD_ConcreteSections
    Public Enum SectionType
        Section_HD
        Circle_with_wall
        Circle_Hollow
        Arch
        ParapetBoxMultiLayer
        FreeForm
        CircularRC
        HELICAL
        CONCRETE
        STEEL
        PIPESTEEL
        COMPOSITESTEEL
        rectangular
        Circular
        Channel
        H_Section
        Pipe
        Generic
    End Enum
End Module
Partial Module MOD_ConcreteSections
    Public Enum section_Type
        Structural_pipe
        CircularHollow
        Timber
        rectangle
    End Enum
End Module
Partial Module MOD_ConcreteSections
    Public Enum InterfaceAdditionalFunctions
        copyPositionedSteelBeam
        CalculateSteelbeamPipe
    End Enum
End Module
End Namespace
