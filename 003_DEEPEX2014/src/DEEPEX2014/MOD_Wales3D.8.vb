' Prepares one wale segment for beam analysis and runs it stage by stage. It works out the
' section's plan width and orientation angle, then builds the node arrays X, Y and L of MyWaler
' between the segment's start and end nodes. Those nodes are then refined so points fall on
' supports, hydraulic wale joints and single wall items. The required order is: ResetNodes sets
' nNodes, ResetResults sizes the arrays from it, and PassCoordinatesToPoints fills them. The
' refinement routines may then grow the arrays, so nNodes is re-read from L before the per-stage
' results are sized and AnalyzeStage runs for each active stage in IsActive.
Imports DeepEx2014.MOD_3D_Project
Imports DeepEx2014.MOD_Anchors3D
Imports DeepEx2014.MOD_Draw2DPlan
Imports DeepEx2014.MOD_FEM_Calc
Imports DeepEx2014.MOD_FEMsup
Imports DeepEx2014.MOD_HydraulicWales
Imports DeepEx2014.MOD_NodeClass
Imports DeepEx2014.MOD_PlxSoils
Imports DeepEx2014.MOD_SteelBeams
Imports DeepEx2014.MOD_Struts3D
Imports DeepEx2014.MOD_WallPerimeters

Namespace DEEPEX2014
Partial Module MOD_Wales3D


    Partial Class WaleSegment

        'Analysis stuff


#Region "LoadAnalysis"

        ''' <summary>
        ''' Returns the plan width of a steel wale section, which depends on the beam Type and on
        ''' BETA in degrees. Types 0 and 3 give depth D at 90, flange width bf at 0, and the
        ''' projection D·|sin β| + bf·|cos β| in between. Type 1 always uses D. Type 2 uses D only
        ''' at exactly 90 and bf otherwise. Any other Type leaves the width at zero.
        ''' </summary>
        Public Function Return_MyPlanWidthBase(ByRef MyBM As Steelbeam, ByRef BETA As Double, ByRef MyI As ProjectInformation) As Double
            Dim betaRad As Double
            ' Math.Sin and Math.Cos take radians, so the angle in degrees is converted first.
            betaRad = BETA * Math.PI / 180
            Dim Return_MyPlanWidthPTeEI As Double

            If MyBM.Type = 0 Or MyBM.Type = 3 Then ' --> HEA-B-M
                ' Exact comparisons pick out the two principal orientations, so they skip the
                ' trigonometric projection.
                If BETA = 90 Then
                    Return_MyPlanWidthBase = MyBM.D
                    Return_MyPlanWidthPTeEI = MyBM.D - 2 * MyBM.tf
                ElseIf BETA = 0 Then
                    Return_MyPlanWidthBase = MyBM.bf
                    Return_MyPlanWidthPTeEI = MyBM.tw
                Else
                    ' Example: BETA = 30, D = 0.3 and bf = 0.3 give 0.3·0.5 + 0.3·0.866 ≈ 0.41,
                    ' before unit scaling.
                    Return_MyPlanWidthBase = MyBM.D * Math.Abs(Math.Sin(betaRad)) + MyBM.bf * Math.Abs(Math.Cos(betaRad))
                    Return_MyPlanWidthPTeEI = Return_MyPlanWidthBase - 2 * MyBM.tw
                End If
            ElseIf MyBM.Type = 1 Then ' --> UNP
                Return_MyPlanWidthBase = MyBM.D
                Return_MyPlanWidthPTeEI = Return_MyPlanWidthBase - 2 * MyBM.tP
            ElseIf MyBM.Type = 2 Then ' -->HEA
                If BETA = 90 Then
                    Return_MyPlanWidthBase = MyBM.D
                    Return_MyPlanWidthPTeEI = MyBM.D - 2 * MyBM.tf
                Else
                    Return_MyPlanWidthBase = MyBM.bf
                    Return_MyPlanWidthPTeEI = MyBM.tw
                End If
            End If

            ' Every branch produces a width in section units, and MyI.ConvDX scales it once at the
            ' end.
            Return_MyPlanWidthBase = Return_MyPlanWidthBase * MyI.ConvDX

        End Function

        ''' <summary>
        ''' The concrete overload uses the section height H as the plan width, scaled by the same
        ''' ConvDX factor.
        ''' </summary>
        Public Function Return_MyPlanWidthBase(ByRef MySL As ConcreteSection, ByRef MyI As ProjectInformation) As Double
            Return_MyPlanWidthBase = MySL.H
            Return_MyPlanWidthBase = Return_MyPlanWidthBase * MyI.ConvDX
        End Function

        ''' <summary>
        ''' Returns 90 minus an orientation angle, with a default of 90. A custom angle takes
        ''' precedence over everything else. For steel H wales (section Type 0), the angle comes
        ''' from the linked strut support when Auto_Angle is set, and from the section's own Beta
        ''' otherwise. UNP wales and non-steel wale types keep 90. Example: a support angle of 30
        ''' returns 60.
        ''' </summary>
        Public Function Return_WalerSectionAngle(ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef WSEC As List(Of WaleSection)) As Double
            Return_WalerSectionAngle = 90
            Dim kk As Integer
            If UseCustomAngle Then Return_WalerSectionAngle = 90 - CustomAngle : Exit Function
            Dim MyIwls As Integer = WL_Index 'waler section index (from StructuralPlan)
            Dim MyIStrut As Integer = SP_Index 'support index (from StructuralPlan)
            If Not UseWallSegment Then
                Dim K As Integer
                ' When WP_Index is negative, kk stays 0, so the first wall perimeter is used for
                ' the design-section lookup.
                If WP_Index >= 0 Then kk = WP_Index : K = WS_Index 'design section and wall segment index that has a waler
                If WalerSectionType = 0 Then ' steel section
                    If WSEC(MyIwls).Type = 0 Then 'if it is an H wale
                        If WSEC(MyIwls).Auto_Angle Then
                            Try
                                ' Only supports of Type 0 supply the angle. Any out-of-range index
                                ' raises an exception that the empty Catch swallows, so the result
                                ' stays at 90.
                                If DS(WP(kk).DS_Index).Supports(MyIStrut).Type = 0 Then Return_WalerSectionAngle = 90 - DS(WP(kk).DS_Index).Supports(MyIStrut).Angle
                            Catch ex As Exception

                            End Try

                        Else
                            Return_WalerSectionAngle = 90 - WSEC(MyIwls).Beta
                        End If
                    Else 'if it is an UNP wale
                    End If
                End If

            Else
                ' In wall-segment mode, WP_Index is used directly, with no check for a negative
                ' value.
                kk = WP_Index
                If WalerSectionType = 0 Then
                    If WSEC(MyIwls).Type = 0 Then
                        If WSEC(MyIwls).Auto_Angle Then
                            Try
                                If DS(WP(kk).DS_Index).Supports(MyIStrut).Type = 0 Then Return_WalerSectionAngle = 90 - DS(WP(kk).DS_Index).Supports(MyIStrut).Angle
                            Catch ex As Exception

                            End Try

                        Else
                            Return_WalerSectionAngle = 90 - WSEC(MyIwls).Beta
                        End If
                    Else  'if it is an UNP wale
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Picks the beam section according to WalerSectionType: 0 reads the wale section's BM, 1
        ''' reads the hydraulic wale's MainSection. Any other value falls through and returns the
        ''' default value of Steelbeam.
        ''' </summary>
        Public Function Return_SteelBeam(ByRef WLS As List(Of WaleSection), ByRef HWLS As List(Of HydraulicWale), ByRef IndxSec As Integer) As Steelbeam
            Select Case WalerSectionType
                Case 0
                    Return WLS(IndxSec).BM
                Case 1
                    Return HWLS(IndxSec).MainSection
            End Select

        End Function

        ''' <summary>
        ''' Sizes the MyWaler coordinate arrays to indices 0..nNodes and zeroes the envelope maxima,
        ''' so ResetNodes must have set nNodes first.
        ''' </summary>
        Public Sub ResetResults()
            ResetBasicWalerResults(MyWaler, nNodes)

        End Sub

        ''' <summary>
        ''' ReDim without Preserve discards the old contents, so every coordinate starts at zero,
        ''' including L(0) = 0.
        ''' </summary>
        Private Sub ResetBasicWalerResults(ByRef W1 As walerBeamResults, ByRef nNodes1 As Integer)
            ReDim W1.x(nNodes1)
            ReDim W1.y(nNodes1)
            ReDim W1.L(nNodes1)

            W1.MMax = 0
            W1.Vmax = 0
            W1.Pmax = 0
            W1.Wmax = 0
            W1.QLmax = 0

        End Sub

        ''' <summary>
        ''' Allocates one stage result per entry of IsActive, each sized to the current nNodes.
        ''' </summary>
        Private Sub ResetWalerBeamStageResults()
            Dim nStages As Integer = IsActive.GetUpperBound(0)
            ReDim MyWaler.RES(nStages)
            For I As Integer = 0 To nStages
                ResetWalerBeamStageResults(MyWaler.RES(I), nNodes)
            Next
        End Sub

        ''' <summary>
        ''' Every per-node array is sized 0..n. Each MyXML entry is given a new MyXML_Result so
        ''' later code can write into it without a null check.
        ''' </summary>
        Public Sub ResetWalerBeamStageResults(ByRef W As walerBeamStageResults, ByRef n As Integer)
            W.Mmax = 0
            W.Pmax = 0
            W.Vmax = 0
            W.Wmax = 0

            ReDim W.DYI(n)
            ReDim W.DYJ(n)
            ReDim W.MI(n)
            ReDim W.MJ(n)
            ReDim W.PI(n)
            ReDim W.PJ(n)
            ReDim W.QL(n)
            ReDim W.VI(n)
            ReDim W.VJ(n)
            ReDim W.VYI(n)
            ReDim W.VYJ(n)
            ReDim W.wi(n)
            ReDim W.wj(n)

            ReDim W.McapL(n)
            ReDim W.McapR(n)
            ReDim W.VcapL(n)
            ReDim W.VcapR(n)

            ReDim W.StressCheck(n)
            ReDim W.StressCheckM(n)
            ReDim W.StressCheckV(n)

            ReDim W.MyXML(n)
            ReDim W.Lux(n)
            ReDim W.Luy(n)
            ReDim W.Lub(n)
            ReDim W.FS(n)

            For I = 0 To n
                W.MyXML(I) = New MyXML_Result
            Next
        End Sub

        ''' <summary>
        ''' Only the stress-check arrays are reallocated, and MyXML entries are replaced in place.
        ''' W.MyXML must already hold at least n+1 entries because it is not resized here.
        ''' </summary>
        Public Sub ResetWalerBeamStressChecks(ByRef W As walerBeamStageResults, ByRef n As Integer)
            ReDim W.StressCheck(n)
            ReDim W.StressCheckM(n)
            ReDim W.StressCheckV(n)

            For I = 0 To n
                W.MyXML(I) = New MyXML_Result
            Next
        End Sub

        ''' <summary>
        ''' The point count is taken from the X array rather than nNodes, so it follows any
        ''' refinement that has grown the node arrays.
        ''' </summary>
        Public Sub ResetWalerBeamAxialStageResults()
            Dim nStages As Integer = IsActive.GetUpperBound(0)
            Dim nPoints As Integer = MyWaler.X.GetUpperBound(0)
            For I As Integer = 0 To nStages
                ResetWalerBeamAxialStageResults(MyWaler.RES(I), nPoints)
            Next
        End Sub

        ''' <summary>
        ''' Clears only the axial force arrays and Pmax, leaving moments, shears and deflections of
        ''' the stage untouched.
        ''' </summary>
        Public Sub ResetWalerBeamAxialStageResults(ByRef W As walerBeamStageResults, ByRef n As Integer)
            ReDim W.PI(n)
            ReDim W.PJ(n)
            W.Pmax = 0
        End Sub


        ''' <summary>
        ''' Applies the single-stage stress-check reset to each stage. A Nothing array is ignored.
        ''' </summary>
        Public Sub ResetWalerBeamStressChecks(ByRef W() As walerBeamStageResults, ByRef n As Integer)
            If W Is Nothing Then Exit Sub
            Dim nStages As Integer = W.GetUpperBound(0)
            For I As Integer = 0 To nStages
                ResetWalerBeamStressChecks(W(I), n)
            Next
        End Sub

        ''' <summary>
        ''' Fills X and Y with N equal steps along the straight line from start node to end node,
        ''' where N is the current upper bound of X. L(i) holds the cumulative plan distance from
        ''' node 0. Example: from (0,0) to (10,0) with N = 200, the step is 0.05 and L(100) = 5.
        ''' </summary>
        Private Sub PassCoordinatesToPoints(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExt As Boolean)
            Dim N As Integer = MyWaler.X.GetUpperBound(0)
            Dim x1, y1, x2, y2 As Double
            Dim MyNodes As List(Of NODE) = GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerExt)
            x1 = MyNodes(0).X
            y1 = MyNodes(0).Y
            x2 = MyNodes(1).X
            y2 = MyNodes(1).Y

            MyWaler.X(0) = x1
            MyWaler.Y(0) = y1
            For i = 1 To N
                MyWaler.X(i) = x1 + i * (x2 - x1) / N
                MyWaler.Y(i) = y1 + i * (y2 - y1) / N
                MyWaler.L(i) = Math.Sqrt((MyWaler.X(i) - MyWaler.X(0)) ^ 2 + (MyWaler.Y(i) - MyWaler.Y(0)) ^ 2)
            Next
            ' The end node is re-assigned the exact end coordinates so accumulated floating-point
            ' error cannot shift it.
            MyWaler.X(N) = x2
            MyWaler.Y(N) = y2
        End Sub

        ''' <summary>
        ''' Plan length of the segment: the XY distance between the start and end nodes, with
        ''' extensions included when requested.
        ''' </summary>
        Public Function ReturnLength(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByVal OptConsiderExtensions As Boolean) As Double
            Dim MyNodes As List(Of NODE) = GetStartEndNodes(NN, NV, WP, WLS, OptConsiderExtensions)
            Dim x1, y1, x2, y2 As Double
            x1 = MyNodes(0).X
            y1 = MyNodes(0).Y
            x2 = MyNodes(1).X
            y2 = MyNodes(1).Y
            Return Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
        End Function

        ''' <summary>
        ''' Convenience overload that unpacks the node, perimeter and segment lists from the
        ''' project.
        ''' </summary>
        Public Function ReturnLength(ByRef P3 As Project3D_Deep, ByVal OptConsiderExtensions As Boolean) As Double
            Return ReturnLength(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderExtensions)
        End Function

        ''' <summary>
        ''' Copies results from W1 into W2. MyXML, Lux, Luy, Lub, FS, VYI and VYJ are not copied, so
        ''' W2 keeps its own values for them.
        ''' </summary>
        Public Sub CopyWalerBeamStageResults(ByRef W1 As walerBeamStageResults, ByRef W2 As walerBeamStageResults)

            Array_Copy(W1.DYI, W2.DYI, -1)
            Array_Copy(W1.DYJ, W2.DYJ, -1)
            Array_Copy(W1.wi, W2.wi, -1)
            Array_Copy(W1.wj, W2.wj, -1)
            Array_Copy(W1.QL, W2.QL, -1)
            Array_Copy(W1.MI, W2.MI, -1)
            Array_Copy(W1.MJ, W2.MJ, -1)
            Array_Copy(W1.VI, W2.VI, -1)
            Array_Copy(W1.VJ, W2.VJ, -1)
            Array_Copy(W1.PI, W2.PI, -1)
            Array_Copy(W1.PJ, W2.PJ, -1)
            Array_Copy(W1.McapL, W2.McapL, -1)     ' moments and shear
            Array_Copy(W1.McapR, W2.McapR, -1)
            Array_Copy(W1.VcapL, W2.VcapL, -1)
            Array_Copy(W1.VcapR, W2.VcapR, -1)
            Array_Copy(W1.StressCheck, W2.StressCheck, -1)
            Array_Copy(W1.StressCheckM, W2.StressCheckM, -1)
            Array_Copy(W1.StressCheckV, W2.StressCheckV, -1)
            W2.Mmax = W1.Mmax
            W2.ImaxM = W1.ImaxM
            W2.Vmax = W1.Vmax
            W2.ImaxV = W1.ImaxV
            W2.Pmax = W1.Pmax
            W2.Wmax = W1.Wmax
            W2.StressCheckMax = W1.StressCheckMax
            W2.StressCheckMaxM = W1.StressCheckMaxM
            W2.StressCheckMaxV = W1.StressCheckMaxV

        End Sub

        ''' <summary>
        ''' Full analysis over all stages. Nodes are sized, laid out and refined, then stage results
        ''' are allocated and each active stage is analyzed. Any exception is shown in a message box
        ''' prefixed with the segment Name, and the remaining stages are skipped.
        ''' </summary>
        Public Sub AnalyzeWalerAllStages(ByRef DS() As DesignSection, ByRef MyIndex As Integer, ByRef P3 As Project3D_Deep)

            Try
                Dim ConsiderWalerExt As Boolean = False
                ' Extensions count when either end has an extension type above zero, but a
                ' connection to a bracing line switches them off again.
                If ExtendWalerEndType > 0 Or ExtendWalerStartType > 0 Then ConsiderWalerExt = True
                If ConnectToBracingLine Then ConsiderWalerExt = False

                ResetNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.GeneralInfo, P3.WaleSegments, ConsiderWalerExt)
                ResetResults()
                PassCoordinatesToPoints(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, ConsiderWalerExt)

                RefineCoordinatesForSupports(P3.Struts3D, P3.Anchors3D, MyIndex, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.HydraulicWalers, P3.WaleSegments, ConsiderWalerExt, P3)
                RefineCoordinatesSingleWallItems(P3.WallPerimeters, P3, ConsiderWalerExt)
                ' The refinement steps can insert nodes, so nNodes is re-read from L before the
                ' stage arrays are sized.
                nNodes = MyWaler.L.GetUpperBound(0)
                ResetWalerBeamStageResults()

                'all stages analysis
                Dim nStages As Integer = IsActive.GetUpperBound(0)
                For I As Integer = 0 To nStages
                    ' Inactive stages are not analyzed and keep their zeroed results.
                    If IsActive(I) Then
                        AnalyzeStage(I, DS, MyIndex, P3.WallPerimeters, P3, ConsiderWalerExt)
                    End If
                Next
            Catch EX As Exception
                MsgBox(Name + vbNewLine + EX.ToString)
            End Try

        End Sub

        Public Sub AnalyzeWalerAllStages3DFEM(ByRef P3 As Project3D_Deep, ByRef StageIsCalculated As List(Of Boolean))
        End Sub


        ''' <summary>
        ''' Performs the same node preparation and result allocation as AnalyzeWalerAllStages, but
        ''' runs no stage analysis.
        ''' </summary>
        Public Sub ResetForFEM(ByRef P3 As Project3D_Deep, ByRef MyIndex As Integer)
            Dim ConsiderWalerExt As Boolean = False
            If ExtendWalerEndType > 0 Or ExtendWalerStartType > 0 Then ConsiderWalerExt = True
            If ConnectToBracingLine Then ConsiderWalerExt = False
            ResetNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.GeneralInfo, P3.WaleSegments, ConsiderWalerExt)
            ResetResults()
            PassCoordinatesToPoints(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, ConsiderWalerExt)
            RefineCoordinatesForSupports(P3.Struts3D, P3.Anchors3D, MyIndex, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.HydraulicWalers, P3.WaleSegments, ConsiderWalerExt, P3)
            RefineCoordinatesSingleWallItems(P3.WallPerimeters, P3, ConsiderWalerExt)
            nNodes = MyWaler.L.GetUpperBound(0)
            ResetWalerBeamStageResults()

        End Sub
        ''' <summary>
        ''' Sets nNodes from the segment length and a target node spacing minL. Spacing is finer
        ''' when StrutPositionAnalysis is above zero or when UnitSystem is above 1. The count never
        ''' falls below 200. Example: L = 150 with minL = 0.5 gives 300, and L = 60 gives 120, which
        ''' is raised to 200.
        ''' </summary>
        Private Sub ResetNodes(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef MyI As projectInformation, ByRef WLS As List(Of WaleSegment), ByVal OptConsiderWalerExtensions As Boolean)
            Dim L As Double = ReturnLength(NN, NV, WP, WLS, OptConsiderWalerExtensions)
            Dim minL As Double = 0.5
            If StrutPositionAnalysis > 0 Then minL = 0.25
            If MyI.UnitSystem > 1 Then
                minL = 0.25
                If StrutPositionAnalysis > 0 Then minL = 0.1
            End If
            nNodes = CInt(Math.Max(200, L / minL))
        End Sub

        ''' <summary>
        ''' Places nodes at support positions. L1 is a snapshot of the cumulative lengths, and L1(0)
        ''' stays 0 from array initialisation. For hydraulic wales, joints first move existing nodes
        ''' without changing the count. Strut positions (LS3) and extended-wale positions are then
        ''' gathered, sorted, and inserted as new nodes.
        ''' </summary>
        Private Sub RefineCoordinatesForSupports(ByRef S3 As List(Of strut3DD), ByRef A3 As List(Of Anchor3D), ByRef MyIndex As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef HydraulicWalers As List(Of HydraulicWale), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExtensions As Boolean, ByRef P3 As Project3D_Deep)

            Dim N As Integer = MyWaler.X.GetUpperBound(0)
            Dim i As Integer
            Dim L1(N) As Double
            For i = 1 To N
                L1(i) = MyWaler.L(i)
            Next
            If WalerSectionType = 1 Then
                RefineCoordinatesPThydWale(MyWaler, L1, HydraulicWalers)
            End If

            Dim MyStrutHeadForces() As Double
            Dim SecInd As Integer = -1
            Dim MyStrutWalerFixity() As Integer
            ' Both StrutPositionAnalysis cases collect strut positions in the same way. Any other
            ' value collects none.
            Select Case StrutPositionAnalysis
                Case 0
                    If S3 IsNot Nothing Then
                        Dim TMP3 As New List(Of WalerFixityHelper)
                        PositionStrutArraysWalerFixitiesDontLookForActiveStage(S3, TMP3, MyIndex, NN, NV, WP, WLS, OptConsiderWalerExtensions, P3, SecInd)
                        If TMP3.Count > 0 Then
                            Dim nStruts As Integer = TMP3.Count - 1
                            ' MyStrutWalerFixity is resized alongside the positions, but only
                            ' MyStrutHeadForces is filled here.
                            ReDim Preserve MyStrutHeadForces(nStruts), MyStrutWalerFixity(nStruts)
                            For i = 0 To nStruts
                                MyStrutHeadForces(i) = TMP3(i).LS3
                            Next
                        End If
                    End If
                Case 1
                    If S3 IsNot Nothing Then
                        Dim TMP3 As New List(Of WalerFixityHelper)
                        PositionStrutArraysWalerFixitiesDontLookForActiveStage(S3, TMP3, MyIndex, NN, NV, WP, WLS, OptConsiderWalerExtensions, P3, SecInd)
                        If TMP3.Count > 0 Then
                            Dim nStruts As Integer = TMP3.Count - 1
                            ReDim Preserve MyStrutHeadForces(nStruts), MyStrutWalerFixity(nStruts)
                            For i = 0 To nStruts
                                MyStrutHeadForces(i) = TMP3(i).LS3
                            Next
                        End If
                    End If
            End Select
            Dim TMP_EXT As New List(Of WalerFixityHelper)
            If WLS IsNot Nothing Then
                Dim SND As Integer = -1
                PositionExtendedWalerArraysWalerFixities(WLS, SND, TMP_EXT, MyIndex, NN, NV, WP, OptConsiderWalerExtensions, P3)
                If TMP_EXT.Count > 0 Then
                    Dim nTmpExt As Integer = TMP_EXT.Count
                    Dim nMyStruct As Integer = -1
                    If MyStrutHeadForces IsNot Nothing Then nMyStruct = MyStrutHeadForces.GetUpperBound(0)
                    ' Extended-wale positions are appended after any strut positions, growing both
                    ' arrays by the helper count.
                    ReDim Preserve MyStrutHeadForces(nTmpExt + nMyStruct), MyStrutWalerFixity(nTmpExt + nMyStruct)
                    Dim index As Integer = nMyStruct
                    For i = 0 To nTmpExt - 1
                        index += 1
                        MyStrutHeadForces(index) = TMP_EXT(i).LS3
                    Next
                End If
            End If
            If MyStrutHeadForces IsNot Nothing Then
                ' Positions are sorted with Array_Sort before insertion, and each insertion
                ' updates L1 so later lookups see the grown array.
                Array_Sort(MyStrutHeadForces, False)
                Dim n1 As Integer = MyStrutHeadForces.GetUpperBound(0)
                For i = 0 To n1
                    RefineCoordinatesPTinsertNew(MyWaler, L1, MyStrutHeadForces(i))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Moves the nearest existing node onto length L3 without changing the node count. Nothing
        ''' happens if L3 already equals an entry of L1 or lies outside every interval. The end
        ''' nodes are never moved: a hit in the first or last interval shifts node 1 or node N−1
        ''' instead.
        ''' </summary>
        Private Sub RefineCoordinatesPT(ByRef W As WalerBeamResults, ByRef L1() As Double, ByRef L3 As Double)
            'moves the nearest node onto the given position
            Dim i As Integer
            Dim N As Integer = W.X.GetUpperBound(0)
            For i = 0 To N
                If L1(i) = L3 Then Exit Sub
            Next

            Dim L2 As Double = L1(N)
            ' The new point is interpolated along the straight chord from node 0 to node N, using
            ' the total length L1(N).
            Dim xi As Double = W.X(0) + (L3 * (W.X(N) - W.X(0)) / L2)
            Dim yi As Double = W.Y(0) + (L3 * (W.Y(N) - W.Y(0)) / L2)
            Dim d1, d2 As Double
            For i = 1 To N
                If L3 > L1(i - 1) And L3 < L1(i) Then
                    d1 = L3 - L1(i - 1)
                    d2 = L1(i) - L3
                    If i > 1 And i < N Then
                        ' Example: neighbours at 0.5 and 1.0 with L3 = 0.7 give d1 = 0.2 and d2 =
                        ' 0.3, so the node at 0.5 moves to 0.7.
                        If d1 <= d2 Then
                            W.X(i - 1) = xi
                            W.Y(i - 1) = yi
                            W.L(i - 1) = L3
                            L1(i - 1) = L3
                        Else
                            W.X(i) = xi
                            W.Y(i) = yi
                            W.L(i) = L3
                            L1(i) = L3
                        End If
                    ElseIf i = 1 Then
                        W.X(1) = xi
                        W.Y(1) = yi
                        W.L(i) = L3
                        L1(1) = L3
                    ElseIf i = N Then
                        W.X(N - 1) = xi
                        W.Y(N - 1) = yi
                        W.L(N - 1) = L3
                        L1(N - 1) = L3
                    End If
                    Exit For
                End If
            Next

        End Sub

        ''' <summary>
        ''' Inserts a new node at length L3 inside the interval that Find_iAtL reports. A negative
        ''' index, the last node, L3 = 0 at the start, or an exact match with either neighbour all
        ''' leave the arrays unchanged.
        ''' </summary>
        Private Sub RefineCoordinatesPTinsertNew(ByRef W As WalerBeamResults, ByRef L1() As Double, ByRef L3 As Double)
            Dim iInsert As Integer = Find_iAtL(L3, L1)
            If iInsert < 0 Then Exit Sub

            Dim N As Integer = L1.GetUpperBound(0)
            If iInsert = N Then Exit Sub
            If iInsert = 0 Then If L3 = 0 Then Exit Sub

            If L3 = L1(iInsert) Then Exit Sub
            If L3 = L1(iInsert + 1) Then Exit Sub

            ' Linear interpolation within the interval. Example: L1 = 2.0 and 2.5 with L3 = 2.2
            ' gives a fraction of 0.4 of the way from X(i) to X(i+1).
            Dim xi As Double = W.X(iInsert) + (W.X(iInsert + 1) - W.X(iInsert)) * (L3 - L1(iInsert)) / (L1(iInsert + 1) - L1(iInsert))
            Dim yi As Double = W.Y(iInsert) + (W.Y(iInsert + 1) - W.Y(iInsert)) * (L3 - L1(iInsert)) / (L1(iInsert + 1) - L1(iInsert))

            Array_InsertPoint(W.X, xi, iInsert + 1)
            Array_InsertPoint(W.Y, yi, iInsert + 1)
            Array_InsertPoint(W.L, L3, iInsert + 1)
            ' L1 grows as well so that it stays index-aligned with W.L for the next insertion.
            Array_InsertPoint(L1, L3, iInsert + 1)

        End Sub

        ''' <summary>
        ''' Hydraulic wales only: each joint from getJoints on the wale's LpInOffset, with factored
        ''' pressure off, pulls the nearest node onto it.
        ''' </summary>
        Private Sub RefineCoordinatesPThydWale(ByRef W As WalerBeamResults, ByRef L1() As Double, ByRef HydraulicWalers As List(Of HydraulicWale))
            If WalerSectionType <> 1 Then Exit Sub

            Dim JOINTS As New List(Of Double)
            Dim accountCalculationAtfactoredPressure As Boolean = False
            Dim TrashInd As List(Of Integer) = Nothing
            Dim TrashBlockIndex As List(Of Integer) = Nothing
            JOINTS = getJoints(HydraulicWalers(WL_Index).LpInOffset, accountCalculationAtfactoredPressure, TrashInd, TrashBlockIndex)
            If JOINTS.Count > 0 Then
                For i = 0 To JOINTS.Count - 1
                    RefineCoordinatesPT(W, L1, JOINTS(i))
                Next
            End If

        End Sub


        ''' <summary>
        ''' Inserts nodes at single-wall-item positions along the segment. LoadAnalysisMode 0
        ''' requests positions with the list {0, 3}, and mode 1 uses an empty list. Mode 2 and empty
        ''' results return early. Any other mode skips the lookup.
        ''' </summary>
        Private Sub RefineCoordinatesSingleWallItems(ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep, ByVal OptConsiderWalerExtensions As Boolean)
            Dim singlewallItemsPosition As New List(Of Double)
            Select Case LoadAnalysisMode
                Case 0
                    Dim SegTmp As WallSegment = WP(WP_Index).SEGS(WS_Index)
                    singlewallItemsPosition = SegTmp.GetPositionOfSingleWallItems(Z, New List(Of Integer) From {0, 3}, P3)
                    If singlewallItemsPosition.Count = 0 Then Exit Sub
                Case 2
                    Exit Sub
                Case 1
                    Dim SegTmp As WallSegment = WP(WP_Index).SEGS(WS_Index)
                    singlewallItemsPosition = SegTmp.GetPositionOfSingleWallItems(Z, New List(Of Integer), P3)
                    If singlewallItemsPosition.Count = 0 Then Exit Sub
            End Select

            Dim steelBucklingLength As Double

            ' When extensions apply, the plan distance between the unextended and extended start
            ' nodes is also added as a position, marking where the wall start lies on the extended
            ' wale.
            If OptConsiderWalerExtensions Then
                Dim MyNodes1 As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, WP, P3.WaleSegments, False)
                Dim MyNodes2 As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, WP, P3.WaleSegments, True)
                If Not NodesMatchPlan((MyNodes1)(0), (MyNodes2)(0), True) Then steelBucklingLength = Node_DistancePlan((MyNodes2)(0), (MyNodes1)(0)) : Mod_Math.ListAddVal(singlewallItemsPosition, steelBucklingLength)
            End If

            Dim i As Integer
            For I1 = 0 To singlewallItemsPosition.Count - 1
                i = Find_iAtX(singlewallItemsPosition(I1))
                If i >= 0 Then
                    ' Comparisons use two decimals. If node i lies before the position, the next
                    ' node is used. A point is inserted only when that node does not already
                    ' match. Example: position 3.456 with L(i) = 3.45 steps to i+1, and if L(i+1)
                    ' = 3.5, the point is inserted there.
                    If Math.Round(MyWaler.L(i), 2) < Math.Round(singlewallItemsPosition(I1), 2) Then i += 1
                    If Math.Round(MyWaler.L(i), 2) <> Math.Round(singlewallItemsPosition(I1), 2) Then InsertPointOnWalerNodes(i, singlewallItemsPosition(I1))
                End If
            Next

        End Sub

        ''' <summary>
        ''' Inserts a node at index iIns, interpolating X and Y between nodes iIns−1 and iIns from
        ''' values read before the insertion. An index of 0 uses nodes 0 and 1 instead. The L1
        ''' snapshot is not updated here.
        ''' </summary>
        Private Sub InsertPointOnWalerNodes(ByRef iIns As Integer, ByRef Ltemp As Double)
            Dim n As Integer = MyWaler.L.GetUpperBound(0)
            Dim i1 As Integer = iIns - 1
            Dim i2 As Integer = iIns
            If i1 < 0 Then i1 = 0 : i2 = 1
            Dim dL As Double = MyWaler.L(i2) - MyWaler.L(i1)
            Dim LAtI1 As Double = MyWaler.L(i1)
            Array_InsertPoint(MyWaler.L, Ltemp, iIns)
            Dim ValTmp As Double = (Ltemp - LAtI1) * (MyWaler.X(i2) - MyWaler.X(i1)) / dL + MyWaler.X(i1)
            Array_InsertPoint(MyWaler.X, ValTmp, iIns)
            ValTmp = (Ltemp - LAtI1) * (MyWaler.Y(i2) - MyWaler.Y(i1)) / dL + MyWaler.Y(i1)
            Array_InsertPoint(MyWaler.Y, ValTmp, iIns)
        End Sub

#End Region

    End Class



End Module
End Namespace
