' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter
    Partial Class DeepCommandCenters
        Public Enum CalcCenterCodeEnum
            WallReinforcementsInteraction
            SoilInteraction
        End Enum
    End Class
End Module
Partial Module MOD_DeepCommandCenter
    Public Enum DFRdefinitions
        KpExp
        KpRes
        TerzRes
        PohlRes
        KpLinear
        Coulomb
        Custom
    End Enum
    Public Enum WallBeamTypes
        SlidingBlock
        Soldier_Pile
        Soldier_Pile_Prop
        Multi_Prop
        Lim_equilibrium
    End Enum
    Public Enum TypeKaKp
        ConstantP1
        PressuresAtDrivingSide_Triangular
        ConstantP2
        KaBelowGrade
        AVERAGE_SOIL
    End Enum
    Public Enum BeamWallAnalysis
        Cracking
        Anchoredwall
        FixedConditions
        PinnedConditions
        GeneralOptimization
    End Enum
    Public Enum SoilModel
        model_1_MOHR_COULOMB
    End Enum
End Module
Partial Module MOD_DeepCommandCenter
    Public Enum PathType
        PLAN
    End Enum
End Module
End Namespace
