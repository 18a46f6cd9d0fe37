' The reinforcement calculation kinds the slope code names under CONSTANTS_E; numbered in order.
Namespace DEEPEX2014
Public Class CONSTANTS_E
    Public Enum Reinforcement_Calc_Type
        IGNORE_SUPPORTS
        STRENGTH_NORMAL
        ALLOWABLE
        ULTIMATE_LRFD
    End Enum
End Class
End Namespace
