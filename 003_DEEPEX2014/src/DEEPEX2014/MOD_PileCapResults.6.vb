' Holds two result classes that turn finite-element output into drawable mesh data. The
' PileCapMeshResults part builds a slab with thickness, displaced by scaled nodal Dx, Dy and Dz.
' It also maps the selector SlabFEMresults to a label and to the matching stored min and max.
' SoilmeshResults keeps per-node displacement and stress lists for the soil, finds their ranges,
' and averages brick stresses onto nodes. update3d then builds a coloured brick mesh from that
' data. update3d reads the lists and the min/max fields, so SmoothingStresses, getStressMinMax and
' getDuMinMax must have run on the current data first.
Namespace DEEPEX2014
Partial Module MOD_PileCapResults
    Partial Public Class PileCapMeshResults
        ''' <summary>
        ''' Draws the slab as a closed solid. Each node becomes two vertices, one on the top face
        ''' and one on the bottom face, so the slab is SlabH thick. Both vertices are moved by scale
        ''' times the node's Dx, Dy and Dz. The shaded mesh and the wireframe are filled into one
        ''' GraphicsObjectInt and drawn in turn.
        ''' </summary>
        Public Overloads Sub draw3dDeformed(ByVal SlabH As Double, ByVal scale As Double)
            Dim graph As New GraphicsObjectInt
            ' Each node gives two vertices of three floats each, hence 6 per node. Each quad gives
            ' six four-index faces for the solid and twelve two-index edges for the wire, hence 24
            ' per quad.
            ReDim graph.vertices(6 * SlabNodes.Count - 1)
            ReDim graph.Wirevertices(6 * SlabNodes.Count - 1)
            ReDim graph.colors(6 * SlabNodes.Count - 1)
            ReDim graph.Wirecolors(6 * SlabNodes.Count - 1)
            ReDim graph.indices(24 * SlabQuads.Count - 1)
            ReDim graph.Wireindices(24 * SlabQuads.Count - 1)
            Dim c As Integer
            Dim i As Integer
            c = 0
            ' The first SlabNodes.Count vertices are the top layer at +SlabH/2. The bottom layer
            ' follows, so the bottom copy of node slot k is vertex SlabNodes.Count + k.
            For i = 0 To SlabNodes.Count - 1
                graph.vertices(c) = CSng(SlabNodes(i).x + scale * Dx(i))
                graph.vertices(c + 1) = CSng(SlabNodes(i).y + scale * Dy(i))
                graph.vertices(c + 2) = CSng(SlabH / 2 + scale * Dz(i))

                graph.Wirevertices(c) = CSng(SlabNodes(i).x + scale * Dx(i))
                graph.Wirevertices(c + 1) = CSng(SlabNodes(i).y + scale * Dy(i))
                ' The wire vertex sits 5% further from the mid-plane, so the edges show just
                ' outside the faces. For example, with SlabH = 0.8 the face is at z = 0.4 and the
                ' wire at z = 0.42, before displacement is added.
                graph.Wirevertices(c + 2) = CSng(1.05 * SlabH / 2 + scale * Dz(i))

                c += 3
            Next
            ' The bottom layer uses the same displacement as the top, so the slab keeps its full
            ' thickness however far it moves.
            For i = 0 To SlabNodes.Count - 1
                graph.vertices(c) = CSng(SlabNodes(i).x + scale * Dx(i))
                graph.vertices(c + 1) = CSng(SlabNodes(i).y + scale * Dy(i))
                graph.vertices(c + 2) = CSng(-SlabH / 2 + scale * Dz(i))

                graph.Wirevertices(c) = CSng(SlabNodes(i).x + scale * Dx(i))
                graph.Wirevertices(c + 1) = CSng(SlabNodes(i).y + scale * Dy(i))
                graph.Wirevertices(c + 2) = CSng(-1.05 * SlabH / 2 + scale * Dz(i))

                c += 3
            Next
            c = 0
            Dim cl As Color
            ' Every vertex of both layers gets the same light grey, turned into 0..1 floats by
            ' dividing each byte channel by 255.
            For i = 0 To SlabNodes.Count - 1
                cl = Color.LightGray
                graph.colors(c) = CSng(cl.R / 255)
                graph.colors(c + 1) = CSng(cl.G / 255)
                graph.colors(c + 2) = CSng(cl.B / 255)

                c += 3
            Next
            For i = 0 To SlabNodes.Count - 1
                cl = Color.LightGray
                graph.colors(c) = CSng(cl.R / 255)
                graph.colors(c + 1) = CSng(cl.G / 255)
                graph.colors(c + 2) = CSng(cl.B / 255)


                c += 3
            Next

            c = 0
            ' Each quad writes 24 indices in six groups of four: the top face, the bottom face,
            ' then one side face for each edge i-j, j-k, k-l and l-i.
            For i = 0 To SlabQuads.Count - 1
                ' Node ids are taken as 1-based and equal to the node's position in SlabNodes plus
                ' one. The ids must follow the list order, or faces will join the wrong vertices.
                graph.indices(c) = SlabQuads(i).Nodei.id - 1
                graph.indices(c + 1) = SlabQuads(i).nodej.id - 1
                graph.indices(c + 2) = SlabQuads(i).nodek.id - 1
                graph.indices(c + 3) = SlabQuads(i).nodel.id - 1

                ' The bottom face uses the same corners shifted by SlabNodes.Count. For example,
                ' with 100 nodes, a corner with id 5 is vertex 4 on top and vertex 104 below.
                graph.indices(c + 4) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                graph.indices(c + 5) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                graph.indices(c + 6) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                graph.indices(c + 7) = SlabNodes.Count + SlabQuads(i).nodel.id - 1

                ' Each side face runs top i, top j, bottom j, bottom i. This closes the quad's
                ' edge between the two layers.
                graph.indices(c + 8) = SlabQuads(i).Nodei.id - 1
                graph.indices(c + 9) = SlabQuads(i).nodej.id - 1
                graph.indices(c + 10) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                graph.indices(c + 11) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1

                graph.indices(c + 12) = SlabQuads(i).nodej.id - 1
                graph.indices(c + 13) = SlabQuads(i).nodek.id - 1
                graph.indices(c + 14) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                graph.indices(c + 15) = SlabNodes.Count + SlabQuads(i).nodej.id - 1

                graph.indices(c + 16) = SlabQuads(i).nodek.id - 1
                graph.indices(c + 17) = SlabQuads(i).nodel.id - 1
                graph.indices(c + 18) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                graph.indices(c + 19) = SlabNodes.Count + SlabQuads(i).nodek.id - 1

                graph.indices(c + 20) = SlabQuads(i).nodel.id - 1
                graph.indices(c + 21) = SlabQuads(i).Nodei.id - 1
                graph.indices(c + 22) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                graph.indices(c + 23) = SlabNodes.Count + SlabQuads(i).nodel.id - 1

                c += 24
            Next
            c = 0
            ' The wire is written as line pairs: four edges around the top, four around the
            ' bottom, then four verticals. That gives 12 segments, or 24 indices, per quad.
            For i = 0 To SlabQuads.Count - 1
                graph.Wireindices(c) = SlabQuads(i).Nodei.id - 1
                graph.Wireindices(c + 1) = SlabQuads(i).nodej.id - 1
                graph.Wireindices(c + 2) = SlabQuads(i).nodej.id - 1
                graph.Wireindices(c + 3) = SlabQuads(i).nodek.id - 1
                graph.Wireindices(c + 4) = SlabQuads(i).nodek.id - 1
                graph.Wireindices(c + 5) = SlabQuads(i).nodel.id - 1
                graph.Wireindices(c + 6) = SlabQuads(i).nodel.id - 1
                graph.Wireindices(c + 7) = SlabQuads(i).Nodei.id - 1

                graph.Wireindices(c + 8) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1
                graph.Wireindices(c + 9) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                graph.Wireindices(c + 10) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                graph.Wireindices(c + 11) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                graph.Wireindices(c + 12) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                graph.Wireindices(c + 13) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                graph.Wireindices(c + 14) = SlabNodes.Count + SlabQuads(i).nodel.id - 1
                graph.Wireindices(c + 15) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1

                ' These vertical segments join each corner's top and bottom copies.
                graph.Wireindices(c + 16) = SlabQuads(i).Nodei.id - 1
                graph.Wireindices(c + 17) = SlabNodes.Count + SlabQuads(i).Nodei.id - 1

                graph.Wireindices(c + 18) = SlabQuads(i).nodej.id - 1
                graph.Wireindices(c + 19) = SlabNodes.Count + SlabQuads(i).nodej.id - 1
                graph.Wireindices(c + 20) = SlabQuads(i).nodek.id - 1
                graph.Wireindices(c + 21) = SlabNodes.Count + SlabQuads(i).nodek.id - 1
                graph.Wireindices(c + 22) = SlabQuads(i).nodel.id - 1
                graph.Wireindices(c + 23) = SlabNodes.Count + SlabQuads(i).nodel.id - 1

                c += 24
            Next
            graph.drawGraphics()
            graph.drawWire()
        End Sub

        ''' <summary>
        ''' Gives the legend text for the result chosen by SlabFEMresults, codes 1 to 11, with units
        ''' from Project3D.GeneralInfo. Any other code gives an empty string. The codes must stay in
        ''' step with getminValue and getmaxValue.
        ''' </summary>
        Public Function getDesctiption()
            If SlabFEMresults = 1 Then
                Return "dx (" & Project3D.GeneralInfo.UnitD & ")"
            ElseIf SlabFEMresults = 2 Then
                Return "dy (" & Project3D.GeneralInfo.UnitD & ")"
            ElseIf SlabFEMresults = 3 Then
                Return "dz (" & Project3D.GeneralInfo.UnitD & ")"
            ElseIf SlabFEMresults = 4 Then
                Return "Qx (" & Project3D.GeneralInfo.UnitF & "/  " & Project3D.GeneralInfo.UnitL & ")"
            ElseIf SlabFEMresults = 5 Then
                Return "Qy (" & Project3D.GeneralInfo.UnitF & "/  " & Project3D.GeneralInfo.UnitL & ")"
            ElseIf SlabFEMresults = 6 Then
                Return "Mxx (" & Project3D.GeneralInfo.UnitM & "/  " & Project3D.GeneralInfo.UnitL & ")"
            ElseIf SlabFEMresults = 7 Then
                Return "Myy (" & Project3D.GeneralInfo.UnitM & "/  " & Project3D.GeneralInfo.UnitL & ")"
            ElseIf SlabFEMresults = 8 Then
                Return "Reaction at Raft (" & Project3D.GeneralInfo.UnitS & ")"
            ElseIf SlabFEMresults = 9 Then
                Return "rx (rad)"
            ElseIf SlabFEMresults = 10 Then
                Return "ry (rad)"
            ElseIf SlabFEMresults = 11 Then
                Return "rz (rad)"
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Returns the stored minimum for the same code used by getDesctiption, or 0 for an unknown
        ''' code. With no As clause, the value comes back as Object.
        ''' </summary>
        Public Function getminValue()
            If SlabFEMresults = 1 Then
                Return Dxmin
            ElseIf SlabFEMresults = 2 Then
                Return Dymin
            ElseIf SlabFEMresults = 3 Then
                Return Dzmin
            ElseIf SlabFEMresults = 4 Then
                Return q1min
            ElseIf SlabFEMresults = 5 Then
                Return q2min
            ElseIf SlabFEMresults = 6 Then
                Return m11min
            ElseIf SlabFEMresults = 7 Then
                Return m22min
            ElseIf SlabFEMresults = 8 Then
                Return Recmin
            ElseIf SlabFEMresults = 9 Then
                Return Rxmin
            ElseIf SlabFEMresults = 10 Then
                Return Rymin
            ElseIf SlabFEMresults = 11 Then
                Return Rzmin
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Returns the stored maximum for the SlabFEMresults code, in the same order as
        ''' getminValue, or 0 for an unknown code.
        ''' </summary>
        Public Function getmaxValue()
            If SlabFEMresults = 1 Then
                Return Dxmax
            ElseIf SlabFEMresults = 2 Then
                Return Dymax
            ElseIf SlabFEMresults = 3 Then
                Return Dzmax
            ElseIf SlabFEMresults = 4 Then
                Return q1max
            ElseIf SlabFEMresults = 5 Then
                Return q2max
            ElseIf SlabFEMresults = 6 Then
                Return m11max
            ElseIf SlabFEMresults = 7 Then
                Return m22max
            ElseIf SlabFEMresults = 8 Then
                Return Recmax
            ElseIf SlabFEMresults = 9 Then
                Return Rxmax
            ElseIf SlabFEMresults = 10 Then
                Return Rymax
            ElseIf SlabFEMresults = 11 Then
                Return Rzmax
            Else
                Return 0
            End If
        End Function
    End Class

    Partial Public Class SoilmeshResults
        ''' <summary>
        ''' soilNodes and soilbricks are the soil mesh. Every per-node list below is indexed by
        ''' position in soilNodes, not by node id.
        ''' </summary>
        Public soilNodes As New List(Of NodeBRAIS)
        Public soilbricks As New List(Of Brick)
        Public Dxmax As Double
        Public Dxmin As Double
        Public Dymax As Double
        Public Dymin As Double
        Public Dzmax As Double
        Public Dzmin As Double
        Public sxxmax As Double
        Public sxxmin As Double
        Public syymax As Double
        Public syymin As Double
        Public szzmax As Double
        Public szzmin As Double
        Public txymax As Double
        Public txymin As Double
        Public txzmax As Double
        Public txzmin As Double
        Public tyzmax As Double
        Public tyzmin As Double
        ''' <summary>
        ''' These lists hold one value per soil node. update3d only colours by result when sxx has
        ''' exactly soilNodes.Count entries.
        ''' </summary>
        Public Dx As New List(Of Double)
        Public Dy As New List(Of Double)
        Public Dz As New List(Of Double)
        Public sxx As New List(Of Double)
        Public syy As New List(Of Double)
        Public szz As New List(Of Double)
        Public txy As New List(Of Double)
        Public txz As New List(Of Double)
        Public tyz As New List(Of Double)
        ''' <summary>
        ''' Scans each displacement list for its range. The seeds of ±10000000 mean an empty list
        ''' leaves max = -10000000 and min = 10000000. A value outside that band in the seed's
        ''' direction is not picked up.
        ''' </summary>
        Public Sub getDuMinMax()
            Dxmax = -10000000
            Dxmin = 10000000
            For i = 0 To Dx.Count - 1
                Dxmax = Math.Max(Dxmax, Dx(i))
                Dxmin = Math.Min(Dxmin, Dx(i))
            Next
            Dymax = -10000000
            Dymin = 10000000
            For i = 0 To Dy.Count - 1
                Dymax = Math.Max(Dymax, Dy(i))
                Dymin = Math.Min(Dymin, Dy(i))
            Next
            Dzmax = -10000000
            Dzmin = 10000000
            For i = 0 To Dz.Count - 1
                Dzmax = Math.Max(Dzmax, Dz(i))
                Dzmin = Math.Min(Dzmin, Dz(i))
            Next
        End Sub
        Public Sub DuInElements()
        End Sub
        ''' <summary>
        ''' Finds the same kind of range for the six stress lists, with the same seeds. It should
        ''' run after SmoothingStresses, which rebuilds these lists.
        ''' </summary>
        Public Sub getStressMinMax()


            sxxmax = -10000000
            sxxmin = 10000000
            For i = 0 To sxx.Count - 1
                sxxmax = Math.Max(sxxmax, sxx(i))
                sxxmin = Math.Min(sxxmin, sxx(i))
            Next
            syymax = -10000000
            syymin = 10000000
            For i = 0 To syy.Count - 1
                syymax = Math.Max(syymax, syy(i))
                syymin = Math.Min(syymin, syy(i))
            Next
            szzmax = -10000000
            szzmin = 10000000
            For i = 0 To szz.Count - 1
                szzmax = Math.Max(szzmax, szz(i))
                szzmin = Math.Min(szzmin, szz(i))
            Next
            txymax = -10000000
            txymin = 10000000
            For i = 0 To txy.Count - 1
                txymax = Math.Max(txymax, txy(i))
                txymin = Math.Min(txymin, txy(i))
            Next
            txzmax = -10000000
            txzmin = 10000000
            For i = 0 To txz.Count - 1
                txzmax = Math.Max(txzmax, txz(i))
                txzmin = Math.Min(txzmin, txz(i))
            Next
            tyzmax = -10000000
            tyzmin = 10000000
            For i = 0 To tyz.Count - 1
                tyzmax = Math.Max(tyzmax, tyz(i))
                tyzmin = Math.Min(tyzmin, tyz(i))
            Next
        End Sub

        ''' <summary>
        ''' Rebuilds the six nodal stress lists as averages of the brick contributions. Each list is
        ''' reset to one zero per node. Every brick is then passed this object and the shared
        ''' counter, and each nodal sum is finally divided by its count.
        ''' </summary>
        Public Sub SmoothingStresses()
            ' Holds one counter per node position, starting at zero. The bricks fill it in, and
            ' the division below uses it as the number of contributions each node received.
            Dim nodescounter(0 To soilNodes.Count - 1) As Integer
            Dim i As Integer
            sxx.Clear()
            syy.Clear()
            szz.Clear()
            txy.Clear()
            tyz.Clear()
            txz.Clear()
            For i = 0 To soilNodes.Count - 1
                sxx.Add(0)
                syy.Add(0)
                szz.Add(0)
                txy.Add(0)
                tyz.Add(0)
                txz.Add(0)

            Next
            ' The averaging below assumes UpdateStresses adds into this object's lists and raises
            ' the matching nodescounter entries.
            For i = 0 To soilbricks.Count - 1
                soilbricks(i).UpdateStresses(Me, nodescounter)
            Next

            ' Turns the sums into averages. For example, a node shared by four bricks with an sxx
            ' sum of 40 ends at 10. A node with a count of zero gives 0/0, which for Double is
            ' NaN.
            For i = 0 To soilNodes.Count - 1
                sxx(i) = sxx(i) / nodescounter(i)
                syy(i) = syy(i) / nodescounter(i)
                szz(i) = szz(i) / nodescounter(i)
                txy(i) = txy(i) / nodescounter(i)
                txz(i) = txz(i) / nodescounter(i)
                tyz(i) = tyz(i) / nodescounter(i)
            Next
        End Sub
        ''' <summary>
        ''' Builds, but does not draw, a GraphicsObjectInt for the soil mesh, moved by xg, yg and
        ''' zg. The offsets are passed ByRef but are only read. Colour and texture come from the
        ''' result picked by SoilFEMresults, and each brick gives six faces and twelve edges.
        ''' </summary>
        Public Function update3d(ByRef xg As Double, ByRef yg As Double, ByRef zg As Double)
            Dim graph As New GraphicsObjectInt
            ' IDmission maps a node id to that node's position in soilNodes. It is sized from the
            ' last node's id, so no node may have a larger id than the last one.
            Dim IDmission(0 To soilNodes(soilNodes.Count - 1).id) As Integer
            Dim c As Integer
            Dim i As Integer
            ReDim graph.vertices(3 * soilNodes.Count - 1)
            ReDim graph.Wirevertices(3 * soilNodes.Count - 1)
            ReDim graph.colors(3 * soilNodes.Count - 1)
            ReDim graph.texcoords(2 * soilNodes.Count - 1)


            c = 0
            Dim cc
            ' Solid and wire vertices share the same positions here. The bricks are indexed
            ' through IDmission because their corners are stored as node ids.
            For i = 0 To soilNodes.Count - 1
                graph.vertices(c) = CSng(soilNodes(i).x + xg)
                graph.vertices(c + 1) = CSng(soilNodes(i).y + yg)
                graph.vertices(c + 2) = CSng(soilNodes(i).z + zg)
                graph.Wirevertices(c) = CSng(soilNodes(i).x + xg)
                graph.Wirevertices(c + 1) = CSng(soilNodes(i).y + yg)
                graph.Wirevertices(c + 2) = CSng(soilNodes(i).z + zg)
                c += 3
                IDmission(soilNodes(i).id) = i
            Next
            Dim cl As Color
            Dim d As Double
            c = 0
            cc = 0
            ' The colour and the colour-bar position d are worked out per node. d is used below as
            ' a texture coordinate.
            For i = 0 To soilNodes.Count - 1
                'colorando pelas misses
                If sxx.Count = soilNodes.Count Then

                    ' Codes 0 to 5 pick sxx, syy, szz, txy, txz or tyz, and codes 6 to 8 pick Dx,
                    ' Dy or Dz. Each value is measured against its own stored min and max. Any
                    ' other code gives SaddleBrown with d = 0.
                    If SoilFEMresults = 0 Then
                        cl = Coloring.getColor(sxx(i), sxxmin, sxxmax, False)
                        d = Coloring.getColorBarPosition(sxx(i), sxxmin, sxxmax, False)
                    ElseIf SoilFEMresults = 1 Then
                        cl = Coloring.getColor(syy(i), syymin, syymax, False)
                        d = Coloring.getColorBarPosition(syy(i), syymin, syymax, False)
                    ElseIf SoilFEMresults = 2 Then
                        cl = Coloring.getColor(szz(i), szzmin, szzmax, False)
                        d = Coloring.getColorBarPosition(szz(i), szzmin, szzmax, False)
                    ElseIf SoilFEMresults = 3 Then
                        cl = Coloring.getColor(txy(i), txymin, txymax, False)
                        d = Coloring.getColorBarPosition(txy(i), txymin, txymax, False)
                    ElseIf SoilFEMresults = 4 Then
                        cl = Coloring.getColor(txz(i), txzmin, txzmax, False)
                        d = Coloring.getColorBarPosition(txz(i), txzmin, txzmax, False)
                    ElseIf SoilFEMresults = 5 Then
                        cl = Coloring.getColor(tyz(i), tyzmin, tyzmax, False)
                        d = Coloring.getColorBarPosition(tyz(i), tyzmin, tyzmax, False)
                    ElseIf SoilFEMresults = 6 Then
                        cl = Coloring.getColor(Dx(i), Dxmin, Dxmax, False)
                        d = Coloring.getColorBarPosition(Dx(i), Dxmin, Dxmax, False)
                    ElseIf SoilFEMresults = 7 Then
                        cl = Coloring.getColor(Dy(i), Dymin, Dymax, False)
                        d = Coloring.getColorBarPosition(Dy(i), Dymin, Dymax, False)
                    ElseIf SoilFEMresults = 8 Then
                        cl = Coloring.getColor(Dz(i), Dzmin, Dzmax, False)
                        d = Coloring.getColorBarPosition(Dz(i), Dzmin, Dzmax, False)
                    Else
                        d = 0
                        cl = Color.SaddleBrown
                    End If
                Else
                    d = 0
                    cl = Color.SaddleBrown
                End If
                ' The raw z, without zg, then overrides the result colour by depth. z above -8
                ' gives SaddleBrown, -22 < z <= -8 gives YellowGreen, and -50 < z <= -22 gives
                ' Violet, each with d = 0. Only nodes at z <= -50 keep the result colour; for
                ' example, z = -30 is Violet.
                If soilNodes(i).z > -8 Then
                    d = 0
                    cl = Color.SaddleBrown
                ElseIf soilNodes(i).z > -22 Then
                    d = 0
                    cl = Color.YellowGreen
                ElseIf soilNodes(i).z > -50 Then
                    d = 0
                    cl = Color.Violet
                End If

                ' Byte channels are divided by 255 to give floats from 0 to 1.
                graph.colors(c) = CSng(cl.R / 255)
                graph.colors(c + 1) = CSng(cl.G / 255)
                graph.colors(c + 2) = CSng(cl.B / 255)

                ' d is held between 0.01 and 0.99, so d = 0 is stored as 0.01 and d = 1 as 0.99.
                ' The second coordinate is fixed at 1.
                graph.texcoords(cc) = CSng(Math.Min(Math.Max(d, 0.01), 0.99))
                graph.texcoords(cc + 1) = 1

                c += 3
                cc += 2
            Next


            ' Each brick writes 24 indices as six four-corner faces. Nodes 1 to 4 form one face
            ' and nodes 5 to 8 the opposite face. Each side face joins an edge of the first face
            ' to the matching edge of the second, for example 1-2 with 6-5.
            ReDim graph.indices(24 * soilbricks.Count - 1)
            c = 0
            For i = 0 To soilbricks.Count - 1
                graph.indices(c) = IDmission(soilbricks(i).Node1)
                graph.indices(c + 1) = IDmission(soilbricks(i).node2)
                graph.indices(c + 2) = IDmission(soilbricks(i).node3)
                graph.indices(c + 3) = IDmission(soilbricks(i).node4)
                graph.indices(c + 4) = IDmission(soilbricks(i).node5)
                graph.indices(c + 5) = IDmission(soilbricks(i).node6)
                graph.indices(c + 6) = IDmission(soilbricks(i).node7)
                graph.indices(c + 7) = IDmission(soilbricks(i).node8)

                graph.indices(c + 8) = IDmission(soilbricks(i).Node1)
                graph.indices(c + 9) = IDmission(soilbricks(i).node2)
                graph.indices(c + 10) = IDmission(soilbricks(i).node6)
                graph.indices(c + 11) = IDmission(soilbricks(i).node5)

                graph.indices(c + 12) = IDmission(soilbricks(i).node2)
                graph.indices(c + 13) = IDmission(soilbricks(i).node3)
                graph.indices(c + 14) = IDmission(soilbricks(i).node7)
                graph.indices(c + 15) = IDmission(soilbricks(i).node6)

                graph.indices(c + 16) = IDmission(soilbricks(i).node3)
                graph.indices(c + 17) = IDmission(soilbricks(i).node4)
                graph.indices(c + 18) = IDmission(soilbricks(i).node8)
                graph.indices(c + 19) = IDmission(soilbricks(i).node7)

                graph.indices(c + 20) = IDmission(soilbricks(i).node4)
                graph.indices(c + 21) = IDmission(soilbricks(i).Node1)
                graph.indices(c + 22) = IDmission(soilbricks(i).node5)
                graph.indices(c + 23) = IDmission(soilbricks(i).node8)

                c += 24

            Next


            ' The wire reuses the solid vertices, and the wire indices are written as line pairs,
            ' 24 per brick.
            ReDim graph.Wirecolors(3 * soilNodes.Count - 1)
            ReDim graph.Wireindices(24 * soilbricks.Count - 1)
            c = 0
            ' The first eight indices trace the loop 1-2-3-4, the next eight trace the loop
            ' 5-6-7-8.
            For i = 0 To soilbricks.Count - 1
                graph.Wireindices(c) = IDmission(soilbricks(i).Node1)
                graph.Wireindices(c + 1) = IDmission(soilbricks(i).node2)
                graph.Wireindices(c + 2) = IDmission(soilbricks(i).node2)
                graph.Wireindices(c + 3) = IDmission(soilbricks(i).node3)
                graph.Wireindices(c + 4) = IDmission(soilbricks(i).node3)
                graph.Wireindices(c + 5) = IDmission(soilbricks(i).node4)
                graph.Wireindices(c + 6) = IDmission(soilbricks(i).node4)
                graph.Wireindices(c + 7) = IDmission(soilbricks(i).Node1)

                graph.Wireindices(c + 8) = IDmission(soilbricks(i).node5)
                graph.Wireindices(c + 9) = IDmission(soilbricks(i).node6)
                graph.Wireindices(c + 10) = IDmission(soilbricks(i).node6)
                graph.Wireindices(c + 11) = IDmission(soilbricks(i).node7)
                graph.Wireindices(c + 12) = IDmission(soilbricks(i).node7)
                graph.Wireindices(c + 13) = IDmission(soilbricks(i).node8)
                graph.Wireindices(c + 14) = IDmission(soilbricks(i).node8)
                graph.Wireindices(c + 15) = IDmission(soilbricks(i).node5)

                ' The last eight indices are the four edges joining node k to node k+4.
                graph.Wireindices(c + 16) = IDmission(soilbricks(i).Node1)
                graph.Wireindices(c + 17) = IDmission(soilbricks(i).node5)
                graph.Wireindices(c + 18) = IDmission(soilbricks(i).node2)
                graph.Wireindices(c + 19) = IDmission(soilbricks(i).node6)

                graph.Wireindices(c + 20) = IDmission(soilbricks(i).node3)
                graph.Wireindices(c + 21) = IDmission(soilbricks(i).node7)
                graph.Wireindices(c + 22) = IDmission(soilbricks(i).node4)
                graph.Wireindices(c + 23) = IDmission(soilbricks(i).node8)

                c += 24
            Next
            Return graph
        End Function
        ''' <summary>
        ''' Gives the factor that scales the largest absolute displacement component, taken from the
        ''' stored Dx, Dy and Dz ranges, to one unit. getDuMinMax must have run first. For example,
        ''' with Dxmax = 0.02 and Dzmin = -0.05, the result is 1 / 0.05 = 20.
        ''' </summary>
        Public Function getDeformScale()
            Return 1 / Math.Max(Math.Max(Math.Max(Math.Abs(Dxmax), Math.Abs(Dxmin)), Math.Max(Math.Abs(Dymax), Math.Abs(Dymin))), Math.Max(Math.Abs(Dzmax), Math.Abs(Dzmin)))
        End Function
    End Class
End Module
End Namespace
