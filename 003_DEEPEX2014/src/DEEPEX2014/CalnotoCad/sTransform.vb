' Holds translation, rotation and scale values. Setting scale copies it to all three axis scales,
' but setting an axis scale later does not change what scale returns.
Namespace DEEPEX2014.CalnotoCad
Friend Class sTransform
    Property dx As Double
    Property dy As Double
    Property dz As Double
    Property rot As Double
    Dim _scale As Double
    Property scale As Double
        Get
            Return _scale
        End Get
        Set(value As Double)
            _scale = value
            scaleX = value
            scaleY = value
            scaleZ = value
        End Set
    End Property
    Property scaleX As Double
    Property scaleY As Double
    Property scaleZ As Double

    Sub New()
        scale = 1
        rot = 0
        dx = 0
        dy = 0
    End Sub
End Class
End Namespace
