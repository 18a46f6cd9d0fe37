' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    ' Values of SlopeSearch.Type: 0 to 4 are the methods the options form sets (0 Bishop), the
    ' rest the special searches.
    Public Enum SearchType
        BishopMinimum = 0
        LoadReinforcement = 5
        MorgensternPriceNails
        SarmaNails
        SarmaEQ
        MorgensternPriceForces
        TipWedge
    End Enum
End Module
Partial Module MOD_SlopeStabl
    Public Enum nSTRANDresults
        Now
        Max
        [Global]
    End Enum
    Public Enum eLoadFactorCode
        Ignore_load
        Unfavorable
        Favorable
        Auto
    End Enum
    Public Enum nSTRESSresults
        GEO
        STR
        Strand
    End Enum
    Public Enum eVerticalSlicesType
        DeepVerticalSlices
        ActiveVerticalSlices
        CoulombVerticalSlices_Passive
    End Enum
    Public Enum SupportModuleType
        Wall_StripReinfLEM_Elev
        Wall_SoilNail_Elev
        WallLoadReinforcement
    End Enum
    ' SUP_Type 3, for which the other slice-loading routines place no support forces either.
    Public Enum eTypeOfBearingSupport
        LimitEquilibriumWinkler = 3
    End Enum
End Module
' The number precision the slope searches run with (the project's setting); .NET arithmetic is
' always in double precision, so the mode is kept for the code that reads it.
Module Mod_Precision
    Public PrecisionMode As Integer
    Public Sub SetPrecisionMode(ByVal Mode As Integer)
        PrecisionMode = Mode
    End Sub
End Module
End Namespace
