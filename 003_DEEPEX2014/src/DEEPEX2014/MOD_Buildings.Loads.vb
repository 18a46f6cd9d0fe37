Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_Buildings

    Partial Public Class Building

        ''' <summary>
        ''' Load takedown for stage MyN over the support graph built by Create_RectBuilding:
        ''' floors (and the walls standing on them) load their edge beams, or the corner supports
        ''' where an edge has no beam; beams pass half their load to each end (R1z, R2z); columns
        ''' add their own weight from the top storey down (Pt to Pb); the result lands on the
        ''' footings (Foot.P). A support index K of -1 is the footing at grid point (I, J).
        ''' OptOpenClad is True for the first stage of a sweep: the per-stage load arrays are
        ''' then sized to the building's stage count before they are filled.
        ''' </summary>
        Public Sub CALC_BuildingLoads(ByVal MyN As Integer, ByVal OptOpenClad As Boolean, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
            If Foot Is Nothing Then Exit Sub
            If OptOpenClad Then SizeBuildingLoadArrays(Math.Max(MyN, IsActive.GetUpperBound(0)))
            Reset_BuildingLoads(MyN)
            If Not IsActive(Math.Min(MyN, IsActive.GetUpperBound(0))) Then Exit Sub

            Dim i, j, k, e As Integer
            Dim WDL, WLL As Double

            'FLOORS: a quarter of each slab goes to each of its four edges
            If Floors IsNot Nothing Then
                For k = 0 To Floors.GetUpperBound(2)
                    For i = 0 To Floors.GetUpperBound(0)
                        For j = 0 To Floors.GetUpperBound(1)
                            Dim F As Floor = Floors(i, j, k)
                            If F Is Nothing Then Continue For
                            Dim FActive As Boolean = F.IsActive(Math.Min(MyN, F.IsActive.GetUpperBound(0)))
                            Dim Wf As Double = CALC_BuildingFloorWeight(MyN, F, WDL, WLL, FActive)
                            ' The slab's own weight; the base slab's is added by GenerateBuildingMat
                            ' when a base slab is used.
                            If FActive AndAlso (k > 0 OrElse Not UseBaseSlab) Then
                                Wf += Region_Area(F.X, F.Y, True) * F.T * P3.Concrete(0).g
                            End If
                            If Wf = 0 Then Continue For
                            For e = 0 To 3
                                LoadFloorEdge(MyN, F, e, Wf / 4)
                            Next
                        Next
                    Next
                Next
            End If

            'WALLS: carried by the edge of the floor they stand on
            If Walls IsNot Nothing AndAlso Floors IsNot Nothing Then
                For Each W As BuildingWall In Walls
                    If W Is Nothing Then Continue For
                    Dim Ww As Double = CALC_BuildingWallWeight(MyN, W, W.IsActive(Math.Min(MyN, W.IsActive.GetUpperBound(0))))
                    If Ww = 0 Then Continue For
                    If W.Load_I < 0 OrElse W.Load_I > Floors.GetUpperBound(0) OrElse W.Load_J < 0 OrElse W.Load_J > Floors.GetUpperBound(1) _
                        OrElse W.Load_K < 0 OrElse W.Load_K > Floors.GetUpperBound(2) Then Continue For
                    LoadFloorEdge(MyN, Floors(W.Load_I, W.Load_J, W.Load_K), W.Load_Index, Ww)
                Next
            End If

            'BEAMS: own weight plus what they carry, half to each end
            If Beams IsNot Nothing Then
                For Each B As BuildingBeam In Beams
                    If B Is Nothing Then Continue For
                    Dim sB As Integer = Math.Min(MyN, B.IsActive.GetUpperBound(0))
                    Dim Wb As Double = CALC_BuildingBeamWeight(MyN, B, B.IsActive(sB))
                    B.R1z(MyN) += Wb / 2
                    B.R2z(MyN) += Wb / 2
                    LoadSupportPoint(MyN, B.Sup_ColIndex1I, B.Sup_ColIndex1J, If(B.IsSupportedOnFooting, -1, B.Sup_ColIndex1K), B.R1z(MyN))
                    LoadSupportPoint(MyN, B.Sup_ColIndex2I, B.Sup_ColIndex2J, If(B.IsSupportedOnFooting, -1, B.Sup_ColIndex2K), B.R2z(MyN))
                Next
            End If

            'COLUMNS: from the top storey down to the footings
            If Columns IsNot Nothing Then
                For k = Columns.GetUpperBound(2) To 0 Step -1
                    For i = 0 To Columns.GetUpperBound(0)
                        For j = 0 To Columns.GetUpperBound(1)
                            Dim C As BuildingColumn = Columns(i, j, k)
                            If C Is Nothing Then Continue For
                            Dim sC As Integer = Math.Min(MyN, C.IsActive.GetUpperBound(0))
                            C.Pb(MyN) = C.Pt(MyN) + CALC_BuildingColumnWeight(MyN, C, C.IsActive(sC))
                            If C.IsSupportedOnFooting(sC) OrElse C.Bot_ColIndexK < 0 Then
                                LoadSupportPoint(MyN, C.Bot_ColIndexI, C.Bot_ColIndexJ, -1, C.Pb(MyN))
                            ElseIf C.IsSupportedOnCol(sC) Then
                                LoadSupportPoint(MyN, C.Bot_ColIndexI, C.Bot_ColIndexJ, C.Bot_ColIndexK, C.Pb(MyN))
                            End If
                        Next
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Load q on edge e of floor F (edge e runs from corner e to corner e + 1): to the edge
        ''' beam when there is one at this stage, else half to each corner support.
        ''' </summary>
        Private Sub LoadFloorEdge(ByVal MyN As Integer, ByRef F As Floor, ByVal e As Integer, ByVal q As Double)
            If Beams IsNot Nothing AndAlso F.HasBeam IsNot Nothing AndAlso F.HasBeam(e, Math.Min(MyN, F.HasBeam.GetUpperBound(1))) Then
                Dim b As Integer = F.BeamIndex(e)
                If b >= 0 AndAlso b <= Beams.GetUpperBound(0) AndAlso Beams(b) IsNot Nothing Then
                    Beams(b).R1z(MyN) += q / 2
                    Beams(b).R2z(MyN) += q / 2
                    Exit Sub
                End If
            End If
            Dim e2 As Integer = (e + 1) Mod 4
            LoadSupportPoint(MyN, F.Sup_ColIndexI(e), F.Sup_ColIndexJ(e), F.Sup_ColIndexK(e), q / 2)
            LoadSupportPoint(MyN, F.Sup_ColIndexI(e2), F.Sup_ColIndexJ(e2), F.Sup_ColIndexK(e2), q / 2)
        End Sub

        ''' <summary>
        ''' Adds q at grid point (I, J): on top of column level K, or on the footing when K is -1.
        ''' </summary>
        Private Sub LoadSupportPoint(ByVal MyN As Integer, ByVal I As Integer, ByVal J As Integer, ByVal K As Integer, ByVal q As Double)
            If K < 0 OrElse Columns Is Nothing Then
                If I >= 0 AndAlso J >= 0 AndAlso I <= Foot.GetUpperBound(0) AndAlso J <= Foot.GetUpperBound(1) Then
                    Foot(I, J).P(MyN) += q
                End If
            ElseIf I <= Columns.GetUpperBound(0) AndAlso J <= Columns.GetUpperBound(1) AndAlso K <= Columns.GetUpperBound(2) AndAlso I >= 0 AndAlso J >= 0 Then
                If Columns(I, J, K) IsNot Nothing Then Columns(I, J, K).Pt(MyN) += q
            End If
        End Sub

        Private Sub SizeBuildingLoadArrays(ByVal nST As Integer)
            For Each F As MOD_Footings.Footing In Foot
                If F IsNot Nothing AndAlso (F.P Is Nothing OrElse F.P.GetUpperBound(0) < nST) Then ReDim Preserve F.P(nST)
            Next
            If Columns IsNot Nothing Then
                For Each C As BuildingColumn In Columns
                    If C Is Nothing Then Continue For
                    If C.Pt Is Nothing OrElse C.Pt.GetUpperBound(0) < nST Then ReDim Preserve C.Pt(nST)
                    If C.Pb Is Nothing OrElse C.Pb.GetUpperBound(0) < nST Then ReDim Preserve C.Pb(nST)
                Next
            End If
            If Beams IsNot Nothing Then
                For Each B As BuildingBeam In Beams
                    If B Is Nothing Then Continue For
                    If B.R1z Is Nothing OrElse B.R1z.GetUpperBound(0) < nST Then ReDim Preserve B.R1z(nST)
                    If B.R2z Is Nothing OrElse B.R2z.GetUpperBound(0) < nST Then ReDim Preserve B.R2z(nST)
                Next
            End If
        End Sub

    End Class
End Module
End Namespace
