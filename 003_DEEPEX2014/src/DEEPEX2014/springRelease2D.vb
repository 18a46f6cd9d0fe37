Namespace DEEPEX2014
''' <summary>
''' The rotational spring that joins a released beam end back to its node in the frame analysis
''' run by FEMengine (FEManalysis.SolvePLastic). The beam end sits on a second node at the same
''' place; the two nodes share their translations (equalDof on 2 dofs) and the rotation passes
''' through the spring of stiffness K. A plastic release is a one-way hinge (GroundforceHinge2D:
''' stiff for one sense of relative rotation, nearly free for the other); otherwise a plain
''' rotational spring (NodeToNodeSpringRot). Node numbers are 1-based as in nodes.txt.
''' </summary>
Public Class springRelease2D
    Public ni As Integer
    Public nj As Integer
    Public K As Double
    Public plastic As Boolean

    Public Sub inputProperties(ByRef nodes As List(Of FemNode), ByVal ni As Integer, ByVal nj As Integer, ByVal K As Double, ByVal plastic As Boolean)
        Me.ni = ni
        Me.nj = nj
        Me.K = K
        Me.plastic = plastic
    End Sub

    Public Sub record(ByRef outputfile As IO.StreamWriter)
        If plastic Then
            outputfile.WriteLine("GroundforceHinge2D " & ni & " " & nj & " " & K & " " & 1)
        Else
            outputfile.WriteLine("NodeToNodeSpringRot " & ni & " " & nj & " " & 0 & " " & 0 & " " & K)
        End If
    End Sub

    Public Sub recordstage(ByRef outputfile As IO.StreamWriter)
        outputfile.WriteLine("equalDof " & nj & " " & ni & " 2")
    End Sub
End Class
End Namespace
