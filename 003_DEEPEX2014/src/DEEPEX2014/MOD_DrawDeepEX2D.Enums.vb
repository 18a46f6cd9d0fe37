' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Public Enum StrutLoadTypes
        PressureDiagrams
        AreaDiagrams
    End Enum
    ' Result series indices: 33 the ultimate and 34 the design cumulative axial geotechnical
    ' capacity; the other three, which no series names, keep their former numbers.
    Public Enum DrawResTypeENUM
        CapDepth_comp_GEO_ULT = 33
        CapDepth_STRUCTURAL = 1
        CapDepth_STRUCTURAL_ULT = 2
        CapDepth_comp_GEO = 34
        CapDepth_Fdes = 4
    End Enum
End Module
Partial Module MOD_DrawDeepEX2D
    Public Enum eStrutSectionType
        DeepEX_Standard
        Hydraulic
        Timber
    End Enum
    Public Enum enumLAT_PRESS_METHOD
        M0CLASSIC
        M0CLASSICConsist
        M1Instructions
        M1InstructionsConsist
        M6YIELDPOINT2016
    End Enum
    ' The project's UnitSystem: 1 US, 2 SI
    Public Enum enumUNITS
        UNITS_US_CUSTOMARY = 1
        UNITS_SI = 2
    End Enum
    ' Stage.UndrainedAnalysis: 1 every clay undrained, 2 the soils marked undrained
    Public Enum UndrainedAnalysisOptions
        Undrained = 1
        Dual = 2
    End Enum
    Public Enum LineColTypeEnum
        [NONE]
        ENVELOPE
        GLOBAL_ENVELOPE
    End Enum
    ' UnitSystem 1, US
    Public Enum HydroPressure_Units
        ft_lbs = 1
    End Enum
    ' The drawing code's debug log: writes its messages to the debug trace.
    Public NotInheritable Class blog
        Public Shared Sub Debug(ByVal msg As String)
            System.Diagnostics.Debug.WriteLine(msg)
        End Sub
    End Class
    Public Enum ST_TYP
        TIE_BACK
        TIE_BACK_UNDER_WALL
    End Enum
    Public Enum FEMplotContours
        CONTOUR_Displacement
        CONTOUR_VonMises
    End Enum
    Public Enum TieBackType
        Coil
        Tendon
    End Enum
    Public Enum LineLoadType
        LineMoment
    End Enum
End Module
End Namespace
