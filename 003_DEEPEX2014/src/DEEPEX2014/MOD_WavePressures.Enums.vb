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
    ' Hdesign_Option as the design wave box lists it (Hdesign_User 0 ... Hdesign_Hs 3).
    Public Enum DesignWaveOption
        Leidraad = 1
        MeanFirstThird = 2
        MeanZero = 3
        UserInput = 0
    End Enum
    ' Wave side as the wave routines pass it: -1 left of the wall, 1 right.
    Public Enum CROSSSECTION_WATER_SIDE
        WATER_SIDE_LEFT = -1
        WATER_SIDE_RIGHT = 1
    End Enum
    ' Project unit system 1 is feet.
    Public Enum DistanceUnitSystem
        Imperial_ft = 1
    End Enum
End Module
Partial Module MOD_WavePressures
    ' DesignMethod_Seaward_SainFlouMcConnell.
    Public Enum WaveBaseMethod
        Sainflou_McConnell = 1
    End Enum
End Module
End Namespace
