' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_StageClass
    Partial Class Stage
        Public Enum EQ_Methods
            Method4
            Method6
        End Enum
        Public Enum STAGETYPE
            Construction_ST
        End Enum
    End Class
End Module
Partial Module MOD_StageClass
    Public Enum KpEquation
        MP_ONE
        MP_TWO
        MP_THREE
        MP_FOUR
        MP_FIVE
    End Enum
    Public Enum PressureMethod
        WongCh4_Lam
        FullPassive
        FullActive
        AdaptiveApparent_Block
        RankineActive
        WongCh3
        WongCh5
    End Enum
End Module
End Namespace
