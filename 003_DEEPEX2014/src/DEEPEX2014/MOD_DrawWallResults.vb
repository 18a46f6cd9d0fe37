' Draws the results on a footing's side walls for one stage onto a graphics surface.
' Draw_MyResults picks the level midway between the 3D bounds. From each side wall that crosses
' that level, it takes the result point nearest to it. It passes those points to
' Draw_MyResultsBase, together with a reduced set of enabled result kinds. When wave pressures are
' enabled, it then draws the footing's wave uplift loads on top as blue strip surcharges at the
' footing's first elevation.
Namespace DEEPEX2014

    Partial Module MOD_DrawWallResults
        Partial Public Class DrawWallResults
            ''' <summary>
            ''' These are indices into the per-kind flag array MyDrawMyResultsBase, and each one
            ''' selects whether a result kind is drawn.
            ''' </summary>
            Public Const ResultsLateralStresses = 0
            Public Const ResultsVerticalTotal = 1
            Public Const ResultsVerticalEffective = 2
            Public Const ResultsNetLineLoad = 3
            Public Const ResultsNetWaterPressure = 4
            Public Const ResultsWaterPressure = 6
            Public Const ResultsSurchargeStresses = 7


            ''' <summary>
            ''' Draws nothing when stage MyN is inactive, when side walls are off, when none of the
            ''' supported kinds is enabled, or when no wall reaches the mid level.
            ''' </summary>
            Public Shared Sub Draw_MyResults(MyN As Integer, ByRef g As Graphics, MyXo As Double, MyYo As Double, ByRef MyWidth As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DrawLegendHereB As Boolean, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyDrawMyResultsBase() As Boolean, ByRef BoringTableWidth As Integer, ByRef yMIN3D As Double, ByRef yMAX3D As Double, ByRef F As MOD_Footings.Footing, ByRef MyG As MODgraphs.GraphSetting, Optional ForcedGraphWidth As Integer = -1)
                If F.IsActive(MyN) = False Then Exit Sub
                If F.UseSideWalls = False Then Exit Sub

                Dim R1 As New List(Of MOD_WallResults.WallResults)

                Dim y = (yMIN3D + yMAX3D) / 2.0
                Dim MyResultsBase As New List(Of Integer)

                ' Only the flags at index 0 and for surcharge, wave, flood and seismic count here,
                ' so enabling only other kinds draws nothing.
                If MyDrawMyResultsBase(0) Then MyResultsBase.Add(0)
                If MyDrawMyResultsBase(ResultsSurchargeStresses) Then MyResultsBase.Add(ResultsSurchargeStresses)
                If MyDrawMyResultsBase(ResultsWavePressures) Then MyResultsBase.Add(ResultsWavePressures)
                If MyDrawMyResultsBase(ResultsFloodPressures) Then MyResultsBase.Add(ResultsFloodPressures)
                If MyDrawMyResultsBase(ResultsSeismicPressures) Then MyResultsBase.Add(ResultsSeismicPressures)

                If MyResultsBase.Count = 0 Then Exit Sub

                Dim n = MyDrawMyResultsBase.GetUpperBound(0)
                ' This array is the same size as the input flags, but only these five kinds are
                ' copied, so every other kind stays False for the base drawing.
                Dim BottomWaterEnabledB(n) As Boolean
                BottomWaterEnabledB(0) = MyDrawMyResultsBase(0)
                BottomWaterEnabledB(ResultsSurchargeStresses) = MyDrawMyResultsBase(ResultsSurchargeStresses)
                BottomWaterEnabledB(ResultsWavePressures) = MyDrawMyResultsBase(ResultsWavePressures)
                BottomWaterEnabledB(ResultsFloodPressures) = MyDrawMyResultsBase(ResultsFloodPressures)
                BottomWaterEnabledB(ResultsSeismicPressures) = MyDrawMyResultsBase(ResultsSeismicPressures)

                Dim CoreThickness As Double

                For Each wa In F.SideWalls
                    ' Horizontal walls are skipped, and a wall is used only if its end Y values
                    ' bracket the mid level, for example ends at 2 and 8 with y = 5.
                    If wa.N1.Y <> wa.N2.Y Then
                        If y >= Math.Min(wa.N1.Y, wa.N2.Y) And y <= Math.Max(wa.N1.Y, wa.N2.Y) Then
                            Dim k = -1
                            ' A result more than 10000 away from the level is never picked, and an
                            ' exact hit ends the search at once.
                            Dim dimin = 10000.0
                            For I = 0 To wa.RES.Count - 1
                                Dim di = Math.Abs(wa.RES(I).RES.y - y)
                                If di < dimin Then
                                    k = I
                                    If di = 0.0 Then Exit For
                                    dimin = di

                                End If
                            Next
                            ' Each wall adds at most one result, in the order the walls are
                            ' listed.
                            If k >= 0 Then R1.Add(wa.RES(k))
                        End If
                    End If
                Next
                If R1.Count = 0 Then Exit Sub

                'general drawing

                Draw_MyResultsBase(MyN, g, MyXo, MyYo, MyWidth, DS, DrawLegendHereB, MyFontTitle, MyFont, BottomWaterEnabledB, BoringTableWidth, R1, CoreThickness)

                If BottomWaterEnabledB(ResultsWavePressures) Then
                    Dim MyXList As New List(Of Double)
                    For Each iLL In F.RES.WaveUpliftRunTime
                        ' Uplift loads are drawn only if y1 lies inside the 3D range and either
                        ' end load is nonzero for this stage.
                        If iLL.y1 <= yMAX3D And iLL.y1 >= yMIN3D Then
                            If iLL.Load(MyN).q1 <> 0.0 Or iLL.Load(MyN).q2 <> 0.0 Then
                                ' Only the first load at each x1 is drawn, and later loads with
                                ' the same x1 are skipped.
                                If MyXList.Contains(iLL.x1) = False Then
                                    Dim Su As New MOD_StripSurcharges.Surcharge
                                    Su.RedimPreserveStages(MyN)
                                    Su.X1 = iLL.x1
                                    Su.X2 = iLL.x2
                                    Su.Z1 = F.z(0)
                                    Su.Z2 = F.z(0)
                                    Su.Q(0).IsActive = True
                                    ' A zero spacing is written back as 1 on the load itself,
                                    ' which keeps the division valid. For example, q1 = 6 with
                                    ' spacing 2 gives qZ1 = 3, and with spacing 0 it gives 6.
                                    If iLL.Spacing = 0.0 Then iLL.Spacing = 1.0
                                    Su.Q(0).qZ1 = iLL.Load(MyN).q1 / iLL.Spacing
                                    Su.Q(0).qZ2 = iLL.Load(MyN).q2 / iLL.Spacing
                                    Su.Q(0).Z1 = F.z(0)
                                    Su.Q(0).Z2 = F.z(0)
                                    ' The surcharge is drawn from stage slot 0, with the origin
                                    ' rounded to integers and the same CoreThickness that was
                                    ' passed to the base drawing.
                                    DrawDeepEX2D.DrawSurcharge(g, Su, 0, CInt(MyXo), CInt(MyYo), MyG, DS.ProjectInfo, CoreThickness, False, ShowTransparentLevel, MyFontSmall, Color.Blue)
                                    MyXList.Add(iLL.x1)

                                End If
                            End If
                        End If
                    Next
                End If

            End Sub

        End Class

    End Module

End Namespace
