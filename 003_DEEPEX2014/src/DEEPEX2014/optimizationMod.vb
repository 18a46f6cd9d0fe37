' Fits y = a + b·ln x for "ln", or y = a·x^b for "power" (fitted as ln y = ln a + b·ln x), by
' least squares. LSfitting starts both parameters at 1, builds the Jacobian and residuals, solves
' JacᵀJac·Δ = Jacᵀr with CholeskyDecomposition and adds Δ. Both models are linear in their
' parameters, so this single step gives the least-squares result.
Namespace DEEPEX2014
Module OptimizationMod

    Public Function LSfitting(ByRef type, ByRef X, ByRef Y)

        Dim J(2, 1) As Single, Jt(,) As Single
        Dim i As Integer, Jac(,) As Single, fit(,) As Single, R(,) As Single
        For i = 1 To UBound(J)
            J(i, 1) = 1
        Next i

        Jac = Jeval(type, J, X)
        Jt = TransposeMatrix(Jac)

        R = rEval(type, J, X, Y)
        fit = addMatrix(J, CholeskyDecomposition(multiplyMatrix(Jt, Jac), multiplyMatrix(Jt, R)))
        ' For "power" the intercept is ln a, so it is exponentiated here; fit(2,1) is already the
        ' exponent b.
        If type = "power" Then fit(1, 1) = Math.Exp(fit(1, 1))
        Return fit
    End Function
    Public Function rEval(ByRef functiontype, ByRef b, ByRef x, ByRef y)
        Dim r(UBound(x), 1) As Single, i As Integer
        If functiontype = "power" Then
            For i = 1 To UBound(x)
                ' Math.Log of zero or a negative value gives -Infinity or NaN, so both models need
                ' positive x, and "power" also needs positive y.
                r(i, 1) = Math.Log(y(i, 1)) - (b(1, 1) + b(2, 1) * Math.Log(x(i, 1)))
            Next i
        ElseIf functiontype = "ln" Then
            For i = 1 To UBound(x)
                r(i, 1) = y(i, 1) - (b(1, 1) + b(2, 1) * Math.Log(x(i, 1)))
            Next i
        End If
        Return r
    End Function
    Public Function Jeval(ByRef functiontype, ByRef b, ByRef x)
        Dim N As Integer, Jmat(,) As Single, i As Integer
        N = UBound(x)
        ReDim Jmat(N, 2)
        If functiontype = "power" Then
            For i = 1 To N
                ' The two branches are identical and ignore b, because in each model the
                ' derivatives with respect to intercept and slope are 1 and ln x.
                Jmat(i, 1) = 1
                Jmat(i, 2) = Math.Log(x(i, 1))
            Next i
        ElseIf functiontype = "ln" Then
            For i = 1 To N
                Jmat(i, 1) = 1
                Jmat(i, 2) = Math.Log(x(i, 1))
            Next i
        End If
        Return Jmat
    End Function

End Module
End Namespace
