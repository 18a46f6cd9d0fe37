' Places a horizontal point load on a tunnel lining and writes it for each stage as a nodal load
' line. AdjustOnLining first moves the load's x onto the lining polyline, using
' SegmentsIntersecting and cross2D. AddinMesh then registers that point in the mesh, and addNodes
' must link the resulting FE node before record writes anything. Stage activity and force come
' from parallel arrays indexed by stage number.
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Public Class tunnelLoadFE


    ''' <summary>
    ''' One flag per stage; record indexes this and Fx with the same stage number, so both arrays
    ''' need an entry for every stage passed in.
    ''' </summary>
    Public stg_activity As Boolean()

    Public Fx() As Double '1*active_phases.count '1 because it is like uniformy distributed load 
    Public x, y As Double
    Public isleft As Boolean
    Public node1 As FENode

    Public Sub New(ByRef xl As Double, ByRef yl As Double, ByRef isleft As Boolean, ByRef Fx() As Double, ByRef active() As Boolean)
        stg_activity = active
        Me.Fx = Fx
        x = xl
        y = yl
        Me.isleft = isleft

    End Sub

    ''' <summary>
    ''' Casts a horizontal probe at height y across the lining's x-range, widened by 10 on each
    ''' side, and tests it against each consecutive pair of offset lining points. For every proper
    ''' crossing, a left load keeps the smallest x seen and a right load the largest, so x never
    ''' moves inward from its start; e.g. x=5 with crossings at 2 and 8 gives 2 when left and 8
    ''' otherwise.
    ''' </summary>
    Public Sub AdjustOnLining(ByRef N As List(Of MeshNode), ByRef xo As Double, ByRef yo As Double)
        Dim ymin As Double = 1.0E+06
        Dim ymax As Double = -1.0E+06
        For i = 0 To N.Count - 1
            ymin = Math.Min(ymin, N(i).x + xo)
            ymax = Math.Max(ymax, N(i).x + xo)
        Next
        ymin -= 10
        ymax += 10


        For i = 0 To N.Count - 2
            Dim f = SegmentsIntersecting(New MeshSegment(New MeshNode(0, N(i).x + xo, N(i).y + yo, 0), New MeshNode(0, N(i + 1).x + xo, N(i + 1).y + yo, 0)), New MeshSegment(New MeshNode(0, ymin, y, 0), New MeshNode(0, ymax, y, 0)))
            ' Only code 3 carries coordinates; a probe passing exactly through a lining vertex
            ' rounds to a touching code and is skipped for that segment.
            If f(0) = 3 Then
                If isleft Then
                    x = Math.Min(x, f(1))
                Else
                    x = Math.Max(x, f(1))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Solves p0 + t·s1 = p2 + u·s2 with 2D cross products, where aa is t and bb is u. Result
    ''' codes: 0 disjoint, parallel or identical, 1 collinear, 2 touching at ends with extra entries
    ''' telling which ends, 3 followed by the rounded crossing point. E.g. (0,0)-(2,0) against
    ''' (1,-1)-(1,1): a=4, a1=a2=2, aa=bb=0.5, giving {3, 1, 0}.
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
        If Math.Abs(a) <= tolerance And Math.Abs(a1) <= tolerance Then
            Return {1} 'colinear
        ElseIf Math.Abs(a) <= tolerance And a1 <> 0 Then
            Return New Integer() {0} 'parallel
        End If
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

    Friend Sub addNodes(ByRef node1 As FENode)
        Me.node1 = node1
    End Sub

    Friend Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensity As Double)
        Dim prop As Double = mesh.CheckIfExistingElseNewPoint(Me.x, Me.y, meshdensity, True) 'Save the node
        mesh.addSoleNode(prop) 'Save the node in the list of special nodes so that the main axis is meshed also with symmetry.
    End Sub

    Public Sub record(outputFile, stg)
        If stg_activity(stg) Then
            If Not IsNothing(Me.node1) Then
                ' Nodes with three degrees of freedom get a trailing zero third component; any
                ' other count writes nothing.
                If node1.ndofs = 2 Then
                    outputFile.WriteLine("pointload " & node1.id & " " & Me.Fx(stg) & " 0 ")
                ElseIf node1.ndofs = 3 Then
                    outputFile.WriteLine("pointload " & node1.id & " " & Me.Fx(stg) & " 0  0 ")
                End If
            End If
        End If
    End Sub

End Class
End Namespace
