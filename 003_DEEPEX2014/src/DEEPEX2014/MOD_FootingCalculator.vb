Namespace DEEPEX2014
Public Module MOD_FootingCalculator
    Public Class FootingCalculator
    End Class
    Public Class PYred
    End Class
End Module
End Namespace
