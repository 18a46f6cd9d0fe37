' Pressure methods and water modes the command center names and no file held; water modes numbered by the stage codes they set.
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
    ' Stage Water.Mode codes as the calculator reads them (1 hydrostatic, 2 simplified 1D flow,
    ' 3 full 2D flow net, 4 user pressures, 5 balanced, 6 balanced with wall thickness, 7 FEM
    ' unconfined flow, 8 transient); each member has the code of the water button that sets it.
    Public Enum WaterMode
        ByElevation = 1
        WaterDividedByGWT = 4
        Simple = 1
        Complex = 2
        None = 3
        EquilibrateFlow = 4
        PoreUplift = 5
        BoreHoleMode = 6
        NETWORKMODE = 7
        SeepageGradientsMode = 8
    End Enum
End Module
End Namespace
