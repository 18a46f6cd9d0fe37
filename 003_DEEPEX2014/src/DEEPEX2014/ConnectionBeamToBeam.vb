' Links two beams in the finite-element model, either by pairing nodes that sit at the same
' coordinates or by pairing a chosen end node of each beam, then turns those pairs into output
' lines. createInterface fills the parallel nodei and nodej lists and then calls createELements,
' which builds one six-DOF spring per pair only for the spring connection type. record writes
' those springs, and recordStage writes equalDof ties or spring deactivations for a stage. The
' node lists are only ever appended to, so createInterface is meant to run once per instance and
' before record or recordStage, which otherwise see empty lists.
Namespace DEEPEX2014
Public Class ConnectionBeamToBeam
    ''' <summary>
    ''' Selects how createInterface pairs nodes: type_autoLocationBased matches coordinates,
    ''' type_sidesBased uses Beam1Side and Beam2side.
    ''' </summary>
    Public type As Integer
    Public Const type_autoLocationBased As Integer = 0
    Public Const type_sidesBased As Integer = 1
    Public Beam1Tag As String
    ''' <summary>
    ''' 0 picks the first node of the beam's beamNodes and 1 the last; any other value adds no node.
    ''' </summary>
    Private Beam1Side As Integer
    Public Beam2Tag As String
    Private Beam2side As Integer
    Public connectionType As Integer = 0
    Public Const connectionType_rigid As Integer = 0
    Public Const connectionType_translational As Integer = 1
    Public Const connectionType_spring As Integer = 2
    Public Const connectionType_SameNode As Integer = 3
    ''' <summary>
    ''' Stiffnesses are set only by the nine-argument constructor; with the other constructors they
    ''' stay 0.
    ''' </summary>
    Private Kx As Double
    Private Ky As Double
    Private Kz As Double
    Private Krx As Double
    Private Kry As Double
    Private Krz As Double
    ''' <summary>
    ''' nodei(k) and nodej(k) form one connected pair, so the two lists are kept in the same order.
    ''' </summary>
    Private nodei As New List(Of FEnode3D) 'nodes on the first beam
    Private nodej As New List(Of FEnode3D) 'nodes on the second beam
    Private springs As New List(Of FEspring6DOFelastic3D)
    Sub New(ByRef beam1tag As String, ByRef beam2tag As String, ByRef connectiontype As Integer)
        type = type_autoLocationBased
        Me.Beam1Tag = beam1tag
        Me.Beam2Tag = beam2tag
        Me.connectionType = connectiontype
    End Sub
    Sub New(ByRef beam1tag As String, ByRef beam2tag As String, ByRef connectiontype As Integer, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double, ByRef krx As Double, ByRef kry As Double, ByRef krz As Double)
        type = type_autoLocationBased
        Me.Beam1Tag = beam1tag
        Me.Beam2Tag = beam2tag
        Me.connectionType = connectiontype
        Me.Kx = kx
        Me.Ky = ky
        Me.Kz = kz
        Me.Krx = krx
        Me.Kry = kry
        Me.Krz = krz
    End Sub
    Sub New(ByRef beam1tag As String, ByRef beam1side As Integer, ByRef beam2tag As String, ByRef beam2side As Integer, ByRef connectiontype As Integer)
        Me.type = type_sidesBased
        Me.Beam1Tag = beam1tag
        Me.Beam2Tag = beam2tag
        Me.Beam1Side = beam1side
        Me.Beam2side = beam2side
        Me.connectionType = connectiontype
    End Sub
    Public Sub createInterface(ByRef beam1 As FEgenericBeam3D, ByRef beam2 As FEgenericBeam3D, ByRef eleid As Integer)
        If Me.type = type_autoLocationBased Then
            createInterface_location(beam1, beam2)
        ElseIf Me.type = type_sidesBased Then
            createInterface_side(beam1, beam2)
        End If
        ' Runs after pairing so springs are built from the filled lists; eleid is ByRef and comes
        ' back advanced past the new spring ids.
        createELements(eleid)
    End Sub
    ''' <summary>
    ''' For each beam1 node, the first beam2 node whose x, y and z each differ by at most 0.0001 is
    ''' paired; for example (2, 0, 5) pairs with (2.00005, 0, 5).
    ''' </summary>
    Public Sub createInterface_location(ByRef beam1 As FEgenericBeam3D, ByRef beam2 As FEgenericBeam3D)
        For i = 0 To beam1.beamNodes.Count - 1
            For j = 0 To beam2.beamNodes.Count - 1
                If Math.Abs(beam1.beamNodes(i).x - beam2.beamNodes(j).x) <= 0.0001 Then
                    If Math.Abs(beam1.beamNodes(i).y - beam2.beamNodes(j).y) <= 0.0001 Then
                        If Math.Abs(beam1.beamNodes(i).z - beam2.beamNodes(j).z) <= 0.0001 Then
                            nodei.Add(beam1.beamNodes(i))
                            nodej.Add(beam2.beamNodes(j))
                            ' Leaves only the inner loop, so scanning goes on with the next beam1
                            ' node.
                            Exit For
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    Public Sub createInterface_side(ByRef beam1 As FEgenericBeam3D, ByRef beam2 As FEgenericBeam3D)
        If Beam1Side = 0 Then
            Me.nodei.Add(beam1.beamNodes(0))
        ElseIf Beam1Side = 1 Then
            Me.nodei.Add(beam1.beamNodes(beam1.beamNodes.Count - 1))
        End If
        ' If only one side value is 0 or 1, the lists end up with different lengths, which is why
        ' createELements and recordStage loop to the smaller count.
        If Beam2side = 0 Then
            Me.nodej.Add(beam2.beamNodes(0))
        ElseIf Beam2side = 1 Then
            Me.nodej.Add(beam2.beamNodes(beam2.beamNodes.Count - 1))
        End If
    End Sub
    Public Sub createELements(ByRef eleid As Integer)
        If connectionType = connectionType_spring Then
            ' Springs are numbered from eleid + 1: with eleid 10 and two pairs they get ids 11 and
            ' 12, and eleid ends at 12.
            For i = 0 To Math.Min(nodei.Count, nodej.Count) - 1
                Me.springs.Add(New FEspring6DOFelastic3D(eleid + 1, nodei(i), nodej(i), Kx, Ky, Kz, Krx, Kry, Krz))
                eleid += 1
            Next
        End If
    End Sub
    Public Sub checkWarnings(ByRef Warnings As List(Of String))
        ' An empty list on either side means no pair was found; this is reported as a warning
        ' rather than raised.
        If nodei.Count = 0 Or nodej.Count = 0 Then
            Warnings.Add("Issues in connection between " + Beam1Tag + " and " + Beam2Tag)
        End If
    End Sub
    Public Sub record(ByRef outputfile As System.IO.StreamWriter)
        If connectionType = connectionType_spring Then
            For i = 0 To springs.Count - 1
                springs(i).record(outputfile)
            Next
        End If

    End Sub
    Public Sub recordStage(ByRef outputfile As System.IO.StreamWriter, ByRef Active As Boolean)
        If Active = True Then
            For i = 0 To Math.Min(Me.nodei.Count, Me.nodej.Count) - 1
                If connectionType = connectionType_rigid Then
                    ' nodej's id is written before nodei's; rigid lines carry no trailing value,
                    ' translational lines append " 3 ".
                    outputfile.WriteLine("equalDof " + Me.nodej(i).id.ToString + " " + nodei(i).id.ToString)
                ElseIf connectionType = connectionType_translational Then
                    outputfile.WriteLine("equalDof " + Me.nodej(i).id.ToString + " " + nodei(i).id.ToString + " 3 ")
                ElseIf connectionType = connectionType_spring Then
                End If
            Next
        Else
            ' When inactive, only springs are deactivated; for rigid and translational types
            ' springs is empty and nothing is written.
            For i = 0 To springs.Count - 1
                outputfile.WriteLine("EleDeactivate " + Me.springs(i).eleid.ToString)
            Next
        End If

    End Sub

End Class
End Namespace
