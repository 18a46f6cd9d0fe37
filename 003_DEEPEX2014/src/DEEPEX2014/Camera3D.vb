' Camera moves of the 3D finite-element views: the camera looks at the target with z up; angles are
' in degrees.
Namespace DEEPEX2014
Public Module Camera3D
    ''' <summary>
    ''' Pan directions for the current view: leftright is the horizontal screen-right direction
    ''' (no z part) and updown the screen-up direction, both unit vectors.
    ''' </summary>
    Public Sub calculateMovingVectors(ByRef Camera As point3d, ByRef target As point3d, ByRef leftright As point3d, ByRef updown As point3d)
        Dim d() As Double = {target.x - Camera.x, target.y - Camera.y, target.z - Camera.z}
        Dim r() As Double = LinearAlgebra3D.crossproduct3D(d, New Double() {0, 0, 1})
        If Math.Sqrt(LinearAlgebra3D.dotproduct3D(r, r)) = 0 Then r = New Double() {1, 0, 0}
        r = LinearAlgebra3D.norm3D(r)
        Dim u() As Double = LinearAlgebra3D.norm3D(LinearAlgebra3D.crossproduct3D(r, d))
        leftright = New point3d(r(0), r(1), 0)
        updown = New point3d(u(0), u(1), u(2))
    End Sub

    ''' <summary>
    ''' Moves camera and target together by dX along the horizontal screen-right direction and dY
    ''' along the screen-up direction, both as fractions of the camera-target distance.
    ''' </summary>
    Public Sub moveXYZ(ByRef Camera As point3d, ByRef target As point3d, ByVal dX As Double, ByVal dY As Double)
        Dim lr As New point3d(0, 0, 0), ud As New point3d(0, 0, 0)
        calculateMovingVectors(Camera, target, lr, ud)
        Dim L As Double = Math.Sqrt((target.x - Camera.x) ^ 2 + (target.y - Camera.y) ^ 2 + (target.z - Camera.z) ^ 2)
        Dim mx As Double = (lr.x * dX + ud.x * dY) * L, my As Double = (lr.y * dX + ud.y * dY) * L, mz As Double = ud.z * dY * L
        Camera.x += mx : Camera.y += my : Camera.z += mz
        target.x += mx : target.y += my : target.z += mz
    End Sub

    ''' <summary>Turns the camera around the target about the vertical axis by AngleDeg.</summary>
    Public Sub rotateGraphicsZ(ByRef target As point3d, ByRef Camera As point3d, ByVal AngleDeg As Double)
        Dim a As Double = AngleDeg * Math.PI / 180
        Dim dx As Double = Camera.x - target.x, dy As Double = Camera.y - target.y
        Camera.x = target.x + dx * Math.Cos(a) - dy * Math.Sin(a)
        Camera.y = target.y + dx * Math.Sin(a) + dy * Math.Cos(a)
    End Sub

    ''' <summary>
    ''' Tilts the camera around the target about the horizontal screen axis by AngleDeg times
    ''' AngleSign. The tilt stops short of the vertical (89 degrees), so the view never turns over
    ''' and the up vector stays as it is.
    ''' </summary>
    Public Sub rotateGraphicsLocalX(ByRef target As point3d, ByRef Camera As point3d, ByVal AngleDeg As Double, ByRef AngleSign As Double, ByRef upvector As point3d)
        Dim dx As Double = Camera.x - target.x, dy As Double = Camera.y - target.y, dz As Double = Camera.z - target.z
        Dim R As Double = Math.Sqrt(dx * dx + dy * dy + dz * dz)
        If R = 0 Then Exit Sub
        Dim h As Double = Math.Sqrt(dx * dx + dy * dy)
        Dim az As Double = If(h = 0, 0, Math.Atan2(dy, dx))
        Dim el As Double = Math.Atan2(dz, h) + AngleSign * AngleDeg * Math.PI / 180
        Dim lim As Double = 89 * Math.PI / 180
        el = Math.Max(-lim, Math.Min(lim, el))
        Camera.x = target.x + R * Math.Cos(el) * Math.Cos(az)
        Camera.y = target.y + R * Math.Cos(el) * Math.Sin(az)
        Camera.z = target.z + R * Math.Sin(el)
    End Sub

    ''' <summary>Scales the camera's distance from the target by Factor (below 1 zooms in).</summary>
    Public Sub zoomInandOut(ByRef target As point3d, ByRef Camera As point3d, ByVal Factor As Double)
        Camera.x = target.x + (Camera.x - target.x) * Factor
        Camera.y = target.y + (Camera.y - target.y) * Factor
        Camera.z = target.z + (Camera.z - target.z) * Factor
    End Sub
End Module
End Namespace
