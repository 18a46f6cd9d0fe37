' Draws stage results of a calculated design section onto a Graphics surface: tunnel results for
' each tunnel instance, and a chosen set of pressure diagrams for the left wall and, when present,
' the right wall. Draw_MyResultsOnlyPressures first builds one graph-setting array per wall
' through an axis routine, then steps a shared slot counter through the enabled result flags in a
' fixed order so that each diagram lands on its own graph slot. The right wall's horizontal scales
' are copied from the left wall's array before any diagram is drawn. Support reactions and,
' optionally, a legend are drawn last on the same surface and origin.
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
Partial Public Class DrawDeepEX2D


    ''' <summary>
    ''' Draws analysis results and soil loss for each tunnel in the design section at stage MyN.
    ''' Every tunnel uses the first entry of GR, so all tunnels share one graph setting. The
    ''' surcharge scale reaches only the analysis-results call; soil loss gets the other four
    ''' scales.
    ''' </summary>
    Public Shared Sub Draw_tunnels(ByRef g As Graphics, _
                         ByRef MyN As Integer, _
                         ByRef MyDrawResults() As Boolean, _
                         ByRef MyG As GraphSetting, _
                         ByRef MyXo As Integer, _
                         ByRef MyYo As Integer, _
                         ByRef Width1 As Double, _
                         ByRef OffX As Double, _
                         ByRef DS As DesignSection, _
                         ByRef GR As List(Of GraphSettingArrays), _
                         ByRef AxType() As Integer, _
                         ByRef yMIND3D As Double, _
                         ByRef yMAX3D As Double, _
                         ByRef p3 As Project3D_Deep, Optional ByVal SCLMOMENT As Double = 0, Optional ByVal SCLSHEAR As Double = 0, Optional ByVal SCLAXIAL As Double = 0, Optional ByVal SCLDU As Double = 0, Optional ByVal SCL_SURCHARGE As Double = 0)

        ' Nothing is drawn until both the whole section and stage MyN of the first staging entry
        ' are marked calculated.
        If DS.IsCalculated = False Then Exit Sub
        If DS.Staging(0).S(MyN).IsCalculated = False Then Exit Sub

        ' Each tunnel draws its analysis results before its soil loss on the same Graphics object,
        ' so soil loss is painted over the results. With no tunnel instances the loop does not
        ' run.
        For i = 0 To DS.TunnelInstances.Count - 1

            DS.TunnelInstances(i).Draw_AnalysisResults(DS.UseFE, g, MyN, MyDrawResults, MyG, MyXo, MyYo, Width1, OffX, GR(0).MyGR, AxType, p3, SCLMOMENT, SCLSHEAR, SCLAXIAL, SCLDU, SCL_SURCHARGE)

            DS.TunnelInstances(i).Draw_SoilLoss(g, MyN, MyDrawResults, MyG, MyXo, MyYo, Width1, OffX, GR(0).MyGR, AxType, p3, SCLMOMENT, SCLSHEAR, SCLAXIAL, SCLDU)
        Next


    End Sub
    ''' <summary>
    ''' Draws the selected pressure diagrams for stage MyN. A wall whose UseRT_Wall is set uses the
    ''' RT_WALL variants. Index 0 of MyDrawMyResults, DS.Staging and GR1 refers to the left wall;
    ''' index 1 of DS.Staging and GR2 refers to the right wall.
    ''' </summary>
    Public Shared Sub Draw_MyResultsOnlyPressures(ByVal MyN As Integer, _
                                                  ByRef g As Graphics, _
                                                  ByVal MyXo As Double, _
                                                  ByVal MyYo As Double, _
                                                  ByRef MyWidth As Integer, _
                                                  ByRef MyHeight As Integer, _
                                                  ByRef DS As DesignSection, _
                                                  ByRef DrawLegendHereB As Boolean, _
                                                  ByRef MyFontTitle As Font, _
                                                  ByRef MyFont As Font, _
                                                  ByRef MyDrawMyResults() As Boolean, _
                                                  ByRef DSindex As Integer, _
                                                  ByRef P3 As Project3D_Deep, _
                                                  ByRef MyG As GraphSetting)

        ' GR1 and GR2 start unassigned and are handed to the axis routines below. The diagram
        ' blocks later index them by slot, so they depend on those calls having filled them.
        Dim GR1() As GraphSetting
        Dim GR2() As GraphSetting
        Dim AxType() As Integer
        Dim i As Integer
        ' Shade is set here but is not read again in this method.
        Dim Shade As Boolean = True
        Dim bRT_Wall As Boolean

        ' Both checks use Or, so both are evaluated before the exit. The method leaves before any
        ' axis is built unless the section and stage MyN are both calculated.
        If DS.Staging(0).S(MyN).IsCalculated = False Or DS.IsCalculated = False Then Exit Sub

        ' These flags stay False unless a wall actually draws wave or flood pressures. They are
        ' passed to the legend so it knows which shadings appear.
        Dim ShadeWave As Boolean
        Dim ShadeFlow As Boolean

        Try
            ' bRT_Wall is True only when the section has at least one wall and the right wall is
            ' enabled. It goes to every axis routine.
            bRT_Wall = False
            If DS.GetNumberOfWalls() > 0 And DS.UseRightWall = True Then
                bRT_Wall = True
            End If

            ' The standard pressure axes are built only when neither Staging(0) nor
            ' Staging(GetNumberOfWalls()) uses the RT wall model. For example, when
            ' GetNumberOfWalls() returns 1, Staging(1) is also checked. When it returns 0,
            ' Staging(0) is checked twice.
            If DS.Staging(0).MyWall.UseRT_Wall = False And DS.Staging(DS.GetNumberOfWalls()).MyWall.UseRT_Wall = False Then

                ' The literal 0 selects the same side as Staging(0). The right-wall call passes 1
                ' together with the right-hand stack type.
                Draw_MyXaxisSoilPressuresOnly(g, _
                                              MyN, _
                                              GR1, _
                                              MyG, _
                                              AxType, _
                                              MyXo, _
                                              MyYo, _
                                              bRT_Wall, _
                                              0, _
                                              DS.MyInfo, _
                                              DS.StackDiagramsTypeL, _
                                              MyFontTitle, _
                                              MyFont, _
                                              DS, _
                                              MyDrawMyResults)
            Else

                ' The RT-wall axis routine takes DS.ProjectInfo rather than DS.MyInfo and gets no
                ' stack-diagram type or result flags.
                MOD_RT_WALL.Draw_MyXaxis_RT_Wall(g, _
                                                      MyN, _
                                                      GR1, _
                                                      MyG, _
                                                      AxType, _
                                                      MyXo, _
                                                      MyYo, _
                                                      bRT_Wall, _
                                                      0, _
                                                      DS.ProjectInfo, _
                                                      DS, _
                                                      MyFontTitle, _
                                                      MyFont, _
                                                      False, _
                                                      Nothing)

            End If

            ' The right-wall axes are built under the same condition that set bRT_Wall.
            If DS.GetNumberOfWalls() > 0 And DS.UseRightWall = True Then

                ' This check reads Staging(1), while the left-wall check read Staging(0). Both
                ' checks also test Staging(GetNumberOfWalls()).
                If DS.Staging(1).MyWall.UseRT_Wall = False And DS.Staging(DS.GetNumberOfWalls()).MyWall.UseRT_Wall = False Then
                    Draw_MyXaxisSoilPressuresOnly(g, _
                                              MyN, _
                                              GR2, _
                                              MyG, _
                                              AxType, _
                                              MyXo, _
                                              MyYo, _
                                              bRT_Wall, _
                                              1, _
                                              DS.MyInfo, _
                                              DS.StackDiagramsTypeR, _
                                              MyFontTitle, _
                                              MyFont, _
                                              DS, _
                                              MyDrawMyResults)
                Else
                    MOD_RT_WALL.Draw_MyXaxis_RT_Wall(g, MyN, GR2, MyG, AxType, MyXo, MyYo, bRT_Wall, 1, DS.ProjectInfo, DS, MyFontTitle, MyFont, False, Nothing)
                End If

                ' This loop makes each right-wall slot use the left wall's horizontal scale, so
                ' the diagrams for the two walls are drawn at equal magnitude. If GR2 has more
                ' entries than GR1, or either array is unassigned, the exception is swallowed and
                ' the remaining slots keep their own scales.
                Try
                    For i = 0 To GR2.GetUpperBound(0)
                        If GR2(i).ScaleX <> GR1(i).ScaleX Then GR2(i).ScaleX = GR1(i).ScaleX
                    Next

                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception

        End Try


        ' lCount starts at -1 and is incremented only by enabled flags, so the first enabled
        ' diagram uses slot 0. The block order is 0, 40, 1, 2, 3, 4, 6, 49, 50, 7, 23. For
        ' example, if only flags 0 and 2 are set, lateral stresses use slot 0 and effective
        ' vertical stresses use slot 1. Reordering the blocks changes which axis each diagram
        ' uses.
        Dim lCount As Integer = -1
        If MyDrawMyResults(0) = True Then
            lCount += 1
            ' The standard routine receives the slot's graph setting with ScaleY forced to the
            ' main setting's vertical scale. The RT-wall routine receives only the slot's ScaleX
            ' and the wall object.
            If DS.Staging(0).MyWall.UseRT_Wall = False Then
                GR1(lCount).ScaleY = MyG.ScaleY
                Draw_LateralStresses(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.Staging(0).S(MyN), DS.ProjectInfo)
            Else
                MOD_RT_WALL.Draw_LateralStresses_RT_Wall(g, MyN, DS.Staging(0).Wres, DS.Staging(0).RT_Wal, MyG, GR1(lCount).ScaleX, MyXo, MyYo, DS.Staging(0).MyWall)
            End If

            ' Right-wall diagrams pass GR2 for the graph setting but take ScaleX from GR1. This
            ' matches the scale copy made after the axes were built.
            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then
                If DS.Staging(1).MyWall.UseRT_Wall = False Then
                    GR1(lCount).ScaleY = MyG.ScaleY
                    Draw_LateralStresses(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.Staging(1).S(MyN), DS.ProjectInfo)
                Else
                    MOD_RT_WALL.Draw_LateralStresses_RT_Wall(g, MyN, DS.Staging(1).Wres, DS.Staging(1).RT_Wal, MyG, GR1(lCount).ScaleX, MyXo, MyYo, DS.Staging(1).MyWall)
                End If
            End If

        End If

        ' Flag 40 draws total lateral stresses. It has no RT-wall branch, so an RT wall draws
        ' nothing here but the slot is still used.
        If MyDrawMyResults(40) = True Then
            lCount += 1

            If DS.Staging(0).MyWall.UseRT_Wall = False Then
                GR1(lCount).ScaleY = MyG.ScaleY
                Draw_LateralStressesTotal(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.Staging(0).S(MyN), DS.ProjectInfo)
            End If


            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then
                If DS.Staging(1).MyWall.UseRT_Wall = False Then
                    GR1(lCount).ScaleY = MyG.ScaleY
                    Draw_LateralStressesTotal(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.Staging(1).S(MyN), DS.ProjectInfo)
                End If
            End If
        End If

        ' Total vertical stresses have no RT-wall branch and are drawn for every wall, whatever
        ' its model.
        If MyDrawMyResults(1) = True Then
            lCount += 1
            GR1(lCount).ScaleY = MyG.ScaleY
            Draw_TotalVerticalStresses(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.ProjectInfo)

            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then
                GR1(lCount).ScaleY = MyG.ScaleY
                Draw_TotalVerticalStresses(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.ProjectInfo)
            End If
        End If

        ' For an RT wall, the vertical stress routine is called directly with the wall's RT_Wal
        ' data, and ScaleY is not reset.
        If MyDrawMyResults(2) = True Then
            lCount += 1
            If DS.Staging(0).MyWall.UseRT_Wall = False Then
                GR1(lCount).ScaleY = MyG.ScaleY
                Draw_EffectiveVerticalStresses(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.ProjectInfo)
            Else
                Draw_VerticalStresses_RT_Wall(g, MyN, DS.Staging(0).Wres, DS.Staging(0).RT_Wal, MyG, GR1(lCount).ScaleX, MyXo, MyYo, DS.Staging(0).MyWall)
            End If

            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then
                If DS.Staging(1).MyWall.UseRT_Wall = False Then
                    GR1(lCount).ScaleY = MyG.ScaleY
                    Draw_EffectiveVerticalStresses(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.ProjectInfo)
                Else
                    Draw_VerticalStresses_RT_Wall(g, MyN, DS.Staging(1).Wres, DS.Staging(1).RT_Wal, MyG, GR1(lCount).ScaleX, MyXo, MyYo, DS.Staging(1).MyWall)
                End If
            End If

        End If


        ' Errors while drawing net line loads are swallowed, so the later diagrams still draw. The
        ' slot has already been advanced either way. The right wall is drawn whenever UseRightWall
        ' is set, without the wall-count check the other blocks use.
        If MyDrawMyResults(3) = True Then
            lCount += 1
            Try
                Draw_NetLineLoadonWall(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.ProjectInfo)
                If DS.UseRightWall = True Then
                    Draw_NetLineLoadonWall(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.ProjectInfo)
                End If
            Catch ex As Exception

            End Try
        End If

        ' Net water stresses are drawn for both wall models without an RT-wall branch. ScaleY is
        ' not reset for this slot.
        If MyDrawMyResults(4) = True Then
            lCount += 1
            Draw_NetWaterStresses(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.ProjectInfo)
            ' The right wall is drawn when UseRightWall is set and GetNumberOfWalls() is above
            ' zero.
            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then
                Draw_NetWaterStresses(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.ProjectInfo)
            End If
        End If

        ' Flag 6 draws water stresses. For an RT wall, project information is also passed, which
        ' the RT lateral stress call did not receive.
        If MyDrawMyResults(6) = True Then
            lCount += 1

            If DS.Staging(0).MyWall.UseRT_Wall = False Then
                GR1(lCount).ScaleY = MyG.ScaleY
                Draw_WaterStresses(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.ProjectInfo)
            Else
                Draw_WaterStresses_RT_Wall(g, MyN, DS.Staging(0).Wres, DS.Staging(0).RT_Wal, MyG, GR1(lCount).ScaleX, MyXo, MyYo, DS.Staging(0).MyWall, DS.ProjectInfo)
            End If

            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then
                If DS.Staging(1).MyWall.UseRT_Wall = False Then
                    GR1(lCount).ScaleY = MyG.ScaleY
                    Draw_WaterStresses(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.ProjectInfo)
                Else
                    Draw_WaterStresses_RT_Wall(g, MyN, DS.Staging(1).Wres, DS.Staging(1).RT_Wal, MyG, GR1(lCount).ScaleX, MyXo, MyYo, DS.Staging(1).MyWall, DS.ProjectInfo)
                End If
            End If
        End If

        ' The wave slot is used whenever flag 49 is set. Pressures are drawn only for a wall whose
        ' stage MyN has a wave DesignMethod above zero. Each wall is tested on its own, so one
        ' wall may show waves while the other does not.
        If MyDrawMyResults(49) = True Then
            lCount += 1

            If DS.Staging(0).S(MyN).WaveSettings.DesignMethod > 0 Then
                ShadeWave = True
                If DS.Staging(0).MyWall.UseRT_Wall = False Then
                    GR1(lCount).ScaleY = MyG.ScaleY
                    Draw_WavePressures(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.ProjectInfo)
                Else
                    Draw_WavePressures_RT_Wall(g, _
                                               MyN, _
                                               DS.Staging(0).Wres, _
                                               DS.Staging(0).RT_Wal, _
                                               MyG, _
                                               GR1(lCount).ScaleX, _
                                               MyXo, _
                                               MyYo, _
                                               DS.Staging(0).MyWall, _
                                               DS.ProjectInfo)
                End If
            End If

            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then
                If DS.Staging(1).S(MyN).WaveSettings.DesignMethod > 0 Then
                    ShadeWave = True
                    If DS.Staging(1).MyWall.UseRT_Wall = False Then
                        GR1(lCount).ScaleY = MyG.ScaleY
                        Draw_WavePressures(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.ProjectInfo)
                    Else
                        Draw_WavePressures_RT_Wall(g, _
                                                   MyN, _
                                                   DS.Staging(1).Wres, _
                                                   DS.Staging(1).RT_Wal, _
                                                   MyG, _
                                                   GR1(lCount).ScaleX, _
                                                   MyXo, _
                                                   MyYo, _
                                                   DS.Staging(1).MyWall, _
                                                   DS.ProjectInfo)
                    End If
                End If
            End If


        End If

        ' The slot is used even when flood calculation is off. ShadeFlow is set when either wall
        ' draws flow pressures and is passed on to the legend.
        If MyDrawMyResults(50) = True Then
            lCount += 1

            ' Flood pressures for a wall are drawn only when that wall's stage MyN has a
            ' CalculationMode above zero. The RT-wall variant gets no project information.
            If DS.Staging(0).S(MyN).FloodSettings.CalculationMode > 0 Then
                ShadeFlow = True
                If DS.Staging(0).MyWall.UseRT_Wall = False Then
                    GR1(lCount).ScaleY = MyG.ScaleY
                    Draw_FlowPressures(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.ProjectInfo)
                Else
                    Draw_FlowStresses_RT_Wall(g, _
                                            MyN, _
                                            DS.Staging(0).Wres, _
                                            DS.Staging(0).RT_Wal, _
                                            MyG, _
                                            GR1(lCount).ScaleX, _
                                            MyXo, _
                                            MyYo, _
                                            DS.Staging(0).MyWall)
                End If
            End If

            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then
                If DS.Staging(1).S(MyN).FloodSettings.CalculationMode > 0 Then
                    ShadeFlow = True
                    If DS.Staging(1).MyWall.UseRT_Wall = False Then
                        GR1(lCount).ScaleY = MyG.ScaleY
                        Draw_FlowPressures(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.ProjectInfo)
                    Else
                        Draw_FlowStresses_RT_Wall(g, _
                                                MyN, _
                                                DS.Staging(1).Wres, _
                                                DS.Staging(1).RT_Wal, _
                                                MyG, _
                                                GR1(lCount).ScaleX, _
                                                MyXo, _
                                                MyYo, _
                                                DS.Staging(1).MyWall)
                    End If
                End If
            End If
        End If

        If MyDrawMyResults(7) = True Then
            'surcharge stresses
            lCount += 1

            ' For an RT wall, surcharge is drawn through the vertical Qy routine instead of the
            ' surcharge stress routine.
            If DS.Staging(0).MyWall.UseRT_Wall = False Then
                GR1(lCount).ScaleY = MyG.ScaleY
                Draw_SurchargeStresses(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.ProjectInfo)
            Else
                Draw_VerticalQy_RT_Wall(g, _
                                        MyN, _
                                        DS.Staging(0).Wres, _
                                        DS.Staging(0).RT_Wal, _
                                        MyG, _
                                        GR1(lCount).ScaleX, _
                                        MyXo, _
                                        MyYo, _
                                        DS.Staging(0).MyWall)

            End If

            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then

                If DS.Staging(1).MyWall.UseRT_Wall = False Then
                    GR1(lCount).ScaleY = MyG.ScaleY
                    Draw_SurchargeStresses(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.ProjectInfo)
                Else
                    Draw_VerticalQy_RT_Wall(g, _
                                            MyN, _
                                            DS.Staging(1).Wres, _
                                            DS.Staging(1).RT_Wal, _
                                            MyG, _
                                            GR1(lCount).ScaleX, _
                                            MyXo, _
                                            MyYo, _
                                            DS.Staging(1).MyWall)
                End If
            End If
        End If

        If MyDrawMyResults(23) = True Then
            'Seismic Pressures
            lCount += 1
            ' Seismic pressures have no RT-wall branch. Both walls use the standard routine with
            ' the slot's ScaleY reset.
            GR1(lCount).ScaleY = MyG.ScaleY
            Draw_SeismicStresses(g, MyN, DS.Staging(0).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR1(lCount), MyFont, DS.ProjectInfo)

            If DS.UseRightWall = True And DS.GetNumberOfWalls() > 0 Then
                GR1(lCount).ScaleY = MyG.ScaleY
                Draw_SeismicStresses(g, MyN, DS.Staging(1).Wres, MyG, GR1(lCount).ScaleX, MyXo, MyYo, GR2(lCount), MyFont, DS.ProjectInfo)
            End If
        End If

        ' Support reactions are drawn after every pressure diagram, so they appear on top, using
        ' the same origin, fonts, result flags and 3D project. MyWidth is passed in both size
        ' positions, and the trailing numeric arguments are all zero.
        Draw_MyResultsSupportReactions(MyN, _
                                       g, _
                                       MyXo, _
                                       MyYo, _
                                       MyWidth, _
                                       MyWidth, _
                                       DS, _
                                       DrawLegendHereB, _
                                       MyFontTitle, _
                                       MyFont, _
                                       False, _
                                       False, _
                                       MyDrawMyResults, _
                                       DSindex, _
                                       0, _
                                       0, _
                                       0, _
                                       0, _
                                       0, _
                                       P3, _
                                       MyG)

        ' The legend is drawn only when the shared ShowResultLegend setting and DrawLegendHereB
        ' are both True. It reads the module-level DrawMyResults and DrawResultsSettings, not the
        ' MyDrawMyResults parameter, together with the ShadeWave and ShadeFlow flags gathered
        ' above. Any failure while drawing the legend is swallowed.
        Try
            If ShowResultLegend = True And DrawLegendHereB = True Then

                Call DEEPEX2014.MOD_DesignSections.DrawDesignSectionResultLegend _
                (g, MyG, MyXo, MyYo, MyWidth, _
                     DrawMyResults, _
                     DrawResultsSettings, _
                     True, _
                     MyFont, False, DS.UseSprings, ShadeWave, ShadeFlow, False, Nothing)

            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
End Module
End Namespace
