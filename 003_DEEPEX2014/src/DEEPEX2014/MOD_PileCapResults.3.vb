' Builds and draws a 3D prism view of the pile-cap slab mesh, with each node's selected result
' value shown as a position along a colour bar texture. draw3d fills one GraphicsObjectInt in a
' fixed order: vertex positions for a top layer at SlabH and a bottom layer at z=0, then vertex
' colours and texture coordinates, then face indices, then edge indices, and finally asks the
' object to draw. The result lists Dx, Dy, Dz, q1, q2, m11, m22, Reaction, Rx, Ry and Rz are read
' by node index, so the one being shown must have at least one entry per item in SlabNodes, in the
' same order. The quantity shown is picked by systematicFEMmodel3D.SlabFEMresults.
Namespace DEEPEX2014
Partial Module MOD_PileCapResults
    Partial Public Class PileCapMeshResults
        '-----------------meshResults------------------------------
        '-----------------------------------------
        Public Sub draw3d(SlabH As Double, ByRef wireoffset As Double)
            ' Every array is sized from the node and quad counts. Vertex arrays hold two layers of
            ' nodes (top and bottom) with three values each, and index arrays hold 24 entries per
            ' quad. For 4 nodes and 1 quad this gives 24 vertex values, 16 texture coordinates and
            ' 24 indices of each kind.
            Dim slabgraphics As New GraphicsObjectInt
            ReDim slabgraphics.vertices(SlabNodes.Count * 6 - 1)
            ReDim slabgraphics.Wirevertices(SlabNodes.Count * 6 - 1)
            ReDim slabgraphics.colors(SlabNodes.Count * 6 - 1)
            ' There are two texture coordinates per vertex and two layers, so 4 per node.
            ReDim slabgraphics.texcoords((SlabNodes.Count) * 4 - 1)
            ReDim slabgraphics.Wirecolors(SlabNodes.Count * 6 - 1)
            ' There are 24 indices per quad: six 4-index faces, namely the top quad, the bottom
            ' quad and four side walls.
            ReDim slabgraphics.indices(SlabQuads.Count * 24 - 1)
            ' There are 24 line indices per quad: 12 two-endpoint segments, made up of four top
            ' edges, four bottom edges and four vertical edges.
            ReDim slabgraphics.Wireindices(SlabQuads.Count * 24 - 1)
            Dim j As Integer = 0
            ' The top layer puts vertices 0..N-1 at height SlabH, in the same order as SlabNodes,
            ' so a node's list position is its vertex number.
            For i As Integer = 0 To SlabNodes.Count - 1
                slabgraphics.vertices(j) = SlabNodes.Item(i).x
                slabgraphics.vertices(j + 1) = SlabNodes.Item(i).y
                slabgraphics.vertices(j + 2) = SlabH
                slabgraphics.Wirevertices(j) = SlabNodes.Item(i).x
                slabgraphics.Wirevertices(j + 1) = SlabNodes.Item(i).y
                slabgraphics.Wirevertices(j + 2) = SlabH
                j += 3
            Next
            ' For the bottom layer, j carries on from 3N, so node i's copy at z=0 becomes vertex
            ' N+i. The index loops below depend on this offset.
            For i As Integer = 0 To SlabNodes.Count - 1
                slabgraphics.vertices(j) = SlabNodes.Item(i).x
                slabgraphics.vertices(j + 1) = SlabNodes.Item(i).y
                slabgraphics.vertices(j + 2) = 0
                slabgraphics.Wirevertices(j) = SlabNodes.Item(i).x
                slabgraphics.Wirevertices(j + 1) = SlabNodes.Item(i).y
                slabgraphics.Wirevertices(j + 2) = 0
                j += 3
            Next
            ' The colour pass restarts j at the first vertex, while k walks the texture-coordinate
            ' array two values per vertex.
            j = 0
            Dim k As Object = 0
            ' For top-layer colours, each node's value becomes a colour-bar position measured
            ' against the min and max fields of the selected quantity, so the shading is relative
            ' across the whole slab.
            For i As Integer = 0 To SlabNodes.Count - 1
                Dim color As System.Drawing.Color
                Dim clrpos As Double
                ' SlabFEMresults picks the quantity: 1 to 3 pick Dx, Dy and Dz (only Dz passes
                ' True as the last argument), 4 and 5 pick q1 and q2, 6 and 7 pick m11 and m22, 8
                ' picks Reaction, and 9 to 11 pick Rx, Ry and Rz.
                If systematicFEMmodel3D.SlabFEMresults = 1 Then
                    color = Coloring.getColor(Dx.Item(i), Dxmin, Dxmax, False)
                    clrpos = Coloring.getColorBarPosition(Dx.Item(i), Dxmin, Dxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 2 Then
                    color = Coloring.getColor(Dy.Item(i), Dymin, Dymax, False)
                    clrpos = Coloring.getColorBarPosition(Dy.Item(i), Dymin, Dymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 3 Then 'z axis
                    color = Coloring.getColor(Dz.Item(i), Dzmin, Dzmax, True)
                    clrpos = Coloring.getColorBarPosition(Dz.Item(i), Dzmin, Dzmax, True)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 4 Then
                    color = Coloring.getColor(q1.Item(i), q1min, q1max, False)
                    clrpos = Coloring.getColorBarPosition(q1.Item(i), q1min, q1max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 5 Then
                    color = Coloring.getColor(q2.Item(i), q2min, q2max, False)
                    clrpos = Coloring.getColorBarPosition(q2.Item(i), q2min, q2max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 6 Then
                    color = Coloring.getColor(m11.Item(i), m11min, m11max, False)
                    clrpos = Coloring.getColorBarPosition(m11.Item(i), m11min, m11max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 7 Then
                    color = Coloring.getColor(m22.Item(i), m22min, m22max, False)
                    clrpos = Coloring.getColorBarPosition(m22.Item(i), m22min, m22max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 8 Then
                    color = Coloring.getColor(Reaction.Item(i), Recmin, Recmax, False)
                    clrpos = Coloring.getColorBarPosition(Reaction.Item(i), Recmin, Recmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 9 Then
                    color = Coloring.getColor(Rx.Item(i), Rxmin, Rxmax, False)
                    clrpos = Coloring.getColorBarPosition(Rx.Item(i), Rxmin, Rxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 10 Then
                    color = Coloring.getColor(Ry.Item(i), Rymin, Rymax, False)
                    clrpos = Coloring.getColorBarPosition(Ry.Item(i), Rymin, Rymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 11 Then
                    color = Coloring.getColor(Rz.Item(i), Rzmin, Rzmax, False)
                    clrpos = Coloring.getColorBarPosition(Rz.Item(i), Rzmin, Rzmax, False)
                Else
                    ' Any other selector value gives position 0, which the clamp below raises to
                    ' 0.01, so every vertex takes its colour from the low end of the bar.
                    clrpos = 0
                    color = Drawing.Color.LightGray
                End If
                ' Vertex colour is always white, so the visible colour comes from the texture
                ' lookup.
                slabgraphics.colors(j) = 1
                slabgraphics.colors(j + 1) = 1
                slabgraphics.colors(j + 2) = 1
                ' The u coordinate is clamped into [0.01, 0.99], so a position of -0.2 becomes
                ' 0.01, 0.5 stays 0.5 and 1.3 becomes 0.99. A value outside the min/max range
                ' therefore never reaches either end of the texture. The v coordinate is fixed at
                ' 1.
                slabgraphics.texcoords(k) = Math.Min(Math.Max(clrpos, 0.01), 0.99)
                slabgraphics.texcoords(k + 1) = 1
                j += 3
                k += 2
            Next
            ' Bottom-layer colours repeat the same lookup, with j and k continuing from where the
            ' top loop stopped. Vertex N+i gets exactly the same texture coordinate as vertex i,
            ' so each vertical edge of a side wall is shaded evenly from top to bottom.
            For i As Integer = 0 To SlabNodes.Count - 1
                Dim color As System.Drawing.Color
                Dim clrpos As Double
                If systematicFEMmodel3D.SlabFEMresults = 1 Then
                    color = Coloring.getColor(Dx.Item(i), Dxmin, Dxmax, False)
                    clrpos = Coloring.getColorBarPosition(Dx.Item(i), Dxmin, Dxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 2 Then
                    color = Coloring.getColor(Dy.Item(i), Dymin, Dymax, False)
                    clrpos = Coloring.getColorBarPosition(Dy.Item(i), Dymin, Dymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 3 Then 'z axis
                    color = Coloring.getColor(Dz.Item(i), Dzmin, Dzmax, True)
                    clrpos = Coloring.getColorBarPosition(Dz.Item(i), Dzmin, Dzmax, True)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 4 Then
                    color = Coloring.getColor(q1.Item(i), q1min, q1max, False)
                    clrpos = Coloring.getColorBarPosition(q1.Item(i), q1min, q1max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 5 Then
                    color = Coloring.getColor(q2.Item(i), q2min, q2max, False)
                    clrpos = Coloring.getColorBarPosition(q2.Item(i), q2min, q2max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 6 Then
                    color = Coloring.getColor(m11.Item(i), m11min, m11max, False)
                    clrpos = Coloring.getColorBarPosition(m11.Item(i), m11min, m11max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 7 Then
                    color = Coloring.getColor(m22.Item(i), m22min, m22max, False)
                    clrpos = Coloring.getColorBarPosition(m22.Item(i), m22min, m22max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 8 Then
                    color = Coloring.getColor(Reaction.Item(i), Recmin, Recmax, False)
                    clrpos = Coloring.getColorBarPosition(Reaction.Item(i), Recmin, Recmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 9 Then
                    color = Coloring.getColor(Rx.Item(i), Rxmin, Rxmax, False)
                    clrpos = Coloring.getColorBarPosition(Rx.Item(i), Rxmin, Rxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 10 Then
                    color = Coloring.getColor(Ry.Item(i), Rymin, Rymax, False)
                    clrpos = Coloring.getColorBarPosition(Ry.Item(i), Rymin, Rymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 11 Then
                    color = Coloring.getColor(Rz.Item(i), Rzmin, Rzmax, False)
                    clrpos = Coloring.getColorBarPosition(Rz.Item(i), Rzmin, Rzmax, False)
                Else
                    clrpos = 0
                    color = Drawing.Color.LightGray
                End If
                slabgraphics.colors(j) = 1
                slabgraphics.colors(j + 1) = 1
                slabgraphics.colors(j + 2) = 1
                slabgraphics.texcoords(k) = Math.Min(Math.Max(clrpos, 0.01), 0.99)
                slabgraphics.texcoords(k + 1) = 1
                j += 3
                k += 2
            Next
            ' In the face indices, node ids are taken as 1-based and must equal position in
            ' SlabNodes plus one. An id outside 1..N would point at the wrong vertex or past the
            ' end of the vertex data.
            j = 0
            For i As Integer = 0 To SlabQuads.Count - 1
                ' The top face uses the quad's own node order i, j, k, l.
                slabgraphics.indices(j) = SlabQuads.Item(i).Nodei.id - 1
                slabgraphics.indices(j + 1) = SlabQuads.Item(i).Nodej.id - 1
                slabgraphics.indices(j + 2) = SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.indices(j + 3) = SlabQuads.Item(i).Nodel.id - 1

                ' The bottom face uses the same order shifted by N onto the bottom layer. For
                ' example, with N=4 and ids 1, 2, 3, 4, the top face is 0, 1, 2, 3 and the bottom
                ' face is 4, 5, 6, 7.
                slabgraphics.indices(j + 4) = SlabNodes.Count + SlabQuads.Item(i).Nodei.id - 1
                slabgraphics.indices(j + 5) = SlabNodes.Count + SlabQuads.Item(i).Nodej.id - 1
                slabgraphics.indices(j + 6) = SlabNodes.Count + SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.indices(j + 7) = SlabNodes.Count + SlabQuads.Item(i).Nodel.id - 1

                ' There are four side walls, one per quad edge, each ordered top-a, top-b,
                ' bottom-b, bottom-a, so the i-j wall in the example is 0, 1, 5, 4. Walls are
                ' written for every quad edge, including edges shared with a neighbouring quad.
                slabgraphics.indices(j + 8) = SlabQuads.Item(i).Nodei.id - 1
                slabgraphics.indices(j + 9) = SlabQuads.Item(i).Nodej.id - 1

                slabgraphics.indices(j + 10) = SlabNodes.Count + SlabQuads.Item(i).Nodej.id - 1
                slabgraphics.indices(j + 11) = SlabNodes.Count + SlabQuads.Item(i).Nodei.id - 1

                slabgraphics.indices(j + 12) = SlabQuads.Item(i).Nodej.id - 1
                slabgraphics.indices(j + 13) = SlabQuads.Item(i).Nodek.id - 1

                slabgraphics.indices(j + 14) = SlabNodes.Count + SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.indices(j + 15) = SlabNodes.Count + SlabQuads.Item(i).Nodej.id - 1

                slabgraphics.indices(j + 16) = SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.indices(j + 17) = SlabQuads.Item(i).Nodel.id - 1

                slabgraphics.indices(j + 18) = SlabNodes.Count + SlabQuads.Item(i).Nodel.id - 1
                slabgraphics.indices(j + 19) = SlabNodes.Count + SlabQuads.Item(i).Nodek.id - 1

                slabgraphics.indices(j + 20) = SlabQuads.Item(i).Nodel.id - 1
                slabgraphics.indices(j + 21) = SlabQuads.Item(i).Nodei.id - 1

                slabgraphics.indices(j + 22) = SlabNodes.Count + SlabQuads.Item(i).Nodei.id - 1
                slabgraphics.indices(j + 23) = SlabNodes.Count + SlabQuads.Item(i).Nodel.id - 1
                j += 24
            Next
            '-------------------
            j = 0
            ' Wire indices are read in pairs, with each pair forming one line segment.
            For i As Integer = 0 To SlabQuads.Count - 1

                ' The top outline runs i-j, j-k, k-l, l-i, which gives 0-1, 1-2, 2-3, 3-0 in the
                ' example.
                slabgraphics.Wireindices(j) = SlabQuads.Item(i).Nodei.id - 1
                slabgraphics.Wireindices(j + 1) = SlabQuads.Item(i).Nodej.id - 1
                slabgraphics.Wireindices(j + 2) = SlabQuads.Item(i).Nodej.id - 1
                slabgraphics.Wireindices(j + 3) = SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.Wireindices(j + 4) = SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.Wireindices(j + 5) = SlabQuads.Item(i).Nodel.id - 1
                slabgraphics.Wireindices(j + 6) = SlabQuads.Item(i).Nodel.id - 1
                slabgraphics.Wireindices(j + 7) = SlabQuads.Item(i).Nodei.id - 1

                ' The bottom outline is the same loop offset by N, giving 4-5, 5-6, 6-7, 7-4 in
                ' the example.
                slabgraphics.Wireindices(j + 8) = SlabNodes.Count + SlabQuads.Item(i).Nodei.id - 1
                slabgraphics.Wireindices(j + 9) = SlabNodes.Count + SlabQuads.Item(i).Nodej.id - 1
                slabgraphics.Wireindices(j + 10) = SlabNodes.Count + SlabQuads.Item(i).Nodej.id - 1
                slabgraphics.Wireindices(j + 11) = SlabNodes.Count + SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.Wireindices(j + 12) = SlabNodes.Count + SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.Wireindices(j + 13) = SlabNodes.Count + SlabQuads.Item(i).Nodel.id - 1
                slabgraphics.Wireindices(j + 14) = SlabNodes.Count + SlabQuads.Item(i).Nodel.id - 1
                slabgraphics.Wireindices(j + 15) = SlabNodes.Count + SlabQuads.Item(i).Nodei.id - 1

                ' Vertical edges join each top vertex to its bottom copy, giving 0-4, 1-5, 2-6,
                ' 3-7 in the example.
                slabgraphics.Wireindices(j + 16) = SlabQuads.Item(i).Nodei.id - 1
                slabgraphics.Wireindices(j + 17) = SlabNodes.Count + SlabQuads.Item(i).Nodei.id - 1

                slabgraphics.Wireindices(j + 18) = SlabQuads.Item(i).Nodej.id - 1
                slabgraphics.Wireindices(j + 19) = SlabNodes.Count + SlabQuads.Item(i).Nodej.id - 1

                slabgraphics.Wireindices(j + 20) = SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.Wireindices(j + 21) = SlabNodes.Count + SlabQuads.Item(i).Nodek.id - 1
                slabgraphics.Wireindices(j + 22) = SlabQuads.Item(i).Nodel.id - 1
                slabgraphics.Wireindices(j + 23) = SlabNodes.Count + SlabQuads.Item(i).Nodel.id - 1
                j += 24
            Next
            ' The wireframe is drawn before the textured surface. Both draws read the arrays
            ' filled above, so every fill must be finished before these calls.
            slabgraphics.drawWire()
            slabgraphics.drawGraphicsTexture(1)
        End Sub
    End Class

End Module
End Namespace
