' The item kinds Project3D_Deep.CopyItemToProject copies, under the names its cases give them.
' No caller names a kind by number, so they are numbered in the order the cases list them.
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Public Enum enumCADItemType
        DesignSection
        WallSection
        WallSectionOption
        StrutSection
        WaleSection
        GroundAnchor
        Tieback
        BoringOption
        CrossSection
        SoilOption
        WaleStrutOption
        HydraulicStrutOption
        HydraulicWalerOption
        SetOfNODES
        SetOfNODES_VAR
        PerimeterOption
        Surface3Options
        WallPerimeters
        WaleStrutAnchors
        Water3Options
        RCSlabOption
        PropAfterLoad
        AnchorAfterLoad
        Building3Option
        WaleStruts_BeforeLoad
        UtilityLine
        Footing
        Surcharge3D
        StrutAfterLoad
        WaleAfterLoad
        SteelConnection
        AllStructures3d
        SupportElements
        SoilZone3D
        WallSectionBasement
    End Enum
End Module
End Namespace
