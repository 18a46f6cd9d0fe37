' Holds the two end points and text of one dimension; the constructor converts untyped arguments
' to Double and String when it assigns them.
Namespace DEEPEX2014
Public Class CadDimension
    Public x1 As Double
    Public x2 As Double
    Public y1 As Double
    Public y2 As Double
    Public value As String
    Public Sub New(ByVal x1 As Object, ByVal y1 As Object, ByVal x2 As Object, ByVal y2 As Object, ByVal value As Object)

        Me.x1 = x1
        Me.y1 = y1
        Me.x2 = x2
        Me.y2 = y2
        Me.value = value
    End Sub
End Class
End Namespace
