' Draws plan-view overlays for a 3D deep-excavation project onto a Graphics surface: soil zones,
' closed perimeter polylines, stage results along hydraulic-fracture paths, and reactions of
' footings and piles. Positions come from model coordinates mapped through the GraphSetting (Xmin,
' Ymax, ScaleX, ScaleY) plus the Xo/Yo offsets, so larger model Y lands higher on screen. The
' stage index MyN decides what is active and which results are drawn. Pens, brushes and paths
' created inside each routine are disposed before it returns, while pens and brushes passed in
' stay with the caller.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports DeepEx2
Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw
    Partial Public Class ProjectPlanDraw

        ''' <summary>
        ''' An active zone at stage MyN gets a violet dashed outline and a 25% hatch in its soil's
        ''' colour; an inactive zone gets only a light gray dash-dot-dot outline. The fill is
        ''' painted before the outline so the outline stays on top.
        ''' </summary>
        Public Shared Sub DrawSoilZone3Dplan(ByRef o As MOD_SoilZone.SoilZone3D, ByRef MyN As Int32, ByRef g As Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Int32, ByRef Yo As Int32, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim MyP As New Pen(Color.LightGray)
            Dim MyGP As GraphicsPath
            MyGP = o.GenerateGraphicsPath(MyG, Xo, Yo, MyG.ScaleX, 0)
            If o.GetActiveState(MyN) Then
                MyP.Color = Color.Violet
                MyP.DashStyle = Drawing.Drawing2D.DashStyle.Dash
                Dim ix As Int32 = o.GetSoilIndexAtStage(MyN, 0)
                ' A negative soil index skips the fill but still draws the outline.
                If ix >= 0 Then
                    Dim b As Brush = New Drawing.Drawing2D.HatchBrush(Drawing.Drawing2D.HatchStyle.Percent25, P3.Soils(ix).Color, Color.Transparent)
                    g.FillPath(b, MyGP)
                    b.Dispose()
                End If
            Else
                MyP.DashStyle = Drawing.Drawing2D.DashStyle.DashDotDot
            End If
            g.DrawPath(MyP, MyGP)
            MyGP.Dispose()
            MyP.Dispose()
        End Sub

        Public Shared Sub DrawPerimeterLined3Dplan(ByRef p As MOD_Tunnels.PerimeterLine3D, ByRef MyPEN As System.Drawing.Pen, ByRef MyB As Drawing.SolidBrush, ByRef g As Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Int32, ByRef Yo As Int32)
            ' A path needs at least two points, so empty or single-point lines draw nothing.
            If p.PT.Count <= 1 Then Exit Sub
            Dim MyGP As New GraphicsPath
            Dim xy(p.PT.Count - 1) As Drawing.PointF
            For i = 0 To p.PT.Count - 1
                ' Example: Xo=10, Xmin=-5, ScaleX=2 and X=0 give 10+(0+5)*2=20; Yo=10, Ymax=20,
                ' ScaleY=2 and Y=15 give 10+(20-15)*2=20.
                xy(i).X = Xo + ((p.PT.Item(i).X) - MyG.Xmin) * MyG.ScaleX
                xy(i).Y = Yo + (MyG.Ymax - (p.PT.Item(i).Y)) * MyG.ScaleY
            Next
            MyGP.AddLines(xy)
            ' Closing joins the last point back to the first, so the fill covers the enclosed
            ' area.
            MyGP.CloseAllFigures()
            ' Either the brush or the pen may be Nothing, which skips the fill or the outline.
            If Not MyB Is Nothing Then g.FillPath(MyB, MyGP)
            If Not MyPEN Is Nothing Then g.DrawPath(MyPEN, MyGP)
            MyGP.Dispose()
        End Sub

        Public Shared Sub DrawHDDresultsPlan(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal MyN As Int32, ByRef g As Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByVal MyXo As Int32, ByVal MyYo As Int32)
            Dim MyResultSet As List(Of MOD_MicroTunnelHYDcalculator.HydFractureStageResults) = MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder.ReturnListOnStage(MyN, P3.HDD_FractureResults)
            If MyResultSet Is Nothing Then Exit Sub
            If MyResultSet.Count = 0 Then Exit Sub
            Dim IX As List(Of Int32) = MOD_DrawDeepEX2D.HYDfractureResultViewOptions.ViewResultTypes(False, False)
            Dim mxV As Double = MOD_MicroTunnelHYDcalculator.HydFractureStageResults.ReturnMaxVal(IX, MyResultSet)
            ' A non-positive maximum becomes 1 to avoid dividing by zero; with mxV=50, maxScale is
            ' 2, so the largest selected value is drawn at magnitude 100.
            If mxV <= 0 Then mxV = 1
            Dim maxScale As Double = 100 / mxV
            Dim LC As Int32 = 8
            ' One more than the project's RoundF is passed as the rounding argument to every
            ' curve.
            Dim rf As Int32 = P3.GeneralInfo.RoundF + 1
            Dim IXpull As New List(Of Int32)
            IXpull.Add(4)
            Dim mxPull As Double = MOD_MicroTunnelHYDcalculator.HydFractureStageResults.ReturnMaxVal(IXpull, MyResultSet)
            ' Codes 4 and 5 pick the pull and settlement maxima; a zero maximum becomes 1 before
            ' dividing.
            If mxPull = 0 Then mxPull = 1
            Dim IXsett As New List(Of Int32)
            IXsett.Add(5)
            Dim mxSett As Double = MOD_MicroTunnelHYDcalculator.HydFractureStageResults.ReturnMaxVal(IXsett, MyResultSet)
            If mxSett = 0 Then mxSett = 1
            ' The negative sign makes these curves plot in the opposite direction to the result
            ' types scaled by maxScale.
            Dim pullScale As Double = -100 / mxPull
            Dim settScale As Double = -100 / mxSett
            ' ReturnMaxVal has no case for Pallow (code 7), so its maximum is taken from the points.
            Dim mxPallow As Double = 0
            ' The maximum starts at 0, so only positive allowable pressures can raise it.
            For Each t In MyResultSet
                For Each pnt In t.PT
                    mxPallow = Math.Max(mxPallow, pnt.pALLOW)
                Next
            Next
            If mxPallow = 0 Then mxPallow = 1
            Dim pallowScale As Double = -100 / mxPallow
            For Each H In MyResultSet
                For Each rt In IX
                    Dim s As String = P3.GeneralInfo.UnitS
                    ' Each selected result type rt gets its own style slot, 51+rt; pull,
                    ' settlement and Pallow use fixed slots 55, 57 and 58.
                    LC = 51 + rt
                    MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_Along_PointsSingle(H, g, MyG, maxScale, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(LC).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(LC).MyPen, 0, rt, rf, s, False, 100)
                Next
                If MOD_DrawDeepEX2D.HYDfractureResultViewOptions.ViewPullForce = True Then
                    LC = 55
                    MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_Along_PointsSingle(H, g, MyG, pullScale, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(LC).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(LC).MyPen, 0, 4, rf, P3.GeneralInfo.UnitF, False, 100)
                End If
                If MOD_DrawDeepEX2D.HYDfractureResultViewOptions.ViewSettlement = True Then
                    LC = 57
                    MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_Along_PointsSingle(H, g, MyG, settScale, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(LC).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(LC).MyPen, 0, 5, rf, P3.GeneralInfo.UnitD, False, 100)
                End If
                If MOD_DrawDeepEX2D.HYDfractureResultViewOptions.ViewPallow = True Then
                    LC = 58
                    MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_Along_PointsSingle(H, g, MyG, pallowScale, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(LC).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(LC).MyPen, 0, 7, rf, P3.GeneralInfo.UnitD, False, 100)
                End If
                ' Types 1, 2 and 3 choose the Max, Inst and Oper stress-check drawings, all scaled
                ' with pullScale; any other positive value draws nothing.
                If MOD_DrawDeepEX2D.HYDfractureResultViewOptions.ViewStressCheckType > 0 Then
                    Select Case MOD_DrawDeepEX2D.HYDfractureResultViewOptions.ViewStressCheckType
                        Case 1
                            MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_HDD_StressChecks_Plan_Max(g, H, MyG, pullScale, MyXo, MyYo, MOD_DrawDeepEX2D.MyFontMedium, P3.GeneralInfo)
                        Case 2
                            MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_HDD_StressChecks_Plan_Inst(g, H, MyG, pullScale, MyXo, MyYo, MOD_DrawDeepEX2D.MyFontMedium, P3.GeneralInfo)
                        Case 3
                            MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_HDD_StressChecks_Plan_Oper(g, H, MyG, pullScale, MyXo, MyYo, MOD_DrawDeepEX2D.MyFontMedium, P3.GeneralInfo)
                    End Select
                End If
            Next
        End Sub

        ''' <summary>
        ''' Draws stage-MyN reactions for every active footing, then shear for every active pile
        ''' element, sharing one 2-pixel black pen.
        ''' </summary>
        Public Shared Sub DrawFootingAndSupportElementPileReactions(ByRef g As Drawing.Graphics, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Int32, ByRef MyYo As Int32, ByRef LAT_RES As Int32, ByRef SCLR As Double, ByRef MyN As Int32)
            Dim PlanPen As New Pen(Drawing.Brushes.Black, 2)
            For Each f In P3.Footings
                ' The stage index is clamped to the last entry of IsActive: with an upper bound of
                ' 3 and MyN=5, ix is 3, so later stages reuse the last state.
                Dim ix As Int32 = Math.Min(MyN, f.IsActive.GetUpperBound(0))
                If f.IsActive(ix) = True Then
                    f.DrawAllPlanReactions(g, MyN, MyG, MyXo, MyYo, LAT_RES, PlanPen, SCLR, P3.GeneralInfo, MOD_DrawHelicalPileResults.DrawHelicalPileResults.ShowLocalReactions)
                End If
            Next
            For Each spg In P3.SupportElementGroups
                For Each s In spg.Items
                    If s.Type = MOD_SupportElement.SupportElement.SupportElementTypes.Pile Then
                        ' Unlike footings, MyN is used directly here, both for the active check
                        ' and to pick that stage's stress points.
                        If s.IsActive(MyN) Then
                            MOD_DrawHelicalPileResults.DrawHelicalPileResults.DrawShearsOnPlan(g, MyN, s.MyRes.StressPoints(MyN), MyG, MyXo, MyYo, s.MyPile, LAT_RES, PlanPen, SCLR, P3.GeneralInfo, MOD_DrawHelicalPileResults.DrawHelicalPileResults.ShowLocalReactions)
                        End If
                    End If
                Next
            Next
            ' The shared pen is disposed once, after all footings and piles are drawn.
            PlanPen.Dispose()
        End Sub

    End Class
End Module
End Namespace
