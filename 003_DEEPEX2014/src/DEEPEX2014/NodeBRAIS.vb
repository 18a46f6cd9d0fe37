Namespace DEEPEX2014
''' <summary>A soil mesh node of the pile cap results (SoilmeshResults), with its id.</summary>
Public Class NodeBRAIS
    Public id As Integer
    Public x As Double
    Public y As Double
    Public z As Double

    Public Sub New()
    End Sub
    Public Sub New(ByVal id As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Me.id = id
        Me.x = x
        Me.y = y
        Me.z = z
    End Sub
End Class
End Namespace
