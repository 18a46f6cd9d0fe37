' Builds links in a finite-element model written to a text file: from structural parts to soil
' nodes, and between two volumes. Each connection class first collects pairs of coincident nodes.
' For the spring type it then creates one three-direction elastic spring per pair, numbering the
' elements from an eleid counter passed by reference. record writes the spring definitions.
' recordStage writes, for each stage, equalDof lines that tie rigid pairs or EleDeactivate lines
' for springs whose nodes, or whole connection, are inactive. Node lists and spring lists are read
' by matching index, so they must be filled in step.
Namespace DEEPEX2014
''' <summary>
''' this interface is used for connecting the shell to the soil interface during interaction analyses
''' </summary>
Public Class ConnectionShellToSoil
    Public shellTag As String
    ''' <summary>
    ''' Shell nodes matched in CreateInterface, where entry k is the partner of ContactN1(k).
    ''' </summary>
    Private nodeshell As New List(Of FEnode3D)
    Public ContactN1 As New List(Of FEnode3D)
    Public springElements As New List(Of FEspring3DOFelastic3D)
    Public InterfaceRegionName As String
    ''' <summary>
    ''' Filled only for the two-sided type: ContactN2(i) is taken from the same index of the
    ''' interface group's second node list as ContactN1(i).
    ''' </summary>
    Public ContactN2 As New List(Of FEnode3D)
    Public springElementsN1 As New List(Of FEspring3DOFelastic3D)
    Public springElementsN2 As New List(Of FEspring3DOFelastic3D)
    Public connectionType As Integer

    ''' <summary>
    ''' Values for connectionType: rigid ties the nodes with equalDof, spring adds one spring per
    ''' pair, and Rinterface adds springs to both sides of a doubled soil interface.
    ''' </summary>
    Public Const connectionType_rigid = 0
    Public Const connectionType_spring = 1
    Public Const connectionType_Rinterface = 2
    Sub New(ByRef shelltag As String, ByRef connectionType As Integer)
        Me.shellTag = shelltag
        Me.connectionType = connectionType
    End Sub
    ''' <summary>
    ''' Only the two-sided type reads interfacegroups; the rigid and spring types scan the plain
    ''' soil node list.
    ''' </summary>
    Public Sub locateSoilInterface(ByRef shell As FEslab3D, ByRef soilnodes As List(Of FEnode3D), ByRef interfacegroups As List(Of InterfaceGroupFE3D))
        If connectionType = connectionType_Rinterface Then
            Call locateSoilInterface_doubleSide(shell, getInterfaceGroup(interfacegroups))
        Else
            Call locateSoilInterface_SingleSide(shell, soilnodes)
        End If
    End Sub
    ''' <summary>
    ''' Returns the first group whose tag equals InterfaceRegionName. With no match, a message box
    ''' is shown and the function returns Nothing, which locateSoilInterface_doubleSide treats as
    ''' nothing to add.
    ''' </summary>
    Public Function getInterfaceGroup(ByRef interfacegroups As List(Of InterfaceGroupFE3D)) As InterfaceGroupFE3D
        For i = 0 To interfacegroups.Count - 1
            If interfacegroups(i).tag = InterfaceRegionName Then
                Return interfacegroups(i)
            End If
        Next
        MsgBox("interfacegroup not found.")
    End Function
    ''' <summary>
    ''' Only the first-side nodes are tested against the shell plane and perimeter. The second-side
    ''' node at the same index is taken along with each match, so the two contact lists stay
    ''' index-aligned.
    ''' </summary>
    Public Sub locateSoilInterface_doubleSide(ByRef shell As FEslab3D, ByRef Interf3D As InterfaceGroupFE3D)
        If Interf3D Is Nothing Then Exit Sub
        For i = 0 To Interf3D.soilnodesN1.Count - 1
            If shell.WallPlane.IsInPlane(Interf3D.soilnodesN1(i).x, Interf3D.soilnodesN1(i).y, Interf3D.soilnodesN1(i).z) Then
                If shell.withinperimeter(Interf3D.soilnodesN1(i).x, Interf3D.soilnodesN1(i).y, Interf3D.soilnodesN1(i).z) Then
                    ContactN1.Add(Interf3D.soilnodesN1(i))
                    ContactN2.Add(Interf3D.soilnodesN2(i))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' A soil node counts as contact only if it lies in the shell's wall plane and also inside its
    ''' perimeter.
    ''' </summary>
    Public Sub locateSoilInterface_SingleSide(ByRef shell As FEslab3D, ByRef soilnodes As List(Of FEnode3D))
        For i = 0 To soilnodes.Count - 1
            If shell.WallPlane.IsInPlane(soilnodes(i).x, soilnodes(i).y, soilnodes(i).z) Then
                If shell.withinperimeter(soilnodes(i).x, soilnodes(i).y, soilnodes(i).z) Then
                    ContactN1.Add(soilnodes(i))
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shell nodes are matched to contact nodes by coordinates within 0.0001 on each axis. Springs
    ''' later pair ContactN1(k) with nodeshell(k) by index, so the two lists stay aligned only while
    ''' every contact node finds a shell node within that tolerance.
    ''' </summary>
    Public Sub CreateInterface(ByRef shell As FEslab3D, ByRef eleid As Integer)
        For k = 0 To ContactN1.Count - 1
            For i = 0 To shell.slabNodes.Count - 1
                If Math.Abs(ContactN1(k).x - shell.slabNodes(i).x) <= 0.0001 Then
                    If Math.Abs(ContactN1(k).y - shell.slabNodes(i).y) <= 0.0001 Then
                        If Math.Abs(ContactN1(k).z - shell.slabNodes(i).z) <= 0.0001 Then
                            nodeshell.Add(shell.slabNodes(i))
                            ' Stops at the first match, so each contact node adds at most one
                            ' shell node.
                            Exit For
                        End If
                    End If
                End If
            Next
        Next

        ' Elements are created straight after matching, so spring types advance eleid here and a
        ' rigid connection leaves it unchanged.
        Call createELements(eleid)
    End Sub
    ''' <summary>
    ''' Spring ids start at eleid + 1, and eleid ends on the last id used. With eleid = 10 and three
    ''' pairs, the springs get 11, 12 and 13 and eleid becomes 13. Every spring has stiffness
    ''' 40000000.0 in each of the three directions.
    ''' </summary>
    Public Sub createELements(ByRef eleid As Integer)
        If connectionType = connectionType_Rinterface Then
            Call createELements_Rint(eleid)
        ElseIf connectionType = connectionType_spring Then
            For k = 0 To nodeshell.Count - 1
                springElements.Add(New FEspring3DOFelastic3D(eleid + 1, ContactN1(k), nodeshell(k), 40000000.0, 40000000.0, 40000000.0))
                eleid += 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' All first-side springs are numbered before any second-side spring. With two pairs and eleid
    ''' = 10, the N1 springs get 11 and 12 and the N2 springs get 13 and 14, so springElementsN1(j)
    ''' and springElementsN2(j) share shell node j.
    ''' </summary>
    Public Sub createELements_Rint(ByRef eleid As Integer)
        For k = 0 To nodeshell.Count - 1
            springElementsN1.Add(New FEspring3DOFelastic3D(eleid + 1, ContactN1(k), nodeshell(k), 40000000.0, 40000000.0, 40000000.0))
            eleid += 1
        Next

        For k = 0 To nodeshell.Count - 1
            springElementsN2.Add(New FEspring3DOFelastic3D(eleid + 1, ContactN2(k), nodeshell(k), 40000000.0, 40000000.0, 40000000.0))
            eleid += 1
        Next

    End Sub


    ''' <summary>
    ''' Writes each spring's own definition; a rigid connection has no elements and writes nothing.
    ''' </summary>
    Sub record(ByRef outputfile As IO.StreamWriter)
        If connectionType = connectionType_spring Then
            For i = 0 To springElements.Count - 1
                springElements(i).record(outputfile)
            Next
        ElseIf connectionType = connectionType_Rinterface Then
            For i = 0 To springElementsN1.Count - 1
                springElementsN1(i).record(outputfile)
            Next

            For i = 0 To springElementsN2.Count - 1
                springElementsN2(i).record(outputfile)
            Next
        End If

    End Sub
    ''' <summary>
    ''' When Active is true, rigid pairs are tied with equalDof, and any spring whose soil or shell
    ''' node is off at stage stg is deactivated. When it is false, every spring of the connection is
    ''' deactivated and a rigid connection writes nothing. stg indexes the nodes' Active arrays
    ''' directly.
    ''' </summary>
    Sub recordStage(ByRef outputfile As IO.StreamWriter, ByRef stg As Integer, ByRef Active As Boolean)
        If Active = True Then
            For j = 0 To ContactN1.Count - 1
                If connectionType = connectionType_rigid Then
                    outputfile.WriteLine("equalDof " & ContactN1(j).id & " " & nodeshell(j).id)
                End If
            Next
            If connectionType = connectionType_spring Then
                For j = 0 To ContactN1.Count - 1
                    If (ContactN1(j).Active(stg) = False) Or (nodeshell(j).Active(stg) = False) Then
                        outputfile.WriteLine("EleDeactivate " & springElements(j).eleid)
                    End If
                Next
            ElseIf connectionType = connectionType_Rinterface Then
                For j = 0 To ContactN1.Count - 1
                    If (ContactN1(j).Active(stg) = False) Or (nodeshell(j).Active(stg) = False) Then
                        outputfile.WriteLine("EleDeactivate " & springElementsN1(j).eleid)
                    End If
                    ' Each side is judged on its own, so one side's spring can be switched off
                    ' while the other side's stays on.
                    If (ContactN2(j).Active(stg) = False) Or (nodeshell(j).Active(stg) = False) Then
                        outputfile.WriteLine("EleDeactivate " & springElementsN2(j).eleid)
                    End If
                Next
            End If
        Else
            If connectionType = connectionType_spring Then
                For j = 0 To springElements.Count - 1
                    outputfile.WriteLine("EleDeactivate " & springElements(j).eleid)
                Next
            ElseIf connectionType = connectionType_Rinterface Then
                For j = 0 To springElementsN1.Count - 1
                    outputfile.WriteLine("EleDeactivate " & springElementsN1(j).eleid)
                Next
                For j = 0 To springElementsN2.Count - 1
                    outputfile.WriteLine("EleDeactivate " & springElementsN2(j).eleid)
                Next
            End If
        End If
    End Sub
End Class
''' <summary>
''' Connects soil nodes on the surface of an extruded volume to the volume's coinciding nodes; only
''' the rigid and spring types exist here.
''' </summary>
Public Class connectionVolumeToSoil
    Public volumeTag As String
    Private ContactVolume As New List(Of FEnode3D)
    Public ContactSoil As New List(Of FEnode3D)
    Public springElements As New List(Of FEspring3DOFelastic3D)
    Private connectionType As Integer
    Public Const connectionType_rigid = 0
    Public Const connectionType_spring = 1

    Sub New(ByRef volumeTag As String, ByRef connectionType As Integer)
        Me.volumeTag = volumeTag
        Me.connectionType = connectionType
    End Sub
    Public Sub locateSoilInterface(ByRef volume As FEgenericExtrudedVolume3D, ByRef soilnodes As List(Of FEnode3D))
        For i = 0 To soilnodes.Count - 1
            ' The cheap min-max box test runs first, so pointOnSurface is called only for nodes
            ' near the volume.
            If volume.InMinMaxBox(soilnodes(i).x, soilnodes(i).y, soilnodes(i).z) Then
                If volume.pointOnSurface(soilnodes(i).x, soilnodes(i).y, soilnodes(i).z) Then
                    ContactSoil.Add(soilnodes(i))
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unlike the shell case, coordinates must match exactly. ContactVolume(k) pairs with
    ''' ContactSoil(k) only while every soil node finds an exactly equal volume node.
    ''' </summary>
    Public Sub CreateInterface(ByRef volume As FEgenericExtrudedVolume3D, ByRef eleid As Integer)
        For k = 0 To ContactSoil.Count - 1
            For i = 0 To volume.volumeNodes.Count - 1
                If ContactSoil(k).x = volume.volumeNodes(i).x Then
                    If ContactSoil(k).y = volume.volumeNodes(i).y Then
                        If ContactSoil(k).z = volume.volumeNodes(i).z Then
                            ContactVolume.Add(volume.volumeNodes(i))
                            Exit For
                        End If
                    End If
                End If
            Next
        Next

        Call createELements(eleid)
    End Sub
    Public Sub createELements(ByRef eleid As Integer)
        ' Rigid connections make no elements, so eleid is left unchanged.
        If connectionType <> connectionType_spring Then Exit Sub
        For k = 0 To ContactVolume.Count - 1
            springElements.Add(New FEspring3DOFelastic3D(eleid + 1, ContactSoil(k), ContactVolume(k), 40000000.0, 40000000.0, 40000000.0))
            eleid += 1
        Next

    End Sub

    Sub record(ByRef outputfile As IO.StreamWriter)
        If connectionType = connectionType_spring Then
            For i = 0 To springElements.Count - 1
                springElements(i).record(outputfile)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Only the soil node's activity is checked, not the volume node's. When Active is false, all
    ''' springs are deactivated, which writes nothing for a rigid connection because it has none.
    ''' </summary>
    Sub recordStage(ByRef outputfile As IO.StreamWriter, ByRef stg As Integer, ByRef Active As Boolean)
        If Active = True Then
            For j = 0 To ContactSoil.Count - 1
                If connectionType = connectionType_rigid Then
                    outputfile.WriteLine("equalDof " & ContactSoil(j).id & " " & ContactVolume(j).id)
                ElseIf connectionType = connectionType_spring Then
                    If ContactSoil(j).Active(stg) = False Then
                        outputfile.WriteLine("EleDeactivate " & springElements(j).eleid)
                    End If
                End If
            Next
        Else
            For j = 0 To springElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & springElements(j).eleid)
            Next

        End If
    End Sub
End Class
''' <summary>
''' Connects two extruded volumes at coincident nodes; here the spring constant is 2, not 1 as in
''' the soil connections.
''' </summary>
Public Class ConnectionVolumeToVolume
    Public volTag1 As String
    Public volTag2 As String
    Private connectionType As Integer
    Public Const connectionType_rigid = 0
    Public Const connectionType_spring = 2
    Private Kx As Double
    Private Ky As Double
    Private Kz As Double
    Private nodei As New List(Of FEnode3D)
    Private nodej As New List(Of FEnode3D)
    Private springs As New List(Of FEspring3DOFelastic3D)
    ''' <summary>
    ''' Sets only the type; Kx, Ky and Kz are set only by the other constructor, which always makes
    ''' a spring connection.
    ''' </summary>
    Sub New(ByRef voltag1 As String, ByRef volTag2 As String, ByRef connectionType As Integer)
        Me.volTag1 = voltag1
        Me.volTag2 = volTag2
        Me.connectionType = connectionType
    End Sub
    Sub New(ByRef voltag1 As String, ByRef volTag2 As String, ByRef kx As Double, ByRef ky As Double, ByRef kz As Double)
        Me.volTag1 = voltag1
        Me.volTag2 = volTag2
        Me.connectionType = connectionType_spring
        Me.Kx = kx
        Me.Ky = ky
        Me.Kz = kz
    End Sub
    ''' <summary>
    ''' Each vol1 node inside vol2 is paired with the first vol2 node within 0.0001 on every axis.
    ''' nodei and nodej are added together, so they stay index-aligned, and a vol1 node with no
    ''' close vol2 node is left out of both.
    ''' </summary>
    Public Sub createInterface(ByRef vol1 As FEgenericExtrudedVolume3D, ByRef vol2 As FEgenericExtrudedVolume3D, ByRef eleid As Integer)
        For k = 0 To vol1.volumeNodes.Count - 1
            ' Check if the point is inside vol2
            If vol2.pointInVolume(vol1.volumeNodes(k).x, vol1.volumeNodes(k).y, vol1.volumeNodes(k).z) Then

                ' Check if there is a corresponding node in vol2's volumeNodes
                For l = 0 To vol2.volumeNodes.Count - 1
                    If Math.Abs(vol2.volumeNodes(l).x - vol1.volumeNodes(k).x) <= 0.0001 Then
                        If Math.Abs(vol2.volumeNodes(l).y - vol1.volumeNodes(k).y) <= 0.0001 Then
                            If Math.Abs(vol2.volumeNodes(l).z - vol1.volumeNodes(k).z) <= 0.0001 Then
                                nodej.Add(vol2.volumeNodes(l))
                                nodei.Add(vol1.volumeNodes(k))
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If

        Next

        Call createELements(eleid)
    End Sub
    Public Sub createELements(ByRef eleid As Integer)
        If connectionType = connectionType_spring Then
            For k = 0 To nodei.Count - 1
                springs.Add(New FEspring3DOFelastic3D(eleid + 1, nodei(k), nodej(k), Kx, Ky, Kz))
                eleid += 1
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
    ''' <summary>
    ''' Takes no stage argument: rigid pairs are tied whenever active is true, and all springs are
    ''' switched off together when it is false.
    ''' </summary>
    Public Sub recordStage(ByRef outputfile As IO.StreamWriter, ByRef active As Boolean)
        If active = True Then
            For j = 0 To nodei.Count - 1
                If connectionType = connectionType_rigid Then
                    outputfile.WriteLine("equalDof " & nodei(j).id & " " & nodej(j).id)
                End If
            Next

        Else
            If connectionType = connectionType_spring Then
                For j = 0 To springs.Count - 1
                    outputfile.WriteLine("EleDeactivate " & springs(j).eleid)
                Next
            End If
        End If
    End Sub
End Class
Public Class ConnnectionCableToShell
End Class
End Namespace
