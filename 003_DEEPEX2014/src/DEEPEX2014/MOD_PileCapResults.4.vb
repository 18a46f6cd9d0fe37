' Builds and draws a 3D view of the deformed slab as a solid plate with a wire outline. Each slab
' node is placed twice, once on a top layer at height SlabH and once on a bottom layer at zero,
' and both copies move by the same scaled displacement. Each vertex gets a one-dimensional texture
' coordinate taken from the result type chosen by SlabFEMresults. Each slab quad is then turned
' into six four-index faces and twelve line segments that point into the two layers. Vertices,
' texture coordinates and both index arrays must all be filled before drawWire and
' drawGraphicsTexture are called, because those calls consume the finished arrays.
Imports Clipper2Lib
Imports System.Text.Json

Namespace DEEPEX2014
Partial Module MOD_PileCapResults
    Partial Public Class PileCapMeshResults

        ''' <summary>
        ''' SlabH is the height of the top layer, and scale multiplies every displacement component,
        ''' so a scale of 0 draws the slab undeformed. Results are read per node from arrays such as
        ''' Dx and q1, indexed in the same order as SlabNodes.
        ''' </summary>
        Public Sub draw3dDeform(SlabH As Double, ByRef wireoffset As Double, ByRef scale As Double)

            ' A new mesh object is built on every call, so no vertex or index data carries over
            ' from an earlier drawing.
            Dim myDeformMesh As New GraphicsObjectInt

            ' Holds 6N doubles for N nodes: two layers of N vertices with x, y and z each. For
            ' example, N = 100 gives 600 entries, indices 0 to 599.
            ReDim myDeformMesh.vertices(0 To 3 * SlabNodes.Count + 3 * SlabNodes.Count - 1)
            ReDim myDeformMesh.Wirevertices(0 To 3 * SlabNodes.Count + 3 * SlabNodes.Count - 1)
            ReDim myDeformMesh.colors(0 To 3 * SlabNodes.Count + 3 * SlabNodes.Count - 1)
            ' Holds two coordinates per vertex over both layers, so 4N entries in total.
            ReDim myDeformMesh.texcoords(0 To 2 * SlabNodes.Count + 2 * SlabNodes.Count - 1)
            ReDim myDeformMesh.Wirecolors(0 To 3 * SlabNodes.Count + 3 * SlabNodes.Count - 1)
            ' Holds 24 indices per quad: 8 for the top and bottom faces and 16 for the four side
            ' faces. For example, 50 quads give 1200 entries.
            ReDim myDeformMesh.indices(0 To SlabQuads.Count * 6 * 4 - 1)
            ReDim myDeformMesh.Wireindices(0 To SlabQuads.Count * 6 * 4 - 1)
            Dim counter As Integer = 0
            ' Top layer: node i goes to offset 3i. The wire copy gets the same position so the
            ' outline sits exactly on the filled surface.
            For i As Integer = 0 To SlabNodes.Count - 1
                myDeformMesh.vertices(counter) = SlabNodes(i).x + scale * Dx(i)
                myDeformMesh.vertices(counter + 1) = SlabNodes(i).y + scale * Dy(i)
                ' For example, SlabH = 1.5, scale = 100 and Dz = -0.002 give z = 1.5 - 0.2 = 1.3.
                myDeformMesh.vertices(counter + 2) = SlabH + scale * Dz(i)

                myDeformMesh.Wirevertices(counter) = SlabNodes(i).x + scale * Dx(i)
                myDeformMesh.Wirevertices(counter + 1) = SlabNodes(i).y + scale * Dy(i)
                myDeformMesh.Wirevertices(counter + 2) = SlabH + scale * Dz(i)
                counter = counter + 3
            Next

            ' The bottom layer continues from counter = 3N, so node i of this layer sits at vertex
            ' N + i. The index loops below rely on this position.
            For i As Integer = 0 To SlabNodes.Count - 1
                myDeformMesh.vertices(counter) = SlabNodes(i).x + scale * Dx(i)
                myDeformMesh.vertices(counter + 1) = SlabNodes(i).y + scale * Dy(i)
                ' The bottom layer starts at zero and takes the same scaled Dz as the top layer.
                ' The drawn plate therefore keeps a constant thickness of SlabH wherever it bends.
                myDeformMesh.vertices(counter + 2) = 0 + scale * Dz(i)

                myDeformMesh.Wirevertices(counter) = SlabNodes(i).x + scale * Dx(i)
                myDeformMesh.Wirevertices(counter + 1) = SlabNodes(i).y + scale * Dy(i)
                myDeformMesh.Wirevertices(counter + 2) = 0 + scale * Dz(i)
                counter = counter + 3
            Next
            ' The colour offset restarts at 0 while texcoordposition keeps its own count. Both
            ' then move through the vertices in the same order as the position arrays.
            counter = 0
            Dim colorPostition As Double
            Dim color As Drawing.Color

            Dim texcoordposition As Integer = 0
            ' Top-layer texture coordinates are filled here. The matching bottom-layer loop below
            ' uses the same branches and the same node value, so both copies of a node get the
            ' same colour position.
            For i As Integer = 0 To SlabNodes.Count - 1
                ' SlabFEMresults picks which result array, and which min and max pair, sets the
                ' colour bar position. It is checked in order from 1 to 11.
                If SlabFEMresults = 1 Then
                    color = Coloring.getColor(Dx(i), Dxmin, Dxmax, False)
                    colorPostition = Coloring.getColorBarPosition(Dx(i), Dxmin, Dxmax, False)
                ElseIf SlabFEMresults = 2 Then
                    color = Coloring.getColor(Dy(i), Dymin, Dymax, False)
                    colorPostition = Coloring.getColorBarPosition(Dy(i), Dymin, Dymax, False)
                ElseIf SlabFEMresults = 3 Then
                    ' Dz is the only result that passes True as the last argument to both Coloring
                    ' calls.
                    color = Coloring.getColor(Dz(i), Dzmin, Dzmax, True)
                    colorPostition = Coloring.getColorBarPosition(Dz(i), Dzmin, Dzmax, True)
                ElseIf SlabFEMresults = 4 Then
                    color = Coloring.getColor(q1(i), q1min, q1max, False)
                    colorPostition = Coloring.getColorBarPosition(q1(i), q1min, q1max, False)
                ElseIf SlabFEMresults = 5 Then
                    color = Coloring.getColor(q2(i), q2min, q2max, False)
                    colorPostition = Coloring.getColorBarPosition(q2(i), q2min, q2max, False)
                ElseIf SlabFEMresults = 6 Then
                    color = Coloring.getColor(m11(i), m11min, m11max, False)
                    colorPostition = Coloring.getColorBarPosition(m11(i), m11min, m11max, False)
                ElseIf SlabFEMresults = 7 Then
                    color = Coloring.getColor(m22(i), m22min, m22max, False)
                    colorPostition = Coloring.getColorBarPosition(m22(i), m22min, m22max, False)
                ElseIf SlabFEMresults = 8 Then
                    color = Coloring.getColor(Reaction(i), Recmin, Recmax, False)
                    colorPostition = Coloring.getColorBarPosition(Reaction(i), Recmin, Recmax, False)
                ElseIf SlabFEMresults = 9 Then
                    color = Coloring.getColor(Rx(i), Rxmin, Rxmax, False)
                    colorPostition = Coloring.getColorBarPosition(Rx(i), Rxmin, Rxmax, False)
                ElseIf SlabFEMresults = 10 Then
                    color = Coloring.getColor(Ry(i), Rymin, Rymax, False)
                    colorPostition = Coloring.getColorBarPosition(Ry(i), Rymin, Rymax, False)
                ElseIf SlabFEMresults = 11 Then
                    color = Coloring.getColor(Rz(i), Rzmin, Rzmax, False)
                    colorPostition = Coloring.getColorBarPosition(Rz(i), Rzmin, Rzmax, False)
                Else
                    ' Any SlabFEMresults value outside 1 to 11 gives position 0, which the clamp
                    ' below raises to 0.01.
                    colorPostition = 0
                    color = System.Drawing.Color.LightGray
                End If


                ' Every vertex colour is set to 1, 1, 1 whatever result is chosen. The result
                ' shows only through the texture coordinate set next.
                myDeformMesh.colors(counter) = 1
                myDeformMesh.colors(counter + 1) = 1
                myDeformMesh.colors(counter + 2) = 1

                ' The position is clamped to the range 0.01 to 0.99, which keeps the sample away
                ' from the texture's exact edges. For example, 1.0 becomes 0.99 and -0.2 becomes
                ' 0.01.
                myDeformMesh.texcoords(texcoordposition) = Math.Min(Math.Max(colorPostition, 0.01), 0.99)
                ' The second coordinate is fixed at 1, so only the first coordinate changes from
                ' vertex to vertex.
                myDeformMesh.texcoords(texcoordposition + 1) = 1
                counter = counter + 3
                texcoordposition += 2
            Next

            ' Bottom-layer texture coordinates are filled here. texcoordposition already stands at
            ' 2N, so these entries line up with vertices N to 2N - 1.
            For i As Integer = 0 To SlabNodes.Count - 1
                If SlabFEMresults = 1 Then
                    color = Coloring.getColor(Dx(i), Dxmin, Dxmax, False)
                    colorPostition = Coloring.getColorBarPosition(Dx(i), Dxmin, Dxmax, False)
                ElseIf SlabFEMresults = 2 Then
                    color = Coloring.getColor(Dy(i), Dymin, Dymax, False)
                    colorPostition = Coloring.getColorBarPosition(Dy(i), Dymin, Dymax, False)
                ElseIf SlabFEMresults = 3 Then
                    color = Coloring.getColor(Dz(i), Dzmin, Dzmax, True)
                    colorPostition = Coloring.getColorBarPosition(Dz(i), Dzmin, Dzmax, True)
                ElseIf SlabFEMresults = 4 Then
                    color = Coloring.getColor(q1(i), q1min, q1max, False)
                    colorPostition = Coloring.getColorBarPosition(q1(i), q1min, q1max, False)
                ElseIf SlabFEMresults = 5 Then
                    color = Coloring.getColor(q2(i), q2min, q2max, False)
                    colorPostition = Coloring.getColorBarPosition(q2(i), q2min, q2max, False)
                ElseIf SlabFEMresults = 6 Then
                    color = Coloring.getColor(m11(i), m11min, m11max, False)
                    colorPostition = Coloring.getColorBarPosition(m11(i), m11min, m11max, False)
                ElseIf SlabFEMresults = 7 Then
                    color = Coloring.getColor(m22(i), m22min, m22max, False)
                    colorPostition = Coloring.getColorBarPosition(m22(i), m22min, m22max, False)
                ElseIf SlabFEMresults = 8 Then
                    color = Coloring.getColor(Reaction(i), Recmin, Recmax, False)
                    colorPostition = Coloring.getColorBarPosition(Reaction(i), Recmin, Recmax, False)
                ElseIf SlabFEMresults = 9 Then
                    color = Coloring.getColor(Rx(i), Rxmin, Rxmax, False)
                    colorPostition = Coloring.getColorBarPosition(Rx(i), Rxmin, Rxmax, False)
                ElseIf SlabFEMresults = 10 Then
                    color = Coloring.getColor(Ry(i), Rymin, Rymax, False)
                    colorPostition = Coloring.getColorBarPosition(Ry(i), Rymin, Rymax, False)
                ElseIf SlabFEMresults = 11 Then
                    color = Coloring.getColor(Rz(i), Rzmin, Rzmax, False)
                    colorPostition = Coloring.getColorBarPosition(Rz(i), Rzmin, Rzmax, False)
                Else
                    colorPostition = 0
                    color = System.Drawing.Color.LightGray
                End If


                myDeformMesh.colors(counter) = 1
                myDeformMesh.colors(counter + 1) = 1
                myDeformMesh.colors(counter + 2) = 1

                myDeformMesh.texcoords(texcoordposition) = Math.Min(Math.Max(colorPostition, 0.01), 0.99)
                myDeformMesh.texcoords(texcoordposition + 1) = 1
                counter = counter + 3
                texcoordposition += 2
            Next

            ' Each quad writes six faces of four indices. Node ids are taken as 1-based and
            ' matching the order of SlabNodes, so id k maps to top vertex k - 1.
            counter = 0
            For i As Integer = 0 To SlabQuads.Count - 1
                myDeformMesh.indices(counter) = SlabQuads(i).Nodei.id - 1
                myDeformMesh.indices(counter + 1) = SlabQuads(i).nodej.id - 1
                myDeformMesh.indices(counter + 2) = SlabQuads(i).nodek.id - 1
                myDeformMesh.indices(counter + 3) = SlabQuads(i).nodel.id - 1
                ' Adding SlabNodes.Count moves to the bottom copy. For example, with N = 100, node
                ' id 5 maps to top vertex 4 and bottom vertex 104.
                myDeformMesh.indices(counter + 4) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                myDeformMesh.indices(counter + 5) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                myDeformMesh.indices(counter + 6) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                myDeformMesh.indices(counter + 7) = SlabNodes.Count + SlabQuads(i).nodel.id - 1

                ' The first side face covers edge i to j. It goes top i, top j, bottom j, bottom
                ' i, so the four corners trace the rectangle's outline in order.
                myDeformMesh.indices(counter + 8) = SlabQuads(i).Nodei.id - 1
                myDeformMesh.indices(counter + 9) = SlabQuads(i).nodej.id - 1
                myDeformMesh.indices(counter + 10) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                myDeformMesh.indices(counter + 11) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1

                myDeformMesh.indices(counter + 12) = SlabQuads(i).nodej.id - 1
                myDeformMesh.indices(counter + 13) = SlabQuads(i).nodek.id - 1
                myDeformMesh.indices(counter + 14) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                myDeformMesh.indices(counter + 15) = SlabNodes.Count + SlabQuads(i).nodej.id - 1

                ' The remaining side faces follow the same pattern for edges j-k, k-l and l-i,
                ' which closes the ring around the quad.
                myDeformMesh.indices(counter + 16) = SlabQuads(i).nodek.id - 1
                myDeformMesh.indices(counter + 17) = SlabQuads(i).nodel.id - 1
                myDeformMesh.indices(counter + 18) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                myDeformMesh.indices(counter + 19) = SlabNodes.Count + SlabQuads(i).nodek.id - 1

                myDeformMesh.indices(counter + 20) = SlabQuads(i).nodel.id - 1
                myDeformMesh.indices(counter + 21) = SlabQuads(i).Nodei.id - 1
                myDeformMesh.indices(counter + 22) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                myDeformMesh.indices(counter + 23) = SlabNodes.Count + SlabQuads(i).nodel.id - 1

                ' The step of 24 matches the size given when indices was allocated, so the last
                ' quad ends exactly at the final entry.
                counter = counter + 24
            Next
            ' Wire indices are read as pairs, each pair one line segment, which gives 12 segments
            ' per quad.
            counter = 0
            For i As Integer = 0 To SlabQuads.Count - 1
                ' The top outline is four segments, i-j, j-k, k-l and l-i. Edges shared by
                ' neighbouring quads are written once for each quad that uses them.
                myDeformMesh.Wireindices(counter) = SlabQuads(i).Nodei.id - 1
                myDeformMesh.Wireindices(counter + 1) = SlabQuads(i).nodej.id - 1
                myDeformMesh.Wireindices(counter + 2) = SlabQuads(i).nodej.id - 1
                myDeformMesh.Wireindices(counter + 3) = SlabQuads(i).nodek.id - 1
                myDeformMesh.Wireindices(counter + 4) = SlabQuads(i).nodek.id - 1
                myDeformMesh.Wireindices(counter + 5) = SlabQuads(i).nodel.id - 1
                myDeformMesh.Wireindices(counter + 6) = SlabQuads(i).nodel.id - 1
                myDeformMesh.Wireindices(counter + 7) = SlabQuads(i).Nodei.id - 1

                ' The bottom outline uses the same edges moved by N into the lower layer.
                myDeformMesh.Wireindices(counter + 8) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                myDeformMesh.Wireindices(counter + 9) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                myDeformMesh.Wireindices(counter + 10) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                myDeformMesh.Wireindices(counter + 11) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                myDeformMesh.Wireindices(counter + 12) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                myDeformMesh.Wireindices(counter + 13) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                myDeformMesh.Wireindices(counter + 14) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                myDeformMesh.Wireindices(counter + 15) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1

                ' The last four pairs join each corner's top vertex to its bottom vertex, drawing
                ' the plate's vertical edges.
                myDeformMesh.Wireindices(counter + 16) = SlabQuads(i).Nodei.id - 1
                myDeformMesh.Wireindices(counter + 17) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                myDeformMesh.Wireindices(counter + 18) = SlabQuads(i).nodej.id - 1
                myDeformMesh.Wireindices(counter + 19) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                myDeformMesh.Wireindices(counter + 20) = SlabQuads(i).nodek.id - 1
                myDeformMesh.Wireindices(counter + 21) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                myDeformMesh.Wireindices(counter + 22) = SlabQuads(i).nodel.id - 1
                myDeformMesh.Wireindices(counter + 23) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                counter = counter + 24
            Next


            ' The wireframe is drawn before the textured surface, and both calls read the arrays
            ' filled above.
            myDeformMesh.drawWire()
            myDeformMesh.drawGraphicsTexture(1)
        End Sub

    End Class

End Module
End Namespace
