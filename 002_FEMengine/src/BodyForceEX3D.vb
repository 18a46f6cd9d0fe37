''' <summary>
''' Holds one element's body force as an element id with X, Y and Z components, the
''' three-dimensional counterpart of BodyForceEX.
''' </summary>
Public Class BodyForceEX3D
    Public elementId As Integer
    Public bodyforceX As Double
    Public bodyforceY As Double
    Public bodyforceZ As Double
    Public Sub New(ByVal elementid, ByVal BodyforceX, ByVal bodyforceY, ByVal bodyforceZ)
        Me.elementId = elementid
        Me.bodyforceX = BodyforceX
        Me.bodyforceY = bodyforceY
        Me.bodyforceZ = bodyforceZ
    End Sub
End Class
