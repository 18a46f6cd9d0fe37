' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_MicroTunnelHYDcalculator
    ' UtilitySection.TYPE, the utility form's type list: 0 Steel, 1 HDPE
    Public Enum eUtilityType
        ''' <summary>
        ''' Each member is numbered, so the order they are listed in has no effect on the stored
        ''' code; changing a number changes which list entry the member maps to.
        ''' </summary>
        HDPE = 1
        Steel = 0
    End Enum
    ''' <summary>
    ''' Members without explicit values number from 0 in declared order (LiveLoad 0 up to One_Way
    ''' 6), so inserting or moving a member shifts the value of every later one.
    ''' </summary>
    Public Enum eLoadType
        LiveLoad
        SoilArching
        All
        AREMA
        AREMA_Factor
        Boussinesq
        One_Way
    End Enum
    Public Enum SOIL_TYPE_NAMES
        SANDS
        CLAY
        SILTS
        COMPACTED_TILL
        INTERMEDIATE_GEO
        ORGANIC
    End Enum
    Public Enum eStrengthMode
        Center
        Averange
        MIN
    End Enum
    Public Enum ePipeWeight
        PipeFullWater
        PipeEmpty
        CustomPercent
    End Enum
    Public Enum eOverburden
        VerticalStress
        Average_HE_VE
        Min_HE_VE
    End Enum
    ''' <summary>
    ''' NotCalculated is 0, which is also the value any field of this type holds until it is
    ''' assigned.
    ''' </summary>
    Public Enum eThrustCalcMode
        NotCalculated
        Calculated
    End Enum
    Public Enum eSoilPointMode
        OneSoilLayer
        TopCenterBottom
    End Enum
    Public Enum eSettlementMode
        Ignore
        Estimate
    End Enum
    Public Enum eRPmaxMode
        SoilType
        User
    End Enum
    Public Enum eMomentCalculation
        ASTM_CPALpt1
        FEM_2d
    End Enum
    Public Enum eKineticDrag
        Ignore
        Calculate
    End Enum
    Public Enum eHydrokineticP
        ASTM
        user
    End Enum
    Public Enum eArchingMode
        Ignore
        Astm
    End Enum
    Public Enum eAdhesionMode
        DefaultAstm
        UserPercent
    End Enum
    Public Enum eFracEquation
        FullDelftEquations
    End Enum
End Module
End Namespace
