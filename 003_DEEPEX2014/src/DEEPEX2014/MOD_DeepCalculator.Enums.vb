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
    ' Stage.UndrainedAnalysis: 0 drained, 1 every clay undrained, 2 the soils marked undrained,
    ' 3 undrained with the undrained friction angle
    Public Enum UndrainedAnalysisCode
        Undrained = 3
        UndrainedAll = 1
        Drained = 0
        Soil = 2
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
    ' Stage.Resist_PressureMethod: 0 Ko, 1 Kp, 2 Ko x Resist_Ko_M, 3 Kp / Resist_KpDIV, 4 user,
    ' 5 passive slopes
    Public Enum MPass
        Rankine_Classic_ComboLessPassive = 1
        FHWA_CurveKpm = 3
        CUSTOM = 4
        SLOPED = 5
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
    ' Soil.SoilType 1, clay (the soil that is taken undrained)
    Public Enum SoilTypeBulk
        UnDrained = 1
    End Enum
    Public Enum MRest
        At_Rest = 0
        At_Rest_WithM = 2
    End Enum
    Public Enum GenericSoilTypeEnum
        cClay = 1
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
    ' Wall.WallType 7, the retaining (gravity) wall
    Public Enum Def_WallType
        UserDefined7_GravityWall = 7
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
    ' Water.Mode 1, hydrostatic
    Public Enum Water_Option
        Hydrostatic = 1
    End Enum
    Public Enum eReinforcementType
        Steelstrip
        Geogrid
        Geotextile
    End Enum
End Module
End Namespace
