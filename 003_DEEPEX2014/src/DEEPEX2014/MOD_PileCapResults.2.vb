' Turns per-element corner results of a slab quad mesh into averaged nodal values.
' SmoothingStresses sums each quad's corner values of membrane stress, moment and shear into
' per-node lists, divides by how many quads touch each node, and zeroes nodes that inperimeteR
' finds on the perimeter polygon. It then writes the nodal values back into every quad corner.
' inperimeteR relies on distance and on perimeterNodes being an ordered outline.
Namespace DEEPEX2014
Partial Module MOD_PileCapResults

    Partial Public Class PileCapMeshResults



        ''' <summary>
        ''' Node ids are taken as 1-based and no larger than SlabNodes.Count, since every lookup
        ''' uses id - 1 as the list index. After one run, all corners that share a node hold the
        ''' same value. Running it again therefore gives the same result.
        ''' </summary>
        Public Sub SmoothingStresses()
            ' Holds how many quad corners land on each node. A node that no quad references keeps
            ' a count of zero, so its later division is by zero.
            Dim counter(0 To SlabNodes.Count - 1) As Integer

            ' The lists are emptied and refilled with zeros so the accumulation below starts fresh
            ' and each list has one entry per node.
            s11.Clear()
            s22.Clear()
            s12.Clear()

            m11.Clear()
            m22.Clear()
            m12.Clear()

            q1.Clear()
            q2.Clear()

            For i = 0 To SlabNodes.Count - 1
                s11.Add(0)
                s22.Add(0)
                s12.Add(0)

                m11.Add(0)
                m22.Add(0)
                m12.Add(0)

                q1.Add(0)
                q2.Add(0)
            Next

            ' Corner order 0 to 3 matches Nodei, nodej, nodek, nodel. For example, a node shared
            ' by two quads whose S11 corners are 10 and 20 gets the sum 30.
            For i = 0 To SlabQuads.Count - 1

                s11(SlabQuads(i).Nodei.id - 1) += SlabQuads(i).S11g(0)
                s11(SlabQuads(i).nodej.id - 1) += SlabQuads(i).S11g(1)
                s11(SlabQuads(i).nodek.id - 1) += SlabQuads(i).S11g(2)
                s11(SlabQuads(i).nodel.id - 1) += SlabQuads(i).S11g(3)

                s22(SlabQuads(i).Nodei.id - 1) += SlabQuads(i).S22g(0)
                s22(SlabQuads(i).nodej.id - 1) += SlabQuads(i).S22g(1)
                s22(SlabQuads(i).nodek.id - 1) += SlabQuads(i).S22g(2)
                s22(SlabQuads(i).nodel.id - 1) += SlabQuads(i).S22g(3)

                s12(SlabQuads(i).Nodei.id - 1) += SlabQuads(i).S12g(0)
                s12(SlabQuads(i).nodej.id - 1) += SlabQuads(i).S12g(1)
                s12(SlabQuads(i).nodek.id - 1) += SlabQuads(i).S12g(2)
                s12(SlabQuads(i).nodel.id - 1) += SlabQuads(i).S12g(3)

                m11(SlabQuads(i).Nodei.id - 1) += SlabQuads(i).M11g(0)
                m11(SlabQuads(i).nodej.id - 1) += SlabQuads(i).M11g(1)
                m11(SlabQuads(i).nodek.id - 1) += SlabQuads(i).M11g(2)
                m11(SlabQuads(i).nodel.id - 1) += SlabQuads(i).M11g(3)

                m22(SlabQuads(i).Nodei.id - 1) += SlabQuads(i).M22g(0)
                m22(SlabQuads(i).nodej.id - 1) += SlabQuads(i).M22g(1)
                m22(SlabQuads(i).nodek.id - 1) += SlabQuads(i).M22g(2)
                m22(SlabQuads(i).nodel.id - 1) += SlabQuads(i).M22g(3)

                m12(SlabQuads(i).Nodei.id - 1) += SlabQuads(i).M12g(0)
                m12(SlabQuads(i).nodej.id - 1) += SlabQuads(i).M12g(1)
                m12(SlabQuads(i).nodek.id - 1) += SlabQuads(i).M12g(2)
                m12(SlabQuads(i).nodel.id - 1) += SlabQuads(i).M12g(3)

                q1(SlabQuads(i).Nodei.id - 1) += SlabQuads(i).Q1g(0)
                q1(SlabQuads(i).nodej.id - 1) += SlabQuads(i).Q1g(1)
                q1(SlabQuads(i).nodek.id - 1) += SlabQuads(i).Q1g(2)
                q1(SlabQuads(i).nodel.id - 1) += SlabQuads(i).Q1g(3)

                q2(SlabQuads(i).Nodei.id - 1) += SlabQuads(i).Q2g(0)
                q2(SlabQuads(i).nodej.id - 1) += SlabQuads(i).Q2g(1)
                q2(SlabQuads(i).nodek.id - 1) += SlabQuads(i).Q2g(2)
                q2(SlabQuads(i).nodel.id - 1) += SlabQuads(i).Q2g(3)

                ' Each corner adds one to its node's count. In the example, that node's count
                ' becomes 2.
                counter(SlabQuads(i).Nodei.id - 1) += 1
                counter(SlabQuads(i).nodej.id - 1) += 1
                counter(SlabQuads(i).nodek.id - 1) += 1
                counter(SlabQuads(i).nodel.id - 1) += 1

            Next

            ' Averaging must come after all quads are summed. The example node becomes 30 / 2 =
            ' 15.
            For i = 0 To SlabNodes.Count - 1

                s11(i) = s11(i) / counter(i)
                s22(i) = s22(i) / counter(i)
                s12(i) = s12(i) / counter(i)

                m11(i) = m11(i) / counter(i)
                m22(i) = m22(i) / counter(i)
                m12(i) = m12(i) / counter(i)

                q1(i) = q1(i) / counter(i)
                q2(i) = q2(i) / counter(i)

            Next
            ' Perimeter zeroing comes after averaging, so it overrides the averages. It also comes
            ' before the write-back, so quads see zero at those corners.
            For i = 0 To SlabNodes.Count - 1
                If inperimeteR(SlabNodes(i)) Then
                    s11(i) = 0
                    s22(i) = 0
                    s12(i) = 0
                    m11(i) = 0
                    m22(i) = 0
                    m12(i) = 0
                    q1(i) = 0
                    q2(i) = 0
                End If
            Next

            ' Overwrites the original element corner results with the smoothed nodal values. In
            ' the example, both quads now hold 15 at the shared corner.
            For i = 0 To SlabQuads.Count - 1
                SlabQuads(i).S11g(0) = s11(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).S11g(1) = s11(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).S11g(2) = s11(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).S11g(3) = s11(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).S22g(0) = s22(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).S22g(1) = s22(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).S22g(2) = s22(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).S22g(3) = s22(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).S12g(0) = s12(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).S12g(1) = s12(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).S12g(2) = s12(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).S12g(3) = s12(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).M11g(0) = m11(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).M11g(1) = m11(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).M11g(2) = m11(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).M11g(3) = m11(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).M22g(0) = m22(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).M22g(1) = m22(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).M22g(2) = m22(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).M22g(3) = m22(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).M12g(0) = m12(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).M12g(1) = m12(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).M12g(2) = m12(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).M12g(3) = m12(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).Q1g(0) = q1(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).Q1g(1) = q1(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).Q1g(2) = q1(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).Q1g(3) = q1(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).Q2g(0) = q2(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).Q2g(1) = q2(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).Q2g(2) = q2(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).Q2g(3) = q2(SlabQuads(i).nodel.id - 1)
            Next

        End Sub

        ''' <summary>
        ''' A node is on the perimeter when it lies on a segment between consecutive perimeterNodes
        ''' or on the closing segment from the last back to the first. An empty perimeterNodes list
        ''' makes the closing check index -1.
        ''' </summary>
        Public Function inperimeteR(ByVal node As MeshNode)

            For i = 0 To perimeterNodes.Count - 2
                ' A point is on a segment when its distances to both ends add up to the segment
                ' length. For (0,0)-(4,0), the point (1,0) gives 1 + 3 - 4 = 0, which is true. The
                ' point (1,1) gives about 1.414 + 3.162 - 4 = 0.576, which is false. The tolerance
                ' is absolute, in coordinate units.
                If Math.Abs(distance(perimeterNodes(i), node) + distance(node, perimeterNodes(i + 1)) - distance(perimeterNodes(i), perimeterNodes(i + 1))) < 0.000001 Then
                    Return True
                End If
            Next

            ' Closes the polygon. With a single perimeter node this passes only when the node sits
            ' at that same point.
            If Math.Abs(distance(perimeterNodes(perimeterNodes.Count - 1), node) + distance(node, perimeterNodes(0)) - distance(perimeterNodes(perimeterNodes.Count - 1), perimeterNodes(0))) < 0.000001 Then
                Return True
            End If

            Return False

        End Function
        ''' <summary>
        ''' Plane Euclidean distance, using only x and y.
        ''' </summary>
        Public Function distance(ByVal node1 As MeshNode, ByVal node2 As MeshNode)
            Return Math.Sqrt((node1.x - node2.x) ^ 2 + (node1.y - node2.y) ^ 2)
        End Function

    End Class

End Module
End Namespace
