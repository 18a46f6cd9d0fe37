' Joins two shells by pairing each node of the first shell that lies within the second shell's
' perimeter with a second-shell node at the same coordinates. createInterface fills nodei (shell1)
' and nodej (shell2) in step, then calls createELements, which builds one six-DOF spring per pair
' only for the spring type. record writes the springs. recordStage writes equalDof ties for rigid
' or translational links, and deactivates a spring when either of its nodes is inactive in the
' stage, or every spring when the whole connection is inactive.
Namespace DEEPEX2014
Public Class ConnectionShellToShell
    Public ShellTag1 As String
    Public ShellTag2 As String
    Private connectionType As Integer
    Public Const connectionType_rigid As Integer = 0
    Public Const connectionType_translational As Integer = 1
    Public Const connectionType_spring As Integer = 2
    Private Kx As Double
    Private Ky As Double
    Private Kz As Double
    Private Krx As Double
    Private Kry As Double
    Private Krz As Double
    ''' <summary>
    ''' Pairs share an index across nodei, nodej and, for springs, springs.
    ''' </summary>
    Private nodei As New List(Of FEnode3D) 'nodes on the first shell
    Private nodej As New List(Of FEnode3D) 'nodes on the second shell
    Private springs As New List(Of FEspring6DOFelastic3D)
    Sub New(ByRef shelltag1 As String, ByRef shellTag2 As String, ByRef connectionType As Integer)
        Me.ShellTag1 = shelltag1
        Me.ShellTag2 = shellTag2
        Me.connectionType = connectionType
    End Sub
    ''' <summary>
    ''' Always yields a spring connection; the three-argument constructor leaves every stiffness at
    ''' 0.
    ''' </summary>
    Sub New(ByRef shelltag1 As String, ByRef shellTag2 As String, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double, ByRef krx As Double, ByRef kry As Double, ByRef krz As Double)
        Me.ShellTag1 = shelltag1
        Me.ShellTag2 = shellTag2
        Me.connectionType = connectionType_spring
        Me.Kx = kx
        Me.Ky = ky
        Me.Kz = kz
        Me.Krx = krx
        Me.Kry = kry
        Me.Krz = krz
    End Sub
    Sub createInterface(ByRef shell1 As FEslab3D, ByRef shell2 As FEslab3D, ByRef eleid As Integer)
        For i = 0 To shell1.slabNodes.Count - 1
            ' Perimeter is tested against shell2, so only shell1 nodes inside it are compared
            ' coordinate by coordinate with shell2's nodes.
            If shell2.withinperimeter(shell1.slabNodes(i).x, shell1.slabNodes(i).y, shell1.slabNodes(i).z) Then
                For j = 0 To shell2.slabNodes.Count - 1
                    If Math.Abs(shell2.slabNodes(j).x - shell1.slabNodes(i).x) <= 0.0001 Then
                        If Math.Abs(shell2.slabNodes(j).y - shell1.slabNodes(i).y) <= 0.0001 Then
                            If Math.Abs(shell2.slabNodes(j).z - shell1.slabNodes(i).z) <= 0.0001 Then
                                ' Both lists are appended in the same step, which keeps index k
                                ' pointing at one pair.
                                nodej.Add(shell2.slabNodes(j))
                                nodei.Add(shell1.slabNodes(i))
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If

        Next
        createELements(eleid)
    End Sub
    Sub createELements(ByRef eleid As Integer)
        If connectionType = connectionType_spring Then
            ' Ids start at eleid + 1; with eleid 0 and three pairs the springs are 1, 2 and 3, and
            ' eleid ends at 3.
            For i = 0 To nodei.Count - 1
                Me.springs.Add(New FEspring6DOFelastic3D(eleid + 1, nodei(i), nodej(i), Kx, Ky, Kz, Krx, Kry, Krz))
                eleid += 1
            Next
        End If
    End Sub
    Public Sub record(ByRef outputfile As System.IO.StreamWriter)
        If connectionType = connectionType_spring Then
            For i = 0 To springs.Count - 1
                springs(i).record(outputfile)
            Next
        End If

    End Sub
    Public Sub recordStage(ByVal stg As Integer, ByRef outputfile As System.IO.StreamWriter, ByRef active As Boolean)
        If active = True Then
            For i = 0 To Me.nodei.Count - 1
                If connectionType = connectionType_rigid Then
                    outputfile.WriteLine("equalDof " + Me.nodei(i).id.ToString + " " + nodej(i).id.ToString)
                ElseIf connectionType = connectionType_translational Then
                    outputfile.WriteLine("equalDof " + Me.nodei(i).id.ToString + " " + nodej(i).id.ToString + " 3 ")
                ElseIf connectionType = connectionType_spring Then 'if node i or node j is deactivated, deactivate the spring
                    ' VB's Or evaluates both checks; for example, if nodei(i) is active in stage 3
                    ' but nodej(i) is not, the spring is deactivated.
                    If (nodei(i).Active(stg) = False) Or (nodej(i).Active(stg) = False) Then
                        outputfile.WriteLine("EleDeactivate " + Me.springs(i).eleid.ToString)
                    End If

                End If
            Next
        Else
            ' When the whole connection is inactive every spring is switched off; rigid and
            ' translational types write nothing.
            If connectionType = connectionType_spring Then
                For i = 0 To springs.Count - 1
                    outputfile.WriteLine("EleDeactivate " + Me.springs(i).eleid.ToString)
                Next
            End If


        End If

    End Sub

End Class
End Namespace
