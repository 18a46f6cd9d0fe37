' Connects a beam to an extruded volume by pairing each beam node that lies inside the volume with
' a volume node at the same coordinates. createInterface collects the pairs into nodei (volume)
' and nodej (beam) and calls createELements, which adds three-DOF springs with translational
' stiffness only for the spring type. record writes those springs; recordStage writes equalDof
' ties for rigid connections, or deactivates every spring when the connection is inactive.
Namespace DEEPEX2014
Public Class ConnectionBeamToVolume
    Public VolTag As String
    Public BeamTag As String

    ''' <summary>
    ''' Only translational stiffnesses exist here; they stay 0 with the two-argument constructor,
    ''' which also leaves VolTag unset.
    ''' </summary>
    Public Kx As Double
    Public Ky As Double
    Public Kz As Double

    Private nodei As New List(Of FEnode3D) 'nodes on the volume
    Private nodej As New List(Of FEnode3D) 'nodes on the beam
    Private springs As New List(Of FEspring3DOFelastic3D)
    Private connectionType As Integer
    Public Const connectionType_rigid As Integer = 0
    ''' <summary>
    ''' Here 1 means spring, unlike the shell connections, and no translational type exists.
    ''' </summary>
    Public Const connectionType_spring As Integer = 1
    Sub New(ByRef beamtag As String, ByRef connectionType As Integer)
        Me.BeamTag = beamtag
        Me.connectionType = connectionType
    End Sub
    Sub New(ByRef beamtag As String, ByRef VolTag As String, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double)
        Me.BeamTag = beamtag
        Me.VolTag = VolTag
        connectionType = connectionType_spring
        Me.Kx = kx
        Me.Ky = ky
        Me.Kz = kz
    End Sub
    Public Sub createInterface(ByRef beam As FEgenericBeam3D, ByRef volume As FEgenericExtrudedVolume3D, ByRef eleid As Integer)
        For i = 0 To beam.beamNodes.Count - 1
            ' The min/max box check comes first, so pointInVolume and the node scan run only for
            ' beam nodes inside the box.
            If volume.InMinMaxBox(beam.beamNodes(i).x, beam.beamNodes(i).y, beam.beamNodes(i).z) Then
                If volume.pointInVolume(beam.beamNodes(i).x, beam.beamNodes(i).y, beam.beamNodes(i).z) Then
                    For j = 0 To volume.volumeNodes.Count - 1
                        If Math.Abs(volume.volumeNodes(j).x - beam.beamNodes(i).x) <= 0.0001 Then
                            If Math.Abs(volume.volumeNodes(j).y - beam.beamNodes(i).y) <= 0.0001 Then
                                If Math.Abs(volume.volumeNodes(j).z - beam.beamNodes(i).z) <= 0.0001 Then
                                    nodei.Add(volume.volumeNodes(j))
                                    nodej.Add(beam.beamNodes(i))
                                    ' Stops at the first matching volume node, so each beam node
                                    ' yields at most one pair.
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
        createELements(eleid)
    End Sub
    Public Sub createELements(ByRef eleid As Integer)
        If connectionType = connectionType_spring Then
            For i = 0 To nodei.Count - 1
                ' Each pair gets the next id after eleid, which the caller sees advanced through
                ' the ByRef parameter.
                Me.springs.Add(New FEspring3DOFelastic3D(eleid + 1, nodei(i), nodej(i), Kx, Ky, Kz))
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
    Public Sub recordStage(ByRef outputfile As System.IO.StreamWriter, ByRef active As Boolean)
        If active = True Then
            For i = 0 To nodei.Count - 1
                ' Spring connections write nothing per pair while active, so their springs stay in
                ' effect.
                If connectionType = connectionType_rigid Then
                    outputfile.WriteLine("equalDof " + nodei(i).id.ToString + " " + nodej(i).id.ToString)
                ElseIf connectionType = connectionType_spring Then
                End If
            Next
        Else
            ' An inactive rigid connection writes nothing.
            If connectionType = connectionType_spring Then
                For i = 0 To springs.Count - 1
                    outputfile.WriteLine("EleDeactivate " + Me.springs(i).eleid.ToString)
                Next
            End If

        End If

    End Sub
End Class
End Namespace
