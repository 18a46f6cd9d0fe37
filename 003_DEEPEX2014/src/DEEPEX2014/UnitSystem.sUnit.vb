' ProjectInformation.UnitSystem codes as the topographic report compares them: 1 the US system (ft),
' 2 the SI system in metres (as UnitSys.SI); codes above are the other metric systems.
Namespace DEEPEX2014
    Public Class sUnit
        Public Enum enUnitSystem
            Imperial_ft = 1
            Metric_m = 2
        End Enum
    End Class
End Namespace
