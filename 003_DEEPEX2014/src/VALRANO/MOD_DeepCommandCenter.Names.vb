' Pressure methods and water modes the command center names and no file held; numbered in order of use.
Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter
    Public Enum PressureMethods
        Rankine
        Coulomb
        ConsolidationPressures
        Terzaghi2
        Tschebotarioff
        Terzaghi
        Standard
        IteratedCoulomb
        Inclined_Rankine
        Brake
        CapeRecon
        CapeResist
        AnchBlock
    End Enum
    Public Enum WaterMode
        ByElevation
        WaterDividedByGWT
        Simple
        Complex
        None = 0
        EquilibrateFlow
        PoreUplift
        BoreHoleMode
        NETWORKMODE
        SeepageGradientsMode
    End Enum
End Module
End Namespace
