Namespace DEEPEX2014
''' <summary>
''' Plane ax+by+cz+d=0. The parameterless constructor leaves every coefficient at zero.
''' </summary>
Public Class FEplane3D

    Public a As Double 'parametric values of plane law ax+By+Cz+D=0
    Public b As Double
    Public c As Double
    Public d As Double
    Public norm(2) As Double 'actual normalised vector

    'Another use for a plane is planar interpolation, or interpolation to be
    'accomplished on a triangle whose three vertices have values of a quantity
    'fed to the vertexes A, B,C. Any point P within the triangle belongs to the
    'plane passing through ABC, and its value is obtained through interpolation
    ' P r = alpha Ar+beta Br + (1- alpha -beta) Cr  & & alpha & beta & alpha + beta & 1
    'where r stands for x, y or z.
    'The projection of P on the plane, Pj, along its altitude, is computed by inserting Pjx, Pjy r = alpha Ar+beta Br + (1- alpha -beta) Cr.
    'which is solved using Cramer's rule, yielding


    Public Sub New() 'constructor of algoritmo generico


    End Sub

    Public Sub New(ByRef Ax As Double, ByRef Ay As Double, ByRef Az As Double, ByRef Bx As Double, ByRef By As Double, ByRef Bz As Double, ByRef Cx As Double, ByRef Cy As Double, ByRef Cz As Double)
        'Construct a plane from three given points
        'eq. of a plane should be of a form Ax+By+Cz+D=0
        a = (By - Ay) * (Cz - Az) - (Cy - Ay) * (Bz - Az)
        b = (Bz - Az) * (Cx - Ax) - (Cz - Az) * (Bx - Ax)
        c = (Bx - Ax) * (Cy - Ay) - (Cx - Ax) * (By - Ay)
        d = -(Me.a * Ax + Me.b * Ay + Me.c * Az)

        ' Scales the coefficients so the largest magnitude is 1. The 1e-5 tolerances then apply to
        ' this scaled residual, not to a true distance. Collinear points make te zero, and all
        ' coefficients become NaN.
        Dim te As Double = Math.Max(Math.Max(Math.Abs(Me.a), Math.Abs(Me.b)), Math.Max(Math.Abs(Me.c), Math.Abs(Me.d)))
        Me.a /= te
        Me.b /= te
        Me.c /= te
        Me.d /= te

        ' Only norm has unit length; a, b and c keep the scaling above.
        Dim sq = Math.Sqrt((a ^ 2) + (b ^ 2) + (c ^ 2))
        norm(0) = a / sq
        norm(1) = b / sq
        norm(2) = c / sq
    End Sub

    Public Function IsInPlane(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Boolean
        Const tol As Double = 10 ^ -5

        If Math.Abs((Me.a * x + Me.b * y + z * Me.c + Me.d)) <= tol Then
            Return True

        Else
            Return False

        End If

    End Function

    ''' <summary>
    ''' A NaN residual fails all three tests and returns 0.
    ''' </summary>
    Public Function SideOfPlane(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Integer
        '  SidOfPlane = 0 (p is in the trace of the plane)
        '               1 (p is in one side of the plane)
        '               2 (p is in another side of the plane)
        Const tol As Double = 10 ^ -5
        Dim eq As Double = (Me.a * x + Me.b * y + z * Me.c + Me.d)
        'the use of a tolerance (tol) in the following comparisons needs to be
        'carefully evaluated to see if problems arise. I think in applications
        'for which tolerance should be decreased, it should not be used, as the
        'calculations would be much more precise, also avoiding problems of
        'division by zero. In cases where DeepEx is called to compute many points
        'with an accuracy of maybe 10^-2 or 10^-3, in fact, a tolerance of 10^-5
        'can be too accurate and results may not be those expected.
        If Math.Abs(eq) <= tol Then
            Return 0

        ElseIf eq < 0 Then
            Return 1

        ElseIf eq > 0 Then
            Return 2

        End If
    End Function

    Public Function getZ(ByRef x As Double, ByRef y As Double) As Double
        '   Answer the Z coordinate of the given X Y coordinates, if the
        '   plane is not perpendicular to the z axis

        If Me.c = 0 Then
            ' The message box blocks until it is closed, and execution continues. With c zero, the
            ' division below yields an infinity or NaN.
            MsgBox("returned elevation on vertical plane! ")
            'no action needed if an error is returned (as it is). If I decide to
            'return a special value (a really improbable value, or one that is
            'unmistakably an error value in the applications), then the line below
            'needs to be modified
        End If

        getZ = (-Me.d - (Me.a * x) - (Me.b * y)) / (Me.c)


    End Function

    ''' <summary>
    ''' Both planes carry the same max-magnitude scaling, so the same plane built from other points
    ''' matches up to sign. The tolerance here, 1e-7, is tighter than the 1e-5 of the point tests.
    ''' </summary>
    Public Function SamePlane(ByRef plane2 As FEplane3D) As Boolean
        '   SamePlane answers true if the given plane has the same
        '   coefficients as this plane, or all of them with opposite sign
        '-------------------------------------------------------------------------------------------
        Dim tol As Double = 10 ^ -7
        If Math.Abs(Me.a - plane2.a) <= tol Then
            If Math.Abs(Me.b - plane2.b) <= tol Then
                If Math.Abs(Me.c - plane2.c) <= tol Then
                    If Math.Abs(Me.d - plane2.d) <= tol Then
                        Return True
                    End If
                End If
            End If
        End If

        If Math.Abs(Me.a + plane2.a) <= tol Then
            If Math.Abs(Me.b + plane2.b) <= tol Then
                If Math.Abs(Me.c + plane2.c) <= tol Then
                    If Math.Abs(Me.d + plane2.d) <= tol Then
                        Return True
                    End If
                End If
            End If
        End If

        Return False

    End Function

End Class
End Namespace
