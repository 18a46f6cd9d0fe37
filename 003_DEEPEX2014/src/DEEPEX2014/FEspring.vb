' Defines spring supports for a finite-element model that is written out as text commands.
' FEspring is a single-node spring tied to a wall. createMeshRefinement copies the wall's mesh
' density, which AddinMesh then uses. CheckForNodesAboveSoil flags points above the soil surface,
' and AddinMesh skips flagged points. FindAddNodes must set Nodei before record writes it.
' FEspring2DOF and FEspring3DOF join two existing nodes and only write their definition or
' deactivation lines.
Namespace DEEPEX2014
Class FEspring
    Inherits FE_Support


    Public xo, yo As Double
    Public wallindex As Integer
    Public Nodei As FENode
    Public Kx As Double
    Public Kry As Double
    Public Kz As Double
    Public eleid As Double
    Public meshDensitywall As Double
    ''' <summary>
    ''' This is set only by CheckForNodesAboveSoil. Once it is true, AddinMesh adds no mesh point,
    ''' because the wall already received the point as a complementary node.
    ''' </summary>
    Public pointabovewall As Boolean = False
    Public Angle As Double
    Public Sub New(xo, yo, wallindex, kx, kry, kz, angle)
        Me.Kx = kx
        Me.Kry = kry
        Me.Kz = kz
        Me.wallindex = wallindex
        Me.xo = xo
        Me.yo = yo
        Me.Angle = angle
    End Sub

    Overrides Function getwallindex1()
        Return wallindex
    End Function
    Overrides Function getxo()
        Return xo

    End Function
    Overrides Function getyo()
        Return yo

    End Function
    Overrides Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        ' A wallindex of -1 or less means the spring is on no wall, so nothing is meshed.
        If (wallindex > -1 And pointabovewall = False) Then
            ' For wall type 0, the segments are split around the new or reused point. For type 1,
            ' the point is registered as a sole node. Any other type adds nothing.
            If (getWalltype(wallindex, walls, gravitywalls) = 0) Then 'soil wall
                Dim nsub1 As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensitywall, True)
                mesh.AdjustSegmentsDuetoSoleNode(nsub1)
            ElseIf (getWalltype(wallindex, walls, gravitywalls) = 1) Then  'structural wall
                Dim nsub1 As Integer = mesh.CheckIfExistingElseNewPoint(xo, yo, meshDensitywall, True)
                mesh.addSoleNode(nsub1)
            End If
        End If
    End Sub
    Overrides Sub createMeshRefinement(Nsegments As Integer, walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
        If wallindex > -1 Then
            meshDensitywall = getWall(wallindex, walls, gravitywalls).meshdensity
        End If

    End Sub
    Overrides Sub CheckForNodesAboveSoil(walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), surface As FEsurfaces)
        Dim isabove As Boolean = surface.isabove(xo, yo, 2)
        If isabove = True Then
            pointabovewall = True
            ' getWall is called here without checking wallindex, unlike createMeshRefinement.
            getWall(wallindex, walls, gravitywalls).AddComplementaryNodes(xo, yo, True)
        End If

    End Sub
    Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))
        Nodei = getWall(wallindex, walls, gravitywalls).getWallNode(xo, yo)

    End Sub
    ''' <summary>
    ''' The eleid parameter is a shared counter passed by reference. The spring keeps the current
    ''' value and advances the counter for the next element. For example, a counter of 10 leaves
    ''' this spring with 10 and the counter at 11.
    ''' </summary>
    Overrides Sub CreateElements(ByRef eleid As Integer)
        Me.eleid = eleid
        eleid = eleid + 1

    End Sub
    Overrides Sub record(outputFile As System.IO.StreamWriter)

        ' The fields are written in the order Kx, Kz, Kry, followed by three literal zeros. Nodei
        ' must already be resolved by FindAddNodes.
        outputFile.WriteLine("ElastoplasticSpring2D " & Nodei.id & " " & Kx & " " & Kz & " " & Kry & " 0 0 0")

    End Sub
    Overrides Sub deactivateElements(outputfile As System.IO.StreamWriter)

        outputfile.WriteLine("EleDeactivate " & eleid)

    End Sub
    Overrides Sub recordStage(outputFile As System.IO.StreamWriter, stg As Integer)

        ' The inherited active flag decides whether this stage writes a deactivation line or
        ' delegates to activateElements.
        If active = False Then
            deactivateElements(outputFile)
        Else : activateElements(outputFile, stg)
        End If

    End Sub
    Overrides Sub import(ByRef stg As Integer, ByRef support As MOD_Supports.Support, ByRef sr As System.IO.StreamReader)
        Dim s() As String = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        ' The second whitespace-separated token is negated, multiplied by support.S and divided by
        ' the cosine of the converted angle. For example, a token of 100 with S = 2 and a cosine
        ' of 0.5 gives -400. FxST gets the same value.
        support.Fx(stg) = -CDbl(s(1)) * support.S / Math.Cos(RAD(support.Angle))
        support.FxST(stg) = -CDbl(s(1)) * support.S / Math.Cos(RAD(support.Angle))
    End Sub

End Class

Public Class FEspring2DOF
    Public id As Integer
    Public nodeA As Integer
    Public nodeB As Integer
    Public Kx As Double
    Public Ky As Double
    Public theta As Double
    Public istieback As Boolean = False 'day la tie backs
    Sub New(id, nodeA, nodeB, Kx, Ky)

        Me.id = id * 1
        Me.Kx = Kx
        Me.Ky = Ky
        Me.nodeA = nodeA
        Me.nodeB = nodeB

    End Sub
    Sub record(ByRef outputfile As Object)

        ' Only nodeA, nodeB, Kx and Ky are written, so theta and istieback do not affect the
        ' output.
        outputfile.WriteLine("NodeToNodeSpring  " & nodeA & " " & nodeB & " " & Kx & " " & Ky)

    End Sub
    Sub deactivate(ByRef outputfile As Object)

        outputfile.WriteLine("EleDeactivate " & id)

    End Sub

End Class

Public Class FEspring3DOF
    Public id As Integer
    Public nodeA As Integer
    Public nodeB As Integer
    Public Kx As Double
    Public Krz As Double
    Public Ky As Double
    Public istieback As Boolean = False 'day la tie backs
    Sub New(id, nodeA, nodeB, Kx, Ky, Krz)

        Me.id = id * 1
        Me.Kx = Kx
        Me.Ky = Ky
        Me.Krz = Krz
        Me.nodeA = nodeA
        Me.nodeB = nodeB

    End Sub
    Sub record(ByRef outputfile As Object)

        ' The stiffnesses are written in the order Kx, Ky, Krz. The deactivation line reuses id,
        ' so that id must match the element numbering in the output.
        outputfile.WriteLine("NodeToNodeSpringRot  " & nodeA & " " & nodeB & " " & Kx & " " & Ky & " " & Krz)

    End Sub
    Sub deactivate(ByRef outputfile As Object)

        outputfile.WriteLine("EleDeactivate " & id)

    End Sub

End Class

End Namespace
