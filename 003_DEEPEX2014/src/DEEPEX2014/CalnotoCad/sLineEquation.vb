' Represents a 2D line as y = k·x + a, built from two vertices. When their x difference is under
' 1e-7 the line is vertical instead, and a holds the constant x. Intersection branches on which of
' the two lines is vertical.
Namespace DEEPEX2014.CalnotoCad
Friend Class sLineEquation
    Const EPSILON As Double = 0.0000001
    Friend Property k As Double
    Friend Property a As Double
    Friend Property V As Boolean


    Sub New(ByRef p1 As sVertexType, ByRef p2 As sVertexType)
        Dim deltaY As Double = p2.y - p1.y
        Dim deltaX As Double = p2.x - p1.x
        If Math.Abs(deltaX) < EPSILON Then
            V = True
            k = 0
            a = p1.x
        Else
            V = False
            k = deltaY / deltaX
            a = p1.y - k * p1.x
        End If
    End Sub

    Friend Function getY(x As Double) As Double
        Return k * x + a
    End Function

    Friend Function getX(y As Double) As Double
        If V Then Return a
        Return (y - a) / k
    End Function

    Friend Function intersectXY(ByRef line2 As sLineEquation) As sVertexType
        Dim px As Double
        Dim py As Double
        Dim intersection As sVertexType
        With Me
            If line2.V Then
                If (.V) Then
                    Return Nothing
                End If
                ' For a vertical line getX ignores its argument and returns a.
                px = line2.getX(1)
                py = .getY(px)
                Return New sVertexType(px, py, 0)
            Else
                If .V Then
                    px = .getX(1)
                    py = line2.getY(px)
                    Return New sVertexType(px, py, 0)
                End If
                ' Parallel lines, coincident ones included, give Nothing.
                If Math.Abs(.k - line2.k) < EPSILON Then
                    Return Nothing
                End If
                ' Example: y = 2x + 1 and y = -x + 4 give px = (4 - 1) / (2 + 1) = 1 and py = 3.
                px = (line2.a - .a) / (.k - line2.k)
                py = .getY(px)
                Return New sVertexType(px, py, 0)
            End If
        End With
    End Function

End Class
End Namespace
