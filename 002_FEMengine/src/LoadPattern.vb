''' <summary>
''' Groups nodal loads in a list. The constructor creates the list empty so callers can add to it at
''' once.
''' </summary>
Public Class LoadPattern
    Public nodeloads As List(Of nodeLoad)
    Public Sub New()
        nodeloads = New List(Of nodeLoad)
    End Sub
End Class
