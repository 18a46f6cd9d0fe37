' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module ModMain
    ' Map source as its box lists it: 1 online map service.
    Public Enum MapProvCode
        GMap = 1
    End Enum
    Public Enum TypeInteraction
        Steel_Strips
        Geogrid
        Geotextile
    End Enum
    Public Enum eDiaphragmSubType
        Reinforced_Concrete
    End Enum
    Public Enum eUnit
        English = 1
        ImperialLbsInch = 1
    End Enum
    ' Soil.SoilType codes: 1 clay (cohesive), 5 rock.
    Public Enum enumSoilType
        IsCohesive_ = 1
        Rock = 5
    End Enum
    Public Enum enmWaterProfile
        Custom
    End Enum
End Module
Partial Module ModMain
    Partial Structure UnitConversion
        Public Enum UnitSystemType
            UnitsUS = 1
        End Enum
    End Structure
End Module
Partial Module ModMain
    Public Enum enum_StripSupportType
        Anchor
        Displacement_Link
        Curved_Displacement_Link
        Rotational_Link
        SpringX
        StrutFR
        SpringFR
    End Enum
    Public Enum SurfaceInfiltrationModeType
        SoilResidual
        UserDefined
        SWCCIntersection
    End Enum
    Public Enum enum_PrescribedDirection
        ' PrescribedLoad.iDIR: 1 displacement, 2 rotation, 3 moment
        HORIZONTAL_DISPLACEMENT = 1
        ROTATIONAL_DISPLACEMENT
        BENDING_MOMENT
    End Enum
End Module
End Namespace
