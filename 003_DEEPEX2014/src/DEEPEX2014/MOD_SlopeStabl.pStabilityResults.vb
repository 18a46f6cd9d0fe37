Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    ''' <summary>Result of a limit-equilibrium stability search for the wall.</summary>
    Public Class pStabilityResults
        ''' <summary>The methods, numbered as SlopeSearch.Type numbers them.</summary>
        Public Enum WallStabilityMethod
            Bishop = 0
            Morgenstern_Price = 1
            Janbu = 2
            Spencer = 3
            Ordinary_Fellinius = 4
        End Enum
        Public Method As WallStabilityMethod
        Public FS As Double
    End Class
End Module
End Namespace
