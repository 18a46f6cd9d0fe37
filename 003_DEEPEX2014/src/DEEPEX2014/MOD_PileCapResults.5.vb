' Builds a render-ready mesh that draws a pile-cap slab as a solid plate, deformed by scaled nodal
' displacements and colored by one chosen nodal result. Each slab node gives two vertices: one on
' the top face at the slab height and one on the bottom face at zero, both moved by the same
' scaled displacement and global offset. The chosen result is mapped to a color-bar position and
' stored as a texture coordinate, while vertex colors stay white. Each quad element becomes six
' faces (top, bottom, four sides) for the filled mesh and twelve edge segments for the wireframe,
' all indexing one shared vertex numbering.
Namespace DEEPEX2014
Partial Module MOD_PileCapResults
    Partial Public Class PileCapMeshResults
        ''' <summary>
        ''' Returns the filled GraphicsObjectInt. scale multiplies every displacement component, so
        ''' scale 0 draws the undeformed slab; xg, yg and zg translate the whole mesh. scale, xg, yg
        ''' and zg are ByRef but are only read here. Dx, Dy, Dz and the result arrays are read by
        ''' node index, so they must have at least SlabNodes.Count entries in the same order as
        ''' SlabNodes.
        ''' </summary>
        Public Function update3dDeform(ByVal SlabH As Double, ByRef wireoffset As Double, ByRef scale As Double, ByRef xg As Double, ByRef yg As Double, ByRef zg As Double)
            Dim PlotObject As New GraphicsObjectInt
            ' The size is N nodes × 2 layers × 3 coordinates = 6N, and ReDim bounds are inclusive,
            ' hence 6N-1. For N = 100 there are 600 floats: node i's top vertex starts at 3i and
            ' its bottom vertex at 300 + 3i.
            ReDim PlotObject.vertices(0 To 6 * SlabNodes.Count - 1)
            ReDim PlotObject.Wirevertices(0 To 6 * (SlabNodes.Count) - 1)
            ReDim PlotObject.colors(0 To 6 * (SlabNodes.Count) - 1)
            ' There are two texture coordinates per vertex over 2N vertices, giving 4N entries.
            ReDim PlotObject.texcoords(0 To 4 * (SlabNodes.Count) - 1)
            ReDim PlotObject.Wirecolors(0 To 6 * (SlabNodes.Count) - 1)
            ' Each quad needs 24 entries in both arrays: the filled mesh uses six 4-vertex faces
            ' (6 × 4), and the wireframe uses twelve 2-vertex edges (12 × 2).
            ReDim PlotObject.indices(0 To 24 * (SlabQuads.Count) - 1)
            ReDim PlotObject.Wireindices(0 To 24 * (SlabQuads.Count) - 1)
            Dim ctr As Integer
            ctr = 0
            ' This loop writes the top layer, where z is the slab height plus the scaled vertical
            ' displacement. For example, SlabH = 1.5, Dz = -0.002, scale = 100 and zg = 0 give z =
            ' 1.5 - 0.2 = 1.3.
            For i = 0 To SlabNodes.Count - 1
                PlotObject.vertices(ctr) = SlabNodes(i).x + scale * (Dx(i)) + xg
                PlotObject.vertices(ctr + 1) = SlabNodes(i).y + scale * (Dy(i)) + yg
                PlotObject.vertices(ctr + 2) = SlabH + scale * (Dz(i)) + zg

                ' The wire vertices copy the solid vertices exactly, so Wireindices and indices
                ' can share the same vertex numbering.
                PlotObject.Wirevertices(ctr) = SlabNodes(i).x + scale * (Dx(i)) + xg
                PlotObject.Wirevertices(ctr + 1) = SlabNodes(i).y + scale * (Dy(i)) + yg
                PlotObject.Wirevertices(ctr + 2) = SlabH + scale * (Dz(i)) + zg

                ctr = ctr + 3
            Next
            ' ctr is not reset here and continues from 3N, so the bottom layer follows the top
            ' one. Node i's bottom vertex is therefore vertex number N + i, which is the offset
            ' the index loops add.
            For i = 0 To SlabNodes.Count - 1
                PlotObject.vertices(ctr) = SlabNodes(i).x + scale * (Dx(i)) + xg
                PlotObject.vertices(ctr + 1) = SlabNodes(i).y + scale * (Dy(i)) + yg
                ' The bottom face sits at base 0 and takes the same displacement as the top face.
                ' The plate therefore keeps its thickness of SlabH under any deformation.
                PlotObject.vertices(ctr + 2) = 0 + scale * (Dz(i)) + zg

                PlotObject.Wirevertices(ctr) = SlabNodes(i).x + scale * (Dx(i)) + xg
                PlotObject.Wirevertices(ctr + 1) = SlabNodes(i).y + scale * (Dy(i)) + yg
                PlotObject.Wirevertices(ctr + 2) = 0 + scale * (Dz(i)) + zg
                ctr = ctr + 3

            Next
            ' ctr restarts for the color array, but l starts at 0 and runs on through both color
            ' loops to cover all 4N texture coordinates.
            ctr = 0
            Dim l As Integer
            l = 0
            For i = 0 To SlabNodes.Count - 1
                Dim col As Color
                Dim barPosition As Double
                ' SlabFEMresults chooses the nodal quantity that drives the coloring. Values 1 to
                ' 11 each pick one array with its own min/max range. Only the Dz case passes True
                ' as the last argument to the Coloring calls.
                If systematicFEMmodel3D.SlabFEMresults = 1 Then
                    col = Coloring.getColor(Dx(i), Dxmin, Dxmax, False)
                    barPosition = Coloring.getColorBarPosition(Dx(i), Dxmin, Dxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 2 Then
                    col = Coloring.getColor(Dy(i), Dymin, Dymax, False)
                    barPosition = Coloring.getColorBarPosition(Dy(i), Dymin, Dymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 3 Then
                    col = Coloring.getColor(Dz(i), Dzmin, Dzmax, True)
                    barPosition = Coloring.getColorBarPosition(Dz(i), Dzmin, Dzmax, True)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 4 Then
                    col = Coloring.getColor(q1(i), q1min, q1max, False)
                    barPosition = Coloring.getColorBarPosition(q1(i), q1min, q1max, False)

                ElseIf systematicFEMmodel3D.SlabFEMresults = 5 Then
                    col = Coloring.getColor(q2(i), q2min, q2max, False)
                    barPosition = Coloring.getColorBarPosition(q2(i), q2min, q2max, False)

                ElseIf systematicFEMmodel3D.SlabFEMresults = 6 Then
                    col = Coloring.getColor(m11(i), m11min, m11max, False)
                    barPosition = Coloring.getColorBarPosition(m11(i), m11min, m11max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 7 Then
                    col = Coloring.getColor(m22(i), m22min, m22max, False)
                    barPosition = Coloring.getColorBarPosition(m22(i), m22min, m22max, False)

                ElseIf systematicFEMmodel3D.SlabFEMresults = 8 Then
                    col = Coloring.getColor(Reaction(i), Recmin, Recmax, False)
                    barPosition = Coloring.getColorBarPosition(Reaction(i), Recmin, Recmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 9 Then
                    col = Coloring.getColor(Rx(i), Rxmin, Rxmax, False)
                    barPosition = Coloring.getColorBarPosition(Rx(i), Rxmin, Rxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 10 Then
                    col = Coloring.getColor(Ry(i), Rymin, Rymax, False)
                    barPosition = Coloring.getColorBarPosition(Ry(i), Rymin, Rymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 11 Then
                    col = Coloring.getColor(Rz(i), Rzmin, Rzmax, False)
                    barPosition = Coloring.getColorBarPosition(Rz(i), Rzmin, Rzmax, False)
                Else
                    ' Any other selector value gives a bar position of 0, which the clamp below
                    ' raises to 0.01, so the whole slab samples one end of the color bar.
                    col = Color.LightGray
                    barPosition = 0
                End If
                ' Every vertex color is fixed at white (1, 1, 1); the chosen result reaches the
                ' mesh only through the texture coordinates.
                PlotObject.colors(ctr) = 1
                PlotObject.colors(ctr + 1) = 1
                PlotObject.colors(ctr + 2) = 1
                ' The u coordinate is clamped to the range 0.01 to 0.99, so it stays just inside
                ' the color bar's edges. For example, 1.2 becomes 0.99, -0.3 becomes 0.01, and
                ' 0.45 is unchanged. v is always 1.
                PlotObject.texcoords(l) = Math.Min(Math.Max(barPosition, 0.01), 0.99)
                PlotObject.texcoords(l + 1) = 1
                ctr = ctr + 3
                l = l + 2
            Next
            ' The same selection is repeated for the bottom layer, with ctr starting at 3N and l
            ' at 2N. Node i's bottom vertex gets the same texture coordinate as its top vertex, so
            ' the side faces show no color change through the thickness.
            For i = 0 To SlabNodes.Count - 1
                Dim col As Color
                Dim barPosition As Double
                If systematicFEMmodel3D.SlabFEMresults = 1 Then
                    col = Coloring.getColor(Dx(i), Dxmin, Dxmax, False)
                    barPosition = Coloring.getColorBarPosition(Dx(i), Dxmin, Dxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 2 Then
                    col = Coloring.getColor(Dy(i), Dymin, Dymax, False)
                    barPosition = Coloring.getColorBarPosition(Dy(i), Dymin, Dymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 3 Then
                    col = Coloring.getColor(Dz(i), Dzmin, Dzmax, True)
                    barPosition = Coloring.getColorBarPosition(Dz(i), Dzmin, Dzmax, True)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 4 Then
                    col = Coloring.getColor(q1(i), q1min, q1max, False)
                    barPosition = Coloring.getColorBarPosition(q1(i), q1min, q1max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 5 Then
                    col = Coloring.getColor(q2(i), q2min, q2max, False)
                    barPosition = Coloring.getColorBarPosition(q2(i), q2min, q2max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 6 Then
                    col = Coloring.getColor(m11(i), m11min, m11max, False)
                    barPosition = Coloring.getColorBarPosition(m11(i), m11min, m11max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 7 Then
                    col = Coloring.getColor(m22(i), m22min, m22max, False)
                    barPosition = Coloring.getColorBarPosition(m22(i), m22min, m22max, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 8 Then
                    col = Coloring.getColor(Reaction(i), Recmin, Recmax, False)
                    barPosition = Coloring.getColorBarPosition(Reaction(i), Recmin, Recmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 9 Then
                    col = Coloring.getColor(Rx(i), Rxmin, Rxmax, False)
                    barPosition = Coloring.getColorBarPosition(Rx(i), Rxmin, Rxmax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 10 Then
                    col = Coloring.getColor(Ry(i), Rymin, Rymax, False)
                    barPosition = Coloring.getColorBarPosition(Ry(i), Rymin, Rymax, False)
                ElseIf systematicFEMmodel3D.SlabFEMresults = 11 Then
                    col = Coloring.getColor(Rz(i), Rzmin, Rzmax, False)
                    barPosition = Coloring.getColorBarPosition(Rz(i), Rzmin, Rzmax, False)
                Else
                    col = Color.LightGray
                    barPosition = 0
                End If
                PlotObject.colors(ctr) = 1
                PlotObject.colors(ctr + 1) = 1
                PlotObject.colors(ctr + 2) = 1
                PlotObject.texcoords(l) = Math.Min(Math.Max(barPosition, 0.01), 0.99)
                PlotObject.texcoords(l + 1) = 1
                ctr = ctr + 3
                l = l + 2
            Next
            'add indexes and wire frame indexes
            ctr = 0
            ' Node ids are 1-based, so subtracting 1 gives the zero-based top vertex, and adding N
            ' addresses its bottom copy. For example, with N = 100 and a quad with ids 5, 6, 17,
            ' 16, the top indices are 4, 5, 16, 15 and the bottom indices are 104, 105, 116, 115.
            ' This requires ids to run from 1 to N in SlabNodes order.
            For k = 0 To SlabQuads.Count - 1
                PlotObject.indices(ctr) = SlabQuads(k).Nodei.id - 1
                PlotObject.indices(ctr + 1) = SlabQuads(k).nodej.id - 1
                PlotObject.indices(ctr + 2) = SlabQuads(k).nodek.id - 1
                PlotObject.indices(ctr + 3) = SlabQuads(k).nodel.id - 1
                'bottom quad
                PlotObject.indices(ctr + 4) = SlabNodes.Count + SlabQuads(k).Nodei.id - 1
                PlotObject.indices(ctr + 5) = SlabNodes.Count + SlabQuads(k).nodej.id - 1
                PlotObject.indices(ctr + 6) = SlabNodes.Count + SlabQuads(k).nodek.id - 1
                PlotObject.indices(ctr + 7) = SlabNodes.Count + SlabQuads(k).nodel.id - 1
                'vertical quadi
                PlotObject.indices(ctr + 8) = SlabQuads(k).Nodei.id - 1
                PlotObject.indices(ctr + 9) = SlabQuads(k).nodej.id - 1
                PlotObject.indices(ctr + 10) = SlabNodes.Count + SlabQuads(k).nodej.id - 1
                PlotObject.indices(ctr + 11) = SlabNodes.Count + SlabQuads(k).Nodei.id - 1
                'verticalquadj
                PlotObject.indices(ctr + 12) = SlabQuads(k).nodej.id - 1
                PlotObject.indices(ctr + 13) = SlabQuads(k).nodek.id - 1
                PlotObject.indices(ctr + 14) = SlabNodes.Count + SlabQuads(k).nodek.id - 1
                PlotObject.indices(ctr + 15) = SlabNodes.Count + SlabQuads(k).nodej.id - 1
                'verticalquadk
                PlotObject.indices(ctr + 16) = SlabQuads(k).nodek.id - 1
                PlotObject.indices(ctr + 17) = SlabQuads(k).nodel.id - 1
                PlotObject.indices(ctr + 18) = SlabNodes.Count + SlabQuads(k).nodel.id - 1
                PlotObject.indices(ctr + 19) = SlabNodes.Count + SlabQuads(k).nodek.id - 1
                'verticalquadl
                PlotObject.indices(ctr + 20) = SlabQuads(k).nodel.id - 1
                PlotObject.indices(ctr + 21) = SlabQuads(k).Nodei.id - 1
                PlotObject.indices(ctr + 22) = SlabNodes.Count + SlabQuads(k).Nodei.id - 1
                PlotObject.indices(ctr + 23) = SlabNodes.Count + SlabQuads(k).nodel.id - 1
                ctr = ctr + 24
            Next
            'wire frame
            ctr = 0
            ' The wireframe indices are consecutive line pairs: entries 0–7 are the four top
            ' edges, 8–15 the four bottom edges, and 16–23 the four vertical corner edges. An edge
            ' shared by neighboring quads is written once for each quad.
            For k = 0 To SlabQuads.Count - 1
                'topquad
                PlotObject.Wireindices(ctr) = SlabQuads(k).Nodei.id - 1
                PlotObject.Wireindices(ctr + 1) = SlabQuads(k).nodej.id - 1
                PlotObject.Wireindices(ctr + 2) = SlabQuads(k).nodej.id - 1
                PlotObject.Wireindices(ctr + 3) = SlabQuads(k).nodek.id - 1
                PlotObject.Wireindices(ctr + 4) = SlabQuads(k).nodek.id - 1
                PlotObject.Wireindices(ctr + 5) = SlabQuads(k).nodel.id - 1
                PlotObject.Wireindices(ctr + 6) = SlabQuads(k).nodel.id - 1
                PlotObject.Wireindices(ctr + 7) = SlabQuads(k).Nodei.id - 1
                'bottom quad
                PlotObject.Wireindices(ctr + 8) = SlabNodes.Count + SlabQuads(k).Nodei.id - 1
                PlotObject.Wireindices(ctr + 9) = SlabNodes.Count + SlabQuads(k).nodej.id - 1
                PlotObject.Wireindices(ctr + 10) = SlabNodes.Count + SlabQuads(k).nodej.id - 1
                PlotObject.Wireindices(ctr + 11) = SlabNodes.Count + SlabQuads(k).nodek.id - 1
                PlotObject.Wireindices(ctr + 12) = SlabNodes.Count + SlabQuads(k).nodek.id - 1
                PlotObject.Wireindices(ctr + 13) = SlabNodes.Count + SlabQuads(k).nodel.id - 1
                PlotObject.Wireindices(ctr + 14) = SlabNodes.Count + SlabQuads(k).nodel.id - 1
                PlotObject.Wireindices(ctr + 15) = SlabNodes.Count + SlabQuads(k).Nodei.id - 1
                'verticali
                PlotObject.Wireindices(ctr + 16) = SlabQuads(k).Nodei.id - 1
                PlotObject.Wireindices(ctr + 17) = SlabNodes.Count + SlabQuads(k).Nodei.id - 1
                'verticalj
                PlotObject.Wireindices(ctr + 18) = SlabQuads(k).nodej.id - 1
                PlotObject.Wireindices(ctr + 19) = SlabNodes.Count + SlabQuads(k).nodej.id - 1
                'verticalk
                PlotObject.Wireindices(ctr + 20) = SlabQuads(k).nodek.id - 1
                PlotObject.Wireindices(ctr + 21) = SlabNodes.Count + SlabQuads(k).nodek.id - 1
                'verticall
                PlotObject.Wireindices(ctr + 22) = SlabQuads(k).nodel.id - 1
                PlotObject.Wireindices(ctr + 23) = SlabNodes.Count + SlabQuads(k).nodel.id - 1
                ctr = ctr + 24
            Next
            ' The vertex, color, texture-coordinate and both index arrays are all fully filled at
            ' this point, and they share the 2N-vertex numbering laid out above.
            Return PlotObject
        End Function
    End Class


End Module
End Namespace
