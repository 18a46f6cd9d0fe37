Namespace DEEPEX2014
''' <summary>
''' A gmsh size field given by a formula of x, y and z (a MathEval field), e.g. "0.5 + 0.1*z".
''' </summary>
Public Class MeshFieldFval
    Public F As String

    Public Sub New(ByVal F As String)
        Me.F = F
    End Sub

    Public Sub recordField(ByVal id As Integer, ByVal outputfile As IO.StreamWriter)
        outputfile.WriteLine("Field[" & id & "] = MathEval;")
        outputfile.WriteLine("Field[" & id & "].F = """ & F & """;")
    End Sub
End Class
End Namespace
