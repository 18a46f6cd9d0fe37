' Wall element kinds the wall elements name and no file held; numbered in order of use.
Namespace DEEPEX2014
Partial Module MOD_WallElements
    Public Enum WallTypeOptions
        PilePanel
        CFA
        DrivenPileWall
        UserDefined
        SecantPileWall
        PredrillSCW
        SteelSheetpileSection
        ConcreteSheetpileSection
        SteelBeam
        Composite
        ConcreteRect
        FacingRetaining
        Diaphragm
        SlurryWall
    End Enum
End Module
End Namespace
