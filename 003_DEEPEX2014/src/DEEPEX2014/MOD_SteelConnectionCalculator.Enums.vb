' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator
    Partial Class SteelConnectionCalculator
        Public Enum Resistance_Design_Mode
            Variable_Leg
        End Enum
    End Class
End Module
End Namespace
