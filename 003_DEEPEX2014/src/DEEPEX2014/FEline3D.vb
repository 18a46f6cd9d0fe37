Namespace DEEPEX2014
''' <summary>
''' Straight line through two points, with tolerance-based membership tests.
''' </summary>
Public Class FEline3D
    Private x1 As Double
    Private y1 As Double
    Private x2 As Double
    Private y2 As Double
    Private z1 As Double
    Private z2 As Double
    Private onX As Boolean
    Private onY As Boolean
    Private onZ As Boolean
    Private maxXY As Double
    Private maxYZ As Double
    Private maxXZ As Double
    Private tol As Double = 10 ^ -5
    Public Sub New(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double,
                   ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double)
        Me.x1 = x1
        Me.y1 = y1
        Me.z1 = z1
        Me.x2 = x2
        Me.y2 = y2
        Me.z2 = z2

        ' These flags use exact equality. Nearly equal coordinates still go through the
        ' cross-product tests below.
        If x1 = x2 Then onX = True
        If y1 = y2 Then onY = True
        If z1 = z2 Then onZ = True

        ' Each of these is divided into only when both coordinates in its pair differ, so it is
        ' never zero where it is used.
        maxXY = Math.Max(Math.Abs(x2 - x1), Math.Abs(y2 - y1))
        maxYZ = Math.Max(Math.Abs(z2 - z1), Math.Abs(y2 - y1))
        maxXZ = Math.Max(Math.Abs(x2 - x1), Math.Abs(z2 - z1))

    End Sub
    Public Function isInLine(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double) As Boolean
        If onX Then 'If you are on X, then Xp  Is the same
            If Math.Abs(xp - x1) > tol Then Return False
        End If
        If onY Then
            If Math.Abs(yp - y1) > tol Then Return False
        End If
        If onZ Then
            If Math.Abs(zp - z1) > tol Then Return False
        End If
        If Not onX And Not onY Then
            ' The allowed 2D cross product shrinks as the line gets longer. With a span of 10, the
            ' limit is 1e-6.
            If Math.Abs((xp - x1) * (y2 - y1) - (yp - y1) * (x2 - x1)) > tol / maxXY Then Return False
        End If
        If Not onX And Not onZ Then
            If Math.Abs((xp - x1) * (z2 - z1) - (zp - z1) * (x2 - x1)) > tol / maxXZ Then Return False
        End If
        If Not onZ And Not onY Then
            If Math.Abs((zp - z1) * (y2 - y1) - (yp - y1) * (z2 - z1)) > tol / maxYZ Then Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The position along the segment is measured on the first coordinate that varies. If all three
    ''' flags are set, no branch returns, and the result is False.
    ''' </summary>
    Public Function isInLineSegment(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double) As Boolean
        If isInLine(xp, yp, zp) Then
            If Not onX Then
                ' This is 0 at the first point and 1 at the second. For x1=0, x2=4, xp=1 it is
                ' 0.25.
                Dim seg As Double = (xp - x1) / (x2 - x1)
                If seg <= 1 + tol And seg >= 0 - tol Then
                    Return True
                Else
                    Return False
                End If
            ElseIf Not onY Then
                Dim seg As Double = (yp - y1) / (y2 - y1)
                If seg <= 1 + tol And seg >= 0 - tol Then
                    Return True
                Else
                    Return False
                End If
            ElseIf Not onZ Then
                Dim seg As Double = (zp - z1) / (z2 - z1)
                If seg <= 1 + tol And seg >= 0 - tol Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' The result is not clamped to the segment, so rr below 0 or above 1 gives points beyond the
    ''' ends. For P1=(0,0,0), P2=(2,0,0), P=(1,3,0): rr=2/4 and the result is (1,0,0). If both
    ''' endpoints are equal, D1 is 0 and the coordinates come back NaN.
    ''' </summary>
    Public Function ProjectPointToLine(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double) As Double()
        Dim Ux As Double()
        Dim Pv As Double()
        Dim D1 As Double
        Dim d2 As Double
        ReDim Ux(2)
        ReDim Pv(2)
        D1 = 0.0#
        d2 = 0.0#

        'vector U Into X direction
        Ux(0) = x2 - x1
        Ux(1) = y2 - y1
        Ux(2) = z2 - z1

        'vector of Point To First Point from vector Ux
        Pv(0) = xp - x1
        Pv(1) = yp - y1
        Pv(2) = zp - z1

        '(|p-p0|2)·|Ux|2= (Pv· Ux)2+|Pv x Ux|2
        'prodSc = (P-P0) · ux

        D1 = LinearAlgebra3D.dotproduct3D(Ux, Ux)

        '  equal (x-x0)(x2-x1)+(y-y0)(y2-y1)+(z-z0)(z2-z1)
        d2 = LinearAlgebra3D.dotproduct3D(Pv, Ux)

        Dim rr As Double = d2 / D1

        Dim point(2) As Double
        point(0) = x1 + rr * Ux(0)
        point(1) = y1 + rr * Ux(1)
        point(2) = z1 + rr * Ux(2)

        Return point

    End Function


End Class
End Namespace
