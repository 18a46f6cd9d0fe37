' A polar coordinate that keeps its angle only in radians. The degree and grad accessors convert
' on each call, so π/2 radians reads as 90 degrees and 100 grads, and setting 90 degrees stores
' π/2.
Namespace DEEPEX2014.CalnotoCad
Public Class sPolar
    Property distance As Double
    Private _angleInRad As Double
    Sub New()

    End Sub
    Sub New(dist As Double, angleInRad As Double)
        distance = dist
        _angleInRad = angleInRad
    End Sub

    Friend Function getAngleRad() As Double
        Return _angleInRad
    End Function

    Friend Function getAngleDeg() As Double
        Return _angleInRad * 180 / Math.PI
    End Function

    Friend Function getAngleGrad() As Double
        Return _angleInRad * 200 / Math.PI
    End Function

    Friend Sub setAngleRad(angle As Double)
        _angleInRad = angle
    End Sub


    Friend Sub setAngleDeg(angle As Double)
        _angleInRad = angle * Math.PI / 180
    End Sub


    Friend Sub setAngleGrad(angle As Double)
        _angleInRad = angle * Math.PI / 200
    End Sub


End Class
End Namespace
