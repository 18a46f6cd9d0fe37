' Pressure methods and water modes the command center names and no file held, numbered by the stage codes they set.
Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter
    ' Stage drive/resist pressure codes (MOD_Stages Drive_/Resist_ constants) that each menu command sets:
    ' Ka/at rest 0, Ko/Kp 1, Peck/custom Ko 2, trapezoid 3, user 4, two-step 5, FHWA 6, adaptive
    ' apparent 7, Ka-Ko 8, Ka factor 9, two-step user 12; resist user Kp 4, passive slope 5.
    Public Enum PressureMethods
        Rankine = 0
        Coulomb = 1
        ConsolidationPressures = 2
        Terzaghi2 = 3
        Tschebotarioff = 5
        Terzaghi = 4
        Standard = 6
        IteratedCoulomb = 8
        Inclined_Rankine = 9
        Brake = 12
        CapeRecon = 7
        CapeResist = 4
        AnchBlock = 5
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
