' Writes the text input for a finite element analysis from the shared model state: SoilElements,
' Nodes, walls, boring.MyLayers, Mysoils, DS, Project3D and StageSurfaces. imposeK0stressState and
' the stage-dependent writers recordConsolidationboundaries and recordDrainage append lines to a
' caller's open writer. recordNodes and recordMaterials each create their own file in a given
' folder. Soil layers are numbered by their position in boring.MyLayers starting at 1, and
' recordDrainage and recordMaterials both use that number, so drainage lines refer to the material
' ids written by recordMaterials. getGwallid is a standalone counter over DS.Staging.
Imports System.IO

Namespace DEEPEX2014
Partial Class systematicInteractor

    ''' <summary>
    ''' For every soil element, writes one ImposedStressState line giving the starting geostatic
    ''' stress at its three integration points.
    ''' </summary>
    Public Sub imposeK0stressState(outputfile As StreamWriter)
        Dim eleString As String
        Dim ipIndx As Integer
        Dim ko As Double
        Dim i As Integer
        Dim xc, yc As Double
        ' These arrays hold exactly three integration points, indices 0 to 2, and the Do loop
        ' below runs exactly three times to fill them.
        Dim Sxx(2) As Double
        Dim Szz(2) As Double
        For i = 0 To SoilElements.Count - 1
            ipIndx = 0
            Do
                SoilElements(i).getXYgp(ipIndx, xc, yc)
                ' Vertical stress is negated so compression is negative, and horizontal stress is
                ' Ko at the same point times that value, so both carry the same sign.
                Szz(ipIndx) = -DS.SVE_DS(0, xc, yc, boring, True, Mysoils, DS, True, SoilCodes(0), False, Project3D.Slabs, Project3D, 0)
                Sxx(ipIndx) = DS.Ko_AtXYZ(0, xc, yc, Project3D.Borings, Project3D.Soils, Project3D) * Szz(ipIndx)
                ipIndx += 1
            Loop Until ipIndx > 2

            ' The fields are the three horizontal values, then the three vertical values, then
            ' three zeros, then the horizontal values repeated.
            eleString = CStr(Sxx(0)) + " " + CStr(Sxx(1)) + " " + CStr(Sxx(2)) + " " + CStr(Szz(0)) + " " + CStr(Szz(1)) + " " + CStr(Szz(2)) + " " + "0 0 0 " + CStr(Sxx(0)) + " " + CStr(Sxx(1)) + " " + CStr(Sxx(2))
            ' This is Ko at the element centre divided by the element's KoNC, and it is appended
            ' only when it exceeds 1. For example, Ko 0.75 with KoNC 0.5 gives 1.5, which is
            ' written, while equal values give 1 and the line ends after the stresses.
            ko = DS.Ko_AtXYZ(0, SoilElements(i).xc, SoilElements(i).yc, Project3D.Borings, Project3D.Soils, Project3D) / SoilElements(i).KoNC
            If ko > 1 Then
                outputfile.WriteLine("ImposedStressState" + " " + CStr(SoilElements(i).eleId) + " " + eleString + " " + CStr(ko))
            Else
                outputfile.WriteLine("ImposedStressState" + " " + CStr(SoilElements(i).eleId) + " " + eleString)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the pore-pressure boundary lines for consolidation in stage stg, first for every node
    ''' and then for the contact nodes on both faces of each wall.
    ''' </summary>
    Public Sub recordConsolidationboundaries(stg As Integer, ByRef outputFile As System.IO.StreamWriter)
        Dim ind As Integer
        Dim insideWall As Boolean
        Dim j, LayerOn, LayerIndx As Integer
        For ind = 0 To Nodes.Count - 1
            ' The tests run in order, so a node that matches several is handled only by the first
            ' one. For example, an inactive node on an edge is deactivated, and a corner on both
            ' the left edge and the bottom follows WaterLeftBound.
            If Nodes(ind).ndofs = 3 Then
                outputFile.WriteLine("NodeDeactivateCons" + " " + CStr(Nodes(ind).id))

            ElseIf Nodes(ind).active = False Then
                outputFile.WriteLine("NodeDeactivateCons" + " " + CStr(Nodes(ind).id))

            ElseIf Nodes(ind).x = left Then
                ' Zero pressure is imposed only when the edge flag is 0; any other value leaves
                ' that edge node with no line at all.
                If WaterLeftBound = 0 Then outputFile.WriteLine("ImposedPressure" + " " + CStr(Nodes(ind).id) + " " + CStr(0))

            ElseIf Nodes(ind).x = right Then
                If WaterRightBound = 0 Then outputFile.WriteLine("ImposedPressure" + " " + CStr(Nodes(ind).id) + " " + CStr(0))


            ElseIf Nodes(ind).y = bottom Then
                If WaterBottomBound = 0 Then outputFile.WriteLine("ImposedPressure" + " " + CStr(Nodes(ind).id) + " " + CStr(0))

            Else
                ' Interior nodes that lie inside any wall get no line.
                insideWall = False
                For j = 0 To walls.Count - 1
                    If walls(j).InWall(Nodes(ind).x, Nodes(ind).y) Then insideWall = True
                Next
                If insideWall = False Then
                    If StageSurfaces(stg).isonSurface(Nodes(ind).x, Nodes(ind).y, 0) Then
                        outputFile.WriteLine("ImposedPressure" + " " + CStr(Nodes(ind).id) + " " + CStr(0))
                    Else
                        ' A soil index of -1 falls back to soil 1. After that, zero pressure is
                        ' written unless the soil is both flagged undrained and of SoilType 1, so
                        ' only those soils are left without a fixed pressure.
                        LayerIndx = ModMain.SoilIndexAt_XYZ(stg, Nodes(ind).x, Nodes(ind).y, boring, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
                        For j = 0 To boring.MyLayers.Count - 1
                            If boring.MyLayers(j).LayerIndx = LayerIndx Then
                                LayerOn = j
                                Exit For
                            End If
                        Next
                        If LayerIndx = -1 Then LayerIndx = 1
                        If (Mysoils(LayerIndx).IsUndrained = False) Or (Not Mysoils(LayerIndx).SoilType = 1) Then
                            outputFile.WriteLine("ImposedPressure" + " " + CStr(Nodes(ind).id) + " " + CStr(0))
                        End If
                    End If
                End If

            End If
        Next
        ' Wall contact nodes go through the same surface and soil test; the last argument to
        ' isonSurface is 0 on the left face and 1 on the right face.
        For i As Integer = 0 To walls.Count - 1
            For j = 0 To walls(i).ContactLeft.Count - 1
                If StageSurfaces(stg).isonSurface(walls(i).ContactLeft(j).x, walls(i).ContactLeft(j).y, 0) Then
                    outputFile.WriteLine("ImposedPressure" + " " + CStr(walls(i).ContactLeft(j).id) + " " + CStr(0))
                Else
                    Dim wallLayerIndx, wallLayerOn, k As Integer
                    wallLayerIndx = ModMain.SoilIndexAt_XYZ(stg, walls(i).ContactLeft(j).x, walls(i).ContactLeft(j).y, boring, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
                    For k = 0 To boring.MyLayers.Count - 1
                        If boring.MyLayers(k).LayerIndx = wallLayerIndx Then
                            wallLayerOn = k
                            Exit For
                        End If
                    Next
                    If wallLayerIndx = -1 Then wallLayerIndx = 1
                    If (Mysoils(wallLayerIndx).IsUndrained = False) Or (Not Mysoils(wallLayerIndx).SoilType = 1) Then
                        outputFile.WriteLine("ImposedPressure" + " " + CStr(walls(i).ContactLeft(j).id) + " " + CStr(0))
                    End If
                End If
            Next

            For j = 0 To walls(i).ContactRight.Count - 1
                If StageSurfaces(stg).isonSurface(walls(i).ContactRight(j).x, walls(i).ContactRight(j).y, 1) Then
                    outputFile.WriteLine("ImposedPressure" + " " + CStr(walls(i).ContactRight(j).id) + " " + CStr(0))
                Else
                    Dim wallLayerIndx, wallLayerOn, k As Integer
                    wallLayerIndx = ModMain.SoilIndexAt_XYZ(stg, walls(i).ContactRight(j).x, walls(i).ContactRight(j).y, boring, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
                    For k = 0 To boring.MyLayers.Count - 1
                        If boring.MyLayers(k).LayerIndx = wallLayerIndx Then
                            wallLayerOn = k
                            Exit For
                        End If
                    Next
                    If wallLayerIndx = -1 Then wallLayerIndx = 1
                    If (Mysoils(wallLayerIndx).IsUndrained = False) Or (Not Mysoils(wallLayerIndx).SoilType = 1) Then
                        outputFile.WriteLine("ImposedPressure" + " " + CStr(walls(i).ContactRight(j).id) + " " + CStr(0))
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Both parameters are untyped, so they are Object and the calls on outputFile bind at run
    ''' time. The method writes drainage lines for stage stg, one pass over the layers from position
    ''' 1, with position 0 skipped.
    ''' </summary>
    Public Sub recordDrainage(stg, outputFile)
        Dim i, SoilIndx As Integer

        For i = 1 To boring.MyLayers.Count - 1
            SoilIndx = boring.MyLayers(i).LayerIndx
            ' UndrainedAll marks every SoilType 1 layer as undrained, while the Soil and Undrained
            ' modes mark only the SoilType 1 layers whose soil is flagged IsUndrained.
            If DS.Staging(0).S(stg).UndrainedAnalysis = UndrainedAnalysisCode.UndrainedAll Then
                If Mysoils(SoilIndx).SoilType = 1 Then
                    outputFile.WriteLine("undrained " + CStr(i))
                End If
            ElseIf DS.Staging(0).S(stg).UndrainedAnalysis = UndrainedAnalysisCode.Soil Then
                If Mysoils(SoilIndx).IsUndrained = True And Mysoils(SoilIndx).SoilType = 1 Then
                    outputFile.WriteLine("undrained " + CStr(i))
                End If
            ElseIf DS.Staging(0).S(stg).UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                If Mysoils(SoilIndx).IsUndrained = True And Mysoils(SoilIndx).SoilType = 1 Then
                    outputFile.WriteLine("undrained " + CStr(i))
                End If
            ElseIf DS.Staging(0).S(stg).UndrainedAnalysis = UndrainedAnalysisCode.Drained Then
                ' A drained stage that follows an undrained one writes StrengthChange instead,
                ' with cohesion scaled by ConvC and FR given twice. Stage 0 never writes this
                ' because it has no previous stage.
                If stg > 0 And Mysoils(SoilIndx).SoilType = 1 Then
                    If DS.Staging(0).S(stg - 1).UndrainedAnalysis = UndrainedAnalysisCode.UndrainedAll Then
                        outputFile.WriteLine("StrengthChange" + " " + CStr(i) + " " + CStr(Mysoils(SoilIndx).c * DS.ProjectInfo.ConvC) + " " + CStr(Mysoils(SoilIndx).FR) + " " + CStr(Mysoils(SoilIndx).FR))
                    ElseIf DS.Staging(0).S(stg - 1).UndrainedAnalysis = UndrainedAnalysisCode.Soil And Mysoils(SoilIndx).IsUndrained Then
                        outputFile.WriteLine("StrengthChange" + " " + CStr(i) + " " + CStr(Mysoils(SoilIndx).c * DS.ProjectInfo.ConvC) + " " + CStr(Mysoils(SoilIndx).FR) + " " + CStr(Mysoils(SoilIndx).FR))
                    ElseIf DS.Staging(0).S(stg - 1).UndrainedAnalysis = UndrainedAnalysisCode.Undrained And Mysoils(SoilIndx).IsUndrained Then
                        outputFile.WriteLine("StrengthChange" + " " + CStr(i) + " " + CStr(Mysoils(SoilIndx).c * DS.ProjectInfo.ConvC) + " " + CStr(Mysoils(SoilIndx).FR) + " " + CStr(Mysoils(SoilIndx).FR))
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Finds where DS.Staging entry wid falls among its own wall kind by adding, for each earlier
    ''' entry, 1 to gwid if it uses RT_Wall and to fewid otherwise, on top of the values the caller
    ''' passes in. At entry wid, the counter of the other kind is set to -1. For example, with
    ''' entries RT, non-RT, RT, wid 2 and both starting at 0, the result is gwid 1 and fewid -1. If
    ''' wid is past the end, neither counter is set to -1.
    ''' </summary>
    Public Sub getGwallid(ByRef wid As Integer, ByRef gwid As Integer, ByRef fewid As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim i As Integer
        For i = 0 To DS.Staging.Count - 1
            If DS.Staging(i).MyWall.UseRT_Wall Then
                If wid = i Then
                    fewid = -1
                    Exit For
                Else
                    gwid = gwid + 1
                End If
            Else
                If wid = i Then
                    gwid = -1
                    Exit For
                Else
                    fewid = fewid + 1
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Writes nodes.txt in dir, one line per node with its id, x, y and ndofs. The Using block
    ''' closes the file even if a write fails.
    ''' </summary>
    Public Sub recordNodes(dir)
        Dim i As Integer
        Dim filename As String = dir & "\nodes.txt"
        Using outputFile As New StreamWriter(filename)
            For i = 0 To Nodes.Count - 1
                outputFile.WriteLine(CStr(Nodes(i).id) + " " + CStr(Nodes(i).x) + " " + CStr(Nodes(i).y) + " " + CStr(Nodes(i).ndofs))
            Next i
        End Using
    End Sub
    ''' <summary>
    ''' Writes materials.txt in three blocks with consecutive ids. For example, with 4 layers and 2
    ''' concrete entries, the layers get ids 1 to 3, the concrete gets 4 and 5, and Mysoils entries
    ''' 1, 2 and so on get 6, 7 and so on.
    ''' </summary>
    Public Sub recordMaterials(dir)
        Dim j, j2 As Integer
        Dim filename As String = dir & "\materials.txt"
        Using writer As New StreamWriter(filename)

            'dump out the soils
            For j = 1 To boring.MyLayers.Count - 1
                Dim SoilIndx As Integer = boring.MyLayers(j).LayerIndx
                If Mysoils(SoilIndx).userDefinedFEMmodel Then
                    Call userDefinedMaterials(j, SoilIndx, writer)
                Else
                    Call simplifiedAnalysisCorellatedMaterials(j, SoilIndx, writer)
                End If
            Next

            For j = 0 To Project3D.Concrete.GetUpperBound(0)
                j2 = boring.MyLayers.Count + j
                If DS.ProjectInfo.UnitSystem = UnitSystemType.SI Then
                    ' In SI units, E is divided by ConvDX squared; in other units it is multiplied
                    ' by ConvE, and the third fixed value also differs between the two branches.
                    writer.WriteLine("DruckerPragerOpt " + CStr(j2) + " " + CStr(Project3D.Concrete(j).E / (DS.ProjectInfo.ConvDX ^ 2)) + " " + CStr(Project3D.Concrete(j).v) + " " + CStr(1000000) + " " + CStr(0.1) + " " + CStr(0.1) + " drained ")
                Else
                    writer.WriteLine("DruckerPragerOpt " + CStr(j2) + " " + CStr(Project3D.Concrete(j).E * DS.ProjectInfo.ConvE) + " " + CStr(Project3D.Concrete(j).v) + " " + CStr(100000) + " " + CStr(0.1) + " " + CStr(0.1) + " drained ")
                End If
            Next

            ' Every soil in Mysoils from index 1 is written again, whether or not a layer uses it,
            ' with ids continuing after the concrete.
            For j = 1 To Mysoils.Count - 1
                Dim SoilIndex As Integer = j
                If Mysoils(SoilIndex).userDefinedFEMmodel = True Then
                    Call userDefinedMaterials(boring.MyLayers.Count + Project3D.Concrete.GetUpperBound(0) + j, SoilIndex, writer)
                Else
                    Call simplifiedAnalysisCorellatedMaterials(boring.MyLayers.Count + Project3D.Concrete.GetUpperBound(0) + j, SoilIndex, writer)
                End If
            Next j
        End Using

    End Sub
End Class
End Namespace
