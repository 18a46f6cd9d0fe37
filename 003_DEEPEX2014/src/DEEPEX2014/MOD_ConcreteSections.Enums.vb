' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ConcreteSections
    Partial Class ConcreteSection
        ' Type holds the Section_Type_ codes: 0 rectangular, 1 T beam, 2 reversed T beam,
        ' 4 circular, 5 custom, 7 circular hollow, 8 octagon, 9 steel.
        Public Enum typeConcrSection
            TSectionInverte = 2
            TSectionDritto = 1
            StrongestInverte = 2
        End Enum
        Public Enum MaterialType
            meSteel
        End Enum
        Public Enum ConcreteSectionsTypes
            C_Rectangular_Section = 0
            C_Generic_T_Beam = 1
            C_Inverted_T_Beam = 2
            C_Circular_Section = 4
            C_HollowCylindrical_Section = 7
            C_DiaphragmWall = 5
            C_Octagon_Section = 8
            ' the steel section, which may hold concrete (SteelSecHasConc)
            C_Mixed_Section = 9
        End Enum
        Public Enum SectionTypeList
            CircleColumn = 4
        End Enum
        Public Enum ConcreteTypes
            Circular = 4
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
            CIRCULAR = Section_Type_Circular
        End Enum
    End Class
End Module
Partial Module MOD_ConcreteSections
    Public Enum EnumConcreteSectionTypes
        RECTANGULAR
    End Enum
    ' ConcreteSection.Type 4, Section_Type_Circular
    Public Enum CrossSectionType
        CIRCULAR = 4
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
        CircularHollow = ConcreteSection.Section_Type_CircularHollow
        Timber
        rectangle
    End Enum
End Module
' Helpers the concrete and variable steel sections share: a copy of a placed steel beam, and the
' properties of a pipe from its diameter and wall thickness (as the pipe struts compute them).
Module InterfaceAdditionalFunctions
    Public Function copyPositionedSteelBeam(ByVal P As MOD_ConcreteSections.PositionedSteelBeam) As MOD_ConcreteSections.PositionedSteelBeam
        Return New MOD_ConcreteSections.PositionedSteelBeam With {.BM = P.BM, .x = P.x, .y = P.y, .IsInternal = P.IsInternal}
    End Function
    Public Sub CalculateSteelbeamPipe(ByRef BM As MOD_SteelBeams.SteelBeam, ByVal D As Double, ByVal tP As Double)
        Dim MyI As ProjectInformation = Project3D.GeneralInfo
        BM.D = D
        BM.tP = tP
        BM.A = PipeA(D, tP, MyI.RoundA)
        BM.Ixx = PipeI(D, tP, MyI.RoundIX)
        BM.Iyy = BM.Ixx
        BM.J = PipeJ(D, tP, MyI.RoundIX)
        BM.Sxx = PipeSxx(D, tP, MyI.RoundSX)
        BM.Syy = BM.Sxx
        BM.Zxx = PipeZ(D, tP, MyI.RoundIX)
        BM.Zyy = BM.Zxx
        BM.rX = Math.Sqrt(BM.Ixx / BM.A)
        BM.rY = BM.rX
    End Sub
End Module
End Namespace
