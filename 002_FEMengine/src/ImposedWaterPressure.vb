''' <summary>
''' Pairs an element id with an array of imposed pressure values Pimp.
''' </summary>
Public Class ImposedWaterPressure
    Public Pimp() As Double
    Public eleid As Integer

    Public Sub New(ByRef eleid As Integer, ByRef Pimp() As Double)
        Me.eleid = eleid
        Me.Pimp = Pimp
    End Sub
End Class
