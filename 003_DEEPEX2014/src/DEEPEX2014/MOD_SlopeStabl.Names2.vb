' Indices of the critical shear limits the soil nail code names; numbered 0 to 3 as their names say.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Public Enum CriticalShearIndeces
        tcLimit0 = 0
        tcLimit1 = 1
        tcLimit2 = 2
        tcLimit3 = 3
    End Enum
End Module
End Namespace
