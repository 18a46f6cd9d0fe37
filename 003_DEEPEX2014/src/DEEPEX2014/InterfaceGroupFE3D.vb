' Splits the soil mesh along an interface. Each soil node inside the perimeter of one of the
' listed slabs gets a twin node, and the soil elements around it are shared out between the
' original and the twin according to which side of the perimeter their centre lies on. soilnodesN1
' and soilnodesN2 hold the original and the twin at the same index. slabTagConn, filled
' afterwards, lists for each original node every slab that contains it. recordStage later ties
' each pair together with equalDof for stages where none of those slabs is active, or at every
' stage when disablestruct is set.
Namespace DEEPEX2014
Public Class InterfaceGroupFE3D
    Public tag As String
    Public isActive() As Boolean
    ''' <summary>
    ''' Original soil nodes that were doubled; entry i pairs with soilnodesN2(i) and slabTagConn(i).
    ''' </summary>
    Public soilnodesN1 As New List(Of FEnode3D)
    Public soilnodesN2 As New List(Of FEnode3D)
    ''' <summary>
    ''' One list per entry of soilnodesN1, holding the tag of every slab whose perimeter contains
    ''' that node.
    ''' </summary>
    Public slabTagConn() As List(Of String)
    Public springElements As New List(Of FEspring3DOFelastic3D)
    Public perimeter As FEperimeter3D
    Public slabTags As New List(Of String)
    Sub New(ByRef tag As String, ByRef perimeter As FEperimeter3D, ByRef slabtags As List(Of String))

        Me.tag = tag
        Me.perimeter = perimeter
        Me.slabTags = slabtags
    End Sub
    ''' <summary>
    ''' The outer loop bound is fixed when the loop starts, so twins appended to system.soilNodes
    ''' are never visited and doubled again. Slabs are tried in slabTags order.
    ''' </summary>
    Friend Overridable Sub AdjustsoilNodesElements(ByRef system As systematicFEMmodel3D)
        For i = 0 To system.soilNodes.Count - 1
            For j = 0 To slabTags.Count - 1
                Dim slab3D As FEslab3D
                slab3D = system.getComponent(slabTags(j))
                ' The first slab containing the node triggers the doubling; the Exit For after the
                ' element pass keeps later slabs from doubling the same node again.
                If slab3D.withinperimeter(system.soilNodes(i).x, system.soilNodes(i).y, system.soilNodes(i).z) Then
                    soilnodesN1.Add(system.soilNodes(i))
                    system.soilNodes(i).hasVirtualCoord = True
                    ' The offset is horizontal and 0.1 long, pointing away from the perimeter
                    ' centre for the original node and toward it for the twin. For a node at (5,
                    ' 0) with the centre at (0, 0), dist = 5, the original gets virtual x = 5.1
                    ' and the twin 4.9. dist is 0 for a node on the vertical through the centre,
                    ' and no offset is then applied.
                    Dim dist As Double = Math.Sqrt((perimeter.xc - system.soilNodes(i).x) ^ 2 + (perimeter.yc - system.soilNodes(i).y) ^ 2)
                    ' Replacing 0 with 1 only avoids dividing by zero; the numerators are then 0
                    ' as well.
                    If dist = 0 Then dist = 1
                    Dim x2 As Double = system.soilNodes(i).x - 0.1 * (perimeter.xc - system.soilNodes(i).x) / dist
                    Dim y2 As Double = system.soilNodes(i).y - 0.1 * (perimeter.yc - system.soilNodes(i).y) / dist
                    Dim z2 As Double = system.soilNodes(i).z
                    system.soilNodes(i).AddVirtualCoord(x2, y2, z2)
                    ' The twin's id is the list size before the add, plus one. It takes the
                    ' original's real coordinates and Ndof, so only the virtual coordinates tell
                    ' the two apart.
                    Dim newnode As New FEnode3D(system.soilNodes.Count + 1, system.soilNodes(i).x, system.soilNodes(i).y, system.soilNodes(i).z, system.soilNodes(i).Ndof)
                    newnode.hasVirtualCoord = True
                    Dim x3 As Double = system.soilNodes(i).x + 0.1 * (perimeter.xc - system.soilNodes(i).x) / dist
                    Dim y3 As Double = system.soilNodes(i).y + 0.1 * (perimeter.yc - system.soilNodes(i).y) / dist
                    Dim z3 As Double = system.soilNodes(i).z
                    newnode.AddVirtualCoord(x3, y3, z3)
                    system.soilNodes.Add(newnode)
                    soilnodesN2.Add(newnode)
                    ' Within each element, slots N1 to N10 are checked in order and only the first
                    ' slot holding the node is reassigned. An element whose centre lies
                    ' horizontally inside the perimeter is moved to the twin, and one outside
                    ' stays on the original, so the mesh is cut along the perimeter.
                    For k = 0 To system.soilElements.Count - 1
                        If system.soilElements(k).N1.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N1 = newnode
                            Else
                                system.soilElements(k).N1 = system.soilNodes(i)
                            End If
                        ElseIf system.soilElements(k).N2.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N2 = newnode
                            Else
                                system.soilElements(k).N2 = system.soilNodes(i)
                            End If
                        ElseIf system.soilElements(k).N3.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N3 = newnode
                            Else
                                system.soilElements(k).N3 = system.soilNodes(i)
                            End If
                        ElseIf system.soilElements(k).N4.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N4 = newnode
                            Else
                                system.soilElements(k).N4 = system.soilNodes(i)
                            End If
                        ElseIf system.soilElements(k).N5.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N5 = newnode
                            Else
                                system.soilElements(k).N5 = system.soilNodes(i)
                            End If
                        ElseIf system.soilElements(k).N6.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N6 = newnode
                            Else
                                system.soilElements(k).N6 = system.soilNodes(i)
                            End If
                        ElseIf system.soilElements(k).N7.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N7 = newnode
                            Else
                                system.soilElements(k).N7 = system.soilNodes(i)
                            End If
                        ElseIf system.soilElements(k).N8.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N8 = newnode
                            Else
                                system.soilElements(k).N8 = system.soilNodes(i)
                            End If
                        ElseIf system.soilElements(k).N9.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N9 = newnode
                            Else
                                system.soilElements(k).N9 = system.soilNodes(i)
                            End If
                        ElseIf system.soilElements(k).N10.id = system.soilNodes(i).id Then 'if contains the node
                            If perimeter.withinperimeterHorizontal(system.soilElements(k).xc, system.soilElements(k).yc) Then
                                system.soilElements(k).N10 = newnode
                            Else
                                system.soilElements(k).N10 = system.soilNodes(i)
                            End If
                        End If

                    Next

                    Exit For
                End If
            Next
        Next
        ' Runs after all nodes are doubled, because it sizes slabTagConn from the final
        ' soilnodesN1 count.
        Call CalculateSlabTags(system)

    End Sub

    ''' <summary>
    ''' The array has one slot per soilnodesN1 entry; with no doubled nodes the upper bound is -1
    ''' and the array is empty. Unlike the doubling pass, every containing slab is recorded here,
    ''' not just the first.
    ''' </summary>
    Friend Sub CalculateSlabTags(ByRef system As systematicFEMmodel3D)
        Me.slabTagConn = New List(Of String)(soilnodesN1.Count - 1) {}
        For i = 0 To soilnodesN1.Count - 1
            Me.slabTagConn(i) = New List(Of String)
            For j = 0 To slabTags.Count - 1
                Dim slab3D As FEslab3D
                slab3D = system.getComponent(slabTags(j))
                If slab3D.withinperimeter(soilnodesN1(i).x, soilnodesN1(i).y, soilnodesN1(i).z) Then
                    slabTagConn(i).Add(slabTags(j))

                End If
            Next
        Next

    End Sub

    Sub constructModel(ByRef eleid As Integer)
        For i = 0 To soilnodesN1.Count - 1
        Next


    End Sub
    Sub record(ByRef outputfile As IO.StreamWriter)
        For i = 0 To springElements.Count - 1
        Next
    End Sub

    ''' <summary>
    ''' For each doubled node, the spring at the same index in springElements is deactivated when
    ''' any slab listed for that node is active at stage stg. Nothing is written when disablestruct
    ''' is set.
    ''' </summary>
    Friend Sub recordStagenew(ByRef system As systematicFEMmodel3D, ByRef outputfile As IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        If disablestruct Then
        Else
            For i = 0 To soilnodesN1.Count - 1
                Dim transfer As Boolean = True
                For k = 0 To slabTagConn(i).Count - 1
                    Dim slab As FEslab3D = system.getComponent(slabTagConn(i)(k))
                    If slab.isActive(stg) Then
                        transfer = False
                        Exit For
                    End If
                Next
                If transfer = False Then
                    outputfile.WriteLine("EleDeactivate " & springElements(i).eleid)
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' With disablestruct set, every original is tied to its twin, rejoining the cut mesh.
    ''' Otherwise a pair is tied only when no slab listed for it is active at stg, and a node with
    ''' an empty slab list stays tied. For example, for a node in slabs A and B with A active at
    ''' stg, no equalDof is written and the two sides move independently.
    ''' </summary>
    Friend Sub recordStage(ByRef system As systematicFEMmodel3D, ByRef outputfile As IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        If disablestruct Then
            For i = 0 To soilnodesN1.Count - 1
                outputfile.WriteLine("equalDof " & soilnodesN1(i).id & " " & soilnodesN2(i).id)
            Next

        Else

            For i = 0 To soilnodesN1.Count - 1
                Dim transfer As Boolean = True
                For k = 0 To slabTagConn(i).Count - 1
                    Dim slab As FEslab3D = system.getComponent(slabTagConn(i)(k))
                    If slab.isActive(stg) Then
                        transfer = False
                        Exit For
                    End If
                Next
                If transfer Then
                    outputfile.WriteLine("equalDof " & soilnodesN1(i).id & " " & soilnodesN2(i).id)
                End If

            Next
        End If
    End Sub

End Class


End Namespace
