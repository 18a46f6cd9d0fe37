''' <summary>
''' Records an element id with a stiffness value; the constructor only reads its ByRef arguments.
''' </summary>
Public Class changeStiffness
    Public eleid As Integer
    Public stiffnessValue As Double
    Public Sub New(ByRef eleid As Integer, ByRef stiffnessValue As Double)
        Me.eleid = eleid
        Me.stiffnessValue = stiffnessValue
    End Sub
End Class
