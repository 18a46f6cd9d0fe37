' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter
    Partial Class DeepCommandCenters
        ' Update_Calc_CommandNewDS codes: 36 sets IncludeWallFrictionForClays, 37 SlopeCharacterize.
        Public Enum CalcCenterCodeEnum
            WallReinforcementsInteraction = 36
            SoilInteraction = 37
        End Enum
    End Class
End Module
Partial Module MOD_DeepCommandCenter
    ' Stage.RESIST_KP_EQUATION_DFR: commands 29 and 30 set 1 and 3, or 0 (Coulomb) when turned
    ' off; the four other commands' members keep their former numbers.
    Public Enum DFRdefinitions
        KpExp = 0
        KpRes = 1
        TerzRes = 2
        PohlRes = 3
        KpLinear = 1
        Coulomb = 0
        Custom = 3
    End Enum
    Public Enum WallBeamTypes
        SlidingBlock
        Soldier_Pile
        Soldier_Pile_Prop
        Multi_Prop
        Lim_equilibrium
    End Enum
    ' Stage.DriveType_PressuresBelowGrade as commands 26, 27, 28, 80 and 39 set it (0, 2, 1, 4, 3)
    Public Enum TypeKaKp
        ConstantP1 = 0
        PressuresAtDrivingSide_Triangular = 2
        ConstantP2 = 1
        KaBelowGrade = 4
        AVERAGE_SOIL = 3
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
