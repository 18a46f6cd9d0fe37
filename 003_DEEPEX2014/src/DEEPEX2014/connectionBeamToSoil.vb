' Connects a beam to soil nodes in two steps: locateSoilInterface keeps the soil nodes lying on
' the beam's line segment, then CreateInterface pairs each one with a beam node at the same point
' and calls createELements. Springs are three-DOF with a fixed stiffness. record writes them only
' for the spring type, and recordStage writes equalDof ties or deactivations driven by the soil
' nodes' stage activity.
Namespace DEEPEX2014
Public Class connectionBeamToSoil
    Public BeamTag As String

    Public nodesBeam As New List(Of FEnode3D)
    ''' <summary>
    ''' Filled by locateSoilInterface; nodesBeam gains an entry only for soil nodes that also match
    ''' a beam node.
    ''' </summary>
    Public nodesSoil As New List(Of FEnode3D)
    Private springElements As New List(Of FEspring3DOFelastic3D)
    Private connectionType As Integer
    Public Const connectionType_rigid As Integer = 0
    Public Const connectionType_spring As Integer = 1
    Sub New(ByRef beamtag As String, ByRef connectionType As Integer)
        Me.BeamTag = beamtag
        Me.connectionType = connectionType
    End Sub
    ''' <summary>
    ''' Must run before CreateInterface; otherwise nodesSoil is empty and no pairs or springs are
    ''' made.
    ''' </summary>
    Public Sub locateSoilInterface(ByRef beam As FEgenericBeam3D, ByRef soilnodes As List(Of FEnode3D))

        For i = 0 To soilnodes.Count - 1
            If beam.Line.isInLineSegment(soilnodes(i).x, soilnodes(i).y, soilnodes(i).z) Then
                Me.nodesSoil.Add(soilnodes(i))
            End If
        Next
    End Sub
    Public Sub CreateInterface(ByRef beam As FEgenericBeam3D, ByRef eleid As Integer)
        For i = 0 To nodesSoil.Count - 1
            For j = 0 To beam.beamNodes.Count - 1
                ' Coordinates are matched within the 0.0001 tolerance used by the other connections.
                If Math.Abs(nodesSoil(i).x - beam.beamNodes(j).x) < 0.0001 Then
                    If Math.Abs(nodesSoil(i).y - beam.beamNodes(j).y) < 0.0001 Then
                        If Math.Abs(nodesSoil(i).z - beam.beamNodes(j).z) < 0.0001 Then
                            Me.nodesBeam.Add(beam.beamNodes(j))
                            Exit For
                        End If
                    End If
                End If
            Next
        Next
        createELements(eleid)
    End Sub
    Public Sub createELements(ByRef eleid As Integer)
        ' Builds a spring for every matched beam node whatever connectionType is, with stiffness
        ' 40000000.0 in x, y and z and ids counting up from eleid + 1.
        For i = 0 To nodesBeam.Count - 1
            Dim kx As Double = 40000000.0#
            Dim ky As Double = 40000000.0#
            Dim kz As Double = 40000000.0#
            Me.springElements.Add(New FEspring3DOFelastic3D(eleid + 1, nodesSoil(i), nodesBeam(i), kx, ky, kz))
            eleid += 1
        Next
    End Sub
    Public Sub record(ByRef outputfile As System.IO.StreamWriter)
        If connectionType = connectionType_spring Then
            For i = 0 To springElements.Count - 1
                springElements(i).record(outputfile)
            Next
        End If
    End Sub
    Public Sub recordStage(ByRef stg As Integer, ByRef outputfile As System.IO.StreamWriter, ByRef Active As Boolean)
        If Active = True Then
            For i = 0 To nodesSoil.Count - 1
                If connectionType = connectionType_rigid Then
                    outputfile.WriteLine("equalDof " + Me.nodesSoil(i).id.ToString + " " + nodesBeam(i).id.ToString)
                ElseIf connectionType = connectionType_spring Then
                    ' The spring is deactivated in stage stg when its soil node is inactive in
                    ' that stage.
                    If (nodesSoil(i).Active(stg)) = False Then
                        outputfile.WriteLine("EleDeactivate " + Me.springElements(i).eleid.ToString)
                    End If
                End If
            Next    'next node 
        ElseIf connectionType = connectionType_spring Then
            For i = 0 To springElements.Count - 1
                outputfile.WriteLine("EleDeactivate " + Me.springElements(i).eleid.ToString)
            Next
        End If

    End Sub

End Class
End Namespace
