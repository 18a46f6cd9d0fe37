' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Public Enum SOIL_CSTSID
        FI
        COHE
        Drained
        UnDrained
        CATTER
    End Enum
    Public Enum SupportTypeBCode
        SoilReinfAboveWall
        SoilReinfBelowWall
        TiedbackSpring
    End Enum
    Public Enum UndrainedAnalysisCode
        Undrained
        UndrainedAll
        Drained
        Soil
    End Enum
    Public Enum CmpTypeID
        Strip_reinf_soil_MSE
        Wire_grid_reinf_soil_MSE
        Geogrid_reinf_soil_MSE
    End Enum
    Public Enum MSEmethodID
        Coherent
        stiffness_Allen
        stiffness_EC7_ISO21002
    End Enum
    Public Enum MPass
        Rankine_Classic_ComboLessPassive
        FHWA_CurveKpm
        CUSTOM
        SLOPED
    End Enum
    Public Enum RT_WallTypes
        RT_EVR_WALL_TYPE
    End Enum
    Public Enum eRTWallType
        Gravity_QuayWall
        Sheet_Pile_QuayWall
    End Enum
    Public Enum UnitsEN
        _English
        _Metric
    End Enum
    Public Enum SoilTypeBulk
        UnDrained
    End Enum
    Public Enum MRest
        At_Rest
        At_Rest_WithM
    End Enum
    Public Enum GenericSoilTypeEnum
        cClay
    End Enum
    Public Enum DesignSectionShapeType
        Oval_fromTwoWalls
    End Enum
    Public Enum eUndrainedFlow
        eFHWA
    End Enum
    Public Enum TunnelTypeSelect
        Circl_Tunnel
    End Enum
    Public Enum General_PressureMethodDriving
        FHWAsoilAndWater
    End Enum
    Public Enum EnumWallType
        E_Tied_Diaphragm
        SORETAN
        C5Sheets
        Corrugated_Skin_Tied
        Trestles
    End Enum
    Public Enum E_SoilType
        softclay
    End Enum
    Public Enum Def_WallType
        UserDefined7_GravityWall
    End Enum
End Module
Partial Module MOD_DeepCalculator
    Public Enum WallDesignPressureMethod
        Manual
    End Enum
    Public Enum StiffnessPressureOptions
        Allen_Horiz_Pressure
        Allen_diagram_ver11_2020
    End Enum
    Public Enum Water_Option
        Hydrostatic
    End Enum
    Public Enum eReinforcementType
        Steelstrip
        Geogrid
        Geotextile
    End Enum
End Module
End Namespace
