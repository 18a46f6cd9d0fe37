Namespace DEEPEX2014
Module TrapezoidalLoadCalc
    ''' <summary>
    ''' Finds H2 first, then Pmax from it, and finally H1 as the rest of Lo; results return through
    ''' ByRef.
    ''' </summary>
    Friend Sub loadReturn(ByRef Lo As Double, ByRef Pb As Double, ByRef Fx As Double, ByRef M As Double, ByRef H1 As Double, ByRef H2 As Double, ByRef Pmax As Double)
        'Pu = 2/L Fx - H2 * Pb/L (kip/ft^2)
        H2 = (3 * M - Fx * Lo) / ((-Pb * Lo / 2) + Fx)
        Pmax = (((2 * Fx)) - (H2 * Pb)) / Lo
        H1 = Lo - H2
    End Sub

End Module
End Namespace
