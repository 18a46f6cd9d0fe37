' Represents a spring-dashpot on one finite-element node and writes it, plus a dynamic point load
' scaled by its stiffness, as text lines.
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Public Class FEspringDashpot
    Public node As FENode
    Public eleid As Integer
    Public Kx, Ky, Cx, Cy As Double

    ''' <summary>
    ''' Arguments arrive in kx, cx, ky, cy order, while record writes both stiffnesses before both
    ''' damping values.
    ''' </summary>
    Public Sub New(ByRef eleid As Integer, ByRef node As FENode, ByRef kx As Double, ByRef cx As Double, ByRef ky As Double, ByRef cy As Double)
        Me.eleid = eleid
        Me.node = node
        Me.Kx = kx
        Me.Ky = ky
        Me.Cx = cx
        Me.Cy = cy
    End Sub

    Public Sub record(ByRef outputfile)
        outputfile.writeline("SpringDashpot " & node.id & " " & " true" & " -K " & Kx & " " & Ky & " -C " & Cx & " " & Cy)
    End Sub

    Public Sub recordExcitation(ByRef ExcIdi As Integer, ByRef outputfile As System.IO.StreamWriter, ByRef ax As Double, ByRef ay As Double)
        ' The load id is offset past the count of time history multipliers, and each force
        ' component is the input value times the matching stiffness.
        outputfile.WriteLine("pointloadDynamic " & node.id & " " & MOD_3D_Project.Project3D.TimeHistoryMultipliers.Count + ExcIdi & " " & ax * Kx & " " & ay * Ky)
    End Sub

    Public Sub import(ByRef stg As Integer, ByRef sr As System.IO.StreamReader)
        Dim currentLine() As String = sr.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)


    End Sub
End Class
End Namespace
