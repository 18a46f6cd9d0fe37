' Ties a beam to a shell by pairing each beam node that lies inside the shell's perimeter with a
' shell node at the same coordinates. createInterface fills nodei with shell nodes and nodej with
' beam nodes in step, then calls createELements, which adds one six-DOF spring per pair only for
' the spring type. record writes those springs, and recordStage writes equalDof ties, or spring
' deactivations that follow the stage activity of the shell nodes.
Namespace DEEPEX2014
Public Class ConnectionBeamToShell
    Public BeamTag As String
    Public ShellTag As String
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
    ''' Entry k of nodei and nodej is one pair, and for spring connections springs(k) belongs to
    ''' that same pair.
    ''' </summary>
    Public nodei As New List(Of FEnode3D) 'nodes on the shell
    Public nodej As New List(Of FEnode3D) 'nodes on the beam
    Private springs As New List(Of FEspring6DOFelastic3D)
    Sub New(ByRef beamtag As String, ByRef shellTag As String, ByRef connectionType As Integer)
        Me.BeamTag = beamtag
        Me.ShellTag = shellTag
        Me.connectionType = connectionType
    End Sub
    ''' <summary>
    ''' This constructor always makes a spring connection; the three-argument one leaves every
    ''' stiffness at 0.
    ''' </summary>
    Sub New(ByRef beamtag As String, ByRef shellTag As String, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double, ByRef krx As Double, ByRef kry As Double, ByRef krz As Double)
        Me.BeamTag = beamtag
        Me.ShellTag = shellTag
        connectionType = connectionType_spring
        Me.Kx = kx
        Me.Ky = ky
        Me.Kz = kz
        Me.Krx = krx
        Me.Kry = kry
        Me.Krz = krz
    End Sub
    Sub createInterface(ByRef beam As FEgenericBeam3D, ByRef shell As FEslab3D, ByRef eleid As Integer)
        For i = 0 To beam.beamNodes.Count - 1
            ' Only beam nodes accepted by withinperimeter are compared with slab nodes, and the
            ' first slab node within 0.0001 on every axis is taken.
            If shell.withinperimeter(beam.beamNodes(i).x, beam.beamNodes(i).y, beam.beamNodes(i).z) Then
                For j = 0 To shell.slabNodes.Count - 1
                    If Math.Abs(shell.slabNodes(j).x - beam.beamNodes(i).x) <= 0.0001 Then
                        If Math.Abs(shell.slabNodes(j).y - beam.beamNodes(i).y) <= 0.0001 Then
                            If Math.Abs(shell.slabNodes(j).z - beam.beamNodes(i).z) <= 0.0001 Then
                                nodei.Add(shell.slabNodes(j))
                                nodej.Add(beam.beamNodes(i))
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
            ' Spring ids run upward from eleid + 1, and the ByRef eleid ends at the last id used.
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
    Public Sub recordStage(ByRef stg As Integer, ByRef outputfile As System.IO.StreamWriter, ByRef active As Boolean)
        If active = True Then
            For i = 0 To Me.nodei.Count - 1
                If connectionType = connectionType_rigid Then
                    ' The shell node id comes first here, the reverse of the order in
                    ' ConnectionBeamToBeam.
                    outputfile.WriteLine("equalDof " + Me.nodei(i).id.ToString + " " + nodej(i).id.ToString)
                ElseIf connectionType = connectionType_translational Then
                    outputfile.WriteLine("equalDof " + Me.nodei(i).id.ToString + " " + nodej(i).id.ToString + " 3 ")
                ElseIf connectionType = connectionType_spring Then
                    ' A spring is deactivated in stage stg when its shell node is inactive in that
                    ' stage; springs(i) lines up with nodei(i) because createELements builds
                    ' springs in pair order.
                    If (nodei(i).Active(stg)) = False Then
                        outputfile.WriteLine("EleDeactivate " + Me.springs(i).eleid.ToString)
                    End If
                End If
            Next
        Else
            ' When the whole connection is inactive, every spring is deactivated; rigid and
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
