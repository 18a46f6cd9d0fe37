' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WallTemplate
    Public Class General
        Public Const Top_of_Structure As Integer = 0
        Public Const Secant_Pile As Integer = 1
        Public Const Soldier_Pile_Lagging As Integer = 2
        ' Tieback.Type codes (the tieback form: strands or user bars, solid bar, user area).
        Public Enum TieBackTypes
            Strand = 0
            Rod = 1
            User_Area = 2
        End Enum
    End Class
End Module
Partial Module MOD_WallTemplate
    Partial Class WallInstance
        Public Enum DFrictionTypes
            fHORIZ
            fPHI
            fSPECIFIED
        End Enum
        Public Enum Friction_Type
            Full_Value
            Percent_of_Theta
            Fixed_Value
        End Enum
    End Class
End Module
End Namespace
