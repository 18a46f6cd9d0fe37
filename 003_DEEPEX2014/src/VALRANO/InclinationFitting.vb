Namespace DEEPEX2014
Public Class InclinationFitting
    ''' <summary>
    ''' Returns one curvature per reading, in the order of z. z and ux must have the same length and
    ''' at least five readings, or indexing throws.
    ''' </summary>
    Public Shared Function CalculateCurvature(z As List(Of Double), ux As List(Of Double)) As List(Of Double)

        Dim uxxList As New List(Of Double)
        Dim uxx As Double
 
        For i = 0 To z.Count - 1
            ' Row and column 0 stay unused because every routine below indexes from 1.
            Dim data(5, 1) As Double
            Dim dataY(5, 1) As Double

            Dim a As String
            ' The first two readings are both fitted to the first five points with the constrained
            ' cubic.
            If i - 2 < 0 Then
                For j = 1 To 5
                    data(j, 1) = z(j - 1)
                    dataY(j, 1) = ux(j - 1)
                Next
                a = "cubicSplineLi"
                Dim para As Double(,) = LSfitting(a, data, dataY)
                ' The constrained form has second derivative 6*b1*(z - z(0)), so the top reading
                ' always gets zero. For example, b1 = 0.01 and z(i) - z(0) = 2 give 0.12.
                uxx = z(i) * 6 * para(1, 1) + 2 * (-3 * para(1, 1) * data(1, 1))
                uxxList.Add(uxx)

            ElseIf i + 2 > z.Count - 1 Then
                For j = 1 To 5
                    data(j, 1) = z(z.Count - 1 + j - 5)
                    dataY(j, 1) = ux(z.Count - 1 + j - 5)
                Next
                a = "cubicSpline"
                Dim para As Double(,) = LSfitting(a, data, dataY)
                uxx = z(i) * 6 * para(1, 1) + 2 * para(2, 1)
                uxxList.Add(uxx)
            Else
                For j = 1 To 5
                    ' The window is z(i-2) to z(i+2), centred on reading i.
                    data(j, 1) = z(i - 3 + j)
                    dataY(j, 1) = ux(i - 3 + j)
                Next
                a = "cubicSpline"
                Dim para As Double(,) = LSfitting(a, data, dataY)
                ' The second derivative of the cubic is 6*b1*z + 2*b2. For example, b1 = 0.1, b2 =
                ' -0.3 and z = 2 give 0.6.
                uxx = z(i) * 6 * para(1, 1) + 2 * para(2, 1)
                uxxList.Add(uxx)
            End If

        Next
        Return uxxList
    End Function
    ''' <summary>
    ''' Returns parameters in rows 1 to 3 or 1 to 4. Any other type leaves R as Nothing, and UBound
    ''' then throws.
    ''' </summary>
    Public Shared Function LSfitting(ByRef type As String, ByRef X As Double(,), ByRef Y As Double(,))
        ''' Given data measured by experiment and the functional relationship of these data. 
        ''' LSfitting aim to get the parameters of this funtional relationsship.
        ''' this method is to fit line with the data (not restricted to straight line). The data must be selected from experiment to get the
        ''' optimize parameter B taht satisfy the function.
        ''' type is the kind of data equation. this program have defined many kind of functions of data. 
        ''' Y is the desired value got by experiment. X is the direction in our research.
        ''' Once type and X and Y are all known, B is resolved by using this program. this B is a martix of function parameters.
        ''' general speaking, the purpose of least square method is to fit the data (type,X) to the supposed equation(type, Y) by select best parameter B.
        ''' In this program, we select best B(the parameter of the 'supposed equation') to minimize the difference of the 'Y in function' and 'Y given'
        Dim J As Double(,)
        Dim R As Double(,) = Nothing

        If type = "cubicSplineLi" Then
            ReDim R(3, 1)
        End If

        If type = "cubicSpline" Then
            ReDim R(4, 1)
        End If

        For i = 1 To UBound(R, 1)
            R(i, 1) = 0
        Next

        ' Both models are linear in their parameters, so one Gauss-Newton step from zero solves
        ' the normal equations exactly. The addition just returns that step.
        J = Jeval(type, R, X)
        Dim J2 = TransposeMatrix(J)
        Dim R2 = rEval(type, R, X, Y)
        Dim JTJ = multiplyMatrix(J2, J)
        ' J^T J must be positive definite, which needs at least as many distinct x values as
        ' parameters.
        Dim JTJ_i_JTR = CholeskyDecomposition(JTJ, multiplyMatrix(J2, R2))
        Return addMatrix(R, JTJ_i_JTR)
    End Function
    Public Shared Function rEval(ByRef functiontype, ByRef b, ByRef x, ByRef y)     '计算模型与已知的差值
        Dim R(UBound(x, 1), 1) As Double
        If functiontype = "cubicSplineLi" Then
            For i = 1 To UBound(x, 1)
                ' The x^2 coefficient is tied to -3*b1*x(1), which makes the second derivative
                ' vanish at the first point.
                R(i, 1) = y(i, 1) - (b(1, 1) * x(i, 1) ^ 3 + (-3 * b(1, 1) * x(1, 1)) * x(i, 1) ^ 2 + b(2, 1) * x(i, 1) + b(3, 1))
            Next
        ElseIf functiontype = "cubicSpline" Then
            For i = 1 To UBound(x, 1)
                R(i, 1) = y(i, 1) - (b(1, 1) * x(i, 1) ^ 3 + b(2, 1) * x(i, 1) ^ 2 + b(3, 1) * x(i, 1) + b(4, 1))
            Next
        End If
        Return R
    End Function
    Public Shared Function Jeval(ByRef functiontype, ByRef b, ByRef x)      '偏导数拟合
        Dim m = UBound(x, 1)
        Dim J As Double(,)

        If functiontype = "cubicSplineLi" Then
            ReDim J(m, 3)
            For i = 1 To m
                J(i, 1) = x(i, 1) ^ 3 - 3 * x(1, 1) * x(i, 1) ^ 2
                J(i, 2) = x(i, 1)
                J(i, 3) = 1
            Next
        ElseIf functiontype = "cubicSpline" Then
            ReDim J(m, 4)
            For i = 1 To m
                J(i, 1) = x(i, 1) ^ 3
                J(i, 2) = x(i, 1) ^ 2
                J(i, 3) = x(i, 1)
                J(i, 4) = 1
            Next
        End If
        Return J
    End Function
    ''' <summary>
    ''' Solves A x = b for a symmetric positive definite A. Otherwise Sqrt gets a negative argument
    ''' and NaN spreads into the result.
    ''' </summary>
    Public Shared Function CholeskyDecomposition(ByRef A, ByRef b)
        Dim L(UBound(A, 1), UBound(A, 2)) As Double
        Dim Lt(UBound(A, 1), UBound(A, 2)) As Double
        Dim sum As Double
        For i = 1 To UBound(A, 1)
            For j = 1 To UBound(A, 1)
                ' Only the lower triangle is built.
                If j > i Then Exit For
                If i = j Then
                    sum = 0
                    For k = 1 To j - 1
                        sum = sum + (L(i, k) ^ 2)
                    Next
                    L(i, j) = Math.Sqrt(A(i, j) - sum)
                    Lt(j, i) = L(i, j)
                Else
                    sum = 0
                    For k = 1 To j - 1
                        sum = sum + (L(i, k) * L(j, k))
                    Next
                    L(i, j) = (A(i, j) - sum) / L(j, j)
                    Lt(j, i) = L(i, j)
                End If
            Next
        Next

        ' Solves L y = b first, then L^T x = y.
        Dim temp As Double(,) = frontSolution(L, b)
        Dim solution As Double(,) = backSolution(Lt, temp)
        Return solution
    End Function
    Public Shared Function frontSolution(ByRef L, ByRef b)
        Dim temp(UBound(L, 1), 1) As Double
        Dim sum As Double
        For i = 1 To UBound(L, 1)
            sum = 0
            For j = 1 To i - 1
                sum = sum + (L(i, j) * temp(j, 1))
            Next
            temp(i, 1) = (b(i, 1) - sum) / L(i, i)
        Next
        Return temp
    End Function
    Public Shared Function backSolution(ByRef U, ByRef b)
        Dim n As Double = UBound(U, 1)
        Dim solution(n, 1) As Double
        Dim sum As Double
        Dim i As Integer
        Dim col As Integer
        Dim j As Integer
        Dim k As Integer
        For k = 1 To n
            i = n + 1 - k
            sum = 0
            For j = i + 1 To n
                ' col runs from n down to i+1, which only changes the order of the sum.
                col = i + 1 - j + n
                sum = sum + (U(i, col) * solution(col, 1))
            Next
            solution(i, 1) = (b(i, 1) - sum) / U(i, i)
        Next
        Return solution
    End Function
    Public Shared Function TransposeMatrix(ByRef A)
        Dim B(UBound(A, 2), UBound(A, 1)) As Double
        For i = 1 To UBound(A, 1)
            For j = 1 To UBound(A, 2)
                B(j, i) = A(i, j)
            Next
        Next
        Return B
    End Function
    Public Shared Function multiplyMatrix(ByRef A, ByRef B)
        Dim m, n, l As Double
        m = UBound(A, 1)
        n = UBound(A, 2)
        l = UBound(B, 2)
        Dim output(m, l) As Double
        For i = 1 To m
            For j = 1 To l
                For k = 1 To n
                    output(i, j) = output(i, j) + A(i, k) * B(k, j)
                Next
            Next
        Next
        Return output
    End Function
    Public Shared Function addMatrix(ByRef A, ByRef B)
        'This program can only run when A, B are both matrix
        Dim C(UBound(A, 1), UBound(A, 2)) As Double
        For i = 1 To UBound(A, 1)
            For j = 1 To UBound(A, 2)
                C(i, j) = A(i, j) + B(i, j)
            Next
        Next
        Return C
    End Function
End Class
End Namespace
