' The pile result flags under the names DrawLateralAnalysisResults gives them; the values are the
' MyDrawResults / DrawResultsSettings indices the numbered helical pile drawing uses for the same
' diagrams (MOD_DrawHELICALPileResults.3, and 13 for the reactions in MOD_DrawHelicalPileResults).
Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults
    Public Enum ResultsNames
        Lateral_Soil_Reaction = 0
        Lateral_Bending_Moment = 8
        Lateral_Shear_Force = 9
        Pile_Deflection_X = 10
        Axial_Load_Reactions = 13
        Axial_StressRatio_RESm = 25
        Axial_Load_DistributionAxial = 37
        Axial_LoadDistribution = 42
        Lateral_SideShear = 44
        Su_Or_C = 48
        Vertical_Displacements = 49
        Pile_Rotation = 50
        Lateral_Wave_Load = 51
        Lateral_Flow_Load = 52
    End Enum
End Module
End Namespace
