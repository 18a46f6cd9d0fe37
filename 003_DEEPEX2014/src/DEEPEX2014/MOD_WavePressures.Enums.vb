' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WavePressures
    Public Enum WAVEPRESSURE_WAVERUNUPMETHOD
        WaveRunUpAhrens1981
        WaveRunUpAllsop1981
        WaveRunup_TAW2002a
        WaveRunUpRock
        WaveRunup_RomanEtAl2020
    End Enum
    Public Enum DEEPEX_ArmorType
        stone
        concrete
        timber
        rock
        reef
    End Enum
    Public Enum DesignWaveOption
        Leidraad
        MeanFirstThird
        MeanZero
        UserInput
    End Enum
    Public Enum CROSSSECTION_WATER_SIDE
        WATER_SIDE_LEFT
        WATER_SIDE_RIGHT
    End Enum
    Public Enum DistanceUnitSystem
        Imperial_ft
    End Enum
End Module
Partial Module MOD_WavePressures
    Public Enum WaveBaseMethod
        Sainflou_McConnell
    End Enum
End Module
End Namespace
