' Builds a displaced, result-coloured 3D mesh of the soil model, supplies the matching legend
' caption and range, and declares two plain result holders. update3dDeform moves each soil node by
' its displacement times a scale plus an offset. It turns the result component picked by
' SoilFEMresults into a texture coordinate and emits face quads and edge lines for every
' eight-node brick. getDesctiption, getminValue and getmaxValue switch on the same SoilFEMresults
' codes 0 to 8, so a legend built from them matches the mesh colouring. The per-node result lists
' and soilNodes share one index order.
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_PileCapResults
    Public Partial Class SoilmeshResults

        ''' <summary>
        ''' Returns a GraphicsObjectInt with three singles per node in the vertex arrays, two per
        ''' node in texcoords, and 24 indices per brick in each index array. The ByRef arguments are
        ''' only read. Each vertex is the node position plus (xg, yg, zg) plus scale times (Dx, Dy,
        ''' Dz); for example x = 2, xg = 10, Dx = 0.005 and scale = 100 give 12.5.
        ''' </summary>
        Public Function update3dDeform(ByRef xg As Double, ByRef yg As Double, ByRef zg As Double, ByRef scale As Double)
            Dim deformedModel3d As New GraphicsObjectInt
            ' ids maps a node id to its position in soilNodes, so brick connectivity, which holds
            ' ids, can be turned into vertex indices. Its upper bound is the id of the last node,
            ' so the last node must carry the largest id; a larger id anywhere else would index
            ' past the end.
            Dim ids(soilNodes(soilNodes.Count - 1).id) As Integer
            ' Flat xyz layout: node i fills entries 3i, 3i+1 and 3i+2, which is why count steps by
            ' 3.
            deformedModel3d.vertices = New Single(3 * soilNodes.Count - 1) {}
            deformedModel3d.Wirevertices = New Single(3 * soilNodes.Count - 1) {}
            deformedModel3d.colors = New Single(3 * soilNodes.Count - 1) {}
            deformedModel3d.texcoords = New Single(2 * soilNodes.Count - 1) {}
            Dim count As Integer, count1
            count = 0
            ' i indexes soilNodes and Dx, Dy, Dz alike, so those lists must follow the node order
            ' and hold at least as many entries.
            For i = 0 To soilNodes.Count - 1
                deformedModel3d.vertices(count) = soilNodes(i).x + xg + scale * Dx(i)
                deformedModel3d.vertices(count + 1) = soilNodes(i).y + yg + scale * Dy(i)
                deformedModel3d.vertices(count + 2) = soilNodes(i).z + zg + scale * Dz(i)

                ' The wire vertices hold the same displaced positions, so the edge lines lie
                ' exactly on the faces.
                deformedModel3d.Wirevertices(count) = soilNodes(i).x + xg + scale * Dx(i)
                deformedModel3d.Wirevertices(count + 1) = soilNodes(i).y + yg + scale * Dy(i)
                deformedModel3d.Wirevertices(count + 2) = soilNodes(i).z + zg + scale * Dz(i)
                count += 3
                ids(soilNodes(i).id) = i
            Next

            Dim val As Double

            count = 0
            count1 = 0
            Dim col As Color
            For i = 0 To soilNodes.Count - 1
                ' Only the length of sxx is checked against the node count. When it differs, for
                ' example before any results are loaded, every node falls back to bar position 0.
                If sxx.Count = soilNodes.Count Then
                    ' Codes 0 to 5 select the stress lists sxx to tyz and codes 6 to 8 the
                    ' displacements Dx to Dz. Each is scaled against its own stored min and max.
                    If SoilFEMresults = 0 Then
                        col = getColor(sxx(i), sxxmin, sxxmax, False)
                        val = getColorBarPosition(sxx(i), sxxmin, sxxmax, False)
                    ElseIf SoilFEMresults = 1 Then
                        col = getColor(syy(i), syymin, syymax, False)
                        val = getColorBarPosition(syy(i), syymin, syymax, False)
                    ElseIf SoilFEMresults = 2 Then
                        col = getColor(szz(i), szzmin, szzmax, False)
                        val = getColorBarPosition(szz(i), szzmin, szzmax, False)
                    ElseIf SoilFEMresults = 3 Then
                        col = getColor(txy(i), txymin, txymax, False)
                        val = getColorBarPosition(txy(i), txymin, txymax, False)
                    ElseIf SoilFEMresults = 4 Then
                        col = getColor(txz(i), txzmin, txzmax, False)
                        val = getColorBarPosition(txz(i), txzmin, txzmax, False)
                    ElseIf SoilFEMresults = 5 Then
                        col = getColor(tyz(i), tyzmin, tyzmax, False)
                        val = getColorBarPosition(tyz(i), tyzmin, tyzmax, False)
                    ElseIf SoilFEMresults = 6 Then
                        col = getColor(Dx(i), Dxmin, Dxmax, False)
                        val = getColorBarPosition(Dx(i), Dxmin, Dxmax, False)
                    ElseIf SoilFEMresults = 7 Then
                        col = getColor(Dy(i), Dymin, Dymax, False)
                        val = getColorBarPosition(Dy(i), Dymin, Dymax, False)
                    ElseIf SoilFEMresults = 8 Then
                        col = getColor(Dz(i), Dzmin, Dzmax, False)
                        val = getColorBarPosition(Dz(i), Dzmin, Dzmax, False)
                    Else
                        val = 0
                        col = Color.SaddleBrown
                    End If
                Else
                    val = 0
                    col = Color.SaddleBrown
                End If
                ' Vertex colours are set to white, so the visible shade comes from the texture
                ' lookup at val.
                deformedModel3d.colors(count) = 1
                deformedModel3d.colors(count + 1) = 1
                deformedModel3d.colors(count + 2) = 1

                ' Clamping to 0.01..0.99 keeps the lookup inside the colour bar texture; val = 1.2
                ' becomes 0.99 and -0.3 becomes 0.01. The second coordinate is fixed at 1.
                deformedModel3d.texcoords(count1) = Math.Min(Math.Max(val, 0.01), 0.99)
                deformedModel3d.texcoords(count1 + 1) = 1
                count += 3
                count1 += 2
            Next


            ' Each brick adds six quads of four indices, starting at 24 times its position. They
            ' are faces 1-2-3-4 and 5-6-7-8, then the sides 1-2-6-5, 2-3-7-6, 3-4-8-7 and 4-1-5-8,
            ' which treats nodes 1 to 4 and 5 to 8 as opposite faces in matching order.
            ReDim deformedModel3d.indices(24 * soilbricks.Count - 1)
            count = 0
            For i = 0 To soilbricks.Count - 1
                deformedModel3d.indices(count) = ids(soilbricks(i).Node1)
                deformedModel3d.indices(count + 1) = ids(soilbricks(i).node2)
                deformedModel3d.indices(count + 2) = ids(soilbricks(i).node3)
                deformedModel3d.indices(count + 3) = ids(soilbricks(i).node4)
                deformedModel3d.indices(count + 4) = ids(soilbricks(i).node5)
                deformedModel3d.indices(count + 5) = ids(soilbricks(i).node6)
                deformedModel3d.indices(count + 6) = ids(soilbricks(i).node7)
                deformedModel3d.indices(count + 7) = ids(soilbricks(i).node8)
                deformedModel3d.indices(count + 8) = ids(soilbricks(i).Node1)
                deformedModel3d.indices(count + 9) = ids(soilbricks(i).node2)
                deformedModel3d.indices(count + 10) = ids(soilbricks(i).node6)
                deformedModel3d.indices(count + 11) = ids(soilbricks(i).node5)
                deformedModel3d.indices(count + 12) = ids(soilbricks(i).node2)
                deformedModel3d.indices(count + 13) = ids(soilbricks(i).node3)
                deformedModel3d.indices(count + 14) = ids(soilbricks(i).node7)
                deformedModel3d.indices(count + 15) = ids(soilbricks(i).node6)
                deformedModel3d.indices(count + 16) = ids(soilbricks(i).node3)
                deformedModel3d.indices(count + 17) = ids(soilbricks(i).node4)
                deformedModel3d.indices(count + 18) = ids(soilbricks(i).node8)
                deformedModel3d.indices(count + 19) = ids(soilbricks(i).node7)
                deformedModel3d.indices(count + 20) = ids(soilbricks(i).node4)
                deformedModel3d.indices(count + 21) = ids(soilbricks(i).Node1)
                deformedModel3d.indices(count + 22) = ids(soilbricks(i).node5)
                deformedModel3d.indices(count + 23) = ids(soilbricks(i).node8)
                count += 24
            Next

            ' Wirecolors is only sized here, so every entry stays at zero. Each brick adds its 12
            ' edges as 24 index pairs: four around nodes 1 to 4, four around nodes 5 to 8, and
            ' four joining node k to node k+4. Edges shared by neighbouring bricks are written
            ' once per brick.
            ReDim deformedModel3d.Wirecolors(3 * soilNodes.Count - 1)
            ReDim deformedModel3d.Wireindices(24 * soilbricks.Count - 1)
            count = 0
            For i = 0 To soilbricks.Count - 1
                deformedModel3d.Wireindices(count) = ids(soilbricks(i).Node1)
                deformedModel3d.Wireindices(count + 1) = ids(soilbricks(i).node2)

                deformedModel3d.Wireindices(count + 2) = ids(soilbricks(i).node2)
                deformedModel3d.Wireindices(count + 3) = ids(soilbricks(i).node3)

                deformedModel3d.Wireindices(count + 4) = ids(soilbricks(i).node3)
                deformedModel3d.Wireindices(count + 5) = ids(soilbricks(i).node4)

                deformedModel3d.Wireindices(count + 6) = ids(soilbricks(i).node4)
                deformedModel3d.Wireindices(count + 7) = ids(soilbricks(i).Node1)

                deformedModel3d.Wireindices(count + 8) = ids(soilbricks(i).node5)
                deformedModel3d.Wireindices(count + 9) = ids(soilbricks(i).node6)

                deformedModel3d.Wireindices(count + 10) = ids(soilbricks(i).node6)
                deformedModel3d.Wireindices(count + 11) = ids(soilbricks(i).node7)

                deformedModel3d.Wireindices(count + 12) = ids(soilbricks(i).node7)
                deformedModel3d.Wireindices(count + 13) = ids(soilbricks(i).node8)

                deformedModel3d.Wireindices(count + 14) = ids(soilbricks(i).node8)
                deformedModel3d.Wireindices(count + 15) = ids(soilbricks(i).node5)

                deformedModel3d.Wireindices(count + 16) = ids(soilbricks(i).Node1)
                deformedModel3d.Wireindices(count + 17) = ids(soilbricks(i).node5)

                deformedModel3d.Wireindices(count + 18) = ids(soilbricks(i).node2)
                deformedModel3d.Wireindices(count + 19) = ids(soilbricks(i).node6)

                deformedModel3d.Wireindices(count + 20) = ids(soilbricks(i).node3)
                deformedModel3d.Wireindices(count + 21) = ids(soilbricks(i).node7)

                deformedModel3d.Wireindices(count + 22) = ids(soilbricks(i).node4)
                deformedModel3d.Wireindices(count + 23) = ids(soilbricks(i).node8)

                count += 24
            Next
            Return deformedModel3d
        End Function
        ''' <summary>
        ''' Builds the legend caption for the chosen component. Codes 0 to 5 append
        ''' Project3D.GeneralInfo.UnitS, codes 6 to 8 append UnitD, and any other code gives an
        ''' empty string, which matches the uncoloured fallback in update3dDeform.
        ''' </summary>
        Public Function getDesctiption()
            If SoilFEMresults = 0 Then
                Return "sxx (" & Project3D.GeneralInfo.UnitS & ")"
            ElseIf SoilFEMresults = 1 Then
                Return "syy (" & Project3D.GeneralInfo.UnitS & ")"
            ElseIf SoilFEMresults = 2 Then
                Return "szz (" & Project3D.GeneralInfo.UnitS & ")"
            ElseIf SoilFEMresults = 3 Then
                Return "txy (" & Project3D.GeneralInfo.UnitS & ")"
            ElseIf SoilFEMresults = 4 Then
                Return "txz (" & Project3D.GeneralInfo.UnitS & ")"
            ElseIf SoilFEMresults = 5 Then
                Return "tyz (" & Project3D.GeneralInfo.UnitS & ")"
            ElseIf SoilFEMresults = 6 Then
                Return "ux (" & Project3D.GeneralInfo.UnitD & ")"
            ElseIf SoilFEMresults = 7 Then
                Return "uy (" & Project3D.GeneralInfo.UnitD & ")"
            ElseIf SoilFEMresults = 8 Then
                Return "uz (" & Project3D.GeneralInfo.UnitD & ")"
            Else
                Return ""
            End If
        End Function
        ''' <summary>
        ''' Returns the stored lower bound of the component chosen by SoilFEMresults. This is the
        ''' same bound update3dDeform passes to getColorBarPosition, so the legend's low end matches
        ''' the mesh. Codes outside 0 to 8 return 0.
        ''' </summary>
        Public Function getminValue()
            If SoilFEMresults = 0 Then
                Return sxxmin
            ElseIf SoilFEMresults = 1 Then
                Return syymin
            ElseIf SoilFEMresults = 2 Then
                Return szzmin
            ElseIf SoilFEMresults = 3 Then
                Return txymin
            ElseIf SoilFEMresults = 4 Then
                Return txzmin
            ElseIf SoilFEMresults = 5 Then
                Return tyzmin
            ElseIf SoilFEMresults = 6 Then
                Return Dxmin
            ElseIf SoilFEMresults = 7 Then
                Return Dymin
            ElseIf SoilFEMresults = 8 Then
                Return Dzmin
            Else
                Return 0
            End If
        End Function
        ''' <summary>
        ''' Returns the upper bound paired with getminValue for the same code, so the legend's range
        ''' matches the one used to place each node on the colour bar. Codes outside 0 to 8 return
        ''' 0.
        ''' </summary>
        Public Function getmaxValue()
            If SoilFEMresults = 0 Then
                Return sxxmax
            ElseIf SoilFEMresults = 1 Then
                Return syymax
            ElseIf SoilFEMresults = 2 Then
                Return szzmax
            ElseIf SoilFEMresults = 3 Then
                Return txymax
            ElseIf SoilFEMresults = 4 Then
                Return txzmax
            ElseIf SoilFEMresults = 5 Then
                Return tyzmax
            ElseIf SoilFEMresults = 6 Then
                Return Dxmax
            ElseIf SoilFEMresults = 7 Then
                Return Dymax
            ElseIf SoilFEMresults = 8 Then
                Return Dzmax
            Else
                Return 0
            End If
        End Function

    End Class
    ''' <summary>
    ''' Holds one set of wave values as public fields. MyXML and PTFT are created with each
    ''' instance, so they are not Nothing on a new object, while the numeric fields start at zero.
    ''' </summary>
    Public Class WaveResult
        Public ELTOP As Double
        Public ELBOT As Double
        Public ELMAX As Double
        Public P1max As Double
        Public P2base As Double
        Public q_OverTop As Double
        Public overTopEQ As Integer
        Public MyXML As New MOD_XmlResults.MyXML_Result
        Public PTFT As New List(Of MOD_RC_Slab.Node3D)
        Public pu_wave_baseR As Double
        Public pu_wave_baseL As Double
    End Class
    ''' <summary>
    ''' Groups three LateralPileStagePYresults values for one stage. Being a Structure, assigning it
    ''' copies these three fields.
    ''' </summary>
    Structure PileCapStageResults
        Public LAT_XX As MOD_HelicalPileResults.LateralPileStagePYresults
        Public LAT_YY As MOD_HelicalPileResults.LateralPileStagePYresults
        Public VERT As MOD_HelicalPileResults.LateralPileStagePYresults

    End Structure

End Module
End Namespace
