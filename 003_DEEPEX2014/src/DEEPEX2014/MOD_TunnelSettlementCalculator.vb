Namespace DEEPEX2014
Partial Public Module MOD_TunnelSettlementCalcs
    ''' <summary>
    ''' Ground surface settlement from tunnelling (Gaussian trough, O'Reilly and New):
    ''' S(x) = Smax exp(-x^2 / (2 i^2)), Smax = Vs / (sqrt(2 pi) i), i = K z0, where Vs is the
    ''' volume lost per unit length (VL times pi D^2 / 4 for tunnels, the overcut
    ''' pi (Ddrill^2 - Dpipe^2) / 4 for directional drilling) and z0 the axis depth. K is 0.5 in
    ''' undrained (clay-like) soil and 0.25 in drained (granular) soil. Settlements are returned in
    ''' displacement units (length / ConvDX), like the wall settlement profiles.
    ''' </summary>
    Public Class TunnelSettlementCalculator
        Public Const K_Cohesive As Double = 0.5
        Public Const K_Granular As Double = 0.25

        ''' <summary>Trough width parameter from the soil at elevation EL of boring B (0.5 when unknown).</summary>
        Public Shared Function ReturnTroughK(ByRef B As Boring, ByRef MySoils As List(Of Soil), ByVal EL As Double) As Double
            Try
                Dim s As Soil = MySoils(B.MyLayers(B.LayerIndexAtEL(EL)).LayerIndx)
                If s.IsUndrained Then Return K_Cohesive
                Return K_Granular
            Catch ex As Exception
                Return K_Cohesive
            End Try
        End Function

        ''' <summary>Transverse trough: settlement (length units) at offset x from the axis.</summary>
        Public Shared Function GaussianSettlement(ByVal Vs As Double, ByVal z0 As Double, ByVal K As Double, ByVal x As Double) As Double
            If Vs <= 0 Or z0 <= 0 Or K <= 0 Then Return 0
            Dim i As Double = K * z0
            Dim Smax As Double = Vs / (Math.Sqrt(2 * Math.PI) * i)
            Return Smax * Math.Exp(-x ^ 2 / (2 * i ^ 2))
        End Function

        ''' <summary>Standard normal cumulative probability (for the longitudinal trough).</summary>
        Public Shared Function NormalCumulative(ByVal u As Double) As Double
            If u > 8 Then Return 1
            If u < -8 Then Return 0
            Return 0.5 + NORMAL_Integrate(u, 0, 0, 1, 64)
        End Function

        ''' <summary>Volume loss fraction of tunnel T at stage MyN (consolidation entries only when asked).</summary>
        Private Shared Function ReturnVolumeLoss(ByRef T As TunnelInstance, ByVal MyN As Integer, ByVal IncludeConsolidation As Boolean) As Double
            Dim tp As TunnelInstanceStageProperties = Nothing
            If IncludeConsolidation Then
                tp = T.ReturnApplicableVolumeLossStageProp(MyN)
            ElseIf T.StageParam IsNot Nothing Then
                Dim nMax As Integer = -1
                For Each p In T.StageParam
                    If p.MyN <= MyN And p.SoilLossPercent <> 0 And p.MyN > nMax Then nMax = p.MyN : tp = p
                Next
            End If
            If tp Is Nothing Then Return 0
            Return tp.SoilLossPercent
        End Function

        ''' <summary>
        ''' Builds DS.TunnelSettlementResults: for every stage whose tunnel options ask for it, the
        ''' summed troughs of the tunnels active at that stage over a set of surface points.
        ''' </summary>
        Public Shared Sub CalculateTunnelSettlementsAllStages(ByRef DS As DesignSection, ByRef MyBoring As Boring, ByRef TSoils As List(Of Soil), ByRef P3 As Project3D_Deep)
            DS.TunnelSettlementResults.Clear()
            If DS.TunnelInstances Is Nothing OrElse DS.TunnelInstances.Count = 0 Then Exit Sub
            Dim ConvDX As Double = DS.ProjectInfo.ConvDX
            If ConvDX <= 0 Then ConvDX = 1

            For MyN As Integer = 0 To DS.GetNumberOfStages()
                Dim Opts As TunnelSettlementOptions = DS.Staging(0).S(MyN).TunnelOpts
                If Opts Is Nothing OrElse Not Opts.PerformAnalysis Then Continue For

                'tunnels that lose volume at this stage: centre, depth, trough
                Dim XCl As New List(Of Double), VS As New List(Of Double), ZCl As New List(Of Double), KK As New List(Of Double)
                Dim Xmin As Double = Double.MaxValue, Xmax As Double = Double.MinValue
                For Each T As TunnelInstance In DS.TunnelInstances
                    If Not T.IsActive(MyN) Then Continue For
                    Dim VL As Double = ReturnVolumeLoss(T, MyN, Opts.IncludeConsolidation)
                    If VL <= 0 Then Continue For
                    Dim xc As Double = 0.5 * (T.GetMinX + T.GetMaxX)
                    Dim zc As Double = 0.5 * (T.GetMinY + T.GetMaxY)
                    Dim D As Double = Math.Max(T.GetXsize, T.GetMaxY - T.GetMinY)
                    If D <= 0 Then
                        Try
                            D = T.getD(P3.TunnelSections)
                        Catch ex As Exception
                            D = 0
                        End Try
                    End If
                    Dim z0 As Double = Y_SurfaceGeneral(MyN, xc, DS, P3) - zc
                    If D <= 0 Or z0 <= 0 Then Continue For
                    Dim K As Double = ReturnTroughK(MyBoring, TSoils, zc)
                    XCl.Add(xc) : ZCl.Add(zc) : KK.Add(K)
                    VS.Add(VL * Math.PI * D ^ 2 / 4)
                    Xmin = Math.Min(Xmin, xc - 3.5 * K * z0)
                    Xmax = Math.Max(Xmax, xc + 3.5 * K * z0)
                Next
                If XCl.Count = 0 Then Continue For

                Dim R As New TunnelSettlementResults2D With {.StageNumber = MyN}
                Dim nP As Integer = 100
                For j As Integer = 0 To nP
                    Dim x As Double = Xmin + (Xmax - Xmin) * j / nP
                    Dim zs As Double = Y_SurfaceGeneral(MyN, x, DS, P3)
                    Dim S As Double = 0, SH As Double = 0
                    For t As Integer = 0 To XCl.Count - 1
                        Dim z0 As Double = zs - ZCl(t)
                        Dim st As Double = GaussianSettlement(VS(t), z0, KK(t), x - XCl(t))
                        S += st
                        'horizontal movement towards the axis (radial ground flow): Sh = S x / z0
                        If z0 > 0 Then SH += -st * (x - XCl(t)) / z0
                    Next
                    R.P.Add(New NODE(False) With {.X = x, .Y = S / ConvDX, .Z = zs})
                    R.DXPT.Add(SH / ConvDX)
                    Dim elw As Double = zs
                    Try
                        elw = Water_EL(MyN, x, DS)
                    Catch ex As Exception
                    End Try
                    R.ELw.Add(elw)
                Next
                DS.TunnelSettlementResults.Add(R)
            Next
        End Sub

        ''' <summary>Adds the tunnel troughs to the wall settlement profiles of every wall and stage.</summary>
        Public Shared Sub SuperImposeOnDesignSectionSettlements(ByRef DS As DesignSection)
            If DS.TunnelSettlementResults Is Nothing OrElse DS.TunnelSettlementResults.Count = 0 Then Exit Sub
            For ci As Integer = 0 To DS.GetNumberOfWalls
                For MyN As Integer = 0 To DS.Staging(ci).S.Count - 1
                    Dim ST As Stage = DS.Staging(ci).S(MyN)
                    Dim ts As TunnelSettlementResults2D = TunnelSettlementResults2D.GetObjectForStage(DS.TunnelSettlementResults, MyN)
                    If ts Is Nothing OrElse ST.SETTL_xy Is Nothing OrElse ST.SETTL_dv Is Nothing Then Continue For
                    For i As Integer = 0 To Math.Min(ST.SETTL_xy.GetUpperBound(0), ST.SETTL_dv.GetUpperBound(0))
                        ST.SETTL_dv(i) += ts.GetSettlementAtX(ST.SETTL_xy(i).X)
                        ST.SETTL_Max = Math.Max(ST.SETTL_Max, ST.SETTL_dv(i))
                        ST.SETTL_Min = Math.Min(ST.SETTL_Min, ST.SETTL_dv(i))
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Directional drilling, section view: settlement from the overcut at pipe point pt (PT.X
        ''' section x, PT.Z axis elevation) on the surface nodes NODESxp (X, Z ground); q gets the
        ''' settlement of each node, the return value is the largest.
        ''' </summary>
        Public Shared Function SetSettlementOnArrayPointsFromHDD_2D(ByRef MyN As Integer, ByRef pt As HYDfractureResultPoint, ByRef u As SubwayAlignment, ByRef NODESxp As List(Of NODE), ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep, ByRef q As List(Of Double)) As Double
            Dim K As Double = K_Cohesive
            Try
                K = ReturnTroughK(DS.BoringAtX(pt.PT.X, MyN, MySoils, P3.Borings, P3, True), MySoils, pt.PT.Z)
            Catch ex As Exception
            End Try
            Return SetSettlementHDD(pt, u, NODESxp, MyI, K, Double.NaN, q, False)
        End Function

        ''' <summary>
        ''' Directional drilling in plan: as the 2D form, with plan distances; Z_old carries the
        ''' ground elevation of the previous point for points where the surface gives none.
        ''' </summary>
        Public Shared Function SetSettlementOnArrayPointsFromHDD_3D(ByRef MyN As Integer, ByRef pt As HYDfractureResultPoint, ByRef u As SubwayAlignment, ByRef NODESxp As List(Of NODE), ByRef MyI As ProjectInformation, ByRef Z_old As Double, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep, ByRef q As List(Of Double)) As Double
            Dim K As Double = K_Cohesive
            Try
                K = ReturnTroughK(P3.GetBoringAtFEM3D(pt.PT.X, pt.PT.Y, MyN), MySoils, pt.PT.Z)
            Catch ex As Exception
            End Try
            Dim v As Double = SetSettlementHDD(pt, u, NODESxp, MyI, K, Z_old, q, True)
            If NODESxp.Count > 0 AndAlso NODESxp(0).Z > pt.PT.Z Then Z_old = NODESxp(0).Z
            Return v
        End Function

        Private Shared Function SetSettlementHDD(ByRef pt As HYDfractureResultPoint, ByRef u As SubwayAlignment, ByRef NODESxp As List(Of NODE), ByRef MyI As ProjectInformation, ByVal K As Double, ByVal Z_old As Double, ByRef q As List(Of Double), ByVal InPlan As Boolean) As Double
            Dim ConvDX As Double = MyI.ConvDX
            If ConvDX <= 0 Then ConvDX = 1
            Dim Dd As Double = u.DiameterDXdrilling * ConvDX
            Dim Dp As Double = u.DiameterBorePipe * ConvDX
            Dim Vs As Double = Math.PI * (Dd ^ 2 - Dp ^ 2) / 4
            Dim SMAX As Double = 0
            If q Is Nothing Then q = New List(Of Double)
            For k2 As Integer = 0 To NODESxp.Count - 1
                Dim n As NODE = NODESxp(k2)
                Dim zg As Double = n.Z
                If zg <= pt.PT.Z AndAlso Not Double.IsNaN(Z_old) AndAlso Z_old > pt.PT.Z Then zg = Z_old
                Dim x As Double = Math.Abs(n.X - pt.PT.X)
                If InPlan Then x = Math.Sqrt((n.X - pt.PT.X) ^ 2 + (n.Y - pt.PT.Y) ^ 2)
                Dim S As Double = GaussianSettlement(Vs, zg - pt.PT.Z, K, x) / ConvDX
                If k2 < q.Count Then q(k2) = S Else q.Add(S)
                SMAX = Math.Max(SMAX, S)
            Next
            Return SMAX
        End Function

        ''' <summary>Adds to the points the settlement of every tunnel line of the networks at stage MyN.</summary>
        Public Shared Sub CalculateSettlementOnPointDueToTunnels3D(ByRef UL As List(Of UtilityNetwork), ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByRef PL As List(Of SettlementPoint))
            If UL Is Nothing Or PL Is Nothing Then Exit Sub
            For Each un As UtilityNetwork In UL
                For Each itm As ItemLineSegment In un.Items
                    If itm.SettlementAnalysisType <> ItemLineSegment.SettlementType_FromStageProp Then Continue For
                    CalculateSettlementOnPointDueToItemLineSegment(itm, P3, 5, 5, MyN, PL, False)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Settlement of the points PL from one tunnel line at stage MyN. Each leg between two
        ''' (calculation) points that has a volume loss by this stage adds the transverse trough at
        ''' the point's distance from the leg times the longitudinal factor
        ''' G(s/i) - G((s - L)/i) (s the station of the point along the leg of length L, G the
        ''' normal cumulative probability), so the legs of a driven tunnel join to the plain trough
        ''' and it fades out past the face. Legs are cut into pieces of at most DLmax; points beyond
        ''' nWidths trough widths from a piece get nothing. ResetDV clears DV first.
        ''' </summary>
        Public Shared Sub CalculateSettlementOnPointDueToItemLineSegment(ByRef itm As ItemLineSegment, ByRef P3 As Project3D_Deep, ByVal DLmax As Double, ByVal nWidths As Double, ByRef MyN As Integer, ByRef PL As List(Of SettlementPoint), ByVal ResetDV As Boolean)
            If PL Is Nothing Then Exit Sub
            If ResetDV Then
                For Each p In PL
                    p.DV = 0
                Next
            End If
            If Not itm.IsActive(MyN) Then Exit Sub
            Dim L As List(Of ItemLinePoint) = itm.CalcItems
            If L Is Nothing OrElse L.Count < 2 Then L = itm.Items
            If L Is Nothing OrElse L.Count < 2 Then Exit Sub
            Dim ConvDX As Double = P3.GeneralInfo.ConvDX
            If ConvDX <= 0 Then ConvDX = 1
            Dim D As Double = ReturnLineDiameter(itm, P3)
            If D <= 0 Then Exit Sub
            If DLmax <= 0 Then DLmax = 5

            For j As Integer = 1 To L.Count - 1
                Dim sp As ItemStageProperties = itm.ReturnItemLinePointStagePropertiesWithSpecifiedVolumeLoss(MyN, L(j))
                If sp Is Nothing Then Continue For
                Dim VL As Double = sp.ReturnVolumelossPercent / 100
                If VL <= 0 Then Continue For
                Dim Vs As Double = VL * Math.PI * D ^ 2 / 4
                Dim a As sNodeCl = L(j - 1).N1, b As sNodeCl = L(j).N1
                Dim Lleg As Double = Math.Sqrt((b.x - a.x) ^ 2 + (b.y - a.y) ^ 2)
                Dim nPc As Integer = Math.Max(1, CInt(Math.Ceiling(Lleg / DLmax)))
                For kp As Integer = 0 To nPc - 1
                    Dim f1 As Double = kp / nPc, f2 As Double = (kp + 1) / nPc
                    Dim x1 As Double = a.x + (b.x - a.x) * f1, y1 As Double = a.y + (b.y - a.y) * f1
                    Dim x2 As Double = a.x + (b.x - a.x) * f2, y2 As Double = a.y + (b.y - a.y) * f2
                    Dim zAx As Double = a.z + (b.z - a.z) * 0.5 * (f1 + f2)
                    Dim Lp As Double = Lleg / nPc
                    Dim K As Double = K_Cohesive
                    Try
                        K = ReturnTroughK(P3.GetBoringAtFEM3D(0.5 * (x1 + x2), 0.5 * (y1 + y2), MyN), P3.Soils, zAx)
                    Catch ex As Exception
                    End Try
                    For Each p In PL
                        Dim z0 As Double = p.z - zAx
                        If z0 <= 0 Then Continue For
                        Dim i As Double = K * z0
                        'station along the piece and distance across it
                        Dim s As Double, dT As Double
                        If Lp > 0 Then
                            Dim ux As Double = (x2 - x1) / Lp, uy As Double = (y2 - y1) / Lp
                            s = (p.x - x1) * ux + (p.y - y1) * uy
                            dT = Math.Abs(-(p.x - x1) * uy + (p.y - y1) * ux)
                        Else
                            s = 0 : dT = Math.Sqrt((p.x - x1) ^ 2 + (p.y - y1) ^ 2)
                        End If
                        If dT > nWidths * i Or s < -nWidths * i Or s > Lp + nWidths * i Then Continue For
                        Dim G As Double = NormalCumulative(s / i) - NormalCumulative((s - Lp) / i)
                        p.DV += GaussianSettlement(Vs, z0, K, dT) * G / ConvDX
                    Next
                Next
            Next
        End Sub

        ''' <summary>Outer size of the line's section (its tunnel section by tag, else the outer cut perimeter / pi).</summary>
        Public Shared Function ReturnLineDiameter(ByRef itm As ItemLineSegment, ByRef P3 As Project3D_Deep) As Double
            Try
                Dim T As New TunnelInstance With {.SectionTag = itm.GetSectionTagAtItemPoint(0)}
                Dim D As Double = T.getD(P3.TunnelSections)
                If D > 0 Then Return D
            Catch ex As Exception
            End Try
            For Each p In itm.Items
                Try
                    Dim per = p.ReturnOuterCutSectionClone()
                    If per IsNot Nothing Then Return per.ReturnPerimeterLength(True) / Math.PI
                Catch ex As Exception
                End Try
            Next
            Return 0
        End Function

        ''' <summary>
        ''' Surface points along the tunnel lines of the networks (on the axis and at 0.5, 1, 1.5,
        ''' 2 and 3 trough widths each side), so the settlement triangulation follows the troughs.
        ''' Elevations are set later from the topography. Nothing when there are no tunnel lines.
        ''' </summary>
        Public Shared Function ReturnSettlementPointsUtilityNetworkList(ByRef UL As List(Of UtilityNetwork), ByRef P3 As Project3D_Deep) As List(Of SettlementPoint)
            If UL Is Nothing Then Return Nothing
            Dim PL As New List(Of SettlementPoint)
            Dim offs() As Double = {0, 0.5, 1, 1.5, 2, 3}
            For Each un As UtilityNetwork In UL
                For Each itm As ItemLineSegment In un.Items
                    If itm.SettlementAnalysisType <> ItemLineSegment.SettlementType_FromStageProp Then Continue For
                    If itm.Items.Count < 2 Then Continue For
                    Dim D As Double = ReturnLineDiameter(itm, P3)
                    If D <= 0 Then Continue For
                    For j As Integer = 1 To itm.Items.Count - 1
                        Dim a As sNodeCl = itm.Items(j - 1).N1, b As sNodeCl = itm.Items(j).N1
                        Dim Lleg As Double = Math.Sqrt((b.x - a.x) ^ 2 + (b.y - a.y) ^ 2)
                        If Lleg <= 0 Then Continue For
                        Dim ux As Double = (b.x - a.x) / Lleg, uy As Double = (b.y - a.y) / Lleg
                        Dim zg As Double = P3.GetSurfaceElevation(a.x, a.y, 0)
                        Dim i As Double = K_Cohesive * Math.Max(zg - 0.5 * (a.z + b.z), D)
                        Dim nS As Integer = Math.Max(1, CInt(Math.Ceiling(Lleg / Math.Max(i, D))))
                        For k As Integer = 0 To nS
                            If k = 0 And j > 1 Then Continue For
                            Dim xs As Double = a.x + ux * Lleg * k / nS, ys As Double = a.y + uy * Lleg * k / nS
                            For Each o In offs
                                PL.Add(New SettlementPoint With {.x = xs - uy * o * i, .y = ys + ux * o * i})
                                If o > 0 Then PL.Add(New SettlementPoint With {.x = xs + uy * o * i, .y = ys - ux * o * i})
                            Next
                        Next
                    Next
                Next
            Next
            If PL.Count = 0 Then Return Nothing
            Return PL
        End Function
    End Class
End Module
End Namespace
