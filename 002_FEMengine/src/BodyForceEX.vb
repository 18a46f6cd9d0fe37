''' <summary>
''' Holds one element's body force as an element id with horizontal (X) and vertical (Z) force
''' components.
''' </summary>
Public Class BodyForceEX
    Public elementId As Integer
    Public bodyforceX As Double
    Public bodyforceZ As Double
    Public Sub New(ByVal elementid, ByVal BodyforceX, ByVal bodyforceZ)
        Me.elementId = elementid
        Me.bodyforceX = BodyforceX
        Me.bodyforceZ = bodyforceZ
    End Sub
End Class
