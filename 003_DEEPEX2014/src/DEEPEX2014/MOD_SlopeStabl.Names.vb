' The reinforcement calculation kinds the slope code names under CONSTANTS_E.
Namespace DEEPEX2014
Public Class CONSTANTS_E
    ' Slope search SUP_Type as the slope options' support buttons set it: 0 support reactions, 1 service
    ' (allowable) capacities, 2 ultimate capacities, 3 support forces ignored.
    Public Enum Reinforcement_Calc_Type
        IGNORE_SUPPORTS = 3
        STRENGTH_NORMAL = 0
        ALLOWABLE = 1
        ULTIMATE_LRFD = 2
    End Enum
End Class
End Namespace
