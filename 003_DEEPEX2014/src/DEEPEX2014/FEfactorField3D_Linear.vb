' Linear factor field a*x + b*y + c*z + d, which is set directly, fitted through three points in
' plan, or built from a gradient and one known value.
Namespace DEEPEX2014
    Public Class FEfactorField3D_Linear
        Inherits FEFactorField3D
        Public a As Double  'FF=ax+by+cz+d
        Public b As Double
        Public c As Double
        Public d As Double

        Sub New(ByRef a As Double, ByRef b As Double, ByRef c As Double, ByRef d As Double)
            Me.a = a
            Me.b = b
            Me.c = c
            Me.d = d
        End Sub

        ''' <summary>
        ''' Sets c to 0 and solves a*x + b*y + d = Fo(k) for the three points' x and y, which must
        ''' not lie on one line. Points (0,0), (1,0) and (0,1) with Fo 2, 5 and 4 give d 2, a 3 and
        ''' b 2.
        ''' </summary>
        Sub New(ByRef v1() As Double, ByRef v2() As Double, ByRef v3() As Double, ByRef Fo() As Double)
            c = 0
            Dim AA(2, 2) As Double
            AA(0, 0) = v1(0) : AA(0, 1) = v1(1) : AA(0, 2) = 1
            AA(1, 0) = v2(0) : AA(1, 1) = v2(1) : AA(1, 2) = 1
            AA(2, 0) = v3(0) : AA(2, 1) = v3(1) : AA(2, 2) = 1
            Dim F As Double()
            F = LinearAlgebra3D.solve3x3(AA, Fo)
            a = F(0)
            b = F(1)
            d = F(2)

        End Sub

        ''' <summary>
        ''' Takes the gradient as a, b and c, then picks d so the field equals Fo at v. Gradient
        ''' (0,0,-10) at v (0,0,5) with Fo 0 gives d 50.
        ''' </summary>
        Sub New(ByRef dpx As Double, ByRef dpy As Double, ByRef dpz As Double, ByRef v() As Double, ByRef Fo As Double)
            a = dpx
            b = dpy
            c = dpz
            d = Fo - (a * v(0) + b * v(1) + c * v(2))
        End Sub


        Public Overrides Function getFactor(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Double
            getFactor = a * x + b * y + c * z + d
        End Function
    End Class
End Namespace
