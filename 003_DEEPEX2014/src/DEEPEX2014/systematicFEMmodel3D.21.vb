' Turns solver output for the 3D FEM model into results stored on project objects. Per-stage nodal
' displacement files are summed and copied onto the ten nodes of tetrahedral soil elements.
' Results and displacements at arbitrary points come from a linear search for the soil element
' that contains the point. Wall settlements of buildings and extruded structures are sampled with
' a cached last-found element. Beam forces are then written into wall, waler, strut, anchor and
' pile result arrays, which prepareFor_Parse_DKClasses sizes to Nstages before Parse_DkClasses
' fills them one stage at a time.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_RC_Slab
Imports System.IO
Imports System.Windows.Forms
Imports DEEPEX2014.mod_Nodes3D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WallDeformation
Imports DEEPEX2014.MOD_WallCalcPiles
Imports DEEPEX2014.MOD_3D_ProjectDraw
Imports GMap.NET
Imports DEEPEX2014.mod_AnalysisSteps
Imports DEEPEX2014.MOD_SPECIAL_OBJ
Imports DEEPEX2014.mod_DeepFoundations
Imports DEEPEX2014.MOD_KML
Imports DEEPEX2014.MOD_HelperFunctions

Imports System.Xml.Serialization
Imports System.Collections.Generic

Imports DEEPEX2014.MOD_CONNECTIONELEMENTS
Imports DEEPEX2014.MOD_Buildings
Imports DEEPEX2014.MOD_BuildingDamage
Imports DEEPEX2014.mod_GenericPoint
Imports DEEPEX2014.mod_GenericPolygonLine
Imports DEEPEX2014.mod_FEMshella
Imports DEEPEX2014.DifferentialMeshing
Imports DEEPEX2014.MOD_3D_ProjectDraw.ProjectPlanDraw
Imports DEEPEX2014.MOD_LineResults3d
Imports DEEPEX2014.MOD_Nodes2D
Imports DEEPEX2014.MOD_3D_Geometry
Imports DEEPEX2014.MOD_ExtrudedStructure

Namespace DEEPEX2014
    Partial Class systematicFEMmodel3D


#Region "Data"

#End Region

#Region " Generic Properties to Edit"

#End Region


        ''' <summary>
        ''' Gives the elements in sl the displacements summed over stages 0 to stageId. Each stage's
        ''' file is added into running per-node sums, and the sums are copied onto every element
        ''' node after each stage. Node ids are 1-based, so a node's sum sits at index id - 1.
        ''' </summary>
        Friend Sub ReadSoilDisplacementsToUtilityLinesExternal( _
            ByRef stageId As Integer,
            ByRef sl As List(Of FEquadTetrahedral3D))

            ' Indexed by soil node position and zero at the start, these arrays carry the running
            ' sums from one stage to the next.
            Dim uxn(soilNodes.Count - 1) As Double
            Dim uyn(soilNodes.Count - 1) As Double
            Dim uzn(soilNodes.Count - 1) As Double

            ' Leaves early if a stage is not calculated or its file is missing; sl then keeps the
            ' values copied after the last stage that was read.
            For iStage = 0 To stageId
                If Me.IsCalculated(iStage) = False Then Exit Sub
                ' The file number is the stage index plus one, so stage 0 reads OUTdisp1.txt.
                Dim resUxFile As String = FEMsolutionsDirectory & "FEM3D/results/OUTdisp" & iStage + 1 & ".txt"

                If My.Computer.FileSystem.FileExists(resUxFile) = False Then Exit Sub

                Dim myStreamReaderUx As New StreamReader(resUxFile)
                Dim lnRead() As String
                ' Each line holds ux, uy and uz separated by spaces or tabs. A line that is
                ' missing or fails to parse throws inside the Try and is skipped, so that node
                ' keeps its earlier sum. At end of file ReadLine returns Nothing and the Split
                ' then throws.
                For s = 0 To soilNodes.Count - 1
                    Try
                        lnRead = myStreamReaderUx.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

                        ' Only nodes with three degrees of freedom add to the sums; all other
                        ' nodes stay at their earlier values.
                        If Nodes(s).Ndof = 3 Then
                            ' Scaled by ConvLD as values are read. With ConvLD = 1000, a file
                            ' value of 0.002 adds 2 to the sum.
                            uxn(s) += CDbl(lnRead(0)) * project.GeneralInfo.ConvLD
                            uyn(s) += CDbl(lnRead(1)) * project.GeneralInfo.ConvLD
                            uzn(s) += CDbl(lnRead(2)) * project.GeneralInfo.ConvLD
                        End If

                    Catch errMixerFile As Exception

                    End Try
                Next

                myStreamReaderUx.Close()

                ' Copies the sums after every stage, so sl always shows the total for the latest
                ' stage read, not one stage's increment.
                For i = 0 To sl.Count - 1
                    sl(i).N1.ux = uxn(sl(i).N1.id - 1)
                    sl(i).N1.uy = uyn(sl(i).N1.id - 1)
                    sl(i).N1.uz = uzn(sl(i).N1.id - 1)

                    sl(i).N2.ux = uxn(sl(i).N2.id - 1)
                    sl(i).N2.uy = uyn(sl(i).N2.id - 1)
                    sl(i).N2.uz = uzn(sl(i).N2.id - 1)


                    sl(i).N3.ux = uxn(sl(i).N3.id - 1)
                    sl(i).N3.uy = uyn(sl(i).N3.id - 1)
                    sl(i).N3.uz = uzn(sl(i).N3.id - 1)

                    sl(i).N4.ux = uxn(sl(i).N4.id - 1)
                    sl(i).N4.uy = uyn(sl(i).N4.id - 1)
                    sl(i).N4.uz = uzn(sl(i).N4.id - 1)

                    sl(i).N5.ux = uxn(sl(i).N5.id - 1)
                    sl(i).N5.uy = uyn(sl(i).N5.id - 1)
                    sl(i).N5.uz = uzn(sl(i).N5.id - 1)

                    sl(i).N6.ux = uxn(sl(i).N6.id - 1)
                    sl(i).N6.uy = uyn(sl(i).N6.id - 1)
                    sl(i).N6.uz = uzn(sl(i).N6.id - 1)

                    sl(i).N7.ux = uxn(sl(i).N7.id - 1)
                    sl(i).N7.uy = uyn(sl(i).N7.id - 1)
                    sl(i).N7.uz = uzn(sl(i).N7.id - 1)

                    sl(i).N8.ux = uxn(sl(i).N8.id - 1)
                    sl(i).N8.uy = uyn(sl(i).N8.id - 1)
                    sl(i).N8.uz = uzn(sl(i).N8.id - 1)

                    sl(i).N9.ux = uxn(sl(i).N9.id - 1)
                    sl(i).N9.uy = uyn(sl(i).N9.id - 1)
                    sl(i).N9.uz = uzn(sl(i).N9.id - 1)

                    sl(i).N10.ux = uxn(sl(i).N10.id - 1)
                    sl(i).N10.uy = uyn(sl(i).N10.id - 1)
                    sl(i).N10.uz = uzn(sl(i).N10.id - 1)

                Next
                ' After the copy, a stage flagged FE_resetdisps sets the sums back to zero, so
                ' later stages count only from that stage on. Example: reset on stage 1 of stages
                ' 0–2 gives sl after stage 2 only the stage 2 file values, while stage 1 still
                ' showed d0 + d1.
                If project.FEM3d_stageproperties(iStage).FE_resetdisps = True Then
                    For i = 0 To soilNodes.Count - 1
                        uxn(i) = 0
                        uyn(i) = 0
                        uzn(i) = 0
                    Next
                End If

            Next ' For iStage

        End Sub

        ''' <summary>
        ''' Interpolates result ResIndex in the first soil element whose IsWithin accepts the point,
        ''' scanning in list order. A point outside every element returns 0, which looks the same as
        ''' a true zero result.
        ''' </summary>
        Public Function GetResultAtSoil(ByRef ResIndex As Integer, ByRef x As Double, ByRef y As Double, ByRef z As Double) As Double
            Dim i As Integer
            For i = 0 To soilElements.Count - 1
                If soilElements(i).IsWithin(x, y, z) = True Then
                    Return soilElements(i).InterpolateValue(ResIndex, x, y, z)
                End If
            Next
            Return 0
        End Function

        ''' <summary>
        ''' Adds one value per point that lies in some soil element. Points outside all elements add
        ''' nothing, so the list can be shorter than the input, and positions then no longer match
        ''' the input points.
        ''' </summary>
        Public Function GetResultAtSoil_ListofPoints(ByRef ResIndex As Integer, ByRef ListofPoint As List(Of FEnode3D)) As List(Of Double)
            Dim i As Integer
            Dim res As New List(Of Double)
            For Each pp In ListofPoint
                For i = 0 To soilElements.Count - 1
                    If soilElements(i).IsWithin(pp.x, pp.y, pp.z) = True Then
                        res.Add(soilElements(i).InterpolateValue(ResIndex, pp.x, pp.y, pp.z))
                        ' Stops the element search at the first match and moves on to the next
                        ' point.
                        GoTo jumpjp
                    End If
                Next
jumpjp:
            Next
            Return res
        End Function
        ''' <summary>
        ''' Returns an interpolated displacement vector for each point found, with the sign of Z
        ''' flipped. Points outside all elements are dropped, as in GetResultAtSoil_ListofPoints.
        ''' </summary>
        Public Function GetDisplacementAtSoil_ListofPoints(ByRef ListofPoint As List(Of FEnode3D)) As List(Of Node3D)
            Dim i As Integer
            Dim res As New List(Of Node3D)
            For Each pp In ListofPoint
                For i = 0 To soilElements.Count - 1
                    If soilElements(i).IsWithin(pp.x, pp.y, pp.z) = True Then
                        Dim disP0() As Double = soilElements(i).InterpolateDisplacement3D(pp.x, pp.y, pp.z)
                        Dim disP As New Node3D With {.X = disP0(0), .Y = disP0(1), .Z = -disP0(2)}
                        res.Add(disP)
                        GoTo jumpjp
                    End If
                Next
jumpjp:
            Next
            Return res
        End Function

        ''' <summary>
        ''' Same search and Z sign flip as the FEnode3D overload, for Node3D input.
        ''' </summary>
        Public Function GetDisplacementAtSoil_ListofPoints(ByRef ListofPoint As List(Of Node3D)) As List(Of Node3D)
            Dim i As Integer
            Dim res As New List(Of Node3D)
            For Each pp In ListofPoint
                For i = 0 To soilElements.Count - 1
                    If soilElements(i).IsWithin(pp.X, pp.Y, pp.Z) = True Then
                        Dim disP0() As Double = soilElements(i).InterpolateDisplacement3D(pp.X, pp.Y, pp.Z)
                        Dim disP As New Node3D With {.X = disP0(0), .Y = disP0(1), .Z = -disP0(2)}
                        res.Add(disP)
                        GoTo jumpjp
                    End If
                Next
jumpjp:
            Next
            Return res
        End Function
        ''' <summary>
        ''' Fills each result in place from the first soil element that contains its position; a
        ''' point outside every element keeps its earlier values. Dxy is the horizontal magnitude
        ''' and Dxyz the full one. For X=3, Y=4, Z=12, Dxy=5 and Dxyz=13.
        ''' </summary>
        Public Sub GetDisplacementAtSoil_NodeResult3Dset(ByRef ListofPoint As NodeResult3DSET)
            Dim i As Integer
            For Each pp In ListofPoint.RES
                For i = 0 To soilElements.Count - 1
                    If soilElements(i).IsWithin(pp.Pos.X, pp.Pos.Y, pp.Pos.Z) = True Then
                        Dim disP0() As Double = soilElements(i).InterpolateDisplacement3D(pp.Pos.X, pp.Pos.Y, pp.Pos.Z)
                        pp.Displacement = New Node3D With {.X = disP0(0), .Y = disP0(1), .Z = -disP0(2)}
                        pp.Dxy = Math.Sqrt(Math.Pow(pp.Displacement.X, 2) + Math.Pow(pp.Displacement.Y, 2))
                        pp.Dxyz = Math.Sqrt(Math.Pow(pp.Dxy, 2) + Math.Pow(pp.Displacement.Z, 2))
                        ' Dir is set only when there is horizontal movement, so a purely vertical
                        ' displacement leaves the earlier Dir in place.
                        If pp.Dxy <> 0.0 Then pp.Dir = Mod_Math.FindAnglefromX(pp.Displacement.X, pp.Displacement.Y, 0, 0)

                        Exit For
                    End If
                Next
            Next

        End Sub


        ''' <summary>
        ''' Same as the other overload, but searches the caller's element list SL instead of
        ''' soilElements.
        ''' </summary>
        Public Sub GetDisplacementAtSoil_NodeResult3Dset(ByRef ListofPoint As NodeResult3DSET, ByRef SL As List(Of FEquadTetrahedral3D))

            Dim i As Integer
            For Each pp In ListofPoint.RES
                For i = 0 To SL.Count - 1
                    If SL(i).IsWithin(pp.Pos.X, pp.Pos.Y, pp.Pos.Z) = True Then
                        Dim disP0() As Double = SL(i).InterpolateDisplacement3D(pp.Pos.X, pp.Pos.Y, pp.Pos.Z)
                        pp.Displacement = New Node3D With {.X = disP0(0), .Y = disP0(1), .Z = -disP0(2)}
                        pp.Dxy = Math.Sqrt(Math.Pow(pp.Displacement.X, 2) + Math.Pow(pp.Displacement.Y, 2))
                        pp.Dxyz = Math.Sqrt(Math.Pow(pp.Dxy, 2) + Math.Pow(pp.Displacement.Z, 2))
                        If pp.Dxy <> 0.0 Then pp.Dir = Mod_Math.FindAnglefromX(pp.Displacement.X, pp.Displacement.Y, 0, 0)

                        Exit For
                    End If
                Next
            Next

        End Sub
        ''' <summary>
        ''' Samples every wall result that has an entry for stage stgID at the building base
        ''' elevation. The cached element is shared across all walls of the building, so
        ''' neighbouring points, and the start of the next wall, often skip the full scan.
        ''' </summary>
        Public Sub GetDdisplacement_BuildingWallResults(ByRef b As Building, ByRef stgID As Integer, ByRef SL As List(Of FEquadTetrahedral3D))
            Dim BasesZ As Double = b.GetBaseElevation()
            Dim lastFoundElementIndex As Integer = -1
            Dim lastFoundElement As FEquadTetrahedral3D = Nothing
            For Each p In b.WallDamageResults
                If stgID <= p.RES.Count - 1 Then

                    GetDisplacementAtSoil_WallDamageStageResults(p.RES(stgID), BasesZ, lastFoundElement, lastFoundElementIndex, p, SL)
                End If
            Next
        End Sub

        ''' <summary>
        ''' For each wall point at elevation z, tries the cached element first and scans SL only on
        ''' a miss, updating the cache when it finds a match. Displacements are scaled by ConvDX and
        ''' the vertical sign is flipped. A point found in no element leaves its entries unchanged.
        ''' </summary>
        Public Sub GetDisplacementAtSoil_WallDamageStageResults(ByRef res As BuildingWallStageSettlement, ByRef z As Double, ByRef lastFoundElement As FEquadTetrahedral3D, ByRef lastFoundElementIndex As Integer, ByRef rbase As BuildingWallSettlementResults, ByRef SL As List(Of FEquadTetrahedral3D))
            If rbase.MyPT Is Nothing Then Exit Sub
            Dim nUpperBound As Integer = rbase.MyPT.GetUpperBound(0)
            ' The wall direction needs a first and a last point, so at least two points are
            ' required.
            If nUpperBound <= 0 Then Exit Sub
            ' Angle of the line from the first to the last point, used to project movement onto
            ' the wall. MyDH = DX·cos + DY·sin, so at 0 rad MyDH = DX and at π/2 MyDH = DY.
            Dim Angle As Double = FindAnglefromX(rbase.MyPT(0), rbase.MyPT(nUpperBound))
            Dim ConvD As Double = project.GeneralInfo.ConvDX
            For l = 0 To rbase.MyPT.GetUpperBound(0)
                Dim FoundElement As Boolean = False
                If Not lastFoundElement Is Nothing Then
                    If lastFoundElement.IsWithin(rbase.MyPT(l).X, rbase.MyPT(l).Y, z) = True Then
                        Dim nodeDisplacement() As Double = lastFoundElement.InterpolateDisplacement3D(rbase.MyPT(l).X, rbase.MyPT(l).Y, z)

                        res.MyDX(l) = nodeDisplacement(0) * ConvD
                        res.MyDY(l) = nodeDisplacement(1) * ConvD
                        res.MyDZ(l) = -nodeDisplacement(2) * ConvD
                        res.MyDH(l) = res.MyDX(l) * Math.Cos(Angle) + res.MyDY(l) * Math.Sin(Angle)
                        FoundElement = True
                    End If
                End If

                ' Full linear scan, reached only when there is no cache or the point lies outside
                ' the cached element.
                If FoundElement = False Then
                    For k = 0 To SL.Count - 1
                        If SL(k).IsWithin(rbase.MyPT(l).X, rbase.MyPT(l).Y, z) = True Then
                            lastFoundElementIndex = k
                            lastFoundElement = SL(k)

                            Dim nodeDisplacement() As Double = SL(k).InterpolateDisplacement3D(rbase.MyPT(l).X, rbase.MyPT(l).Y, z)
                            res.MyDX(l) = nodeDisplacement(0) * ConvD
                            res.MyDY(l) = nodeDisplacement(1) * ConvD
                            res.MyDZ(l) = -nodeDisplacement(2) * ConvD
                            res.MyDH(l) = res.MyDX(l) * Math.Cos(Angle) + res.MyDY(l) * Math.Sin(Angle)

                            FoundElement = True
                            Exit For
                        End If
                    Next
                End If

            Next
        End Sub
        ''' <summary>
        ''' Same sampling as the building version, at the elevation from ReturnBaseNodeZ, with one
        ''' cache shared across all wall results.
        ''' </summary>
        Public Sub GetDdisplacement_ExtrudedStructureWallResults(ByRef b As ExtrudedStructure, ByRef stgID As Integer, ByRef SL As List(Of FEquadTetrahedral3D))
            Dim BasesZ As Double = b.ReturnBaseNodeZ()
            Dim lastFoundElementIndex As Integer = -1
            Dim lastFoundElement As FEquadTetrahedral3D = Nothing
            For Each p In b.WallDamageResults
                If stgID <= p.RES.Count - 1 Then
                    GetDisplacementAtSoil_WallDamageStageResults(p.RES(stgID), BasesZ, lastFoundElement, lastFoundElementIndex, p, SL)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Resets wale segments and sizes every per-stage result array to Nstages, before any stage
        ''' is parsed. Struts and non-continuous wall segments look up their FE beam by tag, so
        ''' those components must already exist.
        ''' </summary>
        Public Sub prepareFor_Parse_DKClasses()

            For i = 0 To project.WaleSegments.Count - 1
                project.WaleSegments.Item(i).ResetForFEM(project, i)
            Next


            For iWP As Integer = 0 To project.WallResultsFEM3D_STR.Count - 1
                For iSEG As Integer = 0 To project.WallResultsFEM3D_STR(iWP).RES.Count - 1
                    For ips As Integer = 0 To project.WallResultsFEM3D_STR(iWP).RES(iSEG).RES.Count - 1
                        ' Segments modelled as discrete beams get one result slot per node of
                        ' their FE beam. Continuous-model segments get a fixed bound of 30.
                        Dim st As Boolean = UseContinuousWallModelForWallSegment(project.WallPerimeters(iWP).SEGS(iSEG), project.WallPerimeters(iWP))
                        If st = False Then
                            Dim FEMname As String = project.WallResultsFEM3D_STR(iWP).RES.Item(iSEG).GetFEMtag(project.WallResultsFEM3D_STR(iWP).WallPerimeterIndex, ips)
                            Dim myBeam As FEgenericBeam3D = getComponent(FEMname)
                            project.WallResultsFEM3D_STR.Item(iWP).RES.Item(iSEG).RES(ips).RedimResults(Nstages, myBeam.beamNodes.Count - 1)
                        Else
                            project.WallResultsFEM3D_STR.Item(iWP).RES.Item(iSEG).RES(ips).RedimResults(Nstages, 30)
                        End If
                    Next
                Next
            Next

            For i = 0 To project.Struts3D.Count - 1
                ' Bound Nstages gives Nstages + 1 entries, for stages 0 through Nstages inclusive.
                ReDim project.Struts3D(i).MySupport.FEMres(Nstages)
                Dim barRef As FEgenericBeam3D = getComponent(project.Struts3D(i).Tag)

                For iStage = 0 To Nstages
                    project.Struts3D(i).MySupport.FEMres(iStage) = New supportElement_FEMresults(project.GeneralInfo)
                    ' Size is 11 per beam element. The Double product is converted to Integer for
                    ' redimResults.
                    project.Struts3D(i).MySupport.FEMres(iStage).redimResults(barRef.beamElements.Count * 11.0)
                Next
            Next
            ParseResizeDKsupportElementResults(Nstages)
            ParseResizeDKfootingPileResults(Nstages)
            ParseResizeDKBuildingFooringPileResults(Nstages)

            SetDamageAssementResults(project, Nstages)


        End Sub

        ''' <summary>
        ''' Fills one stage's results: wall beams, walers, struts, anchors, the maximum support
        ''' reaction from struts and anchors, then pile groups, footing piles and building piles.
        ''' The arrays written here come from prepareFor_Parse_DKClasses.
        ''' </summary>
        Public Sub Parse_DkClasses(ByRef stg As Integer)

            Dim addPt As Boolean = True '' Add Point for distributed load
            ParseToBeamsnonContinuousWalls_DKclasses(stg)
            ParseToWalers_DKclasses(stg)
            ParseToStruts_DKclasses(stg)
            ParseToAnchors3D_DKclasses(stg)

            ''Check max reaction
            project.FmaxSupports = ProjectPlanDraw.DrawPlan_MaxSupportReaction(project.Struts3D, project.Anchors3D)

            ParsePilesTo_DKsupportElementGroups(stg)
            ParseDKfootingPiles(project.Footings, stg)
            ParseBuildingPiles(project.Buildings, stg)
        End Sub


        ''' <summary>
        ''' For each wall segment not on the continuous model, reads beam forces at the node
        ''' positions. The distance along the beam is measured in the x–z plane from the first node.
        ''' A node at (x=3, z=-4), with the first at (0, 0), is read at totL = 5.
        ''' </summary>
        Public Sub ParseToBeamsnonContinuousWalls_DKclasses(ByRef stg As Integer)

            ' Without wall results there is nothing to fill.
            If IsNothing(project.WallResultsFEM3D_STR) Then
                Exit Sub
            End If

            For iWP As Integer = 0 To project.WallResultsFEM3D_STR.Count - 1
                For iSEG As Integer = 0 To project.WallResultsFEM3D_STR(iWP).RES.Count - 1

                    If UseContinuousWallModelForWallSegment(project.WallPerimeters(iWP).SEGS(iSEG), project.WallPerimeters(iWP)) = False Then
                        For ips As Integer = 0 To project.WallResultsFEM3D_STR(iWP).RES(iSEG).RES.Count - 1
                            Dim FEMname As String = project.WallResultsFEM3D_STR(iWP).RES.Item(iSEG).GetFEMtag(project.WallResultsFEM3D_STR(iWP).WallPerimeterIndex, ips)
                            Dim myBeam As FEgenericBeam3D = getComponent(FEMname)
                            Dim res = project.WallResultsFEM3D_STR(iWP).RES(iSEG).RES(ips)
                            For i = 0 To res.EL.Count - 1
                                res.EL(i) = myBeam.beamNodes(i).zv
                                res.Xp(i) = myBeam.beamNodes(i).xv
                                Dim totL As Double = Math.Sqrt(Math.Pow(res.EL(i) - res.EL(0), 2) + Math.Pow(res.Xp(i) - res.Xp(0), 2))

                                ' Axial force and both moments are read just before the node (totL
                                ' - TolLength), with signs flipped. Shear is read on both sides,
                                ' so VI/VJ and VYI/VYJ keep any jump at the node.
                                res.P(i, stg) = -myBeam.GetN(totL - TolLength)
                                res.VI(i, stg) = myBeam.GetQ2(totL - TolLength)
                                res.VJ(i, stg) = myBeam.GetQ2(totL + TolLength)
                                res.VYI(i, stg) = myBeam.GetQ1(totL - TolLength)
                                res.VYJ(i, stg) = myBeam.GetQ1(totL + TolLength)
                                res.M(i, stg) = -myBeam.GetM1(totL - TolLength)
                                res.MYY(i, stg) = -myBeam.GetM2(totL - TolLength)

                            Next
                        Next

                    End If
                Next

            Next

        End Sub
        Public Sub ParseToWalers_DKclasses(ByRef stg As Integer)

            For i = 0 To project.WaleSegments.Count - 1
                Dim MyBeam As FEgenericBeam3D = getComponent(project.WaleSegments(i).Tag)
                ' Adds a quarter turn to the segment's horizontal angle, so deflection is
                ' projected onto the waler normal rather than its axis.
                Dim myangle As Double = project.WaleSegments.Item(i).GetHorizontalAngleRAD(project.NODES, project.NODES_VAR, project.WallPerimeters, False) + 0.5 * Math.PI

                For ID = 0 To project.WaleSegments(i).MyWaler.l.Count - 1
                    project.WaleSegments(i).MyWaler.RES(stg).PI(ID) = -MyBeam.GetN(project.WaleSegments.Item(i).MyWaler.l(ID) - TolLength)
                    project.WaleSegments(i).MyWaler.RES(stg).PJ(ID) = -MyBeam.GetN(project.WaleSegments.Item(i).MyWaler.l(ID) + TolLength)

                    project.WaleSegments(i).MyWaler.RES(stg).VI(ID) = MyBeam.GetQ2(project.WaleSegments.Item(i).MyWaler.l(ID) - TolLength)
                    project.WaleSegments(i).MyWaler.RES(stg).VJ(ID) = MyBeam.GetQ2(project.WaleSegments.Item(i).MyWaler.l(ID) + TolLength)

                    project.WaleSegments(i).MyWaler.RES(stg).MI(ID) = -MyBeam.GetM1(project.WaleSegments.Item(i).MyWaler.l(ID) - TolLength)
                    project.WaleSegments(i).MyWaler.RES(stg).MJ(ID) = -MyBeam.GetM1(project.WaleSegments.Item(i).MyWaler.l(ID) + TolLength)

                    Dim Dxx As Double = MyBeam.GetDX(project.WaleSegments.Item(i).MyWaler.l(ID) - TolLength)
                    Dim Dyy As Double = MyBeam.GetDY(project.WaleSegments.Item(i).MyWaler.l(ID) - TolLength)
                    ' With a segment angle of 0, myangle is π/2 and DYI equals Dyy. With π/2, DYI
                    ' equals -Dxx.
                    project.WaleSegments.Item(i).MyWaler.RES(stg).DYI(ID) = Dxx * Math.Cos(myangle) + Dyy * Math.Sin(myangle)

                    Dxx = MyBeam.GetDX(project.WaleSegments.Item(i).MyWaler.l(ID) + TolLength)
                    Dyy = MyBeam.GetDY(project.WaleSegments.Item(i).MyWaler.l(ID) + TolLength)
                    project.WaleSegments.Item(i).MyWaler.RES(stg).DYJ(ID) = Dxx * Math.Cos(myangle) + Dyy * Math.Sin(myangle)
                    ' Runs after every station, so the stage maxima and segment envelopes below
                    ' are refreshed as each station is written.
                    project.WaleSegments.Item(i).SetMaxMomentShearStage(project.WaleSegments.Item(i).MyWaler.RES(stg))
                    project.WaleSegments.Item(i).MyWaler.MMax = Math.Max(project.WaleSegments.Item(i).MyWaler.MMax, project.WaleSegments.Item(i).MyWaler.RES(stg).Mmax)
                    project.WaleSegments.Item(i).MyWaler.Vmax = Math.Max(project.WaleSegments.Item(i).MyWaler.Vmax, project.WaleSegments.Item(i).MyWaler.RES(stg).Vmax)
                    project.WaleSegments.Item(i).MyWaler.Wmax = Math.Max(project.WaleSegments.Item(i).MyWaler.Wmax, project.WaleSegments.Item(i).MyWaler.RES(stg).Wmax)
                    project.WaleSegments.Item(i).MyWaler.QLmax = Math.Max(project.WaleSegments.Item(i).MyWaler.QLmax, project.WaleSegments.Item(i).MyWaler.RES(stg).QLmax)
                    project.WaleSegments.Item(i).MyWaler.Pmax = Math.Max(project.WaleSegments.Item(i).MyWaler.Pmax, project.WaleSegments.Item(i).MyWaler.RES(stg).Pmax)
                Next
            Next

        End Sub


    End Class

End Namespace
