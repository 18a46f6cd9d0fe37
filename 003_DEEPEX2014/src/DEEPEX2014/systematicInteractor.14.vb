' Turns the finite-element results of one stage into contour triangles, node tables, wall
' displacement lists and sampled surface values. CreatePostProcessTriangles builds one triangle
' per soil element and marks whether it is active at the stage. It then fills the triangles with
' stress, displacement, flow and state results from the stage output and smooths most fields
' through AverageInNodes. The stress table and the surface sampler both read those triangles.
' Displacement routines read files named OUTdisp plus the stage index plus one, where soil node
' lines come first, then wall nodes, then gravity wall nodes.
Imports Clipper2Lib
Imports TriangleNet.Geometry
Imports TriangleNet.Meshing.Algorithm

Namespace DEEPEX2014
Partial Class systematicInteractor


    ''' <summary>
    ''' Samples the ground surface of stage stg and stores, for each sample, the pore pressure and
    ''' the pse value of the first active triangle that contains it. The results go into
    ''' DS.FemSurfaceSettlementResults(stg). The triangles must already hold interpolable results,
    ''' as produced by CreatePostProcessTriangles.
    ''' </summary>
    Public Sub ImportSurfaceDispsDyna(ByVal url As String, ByRef DSindex As Integer, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), triangleNodeNum As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)

        ' check every point at the surface
        Dim surfacesX As New List(Of Double)
        Dim surfacesY As New List(Of Double)
        For i As Integer = 0 To StageSurfaces(stg).x.Count - 2
            ' Nine samples per segment, with j running from 0 to 8, so both segment ends are
            ' included and a shared vertex is sampled twice. For a surface with 3 x values, that
            ' gives 2 segments and 18 samples; j = 4 gives x(i) + 0.5 * (x(i+1) - x(i)).
            For j As Integer = 0 To 8 'sample points along each segment of the stage surface
                surfacesX.Add(StageSurfaces(stg).x(i) + (j / 8) * (StageSurfaces(stg).x(i + 1) - StageSurfaces(stg).x(i)))
                ' The height runs from the right-side level yR of the start vertex to the
                ' left-side level yL of the end vertex, so a vertical step at a vertex is crossed
                ' inside the segment rather than between samples.
                surfacesY.Add(StageSurfaces(stg).yR(i) + (j / 8) * (StageSurfaces(stg).yL(i + 1) - StageSurfaces(stg).yR(i)))
                ' One placeholder entry per sample is appended to each result list. The later
                ' writes use P(i) and DXPT(i) with the sample index, so position i matches sample
                ' i only when these lists start out empty.
                DS.FemSurfaceSettlementResults(stg).P.Add(New MOD_NodeClass.NODE(False))
                DS.FemSurfaceSettlementResults(stg).ELw.Add(0.0)
                DS.FemSurfaceSettlementResults(stg).DXPT.Add(0.0)
            Next
        Next
        ' A sample that falls in no active triangle keeps its placeholder node and a zero DXPT.
        For i As Integer = 0 To surfacesX.Count - 1
            For j As Integer = 0 To triList.Count - 1
                If triList(j).active Then
                    If triList(j).PointInTriangle(surfacesX(i), surfacesY(i)) Then
                        Dim sxx, szz, szz_tot, sxz, pse, porewp As Double
                        triList(j).GetValuesAtPoint(surfacesX(i), surfacesY(i), sxx, szz, szz_tot, sxz, pse, porewp)
                        Dim Stne As New MOD_NodeClass.NODE(False)
                        Stne.X = surfacesX(i)
                        Stne.Z = surfacesY(i)
                        ' The node's Y field carries the pore pressure, not a coordinate. The
                        ' vertical position goes in Z.
                        Stne.Y = porewp
                        DS.FemSurfaceSettlementResults(stg).P(i) = Stne
                        DS.FemSurfaceSettlementResults(stg).DXPT(i) = pse
                        ' The search stops at the first containing triangle, so a sample on a
                        ' shared edge takes the values of the lower-indexed triangle.
                        Exit For
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Fills S with one column per triangle corner. Rows 0 to 11 hold the triangle index, element
    ''' id, node id, coordinates and the rounded stress and pore-pressure fields; an optional header
    ''' column comes first.
    ''' </summary>
    Public Sub PostProcessStressContourresults(ByRef S As String(,), ByRef url As String, ByRef dsindex As Integer, ByRef stg As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal OptIncludeHeaders As Boolean)
        Dim triList As List(Of ResultTriangle)
        triList = (CreatePostProcessTriangles(url, dsindex, stg, DS))
        Dim itmp As Integer
        ' startIndex is the last triangle index. An empty list gives -1, which leaves only the
        ' header column, or no columns at all when headers are off.
        Dim startIndex As Integer = triList.Count - 1
        If OptIncludeHeaders = True Then
            ' The upper bound 3 * startIndex + 3 yields 3 columns per triangle plus column 0 for
            ' headers. For 2 triangles that is S(11, 6), seven columns.
            ReDim S(11, 3 * startIndex + 3)
            S(0, 0) = ""
            S(1, 0) = "element id"
            S(2, 0) = "node id"
            S(3, 0) = "X (" + DS.ProjectInfo.UnitL + ")"
            S(4, 0) = "Z (" + DS.ProjectInfo.UnitL + ")"
            S(5, 0) = "sxx,eff (" + DS.ProjectInfo.UnitS + ")"
            S(6, 0) = "szz,eff (" + DS.ProjectInfo.UnitS + ")"
            S(7, 0) = "sxz (" + DS.ProjectInfo.UnitS + ")"
            S(8, 0) = "szz,tot (" + DS.ProjectInfo.UnitS + ")"
            S(9, 0) = "Head (" + DS.ProjectInfo.UnitL + ")"
            S(10, 0) = "Steady State Pressure (" + DS.ProjectInfo.UnitS + ")"
            S(11, 0) = "Excess Pore Pressure (" + DS.ProjectInfo.UnitS + ")"
            ' With headers, every data column is shifted right by one; otherwise itmp keeps its
            ' default of 0.
            itmp = 1
        Else
            ReDim S(11, 3 * startIndex + 2)
        End If
        For i As Integer = 0 To startIndex
            For j As Integer = 0 To 2
                ' Column 3 * i + j + itmp belongs to corner j of triangle i. For i = 1, j = 2 and
                ' headers on, that is column 6.
                S(0, 3 * i + j + itmp) = i
                S(1, 3 * i + j + itmp) = i + 1
                If triList(i).active Then
                    If j = 0 Then
                        S(2, 3 * i + j + itmp) = triList(i).Nodei.ID
                        S(3, 3 * i + j + itmp) = triList(i).Nodei.X
                        ' The triangle's Y coordinate is written under the Z header.
                        S(4, 3 * i + j + itmp) = triList(i).Nodei.Y
                    ElseIf j = 1 Then
                        S(2, 3 * i + j + itmp) = triList(i).nodej.ID
                        S(3, 3 * i + j + itmp) = triList(i).nodej.X
                        S(4, 3 * i + j + itmp) = triList(i).nodej.Y
                    ElseIf j = 2 Then
                        S(2, 3 * i + j + itmp) = triList(i).nodek.ID
                        S(3, 3 * i + j + itmp) = triList(i).nodek.X
                        S(4, 3 * i + j + itmp) = triList(i).nodek.Y
                    End If
                    ' Values are rounded to 3 decimals and stored as text through implicit
                    ' conversion into the String array.
                    S(5, 3 * i + j + itmp) = Math.Round(triList(i).Sxx(j), 3)
                    S(6, 3 * i + j + itmp) = Math.Round(triList(i).Szz(j), 3)
                    S(7, 3 * i + j + itmp) = Math.Round(triList(i).Sxz(j), 3)
                    S(8, 3 * i + j + itmp) = Math.Round(triList(i).Szztot(j), 3)
                    S(9, 3 * i + j + itmp) = Math.Round(triList(i).Head(j), 3)
                    S(10, 3 * i + j + itmp) = Math.Round(triList(i).Pressure(j), 3)
                    S(11, 3 * i + j + itmp) = Math.Round(triList(i).Pexces(j), 3)
                Else
                    ' Inactive triangles keep their index rows (0 and 1) but have every result row
                    ' marked as deactivated.
                    For k As Integer = 2 To 11
                        S(k, 3 * i + j + itmp) = "deactivated Elem."
                    Next
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds a node table of accumulated displacements, counted from the stage after the last
    ''' displacement reset up to stage stg.
    ''' </summary>
    Public Sub PostProcessDispContourresults(ByRef S As String(,), ByRef url As String, ByRef dsindex As Integer, ByRef stg As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal OptIncludeHeaders As Boolean)
        Dim firstReset As Integer = 0
        ' firstReset ends up as one past the last stage, up to stg, that has FE_resetdisps set.
        ' Example: stg = 4 with a reset at stage 2 gives firstReset = 3, so only files OUTdisp4
        ' and OUTdisp5 are added. A reset at stg itself leaves every displacement at zero.
        For i As Integer = 0 To stg
            If DS.Staging(0).S(i).FE_resetdisps = True Then
                firstReset = i + 1
            End If
        Next
        ' Rows 0 to SoilNodeNum exist, but only rows 0 to SoilNodeNum - 1 are read from files.
        Dim resultsCoordinates(SoilNodeNum, 1) As Double
        For i As Integer = firstReset To stg 'add up displacements
            Dim path As String = url + "\OUTdisp" + (i + 1).ToString + ".txt"
            Dim SR As New IO.StreamReader(path)
            For w As Integer = 0 To SoilNodeNum - 1
                Try
                    Dim temp() As String
                    ' The first two whitespace- or tab-separated tokens of a line are dx and dz,
                    ' scaled by ConvLD. A missing or unparsable line is swallowed by the empty
                    ' Catch and adds nothing for that node.
                    temp = SR.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    resultsCoordinates(w, 0) += DS.ProjectInfo.ConvLD * CDbl(temp(0))
                    resultsCoordinates(w, 1) += DS.ProjectInfo.ConvLD * CDbl(temp(1))

                Catch ex As Exception

                End Try

            Next
            SR.Close()
        Next
        Dim itmp As Integer
        ' The output loop runs from 0 to SoilNodeNum inclusive, giving SoilNodeNum + 1 entries.
        ' The ReDim bounds match that count, with or without the header column.
        Dim startIndex As Integer = SoilNodeNum
        If OptIncludeHeaders = True Then
            ReDim S(5, startIndex + 1)
            S(0, 0) = ""
            S(1, 0) = "node id"
            S(2, 0) = "X (" + DS.ProjectInfo.UnitL + ")"
            S(3, 0) = "Z (" + DS.ProjectInfo.UnitL + ")"
            S(4, 0) = "dx (" + DS.ProjectInfo.UnitD + ")"
            S(5, 0) = "dz (" + DS.ProjectInfo.UnitD + ")"
            itmp = 1
        Else
            ReDim S(5, startIndex)
        End If
        For i As Integer = 0 To startIndex


            Dim in_s As Integer = i + itmp
            S(0, in_s) = i
            ' File line i is paired with Nodes(i), so the node order in Nodes must match the line
            ' order of the displacement files.
            S(1, in_s) = Nodes(i).id
            S(2, in_s) = Nodes(i).x
            S(3, in_s) = Nodes(i).y
            S(4, in_s) = resultsCoordinates(i, 0)
            S(5, in_s) = resultsCoordinates(i, 1)
        Next
    End Sub

    ''' <summary>
    ''' Builds one ResultTriangle per soil element from its first three nodes, decides activity and
    ''' drained or undrained behaviour at the stage, and then loads the stage results into the
    ''' triangles.
    ''' </summary>
    Public Function CreatePostProcessTriangles(ByRef url As String, ByRef dsindex As Integer, ByRef stageIndex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        ' get results trianlges, as origial element results 
        Dim triList As New List(Of ResultTriangle)
        For i As Integer = 0 To SoilElements.Count - 1
            ' Any exception while reading an element skips that element silently. The triangle
            ' list can then be shorter than SoilElements, but each element id stays i + 1, its
            ' position in SoilElements.
            Try
                Dim id1, id2, id3, id4, id5, id6 As Integer
                Dim x1, y1, x2, y2, x3, y3 As Double
                id1 = SoilElements(i).N1.id
                id2 = SoilElements(i).N2.id
                id3 = SoilElements(i).N3.id
                x1 = SoilElements(i).N1.x
                y1 = SoilElements(i).N1.y
                x2 = SoilElements(i).N2.x
                y2 = SoilElements(i).N2.y
                x3 = SoilElements(i).N3.x
                y3 = SoilElements(i).N3.y
                ' N4 to N6 contribute only their ids, not coordinates.
                id4 = SoilElements(i).N4.id
                id5 = SoilElements(i).N5.id
                id6 = SoilElements(i).N6.id
                Dim xc, yc
                ' Activity and soil type are both decided at the centroid, the average of the
                ' three corner coordinates.
                xc = (x1 + x2 + x3) / 3.0
                yc = (y1 + y2 + y3) / 3.0
                Dim active, extrapolatable As Boolean
                active = True
                extrapolatable = True
                Dim pnt As TriangleNet.Geometry.Point = New TriangleNet.Geometry.Point(xc, yc)
                ' An element whose centroid lies above the stage surface is inactive.
                If StageSurfaces(stageIndex).isbelowOrOnSurface(pnt.X, pnt.Y, 0) = False Then
                    active = False
                End If
                ' The element is also inactive if any tunnel reports it as deactivated at this
                ' stage.
                For k As Integer = 0 To tunnels.Count - 1
                    If tunnels(k).IsDeactivatedEle(SoilElements(i).eleId, stageIndex) Then
                        active = False
                    End If
                Next
                extrapolatable = active
                Dim mysoilid As Integer = SoilIndexAt_XYZ(stageIndex, xc, yc, boring, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
                ' When no soil is found at the centroid, the element falls back to soil 0.
                If (mysoilid = -1) Then
                    mysoilid = 0
                End If


                Dim UndrainedElement As Boolean
                UndrainedElement = False
                ' UndrainedAnalysis selects the rule: 0 makes every element drained; 1 and 3 make
                ' every element with SoilType 1 undrained; 2 additionally requires IsUndrained.
                If DS.Staging(0).S(stageIndex).UndrainedAnalysis = 0 Then ' drained analysis
                    UndrainedElement = False
                ElseIf DS.Staging(0).S(stageIndex).UndrainedAnalysis = 1 Then ' fully undrained analysis
                    If Mysoils(mysoilid).SoilType = 1 Then
                        UndrainedElement = True
                    End If
                ElseIf DS.Staging(0).S(stageIndex).UndrainedAnalysis = 2 Then ' undrained analysis for undrained clay
                    If Mysoils(mysoilid).SoilType = 1 And Mysoils(mysoilid).IsUndrained = True Then
                        UndrainedElement = True
                    End If
                ElseIf DS.Staging(0).S(stageIndex).UndrainedAnalysis = 3 Then ' undrained analysis for all clay layers
                    If Mysoils(mysoilid).SoilType = 1 Then
                        UndrainedElement = True
                    End If
                End If


                triList.Add(New ResultTriangle(i + 1, id1, x1, y1, id2, x2, y2, id3, x3, y3, id4, id5, id6, active, extrapolatable, UndrainedElement))
            Catch ex As Exception

            End Try
        Next

        ' When PreAnalysisFail is set, the triangles are returned with geometry and activity only,
        ' and no results are loaded.
        If PreAnalysisFail = False Then
            ' Analysis type 3 with a valid time step reads the per-step dynamic files. The step
            ' number passed on is currentDtIndex + 1.
            If DS.Stages(stageIndex).AnalysisType = 3 And DS.Stages(stageIndex).currentDtIndex > -1 Then
                ImportSoilStressDyn(url, stageIndex, triList, DS.Stages(stageIndex).currentDtIndex + 1)
                ImportSoilDispDyn(url, stageIndex, triList, DS, DS.Stages(stageIndex).currentDtIndex + 1)
                importSoilYieldingDyn(url, stageIndex, triList, DS.Stages(stageIndex).currentDtIndex + 1)
                importSoilStateDyn(url, stageIndex, triList, DS.Stages(stageIndex).currentDtIndex + 1)
                ImportSoilDischarge(url, stageIndex, triList)

                ImportLodeAngle(url, stageIndex, triList)
                ImportFailRatio(url, stageIndex, triList)
                ' AverageInNodes runs after the stress, flow, Lode angle, failure ratio and
                ' pore-pressure fields are loaded and before head and pressure. Only the fields
                ' read before this call are smoothed; head and suction stay per element.
                AverageInNodes(triList)
                ImportSoilHead(url, stageIndex, triList, DS, dsindex)
                ImportSoilPressureSuction(url, stageIndex, triList, DS, dsindex)
            Else
                ImportSoilStress(url, stageIndex, triList)
                ImportSoilDischarge(url, stageIndex, triList)

                ImportLodeAngle(url, stageIndex, triList)
                ImportFailRatio(url, stageIndex, triList)
                ImportSoilDisp(url, stageIndex, triList, DS)
                importSoilYielding(url, stageIndex, triList)
                importSoilState(url, stageIndex, triList)
                AverageInNodes(triList)
                ImportSoilHead(url, stageIndex, triList, DS, dsindex)
                ImportSoilPressureSuction(url, stageIndex, triList, DS, dsindex)
            End If
        End If
        Return (triList)
    End Function

    ''' <summary>
    ''' Returns one ResultWall per wall, with node coordinates and displacements summed over the
    ''' output files of stages 0 to stageIndex.
    ''' </summary>
    Public Function CreatePostProcessWalls(ByRef url As String, ByRef dsindex As Integer, ByRef stageIndex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim reswalls As New List(Of ResultWall)
        For i As Integer = 0 To Walls.Count - 1
            Dim w As New ResultWall
            w.Nodes.Clear()
            w.ux.Clear()
            w.uy.Clear()
            For j As Integer = 0 To Walls(i).wallNodes.Count - 1
                w.Nodes.Add(New Vertex(walls(i).wallNodes(j).x, Walls(i).wallNodes(j).y))
                ' Displacements start at zero and stay zero when the stage has not been
                ' calculated.
                w.ux.Add(0)
                w.uy.Add(0)
            Next
            reswalls.Add(w)
        Next

        If DS.Stages(stageIndex).FEM_IsCalculated Then ' if stage is calculated, get the displacements
            ' This sum starts at stage 0 and does not look at FE_resetdisps.
            For i As Integer = 0 To stageIndex ' add all displacements
                Dim path As String = url + "/OUTdisp" + (i + 1).ToString + ".txt"
                Using SR As New IO.StreamReader(path)
                    Dim R() As String
                    ' Skips the SoilNodeNum soil node lines that open each displacement file; the
                    ' wall node lines follow them.
                    For j As Integer = 1 To SoilNodeNum
                        SR.ReadLine()
                    Next
                    For j As Integer = 0 To Walls.Count - 1
                        For k As Integer = 0 To Walls(j).wallNodes.Count - 1
                            ' Wall lines are read in the order of Walls, and within each wall in
                            ' node order. A short file makes ReadLine return Nothing, and the
                            ' Split then throws out of this method.
                            R = SR.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                            reswalls(j).ux(k) += DS.ProjectInfo.ConvLD * CDbl(R(0))
                            reswalls(j).uy(k) += DS.ProjectInfo.ConvLD * CDbl(R(1))
                        Next
                    Next
                End Using
            Next
        End If

        Return (reswalls)
    End Function
    ''' <summary>
    ''' Returns one resultGravityWall per gravity wall, filled by exportWallresults, flagged active
    ''' for the stage, and carrying displacements summed over stages 0 to stageIndex.
    ''' </summary>
    Public Function CreatePostProcessGravityWalls(ByRef url As String, ByRef dsindex As Integer, ByRef stageIndex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim reswalls As New List(Of resultGravityWall)
        For i As Integer = 0 To gravitywalls.Count - 1
            Dim w As New resultGravityWall
            w.clear()
            gravitywalls(i).exportWallresults(w)
            w.active = gravitywalls(i).IsActive(stageIndex)
            reswalls.Add(w)
        Next
        If DS.Stages(stageIndex).FEM_IsCalculated Then ' if stage is calculated, get the displacements
            For i As Integer = 0 To stageIndex ' add all displacements
                Dim path As String = url + "/OUTdisp" + (i + 1).ToString + ".txt"
                Using SR As New IO.StreamReader(path)
                    Dim R() As String
                    For j As Integer = 1 To SoilNodeNum
                        SR.ReadLine()
                    Next
                    ' Gravity wall lines come after all ordinary wall lines, so those lines are
                    ' skipped as well, counted from Walls.
                    For j As Integer = 0 To walls.Count - 1
                        For k As Integer = 0 To Walls(j).wallNodes.Count - 1
                            SR.ReadLine()
                        Next
                    Next
                    For j As Integer = 0 To gravitywalls.Count - 1
                        For k As Integer = 0 To gravitywalls(j).wallNodes.Count - 1
                            R = SR.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                            reswalls(j).ux(k) += DS.ProjectInfo.ConvLD * CDbl(R(0))
                            reswalls(j).uy(k) += DS.ProjectInfo.ConvLD * CDbl(R(1))
                        Next
                        ' Called after each stage file's values are added for this wall, so it
                        ' runs once per stage on the running total.
                        reswalls(j).updateTrianglesDu()
                    Next
                End Using
            Next
        End If

        Return (reswalls)
    End Function

    ''' <summary>
    ''' Replaces each active triangle's corner values by the mean over all active triangles sharing
    ''' that node. Pexces is replaced only in undrained triangles. Node ids must lie within 0 to
    ''' SoilNodeNum because they index the arrays directly.
    ''' </summary>
    Public Sub AverageInNodes(ByRef triList As List(Of ResultTriangle))
        ' get average values per node
        Dim Values(SoilNodeNum, 7) As Double ' sxx, szz, sxz, pexcess, qx, qy, lode angle, fail ratio
        Dim ValuesCounts(SoilNodeNum) As Integer



        For j As Integer = 0 To triList.Count - 1
            ' Inactive triangles neither contribute to nor receive the averages. Drained triangles
            ' still add their Pexces to the sum.
            If triList(j).active Then
                Values(triList(j).Nodei.ID, 0) += triList(j).Sxx(0)
                Values(triList(j).nodej.ID, 0) += triList(j).Sxx(1)
                Values(triList(j).nodek.ID, 0) += triList(j).Sxx(2)

                Values(triList(j).Nodei.ID, 1) += triList(j).Szz(0)
                Values(triList(j).nodej.ID, 1) += triList(j).Szz(1)
                Values(triList(j).nodek.ID, 1) += triList(j).Szz(2)

                Values(triList(j).Nodei.ID, 2) += triList(j).Sxz(0)
                Values(triList(j).nodej.ID, 2) += triList(j).Sxz(1)
                Values(triList(j).nodek.ID, 2) += triList(j).Sxz(2)

                Values(triList(j).Nodei.ID, 3) += triList(j).Pexces(0)
                Values(triList(j).nodej.ID, 3) += triList(j).Pexces(1)
                Values(triList(j).nodek.ID, 3) += triList(j).Pexces(2)

                Values(triList(j).Nodei.ID, 4) += triList(j).qx(0)
                Values(triList(j).nodej.ID, 4) += triList(j).qx(1)
                Values(triList(j).nodek.ID, 4) += triList(j).qx(2)

                Values(triList(j).Nodei.ID, 5) += triList(j).qy(0)
                Values(triList(j).nodej.ID, 5) += triList(j).qy(1)
                Values(triList(j).nodek.ID, 5) += triList(j).qy(2)

                Values(triList(j).Nodei.ID, 6) += triList(j).lodeAngle(0)
                Values(triList(j).nodej.ID, 6) += triList(j).lodeAngle(1)
                Values(triList(j).nodek.ID, 6) += triList(j).lodeAngle(2)

                Values(triList(j).Nodei.ID, 7) += triList(j).failRatio(0)
                Values(triList(j).nodej.ID, 7) += triList(j).failRatio(1)
                Values(triList(j).nodek.ID, 7) += triList(j).failRatio(2)

                ValuesCounts(triList(j).Nodei.ID) += 1
                ValuesCounts(triList(j).nodej.ID) += 1
                ValuesCounts(triList(j).nodek.ID) += 1
            End If
        Next


        ' Example: three active triangles meeting at node 5 with Sxx of -10, -12 and -14 give -12.
        ' A node touching no active triangle divides 0 by 0 and becomes NaN, but such nodes are
        ' never written back below. Index 0 is not divided.
        For i As Integer = 1 To SoilNodeNum
            Values(i, 0) = Values(i, 0) / ValuesCounts(i)
            Values(i, 1) = Values(i, 1) / ValuesCounts(i)
            Values(i, 2) = Values(i, 2) / ValuesCounts(i)
            Values(i, 3) = Values(i, 3) / ValuesCounts(i)
            Values(i, 4) = Values(i, 4) / ValuesCounts(i)
            Values(i, 5) = Values(i, 5) / ValuesCounts(i)
            Values(i, 6) = Values(i, 6) / ValuesCounts(i)
            Values(i, 7) = Values(i, 7) / ValuesCounts(i)
        Next

        'put the averaged values back in the triangle points
        For j As Integer = 0 To triList.Count - 1
            If triList(j).active Then
                triList(j).Sxx(0) = Values(triList(j).Nodei.ID, 0)
                triList(j).Sxx(1) = Values(triList(j).nodej.ID, 0)
                triList(j).Sxx(2) = Values(triList(j).nodek.ID, 0)

                triList(j).Szz(0) = Values(triList(j).Nodei.ID, 1)
                triList(j).Szz(1) = Values(triList(j).nodej.ID, 1)
                triList(j).Szz(2) = Values(triList(j).nodek.ID, 1)

                triList(j).Sxz(0) = Values(triList(j).Nodei.ID, 2)
                triList(j).Sxz(1) = Values(triList(j).nodej.ID, 2)
                triList(j).Sxz(2) = Values(triList(j).nodek.ID, 2)
                ' Drained triangles keep their own per-element excess pore pressure.
                If (triList(j).undrained = True) Then

                    triList(j).Pexces(0) = Values(triList(j).Nodei.ID, 3)
                    triList(j).Pexces(1) = Values(triList(j).nodej.ID, 3)
                    triList(j).Pexces(2) = Values(triList(j).nodek.ID, 3)
                End If
                triList(j).qx(0) = Values(triList(j).Nodei.ID, 4)
                triList(j).qx(1) = Values(triList(j).nodej.ID, 4)
                triList(j).qx(2) = Values(triList(j).nodek.ID, 4)

                triList(j).qy(0) = Values(triList(j).Nodei.ID, 5)
                triList(j).qy(1) = Values(triList(j).nodej.ID, 5)
                triList(j).qy(2) = Values(triList(j).nodek.ID, 5)

                triList(j).lodeAngle(0) = Values(triList(j).Nodei.ID, 6)
                triList(j).lodeAngle(1) = Values(triList(j).nodej.ID, 6)
                triList(j).lodeAngle(2) = Values(triList(j).nodek.ID, 6)

                triList(j).failRatio(0) = Values(triList(j).Nodei.ID, 7)
                triList(j).failRatio(1) = Values(triList(j).nodej.ID, 7)
                triList(j).failRatio(2) = Values(triList(j).nodek.ID, 7)
            End If
        Next
    End Sub

End Class
End Namespace
