''' <summary>
''' Pairs an element id with a target displacement value.
''' </summary>
Public Class Contraction
    Public eleId As Integer
    Public TargetDisp As Double
    Public Sub New(ByVal elementid As Integer, ByVal targetdisp As Double)
        Me.eleId = elementid
        Me.TargetDisp = targetdisp
    End Sub

End Class
