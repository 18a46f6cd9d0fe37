' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Public Enum StrutLoadTypes
        PressureDiagrams
        AreaDiagrams
    End Enum
    Public Enum DrawResTypeENUM
        CapDepth_comp_GEO_ULT
        CapDepth_STRUCTURAL
        CapDepth_STRUCTURAL_ULT
        CapDepth_comp_GEO
        CapDepth_Fdes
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
    Public Enum enumUNITS
        UNITS_US_CUSTOMARY
        UNITS_SI
    End Enum
    Public Enum UndrainedAnalysisOptions
        Undrained
        Dual
    End Enum
    Public Enum LineColTypeEnum
        [NONE]
        ENVELOPE
        GLOBAL_ENVELOPE
    End Enum
    Public Enum HydroPressure_Units
        ft_lbs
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
