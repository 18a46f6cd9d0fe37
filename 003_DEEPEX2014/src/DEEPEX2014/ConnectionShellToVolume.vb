' Links the nodes of a shell slab to coincident nodes of an extruded volume, either rigidly or
' through three-DOF elastic springs. createInterface collects matching node pairs and builds
' springs for them. record writes the spring elements, and recordStage writes either equalDof
' constraints or deactivations for each stage. nodei and nodej are parallel lists, and for the
' spring type springs(i) belongs to pair i.
Namespace DEEPEX2014
    Public Class ConnectionShellToVolume
        Public shellTag As String
        Public volumeTag As String
        Private connectionType As Integer
        Public Const connectionType_rigid As Integer = 0
        Public Const connectionType_spring As Integer = 1
        Private Kx As Double
        Private Ky As Double
        Private Kz As Double
        Private nodei As New List(Of FEnode3D)
        Private nodej As New List(Of FEnode3D)
        Private springs As New List(Of FEspring3DOFelastic3D)

        Public Sub New(ByRef shelltag As String, ByRef volumeTag As String, ByRef connectionType As Integer)
            Me.shellTag = shelltag
            Me.volumeTag = volumeTag
            Me.connectionType = connectionType

        End Sub

        ''' <summary>
        ''' This constructor always makes a spring connection, and every spring built gets
        ''' stiffnesses kx, ky and kz.
        ''' </summary>
        Public Sub New(ByRef shelltag As String, ByRef VolumeTag As String, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double)
            Me.shellTag = shelltag
            Me.volumeTag = VolumeTag
            Me.connectionType = connectionType_spring
            Me.Kx = kx
            Me.Ky = ky
            Me.Kz = kz

        End Sub

        Public Sub createInterface(ByRef shell As FEslab3D, ByRef volume As FEgenericExtrudedVolume3D, ByRef eleid As Integer)

            ' Only shell nodes inside the volume are tested. Each one pairs with the first volume
            ' node within 0.0001 in every coordinate, and a shell node with no such match is left
            ' out.
            For i = 0 To shell.slabNodes.Count - 1
                If volume.pointInVolume(shell.slabNodes(i).x, shell.slabNodes(i).y, shell.slabNodes(i).z) Then
                    For j = 0 To volume.volumeNodes.Count - 1
                        If Math.Abs(volume.volumeNodes(j).x - shell.slabNodes(i).x) <= 0.0001 Then
                            If Math.Abs(volume.volumeNodes(j).y - shell.slabNodes(i).y) <= 0.0001 Then
                                If Math.Abs(volume.volumeNodes(j).z - shell.slabNodes(i).z) <= 0.0001 Then
                                    nodej.Add(volume.volumeNodes(j))
                                    nodei.Add(shell.slabNodes(i))
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            Next

            createELements(eleid)

        End Sub

        ''' <summary>
        ''' Rigid connections make no elements here. Springs take consecutive ids after eleid, and
        ''' eleid ends at the last one: eleid 10 with three pairs gives ids 11, 12 and 13 and leaves
        ''' eleid at 13.
        ''' </summary>
        Public Sub createELements(ByRef eleid As Integer)
            If connectionType = connectionType_spring Then
                For i = 0 To nodei.Count - 1
                    springs.Add(New FEspring3DOFelastic3D(eleid + 1, nodei(i), nodej(i), Kx, Ky, Kz))
                    eleid = eleid + 1
                Next
            End If

        End Sub

        Public Sub record(ByRef outputfile As IO.StreamWriter)
            If connectionType = connectionType_spring Then
                For i = 0 To springs.Count - 1
                    springs(i).record(outputfile)
                Next
            End If

        End Sub

        Public Sub recordStage(stg As Integer, ByRef outputfile As IO.StreamWriter, ByRef active As Boolean)
            ' For an active connection, each rigid pair gets an equalDof line in every stage
            ' written. A spring is deactivated when either of its nodes is inactive in stage stg.
            If active Then
                For i = 0 To nodei.Count - 1
                    If connectionType = connectionType_rigid Then
                        outputfile.WriteLine("equalDof " & CType(nodei(i).id, String) & " " & CType(nodej(i).id, String))
                    ElseIf connectionType = connectionType_spring Then
                        If Not nodei(i).Active(stg) Or Not nodej(i).Active(stg) Then
                            outputfile.WriteLine("EleDeactivate " & CType(springs(i).eleid, String))
                        End If
                    End If
                Next
            Else
                ' An inactive connection deactivates every spring, while rigid pairs write
                ' nothing.
                If connectionType = connectionType_spring Then
                    For i = 0 To springs.Count - 1
                        outputfile.WriteLine("EleDeactivate " & CType(springs(i).eleid, String))
                    Next
                End If
            End If

        End Sub

    End Class

End Namespace
