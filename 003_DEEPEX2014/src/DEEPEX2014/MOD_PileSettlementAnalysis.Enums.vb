' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    ' Bearing capacity equation codes of Helical_Analysis_Settings.BearingCapEquation (BearingEq_SPT
    ' and BearingEq_CPT); 0 Vesic and 1 Meyerhof/Hansen are the bearing equations.
    Public Enum GEO_ClayCapModels
        SimpSPT = 2
        SimpleCPT = 3
    End Enum
    Public Enum Eh_Corr
        ICC_AC358
        AASHTO
    End Enum
    Public Enum PYAnalysisType
        oneD_API_Push
    End Enum
    ' CPT tip method codes (CPT_TipMethod), in the order of the tip method box: estimated soil
    ' properties, LPC, FHWA GEC8, EC7 Part 2, LCPC 1982, Elsami-Fellenius.
    Public Enum CPT_Tip_Method
        CPTmethod_FHWA_GE8 = 2
        CPTmethod_EC7_TNO = 3
        CPTmethod_LCPC_1983_DK = 4
        CPTmethod_ElsamiFellenius_2008 = 5
    End Enum
    ' Helical_Anchor.SectionType codes (0 round pipe, 1 solid square shaft, 2 hollow square) under
    ' the names the corrosion check selects on, each set to the code whose area its branch works
    ' out: (D'/D)^2 for the solid shaft, the pipe area for the round pipe, two squares for the
    ' hollow square.
    Public Enum PileShape
        SquareTube = 0
        Pipe = 1
        Hshape = 2
    End Enum
End Module
End Namespace
