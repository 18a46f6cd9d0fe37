' Turns a pile-cap slab mesh and its analysis results into a renderable solid and wireframe.
' update3d extrudes the flat slab between z = 0 and z = SlabH into a prism, shifting every point
' by (xg, yg, zg). Its colouring comes from a colour-bar texture coordinate chosen by
' systematicFEMmodel3D.SlabFEMresults. It reads the SlabNodes and SlabQuads lists and the per-node
' result arrays with their min/max bounds, and it assumes those arrays are indexed like SlabNodes.
' getDeformScale derives a normalising factor from the displacement bounds only.
Namespace DEEPEX2014
Partial Module MOD_PileCapResults
    Partial Class PileCapMeshResults
        ''' <summary>
        ''' Builds a new graphics object on each call from the current mesh and results, writing all
        ''' N top vertices first and then all N bottom vertices. Every index, colour and texture
        ''' slot depends on that order: node i is vertex i on top and vertex N+i on the bottom.
        ''' </summary>
        Public Function update3d(ByVal SlabH As Double, ByRef wireoffset As Double, ByRef xg As Double, ByRef yg As Double, ByRef zg As Double)
            Dim GO As New GraphicsObjectInt

            ' Sizes follow from 2N vertices and 6 quad faces or 12 edges per element. For example,
            ' N = 4 nodes and 1 quad give 24 coordinates, 16 texcoords, 24 face indices and 24
            ' wire indices.
            ReDim GO.vertices(6 * SlabNodes.Count - 1)
            ReDim GO.Wirevertices(6 * SlabNodes.Count - 1)
            ReDim GO.colors(6 * SlabNodes.Count - 1)
            ReDim GO.texcoords(4 * SlabNodes.Count - 1)
            ReDim GO.Wirecolors(6 * SlabNodes.Count - 1)
            ReDim GO.indices(24 * SlabQuads.Count - 1)
            ReDim GO.Wireindices(24 * SlabQuads.Count - 1)

            Dim nodecount As Integer = 0
            ' Top layer: each node is raised to SlabH and offset by the global origin, with
            ' identical data written to the solid and wire vertex arrays.
            For i As Integer = 0 To SlabNodes.Count - 1

                GO.vertices(nodecount) = SlabNodes(i).x + xg
                GO.vertices(nodecount + 1) = SlabNodes(i).y + yg
                GO.vertices(nodecount + 2) = SlabH + zg

                GO.Wirevertices(nodecount) = SlabNodes(i).x + xg
                GO.Wirevertices(nodecount + 1) = SlabNodes(i).y + yg
                GO.Wirevertices(nodecount + 2) = SlabH + zg

                nodecount = nodecount + 3
            Next
            ' nodecount is not reset here, so the bottom copy of node i starts at coordinate 3N +
            ' 3i, which is vertex N+i.
            For i As Integer = 0 To SlabNodes.Count - 1

                GO.vertices(nodecount) = SlabNodes(i).x + xg
                GO.vertices(nodecount + 1) = SlabNodes(i).y + yg
                GO.vertices(nodecount + 2) = 0.0 + zg

                GO.Wirevertices(nodecount) = SlabNodes(i).x + xg
                GO.Wirevertices(nodecount + 1) = SlabNodes(i).y + yg
                GO.Wirevertices(nodecount + 2) = 0.0 + zg

                nodecount = nodecount + 3
            Next

            ' nodecount now walks the 3-wide colour array and colorcount the 2-wide texcoord
            ' array. Both restart so the per-vertex data lines up with the vertex order above.
            nodecount = 0
            Dim colorcount = 0
            For i As Integer = 0 To SlabNodes.Count - 1 'first half
                Dim c As Color
                Dim texc As Double
                ' Values 1 to 11 select which per-node result array drives the colour bar. Each
                ' array is paired with its own min/max so the position is relative to that
                ' quantity's range.
                If systematicFEMmodel3D.SlabFEMresults = 1 Then
                    c = Coloring.getColor(Dx(i), Dxmin, Dxmax, False)
                    texc = Coloring.getColorBarPosition(Dx(i), Dxmin, Dxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 2 Then
                    c = Coloring.getColor(Dy(i), Dymin, Dymax, False)
                    texc = Coloring.getColorBarPosition(Dy(i), Dymin, Dymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 3 Then
                    ' Dz is the one quantity for which the last argument passed to the Coloring
                    ' helpers is True.
                    c = Coloring.getColor(Dz(i), Dzmin, Dzmax, True)
                    texc = Coloring.getColorBarPosition(Dz(i), Dzmin, Dzmax, True)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 4 Then
                    c = Coloring.getColor(q1(i), q1min, q1max, False)
                    texc = Coloring.getColorBarPosition(q1(i), q1min, q1max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 5 Then
                    c = Coloring.getColor(q2(i), q2min, q2max, False)
                    texc = Coloring.getColorBarPosition(q2(i), q2min, q2max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 6 Then
                    c = Coloring.getColor(m11(i), m11min, m11max, False)
                    texc = Coloring.getColorBarPosition(m11(i), m11min, m11max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 7 Then
                    c = Coloring.getColor(m22(i), m22min, m22max, False)
                    texc = Coloring.getColorBarPosition(m22(i), m22min, m22max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 8 Then
                    c = Coloring.getColor(Reaction(i), Recmin, Recmax, False)
                    texc = Coloring.getColorBarPosition(Reaction(i), Recmin, Recmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 9 Then
                    c = Coloring.getColor(Rx(i), Rxmin, Rxmax, False)
                    texc = Coloring.getColorBarPosition(Rx(i), Rxmin, Rxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 10 Then
                    c = Coloring.getColor(Ry(i), Rymin, Rymax, False)
                    texc = Coloring.getColorBarPosition(Ry(i), Rymin, Rymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 11 Then
                    c = Coloring.getColor(Rz(i), Rzmin, Rzmax, False)
                    texc = Coloring.getColorBarPosition(Rz(i), Rzmin, Rzmax, False)
                Else
                    texc = 0.0
                    c = Color.LightGray
                End If

                ' The vertex colour is plain white, so the rendered shade comes from the texture
                ' coordinate rather than from c.
                GO.colors(nodecount) = 1
                GO.colors(nodecount + 1) = 1
                GO.colors(nodecount + 2) = 1
                ' The position is kept inside 0.01 to 0.99 so sampling stays within the bar: 1.0
                ' becomes 0.99 and -0.2 becomes 0.01. The second coordinate is fixed at 1.0.
                GO.texcoords(colorcount) = Math.Min(Math.Max(texc, 0.01), 0.99)
                GO.texcoords(colorcount + 1) = 1.0
                nodecount = nodecount + 3
                colorcount = colorcount + 2
            Next
            ' The bottom layer repeats the same lookup for node i. That makes vertex N+i match
            ' vertex i, so each side face shows the same value top and bottom.
            For i As Integer = 0 To SlabNodes.Count - 1 'second half
                Dim c As Color
                Dim texc As Double
                If systematicFEMmodel3D.SlabFEMresults = 1 Then
                    c = Coloring.getColor(Dx(i), Dxmin, Dxmax, False)
                    texc = Coloring.getColorBarPosition(Dx(i), Dxmin, Dxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 2 Then
                    c = Coloring.getColor(Dy(i), Dymin, Dymax, False)
                    texc = Coloring.getColorBarPosition(Dy(i), Dymin, Dymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 3 Then
                    c = Coloring.getColor(Dz(i), Dzmin, Dzmax, True)
                    texc = Coloring.getColorBarPosition(Dz(i), Dzmin, Dzmax, True)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 4 Then
                    c = Coloring.getColor(q1(i), q1min, q1max, False)
                    texc = Coloring.getColorBarPosition(q1(i), q1min, q1max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 5 Then
                    c = Coloring.getColor(q2(i), q2min, q2max, False)
                    texc = Coloring.getColorBarPosition(q2(i), q2min, q2max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 6 Then
                    c = Coloring.getColor(m11(i), m11min, m11max, False)
                    texc = Coloring.getColorBarPosition(m11(i), m11min, m11max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 7 Then
                    c = Coloring.getColor(m22(i), m22min, m22max, False)
                    texc = Coloring.getColorBarPosition(m22(i), m22min, m22max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 8 Then
                    c = Coloring.getColor(Reaction(i), Recmin, Recmax, False)
                    texc = Coloring.getColorBarPosition(Reaction(i), Recmin, Recmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 9 Then
                    c = Coloring.getColor(Rx(i), Rxmin, Rxmax, False)
                    texc = Coloring.getColorBarPosition(Rx(i), Rxmin, Rxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 10 Then
                    c = Coloring.getColor(Ry(i), Rymin, Rymax, False)
                    texc = Coloring.getColorBarPosition(Ry(i), Rymin, Rymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 11 Then
                    c = Coloring.getColor(Rz(i), Rzmin, Rzmax, False)
                    texc = Coloring.getColorBarPosition(Rz(i), Rzmin, Rzmax, False)
                Else
                    texc = 0.0
                    c = Color.LightGray
                End If

                GO.colors(nodecount) = 1
                GO.colors(nodecount + 1) = 1
                GO.colors(nodecount + 2) = 1
                GO.texcoords(colorcount) = Math.Min(Math.Max(texc, 0.01), 0.99)
                GO.texcoords(colorcount + 1) = 1.0
                nodecount = nodecount + 3
                colorcount = colorcount + 2
            Next

            'creating element connectivity
            nodecount = 0
            ' Each quad emits six 4-index faces: top, bottom, then four sides. This is 24 indices
            ' per element, matching the ReDim.
            For i As Integer = 0 To SlabQuads.Count - 1
                ' Node ids are treated as 1-based and as equal to each node's position in
                ' SlabNodes plus one. A mismatch would point faces at the wrong vertices or out of
                ' range.
                GO.indices(nodecount) = SlabQuads(i).Nodei.id - 1
                GO.indices(nodecount + 1) = SlabQuads(i).nodej.id - 1
                GO.indices(nodecount + 2) = SlabQuads(i).nodek.id - 1
                GO.indices(nodecount + 3) = SlabQuads(i).nodel.id - 1

                GO.indices(nodecount + 4) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                GO.indices(nodecount + 5) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                GO.indices(nodecount + 6) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                GO.indices(nodecount + 7) = SlabNodes.Count + SlabQuads(i).nodel.id - 1

                ' Each side face takes one top edge and returns along the same edge on the bottom
                ' in reverse. For example i, j, then j+N, i+N, giving a closed loop around the
                ' rectangle.
                GO.indices(nodecount + 8) = SlabQuads(i).Nodei.id - 1
                GO.indices(nodecount + 9) = SlabQuads(i).nodej.id - 1
                GO.indices(nodecount + 10) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                GO.indices(nodecount + 11) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1

                GO.indices(nodecount + 12) = SlabQuads(i).nodej.id - 1
                GO.indices(nodecount + 13) = SlabQuads(i).nodek.id - 1
                GO.indices(nodecount + 14) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                GO.indices(nodecount + 15) = SlabNodes.Count + SlabQuads(i).nodej.id - 1

                GO.indices(nodecount + 16) = SlabQuads(i).nodek.id - 1
                GO.indices(nodecount + 17) = SlabQuads(i).nodel.id - 1
                GO.indices(nodecount + 18) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                GO.indices(nodecount + 19) = SlabNodes.Count + SlabQuads(i).nodek.id - 1

                GO.indices(nodecount + 20) = SlabQuads(i).nodel.id - 1
                GO.indices(nodecount + 21) = SlabQuads(i).Nodei.id - 1
                GO.indices(nodecount + 22) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                GO.indices(nodecount + 23) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                nodecount = nodecount + 24
            Next

            nodecount = 0
            ' The wireframe is drawn as line pairs: four top edges, four bottom edges and four
            ' vertical edges, again 24 indices per quad.
            For i As Integer = 0 To SlabQuads.Count - 1
                GO.Wireindices(nodecount) = SlabQuads(i).Nodei.id - 1
                GO.Wireindices(nodecount + 1) = SlabQuads(i).nodej.id - 1
                GO.Wireindices(nodecount + 2) = SlabQuads(i).nodej.id - 1
                GO.Wireindices(nodecount + 3) = SlabQuads(i).nodek.id - 1
                GO.Wireindices(nodecount + 4) = SlabQuads(i).nodek.id - 1
                GO.Wireindices(nodecount + 5) = SlabQuads(i).nodel.id - 1
                GO.Wireindices(nodecount + 6) = SlabQuads(i).nodel.id - 1
                GO.Wireindices(nodecount + 7) = SlabQuads(i).Nodei.id - 1

                ' Same edge loop as the top, shifted by SlabNodes.Count onto the bottom layer.
                GO.Wireindices(nodecount + 8) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                GO.Wireindices(nodecount + 9) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                GO.Wireindices(nodecount + 10) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                GO.Wireindices(nodecount + 11) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                GO.Wireindices(nodecount + 12) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                GO.Wireindices(nodecount + 13) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                GO.Wireindices(nodecount + 14) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                GO.Wireindices(nodecount + 15) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1

                ' Vertical edges join each top corner to its bottom copy, e.g. i to i+N.
                GO.Wireindices(nodecount + 16) = SlabQuads(i).Nodei.id - 1
                GO.Wireindices(nodecount + 17) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                GO.Wireindices(nodecount + 18) = SlabQuads(i).nodej.id - 1
                GO.Wireindices(nodecount + 19) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                GO.Wireindices(nodecount + 20) = SlabQuads(i).nodek.id - 1
                GO.Wireindices(nodecount + 21) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                GO.Wireindices(nodecount + 22) = SlabQuads(i).nodel.id - 1
                GO.Wireindices(nodecount + 23) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                nodecount = nodecount + 24
            Next

            Return GO
        End Function
        ''' <summary>
        ''' Returns the reciprocal of the largest absolute displacement bound over x, y and z. For
        ''' Dx in -0.004..0.002, Dy in -0.001..0.001 and Dz in -0.01..0, the largest is 0.01, so the
        ''' scale is 100. If every bound is zero, the Double division gives positive infinity.
        ''' </summary>
        Public Function getDeformScale()
            Return 1.0 / Math.Max(
                    Math.Max(
                      Math.Max(Math.Abs(Dxmax), Math.Abs(Dxmin)),
                      Math.Max(Math.Abs(Dymax), Math.Abs(Dymin))
                    ), Math.Max(Math.Abs(Dzmax), Math.Abs(Dzmin))
                  )
        End Function
    End Class
End Module
End Namespace
