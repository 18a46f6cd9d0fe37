' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MODsoils
    ' Soil.SoilType codes, in the order of the soil type box: 0 sand, 1 clay (drained and
    ' undrained), 2 silt, 3 gravel, 4 intermediate geo-material, 5 rock.
    Public Enum General_SoilType
        Undrained = 1
    End Enum
    Public Enum SoilClassification
        sands
        CalcareousSand
        SensitiveFine
        Clay
    End Enum
    Public Enum eSoilType
        CPGA_MATERIAL = 0
        eCohesive = 1
        Clay = 1
        Sand = 0
    End Enum
    Public Enum enuSoilType
        CLAY = 1
    End Enum
End Module
Partial Module MODsoils
    Partial Class Soil
        Public Enum SoilTypeEnum
            Sand
            SM
            ML
            CL
            CH
            MP
        End Enum
        Public Enum TSoilTypes
            Granular
        End Enum
    End Class
End Module
Partial Module MODsoils
    Public Enum SOILtype
        CLAY = 1
        GRAVEL = 3
        SILT = 2
        Undrained = 1
        SAND = 0
        IGM = 4
        ROCK = 5
    End Enum
End Module
Partial Module MODsoils
    ' Soil.SoilType codes: 1 the clay whose undrained strength Su applies, 5 the rock whose
    ' Hoek-Brown strength model converts to friction and cohesion.
    Public Enum InputMethodEnum
        Undrained_Su = 1
        HoekBrown = 5
    End Enum
End Module
Partial Module MODsoils
    ' Soil.RockStrengthModel as the rock strength box lists it: 1 Hoek-Brown, 2 Hoek-Brown
    ' generalized (GSI), 3 the later generalized criterion (0 is cohesion and friction).
    Public Enum BarAV_Compute_Enum
        HoekBrownBarAV = 1
        Eberhardt2015 = 3
        SGI2 = 2
    End Enum
    Public Enum GEOMATERIAL_MODELS
        PM4Silt
        PM4Sand
        PM4Tailings
    End Enum
    Public Enum AnisotropyModels
        Isotropic
        EllipseFunct
        Discrete
    End Enum
    ' Soil.Model: 0 elastic-plastic, 1 exponential, 3 exponential small strain (the two that scale E with stress).
    Public Enum ModelTypes
        Elastic = 0
        StressDependentPower = 1
        StressDependentHyperbolic = 3
    End Enum
    Public Enum Soil_Type_Info
        GeoGridSoil
    End Enum
    Public Enum Define_p_yCurveMethods
        API
    End Enum
    ' Soil.SoilType codes under the names the drawings and stage checks compare with, in the order
    ' of the soil type box (sand, clay, silt, gravel, intermediate geo-material, rock): 1 is the
    ' clay (cohesive) soil that undrained analysis applies to, 5 rock.
    Public Enum soilTypes
        Sand = 0
        Cohesive = 1
        Clay = 1
        CS = 1
        STyp_Cv = 1
        Rock = 5
        CoH_Soil = 1
        Rock_Mat = 5
        RockMass = 5
        LEFM_ROCK = 5
        OpenWater = 6
    End Enum
    ' Stage UndrainedAnalysis settings as AdjustSoilForUndrainedState reads them: 0 drained, 1
    ' undrained, 2 undrained only for the soils marked undrained, 3 undrained with FRu.
    Public Enum analysis_modes
        drained = 0
        undrained = 1
        HybridDrainedUndrained = 2
        DisabledExceptChosen = 3
    End Enum
End Module
End Namespace
