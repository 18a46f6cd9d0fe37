' Represents a foundation made of one slab and a set of piles, held either as shell and beam
' components or as extruded volume components, depending on simType. Each constructor fixes
' simType, and every later method branches on it so that only the matching slab and pile fields
' are used and the other set is ignored. Most methods forward their call to the slab first and
' then to each pile in list order, so shared counters, output files and graphics are filled in
' that order. ConnectAllPilesToSlab, calculateTop, hasTag and getComponent work across the slab
' and piles rather than just forwarding.
Namespace DEEPEX2014
Public Class FEfoundation3D
    Public tag As String
    ''' <summary>
    ''' Starts as shell and beam mode, but each constructor sets it again, so its value always
    ''' matches the constructor that was used.
    ''' </summary>
    Public simType As Integer = simType_shell_beams
    Public Const simType_shell_beams As Integer = 0
    Public Const simType_volumes As Integer = 1


    ''' <summary>
    ''' Used only in shell and beam mode; the volume constructor leaves it Nothing.
    ''' </summary>
    Public slab As FEslab3D
    ''' <summary>
    ''' Filled by AddPile and read only in shell and beam mode.
    ''' </summary>
    Public piles As List(Of FEpile3D) = New List(Of FEpile3D)
    ''' <summary>
    ''' Used only in volume mode; the shell constructor leaves it Nothing.
    ''' </summary>
    Public VolumeSlab As FEgenericExtrudedVolume3D
    ''' <summary>
    ''' AddPile never adds to this list, so volume piles have to be added to this public list
    ''' directly.
    ''' </summary>
    Public VolumePiles As List(Of FEgenericExtrudedVolume3D) = New List(Of FEgenericExtrudedVolume3D)

    ''' <summary>
    ''' Shell and beam mode: keeps the slab reference, and piles are added later through AddPile.
    ''' </summary>
    Sub New(ByRef tag As String, ByRef slab As FEslab3D, ByVal pilesarefixed As Boolean)
        Me.tag = tag
        Me.simType = simType_shell_beams
        Me.slab = slab
    End Sub
    ''' <summary>
    ''' Volume mode: the extruded volume serves as the slab, and VolumePiles starts empty.
    ''' </summary>
    Sub New(ByRef tag As String, ByRef slab As FEgenericExtrudedVolume3D, ByVal pilesarefixed As Boolean)
        Me.tag = tag
        Me.simType = simType_volumes
        Me.VolumeSlab = slab
    End Sub


    Sub AddPile(ByRef pile As FEpile3D)
        Me.piles.Add(pile)
    End Sub


    ''' <summary>
    ''' In shell mode only the first segment of each pile, pileSegments(0), is joined to the slab by
    ''' its tag, with all six stiffnesses. In volume mode each volume pile is joined to VolumeSlab
    ''' with only kx, ky and kz, so krx, kry and krz have no effect there. The same constant 2 is
    ''' passed in both branches.
    ''' </summary>
    Sub ConnectAllPilesToSlab(ByRef kx As Double, ByRef ky As Double, ByRef kz As Double,
                             ByRef krx As Double, ByRef kry As Double, ByRef krz As Double)
        Dim i As Integer
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).pileSegments(0).addBeamToSlabConnection(Me.slab.tag, _
                                                                    2, _
                                                                    kx, ky, kz, _
                                                                    krx, kry, krz)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).addVolumeToVolumeConnection(Me.VolumeSlab.tag, _
                                                              2, _
                                                              kx, ky, kz)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Starts from -10000000.0 and keeps the largest top of VolumeSlab and each volume pile. For
    ''' example, a slab top of 0.0 and pile tops of -0.5 and -0.2 give 0.0. In shell mode nothing is
    ''' checked, so the starting value comes back unchanged. The function has no declared type, so
    ''' the Double is returned as an Object.
    ''' </summary>
    Function calculateTop()
        Dim top As Double = -10000000.0
        If (Me.simType = FEfoundation3D.simType_volumes) Then
            top = Math.Max(top, Me.VolumeSlab.calculateTop())
            For i = 0 To Me.VolumePiles.Count - 1
                top = Math.Max(top, Me.VolumePiles(i).calculateTop())
            Next
        End If
        Return top
    End Function


    ''' <summary>
    ''' Matches the foundation's own tag first, then the slab, then each pile. Shell piles are asked
    ''' through their own hasTag, so tags inside a pile also match. Volume piles are compared by
    ''' their tag only.
    ''' </summary>
    Function hasTag(ByRef tag As String) As Boolean
        If (Me.tag = tag) Then
            Return True
        End If
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            If (Me.slab.tag = tag) Then
                Return True
            End If
            For i = 0 To piles.Count - 1
                If (piles(i).hasTag(tag)) Then
                    Return True
                End If
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            If (Me.VolumeSlab.tag = tag) Then
                Return True
            End If
            For i = 0 To Me.VolumePiles.Count - 1
                If (Me.VolumePiles(i).tag = tag) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
    'gets a reference to the specific shell or beam property
    Function getComponent(ByRef tag As String)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            If (Me.slab.tag = tag) Then
                Return (Me.slab)
            End If
            For i = 0 To piles.Count - 1
                If (piles(i).hasTag(tag)) Then
                    Return piles(i).getComponent(tag)
                End If
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            If (Me.VolumeSlab.tag = tag) Then
                Return (Me.VolumeSlab)
            End If
            For i = 0 To Me.VolumePiles.Count - 1
                If (Me.VolumePiles(i).tag = tag) Then
                    Return Me.VolumePiles(i)
                End If
            Next
        End If
        ' When nothing matches, a message box is shown and the Integer 0 is returned, not Nothing,
        ' so callers get 0 for an unknown tag.
        MsgBox("tag " & tag & " could not be found!")
        Return 0
    End Function

    ''' <summary>
    ''' Adds each component's geometry to the shared Gmsh3D object, slab before piles.
    ''' </summary>
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.addMesh(mesh3d)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).addMesh(mesh3d)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.AddMesh(mesh3d)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).AddMesh(mesh3d)
            Next
        End If
    End Sub

    ''' <summary>
    ''' NodeId and EleId are passed ByRef and each component moves them forward. The slab's nodes
    ''' and elements are therefore numbered first and each pile continues from where the previous
    ''' one stopped, so changing the loop order changes the numbering. The nodes list and geotol are
    ''' shared by all components.
    ''' </summary>
    Friend Sub ConstructModel(ByRef mesh3d As Gmsh3D, ByRef nodes As List(Of FEnode3D), _
                              ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)

        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.ConstructModel(mesh3d, nodes, NodeId, EleId, geotol)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).ConstructModel(mesh3d, nodes, NodeId, EleId, geotol)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.ConstructModel(mesh3d, nodes, NodeId, EleId, geotol)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).ConstructModel(mesh3d, nodes, NodeId, EleId, geotol)
            Next
        End If
    End Sub

    ''' <summary>
    ''' eleid is a shared ByRef counter, so interface elements are numbered slab first, then the
    ''' piles in list order.
    ''' </summary>
    Friend Sub ConstructInterfaces(ByRef System As systematicFEMmodel3D, ByRef eleid As Integer)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.ConstructInterfaces(System, eleid)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).ConstructInterfaces(System, eleid)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.ConstructInterfaces(System, eleid)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).ConstructInterfaces(System, eleid)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each component looks up its own contact with the soil in the whole model, slab first.
    ''' </summary>
    Friend Sub locateSoilInterface(ByRef system As systematicFEMmodel3D)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.locateSoilInterface(system)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).locateSoilInterface(system)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.locateSoilInterface(system)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).locateSoilInterface(system)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only the shell slab gets stage activity here; piles and volume components are not given
    ''' stages by this method.
    ''' </summary>
    Sub defineActivity(ByRef nstages As Integer)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.defineActivity(nstages)
        End If

    End Sub

    ''' <summary>
    ''' Writes the components to one stream, slab first, so the output order follows the pile list.
    ''' </summary>
    Sub record(ByRef outputfile As System.IO.StreamWriter)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.record(outputfile)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).record(outputfile)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.record(outputfile)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).record(outputfile)
            Next
        End If
    End Sub
    ''' <summary>
    ''' stg and disablestruct are passed unchanged to every component of the active representation.
    ''' </summary>
    Sub recordStage(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.recordStage(outputfile, stg, disablestruct)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).recordStage(outputfile, stg, disablestruct)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.recordStage(outputfile, stg, disablestruct)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).recordStage(outputfile, stg, disablestruct)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes interface definitions in the same slab-then-piles order as record.
    ''' </summary>
    Sub recordInterfaces(ByRef outputfile As System.IO.StreamWriter)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.recordInterfaces(outputfile)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).recordInterfaces(outputfile)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.recordInterfaces(outputfile)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).recordInterfaces(outputfile)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The same stresses array and stage are handed to the slab and to every pile.
    ''' </summary>
    Sub Import(ByRef stresses(,) As Double, ByRef stg As Integer)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.Import(stresses, stg)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).Import(stresses, stg)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.Import(stresses, stg)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).Import(stresses, stg)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Stage-only overload, forwarded to components in the same order as the array overload.
    ''' </summary>
    Sub Import(ByRef stg As Integer)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.Import(stg)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).Import(stg)
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.Import(stg)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).Import(stg)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only the shell slab adds to the shell result range; in volume mode this does nothing.
    ''' </summary>
    Sub adjustMinMaxShells(ByVal shellResultsCoordinator As shellResultsCoordinator)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.adjustMinMax(shellResultsCoordinator)
        End If
    End Sub
    ''' <summary>
    ''' Only shell-mode piles add to the beam result range; in volume mode this does nothing.
    ''' </summary>
    Sub adjustMinMaxbeams(ByRef beamResults As EulerBeamResults3D)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).adjustMinMax(beamResults)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Volume components are redrawn through updateGraphics with their own stored color.
    ''' </summary>
    Sub updateGraphics_Pre()
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.updateGraphics_Pre()
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).updateGraphics_Pre()
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.updateGraphics(Me.VolumeSlab.Mycolor)
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).updateGraphics(Me.VolumePiles(i).Mycolor)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws what updateGraphics_Pre prepared, using the matching method for each mode.
    ''' </summary>
    Sub renderGraphics_Pre()
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.renderGraphics_Pre()
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).renderGraphics_Pre()
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.renderGraphics()
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).renderGraphics()
            Next
        End If
    End Sub
    ''' <summary>
    ''' stg and extrudeview reach only the shell slab; piles and volume components are updated
    ''' without arguments.
    ''' </summary>
    Sub updateGraphics_Mesh(ByRef stg As Integer, ByRef extrudeview As Boolean)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.updateGraphics_Mesh(stg, extrudeview)
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).updateGraphics_Mesh()
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.updateGraphics_Mesh()
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).updateGraphics_Mesh()
            Next
        End If
    End Sub
    Sub renderGraphics_Mesh()
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.renderGraphics_Mesh()
            For i = 0 To Me.piles.Count - 1
                Me.piles(i).renderGraphics_Mesh()
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.renderGraphics_Mesh()
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).renderGraphics_Mesh()
            Next
        End If
    End Sub

    ''' <summary>
    ''' In shell mode a component is updated only when isActive is true for the stage. When the
    ''' shared beamFEMresults setting is -1, active piles show only their mesh; otherwise they show
    ''' beam results with the model's deform settings. Volume components always show only their
    ''' mesh.
    ''' </summary>
    Friend Sub updateGraphics_Post(ByRef stg As Integer, ByRef system As systematicFEMmodel3D)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            If (Me.slab.isActive(stg)) Then
                Me.slab.updateGraphics_Post(stg, system.project.FEM3D_modelproperties.extrudeView, systematicFEMmodel3D.SlabFEMresults, _
                                            system.ShellResultsCoordinator, system.ShowDeform, system.DeformScale)
            End If
            For i = 0 To Me.piles.Count - 1
                If (Me.piles(i).isActive(stg)) Then
                    If (systematicFEMmodel3D.beamFEMresults = -1) Then
                        Me.piles(i).updateGraphics_Mesh()
                    Else
                        Me.piles(i).updateGraphics_Post(system.beamResults, systematicFEMmodel3D.beamFEMresults, system.ShowDeform, system.DeformScale)
                    End If
                End If
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.updateGraphics_Mesh()
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).updateGraphics_Mesh()
            Next
        End If

    End Sub

    ''' <summary>
    ''' Uses the same beamFEMresults = -1 test as updateGraphics_Post, so each pile draws the kind
    ''' of graphics that method prepared. Unlike the update method, it does not check isActive.
    ''' </summary>
    Friend Sub renderGraphics_Post(ByRef stg As Integer, ByRef system As systematicFEMmodel3D)
        If (Me.simType = FEfoundation3D.simType_shell_beams) Then
            Me.slab.renderGraphics_Post()
            For i = 0 To Me.piles.Count - 1
                If (systematicFEMmodel3D.beamFEMresults = -1) Then
                    Me.piles(i).renderGraphics_Mesh()
                Else
                    Me.piles(i).renderGraphics_Post()
                End If
            Next
        ElseIf (Me.simType = FEfoundation3D.simType_volumes) Then
            Me.VolumeSlab.renderGraphics_Mesh()
            For i = 0 To Me.VolumePiles.Count - 1
                Me.VolumePiles(i).renderGraphics_Mesh()
            Next
        End If
    End Sub

End Class
End Namespace
