' Models a pair of vertical train loads on a tunnel lining, one per rail point, and writes them
' for each stage as downward nodal loads. AdjustOnLining drops each rail point onto the lining
' using SegmentsIntersecting and cross2D. AddinMesh registers both points in the mesh, and
' addNodes links the two FE nodes that record then loads with the same stage force. Each node is
' checked separately, so a missing node only suppresses its own line.
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Public Class tunnelTrainFE


    Public stg_activity As Boolean()

    Public Fz() As Double '1*active_phases.count '1 because it is like uniformy distributed load 

    ''' <summary>
    ''' Index 0 and 1 hold the two rail points; AdjustOnLining changes only the y values.
    ''' </summary>
    Public xr(1), yr(1) As Double

    Public node1, node2 As FENode
    Public hasFiller As Boolean


    Public Sub New(ByRef xr1 As Double, ByRef yr1 As Double, ByRef xr2 As Double, ByRef yr2 As Double, ByRef Fz() As Double, ByRef active() As Boolean)
        stg_activity = active
        Me.Fz = Fz
        xr(0) = xr1
        xr(1) = xr2
        yr(0) = yr1
        yr(1) = yr2
    End Sub

    ''' <summary>
    ''' Builds two vertical probes at xr(0) and xr(1), spanning the lining's y-range plus 10 at both
    ''' ends, and intersects each with every consecutive pair of offset lining points. Each rail y
    ''' keeps the lowest proper crossing that lies below its start; e.g. yr(0)=0 with crossings at
    ''' -3 and 4 becomes -3.
    ''' </summary>
    Public Sub AdjustOnLining(ByRef N As List(Of MeshNode), ByRef xo As Double, ByRef yo As Double)
        Dim ymin As Double = 1.0E+06
        Dim ymax As Double = -1.0E+06
        For i = 0 To N.Count - 1
            ymin = Math.Min(ymin, N(i).y + yo)
            ymax = Math.Max(ymax, N(i).y + yo)
        Next
        ymin -= 10
        ymax += 10


        For i = 0 To N.Count - 2
            Dim f = SegmentsIntersecting(New MeshSegment(New MeshNode(0, N(i).x + xo, N(i).y + yo, 0), New MeshNode(0, N(i + 1).x + xo, N(i + 1).y + yo, 0)), New MeshSegment(New MeshNode(0, xr(0), ymin, 0), New MeshNode(0, xr(0), ymax, 0)))
            If f(0) = 3 Then
                ' f(2) is the y of the crossing; touching or collinear results carry no
                ' coordinates and are ignored.
                yr(0) = Math.Min(yr(0), f(2))
            End If

            f = SegmentsIntersecting(New MeshSegment(New MeshNode(0, N(i).x + xo, N(i).y + yo, 0), New MeshNode(0, N(i + 1).x + xo, N(i + 1).y + yo, 0)), New MeshSegment(New MeshNode(0, xr(1), ymin, 0), New MeshNode(0, xr(1), ymax, 0)))
            If f(0) = 3 Then
                yr(1) = Math.Min(yr(1), f(2))
            End If

        Next
    End Sub

    ''' <summary>
    ''' aa is the parameter along seg1 and bb along seg2, each within [0,1] for a hit. Identical
    ''' segments in either direction return 0 before any ratio is used, and a near-zero a returns
    ''' before the division.
    ''' </summary>
    Public Function SegmentsIntersecting(ByVal seg1 As MeshSegment, ByVal seg2 As MeshSegment)
        Dim tolerance = 0.0000001
        Dim p0_x As Double = seg1.n1.x
        Dim p0_y As Double = seg1.n1.y
        Dim p1_x As Double = seg1.n2.x
        Dim p1_y As Double = seg1.n2.y
        Dim p2_x As Double = seg2.n1.x
        Dim p2_y As Double = seg2.n1.y
        Dim p3_x As Double = seg2.n2.x
        Dim p3_y As Double = seg2.n2.y
        Dim s1_x As Double = p1_x - p0_x
        Dim s1_y As Double = p1_y - p0_y
        Dim s2_x As Double = p3_x - p2_x
        Dim s2_y As Double = p3_y - p2_y
        Dim c1 As New MeshNode(0, s1_x, s1_y, 0)
        Dim c2 As New MeshNode(0, s2_x, s2_y, 0)
        Dim c2p0 As New MeshNode(0, p2_x - p0_x, p2_y - p0_y, 0)
        'Area of each triangle is (1/2) cross product of the two sides. But we don't need the 1/2 for this since we are taking ratios.
        Dim a As Double = cross2D(c1, c2)
        Dim a1 As Double = cross2D(c2p0, c1)
        Dim a2 As Double = cross2D(c2p0, c2)
        If p0_x = p3_x And p0_y = p3_y And p1_x = p2_x And p1_y = p2_y Then
            Return {0}
        End If
        If p0_x = p2_x And p0_y = p2_y And p1_x = p3_x And p1_y = p3_y Then
            Return {0}
        End If
        ' With a within tolerance, a small a1 means the lines coincide and any other a1 means they
        ' are parallel.
        If Math.Abs(a) <= tolerance And Math.Abs(a1) <= tolerance Then
            Return {1} 'colinear
        ElseIf Math.Abs(a) <= tolerance And a1 <> 0 Then
            Return New Integer() {0} 'parallel
        End If
        ' Rounding to 8 places lets values within that precision count as exactly 0 or 1, which
        ' turns hits near an end into touching codes.
        Dim aa As Double = Math.Round(a2 / a, 8)
        Dim bb As Double = Math.Round(a1 / a, 8)

        If (aa = 1 Or aa = 0) And (bb = 1 Or bb = 0) Then
            Return New Integer() {2} 'touching
        ElseIf aa = 1 And (bb > 0 And bb < 1) Then
            Return New Integer() {2, 2, 2} 'overlapping grazing
        ElseIf aa = 0 And (bb > 0 And bb < 1) Then
            Return New Integer() {2, 2, 1} 'overlapping grazing
        ElseIf bb = 1 And (aa > 0 And aa < 1) Then
            Return New Integer() {2, 1, 2} 'overlapping grazing
        ElseIf bb = 0 And (aa > 0 And aa < 1) Then
            Return New Integer() {2, 1, 1} 'overlapping grazing
        Else
            If a <> 0 And (aa >= 0 And aa <= 1) And (bb >= 0 And bb <= 1) Then
                Return {3, Math.Round(p0_x + aa * s1_x, 8), Math.Round(p0_y + aa * s1_y, 8)}  'intersecting
            Else
                Return New Integer() {0} 'Disjoint
            End If
        End If
    End Function

    Public Function cross2D(ByVal u, ByVal v)
        Return u.x * v.y - u.y * v.x
    End Function

    Friend Sub addNodes(ByRef node1 As FENode, ByRef node2 As FENode)
        Me.node1 = node1
        Me.node2 = node2
    End Sub

    Friend Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensity As Double)
        Dim prop As Double = mesh.CheckIfExistingElseNewPoint(Me.xr(0), Me.yr(0), meshdensity, True) 'Save the node
        mesh.addSoleNode(prop) 'Save the node in the list of special nodes so that the main axis is meshed also with symmetry.
        Dim prop2 As Double = mesh.CheckIfExistingElseNewPoint(Me.xr(1), Me.yr(1), meshdensity, True) 'Save the node
        mesh.addSoleNode(prop2) 'Save the node in the list of special nodes so that the main axis is meshed also with symmetry.
    End Sub


    ''' <summary>
    ''' Fz is negated so a positive stage value acts downward; 2-dof nodes get x and y components,
    ''' and 3-dof nodes get an added trailing zero.
    ''' </summary>
    Public Sub record(outputFile, stg)
        If stg_activity(stg) Then
            If Not IsNothing(Me.node1) Then
                If node1.ndofs = 2 Then
                    outputFile.WriteLine("pointload " & node1.id & " 0 " & -Me.Fz(stg))
                ElseIf node1.ndofs = 3 Then
                    outputFile.WriteLine("pointload " & node1.id & " 0 " & -Me.Fz(stg) & " 0 ")
                End If
            End If
            If Not IsNothing(Me.node2) Then
                If node2.ndofs = 2 Then
                    outputFile.WriteLine("pointload " & node2.id & " 0 " & -Me.Fz(stg))
                ElseIf node2.ndofs = 3 Then
                    outputFile.WriteLine("pointload " & node2.id & " 0 " & -Me.Fz(stg) & " 0 ")
                End If
            End If
        End If

    End Sub

End Class
End Namespace
