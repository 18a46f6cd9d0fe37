Namespace DEEPEX2014
Module Polynomial


    Public Function PolyVal(ByRef P() As Double, ByRef x As Double)
        'YE OLDE POLYVAL function
        'INPUTS
        'P1,P2,..,Pn+1 the column vector of coefficients in descending powers of x
        'x    the vector of x values at which to evaluate
    
        'RETURNS
        'y    the vector of polynomial evaluations

        Dim nD As Double = 0
        
        'Compute the y vector
        For N As Integer = 0 To UBound(P)
            ' P(0) holds the highest power. Example: {2, 3, 1} at x = 2 gives 15.
            nD += P(N) * x ^ (UBound(P) - N)
        Next N

        PolyVal = nD


    End Function

End Module
End Namespace
