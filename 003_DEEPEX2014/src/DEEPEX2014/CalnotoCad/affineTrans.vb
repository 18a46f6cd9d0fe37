' Maps 2D coordinates through a fixed sequence of rotation, scaling and translation taken from the
' public fields, for raw coordinate triples and for sVertexType values alike. Both methods use the
' same arithmetic and pass z through unchanged. The rotation is stored in degrees and converted to
' radians on each call.
Namespace DEEPEX2014.CalnotoCad
Friend Class affineTrans
    Friend dx, dy, scaleX, scaleY, rotation As Double
    Const epsilon As Double = 0.0000001

    Sub New(deltaX As Double, deltaY As Double, Optional scale_X As Double = 1, Optional scale_Y As Double = 1, Optional rotation_p As Double = 0)
        dx = deltaX
        dy = deltaY
        scaleX = scale_X
        scaleY = scale_Y
        rotation = rotation_p
    End Sub


    Function translatePoint2D(x As Double, y As Double, Optional z As Double = 0) As Double()
        Dim pt(2) As Double
        Dim Xnew As Double = x
        Dim Ynew As Double = y
        ' Angles within 1e-7 of zero skip the trigonometry. The formula turns points clockwise, so
        ' at 90 degrees (1,0) becomes (0,-1) before scaling and offset.
        If Math.Abs(rotation) > epsilon Then
            Dim a As Double = deg2rad(rotation)
            Dim costh As Object = Math.Cos(a)
            Dim sinth As Object = Math.Sin(a)
            Xnew = x * costh + y * sinth
            Ynew = -x * sinth + y * costh
        End If
        ' Scaling comes after rotation, so it acts along the output axes rather than along the
        ' rotated ones.
        Xnew *= scaleX
        Ynew *= scaleY

        pt(0) = Xnew + dx
        pt(1) = Ynew + dy
        pt(2) = z
        Return pt
    End Function

    Function translateVertex(inVert As sVertexType) As sVertexType
        Dim outVert As New sVertexType
        Dim Xnew As Double = inVert.x
        Dim Ynew As Double = inVert.y
        If Math.Abs(rotation) > epsilon Then
            Dim a As Double = deg2rad(rotation)
            Dim costh As Object = Math.Cos(a)
            Dim sinth As Object = Math.Sin(a)
            Xnew = inVert.x * costh + inVert.y * sinth
            Ynew = -inVert.x * sinth + inVert.y * costh
        End If
        Xnew *= scaleX
        Ynew *= scaleY

        outVert.x = Xnew + dx
        outVert.y = Ynew + dy
        outVert.z = inVert.z
        Return outVert
    End Function

    Private Function deg2rad(angle As Double) As Double
        Return angle * Math.PI / 180
    End Function
End Class
End Namespace
