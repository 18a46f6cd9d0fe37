' Point type for 2D and 3D CAD geometry, with translation, rotation about the origin, polar
' construction, projection and coincidence tests. ThemBproper gives an azimuth clockwise from +Y
' in gradians. themA_rad builds a point from such an azimuth and a distance, so the two work as
' inverses. Screen conversion negates Y to match the Y-down drawing surface. sPolylineVertexType
' adds a bulge and segment widths for polyline vertices.
Imports System.Drawing
Namespace DEEPEX2014.CalnotoCad
Public Class sVertexType
    Public Property x As Double = 0.0
    Public Property y As Double = 0.0
    Public Property z As Double = 0.0

    Public Sub New()
    End Sub
    Public Sub New(ByVal pX As Double, ByVal pY As Double, Optional ByVal pZ As Double = 0.0)
        x = pX : y = pY : z = pZ
    End Sub
    Friend Function clone() As sVertexType
        ' MemberwiseClone is enough here because every field is a Double, so the copy is
        ' independent.
        Dim result As sVertexType = Me.MemberwiseClone()
        Return result
    End Function

    Friend Sub move(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
        Me.x += dx
        Me.y += dy
        Me.z += dz
    End Sub
    Friend Sub move(ByRef deltaVertex As sVertexType)
        Me.move(deltaVertex.x, deltaVertex.y, deltaVertex.z)
    End Sub
    Friend Sub rotateRad(ByVal angleRad As Double)
        ' Negating the angle makes positive values rotate clockwise about the origin (0,0), so
        ' (1,0) by 90 degrees becomes (0,−1); z is untouched.
        angleRad = -angleRad
        Dim cosAngle As Double = Math.Cos(angleRad)
        Dim sinAngle As Double = Math.Sin(angleRad)
        Dim xNew As Double = Me.x * cosAngle - Me.y * sinAngle
        Dim yNew As Double = Me.x * sinAngle + Me.y * cosAngle
        Me.x = xNew
        Me.y = yNew
    End Sub
    Friend Sub rotateDeg(ByVal angleDeg As Double)
        Try
            Me.rotateRad(angleDeg * Math.PI / 180.0)
        Catch ex As Exception

        End Try

    End Sub
    Friend Function themA_deg(ByVal az As Double, ByVal dist As Double) As sVertexType
        Return themA_rad(az * Math.PI / 180.0, dist)
    End Function
    Friend Function themA_grad(ByVal az As Double, ByVal dist As Double) As sVertexType
        ' 200 gradians equal pi radians.
        Return themA_rad(az * Math.PI / 200.0, dist)
    End Function
    Friend Function themA_rad(ByVal az As Double, ByVal dist As Double) As sVertexType
        Dim result As New sVertexType
        ' Sine on x and cosine on y measure az clockwise from +Y: from (0,0), az 0 with dist 5
        ' gives (0,5), and az pi/2 gives (5,0).
        result.x = Me.x + dist * Math.Sin(az)
        result.y = Me.y + dist * Math.Cos(az)

        Return result
    End Function
    Friend Function convert2screenPointF() As PointF
        ' Y is negated for the downward screen axis, and the Doubles narrow to Single.
        Dim result As New PointF(Me.x, -Me.y)
        Return result
    End Function
    Friend Function convert2offsetScreenPointF(ByVal dx As Double, ByVal dy As Double) As PointF
        Dim result As New PointF(Me.x + dx, -Me.y - dy)
        Return result
    End Function
    Friend Function distanceToVertex(ByRef p2 As sVertexType) As Double
        ' Planar distance only; z is ignored.
        Return Math.Sqrt((p2.x - x) ^ 2 + (p2.y - y) ^ 2)
    End Function

    Public Function ThemBproper(ByRef SB As sVertexType) As sPolar
        Dim tmp As New sPolar

        Dim cdx As Double = SB.x - x
        Dim cdy As Double = SB.y - y

        tmp.distance = Math.Sqrt(Math.Pow(cdx, 2) + Math.Pow(cdy, 2))
        Dim alfa As Double
        ' When cdy is 0, alfa stays 0, and the quadrant branches below supply 100, 300 or 0
        ' directly.
        If cdy <> 0 Then
            alfa = Math.Abs(Math.Atan(cdx / cdy) * 200 / Math.PI)
        End If
        Dim angleGrad As Double
        ' The quadrant tests turn the 0..100 reference angle into a full 0..400 gradian azimuth.
        ' For example, an offset of (1,−1) gives alfa 50 and then 200 − 50 = 150. Coincident
        ' points give 0.
        If cdx > 0 Then
            If cdy > 0 Then
                angleGrad = alfa
            ElseIf cdy < 0 Then
                angleGrad = 200 - alfa
            Else
                angleGrad = 100.0
            End If
        ElseIf cdx < 0 Then
            If cdy > 0 Then
                angleGrad = 400 - alfa
            ElseIf cdy < 0 Then
                angleGrad = 200 + alfa
            Else
                angleGrad = 300.0
            End If
        Else
            If cdy = 0 Then angleGrad = 0.0
            If cdy > 0 Then angleGrad = 0.0
            If cdy < 0 Then angleGrad = 200.0
        End If

        tmp.setAngleGrad(angleGrad)
        Return tmp
    End Function

    'This function is not optimise for coordinate systems. Use only for quota store (XY-face coordinate system) tasks
    Friend Function ThemB(ByRef SB As sVertexType) As sPolar
        Dim tmp As New sPolar
        Dim cdx As Double = SB.x - Me.x ' delta x between SA and SB
        Dim cdy As Double = SB.y - Me.y
        'distanza tra SA e SB
        tmp.distance = Math.Sqrt(cdx ^ 2 + cdy ^ 2)
        'angolo che SA-SB forma con l'orizzontale
        Dim alfa As Double
        ' Angles here run counterclockwise from +Y in radians and are not folded into one range.
        ' East gives −pi/2, west −1.5pi, north-east −pi/4, north-west 2pi + pi/4 and south pi. The
        ' 1e-7 tolerance treats nearly horizontal offsets as horizontal.
        If Math.Abs(cdy) < 0.0000001 Then
            If cdx = 0 Then
                tmp.setAngleRad(0)
            ElseIf cdx > 0 Then
                tmp.setAngleRad((-Math.PI / 2))
            ElseIf cdx < 0 Then
                tmp.setAngleRad((-1.5 * Math.PI))
            End If
        Else
            If cdy > 0 Then
                alfa = Math.Atan(cdx / cdy)
                If cdx >= 0 Then
                    tmp.setAngleRad((-alfa))
                Else
                    tmp.setAngleRad((Math.PI * 2 - alfa))
                End If
            Else
                alfa = Math.Atan(cdx / cdy)
                If Math.Abs(cdx) < 0.0000001 Then
                    tmp.setAngleRad(Math.PI)
                Else
                    tmp.setAngleRad(Math.PI - alfa)
                End If
            End If
        End If
        Return tmp
    End Function


    Friend Function projectOnLine(ByRef line As slineType) As sVertexType
        Dim tmp As New sVertexType
        Dim lineEq As sLineEquation = line.getEquation
        Dim lineK As Double = lineEq.k
        Dim a, b As Double
        a = lineEq.a
        ' With V set the line is x = a; otherwise it is y = k·x + a.
        If lineEq.V = True Then
            tmp.y = Me.y : tmp.x = lineEq.a
        Else
            If lineK <> 0.0 Then
                ' The perpendicular through this point has slope −1/k and intercept b, so solving
                ' k·x + a = −x/k + b gives x = (b − a)/(k + 1/k). Example: k 1, a 0 and point
                ' (2,0) give b 2 and foot (1,1).
                b = Me.y + 1 / lineK * Me.x
                tmp.x = (b - a) / (lineK + 1 / lineK)
                tmp.y = lineEq.k * tmp.x + a
            Else
                tmp.x = Me.x : tmp.y = a
            End If
        End If
        tmp.z = Me.z

        Return tmp
    End Function

    Friend Function checkCoincidence(ByRef otherPoint As sVertexType, ByVal check3Dcoincidence As Boolean, Optional ByVal precision As Double = 0.000001) As Boolean
        Dim result As Boolean = False
        Dim dx As Double = Math.Abs(Me.x - otherPoint.x)
        Dim dy As Double = Math.Abs(Me.y - otherPoint.y)
        Dim dz As Double = Math.Abs(Me.z - otherPoint.z)
        ' The tolerance is per axis and strict, so it tests a square box rather than a distance; z
        ' counts only when check3Dcoincidence is set.
        If dx < precision And dy < precision Then result = True
        If check3Dcoincidence = True Then
            result = result And (dz < precision)
        End If
        Return result

    End Function

End Class

Public Class sPolylineVertexType
    Inherits sVertexType
    Public Property bulge As Double = 0.0
    Public Property startWidth As Double
    Public Property endWidth As Double
    Public Sub New()
    End Sub
    Public Sub New(ByVal pX As Double, ByVal pY As Double, Optional ByVal pZ As Double = 0.0)
        x = pX : y = pY : z = pZ
    End Sub
    Public Sub New(ByRef ver As sVertexType, Optional ByVal vBuldge As Double = 0.0)
        x = ver.x : y = ver.y : z = ver.z
        bulge = vBuldge
    End Sub
    Friend Function toVertex() As sVertexType
        Return New sVertexType(Me.x, Me.y, Me.z)
    End Function
    ''' <summary>
    ''' Copies the coordinates and bulge; startWidth and endWidth stay at their defaults.
    ''' </summary>
    Friend Function clone() As sPolylineVertexType
        Dim result As New sPolylineVertexType(Me.x, Me.y, Me.z)
        result.bulge = Me.bulge
        Return result
    End Function
End Class
End Namespace
