' The steel kinds under MyEnums.eSteelType, as SteelBeam.Type codes (0 W beam, 1 tube/pipe, 2 HSS).
Namespace DEEPEX2014
Public Class MyEnums
    Public Enum eSteelType
        TUBE = 1
        WBEAM = 0
        HSS = 2
        UNKNW = -1
        PLATE = 5
        BAR = 4
    End Enum
End Class
End Namespace
